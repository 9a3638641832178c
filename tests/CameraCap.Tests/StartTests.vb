Imports System.ComponentModel
Imports System.Reflection

Public Class StartTests

    <Fact>
    Public Sub StartOpensTheMainFormOnThePhotoTab()
        Ui.Run(Sub()
                   Dim app As New CameraCap.My.MyApplication()
                   ' OnCreateMainForm and MainForm are non-public, so reflection builds the main
                   ' form as start-up would, without running the application's message loop.
                   GetType(CameraCap.My.MyApplication).GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
                   Dim form As Form1 = GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase).GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
                   form.Show()
                   Assert.Equal("电脑照相", form.Text)
                   Assert.Equal("照相", form.TabControl1.SelectedTab.Text)
                   Assert.NotNull(form.Icon)
                   ' Start-up has loaded the window icon and the grid's checked image.
                   Assert.NotNull(form.Grid1.CheckedImage)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub AboutFillsTheProductInformationBeforeOpeningTheWebPage()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   ' Opening the web page throws Win32Exception here. The labels checked below
                   ' must already be filled by then.
                   Assert.Throws(Of Win32Exception)(Sub() Ui.Click(form.Butour))
                   Assert.Equal("产品名称：电脑照相", form.Labproname.Text)
                   Assert.Equal("版本： " & GetType(Form1).Assembly.GetName().Version.ToString(), form.Labver.Text)
                   Assert.Equal("公司名称：valdazo", form.Labecomname.Text)
                   form.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub ExitStopsTheCameraAndClosesTheWindow()
        Ui.Run(Sub()
                   Dim form As Form1 = Ui.NewForm()
                   Ui.Click(form.btnStartCamera)
                   ' Exit must stop the camera, as the status shows, and dispose the form.
                   Ui.Click(form.Butexit)
                   Assert.Equal("摄像头已停止", form.lblStatus1.Text)
                   Assert.True(form.IsDisposed)
               End Sub)
    End Sub
End Class
