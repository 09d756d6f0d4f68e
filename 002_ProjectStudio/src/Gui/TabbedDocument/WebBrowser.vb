' Hosts a web page inside a tabbed document, with a URL combo box on its own toolbar. A page can
' be given to a constructor as a URI or as literal HTML; the value is stored and only loaded once
' the background worker started in Load has completed. Navigation events from the browser control
' set or clear the shared _loading flag. Each change then goes through UpdateStatus, which drives
' the status bar progress, the tab captions and the Help toolbar refresh.
Imports TD.SandBar
Imports TD.SandDock
Imports ProjectStudio.Framework
Imports Madisoft.Controls
Imports System.ComponentModel

Namespace Gui.TabbedDocument
Public Class WebBrowser

#Region " Declarations "

    ''' <summary>
    ''' True while a page load is in progress. It is set by navigation events and GoRefresh, and
    ''' cleared by DocumentCompleted, GoStop, a "Done" status text or progress reaching its maximum;
    ''' CanStop and UpdateStatus read it.
    ''' </summary>
    Private _loading As Boolean
    ''' <summary>
    ''' Start-up content passed to a constructor; each constructor sets at most one of the two, and
    ''' both are applied in bkgLoader_RunWorkerCompleted.
    ''' </summary>
    Private _url As Uri = Nothing
    Private _htmlDocument As String = Nothing

#End Region

#Region " Constructor "

    Public Sub New(ByVal htmlDocument As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _htmlDocument = htmlDocument
        InitialiseForm()

    End Sub

    Public Sub New(ByVal url As Uri)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _url = url
        InitialiseForm()

    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

#End Region

#Region " Initialisation "

    Private Sub InitialiseForm()

        ' The same system font is applied to the form and the URL toolbar, so the toolbar text
        ' matches the page.
        Dim labelFont As Font = GetSystemFont(False)
        Me.Font = labelFont
        tbrUrl.Font = labelFont

        'Set the combobox to automatically complete
        cboUrl.ComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cboUrl.ComboBox.AutoCompleteSource = AutoCompleteSource.AllUrl

        'Set the combobox event handler
        AddHandler cboUrl.ComboBox.SelectedIndexChanged, AddressOf cboUrl_SelectedIndexChanged
        AddHandler cboUrl.ComboBox.KeyDown, AddressOf cboUrl_Keydown

        ' The URL toolbar is passed to the shared render setup and kept in RenderItems so it takes
        ' part in toolbar rendering.
        SetToolBarRender(tbrUrl)
        RenderItems.Add(tbrUrl)

        ' Opening a browser page makes the Help toolbar visible; UpdateStatus refreshes it on
        ' every status change.
        ToolBars.ToolBar(ToolBars.BuiltInToolbars.Help).Display = True

    End Sub

    Private Sub WebBrowser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        ' Starting the worker defers loading of the start-up URL or HTML until its completed
        ' event, which runs after Load has returned.
        bkgLoader.RunWorkerAsync()

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Nothing until the control is placed in a parent; a parent that is not a DockControl makes
    ''' DirectCast throw.
    ''' </summary>
    Public ReadOnly Property ParentDockControl() As DockControl
        Get
            Return DirectCast(Parent, DockControl)
        End Get
    End Property

    Public ReadOnly Property CanGoBack() As Boolean
        Get
            Return wbrWebBrowser.CanGoBack
        End Get
    End Property

    Public ReadOnly Property CanGoForward() As Boolean
        Get
            Return wbrWebBrowser.CanGoForward
        End Get
    End Property

    Public ReadOnly Property CanStop() As Boolean
        Get
            ' Stopping is offered only when the browser reports busy and the flag still says
            ' loading; And evaluates both sides.
            Return wbrWebBrowser.IsBusy And _loading
        End Get
    End Property

    Public ReadOnly Property Browser() As Madisoft.Controls.WebBrowser
        Get
            Return wbrWebBrowser
        End Get
    End Property

#End Region

#Region " Public Methods "

    Public Sub GoBack()
        wbrWebBrowser.GoBack()
    End Sub

    Public Sub GoForward()
        wbrWebBrowser.GoForward()
    End Sub

    Public Sub GoSearch()
        wbrWebBrowser.GoSearch()
    End Sub

    ''' <summary>
    ''' Clears the flag at once rather than waiting for a completion event, so the progress bar
    ''' hides immediately.
    ''' </summary>
    Public Sub GoStop()
        wbrWebBrowser.Stop()
        _loading = False
        UpdateStatus()
    End Sub

    Public Sub GoRefresh()
        ' A complete refresh re-requests the page; the flag is set by hand so the progress bar
        ' shows at once.
        wbrWebBrowser.Refresh(WebBrowserRefreshOption.Completely)
        _loading = True
        UpdateStatus()
    End Sub

    Public Sub Navigate(ByVal url As Uri)

        ' The exact text "Search" opens the search page; any other value is navigated by its
        ' original string, as it was given rather than in canonical form.
        If url.OriginalString.Equals("Search") Then
            wbrWebBrowser.GoSearch()
        Else
            wbrWebBrowser.Navigate(url.OriginalString)
        End If

    End Sub

#End Region

#Region " Methods "

    Private Sub UpdateStatus()

        ' Progress is reset to zero whenever loading stops, so the next load starts from an empty
        ' bar.
        If _loading = False Then
            StatusProgress.Value = 0
        End If

        StatusProgress.Visible = _loading

        If ParentDockControl IsNot Nothing Then
            ' The tab shows a truncated title and Text keeps the full one. With an empty title the
            ' tab reads "Browser", and Text takes the previous tab text, read before TabText is
            ' overwritten below, so a tab first titled "Start Page" keeps that as its full text.
            Dim controlText As String = TruncateTabbedTitle(wbrWebBrowser.DocumentTitle)
            Dim fullText As String = wbrWebBrowser.DocumentTitle
            If wbrWebBrowser.DocumentTitle = "" Then
                controlText = "Browser"
                fullText = ParentDockControl.TabText
            End If
            ParentDockControl.TabText = controlText
            ParentDockControl.Text = fullText
        End If

        ' Repaints the main form and re-evaluates the Help toolbar so its state reflects the
        ' change.
        IdeForm.Refresh()
        ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)

    End Sub

#End Region

#Region "Web Browser Page Events"

    Private Sub wbrWebBrowser_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles wbrWebBrowser.GotFocus

        StatusInformation("Ready")
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles wbrWebBrowser.LostFocus

        StatusInformation("Ready")
        ' The bar is hidden first; UpdateStatus shows it again if a load is still in progress.
        StatusProgress.Visible = False
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_BeforeNewWindow(ByVal sender As Object, ByVal e As Madisoft.Controls.BrowserExtendedNavigatingEventArgs) Handles wbrWebBrowser.BeforeNewWindow

        ' A page that would open a new window is opened in a new browser tab instead, and the
        ' request is cancelled so no separate window appears.
        TabbedDocuments.OpenWebBrowser(New System.Uri(e.Url), True, False)
        e.Cancel = True

    End Sub

    Private Sub wbrWebBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbrWebBrowser.DocumentCompleted

        ' A finished document puts its final address in the URL box and ends loading.
        cboUrl.ComboBox.Text = e.Url.ToString
        _loading = False
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_BeforeNavigate(ByVal sender As Object, ByVal e As Madisoft.Controls.BrowserExtendedNavigatingEventArgs) Handles wbrWebBrowser.BeforeNavigate

        cboUrl.ComboBox.Text = e.Url.ToString
        _loading = True
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbrWebBrowser.Navigating

        _loading = True
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbrWebBrowser.Navigated

        cboUrl.ComboBox.Text = e.Url.ToString
        ' Loading stays set because the document has yet to finish; DocumentCompleted, progress
        ' reaching its maximum or a "Done" status clears it later.
        _loading = True
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles wbrWebBrowser.ProgressChanged

        If ParentDockControl IsNot Nothing Then
            ' Progress only updates the bar and the flag while this tab is the active document;
            ' other tabs keep their flag as it is.
            If ParentDockControl Is TabbedDocuments.ActiveTabbedDocument() Then
                If e.MaximumProgress > 0 AndAlso e.CurrentProgress >= 0 Then
                    ' Percentage of the maximum, e.g. 50 of 200 gives 25; a zero maximum is
                    ' skipped so there is no division by zero.
                    StatusProgress.Value = CInt((e.CurrentProgress * 100) / e.MaximumProgress)
                End If
                ' Loading holds while progress is within [0, maximum); 200 of 200 or a negative
                ' value ends it.
                _loading = (e.CurrentProgress >= 0) And (e.CurrentProgress < e.MaximumProgress)
            End If
        End If
        UpdateStatus()

    End Sub

    Private Sub wbrWebBrowser_StatusTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles wbrWebBrowser.StatusTextChanged

        ' A status text of "Done", in any letter case, is taken as the end of a load.
        If _loading And (wbrWebBrowser.StatusText.Equals("Done", StringComparison.CurrentCultureIgnoreCase)) Then
            _loading = False
        End If
        UpdateStatus()

        If ParentDockControl IsNot Nothing Then
            If ParentDockControl Is TabbedDocuments.ActiveTabbedDocument() Then
                ' Browser status text goes to the status bar only for the active tab.
                StatusInformation(wbrWebBrowser.StatusText)
            End If
        End If

    End Sub

#End Region

#Region " Web Browser URL Events "

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1707:IdentifiersShouldNotContainUnderscores", MessageId:="Member")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1709:IdentifiersShouldBeCasedCorrectly", MessageId:="Member")> _
    Private Sub cboUrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim cboTextFont As ComboBox = DirectCast(sender, ComboBox)
        Dim site As String = cboTextFont.Text
        wbrWebBrowser.Stop()
        wbrWebBrowser.Select()
        ' Choosing a list entry stops any current load, moves focus to the browser and navigates
        ' to the chosen text.
        wbrWebBrowser.Navigate(site)

    End Sub

    Private Sub cboUrl_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Enter Then

            Dim cboTextFont As ComboBox = DirectCast(sender, ComboBox)

            Dim site As String = cboTextFont.Text

            ' Empty input and about:blank are ignored, so pressing Enter on them does nothing.
            If site.Length = 0 Then
                Return
            End If

            If site.Equals("about:blank") Then
                Return
            End If

            ' Backslashes become forward slashes, so C:\docs\a.htm is sent as C:/docs/a.htm; an
            ' exact match already in the list is then selected instead of typed.
            site = site.Replace("\", "/")
            Dim cboTextIndex As Integer = cboTextFont.FindStringExact(site)
            If cboTextIndex <> -1 Then
                cboTextFont.SelectedIndex = cboTextIndex
            Else
                cboTextFont.Text = site
            End If

            wbrWebBrowser.Stop()
            wbrWebBrowser.Select()
            wbrWebBrowser.Navigate(site)

        End If

    End Sub

#End Region

#Region " Background Worker Events "

    Private Sub bkgLoader_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkgLoader.DoWork

    End Sub

    Private Sub bkgLoader_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles bkgLoader.RunWorkerCompleted

        ' Both start-up values are applied here on the UI thread. A URL goes through Navigate, so
        ' "Search" opens the search page, and HTML is assigned as the document text.
        If _url IsNot Nothing Then
            Navigate(_url)
        End If
        If _htmlDocument IsNot Nothing Then
            wbrWebBrowser.DocumentText = _htmlDocument
        End If

    End Sub

#End Region

End Class
End Namespace
