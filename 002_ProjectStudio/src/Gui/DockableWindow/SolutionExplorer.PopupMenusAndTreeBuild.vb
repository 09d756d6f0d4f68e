' Drives the solution explorer tree's right-click menus and rebuilds the tree from the solution
' model. Each BeforePopup handler runs before its menu opens. It cancels the menu when _allowPopup
' is False, and it enables, hides or retitles items from the build state in CompileAndDebug and
' the cut/copy state in CutCopyPasteTreeNode. The Activate handlers pass the work to Buttons or to
' tree-editing helpers of this class, and most of them act on tvwSolutionExplorer.SelectedNode.
' BuildTree first copies each project's folders into project.CreateFoldersList, then clears the
' tree and rebuilds the solution, project, reference, folder and file nodes.
' BuildSolutionExplorerProjectItems reads that list and empties it again.
Imports System.IO

Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Constants
Imports ProjectStudio.Gui.Controls

Imports TD

Namespace Gui.DockableWindow

Partial Public Class SolutionExplorer
    Inherits System.Windows.Forms.UserControl

#Region "Popup Menu Event Handlers"

#Region "Shared Popup Menu Items"

    ''' <summary>
    ''' One handler serves the Paste item of every menu. It reads the pending cut or copy from
    ''' CutCopyPasteTreeNode and pastes onto the selected node. The type of the node that was cut or
    ''' copied picks the operation: a file is moved or copied as a file, and a folder or project is
    ''' moved or copied as a folder. Any other node type does nothing.
    ''' </summary>
    Private Sub mnuPopupPaste_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFolderPaste.Activate, mbiProjectPaste.Activate, mbiSolutionPaste.Activate, _
    mbiAvailablePaste.Activate

        Select Case CutCopyPasteTreeNode.Node.NodeType
            Case SolutionExplorerTreeNode.NodeTypes.File
                Select Case CutCopyPasteTreeNode.EditStatus
                    Case CutCopyPasteTreeNode.EditStatusTypes.Cut
                        MoveFileNode(CutCopyPasteTreeNode.Node, CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
                    Case CutCopyPasteTreeNode.EditStatusTypes.Copy
                        CopyFileNode(CutCopyPasteTreeNode.Node, CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
                End Select
            Case SolutionExplorerTreeNode.NodeTypes.Folder, SolutionExplorerTreeNode.NodeTypes.Project
                Select Case CutCopyPasteTreeNode.EditStatus
                    Case CutCopyPasteTreeNode.EditStatusTypes.Cut
                        MoveFolderNode(CutCopyPasteTreeNode.Node, CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
                    Case CutCopyPasteTreeNode.EditStatusTypes.Copy
                        CopyFolderNode(CutCopyPasteTreeNode.Node, CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
                End Select
        End Select
        ' Runs whatever the node type or edit status was, so one cut or copy allows only one
        ' paste. The menus enable Paste only while EditStatus is above zero, so after this call
        ' Paste stays disabled until something new is cut or copied.
        CutCopyPasteTreeNode.Clear()

    End Sub

    Private Sub mnuPopupRename_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileRename.Activate, mbiFolderRename.Activate, mbiProjectRename.Activate, _
    mbiSolutionRename.Activate, mbiAvailableRename.Activate

        ' Reset on every rename, so a flag left over from an earlier solution rename does not
        ' carry into the edit of a file, folder or project label.
        _editSolutionNode = False

        Dim node As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
        ' The solution node normally shows the text from GetSolutionNodeSummary (see BuildTree),
        ' not the plain name. The label is swapped to Properties.Name before editing so the user
        ' edits only the name, and the flag records that this edit was the solution node.
        If node.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution Then
            tvwSolutionExplorer.SelectedNode.Text = Manager.Solution.Properties.Name
            _editSolutionNode = True
        End If

        tvwSolutionExplorer.SelectedNode.BeginEdit()

    End Sub

    Private Sub mnuPopupDelete_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileDelete.Activate, mbiFolderDelete.Activate, mbiAvailableDelete.Activate

        ' Delete passes True to ExcludeNode. The exclude and remove handlers below pass False to
        ' the same routine.
        ExcludeNode(True)

    End Sub

    Private Sub mnuPopupProperties_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileProperties.Activate, mbiFolderProperties.Activate, mbiProjectProperties.Activate, _
    mbiSolutionProperties.Activate, mbiAvailableProperties.Activate

        SetPropertyGridFromNode(True)

    End Sub

    Private Sub mnuPopupExpandTree_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionExpandTree.Activate, mbiProjectExpandTree.Activate, _
    mbiFolderExpandTree.Activate

        ExpandTree(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))

    End Sub

    Private Sub mnuPopupCollapseTree_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionCollapseTree.Activate, mbiProjectCollapseTree.Activate, _
    mbiFolderCollapseTree.Activate

        CollapseTree(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))

    End Sub

#End Region 'Shared popup menu items

#Region "File Popup Menu Items"

    ''' <summary>
    ''' Prepares the file node menu. Every edit command is disabled while a build runs, and View
    ''' Designer is always disabled here.
    ''' </summary>
    Private Sub mbrPopupFile_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupFile.BeforePopup

        Dim isBuilding As Boolean = CompileAndDebug.IsBuilding
        Dim selectedFile As Collections.File = Nothing

        Dim selectedNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)

        ' Set before the items are adjusted. When popups are not allowed, the menu is cancelled,
        ' though the item states below are still computed.
        e.Cancel = Not _allowPopup

        mbiFileViewDesigner.Enabled = False
        If selectedNode IsNot Nothing Then
            ' The cast assumes the node's Properties holds a Collections.File or Nothing. If
            ' selectedNode is Nothing, selectedFile stays Nothing and the visibility test below
            ' ends on its first clause.
            selectedFile = CType(selectedNode.Properties, Collections.File)
        End If
        ' Shown only for a selected file that has Standard status (not Available), whose node type
        ' is not Solution, and whose path exists on disk now. Enabled is set separately below, so the
        ' item can be visible yet disabled during a build.
        mbiFileSetAsStartupObject.Visible = selectedFile IsNot Nothing AndAlso selectedFile.Status = Collections.File.StatusType.Standard AndAlso selectedNode.NodeType <> SolutionExplorerTreeNode.NodeTypes.Solution AndAlso System.IO.File.Exists(selectedFile.FilePath)
        mbiFileSetAsStartupObject.Enabled = Not isBuilding
        mbiFileExcludeFromProject.Enabled = Not isBuilding
        mbiFileCut.Enabled = Not isBuilding
        mbiFileCopy.Enabled = Not isBuilding
        mbiFileDelete.Enabled = Not isBuilding
        mbiFileRename.Enabled = Not isBuilding

    End Sub

    Private Sub mbiFileOpen_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileOpen.Activate

        OpenFileFromNode()

    End Sub

    Private Sub mbiFileViewCode_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileViewCode.Activate

        OpenFileFromNode()

    End Sub

    Private Sub mbiFileExcludeFromProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileExcludeFromProject.Activate

        ExcludeNode(False)

    End Sub

    ''' <summary>
    ''' Makes the selected file its project's startup object, then refreshes the tree's startup
    ''' markings through SetStartupProjectAndObjects. Nothing happens for a non-file node or for a
    ''' file with no owning project.
    ''' </summary>
    Private Sub mbiFileSetAsStartupObject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFileSetAsStartupObject.Activate

        Dim node As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
        If node.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
            Dim file As Collections.File = CType(node.Properties, Collections.File)
            If file.Project IsNot Nothing Then
                file.Project.Properties.StartupObject = file
                SetStartupProjectAndObjects()
            End If
        End If
    End Sub

#End Region 'File popup menu items

#Region "Folder Popup Menu Items"

    ''' <summary>
    ''' Prepares the folder node menu. Every item depends on whether a build runs, and Paste also
    ''' needs a pending cut or copy.
    ''' </summary>
    Private Sub mbrPopupFolder_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupFolder.BeforePopup

        Dim isBuilding As Boolean = CompileAndDebug.IsBuilding

        e.Cancel = Not _allowPopup

        mbiFolderExcludeFromProject.Enabled = Not isBuilding
        mbiFolderAdd.Enabled = Not isBuilding
        mbiFolderCut.Enabled = Not isBuilding
        mbiFolderCopy.Enabled = Not isBuilding
        mbiFolderPaste.Enabled = Not isBuilding AndAlso CutCopyPasteTreeNode.EditStatus > 0 'There's something in the Cut/Copy/Paste clipboard
        mbiFolderDelete.Enabled = Not isBuilding
        mbiFolderRename.Enabled = Not isBuilding

    End Sub

    Private Sub mbiFolderAddNewItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFolderAddNewItem.Activate

        Buttons.AddNewItem()

    End Sub

    Private Sub mbiFolderAddExistingItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFolderAddExistingItem.Activate

        Buttons.AddExistingItem()

    End Sub

    Private Sub mbiFolderNewFolder_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFolderNewFolder.Activate

        CreateFolderNode()

    End Sub

    Private Sub mbiFolderExcludeFromProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiFolderExcludeFromProject.Activate

        ExcludeNode(False)

    End Sub

#End Region 'Folder popup menu items

#Region "References Popup Menu Items"

    Private Sub mbrPopupReferences_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupReferences.BeforePopup

    End Sub

    Private Sub mbiReferencesAddReference_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiReferencesAddReference.Activate

    End Sub

#End Region 'References popup menu items

#Region "Project Popup Menu Items"

    ''' <summary>
    ''' Prepares the project node menu. The Build, Rebuild and Clean labels are reset to the generic
    ''' "Application" text on every popup, so a name from an earlier popup never remains. They are
    ''' renamed only when GetProjectFromNode returns a project.
    ''' </summary>
    Private Sub mbrPopupProject_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupProject.BeforePopup

        Dim canBuild As Boolean = CompileAndDebug.CanBuildApplication()
        Dim isBuilding As Boolean = CompileAndDebug.IsBuilding

        e.Cancel = Not _allowPopup

        mbiProjectBuildApplication.Text = "Build Application"
        mbiProjectRebuildApplication.Text = "Rebuild Application"
        mbiProjectCleanApplication.Text = "Clean Application"

        Dim project As Project = GetProjectFromNode()

        If project IsNot Nothing Then
            Dim projectName As String = project.Properties.Name
            mbiProjectBuildApplication.Text = "Build " & projectName
            mbiProjectRebuildApplication.Text = "Rebuild " & projectName
            mbiProjectCleanApplication.Text = "Clean " & projectName
        End If

        ' Build needs both a buildable application and a project from the node. Rebuild and Clean
        ' are enabled only when Build is, and AndAlso skips their CompileAndDebug checks
        ' otherwise. For example, with no project, all three are disabled and
        ' CanRebuildApplication is never called.
        mbiProjectBuildApplication.Enabled = canBuild And project IsNot Nothing
        mbiProjectRebuildApplication.Enabled = mbiProjectBuildApplication.Enabled AndAlso CompileAndDebug.CanRebuildApplication(project)
        mbiProjectCleanApplication.Enabled = mbiProjectBuildApplication.Enabled AndAlso CompileAndDebug.CanCleanApplication(project)

        mbiProjectAdd.Enabled = Not isBuilding
        mbiProjectDebug.Enabled = Not isBuilding
        mbiProjectSetAsStartupProject.Enabled = Not isBuilding
        mbiProjectStartNewInstance.Enabled = Not isBuilding AndAlso CompileAndDebug.CanBuildApplication(project)
        ' Remove and Unload are shown only when Manager.Solution.Created is True. Their Enabled
        ' state is still set below, so while hidden they keep a build-dependent state.
        mbiProjectRemove.Visible = Manager.Solution.Created
        mbiProjectUnloadProject.Visible = mbiProjectRemove.Visible
        mbiProjectRename.Enabled = Not isBuilding
        mbiProjectRemove.Enabled = Not isBuilding
        mbiProjectPaste.Enabled = Not isBuilding AndAlso CutCopyPasteTreeNode.EditStatus > 0
        mbiProjectUnloadProject.Enabled = Not isBuilding

    End Sub

    Private Sub mbiProjectBuildApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectBuildApplication.Activate

        ' Passes BuildItems.ActiveApplication to Buttons.BuildApplication. The project under the
        ' menu only affects this item's label and enabled state.
        Buttons.BuildApplication(CompileAndDebug.BuildItems.ActiveApplication)

    End Sub

    Private Sub mbiProjectRebuildApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectRebuildApplication.Activate

        Buttons.RebuildApplication(CompileAndDebug.BuildItems.ActiveApplication)

    End Sub

    Private Sub mbiProjectCleanApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectCleanApplication.Activate

        Buttons.CleanApplication()

    End Sub

    Private Sub mbiProjectSetAsStartupProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectSetAsStartupProject.Activate

        Buttons.SetAsStartupProject()

    End Sub

    Private Sub mbiProjectAddNewItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectAddNewItem.Activate

        Buttons.AddNewItem()

    End Sub

    Private Sub mbiProjectAddExistingItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectAddExistingItem.Activate

        Buttons.AddExistingItem()

    End Sub

    Private Sub mbiProjectNewFolder_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectNewFolder.Activate

        CreateFolderNode()

    End Sub

    Private Sub mbiProjectRemove_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectRemove.Activate

        ExcludeNode(False)

    End Sub

    Private Sub mbiProjectStartNewInstance_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectStartNewInstance.Activate

        Buttons.StartDebugging()

    End Sub

    Private Sub mbiProjectUnloadProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiProjectUnloadProject.Activate

        UnloadProject()

    End Sub

#End Region 'Project popup menu items

#Region "Solution Popup Menu Items"

    ''' <summary>
    ''' Prepares the solution node menu. Build, Rebuild and Clean use solution-wide checks, not the
    ''' per-project ones.
    ''' </summary>
    Private Sub mbrPopupSolution_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupSolution.BeforePopup

        Dim canBuildSolution As Boolean = CompileAndDebug.CanBuildSolution()
        Dim canBuildApplication As Boolean = CompileAndDebug.CanBuildApplication()
        Dim isBuilding As Boolean = CompileAndDebug.IsBuilding
        Dim project As Project = Nothing

        e.Cancel = Not _allowPopup

        mbiSolutionCloseSolution.Enabled = Not isBuilding

        mbiSolutionBuildSolution.Text = "Build Solution"
        mbiSolutionRebuildSolution.Text = "Rebuild Solution"
        mbiSolutionCleanSolution.Text = "Clean Solution"

        mbiSolutionBuildSolution.Enabled = canBuildSolution
        mbiSolutionRebuildSolution.Enabled = mbiSolutionBuildSolution.Enabled AndAlso CompileAndDebug.CanRebuildSolution()
        mbiSolutionCleanSolution.Enabled = mbiSolutionBuildSolution.Enabled AndAlso CompileAndDebug.CanCleanSolution()

        mbiSolutionAdd.Enabled = Not isBuilding
        mbiSolutionSetStartupProjects.Enabled = Not isBuilding
        ' Paste is always disabled on the solution menu, whatever is on the cut/copy clipboard.
        mbiSolutionPaste.Enabled = False
        mbiSolutionRename.Enabled = Not isBuilding
        ' Rename starts a new group only when the Paste item above it is hidden, so a separator
        ' still divides the menu at that point.
        mbiSolutionRename.BeginGroup = Not mbiSolutionPaste.Visible

    End Sub

    Private Sub mbiSolutionCloseSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionCloseSolution.Activate

        Buttons.CloseSolution()

    End Sub

    Private Sub mbiSolutionBuildSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionBuildSolution.Activate

        Buttons.BuildSolution()

    End Sub

    Private Sub mbiSolutionRebuildSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionRebuildSolution.Activate

        Buttons.RebuildSolution()

    End Sub

    Private Sub mbiSolutionCleanSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionCleanSolution.Activate

        Buttons.CleanSolution()

    End Sub

    Private Sub mbiSolutionAddNewProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionAddNewProject.Activate

        Buttons.AddNewProject()

    End Sub

    Private Sub mbiSolutionAddExistingProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionAddExistingProject.Activate

        Buttons.AddExistingProject()

    End Sub

    Private Sub mbiSolutionAddNewItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionAddNewItem.Activate

        Buttons.AddNewItem()

    End Sub

    Private Sub mbiSolutionAddExistingItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiSolutionAddExistingItem.Activate

        Buttons.AddExistingItem()

    End Sub

#End Region 'Solution popup menu items

#Region "ProjectUnloaded Popup Menu Items"

    Private Sub mbrPopupProjectUnloaded_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupProjectUnloaded.BeforePopup

        e.Cancel = Not _allowPopup

    End Sub

    Private Sub mnuUnloadedReloadProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuUnloadedReloadProject.Activate

        ReloadProject()

    End Sub

    Private Sub mnuUnloadedRemove_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuUnloadedRemove.Activate

        ExcludeNode(False)

    End Sub

#End Region 'ProjectUnloaded popup menu items

#Region "Available Popup Menu Items"

    Private Sub mbrPopupAvailable_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) _
    Handles mbrPopupAvailable.BeforePopup

        e.Cancel = Not _allowPopup

    End Sub

    Private Sub mbiAvailableIncludeInProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mbiAvailableIncludeInProject.Activate

        IncludeNode()

    End Sub

