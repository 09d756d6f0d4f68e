' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. A DockControl hosts its content as its first child; the
' manager moves it between tab groups, floating windows and the auto-hide pop-up.

Namespace TD.SandDock

    Public Class DockControl
        Inherits Control

        Friend Manager As SandDockManager
        ''' <summary>The tab group this control belongs to, open or not.</summary>
        Friend Group As ControlLayoutSystem
        Friend Opened As Boolean
        ''' <summary>Where a floating control goes back to.</summary>
        Friend DockGroup As ControlLayoutSystem
        Friend DockEdge As DockStyle = DockStyle.Right
        Friend FloatLocation As Point?
        Friend FloatSize As New Size(250, 400)
        Private _tabText As String
        Private _tabImage As Image
        Private _allowTop, _allowBottom, _allowLeft, _allowRight As Boolean

        Public Sub New()
            _allowTop = True
            _allowBottom = True
            _allowLeft = True
            _allowRight = True
        End Sub

        Public Property Guid As Guid = System.Guid.NewGuid()
        Public Property PersistState As Boolean = True
        Public Property CloseAction As DockControlCloseAction
        Public Property ToolTipText As String = ""
        Public Property AllowDockCenter As Boolean
        Public Property BorderStyle As Rendering.BorderStyle

        Public Property TabText As String
            Get
                Return If(String.IsNullOrEmpty(_tabText), Text, _tabText)
            End Get
            Set(ByVal value As String)
                _tabText = value
                Manager?.Repaint(Me)
            End Set
        End Property

        Public Property TabImage As Image
            Get
                Return _tabImage
            End Get
            Set(ByVal value As Image)
                _tabImage = value
                Manager?.Repaint(Me)
            End Set
        End Property

        ''' <summary>Size of the window the control floats in; resizes that window while floating.</summary>
        Public Property FloatingSize As Size
            Get
                Return FloatSize
            End Get
            Set(ByVal value As Size)
                FloatSize = value
                If Opened AndAlso IsFloating Then Group.Floating.Size = value
            End Set
        End Property

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return Opened
            End Get
        End Property

        Public ReadOnly Property IsFloating As Boolean
            Get
                Return Group IsNot Nothing AndAlso Group.Floating IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsTabbedDocument As Boolean
            Get
                Return TypeOf Me Is TabbedDocument
            End Get
        End Property

        Public ReadOnly Property AllowCollapse As Boolean
            Get
                Return Not IsTabbedDocument
            End Get
        End Property

        ''' <summary>The open tab group showing this control.</summary>
        Public ReadOnly Property LayoutSystem As ControlLayoutSystem
            Get
                Return If(Opened, Group, Nothing)
            End Get
        End Property

        ''' <summary>Auto hide: the control's tab group shrinks to tabs on its container's edge.</summary>
        Public Property Collapsed As Boolean
            Get
                Return Group IsNot Nothing AndAlso Group.Collapsed
            End Get
            Set(ByVal value As Boolean)
                Manager?.Run(Sub() Manager.SetCollapsed(Me, value))
            End Set
        End Property

#Region "Docking permissions"

        Public Property AllowDockTop As Boolean
            Get
                Return _allowTop
            End Get
            Set(ByVal value As Boolean)
                SetDockingAllowed(_allowTop, value)
            End Set
        End Property

        Public Property AllowDockBottom As Boolean
            Get
                Return _allowBottom
            End Get
            Set(ByVal value As Boolean)
                SetDockingAllowed(_allowBottom, value)
            End Set
        End Property

        Public Property AllowDockLeft As Boolean
            Get
                Return _allowLeft
            End Get
            Set(ByVal value As Boolean)
                SetDockingAllowed(_allowLeft, value)
            End Set
        End Property

        Public Property AllowDockRight As Boolean
            Get
                Return _allowRight
            End Get
            Set(ByVal value As Boolean)
                SetDockingAllowed(_allowRight, value)
            End Set
        End Property

        Friend ReadOnly Property CanDock As Boolean
            Get
                Return _allowTop OrElse _allowBottom OrElse _allowLeft OrElse _allowRight
            End Get
        End Property

        ''' <summary>A floating window that may dock nowhere goes back to its dock once it may.</summary>
        Private Sub SetDockingAllowed(ByRef allowSide As Boolean, ByVal value As Boolean)
            Dim could As Boolean = CanDock
            allowSide = value
            If Not could AndAlso CanDock AndAlso Opened AndAlso IsFloating Then
                Manager?.Run(Sub() Manager.Show(Me, WindowOpenMethod.OnScreenActivate, Placement.Docked))
            End If
        End Sub

#End Region

#Region "Opening and closing"

        ''' <summary>Shows the control where it was last (documents: in the active tab group).</summary>
        Public Sub Open(ByVal method As WindowOpenMethod)
            Manager?.Run(Sub() Manager.Show(Me, method, Placement.Restore))
        End Sub

        Public Sub OpenDocked(ByVal location As ContainerDockLocation, ByVal method As WindowOpenMethod)
            Manager?.Run(Sub() Manager.Show(Me, method, Placement.Docked))
        End Sub

        Public Sub OpenFloating(ByVal method As WindowOpenMethod)
            Manager?.Run(Sub() Manager.Show(Me, method, Placement.Floating))
        End Sub

        Public Sub Activate()
            Manager?.Run(Sub() Manager.ActivateControl(Me))
        End Sub

        ''' <summary>Raises DockControlClosing, then hides the control or, with CloseAction Dispose, disposes it.</summary>
        Public Sub Close()
            Manager?.Run(Sub() Manager.CloseControl(Me))
        End Sub

        ''' <summary>Moves the control into a new tab group to the right of or below its own.</summary>
        Public Sub Split(ByVal side As DockSide)
            Manager?.Run(Sub() Manager.SplitControl(Me, side))
        End Sub

#End Region

#Region "Control overrides"

        Protected Overrides Sub OnControlAdded(ByVal e As ControlEventArgs)
            MyBase.OnControlAdded(e)
            If Controls.Count = 1 Then e.Control.Dock = DockStyle.Fill
        End Sub

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            MyBase.OnEnter(e)
            If Opened Then Manager?.SetActive(Me)
        End Sub

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            MyBase.OnTextChanged(e)
            Manager?.Repaint(Me)
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            Manager?.Repaint(Me)
        End Sub

        ''' <summary>Disposing takes the control out of the docking system (on the UI thread).</summary>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Dim owner As SandDockManager = Manager
            If disposing AndAlso owner IsNot Nothing Then
                If owner.OffThread Then
                    owner.DocumentContainer.Invoke(New Action(AddressOf Dispose))
                    Return
                End If
                Manager = Nothing
                owner.Unregister(Me)
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

    End Class

    ''' <summary>A tool pane; the designer places it in a DockContainer's layout.</summary>
    Public Class DockableWindow
        Inherits DockControl
    End Class

    ''' <summary>A document tab in the manager's document area.</summary>
    Public Class TabbedDocument
        Inherits DockControl

        Public Sub New(ByVal manager As SandDockManager, ByVal content As Control, ByVal text As String)
            Controls.Add(content)
            Me.Text = text
            manager.Register(Me)
        End Sub
    End Class

End Namespace
