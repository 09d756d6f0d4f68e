Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls

Namespace Gui.DockableWindow
''' <summary>
''' Docked panel listing the active document's keyword tokens as a tree that keeps expanded branches
''' across rebuilds.
''' </summary>
Public Class DocumentTokens

    ' Variables
    Private _keywordTokens As New KeywordTokenCollection
    Private _currentTabbedEditor As Tabbeddocument.Editor = Nothing
    Private WithEvents _bkwTokenParser As New System.ComponentModel.BackgroundWorker
    Private _rebuildTree As Boolean
    Private Const _buildDocumentTree As Boolean = False

    ' Delegates 
    Public Delegate Sub BuildDocumentTokenTreeHandler()

#Region " New & Deconstructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Initialise form
        InitialiseForm()

    End Sub

#End Region

    Private Sub InitialiseForm()

        ' Initialise form
        Me.Dock = DockStyle.Fill
        Me.Font = Framework.Functions.GetSystemFont(False)

        ' Set toolbar rendering
        Framework.Environment.SetToolBarRender(Me.tbrDocumentTokens)
        Framework.Environment.RenderItems.Add(Me.tbrDocumentTokens)

        ' Initialise the background worker
        Me._bkwTokenParser.WorkerSupportsCancellation = True

        ' Specify the images for the treeview
        Me.tvwDocumentTokens.ImageList = ActiproSoftware.SyntaxEditor.SyntaxEditor.ReflectionImageList

    End Sub

#Region " Properties "

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            ' Returns Nothing when the control has no parent, and throws if the parent is not a
            ' DockControl.
            Return CType(Me.Parent, TD.SandDock.DockControl)
        End Get
    End Property

    Public Property KeywordTokens() As KeywordTokenCollection
        Get
            Return Me._keywordTokens
        End Get
        Set(ByVal value As KeywordTokenCollection)
            Me._keywordTokens = value
        End Set
    End Property

