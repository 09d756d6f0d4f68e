' Fills a two-pane object browser: the left tree holds language keywords from enabled plug-ins
' plus the types and members of loaded projects, and selecting a node there lists its keywords in
' the right tree. The constructor creates the controls, then InitialiseForm applies font, toolbar
' rendering and a shared image list before BuildAssemblyTree walks plug-ins and the open solution.
' Language keywords are placed by splitting their object-browser path on a pipe, while project
' keywords are grouped per file under a project node. Selecting a command shows either a help page
' or the keyword's syntax text, depending on the keyword's owner type.
Imports ProjectStudio.Framework
Imports ActiproSoftware.SyntaxEditor

Namespace Gui.TabbedDocument
Public Class ObjectBrowser

#Region " Fields "

    ''' <summary>
    ''' Delimiter for keyword object-browser paths, kept as a Char array because the String.Split
    ''' overload used with StringSplitOptions takes an array.
    ''' </summary>
    Private _separator() As Char = {"|"c}

#End Region

#Region " Constructors "

    Public Sub New()
        Me.InitializeComponent()
        ' Must follow InitializeComponent because it uses the toolbar and trees that the designer
        ' code creates.
        Me.InitialiseForm()
    End Sub

#End Region

#Region " Methods "

    Private Sub InitialiseForm()

        ' Set the fonts
        Dim f As Font = GetSystemFont(False)
        Me.Font = f

        ' Set the rendering style
        SetToolBarRender(Me.tbrObjectBrowser)
        RenderItems.Add(Me.tbrObjectBrowser)

        ' Set the syntax editor images
        Me.tvwAssembly.ImageList = SyntaxEditor.ReflectionImageList
        ' Both trees share one image list, so the ImageIndex values set below (fixed numbers or a
        ' keyword's Image cast to Integer) index into the same set of images.
        Me.tvwCommands.ImageList = SyntaxEditor.ReflectionImageList

        ' Fill the assembly treeview
        BuildAssemblyTree()

    End Sub

    Private Sub BuildAssemblyTree()

        ' Start updating
        Me.tvwAssembly.BeginUpdate()
            ' BeginUpdate above suspends repainting while many nodes are added; painting resumes
            ' at the matching EndUpdate. Clearing first means each run rebuilds the tree from
            ' scratch rather than appending.
            Me.tvwAssembly.Nodes.Clear()

            ' Loop through each plugin
            Dim plug As Collections.PlugIn
            For Each plug In PlugIns.Collection
                ' Disabled plug-ins contribute no language nodes at all.
                If plug.Enabled Then

                    Dim lang As Collections.Language
                    For Each lang In plug.Assembly.Languages.Collection
                        If lang.HasObjectBrowser Then
                            ' Only the Blitz3d/Basic key adds items. Other languages with
                            ' HasObjectBrowser contribute nothing.
                            Select Case lang.Key
                                Case "Blitz3d/Basic"
                                    AddBlitzBasicLanguageItems(lang.SyntaxLanguage.LanguageKeywords)
                            End Select
                        End If
                    Next

                End If
            Next

            ' Add the open projects
            If Manager.Solution.IsOpen Then

                Dim p As Collections.Project
                For Each p In Manager.Solution.Projects
                    ' Only loaded projects are shown, and a project is matched on the same
                    ' language key string that the plug-in languages use.
                    If p.Loaded Then

                        ' Branch
                        Select Case p.Properties.Language
                            Case "Blitz3d/Basic"
                                AddBlitzBasicProjectItems(p)
                        End Select

                    End If
                Next

            End If

            ' Sort
            Me.tvwAssembly.Sort()

            ' Continue
        Me.tvwAssembly.EndUpdate()

    End Sub

    ''' <summary>
    ''' Replaces the right-hand list with one node per keyword stored on the selected node. When the
    ''' selected node holds no keywords, the right list is left unchanged and still shows the
    ''' previous selection's commands.
    ''' </summary>
    Private Sub SetCommandItems(ByVal node As Controls.ObjectBrowserTreeNode)

        ' Branch
        If node.KeywordCollection.Count > 0 Then

            Me.tvwCommands.BeginUpdate()
                Me.tvwCommands.Nodes.Clear()

                Dim n As Controls.ObjectBrowserTreeNode
                Dim k As Collections.KeywordToken
                For Each k In node.KeywordCollection
                    ' The node text is the keyword's syntax, and the keyword itself is stored so
                    ' the command selection handler can read its owner type, help address and
                    ' syntax.
                    n = New Controls.ObjectBrowserTreeNode(k.Syntax)
                    n.Keyword = k
                    n.ImageIndex = CInt(k.Image)
                    n.SelectedImageIndex = n.ImageIndex

                    Me.tvwCommands.Nodes.Add(n)
                Next

                ' Sort
                Me.tvwCommands.Sort()

                ' Continue
            Me.tvwCommands.EndUpdate()

        End If

    End Sub

#Region " BlitzBasic - Language Items "

    ''' <summary>
    ''' Builds nested nodes from each keyword's path. For example, "Graphics|Drawing|Shapes|Line"
    ''' yields nodes at depths 0, 1 and 2, and the keyword is attached to the Shapes node. Segments
    ''' past the fourth are ignored. A path with only three segments creates or reuses folders but
    ''' attaches the keyword nowhere. Empty entries are removed, so "A||B|C|D" behaves as four
    ''' segments.
    ''' </summary>
    Private Sub AddBlitzBasicLanguageItems(ByVal keywords As Collections.KeywordTokenCollection)

        ' Get the keywords
        Dim k As Collections.KeywordToken
        For Each k In keywords

            ' Break it down
            If Not k.ObjectBrowser Is Nothing Then
                Dim segments() As String = k.ObjectBrowser.Split(_separator, StringSplitOptions.RemoveEmptyEntries)

                Dim index As Integer = 0
                Dim parent As Controls.ObjectBrowserTreeNode = Nothing
                Dim s As String
                Dim n As Controls.ObjectBrowserTreeNode
                For Each s In segments
                    ' The index counts segments; the first three become folder levels.
                    If index < 3 Then

                        ' Create a new node
                        n = New Controls.ObjectBrowserTreeNode(s)
                        ' Each of the three folder depths gets its own icon.
                        Select Case index
                            Case 0 : n.ImageIndex = 21
                            Case 1 : n.ImageIndex = 22
                            Case 2 : n.ImageIndex = 26
                        End Select
                        n.SelectedImageIndex = n.ImageIndex

                        ' Add the node
                        Dim b As Boolean = False
                        ' An existing node with the same text is reused, compared
                        ' case-insensitively under the current culture, so "Graphics" and
                        ' "graphics" merge. On a match, the new node n is discarded and parent
                        ' moves down to the match. At depth 0, the tree's roots are searched
                        ' instead.
                        If Not parent Is Nothing Then
                            Dim f As Controls.ObjectBrowserTreeNode
                            For Each f In parent.Nodes
                                If f.Text.Equals(n.Text, StringComparison.CurrentCultureIgnoreCase) Then
                                    parent = f
                                    b = True
                                    Exit For
                                End If
                            Next
                        Else
                            Dim f As Controls.ObjectBrowserTreeNode
                            For Each f In Me.tvwAssembly.Nodes

                                ' Branch
                                If f.Text.Equals(n.Text, StringComparison.CurrentCultureIgnoreCase) Then
                                    parent = f
                                    b = True
                                    Exit For
                                End If

                            Next
                        End If

                        ' Set the reference
                        If Not b Then
                            ' With no match, n is added under the current parent, or as a root at
                            ' depth 0, and becomes the parent for the next segment.
                            If Not parent Is Nothing Then
                                parent.Nodes.Add(n)
                            Else
                                Me.tvwAssembly.Nodes.Add(n)
                            End If
                            parent = n
                        End If

                    ElseIf index = 3 Then
                        ' The fourth segment's text is not used. It only triggers attaching the
                        ' keyword to the depth-2 node, and parent is always set by then because
                        ' every earlier segment assigns it.
                        parent.KeywordCollection.Add(k)
                    End If
                    index += 1
                Next

            End If

        Next

    End Sub

