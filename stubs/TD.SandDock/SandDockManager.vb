' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. The manager owns the document area, the dock containers,
' floating windows and auto-hide bars, tracks the active control and reads and writes layouts.

Imports System.ComponentModel
Imports System.Globalization
Imports System.Text

Namespace TD.SandDock

    Friend Enum Placement
        Restore
        Docked
        Floating
    End Enum

    Public Class SandDockManager
        Inherits Component

        Friend Shared ReadOnly DefaultRenderer As New Rendering.WhidbeyRenderer
        Private ReadOnly _controls As New List(Of DockControl)
        Private ReadOnly _containers As New List(Of DockContainer)
        Private ReadOnly _floats As New List(Of ControlLayoutSystem)
        Private ReadOnly _bars As New Dictionary(Of DockStyle, AutoHideBar)
        Private ReadOnly _popupTimer As New Timer With {.Interval = 400}
        Private _form As Control
        Private _documentArea As DocumentArea
        Private _renderer As Rendering.RendererBase = DefaultRenderer
        Private _integralClose As Boolean
        Private _active As DockControl
        Private _activeDocumentGroup As ControlLayoutSystem
        Private _popup As Panel
        Private _popupGroup As ControlLayoutSystem

        Public Event DockControlAdded(ByVal sender As Object, ByVal e As DockControlEventArgs)
        Public Event DockControlActivated(ByVal sender As Object, ByVal e As DockControlEventArgs)
        Public Event DockControlClosing(ByVal sender As Object, ByVal e As DockControlClosingEventArgs)
        Public Event DockControlRemoved(ByVal sender As Object, ByVal e As DockControlEventArgs)
        Public Event ShowControlContextMenu(ByVal sender As Object, ByVal e As ShowControlContextMenuEventArgs)
        Public Event ShowActiveFilesList(ByVal sender As Object, ByVal e As ActiveFilesListEventArgs)

        Public Sub New()
            AddHandler _popupTimer.Tick, AddressOf PopupTimerTick
        End Sub

#Region "Properties"

        Public Property AllowKeyboardNavigation As Boolean
        Public Property DocumentOverflow As DocumentOverflowMode
        Public Property SelectTabsOnDrag As Boolean
        Public Property DockingManager As TD.SandDock.DockingManager
        Public Property DockingHints As TD.SandDock.DockingHints
        ''' <summary>Owner of the floating windows.</summary>
        Public Property OwnerForm As Form

        ''' <summary>The form the document area and dock containers live in.</summary>
        Public Property DockSystemContainer As Control
            Get
                Return _form
            End Get
            Set(ByVal value As Control)
                _form = value
                _documentArea = New DocumentArea
                value.Controls.Add(_documentArea)
                _documentArea.BringToFront()
            End Set
        End Property

        Public ReadOnly Property DocumentContainer As Control
            Get
                Return _documentArea
            End Get
        End Property

        Public Property Renderer As Rendering.RendererBase
            Get
                Return _renderer
            End Get
            Set(ByVal value As Rendering.RendererBase)
                If _renderer IsNot Nothing Then RemoveHandler _renderer.Changed, AddressOf RendererChanged
                _renderer = If(value, DefaultRenderer)
                AddHandler _renderer.Changed, AddressOf RendererChanged
                RendererChanged(Me, EventArgs.Empty)
            End Set
        End Property

        ''' <summary>True puts a close button on the selected document tab instead of the strip's end.</summary>
        Public Property IntegralClose As Boolean
            Get
                Return _integralClose
            End Get
            Set(ByVal value As Boolean)
                _integralClose = value
                RendererChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Friend ReadOnly Property ActiveControl As DockControl
            Get
                Return _active
            End Get
        End Property

        Friend ReadOnly Property PopupGroup As ControlLayoutSystem
            Get
                Return _popupGroup
            End Get
        End Property

        ''' <summary>The selected document of the tab group last activated.</summary>
        Public ReadOnly Property ActiveTabbedDocument As TabbedDocument
            Get
                If _documentArea Is Nothing Then Return Nothing
                If _activeDocumentGroup Is Nothing OrElse Not _activeDocumentGroup.Attached OrElse Not _activeDocumentGroup.HasVisible Then
                    _activeDocumentGroup = _documentArea.Root.Groups().FirstOrDefault(Function(g) g.HasVisible)
                End If
                If _activeDocumentGroup Is Nothing Then Return Nothing
                _activeDocumentGroup.FixSelection()
                Return TryCast(_activeDocumentGroup.Selected, TabbedDocument)
            End Get
        End Property

        ''' <summary>The open documents, in the order they were created.</summary>
        Public ReadOnly Property Documents As TabbedDocument()
            Get
                SyncLock _controls
                    Return _controls.OfType(Of TabbedDocument)().Where(Function(d) d.Opened).ToArray()
                End SyncLock
            End Get
        End Property

        ''' <summary>Every pane (open or hidden) and every document the manager knows.</summary>
        Public Function GetDockControls() As DockControl()
            SyncLock _controls
                Return _controls.ToArray()
            End SyncLock
        End Function

