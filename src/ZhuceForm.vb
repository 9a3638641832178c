Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.IO
Imports System.Management
Imports Microsoft.Win32
''' <summary>
''' Registration form for a photo application with a per-machine quota. It builds a machine code
''' from a disk serial number, or from WMI hardware values when that fails, and shows it for the
''' user to send off. The registration code the user types back is split into three parts. The
''' leading part must equal a substitution of the machine code. The middle part holds a
''' 3DES-encrypted quota whose passphrase comes from the leading part. The trailing part must equal
''' a code derived from the assembly name. On success it stores the leading part with zcjqmwr, adds
''' the quota to the remaining count read by zcszrd, writes the total with zcszwr and records a time
''' with zctimewr. Once a machine code is stored, a new registration first requires an
''' identification code computed from it by getsbm.
''' </summary>
Public Class ZhuceForm
    ''' <summary>
    ''' Reads the serial number of a physical disk by opening it as a device, querying the driver
    ''' version, then sending an IDE identify command and decoding the returned 512-byte identify
    ''' sector.
    ''' </summary>
    Public Class PhysicalDrive


        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
Friend Structure SRB_IO_CONTROL
            Public HeaderLength As Integer
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=8)> _
            Public Signature As String
            Public Timeout As Integer
            Public ControlCode As Integer
            Public ReturnCode As Integer
            Public Length As Integer
        End Structure

        ''' <summary>
        ''' Output of the DFP_GET_VERSION call. Read only looks at bIDEDeviceMap, whose bits say
        ''' which drives exist and which of them are ATAPI devices.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure GETVERSIONOUTPARAMS
            Public bVersion As Byte
            Public bRevision As Byte
            Public bReserved As Byte
            Public bIDEDeviceMap As Byte
            Public fCapabilities As Integer
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> _
            Public dwReserved() As Integer
        End Structure

        ''' <summary>
        ''' The eight task-file register values sent with the identify command. Fields are
        ''' marshalled in declaration order, so the order must match the native layout byte for
        ''' byte.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure IDEREGS
            Public bFeaturesReg As Byte
            Public bSectorCountReg As Byte
            Public bSectorNumberReg As Byte
            Public bCylLowReg As Byte
            Public bCylHighReg As Byte
            Public bDriveHeadReg As Byte
            Public bCommandReg As Byte
            Public bReserved As Byte
        End Structure

        ''' <summary>
        ''' Input block for DFP_RECEIVE_DRIVE_DATA. The single bBuffer byte only stands at the start
        ''' of the native variable-length buffer; nothing is sent in it.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure SENDCMDINPARAMS
            Public cBufferSize As Integer
            Public irDriveRegs As IDEREGS
            Public bDriveNumber As Byte
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> _
            Public bReserved() As Byte
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=4)> _
            Public dwReserved() As Integer
            Public bBuffer As Byte
        End Structure

        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure DRIVERSTATUS
            Public bDriverError As Byte
            Public bIDEStatus As Byte
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> _
            Public bReserved() As Byte
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=2)> _
            Public dwReserved() As Integer
        End Structure

        ''' <summary>
        ''' Output block for DFP_RECEIVE_DRIVE_DATA. bBuffer is 1 + 512 = 513 bytes, and the
        ''' identify data that Read indexes starts at its first element.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure SENDCMDOUTPARAMS
            Public cBufferSize As Integer
            Public DriverStatus As DRIVERSTATUS
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=1 + IDENTIFY_BUFFER_SIZE)> _
            Public bBuffer() As Byte
        End Structure

        ''' <summary>
        ''' Layout of the identify sector. Seven Shorts plus three vendor Shorts take 20 bytes, so
        ''' sSerialNumber covers bytes 20 to 39, which is the same range Read copies by hand from
        ''' bBuffer.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> _
        Friend Structure IDSECTOR
            Public wGenConfig As Short
            Public wNumCyls As Short
            Public wReserved As Short
            Public wNumHeads As Short
            Public wBytesPerTrack As Short
            Public wBytesPerSector As Short
            Public wSectorsPerTrack As Short
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=3)> _
            Public wVendorUnique() As Short
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=20)> _
            Public sSerialNumber As String
            Public wBufferType As Short
            Public wBufferSize As Short
            Public wECCSize As Short
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=8)> _
            Public sFirmwareRev As String
            <MarshalAs(UnmanagedType.ByValTStr, sizeconst:=40)> _
            Public sModelNumber As String
            Public wMoreVendorUnique As Short
            Public wDoubleWordIO As Short
            Public wCapabilities As Short
            Public wReserved1 As Short
            Public wPIOTiming As Short
            Public wDMATiming As Short
            Public wBS As Short
            Public wNumCurrentCyls As Short
            Public wNumCurrentHeads As Short
            Public wNumCurrentSectorsPerTrack As Short
            Public ulCurrentSectorCapacity As Integer
            Public wMultSectorStuff As Short
            Public ulTotalAddressableSectors As Integer
            Public wSingleWordDMA As Short
            Public wMultiWordDMA As Short
            <MarshalAs(UnmanagedType.ByValArray, sizeconst:=128)> _
            Public bReserved() As Byte
        End Structure
        ''' <summary>
        ''' Handles are carried as Integer throughout this class, so CreateFile, DeviceIoControl and
        ''' CloseHandle all agree on that width.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="CloseHandle", SetLastError:=True)> _
        Private Shared Function CloseHandle(ByVal hObject As Integer) As Integer
        End Function

        ''' <summary>
        ''' Overload for the receive-drive-data call. Both structures are passed ByRef so they are
        ''' marshalled as pointers, and their sizes are passed separately via Marshal.SizeOf.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl")> _
        Private Shared Function DeviceIoControl(ByVal hDevice As Integer, _
         ByVal dwIoControlCode As Integer, ByRef lpInBuffer As SENDCMDINPARAMS, ByVal nInBufferSize As Integer, _
         ByRef lpOutBuffer As SENDCMDOUTPARAMS, ByVal nOutBufferSize As Integer, ByRef lpbytesReturned As Integer, _
         ByVal lpOverlapped As Integer) As Integer
        End Function

        ''' <summary>
        ''' Overload for the version query, which takes no input buffer. The caller passes 0 as the
        ''' input pointer and 0 as its size.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="DeviceIoControl")> _
        Private Shared Function DeviceIoControl(ByVal hDevice As Integer, _
         ByVal dwIoControlCode As Integer, ByVal lpInBuffer As Integer, ByVal nInBufferSize As Integer, _
         ByRef lpOutBuffer As GETVERSIONOUTPARAMS, ByVal nOutBufferSize As Integer, ByRef lpbytesReturned As Integer, _
         ByVal lpOverlapped As Integer) As Integer
        End Function

        ''' <summary>
        ''' Returns the raw handle as Integer. A failed open yields -1, which Read compares with
        ''' INVALID_HANDLE_VALUE.
        ''' </summary>
        <DllImport("kernel32.dll", EntryPoint:="CreateFile")> _
        Private Shared Function CreateFile( _
         ByVal lpFileName As String, _
         ByVal dwDesiredAccess As Integer, _
         ByVal dwShareMode As Integer, _
         ByVal lpSecurityAttributes As Integer, _
         ByVal dwCreationDisposition As Integer, _
         ByVal dwFlagsAndAttributes As Integer, _
         ByVal hTemplateFile As Integer) As Integer
        End Function

        ''' <summary>
        ''' &amp;H80000000 does not fit a positive Integer, so this constant is negative, but its
        ''' bit pattern is still the access flag that CreateFile expects.
        ''' </summary>
        Private Const GENERIC_READ As Integer = &H80000000
        Private Const GENERIC_WRITE As Integer = &H40000000
        Private Const FILE_SHARE_READ As Integer = &H1
        Private Const FILE_SHARE_WRITE As Integer = &H2
        Private Const OPEN_EXISTING As Integer = 3
        Private Const INVALID_HANDLE_VALUE As Integer = -1

        Private Const DFP_GET_VERSION As Integer = &H74080
        Private Const IDE_ATAPI_IDENTIFY As Integer = &HA1 '  Returns ID sector for ATAPI.
        Private Const IDE_ATA_IDENTIFY As Integer = &HEC ' Returns ID sector for ATA.

        Private Const IDENTIFY_BUFFER_SIZE As Integer = 512
        Private Const DFP_RECEIVE_DRIVE_DATA As Integer = &H7C088

        ''' <summary>
        ''' Throws NotSupportedException on a non-NT platform or on a major version below 5 rather
        ''' than returning an empty string, so every caller must be ready for an exception as well
        ''' as for "".
        ''' </summary>
        Public Shared Function GetSerialNumber(ByVal id As Byte) As String
            Dim os As OperatingSystem = Environment.OSVersion
            If (os.Platform <> PlatformID.Win32NT) Then
                Throw New NotSupportedException("仅支持2000/XP/2003")
            End If
            If (os.Version.Major < 5) Then
                Throw New NotSupportedException("仅支持2000/XP/2003")
            End If
            Return Read(id)

        End Function

        ''' <summary>
        ''' Returns "" when the device cannot be opened, when either control call fails, or when the
        ''' driver reports no IDE drives. Otherwise it returns the trimmed serial text. The handle
        ''' is closed on every path after a successful open.
        ''' </summary>
        Private Shared Function Read(ByVal drive As Byte) As String
            Dim fileName As String = "\\.\PhysicalDrive" & drive.ToString()
            ' Opens \\.\PhysicalDriveN for read and write with shared access, where N is the
            ' decimal value of drive, for example \\.\PhysicalDrive0 for drive 0.
            Dim hFile As Integer = CreateFile(fileName, GENERIC_READ Or GENERIC_WRITE, FILE_SHARE_READ Or FILE_SHARE_WRITE, 0, OPEN_EXISTING, 0, 0)
            If hFile = INVALID_HANDLE_VALUE Then
                Return ""
            End If
            Dim versionParams As GETVERSIONOUTPARAMS = New GETVERSIONOUTPARAMS()
            Dim bytesReturned As Integer = 0
            ' DeviceIoControl returns nonzero on success, so the identify step runs only after the
            ' version query has worked.
            If 0 <> DeviceIoControl(hFile, DFP_GET_VERSION, 0, 0, versionParams, Marshal.SizeOf(versionParams), bytesReturned, 0) Then
                If versionParams.bIDEDeviceMap > 0 Then
                    Dim cmd As Byte
                    ' Shifting the map right by (drive And 7) and testing &H10 checks bit (drive
                    ' And 7) + 4. For drive 0 that is bit 4 and for drive 1 bit 5. A set bit
                    ' selects the ATAPI identify command, a clear bit the ATA one.
                    cmd = CByte(IIf((((versionParams.bIDEDeviceMap >> (drive And &H7)) And &H10) <> 0), IDE_ATAPI_IDENTIFY, IDE_ATA_IDENTIFY))

                    Dim command As SENDCMDINPARAMS = New SENDCMDINPARAMS()
                    Dim outParams As SENDCMDOUTPARAMS = New SENDCMDOUTPARAMS()
                    command.cBufferSize = IDENTIFY_BUFFER_SIZE
                    command.bDriveNumber = drive
                    command.irDriveRegs.bFeaturesReg = 0
                    command.irDriveRegs.bSectorCountReg = 1
                    command.irDriveRegs.bSectorNumberReg = 1
                    command.irDriveRegs.bCylLowReg = 0
                    command.irDriveRegs.bCylHighReg = 0
                    ' &HA0 with bit 4 set for odd drive numbers selects the second device on a
                    ' channel. Drive 0 gives &HA0 and drive 1 gives &HB0.
                    command.irDriveRegs.bDriveHeadReg = &HA0 Or ((drive And 1) << 4)
                    command.irDriveRegs.bCommandReg = cmd
                    ' Must hold exactly four elements, because the ByValArray marshalling of
                    ' dwReserved is declared with sizeconst 4.
                    command.dwReserved = New Integer(3) {}
                    command.bBuffer = 0

                    If 0 <> DeviceIoControl(hFile, DFP_RECEIVE_DRIVE_DATA, command, Marshal.SizeOf(command), outParams, Marshal.SizeOf(outParams), bytesReturned, 0) Then
                        Dim serialNumber As StringBuilder = New StringBuilder()
                        ' Identify strings store two characters per 16-bit word, with the first
                        ' character in the second byte. The loop therefore appends byte i+1 before
                        ' byte i for i = 20, 22, ..., 38, giving 20 characters. Trim then strips
                        ' the space padding.
                        Dim i As Integer = 20
                        While i < 40
                            serialNumber.Append(ChrW(outParams.bBuffer(i + 1)))
                            serialNumber.Append(ChrW(outParams.bBuffer(i)))
                            i = i + 2
                        End While
                        CloseHandle(hFile)
                        Return serialNumber.ToString().Trim()
                    End If
                End If
            End If
            CloseHandle(hFile)
            Return ""
        End Function


    End Class
    ''' <summary>
    ''' Opens the product web page in the default browser.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        System.Diagnostics.Process.Start("http://www.photoapp.example")
    End Sub
    ''' <summary>
    ''' Constructing a ManagementObjectSearcher runs no query. WMI is only contacted when Get is
    ''' called on it.
    ''' </summary>
    Dim Wmi As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
    ''' <summary>
    ''' Shows the version in the group title, the remaining quota and the machine code, or hides the
    ''' code when a registration is already stored. Any exception is swallowed, which leaves the
    ''' later labels and the Butzc button as the designer set them.
    ''' </summary>
    Private Sub ZhuceForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.GroupBox1.Text = "注册[" + My.Application.Info.Version.ToString + "]"
        Dim str As String = ""
        ieuruew()
        Try

            Dim zcs As Integer = zcszrd()
            ' A negative stored count is displayed as 0.
            If zcs < 1 Then zcs = 0
            Labxyl.Text = "剩余量照相量：" & zcs
            ' The machine-code source falls back from the disk serial, to gethd, to a fixed
            ' literal. In VB a Nothing string compares equal to "", so a Nothing returned by gethd
            ' also triggers the final fallback.
            Dim j As String = PhysicalDrive.GetSerialNumber(0)
            If j = "" Then j = gethd()
            If j = "" Then j = "rfwqH5YF9ybvG"
            ' Pads short values to eight characters using hdstr from the same index. For example,
            ' gethd's four-character result gets hdstr characters 4 to 7 appended.
            If j.Length < 8 Then
                Dim hdstr As String = "gut9wMo2qSE7bWG1pLZUDxrB"
                Dim str1 As String = hdstr.Substring(j.Length, 8 - j.Length)
                j = j + str1
            End If
            ' After the reversal, tojam keeps the last 12 characters. For a 20-character serial
            ' these are the original characters 0 to 11, in reverse order.
            j = StrReverse(j)
            Texjq.Text = tojam(j)
            ' A non-empty stored code means this machine is registered. Clearing Texjq and
            ' disabling Texzc makes Butzc_Click demand the identification code before it accepts a
            ' new registration code.
            Dim zcjqm As String = zcjqmrd()
            If zcjqm <> "" Then
                Label1.Text = "本软件在此电脑上已注册！"
                Texjq.Text = ""
                Texzc.Enabled = False
            End If
            Labcop.Text = "点此复制(" & Len(Texjq.Text) & ")"
            Butzc.Enabled = True
            duejjue()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Has two phases. On an already registered machine it first checks the identification code and
    ''' a minimum elapsed value, then rebuilds the machine code. After that it splits and checks the
    ''' registration code and adds its quota to the stored count.
    ''' </summary>
    Private Sub Butzc_Click(sender As System.Object, e As System.EventArgs) Handles Butzc.Click
        Dim ec As Integer = 0
        If Texzc.Enabled = False Then
            Dim j As String = InputBox("请输入识别码：(注册时我们发给用户的)", "输入识别码")
            ' getsbm is computed from the stored machine-code part, so the identification code
            ' only matches the one issued for this registration.
            If j = getsbm() Then
                ' Val(nowtimerd()) - Val(zctimerd()) must be at least 12, otherwise the attempt is
                ' counted as a failure.
                Dim cs As Long = Val(nowtimerd()) - Val(zctimerd())
                If cs < 12 Then
                    MsgBox("注册失败！")
                    ' Each failed attempt increments errcs. endpro ends the process once errcs
                    ' exceeds 2.
                    errcs = errcs + 1
                    endpro()
                    Return
                End If
                Texzc.Enabled = True
                ' Must derive the machine code exactly as ZhuceForm_Load does, or the leading part
                ' of a valid registration code will not match.
                j = PhysicalDrive.GetSerialNumber(0)
                If j = "" Then j = gethd()
                If j = "" Then j = "rfwqH5YF9ybvG"
                If j.Length < 8 Then
                    Dim hdstr As String = "gut9wMo2qSE7bWG1pLZUDxrB"
                    Dim str1 As String = hdstr.Substring(j.Length, 8 - j.Length)
                    j = j + str1
                End If
                j = StrReverse(j)
                Texjq.Text = tojam(j)
            Else
                MsgBox("注册失败！")
                errcs = errcs + 1
                endpro()
                Return
            End If
        End If
        If Texzc.Text = "" Then
            MsgBox("请输入注册码！")
            Return
        End If
        ieuruew()
        Try
            ' The code splits into z (the first Len(z1) characters), z5 (the last Len(z4)
            ' characters) and z11 (what remains between them). With a 12-character machine code, a
            ' 6-character suffix and a 40-character entry, z is 0-11, z11 is 12-33 and z5 is
            ' 34-39. An entry that is too short makes Substring throw, which ends in the "A"
            ' failure message.
            Dim z1 As String = Texjq.Text
            Dim z2 As String = Texzc.Text
            Dim z4 As String = getsbm1()
            Dim z As String = z2.Substring(0, z1.Length)
            Dim z11 As String = z2.Substring(z1.Length, z2.Length - z1.Length - z4.Length)
            Dim z5 As String = z2.Substring(z2.Length - z4.Length)
            Dim z3 As String = Encjqm(z1)
            ' The decryption passphrase is derived from the leading part, so the middle part only
            ' decrypts under the code issued for this machine code.
            Dim s5 As Integer = jqtonum(z)
            EncryptionKey = s5
            ' DecryptString returns 0 on any failure, so a tampered or foreign middle part fails
            ' the sl < 1 check below.
            Dim sl As Integer = DecryptString(z11)
            Dim zcs As Integer = zcszrd()
            ' The checks run in order: leading part, then a positive quota, then the trailing
            ' part. Any one of them failing counts as an error attempt.
            If z = z3 Then
                If sl < 1 Then
                    MsgBox("注册失败！")
                    errcs = errcs + 1
                    endpro()
                    Return
                End If
                '判断识别码对不对
                If z4 <> z5 Then
                    MsgBox("注册失败！")
                    errcs = errcs + 1
                    endpro()
                    Return
                End If
                '注册码正确

                Dim tst As String = "你新注册的照相数量为:" & sl & Chr(10)
                If zcs > 0 Then
                    tst = tst & "剩余照相数量为:" & zcs & Chr(10)
                    tst = tst & "现有的照相数量共为:" & (sl + zcs) & Chr(10)
                Else
                    zcs = 0
                End If
                ' Success stores the leading part, shows the summary, then writes the new total sl
                ' + zcs. A zero result from zcszwr is reported as a failure.
                zcjqmwr(z)
                MsgBox(tst, vbOKOnly, "电脑照相")
                Dim r As Integer = zcszwr((sl + zcs))
                If r = 0 Then
                    MsgBox("注册失败！")
                    Return
                End If
                Dim tim As Integer = zctimewr()
                MsgBox("祝贺你，注册成功！", vbOKOnly, "电脑照相")
                Labxyl.Text = "剩余照相量：" & (sl + zcs)
            Else
                MsgBox("注册失败！")
                errcs = errcs + 1
                endpro()
            End If
        Catch ex As Exception
            MsgBox("注册失败！A")
        End Try
        ' Every path that does not Return closes the form, including a failed comparison that did
        ' not end the process.
        duejjue()
        Butzc.Enabled = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' End terminates the whole application at once, without closing forms normally.
    ''' </summary>
    Private Sub endpro()
        If errcs > 2 Then End
    End Sub
    ' 注册码 = 由机器码算出的开头部分 & 带照相量的中间部分 & 识别码部分（getsbm1）。
    Private EncryptionKey As Integer

    ''' <summary>
    ''' The expected leading part is the tojamzcf substitution of the displayed machine code.
    ''' </summary>
    Private Function Encjqm(ByVal jqm As String) As String
        Return tojamzcf(jqm)
    End Function

    ''' <summary>中间部分所带的照相量，用 EncryptionKey 解开；解不开时为 0。</summary>
    Private Function DecryptString(ByVal s As String) As Integer
        Try
            ' The decrypted text must convert with CInt. Non-numeric text throws and yields 0,
            ' just like a decryption failure.
            Return CInt(New Simple3Des(CStr(EncryptionKey)).DecryptData(s))
        Catch
            Return 0
        End Try
    End Function

    ''' <summary>每个注册码结尾的部分。</summary>
    Private Function getsbm1() As String
        ' tojamzcf keeps the string length, so this suffix is exactly as long as the assembly
        ' name, reversed and substituted.
        Return tojamzcf(StrReverse(My.Application.Info.AssemblyName))
    End Function

    ''' <summary>重新注册前要输入的识别码，由已注册的机器码部分算出。</summary>
    Private Function getsbm() As String
        ' Uses the stored machine-code part as str and the suffix as ks.
        Return tojamz1(zcjqmrd(), getsbm1())
    End Function
    Private Sub Labxyl_Click(sender As System.Object, e As System.EventArgs) Handles Labxyl.Click

    End Sub
    ''' <summary>
    ''' Takes characters at indices 0, 3, 6 and so on, looks up each one's position in tstr (using
    ''' 16 when it is absent) and concatenates the positions as decimal text. If a 12-character code
    ''' has positions 5, 40, 16 and 2 at those indices, the text is "540162". The text is then
    ''' converted to the Integer return type, and text too large for Integer throws.
    ''' </summary>
    Private Function jqtonum(ByVal s As String) As Integer
        Dim tstr As String = "PdsaMuovHc6GYbjItigeh8UWJxTK27r53lmwLkf4qCSzBpDn1AERVXFZQy90ON"
        Dim stmp As String = ""
        Dim s1 As Integer = 0
        Dim s2 As String = ""
        For i As Integer = 0 To s.Length - 1
            stmp = s.Substring(i, 1)
            s1 = tstr.IndexOf(stmp)
            If s1 < 0 Then s1 = 16
            If i Mod 3 = 0 Then
                s2 = s2 & s1
            End If
        Next
        Return s2
    End Function
    ''' <summary>
    ''' Each character is looked up in t and replaced by the character at the same position in tstr.
    ''' A character missing from t uses position 16. The output has the input's length, and empty
    ''' input returns Nothing.
    ''' </summary>
    Function tojamzcf(ByVal s As String) As String '计算机注册码函数
        If s = "" Then
            Return Nothing
        End If
        Dim tstr As String = "PdsaMutvYhHci8xbjgeTUWm5kfJK27ro6GIl431Ay9wLqzBpnXFRVD0CSONEZQ"
        Dim t As String = "3nefkPHclIhYij4Amv5syaNCdXFgutMoq27SEbWG1pLZ9wUDxrB6TJV8KQOzR0"
        Dim stmp As String = ""
        Dim s1 As Integer = 0
        Dim s2 As String = ""
        For i As Integer = 0 To s.Length - 1
            stmp = s.Substring(i, 1)
            s1 = t.IndexOf(stmp)
            If s1 < 0 Then s1 = 16
            s2 = s2 + tstr.Substring(s1, 1)
        Next
        Return s2
    End Function
    ''' <summary>
    ''' Same scheme as tojamzcf but in the opposite direction: each character is looked up in tstr
    ''' and the output is taken from t.
    ''' </summary>
    Private Function tojamzc(ByVal s As String) As String
        If s = "" Then
            Return Nothing
        End If
        Dim tstr As String = "PdsaMutvYhHci8xbjgeTUWm5kfJK27ro6GIl431Ay9wLqzBpnXFRVD0CSONEZQ"
        Dim t As String = "3nefkPHclIhYij4Amv5syaNCdXFgutMoq27SEbWG1pLZ9wUDxrB6TJV8KQOzR0"
        Dim stmp As String = ""
        Dim s1 As Integer = 0
        Dim s2 As String = ""
        For i As Integer = 0 To s.Length - 1
            stmp = s.Substring(i, 1)
            s1 = tstr.IndexOf(stmp)
            If s1 < 0 Then s1 = 16
            s2 = s2 + t.Substring(s1, 1)
        Next
        Return s2
    End Function


    ''' <summary>
    ''' Keeps only the last 12 characters when the input has 12 or more, so 15 characters lose the
    ''' first 3. Each remaining character is looked up in s and replaced from s2 at that position,
    ''' with 16 used when it is absent.
    ''' </summary>
    Private Function tojam(ByVal s4 As String) As String
        Dim s2 As String
        Dim s As String = "HctvYPdsaMuhijbefg8TUxJK26GIWm5kl7Ayqro4319wL0CzBpnVDFZQRSEXON"
        Dim ss As Integer = 12
        Dim endstr As String
        s2 = "klIhij4nefYPHcAmvdsyaXFg5NCo7StMubWG3pEq2LZ19UDxwrB6V8TJKzQOR0"
        If s4 = "" Then
            Return Nothing
        End If
        If s4.Length > ss - 1 Then
            s4 = s4.Substring(s4.Length - ss)
        End If
        Dim tmp As String = ""
        Dim Ktmp As Integer = 0
        Dim jt As String = ""
        For i As Integer = 0 To s4.Length - 1
            tmp = s4.Substring(i, 1)
            Ktmp = s.IndexOf(tmp)
            If Ktmp < 0 Then Ktmp = 16
            jt = jt + s2.Substring(Ktmp, 1)
        Next
        endstr = jt
        Return endstr

    End Function
    ''' <summary>
    ''' Uses at most the first 15 characters of str. For each character j it emits two characters
    ''' from row jg(j), at that character's position in s1 (16 if absent) and in s4 (8 if absent).
    ''' While j &lt; ks.Length it also emits s5's character at the position of ks(j) in s4. A
    ''' 12-character str with a 6-character ks gives 12 × 2 + 6 = 30 characters.
    ''' </summary>
    Private Function tojamz1(ByVal str As String, ByVal ks As String) As String
        Dim jg As String() = New String(15) {}
        Dim s1 As String = "kchiVCN1XRmvYHPabGtds6OT8UlLFw2fJKu4jneAy0SEBp35g7ZzQD9qroIWMx"
        Dim s4 As String = "3Dwz2ijtbGHc1Um4lKTp0LBCqxZhkefAEXJInvsgMPaNOd8ryFYR9V75WS6Qou"
        Dim s5 As String = "tefBCO0Q8TlvsyFYInhJNjg5r3SiAPaWXoMGH2bc1U6Vup7KxzqLR9DwZdEm4k"
        jg(0) = "y0SEGtdPabsXRmWvYoIHVCqrN1MxkcKQDfZ9uhiJ4zBj76OT82neAp35gUlLFw"
        jg(1) = "UlKTphm4z2ijtbGkHc1efAEyFYR9VSXJInvsgM6QP75WaNOd8rou3LBCqxZDw0"
        jg(2) = "efBZdMolvsPaWXJNqyFYInhiAg0Q85rCOT3Smc1U6tp7wGR9HKbDxL4kj2VuEz"
        jg(3) = "XTH7qLQ86xkwZ4nhilvsyFYIr3SAPaJjgWKb5teoMGfBCpUdR9c12VuDmNO0Ez"
        jg(4) = "Ii86StnhsyFYxlvWqLgPa2VJ4C1ZjAwurTDk3e5H7OMGfBNpUoEz9bcdmXQ0KR"
        jg(5) = "VCNqdYMXvabFcrT8UxkRmW10tQp356oDGPuJKIHBOn4j9eA2wzSfZyshig7lLE"
        jg(6) = "1KuQOT8PDp2VCN9EfbGroIW0SZzXRmqBwytdxkiJ76achvYjA35gUFs4lMneHL"
        jg(7) = "HcBCFYRsgijbM5tz2Gd8WS6QPa3phkJIKTfAEne1Um4luLy9VXvroNq0OxZ7Dw"
        jg(8) = "wpAMObK7lvsNFYInGHhijgy2PaCXJkm405rZqEoVuQWfB8T3z6dxR9USc1LDte"
        jg(9) = "jgWFaJhilvsYIAPnyQ8wZX5St6GrxqL3fEzNOTHV0B47Kdmbc1MCupU2eoR9Dk"
        jg(10) = "mXQkuKNO6WRZa2yFYjgPInhilvAwTsVJxzr3SoEqLte5H47pU981CGfB0MDbcd"
        jg(11) = "lL9IRmSEqGozXMN1u4j356psO7VCYdxkcr2hFtab8fHAyD0PiTneWQKBUvwZJg"
        jg(12) = "NjGrb0yFhl4Q3SskviWcw5OXAPta28YInBCVup7KUJdEDmzRo1MZqL9xefgHT6"
        jg(13) = "4knhAEzdCTe86xqLiyaJoMGFYIP1QwZWXl2H7KvsNOfBupr0Uj3t9D5bcVSmRg"
        jg(14) = "syFYIHogNOMlvnDma1pU9ehXQGfEW7K5cd0i8Rkur3zB6bq2SxALPZjtw4CVJT"

        Dim tmp As String = ""
        Dim s22 As String = ""
        Dim s33 As String = ""
        Dim k2 As Integer = 0
        Dim k3 As Integer = 0
        Dim s2 As Integer = 0
        Dim tmpstr As String = ""
        If str = "" Then
            Return Nothing
        End If
        ' The cap at 14 keeps j within the rows jg(0) to jg(14) that are filled in.
        Dim ii As Integer = str.Length - 1
        If ii > 14 Then ii = 14
        For j As Integer = 0 To ii
            tmp = str.Substring(j, 1)
            If j < ks.Length Then
                s22 = ks.Substring(j, 1)
                s2 = s4.IndexOf(s22)
                s33 = s5.Substring(s2, 1)
            Else
                s33 = ""
            End If
            k2 = s1.IndexOf(tmp)
            k3 = s4.IndexOf(tmp)
            If k2 < 0 Then k2 = 16
            If k3 < 0 Then k3 = 8
            tmpstr = tmpstr & jg(j).Substring(k2, 1) & jg(j).Substring(k3, 1) & s33
        Next

        Return tmpstr
    End Function
    ''' <summary>
    ''' Builds a fallback machine code from the baseboard Product and the processor ProcessorId,
    ''' each cut to two characters by delzf, giving four characters. The disk and adapter values are
    ''' computed but are not part of endStr. Any exception leaves endStr as Nothing.
    ''' </summary>
    Private Function gethd() As String
        Dim endStr As String
        Dim jqh As String
        Dim ypxlh As String = ""
        Dim macdz As String
        Dim jgxlh As String
        Try


            Dim s3 As String = ""
            Dim s1 As String = ""
            Dim stmp As String = ""
            Dim j1 As String = ""
            Dim s2 As String = "VRvYPabGD2QHcdst9wxMefg5JKIWuhij4ky3BL0Slmnqro7A8TU6Z1ONCEXFzp"
            Dim jqs As New System.Management.ManagementObjectSearcher("select * from Win32_baseboard")
            ' When several instances are returned, the last one enumerated wins.
            For Each jgobj In jqs.Get
                jgxlh = jgobj("Product")
            Next
            jgxlh = delzf(jgxlh, 2)
            Dim ypxlhs As New System.Management.ManagementObjectSearcher("select * from Win32_DiskDrive")
            For Each ypobj In ypxlhs.Get
                ypxlh = ypobj("PNPDeviceID")
                ypxlh = ypobj("signature")
            Next
            ypxlh = delzf(ypxlh, 2)
            Dim macdzs As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
            For Each macobj As System.Management.ManagementObject In macdzs.Get
                ' Only adapters with IP enabled supply a MAC address, and the last such adapter
                ' wins.
                If macobj("IPEnabled") Then
                    macdz = macobj("MACAddress")
                End If
            Next
            macdz = delzf(macdz, 2)
            Dim wmiP As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_Processor")
            For Each objp As System.Management.ManagementObject In wmiP.Get
                jqh = objp.Item("ProcessorId")
            Next
            jqh = delzf(jqh, 2)
            endStr = jgxlh + jqh
        Catch

        End Try
        Return endStr
    End Function
    ''' <summary>
    ''' Keeps only the characters of zb that occur in str, then returns the last a of them. With a =
    ''' 2, a filtered result of five characters keeps its final two. One filtered character gives
    ''' that character plus a characters of str from index 6, which is three characters in total. An
    ''' empty result gives a characters of str from index 6.
    ''' </summary>
    Private Function delzf(ByVal zb As String, ByVal a As Integer) As String
        Dim str As String = "vYPabGHcdst9wxJKIWMuhij4klmn3BL0Sefg5qroXFZ17AyEOp8TU6NCzVD2QR"
        Dim s As String = ""
        Dim str2 As String = ""
        For i As Integer = 0 To zb.Length - 1
            Dim zbc As String = zb.Substring(i, 1)
            If str.Contains(zbc) = True Then
                s = s + zbc
            End If
        Next
        If s.Length >= a Then
            str2 = s.Substring(s.Length - a, a)
        Else
            If s.Length >= 1 Then
                str2 = s & str.Substring(6, a - str2.Length)
            Else
                str2 = str.Substring(6, a)
            End If
        End If
        Return str2
    End Function

    ''' <summary>
    ''' Returns str reversed by walking from the last index down to 0. Any exception, such as
    ''' Nothing input, makes the function return Nothing.
    ''' </summary>
    Private Function strfz(ByVal str As String)
        Try
            Dim stringLength As String = str.Length
            Dim stringReplace As String = ""
            Dim sChar As String = ""

            For stringReturn As Double = stringLength - 1 To 0 Step -1

                sChar = str.Substring(CInt(stringReturn), 1)

                stringReplace = stringReplace + sChar

            Next
            Return stringReplace
        Catch

        End Try

    End Function
    ''' <summary>
    ''' Opens the current user's Internet Explorer Main key for writing, reads the Window Title
    ''' value, then deletes it. A missing key leaves reg as Nothing and the next call throws.
    ''' DeleteValue also throws when the value is absent.
    ''' </summary>
    Private Sub regedit()
        Dim reg As RegistryKey
        reg = Registry.CurrentUser
        reg = reg.OpenSubKey("Software\Microsoft\Internet Explorer\Main", True)
        reg = Registry.CurrentUser
        reg = reg.OpenSubKey("Software\Microsoft\Internet Explorer\Main", True)
        Dim title1 As String = reg.GetValue("Window Title")
        reg = Registry.CurrentUser
        reg = reg.OpenSubKey("Software\Microsoft\Internet Explorer\Main", True)
        reg.DeleteValue("Window Title")

    End Sub

    ''' <summary>
    ''' Shifts each character according to its class and builds the result in the function-name
    ''' variable. Digits move up one, so '9' (57) becomes 58 and then 58 - 57 + 48 = 49. Lowercase
    ''' letters move up three, so 'z' (122) becomes 125 and then 100. An uppercase letter moves down
    ''' by its 1-based position, so 'A' at position 1 becomes 64 and then 65 - 64 + 97 = 98.
    ''' </summary>
    Private Function toapin(ByVal s As String) As String
        Dim c As Integer
        Const bx0 As Integer = 48
        Const bx9 As Integer = 57
        Const bxA As Integer = 65
        Const bxZ As Integer = 90
        Const bxla As Integer = 97
        Const bxlz As Integer = 122

        For i = 1 To Len(s)
            c = Asc(Mid(s, i, 1))
            If c >= bx0 And c <= bx9 Then
                '在0到9之间时的偏移
                c = c + 1
                If c > bx9 Then
                    c = c - bx9 + bx0
                End If
            ElseIf c >= bxA And c <= bxZ Then
                '在'A'到'Z'之间时的偏移
                c = c - i
                If c < bxA Then
                    c = bxA - c + bxla
                End If
            ElseIf c >= bxla And c <= bxlz Then
                '在'a'到'z'之间时的偏移
                c = c + 3
                If c > bxlz Then
                    c = c - bxlz + bxla
                End If
            Else
                If c < bx0 Then
                    '  小于'0'其它的偏移
                    c = c + i
                Else
                    If s > bxlz Then
                        '大于'z'时的偏移
                        c = c - i
                    End If
                End If
            End If
            toapin = toapin & Chr(c)
        Next
    End Function
    ''' <summary>
    ''' Digits are raised by 19, so '0' (48) becomes 67. Uppercase letters are raised by 3 plus
    ''' their 1-based position, so 'A' at position 1 becomes 69. Lowercase letters are raised by
    ''' their position plus 6.
    ''' </summary>
    Private Function toapin2(ByVal s As String) As String
        Dim c As Integer
        Dim toapin As String
        Const bx0 As Integer = 48
        Const bx9 As Integer = 57
        Const bxA As Integer = 65
        Const bxZ As Integer = 90
        Const bxla As Integer = 97
        Const bxlz As Integer = 122

        For i = 1 To Len(s)
            c = Asc(Mid(s, i, 1))
            If c >= bx0 And c <= bx9 Then
                '在0到9之间时的偏移
                c = c + 19
            ElseIf c >= bxA And c <= bxZ Then
                '在'A'到'Z'之间时的偏移
                c = c + 3 + i
                If c < bxla And c > bxZ Then
                    c = c + 10
                End If
            ElseIf c >= bxla And c <= bxlz Then
                '在'a'到'z'之间时的偏移
                c = c + i + 6
                If c < bxla And c > bxZ Then
                    c = c - 8
                End If
            Else
                If c < bx0 Then
                    '  小于'0'其它的偏移
                    c = c + i
                Else
                    If s > bxlz Then
                        '大于'z'时的偏移
                        c = c - i
                    End If
                End If
            End If
            toapin = toapin & Chr(c)
        Next
        toapin2 = toapin
    End Function

    ''' <summary>
    ''' Same scheme as toapin2, except that digits are raised by 20 plus their 1-based position: '0'
    ''' at position 2 becomes 48 + 22 = 70.
    ''' </summary>
    Private Function toapin1(ByVal s As String) As String
        Dim c As Integer
        Dim toapin As String
        Const bx0 As Integer = 48
        Const bx9 As Integer = 57
        Const bxA As Integer = 65
        Const bxZ As Integer = 90
        Const bxla As Integer = 97
        Const bxlz As Integer = 122

        For i = 1 To Len(s)
            c = Asc(Mid(s, i, 1))
            If c >= bx0 And c <= bx9 Then
                '在0到9之间时的偏移
                c = c + 20 + i
            ElseIf c >= bxA And c <= bxZ Then
                '在'A'到'Z'之间时的偏移
                c = c + 3 + i
                If c < bxla And c > bxZ Then
                    c = c + 10
                End If
            ElseIf c >= bxla And c <= bxlz Then
                '在'a'到'z'之间时的偏移
                c = c + i + 6
                If c < bxla And c > bxZ Then
                    c = c - 10
                End If
            Else
                If c < bx0 Then
                    '  小于'0'其它的偏移
                    c = c + i
                Else
                    If s > bxlz Then
                        '大于'z'时的偏移
                        c = c - i
                    End If
                End If
            End If
            toapin = toapin & Chr(c)
        Next
        toapin1 = toapin
    End Function
    Private key As Byte()

    ''' <summary>
    ''' Allocates a new ten-byte key each time, so PassEncode and PassUnCode always start from the
    ''' same bytes.
    ''' </summary>
    Public Sub TheKey()
        key = New Byte(9) {}
        key(0) = &H0
        key(1) = &H0
        key(2) = &H0
        key(3) = &H0
        key(4) = &H0
        key(5) = &H0
        key(6) = &H0
        key(7) = &H0
        key(8) = &H0
        key(9) = &H0
    End Sub
    ''' <summary>
    ''' Base64-decodes s and XORs the bytes at indices 0 to UBound \ 2 with the key, cycling every
    ''' ten bytes. It then writes each byte as two characters of s1: first the byte Mod 62, then the
    ''' byte \ 62. Byte 200 gives indices 14 and 3, written "od". Invalid Base64 or any other error
    ''' returns "".
    ''' </summary>
    Public Function PassEncode(ByVal s As String) As String
        On Error GoTo ErrorHandler
        TheKey()
        Dim Array1() As Byte
        Dim s1, s2, s3 As String, i, j, k, n As Long
        Dim retV1 As String, retV2 As String
        Dim a(0) As Char

        Array1 = System.Convert.FromBase64String(s)
        n = UBound(key) + 1
        For i = 0 To UBound(Array1) \ 2
            j = i Mod n
            Array1(i) = Array1(i) Xor key(j)
        Next

        retV1 = System.Text.Encoding.Unicode.GetString(Array1).TrimEnd(a)
        '加密 retV1 生成 返回值 retV2
        s1 = "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        For i = 0 To UBound(Array1)
            j = Array1(i) \ Len(s1)
            k = Array1(i) Mod Len(s1)
            s3 = Mid(s1, k + 1, 1) & Mid(s1, j + 1, 1)
            retV2 = retV2 + s3
        Next
        PassEncode = retV2
        Exit Function
