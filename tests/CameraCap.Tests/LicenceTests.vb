Imports Microsoft.Win32

Public Class LicenceTests
    ''' <summary>A made-up machine code, as the dialog shows on a machine that has one.</summary>
    Private Const MachineCode As String = "Xk3mPq9T"

    ''' <summary>Nothing stored: unregistered, and no failed attempt in this run.</summary>
    Private Shared Sub Unregistered()
        ' duejjue is called before the registry key is removed.
        CameraCap.Zhuce.duejjue()
        ' Passing False as the second argument lets the delete go through quietly when the key is
        ' already absent.
        Registry.CurrentUser.DeleteSubKeyTree("Software\valdazo\CameraCap", False)
        ' The shared failure count is reset so that each test starts from 0.
        CameraCap.Zhuce.errcs = 0
    End Sub

    Private Shared Function OpenDialog(ByVal form As Form1) As ZhuceForm
        Ui.Click(form.Butreg)
        ' The dialog is reached through the project's default form instance, which the test
        ' expects to be the one Butreg showed.
        Return CameraCap.My.MyProject.Forms.ZhuceForm
    End Function

    Private Shared Function TryCode(ByVal form As Form1, ByVal machine As String, ByVal code As String) As String
        Dim dialog As ZhuceForm = OpenDialog(form)
        ' Nothing keeps whatever machine code the dialog already shows.
        If machine IsNot Nothing Then dialog.Texjq.Text = machine
        dialog.Texzc.Text = code
        dialog.Butzc.PerformClick()
        Return Ui.Messages.Last()
    End Function

    <Fact>
    Public Sub RegisterOpensTheDialogWithTheRemainingCount()
        Unregistered()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Dim dialog As ZhuceForm = OpenDialog(form)
                   Assert.True(dialog.Visible)
                   ' The dialog title carries the assembly version, and an unregistered machine
                   ' shows a remaining count of 0.
                   Assert.Equal("注册[" & GetType(Form1).Assembly.GetName().Version.ToString() & "]", dialog.GroupBox1.Text)
                   Assert.Equal("剩余量照相量：0", dialog.Labxyl.Text)
                   dialog.Texjq.Text = MachineCode
                   ' Clicking Labcop copies the machine-code box to the clipboard.
                   Ui.Raise(dialog.Labcop, "OnClick", EventArgs.Empty)
                   Assert.Equal("已复制，可以粘贴了", Ui.Messages.Last())
                   Assert.Equal(MachineCode, Clipboard.GetText())
                   dialog.Butex.PerformClick()
                   Assert.True(dialog.IsDisposed)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AnEmptyOrAWrongCodeIsRefused()
        Unregistered()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Assert.Equal("请输入注册码！", TryCode(form, Nothing, ""))
                   ' The dialog from the empty attempt is closed before the next attempts open it
                   ' again.
                   CameraCap.My.MyProject.Forms.ZhuceForm.Close()
                   ' The same wrong code gives a different message with and without a machine
                   ' code. After the three attempts the failure count is 1, and nothing is stored.
                   Assert.Equal("注册失败！A", TryCode(form, Nothing, "AAAAAAAAAAAAAAAAAAAAAAAAAAAA"))
                   Assert.Equal("注册失败！", TryCode(form, MachineCode, "AAAAAAAAAAAAAAAAAAAAAAAAAAAA"))
                   Assert.Equal(1, CameraCap.Zhuce.errcs)
                   Assert.Equal(0, CameraCap.Zhuce.zcszrd())
                   Assert.Equal("", CameraCap.Zhuce.zcjqmrd())
                   form.Close()
               End Sub)
        ' Unregistered runs again so that no failure count or registry data reaches later tests.
        Unregistered()
    End Sub

    <Fact>
    Public Sub ACodeTooShortForItsPartsOrAHandTypedCountGivesNoQuota()
        Unregistered()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   ' A two-character code fails with the same message as a code tried without a
                   ' machine code.
                   Assert.Equal("注册失败！A", TryCode(form, MachineCode, "AB"))
                   ' A count written straight into the registry is not honoured; the dialog still
                   ' shows 0.
                   Registry.CurrentUser.CreateSubKey("Software\valdazo\CameraCap").SetValue("zcsz", "1000")
                   Assert.Equal("剩余量照相量：0", OpenDialog(form).Labxyl.Text)
                   form.Close()
               End Sub)
        Unregistered()
    End Sub

    <Fact>
    Public Sub AnUnregisteredPhotoCarriesTheWatermark()
        Unregistered()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   form.phonameCobBox.SelectedIndex = 1
                   form.cmbFormat.SelectedItem = ".png"
                   Ui.TakePhoto(form, "一寸")
                   Ui.Click(form.btnSave)
                   Dim saved As String = Directory.GetFiles(Ui.Pictures, "Photo_*.png").Single()
                   ' More than 20 yellow pixels (high red and green, low blue) mark the watermark,
                   ' and the quota stays 0.
                   Assert.True(Ui.CountPixels(saved, Function(c) c.R > 200 AndAlso c.G > 200 AndAlso c.B < 80) > 20)
                   Assert.Equal(0, CameraCap.Zhuce.zcszrd())
                   form.Close()
               End Sub)
    End Sub
End Class
