Imports TD.SandBar
Imports ProjectStudio.Actions


Namespace Gui.DockableWindow

  Partial Public Class SolutionExplorer
    Inherits UserControl

    ''' <summary>
    ''' Declares the entries of several popup menus as WithEvents fields and builds the control in
    ''' its constructor. Because each field is WithEvents, any handler in the class that names it in
    ''' a Handles clause is attached when an instance is assigned to the field and detached if the
    ''' field is reassigned. The constructor runs InitializeComponent before InitialiseForm.
    ''' </summary>
    Friend WithEvents mbiProjectNewFolder As MenuButtonItem
    Friend WithEvents mbiProjectAddModule As MenuButtonItem
    Friend WithEvents mbiProjectAddReference As MenuButtonItem
    Friend WithEvents mbiProjectSetAsStartupProject As MenuButtonItem
    Friend WithEvents mbiProjectDebug As MenuButtonItem
    Friend WithEvents mbiProjectStartNewInstance As MenuButtonItem
    Friend WithEvents mbiProjectPaste As MenuButtonItem
    Friend WithEvents mbiProjectRemove As MenuButtonItem
    Friend WithEvents mbiProjectRename As MenuButtonItem
    Friend WithEvents mbiProjectProperties As MenuButtonItem

    ''' <summary>
    ''' Each MenuBarItem field heads a popup, and the button fields after it are named for that
    ''' popup: Solution, then ProjectUnloaded and Available below.
    ''' </summary>
    Friend WithEvents mbrPopupSolution As MenuBarItem
    Friend WithEvents mbiSolutionBuildSolution As MenuButtonItem
    Friend WithEvents mbiSolutionRebuildSolution As MenuButtonItem
    Friend WithEvents mbiSolutionCleanSolution As MenuButtonItem
    Friend WithEvents mbiSolutionAdd As MenuButtonItem
    Friend WithEvents mbiSolutionAddNewProject As MenuButtonItem
    Friend WithEvents mbiSolutionAddExistingProject As MenuButtonItem
    Friend WithEvents mbiSolutionAddNewItem As MenuButtonItem
    Friend WithEvents mbiSolutionAddExistingItem As MenuButtonItem
    Friend WithEvents mbiSolutionSetStartupProjects As MenuButtonItem
    Friend WithEvents mbiSolutionPaste As MenuButtonItem
    Friend WithEvents mbiSolutionRename As MenuButtonItem
    Friend WithEvents mbiSolutionProperties As MenuButtonItem

    Friend WithEvents mbrPopupProjectUnloaded As MenuBarItem
    Friend WithEvents mnuUnloadedReloadProject As MenuButtonItem
    Friend WithEvents mnuUnloadedRemove As MenuButtonItem

    Friend WithEvents mbrPopupAvailable As MenuBarItem
    Friend WithEvents mbiAvailableIncludeInProject As MenuButtonItem
    Friend WithEvents mbiAvailableCut As MenuButtonItem
    Friend WithEvents mbiAvailableCopy As MenuButtonItem
    Friend WithEvents mbiAvailablePaste As MenuButtonItem
    Friend WithEvents mbiAvailableDelete As MenuButtonItem
    Friend WithEvents mbiAvailableRename As MenuButtonItem
    Friend WithEvents mbiAvailableProperties As MenuButtonItem

    ''' <summary>
    ''' These items use the same prefixes as the groups above (Project, Solution, Folder) but are
    ''' declared apart from them, so look here as well when adding to a popup.
    ''' </summary>
    Friend WithEvents mbiProjectUnloadProject As MenuButtonItem
    Friend WithEvents mbiFileSetAsStartupObject As MenuButtonItem

    Friend WithEvents mbiSolutionCloseSolution As MenuButtonItem
    Friend WithEvents mbiSolutionExpandTree As MenuButtonItem
    Friend WithEvents mbiSolutionCollapseTree As MenuButtonItem

    Friend WithEvents mbiProjectExpandTree As MenuButtonItem
    Friend WithEvents mbiProjectCollapseTree As MenuButtonItem

    Friend WithEvents mbiFolderExpandTree As MenuButtonItem
    Friend WithEvents mbiFolderCollapseTree As MenuButtonItem

    Public Sub New()
      InitializeComponent()
      ' Must come second: until InitializeComponent assigns a field, the field is Nothing and no
      ' Handles-clause handler is attached to it, so running this setup earlier would find those
      ' fields empty.
      InitialiseForm()
    End Sub

  End Class

End Namespace
