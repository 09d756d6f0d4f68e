Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports Xunit

''' <summary>
''' Document Tokens pane: the active BlitzBasic document's types, functions and variables as a
''' tree that follows edits and empties when the last document closes, and a double-click on a
''' node moving the caret to its line.
''' </summary>
Public Class DocumentTokensTests
    Implements IDisposable

    Private Const Source As String = "Type Foo" & vbLf & " Field x" & vbLf & "End Type" & vbLf & vbLf &
        "Function Bar(a)" & vbLf & " Local y = a" & vbLf & "End Function" & vbLf & vbLf &
        "Function Baz()" & vbLf & " Print ""hi""" & vbLf & "End Function" & vbLf & vbLf & "Global g = Bar(1)" & vbLf
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own folder, and
    ''' CloseDocumentsFrom(_folder) closes only the editors that test opened.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "DocumentTokensTests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' These are the BlitzBasic plug-in settings as they were before the constructor overrides
    ''' them; Dispose loads them back.
    ''' </summary>
    Private ReadOnly _saved As Xml.XmlDocument
    Private ReadOnly _editor As ProjectStudio.Gui.TabbedDocument.Editor
    Private ReadOnly _tree As TreeView

    ''' <summary>Points the BlitzBasic path at the stand-in, opens the program and the pane, and waits for the tree.</summary>
    Public Sub New()
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
        ' Capture the settings before replacing them; in the other order, Dispose would restore
        ' the override.
        _saved = BlitzBasicSettings()
        LoadBlitzBasicSettings("<Path>" & BlitzBasicStandIn & "</Path>")

        Dim path As String = IO.Path.Combine(_folder, "main.bb")
        IO.File.WriteAllText(path, Source)
        ' OpenFile leaves the new document active, so ActiveEditor taken straight after it is
        ' main.bb's editor.
        _editor = OnUi(Function()
                           Functions.OpenFile(path)
                           Return TabbedDocuments.ActiveEditor()
                       End Function)
        ' Find searches nested controls, and the (0) index throws if the pane has no control of
        ' that name.
        _tree = OnUi(Function()
                         Buttons.ActivateDocumentTokensWindow()
                         Return DirectCast(DockableWindows.DocumentTokens().Controls.Find("tvwDocumentTokens", True)(0), TreeView)
                     End Function)
        ' The tree fills only after the source is parsed, so the test polls until the four
        ' top-level tokens appear.
        Assert.True(WaitFor(Function() _tree.Nodes.Count >= 4))
    End Sub

    ''' <summary>
    ''' Close the pane and the documents before deleting the folder that holds main.bb.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        OnUi(Sub() DockableWindows.Item(DockableWindows.BuiltInWindows.DocumentTokens).Close())
        CloseDocumentsFrom(_folder)
        OnUi(Sub() BlitzBasicPlugIn().Settings.Load(_saved))
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>
    ''' Only top-level nodes are searched; First throws when no node has the text.
    ''' </summary>
    Private Function Node(ByVal text As String) As DocumentTokenTreeNode
        Return _tree.Nodes.Cast(Of DocumentTokenTreeNode).First(Function(n) n.Text = text)
    End Function

    <Fact>
    Public Sub PaneListsTokensUnderTheirParentsAndDoubleClickGoesToTheLine()
        OnUi(Sub()
                 ' The expected order is Bar, Baz, Foo, g, which differs from the source order
                 ' Foo, Bar, Baz, g.
                 Assert.Equal({"Bar", "Baz", "Foo", "g"}, _tree.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
                 Assert.Equal("y", Node("Bar").Nodes(0).Text)
                 Assert.Equal("x", Node("Foo").Nodes(0).Text)
                 _tree.SelectedNode = Node("Baz")
                 ' The private double-click handler is invoked by reflection with the tree as
                 ' sender. It acts on the SelectedNode set just above.
                 GetType(ProjectStudio.Gui.DockableWindow.DocumentTokens).GetMethod("tvwDocumentTokens_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(DockableWindows.DocumentTokens(), {_tree, EventArgs.Empty})
                 Assert.Equal(8, _editor.SyntaxEditor.SelectedView.CurrentDocumentLine.Index)
             End Sub)
        ' Closing main.bb leaves no document open, and the tree empties asynchronously.
        CloseDocumentsFrom(_folder)
        Assert.True(WaitFor(Function() _tree.Nodes.Count = 0))
    End Sub

    <Fact>
    Public Sub EditRebuildsTheTreeAfterParsingAndKeepsExpandedNodes()
        OnUi(Sub()
                 ' Bar is expanded before the edit so the rebuilt tree can be checked for keeping
                 ' that state while Foo stays collapsed.
                 Node("Bar").Expand()
                 _editor.SyntaxEditor.Document.Text = Source & "Function Qux()" & vbLf & "End Function" & vbLf
             End Sub)
        ' Qux appearing shows that the edited text was parsed again and the tree rebuilt.
        Assert.True(WaitFor(Function() _tree.Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = "Qux")))
        OnUi(Sub() Assert.True(Node("Bar").IsExpanded AndAlso Not Node("Foo").IsExpanded))
    End Sub

End Class