#End Region

#Region " BlitzBasic - Project Items "

    ' Adds the project items
    Private Sub AddBlitzBasicProjectItems(ByVal project As Collections.Project)

        ' Create a new project node
        Dim node As New Controls.ObjectBrowserTreeNode(project.Properties.Name)
        ' Project roots sit among the language roots and are sorted with them. Two loaded projects
        ' with the same name produce two separate roots.
        node.ImageIndex = 21
        node.SelectedImageIndex = node.ImageIndex

        ' Add the items
        Me.tvwAssembly.Nodes.Add(node)

        ' Loop through the files
        Dim f As Collections.File
        ' Every file known to the manager is scanned and filtered by project. Files without a
        ' project are skipped.
        For Each f In Manager.Files
            If Not f.Project Is Nothing Then
                If f.Project.Equals(project) Then
                    If f.Tokens.Keywords.Count > 0 Then

                        ' Create a new folder node
                        Dim folder As New Controls.ObjectBrowserTreeNode(f.NameWithoutExtension)
                        folder.ImageIndex = 22
                        folder.SelectedImageIndex = folder.ImageIndex

                        ' Add the keywords
                        AddBlitzBasicProjectKeywordItem(f.Tokens.Keywords, folder)

                        ' Add the node
                        If Not folder.Keyword Is Nothing Or folder.KeywordCollection.Count > 0 Or folder.Nodes.Count > 0 Then
                            node.Nodes.Add(folder)
                        End If

                    End If
                End If
            End If
        Next

    End Sub

    ' Adds the project keyword items
    Private Sub AddBlitzBasicProjectKeywordItem(ByVal keywords As Collections.KeywordTokenCollection, _
                                                ByVal folderNode As Controls.ObjectBrowserTreeNode)
        Dim k As Collections.KeywordToken
        For Each k In keywords

            ' Branch
            Select Case k.TokenType
                Case Collections.KeywordToken.TokenTypes.Type

                    ' Create a new node
                    Dim n As New Controls.ObjectBrowserTreeNode(k.Name)
                    n.ImageIndex = CInt(k.Image)
                    n.SelectedImageIndex = n.ImageIndex
                    n.Keyword = k

                    ' Add all type methods and fields
                    AddBlitzBasicTypeKeywordItems(n, keywords)

                    ' Add
                    folderNode.Nodes.Add(n)

                Case Collections.KeywordToken.TokenTypes.Member

                    ' Add new item
                    folderNode.KeywordCollection.Add(k)

            End Select

        Next
    End Sub

    ' Adds the keywords for project types
    Private Sub AddBlitzBasicTypeKeywordItems(ByVal node As Controls.ObjectBrowserTreeNode, _
                                              ByVal keywords As Collections.KeywordTokenCollection)
        ' A field is a Variable token whose Procedure is "field" (any case) and whose Parent
        ' equals this type's keyword. The full list is scanned once per type.
        Dim k As Collections.KeywordToken
        For Each k In keywords
            If k.TokenType = Collections.KeywordToken.TokenTypes.Variable Then
                If k.Procedure.Equals("field", StringComparison.CurrentCultureIgnoreCase) Then
                    If Not k.Parent Is Nothing AndAlso k.Parent.Equals(node.Keyword) Then
                        node.KeywordCollection.Add(k)
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#End Region

#Region " Events "

    Private Sub tvwAssembly_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                            Handles tvwAssembly.AfterSelect
        ' The cast relies on every left-tree node being an ObjectBrowserTreeNode, which holds for
        ' all nodes this class adds.
        SetCommandItems(CType(e.Node, Controls.ObjectBrowserTreeNode))
    End Sub

    Private Sub tvwCommands_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
                                            Handles tvwCommands.AfterSelect

        Dim node As Controls.ObjectBrowserTreeNode = CType(e.Node, Controls.ObjectBrowserTreeNode)

        ' Branch
        If node.Keyword.OwnerType = Collections.KeywordToken.OwnerTypes.Language Then
            ' Language-owned keywords load their ContextHelp address into the web browser control;
            ' any other owner type shows its syntax in the rich text box instead. Only one of the
            ' two panes is visible at a time.
            Me.wbrHelp.Url = New Uri(node.Keyword.ContextHelp)
            Me.wbrHelp.Visible = True
            Me.rtbSummary.Visible = False
        Else
            Me.rtbSummary.Text = node.Keyword.Syntax
            Me.rtbSummary.Visible = True
            Me.wbrHelp.Visible = False
        End If

    End Sub

#End Region

End Class
End Namespace
