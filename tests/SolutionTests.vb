Imports System.IO
Imports System.Reflection
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Gui.Forms
Imports Xunit

''' <summary>
''' New Solution from a project template and SaveProject, open and close a solution,
''' Solution Explorer, Configuration Manager, the Professional-only items in Express
''' and the Import Existing Project wizard's pages, Properties pane; and the .pssln/.psproj
''' formats that Manager saves and loads.
''' </summary>
Public Class SolutionTests

    ''' <summary>A Friend designer control or a private member of a form, as its own code reaches it.</summary>
    Private Shared Function Part(Of T)(ByVal owner As Object, ByVal name As String) As T
        ' Looks the member up as a non-public instance property, not a field, because Visual Basic
        ' exposes WithEvents controls as properties over a hidden field. An unknown name makes
        ' GetProperty return Nothing, which then throws NullReferenceException. The value is
        ' converted to T with CType.
        Return CType(owner.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), T)
    End Function

    Private Shared Function NewFolder() As String
        ' Each call makes a new, uniquely named folder under the system temp path, so solutions
        ' from different tests never share files.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "solutiontests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>New Folder on the node, its name taken as it stands.</summary>
    Private Shared Function AddFolder(ByVal explorer As ProjectStudio.Gui.DockableWindow.SolutionExplorer, ByVal parent As SolutionExplorerTreeNode) As SolutionExplorerTreeNode
        ' CreateFolderNode leaves the new folder node selected, and the next line reads that
        ' selection.
        explorer.CreateFolderNode(parent)
        Dim folderNode = CType(Tree().SelectedNode, SolutionExplorerTreeNode)
        ' EndEdit(True) cancels the label edit, so the folder keeps its default name: the first
        ' folder under a node is NewFolder1 and the second NewFolder2, as the tests expect.
        folderNode.EndEdit(True)
        Return folderNode
    End Function

    ''' <summary>A solution with one project (startup) and one file (startup object), in the documented format.</summary>
    Private Shared Function WriteSolution() As String
        Dim folder As String = NewFolder()
        ' The file's GUID is used twice: as the file entry's own and as the project's
        ' StartupObject. The project's GUID is likewise used in the solution's StartupProject,
        ' ProjectConfigurations and Projects entries. Loading must resolve each of these
        ' references back to the one object.
        Dim projectGuid As Guid = Guid.NewGuid(), fileGuid As Guid = Guid.NewGuid()
        ' Main.bb sits beside the project file, so its RelPath is just its name.
        IO.File.WriteAllText(Path.Combine(folder, "Main.bb"), "Print 1")
        IO.File.WriteAllText(Path.Combine(folder, "App.psproj"),
            $"<ProjectStudioProject><Properties><GUID>{projectGuid}</GUID><Name>App</Name><Language>Blitz3d/Basic</Language><StartupObject>{fileGuid}</StartupObject><ApplicationType>Windows</ApplicationType></Properties>" &
            $"<Files><File><GUID>{fileGuid}</GUID><RelPath>Main.bb</RelPath><BuildAction>Compile</BuildAction><IsOpen>False</IsOpen></File></Files></ProjectStudioProject>")
        ' ActiveConfig is Release. The single ProjectConfigurations entry is for Release and ends
        ' in False. The round-trip test expects Release not to build, and Debug, which has no
        ' entry, to build.
        IO.File.WriteAllText(Path.Combine(folder, "App.pssln"),
            $"<ProjectStudioSolution><Properties><GUID>{Guid.NewGuid()}</GUID><ActiveConfig>Release</ActiveConfig><StartupProject>{projectGuid}</StartupProject></Properties>" &
            "<Configurations><Configuration><Name>Debug</Name></Configuration><Configuration><Name>Release</Name></Configuration></Configurations>" &
            $"<ProjectConfigurations><Project>{projectGuid},Release,Release,x86,False</Project></ProjectConfigurations>" &
            $"<Projects><Project><GUID>{projectGuid}</GUID><RelPath>App.psproj</RelPath><Loaded>True</Loaded></Project></Projects></ProjectStudioSolution>")
        ' Tests take the folder holding the project and Main.bb from this path with
        ' Path.GetDirectoryName.
        Return Path.Combine(folder, "App.pssln")
    End Function

    Private Shared Function Tree() As TreeView
        ' Read afresh on each call, so it follows whatever tree the Solution Explorer holds at
        ' that moment, including after a rebuild.
        Return Part(Of TreeView)(DockableWindows.SolutionExplorer, "tvwSolutionExplorer")
    End Function

    Private Shared Sub Raise(ByVal owner As Object, ByVal handler As String, ByVal e As EventArgs)
        ' Whatever owner is, the handler receives the Solution Explorer's tree as its sender, and
        ' e as given.
        owner.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(owner, New Object() {Tree(), e})
    End Sub

    Private Shared Function Child(ByVal node As TreeNode, ByVal text As String) As SolutionExplorerTreeNode
        ' Looks only at direct children and returns the first with exactly that text, or Nothing.
        ' Tests use Nothing to show that a node is gone.
        Return node.Nodes.Cast(Of SolutionExplorerTreeNode).FirstOrDefault(Function(n) n.Text = text)
    End Function

    ''' <summary>Opens as the command line, the recent list and LoadLastSolution do.</summary>
    Private Shared Sub Open(ByVal solutionPath As String)
        ' Starts the main window first if no test has yet, then opens the solution on the window
        ' thread. The IsOpen check runs on the test's thread after OnUi returns.
        Program.Ide()
        OnUi(Sub() Manager.OpenSolution(solutionPath))
        Assert.True(Manager.Solution.IsOpen)
    End Sub

    ''' <summary>Saves first so Close Solution has nothing to prompt for, and keeps the recent list as it was.</summary>
    Private Shared Sub Close(ByVal solutionPath As String)
        OnUi(Sub()
                 ' Saving first leaves nothing unsaved, so CloseSolution can close without a
                 ' prompt. The assert fails the test if it returns False.
                 Manager.SaveSolutionToXmlFile()
                 Assert.True(Manager.CloseSolution())
             End Sub)
        ' Opening put the path on the recent projects list, and removing it keeps that list as it
        ' was before the test.
        Environment.RecentProjectsList.Remove(solutionPath)
    End Sub

    ''' <summary>Opens the solution, runs the step on the window thread with the Solution Explorer, the project and its node, then closes it.</summary>
    Private Shared Sub InSolution(ByVal solutionPath As String, ByVal stepToRun As Action(Of ProjectStudio.Gui.DockableWindow.SolutionExplorer, Project, SolutionExplorerTreeNode))
        Open(solutionPath)
        Try
            ' The step gets the first project and Nodes(0).Nodes(0), the first child of the
            ' solution root, which is that project's node. Finally closes the solution even when
            ' the step fails, so a later test does not find it open.
            OnUi(Sub() stepToRun(DockableWindows.SolutionExplorer, Manager.Solution.Projects(0), CType(Tree().Nodes(0).Nodes(0), SolutionExplorerTreeNode)))
        Finally
            Close(solutionPath)
        End Try
    End Sub

    ''' <summary>New Project's OK on the window thread with the first type's first template and the name; the location, where given, typed in.</summary>
    Private Shared Sub NewProjectOk(ByVal name As String, Optional ByVal location As String = Nothing)
        ' Builds and clicks the form on the caller's thread, so callers wrap this in OnUi. Using
        ' disposes the form once OK has run.
        Using form As New NewProject
            form.Show()
            Dim types As TreeView = Part(Of TreeView)(form, "tvwProjectType")
            ' Selecting the first project type fills the template list. The check that the list is
            ' not empty makes sure OK has a template to use.
            types.SelectedNode = types.Nodes(0)
            Assert.NotEmpty(Part(Of ListView)(form, "lvwTemplates").Items)
            Part(Of TextBox)(form, "txtName").Text = name
            ' With no location given, the form's own default location stands.
            If location IsNot Nothing Then Part(Of ComboBox)(form, "cboLocation").Text = location
            Part(Of Button)(form, "btnOk").PerformClick()
        End Using
    End Sub

    ''' <summary>New Project with the first type's first template, named App, into the location: a new (temporary) solution.</summary>
    Private Shared Sub NewSolution(ByVal location As String)
        Program.Ide()
        ' The name App gives a folder App under location, holding App.pssln and App.psproj.
        OnUi(Sub() NewProjectOk("App", location))
    End Sub

    ''' <summary>SaveProject's Save into the chosen location.</summary>
    Private Shared Sub SaveTo(ByVal chosen As String)
        OnUi(Sub()
                 Using form As New SaveProject
                     form.Show()
                     ' The typed location is where Save moves the solution.
                     Part(Of ComboBox)(form, "cboLocation").Text = chosen
                     Part(Of Button)(form, "btnSave").PerformClick()
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub NewSolutionWritesTheTemplateAndSaveProjectMovesItToTheChosenFolder()
        ' location receives the new solution, and chosen is where SaveProject later moves it.
        Dim location As String = NewFolder(), chosen As String = NewFolder()
        NewSolution(location)
        Assert.True(Manager.Solution.IsOpen)
        ' A new solution is not yet Created; it becomes Created only once SaveProject has run.
        Assert.False(Manager.Solution.Created)
        For Each name As String In {"App.pssln", "App.psproj"}
            ' The template's solution and project files are written under location\App.
            Assert.True(IO.File.Exists(Path.Combine(location, "App", name)), name)
        Next
        Assert.Equal("App", OnUi(Function() Tree().Nodes(0).Nodes(0).Text))

        ' Saves through the SaveProject form, on the window thread.
        SaveTo(chosen)
        Dim saved As String = Path.Combine(chosen, "App", "App.pssln")
        Assert.True(Manager.Solution.Created)
        Assert.Equal(saved, Manager.Solution.Properties.SolutionPath)
        Assert.True(IO.File.Exists(Path.Combine(chosen, "App", "App.psproj")))
        ' The App folder under location is gone, so the solution was moved to chosen, not copied.
        Assert.False(Directory.Exists(Path.Combine(location, "App")))
        Close(saved)
        ' Saving put chosen on the recent locations list, and removing it keeps that list as it
        ' was.
        Environment.RecentProjectsLocationList.Remove(chosen)
    End Sub

    <Fact>
    Public Sub OpeningASolutionShowsItsProjectAndCloseSolutionClearsIt()
        Dim solutionPath As String = WriteSolution()
        Open(solutionPath)
        ' Release comes from the written file, so this shows the active configuration was read
        ' rather than defaulted.
        Assert.Equal("Release", Manager.Solution.Properties.ActiveConfig)
        Assert.Equal("App", OnUi(Function() Tree().Nodes(0).Nodes(0).Text))
        ' Only Main.bb is in the project, so Manager holds a single file.
        Assert.Single(Manager.Files.Cast(Of Collections.File))
        Close(solutionPath)
        ' After closing, the solution is not open, Manager holds no files and the tree has no
        ' nodes.
        Assert.False(Manager.Solution.IsOpen)
        Assert.Empty(Manager.Files.Cast(Of Collections.File))
        Assert.Equal(0, OnUi(Function() Tree().Nodes.Count))
        ' A double-click on the empty tree has no node to act on.
        OnUi(Sub() Raise(DockableWindows.SolutionExplorer, "tvwSolutionExplorer_DoubleClick", EventArgs.Empty))
    End Sub

    <Fact>
    Public Sub SolutionAndProjectFilesRoundTripThroughSaveAndLoad()
        Dim solutionPath As String = WriteSolution()
        Program.Ide()
        Dim first As New Solution, firstFiles As New FileCollection
        ' Loads into a fresh Solution and FileCollection rather than Manager's own, leaving the
        ' window's open solution untouched. The save then writes them back to the same path.
        Assert.True(OnUi(Function() Manager.LoadSolutionFromXmlFile(solutionPath, first, firstFiles)))
        Assert.True(OnUi(Function() Manager.SaveSolutionToXmlFile(first, firstFiles)))

        Dim second As New Solution, secondFiles As New FileCollection
        ' The second load reads the file the save wrote, so every assertion after it checks that
        ' save and load agree.
        Assert.True(OnUi(Function() Manager.LoadSolutionFromXmlFile(solutionPath, second, secondFiles)))
        Assert.Equal(first.Guid, second.Guid)
        Assert.Equal("Release", second.Properties.ActiveConfig)
        Dim project As Project = Assert.Single(second.Projects)
        ' Same, not Equal: the startup project's GUID must resolve to the very project object that
        ' was loaded.
        Assert.Same(project, second.Properties.StartupProjectRef)
        Assert.Equal("App", project.Properties.Name)
        ' Release builds False because of the ProjectConfigurations entry, while Debug, which has
        ' no entry, builds.
        Assert.False(project.Configurations.Item("Release").Build)
        Assert.True(project.Configurations.Item("Debug").Build)
        Dim codeFile As Collections.File = Assert.Single(secondFiles.Cast(Of Collections.File))
        ' RelPath Main.bb becomes a full path in the solution's folder.
        Assert.Equal(Path.Combine(Path.GetDirectoryName(solutionPath), "Main.bb"), codeFile.FilePath)
        Assert.Same(codeFile, project.Properties.StartupObject)
    End Sub

    <Fact>
    Public Sub SolutionExplorerFolderShowAllFilesExcludeIncludeUnloadReloadAndProperties()
        Dim solutionPath As String = WriteSolution()
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Dim grid As PropertyGrid = DockableWindows.Properties.PropertyGrid
                     Dim view As TreeView = Tree()
                     ' The root node is the solution itself, so the grid shows the solution's
                     ' properties.
                     explorer.SetPropertyGridFromNode(CType(view.Nodes(0), SolutionExplorerTreeNode), False)
                     Assert.Same(Manager.Solution.Properties, grid.SelectedObject)

                     view.SelectedNode = projectNode
                     ' Unloading replaces the project's node, so the selected node is read again
                     ' before it is used.
                     Click(explorer, "mbiProjectUnloadProject_Activate")
                     Assert.False(project.Loaded)
                     projectNode = CType(view.SelectedNode, SolutionExplorerTreeNode)
                     explorer.SetPropertyGridFromNode(projectNode, False)
                     ' An unloaded project shows a ProjectNotLoaded object in the grid instead of
                     ' its properties.
                     Assert.IsType(Of ProjectNotLoaded)(grid.SelectedObject)
                     Click(explorer, "mnuUnloadedReloadProject_Activate")
                     ' Reloading replaces the node once more, and the grid then shows the
                     ' project's own properties again.
                     Assert.True(project.Loaded)
                     projectNode = CType(view.SelectedNode, SolutionExplorerTreeNode)
                     explorer.SetPropertyGridFromNode(projectNode, False)
                     Assert.Same(project.Properties, grid.SelectedObject)

                     explorer.CreateFolderNode(projectNode)
                     ' Cancelling the label edit keeps the name NewFolder1, and the folder must
                     ' then exist on disk and be the project's only folder.
                     view.SelectedNode.EndEdit(True)
                     Assert.True(Directory.Exists(Path.Combine(project.Properties.Folder, "NewFolder1")))
                     Assert.Single(project.Folders)

                     view.SelectedNode = projectNode
                     ' Show All Files also lists files on disk that are not in the project, so
                     ' Main.bb can still be found after it is excluded.
                     Click(explorer, "btiShowAllFiles_Activate")
                     Assert.True(project.ShowAllFiles)
                     Dim fileNode = projectNode.Nodes.Cast(Of SolutionExplorerTreeNode).First(Function(n) n.Text = "Main.bb")
                     Dim codeFile As Collections.File = CType(fileNode.Properties, Collections.File)
                     ' False excludes without deleting: the file stays on disk with status
                     ' Available, and IncludeNode makes it Standard again.
                     Assert.True(explorer.ExcludeFileNode(fileNode, False))
                     Assert.Equal(Collections.File.StatusType.Available, codeFile.Status)
                     explorer.IncludeNode(fileNode)
                     Assert.Equal(Collections.File.StatusType.Standard, codeFile.Status)
                 End Sub)
    End Sub

    ''' <summary>
    ''' Add Existing Item as Buttons.AddExistingItem does once its file dialog returns; Add New Item
    ''' on the solution node, which has no project to add to, shows no form.
    ''' </summary>
    <Fact>
    Public Sub SolutionExplorerAddExistingItemCopiesTheFileIntoTheSelectedFolder()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        ' Extra.bb is made in a new folder of its own, so it starts outside the solution.
        Dim outside As String = Path.Combine(NewFolder(), "Extra.bb")
        IO.File.WriteAllText(outside, "Print 2")
        ' Any box shown during the steps would be answered Cancel and its caption recorded. The
        ' list must stay empty, so no step, Add New Item included, may show one.
        Assert.Empty(Answering(DialogResult.Cancel, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Tree().SelectedNode = Tree().Nodes(0)
                     ' With the solution root selected there is no project to add to.
                     Buttons.AddNewItem()
                     ' AddFolder leaves NewFolder1 selected, which makes it the target of the add
                     ' below.
                     AddFolder(explorer, projectNode)
                     ' Adding copies the outside file into the selected folder and selects the new
                     ' node.
                     Assert.True(explorer.AddExistingItemAsFileNode(outside))
                     Dim added = CType(Tree().SelectedNode, SolutionExplorerTreeNode)
                     Assert.Equal("NewFolder1", added.Parent.Text)
                     Assert.Equal(Path.Combine(folder, "NewFolder1", "Extra.bb"), CType(added.Properties, Collections.File).FilePath)
                     Assert.True(IO.File.Exists(Path.Combine(folder, "NewFolder1", "Extra.bb")))
                     ' Main.bb and the copied Extra.bb.
                     Assert.Equal(2, Manager.Files.Count)
                 End Sub)))
    End Sub

    ''' <summary>Rename through the tree's label edit: the file, then the folder it was cut and pasted into.</summary>
    <Fact>
    Public Sub SolutionExplorerRenameMovesTheFileAndTheFolderOnDisk()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Dim fileNode = Child(projectNode, "Main.bb")
                     Dim codeFile = CType(fileNode.Properties, Collections.File)
                     Tree().SelectedNode = fileNode
                     ' The handler receives the new label; the file on disk is renamed and the
                     ' File's path follows it.
                     Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(fileNode, "Start.bb"))
                     Assert.Equal(Path.Combine(folder, "Start.bb"), codeFile.FilePath)
                     Assert.True(IO.File.Exists(codeFile.FilePath))

                     ' NewFolder1 is made, then the file is cut and pasted into it before the
                     ' folder is renamed.
                     Dim folderNode = AddFolder(explorer, projectNode)
                     Tree().SelectedNode = fileNode
                     Click(explorer, "mnuPopupCut_Activate")
                     Tree().SelectedNode = folderNode
                     ' After the paste the file lies under NewFolder1, so the rename to Code below
                     ' must carry its path along: Start.bb ends up at Code\Start.bb.
                     Click(explorer, "mnuPopupPaste_Activate")
                     Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(folderNode, "Code"))
                     Assert.Equal("Code", CType(folderNode.Properties, Folder).FolderName)
                     Assert.Equal(Path.Combine(folder, "Code", "Start.bb"), codeFile.FilePath)
                     Assert.True(IO.File.Exists(codeFile.FilePath))
                 End Sub)
    End Sub

    ''' <summary>Rename of folder Gfx beside Gfx2, whose name starts the same: Gfx2's file keeps its path.</summary>
    <Fact>
    Public Sub SolutionExplorerFolderRenameLeavesASiblingFolderWhoseNameStartsTheSame()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Dim gfx = AddFolder(explorer, projectNode)
                     ' Each folder is renamed right after it is made, so the disk folders Gfx and
                     ' Gfx2 both exist before Enemy.bb is written into Gfx2.
                     Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(gfx, "Gfx"))
                     Dim gfx2 = AddFolder(explorer, projectNode)
                     Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(gfx2, "Gfx2"))
                     IO.File.WriteAllText(Path.Combine(folder, "Gfx2", "Enemy.bb"), "Print 4")
                     ' Enemy.bb is already in Gfx2 on disk, so adding it registers the file where
                     ' it lies.
                     Assert.True(explorer.AddExistingItemAsFileNode(Path.Combine(folder, "Gfx2", "Enemy.bb")))
                     Tree().SelectedNode = gfx
                     ' Gfx is a leading substring of Gfx2, so a path matched only by its start
                     ' would also catch Gfx2\Enemy.bb. The assertion after the rename checks that
                     ' Enemy.bb's path is untouched.
                     Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(gfx, "Art"))
                     Assert.True(Directory.Exists(Path.Combine(folder, "Art")))
                     Assert.Equal(Path.Combine(folder, "Gfx2", "Enemy.bb"), CType(Child(gfx2, "Enemy.bb").Properties, Collections.File).FilePath)
                 End Sub)
        ' Closes any document opened from the folder and takes its files off the recent list, so
        ' later tests start with none of them.
        CloseDocumentsFrom(folder)
    End Sub

    ''' <summary>Delete past its confirming message box (left to a screen check): the file and the folder go from disk and tree.</summary>
    <Fact>
    Public Sub SolutionExplorerDeleteRemovesTheFileAndTheFolderAndResetsTheStartupObject()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     ' True deletes the file as well as removing it: it leaves the disk, the tree
                     ' and Manager.Files. Since it was the startup object, that reference is
                     ' cleared.
                     Assert.True(explorer.ExcludeFileNode(Child(projectNode, "Main.bb"), True))
                     Assert.False(IO.File.Exists(Path.Combine(folder, "Main.bb")))
                     Assert.Null(Child(projectNode, "Main.bb"))
                     Assert.Empty(Manager.Files.Cast(Of Collections.File))
                     Assert.Null(project.Properties.StartupObject)

                     Dim folderNode = AddFolder(explorer, projectNode)
                     ' True likewise removes the folder from disk, from the tree and from the
                     ' project's folders.
                     explorer.ExcludeFolderNode(folderNode, True)
                     Assert.False(Directory.Exists(Path.Combine(folder, "NewFolder1")))
                     Assert.Null(Child(projectNode, "NewFolder1"))
                     Assert.Empty(project.Folders)
                 End Sub)
    End Sub

    ''' <summary>Unload and Reload rebuild the project's nodes; a property change and Save All then write the .psproj with its folder.</summary>
    <Fact>
    Public Sub SolutionExplorerReloadedProjectSavesItsFolders()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        ' Any box is answered No, and the captions are asserted empty afterwards, so the whole
        ' sequence must show none.
        Dim captions = Answering(DialogResult.No, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Dim folderNode = AddFolder(explorer, projectNode)
                     Tree().SelectedNode = Child(projectNode, "Main.bb")
                     Click(explorer, "mnuPopupCut_Activate")
                     Tree().SelectedNode = folderNode
                     Click(explorer, "mnuPopupPaste_Activate")
                     ' The first Save All writes the project with the file now inside NewFolder1.
                     Click(Program.Ide(), "mbiSaveAll_Activate")
                     Tree().SelectedNode = projectNode
                     ' Unload and then Reload rebuild the project's nodes from the project.
                     Click(explorer, "mbiProjectUnloadProject_Activate")
                     Click(explorer, "mnuUnloadedReloadProject_Activate")
                     ' Changing a property marks the project changed, so the second Save All
                     ' writes the .psproj again, this time from the reloaded project.
                     project.Properties.Description = "Reloaded"
                     Click(Program.Ide(), "mbiSaveAll_Activate")
                 End Sub))
        Assert.Empty(captions)
        Dim saved As String = IO.File.ReadAllText(Path.Combine(folder, "App.psproj"))
        Assert.Contains("<Description>Reloaded</Description>", saved)
        ' The folder has to survive the reload and appear in what is written.
        Assert.Contains("<Path>NewFolder1</Path>", saved)
    End Sub

    ''' <summary>An empty folder, expanded with an empty folder inside, stays through Unload and Reload and a rebuilt tree, and Save All writes each once.</summary>
    <Fact>
    Public Sub SolutionExplorerEmptyFoldersStayThroughReloadAndARebuiltTree()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        Answering(DialogResult.No, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     ' AddFolder on the project makes NewFolder1, and AddFolder on that makes
                     ' another NewFolder1 inside it. Parent is the outer folder, which is then
                     ' expanded.
                     AddFolder(explorer, AddFolder(explorer, projectNode)).Parent.Expand()
                     Tree().SelectedNode = projectNode
                     Click(explorer, "mbiProjectUnloadProject_Activate")
                     Click(explorer, "mnuUnloadedReloadProject_Activate")
                     ' BuildTree rebuilds the whole tree after the reload.
                     explorer.BuildTree()
                     ' Nodes are looked up again because the rebuild replaced them.
                     Dim outer = Child(Tree().Nodes(0).Nodes(0), "NewFolder1")
                     Assert.True(outer.IsExpanded)
                     Assert.NotNull(Child(outer, "NewFolder1"))
                     Click(Program.Ide(), "mbiSaveAll_Activate")
                 End Sub))
        Dim saved As String = IO.File.ReadAllText(Path.Combine(folder, "App.psproj"))
        ' The outer folder must be written once. This pattern ends at </Path>, so the inner
        ' folder's entry, NewFolder1, separator, NewFolder1, does not match it.
        Assert.Single(Text.RegularExpressions.Regex.Matches(saved, "<Path>NewFolder1</Path>"))
        ' The inner folder's path holds the platform separator, escaped because on Windows it is a
        ' backslash, which the regex would otherwise treat as an escape.
        Assert.Single(Text.RegularExpressions.Regex.Matches(saved, "<Path>NewFolder1" & Text.RegularExpressions.Regex.Escape(Path.DirectorySeparatorChar) & "NewFolder1</Path>"))
    End Sub

    ''' <summary>Refresh with Show All Files on shows a file and a folder made on disk outside the program.</summary>
    <Fact>
    Public Sub SolutionExplorerRefreshShowsAFileMadeOnDisk()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Tree().SelectedNode = projectNode
                     ' Show All Files has to be on for Refresh to list items that are not in the
                     ' project.
                     Click(explorer, "btiShowAllFiles_Activate")
                     ' The file and folder are made on disk directly, without going through the
                     ' program.
                     IO.File.WriteAllText(Path.Combine(folder, "Made.bb"), "Print 5")
                     Directory.CreateDirectory(Path.Combine(folder, "Made"))
                     ' Refresh must be enabled in this state before its handler is run.
                     Assert.True(Part(Of TD.SandBar.ButtonItem)(explorer, "btiRefresh").Enabled)
                     Click(explorer, "btiRefresh_Activate")
                     Assert.NotNull(Child(Tree().Nodes(0).Nodes(0), "Made.bb"))
                     Assert.NotNull(Child(Tree().Nodes(0).Nodes(0), "Made"))
                 End Sub)
    End Sub

    ''' <summary>The icon of a file missing on disk leaves a temp folder file of the same name as it was.</summary>
    <Fact>
    Public Sub FileIconOfAMissingFileKeepsATempFileOfTheSameName()
        ' A unique name, so the file kept in the temp path is the test's own.
        Dim name As String = "solutiontests-" & Guid.NewGuid().ToString("N") & ".txt"
        Dim kept As String = Path.Combine(Path.GetTempPath(), name)
        IO.File.WriteAllText(kept, "keep")
        Try
            Program.Ide()
            ' The path names a file of the same name in a new, empty folder, so it is missing. Add
            ' must find an icon for it and leave the temp path's file of that name unchanged.
            OnUi(Sub() Call New ImageListManager(New ImageList(), IconReader.IconSize.Small).Add(Path.Combine(NewFolder(), name)))
            Assert.Equal("keep", IO.File.ReadAllText(kept))
        Finally
            IO.File.Delete(kept)
        End Try
    End Sub

    ''' <summary>Delete on a folder of four files, its box answered OK: none of them stays in the project.</summary>
    <Fact>
    Public Sub SolutionExplorerDeleteOnAFolderTakesAllItsFilesOutOfTheProject()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        Answering(DialogResult.OK, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     ' Four files are written into NewFolder1 and each is added with the folder
                     ' selected, so all four end up under it, making five files in the project.
                     Dim folderNode = AddFolder(explorer, projectNode)
                     For Each name As String In {"A.bb", "B.bb", "C.bb", "D.bb"}
                         IO.File.WriteAllText(Path.Combine(folder, "NewFolder1", name), "Print 1")
                         Tree().SelectedNode = folderNode
                         Assert.True(explorer.AddExistingItemAsFileNode(Path.Combine(folder, "NewFolder1", name)))
                     Next
                     Tree().SelectedNode = folderNode
                     ' Delete's confirming box is answered OK by the surrounding Answering.
                     Click(explorer, "mnuPopupDelete_Activate")
                     Assert.Null(Child(projectNode, "NewFolder1"))
                     ' Only Main.bb is left in Manager.Files once the folder's four files are
                     ' gone.
                     Assert.Single(Manager.Files.Cast(Of Collections.File))
                 End Sub))
        CloseDocumentsFrom(folder)
        ' The close saved the .psproj, and nothing of NewFolder1 may remain in it.
        Assert.DoesNotContain("NewFolder1", IO.File.ReadAllText(Path.Combine(folder, "App.psproj")))
    End Sub

    ''' <summary>Remove on an unloaded project, its box answered Yes: the project leaves the solution, the tree and the .pssln.</summary>
    <Fact>
    Public Sub SolutionExplorerRemoveOnAnUnloadedProjectTakesItOutOfTheSolution()
        Dim solutionPath As String = WriteSolution()
        ' Yes answers the box that Remove shows.
        Answering(DialogResult.Yes, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Tree().SelectedNode = projectNode
                     Click(explorer, "mbiProjectUnloadProject_Activate")
                     Click(explorer, "mnuUnloadedRemove_Activate")
                     Assert.Empty(Manager.Solution.Projects)
                     Assert.Empty(Tree().Nodes(0).Nodes)
                 End Sub))
        ' Closing saved the .pssln, and the removed project's entry must be gone from it.
        Assert.DoesNotContain("App.psproj", IO.File.ReadAllText(solutionPath))
    End Sub

    ''' <summary>Copy and paste a file, cut and paste a folder, drag a file onto a folder.</summary>
    <Fact>
    Public Sub SolutionExplorerCopyCutPasteAndDragDropMoveFilesAndFoldersBetweenFolders()
        Dim solutionPath As String = WriteSolution(), folder As String = Path.GetDirectoryName(solutionPath)
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Dim fileNode = Child(projectNode, "Main.bb")
                     Dim first = AddFolder(explorer, projectNode)
                     Dim second = AddFolder(explorer, projectNode)

                     Tree().SelectedNode = fileNode
                     ' Copy then paste into the first folder: the original stays where it is and a
                     ' copy is made on disk, so Manager holds two files.
                     Click(explorer, "mnuPopupCopy_Activate")
                     Tree().SelectedNode = first
                     Click(explorer, "mnuPopupPaste_Activate")
                     ' The paste resets the shared cut/copy state to Empty.
                     Assert.Equal(CutCopyPasteTreeNode.EditStatusTypes.Empty, CutCopyPasteTreeNode.EditStatus)
                     Assert.NotNull(Child(first, "Main.bb"))
                     Assert.True(IO.File.Exists(Path.Combine(folder, "NewFolder1", "Main.bb")))
                     Assert.Equal(2, Manager.Files.Count)

                     Tree().SelectedNode = first
                     ' Cutting the first folder and pasting it into the second moves the folder
                     ' together with its copy of Main.bb.
                     Click(explorer, "mnuPopupCut_Activate")
                     Tree().SelectedNode = second
                     Click(explorer, "mnuPopupPaste_Activate")
                     Assert.NotNull(Child(Child(second, "NewFolder1"), "Main.bb"))
                     Assert.Null(Child(projectNode, "NewFolder1"))
                     ' On disk the moved folder now sits inside NewFolder2.
                     Assert.True(IO.File.Exists(Path.Combine(folder, "NewFolder2", "NewFolder1", "Main.bb")))

                     ' The drop handler runs with the private _allowDragDrop flag set to True
                     ' directly, since no real drag has started here.
                     explorer.GetType().GetField("_allowDragDrop", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(explorer, True)
                     Tree().SelectedNode = second
                     ' The data object carries fileNode, the original Main.bb. The second folder
                     ' is selected, and the file is expected under it afterwards.
                     Raise(explorer, "tvwSolutionExplorer_DragDrop", New DragEventArgs(New DataObject(fileNode), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move))
                     Assert.NotNull(Child(second, "Main.bb"))
                     Assert.Null(Child(projectNode, "Main.bb"))
                     Assert.True(IO.File.Exists(Path.Combine(folder, "NewFolder2", "Main.bb")))
                     ' Moved, not copied: the file at the project root is gone.
                     Assert.False(IO.File.Exists(Path.Combine(folder, "Main.bb")))
                 End Sub)
    End Sub

    ''' <summary>Set As Startup Project and Set As Startup Object, which the file menu offers only for a project member.</summary>
    <Fact>
    Public Sub SolutionExplorerSetsTheStartupProjectAndTheStartupObject()
        Dim solutionPath As String = WriteSolution()
        IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(solutionPath), "Other.bb"), "Print 2")
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     ' Clears the startup project that the file set, so Set As Startup Project has
                     ' something to change.
                     Manager.Solution.Properties.StartupProjectRef = Nothing
                     Tree().SelectedNode = projectNode
                     Click(explorer, "mbiProjectSetAsStartupProject_Activate")
                     Assert.Same(project, Manager.Solution.Properties.StartupProjectRef)
                     ' The startup project is shown in bold.
                     Assert.True(projectNode.NodeFont.Bold)

                     ' Show All Files makes Other.bb, which is on disk but not in the project,
                     ' appear in the tree.
                     Click(explorer, "btiShowAllFiles_Activate")
                     Dim otherNode = Child(projectNode, "Other.bb")
                     Dim menuItem = Part(Of TD.SandBar.MenuButtonItem)(explorer, "mbiFileSetAsStartupObject")
                     Tree().SelectedNode = otherNode
                     ' The popup handler decides the item's visibility; for a file outside the
                     ' project the item is hidden.
                     Raise(explorer, "mbrPopupFile_BeforePopup", New TD.SandBar.MenuPopupEventArgs)
                     Assert.False(menuItem.Visible)
                     ' IncludeNode makes Other.bb a project member, so the same popup now shows
                     ' the item.
                     explorer.IncludeNode(otherNode)
                     Raise(explorer, "mbrPopupFile_BeforePopup", New TD.SandBar.MenuPopupEventArgs)
                     Assert.True(menuItem.Visible)
                     ' The selected Other.bb becomes the startup object.
                     Click(explorer, "mbiFileSetAsStartupObject_Activate")
                     Assert.Same(otherNode.Properties, project.Properties.StartupObject)
                     Assert.True(otherNode.NodeFont.Bold)
                     ' Bold moves from Main.bb to Other.bb.
                     Assert.False(Child(projectNode, "Main.bb").NodeFont.Bold)
                 End Sub)
    End Sub

    ''' <summary>With a file from outside the solution open (File > Open File): a folder renamed through the tree's label edit, then the new solution saved.</summary>
    <Fact>
    Public Sub SolutionExplorerFolderRenameAndSaveProjectPassOverAFileOutsideTheSolution()
        ' outside holds a file that belongs to no solution.
        Dim location As String = NewFolder(), chosen As String = NewFolder(), outside As String = NewFolder()
        IO.File.WriteAllText(Path.Combine(outside, "Outside.bb"), "Print 3")
        NewSolution(location)
        ' The captions must stay empty, so neither the rename nor the save may show a box.
        Dim captions = Answering(DialogResult.OK, Sub()
                     OnUi(Sub()
                              ' Opening the outside file puts it among Manager's open files while
                              ' the folder rename and the save run.
                              Functions.OpenFile(Path.Combine(outside, "Outside.bb"))
                              Dim explorer = DockableWindows.SolutionExplorer
                              Dim folderNode = AddFolder(explorer, CType(Tree().Nodes(0).Nodes(0), SolutionExplorerTreeNode))
                              Raise(explorer, "tvwSolutionExplorer_AfterLabelEdit", New NodeLabelEditEventArgs(folderNode, "Code"))
                              Assert.Equal("Code", CType(folderNode.Properties, Folder).FolderName)
                          End Sub)
                     ' SaveTo is called outside the OnUi above because it runs its own steps
                     ' through OnUi.
                     SaveTo(chosen)
                 End Sub)
        Assert.Empty(captions)
        Dim saved As String = Path.Combine(chosen, "App", "App.pssln")
        Assert.True(Manager.Solution.Created)
        ' The renamed folder moved with the solution to chosen\App and is written into the project
        ' file.
        Assert.True(Directory.Exists(Path.Combine(chosen, "App", "Code")))
        Assert.Contains("<Path>Code</Path>", IO.File.ReadAllText(Path.Combine(chosen, "App", "App.psproj")))
        ' Cleanup: close the outside document, close the saved solution, and take chosen off the
        ' recent locations list.
        CloseDocumentsFrom(outside)
        Close(saved)
        Environment.RecentProjectsLocationList.Remove(chosen)
    End Sub

    ''' <summary>With a file from outside the solution open (File > Open File): Add New Project opens the new project's file, and Remove on its node takes it out of the solution; the outside file stays open. An add that cannot make the project's folder says so and adds nothing.</summary>
    <Fact>
    Public Sub AddNewProjectAndRemoveProjectPassOverAFileOutsideTheSolution()
        Dim solutionPath As String = WriteSolution(), outside As String = NewFolder()
        IO.File.WriteAllText(Path.Combine(outside, "Outside.bb"), "Print 3")
        Dim captions = Answering(DialogResult.Yes, Sub() InSolution(solutionPath, Sub(explorer, project, projectNode)
                     Functions.OpenFile(Path.Combine(outside, "Outside.bb"))
                     ' A file where the new project's folder would go: the add fails and says so.
                     IO.File.WriteAllText(Path.Combine(Path.GetDirectoryName(solutionPath), "Third"), "")
                     ' The failed add shows a box captioned New Project, answered Yes, and the
                     ' solution keeps its single project.
                     NewProjectOk("Third")
                     Assert.Single(Manager.Solution.Projects)
                     NewProjectOk("Second")
                     ' The second add succeeds and becomes the solution's second project.
                     Dim added As Project = Manager.Solution.Projects(1)
                     ' Adding opens the new project's file, so the active editor's file belongs to
                     ' that project.
                     Assert.True(TabbedDocuments.IsActiveEditor() AndAlso TabbedDocuments.ActiveEditor.File.Project Is added)
                     Tree().SelectedNode = Child(Tree().Nodes(0), "Second")
                     ' Remove's box is answered Yes.
                     Click(explorer, "mbiProjectRemove_Activate")
                     Assert.Equal(1, Manager.Solution.Projects.Count)
                     Assert.Null(Child(Tree().Nodes(0), "Second"))
                     ' The outside file must still be in Manager.Files and still open.
                     Assert.Contains(Manager.Files, Function(f) f.FilePath.StartsWith(outside) AndAlso f.Open)
                 End Sub))
        ' The caption recorded from the failed add.
        Assert.Contains("New Project", captions)
        ' Closing saved the .pssln without the removed project.
        Assert.DoesNotContain("Second", IO.File.ReadAllText(solutionPath))
        CloseDocumentsFrom(outside)
    End Sub

    <Fact>
    Public Sub ConfigurationManagerListsTheProjectsAndSetsTheActiveConfiguration()
        Dim solutionPath As String = WriteSolution()
        InSolution(solutionPath, Sub(explorer, project, projectNode)
                     ' The form is built but not shown, while the solution is open, so it lists
                     ' that solution's one project.
                     Using form As New ConfigurationManager
                         Dim rows As DataGridView = Part(Of DataGridView)(form, "dgvConfiguration")
                         Assert.Equal(1, rows.Rows.Count)
                         ' Cell 3 holds the build flag, which is False for the active Release
                         ' configuration, as the written entry sets it.
                         Assert.Equal(False, rows.Rows(0).Cells(3).Value)
                         ' Choosing Debug changes the solution's active configuration at once.
                         Part(Of ComboBox)(form, "cboConfiguration").SelectedItem = "Debug"
                         Assert.Equal("Debug", Manager.Solution.Properties.ActiveConfig)
                         ' With Debug now active, editing the build cell writes Debug's flag.
                         rows.Rows(0).Cells(3).Value = False
                         Assert.False(project.Configurations.Item("Debug").Build)
                         ' That edit also marks the solution unsaved.
                         Assert.False(Manager.Solution.Saved)
                     End Using
                 End Sub)
    End Sub

    <Fact>
    Public Sub ExpressHidesTheProfessionalSolutionItems()
        Dim ide = Program.Ide()
        OnUi(Sub()
                 ' The File menu's popup handler sets the items' visibility; it is run with no
                 ' sender and no event data.
                 Click(ide, "mbrFile_BeforePopup")
                 Assert.False(Part(Of TD.SandBar.MenuButtonItem)(ide, "mbiImportExistingProject").Visible)
                 Assert.False(Part(Of TD.SandBar.MenuButtonItem)(ide, "mbiNewSolution").Visible)
                 Assert.False(Part(Of TD.SandBar.MenuButtonItem)(ide, "mbiOpenSolution").Visible)
                 Assert.False(Part(Of TD.SandBar.MenuButtonItem)(ide, "mbiBuildSolution").Visible)
                 Assert.False(Part(Of TD.SandBar.MenuBarItem)(ide, "mbrProject").Visible)
                 ' The configuration box on the standard toolbar must be hidden too.
                 Dim standard As Object = ToolBars.ToolBar("Standard")
                 Assert.False(Part(Of TD.SandBar.ComboBoxItem)(standard, "cboConfiguration").ComboBox.Visible)
             End Sub)
    End Sub

    <Fact>
    Public Sub ImportExistingProjectWizardMovesThroughItsPages()
        Program.Ide()
        OnUi(Sub()
                 Using form As New Gui.Wizards.ImportExistingProject
                     form.Show()
                     Dim wizard As Control = Part(Of Control)(form, "wzdImportExistingProject")
                     ' The Next button is found by its text, access key included.
                     Dim nextButton As Button = wizard.Controls.OfType(Of Button)().First(Function(b) b.Text = "&Next >")
                     ' Six pages in order: each click moves on one page, and after it the named
                     ' page must be the one shown, ending at the finish page.
                     For Each page As String In {"wpgSelectLocation", "wpgAboutNewProject", "wpgFileTypes", "wpgReady", "wpgInProgress", "wfpFinish"}
                         nextButton.PerformClick()
                         Assert.True(Part(Of Control)(form, page).Visible, page)
                     Next
                 End Using
             End Sub)
    End Sub

End Class
