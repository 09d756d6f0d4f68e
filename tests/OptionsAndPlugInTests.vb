Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports Xunit

''' <summary>
''' Tools > Options: each plug-in page, OK saving and applying, the settings file keeping it
''' across a restart; and the general plug-in (003): its loading, its languages by extension, its
''' item templates (Add New Item) and its option pages.
''' </summary>
Public Class OptionsAndPlugInTests

    ''' <summary>
    ''' Flattens the options tree depth first, each node ahead of its own children, so a section
    ''' comes before its pages. The leaves (nodes with no children) are the pages that the tests
    ''' pick by Component.Id. The cast throws if any node in the tree is not an OptionsTreeNode.
    ''' </summary>
    Private Shared Function Nodes(ByVal list As TreeNodeCollection) As IEnumerable(Of OptionsTreeNode)
        Return list.Cast(Of OptionsTreeNode).SelectMany(Function(n) {n}.Concat(Nodes(n.Nodes)))
    End Function

    ''' <summary>
    ''' Flattens the control tree depth first in the same way: every descendant of parent at any
    ''' depth, but not parent itself. A control nested inside a page's panel is reached as well as
    ''' the page and the panel.
    ''' </summary>
    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control).SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>
    ''' Opens Tools > Options (shown without its modal loop), shows each page in turn as a click on
    ''' its tree node does, lets edit change it, and clicks OK.
    ''' </summary>
    Private Shared Sub EditAndOk(ByVal edits As Dictionary(Of String, Action(Of Control)))
        ' Every step runs on the window thread through OnUi, which also lets the window handle
        ' what the step queued. Show rather than ShowDialog keeps the call from blocking in a
        ' modal loop, so the lines after it run at once.
        OnUi(Sub()
                 Dim dialog As New Gui.Forms.Options
                 dialog.Show()
                 Dim tree = Find(Of TreeView)(dialog, "tvwOptions")
                 For Each edit In edits
                     ' Only a leaf whose component id equals the key is chosen. First throws when
                     ' no page has that id, so a mistyped key fails the test instead of being
                     ' skipped. Setting SelectedNode brings the page up before edit touches its
                     ' controls.
                     tree.SelectedNode = Nodes(tree.Nodes).First(Function(n) n.Nodes.Count = 0 AndAlso n.Component.Id = edit.Key)
                     ' The node's Component is the page itself, so Find inside edit searches only
                     ' that page's controls.
                     edit.Value.Invoke(CType(tree.SelectedNode, OptionsTreeNode).Component)
                 Next
                 ' OK is clicked once, after all the edits, so every edited page is saved and
                 ' applied in the same pass. The test reads its values only after this returns.
                 Find(Of Button)(dialog, "btnOK").PerformClick()
                 dialog.Dispose()
             End Sub)
    End Sub

    ''' <summary>Opens Tools > Options (shown without its modal loop), runs use with the dialog and its tree, and closes it: closing (not only disposing) lets the form hand its pages back to the plug-ins.</summary>
    Private Shared Function InOptions(Of T)(ByVal use As Func(Of Gui.Forms.Options, TreeView, T)) As T
        ' use's result travels back through OnUi. If use throws, Finally still closes and disposes
        ' the dialog, and OnUi hands the failure to the test wrapped in an
        ' InvalidOperationException.
        Return OnUi(Function()
                        Dim dialog As New Gui.Forms.Options
                        dialog.Show()
                        Try
                            Return use(dialog, Find(Of TreeView)(dialog, "tvwOptions"))
                        Finally
                            dialog.Close()
                            dialog.Dispose()
                        End Try
                    End Function)
    End Function

    ''' <summary>The plug-ins' option page with that id, loaded from the current settings as Options opening does.</summary>
    Private Shared Function Reloaded(ByVal id As String) As UserOptions
        ' Asks each plug-in's options for the id in turn and returns the first page found. It
        ' gives Nothing when no plug-in has that id, so a caller's Find on the result fails.
        ' LoadSettings fills the page from the settings as they are now, so a reader sees what
        ' Settings.Load has just read rather than the page's earlier state.
        For Each item As Collections.PlugIn In PlugIns.Collection
            Dim page As UserOptions = item.Assembly.Options.Component(id)
            If page IsNot Nothing Then
                page.LoadSettings()
                Return page
            End If
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub OkSavesAndAppliesEveryPageAndTheSettingsFileKeepsItAcrossARestart()
        Program.Ide()
        ' There are eleven readers, each run on the window thread. Their order is the index order
        ' of the expected list further down: index 8 is the startup choice and index 10 is the
        ' BlitzBasic path box. A new reader needs its expected value at the same index.
        Dim readers As Func(Of Object)() = {
            Function() Environment.ShowStatusBar, Function() Settings.StripSpacesOnSave, Function() Settings.TrackActiveItemSolutionExplorer,
            Function() Settings.LineNumbers, Function() Settings.TabSize, Function() FontAndColors.Collection.Cast(Of Collections.FontAndColor).First.FontSize,
            Function() Settings.FileExtensions.Count, Function() Tasks.TaskList.Count, Function() Startup.SelectedItem, Function() Settings.HomePage,
            Function() Find(Of TextBox)(Reloaded("BlitzBasicGeneral"), "txtBlitzBasicPath").Text}
        Dim file As String = FilesAndFolders.UserSettings
        ' Saving first makes the file on disk match the current state. Its .test copy then serves
        ' two purposes: it is the old file for the simulated restart, and it is the backup that
        ' Finally puts back.
        OnUi(Sub() Settings.Save())
        IO.File.Copy(file, file & ".test", True)
        Dim before = readers.Select(Function(r) OnUi(r)).ToList()
        Try
            ' Flips the named check box whatever its start state, so the expected value is simply
            ' the negation of the value before.
            Dim toggle As Action(Of Control, String) = Sub(p, n) Find(Of CheckBox)(p, n).Checked = Not Find(Of CheckBox)(p, n).Checked
            ' Each key is a page's component id, and each action changes one control on that page.
            EditAndOk(New Dictionary(Of String, Action(Of Control)) From {
                {"CommonEnvironment", Sub(p) toggle(p, "chkShowStatusBar")},
                {"CommonDocuments", Sub(p) toggle(p, "chkStripSpacesOnSave")},
                {"CommonProjectSolutions", Sub(p) toggle(p, "chkTrackActiveItem")},
                {"CommonLanguagesEditor", Sub(p) toggle(p, "chkLineNumbers")},
                {"CommonLanguagesTabs", Sub(p) Find(Of TextBox)(p, "txtTabSize").Text = "7"},
                {"CommonFontsAndColors", Sub(p) Find(Of ComboBox)(p, "cboFontSize").SelectedItem = 17},
                {"CommonFileExtension", Sub(p)
                                            ' The extension is typed and then added, so the File
                                            ' Extensions count should grow by one. The reload in
                                            ' Finally takes it away again.
                                            Find(Of TextBox)(p, "txtExtension").Text = "zzz"
                                            Find(Of Button)(p, "btnAddApply").PerformClick()
                                        End Sub},
                {"CommonTaskList", Sub(p)
                                       ' A task list token is added the same way, raising the task
                                       ' list count by one.
                                       Find(Of TextBox)(p, "txtName").Text = "FIXME"
                                       Find(Of Button)(p, "btnAddApply").PerformClick()
                                   End Sub},
                {"CommonStartup", Sub(p)
                                      Dim box = Find(Of ComboBox)(p, "cboAtStartup")
                                      ' Switches between the first two startup choices, so the
                                      ' value always differs from before. The expected list
                                      ' therefore takes after(8) as it stands, and the next
                                      ' assertion checks that it changed.
                                      box.SelectedIndex = If(box.SelectedIndex = 0, 1, 0)
                                  End Sub},
                {"CommonWebBrowser", Sub(p) Find(Of TextBox)(p, "txtHomePage").Text = " http://example.org/home "},
                {"BlitzBasicGeneral", Sub(p) Find(Of TextBox)(p, "txtBlitzBasicPath").Text = BlitzBasicStandIn}})
            Dim after = readers.Select(Function(r) OnUi(r)).ToList()
            ' The expected values follow reader order: the four check boxes negated, tab size 7,
            ' font size 17, and both lists one longer. The home page must appear with its
            ' surrounding spaces removed, and the BlitzBasic path as typed. For example, if the
            ' status bar was shown before, index 0 must now read False.
            Assert.Equal(New Object() {Not before(0), Not before(1), Not before(2), Not before(3), 7, 17, before(6) + 1, before(7) + 1, after(8), "http://example.org/home", BlitzBasicStandIn}, after)
            Assert.NotEqual(before(8), after(8))
            ' Applied: the status bar follows its box, and the User Libs page lists the new path's libraries.
            Assert.Equal(after(0), OnUi(Function() Environment.StatusBar.Visible))
            ' This runs after OK has saved every page, so the item-template folder that the
            ' settings name must exist by then.
            Assert.True(IO.Directory.Exists(Settings.ItemTemplateFolder))
            Assert.Contains("sample.decls", OnUi(Function() Find(Of ListBox)(Reloaded("BlitzBasicUserLibs"), "lstUserLibs").Items.Cast(Of String).ToList()))
            ' A restart reads the file back: the old file gives the old values, the saved one the new.
            IO.File.Copy(file, file & ".saved", True)
            ' Puts the pre-test file back in place so the load below reads the values from before
            ' the edits.
            IO.File.Copy(file & ".test", file, True)
            ' The file keeps only fonts that differ from the defaults, which a restart starts from.
            FontAndColors.Collection.Cast(Of Collections.FontAndColor).First.FontSize = CInt(before(5))
            ' Loading the old file must give back exactly the before list, reader for reader.
            OnUi(Sub() Settings.Load(False))
            Assert.Equal(before, readers.Select(Function(r) OnUi(r)).ToList())
            IO.File.Copy(file & ".saved", file, True)
            ' Then the file that OK wrote is put back and loaded, and it must give exactly the
            ' after list.
            OnUi(Sub() Settings.Load(False))
            Assert.Equal(after, readers.Select(Function(r) OnUi(r)).ToList())
        Finally
            ' Runs whether or not an assertion failed. It restores the first file and font size,
            ' reloads, and redraws the environment, so later tests start from the state before
            ' this one.
            IO.File.Copy(file & ".test", file, True)
            FontAndColors.Collection.Cast(Of Collections.FontAndColor).First.FontSize = CInt(before(5))
            OnUi(Sub()
                     Settings.Load(False)
                     Environment.Render()
                 End Sub)
            ' File.Delete does not throw for a missing file, so a failure before the .saved copy
            ' was made still reaches the end of the cleanup.
            IO.File.Delete(file & ".test")
            IO.File.Delete(file & ".saved")
        End Try
    End Sub

    <Fact>
    Public Sub LeavingTheProjectsPageReportsAFolderThatCannotBeMade()
        Program.Ide()
        Dim saved As String = Settings.ProjectLocationFolder, file As String = IO.Path.GetTempFileName()
        ' GetTempFileName creates an empty file. Because its path names a file, not a folder, a
        ' Projects folder under it cannot be created.
        Settings.ProjectLocationFolder = IO.Path.Combine(file, "Projects")
        Try
            ' SaveSettings on the projects page is what leaving the page runs. Its box is answered
            ' OK, and the list must hold exactly one caption, System Error, so a second box would
            ' also fail the test.
            Assert.Equal({"System Error"}, Answering(DialogResult.OK, Sub() OnUi(Sub() Reloaded("CommonProjectSolutions").SaveSettings())))
        Finally
            ' Restores the setting before deleting the temporary file, even when the assertion
            ' failed.
            Settings.ProjectLocationFolder = saved
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub TheBlitzBasicPathBoxKeepsEveryTypedCharacter()
        Program.Ide()
        ' The path uses every kind of character that the key mapping below handles: letters,
        ' digits, slash, hyphen and dot.
        Dim path As String = "/tmp/x-1.2/stubs/Blitz3D"
        Dim typed = InOptions(Function(dialog, tree)
                             tree.SelectedNode = Nodes(tree.Nodes).First(Function(n) n.Nodes.Count = 0 AndAlso n.Component.Id = "BlitzBasicGeneral")
                             Dim box = Find(Of TextBox)(dialog, "txtBlitzBasicPath")
                             Dim before As String = box.Text
                             box.Clear()
                             ' Each key reaches the box as a keyboard's key-down and character messages do.
                             Dim wndProc = GetType(TextBox).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                             For Each ch As Char In path
                                 ' A letter or digit maps to the Keys value of its upper-case
                                 ' character code, for example 'x' to Keys.X and '1' to Keys.D1.
                                 ' Slash maps to OemQuestion, hyphen to OemMinus, and any other
                                 ' character (here only the dot) to OemPeriod.
                                 Dim key As Keys = If(Char.IsLetterOrDigit(ch), CType(AscW(Char.ToUpper(ch)), Keys), If(ch = "/"c, Keys.OemQuestion, If(ch = "-"c, Keys.OemMinus, Keys.OemPeriod)))
                                 ' The first message carries the Keys value and the second the
                                 ' character code itself, so the box's own key handling decides
                                 ' what ends up in its text.
                                 wndProc.Invoke(box, {Message.Create(box.Handle, &H100, CType(key, IntPtr), IntPtr.Zero)})
                                 wndProc.Invoke(box, {Message.Create(box.Handle, &H102, CType(AscW(ch), IntPtr), IntPtr.Zero)})
                             Next
                             Dim result As String = box.Text
                             ' The earlier text goes back before the dialog closes, so later tests
                             ' see the path unchanged. The typed text is returned instead.
                             box.Text = before
                             Return result
                         End Function)
        Assert.Equal(path, typed)
    End Sub

    <Fact>
    Public Sub EveryPageShowsAllItsControlsInsideTheDialog()
        Program.Ide()
        Dim cut = InOptions(Function(dialog, tree)
                           Dim result As New List(Of String)
                           ' ToList fixes the list of leaves before selecting them starts changing
                           ' which page the dialog shows.
                           For Each node In Nodes(tree.Nodes).Where(Function(n) n.Nodes.Count = 0).ToList()
                               ' Selecting each leaf shows its page. Visible reads False for a
                               ' control whose parent is hidden, so only the shown page's controls
                               ' are tested. Bounds are in the parent's client coordinates, which
                               ' is what ClientRectangle.Contains compares against. Each failure
                               ' is named as page text, a slash, then the control name.
                               tree.SelectedNode = node
                               ' Each shown control, the page and its panel too, lies wholly inside what its parent shows.
                               result.AddRange(From c In Controls(dialog) Where c.Visible AndAlso Not c.Parent.ClientRectangle.Contains(c.Bounds) Select node.Text & "/" & c.Name)
                           Next
                           Return result
                       End Function)
        ' An empty list means no shown control on any page reaches past its parent.
        Assert.Empty(cut)
    End Sub

    <Fact>
    Public Sub TheGeneralPlugInLoadsAndIsListedInTheSplashAndThePlugInManager()
        Program.Ide()
        ' Single throws when no plug-in is named General or when more than one is, so it also
        ' checks that the plug-in is loaded only once.
        Dim general = PlugIns.Collection.Cast(Of Collections.PlugIn).Single(Function(p) p.Assembly.Name = "General")
        Assert.True(general.Enabled)
        Assert.Contains("Project Studio General Plug-in", PlugIns.PlugInListSplash())
        ' The manager form is built but not shown. The first column of its grid holds the names
        ' read here.
        Assert.Contains("General", OnUi(Function()
                                            Using manager As New Gui.Forms.PlugInManager
                                                Return Find(Of DataGridView)(manager, "dgvPlugIns").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)).ToList()
                                            End Using
                                        End Function))
        ' Its pages are in the Options tree, each under its own section.
        Dim pages = InOptions(Function(dialog, tree) Nodes(tree.Nodes).Where(Function(n) n.Nodes.Count = 0).Select(Function(n) n.Parent.Text & "/" & n.Text & "=" & n.Component.Id).ToList())
        ' Entries read section/page=id, where the section is the parent node's text. For User Libs
        ' that text itself holds a slash.
        Assert.Contains("Environment/Fonts and Colors=CommonFontsAndColors", pages)
        Assert.Contains("Languages/File Extensions=CommonFileExtension", pages)
        Assert.Contains("Blitz3d/Basic/User Libs=BlitzBasicUserLibs", pages)
        ' Fifteen pages across all plug-ins, so a page added or lost anywhere changes this count.
        Assert.Equal(15, pages.Count)
    End Sub

    <Fact>
    Public Sub OpeningOptionsLoadsEveryPageUnchangedSoCancelNeedsNoPrompt()
        Program.Ide()
        Dim changed = OnUi(Function()
                               Dim dialog As New Gui.Forms.Options
                               dialog.Show()
                               Dim tree = Find(Of TreeView)(dialog, "tvwOptions")
                               ' Every node, sections included, is selected once, which loads each
                               ' page the way browsing the dialog would.
                               For Each node In Nodes(tree.Nodes).ToList()
                                   tree.SelectedNode = node
                               Next
                               ' Names each plug-in whose options report a change after this
                               ' browsing. None should, since no control was edited.
                               Dim result = PlugIns.Collection.Cast(Of Collections.PlugIn).Where(Function(p) p.Assembly.Options.Changed()).Select(Function(p) p.Assembly.Name).ToList()
                               ' With a change, Cancel would ask first; closing then stands in for it.
                               If result.Count = 0 Then Find(Of Button)(dialog, "btnCancel").PerformClick() Else dialog.Close()
                               dialog.Dispose()
                               Return result
                           End Function)
        ' Any name in the list is a plug-in whose pages look changed merely from being opened.
        Assert.Empty(changed)
    End Sub

    <Fact>
    Public Sub AnExtensionMapsToItsLanguageWholeOrThroughTheFileExtensionsSetting()
        Program.Ide()
        ' Each pair is extension|language. An empty language means Nothing is expected, so .l and
        ' .zzz must map to no language, while .csv gives Text and .INI gives INI.
        For Each pair In {".lua|Lua", ".INI|INI", ".c|C", ".cs|C#", ".csv|Text", ".l|", ".zzz|"}
            Dim parts = pair.Split("|"c)
            Assert.Equal(If(parts(1) = "", Nothing, parts(1)), Languages.GetLanguageKeyFromExtension(parts(0)))
        Next
        ' The setting holds zzz without a dot, yet the lookup below with ".zzz" must find it, even
        ' though the whole-extension lookup above found nothing for it.
        Settings.FileExtensions.Add(New Collections.FileExtension("zzz", "Lua"))
        Try
            Assert.Equal("Lua", Languages.GetLanguageFromExtension(".zzz").Key)
        Finally
            ' RemoveAt on the last index assumes the entry added above was appended at the end.
            Settings.FileExtensions.RemoveAt(Settings.FileExtensions.Count - 1)
        End Try
    End Sub

    <Fact>
    Public Sub AddNewItemWritesTheGeneralPlugInsTemplateAndOpensItWithItsLanguage()
        Program.Ide()
        ' A GUID in the name keeps the file unique in the shared temp files folder. The dialog is
        ' given only the name without extension, and the assertions below expect the template to
        ' supply .lua.
        Dim path As String = IO.Path.Combine(FilesAndFolders.TempFilesFolder, "OptionsTest" & Guid.NewGuid().ToString("N") & ".lua")
        Dim editor = OnUi(Function()
                              Dim dialog As New Gui.Forms.NewItem
                              dialog.Show()
                              Dim list = Find(Of ListView)(dialog, "lvwTemplates")
                              ' Single throws unless exactly one template is titled Lua Script.
                              list.Items.Cast(Of ListViewItem).Single(Function(i) i.Text = "Lua Script").Selected = True
                              Find(Of TextBox)(dialog, "txtName").Text = IO.Path.GetFileNameWithoutExtension(path)
                              Find(Of Button)(dialog, "btnAdd").PerformClick()
                              dialog.Dispose()
                              ' The active editor after Add is expected to be the item just
                              ' opened, and the assertions read its file from it.
                              Return TabbedDocuments.ActiveEditor()
                          End Function)
        Try
            ' The template's text, ending in a line feed, must be written to the new file on disk.
            Assert.Equal("print(""Hello World!"")" & vbLf, IO.File.ReadAllText(path))
            Assert.Equal(path, editor.File.FilePath)
            Assert.Equal("Lua", editor.File.Language)
        Finally
            OnUi(Sub()
                     ' A new item lives in the temporary folder and always asks to be saved; this is
                     ' CloseAllWithoutPrompt for its one tab.
                     Manager.Files.Remove(editor.File)
                     ' The file leaves Manager.Files before its dock control is disposed. The disk
                     ' file is deleted only afterwards, once the tab is gone.
                     Environment.DockingManager.Documents.Cast(Of TD.SandDock.DockControl).First(Function(d) d.Controls.Contains(editor)).Dispose()
                 End Sub)
            IO.File.Delete(path)
        End Try
    End Sub

End Class
