' Finds, opens, hides, floats and re-docks the IDE's tool windows held by
' Environment.DockingManager, and hands out the user control each one hosts. Every lookup walks
' DockingManager.GetDockControls(), skips tabbed documents, and matches a window by comparing its
' Tag text to a name without regard to case, so the BuiltInWindows member names double as those
' Tag strings. The enum overloads turn a member into its name and forward to the string overloads,
' and the typed accessors cast whatever WindowControl returns. Environment.DockingManager and
' Environment.ActiveDockControl are shared state read here, so the docking manager must be set
' before any member is called.
Imports System
Imports System.Windows.Forms
Imports TD.SandBar
Imports TD.SandDock

Imports ProjectStudio.Utility
Imports ProjectStudio.ApplicationStartup
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.DockableWindow
Imports ProjectStudio.Framework

Namespace Framework


    ''' <summary>
    ''' Class that represents the dockable windows
    ''' </summary>
    Public NotInheritable Class DockableWindows

      Private Sub New()
      End Sub


      ''' <summary>
      ''' Represents the <see cref="TD.SandDock.DockControl">DockControls</see>
      ''' of the application.
      ''' </summary>
      Public Enum BuiltInWindows
        ''' <summary>
        ''' Each member name is turned into a string with ToString and compared, ignoring case, to a
        ''' dock control's Tag, so renaming a member stops its window from being found unless the
        ''' Tag changes with it.
        ''' </summary>
        SolutionExplorer
        Properties
        Output
        TaskList
        ToolBox
        Locals
        FindAndReplace
        DocumentTokens
      End Enum


      ' ----------------
      ' - Event Defs -
      ' ----------------

      Public Delegate Sub ActivateHandler(ByVal windowName As String)


      ' ------------------
      ' - Public shared -
      ' ------------------

      Public Shared ReadOnly Property IsActiveDockableWindow() As Boolean
        Get
          ' True only when the control that Environment tracks as active is a SandDock
          ' DockableWindow; a TabbedDocument or Nothing gives False.
          Return (TypeOf Environment.ActiveDockControl Is TD.SandDock.DockableWindow)
        End Get
      End Property

      Public Shared ReadOnly Property IsActiveTabbedDocument() As Boolean
        Get
          ' And does not short-circuit, so both sides are always evaluated and DockingManager must
          ' be set even when the active control is not a TabbedDocument; the tracked control and
          ' the manager's own active document must both point to a document.
          Return _
            (TypeOf Environment.ActiveDockControl Is TabbedDocument) And _
            (Not (Environment.DockingManager.ActiveTabbedDocument Is Nothing))
        End Get
      End Property

      Public Shared ReadOnly Property ActiveWindow() As DockControl
        Get
          ' Gives a tool window or Nothing, never a tabbed document.
          If (IsActiveDockableWindow) Then Return Environment.ActiveDockControl
          Return Nothing
        End Get
      End Property


      ' ----------
      ' - Method -
      ' ----------

      Public Shared Sub Activate(ByVal builtInWindow As BuiltInWindows)
        ' For example BuiltInWindows.Output becomes "Output", which the string overload matches
        ' against Tag text.
        Dim window As String = builtInWindow.ToString()

        Activate(window)
      End Sub

      Public Shared Sub Activate()
        If IsActiveDockableWindow Then
          ' FocusIfOpen brings the currently active tool window to the front again.
          ActiveWindow.Open(WindowOpenMethod.FocusIfOpen)
        End If
      End Sub

      Public Shared Sub Activate _
      ( _
        ByVal windowName As String _
      )
        ' ActivateHandler has the same signature as Activate(String), so it can wrap that overload
        ' for Control.Invoke.
        Dim d As ActivateHandler

        ' When called off the UI thread, the call is re-run on the document container's thread
        ' through Control.Invoke, which waits for it to finish; the check is skipped when no
        ' document container exists.
        If (Not (Environment.DockingManager.DocumentContainer Is Nothing)) Then
          If Environment.DockingManager.DocumentContainer.InvokeRequired Then
            d = New ActivateHandler(AddressOf Activate)
            Environment.DockingManager.DocumentContainer.Invoke(d, New Object() {windowName})

            Return
          End If
        End If

        ' The null check runs after marshalling, so a null name passed from a worker thread is
        ' thrown on the UI thread and comes back to the caller through Invoke.
        If (windowName Is Nothing) Then
          Throw New ArgumentNullException("windowName")
        End If

        ' Locate the first environment with the specified window name
        ' and open that window if it exists.
        Dim window As DockControl
        ' Only the first non-document control whose Tag matches is opened; for example "output"
        ' matches a Tag of "Output". If nothing matches, nothing happens and no error is raised.
        ' Every non-document control needs a Tag, because ToString is called on it.
        For Each window In Environment.DockingManager.GetDockControls()
          If (Not window.IsTabbedDocument) Then
            If (window.Tag.ToString().Equals(windowName, StringComparison.CurrentCultureIgnoreCase)) Then
              window.Open(WindowOpenMethod.FocusIfOpen)

              Exit For
            End If
          End If
        Next window
      End Sub

      Public Shared Sub ActivateFind()
        Dim find As ProjectStudio.Gui.DockableWindow.FindAndReplace


        ' The hosted FindAndReplace control is switched to Find mode before the window is shown,
        ' so it opens in that mode; this needs the FindAndReplace window to be registered with the
        ' docking manager.
        find = WindowControl(DockableWindows.BuiltInWindows.FindAndReplace)
        find.FormType = ProjectStudio.Gui.DockableWindow.FindAndReplace.FormTypes.Find

        Activate(DockableWindows.BuiltInWindows.FindAndReplace)
      End Sub

      Public Shared Sub ActivateReplace()
        Dim find As ProjectStudio.Gui.DockableWindow.FindAndReplace


        ' Same as ActivateFind, but selects Replace mode before opening.
        find = WindowControl(DockableWindows.BuiltInWindows.FindAndReplace)
        find.FormType = ProjectStudio.Gui.DockableWindow.FindAndReplace.FormTypes.Replace

        Activate(DockableWindows.BuiltInWindows.FindAndReplace)
      End Sub

      Public Shared Function CanAutoHideAll() As Boolean
        Dim result As Boolean = False
        Dim window As DockControl

        ' The result is True if at least one tool window is open and not collapsed; the loop keeps
        ' going after a hit, which does not change the answer.
        For Each window In Environment.DockingManager.GetDockControls()
          If (Not window.IsTabbedDocument) Then
            If (window.IsOpen And Not window.Collapsed) Then
              result = True
            End If
          End If
        Next

        Return result
      End Function

      Public Shared Sub AutoHideAll()
        Dim window As DockControl

        ' Collapses every tool window, whether open or not; tabbed documents are left alone.
        For Each window In Environment.DockingManager.GetDockControls()
          If (Not window.IsTabbedDocument) Then
            window.Collapsed = True
          End If
        Next
      End Sub

      Public Shared Function Count() As Integer
        Dim numberOfWindows As Integer
        Dim window As DockControl

        ' Counts every registered tool window, whether open, closed or collapsed; tabbed documents
        ' are not counted.
        For Each window In Environment.DockingManager.GetDockControls()
          If (Not window.IsTabbedDocument) Then
            numberOfWindows += 1
          End If
        Next

        Return numberOfWindows
      End Function

      Public Shared Function Exists(ByVal windowName As String) As Boolean
        ' Ignores case like Item; a null name throws ArgumentNullException from Item.
        Return (Not (DockableWindows.Item(windowName) Is Nothing))
      End Function

      Public Shared Function Item(ByVal builtInWindow As BuiltInWindows) As DockControl
        Dim window As String = builtInWindow.ToString()

        Return Item(window)
      End Function

      Public Shared Function Item(ByVal windowName As String) As DockControl
        If (windowName Is Nothing) Then
          Throw New ArgumentNullException("windowName")
        End If

        Dim dockableWindow As DockControl
        For Each dockableWindow In Environment.DockingManager.GetDockControls()
          If (Not dockableWindow.IsTabbedDocument) Then
            ' Returns the first match, so if two tool windows share the same Tag text, the later
            ' one is never returned.
            If (dockableWindow.Tag.ToString().Equals(windowName, StringComparison.CurrentCultureIgnoreCase)) Then
              Return dockableWindow
            End If
          End If
        Next dockableWindow

        Return Nothing
      End Function

      Public Shared Sub Float(ByVal dockableWindow As DockControl)
        If (dockableWindow Is Nothing) Then
          Throw New ArgumentNullException("dockableWindow")
        End If

        ' All five dock positions are turned off before opening, so the window stays floating and
        ' cannot be dragged back into a dock.
        dockableWindow.AllowDockTop = False
        dockableWindow.AllowDockBottom = False
        dockableWindow.AllowDockCenter = False
        dockableWindow.AllowDockLeft = False
        dockableWindow.AllowDockRight = False

        dockableWindow.OpenFloating(WindowOpenMethod.FocusIfOpen)
      End Sub

      Public Shared Sub Dockable(ByVal dockableWindow As DockControl)
        If (dockableWindow Is Nothing) Then
          Throw New ArgumentNullException("dockableWindow")
        End If

        dockableWindow.AllowDockTop = True
        dockableWindow.AllowDockBottom = True
        ' Restores docking on the four edges but keeps the centre disallowed, so a tool window
        ' cannot become a tabbed document; the window is not reopened or moved, and only its
        ' allowed positions change.
        dockableWindow.AllowDockCenter = False
        dockableWindow.AllowDockLeft = True
        dockableWindow.AllowDockRight = True
      End Sub


      ' ------------------------
      ' - Built-in DockWindows -
      ' ------------------------

      Public Shared Function SolutionExplorer() As ProjectStudio.Gui.DockableWindow.SolutionExplorer
        ' WindowControl returns Object; CType passes Nothing through when the window is missing,
        ' and throws InvalidCastException if the window's first child is of a different type.
        Return CType(WindowControl(DockableWindows.BuiltInWindows.SolutionExplorer), ProjectStudio.Gui.DockableWindow.SolutionExplorer)
      End Function

      Public Shared Function Properties() As ProjectStudio.Gui.DockableWindow.Properties
        Return CType(WindowControl(DockableWindows.BuiltInWindows.Properties), ProjectStudio.Gui.DockableWindow.Properties)
      End Function

      Public Shared Function DocumentTokens() As ProjectStudio.Gui.DockableWindow.DocumentTokens
        Return CType(WindowControl(DockableWindows.BuiltInWindows.DocumentTokens), ProjectStudio.Gui.DockableWindow.DocumentTokens)
      End Function

      Public Shared Function Output() As ProjectStudio.Gui.DockableWindow.Output
        Return CType(WindowControl(DockableWindows.BuiltInWindows.Output), ProjectStudio.Gui.DockableWindow.Output)
      End Function

      Public Shared Function TaskList() As ProjectStudio.Gui.DockableWindow.TaskList
        Return CType(WindowControl(DockableWindows.BuiltInWindows.TaskList), ProjectStudio.Gui.DockableWindow.TaskList)
      End Function

      Public Shared Function Locals() As ProjectStudio.Gui.DockableWindow.Locals
        Return CType(WindowControl(DockableWindows.BuiltInWindows.Locals), ProjectStudio.Gui.DockableWindow.Locals)
      End Function

      Public Shared Function FindAndReplace() As ProjectStudio.Gui.DockableWindow.FindAndReplace
        Return CType(WindowControl(DockableWindows.BuiltInWindows.FindAndReplace), ProjectStudio.Gui.DockableWindow.FindAndReplace)
      End Function


      ' -----------------------
      ' - Built-in windowname -
      ' -----------------------

      Private Shared Function WindowControl(ByVal builtInWindow As BuiltInWindows) As Object
        Dim window As String = builtInWindow.ToString()

        Return WindowControl(window)
      End Function

      Private Shared Function WindowControl(ByVal windowName As String) As Object
        If (windowName Is Nothing) Then
          Throw New ArgumentNullException("windowName")
        End If

        ' Any exception during the search, for example from a control without a Tag, is swallowed
        ' and the method returns Nothing.
        Try

          Dim dockableWindow As DockControl
          For Each dockableWindow In Environment.DockingManager.GetDockControls()
            If (Not dockableWindow.IsTabbedDocument) Then
              If (dockableWindow.Tag.ToString().Equals(windowName, StringComparison.CurrentCultureIgnoreCase)) Then
                ' The window's first child control is taken as the hosted tool-window control; a
                ' matching window with no children is passed over and the search goes on to later
                ' controls.
                If (dockableWindow.Controls.Count > 0) Then
                  Return dockableWindow.Controls.Item(0)
                End If
              End If
            End If
          Next dockableWindow

        Catch e As Exception
        End Try

        Return Nothing
      End Function

    End Class
End Namespace
