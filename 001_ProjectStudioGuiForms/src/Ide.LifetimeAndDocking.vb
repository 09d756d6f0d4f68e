#Region "Imports"

Imports ActiproSoftware.SyntaxEditor
Imports ProjectStudio.Framework
Imports TD.SandBar
Imports System.IO

#End Region

Partial Public Class Ide
    Inherits System.Windows.Forms.Form

#Region "Constructor"

    Sub New()

        'Ensure that the product object is fully loaded
        'before constructing the form
        '(Prevents startup issues)

        InitializeComponent()

        ' Without a loaded product the panes, toolbars and shortcuts are never built; Ide_Load
        ' then closes the form.
        If Product.Loaded Then
            InitialiseForm()
        End If

    End Sub

#End Region

#Region "Initialise"

    Private Sub InitialiseForm()

        ' This is set first so Environment refers to this form before any pane or toolbar is
        ' created.
        Environment.IdeForm = Me

        'Set font from system settings

        Dim f As Font
        f = Functions.GetSystemFont(False)
        Me.Font = f

        'Add docking manager from designer

        Environment.DockingManager = sdManager

        'Set the toolbar manager

        Environment.ToolBarManager = sbManager

        'Add the status bar

        Environment.StatusBar = StatusBar

        'Add docking items

        Environment.RenderItems.Add(sbManager)
        ' Both managers are added so Environment.Render(True) in Ide_Load covers toolbars and
        ' docked windows.
        Environment.RenderItems.Add(sdManager)

        ' Each pane gets its content here and is closed below, so all panes start hidden.
        dwSolutionExplorer.Controls.Add(New Gui.DockableWindow.SolutionExplorer)
        dwProperties.Controls.Add(New Gui.DockableWindow.Properties)
        dwOutput.Controls.Add(New Gui.DockableWindow.Output)
        dwTaskList.Controls.Add(New Gui.DockableWindow.TaskList)
        dwLocals.Controls.Add(New Gui.DockableWindow.Locals)
        dwDocumentTokens.Controls.Add(New Gui.DockableWindow.DocumentTokens)
        dwFindAndReplace.Controls.Add(New Gui.DockableWindow.FindAndReplace)

        dwSolutionExplorer.Close()
        dwProperties.Close()
        dwTaskList.Close()
        dwLocals.Close()
        dwDocumentTokens.Close()
        dwFindAndReplace.Close()
        dwToolBox.Close()
        dwOutput.Close()

        'Add toolbars

        Dim tb As New ToolBar.Standard
        Dim ste As New ToolBar.TextEditor
        Dim tbb As New ToolBar.Build
        Dim tbh As New ToolBar.Help
        Dim tbc As ToolBarContainer

        ' All four toolbars go into the container docked at the top.
        tbc = sbManager.FindSuitableContainer(DockStyle.Top)
        tbc.Controls.Add(tb.ToolBar)
        tbc.Controls.Add(ste.ToolBar)
        tbc.Controls.Add(tbb.ToolBar)
        tbc.Controls.Add(tbh.ToolBar)

        'Assign shortcut keys

        mbiClose.PrimaryShortcut = (Keys.Control Or Keys.W)
        mbiRedo.PrimaryShortcut = (Keys.Alt Or Keys.Shift Or Keys.Back)
        mbiSolutionExplorer.PrimaryShortcut = (Keys.Alt Or Keys.Control Or Keys.L)
        mbiViewOutput.PrimaryShortcut = (Keys.Alt Or Keys.Control Or Keys.O)
        mbiViewTaskList.PrimaryShortcut = (Keys.Alt Or Keys.Control Or Keys.K)
        mbiViewWebBrowser.PrimaryShortcut = (Keys.Alt Or Keys.Control Or Keys.R)

        'Add keyboard shortcut listener

        mbrSystem.ShortcutListener = New Services.KeyboardShortcutListener(Me)

    End Sub

#End Region

#Region "Refresh"

    Overrides Sub Refresh()

        SetTitleBar()

        ' The project menu is shown only for Professional with an open solution.
        mbrProject.Visible = (Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso _
                              Manager.Solution.IsOpen)

    End Sub

#End Region

