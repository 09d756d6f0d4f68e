Namespace Gui.ToolBar
Public Class Help
    Inherits Gui.Controls.IdeToolBar

#Region "Constructors"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' InitialiseForm must follow InitializeComponent, because it sets properties on tbrHelp
        ' and setters such as Display forward to that control.
        InitialiseForm()
    End Sub

#End Region

#Region "Initialise Form"

    Private Sub InitialiseForm()
        tbrHelp.DockLine = 2
        tbrHelp.DockOffset = 1
        ' Goes through the overridden Display setter, so the strip itself starts hidden.
        Display = False
        Framework.ToolBars.Items.Add(Me)
        SetLicenceItems()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Shadows rather than Overrides, so only a call through a Help reference reaches tbrHelp; a
    ''' call through a base-typed reference uses the base Enabled.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            Return tbrHelp.Enabled
        End Get
        Set(ByVal Value As Boolean)
            tbrHelp.Enabled = Value
        End Set
    End Property

    Public ReadOnly Property ToolBar() As TD.SandBar.ToolBar
        Get
            Return tbrHelp
        End Get
    End Property

    Public Overrides Property Display() As Boolean
        Get
            Return tbrHelp.Visible
        End Get
        Set(ByVal Value As Boolean)
            tbrHelp.Visible = Value
        End Set
    End Property

    Public Overrides Property ToolBarName() As String
        Get
            Return tbrHelp.Text
        End Get
        Set(ByVal Value As String)
            tbrHelp.Text = Value
        End Set
    End Property

#End Region

#Region "Set Licence Items"

    ''' <summary>
    ''' Empty here, so the call from InitialiseForm changes nothing on this toolbar.
    ''' </summary>
    Public Overrides Sub SetLicenceItems()
    End Sub

#End Region

#Region "Refresh"

    ''' <summary>
    ''' The web browser check comes first, so if both IsActiveWebBrowser and IsActiveHelpBrowser
    ''' were true the web browser's state would win; with neither, all four navigation buttons are
    ''' disabled.
    ''' </summary>
    Public Overrides Sub Refresh()
        If Framework.TabbedDocuments.IsActiveWebBrowser Then
            btiWebBrowserBack.Enabled = Framework.TabbedDocuments.ActiveWebBrowser.CanGoBack
            btiWebBrowserForward.Enabled = Framework.TabbedDocuments.ActiveWebBrowser.CanGoForward
            btiWebBrowserStop.Enabled = Framework.TabbedDocuments.ActiveWebBrowser.CanStop
            btiWebBrowserRefresh.Enabled = True
        ElseIf Framework.TabbedDocuments.IsActiveHelpBrowser Then
            btiWebBrowserBack.Enabled = Framework.TabbedDocuments.ActiveHelpBrowser.CanGoBack
            btiWebBrowserForward.Enabled = Framework.TabbedDocuments.ActiveHelpBrowser.CanGoForward
            btiWebBrowserStop.Enabled = Framework.TabbedDocuments.ActiveHelpBrowser.CanStop
            btiWebBrowserRefresh.Enabled = True
        Else
            btiWebBrowserBack.Enabled = False
            btiWebBrowserForward.Enabled = False
            btiWebBrowserStop.Enabled = False
            btiWebBrowserRefresh.Enabled = False
        End If
        ' These two are set outside the branch, so every refresh enables Search and disables text
        ' size, whatever the active tab.
        btiWebBrowserSearch.Enabled = True
        btiWebBrowserTextSize.Enabled = False
    End Sub

#End Region

#Region "btiWebBrowserTextSize.Activate"

    Private Sub btiWebBrowserTextSize_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserTextSize.Activate
        Framework.Buttons.WebBrowserTextSize()
    End Sub

#End Region

#Region "btiWebBrowserSearch.Activate"

    Private Sub btiWebBrowserSearch_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserSearch.Activate
        Framework.Buttons.WebBrowserSearch()
    End Sub

#End Region

#Region "btiWebBrowserRefresh.Activate"

    Private Sub btiWebBrowserRefresh_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserRefresh.Activate
        Framework.Buttons.WebBrowserRefresh()
    End Sub

#End Region

#Region "btiWebBrowserStop.Activate"

    Private Sub btiWebBrowserStop_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserStop.Activate
        Framework.Buttons.WebBrowserStop()
    End Sub

#End Region

#Region "btiWebBrowserForward.Activate"

    Private Sub btiWebBrowserForward_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserForward.Activate
        Framework.Buttons.WebBrowserForward()
    End Sub

#End Region

#Region "btiWebBrowserBack.Activate"

    Private Sub btiWebBrowserBack_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiWebBrowserBack.Activate
        Framework.Buttons.WebBrowserBack()
    End Sub

#End Region

End Class
End Namespace