ErrorHandler:   '如果报错了,就返回空串
        PassEncode = ""
    End Function
    ''' <summary>
    ''' Inverts PassEncode's pair encoding. Odd-length input returns "". Each pair gives j + k × 62,
    ''' so "od" becomes 14 + 3 × 62 = 200. It then applies the same XOR to the same index range,
    ''' decodes as UTF-16 and trims trailing Chr(0) characters. A pair character missing from s1
    ''' gives a negative value, which fails on the Byte assignment and returns "".
    ''' </summary>
    Public Function PassUnCode(ByVal s As String) As String
        On Error GoTo ErrorHandler
        TheKey()

        Dim i, j, k, n, m As Long
        Dim s1, s2, s3 As String
        Dim Array1() As Byte
        Dim retV As String

        s1 = "abcdefghijklmnopqrstuvwxyz0123456789ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        If Len(s) Mod 2 = 1 Then
            PassUnCode = ""
            Exit Function
        End If

        n = 0
        For i = 1 To Len(s) Step 2
            s2 = Mid(s, i, 1)
            s3 = Mid(s, i + 1, 1)
            j = InStr(1, s1, s2, vbBinaryCompare) - 1
            k = InStr(1, s1, s3, vbBinaryCompare) - 1
            m = j + k * Len(s1)
            ReDim Preserve Array1(0 To n)
            Array1(n) = m
            n = n + 1
        Next

        n = UBound(key) + 1
        For i = 0 To UBound(Array1) \ 2
            j = i Mod n
            Array1(i) = Array1(i) Xor key(j)
        Next

        Dim a(0) As Char

        retV = System.Text.Encoding.Unicode.GetString(Array1).TrimEnd(a)
        PassUnCode = retV
        Exit Function
