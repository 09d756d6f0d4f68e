' Drives the File, Edit, View, Project and Build menus of the IDE's main form. Each menu's
' BeforePopup handler recomputes visibility, enablement, captions and check marks from current
' state (open solution, active editor, licence environment type, build status, settings) every
' time the menu opens, so what is shown matches that moment. The recent-file, recent-project and
' toolbar submenus are rebuilt from scratch on each popup, and each item keeps its real path or
' toolbar object in its Tag for a shared click handler to read back. Most Activate handlers
' forward straight to a Buttons method; the clipboard and delete commands act on the active editor
' here, and Exit closes the form.
Imports ProjectStudio.Framework
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui
Imports ProjectStudio.Gui.Controls

Partial Public Class Ide
    Inherits System.Windows.Forms.Form

#Region "File Menu Handlers"

    ''' <summary>
    ''' Runs every time the File menu opens, so each caption is first reset to its generic form and
    ''' then specialised; without the resets a caption from an earlier popup, such as an old file
    ''' path, would persist.
    ''' </summary>
    Private Sub mbrFile_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrFile.BeforePopup
        Dim tabbedDocument As Boolean = TabbedDocuments.IsActiveEditor()

        ' Import is shown only in the Professional environment and is greyed out while a solution
        ' is open, so it can only start from an empty workspace.
        mbiImportExistingProject.Visible = Licence.EnvironmentType = Licence.EnvironmentTypes.Professional
        mbiImportExistingProject.Enabled = Not Manager.Solution.IsOpen

        mbiAdd.Visible = Manager.Solution.IsOpen

        mbiClose.Visible = TabbedDocuments.Count > 0
        mbiCloseSolution.Visible = Manager.Solution.IsOpen
        ' The caption defaults to "Close Project" and becomes "Close Solution" only when a
        ' solution is open and flagged to show as a solution; both operands of And are evaluated.
        mbiCloseSolution.Text = "Close Project"
            If Manager.Solution.IsOpen And Manager.Solution.ShowSolution Then
                mbiCloseSolution.Text = "Close Solution"
            End If
        ' Both Save items are enabled only when an editor tab is active. The caption names the
        ' file by its relative path when the editor has a file, and otherwise stays at the generic
        ' wording set here.
        mbiSaveFile.Text = "Save Selected Items"

        mbiSaveFile.Enabled = tabbedDocument
        If mbiSaveFile.Enabled Then
            If TabbedDocuments.ActiveEditor.File IsNot Nothing Then
                mbiSaveFile.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, _
                    "Save {0}", TabbedDocuments.ActiveEditor.File.RelativePath)
            End If
        End If

        mbiSaveFileAs.Text = "Save Selected Items As..."
        mbiSaveFileAs.Enabled = tabbedDocument
        If mbiSaveFileAs.Enabled Then
            If TabbedDocuments.ActiveEditor.File IsNot Nothing Then
                mbiSaveFileAs.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, _
                    "Save {0} As...", TabbedDocuments.ActiveEditor.File.RelativePath)
            End If
        End If

        ' Equivalent to IsOpen Or Count > 0: with no solution and two open tabs Save All is
        ' enabled, with no solution and no tabs it is disabled, and with a solution open it is
        ' enabled regardless of tabs.
        mbiSaveAll.Enabled = Manager.Solution.IsOpen Or (Not Manager.Solution.IsOpen And TabbedDocuments.Count > 0)

        mbiPageSetup.Enabled = tabbedDocument
        mbiPrintPreview.Enabled = tabbedDocument
        mbiPrint.Enabled = tabbedDocument

        ' Clearing first keeps the submenu from gaining duplicate entries on every popup, and
        ' makes Items.Count + 1 a sequential position number for the entry being built.
        mbiRecentFiles.Items.Clear()
        mbiRecentFiles.Enabled = Environment.RecentFilesList.Count > 0
        If mbiRecentFiles.Enabled Then
            For Each File As String In Environment.RecentFilesList
                ' The item is created with the raw path as its text; that path is moved into Tag
                ' before Text is overwritten, because RecentFileSelected reads the path back from
                ' Tag rather than from the numbered caption.
                Dim mbTab As New TD.SandBar.MenuButtonItem(File, AddressOf RecentFileSelected)
                mbTab.Tag = mbTab.Text
                ' For the first entry Items.Count is 0, so "C:\a.txt" becomes "&1 C:\a.txt"; the
                ' ampersand marks the digit as the item's keyboard access key.
                mbTab.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, _
                    "&{0} {1}", (mbiRecentFiles.Items.Count + 1).ToString(System.Globalization.CultureInfo.CurrentCulture), mbTab.Tag)
                mbiRecentFiles.Items.Add(mbTab)
                mbTab.Enabled = True
            Next
        End If

        ' Built the same way as recent files, with the path in Tag for RecentProjectSelected,
        ' except that each entry is disabled while a build is in progress, whereas recent-file
        ' entries are always enabled.
        mbiRecentProjects.Items.Clear()
        mbiRecentProjects.Enabled = Environment.RecentProjectsList.Count > 0
        If mbiRecentProjects.Enabled Then
            For Each path As String In Environment.RecentProjectsList
                Dim mbTab As New TD.SandBar.MenuButtonItem(path, AddressOf RecentProjectSelected)
                mbTab.Tag = mbTab.Text
                mbTab.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, _
                    "&{0} {1}", (mbiRecentProjects.Items.Count + 1).ToString(System.Globalization.CultureInfo.CurrentCulture), mbTab.Tag)
                mbiRecentProjects.Items.Add(mbTab)
                mbTab.Enabled = Not CompileAndDebug.IsBuilding
            Next
        End If

    End Sub

    ''' <summary>
    ''' Shared click handler for every recent-file item; the sender is the clicked item and its Tag
    ''' holds the unnumbered path stored by mbrFile_BeforePopup. Clicks are ignored while
    ''' Environment.Locked is set.
    ''' </summary>
    Private Sub RecentFileSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        If Environment.Locked Then Exit Sub

        Dim mbi As TD.SandBar.MenuButtonItem = CType(sender, TD.SandBar.MenuButtonItem)
        Dim sPath As String = mbi.Tag.ToString

        Functions.OpenFile(sPath)
    End Sub

    ''' <summary>
    ''' Shared click handler for recent-project items; same Tag contract and lock check as
    ''' RecentFileSelected, but the path is handed to Buttons for opening.
    ''' </summary>
    Private Sub RecentProjectSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        If Environment.Locked Then Exit Sub

        Dim mbi As TD.SandBar.MenuButtonItem = CType(sender, TD.SandBar.MenuButtonItem)
        Dim path As String = mbi.Tag.ToString

        Buttons.OpenRecentProjectSelected(path)
    End Sub

    ''' <summary>
    ''' These Activate handlers carry no logic of their own; the command behaviour lives in Buttons,
    ''' so the menu layer only decides visibility and enablement.
    ''' </summary>
    Private Sub mbiNewSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiNewSolution.Activate
        Buttons.NewSolution()
    End Sub

    Private Sub mbiImportExistingProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiImportExistingProject.Activate
        Buttons.ImportExistingProject()
    End Sub

    Private Sub mbiOpenSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiOpenSolution.Activate
        Buttons.OpenSolution()
    End Sub

    Private Sub mbiOpenFile_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiOpenFile.Activate
        Buttons.OpenFile()
    End Sub

    Private Sub mbiAddNewProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiAddNewProject.Activate
        Buttons.AddNewProject()
    End Sub

    Private Sub mbiAddExistingProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiAddExistingProject.Activate
        Buttons.AddExistingProject()
    End Sub

    Private Sub mbiSaveFile_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSaveFile.Activate
        Buttons.SaveFile()
    End Sub

    Private Sub mbiSaveFileAs_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSaveFileAs.Activate
        Buttons.SaveFileAs()
    End Sub

    Private Sub mbiSaveAll_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSaveAll.Activate
        Buttons.SaveAll()
    End Sub

    Private Sub mbiClose_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiClose.Activate
        Buttons.Close()
    End Sub

    Private Sub mbiCloseSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCloseSolution.Activate
        Buttons.CloseSolution()
    End Sub

    Private Sub mbiPageSetup_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPageSetup.Activate
        Buttons.PageSetup()
    End Sub

    Private Sub mbiPrintPreview_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPrintPreview.Activate
        Buttons.PrintPreview()
    End Sub

    Private Sub mbiPrint_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPrint.Activate
        Buttons.Print()
    End Sub

    ''' <summary>
    ''' Returns without closing while Environment.Locked is set; otherwise Me.Close starts the
    ''' form's normal closing sequence.
    ''' </summary>
    Private Sub mbiExit_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiExit.Activate
        If Environment.Locked Then Exit Sub

        Me.Close()
    End Sub

