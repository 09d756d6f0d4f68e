Imports System.IO
Imports System.Reflection
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.TabbedDocument
Imports TD.SandBar
Imports TD.SandDock
Imports Xunit

''' <summary>
''' Start Page, Web browser tab, Window menu, tab menu, panes and View > Toolbars.
''' </summary>
Public Class WindowsAndWebTests

    ''' <summary>
    ''' These flags reach the non-public instance members of the IDE form and of the SandBar menu
    ''' classes.
    ''' </summary>
    Private Const Hidden As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    Private Shared Function TempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ww-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    Private Shared Function StartPageBrowser() As Madisoft.Controls.WebBrowser
        ' The start page is the first document whose first control is a StartPage. Single throws
        ' if the page holds no WebBrowser or more than one.
        Dim page = Environment.DockingManager.Documents.Select(Function(d) d.Controls(0)).OfType(Of StartPage)().First()
        Return page.Controls.OfType(Of Madisoft.Controls.WebBrowser)().Single()
    End Function

    ''' <summary>Refreshes the start page (again every 3 seconds) until its HTML holds text.</summary>
    Private Shared Function StartPageShows(ByVal text As String) As Boolean
        Dim tries As Integer = 0
        Return WaitFor(Function()
                           ' The start page is refreshed on the first poll and then on every 30th
                           ' poll after it, so a page rebuilt after a settings change is picked up
                           ' without reloading it on every poll.
                           If tries Mod 30 = 0 Then TabbedDocuments.RefreshStartPage()
                           tries += 1
                           Return StartPageBrowser().DocumentText.Contains(text)
                       End Function)
    End Function

    ''' <summary>Opens one of the Ide's menus as a click does (its BeforePopup) and returns its items.</summary>
    Private Shared Function PopUp(ByVal menuName As String) As List(Of MenuButtonItem)
        ' The menu is read by name from a non-public property of the IDE form. RaiseBeforePopup
        ' runs the code that fills and enables the items, so the returned list reflects the
        ' current documents and windows; only MenuButtonItem entries are kept.
        Dim menu As MenuBarItem = CType(Program.Ide().GetType().GetProperty(menuName, Hidden).GetValue(Program.Ide()), MenuBarItem)
        GetType(MenuBarItem).GetMethod("RaiseBeforePopup", Hidden).Invoke(menu, Nothing)
        Return menu.Items.OfType(Of MenuButtonItem)().ToList()
    End Function

    Private Shared Sub Click(ByVal item As MenuButtonItem)
        ' PerformActivate is the non-public method a real menu click ends in, so the item's own
        ' handler runs.
        GetType(MenuButtonItem).GetMethod("PerformActivate", Hidden).Invoke(item, Nothing)
    End Sub

    Private Shared Function OpenFiles(ByVal ParamArray names As String()) As String()
        Dim folder As String = TempFolder()
        ' Paths come back in the same order as the names, so paths(0) is the file named first,
        ' which is also the first one opened.
        Dim paths = names.Select(Function(n) Path.Combine(folder, n)).ToArray()
        For Each p In paths
            File.WriteAllText(p, "Print 1" & vbCrLf)
            OnUi(Sub() TabbedDocuments.Open(p, False))
        Next
        Return paths
    End Function

    ''' <summary>Close All Documents, then the start page back as the program starts with it.</summary>
    Private Shared Sub CloseDocuments()
        OnUi(Sub()
                 TabbedDocuments.CloseAll()
                 ' The start page is opened again after Close All because other tests find it
                 ' among the open documents.
                 TabbedDocuments.OpenStartPage()
             End Sub)
    End Sub