#Region "SetLicenceItems"

    ''' <summary>
    ''' Only Express and Professional are handled; any other edition keeps the designer settings and
    ''' only the plug-in items are updated.
    ''' </summary>
    Private Sub SetLicenceItems()

        Select Case Licence.EnvironmentType

            Case Licence.EnvironmentTypes.Express

                mbiNewSolution.Visible = False
                mbiOpenSolution.Visible = False
                mbiAdd.Visible = False
                ' With New, Open and Add hidden, Close no longer starts a group of its own.
                mbiClose.BeginGroup = False

                mbiCloseSolution.Visible = False
                mbiRecentProjects.Visible = False

                mbiCode.Visible = False
                mbiDesigner.Visible = False

                mbiSolutionExplorer.Visible = False
                mbiPropertiesWindow.Visible = False

                ' These are disabled as well as hidden; Professional enables both again.
                mbiSolutionExplorer.Enabled = False
                mbiPropertiesWindow.Enabled = False

                mbrProject.Visible = False
                mbiBuildSolution.Visible = False
                mbiRebuildSolution.Visible = False
                mbiCleanSolution.Visible = False

            Case Licence.EnvironmentTypes.Professional

                mbiNewSolution.Visible = True
                mbiOpenSolution.Visible = True
                mbiAdd.Visible = True
                mbiClose.BeginGroup = True

                mbiCloseSolution.Visible = True
                mbiRecentProjects.Visible = True

                mbiCode.Visible = True
                mbiDesigner.Visible = False

                mbiSolutionExplorer.Enabled = True
                mbiPropertiesWindow.Enabled = True

                mbiSolutionExplorer.Visible = True
                mbiPropertiesWindow.Visible = True

                ' Professional still starts with the project menu hidden; Refresh shows it once a
                ' solution is open.
                mbrProject.Visible = False
                mbiBuildSolution.Visible = True
                mbiRebuildSolution.Visible = True
                mbiCleanSolution.Visible = True

        End Select

        'Set plug in menu items

        ToolBars.SetLicenceItems()

    End Sub

#End Region

#Region "Dispose"

    Private Sub Ide_Disposed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' This stops the parser started in Ide_Load.
        SemanticParserService.Stop()
    End Sub

#End Region

#Region "Ide_Load"

    Private Sub Ide_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Checks the same flag as the constructor, so a form whose setup was skipped is closed
        ' rather than shown half built.
        If Product.Loaded Then

            'Show this window, as it is set to not show in the
            'designer, this prevents the windows from flashing
            'when loading

            Me.Opacity = 100

            'Set licence items

            SetLicenceItems()

            'Set the application title

            SetTitleBar()

            'Add dockable windows

            Environment.Render(True)

            ' This runs after the panes are rendered and before the parser, auto save and
            ' validation warning start.
            SetStartupAction()

            'Start parsing

            SemanticParserService.Start()

            'Initialise auto save

            AutoSave.Initialise()

            'Display validation warning

            PlugIns.ValidationWarning()

        Else

            ' On this path FormClosing also skips every save prompt, since the product is not
            ' loaded.
            Me.Close()

        End If

    End Sub

#End Region

#Region "Ide_Close"

    ''' <summary>
    ''' Each step runs only if the one before did not cancel, in this order: solution prompt, open
    ''' file prompt, then settings save. A failed settings save also keeps the form open.
    ''' </summary>
    Private Sub Ide_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If Product.Loaded Then

            'Prevent closing if a solution is currently being opened/closed

            If Manager.IsProcessingOpenOrClose Then
                ' Closing is refused while a solution is opening or closing, and the user must try
                ' again.
                e.Cancel = True
                Exit Sub
            End If

            'Close the current solution - prompt user whether 
            'they want to save their work first

            If Not e.Cancel Then e.Cancel = Not Manager.CloseSolutionPrompt()

            'Close any unsaved files (The tabbed document close prompt
            'is handlded in the properties Me.Saved.Close)

            If Not e.Cancel Then e.Cancel = Not Framework.Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.All)

            'Save user scope settings

            If Not e.Cancel Then e.Cancel = Not Framework.Settings.Save()

        End If

    End Sub

#End Region

#Region "SetStartupAction"

    Private Sub SetStartupAction()

        ' Only the first argument that opens something is used. A .pssln that does not exist and
        ' any .psproj are skipped. Any other existing path opens as a file. For "a.psproj b.txt",
        ' b.txt opens if it exists.
        For Each s As String In My.Application.CommandLineArgs

            If s.EndsWith(".pssln", StringComparison.CurrentCultureIgnoreCase) Then

                'Test to see if file exists

                If Not IO.File.Exists(s) Then Continue For

                'Open the solution

                Manager.OpenSolution(s)

                'Do not open startup page

                Exit Sub

            ElseIf s.EndsWith(".psproj", StringComparison.CurrentCultureIgnoreCase) Then

                'psproj files can not be loaded alone

            ElseIf IO.File.Exists(s) Then

                'Open the file

                Framework.Functions.OpenFile(s)

                'Do not open startup page

                Exit Sub

            End If

        Next

        ' Reached only when no argument opened a solution or file.
        Startup.ActivateStartupAction()

    End Sub

#End Region

#Region "Title bar"

    'Allow for prgramatic access

    Sub SetTitleBar()

        ' The title is "Name (Running) - Product" while debugging an open solution, "Name -
        ' Product" otherwise, and just the product name when no solution is open.
        Dim t As String

        t = ""

        If Framework.Manager.Solution.IsOpen Then
            t = Framework.Manager.Solution.Properties.Name
        End If

        If Framework.CompileAndDebug.IsDebugging AndAlso t.Length > 0 Then
            t = t & " (Running)"
        End If

        If t.Length > 0 Then
            t = t & " - "

        End If

        t = t & Framework.Product.Name

        Me.Text = t

    End Sub

