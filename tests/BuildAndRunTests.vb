Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.DockableWindow
Imports Xunit

''' <summary>
''' Build, Clean and Cancel Build of the active BlitzBasic file, Start, and the Output
''' pane's build and debug views, clear and word wrap: through Buttons, CompileAndDebug and the
''' BlitzBasic plug-in's Compiler, with the BlitzBasic path set to the compiler stand-in
''' (stubs/Blitz3D). CompileAndDebug.Start runs on the window thread and pumps it until the
''' compiler exits, while the compiler's lines come from reader threads.
''' </summary>
Public Class BuildAndRunTests
    Implements IDisposable

    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "BuildAndRunTests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' One test changes the current directory; Dispose restores this value.
    ''' </summary>
    Private ReadOnly _directory As String = IO.Directory.GetCurrentDirectory()
    Private ReadOnly _blitzPath As Reflection.PropertyInfo
    Private ReadOnly _savedPath As String

    Public Sub New()
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
        ' BlitzBasicPath is a shared property of PlugIns.Internal, found through the compiler's
        ' assembly; it is read and set with a Nothing target.
        _blitzPath = BlitzBasic().Compiler.GetType().Assembly.GetType("PlugIns.Internal").GetProperty("BlitzBasicPath")
        _savedPath = CStr(_blitzPath.GetValue(Nothing))
        SetBlitzPath(BlitzBasicStandIn)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Documents are closed and the current directory is restored before the folder is deleted,
        ' so none of its files are open and it is no longer the current directory.
        CloseDocumentsFrom(_folder)
        SetBlitzPath(_savedPath)
        IO.Directory.SetCurrentDirectory(_directory)
        IO.Directory.Delete(_folder, True)
    End Sub

    Private Sub SetBlitzPath(ByVal path As String)
        OnUi(Sub() _blitzPath.SetValue(Nothing, path))
    End Sub

    Private Function OpenNew(ByVal name As String, ByVal text As String) As String
        Dim path As String = IO.Path.Combine(_folder, name)
        IO.File.WriteAllText(path, text)
        OnUi(Sub() Functions.OpenFile(path))
        Return path
    End Function

    ''' <summary>The text of one of the Output pane's logs, or of the view it shows.</summary>
    Private Shared Function Pane(ByVal field As String) As ActiproSoftware.SyntaxEditor.SyntaxEditor
        ' Reads a private SyntaxEditor field of the Output window by name: _outputDocument is the
        ' build log, _debugDocument the debug log, and _steOutput the view that is shown.
        Return CType(GetType(Output).GetField(field, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(DockableWindows.Output), ActiproSoftware.SyntaxEditor.SyntaxEditor)
    End Function

    Private Shared Function OutputText() As String
        Return OnUi(Function() Pane("_outputDocument").Document.Text)
    End Function

    Private Shared Function BlitzBasic() As Collections.Language
        Return Languages.GetLanguageFromKey("Blitz3d/Basic")
    End Function

    Private Const Hello As String = "Print ""Hello""" & vbLf & "Function Foo()" & vbLf & "  Return 1" & vbLf & "End Function" & vbLf & "End" & vbLf

    <Fact>
    Public Sub BuildShowsTheCompilerOutputAndCleanDeletesWhatItMade()
        Dim path As String = OpenNew("hello.bb", Hello)
        Dim exe As String = IO.Path.Combine(_folder, "hello.exe")
        ' IsBuilding is already False when BuildApplication returns, so the build runs to its end
        ' within the call.
        OnUi(Sub() Buttons.BuildApplication())
        Assert.False(CompileAndDebug.IsBuilding)
        Dim text As String = OutputText()
        ' The project name in the header comes from the file name without its extension.
        Assert.Contains("------ Build started: Project 'hello', Configuration: Release, Compiler: Blitz3d/Basic ------", text)
        Assert.Contains("Parsing...", text)
        Assert.Contains("Creating executable """ & exe & """...", text)
        Assert.Contains("========== Build: 1 succeeded or up-to-date, 0 failed, 0 skipped ==========", text)
        Assert.True(IO.File.Exists(exe))

        ' Clean deletes the hello.exe that Build made next to the source.
        OnUi(Sub() Buttons.CleanApplication())
        Assert.Contains("========== Clean: 1 succeeded, 0 failed, 0 skipped ==========", OutputText())
        Assert.False(IO.File.Exists(exe))
    End Sub

    <Fact>
    Public Sub StartBuildsAndRunsTheProgramInTheCompilersDebugMode()
        Dim path As String = OpenNew("run.bb", Hello)
        ' Start builds in the Debug configuration and runs the program; the "Built from" line in
        ' the output shows that the run took place.
        OnUi(Sub() Buttons.DebugStart())
        Assert.False(CompileAndDebug.IsBuilding)
        Dim text As String = OutputText()
        Assert.Contains("Configuration: Debug", text)
        Assert.Contains("Built from " & path & " (debug build)", text)
        Assert.Contains("Build: 1 succeeded", text)
        ' No debugger is left once the run has ended.
        Assert.Null(CompileAndDebug.Debugger)

        ' A line with a colon but no quote, here from a file name, is plain output, not an error.
        Dim other As String = OpenNew("run:2.bb", Hello)
        OnUi(Sub() Buttons.DebugStart())
        Assert.Contains("Built from " & other & " (debug build)", OutputText())
    End Sub

    ''' <summary>
    ''' The compiler's error line "file":2:1:2:9:Function without End Function gives the message
    ''' and the location that CompileAndDebug opens the file at.
    ''' </summary>
    <Fact>
    Public Sub CompileErrorGivesTheMessageAndOpensTheFileAtItsLine()
        Dim path As String = IO.Path.Combine(_folder, "bad.bb")
        IO.File.WriteAllText(path, "Print ""x""" & vbLf & "Function Foo()" & vbLf & "  Return 1" & vbLf)
        ' The compiler is driven directly through ICompiler, in the order InitialiseCompile,
        ' Compile, Dispose, rather than through Buttons.
        Dim compiler As Interfaces.ICompiler = BlitzBasic().Compiler
        OnUi(Sub()
                 IO.Directory.SetCurrentDirectory(_folder)
                 compiler.InitialiseCompile(path, IO.Path.Combine(_folder, "bad.exe"), CompileAndDebug.BuildStates.Build, "Windows")
                 compiler.Compile()
                 compiler.Dispose()
             End Sub)
        Assert.Equal("Compile Error: Function without End Function", compiler.Exception)
        ' The location is the file, the line and the column, separated by "|".
        Assert.Equal(path & "|2|1", compiler.ExceptionLocation)
        Assert.Contains("Compile Error: Function without End Function : " & path & " (2:1)", OutputText())
        Assert.False(IO.File.Exists(IO.Path.Combine(_folder, "bad.exe")))

        Dim line As Integer = OnUi(Function()
                                       GetType(CompileAndDebug).GetMethod("OpenTabbedDocument", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, {compiler.ExceptionLocation})
                                       Return TabbedDocuments.ActiveEditor.SyntaxEditor.Caret.DocumentPosition.Line
                                   End Function)
        Assert.Equal(path, OnUi(Function() TabbedDocuments.ActiveEditor.File.FilePath))
        Assert.Equal(1, line)

        ' A later build that succeeds does not go back to the old error's file.
        OnUi(Sub() TabbedDocuments.Item(path).Close())
        OpenNew("good.bb", Hello)
        OnUi(Sub() Buttons.BuildApplication())
        ' Item returns Nothing because the earlier error's file was not opened again.
        Assert.Null(OnUi(Function() TabbedDocuments.Item(path)))
    End Sub

    <Fact>
    Public Sub CancelBuildStopsTheCompilerAndCountsTheBuildAsCancelled()
        ' The included file is a named pipe with no writer, so the compiler waits on it until killed.
        OpenNew("wait.bb", "Include ""pipe.bb""" & vbLf)
        ' WaitForExit makes sure the pipe exists before the build starts.
        Process.Start("mkfifo", """" & IO.Path.Combine(_folder, "pipe.bb") & """").WaitForExit()
        ' BeginInvoke leaves the test thread free to press Cancel while the build runs on the
        ' window thread.
        Program.Ide().BeginInvoke(CType(Sub() Buttons.BuildApplication(), MethodInvoker))
        Dim until As Date = Now.AddSeconds(20)
        ' Waits at most 20 seconds for the build to create its compiler. The same deadline also
        ' bounds the wait at 523.
        Do Until CompileAndDebug.Compiler IsNot Nothing OrElse Now > until
            Threading.Thread.Sleep(20)
        Loop
        Assert.True(CompileAndDebug.IsCompiling)
        ' This can run during the build because Start pumps the window thread while it waits for
        ' the compiler.
        OnUi(Sub() Buttons.BuildCancel())
        Do While CompileAndDebug.IsBuilding AndAlso Now < until
            Threading.Thread.Sleep(20)
        Loop
        Assert.False(CompileAndDebug.IsBuilding)
        Dim text As String = OutputText()
        Assert.Contains("Compilation cancelled by user.", text)
        ' A cancelled build counts as skipped, not as failed.
        Assert.Contains("Build: 0 succeeded or up-to-date, 0 failed, 1 skipped", text)
    End Sub

    <Fact>
    Public Sub BuildWithoutTheCompilerAtTheBlitzBasicPathFails()
        OpenNew("nocompiler.bb", Hello)
        SetBlitzPath(_folder)
        OnUi(Sub() Buttons.BuildApplication())
        Dim text As String = OutputText()
        ' The expected location is the bin folder under the BlitzBasic path.
        Assert.Contains("Error: The Blitz3d/Basic compiler cannot be found at '" & IO.Path.Combine(_folder, "bin") & "'.", text)
        Assert.Contains("Build: 0 succeeded or up-to-date, 1 failed, 0 skipped", text)
    End Sub

    ''' <summary>Lines written from another thread reach the pane; the views, Clear All and Word Wrap.</summary>
    <Fact>
    Public Sub OutputPaneShowsTheBuildAndDebugViewsClearsAndWraps()
        Dim writer As New Threading.Thread(Sub()
                                               DockableWindows.Output.WriteOutputLine("build line")
                                               DockableWindows.Output.WriteDebugLine("debug line")
                                           End Sub)
        writer.Start()
        ' Keeps the window thread processing messages until the writer thread ends, so the pane is
        ' not read before both lines are written.
        Do While writer.IsAlive
            OnUi(Sub() Application.DoEvents())
        Loop
        ' The combo chooses the shown view: index 0 is the build log and index 1 the debug log.
        Dim combo As TD.SandBar.ComboBoxItem = CType(GetType(Output).GetField("_cboOutput", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(DockableWindows.Output), TD.SandBar.ComboBoxItem)
        ' Calls a private Output handler by name, with a Nothing sender and empty event arguments.
        Dim click = Sub(handler As String) GetType(Output).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(DockableWindows.Output, {Nothing, EventArgs.Empty})
        Try
            Assert.EndsWith("build line", OnUi(Function() Pane("_steOutput").Document.Text.TrimEnd()))
            OnUi(Sub() combo.ComboBox.SelectedIndex = 1)
            Assert.EndsWith("debug line", OnUi(Function() Pane("_steOutput").Document.Text.TrimEnd()))
            OnUi(Sub() click("btiClearAll_Activate"))
            Assert.Equal("", OnUi(Function() Pane("_debugDocument").Document.Text))
            OnUi(Sub() combo.ComboBox.SelectedIndex = 0)
            Assert.Contains("build line", OnUi(Function() Pane("_steOutput").Document.Text))
            OnUi(Sub() click("btiWordWrap_Activate"))
            Assert.NotEqual(ActiproSoftware.SyntaxEditor.WordWrapType.None, OnUi(Function() Pane("_steOutput").WordWrap))
            OnUi(Sub() click("btiWordWrap_Activate"))
            Assert.Equal(ActiproSoftware.SyntaxEditor.WordWrapType.None, OnUi(Function() Pane("_steOutput").WordWrap))
        Finally
            ' Puts the pane back on the build view whatever the asserts did, for later tests.
            OnUi(Sub() combo.ComboBox.SelectedIndex = 0)
        End Try
    End Sub

    ''' <summary>A BlitzBasic Windows Application made by New Project builds and runs from the IDE.</summary>
    <Fact>
    Public Sub NewBlitzBasicProjectStartsItsMainFile()
        OnUi(Sub()
                 Using form As New Gui.Forms.NewProject
                     form.Show()
                     Dim types = CType(form.Controls.Find("tvwProjectType", True)(0), TreeView)
                     ' Takes the first project type whose text contains "Blitz".
                     types.SelectedNode = types.Nodes.Cast(Of TreeNode).First(Function(n) n.Text.Contains("Blitz"))
                     form.Controls.Find("txtName", True)(0).Text = "Game"
                     form.Controls.Find("cboLocation", True)(0).Text = _folder
                     CType(form.Controls.Find("btnOk", True)(0), Button).PerformClick()
                 End Using
             End Sub)
        Try
            ' The new project gets a folder named after the project, with a main file of the same
            ' name.
            Dim main As String = IO.Path.Combine(_folder, "Game", "Game.bb")
            Assert.Equal(main, OnUi(Function() TabbedDocuments.ActiveEditor.File.FilePath))
            OnUi(Sub() Buttons.DebugStart())
            Assert.Contains("Built from " & main & " (debug build)", OutputText())
        Finally
            OnUi(Sub() Manager.CloseSolution())
            For Each list As Collections.RecentCollection In {Environment.RecentProjectsList, Environment.RecentProjectsLocationList}
                ' ToList takes a copy first so entries can be removed from the list while looping;
                ' this drops the recent entries that point into the deleted folder.
                For Each path As String In list.Cast(Of String).Where(Function(p) p.StartsWith(_folder)).ToList()
                    list.Remove(path)
                Next
            Next
        End Try
    End Sub

End Class
