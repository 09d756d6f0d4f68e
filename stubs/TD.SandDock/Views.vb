' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. The views paint captions, tab strips and auto-hide tabs.

Imports System.Drawing.Drawing2D

Namespace TD.SandDock

    ''' <summary>Shows a tab group: caption and bottom tabs for panes, a top tab strip for documents.</summary>
    Friend Class GroupView
        Inherits Control

        Private Const CaptionHeight As Integer = 19
        Private Const TabHeight As Integer = 22
        Private Const TextFlags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or TextFormatFlags.SingleLine
        Private ReadOnly _group As ControlLayoutSystem
        Private ReadOnly _tabs As New List(Of KeyValuePair(Of DockControl, Rectangle))
        Private ReadOnly _tip As New ToolTip
        Private _bold As Font
        Private _caption, _strip, _content, _closeButton, _pinButton, _listButton As Rectangle
        Private _tipControl As DockControl
        Private _drag As Point?

        Friend Sub New(ByVal group As ControlLayoutSystem)
            _group = group
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = SystemColors.Control
        End Sub

        Private ReadOnly Property Manager As SandDockManager
            Get
                Return _group.Manager
            End Get
        End Property

        Private ReadOnly Property Renderer As Rendering.RendererBase
            Get
                Return If(Manager?.Renderer, SandDockManager.DefaultRenderer)
            End Get
        End Property

        Private ReadOnly Property IntegralClose As Boolean
            Get
                Return _group.IsDocument AndAlso Manager IsNot Nothing AndAlso Manager.IntegralClose
            End Get
        End Property

        ''' <summary>Makes the open members children (only the selected one visible) and drops the rest.</summary>
        Friend Sub Sync()
            _group.FixSelection()
            For Each m As DockControl In _group.Members.ToArray()
                If m.Opened Then
                    If m.Parent IsNot Me Then Controls.Add(m)
                    m.Visible = m Is _group.Selected
                ElseIf m.Parent Is Me Then
                    Controls.Remove(m)
                End If
            Next
            PerformLayout()
            Invalidate()
        End Sub

        Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
            MyBase.OnFontChanged(e)
            _bold = Nothing
        End Sub

        Private ReadOnly Property BoldFont As Font
            Get
                If _bold Is Nothing Then _bold = New Font(Font, FontStyle.Bold)
                Return _bold
            End Get
        End Property

