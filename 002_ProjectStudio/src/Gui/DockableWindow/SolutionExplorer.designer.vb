Imports ProjectStudio.Interop
Imports ProjectStudio.FileHandling
Imports ProjectStudio.Operations
Imports ProjectStudio.Operations.NativeMethods
Imports ProjectStudio.Operations.Globalization.ResourceHandling
Imports System.Globalization.CultureInfo

Namespace Gui.DockableWindow

    Partial Class SolutionExplorer
        Inherits System.Windows.Forms.UserControl

        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SolutionExplorer))
            Me.tvwSolutionExplorer = New System.Windows.Forms.TreeView
            Me.tbrSolutionExplorer = New TD.SandBar.ToolBar
            Me.btiProperties = New TD.SandBar.ButtonItem
            Me.btiShowAllFiles = New TD.SandBar.ButtonItem
            Me.btiRefresh = New TD.SandBar.ButtonItem
            Me.btiViewCode = New TD.SandBar.ButtonItem
            Me.btiViewDesigner = New TD.SandBar.ButtonItem
            Me.tbrPopup = New TD.SandBar.MenuBar
            Me.mbrPopupFile = New TD.SandBar.MenuBarItem
            Me.mbiFileOpen = New TD.SandBar.MenuButtonItem
            Me.mbiFileOpenWith = New TD.SandBar.MenuButtonItem
            Me.mbiFileViewCode = New TD.SandBar.MenuButtonItem
            Me.mbiFileViewDesigner = New TD.SandBar.MenuButtonItem
            Me.mbiFileExcludeFromProject = New TD.SandBar.MenuButtonItem
            Me.mbiFileCut = New TD.SandBar.MenuButtonItem
            Me.mbiFileCopy = New TD.SandBar.MenuButtonItem
            Me.mbiFileDelete = New TD.SandBar.MenuButtonItem
            Me.mbiFileRename = New TD.SandBar.MenuButtonItem
            Me.mbiFileSetAsStartupObject = New TD.SandBar.MenuButtonItem
            Me.mbiFileProperties = New TD.SandBar.MenuButtonItem
            Me.mbrPopupFolder = New TD.SandBar.MenuBarItem
            Me.mbiFolderAdd = New TD.SandBar.MenuButtonItem
            Me.mbiFolderAddNewItem = New TD.SandBar.MenuButtonItem
            Me.mbiFolderAddExistingItem = New TD.SandBar.MenuButtonItem
            Me.mbiFolderNewFolder = New TD.SandBar.MenuButtonItem
            Me.mbiFolderAddModule = New TD.SandBar.MenuButtonItem
            Me.mbiFolderExcludeFromProject = New TD.SandBar.MenuButtonItem
            Me.mbiFolderCut = New TD.SandBar.MenuButtonItem
            Me.mbiFolderCopy = New TD.SandBar.MenuButtonItem
            Me.mbiFolderPaste = New TD.SandBar.MenuButtonItem
            Me.mbiFolderDelete = New TD.SandBar.MenuButtonItem
            Me.mbiFolderRename = New TD.SandBar.MenuButtonItem
            Me.mbiFolderProperties = New TD.SandBar.MenuButtonItem
            Me.mbrPopupReferences = New TD.SandBar.MenuBarItem
            Me.mbiReferencesAddReference = New TD.SandBar.MenuButtonItem
            Me.mbrPopupProject = New TD.SandBar.MenuBarItem
            Me.mbiProjectBuildApplication = New TD.SandBar.MenuButtonItem
            Me.mbiProjectRebuildApplication = New TD.SandBar.MenuButtonItem
            Me.mbiProjectCleanApplication = New TD.SandBar.MenuButtonItem
            Me.mbiProjectAdd = New TD.SandBar.MenuButtonItem
            Me.mbiProjectAddNewItem = New TD.SandBar.MenuButtonItem
            Me.mbiProjectAddExistingItem = New TD.SandBar.MenuButtonItem
            Me.mbiProjectNewFolder = New TD.SandBar.MenuButtonItem
            Me.mbiProjectAddModule = New TD.SandBar.MenuButtonItem
            Me.mbiProjectAddReference = New TD.SandBar.MenuButtonItem
            Me.mbiProjectSetAsStartupProject = New TD.SandBar.MenuButtonItem
            Me.mbiProjectDebug = New TD.SandBar.MenuButtonItem
            Me.mbiProjectStartNewInstance = New TD.SandBar.MenuButtonItem
            Me.mbiProjectExpandTree = New TD.SandBar.MenuButtonItem
            Me.mbiProjectCollapseTree = New TD.SandBar.MenuButtonItem
            Me.mbiProjectPaste = New TD.SandBar.MenuButtonItem
            Me.mbiProjectRemove = New TD.SandBar.MenuButtonItem
            Me.mbiProjectRename = New TD.SandBar.MenuButtonItem
            Me.mbiProjectUnloadProject = New TD.SandBar.MenuButtonItem
            Me.mbiProjectProperties = New TD.SandBar.MenuButtonItem
            Me.mbrPopupSolution = New TD.SandBar.MenuBarItem
            Me.mbiSolutionCloseSolution = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionBuildSolution = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionRebuildSolution = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionCleanSolution = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionAdd = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionAddNewProject = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionAddExistingProject = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionAddNewItem = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionAddExistingItem = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionSetStartupProjects = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionExpandTree = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionCollapseTree = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionPaste = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionRename = New TD.SandBar.MenuButtonItem
            Me.mbiSolutionProperties = New TD.SandBar.MenuButtonItem
            Me.mbrPopupProjectUnloaded = New TD.SandBar.MenuBarItem
            Me.mnuUnloadedReloadProject = New TD.SandBar.MenuButtonItem
            Me.mnuUnloadedRemove = New TD.SandBar.MenuButtonItem
            Me.mbrPopupAvailable = New TD.SandBar.MenuBarItem
            Me.mbiAvailableIncludeInProject = New TD.SandBar.MenuButtonItem
            Me.mbiAvailableCut = New TD.SandBar.MenuButtonItem
            Me.mbiAvailableCopy = New TD.SandBar.MenuButtonItem
            Me.mbiAvailablePaste = New TD.SandBar.MenuButtonItem
            Me.mbiAvailableDelete = New TD.SandBar.MenuButtonItem
            Me.mbiAvailableRename = New TD.SandBar.MenuButtonItem
            Me.mbiAvailableProperties = New TD.SandBar.MenuButtonItem
            Me.mbiFolderExpandTree = New TD.SandBar.MenuButtonItem
            Me.mbiFolderCollapseTree = New TD.SandBar.MenuButtonItem
            Me.SuspendLayout()
            '
            'tvwSolutionExplorer
            '
            Me.tvwSolutionExplorer.AllowDrop = True
            Me.tvwSolutionExplorer.BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.tvwSolutionExplorer.Dock = System.Windows.Forms.DockStyle.Fill
            Me.tvwSolutionExplorer.HideSelection = False
            Me.tvwSolutionExplorer.LabelEdit = True
            Me.tvwSolutionExplorer.Location = New System.Drawing.Point(0, 24)
            Me.tvwSolutionExplorer.Name = "tvwSolutionExplorer"
            Me.tvwSolutionExplorer.Size = New System.Drawing.Size(493, 146)
            Me.tvwSolutionExplorer.TabIndex = 4
            '
            'tbrSolutionExplorer
            '
            Me.tbrSolutionExplorer.AddRemoveButtonsVisible = False
            Me.tbrSolutionExplorer.Closable = False
            Me.tbrSolutionExplorer.DockLine = 1
            Me.tbrSolutionExplorer.DrawActionsButton = False
            Me.tbrSolutionExplorer.Guid = New System.Guid("00313c2e-55bd-4b11-aca3-e65f821b54e9")
            Me.tbrSolutionExplorer.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.btiProperties, Me.btiShowAllFiles, Me.btiRefresh, Me.btiViewCode, Me.btiViewDesigner})
            Me.tbrSolutionExplorer.Location = New System.Drawing.Point(0, 0)
            Me.tbrSolutionExplorer.Movable = False
            Me.tbrSolutionExplorer.Name = "tbrSolutionExplorer"
            Me.tbrSolutionExplorer.Resizable = False
            Me.tbrSolutionExplorer.Size = New System.Drawing.Size(493, 24)
            Me.tbrSolutionExplorer.Stretch = True
            Me.tbrSolutionExplorer.TabIndex = 5
            Me.tbrSolutionExplorer.Tearable = False
            Me.tbrSolutionExplorer.Text = "ToolBar"
            '
            'btiProperties
            '
            Me.btiProperties.Image = CType(resources.GetObject("btiProperties.Image"), System.Drawing.Image)
            Me.btiProperties.ToolTipText = "Properties"
            '
            'btiShowAllFiles
            '
            Me.btiShowAllFiles.BeginGroup = True
            Me.btiShowAllFiles.Image = CType(resources.GetObject("btiShowAllFiles.Image"), System.Drawing.Image)
            Me.btiShowAllFiles.ToolTipText = "Show All Files"
            '
            'btiRefresh
            '
            Me.btiRefresh.Image = CType(resources.GetObject("btiRefresh.Image"), System.Drawing.Image)
            Me.btiRefresh.ToolTipText = "Refresh"
            '
            'btiViewCode
            '
            Me.btiViewCode.BeginGroup = True
            Me.btiViewCode.Image = CType(resources.GetObject("btiViewCode.Image"), System.Drawing.Image)
            Me.btiViewCode.ToolTipText = "View Code"
            '
            'btiViewDesigner
            '
            Me.btiViewDesigner.Enabled = False
            Me.btiViewDesigner.Image = CType(resources.GetObject("btiViewDesigner.Image"), System.Drawing.Image)
            Me.btiViewDesigner.ToolTipText = "View Designer"
            '
            'tbrPopup
            '
            Me.tbrPopup.Guid = New System.Guid("eeaa15f0-0ad2-4982-8b2d-c0841b6f76ae")
            Me.tbrPopup.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbrPopupFile, Me.mbrPopupFolder, Me.mbrPopupReferences, Me.mbrPopupProject, Me.mbrPopupSolution, Me.mbrPopupProjectUnloaded, Me.mbrPopupAvailable})
            Me.tbrPopup.Location = New System.Drawing.Point(0, 24)
            Me.tbrPopup.Movable = False
            Me.tbrPopup.Name = "tbrPopup"
            Me.tbrPopup.OwnerForm = Nothing
            Me.tbrPopup.Size = New System.Drawing.Size(493, 21)
            Me.tbrPopup.Stretch = False
            Me.tbrPopup.TabIndex = 9
            Me.tbrPopup.Tearable = False
            Me.tbrPopup.Text = "Menu"
            Me.tbrPopup.Visible = False
            '
            'mbrPopupFile
            '
            Me.mbrPopupFile.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiFileOpen, Me.mbiFileOpenWith, Me.mbiFileViewCode, Me.mbiFileViewDesigner, Me.mbiFileExcludeFromProject, Me.mbiFileCut, Me.mbiFileCopy, Me.mbiFileDelete, Me.mbiFileRename, Me.mbiFileSetAsStartupObject, Me.mbiFileProperties})
            Me.mbrPopupFile.Text = "File"
            '
            'mbiFileOpen
            '
            Me.mbiFileOpen.Image = CType(resources.GetObject("mbiFileOpen.Image"), System.Drawing.Image)
            Me.mbiFileOpen.Text = "Open"
            '
            'mbiFileOpenWith
            '
            Me.mbiFileOpenWith.Enabled = False
            Me.mbiFileOpenWith.Text = "Open With..."
            '
            'mbiFileViewCode
            '
            Me.mbiFileViewCode.BeginGroup = True
            Me.mbiFileViewCode.Image = CType(resources.GetObject("mbiFileViewCode.Image"), System.Drawing.Image)
            Me.mbiFileViewCode.Text = "View Code"
            '
            'mbiFileViewDesigner
            '
            Me.mbiFileViewDesigner.Enabled = False
            Me.mbiFileViewDesigner.Image = CType(resources.GetObject("mbiFileViewDesigner.Image"), System.Drawing.Image)
            Me.mbiFileViewDesigner.Text = "View Designer"
            Me.mbiFileViewDesigner.Visible = False
            '
            'mbiFileExcludeFromProject
            '
            Me.mbiFileExcludeFromProject.BeginGroup = True
            Me.mbiFileExcludeFromProject.Text = "Exclude From Project"
            '
            'mbiFileCut
            '
            Me.mbiFileCut.BeginGroup = True
            Me.mbiFileCut.Image = CType(resources.GetObject("mbiFileCut.Image"), System.Drawing.Image)
            Me.mbiFileCut.Text = "Cut"
            '
            'mbiFileCopy
            '
            Me.mbiFileCopy.Image = CType(resources.GetObject("mbiFileCopy.Image"), System.Drawing.Image)
            Me.mbiFileCopy.Text = "Copy"
            '
            'mbiFileDelete
            '
            Me.mbiFileDelete.Image = CType(resources.GetObject("mbiFileDelete.Image"), System.Drawing.Image)
            Me.mbiFileDelete.Text = "Delete"
            '
            'mbiFileRename
            '
            Me.mbiFileRename.Text = "Rename"
            '
            'mbiFileSetAsStartupObject
            '
            Me.mbiFileSetAsStartupObject.BeginGroup = True
            Me.mbiFileSetAsStartupObject.Text = "Set as Startup Object"
            '
            'mbiFileProperties
            '
            Me.mbiFileProperties.BeginGroup = True
            Me.mbiFileProperties.Image = CType(resources.GetObject("mbiFileProperties.Image"), System.Drawing.Image)
            Me.mbiFileProperties.Text = "Properties"
            '
            'mbrPopupFolder
            '
            Me.mbrPopupFolder.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiFolderAdd, Me.mbiFolderExcludeFromProject, Me.mbiFolderExpandTree, Me.mbiFolderCollapseTree, Me.mbiFolderCut, Me.mbiFolderCopy, Me.mbiFolderPaste, Me.mbiFolderDelete, Me.mbiFolderRename, Me.mbiFolderProperties})
            Me.mbrPopupFolder.Text = "Folder"
            '
            'mbiFolderAdd
            '
            Me.mbiFolderAdd.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiFolderAddNewItem, Me.mbiFolderAddExistingItem, Me.mbiFolderNewFolder, Me.mbiFolderAddModule})
            Me.mbiFolderAdd.Text = "Add"
            '
            'mbiFolderAddNewItem
            '
            Me.mbiFolderAddNewItem.Image = CType(resources.GetObject("mbiFolderAddNewItem.Image"), System.Drawing.Image)
            Me.mbiFolderAddNewItem.Text = "Add New Item..."
            '
            'mbiFolderAddExistingItem
            '
            Me.mbiFolderAddExistingItem.Image = CType(resources.GetObject("mbiFolderAddExistingItem.Image"), System.Drawing.Image)
            Me.mbiFolderAddExistingItem.Text = "Add Existing Item..."
            '
            'mbiFolderNewFolder
            '
            Me.mbiFolderNewFolder.Image = CType(resources.GetObject("mbiFolderNewFolder.Image"), System.Drawing.Image)
            Me.mbiFolderNewFolder.Text = "New Folder"
            '
            'mbiFolderAddModule
            '
            Me.mbiFolderAddModule.BeginGroup = True
            Me.mbiFolderAddModule.Enabled = False
            Me.mbiFolderAddModule.Image = CType(resources.GetObject("mbiFolderAddModule.Image"), System.Drawing.Image)
            Me.mbiFolderAddModule.Text = "Add Module..."
            Me.mbiFolderAddModule.Visible = False
            '
            'mbiFolderExcludeFromProject
            '
            Me.mbiFolderExcludeFromProject.BeginGroup = True
            Me.mbiFolderExcludeFromProject.Text = "Exclude From Project"
            '
            'mbiFolderCut
            '
            Me.mbiFolderCut.BeginGroup = True
            Me.mbiFolderCut.Image = CType(resources.GetObject("mbiFolderCut.Image"), System.Drawing.Image)
            Me.mbiFolderCut.Text = "Cut"
            '
            'mbiFolderCopy
            '
            Me.mbiFolderCopy.Image = CType(resources.GetObject("mbiFolderCopy.Image"), System.Drawing.Image)
            Me.mbiFolderCopy.Text = "Copy"
            '
            'mbiFolderPaste
            '
            Me.mbiFolderPaste.Image = CType(resources.GetObject("mbiFolderPaste.Image"), System.Drawing.Image)
            Me.mbiFolderPaste.Text = "Paste"
            '
            'mbiFolderDelete
            '
            Me.mbiFolderDelete.Image = CType(resources.GetObject("mbiFolderDelete.Image"), System.Drawing.Image)
            Me.mbiFolderDelete.Text = "Delete"
            '
            'mbiFolderRename
            '
            Me.mbiFolderRename.Text = "Rename"
            '
            'mbiFolderProperties
            '
            Me.mbiFolderProperties.BeginGroup = True
            Me.mbiFolderProperties.Image = CType(resources.GetObject("mbiFolderProperties.Image"), System.Drawing.Image)
            Me.mbiFolderProperties.Text = "Properties"
            '
            'mbrPopupReferences
            '
            Me.mbrPopupReferences.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiReferencesAddReference})
            Me.mbrPopupReferences.Text = "References"
            '
            'mbiReferencesAddReference
            '
            Me.mbiReferencesAddReference.Enabled = False
            Me.mbiReferencesAddReference.Text = "Add &Reference..."
            '
            'mbrPopupProject
            '
            Me.mbrPopupProject.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiProjectBuildApplication, Me.mbiProjectRebuildApplication, Me.mbiProjectCleanApplication, Me.mbiProjectAdd, Me.mbiProjectAddReference, Me.mbiProjectSetAsStartupProject, Me.mbiProjectDebug, Me.mbiProjectExpandTree, Me.mbiProjectCollapseTree, Me.mbiProjectPaste, Me.mbiProjectRemove, Me.mbiProjectRename, Me.mbiProjectUnloadProject, Me.mbiProjectProperties})
            Me.mbrPopupProject.Text = "Project"
            '
            'mbiProjectBuildApplication
            '
            Me.mbiProjectBuildApplication.Image = CType(resources.GetObject("mbiProjectBuildApplication.Image"), System.Drawing.Image)
            Me.mbiProjectBuildApplication.Text = "Build"
            '
            'mbiProjectRebuildApplication
            '
            Me.mbiProjectRebuildApplication.Text = "Rebuild"
            '
            'mbiProjectCleanApplication
            '
            Me.mbiProjectCleanApplication.Text = "Clean"
            '
            'mbiProjectAdd
            '
            Me.mbiProjectAdd.BeginGroup = True
            Me.mbiProjectAdd.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiProjectAddNewItem, Me.mbiProjectAddExistingItem, Me.mbiProjectNewFolder, Me.mbiProjectAddModule})
            Me.mbiProjectAdd.Text = "Add"
            '
            'mbiProjectAddNewItem
            '
            Me.mbiProjectAddNewItem.Image = CType(resources.GetObject("mbiProjectAddNewItem.Image"), System.Drawing.Image)
            Me.mbiProjectAddNewItem.Text = "Add New Item..."
            '
            'mbiProjectAddExistingItem
            '
            Me.mbiProjectAddExistingItem.Image = CType(resources.GetObject("mbiProjectAddExistingItem.Image"), System.Drawing.Image)
            Me.mbiProjectAddExistingItem.Text = "Add Existing Item..."
            '
            'mbiProjectNewFolder
            '
            Me.mbiProjectNewFolder.Image = CType(resources.GetObject("mbiProjectNewFolder.Image"), System.Drawing.Image)
            Me.mbiProjectNewFolder.Text = "New Folder"
            '
            'mbiProjectAddModule
            '
            Me.mbiProjectAddModule.BeginGroup = True
            Me.mbiProjectAddModule.Enabled = False
            Me.mbiProjectAddModule.Image = CType(resources.GetObject("mbiProjectAddModule.Image"), System.Drawing.Image)
            Me.mbiProjectAddModule.Text = "Add Module"
            Me.mbiProjectAddModule.Visible = False
            '
            'mbiProjectAddReference
            '
            Me.mbiProjectAddReference.Enabled = False
            Me.mbiProjectAddReference.Text = "Add Reference..."
            Me.mbiProjectAddReference.Visible = False
            '
            'mbiProjectSetAsStartupProject
            '
            Me.mbiProjectSetAsStartupProject.BeginGroup = True
            Me.mbiProjectSetAsStartupProject.Text = "Set as StartUp Project"
            '
            'mbiProjectDebug
            '
            Me.mbiProjectDebug.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiProjectStartNewInstance})
            Me.mbiProjectDebug.Text = "Debug"
            '
            'mbiProjectStartNewInstance
            '
            Me.mbiProjectStartNewInstance.Image = CType(resources.GetObject("mbiProjectStartNewInstance.Image"), System.Drawing.Image)
            Me.mbiProjectStartNewInstance.Text = "Start new instance"
            '
            'mbiProjectExpandTree
            '
            Me.mbiProjectExpandTree.BeginGroup = True
            Me.mbiProjectExpandTree.Text = "Expand Project Items"
            '
            'mbiProjectCollapseTree
            '
            Me.mbiProjectCollapseTree.Text = "Collapse Project Items"
            '
            'mbiProjectPaste
            '
            Me.mbiProjectPaste.BeginGroup = True
            Me.mbiProjectPaste.Image = CType(resources.GetObject("mbiProjectPaste.Image"), System.Drawing.Image)
            Me.mbiProjectPaste.Text = "Paste"
            '
            'mbiProjectRemove
            '
            Me.mbiProjectRemove.Image = CType(resources.GetObject("mbiProjectRemove.Image"), System.Drawing.Image)
            Me.mbiProjectRemove.Text = "Remove"
            '
            'mbiProjectRename
            '
            Me.mbiProjectRename.Text = "Rename"
            '
            'mbiProjectUnloadProject
            '
            Me.mbiProjectUnloadProject.BeginGroup = True
            Me.mbiProjectUnloadProject.Text = "Unload Project"
            '
            'mbiProjectProperties
            '
            Me.mbiProjectProperties.BeginGroup = True
            Me.mbiProjectProperties.Image = CType(resources.GetObject("mbiProjectProperties.Image"), System.Drawing.Image)
            Me.mbiProjectProperties.Text = "Properties"
            '
            'mbrPopupSolution
            '
            Me.mbrPopupSolution.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiSolutionCloseSolution, Me.mbiSolutionBuildSolution, Me.mbiSolutionRebuildSolution, Me.mbiSolutionCleanSolution, Me.mbiSolutionAdd, Me.mbiSolutionSetStartupProjects, Me.mbiSolutionExpandTree, Me.mbiSolutionCollapseTree, Me.mbiSolutionPaste, Me.mbiSolutionRename, Me.mbiSolutionProperties})
            Me.mbrPopupSolution.Text = "Solution"
            '
            'mbiSolutionCloseSolution
            '
            Me.mbiSolutionCloseSolution.Image = CType(resources.GetObject("mbiSolutionCloseSolution.Image"), System.Drawing.Image)
            Me.mbiSolutionCloseSolution.Text = "Close Solution"
            '
            'mbiSolutionBuildSolution
            '
            Me.mbiSolutionBuildSolution.BeginGroup = True
            Me.mbiSolutionBuildSolution.Image = CType(resources.GetObject("mbiSolutionBuildSolution.Image"), System.Drawing.Image)
            Me.mbiSolutionBuildSolution.Text = "Build Solution"
            '
            'mbiSolutionRebuildSolution
            '
            Me.mbiSolutionRebuildSolution.Text = "Rebuild Solution"
            '
            'mbiSolutionCleanSolution
            '
            Me.mbiSolutionCleanSolution.Text = "Clean Solution"
            '
            'mbiSolutionAdd
            '
            Me.mbiSolutionAdd.BeginGroup = True
            Me.mbiSolutionAdd.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiSolutionAddNewProject, Me.mbiSolutionAddExistingProject, Me.mbiSolutionAddNewItem, Me.mbiSolutionAddExistingItem})
            Me.mbiSolutionAdd.Text = "Add"
            '
            'mbiSolutionAddNewProject
            '
            Me.mbiSolutionAddNewProject.Text = "New Project..."
            '
            'mbiSolutionAddExistingProject
            '
            Me.mbiSolutionAddExistingProject.Text = "Existing Project..."
            '
            'mbiSolutionAddNewItem
            '
            Me.mbiSolutionAddNewItem.BeginGroup = True
            Me.mbiSolutionAddNewItem.Enabled = False
            Me.mbiSolutionAddNewItem.Image = CType(resources.GetObject("mbiSolutionAddNewItem.Image"), System.Drawing.Image)
            Me.mbiSolutionAddNewItem.Text = "New Item..."
            Me.mbiSolutionAddNewItem.Visible = False
            '
            'mbiSolutionAddExistingItem
            '
            Me.mbiSolutionAddExistingItem.Enabled = False
            Me.mbiSolutionAddExistingItem.Image = CType(resources.GetObject("mbiSolutionAddExistingItem.Image"), System.Drawing.Image)
            Me.mbiSolutionAddExistingItem.Text = "Existing Item..."
            Me.mbiSolutionAddExistingItem.Visible = False
            '
            'mbiSolutionSetStartupProjects
            '
            Me.mbiSolutionSetStartupProjects.BeginGroup = True
            Me.mbiSolutionSetStartupProjects.Text = "Set Startup Projects..."
            Me.mbiSolutionSetStartupProjects.Visible = False
            '
            'mbiSolutionExpandTree
            '
            Me.mbiSolutionExpandTree.BeginGroup = True
            Me.mbiSolutionExpandTree.Text = "Expand Solution Items"
            '
            'mbiSolutionCollapseTree
            '
            Me.mbiSolutionCollapseTree.Text = "Collapse Solution Items"
            '
            'mbiSolutionPaste
            '
            Me.mbiSolutionPaste.BeginGroup = True
            Me.mbiSolutionPaste.Enabled = False
            Me.mbiSolutionPaste.Image = CType(resources.GetObject("mbiSolutionPaste.Image"), System.Drawing.Image)
            Me.mbiSolutionPaste.Text = "Paste"
            Me.mbiSolutionPaste.Visible = False
            '
            'mbiSolutionRename
            '
            Me.mbiSolutionRename.Text = "Rename"
            '
            'mbiSolutionProperties
            '
            Me.mbiSolutionProperties.BeginGroup = True
            Me.mbiSolutionProperties.Image = CType(resources.GetObject("mbiSolutionProperties.Image"), System.Drawing.Image)
            Me.mbiSolutionProperties.Text = "Properties"
            '
            'mbrPopupProjectUnloaded
            '
            Me.mbrPopupProjectUnloaded.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mnuUnloadedReloadProject, Me.mnuUnloadedRemove})
            Me.mbrPopupProjectUnloaded.Text = "ProjectUnloaded"
            '
            'mnuUnloadedReloadProject
            '
            Me.mnuUnloadedReloadProject.Text = "Re&load Project"
            '
            'mnuUnloadedRemove
            '
            Me.mnuUnloadedRemove.BeginGroup = True
            Me.mnuUnloadedRemove.Image = CType(resources.GetObject("mnuUnloadedRemove.Image"), System.Drawing.Image)
            Me.mnuUnloadedRemove.Text = "Remo&ve"
            '
            'mbrPopupAvailable
            '
            Me.mbrPopupAvailable.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiAvailableIncludeInProject, Me.mbiAvailableCut, Me.mbiAvailableCopy, Me.mbiAvailablePaste, Me.mbiAvailableDelete, Me.mbiAvailableRename, Me.mbiAvailableProperties})
            Me.mbrPopupAvailable.Text = "Available"
            '
            'mbiAvailableIncludeInProject
            '
            Me.mbiAvailableIncludeInProject.Text = "Include In Project"
            '
            'mbiAvailableCut
            '
            Me.mbiAvailableCut.BeginGroup = True
            Me.mbiAvailableCut.Image = CType(resources.GetObject("mbiAvailableCut.Image"), System.Drawing.Image)
            Me.mbiAvailableCut.Text = "Cut"
            Me.mbiAvailableCut.Visible = False
            '
            'mbiAvailableCopy
            '
            Me.mbiAvailableCopy.Image = CType(resources.GetObject("mbiAvailableCopy.Image"), System.Drawing.Image)
            Me.mbiAvailableCopy.Text = "Copy"
            Me.mbiAvailableCopy.Visible = False
            '
            'mbiAvailablePaste
            '
            Me.mbiAvailablePaste.Image = CType(resources.GetObject("mbiAvailablePaste.Image"), System.Drawing.Image)
            Me.mbiAvailablePaste.Text = "Paste"
            Me.mbiAvailablePaste.Visible = False
            '
            'mbiAvailableDelete
            '
            Me.mbiAvailableDelete.Image = CType(resources.GetObject("mbiAvailableDelete.Image"), System.Drawing.Image)
            Me.mbiAvailableDelete.Text = "Delete"
            '
            'mbiAvailableRename
            '
            Me.mbiAvailableRename.Text = "Rename"
            '
            'mbiAvailableProperties
            '
            Me.mbiAvailableProperties.BeginGroup = True
            Me.mbiAvailableProperties.Image = CType(resources.GetObject("mbiAvailableProperties.Image"), System.Drawing.Image)
            Me.mbiAvailableProperties.Text = "Properties"
            '
            'mbiFolderExpandTree
            '
            Me.mbiFolderExpandTree.BeginGroup = True
            Me.mbiFolderExpandTree.Text = "Expand Folder Items"
            '
            'mbiFolderCollapseTree
            '
            Me.mbiFolderCollapseTree.Text = "Collapse Folder Items"
            '
            'SolutionExplorer
            '
            Me.Controls.Add(Me.tbrPopup)
            Me.Controls.Add(Me.tvwSolutionExplorer)
            Me.Controls.Add(Me.tbrSolutionExplorer)
            Me.DoubleBuffered = True
            Me.Name = "SolutionExplorer"
            Me.Size = New System.Drawing.Size(493, 170)
            Me.ResumeLayout(False)

        End Sub
        
    End Class

End Namespace
