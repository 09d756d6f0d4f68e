' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. Layout systems are the tree of tab groups inside a dock
' container or the document area; each has a view control that shows it.

Imports System.Collections.ObjectModel

Namespace TD.SandDock

    Public MustInherit Class LayoutSystemBase
        ''' <summary>Share of the parent split (the dimension along the split is used).</summary>
        Friend Weight As Size
        Friend Parent As SplitLayoutSystem

        Friend MustOverride ReadOnly Property View As Control
        Friend MustOverride ReadOnly Property HasVisible As Boolean
        Friend MustOverride Sub SyncTree()

        ''' <summary>True while the system hangs in a dock container or the document area.</summary>
        Friend ReadOnly Property Attached As Boolean
            Get
                Dim s As SplitLayoutSystem = If(TryCast(Me, SplitLayoutSystem), Parent)
                Do While s IsNot Nothing
                    If s.Host IsNot Nothing Then Return True
                    s = s.Parent
                Loop
                Return False
            End Get
        End Property
    End Class

    ''' <summary>Children side by side (Vertical) or stacked (Horizontal), with draggable splitters.</summary>
    Public Class SplitLayoutSystem
        Inherits LayoutSystemBase

        Friend ReadOnly Children As New List(Of LayoutSystemBase)
        Friend Direction As Orientation
        Friend Host As Control
        Private ReadOnly _view As SplitView

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal splitMode As Orientation, ByVal layoutSystems As LayoutSystemBase())
            Me.New(splitMode)
            Weight = New Size(width, height)
            For Each child As LayoutSystemBase In layoutSystems
                Add(child)
            Next
        End Sub

        Friend Sub New(ByVal splitMode As Orientation)
            Direction = splitMode
            _view = New SplitView(Me)
        End Sub

        Friend Sub Add(ByVal child As LayoutSystemBase, Optional ByVal index As Integer = -1)
            If index < 0 OrElse index > Children.Count Then index = Children.Count
            Children.Insert(index, child)
            child.Parent = Me
        End Sub

        Friend Iterator Function Groups() As IEnumerable(Of ControlLayoutSystem)
            For Each child As LayoutSystemBase In Children
                If TypeOf child Is ControlLayoutSystem Then
                    Yield DirectCast(child, ControlLayoutSystem)
                Else
                    For Each g As ControlLayoutSystem In DirectCast(child, SplitLayoutSystem).Groups()
                        Yield g
                    Next
                End If
            Next
        End Function

        Friend Overrides ReadOnly Property View As Control
            Get
                Return _view
            End Get
        End Property

        Friend Overrides ReadOnly Property HasVisible As Boolean
            Get
                Return Children.Exists(Function(c) c.HasVisible)
            End Get
        End Property

        Friend Overrides Sub SyncTree()
            _view.Sync()
            For Each child As LayoutSystemBase In Children
                child.SyncTree()
            Next
            _view.PerformLayout()
        End Sub
    End Class

    ''' <summary>A tab group: panes under one caption, or documents under one tab strip.</summary>
    Public Class ControlLayoutSystem
        Inherits LayoutSystemBase

        Friend ReadOnly Members As New List(Of DockControl)
        Friend Selected As DockControl
        Friend Collapsed As Boolean
        Friend ReadOnly IsDocument As Boolean
        Friend Floating As FloatingForm
        Private ReadOnly _view As GroupView

        Public Sub New(ByVal width As Integer, ByVal height As Integer, ByVal controls As DockControl(), ByVal selectedControl As DockControl)
            Me.New(False)
            Weight = New Size(width, height)
            For Each dc As DockControl In controls
                Members.Add(dc)
                dc.Group = Me
                dc.Opened = True
            Next
            Selected = selectedControl
        End Sub

        Friend Sub New(ByVal isDocument As Boolean)
            Me.IsDocument = isDocument
            _view = New GroupView(Me)
        End Sub

        ''' <summary>The open controls of the group.</summary>
        Public ReadOnly Property Controls As ReadOnlyCollection(Of DockControl)
            Get
                Return OpenMembers().AsReadOnly()
            End Get
        End Property

        Friend Function OpenMembers() As List(Of DockControl)
            Return Members.FindAll(Function(m) m.Opened)
        End Function

        Friend Sub FixSelection()
            If Selected Is Nothing OrElse Not Selected.Opened OrElse Not Members.Contains(Selected) Then
                Selected = Members.Find(Function(m) m.Opened)
            End If
        End Sub

        Friend ReadOnly Property Manager As SandDockManager
            Get
                Dim m As DockControl = Members.Find(Function(c) c.Manager IsNot Nothing)
                Return m?.Manager
            End Get
        End Property

        Friend Overrides ReadOnly Property View As Control
            Get
                Return _view
            End Get
        End Property

        Friend Overrides ReadOnly Property HasVisible As Boolean
            Get
                Return Not Collapsed AndAlso Members.Exists(Function(m) m.Opened)
            End Get
        End Property

        Friend Overrides Sub SyncTree()
            _view.Sync()
        End Sub
    End Class

    ''' <summary>Docked on a side of the form; holds tab groups of panes. Its inner edge resizes it.</summary>
    Public Class DockContainer
        Inherits Control

        Private Const Edge As Integer = 4
        Private _layoutSystem As SplitLayoutSystem
        Private _manager As SandDockManager
        Private _dragStart As Point?
        Private _startSize As Size

        Public Sub New()
            LayoutSystem = New SplitLayoutSystem(Orientation.Horizontal)
        End Sub

        Public Property LayoutSystem As SplitLayoutSystem
            Get
                Return _layoutSystem
            End Get
            Set(ByVal value As SplitLayoutSystem)
                If _layoutSystem IsNot Nothing Then
                    Controls.Remove(_layoutSystem.View)
                    _layoutSystem.Host = Nothing
                End If
                _layoutSystem = value
                value.Host = Me
                Controls.Add(value.View)
                value.SyncTree()
                _manager?.Adopt(Me)
            End Set
        End Property

        Public Property Manager As SandDockManager
            Get
                Return _manager
            End Get
            Set(ByVal value As SandDockManager)
                _manager = value
                value?.Adopt(Me)
            End Set
        End Property

        Private ReadOnly Property Vertical As Boolean
            Get
                Return Dock = DockStyle.Left OrElse Dock = DockStyle.Right
            End Get
        End Property

        ''' <summary>Width of a side container, height of a top or bottom one.</summary>
        Friend Property Extent As Integer
            Get
                Return If(Vertical, Width, Height)
            End Get
            Set(ByVal value As Integer)
                If Vertical Then Width = value Else Height = value
            End Set
        End Property

        Private Function EdgeRectangle() As Rectangle
            Select Case Dock
                Case DockStyle.Left : Return New Rectangle(Width - Edge, 0, Edge, Height)
                Case DockStyle.Right : Return New Rectangle(0, 0, Edge, Height)
                Case DockStyle.Top : Return New Rectangle(0, Height - Edge, Width, Edge)
                Case DockStyle.Bottom : Return New Rectangle(0, 0, Width, Edge)
            End Select
            Return Rectangle.Empty
        End Function

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim r As Rectangle = ClientRectangle
            Select Case Dock
                Case DockStyle.Left : r.Width -= Edge
                Case DockStyle.Right : r = Rectangle.FromLTRB(Edge, 0, r.Right, r.Bottom)
                Case DockStyle.Top : r.Height -= Edge
                Case DockStyle.Bottom : r = Rectangle.FromLTRB(0, Edge, r.Right, r.Bottom)
            End Select
            _layoutSystem.View.Bounds = r
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button = MouseButtons.Left AndAlso EdgeRectangle().Contains(e.Location) Then
                _dragStart = Cursor.Position
                _startSize = Size
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragStart.HasValue Then
                Dim dx As Integer = Cursor.Position.X - _dragStart.Value.X
                Dim dy As Integer = Cursor.Position.Y - _dragStart.Value.Y
                Dim limit As Integer = If(Parent Is Nothing, 2000, If(Vertical, Parent.ClientSize.Width, Parent.ClientSize.Height) - 80)
                Dim value As Integer
                Select Case Dock
                    Case DockStyle.Left : value = _startSize.Width + dx
                    Case DockStyle.Right : value = _startSize.Width - dx
                    Case DockStyle.Top : value = _startSize.Height + dy
                    Case Else : value = _startSize.Height - dy
                End Select
                Extent = Math.Max(40, Math.Min(limit, value))
            ElseIf EdgeRectangle().Contains(e.Location) Then
                Cursor = If(Vertical, Cursors.VSplit, Cursors.HSplit)
            Else
                Cursor = Cursors.Default
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragStart = Nothing
        End Sub
    End Class

End Namespace
