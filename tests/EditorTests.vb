Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.TabbedDocument
Imports Xunit

''' <summary>
''' J02-J07, J10 and the main window's edit commands: open, edit, undo, save and close a file
''' through Buttons and TabbedDocuments; the Edit menu's handlers; the Find and Replace pane; Go To
''' Line and bookmarks.
''' </summary>
Public Class EditorTests
    Implements IDisposable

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
        OnUi(Sub()
                 For Each d As TD.SandDock.DockControl In Environment.DockingManager.Documents
                     Dim editor As Editor = TryCast(If(d.Controls.Count > 0, d.Controls(0), Nothing), Editor)
                     If editor IsNot Nothing AndAlso editor.File.FilePath.StartsWith(_folder) Then
                         editor.SyntaxEditor.Document.Modified = False
                         d.Close()
                     End If
                 Next
                 For Each path As String In Environment.RecentFilesList.Cast(Of String).ToList()
                     If path.StartsWith(_folder) Then Environment.RecentFilesList.Remove(path)
                 Next
             End Sub)
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>Runs a window's private handler (a menu item's or button's) as its click does.</summary>
    Private Shared Sub Click(ByVal target As Object, ByVal handler As String, Optional ByVal sender As Object = Nothing)
        target.GetType().GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {sender, EventArgs.Empty})
    End Sub

    Private Shared Sub SelectText(ByVal editor As Editor, ByVal text As String)
        editor.SyntaxEditor.Caret.Offset = 0
        editor.SyntaxEditor.SelectedView.FindReplace.Find(New ActiproSoftware.SyntaxEditor.FindReplaceOptions With {.FindText = text, .MatchCase = True})
    End Sub

    <Fact>
    Public Sub OpenFileMapsEachExtensionToItsLanguageAndRecentFilesReopensIt()
        For Each pair In {"a.bb|Blitz3d/Basic", "a.decls|Blitz3d/Basic", "a.ini|INI", "a.lua|Lua", "a.txt|Text", "a.vb|Visual Basic.Net", "a.cs|C#", "a.xml|Xml", "a.c|C", "a.cpp|C++"}
            Dim parts = pair.Split("|"c)
            Assert.Equal(parts(1), OpenNew(parts(0), "x" & vbLf).File.Language)
        Next
        Dim path As String = IO.Path.Combine(_folder, "a.cpp")
        Assert.Equal(path, Environment.RecentFilesList(0))
        OnUi(Sub() Buttons.Close())
        Assert.Null(TabbedDocuments.Item(path))
        OnUi(Sub() Click(Program.Ide(), "RecentFileSelected", New TD.SandBar.MenuButtonItem With {.Tag = path}))
        Assert.Equal(path, OnUi(Function() TabbedDocuments.ActiveEditor.File.FilePath))
    End Sub

    <Fact>
    Public Sub EditUndoRedoAndSaveStripsTrailingSpaces()
        Dim editor = OpenNew("edit.vb", "Dim a   " & vbCrLf & "Dim b" & vbCrLf)
        Dim strip As Boolean = Settings.StripSpacesOnSave
        Try
            OnUi(Sub()
                     Buttons.SelectAll()
                     Buttons.Comment()
                 End Sub)
            Assert.True(editor.Modified)
            Assert.EndsWith("*", OnUi(Function() TabbedDocuments.ActiveTabbedDocument.Text))
            OnUi(Sub() Buttons.Undo())
            Assert.Equal("Dim a   " & vbLf & "Dim b" & vbLf, editor.SyntaxEditor.Document.Text)
            OnUi(Sub() Buttons.Redo())
            Settings.StripSpacesOnSave = True
            OnUi(Sub() Buttons.SaveFile())
            Assert.False(editor.Modified)
            Assert.Equal("'Dim a" & vbCrLf & "'Dim b" & vbCrLf, IO.File.ReadAllText(editor.File.FilePath))
            Assert.Equal("edit.vb", OnUi(Function() TabbedDocuments.ActiveTabbedDocument.Text))
        Finally
            Settings.StripSpacesOnSave = strip
        End Try
    End Sub

    <Fact>
    Public Sub EditMenuCutCopyPasteAndDeleteActOnTheActiveEditor()
        Dim editor = OpenNew("cut.txt", "one two three")
        Dim ide = Program.Ide()
        OnUi(Sub()
                 SelectText(editor, "two ")
                 Click(ide, "mbiCut_Activate")
                 editor.SyntaxEditor.Caret.Offset = editor.SyntaxEditor.Document.Text.Length
                 Click(ide, "mbiPaste_Activate")
             End Sub)
        Assert.Equal("one threetwo ", editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 SelectText(editor, "one ")
                 Click(ide, "mbiCopy_Activate")
                 Click(ide, "mbiDelete_Activate")
                 Click(ide, "mbiPaste_Activate")
                 SelectText(editor, "three")
                 Click(ide, "mbiDelete_Activate")
             End Sub)
        Assert.Equal("one two ", editor.SyntaxEditor.Document.Text)
    End Sub

    <Fact>
    Public Sub LineCommandsChangeTheSelectedLines()
        Dim editor = OpenNew("lines.lua", "  hello world" & vbLf & "x = 1" & vbLf)
        OnUi(Sub()
                 Buttons.SelectAll()
                 Buttons.Comment()
             End Sub)
        Assert.Equal("--  hello world" & vbLf & "--x = 1" & vbLf, editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 Buttons.Uncomment()
                 Buttons.IncreaseIndent()
                 Buttons.MakeUppercase()
             End Sub)
        Console.WriteLine("[" & editor.SyntaxEditor.Document.Text & "]")
        OnUi(Sub()
                 Buttons.DecreaseIndent()
                 Buttons.Capitalise()
             End Sub)
        Assert.Equal("  Hello World" & vbLf & "X = 1" & vbLf, editor.SyntaxEditor.Document.Text)
        OnUi(Sub()
                 Buttons.TabifySelectedLines()
                 Buttons.DeleteHorizontalWhiteSpace()
             End Sub)
        Console.WriteLine("[" & editor.SyntaxEditor.Document.Text & "]")
    End Sub

    <Fact>
    Public Sub Probe()
        Dim editor = OpenNew("find.txt", "alpha beta Alpha" & vbLf)
        OnUi(Sub() Buttons.ActivateFind())
        OnUi(Sub()
                 For Each w As TD.SandDock.DockControl In Environment.DockingManager.GetDockControls()
                     Console.WriteLine(w.Text & " tag=" & If(w.Tag, "").ToString() & " open=" & w.IsOpen & " vis=" & w.Visible & " float=" & w.IsFloating & " bounds=" & w.Bounds.ToString())
                 Next
                 Dim f = DockableWindows.FindAndReplace()
                 Console.WriteLine("find visible " & f.Visible & " " & f.Parent.ToString())
             End Sub)
    End Sub
End Class
