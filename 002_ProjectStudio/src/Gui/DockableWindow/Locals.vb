' Shows a debugger's local variables as a tree, with one top-level node per function keyed by
' function ID and child nodes for its variables, under which object contents are expanded from
' dump items keyed by address. Callers fill two collections between ResetTree and FinaliseTree.
' CreateStack selects or adds the stack item that later UpdateStack calls append to, and
' CreateDump does the same for UpdateDump, so each Update needs a preceding Create. FinaliseTree
' then merges the collected state into tvwLocals on the UI thread, adding new function nodes,
' syncing flagged ones, removing unprocessed ones and filling expanded objects recursively.
' FinaliseOnException closes an update batch that a failed merge left open.
Imports ProjectStudio.Framework
Imports ProjectStudio.Framework.Messages
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.Controls
Namespace Gui.DockableWindow
Public Class Locals

    ''' <summary>
    ''' These delegates let the public entry points re-invoke themselves on the UI thread through
    ''' Invoke.
    ''' </summary>
    Private Delegate Sub FinaliseTreeHandler()
    Private Delegate Sub FinaliseOnExceptionHandler()
    Private Delegate Sub ResetTreeHandler()

    ''' <summary>
    ''' Values are assigned directly as ImageIndex, so their order maps onto the tree's image list,
    ''' with None at 0.
    ''' </summary>
    Private Enum TypeImage As Integer
        None
        FunctionSub
        Type
        TypeProtected
        Field
        FieldProtected
        [Property]
        Exception
    End Enum

