' Options page for the browser home page. LoadSettings copies Settings.HomePage into the text box,
' and any edit to the box marks the page as changed. Leaving the page or calling SaveSettings
' writes the trimmed text back to Settings. A button opens the Windows Internet Options control
' panel.
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class WebBrowser
    Inherits ProjectStudio.Gui.Controls.UserOptions

    ''' <summary>
    ''' Set to True by any edit to the home page box and cleared only by LoadSettings, so it stays
    ''' True after a save.
    ''' </summary>
    Dim _changed As Boolean

#Region "Constructor Function(s)"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        Dim systemFont As Font

        systemFont = Functions.GetSystemFont(False)
        Me.Font = systemFont

    End Sub
#End Region

#Region "User Interface Function(s)"
    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Private Sub Browser_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        'do nothing now
    End Sub

    Private Sub Browser_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        SaveSettings()
    End Sub
#End Region

#Region "Property Function(s)"
    Public Overrides Sub LoadSettings()

        GetBrowserInformation()
        ' Filling the box raises TextChanged and sets the flag, so the flag is cleared afterwards
        ' to count only later edits.
        _changed = False
    End Sub

    Private Sub GetBrowserInformation()
        txtHomePage.Text = Settings.HomePage
    End Sub

    Public Overrides Sub SaveSettings()
        SetBrowserInformation()
    End Sub

    Private Sub SetBrowserInformation()
        ' Surrounding whitespace is dropped, so " home " is stored as "home".
        Settings.HomePage = txtHomePage.Text.Trim
    End Sub

    Private Sub txtHomePage_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHomePage.TextChanged
        _changed = True
    End Sub
#End Region

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonWebBrowser"
        End Get
    End Property

    Private Sub btnInternetExplorerOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInternetExplorerOptions.Click

        Try
            ' rundll32 runs the shell32 control panel entry point on inetcpl.cpl, and the trailing
            ' 0 selects its first tab. A failure to start is shown as a message instead of being
            ' thrown.
            System.Diagnostics.Process.Start("rundll32.exe", "shell32.dll,Control_RunDLL inetcpl.cpl,,0")
        Catch ex As System.Exception

            MessageBox.Show("An error has occurred attempting to open the Control Panel.", "System Error", MessageBoxButtons.OK)
        End Try

    End Sub

    Public Overrides Sub WarningMessage()

    End Sub
End Class
End Namespace
