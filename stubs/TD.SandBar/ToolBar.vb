' A small stand-in for TD.SandBar (menus, toolbars, shortcuts), written from this project's callers,
' with only the members they use. A ToolBar is a control that hosts a ToolStrip (a MenuStrip for a MenuBar).

Namespace TD.SandBar

    Public Class ToolBar
        Inherits Control

        Private ReadOnly _strip As ToolStrip
        Private ReadOnly _items As ToolbarItemCollection
        Private _dockLine As Integer
        Private _dockOffset As Integer
        Private _stretch As Boolean
        Private _shown As Boolean = True

        Public Sub New()
            _strip = CreateStrip()
            ' With its grip hidden and no drag handling, a bar in this stub cannot be dragged by
            ' the user, unlike a movable TD.SandBar toolbar, which the user can drag to other
            ' lines or containers.
            _strip.GripStyle = ToolStripGripStyle.Hidden
            _strip.Dock = DockStyle.Fill
            _items = New ToolbarItemCollection(_strip.Items, Nothing)
            _items.Changed = AddressOf ItemsChanged
            AddHandler _strip.SizeChanged, Sub() StretchItems()
            Controls.Add(_strip)
            Dock = DockStyle.Top
            Height = _strip.PreferredSize.Height
        End Sub

        Friend Overridable Function CreateStrip() As ToolStrip
            Return New ToolStrip()
        End Function

        Public ReadOnly Property Items() As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        Public Property Guid As System.Guid
        Public Property Renderer As RendererBase
        ''' <summary>
        ''' These flags, like the renderer, are only stored and change nothing in this stub; in
        ''' TD.SandBar they control whether the user may move, close, tear off or resize the bar.
        ''' </summary>
        Public Property AddRemoveButtonsVisible As Boolean
        Public Property AllowHorizontalDock As Boolean = True
        Public Property Closable As Boolean = True
        Public Property DrawActionsButton As Boolean = True
        Public Property Movable As Boolean = True
        Public Property Resizable As Boolean = True
        Public Property Tearable As Boolean = True

        ''' <summary>Fills its whole line in a ToolBarContainer.</summary>
        Public Property Stretch() As Boolean
            Get
                Return _stretch
            End Get
            Set(ByVal value As Boolean)
                _stretch = value
                RelayoutParent()
            End Set
        End Property

        ''' <summary>The row (column on the left and right) of its ToolBarContainer.</summary>
        Public Property DockLine() As Integer
            Get
                Return _dockLine
            End Get
            Set(ByVal value As Integer)
                _dockLine = value
                RelayoutParent()
            End Set
        End Property

        ''' <summary>The smallest distance in pixels from the start of its line; also orders the line.</summary>
        Public Property DockOffset() As Integer
            Get
                Return _dockOffset
            End Get
            Set(ByVal value As Integer)
                _dockOffset = value
                RelayoutParent()
            End Set
        End Property

        Friend ReadOnly Property Strip() As ToolStrip
            Get
                Return _strip
            End Get
        End Property

        ''' <summary>Its own Visible setting, whether or not its parent is showing.</summary>
        Friend ReadOnly Property Shown() As Boolean
            Get
                Return _shown
            End Get
        End Property

        Friend Function StripSize() As Size
            Return _strip.GetPreferredSize(Size.Empty)
        End Function

        Friend Sub SetVertical(ByVal vertical As Boolean)
            _strip.LayoutStyle = If(vertical, ToolStripLayoutStyle.VerticalStackWithOverflow, ToolStripLayoutStyle.HorizontalStackWithOverflow)
        End Sub

        Protected Overrides Sub SetVisibleCore(ByVal value As Boolean)
            _shown = value
            MyBase.SetVisibleCore(value)
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            _strip.Font = Font
        End Sub

        Private Sub ItemsChanged()
            StretchItems()
            RelayoutParent()
        End Sub

        Private Sub RelayoutParent()
            If Parent IsNot Nothing Then Parent.PerformLayout()
        End Sub

        ''' <summary>Gives a Stretch combo box the width the other items leave free.</summary>
        Private Sub StretchItems()
            Dim combo As ComboBoxItem = Nothing
            For Each item As ToolbarItemBase In _items
                If TypeOf item Is ComboBoxItem AndAlso item.Visible AndAlso DirectCast(item, ComboBoxItem).Stretch Then combo = DirectCast(item, ComboBoxItem)
            Next
            If combo Is Nothing Then Return
            Dim used As Integer = _strip.Padding.Horizontal + combo.View.Margin.Horizontal + 4
            For Each part As ToolStripItem In _strip.Items
                If part IsNot combo.View AndAlso part.Available Then used += part.Width + part.Margin.Horizontal
            Next
            combo.View.Width = Math.Max(combo.MinimumControlWidth, _strip.Width - used)
        End Sub

    End Class

    Public Class MenuBar
        Inherits ToolBar

        Private _ownerForm As Form
        Private _listener As ShortcutListener

        Public Sub New()
            Stretch = True
        End Sub

        Friend Overrides Function CreateStrip() As ToolStrip
            Return New MenuStrip()
        End Function

        Public Property OwnerForm() As Form
            Get
                Return _ownerForm
            End Get
            Set(ByVal value As Form)
                _ownerForm = value
                If value IsNot Nothing AndAlso value.MainMenuStrip Is Nothing Then value.MainMenuStrip = DirectCast(Strip, MenuStrip)
            End Set
        End Property

        ''' <summary>Runs the shortcuts of this bar's menu items.</summary>
        Public Property ShortcutListener() As ShortcutListener
            Get
                Return _listener
            End Get
            Set(ByVal value As ShortcutListener)
                If _listener IsNot Nothing Then _listener.Bars.Remove(Me)
                _listener = value
                If value IsNot Nothing Then value.Bars.Add(Me)
            End Set
        End Property

        ''' <summary>Makes the menu the control's context menu.</summary>
        Public Sub SetSandBarMenu(ByVal control As Control, ByVal menu As MenuBarItem)
            control.ContextMenuStrip = If(menu Is Nothing, Nothing, menu.Popup)
        End Sub

    End Class

    ''' <summary>A docked strip that stacks its toolbars in lines (DockLine) ordered by DockOffset.</summary>
    Public Class ToolBarContainer
        Inherits Control

        Private _manager As SandBarManager

        Public Property Guid As System.Guid

        Public Property Manager() As SandBarManager
            Get
                Return _manager
            End Get
            Set(ByVal value As SandBarManager)
                If _manager IsNot Nothing Then _manager.Containers.Remove(Me)
                _manager = value
                If value IsNot Nothing Then value.Containers.Add(Me)
            End Set
        End Property

        Private ReadOnly Property Vertical() As Boolean
            Get
                Return Dock = DockStyle.Left OrElse Dock = DockStyle.Right
            End Get
        End Property

        Friend Function ToolBars() As List(Of ToolBar)
            Return Controls.OfType(Of ToolBar)().ToList()
        End Function

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            Dim bar As ToolBar = TryCast(e.Control, ToolBar)
            If bar Is Nothing Then Return
            bar.Dock = DockStyle.None
            bar.SetVertical(Vertical)
            PerformLayout()
        End Sub

        Protected Overrides Sub OnControlRemoved(ByVal e As ControlEventArgs)
            MyBase.OnControlRemoved(e)
            Dim bar As ToolBar = TryCast(e.Control, ToolBar)
            If bar IsNot Nothing Then bar.SetVertical(False)
            PerformLayout()
        End Sub

        Protected Overrides Sub OnDockChanged(ByVal e As EventArgs)
            MyBase.OnDockChanged(e)
            For Each bar As ToolBar In ToolBars()
                bar.SetVertical(Vertical)
            Next
            PerformLayout()
        End Sub

        Protected Overrides Sub OnLayout(ByVal levent As LayoutEventArgs)
            MyBase.OnLayout(levent)
            Dim vert As Boolean = Vertical
            Dim length As Integer = If(vert, Height, Width)
            Dim bars = ToolBars().Where(Function(b) b.Shown).OrderBy(Function(b) b.DockLine).ThenBy(Function(b) b.DockOffset).ToList()
            Dim across As Integer = 0
            Dim i As Integer = 0
            Do While i < bars.Count
                Dim line As Integer = bars(i).DockLine
                Dim along As Integer = 0
                Dim thickness As Integer = 0
                Do While i < bars.Count AndAlso bars(i).DockLine = line
                    Dim bar As ToolBar = bars(i)
                    Dim pref As Size = bar.StripSize()
                    along = Math.Max(along, bar.DockOffset)
                    Dim len As Integer = If(bar.Stretch, Math.Max(length - along, 0), If(vert, pref.Height, pref.Width))
                    Dim thick As Integer = If(vert, pref.Width, pref.Height)
                    If vert Then
                        bar.SetBounds(across, along, thick, len)
                    Else
                        bar.SetBounds(along, across, len, thick)
                    End If
                    along += len
                    thickness = Math.Max(thickness, thick)
                    i += 1
                Loop
                across += thickness
            Loop
            If vert Then
                If Width <> across Then Width = across
            ElseIf Height <> across Then
                Height = across
            End If
        End Sub

    End Class

End Namespace
