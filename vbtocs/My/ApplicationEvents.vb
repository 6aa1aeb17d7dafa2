Imports Microsoft.VisualBasic.ApplicationServices

Namespace My

    ' The following events are available for MyApplication:
    ' Startup: Raised when the application starts, before the startup form is created.
    ' Shutdown: Raised after all application forms are closed.
    Partial Friend Class MyApplication

        Private Sub MyApplication_Startup(sender As Object, e As StartupEventArgs) Handles Me.Startup
            ' An error a window leaves unhandled is reported and the program goes on, as Windows
            ' Forms does by default; Mono would end the program instead.
            AddHandler System.Windows.Forms.Application.ThreadException, Sub(s, a) HandleException(a.Exception)
            StartProgram(e.CommandLine)
            If ApplicationSettings.IsExpiredSubscription Then
                Dim frm As New frmExpiredSubscription
                frm.ShowDialog()
                ' Closing that form unregistered ends the program; before the main window exists
                ' that means not starting it.
                If Not ApplicationSettings.Registered Then e.Cancel = True
            End If
        End Sub

        Private Sub MyApplication_Shutdown(sender As Object, e As EventArgs) Handles Me.Shutdown
            CloseDatabase()
        End Sub
    End Class
End Namespace