#End Region 'Available popup menu items

#End Region 'Popup menu event handlers

    ''' <summary>
    ''' Validates startup objects for the current Manager.Solution.
    ''' </summary>
    Public Sub ValidateStartupObject()
        ValidateStartupObject(Manager.Solution)
    End Sub

    ''' <summary>
    ''' Gives each project a startup object that exists and has Standard status. A project keeps its
    ''' current startup object if that object passes both checks. Otherwise the first qualifying
    ''' file of that project, in Manager.Files order, replaces it. If no file qualifies, the startup
    ''' object is left as Nothing. Throws ArgumentNullException for a null solution.
    ''' </summary>
    Public Sub ValidateStartupObject(ByVal solution As Solution)
        If solution Is Nothing Then
            Throw New ArgumentNullException("solution")
        Else

            'Ensure that a valid startup object is selected
            For Each project As Project In solution.Projects
                Dim setdefault As Boolean = True
                Dim startupObject As Collections.File = project.Properties.StartupObject
                If startupObject IsNot Nothing Then
                    ' Both checks must pass for the object to be kept. For example, a startup file
                    ' whose status is Available is replaced even though it exists on disk.
                    If startupObject.Exists AndAlso startupObject.Status = Collections.File.StatusType.Standard Then
                        setdefault = False
                    End If
                End If

                If setdefault Then
                    ' Cleared first, so a project with no qualifying file ends with Nothing
                    ' instead of an invalid object.
                    project.Properties.StartupObject = Nothing
                    For Each projectFile As Collections.File In Manager.Files
                        If projectFile.Project IsNot Nothing Then
                            ' Ownership is tested here with Project.Equals, while the tree build
                            ' matches files to projects by Guid.
                            If projectFile.Project.Equals(project) Then
                                If projectFile.Exists AndAlso projectFile.Status = Collections.File.StatusType.Standard Then
                                    project.Properties.StartupObject = projectFile
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Validates the startup project for the current Manager.Solution.
    ''' </summary>
    Public Sub ValidateStartupProject()
        ValidateStartupProject(Manager.Solution)
    End Sub

    ''' <summary>
    ''' Replaces a startup project reference that is Nothing or points to an unloaded project with
    ''' the first loaded project, in solution.Projects order. A valid reference is left alone. If no
    ''' project is loaded, the reference stays Nothing. Throws ArgumentNullException for a null
    ''' solution.
    ''' </summary>
    Public Sub ValidateStartupProject(ByVal solution As Solution)
        If solution Is Nothing Then
            Throw New ArgumentNullException("solution")
        ElseIf solution.Properties.StartupProjectRef Is Nothing OrElse solution.Properties.StartupProjectRef.Loaded = False Then
            'Startup project reference is invalid.  Set a new default.
            solution.Properties.StartupProjectRef = Nothing
            For Each project As Project In solution.Projects
                If project.Loaded Then
                    solution.Properties.StartupProjectRef = project
                    Exit For
                End If
            Next

        End If
    End Sub

    ''' <summary>
    ''' Returns True for any selected file node whose Properties is a non-null file. No check is
    ''' made on the file's kind or extension. It returns False when nothing is selected or when the
    ''' node is not a file.
    ''' </summary>
    Public Function ActiveNodeIsCode() As Boolean
        'Return True if current selected node on solution explorer tree is a code file
        Dim selectedNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)

        If selectedNode IsNot Nothing Then
            If selectedNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
                Dim file As Collections.File = CType(selectedNode.Properties, Collections.File)
                If file IsNot Nothing Then
                    Return True
                End If
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Also resets the tool bar and window title to match the now empty tree.
    ''' </summary>
    Public Sub Clear()
        'Close all tree nodes and clear property grid
        tvwSolutionExplorer.Nodes.Clear()
        SetSolutionExplorerToolBar()
        SetSolutionExplorerWindowTitle()
        DockableWindows.Properties.PropertyGrid.SelectedObject = Nothing
    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree from Manager.Solution, with redrawing suspended between BeginUpdate
    ''' and EndUpdate. Because ShowSolutionNode is called with its default argument, ShowSolution is
    ''' always True here, so every project node hangs under a solution node.
    ''' </summary>
    Public Sub BuildTree()
        'Call this routine to refresh the solution explorer
        Dim solutionNode As SolutionExplorerTreeNode = Nothing
        ShowSolutionNode()

        'Begin updating tree, add solution node if necessary, and add collections
        tvwSolutionExplorer.BeginUpdate()
        ' Must run before Nodes.Clear. ListFolders reads each folder's Node.IsExpanded, and that
        ' state is lost once the old nodes leave the tree.
        For Each project As Project In Manager.Solution.Projects
            ListFolders(project)
        Next project
        tvwSolutionExplorer.Nodes.Clear()

        If Manager.Solution.ShowSolution Then
            solutionNode = New SolutionExplorerTreeNode()
            solutionNode.Text = GetSolutionNodeSummary()
            solutionNode.ImageIndex = _imageManager.Icon(My.Resources.Images.SolutionTag)
            solutionNode.SelectedImageIndex = solutionNode.ImageIndex
            solutionNode.Properties = Manager.Solution.Properties
            solutionNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution
            tvwSolutionExplorer.Nodes.Add(solutionNode)
        End If

        'Loop through all projects linked to solution, and add project node
        For Each project As Project In Manager.Solution.Projects
            ' solutionNode is Nothing when ShowSolution is False. BuildProjectNode then adds the
            ' project at the root and never touches the Nothing parent.
            BuildProjectNode(project, solutionNode)
        Next project

        If Manager.Solution.ShowSolution Then
            ' Expanded after every project node has been attached, so the projects are visible
            ' once the update ends.
            solutionNode.Expand()
        End If

        SetStartupProjectAndObjects()

        ' Sorted after startup markings are applied and before EndUpdate, so the tree is redrawn
        ' once in its final order.
        tvwSolutionExplorer.Sort()
        tvwSolutionExplorer.EndUpdate()

        ' Selects the first root node, which is the solution node here, and shows its Properties
        ' in the property grid.
        tvwSolutionExplorer.SelectedNode = tvwSolutionExplorer.Nodes(0)
        Dim currentNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
        If currentNode IsNot Nothing Then
            DockableWindows.Properties.PropertyGrid.SelectedObject = currentNode.Properties
        End If
    End Sub

    ''' <summary>
    ''' Lists the project's folders, empty ones too, with their status and expansion, for the next
    ''' build of its node. Called while their nodes are still in the tree.
    ''' </summary>
    Private Sub ListFolders(ByVal project As Project)
        For Each folder As Folder In project.Folders
            ' Each entry keeps the folder's relative path, its node's expanded state and its
            ' status. BuildSolutionExplorerProjectItems uses these to recreate and re-expand the
            ' folders. Each folder must still have a Node, or IsExpanded cannot be read.
            project.CreateFoldersList.Add(New CreateFolder(folder.RelativePath, folder.Node.IsExpanded) With {.Status = folder.Status})
        Next
    End Sub

    ''' <summary>
    ''' Builds one project node and attaches it under the solution node or at the root. A loaded
    ''' project gets a References child when it has references, and then its folders and files. An
    ''' unloaded project gets one placeholder child that explains why.
    ''' </summary>
    Private Sub BuildProjectNode(ByVal project As Project, ByVal solutionNode As SolutionExplorerTreeNode)
        Dim projectNode As New SolutionExplorerTreeNode()
        ' The folders of the nodes built before have left the tree; the build adds them again from
        ' CreateFoldersList (see ListFolders) and the files' paths.
        project.Folders.Clear()

        projectNode.Text = project.Properties.Name
        projectNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Project
        projectNode.Properties = project

        If project.Loaded Then
            'Project is loaded
            projectNode.ImageIndex = _imageManager.Icon(My.Resources.Images.ProjectTag)
            projectNode.SelectedImageIndex = projectNode.ImageIndex

            ' With zero references, no References node is created at all, rather than an empty
            ' one.
            If project.References.Count > 0 Then
                'Add references node for project
                Dim referencesNode As New SolutionExplorerTreeNode()
                referencesNode.Text = "References"
                referencesNode.Properties = Nothing
                referencesNode.NodeType = SolutionExplorerTreeNode.NodeTypes.References

                For Each reference As Reference In project.References
                    Dim referenceNode As New SolutionExplorerTreeNode()
                    referenceNode.Text = reference.Name
                    referenceNode.Properties = reference
                    referenceNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Reference
                    referencesNode.Nodes.Add(referenceNode)
                Next reference
                projectNode.Nodes.Add(referencesNode)
            End If
        Else
            'Project not available, insert placeholder
            projectNode.Text &= " (unavailable)"
            projectNode.ImageIndex = _imageManager.Icon(My.Resources.Images.ProjectUnavailableTag)
            projectNode.SelectedImageIndex = projectNode.ImageIndex

            'Child ProjectNotAvailable node
            Dim projectNotAvailableNode As New SolutionExplorerTreeNode()
            projectNotAvailableNode.Text = "The project file was unloaded."
            projectNotAvailableNode.ImageIndex = _imageManager.Icon(My.Resources.Images.MissingFileTag)
            ' The placeholder text separates a project file that exists but is unloaded from one
            ' missing on disk. Both cases use the same MissingFileTag image.
            If System.IO.File.Exists(project.Properties.ProjectPath) = False Then
                projectNotAvailableNode.Text = "The project file cannot be found."
                projectNotAvailableNode.ImageIndex = _imageManager.Icon(My.Resources.Images.MissingFileTag)
            End If
            projectNotAvailableNode.SelectedImageIndex = projectNotAvailableNode.ImageIndex
            projectNotAvailableNode.Properties = Nothing
            projectNotAvailableNode.NodeType = SolutionExplorerTreeNode.NodeTypes.ProjectNotAvailable
            projectNode.Nodes.Add(projectNotAvailableNode)

            ' Unloaded projects are expanded here. Loaded projects are expanded in
            ' BuildSolutionExplorerProjectItems, after their children exist.
            If project.Expanded Then
                projectNode.Expand()
            End If
        End If

        ' The node joins the tree before its items are built. Helpers that work from the node's
        ' place in the tree, such as GetProjectPathFromNode in ShowAllFiles, therefore see an
        ' attached node.
        If Manager.Solution.ShowSolution Then
            solutionNode.Nodes.Add(projectNode)
        Else
            tvwSolutionExplorer.Nodes.Add(projectNode)
        End If

        If project.Loaded Then
            'Load project components only if project is available
            BuildSolutionExplorerProjectItems(projectNode, project)
        End If
    End Sub

    ''' <summary>
    ''' Fills a loaded project's node in a fixed order: folders from CreateFoldersList, then the
    ''' project's files from Manager.Files, then, with ShowAllFiles, disk items not in the project.
    ''' Folder expansion is restored last, once every child is in place.
    ''' </summary>
    Private Sub BuildSolutionExplorerProjectItems(ByVal projectNode As SolutionExplorerTreeNode, _
                                                  ByVal project As Project)

        'Add project components
        If project.CreateFoldersList.Count > 0 Then
            For Each folder As CreateFolder In project.CreateFoldersList
                ' Empty paths are skipped. A folder is added when it is Standard, or when the
                ' project shows all files. For example, an Available folder is rebuilt only while
                ' ShowAllFiles is True, and otherwise drops out of the tree.
                If folder.FolderPath.Length > 0 And (folder.Status = SolutionExplorerStatusTypes.Standard Or project.ShowAllFiles = True) Then
                    ' The returned node is stored on the entry so the expansion pass below can
                    ' reopen it.
                    folder.Node = AddFolderNode(projectNode, folder.FolderPath, folder.Status)
                End If
            Next
        End If

        If Manager.Files.Count > 0 Then
            For Each file As Collections.File In Manager.Files
                If file.Project IsNot Nothing Then
                    ' Files are matched to their project by Guid. Files with no project are
                    ' skipped.
                    If file.Project.Guid.Equals(project.Guid) Then
                        AddFileNode(projectNode, file)
                    End If
                End If
            Next
        End If

        If project.Expanded Then
            projectNode.Expand()
        End If

        If project.ShowAllFiles Then
            ShowAllFiles(projectNode, project.Properties.Folder)
        End If

        'Expand folders
        If project.CreateFoldersList.Count > 0 Then
            For Each folder As CreateFolder In project.CreateFoldersList
                ' Entries skipped by the filter above have no Node and are passed over.
                If folder.Node IsNot Nothing AndAlso folder.Expanded Then
                    folder.Node.Expand()
                End If
            Next
        End If

        ' Emptied after use. ListFolders appends to this list, so without this the next BuildTree
        ' would see every folder twice.
        project.CreateFoldersList.Clear()
    End Sub

    ''' <summary>
    ''' Walks the folder at path recursively, depth first. Each subfolder's contents are added
    ''' before the subfolder's own node, as an Available folder at its path relative to the project
    ''' folder. Then the files directly in path are added as Available files. The path is qualified
    ''' first, so a relative project folder still resolves.
    ''' </summary>
    Private Sub ShowAllFiles(ByVal projectNode As SolutionExplorerTreeNode, ByVal path As String)
        Dim di As DirectoryInfo
        Dim fi As FileInfo

        Dim projectFolder As String = GetProjectPathFromNode(projectNode)

        'Replace any relatives paths with absolute paths
        path = Functions.QualifyPath(path)

        For Each subFolder As String In Directory.GetDirectories(path)
            di = New DirectoryInfo(subFolder)
            ShowAllFiles(projectNode, di.FullName)

            'Get relative path
            Dim relativePath As String = Functions.Relative(di.FullName, projectFolder)
            AddFolderNode(projectNode, relativePath, SolutionExplorerStatusTypes.Available)
            di = Nothing
        Next

        For Each filePath As String In System.IO.Directory.GetFiles(path)
            fi = New FileInfo(filePath)

            'Add any files that are not already contained in the VFM
            If Manager.Files.Contains(fi.FullName) = False AndAlso FindExistingFileNode(fi.FullName) Is Nothing Then
                ' FileInfo.Extension includes the leading dot and is lower-cased here, so the
                ' match against the solution and project extensions ignores letter case in the
                ' file name.
                Select Case fi.Extension.ToLower(System.Globalization.CultureInfo.CurrentCulture)
                    Case Framework.Product.SolutionFileExtension, Framework.Product.ProjectFileExtension
                        'Do nothing; project and solution files should not show up
                    Case Else
                        ' A new file object is built only for the node. It has Status Available
                        ' and belongs to the project found from projectNode, which keeps it apart
                        ' from files that are part of the project.
                        Dim availableFile As New Collections.File()
                        availableFile.FilePath = fi.FullName
                        availableFile.Project = GetProjectFromNode(projectNode)
                        availableFile.Status = Collections.File.StatusType.Available
                        AddFileNode(projectNode, availableFile)
                End Select
            End If

            fi = Nothing
        Next
    End Sub

    ''' <summary>
    ''' The reverse of ShowAllFiles. It removes every Available folder and file below node, taking
    ''' folders out of their project's Folders and files out of Manager.Files.
    ''' </summary>
    Private Sub HideAllFiles(ByVal node As SolutionExplorerTreeNode)
        'Remove any files from the tree that don't interact with the VFM

        Dim nodesToDelete As New System.Collections.ArrayList
        For Each childNode As SolutionExplorerTreeNode In node.Nodes
            Select Case childNode.NodeType
                Case SolutionExplorerTreeNode.NodeTypes.Folder
                    ' Recurses before the folder itself is checked, so Available items nested
                    ' inside are removed from the model even when the folder is later dropped with
                    ' its whole subtree.
                    HideAllFiles(childNode)

                    Dim folder As Folder = CType(childNode.Properties, Folder)
                    If folder.Status = SolutionExplorerStatusTypes.Available Then
                        Dim project As Project = folder.Project
                        project.Folders.Remove(folder)
                        nodesToDelete.Add(childNode)
                    End If

                Case SolutionExplorerTreeNode.NodeTypes.File
                    Dim file As Collections.File = CType(childNode.Properties, Collections.File)
                    If file.Status = Collections.File.StatusType.Available Then
                        Manager.Files.Remove(file)
                        nodesToDelete.Add(childNode)
                    End If
            End Select
        Next

        ' Nodes are removed only after the loop over node.Nodes ends. Removing them during that
        ' loop would change the collection being enumerated.
        For Each childNode As SolutionExplorerTreeNode In nodesToDelete
            childNode.Remove()
        Next
    End Sub

    ''' <summary>
    ''' With override True, the default, the solution node is always shown. With False, it is shown
    ''' only for more than one project. For example, 1 project gives False and 2 projects give True.
    ''' </summary>
    Private Sub ShowSolutionNode(Optional ByVal [override] As Boolean = True)
        If [override] Then
            'Always show the solution node
            Manager.Solution.ShowSolution = True
        Else
            'Show the solution node only on multiple projects
            Manager.Solution.ShowSolution = Manager.Solution.Projects.Count > 1
        End If
    End Sub

    ''' <summary>
    ''' Refreshes the node currently selected in the tree through the RefreshNode overload that
    ''' takes a node.
    ''' </summary>
    Public Sub RefreshNode()
        'Rebuilds and expands the current project or folder
        RefreshNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Sub

End Class
End Namespace