ErrorHandler:   '如果报错了,就返回空串
        PassUnCode = ""
    End Function

    ''' <summary>
    ''' Shows the typed length so the user can compare it with the code they were sent.
    ''' </summary>
    Private Sub Texzc_TextChanged(sender As System.Object, e As System.EventArgs) Handles Texzc.TextChanged
        Labcop1.Text = "字符数(" & Len(Texzc.Text) & ")"
    End Sub

    Private Sub Butex_Click(sender As System.Object, e As System.EventArgs) Handles Butex.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the machine code for pasting into a message, but only when one is shown, so nothing
    ''' is copied on a registered machine.
    ''' </summary>
    Private Sub Labcop_Click(sender As System.Object, e As System.EventArgs) Handles Labcop.Click
        If Texjq.Text <> "" Then
            Clipboard.Clear()
            Clipboard.SetText(Texjq.Text)
            MsgBox("已复制，可以粘贴了")
        End If
    End Sub

    ''' <summary>
    ''' 3DES wrapper whose key is derived from a passphrase string. The same passphrase always gives
    ''' the same key and IV, so text encrypted by EncryptData decrypts only with a Simple3Des built
    ''' from an equal string.
    ''' </summary>
    Public NotInheritable Class Simple3Des
        Private TripleDes As New TripleDESCryptoServiceProvider
        ''' <summary>
        ''' Hashes the UTF-16 bytes of key with SHA-1 (20 bytes), then resizes the hash to length
        ''' bytes. For the default 192-bit 3DES key that is 24 bytes, so ReDim Preserve appends four
        ''' zero bytes.
        ''' </summary>
        Private Function TruncateHash( _
        ByVal key As String, _
        ByVal length As Integer) As Byte()

            Dim sha1 As New SHA1CryptoServiceProvider

            ' 根据密匙字符串键创建一个Hash
            Dim keyBytes() As Byte = _
                System.Text.Encoding.Unicode.GetBytes(key)
            Dim hash() As Byte = sha1.ComputeHash(keyBytes)

            ' 截短Hash
            ReDim Preserve hash(length - 1)
            Return hash
        End Function
        Sub New(ByVal key As String)
            ' 初始化密匙
            TripleDes.Key = TruncateHash(key, TripleDes.KeySize \ 8)
            ' The IV is built from the same fixed input for every instance, which is why
            ' decryption needs only the passphrase.
            TripleDes.IV = TruncateHash("", TripleDes.BlockSize \ 8)
        End Sub

        Public Function EncryptData( _
        ByVal plaintext As String) As String

            ' Convert the plaintext string to a byte array. 
            Dim plaintextBytes() As Byte = _
                System.Text.Encoding.Unicode.GetBytes(plaintext)

            ' Create the stream.
            Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
            ' Create the encoder to write to the stream.
            Dim encStream As New CryptoStream(ms, _
                TripleDes.CreateEncryptor(), _
                System.Security.Cryptography.CryptoStreamMode.Write)

            ' Use the crypto stream to write the byte array to the stream.
            encStream.Write(plaintextBytes, 0, plaintextBytes.Length)
            encStream.FlushFinalBlock()

            ' Convert the encrypted stream to a printable string. 
            Return Convert.ToBase64String(ms.ToArray)
        End Function

        ''' <summary>
        ''' Input that is not valid Base64 throws FormatException. A wrong key usually throws
        ''' CryptographicException when the padding is checked in FlushFinalBlock. DecryptString
        ''' catches both.
        ''' </summary>
        Public Function DecryptData( _
        ByVal encryptedtext As String) As String

            ' Convert the encrypted text string to a byte array. 
            Dim encryptedBytes() As Byte = Convert.FromBase64String(encryptedtext)

            ' Create the stream.
            Dim ms As System.IO.MemoryStream = New System.IO.MemoryStream
            ' Create the decoder to write to the stream.
            Dim decStream As New CryptoStream(ms, _
                TripleDes.CreateDecryptor(), _
                System.Security.Cryptography.CryptoStreamMode.Write)

            ' Use the crypto stream to write the byte array to the stream.
            decStream.Write(encryptedBytes, 0, encryptedBytes.Length)
            decStream.FlushFinalBlock()

            ' Convert the plaintext stream to a string. 
            Return System.Text.Encoding.Unicode.GetString(ms.ToArray)
        End Function

        ''' <summary>
        ''' Encrypts p under passphrase k, shows the result, and overwrites cipherText.txt in My
        ''' Documents with the Base64 ciphertext.
        ''' </summary>
        Public Sub TestEncoding(ByVal p As String, ByVal k As String)
            ' This routine accepts a string as input, it then performs
            ' three DES encryption on the string, then saves the encrypted 
            ' string as a file.

            Dim plaintext As String = p
            Dim key As String = k
            Dim s As New Simple3Des(key)
            Dim ciphertext As String = s.EncryptData(plaintext)

            MsgBox("The cipher text is: " & ciphertext)

            My.Computer.FileSystem.WriteAllText( _
                My.Computer.FileSystem.SpecialDirectories.MyDocuments & _
                "\cipherText.txt", ciphertext, False)
        End Sub

        ''' <summary>
        ''' Reads the file written by TestEncoding and decrypts it with a passphrase typed by the
        ''' user. Only crypto failures are caught, so a missing file or bad Base64 propagates to the
        ''' caller.
        ''' </summary>
        Public Sub TestDecoding()
            ' Loads the encrypted message from file, then decrypts it.
            Dim ciphertext As String = My.Computer.FileSystem.ReadAllText( _
                My.Computer.FileSystem.SpecialDirectories.MyDocuments & _
                "\cipherText.txt")

            Dim key As String = InputBox("Enter the password:", , "")

            Dim s As New Simple3Des(key)
            Try
                Dim plaintext As String = s.DecryptData(ciphertext)
                MsgBox("The plain text is: " & plaintext)
            Catch cryptEx As System.Security.Cryptography.CryptographicException
                MsgBox("The data could not be decrypted with the password.")
            End Try
        End Sub

        ''' <summary>
        ''' Like TestDecoding, but returns the plain text instead of showing it. After a crypto
        ''' failure it shows the message and returns Nothing.
        ''' </summary>
        Public Function TestDecoding1(ByVal p As String, ByVal k As String) As String
            ' Loads the encrypted message from file, then decrypts it.

            Dim ciphertext As String = My.Computer.FileSystem.ReadAllText( _
                My.Computer.FileSystem.SpecialDirectories.MyDocuments & _
                "\cipherText.txt")

            Dim key As String = InputBox("Enter the password:", , "")

            Dim s As New Simple3Des(key)
            Try
                Dim plaintext As String = s.DecryptData(ciphertext)
                TestDecoding1 = plaintext
            Catch cryptEx As System.Security.Cryptography.CryptographicException
                MsgBox("The data could not be decrypted with the password.")
            End Try
        End Function

    End Class
End Class