#Region "Layout"

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim r As Rectangle = ClientRectangle
            Dim open As List(Of DockControl) = _group.OpenMembers()
            _caption = Rectangle.Empty
            _strip = Rectangle.Empty
            _pinButton = Rectangle.Empty
            _listButton = Rectangle.Empty
            _closeButton = Rectangle.Empty
            If _group.IsDocument Then
                _strip = New Rectangle(0, 0, r.Width, TabHeight)
                r = Rectangle.FromLTRB(0, TabHeight, r.Right, r.Bottom)
                If Not IntegralClose Then _closeButton = New Rectangle(_strip.Right - 18, 4, 16, 15)
                _listButton = New Rectangle(If(IntegralClose, _strip.Right - 2, _closeButton.Left) - 17, 4, 16, 15)
            Else
                _caption = New Rectangle(0, 0, r.Width, CaptionHeight)
                r = Rectangle.FromLTRB(0, CaptionHeight, r.Right, r.Bottom)
                _closeButton = New Rectangle(_caption.Right - 18, 2, 16, 15)
                If _group.Floating Is Nothing Then _pinButton = New Rectangle(_closeButton.Left - 17, 2, 16, 15)
                If open.Count > 1 Then
                    _strip = New Rectangle(0, r.Bottom - TabHeight, r.Width, TabHeight)
                    r.Height -= TabHeight
                End If
            End If
            r.Inflate(-1, -1)
            _content = r
            If _group.Selected IsNot Nothing AndAlso _group.Selected.Parent Is Me Then _group.Selected.Bounds = r
            LayoutTabs(open)
        End Sub

        ''' <summary>Documents scroll so that the selected tab shows; pane tabs shrink to fit.</summary>
        Private Sub LayoutTabs(ByVal open As List(Of DockControl))
            _tabs.Clear()
            If _strip.IsEmpty OrElse open.Count = 0 Then Return
            Dim room As Integer = If(_group.IsDocument, _listButton.Left - 4, _strip.Width - 4)
            Dim widths As New List(Of Integer)
            For Each dc As DockControl In open
                Dim w As Integer = TextRenderer.MeasureText(dc.TabText, If(_group.IsDocument AndAlso dc Is _group.Selected, BoldFont, Font)).Width + 12
                If dc.TabImage IsNot Nothing Then w += 18
                If IntegralClose AndAlso dc Is _group.Selected Then w += 16
                widths.Add(Math.Min(w, 220))
            Next
            Dim first As Integer = 0
            If _group.IsDocument Then
                Dim selectedIndex As Integer = Math.Max(0, open.IndexOf(_group.Selected))
                Do While first < selectedIndex AndAlso widths.Skip(first).Take(selectedIndex - first + 1).Sum() > room
                    first += 1
                Loop
            ElseIf widths.Sum() > room Then
                For i As Integer = 0 To widths.Count - 1
                    widths(i) = Math.Max(24, room \ widths.Count)
                Next
            End If
            Dim x As Integer = 2
            For i As Integer = first To open.Count - 1
                If x >= room Then Exit For
                Dim y As Integer = If(_group.IsDocument, _strip.Top + 2, _strip.Top)
                _tabs.Add(New KeyValuePair(Of DockControl, Rectangle)(open(i), New Rectangle(x, y, Math.Min(widths(i), room - x), TabHeight - 2)))
                x += widths(i)
            Next
        End Sub

        Private Function TabAt(ByVal p As Point) As DockControl
            For Each t As KeyValuePair(Of DockControl, Rectangle) In _tabs
                If t.Value.Contains(p) Then Return t.Key
            Next
            Return Nothing
        End Function

        Private Shared Function TabCloseButton(ByVal tab As Rectangle) As Rectangle
            Return New Rectangle(tab.Right - 17, tab.Top + (tab.Height - 14) \ 2, 14, 14)
        End Function

#End Region

#Region "Painting"

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim rd As Rendering.RendererBase = Renderer
            If Not _caption.IsEmpty Then
                Dim active As Boolean = Manager IsNot Nothing AndAlso Manager.ActiveControl IsNot Nothing AndAlso Manager.ActiveControl.Group Is _group
                Dim fore As Color = If(active, rd.ActiveText, rd.InactiveText)
                Using b As New SolidBrush(If(active, rd.ActiveCaption, rd.InactiveCaption))
                    g.FillRectangle(b, _caption)
                End Using
                Dim textEnd As Integer = If(_pinButton.IsEmpty, _closeButton.Left, _pinButton.Left)
                TextRenderer.DrawText(g, If(_group.Selected?.Text, ""), Font, Rectangle.FromLTRB(4, 0, textEnd, CaptionHeight), fore, TextFlags)
                DrawClose(g, _closeButton, fore)
                If Not _pinButton.IsEmpty Then DrawPin(g, _pinButton, fore, _group.Collapsed)
            End If
            If Not _strip.IsEmpty Then
                Using b As New SolidBrush(rd.Strip)
                    g.FillRectangle(b, _strip)
                End Using
                For Each t As KeyValuePair(Of DockControl, Rectangle) In _tabs
                    DrawTab(g, rd, t.Key, t.Value)
                Next
                If _group.IsDocument Then
                    g.FillPolygon(SystemBrushes.ControlText, New Point() {New Point(_listButton.Left + 4, _listButton.Top + 6), New Point(_listButton.Right - 4, _listButton.Top + 6), New Point(_listButton.Left + 8, _listButton.Top + 10)})
                    If Not _closeButton.IsEmpty Then DrawClose(g, _closeButton, SystemColors.ControlText)
                End If
            End If
            If _group.Selected IsNot Nothing Then
                g.DrawRectangle(SystemPens.ControlDark, _content.X - 1, _content.Y - 1, _content.Width + 1, _content.Height + 1)
            End If
        End Sub

        Private Sub DrawTab(ByVal g As Graphics, ByVal rd As Rendering.RendererBase, ByVal dc As DockControl, ByVal r As Rectangle)
            Dim selected As Boolean = dc Is _group.Selected
            Dim fill As Color = If(selected, SystemColors.Window, rd.Strip)
            If Not dc.BackColor.Equals(SystemColors.Control) Then fill = dc.BackColor
            Using b As New SolidBrush(fill)
                g.FillRectangle(b, r)
            End Using
            If selected OrElse _group.IsDocument Then g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
            Dim x As Integer = r.X + 5
            If dc.TabImage IsNot Nothing Then
                g.DrawImage(dc.TabImage, New Rectangle(x, r.Y + (r.Height - 16) \ 2, 16, 16))
                x += 18
            End If
            Dim textEnd As Integer = If(IntegralClose AndAlso selected, TabCloseButton(r).Left, r.Right - 2)
            TextRenderer.DrawText(g, dc.TabText, If(selected AndAlso _group.IsDocument, BoldFont, Font), Rectangle.FromLTRB(x, r.Top, textEnd, r.Bottom), SystemColors.ControlText, TextFlags)
            If IntegralClose AndAlso selected Then DrawClose(g, TabCloseButton(r), SystemColors.ControlText)
        End Sub

        Private Shared Sub DrawClose(ByVal g As Graphics, ByVal r As Rectangle, ByVal color As Color)
            Using p As New Pen(color, 1.6F)
                g.DrawLine(p, r.Left + 4, r.Top + 4, r.Right - 5, r.Bottom - 4)
                g.DrawLine(p, r.Right - 5, r.Top + 4, r.Left + 4, r.Bottom - 4)
            End Using
        End Sub

        ''' <summary>An upright pin when docked, a sideways one when auto-hidden.</summary>
        Private Shared Sub DrawPin(ByVal g As Graphics, ByVal r As Rectangle, ByVal color As Color, ByVal sideways As Boolean)
            Dim state As GraphicsState = g.Save()
            g.TranslateTransform(r.Left + 8, r.Top + 7)
            If sideways Then g.RotateTransform(90)
            Using p As New Pen(color)
                g.DrawRectangle(p, -2, -5, 4, 6)
                g.DrawLine(p, -4, 1, 4, 1)
                g.DrawLine(p, 0, 1, 0, 5)
            End Using
            g.Restore(state)
        End Sub

