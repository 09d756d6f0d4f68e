<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Ide
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents sdManager As TD.SandDock.SandDockManager
    Friend WithEvents DockContainer1 As TD.SandDock.DockContainer
    Friend WithEvents dwSolutionExplorer As TD.SandDock.DockableWindow
    Friend WithEvents dwProperties As TD.SandDock.DockableWindow
    Friend WithEvents DockContainer2 As TD.SandDock.DockContainer
    Friend WithEvents dwOutput As TD.SandDock.DockableWindow
    Friend WithEvents leftSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents sbManager As TD.SandBar.SandBarManager
    Friend WithEvents rightSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents bottomSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents topSandBarDock As TD.SandBar.ToolBarContainer
    Friend WithEvents mbrSystem As TD.SandBar.MenuBar
    Friend WithEvents mbrFile As TD.SandBar.MenuBarItem
    Friend WithEvents mbrEdit As TD.SandBar.MenuBarItem
    Friend WithEvents mbrView As TD.SandBar.MenuBarItem
    Friend WithEvents mbrWindow As TD.SandBar.MenuBarItem
    Friend WithEvents mbrHelp As TD.SandBar.MenuBarItem
    Friend WithEvents mbiOpenFile As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSaveFile As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSaveFileAs As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSaveAll As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiExit As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrTabbedDocument As TD.SandBar.MenuBarItem
    Friend WithEvents mbiTabDocSaveFile As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocClose As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocCloseAllButThis As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocCopyFullPath As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocOpenContainingFolder As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocNewHorizontalTabGroup As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabDocNewVerticalTabGroup As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrDockableWindow As TD.SandBar.MenuBarItem
    Friend WithEvents mbiDocWinFloating As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDocWinDockable As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDocWinTabbedDocument As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDocWinAutoHide As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDocWinHide As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiUndo As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiRedo As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCut As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCopy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPaste As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDelete As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSelectAll As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrTools As TD.SandBar.MenuBarItem
    Friend WithEvents mbiOptions As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNewWindow As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSplit As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFloating As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDockable As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabbedDocument As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAutoHide As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiHide As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAutoHideAll As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNewHorizontalTabGroup As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNewVerticalTabGroup As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCloseAllDocuments As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiResetWindowsLayout As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiWindows As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiQuickFind As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiQuickReplace As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiGotoLine As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiBookmarks As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCode As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDesigner As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSolutionExplorer As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiObjectBrowser As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPropertiesWindow As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiOtherWindows As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiViewOutput As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToolbox As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiViewTaskList As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiViewStartPage As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiViewWebBrowser As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToolbars As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrProject As TD.SandBar.MenuBarItem
    Friend WithEvents mbrBuild As TD.SandBar.MenuBarItem
    Friend WithEvents mbiBuildSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiRebuildSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCleanSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiBuildApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiRebuildApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCleanApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrDebug As TD.SandBar.MenuBarItem
    Friend WithEvents mbiDebugWindows As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDebugOutput As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStartDebugging As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStepInto As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStepOver As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPlugInManager As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiBreakAll As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStopDebugging As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStepOut As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiOpenSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNewSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAdd As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAddNewProject As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAddExistingProject As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiClose As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCloseSolution As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPageSetup As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPrint As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiRecentFiles As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiRecentProjects As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCancelBuild As TD.SandBar.MenuButtonItem
    Friend WithEvents StatusProgress As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents dwTaskList As TD.SandDock.DockableWindow
    Friend WithEvents dwToolBox As TD.SandDock.DockableWindow
    Friend WithEvents mbiAddNewItem As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAddExistingItem As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToggleOutliningExpansion As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiToggleAllOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCollapseToDefinitions As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStopOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiStartAutomaticOutlining As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiHelpContents As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSetAsStartupProject As TD.SandBar.MenuButtonItem
    Friend WithEvents dwLocals As TD.SandDock.DockableWindow
    Friend WithEvents mbiHelpIndex As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiHelpContext As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiBuildBlitzMaxModules As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiSynchronizeBlitzMaxModules As TD.SandBar.MenuButtonItem
    Friend WithEvents dwFindAndReplace As TD.SandDock.DockableWindow
    Friend WithEvents mbiToggleBookmark As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPreviousBookmark As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNextBookmark As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiClearBookmark As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiConfigurationManager As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrActiveList As TD.SandBar.MenuBarItem
    Friend WithEvents StatusInformation As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusIcon As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusLine As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusColumn As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusChar As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusBar As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusInsOvr As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents mbiIntelliSense As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIntelliSenseListMembers As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIntelliSenseParameterInfo As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIntelliSenseQuickInfo As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIntelliSenseCompleteWord As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIntelliSenseInsertSnippet As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCodeSnippetsManager As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAbout As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiUpdateLicence As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiImportExistingProject As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiAdvanced As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiViewWhiteSpace As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiWordWrap As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCommentSelection As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiUncommentSelection As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiMakeUppercase As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiMakeLowercase As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiTabifySelectedLines As TD.SandBar.MenuButtonItem
    Friend WithEvents UntabifySelectedLines As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDeleteHorizontalWhiteSpace As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCapitalise As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiIncreaseIndent As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDecreaseIndent As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPrintPreview As TD.SandBar.MenuButtonItem
End Class
