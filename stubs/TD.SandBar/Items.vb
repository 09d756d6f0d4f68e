' A small stand-in for TD.SandBar (menus, toolbars, shortcuts), written from this project's callers,
' with only the members they use. Items are models; each one drives a Windows Forms ToolStripItem.

Imports System.ComponentModel

Namespace TD.SandBar

    ''' <summary>Base of every toolbar and menu item.</summary>
    Public MustInherit Class ToolbarItemBase
        Inherits Component

        Private _text As String = ""
        Private _visible As Boolean = True
        Private _enabled As Boolean = True
        Private _beginGroup As Boolean
        Private _image As Image
        Friend ReadOnly View As ToolStripItem
        Friend ReadOnly Separator As New ToolStripSeparator
        Friend Owner As ToolbarItemCollection

        Protected Sub New(ByVal view As ToolStripItem)
            Me.View = view
        End Sub

        Public Property Tag As Object

        Public Property Text() As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                _text = If(value, "")
                ApplyText()
            End Set
        End Property

        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                ApplyVisible()
                If Owner IsNot Nothing Then Owner.UpdateGroups()
            End Set
        End Property

        Public Property Enabled() As Boolean
            Get
                Return _enabled
            End Get
            Set(ByVal value As Boolean)
                _enabled = value
                View.Enabled = value
            End Set
        End Property

        Public Property BeginGroup() As Boolean
            Get
                Return _beginGroup
            End Get
            Set(ByVal value As Boolean)
                _beginGroup = value
                If Owner IsNot Nothing Then Owner.UpdateGroups()
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return _image
            End Get
            Set(ByVal value As Image)
                _image = value
                View.Image = value
                ApplyText()
            End Set
        End Property

        Public Property ToolTipText() As String
            Get
                Return View.ToolTipText
            End Get
            Set(ByVal value As String)
                View.ToolTipText = value
            End Set
        End Property

        Protected Overridable Sub ApplyText()
            View.Text = _text
        End Sub

        Protected Overridable Sub ApplyVisible()
            View.Available = _visible
        End Sub

        ''' <summary>Adds this item's strip items (separator first) to a strip.</summary>
        Friend Overridable Sub AddViews(ByVal target As ToolStripItemCollection)
            target.Add(Separator)
            target.Add(View)
        End Sub

        ''' <summary>True when this item and every parent menu are visible and enabled.</summary>
        Friend Function IsUsable() As Boolean
            Dim item As ToolbarItemBase = Me
            Do While item IsNot Nothing
                If Not (item.Visible AndAlso item.Enabled) Then Return False
                item = If(item.Owner Is Nothing, Nothing, item.Owner.ParentItem)
            Loop
            Return True
        End Function

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                If Owner IsNot Nothing Then Owner.Remove(Me)
                View.Dispose()
                Separator.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>The items of a toolbar or menu; changes show at once on the strip behind it.</summary>
    Public Class ToolbarItemCollection
        Inherits System.Collections.ObjectModel.Collection(Of ToolbarItemBase)

        Private ReadOnly _target As ToolStripItemCollection
        Private _adding As Boolean
        Friend ReadOnly ParentItem As ToolbarItemBase
        Friend Changed As Action

        Friend Sub New(ByVal target As ToolStripItemCollection, ByVal parentItem As ToolbarItemBase)
            _target = target
            Me.ParentItem = parentItem
        End Sub

        Public Sub AddRange(ByVal items() As ToolbarItemBase)
            _adding = True
            Try
                For Each item As ToolbarItemBase In items
                    Add(item)
                Next
            Finally
                _adding = False
            End Try
            Rebuild()
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ToolbarItemBase)
            If item.Owner IsNot Nothing Then item.Owner.Remove(item)
            MyBase.InsertItem(Math.Min(index, Count), item)
            item.Owner = Me
            If Not _adding Then Rebuild()
        End Sub

        Protected Overrides Sub RemoveItem(ByVal index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            Rebuild()
        End Sub

        Protected Overrides Sub ClearItems()
            For Each item As ToolbarItemBase In Me
                item.Owner = Nothing
            Next
            MyBase.ClearItems()
            Rebuild()
        End Sub

        Private Sub Rebuild()
            _target.Clear()
            For Each item As ToolbarItemBase In Me
                item.AddViews(_target)
            Next
            UpdateGroups()
        End Sub

        ''' <summary>Shows a group's separator only after a visible item.</summary>
        Friend Sub UpdateGroups()
            Dim seen As Boolean
            For Each item As ToolbarItemBase In Me
                item.Separator.Available = item.BeginGroup AndAlso item.Visible AndAlso seen
                If item.Visible Then seen = True
            Next
            If Changed IsNot Nothing Then Changed()
        End Sub

    End Class

    Public Class ButtonItem
        Inherits ToolbarItemBase

        Public Event Activate As EventHandler

        Public Sub New()
            MyBase.New(New ToolStripButton())
            AddHandler View.Click, Sub() RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Public Property Checked() As Boolean
            Get
                Return DirectCast(View, ToolStripButton).Checked
            End Get
            Set(ByVal value As Boolean)
                DirectCast(View, ToolStripButton).Checked = value
            End Set
        End Property

        Protected Overrides Sub ApplyText()
            MyBase.ApplyText()
            If Image Is Nothing Then
                View.DisplayStyle = ToolStripItemDisplayStyle.Text
            ElseIf Text.Length = 0 Then
                View.DisplayStyle = ToolStripItemDisplayStyle.Image
            Else
                View.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            End If
        End Sub

    End Class

    ''' <summary>A toolbar combo box with an optional label (Text) in front of it.</summary>
    Public Class ComboBoxItem
        Inherits ToolbarItemBase

        Private ReadOnly _label As New ToolStripLabel
        Private _minimumWidth As Integer = 100

        Public Sub New()
            MyBase.New(New ToolStripControlHost(New System.Windows.Forms.ComboBox()))
            View.AutoSize = False
            View.Width = _minimumWidth
            _label.Available = False
        End Sub

        Public ReadOnly Property ComboBox() As System.Windows.Forms.ComboBox
            Get
                Return DirectCast(DirectCast(View, ToolStripControlHost).Control, System.Windows.Forms.ComboBox)
            End Get
        End Property

        Public ReadOnly Property Items() As System.Windows.Forms.ComboBox.ObjectCollection
            Get
                Return ComboBox.Items
            End Get
        End Property

        Public Property DropDownStyle() As ComboBoxStyle
            Get
                Return ComboBox.DropDownStyle
            End Get
            Set(ByVal value As ComboBoxStyle)
                ComboBox.DropDownStyle = value
            End Set
        End Property

        Public Property ControlHeight() As Integer
            Get
                Return View.Height
            End Get
            Set(ByVal value As Integer)
                View.Height = value
            End Set
        End Property

        Public Property MinimumControlWidth() As Integer
            Get
                Return _minimumWidth
            End Get
            Set(ByVal value As Integer)
                _minimumWidth = value
                View.Width = value
            End Set
        End Property

        ''' <summary>Widens the combo box to fill the rest of its toolbar.</summary>
        Public Property Stretch As Boolean

        Protected Overrides Sub ApplyText()
            _label.Text = Text
            ApplyVisible()
        End Sub

        Protected Overrides Sub ApplyVisible()
            MyBase.ApplyVisible()
            ComboBox.Visible = Visible
            _label.Available = Visible AndAlso Text.Length > 0
        End Sub

        Friend Overrides Sub AddViews(ByVal target As ToolStripItemCollection)
            target.Add(Separator)
            target.Add(_label)
            target.Add(View)
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _label.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

    ''' <summary>Shared part of menu items: a ToolStripMenuItem and the sub-items.</summary>
    Public MustInherit Class MenuItemBase
        Inherits ToolbarItemBase

        Private ReadOnly _items As ToolbarItemCollection

        Protected Sub New(ByVal popup As ToolStripDropDown)
            MyBase.New(New ToolStripMenuItem())
            If popup IsNot Nothing Then MenuItem.DropDown = popup
            _items = New ToolbarItemCollection(MenuItem.DropDownItems, Me)
        End Sub

        Public ReadOnly Property Items() As ToolbarItemCollection
            Get
                Return _items
            End Get
        End Property

        Friend ReadOnly Property MenuItem() As ToolStripMenuItem
            Get
                Return DirectCast(View, ToolStripMenuItem)
            End Get
        End Property

    End Class

    Public Class MenuButtonItem
        Inherits MenuItemBase

        Private _first As Keys
        Private _second As Keys

        Public Event Activate As EventHandler

        Public Sub New()
            MyBase.New(Nothing)
            AddHandler View.Click, AddressOf ViewClick
        End Sub

        Public Sub New(ByVal text As String, ByVal activateHandler As EventHandler)
            Me.New()
            Me.Text = text
            AddHandler Activate, activateHandler
        End Sub

        Public Property Checked() As Boolean
            Get
                Return MenuItem.Checked
            End Get
            Set(ByVal value As Boolean)
                MenuItem.Checked = value
            End Set
        End Property

        ''' <summary>The shortcut, or the first key of a two-key shortcut.</summary>
        Public Property Shortcut() As Shortcut
            Get
                Return CType(_first, Shortcut)
            End Get
            Set(ByVal value As Shortcut)
                PrimaryShortcut = CType(value, Keys)
            End Set
        End Property

        ''' <summary>The second key of a two-key shortcut (Shortcut, then Shortcut2).</summary>
        Public Property Shortcut2() As Shortcut
            Get
                Return CType(_second, Shortcut)
            End Get
            Set(ByVal value As Shortcut)
                _second = CType(value, Keys)
                ShowShortcut()
            End Set
        End Property

        Public Property PrimaryShortcut() As Keys
            Get
                Return _first
            End Get
            Set(ByVal value As Keys)
                _first = value
                ShowShortcut()
            End Set
        End Property

        Friend Sub PerformActivate()
            RaiseEvent Activate(Me, EventArgs.Empty)
        End Sub

        Private Sub ViewClick(ByVal sender As Object, ByVal e As EventArgs)
            If Items.Count = 0 Then PerformActivate()
        End Sub

        ''' <summary>Shows the shortcut text only; ShortcutListener runs the shortcut.</summary>
        Private Sub ShowShortcut()
            Dim s As String = KeyText(_first)
            If _first <> Keys.None AndAlso _second <> Keys.None Then s &= ", " & KeyText(_second)
            MenuItem.ShortcutKeyDisplayString = If(s.Length = 0, Nothing, s)
            MenuItem.ShowShortcutKeys = s.Length > 0
        End Sub

        Private Shared Function KeyText(ByVal k As Keys) As String
            If k = Keys.None Then Return ""
            Dim s As String = ""
            If (k And Keys.Control) <> 0 Then s &= "Ctrl+"
            If (k And Keys.Shift) <> 0 Then s &= "Shift+"
            If (k And Keys.Alt) <> 0 Then s &= "Alt+"
            Dim code As Keys = k And Keys.KeyCode
            Select Case code
                Case Keys.D0 To Keys.D9 : s &= ChrW(AscW("0"c) + (code - Keys.D0))
                Case Keys.Back : s &= "Bksp"
                Case Keys.Delete : s &= "Del"
                Case Else : s &= code.ToString()
            End Select
            Return s
        End Function

    End Class

    Public Class MenuPopupEventArgs
        Inherits EventArgs

        Public Property Cancel As Boolean
    End Class

    ''' <summary>A top-level menu; its drop-down is also the pop-up used as a context menu.</summary>
    Public Class MenuBarItem
        Inherits MenuItemBase

        Public Event BeforePopup As EventHandler(Of MenuPopupEventArgs)

        Public Sub New()
            MyBase.New(New ContextMenuStrip())
            AddHandler Popup.Opening, AddressOf PopupOpening
            AddHandler Popup.Closed, Sub() Popup.OwnerItem = MenuItem
        End Sub

        Friend ReadOnly Property Popup() As ContextMenuStrip
            Get
                Return DirectCast(MenuItem.DropDown, ContextMenuStrip)
            End Get
        End Property

        Public Property Font() As Font
            Get
                Return Popup.Font
            End Get
            Set(ByVal value As Font)
                Popup.Font = value
                MenuItem.Font = value
            End Set
        End Property

        Public Sub Show(ByVal control As Control, ByVal position As Point)
            Popup.Show(control, position)
        End Sub

        ''' <summary>Raises BeforePopup; returns False when a handler cancelled it.</summary>
        Friend Function RaiseBeforePopup() As Boolean
            Dim e As New MenuPopupEventArgs
            RaiseEvent BeforePopup(Me, e)
            Return Not e.Cancel
        End Function

        ''' <summary>A pop-up shown away from its menu bar is detached from the bar's item while open.</summary>
        Private Sub PopupOpening(ByVal sender As Object, ByVal e As CancelEventArgs)
            Dim bar As ToolStrip = MenuItem.Owner
            If bar Is Nothing OrElse Not bar.Visible OrElse Not MenuItem.Available Then Popup.OwnerItem = Nothing
            If Not RaiseBeforePopup() Then
                e.Cancel = True
                Popup.OwnerItem = MenuItem
            End If
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then Popup.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
