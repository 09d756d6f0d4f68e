' A tabbed help document that hosts a web browser, an optional address bar and links to the IDE's
' status bar, Help toolbar and tab caption. The constructor that takes a Uri stores it, and the
' Load handler navigates to it, so _url must be set before the form loads. Browser events and the
' public navigation commands set the shared _loading flag and then call UpdateStatus. UpdateStatus
' mirrors that flag into the status progress bar, refreshes the Help toolbar and renames the
' parent dock tab. Choosing an address-bar entry, or pressing Enter in it, stops the current load
' and navigates to the typed text.
Imports TD.SandBar
Imports TD.SandDock

Imports ProjectStudio.Framework

Namespace Gui.TabbedDocument
Public Class HelpBrowser

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Public Sub New(ByVal url As System.Uri)

        ' Me.New() runs designer setup and InitialiseForm first, so fonts and handlers exist
        ' before the URL is stored; navigation itself waits for Load.
        Me.New()
        _url = url

    End Sub
#End Region

#Region "Form"

    Private Sub InitialiseForm()

        Dim f As Font = Framework.Functions.GetSystemFont(False)
        Font = f
        tbrUrl.Font = f

        cboUrl.ComboBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
        cboUrl.ComboBox.AutoCompleteSource = AutoCompleteSource.AllUrl

        ' These handlers are attached to the inner ComboBox, which is why both handlers cast
        ' sender back to a ComboBox.
        AddHandler cboUrl.ComboBox.SelectedIndexChanged, New EventHandler(AddressOf cboUrl_SelectedIndexChanged)
        AddHandler cboUrl.ComboBox.KeyDown, New KeyEventHandler(AddressOf cboUrl_Keydown)

        Framework.Environment.SetToolBarRender(tbrUrl)

        Framework.Environment.RenderItems.Add(tbrUrl)

        Framework.ToolBars.ToolBar(ToolBars.BuiltInToolbars.Help).Display = True

    End Sub

    Private Sub WebBrowser_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ' The address bar is shown only when _showURLBar is True; its default is False.
        tbrUrl.Visible = _showURLBar
        ToolBars.ToolBar(ToolBars.BuiltInToolbars.Help).Display = True
        ' The parameterless constructor leaves _url as Nothing, so reading OriginalString here
        ' would throw.
        wbrHelpBrowser.Navigate(_url.OriginalString)
        wbrHelpBrowser.Refresh()

    End Sub

#End Region

    Public ReadOnly Property ParentDockControl() As DockControl
        Get
            ' Returns Nothing when the browser is not hosted yet, which callers test for; a parent
            ' of any other control type makes DirectCast throw.
            Return DirectCast(Parent, DockControl)
        End Get
    End Property

#Region "Back/Forward Navigation"

    Public ReadOnly Property CanGoBack() As Boolean

        Get
            Return wbrHelpBrowser.CanGoBack

        End Get

    End Property

    Public ReadOnly Property CanGoForward() As Boolean

        Get
            Return wbrHelpBrowser.CanGoForward

        End Get

    End Property

    Public ReadOnly Property CanStop() As Boolean

        Get
            ' Both conditions are required, so after GoStop clears _loading, Stop reports
            ' unavailable even if IsBusy is still True.
            Return wbrHelpBrowser.IsBusy And _loading

        End Get

    End Property

    Public ReadOnly Property Browser() As Madisoft.Controls.WebBrowser
        Get
            Return Me.wbrHelpBrowser
        End Get
    End Property

    Public Sub GoBack()

        wbrHelpBrowser.GoBack()

    End Sub

    Public Sub GoForward()

        wbrHelpBrowser.GoForward()

    End Sub

    Public Sub GoSearch()
        wbrHelpBrowser.GoSearch()
    End Sub

    Public Sub GoStop()

        wbrHelpBrowser.Stop()
        _loading = False
        ' Clears the progress bar and refreshes the Help toolbar so its Stop state follows
        ' CanStop.
        UpdateStatus()

    End Sub

    Public Sub GoRefresh()

        wbrHelpBrowser.Refresh(WebBrowserRefreshOption.Completely)
        ' The flag is set after the refresh request, so progress stays visible until
        ' DocumentCompleted, a full ProgressChanged or a "Done" status clears it.
        _loading = True
        UpdateStatus()

    End Sub