#End Region

    ' Methods
    Public Sub UpdateDocumentTokens()

        Dim rebuildNeeded As Boolean = False

        ' Do we have an active editor ?
        If Framework.TabbedDocuments.IsActiveEditor() Then

            ' Get the active editor
            Dim tabbedEditor As Tabbeddocument.Editor
            tabbedEditor = Framework.TabbedDocuments.ActiveEditor()

            ' Do we need to rebuild the tree ?
            If Not tabbedEditor Is Me._currentTabbedEditor _
                Or Not Me._keywordTokens Is tabbedEditor.File.Tokens.Keywords Then

                ' Set variables
                Me._keywordTokens = tabbedEditor.File.Tokens.Keywords
                ' True only when the editor itself changed, not when the same editor produced a
                ' new keyword collection.
                Me._rebuildTree = Not (tabbedEditor Is Me._currentTabbedEditor)
                Me._currentTabbedEditor = tabbedEditor
                rebuildNeeded = True

            End If

        Else
            ' Clear the tokens, and the tree once, as there is no active editor
            rebuildNeeded = Not Me._keywordTokens Is Nothing
            Me._keywordTokens = Nothing
        End If

        ' Start the tree build
        If rebuildNeeded Then Me.CallBuildTokenTree()

    End Sub

    ''' <summary>
    ''' Cancellation is only a request, so this loop pumps messages until the worker reports idle.
    ''' RunWorkerAsync throws while the worker is still busy. DoEvents is needed because the
    ''' worker's Invoke can only finish on this UI thread.
    ''' </summary>
    Private Sub CallBuildTokenTree()

        ' Cancel any running parse and wait for it to stop
        Do
            If _bkwTokenParser.IsBusy Then
                _bkwTokenParser.CancelAsync()
            End If
            If Not _bkwTokenParser.IsBusy Then
                Exit Do
            End If
            Application.DoEvents()
        Loop

        ' Start the background parser worker
        _bkwTokenParser.RunWorkerAsync()

    End Sub

    Private Sub BuildDocumentTokenTree()

        ' Do we require thread safety ?
        If Me.InvokeRequired Then
            Dim d As New BuildDocumentTokenTreeHandler(AddressOf BuildDocumentTokenTree)
            Me.Invoke(d)
        Else

            ' Expanded state is kept by node text, not node references, because the nodes are
            ' discarded on Clear. Duplicate texts all expand on restore.
            Dim expandedNodesList As New ArrayList()

            ' Get all the tree nodes that are expanded
            Me.tvwDocumentTokens.BeginUpdate()
            Me.GetExpandedNodes(expandedNodesList, Nothing)

            ' Clear the current tree
            tvwDocumentTokens.Nodes.Clear()

            ' Walk the token collection passing each item to the build tree method
            If Not Me._keywordTokens Is Nothing AndAlso Me._keywordTokens.Count > 0 Then

                ' Add tokens to the tree
                Me.AddTokens(KeywordToken.TokenTypes.Type)
                ' Types, members and variables are added in this order. The tree is sorted
                ' afterwards, so this order does not set display order.
                Me.AddTokens(KeywordToken.TokenTypes.Member)
                Me.AddTokens(KeywordToken.TokenTypes.Variable)

            End If

            ' Sort the tree
            Me.tvwDocumentTokens.Sort()

            ' Restore the expanded nodes
            Me.SetExpandedNodes(expandedNodesList)
            ' Expanding inside BeginUpdate/EndUpdate repaints the tree once instead of once per
            ' node.
            Me.tvwDocumentTokens.EndUpdate()

            Me.Invalidate()

        End If

    End Sub

    Private Sub AddTokens(ByVal tokenType As KeywordToken.TokenTypes)

        ' Add each token of this type under its parent's node, or at the root
        For Each keyword As KeywordToken In Me._keywordTokens
            If keyword.TokenType = tokenType Then
                Dim node As New DocumentTokenTreeNode(keyword.Name, CInt(keyword.Image), CInt(keyword.Image))
                node.Keyword = keyword
                Dim parentNode As TreeNode = Nothing
                Me.FindParentNode(keyword.Parent, Nothing, parentNode)
                If parentNode Is Nothing Then Me.tvwDocumentTokens.Nodes.Add(node) Else parentNode.Nodes.Add(node)
            End If
        Next

    End Sub

    Private Sub FindParentNode(ByVal keyword As KeywordToken, _
        ByVal nodes As DocumentTokenTreeNode, ByRef matchNode As TreeNode)

        Dim treeNodes As TreeNodeCollection

        ' Get the parent tree
        If nodes Is Nothing Then
            treeNodes = Me.tvwDocumentTokens.Nodes
        Else
            treeNodes = nodes.Nodes
        End If

        ' Walk the nodes at this level checking for correct nodes
        Dim tokenTreeNode As DocumentTokenTreeNode
        ' Each node is cast to DocumentTokenTreeNode, so a plain TreeNode in the tree throws
        ' InvalidCastException.
        For Each tokenTreeNode In treeNodes

            ' Are there child nodes with this node ?
            If tokenTreeNode.Nodes.Count > 0 Then
                ' Searches children depth-first before testing this node. matchNode must be
                ' Nothing on the first call, or the search stops early.
                Me.FindParentNode(keyword, tokenTreeNode, matchNode)
            End If

            ' Found our match ?
            If tokenTreeNode.Keyword Is keyword Then
                matchNode = tokenTreeNode
                Exit Sub
            End If

            ' Found our match somewhere in the node tree
            If Not matchNode Is Nothing Then
                Exit Sub
            End If

        Next

    End Sub

    Private Sub GetExpandedNodes(ByVal expandedNodesList As ArrayList, ByVal nodes As TreeNode)

        ' Vars
        Dim treeNodes As TreeNodeCollection

        ' Get the parent tree
        If nodes Is Nothing Then
            treeNodes = Me.tvwDocumentTokens.Nodes
        Else
            treeNodes = nodes.Nodes
        End If

        ' Check all nodes at this level
        Dim tokenTreeNode As DocumentTokenTreeNode
        For Each tokenTreeNode In treeNodes

            ' Are there child nodes with this node ?
            If tokenTreeNode.Nodes.Count > 0 AndAlso tokenTreeNode.IsExpanded Then
                ' Only descends into expanded nodes, so an expanded child under a collapsed parent
                ' is not recorded and comes back collapsed.
                Me.GetExpandedNodes(expandedNodesList, tokenTreeNode)
            End If

            ' Store expanded nodes
            If tokenTreeNode.IsExpanded Then
                ' Children are recorded before their parent, since the recursion runs first.
                expandedNodesList.Add(tokenTreeNode.Text)
            End If

        Next

    End Sub

    Private Sub SetExpandedNodes(ByVal expandedNodesList As ArrayList)

        ' Loop over all items in the collection
        Dim nodeText As String
        For Each nodeText In expandedNodesList

            Me.SetExpandedNodes(nodeText, Nothing)

        Next

    End Sub

    Private Sub SetExpandedNodes(ByVal nodeText As String, ByVal nodes As TreeNode)

        Dim treeNodes As TreeNodeCollection

        ' Get the parent tree
        If nodes Is Nothing Then
            treeNodes = Me.tvwDocumentTokens.Nodes
        Else
            treeNodes = nodes.Nodes
        End If

        ' Walk the nodes at this level checking for correct nodes
        Dim tokenTreeNode As DocumentTokenTreeNode
        For Each tokenTreeNode In treeNodes

            ' Are there child nodes with this node ?
            If tokenTreeNode.Nodes.Count > 0 Then
                Me.SetExpandedNodes(nodeText, tokenTreeNode)
            End If

            ' Node has matching string
            If tokenTreeNode.Text.Equals(nodeText) Then
                tokenTreeNode.Expand()
            End If

        Next

    End Sub

    Private Sub _bkwTokenParser_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _bkwTokenParser.DoWork
        Me.BuildDocumentTokenTree()
    End Sub

    Private Sub _bkwTokenParser_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bkwTokenParser.RunWorkerCompleted

    End Sub

    Private Sub btnRefresh_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Activate
        Me.UpdateDocumentTokens()
    End Sub

    Private Sub tvwDocumentTokens_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwDocumentTokens.DoubleClick

        ' SelectedNode is Nothing when no node is selected, so the cast yields Nothing and the
        ' double-click does nothing.
        Dim node As DocumentTokenTreeNode = CType(tvwDocumentTokens.SelectedNode, DocumentTokenTreeNode)
        If Not node Is Nothing Then

            ' Set the line
            Me._currentTabbedEditor.SetLine(node.Keyword.StartLine)

        End If

    End Sub

End Class
End Namespace