#End Region

#Region "Mouse"

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim mgr As SandDockManager = Manager
            If mgr Is Nothing Then Return
            Dim tab As DockControl = TabAt(e.Location)
            Dim onCaption As Boolean = _caption.Contains(e.Location)
            If e.Button = MouseButtons.Left Then
                If _closeButton.Contains(e.Location) Then
                    _group.Selected?.Close()
                ElseIf _pinButton.Contains(e.Location) Then
                    If _group.Selected IsNot Nothing Then _group.Selected.Collapsed = Not _group.Collapsed
                ElseIf _listButton.Contains(e.Location) Then
                    mgr.RaiseActiveFilesList(Me, New Point(_listButton.Left, _listButton.Bottom))
                ElseIf tab IsNot Nothing Then
                    Dim r As Rectangle = _tabs.Find(Function(t) t.Key Is tab).Value
                    If IntegralClose AndAlso tab Is _group.Selected AndAlso TabCloseButton(r).Contains(e.Location) Then tab.Close() Else tab.Activate()
                ElseIf onCaption AndAlso _group.Selected IsNot Nothing Then
                    _group.Selected.Activate()
                    If _group.Floating IsNot Nothing Then _drag = e.Location
                End If
            ElseIf e.Button = MouseButtons.Right Then
                Dim target As DockControl = If(tab, If(onCaption, _group.Selected, Nothing))
                If target IsNot Nothing Then
                    target.Activate()
                    mgr.RaiseContextMenu(target, target.PointToClient(PointToScreen(e.Location)))
                End If
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _drag.HasValue AndAlso e.Button = MouseButtons.Left AndAlso _group.Floating IsNot Nothing Then
                Dim f As Form = _group.Floating
                f.Location = New Point(f.Left + e.X - _drag.Value.X, f.Top + e.Y - _drag.Value.Y)
            End If
            Dim tab As DockControl = TabAt(e.Location)
            If tab IsNot _tipControl Then
                _tipControl = tab
                _tip.SetToolTip(Me, If(tab?.ToolTipText, ""))
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _drag = Nothing
        End Sub

        ''' <summary>Double-clicking a floating caption docks the pane again, if it may dock.</summary>
        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            Dim dc As DockControl = _group.Selected
            If _caption.Contains(e.Location) AndAlso _group.Floating IsNot Nothing AndAlso dc IsNot Nothing AndAlso dc.CanDock Then
                _drag = Nothing
                dc.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreenActivate)
            End If
        End Sub

#End Region

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>Lays out a split's visible children with draggable gaps between them.</summary>
    Friend Class SplitView
        Inherits Control

        Private Const Gap As Integer = 4
        Private ReadOnly _split As SplitLayoutSystem
        Private ReadOnly _gaps As New List(Of Rectangle)
        Private _shown As New List(Of LayoutSystemBase)
        Private _dragGap As Integer = -1
        Private _dragStart As Point

        Friend Sub New(ByVal split As SplitLayoutSystem)
            _split = split
        End Sub

        Private ReadOnly Property Stacked As Boolean
            Get
                Return _split.Direction = Orientation.Horizontal
            End Get
        End Property

        Friend Sub Sync()
            For Each child As LayoutSystemBase In _split.Children
                If child.HasVisible Then
                    If child.View.Parent IsNot Me Then
                        child.View.Dock = DockStyle.None
                        Controls.Add(child.View)
                    End If
                ElseIf child.View.Parent Is Me Then
                    Controls.Remove(child.View)
                End If
            Next
        End Sub

        Private Function Along(ByVal s As Size) As Integer
            Return Math.Max(1, If(Stacked, s.Height, s.Width))
        End Function

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            _shown = _split.Children.FindAll(Function(c) c.View.Parent Is Me)
            _gaps.Clear()
            If _shown.Count = 0 Then Return
            Dim total As Integer = If(Stacked, Height, Width) - Gap * (_shown.Count - 1)
            Dim sum As Double = _shown.Sum(Function(c) Along(c.Weight))
            Dim pos, used As Integer
            For i As Integer = 0 To _shown.Count - 1
                Dim size As Integer = If(i = _shown.Count - 1, total - used, CInt(total * Along(_shown(i).Weight) / sum))
                size = Math.Max(0, size)
                _shown(i).View.Bounds = If(Stacked, New Rectangle(0, pos, Width, size), New Rectangle(pos, 0, size, Height))
                pos += size
                used += size
                If i < _shown.Count - 1 Then
                    _gaps.Add(If(Stacked, New Rectangle(0, pos, Width, Gap), New Rectangle(pos, 0, Gap, Height)))
                    pos += Gap
                End If
            Next
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            _dragGap = _gaps.FindIndex(Function(r) r.Contains(e.Location))
            If _dragGap < 0 Then Return
            _dragStart = e.Location
            For Each c As LayoutSystemBase In _shown
                c.Weight = c.View.Size
            Next
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If _dragGap >= 0 AndAlso e.Button = MouseButtons.Left Then
                Dim d As Integer = If(Stacked, e.Y - _dragStart.Y, e.X - _dragStart.X)
                Dim a As LayoutSystemBase = _shown(_dragGap), b As LayoutSystemBase = _shown(_dragGap + 1)
                Dim sa As Integer = Along(a.View.Size) + d, sb As Integer = Along(b.View.Size) - d
                If sa >= 30 AndAlso sb >= 30 Then
                    a.Weight = New Size(sa, sa)
                    b.Weight = New Size(sb, sb)
                    _dragStart = e.Location
                    PerformLayout()
                End If
            ElseIf _gaps.Exists(Function(r) r.Contains(e.Location)) Then
                Cursor = If(Stacked, Cursors.HSplit, Cursors.VSplit)
            Else
                Cursor = Cursors.Default
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _dragGap = -1
        End Sub
    End Class

    ''' <summary>The manager's DocumentContainer: fills the form between the dock containers.</summary>
    Friend Class DocumentArea
        Inherits Control

        Friend ReadOnly Root As New SplitLayoutSystem(Orientation.Vertical)

        Friend Sub New()
            Dock = DockStyle.Fill
            BackColor = SystemColors.AppWorkspace
            Root.Host = Me
            Root.View.Dock = DockStyle.Fill
            Controls.Add(Root.View)
        End Sub
    End Class

    ''' <summary>Tabs for the auto-hidden groups on one edge of the form.</summary>
    Friend Class AutoHideBar
        Inherits Control

        Private ReadOnly _manager As SandDockManager
        Private ReadOnly _tabs As New List(Of Tuple(Of ControlLayoutSystem, DockControl, Rectangle))

        Friend Sub New(ByVal manager As SandDockManager, ByVal side As DockStyle)
            _manager = manager
            Dock = side
            Size = New Size(24, 24)
            SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        End Sub

        Private ReadOnly Property Vertical As Boolean
            Get
                Return Dock = DockStyle.Left OrElse Dock = DockStyle.Right
            End Get
        End Property

        Friend Sub Rebuild(ByVal groups As IEnumerable(Of ControlLayoutSystem))
            _tabs.Clear()
            Dim pos As Integer = 4
            For Each g As ControlLayoutSystem In groups
                For Each dc As DockControl In g.OpenMembers()
                    Dim length As Integer = TextRenderer.MeasureText(dc.TabText, Font).Width + 14 + If(dc.TabImage IsNot Nothing, 18, 0)
                    _tabs.Add(Tuple.Create(g, dc, If(Vertical, New Rectangle(2, pos, Width - 4, length), New Rectangle(pos, 2, length, Height - 4))))
                    pos += length + 2
                Next
                pos += 10
            Next
            Visible = _tabs.Count > 0
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Using b As New SolidBrush(_manager.Renderer.Strip)
                g.FillRectangle(b, ClientRectangle)
            End Using
            For Each t As Tuple(Of ControlLayoutSystem, DockControl, Rectangle) In _tabs
                Dim r As Rectangle = t.Item3
                g.FillRectangle(SystemBrushes.Window, r)
                g.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                Dim state As GraphicsState = g.Save()
                g.TranslateTransform(r.X, r.Y)
                If Vertical Then
                    g.TranslateTransform(r.Width, 0)
                    g.RotateTransform(90)
                End If
                Dim length As Integer = If(Vertical, r.Height, r.Width), thickness As Integer = If(Vertical, r.Width, r.Height)
                Dim x As Integer = 5
                If t.Item2.TabImage IsNot Nothing Then
                    g.DrawImage(t.Item2.TabImage, New Rectangle(x, (thickness - 16) \ 2, 16, 16))
                    x += 18
                End If
                Using f As New StringFormat With {.LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter, .FormatFlags = StringFormatFlags.NoWrap}
                    g.DrawString(t.Item2.TabText, Font, SystemBrushes.ControlText, New RectangleF(x, 0, length - x, thickness), f)
                End Using
                g.Restore(state)
            Next
        End Sub

        Private Function TabAt(ByVal p As Point) As Tuple(Of ControlLayoutSystem, DockControl, Rectangle)
            Return _tabs.Find(Function(t) t.Item3.Contains(p))
        End Function

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Dim t = TabAt(e.Location)
            If t IsNot Nothing Then t.Item2.Activate()
        End Sub

        ''' <summary>Hovering a tab slides its group out without focusing it.</summary>
        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim t = TabAt(e.Location)
            If t IsNot Nothing AndAlso (_manager.PopupGroup IsNot t.Item1 OrElse t.Item1.Selected IsNot t.Item2) Then _manager.ShowPopup(t.Item1, t.Item2)
        End Sub
    End Class

    ''' <summary>Window of its own for a floating tab group; the group's caption moves it.</summary>
    Friend Class FloatingForm
        Inherits Form

        Private ReadOnly _group As ControlLayoutSystem

        Friend Sub New(ByVal group As ControlLayoutSystem, ByVal bounds As Rectangle)
            _group = group
            FormBorderStyle = FormBorderStyle.SizableToolWindow
            ControlBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            Me.Bounds = bounds
            group.View.Dock = DockStyle.Fill
            Controls.Add(group.View)
        End Sub

        Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
            MyBase.OnFormClosing(e)
            If e.CloseReason = CloseReason.UserClosing Then
                e.Cancel = True
                For Each dc As DockControl In _group.OpenMembers()
                    dc.Close()
                Next
            End If
        End Sub

        Protected Overrides Sub OnLocationChanged(ByVal e As EventArgs)
            MyBase.OnLocationChanged(e)
            For Each dc As DockControl In _group.Members
                dc.FloatLocation = Location
            Next
        End Sub

        Protected Overrides Sub OnSizeChanged(ByVal e As EventArgs)
            MyBase.OnSizeChanged(e)
            For Each dc As DockControl In _group.Members
                dc.FloatSize = Size
            Next
        End Sub
    End Class

End Namespace
