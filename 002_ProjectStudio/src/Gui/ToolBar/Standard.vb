' Drives the IDE's standard toolbar, which registers itself in ToolBars.Items when built and
' exposes its enabled, visible and name state through the inner tbrStandard bar. Refresh works out
' button states from compile and debug status, the open solution, the licence type and the active
' editor. It calls RefreshEditing first and SetConfigurationItems last. Button handlers pass each
' click to the matching Buttons action. The configuration combo lists the solution's
' configurations plus a final "Configuration Manager..." entry that opens the manager instead of
' becoming the selection.
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework


Namespace Gui.ToolBar
''' <summary>
''' The standard toolbar
''' </summary>
Public Class Standard
    Inherits ProjectStudio.Gui.Controls.IdeToolBar

#Region " Constructor "

    ''' <summary>
    ''' InitialiseForm works on tbrStandard and cboConfiguration, so it must run after
    ''' InitializeComponent.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Me.tbrStandard.DockLine = 1

        ' Licence-based visibility is applied once here; SetLicenceItems is overridable and can be
        ' called again if the licence changes.
        Me.SetLicenceItems()

        ' The handlers are attached to the inner ComboBox rather than the toolbar item, so both
        ' receive that ComboBox as sender and cast it.
        AddHandler Me.cboConfiguration.ComboBox.SelectedIndexChanged, New EventHandler(AddressOf cboConfiguration_SelectedIndexChanged)
        AddHandler Me.cboConfiguration.ComboBox.DropDown, New EventHandler(AddressOf cboConfiguration_DropDown)

        ' Each construction adds another entry to the shared ToolBars.Items collection.
        ToolBars.Items.Add(Me)
    End Sub

#End Region