#End Region

#Region "Navigation"

    Public Sub Navigate(ByVal url As System.Uri)
        wbrHelpBrowser.Navigate(url.OriginalString)
    End Sub

#End Region

#Region "Main Form Status Updates"

    Private Sub UpdateStatus()

        ' Progress is reset only when idle, so a finished load does not leave a full bar for the
        ' next page.
        If Not _loading Then Framework.Environment.StatusProgress.Value = 0
        Framework.Environment.StatusProgress.Visible = _loading
        ToolBars.Refresh(ToolBars.BuiltInToolbars.Help)

        If ParentDockControl IsNot Nothing Then

            ' The truncated title goes on the tab, and the full title goes into Text.
            Dim sTitle As String = Framework.Functions.TruncateTabbedTitle(wbrHelpBrowser.DocumentTitle)
            Dim sToolTip As String = wbrHelpBrowser.DocumentTitle

            ' If the page has no title, the tab reads "Help" and Text takes the tab's previous
            ' caption.
            If wbrHelpBrowser.DocumentTitle = "" Then
                sTitle = "Help"
                sToolTip = ParentDockControl.TabText
            End If

            ParentDockControl.TabText = sTitle
            ParentDockControl.Text = sToolTip

        End If

        Framework.Environment.IdeForm().Refresh()

    End Sub

#End Region

#Region "Web Browser Event Handlers"

    Private Sub wbrHelpBrowser_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles wbrHelpBrowser.GotFocus
        Framework.Environment.StatusInformation("Ready")
    End Sub

    Private Sub wbrHelpBrowser_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles wbrHelpBrowser.LostFocus

        Framework.Environment.StatusInformation("Ready")
        Framework.Environment.StatusProgress.Visible = False

    End Sub

    Private Sub wbrHelpBrowser_BeforeNewWindow(ByVal sender As Object, ByVal e As Madisoft.Controls.BrowserExtendedNavigatingEventArgs) Handles wbrHelpBrowser.BeforeNewWindow

        ' A request for a new window opens another help tab instead, and cancelling stops the
        ' separate window.
        TabbedDocuments.OpenHelpBrowser(New System.Uri(e.Url), True, False)
        e.Cancel = True

    End Sub

    Private Sub wbrHelpBrowser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles wbrHelpBrowser.DocumentCompleted
        cboUrl.ComboBox.Text = e.Url.ToString()
        ' Finishing the document is the usual point where loading ends.
        _loading = False
        UpdateStatus()
    End Sub

    Private Sub wbrHelpBrowser_BeforeNavigate(ByVal sender As Object, ByVal e As Madisoft.Controls.BrowserExtendedNavigatingEventArgs) Handles wbrHelpBrowser.BeforeNavigate
        cboUrl.ComboBox.Text = e.Url.ToString()
        _loading = True
        UpdateStatus()
    End Sub

    Private Sub wbrHelpBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbrHelpBrowser.Navigating
        _loading = True
        UpdateStatus()
    End Sub

    Private Sub wbrHelpBrowser_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles wbrHelpBrowser.Navigated
        cboUrl.ComboBox.Text = e.Url.ToString()
        ' Navigated comes before the document finishes, so loading stays True until
        ' DocumentCompleted or progress says otherwise.
        _loading = True
        UpdateStatus()
    End Sub

    Private Sub wbrHelpBrowser_ProgressChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserProgressChangedEventArgs) Handles wbrHelpBrowser.ProgressChanged

        ' Set main status bar progress value
        If Not (ParentDockControl Is Nothing) Then
            ' Only the active tab drives the shared status bar. Loading counts as True while
            ' progress is in [0, maximum), so a report of -1, or 100 of 100, ends it.
            If ParentDockControl Is TabbedDocuments.ActiveTabbedDocument Then
                Try
                    ' Multiplying as Long first avoids Integer overflow; for example, 512 of 2048
                    ' gives 51200 / 2048 = 25. If the division or the assignment throws, for
                    ' example on a zero maximum or a negative value, the empty Catch leaves the
                    ' old bar value.
                    Framework.Environment.StatusProgress.Value = CInt((e.CurrentProgress * 100L) / e.MaximumProgress)
                Catch ex As Exception
                End Try

                ' Set loading status
                _loading = (e.CurrentProgress >= 0) And (e.CurrentProgress < e.MaximumProgress)
                UpdateStatus()
            End If
        End If

    End Sub

    Private Sub wbrHelpBrowser_StatusTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles wbrHelpBrowser.StatusTextChanged

        ' If we are loading and the status text states we are done, then we are done loading.
        If _loading And wbrHelpBrowser.StatusText.Equals("Done", StringComparison.CurrentCultureIgnoreCase) Then
            ' A case-insensitive "Done" status also ends loading, covering pages whose progress
            ' never reaches the maximum.
            _loading = False
            UpdateStatus()
        End If

        ' Update main status bar text
        If Not (ParentDockControl Is Nothing) Then
            If (ParentDockControl Is TabbedDocuments.ActiveTabbedDocument) Then

                Framework.Environment.StatusInformation(wbrHelpBrowser.StatusText)

            End If

        End If

        ' Runs on every status change so the tab caption tracks DocumentTitle as it appears during
        ' loading.
        UpdateStatus()

    End Sub

