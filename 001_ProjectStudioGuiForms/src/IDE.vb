Imports System.ComponentModel
Imports TD.SandBar
Imports TD.SandDock
Imports TD.SandBar.ToolbarItemBase

Partial Public Class Ide
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DockContainer3 As TD.SandDock.DockContainer
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Ide))
        Me.dwToolBox = New TD.SandDock.DockableWindow
        Me.sdManager = New TD.SandDock.SandDockManager
        Me.DockContainer1 = New TD.SandDock.DockContainer
        Me.dwSolutionExplorer = New TD.SandDock.DockableWindow
        Me.dwLocals = New TD.SandDock.DockableWindow
        Me.dwDocumentTokens = New TD.SandDock.DockableWindow
        Me.dwProperties = New TD.SandDock.DockableWindow
        Me.dwFindAndReplace = New TD.SandDock.DockableWindow
        Me.dwOutput = New TD.SandDock.DockableWindow
        Me.DockContainer2 = New TD.SandDock.DockContainer
        Me.dwTaskList = New TD.SandDock.DockableWindow
        Me.sbManager = New TD.SandBar.SandBarManager(Me.components)
        Me.leftSandBarDock = New TD.SandBar.ToolBarContainer
        Me.rightSandBarDock = New TD.SandBar.ToolBarContainer
        Me.bottomSandBarDock = New TD.SandBar.ToolBarContainer
        Me.topSandBarDock = New TD.SandBar.ToolBarContainer
        Me.mbrSystem = New TD.SandBar.MenuBar
        Me.mbrFile = New TD.SandBar.MenuBarItem
        Me.mbiNewSolution = New TD.SandBar.MenuButtonItem
        Me.mbiImportExistingProject = New TD.SandBar.MenuButtonItem
        Me.mbiOpenSolution = New TD.SandBar.MenuButtonItem
        Me.mbiOpenFile = New TD.SandBar.MenuButtonItem
        Me.mbiAdd = New TD.SandBar.MenuButtonItem
        Me.mbiAddNewProject = New TD.SandBar.MenuButtonItem
        Me.mbiAddExistingProject = New TD.SandBar.MenuButtonItem
        Me.mbiClose = New TD.SandBar.MenuButtonItem
        Me.mbiCloseSolution = New TD.SandBar.MenuButtonItem
        Me.mbiSaveFile = New TD.SandBar.MenuButtonItem
        Me.mbiSaveFileAs = New TD.SandBar.MenuButtonItem
        Me.mbiSaveAll = New TD.SandBar.MenuButtonItem
        Me.mbiPageSetup = New TD.SandBar.MenuButtonItem
        Me.mbiPrintPreview = New TD.SandBar.MenuButtonItem
        Me.mbiPrint = New TD.SandBar.MenuButtonItem
        Me.mbiRecentFiles = New TD.SandBar.MenuButtonItem
        Me.mbiRecentProjects = New TD.SandBar.MenuButtonItem
        Me.mbiExit = New TD.SandBar.MenuButtonItem
        Me.mbrEdit = New TD.SandBar.MenuBarItem
        Me.mbiUndo = New TD.SandBar.MenuButtonItem
        Me.mbiRedo = New TD.SandBar.MenuButtonItem
        Me.mbiCut = New TD.SandBar.MenuButtonItem
        Me.mbiCopy = New TD.SandBar.MenuButtonItem
        Me.mbiPaste = New TD.SandBar.MenuButtonItem
        Me.mbiDelete = New TD.SandBar.MenuButtonItem
        Me.mbiSelectAll = New TD.SandBar.MenuButtonItem
        Me.mbiQuickFind = New TD.SandBar.MenuButtonItem
        Me.mbiQuickReplace = New TD.SandBar.MenuButtonItem
        Me.mbiGotoLine = New TD.SandBar.MenuButtonItem
        Me.mbiAdvanced = New TD.SandBar.MenuButtonItem
        Me.mbiTabifySelectedLines = New TD.SandBar.MenuButtonItem
        Me.UntabifySelectedLines = New TD.SandBar.MenuButtonItem
        Me.mbiMakeUppercase = New TD.SandBar.MenuButtonItem
        Me.mbiMakeLowercase = New TD.SandBar.MenuButtonItem
        Me.mbiCapitalise = New TD.SandBar.MenuButtonItem
        Me.mbiDeleteHorizontalWhiteSpace = New TD.SandBar.MenuButtonItem
        Me.mbiViewWhiteSpace = New TD.SandBar.MenuButtonItem
        Me.mbiWordWrap = New TD.SandBar.MenuButtonItem
        Me.mbiCommentSelection = New TD.SandBar.MenuButtonItem
        Me.mbiUncommentSelection = New TD.SandBar.MenuButtonItem
        Me.mbiIncreaseIndent = New TD.SandBar.MenuButtonItem
        Me.mbiDecreaseIndent = New TD.SandBar.MenuButtonItem
        Me.mbiBookmarks = New TD.SandBar.MenuButtonItem
        Me.mbiToggleBookmark = New TD.SandBar.MenuButtonItem
        Me.mbiPreviousBookmark = New TD.SandBar.MenuButtonItem
        Me.mbiNextBookmark = New TD.SandBar.MenuButtonItem
        Me.mbiClearBookmark = New TD.SandBar.MenuButtonItem
        Me.mbiOutlining = New TD.SandBar.MenuButtonItem
        Me.mbiToggleOutliningExpansion = New TD.SandBar.MenuButtonItem
        Me.mbiToggleAllOutlining = New TD.SandBar.MenuButtonItem
        Me.mbiStopOutlining = New TD.SandBar.MenuButtonItem
        Me.mbiCollapseToDefinitions = New TD.SandBar.MenuButtonItem
        Me.mbiStartAutomaticOutlining = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSense = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSenseListMembers = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSenseParameterInfo = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSenseQuickInfo = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSenseCompleteWord = New TD.SandBar.MenuButtonItem
        Me.mbiIntelliSenseInsertSnippet = New TD.SandBar.MenuButtonItem
        Me.mbrView = New TD.SandBar.MenuBarItem
        Me.mbiCode = New TD.SandBar.MenuButtonItem
        Me.mbiDesigner = New TD.SandBar.MenuButtonItem
        Me.mbiSolutionExplorer = New TD.SandBar.MenuButtonItem
        Me.mbiObjectBrowser = New TD.SandBar.MenuButtonItem
        Me.mbiPropertiesWindow = New TD.SandBar.MenuButtonItem
        Me.mbiToolbox = New TD.SandBar.MenuButtonItem
        Me.mbiOtherWindows = New TD.SandBar.MenuButtonItem
        Me.mbiViewOutput = New TD.SandBar.MenuButtonItem
        Me.mbiViewTaskList = New TD.SandBar.MenuButtonItem
        Me.mbiViewDocumentTokens = New TD.SandBar.MenuButtonItem
        Me.mbiViewStartPage = New TD.SandBar.MenuButtonItem
        Me.mbiViewWebBrowser = New TD.SandBar.MenuButtonItem
        Me.mbiToolbars = New TD.SandBar.MenuButtonItem
        Me.mbrProject = New TD.SandBar.MenuBarItem
        Me.mbiAddNewItem = New TD.SandBar.MenuButtonItem
        Me.mbiAddExistingItem = New TD.SandBar.MenuButtonItem
        Me.mbiSetAsStartupProject = New TD.SandBar.MenuButtonItem
        Me.mbrBuild = New TD.SandBar.MenuBarItem
        Me.mbiBuildSolution = New TD.SandBar.MenuButtonItem
        Me.mbiRebuildSolution = New TD.SandBar.MenuButtonItem
        Me.mbiCleanSolution = New TD.SandBar.MenuButtonItem
        Me.mbiBuildApplication = New TD.SandBar.MenuButtonItem
        Me.mbiRebuildApplication = New TD.SandBar.MenuButtonItem
        Me.mbiCleanApplication = New TD.SandBar.MenuButtonItem
        Me.mbiConfigurationManager = New TD.SandBar.MenuButtonItem
        Me.mbiCancelBuild = New TD.SandBar.MenuButtonItem
        Me.mbrDebug = New TD.SandBar.MenuBarItem
        Me.mbiDebugWindows = New TD.SandBar.MenuButtonItem
        Me.mbiDebugOutput = New TD.SandBar.MenuButtonItem
        Me.mbiStartDebugging = New TD.SandBar.MenuButtonItem
        Me.mbiBreakAll = New TD.SandBar.MenuButtonItem
        Me.mbiStopDebugging = New TD.SandBar.MenuButtonItem
        Me.mbiStepInto = New TD.SandBar.MenuButtonItem
        Me.mbiStepOver = New TD.SandBar.MenuButtonItem
        Me.mbiStepOut = New TD.SandBar.MenuButtonItem
        Me.mbrTools = New TD.SandBar.MenuBarItem
        Me.mbiCodeSnippetsManager = New TD.SandBar.MenuButtonItem
        Me.mbiPlugInManager = New TD.SandBar.MenuButtonItem
        Me.mbiSynchronizeBlitzMaxModules = New TD.SandBar.MenuButtonItem
        Me.mbiBuildBlitzMaxModules = New TD.SandBar.MenuButtonItem
        Me.mbiOptions = New TD.SandBar.MenuButtonItem
        Me.mbrWindow = New TD.SandBar.MenuBarItem
        Me.mbiNewWindow = New TD.SandBar.MenuButtonItem
        Me.mbiSplit = New TD.SandBar.MenuButtonItem
        Me.mbiFloating = New TD.SandBar.MenuButtonItem
        Me.mbiDockable = New TD.SandBar.MenuButtonItem
        Me.mbiTabbedDocument = New TD.SandBar.MenuButtonItem
        Me.mbiAutoHide = New TD.SandBar.MenuButtonItem
        Me.mbiHide = New TD.SandBar.MenuButtonItem
        Me.mbiAutoHideAll = New TD.SandBar.MenuButtonItem
        Me.mbiNewHorizontalTabGroup = New TD.SandBar.MenuButtonItem
        Me.mbiNewVerticalTabGroup = New TD.SandBar.MenuButtonItem
        Me.mbiCloseAllDocuments = New TD.SandBar.MenuButtonItem
        Me.mbiResetWindowsLayout = New TD.SandBar.MenuButtonItem
        Me.mbiWindows = New TD.SandBar.MenuButtonItem
        Me.mbrHelp = New TD.SandBar.MenuBarItem
        Me.mbiHelpContext = New TD.SandBar.MenuButtonItem
        Me.mbiHelpContents = New TD.SandBar.MenuButtonItem
        Me.mbiHelpIndex = New TD.SandBar.MenuButtonItem
        Me.mbiUpdateLicence = New TD.SandBar.MenuButtonItem
        Me.mbiAbout = New TD.SandBar.MenuButtonItem
        Me.mbrActiveList = New TD.SandBar.MenuBarItem
        Me.mbrTabbedDocument = New TD.SandBar.MenuBarItem
        Me.mbiTabDocSaveFile = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocClose = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocCloseAllButThis = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocCopyFullPath = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocOpenContainingFolder = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocNewHorizontalTabGroup = New TD.SandBar.MenuButtonItem
        Me.mbiTabDocNewVerticalTabGroup = New TD.SandBar.MenuButtonItem
        Me.mbrDockableWindow = New TD.SandBar.MenuBarItem
        Me.mbiDocWinFloating = New TD.SandBar.MenuButtonItem
        Me.mbiDocWinDockable = New TD.SandBar.MenuButtonItem
        Me.mbiDocWinTabbedDocument = New TD.SandBar.MenuButtonItem
        Me.mbiDocWinAutoHide = New TD.SandBar.MenuButtonItem
        Me.mbiDocWinHide = New TD.SandBar.MenuButtonItem
        Me.StatusBar = New System.Windows.Forms.StatusStrip
        Me.StatusInformation = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusProgress = New System.Windows.Forms.ToolStripProgressBar
        Me.StatusIcon = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusLine = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusColumn = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusChar = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusInsOvr = New System.Windows.Forms.ToolStripStatusLabel
        DockContainer3 = New TD.SandDock.DockContainer
        DockContainer3.SuspendLayout()
        Me.DockContainer1.SuspendLayout()
        Me.DockContainer2.SuspendLayout()
        Me.topSandBarDock.SuspendLayout()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'DockContainer3
        '
        DockContainer3.Controls.Add(Me.dwToolBox)
        DockContainer3.Dock = System.Windows.Forms.DockStyle.Left
        DockContainer3.LayoutSystem = New TD.SandDock.SplitLayoutSystem(166, 260, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(166, 260, New TD.SandDock.DockControl() {Me.dwToolBox}, Me.dwToolBox)})
        DockContainer3.Location = New System.Drawing.Point(0, 23)
        DockContainer3.Manager = Me.sdManager
        DockContainer3.Name = "DockContainer3"
        DockContainer3.Size = New System.Drawing.Size(170, 260)
        DockContainer3.TabIndex = 8
        '
        'dwToolBox
        '
        Me.dwToolBox.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwToolBox.Guid = New System.Guid("aff62fc1-0b78-4a1b-a4ad-03207516336b")
        Me.dwToolBox.Location = New System.Drawing.Point(0, 18)
        Me.dwToolBox.Name = "dwToolBox"
        Me.dwToolBox.Size = New System.Drawing.Size(166, 218)
        Me.dwToolBox.TabImage = CType(resources.GetObject("dwToolBox.TabImage"), System.Drawing.Image)
        Me.dwToolBox.TabIndex = 2
        Me.dwToolBox.Tag = "Toolbox"
        Me.dwToolBox.Text = "Toolbox"
        Me.dwToolBox.Visible = False
        '
        'sdManager
        '
        Me.sdManager.AllowKeyboardNavigation = False
        Me.sdManager.DockSystemContainer = Me
        Me.sdManager.DocumentOverflow = TD.SandDock.DocumentOverflowMode.Tab
        Me.sdManager.OwnerForm = Me
        Me.sdManager.SelectTabsOnDrag = True
        '
        'DockContainer1
        '
        Me.DockContainer1.Controls.Add(Me.dwSolutionExplorer)
        Me.DockContainer1.Controls.Add(Me.dwLocals)
        Me.DockContainer1.Controls.Add(Me.dwDocumentTokens)
        Me.DockContainer1.Controls.Add(Me.dwProperties)
        Me.DockContainer1.Controls.Add(Me.dwFindAndReplace)
        Me.DockContainer1.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockContainer1.LayoutSystem = New TD.SandDock.SplitLayoutSystem(253, 260, System.Windows.Forms.Orientation.Horizontal, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(253, 128, New TD.SandDock.DockControl() {Me.dwSolutionExplorer, Me.dwLocals, Me.dwDocumentTokens}, Me.dwSolutionExplorer), New TD.SandDock.ControlLayoutSystem(253, 128, New TD.SandDock.DockControl() {Me.dwProperties, Me.dwFindAndReplace}, Me.dwProperties)})
        Me.DockContainer1.Location = New System.Drawing.Point(518, 23)
        Me.DockContainer1.Manager = Me.sdManager
        Me.DockContainer1.Name = "DockContainer1"
        Me.DockContainer1.Size = New System.Drawing.Size(257, 260)
        Me.DockContainer1.TabIndex = 0
        Me.DockContainer1.Text = "DockContainer1"
        '
        'dwSolutionExplorer
        '
        Me.dwSolutionExplorer.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwSolutionExplorer.Guid = New System.Guid("0d2d2373-87a3-4fed-8dfa-f2c73c2cfc94")
        Me.dwSolutionExplorer.Location = New System.Drawing.Point(4, 18)
        Me.dwSolutionExplorer.Name = "dwSolutionExplorer"
        Me.dwSolutionExplorer.Size = New System.Drawing.Size(253, 86)
        Me.dwSolutionExplorer.TabImage = CType(resources.GetObject("dwSolutionExplorer.TabImage"), System.Drawing.Image)
        Me.dwSolutionExplorer.TabIndex = 0
        Me.dwSolutionExplorer.Tag = "SolutionExplorer"
        Me.dwSolutionExplorer.Text = "Solution Explorer"
        '
        'dwLocals
        '
        Me.dwLocals.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwLocals.Guid = New System.Guid("e783f90e-b682-460e-a932-76fdfea2802d")
        Me.dwLocals.Location = New System.Drawing.Point(4, 18)
        Me.dwLocals.Name = "dwLocals"
        Me.dwLocals.Size = New System.Drawing.Size(253, 70)
        Me.dwLocals.TabImage = CType(resources.GetObject("dwLocals.TabImage"), System.Drawing.Image)
        Me.dwLocals.TabIndex = 2
        Me.dwLocals.Tag = "Locals"
        Me.dwLocals.Text = "Locals"
        '
        'dwDocumentTokens
        '
        Me.dwDocumentTokens.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwDocumentTokens.Guid = New System.Guid("c2557a42-7e04-444c-8fa8-5c00a1224d06")
        Me.dwDocumentTokens.Location = New System.Drawing.Point(4, 18)
        Me.dwDocumentTokens.Name = "dwDocumentTokens"
        Me.dwDocumentTokens.Size = New System.Drawing.Size(253, 70)
        Me.dwDocumentTokens.TabIndex = 4
        Me.dwDocumentTokens.Tag = "DocumentTokens"
        Me.dwDocumentTokens.Text = "Document Tokens"
        '
        'dwProperties
        '
        Me.dwProperties.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwProperties.Guid = New System.Guid("2d59d6fe-9e1d-43be-b2eb-c43ae10b5224")
        Me.dwProperties.Location = New System.Drawing.Point(4, 150)
        Me.dwProperties.Name = "dwProperties"
        Me.dwProperties.Size = New System.Drawing.Size(253, 86)
        Me.dwProperties.TabIndex = 1
        Me.dwProperties.Tag = "Properties"
        Me.dwProperties.Text = "Properties"
        '
        'dwFindAndReplace
        '
        Me.dwFindAndReplace.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwFindAndReplace.FloatingSize = New System.Drawing.Size(352, 380)
        Me.dwFindAndReplace.Guid = New System.Guid("50175787-92b8-445c-9b6b-aa5dcabe94fb")
        Me.dwFindAndReplace.Location = New System.Drawing.Point(4, 134)
        Me.dwFindAndReplace.Name = "dwFindAndReplace"
        Me.dwFindAndReplace.Size = New System.Drawing.Size(253, 69)
        Me.dwFindAndReplace.TabImage = CType(resources.GetObject("dwFindAndReplace.TabImage"), System.Drawing.Image)
        Me.dwFindAndReplace.TabIndex = 3
        Me.dwFindAndReplace.Tag = "FindAndReplace"
        Me.dwFindAndReplace.Text = "Find and Replace"
        '
        'dwOutput
        '
        Me.dwOutput.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwOutput.Guid = New System.Guid("6d367a7c-83c9-47a0-b48c-5af9c5b1e6f6")
        Me.dwOutput.Location = New System.Drawing.Point(0, 22)
        Me.dwOutput.Name = "dwOutput"
        Me.dwOutput.Size = New System.Drawing.Size(775, 89)
        Me.dwOutput.TabImage = CType(resources.GetObject("dwOutput.TabImage"), System.Drawing.Image)
        Me.dwOutput.TabIndex = 2
        Me.dwOutput.Tag = "Output"
        Me.dwOutput.Text = "Output"
        '
        'DockContainer2
        '
        Me.DockContainer2.Controls.Add(Me.dwOutput)
        Me.DockContainer2.Controls.Add(Me.dwTaskList)
        Me.DockContainer2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockContainer2.LayoutSystem = New TD.SandDock.SplitLayoutSystem(775, 131, System.Windows.Forms.Orientation.Vertical, New TD.SandDock.LayoutSystemBase() {New TD.SandDock.ControlLayoutSystem(775, 131, New TD.SandDock.DockControl() {Me.dwOutput, Me.dwTaskList}, Me.dwOutput)})
        Me.DockContainer2.Location = New System.Drawing.Point(0, 283)
        Me.DockContainer2.Manager = Me.sdManager
        Me.DockContainer2.Name = "DockContainer2"
        Me.DockContainer2.Size = New System.Drawing.Size(775, 135)
        Me.DockContainer2.TabIndex = 1
        '
        'dwTaskList
        '
        Me.dwTaskList.BorderStyle = TD.SandDock.Rendering.BorderStyle.Flat
        Me.dwTaskList.Guid = New System.Guid("57c7e891-3317-4709-ba50-1dbb8396d451")
        Me.dwTaskList.Location = New System.Drawing.Point(0, 22)
        Me.dwTaskList.Name = "dwTaskList"
        Me.dwTaskList.Size = New System.Drawing.Size(702, 89)
        Me.dwTaskList.TabImage = CType(resources.GetObject("dwTaskList.TabImage"), System.Drawing.Image)
        Me.dwTaskList.TabIndex = 2
        Me.dwTaskList.Tag = "TaskList"
        Me.dwTaskList.Text = "Task List"
        Me.dwTaskList.Visible = False
        '
        'sbManager
        '
        Me.sbManager.OwnerForm = Me
        Me.sbManager.Renderer = New TD.SandBar.WhidbeyRenderer
        '
        'leftSandBarDock
        '
        Me.leftSandBarDock.Dock = System.Windows.Forms.DockStyle.Left
        Me.leftSandBarDock.Guid = New System.Guid("c608e61d-47e6-48b2-8960-cb24133dc1e1")
        Me.leftSandBarDock.Location = New System.Drawing.Point(0, 23)
        Me.leftSandBarDock.Manager = Me.sbManager
        Me.leftSandBarDock.Name = "leftSandBarDock"
        Me.leftSandBarDock.Size = New System.Drawing.Size(0, 395)
        Me.leftSandBarDock.TabIndex = 2
        '
        'rightSandBarDock
        '
        Me.rightSandBarDock.Dock = System.Windows.Forms.DockStyle.Right
        Me.rightSandBarDock.Guid = New System.Guid("aa1a1f4b-a184-47a0-ad68-e73cafffac4b")
        Me.rightSandBarDock.Location = New System.Drawing.Point(775, 23)
        Me.rightSandBarDock.Manager = Me.sbManager
        Me.rightSandBarDock.Name = "rightSandBarDock"
        Me.rightSandBarDock.Size = New System.Drawing.Size(0, 395)
        Me.rightSandBarDock.TabIndex = 3
        '
        'bottomSandBarDock
        '
        Me.bottomSandBarDock.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.bottomSandBarDock.Guid = New System.Guid("b1bebdc0-25b1-4caa-b751-aca6c5439da7")
        Me.bottomSandBarDock.Location = New System.Drawing.Point(0, 418)
        Me.bottomSandBarDock.Manager = Me.sbManager
        Me.bottomSandBarDock.Name = "bottomSandBarDock"
        Me.bottomSandBarDock.Size = New System.Drawing.Size(775, 0)
        Me.bottomSandBarDock.TabIndex = 4
        '
        'topSandBarDock
        '
        Me.topSandBarDock.Controls.Add(Me.mbrSystem)
        Me.topSandBarDock.Dock = System.Windows.Forms.DockStyle.Top
        Me.topSandBarDock.Guid = New System.Guid("edfbe493-0de6-41cd-9bb2-6fd076f1eff3")
        Me.topSandBarDock.Location = New System.Drawing.Point(0, 0)
        Me.topSandBarDock.Manager = Me.sbManager
        Me.topSandBarDock.Name = "topSandBarDock"
        Me.topSandBarDock.Size = New System.Drawing.Size(775, 23)
        Me.topSandBarDock.TabIndex = 5
        '
        'mbrSystem
        '
        Me.mbrSystem.AddRemoveButtonsVisible = False
        Me.mbrSystem.Guid = New System.Guid("1791c944-98fa-4299-8fe5-50f0b6099d07")
        Me.mbrSystem.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbrFile, Me.mbrEdit, Me.mbrView, Me.mbrProject, Me.mbrBuild, Me.mbrDebug, Me.mbrTools, Me.mbrWindow, Me.mbrHelp, Me.mbrActiveList, Me.mbrTabbedDocument, Me.mbrDockableWindow})
        Me.mbrSystem.Location = New System.Drawing.Point(2, 0)
        Me.mbrSystem.Movable = False
        Me.mbrSystem.Name = "mbrSystem"
        Me.mbrSystem.OwnerForm = Me
        Me.mbrSystem.Renderer = New TD.SandBar.WhidbeyRenderer
        Me.mbrSystem.Resizable = False
        Me.mbrSystem.Size = New System.Drawing.Size(773, 23)
        Me.mbrSystem.TabIndex = 0
        Me.mbrSystem.Tearable = False
        Me.mbrSystem.Text = "MenuBar"
        '
        'mbrFile
        '
        Me.mbrFile.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiNewSolution, Me.mbiImportExistingProject, Me.mbiOpenSolution, Me.mbiOpenFile, Me.mbiAdd, Me.mbiClose, Me.mbiCloseSolution, Me.mbiSaveFile, Me.mbiSaveFileAs, Me.mbiSaveAll, Me.mbiPageSetup, Me.mbiPrintPreview, Me.mbiPrint, Me.mbiRecentFiles, Me.mbiRecentProjects, Me.mbiExit})
        Me.mbrFile.Text = "File"
        '
        'mbiNewSolution
        '
        Me.mbiNewSolution.Image = CType(resources.GetObject("mbiNewSolution.Image"), System.Drawing.Image)
        Me.mbiNewSolution.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mbiNewSolution.Text = "New Solution..."
        '
        'mbiImportExistingProject
        '
        Me.mbiImportExistingProject.Text = "Import Existing Project..."
        '
        'mbiOpenSolution
        '
        Me.mbiOpenSolution.BeginGroup = True
        Me.mbiOpenSolution.Image = CType(resources.GetObject("mbiOpenSolution.Image"), System.Drawing.Image)
        Me.mbiOpenSolution.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mbiOpenSolution.Text = "Open Solution..."
        '
        'mbiOpenFile
        '
        Me.mbiOpenFile.Image = CType(resources.GetObject("mbiOpenFile.Image"), System.Drawing.Image)
        Me.mbiOpenFile.Text = "Open File..."
        '
        'mbiAdd
        '
        Me.mbiAdd.BeginGroup = True
        Me.mbiAdd.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiAddNewProject, Me.mbiAddExistingProject})
        Me.mbiAdd.Text = "Add"
        '
        'mbiAddNewProject
        '
        Me.mbiAddNewProject.Text = "New Project..."
        '
        'mbiAddExistingProject
        '
        Me.mbiAddExistingProject.Text = "Existing Project..."
        '
        'mbiClose
        '
        Me.mbiClose.BeginGroup = True
        Me.mbiClose.Text = "Close"
        Me.mbiClose.Visible = False
        '
        'mbiCloseSolution
        '
        Me.mbiCloseSolution.Image = CType(resources.GetObject("mbiCloseSolution.Image"), System.Drawing.Image)
        Me.mbiCloseSolution.Text = "Close Solution"
        Me.mbiCloseSolution.Visible = False
        '
        'mbiSaveFile
        '
        Me.mbiSaveFile.BeginGroup = True
        Me.mbiSaveFile.Image = CType(resources.GetObject("mbiSaveFile.Image"), System.Drawing.Image)
        Me.mbiSaveFile.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mbiSaveFile.Text = "Save Selected Items"
        '
        'mbiSaveFileAs
        '
        Me.mbiSaveFileAs.Text = "Save Selected Items As..."
        '
        'mbiSaveAll
        '
        Me.mbiSaveAll.Image = CType(resources.GetObject("mbiSaveAll.Image"), System.Drawing.Image)
        Me.mbiSaveAll.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftS
        Me.mbiSaveAll.Text = "Save All"
        '
        'mbiPageSetup
        '
        Me.mbiPageSetup.BeginGroup = True
        Me.mbiPageSetup.Image = CType(resources.GetObject("mbiPageSetup.Image"), System.Drawing.Image)
        Me.mbiPageSetup.Text = "Page Setup..."
        '
        'mbiPrintPreview
        '
        Me.mbiPrintPreview.Image = CType(resources.GetObject("mbiPrintPreview.Image"), System.Drawing.Image)
        Me.mbiPrintPreview.Text = "Print Preview"
        '
        'mbiPrint
        '
        Me.mbiPrint.Image = CType(resources.GetObject("mbiPrint.Image"), System.Drawing.Image)
        Me.mbiPrint.Shortcut = System.Windows.Forms.Shortcut.CtrlP
        Me.mbiPrint.Text = "Print..."
        '
        'mbiRecentFiles
        '
        Me.mbiRecentFiles.BeginGroup = True
        Me.mbiRecentFiles.Text = "Recent Files"
        '
        'mbiRecentProjects
        '
        Me.mbiRecentProjects.Text = "Recent Solutions"
        '
        'mbiExit
        '
        Me.mbiExit.BeginGroup = True
        Me.mbiExit.Text = "Exit"
        '
        'mbrEdit
        '
        Me.mbrEdit.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiUndo, Me.mbiRedo, Me.mbiCut, Me.mbiCopy, Me.mbiPaste, Me.mbiDelete, Me.mbiSelectAll, Me.mbiQuickFind, Me.mbiQuickReplace, Me.mbiGotoLine, Me.mbiAdvanced, Me.mbiBookmarks, Me.mbiOutlining, Me.mbiIntelliSense})
        Me.mbrEdit.Text = "Edit"
        '
        'mbiUndo
        '
        Me.mbiUndo.Image = CType(resources.GetObject("mbiUndo.Image"), System.Drawing.Image)
        Me.mbiUndo.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.mbiUndo.Text = "Undo"
        '
        'mbiRedo
        '
        Me.mbiRedo.Image = CType(resources.GetObject("mbiRedo.Image"), System.Drawing.Image)
        Me.mbiRedo.Text = "Redo"
        '
        'mbiCut
        '
        Me.mbiCut.BeginGroup = True
        Me.mbiCut.Image = CType(resources.GetObject("mbiCut.Image"), System.Drawing.Image)
        Me.mbiCut.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.mbiCut.Text = "Cut"
        '
        'mbiCopy
        '
        Me.mbiCopy.Image = CType(resources.GetObject("mbiCopy.Image"), System.Drawing.Image)
        Me.mbiCopy.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.mbiCopy.Text = "Copy"
        '
        'mbiPaste
        '
        Me.mbiPaste.Image = CType(resources.GetObject("mbiPaste.Image"), System.Drawing.Image)
        Me.mbiPaste.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.mbiPaste.Text = "Paste"
        '
        'mbiDelete
        '
        Me.mbiDelete.Image = CType(resources.GetObject("mbiDelete.Image"), System.Drawing.Image)
        Me.mbiDelete.Shortcut = System.Windows.Forms.Shortcut.Del
        Me.mbiDelete.Text = "Delete"
        '
        'mbiSelectAll
        '
        Me.mbiSelectAll.BeginGroup = True
        Me.mbiSelectAll.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.mbiSelectAll.Text = "Select All"
        '
        'mbiQuickFind
        '
        Me.mbiQuickFind.BeginGroup = True
        Me.mbiQuickFind.Image = CType(resources.GetObject("mbiQuickFind.Image"), System.Drawing.Image)
        Me.mbiQuickFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.mbiQuickFind.Text = "Quick Find"
        '
        'mbiQuickReplace
        '
        Me.mbiQuickReplace.Image = CType(resources.GetObject("mbiQuickReplace.Image"), System.Drawing.Image)
        Me.mbiQuickReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.mbiQuickReplace.Text = "Quick Replace"
        '
        'mbiGotoLine
        '
        Me.mbiGotoLine.Shortcut = System.Windows.Forms.Shortcut.CtrlG
        Me.mbiGotoLine.Text = "Go To..."
        '
        'mbiAdvanced
        '
        Me.mbiAdvanced.BeginGroup = True
        Me.mbiAdvanced.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiTabifySelectedLines, Me.UntabifySelectedLines, Me.mbiMakeUppercase, Me.mbiMakeLowercase, Me.mbiCapitalise, Me.mbiDeleteHorizontalWhiteSpace, Me.mbiViewWhiteSpace, Me.mbiWordWrap, Me.mbiCommentSelection, Me.mbiUncommentSelection, Me.mbiIncreaseIndent, Me.mbiDecreaseIndent})
        Me.mbiAdvanced.Text = "Advanced"
        '
        'mbiTabifySelectedLines
        '
        Me.mbiTabifySelectedLines.Text = "Tabify Selected Lines"
        '
        'UntabifySelectedLines
        '
        Me.UntabifySelectedLines.Text = "Untabify Selected Lines"
        '
        'mbiMakeUppercase
        '
        Me.mbiMakeUppercase.BeginGroup = True
        Me.mbiMakeUppercase.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftU
        Me.mbiMakeUppercase.Text = "Make Uppercase"
        '
        'mbiMakeLowercase
        '
        Me.mbiMakeLowercase.Shortcut = System.Windows.Forms.Shortcut.CtrlU
        Me.mbiMakeLowercase.Text = "Make Lowercase"
        '
        'mbiCapitalise
        '
        Me.mbiCapitalise.Text = "Capitalise"
        '
        'mbiDeleteHorizontalWhiteSpace
        '
        Me.mbiDeleteHorizontalWhiteSpace.BeginGroup = True
        Me.mbiDeleteHorizontalWhiteSpace.Text = "Delete Horizontal White Space"
        '
        'mbiViewWhiteSpace
        '
        Me.mbiViewWhiteSpace.Image = CType(resources.GetObject("mbiViewWhiteSpace.Image"), System.Drawing.Image)
        Me.mbiViewWhiteSpace.Text = "View White Space"
        '
        'mbiWordWrap
        '
        Me.mbiWordWrap.Image = CType(resources.GetObject("mbiWordWrap.Image"), System.Drawing.Image)
        Me.mbiWordWrap.Text = "Word Wrap"
        '
        'mbiCommentSelection
        '
        Me.mbiCommentSelection.BeginGroup = True
        Me.mbiCommentSelection.Image = CType(resources.GetObject("mbiCommentSelection.Image"), System.Drawing.Image)
        Me.mbiCommentSelection.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiCommentSelection.Shortcut2 = System.Windows.Forms.Shortcut.CtrlC
        Me.mbiCommentSelection.Text = "Comment Selection"
        '
        'mbiUncommentSelection
        '
        Me.mbiUncommentSelection.Image = CType(resources.GetObject("mbiUncommentSelection.Image"), System.Drawing.Image)
        Me.mbiUncommentSelection.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiUncommentSelection.Shortcut2 = System.Windows.Forms.Shortcut.CtrlU
        Me.mbiUncommentSelection.Text = "Uncomment Selection"
        '
        'mbiIncreaseIndent
        '
        Me.mbiIncreaseIndent.Image = CType(resources.GetObject("mbiIncreaseIndent.Image"), System.Drawing.Image)
        Me.mbiIncreaseIndent.Text = "Increase Indent"
        '
        'mbiDecreaseIndent
        '
        Me.mbiDecreaseIndent.Image = CType(resources.GetObject("mbiDecreaseIndent.Image"), System.Drawing.Image)
        Me.mbiDecreaseIndent.Text = "Decrease Indent"
        '
        'mbiBookmarks
        '
        Me.mbiBookmarks.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiToggleBookmark, Me.mbiPreviousBookmark, Me.mbiNextBookmark, Me.mbiClearBookmark})
        Me.mbiBookmarks.Text = "Bookmarks"
        '
        'mbiToggleBookmark
        '
        Me.mbiToggleBookmark.Image = CType(resources.GetObject("mbiToggleBookmark.Image"), System.Drawing.Image)
        Me.mbiToggleBookmark.Text = "Toggle Bookmark"
        '
        'mbiPreviousBookmark
        '
        Me.mbiPreviousBookmark.Image = CType(resources.GetObject("mbiPreviousBookmark.Image"), System.Drawing.Image)
        Me.mbiPreviousBookmark.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiPreviousBookmark.Shortcut2 = System.Windows.Forms.Shortcut.CtrlP
        Me.mbiPreviousBookmark.Text = "Previous Bookmark"
        '
        'mbiNextBookmark
        '
        Me.mbiNextBookmark.Image = CType(resources.GetObject("mbiNextBookmark.Image"), System.Drawing.Image)
        Me.mbiNextBookmark.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiNextBookmark.Shortcut2 = System.Windows.Forms.Shortcut.CtrlN
        Me.mbiNextBookmark.Text = "Next Bookmark"
        '
        'mbiClearBookmark
        '
        Me.mbiClearBookmark.Image = CType(resources.GetObject("mbiClearBookmark.Image"), System.Drawing.Image)
        Me.mbiClearBookmark.Text = "Clear Bookmarks"
        '
        'mbiOutlining
        '
        Me.mbiOutlining.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiToggleOutliningExpansion, Me.mbiToggleAllOutlining, Me.mbiStopOutlining, Me.mbiCollapseToDefinitions, Me.mbiStartAutomaticOutlining})
        Me.mbiOutlining.Text = "Outlining"
        '
        'mbiToggleOutliningExpansion
        '
        Me.mbiToggleOutliningExpansion.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mbiToggleOutliningExpansion.Shortcut2 = System.Windows.Forms.Shortcut.CtrlM
        Me.mbiToggleOutliningExpansion.Text = "Toggle Outlining Expansion"
        '
        'mbiToggleAllOutlining
        '
        Me.mbiToggleAllOutlining.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mbiToggleAllOutlining.Shortcut2 = System.Windows.Forms.Shortcut.CtrlL
        Me.mbiToggleAllOutlining.Text = "Toggle All Outlining"
        '
        'mbiStopOutlining
        '
        Me.mbiStopOutlining.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mbiStopOutlining.Shortcut2 = System.Windows.Forms.Shortcut.CtrlP
        Me.mbiStopOutlining.Text = "Stop Outlining"
        '
        'mbiCollapseToDefinitions
        '
        Me.mbiCollapseToDefinitions.Shortcut = System.Windows.Forms.Shortcut.CtrlM
        Me.mbiCollapseToDefinitions.Shortcut2 = System.Windows.Forms.Shortcut.CtrlO
        Me.mbiCollapseToDefinitions.Text = "Collapse To Definitions"
        '
        'mbiStartAutomaticOutlining
        '
        Me.mbiStartAutomaticOutlining.Text = "Start Automatic Outlining"
        '
        'mbiIntelliSense
        '
        Me.mbiIntelliSense.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiIntelliSenseListMembers, Me.mbiIntelliSenseParameterInfo, Me.mbiIntelliSenseQuickInfo, Me.mbiIntelliSenseCompleteWord, Me.mbiIntelliSenseInsertSnippet})
        Me.mbiIntelliSense.Text = "IntelliSense"
        '
        'mbiIntelliSenseListMembers
        '
        Me.mbiIntelliSenseListMembers.Image = CType(resources.GetObject("mbiIntelliSenseListMembers.Image"), System.Drawing.Image)
        Me.mbiIntelliSenseListMembers.Shortcut = System.Windows.Forms.Shortcut.CtrlJ
        Me.mbiIntelliSenseListMembers.Text = "List Members"
        '
        'mbiIntelliSenseParameterInfo
        '
        Me.mbiIntelliSenseParameterInfo.Image = CType(resources.GetObject("mbiIntelliSenseParameterInfo.Image"), System.Drawing.Image)
        Me.mbiIntelliSenseParameterInfo.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftI
        Me.mbiIntelliSenseParameterInfo.Text = "Parameter Info"
        '
        'mbiIntelliSenseQuickInfo
        '
        Me.mbiIntelliSenseQuickInfo.Image = CType(resources.GetObject("mbiIntelliSenseQuickInfo.Image"), System.Drawing.Image)
        Me.mbiIntelliSenseQuickInfo.Shortcut = System.Windows.Forms.Shortcut.CtrlI
        Me.mbiIntelliSenseQuickInfo.Text = "Quick Info"
        '
        'mbiIntelliSenseCompleteWord
        '
        Me.mbiIntelliSenseCompleteWord.Image = CType(resources.GetObject("mbiIntelliSenseCompleteWord.Image"), System.Drawing.Image)
        Me.mbiIntelliSenseCompleteWord.Shortcut = System.Windows.Forms.Shortcut.AltRightArrow
        Me.mbiIntelliSenseCompleteWord.Text = "Complete Word"
        '
        'mbiIntelliSenseInsertSnippet
        '
        Me.mbiIntelliSenseInsertSnippet.BeginGroup = True
        Me.mbiIntelliSenseInsertSnippet.Image = CType(resources.GetObject("mbiIntelliSenseInsertSnippet.Image"), System.Drawing.Image)
        Me.mbiIntelliSenseInsertSnippet.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiIntelliSenseInsertSnippet.Shortcut2 = System.Windows.Forms.Shortcut.CtrlX
        Me.mbiIntelliSenseInsertSnippet.Text = "Insert Snippet..."
        '
        'mbrView
        '
        Me.mbrView.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiCode, Me.mbiDesigner, Me.mbiSolutionExplorer, Me.mbiObjectBrowser, Me.mbiPropertiesWindow, Me.mbiToolbox, Me.mbiOtherWindows, Me.mbiToolbars})
        Me.mbrView.Text = "View"
        '
        'mbiCode
        '
        Me.mbiCode.Image = CType(resources.GetObject("mbiCode.Image"), System.Drawing.Image)
        Me.mbiCode.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.mbiCode.Text = "Code"
        '
        'mbiDesigner
        '
        Me.mbiDesigner.Enabled = False
        Me.mbiDesigner.Image = CType(resources.GetObject("mbiDesigner.Image"), System.Drawing.Image)
        Me.mbiDesigner.Shortcut = System.Windows.Forms.Shortcut.ShiftF7
        Me.mbiDesigner.Text = "Designer"
        Me.mbiDesigner.Visible = False
        '
        'mbiSolutionExplorer
        '
        Me.mbiSolutionExplorer.BeginGroup = True
        Me.mbiSolutionExplorer.Image = CType(resources.GetObject("mbiSolutionExplorer.Image"), System.Drawing.Image)
        Me.mbiSolutionExplorer.Text = "Solution Explorer"
        '
        'mbiObjectBrowser
        '
        Me.mbiObjectBrowser.BeginGroup = True
        Me.mbiObjectBrowser.Enabled = False
        Me.mbiObjectBrowser.Image = CType(resources.GetObject("mbiObjectBrowser.Image"), System.Drawing.Image)
        Me.mbiObjectBrowser.Shortcut = System.Windows.Forms.Shortcut.F2
        Me.mbiObjectBrowser.Text = "Object Browser"
        Me.mbiObjectBrowser.Visible = False
        '
        'mbiPropertiesWindow
        '
        Me.mbiPropertiesWindow.Image = CType(resources.GetObject("mbiPropertiesWindow.Image"), System.Drawing.Image)
        Me.mbiPropertiesWindow.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.mbiPropertiesWindow.Text = "Properties Window"
        '
        'mbiToolbox
        '
        Me.mbiToolbox.Image = CType(resources.GetObject("mbiToolbox.Image"), System.Drawing.Image)
        Me.mbiToolbox.Text = "Toolbox"
        Me.mbiToolbox.Visible = False
        '
        'mbiOtherWindows
        '
        Me.mbiOtherWindows.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiViewOutput, Me.mbiViewTaskList, Me.mbiViewDocumentTokens, Me.mbiViewStartPage, Me.mbiViewWebBrowser})
        Me.mbiOtherWindows.Text = "Other Windows"
        '
        'mbiViewOutput
        '
        Me.mbiViewOutput.Image = CType(resources.GetObject("mbiViewOutput.Image"), System.Drawing.Image)
        Me.mbiViewOutput.Text = "Output"
        '
        'mbiViewTaskList
        '
        Me.mbiViewTaskList.Image = CType(resources.GetObject("mbiViewTaskList.Image"), System.Drawing.Image)
        Me.mbiViewTaskList.Text = "Task List"
        '
        'mbiViewDocumentTokens
        '
        Me.mbiViewDocumentTokens.Text = "Document Tokens"
        '
        'mbiViewStartPage
        '
        Me.mbiViewStartPage.BeginGroup = True
        Me.mbiViewStartPage.Image = CType(resources.GetObject("mbiViewStartPage.Image"), System.Drawing.Image)
        Me.mbiViewStartPage.Text = "Start Page"
        '
        'mbiViewWebBrowser
        '
        Me.mbiViewWebBrowser.Image = CType(resources.GetObject("mbiViewWebBrowser.Image"), System.Drawing.Image)
        Me.mbiViewWebBrowser.Text = "Web Browser"
        '
        'mbiToolbars
        '
        Me.mbiToolbars.BeginGroup = True
        Me.mbiToolbars.Text = "Toolbars"
        '
        'mbrProject
        '
        Me.mbrProject.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiAddNewItem, Me.mbiAddExistingItem, Me.mbiSetAsStartupProject})
        Me.mbrProject.Text = "Project"
        Me.mbrProject.Visible = False
        '
        'mbiAddNewItem
        '
        Me.mbiAddNewItem.Image = CType(resources.GetObject("mbiAddNewItem.Image"), System.Drawing.Image)
        Me.mbiAddNewItem.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftA
        Me.mbiAddNewItem.Text = "Add New Item..."
        '
        'mbiAddExistingItem
        '
        Me.mbiAddExistingItem.Image = CType(resources.GetObject("mbiAddExistingItem.Image"), System.Drawing.Image)
        Me.mbiAddExistingItem.Shortcut = System.Windows.Forms.Shortcut.CtrlD
        Me.mbiAddExistingItem.Text = "Add Existing Item..."
        '
        'mbiSetAsStartupProject
        '
        Me.mbiSetAsStartupProject.BeginGroup = True
        Me.mbiSetAsStartupProject.Text = "Set as StartUp Project"
        '
        'mbrBuild
        '
        Me.mbrBuild.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiBuildSolution, Me.mbiRebuildSolution, Me.mbiCleanSolution, Me.mbiBuildApplication, Me.mbiRebuildApplication, Me.mbiCleanApplication, Me.mbiConfigurationManager, Me.mbiCancelBuild})
        Me.mbrBuild.Text = "Build"
        '
        'mbiBuildSolution
        '
        Me.mbiBuildSolution.Image = CType(resources.GetObject("mbiBuildSolution.Image"), System.Drawing.Image)
        Me.mbiBuildSolution.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftB
        Me.mbiBuildSolution.Text = "Build Solution"
        '
        'mbiRebuildSolution
        '
        Me.mbiRebuildSolution.Text = "Rebuild Solution"
        '
        'mbiCleanSolution
        '
        Me.mbiCleanSolution.Text = "Clean Solution"
        '
        'mbiBuildApplication
        '
        Me.mbiBuildApplication.BeginGroup = True
        Me.mbiBuildApplication.Image = CType(resources.GetObject("mbiBuildApplication.Image"), System.Drawing.Image)
        Me.mbiBuildApplication.Text = "Build Application"
        '
        'mbiRebuildApplication
        '
        Me.mbiRebuildApplication.Text = "Rebuild Application"
        '
        'mbiCleanApplication
        '
        Me.mbiCleanApplication.Text = "Clean Application"
        '
        'mbiConfigurationManager
        '
        Me.mbiConfigurationManager.BeginGroup = True
        Me.mbiConfigurationManager.Text = "Configuration Manager..."
        '
        'mbiCancelBuild
        '
        Me.mbiCancelBuild.BeginGroup = True
        Me.mbiCancelBuild.Image = CType(resources.GetObject("mbiCancelBuild.Image"), System.Drawing.Image)
        Me.mbiCancelBuild.Text = "Cancel"
        '
        'mbrDebug
        '
        Me.mbrDebug.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiDebugWindows, Me.mbiStartDebugging, Me.mbiBreakAll, Me.mbiStopDebugging, Me.mbiStepInto, Me.mbiStepOver, Me.mbiStepOut})
        Me.mbrDebug.Text = "Debug"
        '
        'mbiDebugWindows
        '
        Me.mbiDebugWindows.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiDebugOutput})
        Me.mbiDebugWindows.Text = "Windows"
        '
        'mbiDebugOutput
        '
        Me.mbiDebugOutput.Image = CType(resources.GetObject("mbiDebugOutput.Image"), System.Drawing.Image)
        Me.mbiDebugOutput.Text = "Output"
        '
        'mbiStartDebugging
        '
        Me.mbiStartDebugging.BeginGroup = True
        Me.mbiStartDebugging.Image = CType(resources.GetObject("mbiStartDebugging.Image"), System.Drawing.Image)
        Me.mbiStartDebugging.Shortcut = System.Windows.Forms.Shortcut.F5
        Me.mbiStartDebugging.Text = "Start Debugging"
        '
        'mbiBreakAll
        '
        Me.mbiBreakAll.Image = CType(resources.GetObject("mbiBreakAll.Image"), System.Drawing.Image)
        Me.mbiBreakAll.Text = "Break All"
        '
        'mbiStopDebugging
        '
        Me.mbiStopDebugging.Image = CType(resources.GetObject("mbiStopDebugging.Image"), System.Drawing.Image)
        Me.mbiStopDebugging.Text = "Stop Debugging"
        '
        'mbiStepInto
        '
        Me.mbiStepInto.BeginGroup = True
        Me.mbiStepInto.Image = CType(resources.GetObject("mbiStepInto.Image"), System.Drawing.Image)
        Me.mbiStepInto.Shortcut = System.Windows.Forms.Shortcut.F8
        Me.mbiStepInto.Text = "Step Into"
        '
        'mbiStepOver
        '
        Me.mbiStepOver.Image = CType(resources.GetObject("mbiStepOver.Image"), System.Drawing.Image)
        Me.mbiStepOver.Shortcut = System.Windows.Forms.Shortcut.ShiftF8
        Me.mbiStepOver.Text = "Step Over"
        '
        'mbiStepOut
        '
        Me.mbiStepOut.Image = CType(resources.GetObject("mbiStepOut.Image"), System.Drawing.Image)
        Me.mbiStepOut.Shortcut = System.Windows.Forms.Shortcut.CtrlShiftF8
        Me.mbiStepOut.Text = "Step Out"
        '
        'mbrTools
        '
        Me.mbrTools.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiCodeSnippetsManager, Me.mbiPlugInManager, Me.mbiSynchronizeBlitzMaxModules, Me.mbiBuildBlitzMaxModules, Me.mbiOptions})
        Me.mbrTools.Text = "Tools"
        '
        'mbiCodeSnippetsManager
        '
        Me.mbiCodeSnippetsManager.Enabled = False
        Me.mbiCodeSnippetsManager.Image = CType(resources.GetObject("mbiCodeSnippetsManager.Image"), System.Drawing.Image)
        Me.mbiCodeSnippetsManager.Shortcut = System.Windows.Forms.Shortcut.CtrlK
        Me.mbiCodeSnippetsManager.Shortcut2 = System.Windows.Forms.Shortcut.CtrlB
        Me.mbiCodeSnippetsManager.Text = "Code Snippets Manager..."
        Me.mbiCodeSnippetsManager.Visible = False
        '
        'mbiPlugInManager
        '
        Me.mbiPlugInManager.Text = "Plug-in Manager..."
        '
        'mbiSynchronizeBlitzMaxModules
        '
        Me.mbiSynchronizeBlitzMaxModules.BeginGroup = True
        Me.mbiSynchronizeBlitzMaxModules.Text = "Synchronize BlitzMax Modules"
        '
        'mbiBuildBlitzMaxModules
        '
        Me.mbiBuildBlitzMaxModules.Text = "Build BlitzMax Modules"
        '
        'mbiOptions
        '
        Me.mbiOptions.BeginGroup = True
        Me.mbiOptions.Text = "Options..."
        '
        'mbrWindow
        '
        Me.mbrWindow.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiNewWindow, Me.mbiSplit, Me.mbiFloating, Me.mbiDockable, Me.mbiTabbedDocument, Me.mbiAutoHide, Me.mbiHide, Me.mbiAutoHideAll, Me.mbiNewHorizontalTabGroup, Me.mbiNewVerticalTabGroup, Me.mbiCloseAllDocuments, Me.mbiResetWindowsLayout, Me.mbiWindows})
        Me.mbrWindow.Text = "Window"
        '
        'mbiNewWindow
        '
        Me.mbiNewWindow.Text = "New Window"
        '
        'mbiSplit
        '
        Me.mbiSplit.Image = CType(resources.GetObject("mbiSplit.Image"), System.Drawing.Image)
        Me.mbiSplit.Text = "Split"
        '
        'mbiFloating
        '
        Me.mbiFloating.BeginGroup = True
        Me.mbiFloating.Text = "Floating"
        '
        'mbiDockable
        '
        Me.mbiDockable.Text = "Dockable"
        '
        'mbiTabbedDocument
        '
        Me.mbiTabbedDocument.Text = "Tabbed Document"
        Me.mbiTabbedDocument.Visible = False
        '
        'mbiAutoHide
        '
        Me.mbiAutoHide.Text = "Auto Hide"
        '
        'mbiHide
        '
        Me.mbiHide.Text = "Hide"
        '
        'mbiAutoHideAll
        '
        Me.mbiAutoHideAll.BeginGroup = True
        Me.mbiAutoHideAll.Text = "Auto Hide All"
        '
        'mbiNewHorizontalTabGroup
        '
        Me.mbiNewHorizontalTabGroup.Image = CType(resources.GetObject("mbiNewHorizontalTabGroup.Image"), System.Drawing.Image)
        Me.mbiNewHorizontalTabGroup.Text = "New Horizontal Tab Group"
        '
        'mbiNewVerticalTabGroup
        '
        Me.mbiNewVerticalTabGroup.Image = CType(resources.GetObject("mbiNewVerticalTabGroup.Image"), System.Drawing.Image)
        Me.mbiNewVerticalTabGroup.Text = "New Vertical Tab Group"
        '
        'mbiCloseAllDocuments
        '
        Me.mbiCloseAllDocuments.Image = CType(resources.GetObject("mbiCloseAllDocuments.Image"), System.Drawing.Image)
        Me.mbiCloseAllDocuments.Text = "Close All Documents"
        '
        'mbiResetWindowsLayout
        '
        Me.mbiResetWindowsLayout.Text = "Reset Windows Layout"
        '
        'mbiWindows
        '
        Me.mbiWindows.Text = "Windows..."
        '
        'mbrHelp
        '
        Me.mbrHelp.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiHelpContext, Me.mbiHelpContents, Me.mbiHelpIndex, Me.mbiUpdateLicence, Me.mbiAbout})
        Me.mbrHelp.Text = "&Help"
        '
        'mbiHelpContext
        '
        Me.mbiHelpContext.Image = CType(resources.GetObject("mbiHelpContext.Image"), System.Drawing.Image)
        Me.mbiHelpContext.Shortcut = System.Windows.Forms.Shortcut.F1
        Me.mbiHelpContext.Text = "Context Help"
        '
        'mbiHelpContents
        '
        Me.mbiHelpContents.Image = CType(resources.GetObject("mbiHelpContents.Image"), System.Drawing.Image)
        Me.mbiHelpContents.Shortcut = System.Windows.Forms.Shortcut.CtrlF1
        Me.mbiHelpContents.Text = "Contents"
        '
        'mbiHelpIndex
        '
        Me.mbiHelpIndex.Image = CType(resources.GetObject("mbiHelpIndex.Image"), System.Drawing.Image)
        Me.mbiHelpIndex.Shortcut = System.Windows.Forms.Shortcut.CtrlF2
        Me.mbiHelpIndex.Text = "Index"
        '
        'mbiUpdateLicence
        '
        Me.mbiUpdateLicence.BeginGroup = True
        Me.mbiUpdateLicence.Text = "Update Licence"
        Me.mbiUpdateLicence.Visible = False
        '
        'mbiAbout
        '
        Me.mbiAbout.BeginGroup = True
        Me.mbiAbout.Text = "About"
        '
        'mbrActiveList
        '
        Me.mbrActiveList.Text = "(Context ActiveList)"
        Me.mbrActiveList.Visible = False
        '
        'mbrTabbedDocument
        '
        Me.mbrTabbedDocument.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiTabDocSaveFile, Me.mbiTabDocClose, Me.mbiTabDocCloseAllButThis, Me.mbiTabDocCopyFullPath, Me.mbiTabDocOpenContainingFolder, Me.mbiTabDocNewHorizontalTabGroup, Me.mbiTabDocNewVerticalTabGroup})
        Me.mbrTabbedDocument.Text = "(Context Tabbed)"
        Me.mbrTabbedDocument.Visible = False
        '
        'mbiTabDocSaveFile
        '
        Me.mbiTabDocSaveFile.Image = CType(resources.GetObject("mbiTabDocSaveFile.Image"), System.Drawing.Image)
        Me.mbiTabDocSaveFile.Text = "Save Selected Item"
        '
        'mbiTabDocClose
        '
        Me.mbiTabDocClose.Text = "Close"
        '
        'mbiTabDocCloseAllButThis
        '
        Me.mbiTabDocCloseAllButThis.Text = "Close All But This"
        '
        'mbiTabDocCopyFullPath
        '
        Me.mbiTabDocCopyFullPath.BeginGroup = True
        Me.mbiTabDocCopyFullPath.Enabled = False
        Me.mbiTabDocCopyFullPath.Text = "Copy Full Path"
        '
        'mbiTabDocOpenContainingFolder
        '
        Me.mbiTabDocOpenContainingFolder.Enabled = False
        Me.mbiTabDocOpenContainingFolder.Text = "Open Containing Folder"
        '
        'mbiTabDocNewHorizontalTabGroup
        '
        Me.mbiTabDocNewHorizontalTabGroup.BeginGroup = True
        Me.mbiTabDocNewHorizontalTabGroup.Image = CType(resources.GetObject("mbiTabDocNewHorizontalTabGroup.Image"), System.Drawing.Image)
        Me.mbiTabDocNewHorizontalTabGroup.Text = "New Horizontal Tab Group"
        '
        'mbiTabDocNewVerticalTabGroup
        '
        Me.mbiTabDocNewVerticalTabGroup.Image = CType(resources.GetObject("mbiTabDocNewVerticalTabGroup.Image"), System.Drawing.Image)
        Me.mbiTabDocNewVerticalTabGroup.Text = "New Vertical Tab Group"
        '
        'mbrDockableWindow
        '
        Me.mbrDockableWindow.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiDocWinFloating, Me.mbiDocWinDockable, Me.mbiDocWinTabbedDocument, Me.mbiDocWinAutoHide, Me.mbiDocWinHide})
        Me.mbrDockableWindow.Text = "(Context Dockable)"
        Me.mbrDockableWindow.Visible = False
        '
        'mbiDocWinFloating
        '
        Me.mbiDocWinFloating.Text = "Floating"
        '
        'mbiDocWinDockable
        '
        Me.mbiDocWinDockable.Text = "Dockable"
        '
        'mbiDocWinTabbedDocument
        '
        Me.mbiDocWinTabbedDocument.Text = "Tabbed Document"
        Me.mbiDocWinTabbedDocument.Visible = False
        '
        'mbiDocWinAutoHide
        '
        Me.mbiDocWinAutoHide.Text = "Auto Hide"
        '
        'mbiDocWinHide
        '
        Me.mbiDocWinHide.Text = "Hide"
        '
        'StatusBar
        '
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusInformation, Me.StatusProgress, Me.StatusIcon, Me.StatusLine, Me.StatusColumn, Me.StatusChar, Me.StatusInsOvr})
        Me.StatusBar.Location = New System.Drawing.Point(0, 418)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(775, 22)
        Me.StatusBar.TabIndex = 7
        '
        'StatusInformation
        '
        Me.StatusInformation.BackColor = System.Drawing.SystemColors.Control
        Me.StatusInformation.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusInformation.Name = "StatusInformation"
        Me.StatusInformation.Size = New System.Drawing.Size(460, 17)
        Me.StatusInformation.Spring = True
        Me.StatusInformation.Text = "Ready"
        Me.StatusInformation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusProgress
        '
        Me.StatusProgress.Name = "StatusProgress"
        Me.StatusProgress.Size = New System.Drawing.Size(100, 16)
        Me.StatusProgress.Visible = False
        '
        'StatusIcon
        '
        Me.StatusIcon.AutoSize = False
        Me.StatusIcon.BackColor = System.Drawing.SystemColors.Control
        Me.StatusIcon.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.StatusIcon.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusIcon.Name = "StatusIcon"
        Me.StatusIcon.Size = New System.Drawing.Size(24, 17)
        Me.StatusIcon.Visible = False
        '
        'StatusLine
        '
        Me.StatusLine.AutoSize = False
        Me.StatusLine.BackColor = System.Drawing.SystemColors.Control
        Me.StatusLine.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusLine.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusLine.Name = "StatusLine"
        Me.StatusLine.Size = New System.Drawing.Size(75, 17)
        Me.StatusLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusColumn
        '
        Me.StatusColumn.AutoSize = False
        Me.StatusColumn.BackColor = System.Drawing.SystemColors.Control
        Me.StatusColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusColumn.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusColumn.Name = "StatusColumn"
        Me.StatusColumn.Size = New System.Drawing.Size(75, 17)
        Me.StatusColumn.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusChar
        '
        Me.StatusChar.AutoSize = False
        Me.StatusChar.BackColor = System.Drawing.SystemColors.Control
        Me.StatusChar.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusChar.Name = "StatusChar"
        Me.StatusChar.Size = New System.Drawing.Size(110, 17)
        Me.StatusChar.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'StatusInsOvr
        '
        Me.StatusInsOvr.AutoSize = False
        Me.StatusInsOvr.BackColor = System.Drawing.SystemColors.Control
        Me.StatusInsOvr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.StatusInsOvr.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.StatusInsOvr.Name = "StatusInsOvr"
        Me.StatusInsOvr.Size = New System.Drawing.Size(40, 17)
        Me.StatusInsOvr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Ide
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(775, 440)
        Me.Controls.Add(DockContainer3)
        Me.Controls.Add(Me.DockContainer1)
        Me.Controls.Add(Me.DockContainer2)
        Me.Controls.Add(Me.leftSandBarDock)
        Me.Controls.Add(Me.rightSandBarDock)
        Me.Controls.Add(Me.bottomSandBarDock)
        Me.Controls.Add(Me.topSandBarDock)
        Me.Controls.Add(Me.StatusBar)
        Me.DoubleBuffered = True
        Me.Name = "Ide"
        Me.Text = "Environment"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        DockContainer3.ResumeLayout(False)
        Me.DockContainer1.ResumeLayout(False)
        Me.DockContainer2.ResumeLayout(False)
        Me.topSandBarDock.ResumeLayout(False)
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