#Region " Local variables "

    ''' <summary>
    ''' InitialiseTree clears these collections, while ResetTree only calls their Reset.
    ''' </summary>
    Private _stackItems As New LocalsStackItemCollection
    ''' <summary>
    ''' This is the target of UpdateStack. CreateStack sets it, and it is Nothing after
    ''' InitialiseTree, so UpdateStack must follow a CreateStack.
    ''' </summary>
    Private _currentStackItem As LocalsStackItem

    ''' <summary>
    ''' FinaliseStackNodes looks these up by node address to fill or sync expanded object nodes.
    ''' </summary>
    Private _dumpItems As New LocalsDumpItemCollection
    Private _currentDumpItem As LocalsDumpItem

    ''' <summary>
    ''' _isTreeFinalised is true from the end of a FinaliseTree until the next ResetTree.
    ''' _isBuildingTree marks an open BeginUpdate batch for FinaliseOnException.
    ''' </summary>
    Private _isTreeFinalised As Boolean
    Private _isBuildingTree As Boolean
    ''' <summary>
    ''' SetNodeImage records this node, and FinaliseTree selects it once the merge completes.
    ''' </summary>
    Private _exceptionNode As TreeNode

#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()
        Me.Dock = DockStyle.Fill
        Me.Font = Framework.Functions.GetSystemFont(False)
    End Sub

#End Region

#Region " Non Shared Properties "

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            Return CType(Me.Parent, TD.SandDock.DockControl)
        End Get
    End Property

    Public ReadOnly Property IsTreeFinalised() As Boolean
        Get
            Return _isTreeFinalised
        End Get
    End Property

    Public ReadOnly Property DumpItems() As LocalsDumpItemCollection
        Get
            Return _dumpItems
        End Get
    End Property

#End Region

#Region " Non Shared Methods "

    Public Sub Clear()
        InitialiseTree()
    End Sub

    ''' <summary>
    ''' This is a full reset of both collections and the visible tree, and it runs on the calling
    ''' thread with no Invoke check.
    ''' </summary>
    Public Sub InitialiseTree()

        _stackItems.Clear()
        _currentStackItem = Nothing
        _dumpItems.Clear()
        _currentDumpItem = Nothing
        _isBuildingTree = False
        _exceptionNode = Nothing

        tvwLocals.BeginUpdate()
        tvwLocals.Nodes.Clear()
        tvwLocals.EndUpdate()

    End Sub

    Public Sub ResetTree()

        ' When called from a worker thread, the method re-enters itself on the UI thread and the
        ' Else branch does the work there.
        If tvwLocals.InvokeRequired Then

            Dim reset As New ResetTreeHandler(AddressOf ResetTree)
            Me.Invoke(reset)

        Else

            _isTreeFinalised = False
            _stackItems.Reset()
            _dumpItems.Reset()

        End If

    End Sub

    Public Sub FinaliseTree()

        If tvwLocals.InvokeRequired Then

            Dim finalise As New FinaliseTreeHandler(AddressOf FinaliseTree)
            Me.Invoke(finalise)

        Else

            tvwLocals.BeginUpdate()
            ' This is set before the merge so that FinaliseOnException can call EndUpdate if
            ' anything below throws.
            _isBuildingTree = True

            ' Loop thru all the StackItems so that we can update and/or add
            ' and/or remove StackItems and their children nodes
            Dim stackitem As LocalsStackItem
            For Each stackitem In _stackItems

                If stackitem.Processed Then

                    ' A key match means the function is already shown, because top-level nodes are
                    ' named by function ID.
                    If tvwLocals.Nodes.ContainsKey(stackitem.FunctionID) Then

                        If stackitem.Sync Then
                            ' Sync all the nodes and their children
                            Dim stackNode As LocalsTreeNode = _
                                CType(tvwLocals.Nodes(stackitem.FunctionID), LocalsTreeNode)
                            For Each node As LocalsTreeNode In stackitem.Nodes
                                ' Only flagged children that already exist under the function node
                                ' are updated. New children under an existing function are not
                                ' added by this branch.
                                If node.Sync AndAlso stackNode.Nodes.ContainsKey(node.Name) Then
                                    ' For any nodes that need to be synchronised 
                                    ' >copy the current state of the passed in 
                                    ' >node to the selected node
                                    Dim current As LocalsTreeNode = _
                                        CType(stackNode.Nodes(node.Name), LocalsTreeNode)
                                    current.Text = node.Text
                                    current.Address = node.Address
                                    SetNodeImage(current)
                                End If
                            Next
                        End If

                    Else

                        ' Add the new function node (StackItem)
                        Dim stackNode As New LocalsTreeNode
                        stackNode.Name = stackitem.FunctionID
                        stackNode.Text = stackitem.FunctionID
                        SetNodeImage(stackNode)
                        stackNode.Expand()

                        ' Add all the current child nodes to the new
                        ' >function node
                        For Each node As LocalsTreeNode In stackitem.Nodes
                            ' Clones go into the tree, leaving the stack item's own nodes in the
                            ' collection.
                            Dim current As LocalsTreeNode = CType(node.Clone, LocalsTreeNode)
                            SetNodeImage(current)
                            stackNode.Nodes.Add(current)
                        Next

                        ' Now add the new function node to the tree
                        tvwLocals.Nodes.Add(stackNode)

                    End If

                Else

                    ' Unprocessed items are removed from view. The string indexer yields Nothing
                    ' when no node has that key, which the check below handles.
                    Dim stackNode As LocalsTreeNode = _
                        CType(tvwLocals.Nodes(stackitem.FunctionID), LocalsTreeNode)
                    ' The function is no longer active so remove it 
                    ' >( we do it for you buddy )
                    If Not stackNode Is Nothing Then stackNode.Remove()

                End If

            Next

            ' Once the top level is settled, every function node's children are expanded from the
            ' dump items.
            For Each node As LocalsTreeNode In tvwLocals.Nodes
                FinaliseStackNodes(node)
            Next

            tvwLocals.EndUpdate()

            ' The node is selected only if it is still attached to this tree, because a removed
            ' node has no TreeView. DoEvents lets the selection paint straight away.
            If Not _exceptionNode Is Nothing AndAlso _exceptionNode.TreeView Is tvwLocals Then
                tvwLocals.SelectedNode = _exceptionNode
                If _exceptionNode.IsVisible = False Then _exceptionNode.EnsureVisible()
                Application.DoEvents()
            End If

            _isTreeFinalised = True
            _isBuildingTree = False

        End If

    End Sub

    ''' <summary>
    ''' Walks the children recursively. A child with an address is matched to the dump item for that
    ''' address, its existing children are synced when the dump is flagged, or it gets cloned
    ''' children when it has none, and recursion then continues into it. For example, a local at
    ''' address A with no children, where the dump for A holds two fields, gains two cloned field
    ''' nodes, and each of those that has an address is handled the same way. A child without an
    ''' address loses its children.
    ''' </summary>
    Private Sub FinaliseStackNodes(ByVal node As LocalsTreeNode)

        For Each current As LocalsTreeNode In node.Nodes

            If Not current.Address Is Nothing Then
                Dim item As LocalsDumpItem = _dumpItems.Find(current.Address)
                If Not item Is Nothing Then
                    If item.Sync Or current.Nodes.Count = 0 Then
                        If current.Nodes.Count > 0 Then
                            ' Synchronise the existing nodes
                            For Each dump As LocalsTreeNode In item.Nodes
                                If dump.Sync Then
                                    Dim fieldNode As LocalsTreeNode = _
                                        CType(current.Nodes(dump.Name), LocalsTreeNode)
                                    If Not fieldNode Is Nothing Then
                                        fieldNode.Address = dump.Address
                                        fieldNode.Text = dump.Text
                                        SetNodeImage(fieldNode)
                                    End If
                                End If
                            Next
                        Else
                            ' Add the new expanded nodes
                            For Each dump As LocalsTreeNode In item.Nodes
                                Dim fieldNode As LocalsTreeNode = CType(dump.Clone, LocalsTreeNode)
                                SetNodeImage(fieldNode)
                                current.Nodes.Add(fieldNode)
                            Next
                        End If
                    End If
                    FinaliseStackNodes(current)
                End If
            ElseIf current.Nodes.Count > 0 And current.Address = Nothing Then
                ' Removing from last to first keeps the remaining indexes valid during the loop.
                For index As Integer = current.Nodes.Count - 1 To 0 Step -1
                    current.Nodes.RemoveAt(index)
                Next
            End If


        Next

    End Sub

    ''' <summary>
    ''' BeginUpdate suppresses redrawing until EndUpdate, so a FinaliseTree that throws mid-merge
    ''' would leave the tree frozen without this call.
    ''' </summary>
    Public Sub FinaliseOnException()

        If tvwLocals.InvokeRequired Then
            Dim finaliseHandler As New FinaliseOnExceptionHandler(AddressOf FinaliseOnException)
            Me.Invoke(finaliseHandler)
        ElseIf _isBuildingTree Then
            tvwLocals.EndUpdate()
        End If

    End Sub

    ''' <summary>
    ''' Either the existing item for this function is marked processed or a new one is added, and
    ''' both paths make it the target for UpdateStack.
    ''' </summary>
    Public Sub CreateStack(ByVal functionID As String)

        Dim stackItem As LocalsStackItem = _stackItems.Find(functionID)
        If Not stackItem Is Nothing Then
            stackItem.Processed = True
            _currentStackItem = stackItem
        Else
            _currentStackItem = New LocalsStackItem(functionID)
            _stackItems.Add(_currentStackItem)
        End If

    End Sub

    Public Sub UpdateStack(ByVal output As String)
        _currentStackItem.AddNode(output)
    End Sub

    Public Sub UpdateStack(ByVal output As String, ByVal objectDump As String)
        _currentStackItem.AddNode(output, objectDump)
    End Sub

    ''' <summary>
    ''' Either the existing dump for this address is marked updated or a new one is added, and it
    ''' becomes the target for UpdateDump.
    ''' </summary>
    Public Sub CreateDump(ByVal address As String)

        Dim dumpItem As LocalsDumpItem = _dumpItems.Find(address)
        If Not dumpItem Is Nothing Then
            dumpItem.Updated = True
            _currentDumpItem = dumpItem
        Else
            _currentDumpItem = New LocalsDumpItem(address)
            _dumpItems.Add(_currentDumpItem)
        End If

    End Sub

    Public Sub UpdateDump(ByVal name As String)
        UpdateDump(name, Nothing)
    End Sub

    Public Sub UpdateDump(ByVal name As String, ByVal address As String)
        _currentDumpItem.AddNode(name, address)

    End Sub

    ''' <summary>
    ''' Field is the default image. When the text contains a space, the leading word is upper-cased
    ''' and matched against the cases below, and an unmatched word keeps Field.
    ''' </summary>
    Private Sub SetNodeImage(ByVal node As LocalsTreeNode)

        Dim key As String
        node.ImageIndex = TypeImage.Field
        If node.Text.Contains(" ") Then
            key = node.Name.Substring(0, node.Text.IndexOf(" ")).ToUpperInvariant
            Select Case key

                Case "FUNCTION"
                    node.ImageIndex = TypeImage.FunctionSub

                Case "TYPE"
                    node.ImageIndex = TypeImage.Type

                Case "FIELD", "GLOBAL", "CONST", "LOCAL"
                    node.ImageIndex = TypeImage.Field

            End Select
        End If

        ' An exception name overrides any image chosen above and records the node. When several
        ' nodes match, the last one passed here wins.
        If node.Name.Contains("Exception") Then
            node.ImageIndex = TypeImage.Exception
            _exceptionNode = node
        End If

        ' Copying the image index keeps the icon unchanged when the node is selected.
        node.SelectedImageIndex = node.ImageIndex

    End Sub


#End Region


End Class
End Namespace