#End Region

#Region "Address Bar"

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1707:IdentifiersShouldNotContainUnderscores", MessageId:="Member")> _
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1709:IdentifiersShouldBeCasedCorrectly", MessageId:="Member")> _
    Private Sub cboUrl_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        Dim cmbSender As System.Windows.Forms.ComboBox
        cmbSender = CType(sender, System.Windows.Forms.ComboBox)

        Dim url As String = cmbSender.Text
        ' Stops any load in progress before navigating. Select moves focus to the browser, whose
        ' GotFocus handler resets the status text to "Ready".
        wbrHelpBrowser.Stop()
        wbrHelpBrowser.Select()
        wbrHelpBrowser.Navigate(url)

    End Sub

    Private Sub cboUrl_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)

        If e.KeyCode = System.Windows.Forms.Keys.Enter Then

            Dim cmbSender As System.Windows.Forms.ComboBox
            cmbSender = CType(sender, System.Windows.Forms.ComboBox)

            Dim url As String = cmbSender.Text

            ' Check to make sure it is not 0 length.
            If url.Length = 0 Then Exit Sub

            ' Check to see if it is about:blank.
            If url.Equals("about:blank") Then

                ' Do nothing.
                Exit Sub

            Else


                ' Change \ to /.
                url = url.Replace("\", "/")

                ' Matching happens after slashes are normalised; for example, "C:\help\a.htm" is
                ' looked up as "C:/help/a.htm". A match is selected, and otherwise the box text is
                ' replaced.
                Dim i As Integer = cmbSender.FindStringExact(url)

                If i <> -1 Then

                    ' Set the selected index.
                    cmbSender.SelectedIndex = i

                Else

                    ' Add new url.
                    cmbSender.Text = url

                End If

                wbrHelpBrowser.Stop()
                wbrHelpBrowser.Select()
                wbrHelpBrowser.Navigate(url)

            End If

        End If

    End Sub

#End Region

#Region "Fields"

    ''' <summary>
    ''' Shared loading flag, written by the event handlers and commands and read by CanStop and
    ''' UpdateStatus.
    ''' </summary>
    Private _loading As Boolean
    Private _url As System.Uri
    Private _showURLBar As Boolean = False

#End Region

End Class
End Namespace
