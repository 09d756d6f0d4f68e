Imports System.Reflection
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls.TaskList
Imports Xunit

''' <summary>
''' The start sequence, the licence check and the settings file; Task List,
''' Plug-in Manager, auto save, and Window > Windows... (WindowList).
''' </summary>
Public Class StartAndSettingsTests
    Implements IDisposable

    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "StartAndSettingsTests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' The user settings file's text is captured when the instance is built, before any test calls
    ''' Settings.Save; Nothing records that there was no file, so Dispose deletes the file instead
    ''' of writing it back.
    ''' </summary>
    Private ReadOnly _settings As String = If(IO.File.Exists(FilesAndFolders.UserSettings), IO.File.ReadAllText(FilesAndFolders.UserSettings), Nothing)

    Public Sub New()
        ' The IDE is fetched before anything else so that every test starts with the main window
        ' in place.
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
    End Sub

    ''' <summary>Puts the user settings file back as it was before the test.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit builds one instance for each test and disposes it afterwards, so each test gets
        ' the settings file back exactly as it was captured in _settings, or gets it removed if
        ' none existed.
        If _settings Is Nothing Then IO.File.Delete(FilesAndFolders.UserSettings) Else IO.File.WriteAllText(FilesAndFolders.UserSettings, _settings)
        ' The recursive delete removes everything this instance wrote there: the solution, project
        ' and source files from OpenSolution, and the text file used by the Windows list test.
        IO.Directory.Delete(_folder, True)
    End Sub

    ''' <summary>Opens a solution of one BlitzBasic file with the given code; returns the file's path.</summary>
    Private Function OpenSolution(ByVal code As String) As String
        ' The project lists one file, P.bb, with IsOpen set to True; the tests call
        ' TabbedDocuments.ActiveEditor() right after opening and rely on that editor. The
        ' project's GUID must match the one given for it in the solution's Projects list below.
        Dim project As String = "<ProjectStudioProject><Properties><GUID>11111111-1111-1111-1111-111111111111</GUID><Name>P</Name><Language>Blitz3d/Basic</Language><ApplicationType>Windows</ApplicationType></Properties>" &
            "<Files><File><GUID>22222222-2222-2222-2222-222222222222</GUID><RelPath>P.bb</RelPath><BuildAction>Compile</BuildAction><IsOpen>True</IsOpen></File></Files></ProjectStudioProject>"
        ' The solution points at the project by that same GUID and by the relative path P.psproj,
        ' and it has a single Debug configuration that is also the active one.
        Dim solution As String = "<ProjectStudioSolution><Properties><GUID>33333333-3333-3333-3333-333333333333</GUID><ActiveConfig>Debug</ActiveConfig></Properties>" &
            "<Configurations><Configuration><Name>Debug</Name></Configuration></Configurations>" &
            "<Projects><Project><GUID>11111111-1111-1111-1111-111111111111</GUID><RelPath>P.psproj</RelPath><Loaded>True</Loaded></Project></Projects></ProjectStudioSolution>"
        ' The project and source files are written before the solution file that refers to them,
        ' so all three are on disk before Manager.OpenSolution reads the solution.
        IO.File.WriteAllText(IO.Path.Combine(_folder, "P.psproj"), project)
        IO.File.WriteAllText(IO.Path.Combine(_folder, "P.bb"), code)
        Dim path As String = IO.Path.Combine(_folder, "S.pssln")
        IO.File.WriteAllText(path, solution)
        OnUi(Sub() Manager.OpenSolution(path))
        ' The source file's path is returned so that a test can read back from disk what the IDE
        ' saved, as the auto save test does.
        Return IO.Path.Combine(_folder, "P.bb")
    End Function

    ''' <summary>Shows the user tasks and adds one task for each description, as typed into a new row.</summary>
    Private Shared Sub AddUserTasks(ByVal taskList As Gui.DockableWindow.TaskList, ByVal ParamArray descriptions() As String)
        ' The list is switched to user tasks first, so the rows CreateTask makes go to the user
        ' grid and not to the comment list.
        taskList.LoadTasks(TaskListTypes.UserTasks)
        For Each description In descriptions
            ' Each task is added through the grid's edit path (new row, typed text, EndEdit)
            ' rather than straight into a collection, so the grid's own commit code runs.
            taskList.DataGridView.CreateTask()
            taskList.DataGridView.EditingControl.Text = description
            taskList.DataGridView.EndEdit()
        Next
    End Sub

    ''' <summary>Closes the solution with nothing left to save, so no prompt shows.</summary>
    Private Shared Sub CloseSolution()
        OnUi(Sub()
                 Dim editor = TabbedDocuments.ActiveEditor()
                 ' The editor, the solution and every project are marked as saved so that
                 ' Manager.CloseSolution has nothing to ask about; a save prompt here would hold
                 ' up the test.
                 If editor IsNot Nothing Then editor.SyntaxEditor.Document.Modified = False
                 Manager.Solution.Saved = True
                 For Each project As Collections.Project In Manager.Solution.Projects : project.Saved = True : Next
                 Manager.CloseSolution()
                 ' User tasks are cleared because the task tests compare the exact contents of
                 ' UserCategoryList, and entries left over from an earlier test would break those
                 ' comparisons.
                 Tasks.UserCategoryList.Clear()
                 ' ToList takes a copy before entries are removed during the loop. Only paths
                 ' inside this class's temp folders are dropped, so the user's own recent projects
                 ' stay in the list.
                 For Each path As String In Environment.RecentProjectsList.Cast(Of String).ToList()
                     If path.Contains("StartAndSettingsTests-") Then Environment.RecentProjectsList.Remove(path)
                 Next
             End Sub)
    End Sub

    <Fact>
    Public Sub StartLoadsThePlugInsAndOpensTheMainWindowWithTheStartPage()
        Dim ide = Program.Ide()
        ' The BlitzBasic plug-in is looked up by class name in the loaded collection, and the
        ' splash text must name its language as well.
        Assert.Contains(PlugIns.Collection.Cast(Of Collections.PlugIn), Function(p) p.ClassName = "PlugIns.BlitzBasicPlugIn")
        Assert.Contains("Blitz3d/Basic Language Plug-in", PlugIns.PlugInListSplash())
        Assert.True(OnUi(Function() ide.Visible))
        ' The tab captions are collected inside OnUi and checked afterwards; at least one of them
        ' must contain "Start Page".
        Assert.Contains(OnUi(Function() Environment.DockingManager.Documents.Select(Function(d) d.Text).ToList()), Function(t) t.Contains("Start Page"))
    End Sub

    <Fact>
    Public Sub NoLicenceKeyRunsAsExpress()
        ' The licence check is run again here; the test expects no licence key in this
        ' environment, so the edition must fall back to Express.
        Licence.Initialise()
        Assert.Equal(Licence.EnvironmentTypes.Express, Licence.EnvironmentType)
    End Sub

    <Fact>
    Public Sub AboutShowsTheEditionKeyTheUserAndThePlugIns()
        OnUi(Sub()
                 Using about As New Gui.Forms.About
                     ' Each label must show exactly what Licence reports, and the list box must
                     ' have one row for each loaded plug-in, so its row count matches the
                     ' collection's count.
                     Assert.Equal(Licence.LicenceKey(), Find(Of Label)(about, "lblProgramLicence").Text)
                     Assert.Equal(Licence.Username, Find(Of Label)(about, "lblLicenceName").Text)
                     Assert.Equal(PlugIns.Collection.Count, Find(Of ListBox)(about, "lstInstalledPlugins").Items.Count)
                 End Using
             End Sub)
    End Sub

    <Fact>
    Public Sub InvalidLicenceKeysAreRefused()
        ' Two keys are refused: one made of placeholder letters, and the key the program itself
        ' reports as its current key.
        Assert.False(Licence.IsKeyValid("XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"))
        Assert.False(Licence.IsKeyValid(Licence.LicenceKey()))
    End Sub

    <Fact>
    Public Sub ClosingSavesTheSettingsFileAndTheNextStartReadsItBack()
        Dim tabSize As Integer = Settings.TabSize
        Dim openStartupFiles As Boolean = Settings.OpenStartupFiles
        ' The culture is read inside OnUi because the Turkish culture below is set on that same
        ' thread, and the Finally block sets it back there.
        Dim culture = OnUi(Function() Threading.Thread.CurrentThread.CurrentCulture)
        Try
            ' The values are changed so that reading them back can tell a fresh load from values
            ' still in memory: a tab size of 4 becomes 7, and the boolean is flipped.
            Settings.TabSize = tabSize + 3
            Settings.OpenStartupFiles = Not openStartupFiles
            Assert.True(OnUi(Function() Settings.Save()))
            ' This pins the settings file to Personal\Project Studio
            ' 2007\Settings\UserSettings.pssettings, which is the file the constructor captures
            ' and Dispose restores.
            Assert.Equal(IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Project Studio 2007", "Settings", "UserSettings.pssettings"), FilesAndFolders.UserSettings)
            ' The tab size is put back in memory before Load, so the assertion that follows proves
            ' the 7 came from the file.
            Settings.TabSize = tabSize
            OnUi(Sub() Settings.Load())
            Assert.Equal(tabSize + 3, Settings.TabSize)
            ' Read again under a Turkish culture, where upper-casing an "i" gives a dotted capital.
            Settings.TabSize = tabSize
            ' Both values are reset before the Turkish load, so both assertions afterwards prove
            ' the file was read under that culture.
            Settings.OpenStartupFiles = openStartupFiles
            OnUi(Sub()
                     Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("tr-TR")
                     Settings.Load()
                 End Sub)
            Assert.Equal(tabSize + 3, Settings.TabSize)
            Assert.Equal(Not openStartupFiles, Settings.OpenStartupFiles)
        Finally
            ' The Finally block sets the culture back on the same thread it was changed on, and
            ' then resets both settings in memory.
            OnUi(Sub() Threading.Thread.CurrentThread.CurrentCulture = culture)
            Settings.TabSize = tabSize
            Settings.OpenStartupFiles = openStartupFiles
        End Try
    End Sub

    <Fact>
    Public Sub ATaskTokenWithoutANameLoadsWithTheTokensAfterIt()
        ' ToList takes a snapshot of the token list so the Finally block can put back the same
        ' entries.
        Dim saved = Tasks.TaskList.ToList()
        Try
            Assert.True(OnUi(Function() Settings.Save()))
            ' A Token that has a Priority but no name is placed directly after the opening Tasks
            ' tag, so it is read before every saved token.
            IO.File.WriteAllText(FilesAndFolders.UserSettings, IO.File.ReadAllText(FilesAndFolders.UserSettings).Replace("<Tasks>", "<Tasks><Token><Priority>2</Priority></Token>"))
            Assert.Empty(Answering(DialogResult.OK, Sub() OnUi(Sub() Settings.Load())))
            Assert.Equal(saved.Count + 1, Tasks.TaskList.Count)
            Assert.NotNull(Tasks.TaskList("TODO"))
        Finally
            ' Clearing the list and adding the snapshot back restores the original token objects
            ' for the tests that follow.
            Tasks.TaskList.Clear()
            Tasks.TaskList.AddRange(saved)
        End Try
    End Sub

    <Fact>
    Public Sub LoadRegistersTheSolutionFileTypeWhileResetFileAssociationsIsOn()
        ' The flag is set before Save so that it is written to the file. Load then sees it
        ' switched on, registers the file type and turns the flag off, which the first assertion
        ' checks.
        Environment.ResetFileAssociations = True
        OnUi(Sub() Settings.Save())
        OnUi(Sub() Settings.Load())
        Assert.False(Environment.ResetFileAssociations)
        ' The registration is made under HKEY_CURRENT_USER\Software\Classes: the default value of
        ' .pssln names the "Project Studio Solution" type, and that type's open command contains
        ' the running executable's path.
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\.pssln")
            Assert.Equal("Project Studio Solution", key.GetValue(""))
        End Using
        Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\Project Studio Solution\shell\open\command")
            Assert.Contains(Application.ExecutablePath, CStr(key.GetValue("")))
        End Using
    End Sub

    <Fact>
    Public Sub PlugInManagerChoiceIsSavedForTheNextStart()
        ' First throws if GeneralPlugIn is not loaded, so the test fails there instead of at a
        ' null reference.
        Dim general = PlugIns.Collection.Cast(Of Collections.PlugIn).First(Function(p) p.ClassName = "PlugIns.GeneralPlugIn")
        Try
            ' Setting StatusOnReboot to False has the same effect as unticking the plug-in in the
            ' manager; the grid must then show the " (will be disabled on restart)" suffix and an
            ' unticked check box.
            general.StatusOnReboot = False
            OnUi(Sub()
                     Using manager As New Gui.Forms.PlugInManager
                         ' Rows are matched by their Tag, which holds the PlugIn object itself,
                         ' not by the caption text.
                         Dim row = Find(Of DataGridView)(manager, "dgvPlugIns").Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is general)
                         Assert.Equal(general.Assembly.Name & " (will be disabled on restart)", row.Cells(0).Value)
                         Assert.False(CBool(row.Cells(1).Value))
                     End Using
                     Settings.Save()
                 End Sub)
            ' The saved status is False for the next start, while the plug-in stays Enabled in
            ' this run; the choice only takes effect after a restart.
            Assert.False(Settings.GetPlugInStatus(general.Assembly.Name))
            Assert.True(general.Enabled)
        Finally
            ' StatusOnReboot is set back to True in the Finally block so that no later Save writes
            ' the plug-in as disabled.
            general.StatusOnReboot = True
        End Try
    End Sub

    <Fact>
    Public Sub TaskListShowsCommentTasksGoesToTheirLineAndKeepsUserTasks()
        ' The BlitzBasic plug-in's settings are kept and then replaced with a fragment that holds
        ' only a Path; the Finally block loads the kept settings back.
        Dim saved = BlitzBasicSettings()
        LoadBlitzBasicSettings("<Path>" & BlitzBasicStandIn & "</Path>")
        Try
            ' With no solution the comment list has no rows, so a double-click has no current row.
            OnUi(Sub()
                     ' The comment list is loaded while no solution is open, and the double-click
                     ' handler must get through a grid that has no current row without throwing.
                     DockableWindows.TaskList().LoadTasks(TaskListTypes.Comments)
                     Click(DockableWindows.TaskList(), "dgvTaskList_DoubleClick")
                 End Sub)
            OpenSolution("Graphics 640, 480" & vbLf & vbLf & "; TODO fix this" & vbLf & "End" & vbLf)
            Dim taskList = DockableWindows.TaskList()
            Dim grid = taskList.DataGridView
            ' The comment-scanning BackgroundWorker is a non-public static property of Tasks, read
            ' here so the test can wait until the scan has finished.
            Dim worker = CType(GetType(Tasks).GetProperty("bkgComments", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), ComponentModel.BackgroundWorker)
            OnUi(Sub()
                     taskList.LoadTasks(TaskListTypes.Comments)
                     Tasks.RefreshCommentTokens()
                 End Sub)
            Assert.True(WaitFor(Function() Not worker.IsBusy AndAlso grid.Rows.Count > 0 AndAlso CStr(grid.Rows(0).Cells("Description").Value).Trim() = "TODO fix this"))
            OnUi(Sub()
                     Assert.Equal("TODO fix this", CStr(grid.Rows(0).Cells("Description").Value).Trim())
                     ' The grid's Line column counts from 1, so the third line shows as 3, while
                     ' the caret's DocumentPosition.Line counts from 0, so the same line reads 2.
                     ' SetLine(0) moves the caret away first, so the double-click is what brings
                     ' it back.
                     Assert.Equal(3, grid.Rows(0).Cells("Line").Value)
                     TabbedDocuments.ActiveEditor().SetLine(0)
                     grid.CurrentCell = grid.Rows(0).Cells("Description")
                     Click(taskList, "dgvTaskList_DoubleClick")
                     Assert.Equal(2, TabbedDocuments.ActiveEditor().SyntaxEditor.Caret.DocumentPosition.Line)

                     ' The assertions below expect row 0 to be "c task", the last one added, when
                     ' it is marked completed. After the ascending sort the rows are a, b, c; row
                     ' 1, "b task", is removed, which leaves "c task" completed at index 1.
                     AddUserTasks(taskList, "b task", "a task", "c task")
                     grid.Rows(0).Cells("Completed").Value = True
                     grid.Sort(grid.Columns("Description"), System.ComponentModel.ListSortDirection.Ascending)
                     grid.ClearSelection()
                     grid.Rows(1).Selected = True
                     grid.RemoveSelectedTasks()
                     ' SaveTasks writes the grid rows into Tasks.UserCategoryList, which is the
                     ' list the assertions read.
                     taskList.SaveTasks()
                     Assert.Equal({"a task", "c task"}, Tasks.UserCategoryList.Cast(Of Collections.TaskCategoryItem).Select(Function(t) t.Description))
                     Assert.True(Tasks.UserCategoryList(1).Completed)
                 End Sub)
        Finally
            CloseSolution()
            OnUi(Sub() BlitzBasicPlugIn().Settings.Load(saved))
        End Try
    End Sub

    <Fact>
    Public Sub TaskListCopiesAndPastesAUserTask()
        OpenSolution("End" & vbLf)
        Dim taskList = DockableWindows.TaskList()
        Dim grid = taskList.DataGridView
        Try
            OnUi(Sub()
                     AddUserTasks(taskList, "a task")
                     ' A current cell has to be set before Copy, since that row is the one copied.
                     grid.CurrentCell = grid.Rows(0).Cells("Description")
                     Click(taskList, "mbiCopy_Activate")
                     Assert.True(grid.CanPasteRow)
                     Click(taskList, "mbiPaste_Activate")
                     ' Pasting twice gives three rows, all "a task"; renaming row 2 shows that the
                     ' pasted rows are separate tasks whose text can be edited on its own.
                     Click(taskList, "mbiPaste_Activate")
                     grid.Rows(2).Cells("Description").Value = "b task"
                     taskList.SaveTasks()
                     Assert.Equal({"a task", "a task", "b task"}, Tasks.UserCategoryList.Cast(Of Collections.TaskCategoryItem).Select(Function(t) t.Description))
                 End Sub)
        Finally
            CloseSolution()
        End Try
    End Sub

    <Fact>
    Public Sub TaskPriorityEditorSetsHighAndLowAndTheSolutionSavesThem()
        OpenSolution("End" & vbLf)
        Dim taskList = DockableWindows.TaskList()
        Dim grid = taskList.DataGridView
        Try
            OnUi(Sub() AddUserTasks(taskList, "a task"))
            ' High and Low are each set in turn and saved, so the second pass also proves that the
            ' first value in the file is overwritten.
            For Each priority In {Gui.Controls.TaskPriorityTypes.High, Gui.Controls.TaskPriorityTypes.Low}
                OnUi(Sub()
                         ' Entering the cell sends F2; BeginEdit is what F2 runs.
                         grid.CurrentCell = grid.Rows(0).Cells("Priority")
                         grid.BeginEdit(True)
                         ' SelectedIndex is set to priority - 1, so the combo's items follow the
                         ' enum values, counting up from 1.
                         CType(grid.EditingControl, ComboBox).SelectedIndex = priority - 1
                         grid.EndEdit()
                         Assert.Equal(CInt(priority), grid.Rows(0).Cells("Priority").Value)
                         taskList.SaveTasks()
                         ' SaveSolutionToXmlFile writes S.pssln, so the user task's Priority
                         ' element can be read straight from disk.
                         Manager.SaveSolutionToXmlFile()
                     End Sub)
                Assert.Contains("<Priority>" & CInt(priority) & "</Priority>", IO.File.ReadAllText(IO.Path.Combine(_folder, "S.pssln")))
            Next
        Finally
            CloseSolution()
        End Try
    End Sub

    <Fact>
    Public Sub AutoSaveTimerSavesChangedFilesOnTheWindowThread()
        Dim bb = OpenSolution("End" & vbLf)
        ' The auto save timer is a non-public static property of AutoSave, read by reflection so
        ' the test can shorten its interval.
        Dim timer = CType(GetType(AutoSave).GetProperty("_tmrAutoSave", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Timers.Timer)
        Try
            ' Because the IDE form is the timer's SynchronizingObject, the System.Timers.Timer
            ' raises Elapsed on that form's thread, where the editors can be saved.
            Assert.Same(Program.Ide(), timer.SynchronizingObject)
            OnUi(Sub()
                     TabbedDocuments.ActiveEditor().SyntaxEditor.Document.Text = "Cls" & vbLf & "End" & vbLf
                     ' A 100 ms interval makes the timer fire almost at once after the text
                     ' change.
                     timer.Interval = 100
                 End Sub)
            ' The file is read once the editor is saved: a read while it is written makes the save fail.
            Assert.True(WaitFor(Function() Not TabbedDocuments.ActiveEditor().Modified))
            Assert.StartsWith("Cls", IO.File.ReadAllText(bb))
        Finally
            ' Assigning the property its own value runs its setter again, so the configured
            ' interval replaces the 100 ms set on the timer.
            AutoSave.Interval = AutoSave.Interval
            CloseSolution()
        End Try
    End Sub

    <Fact>
    Public Sub WindowsListActivatesAndClosesTheChosenDocuments()
        Dim path As String = IO.Path.Combine(_folder, "a.txt")
        IO.File.WriteAllText(path, "text")
        OnUi(Sub()
                 Functions.OpenFile(path)
                 Using list As New Gui.Forms.WindowList
                     Dim box = list.Controls.OfType(Of ListBox).First()
                     ' The list's items are the TabbedDocument objects themselves, so an item is
                     ' picked by its tab caption.
                     box.SelectedItem = box.Items.Cast(Of TD.SandDock.TabbedDocument).First(Function(d) d.Text.Contains("Start Page"))
                     Click(list, "ActivateSelected")
                     Assert.Contains("Start Page", Environment.DockingManager.ActiveTabbedDocument.Text)
                     box.SelectedItem = box.Items.Cast(Of TD.SandDock.TabbedDocument).First(Function(d) d.Text.Contains("a.txt"))
                     Click(list, "CloseSelected")
                     Assert.DoesNotContain(Environment.DockingManager.Documents, Function(d) d.Text.Contains("a.txt"))
                     ' After Close, the list's item count must still equal the number of open
                     ' documents, so the list is updated when a document is closed.
                     Assert.Equal(Environment.DockingManager.Documents.Length, box.Items.Count)
                 End Using
                 ' The temp path is removed from the recent files list so it does not stay in the
                 ' user's list.
                 Environment.RecentFilesList.Remove(path)
             End Sub)
    End Sub

End Class
