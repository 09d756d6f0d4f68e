Imports ProjectStudio.Utilities
Imports Utils.Utilities
Imports TD.SandDock

Namespace Gui.DockableWindow
Partial Class SolutionExplorer
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Private WithEvents tvwSolutionExplorer As System.Windows.Forms.TreeView
    Private WithEvents tbrSolutionExplorer As TD.SandBar.ToolBar
    Private WithEvents btiProperties As TD.SandBar.ButtonItem
    Private WithEvents btiShowAllFiles As TD.SandBar.ButtonItem
    Private WithEvents btiRefresh As TD.SandBar.ButtonItem
    Private WithEvents btiViewCode As TD.SandBar.ButtonItem
    Private WithEvents btiViewDesigner As TD.SandBar.ButtonItem
    Friend WithEvents tbrPopup As TD.SandBar.MenuBar
    Friend WithEvents mbrPopupFile As TD.SandBar.MenuBarItem
    Friend WithEvents mbiFileOpen As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileOpenWith As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileViewCode As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileViewDesigner As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileExcludeFromProject As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileCut As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileCopy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileDelete As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileRename As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFileProperties As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrPopupFolder As TD.SandBar.MenuBarItem
    Friend WithEvents mbiFolderAdd As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderAddNewItem As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderAddExistingItem As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderNewFolder As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderAddModule As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderExcludeFromProject As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderCut As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderCopy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderPaste As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderDelete As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderRename As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiFolderProperties As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrPopupReferences As TD.SandBar.MenuBarItem
    Friend WithEvents mbiReferencesAddReference As TD.SandBar.MenuButtonItem
    Friend WithEvents mbrPopupProject As TD.SandBar.MenuBarItem
    Friend WithEvents mbiProjectBuildApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiProjectRebuildApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiProjectCleanApplication As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiProjectAdd As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiProjectAddNewItem As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiProjectAddExistingItem As TD.SandBar.MenuButtonItem
#End Region

End Class
End Namespace
