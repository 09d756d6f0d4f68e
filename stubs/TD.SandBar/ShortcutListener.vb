' A small stand-in for TD.SandBar (menus, toolbars, shortcuts), written from this project's callers,
' with only the members they use. The listener runs the shortcuts of the menu bars that name it.

Namespace TD.SandBar

    ''' <summary>
    ''' While Listening, watches the key presses aimed at OwnerForm and activates the menu item whose
    ''' shortcut matches. Shortcut then Shortcut2 is a two-key shortcut (e.g. Ctrl+K, Ctrl+C); the
    ''' scope check applies to its first key. The item's menu gets BeforePopup first, so the item's
    ''' Visible and Enabled settings are current; hidden or disabled items do not run.
    ''' </summary>
    Public Class ShortcutListener
        Implements IMessageFilter

        Private Const WM_KEYDOWN As Integer = &H100
        Private Const WM_SYSKEYDOWN As Integer = &H104

        Private _listening As Boolean
        Private _pending As Keys
        Private _target As Control
        Friend ReadOnly Bars As New List(Of MenuBar)

        Public Sub New()
        End Sub

        Public Property OwnerForm As Form

        Public Property Listening() As Boolean
            Get
                Return _listening
            End Get
            Set(ByVal value As Boolean)
                If value = _listening Then Return
                _listening = value
                _pending = Keys.None
                If value Then
                    Application.AddMessageFilter(Me)
                Else
                    Application.RemoveMessageFilter(Me)
                End If
            End Set
        End Property

        ''' <summary>True when the key goes to OwnerForm or to a modeless window it owns.</summary>
        Protected Overridable Function IsShortcutWithinScope(ByVal keys As Keys) As Boolean
            If OwnerForm Is Nothing OrElse _target Is Nothing Then Return False
            Dim form As Form = TryCast(_target.TopLevelControl, Form)
            Return form IsNot Nothing AndAlso (form Is OwnerForm OrElse (form.Owner Is OwnerForm AndAlso Not form.Modal))
        End Function

        Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
            If m.Msg <> WM_KEYDOWN AndAlso m.Msg <> WM_SYSKEYDOWN Then Return False
            Dim code As Keys = CType(m.WParam.ToInt64() And &HFFFF, Keys)
            If code = Keys.ControlKey OrElse code = Keys.ShiftKey OrElse code = Keys.Menu Then Return False
            Dim pressed As Keys = code Or Control.ModifierKeys
            _target = Control.FromChildHandle(m.HWnd)

            Dim first As Keys = _pending
            _pending = Keys.None
            If first <> Keys.None Then
                Dim chord As List(Of MenuButtonItem) = Find(first, pressed)
                If chord.Count > 0 Then
                    Run(chord)
                    Return True
                End If
            End If

            Dim candidates As List(Of MenuButtonItem) = Find(pressed, Nothing)
            If candidates.Count = 0 OrElse Not IsShortcutWithinScope(pressed) Then Return False
            If candidates.Exists(Function(i) i.Shortcut2 <> Shortcut.None) Then
                _pending = pressed
                Return True
            End If
            Return Run(candidates)
        End Function

        ''' <summary>Items whose first key matches; with second given, whose second key matches too.</summary>
        Private Function Find(ByVal first As Keys, ByVal second As Keys?) As List(Of MenuButtonItem)
            Dim found As New List(Of MenuButtonItem)
            For Each bar As MenuBar In Bars
                Collect(bar.Items, first, second, found)
            Next
            Return found
        End Function

        Private Shared Sub Collect(ByVal items As ToolbarItemCollection, ByVal first As Keys, ByVal second As Keys?, ByVal found As List(Of MenuButtonItem))
            For Each item As ToolbarItemBase In items
                Dim button As MenuButtonItem = TryCast(item, MenuButtonItem)
                If button IsNot Nothing AndAlso button.PrimaryShortcut = first AndAlso (Not second.HasValue OrElse CType(button.Shortcut2, Keys) = second.Value) Then found.Add(button)
                Dim menu As MenuItemBase = TryCast(item, MenuItemBase)
                If menu IsNot Nothing Then Collect(menu.Items, first, second, found)
            Next
        End Sub

        ''' <summary>Refreshes the items' menus with BeforePopup, then activates the first usable item.</summary>
        Private Shared Function Run(ByVal candidates As List(Of MenuButtonItem)) As Boolean
            Dim opened As New Dictionary(Of MenuBarItem, Boolean)
            For Each item As MenuButtonItem In candidates
                Dim root As ToolbarItemBase = item
                Do While root.Owner IsNot Nothing AndAlso root.Owner.ParentItem IsNot Nothing
                    root = root.Owner.ParentItem
                Loop
                Dim menu As MenuBarItem = TryCast(root, MenuBarItem)
                If menu IsNot Nothing Then
                    If Not opened.ContainsKey(menu) Then opened(menu) = menu.RaiseBeforePopup()
                    If Not opened(menu) Then Continue For
                End If
                If item.IsUsable() Then
                    item.PerformActivate()
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Namespace
