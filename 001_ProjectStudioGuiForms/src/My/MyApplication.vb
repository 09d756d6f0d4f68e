' Handles the application's lifetime events. At startup it shows the splash screen as a blocking
' dialog, then checks Product.Loaded to decide whether the IDE form starts fully transparent. On
' shutdown it disposes the plug-ins, and any unhandled exception opens an error report dialog.
Imports ProjectStudio.Framework

Namespace My
Partial Friend Class MyApplication

    Protected Overrides Function OnInitialize(ByVal commandLineArgs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)) As Boolean
        Return MyBase.OnInitialize(commandLineArgs)
    End Function

    Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        'Close Plug-ins
        PlugIns.Dispose()
    End Sub

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup

        'Show Dialog
        My.Forms.SplashScreen.ShowDialog()

        'Make Ide Transparent
        If Product.Loaded = False Then
            ' Zero opacity keeps the IDE form on screen but invisible.
            My.Forms.Ide.Opacity = 0
        End If

        'Dispose Splash Screen
        My.Forms.SplashScreen.Dispose()

    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException

        'Holds Error Report Result
        Dim dr As DialogResult

        'Display Error Report
        With New SystemError("An unhandled system error has occurred.  Review the error message below for further information", e.Exception.ToString)
            ' The result is stored before Dispose; any button other than OK leaves ExitApplication
            ' at its default, so the application ends.
            dr = .ShowDialog
            .Dispose()
        End With

        'Continue (OK Selected On Dialog)
        If dr = DialogResult.OK Then e.ExitApplication = False

    End Sub

End Class
End Namespace
