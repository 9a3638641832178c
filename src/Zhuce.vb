Imports Microsoft.Win32

''' <summary>
''' 注册数据：按用户保存在注册表 HKCU\Software\valdazo\CameraCap。没有保存的数据即未注册：照相量 0，
''' 没有注册码。照相量加密保存，手工写入的数字读出为 0。
''' </summary>
Module Zhuce
    ''' <summary>照相量大于此数时，保存的照片算作已注册。</summary>
    Public Const desh As Integer = 0
    ''' <summary>本次运行中注册失败的次数；注册窗口每次打开都是新的，所以放在这里。</summary>
    Public errcs As Integer = 0

    Private Const zcpath As String = "Software\valdazo\CameraCap"
    Private Const zcmiyao As String = "valdazo.CameraCap.zcsz"
    ''' <summary>
    ''' Shared by every read and write. It is Nothing until ieuruew opens it and Nothing again after
    ''' duejjue, so a read or write after closing reopens it.
    ''' </summary>
    Private zckey As RegistryKey

    ''' <summary>读写注册数据之前：打开（没有时创建）注册表中的保存位置。</summary>
    Public Sub ieuruew()
        ' CreateSubKey opens the key writable and creates it when absent, so a first run still
        ' gets a usable key.
        If zckey Is Nothing Then zckey = Registry.CurrentUser.CreateSubKey(zcpath)
    End Sub

    ''' <summary>注册窗口的工作完成之后：写盘并关闭保存位置。</summary>
    Public Sub duejjue()
        If zckey IsNot Nothing Then zckey.Close()
        zckey = Nothing
    End Sub

    Private Function zcget(ByVal name As String) As String
        ieuruew()
        Return CStr(zckey.GetValue(name, ""))
    End Function

    Private Sub zcset(ByVal name As String, ByVal value As String)
        ieuruew()
        zckey.SetValue(name, value)
        ' Flush writes the value to the registry now rather than waiting for Close.
        zckey.Flush()
    End Sub

    ''' <summary>剩余的注册照相量；没有或解不开时为 0。</summary>
    Public Function zcszrd() As Integer
        Try
            ' A decryption failure and a CInt failure (text that is not a number, or is beyond
            ' Integer range) both end in the Catch.
            Return CInt(New ZhuceForm.Simple3Des(zcmiyao).DecryptData(zcget("zcsz")))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>保存照相量；保存不了时返回 0。</summary>
    Public Function zcszwr(ByVal n As Integer) As Integer
        Try
            ' This is the reverse of zcszrd: the count becomes text and is then encrypted with the
            ' same fixed key, so it reads back unchanged.
            zcset("zcsz", New ZhuceForm.Simple3Des(zcmiyao).EncryptData(CStr(n)))
            Return 1
        Catch
            Return 0
        End Try
    End Function

    Public Function zcjqmrd() As String
        Return zcget("zcjqm")
    End Function

    Public Sub zcjqmwr(ByVal z As String)
        zcset("zcjqm", z)
    End Sub

    ''' <summary>现在的时间，以小时计。</summary>
    Public Function nowtimerd() As Long
        ' Integer division keeps only whole hours, in local time; 90 minutes' worth of ticks gives
        ' 1.
        Return DateTime.Now.Ticks \ TimeSpan.TicksPerHour
    End Function

    ''' <summary>上次注册的时间（小时），没有时为 0。</summary>
    Public Function zctimerd() As Long
        ' Val gives 0 for a missing or non-numeric value, where CLng alone would throw.
        Return CLng(Val(zcget("zctime")))
    End Function

    Public Function zctimewr() As Integer
        Try
            ' Stored as plain decimal text, not encrypted like zcsz, which is why zctimerd can
            ' read it back with Val.
            zcset("zctime", CStr(nowtimerd()))
            Return 1
        Catch
            Return 0
        End Try
    End Function
End Module