#Region " Start Page "

    <Fact>
    Public Sub StartPageShowsTheItemsOfTheNewsFeedFile()
        Program.Ide()
        Dim feed As String = Path.Combine(TempFolder(), "news.xml")
        ' The feed is a one-item RSS 2.0 file; the item's title and its description must both end
        ' up in the page HTML.
        File.WriteAllText(feed, "<rss version=""2.0""><channel><title>T</title><item><title>First news</title><author>Ann</author><description>Hello there</description></item></channel></rss>")
        Dim oldFeed As String = Settings.NewsFeed
        Try
            Settings.NewsFeed = feed
            OnUi(Sub() TabbedDocuments.OpenStartPage())
            Assert.True(StartPageShows("First news"))
            Assert.Contains("Hello there", OnUi(Function() StartPageBrowser().DocumentText))

            ' A feed that cannot be read leaves the start page's own message.
            Settings.NewsFeed = feed & ".missing"
            Assert.True(StartPageShows("Unable to read the current news channel"))
        Finally
            Settings.NewsFeed = oldFeed
        End Try
    End Sub

    <Fact>
    Public Sub StartPageRecentFileLinkOpensThatFile()
        Program.Ide()
        Dim file As String = Path.Combine(TempFolder(), "recent.bb")
        IO.File.WriteAllText(file, "Print 1" & vbCrLf)
        Try
            OnUi(Sub()
                     TabbedDocuments.Open(file)
                     ' The file is opened and then every document is closed, which leaves it in
                     ' the recent files list the start page draws from.
                     TabbedDocuments.CloseAll()
                     ' The file's last write time is set 200 days back, which the page shows as
                     ' "Updated 6 months", so the age is given in whole months rounded down (200
                     ' days is about 6.6 months).
                     IO.File.SetLastWriteTime(file, Now.AddDays(-200))
                     TabbedDocuments.OpenStartPage()
                 End Sub)
            Assert.True(StartPageShows("filename:" & file))
            Assert.True(StartPageShows("title=""" & file & """>recent.bb</a><br><span class=""updated"">Updated 6 months<"))
            ' Navigating to the "filename:" link does what clicking it on the page does: the file
            ' opens in an editor and moves to the front of the recent files list.
            OnUi(Sub() StartPageBrowser().Navigate("filename:" & file))
            Assert.Equal(file, OnUi(Function() TabbedDocuments.ActiveEditor().File.FilePath))
            Assert.Equal(file, Environment.RecentFilesList(0))
        Finally
            Environment.RecentFilesList.Remove(file)
            CloseDocuments()
        End Try
    End Sub

#End Region

#Region " Web browser "

    <Fact>
    Public Sub WebBrowserNavigatesBackForwardRefreshAndSearch()
        Program.Ide()
        Dim folder As String = TempFolder()
        File.WriteAllText(Path.Combine(folder, "a.htm"), "<html><head><title>Page A</title></head><body><a href=""b.htm"">B</a></body></html>")
        File.WriteAllText(Path.Combine(folder, "b.htm"), "<html><head><title>Page B</title></head><body>B</body></html>")
        ' Uri built from an absolute local path produces file: URIs, so the pages load without a
        ' network.
        Dim a As New Uri(Path.Combine(folder, "a.htm"))
        Dim b As New Uri(Path.Combine(folder, "b.htm"))
        Try
            OnUi(Sub() TabbedDocuments.OpenWebBrowser(a))
            Assert.True(WaitFor(Function() TabbedDocuments.ActiveTabbedDocument().Text = "Page A"))
            OnUi(Sub() TabbedDocuments.OpenWebBrowser(b, False, True))
            Assert.True(WaitFor(Function() TabbedDocuments.ActiveTabbedDocument().Text = "Page B"))

            OnUi(Sub() Buttons.WebBrowserBack())
            ' The wait also requires CanStop to be False, so the back navigation has finished
            ' before CanGoForward is checked.
            Assert.True(WaitFor(Function() TabbedDocuments.ActiveWebBrowser().Browser.Url = a AndAlso Not TabbedDocuments.ActiveWebBrowser().CanStop))
            Assert.True(OnUi(Function() TabbedDocuments.ActiveWebBrowser().CanGoForward))
            OnUi(Sub() Buttons.WebBrowserForward())
            Assert.True(WaitFor(Function() TabbedDocuments.ActiveWebBrowser().Browser.Url = b))
            OnUi(Sub() Buttons.WebBrowserRefresh())
            Assert.True(WaitFor(Function() TabbedDocuments.ActiveWebBrowser().Browser.DocumentTitle = "Page B" AndAlso Not TabbedDocuments.ActiveWebBrowser().CanStop))

            ' Search opens the search page in the same tab (outside hosts are not reachable here).
            OnUi(Sub() Buttons.WebBrowserSearch())
            ' Only the host is compared, since the page itself cannot load here; Stop then ends
            ' the navigation, and CanStop must turn False.
            Assert.Equal("www.google.com", OnUi(Function() TabbedDocuments.ActiveWebBrowser().Browser.Url.Host))
            OnUi(Sub() Buttons.WebBrowserStop())
            Assert.False(OnUi(Function() TabbedDocuments.ActiveWebBrowser().CanStop))
            ' Exactly one browser tab remains, which shows that both the second page and the
            ' search reused the same tab.
            Assert.Equal(1, OnUi(Function() Environment.DockingManager.Documents.Count(Function(d) TypeOf d.Controls(0) Is WebBrowser)))
        Finally
            CloseDocuments()
        End Try
    End Sub

#End Region

#Region " Windows "

    <Fact>
    Public Sub WindowMenuListsTheDocumentsAndActivatesTheChosenOne()
        Program.Ide()
        Dim oldCount As Integer = Environment.WindowMenuItemsCount
        Try
            ' Every document, the start page included, is closed first, so the Window menu lists
            ' only the two files opened next.
            OnUi(Sub() TabbedDocuments.CloseAll())
            OpenFiles("one.bb", "two.bb")
            Dim items = OnUi(Function() PopUp("mbrWindow"))
            Dim listed = items.Where(Function(i) TypeOf i.Tag Is TabbedDocument).ToList()
            ' Each caption is "&" plus a number, making the number the item's access key, and ends
            ' with a space. The second file was opened last, so its item is the checked, active
            ' one.
            Assert.Equal({"&1 one.bb ", "&2 two.bb "}, listed.Select(Function(i) i.Text))
            Assert.True(listed(1).Checked)
            OnUi(Sub() Click(listed(0)))
            Assert.Equal("one.bb", OnUi(Function() TabbedDocuments.ActiveTabbedDocument().Text))

            ' The list holds no more than WindowMenuItemsCount documents.
            Environment.WindowMenuItemsCount = 1
            ' With WindowMenuItemsCount at 1, only one document item appears even though two
            ' documents are open.
            Assert.Single(OnUi(Function() PopUp("mbrWindow")).Where(Function(i) TypeOf i.Tag Is TabbedDocument))

            ' Split, then New Vertical Tab Group puts the active editor in a group of its own.
            OnUi(Sub() Buttons.Split())
            Assert.True(OnUi(Function() TabbedDocuments.ActiveEditor().IsSplit))
            Assert.Equal("Remove Split", OnUi(Function() PopUp("mbrWindow")).Single(Function(i) i.Text.Contains("Split")).Text)
            OnUi(Sub() Buttons.NewVerticalTabGroup())
            ' Two distinct LayoutSystem values among the documents mean they now sit in two tab
            ' groups.
            Assert.Equal(2, OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.LayoutSystem).Distinct().Count()))

            ' Close All Documents.
            OnUi(Sub() Click(PopUp("mbrWindow").Single(Function(i) i.Text = "Close All Documents")))
            ' Close All Documents leaves no documents at all, not even the start page.
            Assert.Equal(0, OnUi(Function() TabbedDocuments.Count()))
        Finally
            Environment.WindowMenuItemsCount = oldCount
            CloseDocuments()
        End Try
    End Sub

    <Fact>
    Public Sub NewTabGroupLeavesTheMovedDocumentActiveForTheMenusAndClose()
        Program.Ide()
        Try
            OpenFiles("alpha.txt", "delta.xml")
            OnUi(Sub() Buttons.NewVerticalTabGroup())
            ' After the move into a new group, delta.xml is still the active document: the Window
            ' menu checks it, the tab menu's Save item names it, and Close removes it while
            ' alpha.txt stays open.
            Assert.True(OnUi(Function() PopUp("mbrWindow")).Single(Function(i) i.Text.Contains("delta.xml")).Checked)
            Dim items = OnUi(Function() PopUp("mbrTabbedDocument"))
            Assert.Contains("delta.xml", items.Single(Function(i) i.Text.StartsWith("Save")).Text)
            OnUi(Sub() Click(items.Single(Function(i) i.Text = "Close")))
            Dim open = OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.Text).ToArray())
            Assert.DoesNotContain("delta.xml", open)
            Assert.Contains("alpha.txt", open)
        Finally
            CloseDocuments()
        End Try
    End Sub

    <Fact>
    Public Sub TabMenuSavesAndClosesAllButTheActiveDocument()
        Program.Ide()
        Try
            Dim paths = OpenFiles("keep.bb", "other.bb")
            ' Making keep.bb active and changing its text means the tab menu's Save item must name
            ' keep.bb and write "Print 2" to paths(0).
            OnUi(Sub() TabbedDocuments.Activate("keep.bb"))
            OnUi(Sub() TabbedDocuments.ActiveEditor().SyntaxEditor.Document.Text = "Print 2" & vbCrLf)
            Dim items = OnUi(Function() PopUp("mbrTabbedDocument"))
            Dim save = items.Single(Function(i) i.Text.StartsWith("Save "))
            Assert.Contains("keep.bb", save.Text)
            OnUi(Sub() Click(save))
            Assert.Equal("Print 2", File.ReadAllText(paths(0)).Trim())

            ' The items fetched before saving are used again here; Close All But This keeps only
            ' the active keep.bb.
            OnUi(Sub() Click(items.Single(Function(i) i.Text = "Close All But This")))
            Assert.Equal({"keep.bb"}, OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.Text).ToArray()))
            ' With one document left there is nothing else to close.
            Assert.False(OnUi(Function() PopUp("mbrTabbedDocument")).Single(Function(i) i.Text = "Close All But This").Enabled)
        Finally
            CloseDocuments()
        End Try
    End Sub

    <Fact>
    Public Sub PaneCommandsAutoHideFloatDockHideAndResetTheLayout()
        Program.Ide()
        ' The Output pane is used for every command below, and its state is checked again after
        ' the Finally block has reset the layout.
        Dim output As DockControl = OnUi(Function() DockableWindows.Item(DockableWindows.BuiltInWindows.Output))
        Try
            OnUi(Sub() output.Open(WindowOpenMethod.OnScreenActivate))
            Assert.True(OnUi(Function() PopUp("mbrWindow").Single(Function(i) i.Text = "Auto Hide").Enabled))
            ' Auto Hide is run twice, so each state is checked: collapsed after the first run and
            ' expanded after the second.
            OnUi(Sub() Buttons.AutoHide(output))
            Assert.True(OnUi(Function() output.Collapsed))
            OnUi(Sub() Buttons.AutoHide(output))
            Assert.False(OnUi(Function() output.Collapsed))

            OnUi(Sub() Buttons.Floating(output))
            Assert.True(OnUi(Function() output.IsFloating))
            ' Dockable brings the pane back from floating; AllowDockBottom being True shows it can
            ' be docked again.
            OnUi(Sub() Buttons.Dockable(output))
            Assert.True(OnUi(Function() output.AllowDockBottom))

            OnUi(Sub() Buttons.Hide(output))
            Assert.False(OnUi(Function() output.IsOpen))

            OnUi(Sub() Buttons.AutoHideAll())
            ' Once every pane is auto hidden, CanAutoHideAll reports that nothing is left to hide.
            Assert.False(OnUi(Function() DockableWindows.CanAutoHideAll()))
        Finally
            ' The layout is reset inside Finally so a failed step does not leave panes hidden for
            ' later tests; the assertion after it shows the reset reopens Output docked and
            ' expanded.
            OnUi(Sub() Environment.ResetWindowsLayout())
        End Try
        Assert.True(OnUi(Function() output.IsOpen AndAlso Not output.Collapsed AndAlso Not output.IsFloating))
    End Sub

    <Fact>
    Public Sub ViewToolbarsShowsAndHidesEachToolbar()
        Program.Ide()
        Dim help As ProjectStudio.Gui.Controls.IdeToolBar = ToolBars.ToolBar(ToolBars.BuiltInToolbars.Help)
        ' The Help toolbar's current visibility is recorded so the check mark can be compared with
        ' it and the Finally block can restore it.
        Dim shown As Boolean = OnUi(Function() help.Display)
        Try
            Dim view = OnUi(Function() PopUp("mbrView"))
            Dim list = view.Single(Function(i) i.Text = "Toolbars").Items.OfType(Of MenuButtonItem)().ToList()
            ' The Toolbars submenu has exactly four items in this order, one for each built-in
            ' toolbar.
            Assert.Equal({"Standard", "TextEditor", "Build", "Help"}, list.Select(Function(i) i.Text))
            Dim helpItem = list.Single(Function(i) i.Text = "Help")
            Assert.Equal(shown, helpItem.Checked)
            ' Choosing the item flips the toolbar's Display, whichever state it started in.
            OnUi(Sub() Click(helpItem))
            Assert.Equal(Not shown, OnUi(Function() help.Display))
        Finally
            OnUi(Sub() help.Display = shown)
        End Try
    End Sub

#End Region

End Class
