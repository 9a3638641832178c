Namespace My

    ' 应用程序框架：启动时创建 Form1 作为主窗体，关闭主窗体时退出。
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            ' Windows authentication makes My.User the Windows account the program runs under.
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' Each launch runs as its own copy rather than handing over to one already running.
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            ' Other forms still open at that moment do not keep the application running.
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            ' Form1 here is the default form instance, so code elsewhere that names Form1 refers
            ' to this same window.
            Me.MainForm = Global.CameraCap.Form1
        End Sub
    End Class

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module MySettingsProperty

        Friend ReadOnly Property Settings() As Global.CameraCap.My.MySettings
            Get
                ' Every use of My.Settings gets this one shared Default object, so all code reads
                ' and writes the same settings.
                Return Global.CameraCap.My.MySettings.Default
            End Get
        End Property
    End Module
End Namespace