#Region " IToolBar Implementation "

    ''' <summary>
    ''' Specifies whether the control is enabled
    ''' </summary>
    Public Shadows Property Enabled() As Boolean
        Get
            ' Because this property is Shadows, only callers using a Standard reference reach
            ' tbrStandard; a base-class reference reads and sets the base Enabled instead.
            Return Me.tbrStandard.Enabled
        End Get
        Set(ByVal Value As Boolean)
            Me.tbrStandard.Enabled = Value
        End Set
    End Property

    ''' <summary>
    ''' The toolbar
    ''' </summary>
    ReadOnly Property ToolBar() As TD.SandBar.ToolBar
        Get
            Return Me.tbrStandard
        End Get
    End Property

    ''' <summary>
    ''' Specifies whether the toolbar is visible
    ''' </summary>
    Overrides Property Display() As Boolean
        Get
            Return Me.tbrStandard.Visible
        End Get
        Set(ByVal Value As Boolean)
            Me.tbrStandard.Visible = Value
        End Set
    End Property

    ''' <summary>
    ''' The name of the toolbar
    ''' </summary>
    Overrides Property ToolBarName() As String
        Get
            Return Me.tbrStandard.Text
        End Get
        Set(ByVal Value As String)
            Me.tbrStandard.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets the items that are only available to each licence.
    ''' </summary>
    Overrides Sub SetLicenceItems()
        ' Only Express and Professional are handled; any other environment type leaves the three
        ' buttons' visibility as it was.
        Select Case Licence.EnvironmentType
            Case Licence.EnvironmentTypes.Express
                Me.btiNewSolution.Visible = False
                Me.btiSolutionExplorer.Visible = False
                Me.btiProperties.Visible = False
            Case Licence.EnvironmentTypes.Professional
                Me.btiNewSolution.Visible = True
                Me.btiSolutionExplorer.Visible = True
                Me.btiProperties.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Refreshes the item's image
    ''' </summary>
    Overrides Sub Refresh()
        ' The default is True, so Add New Item stays enabled when no solution is open or the
        ' solution explorer does not exist.
        Dim enableProjectButtons As Boolean = True
        RefreshEditing()

        Dim canDebug, isDesigning, isDebuggingBreak As Boolean
        Dim isCompiling As Boolean = CompileAndDebug.IsCompiling
        Dim isDebugging As Boolean = CompileAndDebug.IsDebugging
        Dim isStepping As Boolean

        ' State comes from the debugger while debugging, or from the compiler while compiling. If
        ' the compiler reports it is debugging, the state is treated as debugging, not compiling.
        ' For example, IsCompiling True with Compiler.IsDebugging True gives isDebugging True and
        ' isCompiling False. isStepping stays False on that path, so the step buttons stay
        ' disabled.
        If isDebugging AndAlso (Not CompileAndDebug.Debugger Is Nothing) Then
            canDebug = CompileAndDebug.Debugger.CanDebug
            isStepping = CompileAndDebug.Debugger.IsStepping
        ElseIf isCompiling AndAlso (Not CompileAndDebug.Compiler Is Nothing) Then
            canDebug = CompileAndDebug.Compiler.IsDebugging

            If canDebug Then
                isDebugging = True
                isCompiling = False
            End If
        End If

        ' The tooltip matches btiNewSolution_Activate, which adds a project when a solution is
        ' open and creates a new solution otherwise.
        Me.btiNewSolution.ToolTipText = "New Project"
        If Not Manager.Solution.IsOpen Then Me.btiNewSolution.ToolTipText = "New Solution"

        If Manager.Solution.IsOpen Then
            If Not DockableWindows.SolutionExplorer Is Nothing Then
                ' Project-level buttons need a project resolved from the solution explorer's node.
                If Not DockableWindows.SolutionExplorer.GetProjectFromNode Is Nothing Then
                    enableProjectButtons = True
                Else
                    enableProjectButtons = False
                End If
            End If
        End If

        Me.btiAddNewItem.Enabled = enableProjectButtons

        Me.btiStartDebugging.ToolTipText = "Start Debugging"
        If isDebugging Then
            Me.btiStartDebugging.ToolTipText = "Continue"
        End If

        ' Start is disabled by default. It is enabled when idle and a build is possible, or while
        ' debugging and stepping, where it acts as "Continue".
        Me.btiStartDebugging.Enabled = False

        If isCompiling = False And isDebugging = False Then
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional Then

                If Manager.Solution.IsOpen Then
                    ' With an open solution, Professional checks whether the startup project can
                    ' be built; otherwise the parameterless CanBuildApplication decides.
                    Me.btiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication(Manager.Solution.Properties.StartupProjectRef)
                Else
                    Me.btiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication
                End If

            Else

                Me.btiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication

            End If
        ElseIf isStepping Then
            Me.btiStartDebugging.Enabled = True
        End If

        ' The configuration list is rebuilt on every refresh, so a newly added or renamed
        ' configuration appears here.
        Me.SetConfigurationItems()

        Me.btiBreakAll.Enabled = False
        ' Stop needs an active debug session and no compile in progress.
        Me.btiStopDebugging.Enabled = (isDebugging Or isDebuggingBreak) And (isCompiling = False)
        ' Step Over and Step Out copy Step Into's result: debugging, debuggable and currently
        ' stepping.
        Me.btiStepInto.Enabled = isDebugging And canDebug And isStepping
        Me.btiStepOver.Enabled = Me.btiStepInto.Enabled
        Me.btiStepOut.Enabled = Me.btiStepInto.Enabled
    End Sub

    ''' <summary>
    ''' Refreshes the editing items in the toolbar
    ''' </summary>
    Overrides Sub RefreshEditing()
        ' The tooltip defaults to the generic text and is replaced by the active file's relative
        ' path. For example, "src\Main.vb" gives "Save src\Main.vb".
        Me.btiSaveFile.ToolTipText = "Save Selected Items"
        Me.btiSaveFile.Enabled = TabbedDocuments.IsActiveEditor

        If Me.btiSaveFile.Enabled = True Then
            Me.btiSaveFile.ToolTipText = String.Format(Globalization.CultureInfo.CurrentCulture, "Save {0}", TabbedDocuments.ActiveEditor.File.RelativePath)
        End If

        ' Express enables Save All when any tab is open, while Professional enables it only when a
        ' solution is open.
        Select Case Licence.EnvironmentType
            Case Licence.EnvironmentTypes.Express
                Me.btiSaveAll.Enabled = TabbedDocuments.Count > 0
            Case Licence.EnvironmentTypes.Professional
                Me.btiSaveAll.Enabled = Manager.Solution.IsOpen
        End Select

        ' Needs an active editor that is not read-only. Copy is disabled for read-only editors
        ' too. AndAlso keeps ActiveEditor from being read when there is no active editor, and the
        ' lines below depend on that short-circuit.
        Dim enableGroup As Boolean = (TabbedDocuments.IsActiveEditor AndAlso Not TabbedDocuments.ActiveEditor.ReadOnly) = True
        Me.btiCut.Enabled = enableGroup
        Me.btiCopy.Enabled = enableGroup
        Me.btiPaste.Enabled = enableGroup AndAlso TabbedDocuments.ActiveEditor.CanPaste

        Me.btiComment.Enabled = enableGroup AndAlso TabbedDocuments.ActiveEditor.CanComment
        ' Uncomment has no check of its own and follows Comment's enabled state.
        Me.btiUncomment.Enabled = Me.btiComment.Enabled

        Me.btiUndo.Enabled = enableGroup AndAlso TabbedDocuments.ActiveEditor.CanUndo
        Me.btiRedo.Enabled = enableGroup AndAlso TabbedDocuments.ActiveEditor.CanRedo

    End Sub

#End Region

#Region " Button Handlers "

    Private Sub btiNewSolution_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiNewSolution.Activate
        If Manager.Solution.IsOpen Then
            Buttons.AddNewProject()
        Else
            Buttons.NewSolution()
        End If
    End Sub

    Private Sub btiOpenFile_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiOpenFile.Activate
        Buttons.OpenFile()
    End Sub

    Private Sub btiAddNewItem_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiAddNewItem.Activate
        Buttons.AddNewItem()
    End Sub

    Private Sub btiSaveFile_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiSaveFile.Activate
        Buttons.SaveFile()
    End Sub

    Private Sub btiSaveAll_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiSaveAll.Activate
        Buttons.SaveAll()
    End Sub

    Private Sub btiCut_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiCut.Activate
        ' The guard keeps Cut, Copy and Paste from reaching ActiveEditor when no editor is active.
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Cut()
    End Sub

    Private Sub btiCopy_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiCopy.Activate
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Copy()
    End Sub

    Private Sub btiPaste_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiPaste.Activate
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Paste()
    End Sub

    Private Sub btiFind_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiFind.Activate
        Buttons.ActivateFind()
    End Sub

    Private Sub btiComment_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiComment.Activate
        Buttons.Comment()
    End Sub

    Private Sub btiUnComment_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiUnComment.Activate
        Buttons.Uncomment()
    End Sub

    Private Sub btiUndo_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiUndo.Activate
        Buttons.Undo()
    End Sub

    Private Sub btiRedo_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiRedo.Activate
        Buttons.Redo()
    End Sub

    Private Sub btiStartDebugging_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiStartDebugging.Activate
        Buttons.StartDebugging()
    End Sub

    Private Sub btiBreakAll_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiBreakAll.Activate
        Buttons.DebugBreak()
    End Sub

    Private Sub btiStopDebugging_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiStopDebugging.Activate
        Buttons.DebugStop()
    End Sub

    Private Sub btiStepInto_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiStepInto.Activate
        Buttons.DebugStepInto()
    End Sub

    Private Sub btiStepOver_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiStepOver.Activate
        Buttons.DebugStepOver()
    End Sub

    Private Sub btiStepOut_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiStepOut.Activate
        Buttons.DebugStepOut()
    End Sub

    Private Sub btiSolutionExplorer_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiSolutionExplorer.Activate
        Buttons.ActivateSolutionExplorerWindow()
    End Sub

    Private Sub btiProperties_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiProperties.Activate
        Buttons.ActivatePropertiesWindow()
    End Sub

    Private Sub btiObjectBrowser_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiObjectBrowser.Activate
        Buttons.ActivateObjectBrowser()
    End Sub

#End Region

#Region " Solution Configuration Button "

    ''' <summary>
    ''' Widens the drop-down list to fit its longest item, never going below the combo's own width.
    ''' When items exceed MaxDropDownItems, the scroll bar width is added to each measured width. A
    ''' growth is capped at 400. For example, a width of 120 and an item measuring 250 with a
    ''' 17-pixel scroll bar gives 267, while an item measuring 450 gives 400.
    ''' </summary>
    Public Sub cboConfiguration_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)

        Dim width As Integer = cbo.Width
        Dim vertScrollBarWidth As Integer = 0
        Dim font As System.Drawing.Font = cbo.Font
        ' The Graphics object is created only for text measurement and is disposed after the loop.
        Dim g As System.Drawing.Graphics = cbo.CreateGraphics

        ' Checking for a vertical scroll bar
        If cbo.Items.Count > cbo.MaxDropDownItems Then
            vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
        End If

        ' iterate through items in combobox, testing if/how widely each item exceeds
        ' current max width of combobox
        For Each s As String In cbo.Items
            Dim newWidth As Integer = CType(g.MeasureString(s.ToString, font).Width + vertScrollBarWidth, Integer)
            If width < newWidth Then
                ' save new width
                width = CType(System.Math.Min(400, newWidth), Integer)
            End If
        Next
        g.Dispose()

        ' set the width of the dropdown list.
        cbo.DropDownWidth = width

    End Sub

    Public Sub cboConfiguration_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)

        ' The last item is the "Configuration Manager..." entry. Choosing it puts the selection
        ' back on the active configuration, then opens the configuration manager.
        If cbo.SelectedIndex = cbo.Items.Count - 1 Then
            ' Setting SelectedItem raises SelectedIndexChanged again, and that second pass goes
            ' through the Else branch with the active configuration's name.
            cbo.SelectedItem = Manager.Solution.Properties.ActiveConfig

            Buttons.ConfigurationManager()
        Else
            ' The selected name becomes the solution's active configuration, and the property grid
            ' is redrawn to show values for that configuration.
            Manager.Solution.Properties.SetActiveConfig = CType(cbo.SelectedItem, String)

            If Not DockableWindows.Properties Is Nothing Then
                DockableWindows.Properties.PropertyGrid.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets SetConfigurationItems re-invoke itself on the combo's UI thread.
    ''' </summary>
    Private Delegate Sub SetConfigurationItemsHandler()

    ''' <summary>
    ''' Sets the combo box of available solution configurations.
    ''' </summary>
    Public Sub SetConfigurationItems()
        ' When called from another thread, the method runs itself synchronously through Invoke,
        ' and the UI-thread branch does the work.
        If Me.cboConfiguration.ComboBox.InvokeRequired Then
            Dim method As New SetConfigurationItemsHandler(AddressOf SetConfigurationItems)
            Me.cboConfiguration.ComboBox.Invoke(method)
        Else
            ' A disposed combo is left alone, so a late refresh during shutdown does nothing.
            If Me.cboConfiguration.ComboBox.IsDisposed Then Exit Sub

            ' BeginUpdate and EndUpdate stop repainting while the list is cleared and refilled.
            Me.cboConfiguration.ComboBox.BeginUpdate()

            Me.cboConfiguration.ComboBox.Items.Clear()

            If Manager.Solution.IsOpen Then
                For Each configFound As SolutionConfiguration In Manager.Solution.Configurations
                    Me.cboConfiguration.ComboBox.Items.Add(configFound.Name)
                Next

                ' This entry is always added last, and cboConfiguration_SelectedIndexChanged
                ' depends on that position to detect it.
                Me.cboConfiguration.ComboBox.Items.Add("Configuration Manager...")

                ' A count above 1 means at least one real configuration exists besides the manager
                ' entry.
                If Me.cboConfiguration.ComboBox.Items.Count > 1 Then
                    Me.cboConfiguration.ComboBox.SelectedItem = Manager.Solution.Properties.ActiveConfig
                End If
            End If

            Me.cboConfiguration.ComboBox.EndUpdate()

            ' The combo is shown only for Professional, and enabled only when no build is running
            ' and at least one configuration is listed.
            Me.cboConfiguration.Visible = (Licence.EnvironmentType = Licence.EnvironmentTypes.Professional)
            Me.cboConfiguration.Enabled = (CompileAndDebug.IsBuilding = False AndAlso Me.cboConfiguration.ComboBox.Items.Count > 1)
        End If
    End Sub

#End Region

End Class
End Namespace
