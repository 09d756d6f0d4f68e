' Handles the IDE main form's Debug, Tools, Window, tab-context, dockable-window-context and Help
' menus. Each BeforePopup handler that has a body recomputes its items' Text, Enabled, Visible and
' Checked from live state just before the menu opens. That state includes compile and debug
' status, the active editor, the active dockable window and the loaded plug-ins, and none of it is
' cached between openings. Most Activate handlers forward to a Buttons method, passing
' DockableWindows.ActiveWindow when the action targets a window. On every opening the Window menu
' also rebuilds a numbered list of open documents, tagging each item with its document so
' WindowListSelected can reopen it.
Imports System.Globalization
Imports ProjectStudio.Framework
Imports TD.SandBar
Imports TD.SandDock

Partial Public Class Ide
    Inherits Global.System.Windows.Forms.Form

#Region " Handles mbrDebug "

    ''' <summary>
    ''' Derives three flags from the compile and debug services and then sets every Debug menu item
    ''' from them. A build started for debugging is treated as a debug session, so the menu offers
    ''' Continue and Stop rather than Start while that build runs.
    ''' </summary>
    Private Sub mbrDebug_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrDebug.BeforePopup

        Dim Compiling As Boolean = CompileAndDebug.IsCompiling
        Dim Debugging As Boolean = CompileAndDebug.IsDebugging
        Dim CanDebug As Boolean

        Dim IsStepping As Boolean

        ' Debugger details are read only during an active session with a debugger object;
        ' otherwise CanDebug and IsStepping stay False unless the compile branch below sets
        ' CanDebug.
        If Debugging AndAlso CompileAndDebug.Debugger IsNot Nothing Then
            CanDebug = CompileAndDebug.Debugger.CanDebug
            IsStepping = CompileAndDebug.Debugger.IsStepping
        ElseIf Compiling AndAlso CompileAndDebug.Compiler IsNot Nothing Then
            ' Example: when a build is running and Compiler.IsDebugging is True, the flags become
            ' Debugging=True and Compiling=False. The menu then shows Continue and enables Stop,
            ' but the step items stay disabled because IsStepping is still False. A plain build
            ' (IsDebugging False) keeps Compiling True and hides the debug-only items.
            CanDebug = CompileAndDebug.Compiler.IsDebugging
            If CanDebug Then
                Debugging = True
                Compiling = False
            End If
        End If

        ' The caption is reset on each opening because the same item doubles as Continue during a
        ' session.
        mbiStartDebugging.Text = "Start Debugging"
        If Debugging Then
            mbiStartDebugging.Text = "Continue"
        End If
        ' Starts disabled. It is enabled only when idle and a build is possible, or while the
        ' debugger is stepping, where it acts as Continue.
        mbiStartDebugging.Enabled = False

        If Not Compiling And Not Debugging Then
            ' Only a Professional environment with an open solution asks whether the solution's
            ' startup project can be built. Every other case asks the parameterless overload.
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional Then
                If Manager.Solution.IsOpen Then
                    mbiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication(Manager.Solution.Properties.StartupProjectRef)
                Else
                    mbiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication()
                End If
            Else
                mbiStartDebugging.Enabled = CompileAndDebug.CanBuildApplication()
            End If
        ElseIf IsStepping Then
            mbiStartDebugging.Enabled = True
        End If

        ' Break All is shown during a session but is never enabled by this handler.
        mbiBreakAll.Visible = Debugging
        mbiBreakAll.Enabled = False

        mbiStopDebugging.Visible = Debugging
        ' Because of the adjustment above, CanDebug can only be True here with Compiling False. So
        ' Stop is enabled for any debug session and disabled during a plain build.
        mbiStopDebugging.Enabled = (Debugging Or CanDebug) And Not Compiling

        mbiStepInto.Visible = Debugging
        ' Step commands need a live session that can debug and is currently stepping. Step Over
        ' and Step Out copy this result so the three always agree.
        mbiStepInto.Enabled = Debugging And CanDebug And IsStepping
        mbiStepOver.Visible = Debugging
        mbiStepOver.Enabled = mbiStepInto.Enabled
        mbiStepOut.Visible = Debugging
        mbiStepOut.Enabled = mbiStepInto.Enabled

    End Sub

    Private Sub mbiDebugOutput_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDebugOutput.Activate
        DockableWindows.Activate(DockableWindows.BuiltInWindows.Output)
    End Sub

    Private Sub mbiStartDebugging_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStartDebugging.Activate
        Buttons.DebugStart()
    End Sub

    Private Sub mbiBreakAll_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiBreakAll.Activate
        Buttons.DebugBreak()
    End Sub

    Private Sub mbiStopDebugging_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStopDebugging.Activate
        Buttons.DebugStop()
    End Sub

    Private Sub mbiStepInto_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStepInto.Activate
        Buttons.DebugStepInto()
    End Sub

    Private Sub mbiStepOver_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStepOver.Activate
        Buttons.DebugStepOver()
    End Sub

    Private Sub mbiStepOut_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiStepOut.Activate
        Buttons.DebugStepOut()
    End Sub

#End Region

#Region " Handles mbrTools "

    Private Sub mbrTools_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrTools.BeforePopup

        ' The BlitzMax items appear only when a plug-in registered under that key exists and is
        ' enabled. A Nothing lookup result counts as absent.
        Dim BlitzMaxPlugIn As ProjectStudio.Collections.PlugIn = Framework.PlugIns.Collection.Item("BlitzMax")
        Dim BlitzMax As Boolean = (BlitzMaxPlugIn IsNot Nothing AndAlso BlitzMaxPlugIn.Enabled)

        mbiBuildBlitzMaxModules.Visible = BlitzMax
        mbiSynchronizeBlitzMaxModules.Visible = BlitzMax

    End Sub

    Private Sub mbiCodeSnippetsManager_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCodeSnippetsManager.Activate
        Buttons.ActivateCodeSnippetsManager()
    End Sub

    Private Sub mbiPlugInManager_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiPlugInManager.Activate
        Buttons.ActivatePlugInManager()
    End Sub

    Private Sub mbiBuildBlitzMaxModules_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiBuildBlitzMaxModules.Activate
        Buttons.BuildBlitzMaxModules()
    End Sub

    Private Sub mbiSynchronizeBlitzMaxModules_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiSynchronizeBlitzMaxModules.Activate
        Buttons.SynchronizeBlitzMaxModules()
    End Sub

    Private Sub mbiOptions_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiOptions.Activate
        Buttons.Options()
    End Sub

#End Region

#Region " Handles mbrWindow "

    Private Sub mbrWindow_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrWindow.BeforePopup

        ' mbiSplit
        mbiSplit.Text = "Split"
        ' The caption and check are reset before the active editor is consulted, so a previous
        ' opening's "Remove Split" state never lingers.
        mbiSplit.Checked = False
        ' ActiveEditor is dereferenced only inside the Enabled branch, which guarantees an editor
        ' is active.
        mbiSplit.Enabled = TabbedDocuments.IsActiveEditor()

        If mbiSplit.Enabled Then
            With TabbedDocuments.ActiveEditor()
                If .IsSplit Then
                    mbiSplit.Text = "Remove Split"
                    mbiSplit.Checked = True
                End If
            End With
        End If

        ' mbiAutoHide
        mbiAutoHide.Enabled = (DockableWindows.IsActiveDockableWindow AndAlso DockableWindows.ActiveWindow.AllowCollapse AndAlso Not DockableWindows.ActiveWindow.IsFloating)
        ' Auto Hide applies only to an active dockable window that allows collapsing and is not
        ' floating. Its check mirrors the window's Collapsed state.
        mbiAutoHide.Checked = (mbiAutoHide.Enabled AndAlso DockableWindows.ActiveWindow.Collapsed)

        ' mbiDockable
        mbiDockable.Enabled = Not mbiAutoHide.Checked And DockableWindows.IsActiveDockableWindow
        ' Dockable is disabled while the window is auto-hidden. It is checked whenever the window
        ' allows docking on at least one side.
        mbiDockable.Checked = (mbiDockable.Enabled AndAlso (DockableWindows.ActiveWindow.AllowDockTop Or DockableWindows.ActiveWindow.AllowDockBottom Or DockableWindows.ActiveWindow.AllowDockLeft Or DockableWindows.ActiveWindow.AllowDockRight))

        ' mbiFloating
        mbiFloating.Enabled = Not mbiAutoHide.Checked And DockableWindows.IsActiveDockableWindow
        ' Floating is never checked together with Dockable. Example: a floating window that allows
        ' docking on the left shows Dockable checked and Floating unchecked.
        mbiFloating.Checked = (mbiFloating.Enabled AndAlso DockableWindows.ActiveWindow.IsFloating) And Not mbiDockable.Checked

        ' mbiHide
        mbiHide.Enabled = DockableWindows.IsActiveDockableWindow

        ' mbiAutoHideAll
        mbiAutoHideAll.Visible = DockableWindows.CanAutoHideAll()

        ' mbiNewHorizontalTabGroup
        ' mbiNewVerticalTabGroup
        Dim IsVisible As Object = (DockableWindows.IsActiveTabbedDocument AndAlso (TabbedDocuments.ActiveTabbedDocument.LayoutSystem.Controls.Count >= 2))
        ' Both tab-group commands appear only when the active tabbed document's layout system
        ' holds two or more controls.
        mbiNewHorizontalTabGroup.Visible = CBool(IsVisible)
        mbiNewVerticalTabGroup.Visible = CBool(IsVisible)

        ' mbiCloseAllDocuments
        mbiCloseAllDocuments.BeginGroup = Not mbiAutoHideAll.Visible
        ' The separator moves onto Close All Documents when Auto Hide All is hidden, so the group
        ' boundary stays visible.
        mbiCloseAllDocuments.Enabled = (TabbedDocuments.Count > 0)

        ' Remove any dynamic TabbedDocuments from the list
        For WindowMenuIndex As Integer = mbrWindow.Items.Count - 1 To 0 Step -1
            ' Walks from the end so that an item leaving the collection when disposed does not
            ' shift indices still to be visited. The cast assumes every Window menu item is a
            ' MenuButtonItem, and only items tagged with a document, the ones added below, are
            ' removed.
            Dim WindowMenuItem As MenuButtonItem = CType(mbrWindow.Items.Item(WindowMenuIndex), MenuButtonItem)
            If TypeOf WindowMenuItem.Tag Is TD.SandDock.TabbedDocument Then
                WindowMenuItem.Dispose()
            End If
        Next

        ' Assumes no document items will follow. The flag is cleared as soon as one is inserted
        ' above mbiWindows, because the first document item then carries the separator instead.
        mbiWindows.BeginGroup = True

        ' Create a menu item per TabbedDocument object
        Dim Index As Integer = 0
        For Each TabbedDocumentControl As TD.SandDock.TabbedDocument In sdManager.Documents
            ' Only documents whose first child control is an Editor can be flagged read-only. The
            ' caption uses the form "&n title [Read Only]", and the ampersand makes the digit an
            ' access key. Example: the third document, a read-only Main.bmx, becomes "&3 Main.bmx
            ' [Read Only]", and a writable one keeps a trailing space.
            Dim ReadOnly_ As Boolean = False
            If TabbedDocumentControl.Controls.Count > 0 AndAlso TypeOf TabbedDocumentControl.Controls.Item(0) Is TabbedDocument.Editor Then
                With CType(TabbedDocumentControl.Controls.Item(0), TabbedDocument.Editor)
                    ReadOnly_ = .ReadOnly
                End With
            End If

            ' Add a new menu item
            Dim TabbedDocumentMenuItem As New MenuButtonItem( _
                String.Format(CultureInfo.CurrentCulture, "&{0} {1} {2}", _
                (Index + 1).ToString(CultureInfo.CurrentCulture), _
                TabbedDocumentControl.Text, _
                IIf(ReadOnly_, "[Read Only]", "")), _
                New EventHandler(AddressOf Me.WindowListSelected))

            ' Set the tag so we can load the appropriate session
            TabbedDocumentMenuItem.Tag = TabbedDocumentControl
            ' Put a separator above the first menu item
            If Index = 0 Then
                TabbedDocumentMenuItem.BeginGroup = True
            End If
            ' Check to see if this session is the active one
            If TabbedDocumentControl Is sdManager.ActiveTabbedDocument Then
                ' Marks the document that is currently active in the dock manager.
                TabbedDocumentMenuItem.Checked = True
            End If
            ' Add the new menu item
            mbrWindow.Items.Insert(mbrWindow.Items.IndexOf(mbiWindows), TabbedDocumentMenuItem)

            ' Remove separator on the Windows... menu item
            mbiWindows.BeginGroup = False

            ' Increment our counter
            Index = Index + 1
            ' Caps the list at WindowMenuItemsCount entries. Example: with a count of 9, the loop
            ' exits after the ninth item, when Index becomes 9. With a count of 0 or less, the
            ' check runs only after the first insert, so one item is still added whenever any
            ' document exists.
            If Index > Framework.Environment.WindowMenuItemsCount - 1 Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Ignored while the environment is locked. Otherwise it opens the document carried in the
    ''' clicked item's Tag, passing WindowOpenMethod value 3 as given.
    ''' </summary>
    Private Sub WindowListSelected(ByVal sender As Object, ByVal e As EventArgs)
        If Not Framework.Environment.Locked Then
            Dim Item As MenuButtonItem = DirectCast(sender, MenuButtonItem)
            If TypeOf Item.Tag Is TD.SandDock.TabbedDocument Then
                Dim TabbedDocumentControl As TD.SandDock.TabbedDocument = DirectCast(Item.Tag, TD.SandDock.TabbedDocument)
                TabbedDocumentControl.Open(CType(3, WindowOpenMethod))
            End If
        End If
    End Sub

    Private Sub mbiNewWindow_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiNewWindow.Activate

    End Sub

    Private Sub mbiSplit_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiSplit.Activate
        Buttons.Split()
    End Sub

    ''' <summary>
    ''' This and the other window-layout handlers act on whichever dockable window is active when
    ''' the item is clicked.
    ''' </summary>
    Private Sub mbiFloating_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiFloating.Activate
        Buttons.Floating(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiDockable_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDockable.Activate
        Buttons.Dockable(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiTabbedDocument_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabbedDocument.Activate

    End Sub

    Private Sub mbiAutoHide_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiAutoHide.Activate
        Buttons.AutoHide(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiHide_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiHide.Activate
        Buttons.Hide(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiAutoHideAll_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiAutoHideAll.Activate
        Buttons.AutoHideAll()
    End Sub

    Private Sub mbiNewHorizontalTabGroup_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiNewHorizontalTabGroup.Activate
        Buttons.NewHorizontalTabGroup()
    End Sub

    Private Sub mbiNewVerticalTabGroup_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiNewVerticalTabGroup.Activate
        Buttons.NewVerticalTabGroup()
    End Sub

    Private Sub mbiCloseAllDocuments_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiCloseAllDocuments.Activate
        ' Closes every document only when the save prompt returns True. A False result leaves all
        ' documents open.
        If Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.All) Then TabbedDocuments.CloseAll()
    End Sub

    Private Sub mbiResetWindowsLayout_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiResetWindowsLayout.Activate
        Buttons.ResetWindowsLayout()
    End Sub

    Private Sub mbiWindows_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiWindows.Activate
        If Not Framework.Environment.Locked Then
            ' The window list is modal, and it is disposed explicitly because a form shown with
            ' ShowDialog is not disposed when it closes.
            Dim List As New WindowList
            List.ShowDialog()
            List.Dispose()
        End If
    End Sub

    Private Sub mbrActiveList_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrActiveList.BeforePopup

    End Sub

    ''' <summary>
    ''' Expects the clicked item's Tag to hold a DockControl; DirectCast throws for any other tag,
    ''' and a Nothing tag fails on Activate.
    ''' </summary>
    Private Sub ActiveListSelected(ByVal sender As Object, ByVal e As EventArgs)
        Dim Item As MenuButtonItem = DirectCast(sender, MenuButtonItem)
        Dim SelectedWindow As DockControl = DirectCast(Item.Tag, DockControl)
        SelectedWindow.Activate()
    End Sub

#End Region

#Region " Handles mbrTabbedDocumentWindow "

    ''' <summary>
    ''' Sets up the document-tab context menu. Saving and opening the containing folder require an
    ''' active editor.
    ''' </summary>
    Private Sub mbrTabbedDocument_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrTabbedDocument.BeforePopup

        mbiTabDocSaveFile.Text = "Save Selected Item"
        mbiTabDocSaveFile.Enabled = TabbedDocuments.IsActiveEditor()
        Dim IsVisible As Object
        If mbiTabDocSaveFile.Enabled Then
            ' Example: an active editor whose file's relative path is src/main.bmx shows "Save
            ' src/main.bmx". Without an active editor the generic caption stays and the item is
            ' disabled.
            mbiTabDocSaveFile.Text = String.Format(CultureInfo.CurrentCulture, "Save {0}", _
                TabbedDocuments.ActiveEditor.File.RelativePath)
        End If

        ' Close All But This needs at least one other document, so it stays disabled with one or
        ' none open.
        mbiTabDocCloseAllButThis.Enabled = (TabbedDocuments.Count > 1)

        ' mbiTabDocNewHorizontalTabGroup
        ' mbiTabDocNewVerticalTabGroup
        IsVisible = (DockableWindows.IsActiveTabbedDocument AndAlso (TabbedDocuments.ActiveTabbedDocument.LayoutSystem.Controls.Count >= 2))
        ' Uses the same two-control rule as the Window menu's tab-group items.
        mbiTabDocNewHorizontalTabGroup.Visible = CBool(IsVisible)
        mbiTabDocNewVerticalTabGroup.Visible = CBool(IsVisible)

        mbiTabDocOpenContainingFolder.Enabled = TabbedDocuments.IsActiveEditor()

    End Sub

    Private Sub mbiTabDocSaveFile_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocSaveFile.Activate
        Buttons.SaveFile()
    End Sub

    Private Sub mbiTabDocClose_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocClose.Activate
        Buttons.Close()
    End Sub

    Private Sub mbiTabDocCloseAllButThis_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocCloseAllButThis.Activate
        Buttons.CloseAllButActive()
    End Sub

    Private Sub mbiTabDocCopyFullPath_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocCopyFullPath.Activate

    End Sub

    Private Sub mbiTabDocOpenContainingFolder_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocOpenContainingFolder.Activate
        Buttons.OpenContainingFolder()
    End Sub

    Private Sub mbiTabDocNewHorizontalTabGroup_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocNewHorizontalTabGroup.Activate
        Buttons.NewHorizontalTabGroup()
    End Sub

    Private Sub mbiTabDocNewVerticalTabGroup_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiTabDocNewVerticalTabGroup.Activate
        Buttons.NewVerticalTabGroup()
    End Sub

#End Region

#Region " Handles mbrDockableWindow "

    ''' <summary>
    ''' Applies the Window menu's auto-hide, dockable, floating and hide rules to the dockable
    ''' window's own context menu. The Checked expressions repeat the IsActiveDockableWindow test,
    ''' and the outcome matches those rules.
    ''' </summary>
    Private Sub mbrDockableWindow_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrDockableWindow.BeforePopup

        ' mbiDocWinAutoHide
        mbiDocWinAutoHide.Enabled = (DockableWindows.IsActiveDockableWindow AndAlso DockableWindows.ActiveWindow.AllowCollapse AndAlso Not DockableWindows.ActiveWindow.IsFloating)
        mbiDocWinAutoHide.Checked = (mbiDocWinAutoHide.Enabled AndAlso DockableWindows.ActiveWindow.Collapsed)

        ' mbiDocWinDockable
        mbiDocWinDockable.Enabled = Not mbiDocWinAutoHide.Checked And DockableWindows.IsActiveDockableWindow
        mbiDocWinDockable.Checked = (mbiDocWinDockable.Enabled And DockableWindows.IsActiveDockableWindow AndAlso (DockableWindows.ActiveWindow.AllowDockTop Or DockableWindows.ActiveWindow.AllowDockBottom Or DockableWindows.ActiveWindow.AllowDockLeft Or DockableWindows.ActiveWindow.AllowDockRight))

        ' mbiDocWinFloating
        mbiDocWinFloating.Enabled = Not mbiDocWinAutoHide.Checked And DockableWindows.IsActiveDockableWindow
        mbiDocWinFloating.Checked = (mbiDocWinFloating.Enabled And DockableWindows.IsActiveDockableWindow AndAlso DockableWindows.ActiveWindow.IsFloating) And Not mbiDocWinDockable.Checked

        ' mbiDocWinHide
        mbiDocWinHide.Enabled = DockableWindows.IsActiveDockableWindow

    End Sub

    Private Sub mbiDocWinFloating_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDocWinFloating.Activate
        Buttons.Floating(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiDocWinDockable_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDocWinDockable.Activate
        Buttons.Dockable(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiDocWinTabbedDocument_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDocWinTabbedDocument.Activate

    End Sub

    Private Sub mbiDocWinAutoHide_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDocWinAutoHide.Activate
        Buttons.AutoHide(DockableWindows.ActiveWindow)
    End Sub

    Private Sub mbiDocWinHide_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiDocWinHide.Activate
        Buttons.Hide(DockableWindows.ActiveWindow)
    End Sub

#End Region

#Region " Handles mbrHelp "

    Private Sub mbrHelp_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbrHelp.BeforePopup
        ' The About caption is rebuilt from the product name on each opening.
        mbiAbout.Text = "About " & Framework.Product.Name
    End Sub

    Private Sub mbiHelpContext_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiHelpContext.Activate
        Buttons.ActivateHelpContext()
    End Sub

    Private Sub mbiHelpContents_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiHelpContents.Activate
        Buttons.ActivateHelpContents()
    End Sub

    Private Sub mbiHelpIndex_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiHelpIndex.Activate
        Buttons.ActivateHelpIndex()
    End Sub

    Private Sub mbiUpdateLicence_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiUpdateLicence.Activate

    End Sub

    Private Sub mbiAbout_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles mbiAbout.Activate
        Buttons.ActivateAbout()
    End Sub

#End Region

End Class
