' Keeps the debugger's dumped variables between refreshes so that only the entries that changed
' need redrawing. LocalsDumpItem groups variables under an address and LocalsStackItem groups them
' under a function ID. Each owns a LocalsTreeNodeCollection whose nodes are matched by name. The
' expected cycle is Reset on a collection, then AddNode for every variable in the new dump, then a
' read of the Sync flags. An item's Sync is True when any of its nodes was added or changed, and
' each node's own Sync marks which ones. Updated and Processed record that the item received at
' least one AddNode since the last Reset.
Imports ProjectStudio.Gui.Controls

Namespace Collections

    ' classes to store dumped global and local variables
    Public Class LocalsDumpItem

        ''' <summary>
        ''' A new item starts with Sync and Updated set and Refs at 1, so it counts as changed until
        ''' the first Reset.
        ''' </summary>
        Public Sub New(ByVal address As String)
            MyBase.New()
            _address = address
            _sync = True
            _updated = True
            _refs = 1
        End Sub

        Private _address As String
        Public Property Address() As String
            Get
                Return _address
            End Get
            Set(ByVal Value As String)
                _address = Value
            End Set
        End Property

        Private _sync As Boolean
        Public Property Sync() As Boolean
            Get
                Return _sync
            End Get
            Set(ByVal Value As Boolean)
                _sync = Value
            End Set
        End Property

        Private _updated As Boolean
        Public Property Updated() As Boolean
            Get
                Return _updated
            End Get
            Set(ByVal Value As Boolean)
                _updated = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the constructor (1) and Reset (0) set this here; any other change comes through the
        ''' setter.
        ''' </summary>
        Private _refs As Integer
        Public Property Refs() As Integer
            Get
                Return _refs
            End Get
            Set(ByVal Value As Integer)
                _refs = Value
            End Set
        End Property

        Private _nodes As New LocalsTreeNodeCollection
        Public ReadOnly Property Nodes() As LocalsTreeNodeCollection
            Get
                Return _nodes
            End Get
        End Property

        ''' <summary>
        ''' Passing Nothing as the address means the two-argument overload treats the address as
        ''' absent, so an address already stored on an existing node is cleared and the node is
        ''' flagged Sync.
        ''' </summary>
        Public Sub AddNode(ByVal name As String)
            AddNode(name, Nothing)
        End Sub

        ''' <summary>
        ''' name must not be Nothing. The node key is the text before the first colon, or, if there
        ''' is none, before the first equals sign. "count: 5" gives "count", "x=3" gives "x", and
        ''' "a=b:c" gives "a=b" because the colon is tested first. The full string becomes the node
        ''' text, so a change of value shows up as a change of text.
        ''' </summary>
        Public Sub AddNode(ByVal name As String, ByVal address As String)

            ' name contains value, truncate
            Dim nodeName As String = name
            If name.Contains(":") Then
                nodeName = name.Substring(0, name.IndexOf(":"))
            ElseIf name.Contains("=") Then
                nodeName = name.Substring(0, name.IndexOf("="))
            End If

            ' find node
            Dim node As LocalsTreeNode = _nodes.Find(nodeName)
            If (node Is Nothing) Then

                ' create new node
                node = New LocalsTreeNode
                node.Name = nodeName
                node.Text = name
                node.Sync = True
                If (address IsNot Nothing) Then node.Address = address

                ' add new node
                _nodes.Add(node)
                _sync = True

            Else
                ' check if information needs updating
                If (node.Text.Equals(name, StringComparison.CurrentCultureIgnoreCase) = False) Then
                    node.Text = name
                    node.Sync = True
                    _sync = True
                End If
                ' True when the address changed in any direction: both set but different (ignoring
                ' case), cleared to Nothing, or set where there was none. The three tests are kept
                ' separate so Equals is never called on a Nothing address.
                If (((address IsNot Nothing) And (node.Address IsNot Nothing)) AndAlso (node.Address.Equals(address, StringComparison.CurrentCultureIgnoreCase) = False)) _
                 Or ((address Is Nothing) AndAlso (node.Address IsNot Nothing)) Or ((address IsNot Nothing) AndAlso (node.Address Is Nothing)) Then
                    node.Address = address
                    node.Sync = True
                    _sync = True
                End If
            End If

            ' Set on every call, for a new node or an existing one, so after a pass Updated tells
            ' whether the item appeared in the dump at all.
            _updated = True
        End Sub

        ''' <summary>
        ''' Clears the change flags on the item and on all its nodes before a new dump is applied.
        ''' Nodes are not removed, so a node missing from the next dump simply keeps Sync False.
        ''' </summary>
        Public Sub Reset()
            _updated = False
            _sync = False
            _refs = 0

            ' update nodes
            For Each node As LocalsTreeNode In _nodes
                node.Sync = False
            Next
        End Sub

    End Class

    Public Class LocalsDumpItemCollection
        Inherits Generic.List(Of LocalsDumpItem)

#Region " Methods "

        ''' <summary>
        ''' Linear search on Address, ignoring case; returns the first match or Nothing.
        ''' </summary>
        Public Overloads Function Find(ByVal address As String) As LocalsDumpItem
            For i As Integer = 0 To Count - 1
                Dim dumpItem As LocalsDumpItem = Me.Item(i)
                If (dumpItem.Address.Equals(address, StringComparison.CurrentCultureIgnoreCase) = True) Then
                    Return dumpItem
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Resets every item so the next round of AddNode calls starts with clean flags.
        ''' </summary>
        Public Sub Reset()
            For i As Integer = 0 To Count - 1
                Dim dumpItem As LocalsDumpItem = Me.Item(i)
                dumpItem.Reset()
            Next
        End Sub

#End Region

    End Class

    Public Class LocalsStackItem

        ''' <summary>
        ''' Like a dump item, a new stack item starts with Sync and Processed set, so it counts as
        ''' changed until its first Reset.
        ''' </summary>
        Public Sub New(ByVal functionID As String)
            MyBase.New()
            _functionID = functionID
            _sync = True
            _processed = True
        End Sub

        Private _functionID As String
        Public Property FunctionID() As String
            Get
                Return _functionID
            End Get
            Set(ByVal Value As String)
                _functionID = Value
            End Set
        End Property

        Private _sync As Boolean
        ''' <summary>
        ''' Read-only from outside; only the constructor, AddNode and Reset change it.
        ''' </summary>
        Public ReadOnly Property Sync() As Boolean
            Get
                Return _sync
            End Get
        End Property

        Private _processed As Boolean
        Public Property Processed() As Boolean
            Get
                Return _processed
            End Get
            Set(ByVal Value As Boolean)
                _processed = Value
            End Set
        End Property

        Private _nodes As New LocalsTreeNodeCollection
        Public ReadOnly Property Nodes() As LocalsTreeNodeCollection
            Get
                Return _nodes
            End Get
        End Property

        Public Sub AddNode(ByVal name As String)
            AddNode(name, Nothing)
        End Sub

        ''' <summary>
        ''' Unlike the dump item, the key is always the text before the first colon, so name must
        ''' contain one. Otherwise IndexOf returns -1 and Substring throws
        ''' ArgumentOutOfRangeException. For example, "i: 3" gives the key "i". The text and address
        ''' update rules match LocalsDumpItem.AddNode.
        ''' </summary>
        Public Sub AddNode(ByVal name As String, ByVal address As String)
            Dim nodeName As String = name.Substring(0, name.IndexOf(":"))

            ' find node
            Dim node As LocalsTreeNode = _nodes.Find(nodeName)
            If (node Is Nothing) Then

                ' create new node
                node = New LocalsTreeNode
                node.Name = nodeName
                node.Text = name
                node.Sync = True
                If (address IsNot Nothing) Then node.Address = address

                ' add new node
                _nodes.Add(node)
                _sync = True
            Else
                ' check if information needs updating
                If (node.Text.Equals(name, StringComparison.CurrentCultureIgnoreCase) = False) Then
                    node.Text = name
                    node.Sync = True
                    _sync = True
                End If
                If (((address IsNot Nothing) And (node.Address IsNot Nothing)) AndAlso (node.Address.Equals(address, StringComparison.CurrentCultureIgnoreCase) = False)) _
                Or ((address Is Nothing) AndAlso (node.Address IsNot Nothing)) Or ((address IsNot Nothing) AndAlso (node.Address Is Nothing)) Then
                    node.Address = address
                    node.Sync = True
                    _sync = True
                End If
            End If
            ' Set on every call, so Processed shows whether the frame received any variables since
            ' the last Reset.
            _processed = True
        End Sub

        ''' <summary>
        ''' Unlike the dump item, this has no reference count to clear.
        ''' </summary>
        Public Sub Reset()
            _sync = False
            _processed = False

            ' update nodes
            For Each node As LocalsTreeNode In _nodes
                node.Sync = False
            Next
        End Sub

    End Class

    Public Class LocalsStackItemCollection
        Inherits Generic.List(Of LocalsStackItem)

#Region " Methods "

        Public Overloads Function Find(ByVal functionID As String) As LocalsStackItem
            For i As Integer = 0 To Count - 1
                Dim stackItem As LocalsStackItem = Me.Item(i)
                If (stackItem.FunctionID.Equals(functionID, StringComparison.CurrentCultureIgnoreCase) = True) Then
                    Return stackItem
                End If
            Next
            Return Nothing
        End Function

        Public Sub Reset()
            For i As Integer = 0 To Count - 1
                Dim stackItem As LocalsStackItem = Me.Item(i)
                stackItem.Reset()
            Next
        End Sub

#End Region

    End Class

    Public Class LocalsTreeNodeCollection
        Inherits Generic.List(Of LocalsTreeNode)

#Region " Methods "

        ''' <summary>
        ''' Matches node Name, the key that AddNode derives, ignoring case; returns the first match
        ''' or Nothing.
        ''' </summary>
        Public Overloads Function Find(ByVal name As String) As LocalsTreeNode
            For i As Integer = 0 To Count - 1
                Dim node As LocalsTreeNode = Me.Item(i)
                If (node.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) = True) Then
                    Return node
                End If
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