#End Region
#Region "Edit Menu Handlers"

    ''' <summary>
    ''' ActiveEditor may not be a usable editor when no editor tab is active, so every later read of
    ''' editor is placed behind AndAlso with tabbedDocument or canChange, which short-circuits
    ''' before the editor is touched.
    ''' </summary>
    Private Sub mbrEdit_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrEdit.BeforePopup
        Dim tabbedDocument As Boolean = TabbedDocuments.IsActiveEditor()
        Dim editor As TabbedDocument.Editor = TabbedDocuments.ActiveEditor()

        ' canChange is false both with no active editor and with a read-only one; Cut, Copy,
        ' Select All, Undo, Redo and Paste all depend on it, so a read-only editor disables
        ' copying as well as editing.
        Dim canChange As Boolean = tabbedDocument AndAlso Not editor.ReadOnly

        mbiUndo.Enabled = canChange AndAlso editor.CanUndo
        mbiRedo.Enabled = canChange AndAlso editor.CanRedo

        mbiCut.Enabled = canChange
        mbiCopy.Enabled = canChange

        mbiPaste.Enabled = canChange AndAlso editor.CanPaste

        mbiDelete.Enabled = True

        mbiSelectAll.Enabled = canChange

        ' Find and Replace are available when either an editor is active or a solution is open;
        ' Replace copies Find's result, so Find must be assigned first.
        mbiQuickFind.Enabled = tabbedDocument Or Manager.Solution.IsOpen
        mbiQuickReplace.Enabled = mbiQuickFind.Enabled

        mbiGotoLine.Enabled = tabbedDocument

        mbiAdvanced.Visible = tabbedDocument
        ' Check marks are read from Settings on each popup, so a toggle made through another route
        ' still shows correctly the next time the menu opens.
        mbiWordWrap.Checked = Settings.WordWrap
        mbiViewWhiteSpace.Checked = Settings.WhitespaceSpaces

        mbiBookmarks.Visible = tabbedDocument
        ' Outlining appears only when the active editor supports it, and Start Automatic Outlining
        ' only when outlining is not already running.
        mbiOutlining.Visible = tabbedDocument AndAlso editor.CanOutline
        mbiStartAutomaticOutlining.Visible = tabbedDocument AndAlso Not editor.IsOutlining

        mbiIntelliSense.Visible = tabbedDocument

    End Sub

    Private Sub mbiUndo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiUndo.Activate
        Buttons.Undo()
    End Sub

    Private Sub mbiRedo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiRedo.Activate
        Buttons.Redo()
    End Sub

    Private Sub mbiSelectAll_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSelectAll.Activate
        Buttons.SelectAll()
    End Sub

    ''' <summary>
    ''' Cut, Copy, Paste and Delete recheck IsActiveEditor at activation instead of relying on the
    ''' enabled state computed when the menu last opened.
    ''' </summary>
    Private Sub mbiCut_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCut.Activate
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Cut()
    End Sub

    Private Sub mbiCopy_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCopy.Activate
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Copy()
    End Sub

    Private Sub mbiPaste_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPaste.Activate
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.Paste()
    End Sub

    Private Sub mbiDelete_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiDelete.Activate
        ' Delete goes directly to the selected view of the editor's syntax control rather than
        ' through an editor method as cut, copy and paste do.
        If TabbedDocuments.IsActiveEditor() Then TabbedDocuments.ActiveEditor.SyntaxEditor.SelectedView.Delete()
    End Sub

    Private Sub mbiGotoLine_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiGotoLine.Activate
        Buttons.GotoLine()
    End Sub

    ''' <summary>
    ''' The outlining, text-transform, whitespace, comment, bookmark and indent handlers below
    ''' forward to Buttons, which acts on the active editor.
    ''' </summary>
    Private Sub mbiToggleOutliningExpansion_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiToggleOutliningExpansion.Activate
        Buttons.ToggleOutliningExpansion()
    End Sub

    Private Sub mbiToggleAllOutlining_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiToggleAllOutlining.Activate
        Buttons.ToggleAllOutlining()
    End Sub

    Private Sub mbiStopOutlining_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiStopOutlining.Activate
        Buttons.StopOutlining()
    End Sub

    Private Sub mbiCollapseToDefinitions_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCollapseToDefinitions.Activate
        Buttons.CollapseToDefinitions()
    End Sub

    Private Sub mbiStartAutomaticOutlining_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiStartAutomaticOutlining.Activate
        Buttons.StartAutomaticOutlining()
    End Sub

    Private Sub mbiQuickFind_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiQuickFind.Activate
        Buttons.ActivateFind()
    End Sub

    Private Sub mbiQuickReplace_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiQuickReplace.Activate
        Buttons.ActivateReplace()
    End Sub

    Private Sub mbiTabifySelectedLines_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiTabifySelectedLines.Activate
        Buttons.TabifySelectedLines()
    End Sub

    Private Sub UntabifySelectedLines_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles UntabifySelectedLines.Activate
        Buttons.UntabifySelectedLines()
    End Sub

    Private Sub mbiMakeUppercase_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiMakeUppercase.Activate
        Buttons.MakeUppercase()
    End Sub

    Private Sub mbiMakeLowercase_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiMakeLowercase.Activate
        Buttons.MakeLowercase()
    End Sub

    Private Sub mbiCapitalise_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCapitalise.Activate
        Buttons.Capitalise()
    End Sub

    Private Sub mbiViewWhiteSpace_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewWhiteSpace.Activate
        Buttons.ToggleWhitespaceSpaces()
    End Sub

    Private Sub mbiDeleteHorizontalWhiteSpace_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiDeleteHorizontalWhiteSpace.Activate
        Buttons.DeleteHorizontalWhiteSpace()
    End Sub

    Private Sub mbiWordWrap_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiWordWrap.Activate
        Buttons.ToggleWordWrap()
    End Sub

    Private Sub mbiCommentSelection_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCommentSelection.Activate
        Buttons.Comment()
    End Sub

    Private Sub mbiUncommentSelection_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiUncommentSelection.Activate
        Buttons.Uncomment()
    End Sub

    Private Sub mbiToggleBookmark_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiToggleBookmark.Activate
        Buttons.ToggleBookmark()
    End Sub

    Private Sub mbiPreviousBookmark_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPreviousBookmark.Activate
        Buttons.PreviousBookmark()
    End Sub

    Private Sub mbiNextBookmark_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiNextBookmark.Activate
        Buttons.NextBookmark()
    End Sub

    Private Sub mbiClearBookmark_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiClearBookmark.Activate
        Buttons.ClearBookmark()
    End Sub

    Private Sub mbiIncreaseIndent_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIncreaseIndent.Activate
        Buttons.IncreaseIndent()
    End Sub

    Private Sub mbiDecreaseIndent_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiDecreaseIndent.Activate
        Buttons.DecreaseIndent()
    End Sub

    ''' <summary>
    ''' The IntelliSense items only forward to Buttons; their submenu is hidden by
    ''' mbrEdit_BeforePopup when no editor is active.
    ''' </summary>
    Private Sub mbiIntelliSenseListMembers_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIntelliSenseListMembers.Activate
        Buttons.DisplayObjectMemberList()
    End Sub

    Private Sub mbiIntelliSenseParameterInfo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIntelliSenseParameterInfo.Activate
        Buttons.DisplayParameterInfo()
    End Sub

    Private Sub mbiIntelliSenseQuickInfo_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIntelliSenseQuickInfo.Activate
        Buttons.DisplayQuickInfo()
    End Sub

    Private Sub mbiIntelliSenseCompleteWord_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIntelliSenseCompleteWord.Activate
        Buttons.DisplayWordCompletion()
    End Sub

    Private Sub mbiIntelliSenseInsertSnippet_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiIntelliSenseInsertSnippet.Activate
        Buttons.DisplayCodeSnippets()
    End Sub

#End Region
#Region "View Menu Handlers"

    ''' <summary>
    ''' View Code starts hidden and disabled on every popup; only in the Professional environment,
    ''' and only when the Solution Explorer window exists and its active node is code, are both
    ''' turned on.
    ''' </summary>
    Private Sub mbrView_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrView.BeforePopup
        mbiCode.Visible = False
        mbiCode.Enabled = False
        Select Case Licence.EnvironmentType
            Case Licence.EnvironmentTypes.Professional
                Dim sw As DockableWindow.SolutionExplorer = DockableWindows.SolutionExplorer
                If sw IsNot Nothing Then
                    mbiCode.Visible = sw.ActiveNodeIsCode()
                    mbiCode.Enabled = mbiCode.Visible
                End If
        End Select

        ' The Task List item is shown only in the Professional environment.
        mbiViewTaskList.Visible = Licence.EnvironmentType = Licence.EnvironmentTypes.Professional

        ' Rebuilt on each popup: one item per IdeToolBar, captioned with its name, checked when
        ' the toolbar is displayed, and holding the toolbar object itself in Tag for
        ' ToolbarItemSelected.
        mbiToolbars.Items.Clear()
        mbiToolbars.Enabled = ToolBars.Items.Count > 0
        If mbiToolbars.Enabled Then
            For Each tb As IdeToolBar In ToolBars.Items
                Dim itm As New TD.SandBar.MenuButtonItem(tb.ToolBarName, AddressOf ToolbarItemSelected)
                itm.Tag = tb
                itm.Checked = tb.Display
                mbiToolbars.Items.Add(itm)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Flips the Display flag of the toolbar stored in the clicked item's Tag: a displayed toolbar
    ''' shows checked, and clicking it sets Display to False. Ignored while Environment.Locked is
    ''' set.
    ''' </summary>
    Private Sub ToolbarItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)
        If Environment.Locked Then Exit Sub

        Dim mbi As TD.SandBar.MenuButtonItem = CType(sender, TD.SandBar.MenuButtonItem)
        Dim tb As IdeToolBar = CType(mbi.Tag, IdeToolBar)
        tb.Display = Not (tb.Display)
    End Sub

    ''' <summary>
    ''' Opens the file for the node selected in the Solution Explorer, the same node
    ''' mbrView_BeforePopup checked when deciding to show this item.
    ''' </summary>
    Private Sub mbiCode_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCode.Activate
        Buttons.OpenFileFromNode()
    End Sub

    Private Sub mbiDesigner_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiDesigner.Activate

    End Sub

    ''' <summary>
    ''' Each of these View handlers brings its tool window or page forward through Buttons.
    ''' </summary>
    Private Sub mbiSolutionExplorer_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSolutionExplorer.Activate
        Buttons.ActivateSolutionExplorerWindow()
    End Sub

    Private Sub mbiObjectBrowser_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiObjectBrowser.Activate
        Buttons.ActivateObjectBrowser()
    End Sub

    Private Sub mbiPropertiesWindow_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPropertiesWindow.Activate
        Buttons.ActivatePropertiesWindow()
    End Sub

    Private Sub mbiToolbox_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiToolbox.Activate
        Buttons.ActivateToolBoxWindow()
    End Sub

    Private Sub mbiViewOutput_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewOutput.Activate
        Buttons.ActivateOutputWindow()
    End Sub

    Private Sub mbiViewTaskList_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewTaskList.Activate
        Buttons.ActivateTaskListWindow()
    End Sub

    Private Sub mbiViewDocumentTokens_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewDocumentTokens.Activate
        Buttons.ActivateDocumentTokensWindow()
    End Sub

    Private Sub mbiViewStartPage_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewStartPage.Activate
        Buttons.ActivateStartPage()
    End Sub

    Private Sub mbiViewWebBrowser_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiViewWebBrowser.Activate
        Buttons.ActivateWebBrowser()
    End Sub