#End Region

#Region "Registration and threads"

        Friend Sub Register(ByVal dc As DockControl)
            dc.Manager = Me
            SyncLock _controls
                If Not _controls.Contains(dc) Then _controls.Add(dc)
            End SyncLock
        End Sub

        Friend Sub Adopt(ByVal container As DockContainer)
            If Not _containers.Contains(container) Then _containers.Add(container)
            For Each g As ControlLayoutSystem In container.LayoutSystem.Groups()
                For Each dc As DockControl In g.Members
                    Register(dc)
                Next
            Next
        End Sub

        Friend Sub Unregister(ByVal dc As DockControl)
            Dim wasOpen As Boolean = dc.Opened, current As Boolean = IsCurrent(dc)
            dc.Opened = False
            RemoveMember(dc)
            SyncLock _controls
                _controls.Remove(dc)
            End SyncLock
            If _active Is dc Then _active = Nothing
            If _form Is Nothing OrElse _form.IsDisposed OrElse _form.Disposing Then Return
            RefreshLayout()
            If wasOpen Then RaiseEvent DockControlRemoved(Me, New DockControlEventArgs(dc))
            If wasOpen AndAlso current Then ActivateNext()
        End Sub

        Friend ReadOnly Property OffThread As Boolean
            Get
                Return _documentArea IsNot Nothing AndAlso _documentArea.IsHandleCreated AndAlso _documentArea.InvokeRequired
            End Get
        End Property

        ''' <summary>Runs a docking operation on the document area's thread.</summary>
        Friend Sub Run(ByVal action As Action)
            If OffThread Then _documentArea.Invoke(action) Else action()
        End Sub

#End Region

#Region "Opening, activating, closing"

        Friend Sub Show(ByVal dc As DockControl, ByVal method As WindowOpenMethod, ByVal where As Placement)
            If dc.IsDisposed Then Return
            Dim wasOpen As Boolean = dc.Opened
            Select Case where
                Case Placement.Floating
                    If Not dc.IsFloating Then MoveToFloat(dc)
                Case Placement.Docked
                    If dc.IsFloating OrElse dc.Group Is Nothing Then Place(dc)
                Case Else
                    If dc.Group Is Nothing Then Place(dc)
            End Select
            dc.Opened = True
            dc.Group.Selected = dc
            If dc.Group.IsDocument AndAlso (method <> WindowOpenMethod.OnScreen OrElse ActiveTabbedDocument Is Nothing) Then _activeDocumentGroup = dc.Group
            RefreshLayout()
            If Not wasOpen Then RaiseEvent DockControlAdded(Me, New DockControlEventArgs(dc))
            If method <> WindowOpenMethod.OnScreen Then ActivateControl(dc)
        End Sub

        ''' <summary>Documents go to the active tab group, panes back to their dock.</summary>
        Private Sub Place(ByVal dc As DockControl)
            If Not dc.IsTabbedDocument Then
                MoveToDock(dc)
                Return
            End If
            RemoveMember(dc)
            Dim g As ControlLayoutSystem = If(ActiveTabbedDocument?.Group, _documentArea.Root.Groups().FirstOrDefault())
            If g Is Nothing Then
                g = New ControlLayoutSystem(True) With {.Weight = New Size(400, 400)}
                _documentArea.Root.Add(g)
            End If
            Join(dc, g)
        End Sub

        Friend Sub ActivateControl(ByVal dc As DockControl)
            If dc.IsDisposed Then Return
            If Not dc.Opened Then Show(dc, WindowOpenMethod.OnScreen, Placement.Restore)
            Dim g As ControlLayoutSystem = dc.Group
            If g Is Nothing Then Return
            If g.Selected IsNot dc Then
                g.Selected = dc
                g.SyncTree()
            End If
            If g.Collapsed AndAlso g.Floating Is Nothing Then ShowPopup(g, dc)
            If g.Floating IsNot Nothing Then g.Floating.BringToFront()
            SetActive(dc)
            FocusInside(dc)
            ' A window shown just now may not take the focus yet; it is tried again once shown.
            If Not dc.ContainsFocus AndAlso dc.IsHandleCreated Then dc.BeginInvoke(New Action(Sub() FocusInside(dc)))
        End Sub

        Private Shared Sub FocusInside(ByVal dc As DockControl)
            If dc.IsDisposed OrElse dc.ContainsFocus OrElse Not dc.Visible Then Return
            Dim active As Control = dc.FindForm()?.ActiveControl
            If active IsNot Nothing AndAlso dc.Contains(active) Then
                active.Focus()
            ElseIf Not dc.SelectNextControl(Nothing, True, True, True, False) AndAlso dc.CanFocus Then
                dc.Focus()
            End If
        End Sub

        Friend Sub SetActive(ByVal dc As DockControl)
            If dc.Group IsNot Nothing AndAlso dc.Group.IsDocument Then _activeDocumentGroup = dc.Group
            If dc Is _active Then Return
            Dim old As DockControl = _active
            _active = dc
            If old?.Group IsNot Nothing Then old.Group.View.Invalidate()
            dc.Group?.View.Invalidate()
            If _popupGroup IsNot Nothing AndAlso dc.Group IsNot _popupGroup Then HidePopup()
            RaiseEvent DockControlActivated(Me, New DockControlEventArgs(dc))
        End Sub

        Private Function IsCurrent(ByVal dc As DockControl) As Boolean
            Return _active Is dc OrElse (dc.Opened AndAlso ActiveTabbedDocument Is dc)
        End Function

        Private Sub ActivateNext()
            If _active IsNot Nothing AndAlso (_active.IsDisposed OrElse Not _active.Opened) Then _active = Nothing
            Dim d As TabbedDocument = ActiveTabbedDocument
            If d IsNot Nothing Then ActivateControl(d)
        End Sub

        Friend Sub CloseControl(ByVal dc As DockControl)
            If Not dc.Opened OrElse dc.IsDisposed Then Return
            ' The project's closing handler acts on the active document, so the one closing is made active.
            If dc.IsTabbedDocument AndAlso ActiveTabbedDocument IsNot dc Then ActivateControl(dc)
            Dim e As New DockControlClosingEventArgs(dc)
            RaiseEvent DockControlClosing(Me, e)
            If e.Cancel OrElse dc.IsDisposed OrElse Not dc.Opened Then Return
            Dim current As Boolean = IsCurrent(dc)
            dc.Opened = False
            RefreshLayout()
            RaiseEvent DockControlRemoved(Me, New DockControlEventArgs(dc))
            If dc.CloseAction = DockControlCloseAction.Dispose Then dc.Dispose()
            If current Then ActivateNext()
        End Sub

        Friend Sub SetCollapsed(ByVal dc As DockControl, ByVal value As Boolean)
            Dim g As ControlLayoutSystem = dc.Group
            If g Is Nothing OrElse g.IsDocument OrElse g.Floating IsNot Nothing OrElse g.Collapsed = value Then Return
            g.Collapsed = value
            If Not value AndAlso g Is _popupGroup Then HidePopup()
            RefreshLayout()
        End Sub

        ''' <summary>A new tab group after the control's own, below it (Bottom) or beside it (Right).</summary>
        Friend Sub SplitControl(ByVal dc As DockControl, ByVal side As DockSide)
            Dim g As ControlLayoutSystem = dc.Group
            If g Is Nothing OrElse g.Parent Is Nothing OrElse g.OpenMembers().Count < 2 Then Return
            Dim direction As Orientation = If(side = DockSide.Bottom, Orientation.Horizontal, Orientation.Vertical)
            Dim ng As New ControlLayoutSystem(g.IsDocument) With {.Weight = g.Weight}
            Dim p As SplitLayoutSystem = g.Parent, i As Integer = p.Children.IndexOf(g)
            If p.Children.Count = 1 Then p.Direction = direction
            If p.Direction = direction Then
                p.Add(ng, i + 1)
            Else
                Dim s As New SplitLayoutSystem(direction) With {.Weight = g.Weight, .Parent = p}
                p.Children(i) = s
                p.View.Controls.Remove(g.View)
                s.Add(g)
                s.Add(ng)
            End If
            RemoveMember(dc)
            Join(dc, ng)
            RefreshLayout()
            ActivateControl(dc)
        End Sub

#End Region

#Region "Moving between groups"

        Private Sub Join(ByVal dc As DockControl, ByVal g As ControlLayoutSystem)
            g.Members.Add(dc)
            dc.Group = g
            g.Selected = dc
        End Sub

        ''' <summary>Takes the control out of its group; an empty group leaves its split or window.</summary>
        Private Sub RemoveMember(ByVal dc As DockControl)
            Dim g As ControlLayoutSystem = dc.Group
            If g Is Nothing Then Return
            g.Members.Remove(dc)
            dc.Group = Nothing
            If dc.Parent Is g.View Then g.View.Controls.Remove(dc)
            If g.Members.Count > 0 Then Return
            If g Is _popupGroup Then HidePopup()
            If g.Floating IsNot Nothing Then
                _floats.Remove(g)
                g.Floating.Controls.Remove(g.View)
                g.Floating.Dispose()
                g.Floating = Nothing
            ElseIf g.Parent IsNot Nothing Then
                Dim p As SplitLayoutSystem = g.Parent
                p.Children.Remove(g)
                p.View.Controls.Remove(g.View)
                g.Parent = Nothing
                Prune(p)
            End If
        End Sub

        ''' <summary>Removes splits (other than roots) left with one child or none.</summary>
        Private Shared Sub Prune(ByVal s As SplitLayoutSystem)
            Do While s.Host Is Nothing AndAlso s.Parent IsNot Nothing AndAlso s.Children.Count <= 1
                Dim p As SplitLayoutSystem = s.Parent, i As Integer = p.Children.IndexOf(s)
                p.Children.RemoveAt(i)
                p.View.Controls.Remove(s.View)
                s.Parent = Nothing
                If s.Children.Count = 1 Then
                    Dim child As LayoutSystemBase = s.Children(0)
                    s.Children.Clear()
                    s.View.Controls.Remove(child.View)
                    child.Weight = s.Weight
                    p.Add(child, i)
                End If
                s = p
            Loop
        End Sub

        Private Function SideOf(ByVal g As ControlLayoutSystem) As DockStyle
            Dim s As SplitLayoutSystem = g.Parent
            Do While s IsNot Nothing AndAlso s.Host Is Nothing
                s = s.Parent
            Loop
            Return If(s IsNot Nothing AndAlso TypeOf s.Host Is DockContainer, s.Host.Dock, DockStyle.Right)
        End Function

        Private Sub MoveToFloat(ByVal dc As DockControl)
            Dim g As ControlLayoutSystem = dc.Group
            If g IsNot Nothing AndAlso g.Floating Is Nothing AndAlso Not g.IsDocument Then
                dc.DockGroup = g
                dc.DockEdge = SideOf(g)
            End If
            RemoveMember(dc)
            Dim owner As Form = If(OwnerForm, TryCast(_form, Form))
            Dim location As Point
            If dc.FloatLocation.HasValue Then
                location = dc.FloatLocation.Value
            ElseIf owner IsNot Nothing Then
                location = New Point(owner.Left + (owner.Width - dc.FloatSize.Width) \ 2, owner.Top + (owner.Height - dc.FloatSize.Height) \ 2)
            End If
            Dim ng As New ControlLayoutSystem(False)
            Join(dc, ng)
            ng.Floating = New FloatingForm(ng, New Rectangle(location, dc.FloatSize)) With {.Owner = owner}
            _floats.Add(ng)
        End Sub

        Private Sub MoveToDock(ByVal dc As DockControl)
            RemoveMember(dc)
            Dim target As ControlLayoutSystem = dc.DockGroup
            If target Is Nothing OrElse Not target.Attached Then target = NewGroupAt(dc.DockEdge)
            Join(dc, target)
        End Sub

        Private Function NewGroupAt(ByVal side As DockStyle) As ControlLayoutSystem
            Dim g As New ControlLayoutSystem(False) With {.Weight = New Size(200, 200)}
            GetContainer(side).LayoutSystem.Add(g)
            Return g
        End Function

        Private Function GetContainer(ByVal side As DockStyle) As DockContainer
            Dim c As DockContainer = _containers.Find(Function(x) x.Dock = side)
            If c IsNot Nothing Then Return c
            c = New DockContainer With {.Dock = side, .Size = New Size(250, 200)}
            c.LayoutSystem = New SplitLayoutSystem(If(side = DockStyle.Top OrElse side = DockStyle.Bottom, Orientation.Vertical, Orientation.Horizontal))
            c.Manager = Me
            _form.Controls.Add(c)
            ArrangeZOrder()
            Return c
        End Function

#End Region

#Region "Showing"

        ''' <summary>Brings every view in line with the groups: parents, visibility, bars, floating windows.</summary>
        Friend Sub RefreshLayout()
            _documentArea?.Root.SyncTree()
            For Each c As DockContainer In _containers
                c.LayoutSystem.SyncTree()
                c.Visible = c.LayoutSystem.HasVisible
            Next
            For Each g As ControlLayoutSystem In _floats.ToArray()
                g.SyncTree()
                Dim wanted As Boolean = g.HasVisible
                If wanted AndAlso Not g.Floating.Visible Then
                    g.Floating.Show()
                ElseIf Not wanted AndAlso g.Floating.Visible Then
                    g.Floating.Hide()
                End If
            Next
            If _form Is Nothing Then Return
            For Each side As DockStyle In {DockStyle.Left, DockStyle.Right, DockStyle.Top, DockStyle.Bottom}
                Dim groups As List(Of ControlLayoutSystem) = CollapsedGroups(side)
                If groups.Count > 0 OrElse _bars.ContainsKey(side) Then GetBar(side).Rebuild(groups)
            Next
            If _popupGroup IsNot Nothing Then
                If Not _popupGroup.Collapsed OrElse Not _popupGroup.Attached OrElse _popupGroup.OpenMembers().Count = 0 Then HidePopup() Else _popupGroup.SyncTree()
            End If
        End Sub

        Private Function CollapsedGroups(ByVal side As DockStyle) As List(Of ControlLayoutSystem)
            Dim result As New List(Of ControlLayoutSystem)
            For Each c As DockContainer In _containers
                If c.Dock = side Then result.AddRange(c.LayoutSystem.Groups().Where(Function(g) g.Collapsed AndAlso g.OpenMembers().Count > 0))
            Next
            Return result
        End Function

        Private Function GetBar(ByVal side As DockStyle) As AutoHideBar
            Dim bar As AutoHideBar = Nothing
            If Not _bars.TryGetValue(side, bar) Then
                bar = New AutoHideBar(Me, side)
                _bars(side) = bar
                _form.Controls.Add(bar)
                ArrangeZOrder()
            End If
            Return bar
        End Function

        ''' <summary>Docking order: bars outermost, then containers, then the document area filling the rest.</summary>
        Private Sub ArrangeZOrder()
            Dim i As Integer = 0
            If _popup IsNot Nothing Then
                _form.Controls.SetChildIndex(_popup, i)
                i += 1
            End If
            _form.Controls.SetChildIndex(_documentArea, i)
            For Each c As Control In _containers.Cast(Of Control)().Concat(_bars.Values)
                If c.Parent Is _form Then
                    i += 1
                    _form.Controls.SetChildIndex(c, i)
                End If
            Next
        End Sub

        Friend Sub Repaint(ByVal dc As DockControl)
            If dc.Group Is Nothing OrElse OffThread Then Return
            dc.Group.View.PerformLayout()
            dc.Group.View.Invalidate()
            If dc.Group.Collapsed Then RefreshLayout()
        End Sub

        Private Sub RendererChanged(ByVal sender As Object, ByVal e As EventArgs)
            If OffThread Then Return
            _documentArea?.Invalidate(True)
            For Each c As Control In _containers.Cast(Of Control)().Concat(_bars.Values)
                c.Invalidate(True)
            Next
            For Each g As ControlLayoutSystem In _floats
                g.View.PerformLayout()
                g.View.Invalidate()
            Next
            If _documentArea IsNot Nothing Then
                For Each g As ControlLayoutSystem In _documentArea.Root.Groups()
                    g.View.PerformLayout()
                Next
            End If
        End Sub

#End Region

#Region "Auto hide pop-up"

        ''' <summary>Slides an auto-hidden group out from its edge, over the document area.</summary>
        Friend Sub ShowPopup(ByVal g As ControlLayoutSystem, ByVal dc As DockControl)
            If _popup Is Nothing Then
                _popup = New Panel With {.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle, .Visible = False}
                _form.Controls.Add(_popup)
            End If
            If _popupGroup IsNot g Then
                HidePopup()
                _popupGroup = g
                g.View.Dock = DockStyle.Fill
                _popup.Controls.Add(g.View)
            End If
            g.Selected = dc
            g.SyncTree()
            Dim side As DockStyle = SideOf(g), bar As AutoHideBar = GetBar(side)
            Dim extent As Integer = Math.Max(150, GetContainer(side).Extent)
            Select Case side
                Case DockStyle.Left : _popup.Bounds = New Rectangle(bar.Right, bar.Top, extent, bar.Height)
                Case DockStyle.Right : _popup.Bounds = New Rectangle(bar.Left - extent, bar.Top, extent, bar.Height)
                Case DockStyle.Top : _popup.Bounds = New Rectangle(bar.Left, bar.Bottom, bar.Width, extent)
                Case Else : _popup.Bounds = New Rectangle(bar.Left, bar.Top - extent, bar.Width, extent)
            End Select
            _popup.Visible = True
            _popup.BringToFront()
            _popupTimer.Start()
        End Sub

        Friend Sub HidePopup()
            If _popupGroup Is Nothing Then Return
            _popupTimer.Stop()
            _popup.Visible = False
            If _popupGroup.View.Parent Is _popup Then _popup.Controls.Remove(_popupGroup.View)
            _popupGroup = Nothing
        End Sub

        ''' <summary>The pop-up goes once it has neither the focus nor the mouse.</summary>
        Private Sub PopupTimerTick(ByVal sender As Object, ByVal e As EventArgs)
            If _popupGroup Is Nothing OrElse _popup.ContainsFocus Then Return
            Dim p As Point = _form.PointToClient(Cursor.Position)
            Dim bar As AutoHideBar = Nothing
            If _popup.Bounds.Contains(p) OrElse (_bars.TryGetValue(SideOf(_popupGroup), bar) AndAlso bar.Bounds.Contains(p)) Then Return
            HidePopup()
        End Sub

#End Region

#Region "Menus"

        Friend Sub RaiseContextMenu(ByVal dc As DockControl, ByVal position As Point)
            RaiseEvent ShowControlContextMenu(Me, New ShowControlContextMenuEventArgs(dc, position))
        End Sub

        Friend Sub RaiseActiveFilesList(ByVal strip As Control, ByVal position As Point)
            RaiseEvent ShowActiveFilesList(Me, New ActiveFilesListEventArgs(Documents, strip, position))
        End Sub

#End Region

#Region "Layout text"

        ''' <summary>
        ''' Plain text, one line per container ("container side=Right size=260") and per persisted pane
        ''' ("window guid=... open=yes state=docked|collapsed|floating side=.. group=.. index=.. weight=..
        ''' selected=yes|no" or, floating, "bounds=x,y,w,h"). Documents are not written.
        ''' </summary>
        Public Function GetLayout() As String
            Dim sb As New StringBuilder
            sb.Append("SandDockLayout 1").Append(vbLf)
            For Each c As DockContainer In _containers
                sb.AppendFormat(CultureInfo.InvariantCulture, "container side={0} size={1}{2}", c.Dock, c.Extent, vbLf)
                Dim groupIndex As Integer = 0
                For Each g As ControlLayoutSystem In c.LayoutSystem.Groups()
                    Dim stacked As Boolean = g.Parent.Direction = Orientation.Horizontal
                    Dim weight As Integer = If(g.View.Parent Is g.Parent.View, If(stacked, g.View.Height, g.View.Width), If(stacked, g.Weight.Height, g.Weight.Width))
                    For i As Integer = 0 To g.Members.Count - 1
                        Dim dc As DockControl = g.Members(i)
                        If Persisted(dc) Then
                            sb.AppendFormat(CultureInfo.InvariantCulture, "window guid={0} open={1} state={2} side={3} group={4} index={5} weight={6} selected={7}{8}",
                                dc.Guid, YesNo(dc.Opened), If(g.Collapsed, "collapsed", "docked"), c.Dock, groupIndex, i, weight, YesNo(dc Is g.Selected), vbLf)
                        End If
                    Next
                    groupIndex += 1
                Next
            Next
            For Each g As ControlLayoutSystem In _floats
                For Each dc As DockControl In g.Members
                    If Persisted(dc) Then
                        Dim b As Rectangle = g.Floating.Bounds
                        sb.AppendFormat(CultureInfo.InvariantCulture, "window guid={0} open={1} state=floating side={2} bounds={3},{4},{5},{6}{7}",
                            dc.Guid, YesNo(dc.Opened), dc.DockEdge, b.X, b.Y, b.Width, b.Height, vbLf)
                    End If
                Next
            Next
            Return sb.ToString()
        End Function

        Private Shared Function Persisted(ByVal dc As DockControl) As Boolean
            Return dc.PersistState AndAlso Not dc.IsTabbedDocument
        End Function

        Private Shared Function YesNo(ByVal value As Boolean) As String
            Return If(value, "yes", "no")
        End Function

        ''' <summary>Places the panes named in a GetLayout text; other panes and documents stay as they are.</summary>
        Public Sub SetLayout(ByVal layout As String)
            If String.IsNullOrEmpty(layout) OrElse _form Is Nothing Then Return
            HidePopup()
            Dim entries As New List(Of KeyValuePair(Of DockControl, Dictionary(Of String, String)))
            For Each line As String In layout.Split({vbCr(0), vbLf(0)}, StringSplitOptions.RemoveEmptyEntries)
                Dim parts As String() = line.Trim().Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                If parts.Length = 0 Then Continue For
                Dim v As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each p As String In parts.Skip(1)
                    Dim k As Integer = p.IndexOf("="c)
                    If k > 0 Then v(p.Substring(0, k)) = p.Substring(k + 1)
                Next
                Dim id As Guid
                If parts(0) = "container" Then
                    GetContainer(SideValue(v)).Extent = Math.Max(40, NumberValue(v, "size"))
                ElseIf parts(0) = "window" AndAlso v.ContainsKey("guid") AndAlso Guid.TryParse(v("guid"), id) Then
                    Dim dc As DockControl = _controls.Find(Function(c) c.Guid = id AndAlso Not c.IsTabbedDocument)
                    If dc IsNot Nothing Then entries.Add(New KeyValuePair(Of DockControl, Dictionary(Of String, String))(dc, v))
                End If
            Next
            For Each entry In entries
                RemoveMember(entry.Key)
            Next
            Dim groups As New Dictionary(Of String, ControlLayoutSystem)
            For Each entry In entries.OrderBy(Function(x) SideValue(x.Value)).ThenBy(Function(x) NumberValue(x.Value, "group")).ThenBy(Function(x) NumberValue(x.Value, "index"))
                Dim dc As DockControl = entry.Key, v As Dictionary(Of String, String) = entry.Value
                dc.Opened = TextValue(v, "open") = "yes"
                dc.DockEdge = SideValue(v)
                dc.DockGroup = Nothing
                If TextValue(v, "state") = "floating" Then
                    Dim b As String() = TextValue(v, "bounds").Split(","c)
                    If b.Length = 4 Then
                        dc.FloatLocation = New Point(NumberOf(b(0)), NumberOf(b(1)))
                        dc.FloatSize = New Size(Math.Max(80, NumberOf(b(2))), Math.Max(60, NumberOf(b(3))))
                    End If
                    MoveToFloat(dc)
                Else
                    Dim key As String = dc.DockEdge.ToString() & "/" & NumberValue(v, "group")
                    Dim g As ControlLayoutSystem = Nothing
                    If Not groups.TryGetValue(key, g) Then
                        g = NewGroupAt(dc.DockEdge)
                        g.Collapsed = TextValue(v, "state") = "collapsed"
                        Dim weight As Integer = Math.Max(20, NumberValue(v, "weight"))
                        g.Weight = New Size(weight, weight)
                        groups(key) = g
                    End If
                    Dim selected As DockControl = g.Selected
                    Join(dc, g)
                    If TextValue(v, "selected") <> "yes" AndAlso selected IsNot Nothing Then g.Selected = selected
                End If
            Next
            RefreshLayout()
        End Sub

        Private Shared Function TextValue(ByVal v As Dictionary(Of String, String), ByVal key As String) As String
            Dim s As String = Nothing
            Return If(v.TryGetValue(key, s), s.ToLowerInvariant(), "")
        End Function

        Private Shared Function NumberOf(ByVal s As String) As Integer
            Dim n As Integer
            Integer.TryParse(s, NumberStyles.Integer, CultureInfo.InvariantCulture, n)
            Return n
        End Function

        Private Shared Function NumberValue(ByVal v As Dictionary(Of String, String), ByVal key As String) As Integer
            Return NumberOf(TextValue(v, key))
        End Function

        Private Shared Function SideValue(ByVal v As Dictionary(Of String, String)) As DockStyle
            Dim side As DockStyle
            If [Enum].TryParse(TextValue(v, "side"), True, side) AndAlso side >= DockStyle.Top AndAlso side <= DockStyle.Right Then Return side
            Return DockStyle.Right
        End Function

#End Region

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then _popupTimer.Dispose()
            MyBase.Dispose(disposing)
        End Sub

    End Class

End Namespace