#End Region

#Region "Dock Manager events"

    Private Sub sdManager_DockControlAdded( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.DockControlEventArgs) Handles sdManager.DockControlAdded
        ' A newly added control becomes the active one at once.
        Environment.ActiveDockControl = e.DockControl
    End Sub

    Private Sub sdManager_DockControlActivated( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.DockControlEventArgs) Handles sdManager.DockControlActivated

        Dim ex As Exception

        'Set the dock controls refresh status


        Try
            ' Any exception while updating the Find and Replace buttons is caught so the rest of
            ' activation still runs.
            Framework.DockableWindows.FindAndReplace.SetButtonStatus()
        Catch ex

        End Try


        Environment.ActiveDockControl = e.DockControl
        If Framework.DockableWindows.DocumentTokens IsNot Nothing Then Framework.DockableWindows.DocumentTokens.UpdateDocumentTokens()

        'Set status bar

        StatusProgress.Visible = False

        ' The line, column and character fields are shown only while an editor is active.
        If Framework.TabbedDocuments.IsActiveEditor Then

            StatusColumn.Visible = True
            StatusLine.Visible = True
            StatusChar.Visible = True

            Select Case Licence.EnvironmentType

                Case Licence.EnvironmentTypes.Professional

                    If Framework.DockableWindows.IsActiveTabbedDocument Then
                        ' The explorer is synced only for Professional, an active tabbed document
                        ' and the tracking setting turned on.
                        If Settings.TrackActiveItemSolutionExplorer Then

                            'Set active file in solution explorer

                            Framework.DockableWindows.SolutionExplorer.SetNodeFromFile(TabbedDocuments.ActiveEditor.File)

                            If Framework.Environment.ActiveDockControl.Equals(e.DockControl) = False Then
                                Framework.Manager.Solution.Saved = False
                            End If

                        End If
                    End If

            End Select

        Else

            StatusColumn.Visible = False
            StatusLine.Visible = False
            StatusChar.Visible = False

        End If

        SetTitleBar()
        ToolBars.Refresh()

    End Sub

    Private Sub sdManager_DockControlClosing( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.DockControlClosingEventArgs) Handles sdManager.DockControlClosing

        ' Only tabbed documents prompt for saving; dockable windows close without asking.
        If TypeOf e.DockControl Is TD.SandDock.TabbedDocument Then

            'Prompt user to save file if required, 
            'if file is saved, remove it from the 
            'tabbed documents list property

            e.Cancel = Not Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.Selected, e.DockControl)

            ' The document is removed from the list only when the save prompt did not cancel.
            If Not e.Cancel Then

                'Tabbed docuemnt will be removed when this event is passed
                TabbedDocuments.Close()

            End If

        End If

    End Sub

    Private Sub sdManager_DockControlRemoved( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.DockControlEventArgs) Handles sdManager.DockControlRemoved

        SetTitleBar()
        ToolBars.Refresh()

    End Sub

#End Region

#Region "DockManager_ShowControlContextMenu"

    Private Sub sdManager_ShowControlContextMenu( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.ShowControlContextMenuEventArgs) Handles sdManager.ShowControlContextMenu

        If TypeOf e.DockControl Is TD.SandDock.TabbedDocument Then

            mbrTabbedDocument.Show(e.DockControl, e.Position)

        ElseIf TypeOf e.DockControl Is TD.SandDock.DockableWindow Then

            mbrDockableWindow.Show(e.DockControl, e.Position)

        End If

    End Sub

#End Region

#Region "DockManager_ShowActiveFilesList"

    Private Sub DockManager_ShowActiveFilesList( _
    ByVal sender As Object, _
    ByVal e As TD.SandDock.ActiveFilesListEventArgs) Handles sdManager.ShowActiveFilesList

        With mbrActiveList.Items
            ' The list is rebuilt from e.Windows every time it is shown.
            .Clear()

            Dim mbi As MenuButtonItem

            For Each d As TD.SandDock.DockControl In e.Windows
                ' Ampersands are doubled so the menu shows them literally rather than as mnemonic
                ' markers, so "A&B.vb" becomes "A&&B.vb".
                mbi = New MenuButtonItem(d.Text.Replace("&", "&&"), New EventHandler(AddressOf ActiveListSelected))
                ' Tag holds the dock control this item stands for.
                mbi.Tag = d
                If Not d.TabImage Is Nothing Then
                    mbi.Image = d.TabImage
                End If
                ' The item for the active tabbed document is checked.
                If d Is TabbedDocuments.ActiveTabbedDocument Then
                    mbi.Checked = True
                End If
                mbrActiveList.Items.Add(mbi)

            Next
        End With
        mbrActiveList.Show(e.Control, e.Position)
    End Sub

#End Region

End Class
