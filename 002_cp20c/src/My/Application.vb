Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Windows mode makes My.User the logged-on Windows account.
        ''' </summary>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            ' Settings such as Language are saved when the application exits.
            Me.SaveMySettingsOnExit = True
            ' Closing FormMain ends the application even if other forms are still open.
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.cp20c.FormMain
        End Sub

        ' The startup shortcut runs "cp20c.exe /start": the client (or its service) starts and no window opens.
        Private Sub MyApplication_Startup(sender As Object, e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            Global.cp20c.Initialize()
            If Global.cp20c.ArgExists("start") Then
                Global.cp20c.StartServerOrService()
                ' Cancelling Startup ends the run before OnCreateMainForm, so no FormMain is
                ' built, and the client started without waiting keeps running on its own.
                e.Cancel = True
            End If
        End Sub
    End Class
End Namespace
