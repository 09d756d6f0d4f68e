' A small stand-in for TD.SandDock (docking panes and tabbed documents), written from this project's
' callers, with only the members they use. This file holds the enums and event arguments.

Namespace TD.SandDock

    ''' <summary>OnScreen shows a window without focusing it; the others also activate it.</summary>
    Public Enum WindowOpenMethod
        OnScreen = 0
        OnScreenActivate = 2
        FocusIfOpen = 3
    End Enum

    Public Enum ContainerDockLocation
        Center
    End Enum

    Public Enum DockControlCloseAction
        HideOnly
        Dispose
    End Enum

    ''' <summary>Where Split puts the new tab group.</summary>
    Public Enum DockSide
        Right
        Bottom
    End Enum

    Public Enum DockingManager
        Standard
        Whidbey
    End Enum

    Public Enum DockingHints
        RubberBand
        TranslucentFill
    End Enum

    Public Enum DocumentOverflowMode
        Tab
    End Enum

    Public Class DockControlEventArgs
        Inherits EventArgs

        Public Sub New(ByVal dockControl As DockControl)
            Me.DockControl = dockControl
        End Sub

        Public ReadOnly Property DockControl As DockControl
    End Class

    Public Class DockControlClosingEventArgs
        Inherits DockControlEventArgs

        Public Sub New(ByVal dockControl As DockControl)
            MyBase.New(dockControl)
        End Sub

        Public Property Cancel As Boolean
    End Class

    ''' <summary>Position is relative to the DockControl.</summary>
    Public Class ShowControlContextMenuEventArgs
        Inherits DockControlEventArgs

        Public Sub New(ByVal dockControl As DockControl, ByVal position As Point)
            MyBase.New(dockControl)
            Me.Position = position
        End Sub

        Public ReadOnly Property Position As Point
    End Class

    ''' <summary>Position is relative to Control, the tab strip whose list button was pressed.</summary>
    Public Class ActiveFilesListEventArgs
        Inherits EventArgs

        Public Sub New(ByVal windows As DockControl(), ByVal control As Control, ByVal position As Point)
            Me.Windows = windows
            Me.Control = control
            Me.Position = position
        End Sub

        Public ReadOnly Property Windows As DockControl()
        Public ReadOnly Property Control As Control
        Public ReadOnly Property Position As Point
    End Class

End Namespace