#End Region
#Region "Project Menu Handlers"

    ''' <summary>
    ''' Add New Item and Add Existing Item are enabled unless a solution is open with no project
    ''' resolved from the Solution Explorer selection: no solution gives enabled, a solution with a
    ''' selected project gives enabled, and a solution with nothing resolvable gives disabled.
    ''' </summary>
    Private Sub mbrProject_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrProject.BeforePopup
        Dim enabled As Boolean = True
        Dim proj As Project = Nothing
        ' GetProjectFromNode is called only when the Solution Explorer window exists; otherwise
        ' proj stays Nothing.
        If DockableWindows.SolutionExplorer IsNot Nothing Then
            proj = DockableWindows.SolutionExplorer.GetProjectFromNode()
        End If
        If Manager.Solution.IsOpen AndAlso proj Is Nothing Then
            enabled = False
        End If
        mbiAddNewItem.Enabled = enabled
        mbiAddExistingItem.Enabled = enabled

        ' Set as Startup Project needs a resolved project whether or not a solution is open.
        mbiSetAsStartupProject.Enabled = proj IsNot Nothing AndAlso True
    End Sub

    Private Sub mbiAddNewItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiAddNewItem.Activate
        Buttons.AddNewItem()
    End Sub

    Private Sub mbiAddExistingItem_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiAddExistingItem.Activate
        Buttons.AddExistingItem()
    End Sub

    Private Sub mbiSetAsStartupProject_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiSetAsStartupProject.Activate
        Buttons.SetAsStartupProject()
    End Sub

#End Region
#Region "Build Menu Handlers"

    ''' <summary>
    ''' The Can* results are fetched once at the start and reused for both the solution group and
    ''' the application group below.
    ''' </summary>
    Private Sub mbrBuild_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrBuild.BeforePopup
        Dim buildSolutionEnabled As Boolean = CompileAndDebug.CanBuildSolution()
        Dim buildApplicationEnabled As Boolean = CompileAndDebug.CanBuildApplication()
        Dim proj As Project = Nothing

        ' Solution commands are visible only with an open solution. Rebuild and Clean are enabled
        ' only when Build is enabled and their own CompileAndDebug check also passes, so Build
        ' Solution gates the other two.
        mbiBuildSolution.Text = "Build Solution"
        mbiRebuildSolution.Text = "Rebuild Solution"
        mbiCleanSolution.Text = "Clean Solution"
        mbiBuildSolution.Visible = Manager.Solution.IsOpen
        mbiRebuildSolution.Visible = mbiBuildSolution.Visible
        mbiCleanSolution.Visible = mbiBuildSolution.Visible
        mbiBuildSolution.Enabled = buildSolutionEnabled
        mbiRebuildSolution.Enabled = mbiBuildSolution.Enabled AndAlso CompileAndDebug.CanRebuildSolution()
        mbiCleanSolution.Enabled = mbiBuildSolution.Enabled AndAlso CompileAndDebug.CanCleanSolution()

        ' Captions are reset to the generic wording first, then replaced by a project or file name
        ' depending on which branch applies.
        mbiBuildApplication.Text = "Build Application"
        mbiRebuildApplication.Text = "Rebuild Application"
        mbiCleanApplication.Text = "Clean Application"
        ' In the Professional environment with an open solution the application commands target
        ' the project selected in the Solution Explorer: a project named Demo gives "Build Demo",
        ' and with no project resolved the captions stay generic and all three are disabled.
        If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
            proj = DockableWindows.SolutionExplorer.GetProjectFromNode()
            If proj IsNot Nothing Then
                Dim name As String = proj.Properties.Name
                mbiBuildApplication.Text = "Build " & name
                mbiRebuildApplication.Text = "Rebuild " & name
                mbiCleanApplication.Text = "Clean " & name
            End If

            ' The selected project is passed to the rebuild and clean checks here; the other
            ' branch calls the parameterless overloads.
            mbiBuildApplication.Enabled = buildApplicationEnabled And proj IsNot Nothing
            mbiRebuildApplication.Enabled = mbiBuildApplication.Enabled AndAlso CompileAndDebug.CanRebuildApplication(proj)
            mbiCleanApplication.Enabled = mbiBuildApplication.Enabled AndAlso CompileAndDebug.CanCleanApplication(proj)
        Else
            ' Outside that case the caption is built from the active editor's file name with its
            ' extension replaced by .exe, so a file Form1.vb gives "Build Form1.exe"; without an
            ' active editor the generic captions remain.
            If TabbedDocuments.IsActiveEditor() Then
                Dim name As String = IO.Path.GetFileNameWithoutExtension(TabbedDocuments.ActiveEditor.File.Name) & ".exe"
                mbiBuildApplication.Text = "Build " & name
                mbiRebuildApplication.Text = "Rebuild " & name
                mbiCleanApplication.Text = "Clean " & name
            End If

            mbiBuildApplication.Enabled = buildApplicationEnabled
            mbiRebuildApplication.Enabled = mbiBuildApplication.Enabled AndAlso CompileAndDebug.CanRebuildApplication()
            mbiCleanApplication.Enabled = mbiBuildApplication.Enabled AndAlso CompileAndDebug.CanCleanApplication()
        End If

        ' Configuration Manager is shown only in the Professional environment with an open
        ' solution and no build in progress.
        mbiConfigurationManager.Visible = Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen AndAlso Not CompileAndDebug.IsBuilding

        ' Cancel Build is visible only while CompileAndDebug reports compilation under way.
        mbiCancelBuild.Visible = CompileAndDebug.IsCompiling

    End Sub

    ''' <summary>
    ''' The Build handlers forward to Buttons; whether each command is currently allowed was decided
    ''' in mbrBuild_BeforePopup.
    ''' </summary>
    Private Sub mbiBuildSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiBuildSolution.Activate
        Buttons.BuildSolution()
    End Sub

    Private Sub mbiRebuildSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiRebuildSolution.Activate
        Buttons.RebuildSolution()
    End Sub

    Private Sub mbiCleanSolution_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCleanSolution.Activate
        Buttons.CleanSolution()
    End Sub

    Private Sub mbiBuildApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiBuildApplication.Activate
        Buttons.BuildApplication()
    End Sub

    Private Sub mbiRebuildApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiRebuildApplication.Activate
        Buttons.RebuildApplication()
    End Sub

    Private Sub mbiCleanApplication_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCleanApplication.Activate
        Buttons.CleanApplication()
    End Sub

    ''' <summary>
    ''' Requests cancellation of the running build; the item is only visible while compiling.
    ''' </summary>
    Private Sub mbiCancelBuild_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCancelBuild.Activate
        Buttons.BuildCancel()
    End Sub

    ''' <summary>
    ''' Opens the configuration manager, which mbrBuild_BeforePopup offers only in the Professional
    ''' environment with an open solution and no build running.
    ''' </summary>
    Private Sub mbiConfigurationManager_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiConfigurationManager.Activate
        Buttons.ConfigurationManager()
    End Sub

#End Region

End Class
