Imports ProjectStudio.Framework

''' <summary>
''' Shown by My.MyApplication before the main window. Runs the framework's set-up in the order its
''' parts depend on each other, showing the product and the loaded plug-ins, then closes itself.
''' </summary>
Public Class SplashScreen
    Inherits Form

    Private ReadOnly _plugIns As New Label With {.Dock = DockStyle.Fill, .Padding = New Padding(12)}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 200)
        Controls.Add(_plugIns)
        Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 48, .Padding = New Padding(12), .Text = Product.Name, .Font = New Font(Font.FontFamily, 14)})
    End Sub

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        Refresh()
        FilesAndFolders.Initialise()
        Licence.Initialise()
        PlugIns.Initialise()
        _plugIns.Text = PlugIns.PlugInListSplash()
        Refresh()
        FontAndColors.Initialise()
        Startup.Initialise()
        Tasks.Initialise()
        Settings.Initialise()
        Settings.Load()
        Languages.InitialiseLanguages()
        CompilerAnimation.Initialise()
        Languages.InitialiseLanguageTemplates()
        Close()
    End Sub

End Class
