Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.TabbedDocument
Imports Xunit

''' <summary>
''' The main window's file and edit commands: open, edit, undo, save and close a file
''' through Buttons and TabbedDocuments; the Edit menu's handlers; the Find and Replace pane; Go To
''' Line and bookmarks.
''' </summary>
Public Class EditorTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets a fresh folder, so Dispose's CloseDocumentsFrom touches only this
    ''' test's files.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "EditorTests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
    End Sub

    ''' <summary>Writes the file and opens it as File > Open or the command line does.</summary>
    Private Function OpenNew(ByVal name As String, ByVal text As String) As Editor
        Dim path As String = IO.Path.Combine(_folder, name)
        IO.File.WriteAllText(path, text)
        Return OnUi(Function()
                        Functions.OpenFile(path)
                        Return TabbedDocuments.ActiveEditor()
                    End Function)
    End Function

    ''' <summary>Closes the editors this test opened, unmodified so no prompt shows.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseDocumentsFrom(_folder)
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>Selects the first match of the text, as Find does.</summary>
    Private Shared Sub SelectText(ByVal editor As Editor, ByVal text As String)
        ' Moving the caret to offset 0 makes the search start at the top, so the first match in
        ' the document is the one selected.
        editor.SyntaxEditor.Caret.Offset = 0
        editor.SyntaxEditor.SelectedView.FindReplace.Find(New ActiproSoftware.SyntaxEditor.FindReplaceOptions With {.FindText = text, .MatchCase = True})
    End Sub

    <Fact>
    Public Sub OpenFileMapsEachExtensionToItsLanguageAndRecentFilesReopensIt()
        ' Each entry is "file name|expected language". Every file is opened in its own editor, so
        ' a.cpp ends up as the last one opened.
        For Each pair In {"a.bb|Blitz3d/Basic", "a.decls|Blitz3d/Basic", "a.ini|INI", "a.lua|Lua", "a.txt|Text", "a.vb|Visual Basic.Net", "a.cs|C#", "a.xml|Xml", "a.c|C", "a.cpp|C++"}
            Dim parts = pair.Split("|"c)
            Assert.Equal(parts(1), OpenNew(parts(0), "x" & vbLf).File.Language)
        Next
        Dim path As String = IO.Path.Combine(_folder, "a.cpp")
        ' a.cpp was opened last, so it heads the recent files list at index 0.
        Assert.Equal(path, Environment.RecentFilesList(0))
        ' Close acts on the active editor, which is a.cpp.
        OnUi(Sub() Buttons.Close())
        Assert.Null(TabbedDocuments.Item(path))
        ' The menu item carries the file path in its Tag, the way a recent-file entry does.
        OnUi(Sub() Click(Program.Ide(), "RecentFileSelected", New TD.SandBar.MenuButtonItem With {.Tag = path}))
        Assert.Equal(path, OnUi(Function() TabbedDocuments.ActiveEditor.File.FilePath))
    End Sub

    <Fact>
    Public Sub EditUndoRedoAndSaveStripsTrailingSpaces()
        ' "Dim a" carries three trailing spaces, so stripping on save can be seen in the written
        ' file.
        Dim editor = OpenNew("edit.vb", "Dim a   " & vbCrLf & "Dim b" & vbCrLf)
        ' StripSpacesOnSave is a shared setting, so its value is kept and put back in Finally.
        Dim strip As Boolean = Settings.StripSpacesOnSave
        Try
            OnUi(Sub()
                     Buttons.SelectAll()
                     ' Commenting every line of a .vb file prefixes each line with an apostrophe.
                     Buttons.Comment()
                 End Sub)
            Assert.True(editor.Modified)
            Assert.EndsWith("*", OnUi(Function() TabbedDocuments.ActiveTabbedDocument.Text))
            OnUi(Sub() Buttons.Undo())
            ' The file was written with CRLF but the document holds LF, so line endings are
            ' normalized on load.
            Assert.Equal("Dim a   " & vbLf & "Dim b" & vbLf, editor.SyntaxEditor.Document.Text)
            OnUi(Sub() Buttons.Redo())
            Settings.StripSpacesOnSave = True
            OnUi(Sub() Buttons.SaveFile())
            Assert.False(editor.Modified)
            ' The saved file uses CRLF again, even though the document text uses LF.
            Assert.Equal("'Dim a" & vbCrLf & "'Dim b" & vbCrLf, IO.File.ReadAllText(editor.File.FilePath))
            ' Saving clears the modified state, which drops the asterisk from the tab title.
            Assert.Equal("edit.vb", OnUi(Function() TabbedDocuments.ActiveTabbedDocument.Text))
        Finally
            Settings.StripSpacesOnSave = strip
        End Try
    End Sub

    <Fact>
    Public Sub SaveAsCancelledStillOffersToReloadAFileChangedOutside()
        Dim editor = OpenNew("outside.txt", "1")
        ' Answering replies Cancel to the dialog that shows, and its result is expected to contain
        ' the Save File As caption.
        Assert.Contains("Save File As", Answering(DialogResult.Cancel, Sub() OnUi(Sub() Buttons.SaveFileAs())))
        ' The pause of just over a second separates the outside write from the time the file was
        ' opened.
        Threading.Thread.Sleep(1100)
        ' Yes answers the reload prompt. The editor should then pick up "2" from disk.
        Answering(DialogResult.Yes, Sub()
                                        IO.File.WriteAllText(editor.File.FilePath, "2")
                                        Assert.True(WaitFor(Function() editor.SyntaxEditor.Document.Text = "2"))
                                    End Sub)
    End Sub

    <Fact>
    Public Sub EditMenuCutCopyPasteAndDeleteActOnTheActiveEditor()
        Dim editor = OpenNew("cut.txt", "one two three")
        Dim ide = Program.Ide()
        OnUi(Sub()
                 ' Cut "two " from "one two three", giving "one three". Pasting at the end then
                 ' gives "one threetwo ".
                 SelectText(editor, "two ")
                 Click(ide, "mbiCut_Activate")
                 editor.SyntaxEditor.Caret.Offset = editor.SyntaxEditor.Document.Text.Length
                 Click(ide, "mbiPaste_Activate")
             End Sub)
        Assert.Equal("one threetwo ", editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 ' Copy "one " and delete it, leaving "threetwo " with the caret at 0. Pasting
                 ' back gives "one threetwo ", and deleting "three" leaves "one two ".
                 SelectText(editor, "one ")
                 Click(ide, "mbiCopy_Activate")
                 Click(ide, "mbiDelete_Activate")
                 Click(ide, "mbiPaste_Activate")
                 SelectText(editor, "three")
                 Click(ide, "mbiDelete_Activate")
             End Sub)
        Assert.Equal("one two ", editor.SyntaxEditor.Document.Text)
        ' The Standard toolbar's buttons are clicked as a user clicks them.
        Dim buttons = ToolBars.Items.OfType(Of ProjectStudio.Gui.ToolBar.Standard)().Single().ToolBar.Controls.OfType(Of ToolStrip)().Single().Items
        OnUi(Sub()
                 ' Copy "one", then cut "two" from "one two ", leaving "one  " with "two" on the
                 ' clipboard. Pasting at offset 0 gives "twoone  ".
                 SelectText(editor, "one")
                 buttons.Cast(Of ToolStripItem).Single(Function(b) b.ToolTipText = "Copy").PerformClick()
                 SelectText(editor, "two")
                 buttons.Cast(Of ToolStripItem).Single(Function(b) b.ToolTipText = "Cut").PerformClick()
                 editor.SyntaxEditor.Caret.Offset = 0
                 buttons.Cast(Of ToolStripItem).Single(Function(b) b.ToolTipText = "Paste").PerformClick()
             End Sub)
        Assert.Equal("twoone  ", editor.SyntaxEditor.Document.Text)
    End Sub

    <Fact>
    Public Sub LineCommandsChangeTheSelectedLines()
        ' A .lua file is used so Comment adds Lua's "--" prefix.
        Dim editor = OpenNew("lines.lua", "  hello world" & vbLf & "x = 1" & vbLf)
        OnUi(Sub()
                 Buttons.SelectAll()
                 Buttons.Comment()
             End Sub)
        ' The prefix goes at column 0, ahead of the existing leading spaces.
        Assert.Equal("--  hello world" & vbLf & "--x = 1" & vbLf, editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 Buttons.Uncomment()
                 ' Uncomment restores the text, IncreaseIndent prepends a tab to each selected
                 ' line, and MakeUppercase uppercases them.
                 Buttons.IncreaseIndent()
                 Buttons.MakeUppercase()
             End Sub)
        Assert.Equal(vbTab & "  HELLO WORLD" & vbLf & vbTab & "X = 1" & vbLf, editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 Buttons.DecreaseIndent()
                 ' Capitalise lowercases all but the first letter of each word: "HELLO WORLD"
                 ' becomes "Hello World", while "X = 1" is unchanged.
                 Buttons.Capitalise()
             End Sub)
        Assert.Equal("  Hello World" & vbLf & "X = 1" & vbLf, editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 Buttons.UntabifySelectedLines()
                 ' Deleting horizontal white space removes every space, including leading ones: "
                 ' Hello World" becomes "HelloWorld" and "X = 1" becomes "X=1".
                 Buttons.DeleteHorizontalWhiteSpace()
             End Sub)
        Assert.Equal("HelloWorld" & vbLf & "X=1" & vbLf, editor.SyntaxEditor.Document.Text)
        ' Word wrap is a toggle, so a second click in Finally puts it back for the tests that
        ' share the window.
        OnUi(Sub() Click(Program.Ide(), "mbiWordWrap_Activate"))
        Try
            Assert.Equal(ActiproSoftware.SyntaxEditor.WordWrapType.Word, editor.SyntaxEditor.WordWrap)
        Finally
            OnUi(Sub() Click(Program.Ide(), "mbiWordWrap_Activate"))
        End Try
        ' Viewing white space is also a toggle, and it is switched back in Finally for the same
        ' reason.
        OnUi(Sub() Click(Program.Ide(), "mbiViewWhiteSpace_Activate"))
        Try
            Assert.True(editor.SyntaxEditor.WhitespaceSpacesVisible)
        Finally
            OnUi(Sub() Click(Program.Ide(), "mbiViewWhiteSpace_Activate"))
        End Try
    End Sub

    <Fact>
    Public Sub SaveAllCloseAllButThisAndCloseAllDocuments()
        ' Closing all documents also closes the start page, so whether it was open is recorded
        ' here and it is reopened in Finally.
        Dim startPage As Boolean = OnUi(Function() Environment.DockingManager.Documents.Any(Function(d) TypeOf d.Controls(0) Is StartPage))
        Dim first = OpenNew("c1.txt", "1")
        Dim second = OpenNew("c2.txt", "2")
        Try
            OnUi(Sub()
                     first.SyntaxEditor.Document.AppendText("+")
                     ' Only first has a change, so SaveAll writes "1" plus the appended "+" to
                     ' c1.txt.
                     Buttons.SaveAll()
                 End Sub)
            Assert.False(first.Modified)
            Assert.Equal("1+", IO.File.ReadAllText(first.File.FilePath))
            ' second was opened last and is the active one, so it is the only document left.
            OnUi(Sub() Buttons.CloseAllButActive())
            Assert.Equal({second}, OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.Controls(0)).ToArray()))
            OnUi(Sub() Click(Program.Ide(), "mbiCloseAllDocuments_Activate"))
            Assert.Equal(0, OnUi(Function() TabbedDocuments.Count()))
        Finally
            If startPage Then OnUi(Sub() TabbedDocuments.OpenStartPage())
        End Try
    End Sub

    <Fact>
    Public Sub GoToLineAndBookmarksMoveTheCaret()
        Dim editor = OpenNew("goto.txt", "a" & vbLf & "b" & vbLf & "c" & vbLf & "d" & vbLf)
        Dim line As Func(Of Integer) = Function() editor.SyntaxEditor.Caret.DocumentPosition.Line
        OnUi(Sub()
                 Using form As New ProjectStudio.Gui.Forms.GoToLine(editor.SyntaxEditor)
                     form.Controls.Find("txtLineNumber", True)(0).Text = "3"
                     Click(form, "btnOk_Click")
                 End Using
                 Buttons.ToggleBookmark()
                 editor.SyntaxEditor.SelectedView.GoToLine(0)
                 Buttons.ToggleBookmark()
                 Buttons.NextBookmark()
             End Sub)
        Assert.Equal(2, OnUi(line))
        OnUi(Sub() Buttons.NextBookmark())
        Assert.Equal(0, OnUi(line))
        OnUi(Sub() Buttons.PreviousBookmark())
        Assert.Equal(2, OnUi(line))
        OnUi(Sub()
                 Buttons.ToggleBookmark()
                 Buttons.NextBookmark()
             End Sub)
        Assert.Equal(0, OnUi(line))
        OnUi(Sub() Buttons.ClearBookmark())
        ' Lines(0) is where the caret sits after the last step, so the caret line's bookmark
        ' should now be gone.
        Assert.False(editor.SyntaxEditor.Document.Lines(0).LineIndicators.Contains(ActiproSoftware.SyntaxEditor.BookmarkLineIndicator.DefaultName))
    End Sub

    <Fact>
    Public Sub ViewWhiteSpaceMarksSpacesAndTabsInTheViewOnly()
        Dim editor = OpenNew("space.txt", "a b" & vbTab & "c" & vbLf)
        OnUi(Sub()
                 ' The first RichTextBox inside the SyntaxEditor is the view the user sees.
                 Dim box = editor.SyntaxEditor.Controls.OfType(Of RichTextBox)().First()
                 Buttons.ToggleWhitespaceSpaces()
                 ' Only the view shows the marks, a middle dot for a space and an arrow for a tab;
                 ' the document text keeps the real characters.
                 Assert.Equal("a·b→c" & vbLf, box.Text)
                 Assert.Equal("a b" & vbTab & "c" & vbLf, editor.SyntaxEditor.Document.Text)
                 Buttons.ToggleWhitespaceSpaces()
                 Assert.Equal("a b" & vbTab & "c" & vbLf, box.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub SplitShowsASecondViewOfTheDocumentAndRemoveSplitLeavesOne()
        Dim editor = OpenNew("split.txt", "one" & vbLf)
        ' This gathers the visible RichTextBox views, whether direct children or one level down,
        ' and sorts them top to bottom by their screen Y.
        Dim views = Function() editor.SyntaxEditor.Controls.Cast(Of Control)().SelectMany(Function(c) If(TypeOf c Is RichTextBox, {c}, c.Controls.Cast(Of Control)())).Where(Function(c) c.Visible).OrderBy(Function(c) c.PointToScreen(Point.Empty).Y).ToList()
        OnUi(Sub()
                 ' Split is a toggle: the first call shows two views and the second leaves one.
                 Buttons.Split()
                 Dim shown = views()
                 Assert.Equal(2, shown.Count)
                 ' The lower view is typed into, and the upper one shows "two one", so both views
                 ' share one document.
                 DirectCast(shown(1), RichTextBox).SelectedText = "two "
                 Assert.Equal("two one" & vbLf, shown(0).Text)
                 Buttons.Split()
                 Assert.Single(views())
             End Sub)
    End Sub

    <Fact>
    Public Sub SplitEditCommandsActOnTheUpperViewWithTheCaret()
        Dim editor = OpenNew("upper.lua", "a" & vbLf & "b" & vbLf & "c" & vbLf)
        OnUi(Sub()
                 Buttons.Split()
                 ' After a split, the nested SyntaxEditor is the upper view; Single throws if
                 ' there is not exactly one.
                 Dim upper = editor.SyntaxEditor.Controls.OfType(Of ActiproSoftware.SyntaxEditor.SyntaxEditor)().Single()
                 upper.Focus()
                 ' In "a\nb\nc\n", offset 4 is the start of "c" (a=0, LF=1, b=2, LF=3). So only
                 ' that line gets the "--" prefix.
                 upper.Caret.Offset = 4
                 Buttons.Comment()
             End Sub)
        Assert.Equal("a" & vbLf & "b" & vbLf & "--c" & vbLf, editor.SyntaxEditor.Document.Text)
    End Sub

    ''' <summary>Sets a Find and Replace pane control by name, as the user fills it in.</summary>
    Private Shared Function PaneControl(Of T As Control)(ByVal name As String) As T
        ' Find searches nested controls, and the (0) index throws if the pane has no control of
        ' that name.
        Return DirectCast(DockableWindows.FindAndReplace().Controls.Find(name, True)(0), T)
    End Function

    <Fact>
    Public Sub FindAndReplacePaneFindsReplacesAndBookmarks()
        Dim editor = OpenNew("find.txt", "alpha beta" & vbLf & "Alpha alphabet beta" & vbLf)
        Dim pane = OnUi(Function()
                            Buttons.ActivateFind()
                            Return DockableWindows.FindAndReplace()
                        End Function)
        Dim selected As Func(Of String) = Function() editor.SyntaxEditor.Caret.Offset & ":" & editor.SyntaxEditor.SelectedView.Selection.StartOffset
        Try
            OnUi(Sub()
                     PaneControl(Of ComboBox)("cboFindWhat").Text = "Alpha"
                     PaneControl(Of CheckBox)("chkMatchCase").Checked = True
                     Click(pane, "btnFindNext_Click")
                 End Sub)
            ' The case-sensitive match is "Alpha" at 11–16, which leaves the caret at the match's
            ' end, 16.
            Assert.Equal("16:11", OnUi(selected))
            OnUi(Sub()
                     PaneControl(Of CheckBox)("chkMatchCase").Checked = False
                     PaneControl(Of CheckBox)("chkSearchUp").Checked = True
                     Click(pane, "btnFindNext_Click")
                 End Sub)
            ' Searching up without case finds "alpha" at 0–5. The caret lands at the match start,
            ' 0, while the selection's start offset reports 5.
            Assert.Equal("0:5", OnUi(selected))
            OnUi(Sub()
                     PaneControl(Of CheckBox)("chkSearchUp").Checked = False
                     PaneControl(Of CheckBox)("chkUse").Checked = True
                     PaneControl(Of ComboBox)("cboFindWhat").Text = "a\w{7}"
                     Click(pane, "btnFindNext_Click")
                 End Sub)
            ' With regular expressions on, "a\w{7}" skips "alpha", whose a is followed by only
            ' four word characters, and matches "alphabet" at 17–25.
            Assert.Equal("25:17", OnUi(selected))
            OnUi(Sub()
                     PaneControl(Of CheckBox)("chkUse").Checked = False
                     PaneControl(Of ComboBox)("cboFindWhat").Text = "beta"
                     Click(pane, "btnBookmarkAll_Click")
                     Buttons.ActivateReplace()
                     PaneControl(Of ComboBox)("cboReplaceWith").Text = "gamma"
                     ' Starting from the caret at 25, the two Replace clicks leave only the "beta"
                     ' after it replaced, and the first line stays unchanged.
                     Click(pane, "btnReplace_Click")
                     Click(pane, "btnReplace_Click")
                 End Sub)
            Assert.Equal("alpha beta" & vbLf & "Alpha alphabet gamma" & vbLf, editor.SyntaxEditor.Document.Text)
            Assert.True(editor.SyntaxEditor.Document.Lines(1).LineIndicators.Contains(ActiproSoftware.SyntaxEditor.BookmarkLineIndicator.DefaultName))
        Finally
            OnUi(Sub()
                     ' The pane is shared across tests, so its options, texts and Find mode are
                     ' reset.
                     PaneControl(Of CheckBox)("chkMatchCase").Checked = False
                     PaneControl(Of CheckBox)("chkSearchUp").Checked = False
                     PaneControl(Of CheckBox)("chkUse").Checked = False
                     PaneControl(Of ComboBox)("cboFindWhat").Text = ""
                     PaneControl(Of ComboBox)("cboReplaceWith").Text = ""
                     pane.FormType = ProjectStudio.Gui.DockableWindow.FindAndReplace.FormTypes.Find
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub FindInAllOpenDocumentsMovesToTheDocumentWithTheMatch()
        Dim other = OpenNew("other.txt", "the needle")
        ' start.txt is opened last, so the search begins in a document with no match.
        Dim editor = OpenNew("start.txt", "nothing here")
        Dim pane = OnUi(Function()
                            Buttons.ActivateFind()
                            Return DockableWindows.FindAndReplace()
                        End Function)
        Try
            OnUi(Sub()
                     ' Index 1 of Look In is relied on here to search across all open documents.
                     PaneControl(Of ComboBox)("cboLookIn").SelectedIndex = 1
                     PaneControl(Of ComboBox)("cboFindWhat").Text = "needle"
                     Click(pane, "btnFindNext_Click")
                 End Sub)
            Assert.Same(other, OnUi(Function() TabbedDocuments.ActiveEditor()))
            ' "needle" covers offsets 4–10 of "the needle", leaving the caret at its end.
            Assert.Equal("10:4", OnUi(Function() other.SyntaxEditor.Caret.Offset & ":" & other.SyntaxEditor.SelectedView.Selection.StartOffset))
        Finally
            OnUi(Sub()
                     PaneControl(Of ComboBox)("cboLookIn").SelectedIndex = 0
                     PaneControl(Of ComboBox)("cboFindWhat").Text = ""
                 End Sub)
        End Try
    End Sub

    <Fact>
    Public Sub QuickReplaceAfterTheQuickFindPaneIsResizedShowsItsButtonsInsideThePaneApart()
        OpenNew("replace.bb", "Print alpha" & vbLf)
        Dim pane = OnUi(Function()
                            Buttons.ActivateFind()
                            Return DockableWindows.FindAndReplace()
                        End Function)
        ' The pane sits in DockContainer1, and widening it changes the width the pane lays its
        ' buttons out in.
        Dim container = Find(Of Control)(Program.Ide(), "DockContainer1")
        Dim width As Integer = OnUi(Function() container.Width)
        ' The buttons that the mode shows lie within the pane's width, clear of each other.
        Dim check = Sub()
                        Dim shown = {"btnFindNext", "btnBookmarkAll", "btnReplace", "btnReplaceAll"}.Select(Function(n) PaneControl(Of Button)(n)).Where(Function(b) b.Visible).ToList()
                        Assert.All(shown, Sub(b) Assert.InRange(b.Left, 0, pane.ClientSize.Width - b.Width))
                        Assert.All(shown, Sub(b) Assert.DoesNotContain(shown, Function(o) o IsNot b AndAlso o.Bounds.IntersectsWith(b.Bounds)))
                    End Sub
        Try
            ' The pane is widened by 100 and then brought back to its starting width. At each
            ' width, Find is set before the resize, then Replace and Find are each checked.
            For Each extent In {width + 100, width}
                OnUi(Sub()
                         Click(pane, "mbiFind_Activate")
                         container.Width = extent
                     End Sub)
                OnUi(Sub()
                         Click(pane, "mbiReplace_Activate")
                         check()
                         Click(pane, "mbiFind_Activate")
                         check()
                     End Sub)
            Next
        Finally
            ' The container's width is shared window state, so it is restored however the loop
            ' ends.
            OnUi(Sub() container.Width = width)
        End Try
    End Sub

    <Fact>
    Public Sub OpenContainingFolderStartsTheFileExplorerStandInWithTheFilesFolder()
        ' The README's start command puts the stand-in's folder on the PATH.
        Dim standIn As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "stubs", "Explorer"))
        ' The folder goes ahead of the existing PATH entries, so its explorer is the one that
        ' starts.
        System.Environment.SetEnvironmentVariable("PATH", standIn & IO.Path.PathSeparator & System.Environment.GetEnvironmentVariable("PATH"))
        Dim editor = OpenNew("folder.txt", "x")
        OnUi(Sub() Click(Program.Ide(), "mbiTabDocOpenContainingFolder_Activate"))
        ' The stand-in's command line, as /proc shows it once the script has started it through mono.
        Dim started As String = standIn & "/bin/explorer.exe" & vbNullChar & editor.File.Path & vbNullChar
        Dim explorer As String = Nothing
        Assert.True(WaitFor(Function()
                                ' Entries with no readable cmdline, such as non-process folders or
                                ' processes that have just exited, throw on reading and are
                                ' skipped.
                                explorer = IO.Directory.GetDirectories("/proc").FirstOrDefault(
                                    Function(p)
                                        Try
                                            Return IO.File.ReadAllText(p & "/cmdline").EndsWith(started)
                                        Catch ex As Exception
                                            Return False
                                        End Try
                                    End Function)
                                Return explorer IsNot Nothing
                            End Function))
        ' Each /proc folder is named after its process id, so the started process can be looked up
        ' and killed.
        Process.GetProcessById(CInt(IO.Path.GetFileName(explorer))).Kill()
    End Sub

    <Fact>
    Public Sub PrintPreviewThenPrintWritesEveryLineToThePdfPrinterOnPages()
        ' 150 numbered Print lines are used, enough to run onto more than one printed page.
        Dim lines = Enumerable.Range(1, 150).Select(Function(i) "Print ""line " & i & """").ToList()
        ' A 30-word comment is inserted at index 75, long enough that it must wrap when printed.
        lines.Insert(75, "; a comment long enough to wrap: " & String.Join(" ", Enumerable.Range(1, 30).Select(Function(i) "word" & i)))
        OpenNew("p.bb", String.Join(vbLf, lines) & vbLf)
        ' cups-pdf writes each job into PDF in the home of the printing user's passwd entry.
        Dim folder As String = IO.Path.Combine(IO.File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(f) f(0) = System.Environment.UserName)(5), "PDF")
        IO.Directory.CreateDirectory(folder)
        ' The PDFs already there are recorded, so Except can pick out the single new one.
        Dim before = IO.Directory.GetFiles(folder)
        ' File > Print Preview, then File > Print: the preview and the print dialog are answered with OK
        ' once they show, as a user does.
        Answering(DialogResult.OK, Sub() OnUi(Sub()
                                                  Click(Program.Ide(), "mbiPrintPreview_Activate")
                                                  Click(Program.Ide(), "mbiPrint_Activate")
                                              End Sub))
        ' This runs a command and returns everything it wrote to standard output.
        Dim output = Function(command As String, arguments As String)
                         Using run = Process.Start(New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
                             Return run.StandardOutput.ReadToEnd()
                         End Using
                     End Function
        ' The job is written once CUPS lists it no longer.
        Assert.True(WaitFor(Function() output("lpstat", "-o") = ""))
        Dim pdf As String = IO.Directory.GetFiles(folder, "*.pdf").Except(before).Single()
        ' The "-" argument makes pdftotext write the text to standard output.
        Dim text As String = output("pdftotext", """" & pdf & """ -")
        IO.File.Delete(pdf)
        ' The document name is printed first as the page header.
        Assert.StartsWith("p.bb", text)
        ' Collapsing white space joins the wrapped comment's pieces, so each source line can be
        ' matched whole.
        Dim words As String = System.Text.RegularExpressions.Regex.Replace(text, "\s+", " ")
        Assert.All(lines, Sub(l) Assert.Contains(l, words))
        ' pdftotext separates pages with a form feed, so a form feed followed by the header shows
        ' a second page with its own header.
        Assert.Contains(ControlChars.FormFeed & "p.bb", text)
    End Sub

End Class
