Option Explicit On 
Imports ProjectStudio.Gui.DockableWindow
Imports ProjectStudio.Gui.TabbedDocument
Imports System.Windows.Forms
Imports TD.SandDock
Imports System.ComponentModel
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports System.Globalization
Imports System.IO
Imports System.Windows.Forms.Form
Imports System.Security.Permissions
Imports System.Runtime.InteropServices.Marshal

Namespace Framework

    ''' <summary>
    ''' Shared state only. It holds one compiler or debugger at a time, so only one build or debug
    ''' session can run.
    ''' </summary>
    Public NotInheritable Class CompileAndDebug
        'compile project OR application

        Public Enum BuildStates
            Start
            StartWithoutDebugging
            StartRebuild
            StartRebuildWithoutDebugging
            Build
            Rebuild
            Clean
        End Enum
        Public Enum BuildItems
            Solution
            StartupApplication
            ActiveApplication
        End Enum

        Private Shared _debugger As IDebugger
        Private Shared _compiler As ICompiler

        Private Shared _showCompiledSummary As Boolean
        Private Shared _isCompiling As Boolean
        Private Shared _isDebugging As Boolean

        Public Shared ReadOnly Property Debugger() As IDebugger
            Get
                Return _debugger
            End Get
        End Property
        Public Shared ReadOnly Property Compiler() As ICompiler
            Get
                Return _compiler
            End Get
        End Property
        ''' <summary>
        ''' Covers both compiling and a running debug session. The Can functions use it to disable
        ''' commands.
        ''' </summary>
        Public Shared ReadOnly Property IsBuilding() As Boolean
            Get
                Return _isCompiling Or _isDebugging
            End Get
        End Property
        Public Shared ReadOnly Property IsCompiling() As Boolean
            Get
                Return _isCompiling
            End Get
        End Property
        Public Shared ReadOnly Property IsDebugging() As Boolean
            Get
                Return _isDebugging
            End Get
        End Property

#Region " Compile and Debug "
        Private Sub New()
            'this class is not intended to be constructed
        End Sub

        Public Shared Sub Start(ByVal buildItem As BuildItems, ByVal buildState As BuildStates)
            Dim buildStateText As String = ""

            'make sure any debugging items thought to have been attempted in 
            'the last debug session get reinitialised to ensure they get
            'run again during the next debug session
            CompileAndDebugStatus.Clear()

            ' The flags are reset so that a previous run which ended early cannot leave IsBuilding
            ' true.
            _isCompiling = False
            _isDebugging = False
            _showCompiledSummary = False

            'save data without prompting
            If Manager.SaveWithoutPrompt() = False Then Return
            'if there is an open solution then save it
            If Manager.Solution.IsOpen Then
                If Manager.SaveSolutionToXmlFile() = False Then Return
            End If
            ' AutoSave stays stopped for the whole build and any debug session. It is restarted
            ' only at the end.
            AutoSave.Stop()

            'set the status info
            Select Case buildState
                Case BuildStates.Rebuild
                    buildStateText = "Rebuild all "
                Case BuildStates.Clean
                    buildStateText = "Clean "
                Case BuildStates.Start, _
                    BuildStates.StartWithoutDebugging, _
                    BuildStates.StartRebuild, _
                    BuildStates.StartRebuildWithoutDebugging, _
                    BuildStates.Build
                    buildStateText = "Build "
            End Select

            ' Only Build, Start and StartWithoutDebugging are promoted to their rebuild forms.
            ' Clean and the rebuild states are left unchanged.
            If Settings.ForceApplicationRebuild Then
                Select Case buildState
                    Case BuildStates.Build
                        buildState = BuildStates.Rebuild
                    Case BuildStates.Start
                        buildState = BuildStates.StartRebuild
                    Case BuildStates.StartWithoutDebugging
                        buildState = BuildStates.StartRebuildWithoutDebugging
                End Select
            End If

            Environment.StatusInformation(buildStateText & "started...")
            RefreshIDE(False)
            CompilerAnimation.Start()
            Environment.Cursor = Cursors.WaitCursor

            If Settings.ShowOutputWindowWhenBuilding = True Then
                DockableWindows.Activate(DockableWindows.BuiltInWindows.Output)
            End If
            ' Both panes are cleared on every run, including Clean.
            DockableWindows.Output.Clear(output.DocumentType.Debug)
            DockableWindows.Output.Clear(output.DocumentType.Output)

            _showCompiledSummary = True

            Dim compileFile As ProjectStudio.Collections.File
            Dim p As Project
            Dim e As Editor
            Dim licenceValid As Boolean
            Dim bypass As Boolean
            Dim prj As Project
            Dim applicationType As String
            ' Clean never sets _isCompiling. Its state is not a Start state, so no debugger is
            ' launched afterwards.
            If buildState = BuildStates.Clean Then
                Select Case buildItem
                    ' In Professional mode with an open solution the selected project's startup
                    ' object is cleaned. Otherwise the active editor's file is cleaned. If there
                    ' is neither, nothing is cleaned and the totals stay at zero.
                    Case BuildItems.ActiveApplication
                        compileFile = Nothing
                        If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                            p = DockableWindows.SolutionExplorer.GetProjectFromNode
                            If p IsNot Nothing Then
                                compileFile = p.Properties.StartupObject
                            End If
                        Else
                            e = TabbedDocuments.ActiveEditor
                            If e IsNot Nothing Then
                                compileFile = e.File
                            End If
                        End If
                        If compileFile IsNot Nothing Then
                            CleanApplication(compileFile.Path, compileFile.NameWithoutExtension, compileFile.Language)
                        End If
                    Case BuildItems.Solution
                        For Each prj In Manager.Solution.Projects
                            licenceValid = True
                            If prj.Loaded = False Then licenceValid = False
                            ' After any failure, the remaining projects are counted as skipped
                            ' rather than cleaned.
                            If licenceValid AndAlso CompileAndDebugStatus.Failed > 0 Then
                                bypass = True
                                licenceValid = False
                            End If
                            If licenceValid = True Then
                                CleanApplication(prj.Properties.Folder, prj.Properties.AssemblyName, prj.Properties.Language)
                            End If
                            If bypass = True Then
                                CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
                            End If
                        Next
                End Select
                DockableWindows.Output.WriteOutputLine("")
                DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "========== Clean: {0} succeeded, {1} failed, {2} skipped ==========", _
                                                CompileAndDebugStatus.Success, CompileAndDebugStatus.Failed, CompileAndDebugStatus.Skipped))
                Environment.StatusInformation(buildStateText + IIf(CompileAndDebugStatus.Failed = 0, "succeeded", "failed"))
                ' Lets the output pane and status bar repaint before the IDE refresh that follows.
                Application.DoEvents()
            Else
                _isCompiling = True
                If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                    For Each prj In Manager.Solution.Projects
                        Dim prjStartupObject As ProjectStudio.Collections.File = Nothing
                        Dim prjWorkspaceId As String = Nothing
                        'get a reference to the project properties
                        applicationType = prj.Properties.ApplicationType
                        'check to see if project needs to be compiled
                        'based on build state BuildItems selected or whether
                        'it is contained within the active solution configuration
                        Select Case buildItem
                            Case BuildItems.Solution
                                licenceValid = True
                            Case BuildItems.ActiveApplication
                                'get a reference to the active project
                                Dim activeProject As Project = DockableWindows.SolutionExplorer.GetProjectFromNode
                                If activeProject Is Nothing OrElse prj.Guid.Equals(activeProject.Guid) = False Then
                                    licenceValid = False
                                Else
                                    licenceValid = True
                                End If
                            Case BuildItems.StartupApplication
                                ' The startup project is matched by Equals, whereas the active
                                ' project is matched by Guid.
                                licenceValid = prj.Equals(Manager.Solution.Properties.StartupProjectRef)
                        End Select
                        'get the projects startup object file and language
                        prjStartupObject = prj.Properties.StartupObject
                        prjWorkspaceId = prj.Properties.Language

                        'only compile the project if it was loaded
                        If licenceValid Then licenceValid = prj.Loaded
                        ' Cancelled is set by CompileApplication from the previous project's
                        ' compile.
                        If CompileAndDebugStatus.Cancelled Then
                            bypass = True
                            licenceValid = False
                        End If
                        ' After any failure, the remaining projects are counted as skipped rather
                        ' than built.
                        If licenceValid AndAlso CompileAndDebugStatus.Failed > 0 Then
                            bypass = True
                            licenceValid = False
                        End If
                        'check to see if application has selected the 'force rebuild' option
                        If licenceValid AndAlso prj.Properties.ForceApplicationRebuild Then
                            'switch out statuses so application is rebuilt, based on buildStates
                            'likewise disable the property so the build isn't forced everytime
                            Select Case buildState
                                Case CompileAndDebug.BuildStates.Build
                                    buildState = CompileAndDebug.BuildStates.Rebuild
                                Case CompileAndDebug.BuildStates.Start
                                    buildState = CompileAndDebug.BuildStates.StartRebuild
                                Case CompileAndDebug.BuildStates.StartWithoutDebugging
                                    buildState = CompileAndDebug.BuildStates.StartRebuildWithoutDebugging
                            End Select
                            prj.Properties.ForceApplicationRebuild = False
                        End If
                        'compile the project if it is a valid project and it was
                        'loaded or it needs to be rebuild due
                        'to its application property setting
                        If licenceValid = True Then
                            CompileApplication(prjWorkspaceId, prjStartupObject, buildItem, buildState, applicationType, prj)
                        End If
                        'if bypass is set then the project was not compiled
                        'because the build was cancelled or an earlier project failed
                        If bypass = True Then
                            CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
                        End If
                    Next
                Else
                    ' Outside a solution only the active editor's file is built, always with the
                    ' "Windows" application type. With no editor, nothing is compiled.
                    e = TabbedDocuments.ActiveEditor
                    If e IsNot Nothing Then
                        compileFile = e.File
                        Dim languageKey As String = compileFile.Language
                        applicationType = "Windows"
                        CompileApplication(languageKey, compileFile, buildItem, buildState, applicationType)
                    End If
                End If
                DockableWindows.Output.WriteOutputLine("")
                DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "========== Build: {0} succeeded or up-to-date, {1} failed, {2} skipped ==========", _
                                                CompileAndDebugStatus.Success, CompileAndDebugStatus.Failed, CompileAndDebugStatus.Skipped))
                ' Cleared before the debugger starts, so during debugging IsBuilding reflects only
                ' _isDebugging.
                _isCompiling = False
                ' On cancel the status line keeps the cancellation text written by
                ' CompileApplication.
                If CompileAndDebugStatus.Cancelled = False Then
                    Environment.StatusInformation(buildStateText + IIf(CompileAndDebugStatus.Failed = 0, "succeeded", "failed"))
                End If
            End If
            'stop compiler animation
            CompilerAnimation.Stop()
            'reset cursor to default after compiling
            Environment.Cursor = Cursors.Default

            'refresh IDE & enable it for user input
            RefreshIDE(False)

            ' Shows any compile error and opens its file before the debugger is considered. A
            ' debugger is only started when nothing failed.
            AdviseException()

            'if a project or file has been compiled successfully then...
            If CompileAndDebugStatus.Failed = 0 AndAlso (buildState = BuildStates.Start Or buildState = BuildStates.StartRebuild Or buildState = BuildStates.StartWithoutDebugging Or buildState = BuildStates.StartRebuildWithoutDebugging) Then
                'launch project/file using the specified debugger if a debugger is available for it
                If CompileAndDebugStatus.DebugPlugIn IsNot Nothing AndAlso _
                (CompileAndDebugStatus.DebugPlugIn.HasDebugger And _
                CompileAndDebugStatus.DebugPlugIn.Compiler.RunAndDebug) Then
                    StartDebugger(CompileAndDebugStatus.DebugPlugIn, CompileAndDebugStatus.DebugLanguage, CompileAndDebugStatus.DebugExe)
                End If
            End If

            ' Input is re-enabled only after StartDebugger returns, which happens when the debug
            ' session has ended.
            RefreshIDE(True)
            AutoSave.Start()
        End Sub

        ''' <summary>
        ''' Compiles a non-project-based version of the application
        ''' </summary>
        ''' <param name="languageKey">The language (compiler) to compile the specified file with.</param>
        ''' <param name="compileFile">The file that is to be compiled used both for compilation and debugging.</param>
        ''' <param name="buildItem">Indicates whether to build only the active project or all projects in the solution.</param>
        ''' <param name="buildState">Determines what action will be executed to the file (either build, run or both).</param>
        ''' <param name="applicationType">Identifiers whether the application to be compiled is either a desktop, web or service application type.</param>
        Private Shared Sub CompileApplication(ByVal languageKey As String, ByVal compileFile As Collections.File, ByVal buildItem As BuildItems, ByVal buildState As BuildStates, ByVal applicationType As String)
            CompileApplication(languageKey, compileFile, buildItem, buildState, applicationType, Nothing)
        End Sub

        ''' <summary>
        ''' Compiles a project-based version of the application.
        ''' </summary>
        ''' <param name="languageKey">The language (compiler) to compile the specified file with.</param>
        ''' <param name="compileFile">The file that is to be compiled used both for compilation and debugging.</param>
        ''' <param name="buildItem">Indicates whether to build only the active project or all projects in the solution.</param>
        ''' <param name="buildState">Determines what action will be executed to the file (either build, run or both).</param>
        ''' <param name="applicationType">Identifiers whether the application to be compiled is either a desktop, web or service application type.</param>
        ''' <param name="project">Specifies the project to be compiled.</param>
        Private Shared Sub CompileApplication(ByVal languageKey As String, ByVal compileFile As Collections.File, ByVal buildItem As BuildItems, ByVal buildState As BuildStates, ByVal applicationType As String, ByVal project As Project)
            Dim applicationExe As String = Nothing
            Dim projectAssemblyNameSuffix As String = ""
            Dim assemblyName As String = "Unknown"
            Dim buildConfiguration As String = "Release"

            ' Gives the build header and the compiler lookup some text when the project has no
            ' language.
            If languageKey Is Nothing Then languageKey = "Unknown"

            ' This branch needs a non-null project. The five-argument overload passes Nothing only
            ' from the branch of Start where this same condition is false.
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                'get project properties of startup project
                Dim thisProject As Project = project
                'get a reference to the project config of the
                'active solution configuration
                Dim prjCfg As ProjectConfiguration = thisProject.Configurations.Item(Manager.Solution.Properties.ActiveConfig)
                'get a reference to the project build config associated
                'with the project config
                Dim buildConfig As BuildConfiguration = thisProject.Properties.BuildConfigurations.Item(prjCfg.BuildConfiguration)
                'set the debug suffix to the exe file name
                If buildConfig.Debug Then
                    ' With a debug build configuration, an AssemblyName of "App" gives
                    ' "App.debug.exe" in the startup object's folder. Otherwise it gives
                    ' "App.exe".
                    projectAssemblyNameSuffix = ".debug"
                End If
                'set the assembly name 
                assemblyName = thisProject.Properties.Name
                'determine application exe to pass to compiler based on assemblyname specified, build configuration type for
                'whether it is meant to be a debug or release version
                If Not compileFile Is Nothing Then
                    applicationExe = Path.Combine(compileFile.Folder, thisProject.Properties.AssemblyName & projectAssemblyNameSuffix & ".exe")
                End If
                'based on the project configuration, get the build configuration attached to it
                buildConfiguration = prjCfg.BuildConfiguration
                'determine if project should be compiled or skipped--if build all selected then
                'evaluate the startup project value, if update project selected then always
                'build
                If buildItem = BuildItems.Solution Then
                    If Not prjCfg.Build Then
                        DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "------ Build skipped: Project '{0}', Configuration: {1}, Compiler: {2} ------", _
                                                                    assemblyName, _
                                                                    buildConfiguration, _
                                                                    languageKey))
                        DockableWindows.Output.WriteOutputLine("Project not selected to be built for this solution configuration")
                        DockableWindows.Output.WriteOutputLine("")
                        CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
                        Return
                    End If
                    ' buildState is passed ByVal, so turning a non-debug configuration into a
                    ' launch without debugging affects only this project. The conversion happens
                    ' only for Solution builds.
                    If Not buildConfig.Debug Then
                        Select Case buildState
                            Case BuildStates.Start
                                buildState = BuildStates.StartWithoutDebugging
                            Case BuildStates.StartRebuild
                                buildState = BuildStates.StartRebuildWithoutDebugging
                        End Select
                    End If
                End If
            Else
                ' Only Start and StartRebuild add the ".debug" suffix. "main.src" gives
                ' "main.debug.exe", but StartWithoutDebugging gives "main.exe". All four Start
                ' states still report the "Debug" configuration.
                If buildState = BuildStates.Start Or buildState = BuildStates.StartRebuild Then
                    projectAssemblyNameSuffix = ".debug"
                End If
                If compileFile IsNot Nothing Then assemblyName = Path.GetFileNameWithoutExtension(compileFile.FilePath)
                If compileFile IsNot Nothing Then applicationExe = Path.Combine(compileFile.Folder, compileFile.NameWithoutExtension) & projectAssemblyNameSuffix & ".exe"
                Select Case buildState
                    Case BuildStates.Start, _
                        BuildStates.StartWithoutDebugging, _
                        BuildStates.StartRebuild, _
                        BuildStates.StartRebuildWithoutDebugging
                        buildConfiguration = "Debug"
                End Select
            End If
            'write compile header
            DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "------ Build started: Project '{0}', Configuration: {1}, Compiler: {2} ------", _
                                                assemblyName, _
                                                buildConfiguration, _
                                                languageKey))

            'get the compiler to compile the file/project
            Dim addIn As Language = GetCompilerFromLanguageKey(languageKey)
            'exit the compile method if the compiler cannot be used for compilation
            If addIn Is Nothing Then Return
            'exit if compile file doesn't exist
            If compileFile Is Nothing Then
                DockableWindows.Output.WriteOutputLine("Error: Unable to build the project as either no startup object is set or no files exist in the project.")
                DockableWindows.Output.WriteOutputLine("")
                Return
            End If
            If project IsNot Nothing Then
                If project.Properties.StartupObject Is Nothing Then
                    DockableWindows.Output.WriteOutputLine("Error: There is currently no startup object selected to be compiled.")
                    DockableWindows.Output.WriteOutputLine("")
                    Return
                End If
                If compileFile Is Nothing OrElse compileFile.Exists = False Then
                    DockableWindows.Output.WriteOutputLine("Error: The currently selected startup object to be compiled cannot be found.")
                    DockableWindows.Output.WriteOutputLine("")
                    Return
                End If
            End If
            'intialise compile
            _compiler = addIn.Compiler
            _compiler.InitialiseCompile(compileFile.FilePath, applicationExe, buildState, applicationType)

            'set the current directory to that of where the file used for compilation is stored (allows compilers to easilly find files specified relatively)
            Directory.SetCurrentDirectory(Path.GetDirectoryName(compileFile.Folder))
            'refresh toolbars to reflect the current state
            ToolBars.Refresh()

            'compile the file/project here
            _compiler.Compile()

            ' The results are copied out before the compiler is disposed below. They drive the
            ' summary, AdviseException and the skipping of later projects.
            CompileAndDebugStatus.Exception = _compiler.Exception
            CompileAndDebugStatus.ExceptionLocation = _compiler.ExceptionLocation
            ' Start reads Cancelled before each project, so once it is set every remaining project
            ' is skipped.
            CompileAndDebugStatus.Cancelled = _compiler.UserCancelled
            If CompileAndDebugStatus.Exception IsNot Nothing Then
                CompileAndDebugStatus.Failed = CompileAndDebugStatus.Failed + 1
                ' A failure clears the debug target, so an earlier successful project in the same
                ' loop is not launched.
                CompileAndDebugStatus.DebugPlugIn = Nothing
            Else
                If CompileAndDebugStatus.Cancelled Then
                    CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
                    Environment.StatusInformation("Compilation cancelled by user...")
                    DockableWindows.Output.WriteOutputLine("Compilation cancelled by user.")
                    DockableWindows.Output.WriteOutputLine("")
                Else
                    CompileAndDebugStatus.Success = CompileAndDebugStatus.Success + 1
                    DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "Done building project ""{0}"".", assemblyName))
                    DockableWindows.Output.WriteOutputLine("")

                    ' Only a stand-alone file whose compiler is not already debugging, or the
                    ' solution's startup project, becomes the debug target. Other projects compile
                    ' but are never launched, and the last one that qualifies wins.
                    If (_compiler.IsDebugging = False And project Is Nothing) Or (project IsNot Nothing AndAlso Manager.Solution.Properties.StartupProjectRef.Equals(project)) Then
                        CompileAndDebugStatus.DebugPlugIn = addIn
                        CompileAndDebugStatus.DebugExe = applicationExe
                        CompileAndDebugStatus.DebugLanguage = languageKey
                    End If
                End If
            End If

            ' The compiler is released after every compile, so Compiler returns Nothing between
            ' builds. StopDebugger can only reach it while Compile is running.
            _compiler.Dispose()
            _compiler = Nothing
        End Sub

        ''' <summary>
        ''' Cleans the specified application.
        ''' </summary>
        ''' <param name="path">The path to where the file used to compile the application resides.</param>
        ''' <param name="assemblyName">The assembly name of the application being cleaned.</param>
        ''' <param name="languageKey">The language (compiler) used to compile the specified file with.</param>
        ''' <remarks>Cleaning the specified application involves the removal of all generated files.</remarks>
        Private Shared Sub CleanApplication(ByVal path As String, ByVal assemblyName As String, ByVal languageKey As String)
            'get the compiler to compile the file/project
            Dim addIn As Language = GetCompilerFromLanguageKey(languageKey)
            'exit the compile method if the compiler cannot be used for compilation
            If addIn Is Nothing Then Return
            'initialise compile
            _compiler = addIn.Compiler
            ' InitialiseClean runs before CanCleanApplication is queried. A compiler that cannot
            ' clean is counted as Skipped with no header.
            _compiler.InitialiseClean()
            If _compiler.CanCleanApplication Then
                'write compile header
                DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "------ Clean started: Project '{0}' ------", _
                                                    assemblyName))
                If _compiler.CleanApplication(path, assemblyName) Then
                    CompileAndDebugStatus.Success = CompileAndDebugStatus.Success + 1
                Else
                    CompileAndDebugStatus.Failed = CompileAndDebugStatus.Failed + 1
                End If
            Else
                CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
            End If

            _compiler.Dispose()
            _compiler = Nothing
        End Sub

        ''' <summary>
        ''' There are three outcomes. An unknown key counts as Failed, and so does a configured
        ''' compiler whose executable is missing at Path plus Name. A language without a compiler
        ''' counts as Skipped. Each case writes its own message and returns Nothing.
        ''' </summary>
        Private Shared Function GetCompilerFromLanguageKey(ByVal languageKey As String) As Language
            'get the compiler to compile the file/project
            Dim foundLanguage As Language = Languages.GetLanguageFromKey(languageKey)
            'exit the compile method if the compiler cannot be retrieved based on the key passed
            If foundLanguage Is Nothing Then
                'if no compiler is found then display warning message, 
                DockableWindows.Output.WriteOutputLine(String.Format( _
                            CultureInfo.CurrentCulture, "Warning: A compiler to build {0} projects cannot be located.", _
                             languageKey))
                DockableWindows.Output.WriteOutputLine("")
                'increment failure count
                CompileAndDebugStatus.Failed = CompileAndDebugStatus.Failed + 1
                Return Nothing
            End If
            ' AndAlso ensures the Compiler members are read only when the language has a compiler.
            If foundLanguage.HasCompiler _
            AndAlso Not Global.System.IO.File.Exists(Path.Combine(foundLanguage.Compiler.Path, foundLanguage.Compiler.Name)) Then
                DockableWindows.Output.WriteOutputLine(String.Format( _
                            CultureInfo.CurrentCulture, "Error: The {0} compiler cannot be found at '{1}'.", _
                             languageKey, foundLanguage.Compiler.Path))
                DockableWindows.Output.WriteOutputLine(String.Format( _
                            CultureInfo.CurrentCulture, _
                            "To build this project, update the location of the {0} program via Tools -> Options -> Languages -> {0} -> General.", _
                            languageKey))
                DockableWindows.Output.WriteOutputLine("")
                'increment failure count
                CompileAndDebugStatus.Failed = CompileAndDebugStatus.Failed + 1
                Return Nothing
            End If
            If foundLanguage.HasCompiler = False Then
                'if no compiler is found then display warning message, 
                DockableWindows.Output.WriteOutputLine(String.Format( _
                            CultureInfo.CurrentCulture, "Warning: A compiler to build {0} projects is not available.", _
                             languageKey))
                DockableWindows.Output.WriteOutputLine("")
                'increment skipped count
                CompileAndDebugStatus.Skipped = CompileAndDebugStatus.Skipped + 1
                Return Nothing
            End If
            Return foundLanguage
        End Function

        ''' <summary>
        ''' Debug blocks until the session ends. _isDebugging stays true throughout, so IsBuilding
        ''' keeps the build commands disabled.
        ''' </summary>
        Private Shared Sub StartDebugger(ByVal language As Language, ByVal languageKey As String, ByVal debuggerExe As String)
            'initialise the debugger
            If language.HasDebugger Then
                _isDebugging = True
                _debugger = language.Debugger
                _debugger.Initialise(debuggerExe)
                Environment.StatusInformation(_debugger.StatusInformation)
                DockableWindows.Output.WriteOutputLine("")
                DockableWindows.Output.WriteOutputLine(_debugger.OutputInformation)
                'refresh the IDE to reflect the debugging state (eg disables the property grid etc)
                RefreshIDE(False)
                'run debugger
                _debugger.Debug()
                ' A debugger error is reported through the same AdviseException path as a compile
                ' error.
                CompileAndDebugStatus.Exception = _debugger.Exception
                _debugger.Dispose()
                _debugger = Nothing
                _isDebugging = False
                AdviseException()
            End If
            Environment.StatusInformation("Ready")
        End Sub

        ''' <summary>
        ''' Returns True when nothing is running or the user agrees to stop, and False only when the
        ''' user answers No, which is the default button. A compiler that reports IsDebugging counts
        ''' as running.
        ''' </summary>
        Public Shared Function StopDebugger() As Boolean
            Dim debuggerStopped As Boolean = False

            If _debugger IsNot Nothing AndAlso _debugger.IsDebugging Then debuggerStopped = True
            If debuggerStopped = False AndAlso _
            _compiler IsNot Nothing AndAlso _compiler.IsDebugging Then _
            debuggerStopped = _compiler.IsDebugging
            'exit function if debugger is not running
            If debuggerStopped = False Then Return True
            'prompt to stop debugger
            If MessageBox.Show("Do you want to stop debugging?", "Stop Debugger", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = _
            Global.System.Windows.Forms.DialogResult.No Then
                Return False
            End If
            'stop debugger if running
            If _debugger IsNot Nothing Then
                _debugger.Stop()
            End If
            If _compiler IsNot Nothing Then
                _compiler.Stop()
            End If
            Return True
        End Function

        ''' <summary>
        ''' Passing False locks the IDE, makes editors read-only and disables the property grid.
        ''' DoEvents lets the change paint before the long-running work starts.
        ''' </summary>
        Private Shared Sub RefreshIDE(ByVal enabled As Boolean)
            'disable input from user in IDE
            Environment.Locked = Not enabled
            'refresh IDE to reflect this (disables commands, buttons, menus, input)
            Environment.IdeForm.Refresh()
            'remove debugging lines
            TabbedDocuments.ClearDebugLines()
            TabbedDocuments.MarkReadOnly(Not enabled)
            'refresh toolbars to updates buttons to reflect current state
            ToolBars.Refresh()
            'disable property window until build is completed
            If DockableWindows.Properties IsNot Nothing Then
                DockableWindows.Properties.PropertyGrid.Enabled = enabled
            End If

            If enabled Then
                TabbedDocuments.Activate()
            End If

            Application.DoEvents()
        End Sub

        ''' <summary>
        ''' The exception text is expected as "Title: message" and is split at the first colon. For
        ''' example "Compile Error: missing )" shows "missing )" under the caption "Compile Error".
        ''' Without a colon no message box is shown, but the error location is still opened.
        ''' </summary>
        Private Shared Sub AdviseException()
            If CompileAndDebugStatus.ExceptionLocation IsNot Nothing Then OpenTabbedDocument(CompileAndDebugStatus.ExceptionLocation)
            If CompileAndDebugStatus.Exception IsNot Nothing Then
                Dim colonLocation As Integer = CompileAndDebugStatus.Exception.IndexOf(":")
                If colonLocation <> -1 Then
                    MessageBox.Show(CompileAndDebugStatus.Exception.Substring(colonLocation + 1).Trim, CompileAndDebugStatus.Exception.Substring(0, colonLocation).Trim, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Application.DoEvents()
                    If TabbedDocuments.IsActiveEditor Then
                        TabbedDocuments.ActiveEditor.SyntaxEditor.Select()
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Expects "file|line|column" with a one-based line, which is passed to SetLine as
        ''' zero-based. For example "main.src|12|5" calls SetLine(11, 5). Fewer than three parts or
        ''' a non-numeric line or column throws, and the first control of the opened tab must be an
        ''' Editor or the cast throws.
        ''' </summary>
        Private Shared Sub OpenTabbedDocument(ByVal documentSummary As String)
            Dim fileLine() As String = documentSummary.Split(New Char() {CChar("|")})

            'set the current line
            Dim docked As DockControl = TabbedDocuments.Open(fileLine(0), False)
            If docked IsNot Nothing Then
                Dim editor As Editor = CType(docked.Controls(0), Editor)
                editor.SetLine(Convert.ToInt32(fileLine(1), CultureInfo.CurrentCulture) - 1, Convert.ToInt32(fileLine(2), CultureInfo.CurrentCulture))
            Else
                DockableWindows.Output.WriteOutputLine(String.Format(CultureInfo.CurrentCulture, "Warning: Unable to locate and open file '{0}' to display the line that caused the compilation error.", Path.GetFileName(fileLine(0))))
            End If
        End Sub
#End Region

#Region " Enabled "
        ''' <summary>
        ''' Needs Professional mode, an open solution, at least one loaded project, and at least one
        ''' project of any load state whose language has a compiler. It is false while building.
        ''' </summary>
        Public Shared Function CanBuildSolution() As Boolean
            Dim enabled As Boolean = False
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen AndAlso Manager.Solution.Projects.Loaded > 0 Then enabled = True
            If enabled Then
                Dim compilerFound As Boolean = False
                For Each p As Project In Manager.Solution.Projects
                    Dim c As Language = Languages.GetLanguageFromKey(p.Properties.Language)
                    If compilerFound = False AndAlso c IsNot Nothing Then compilerFound = c.HasCompiler
                Next
                enabled = compilerFound
            End If
            If enabled Then enabled = Not IsBuilding
            Return enabled
        End Function
        ''' <summary>
        ''' Requires everything CanBuildSolution does, then checks the project languages again.
        ''' </summary>
        Public Shared Function CanCleanSolution() As Boolean
            Dim enabled As Boolean = CanBuildSolution()
            If enabled Then
                Dim compilerFound As Boolean
                For Each p As Project In Manager.Solution.Projects
                    Dim c As Language = Languages.GetLanguageFromKey(p.Properties.Language)
                    If Not compilerFound And Not c Is Nothing Then compilerFound = c.HasCompiler
                Next
                enabled = compilerFound
            End If
            Return enabled
        End Function

        Public Shared Function CanBuildApplication() As Boolean
            Dim project As Project = Nothing
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen AndAlso DockableWindows.SolutionExplorer IsNot Nothing Then project = CType(DockableWindows.SolutionExplorer.GetProjectFromNode, Project)
            Return CanBuildApplication(project)
        End Function
        ''' <summary>
        ''' In Professional mode this starts from the solution-wide check. If the project's language
        ''' is not found, that result stands.
        ''' </summary>
        Public Shared Function CanBuildApplication(ByVal project As Project) As Boolean
            Dim enabled As Boolean = False
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                enabled = CompileAndDebug.CanBuildSolution
                If enabled AndAlso project IsNot Nothing Then
                    Dim c As Language = Languages.GetLanguageFromKey(project.Properties.Language)
                    If enabled And Not c Is Nothing Then enabled = c.HasCompiler
                End If
            Else
                If TabbedDocuments.IsActiveEditor Then
                    Dim ed As Editor = TabbedDocuments.ActiveEditor
                    Dim c As Language = Languages.GetLanguageFromKey(ed.File.Language)
                    ' Outside a solution the file's extension must also be accepted by the
                    ' language's filters.
                    If Not c Is Nothing Then enabled = (c.HasCompiler AndAlso c.Filters.CanCompile(ed.File.Extension))
                End If
            End If
            If enabled Then enabled = Not IsBuilding
            Return enabled
        End Function
        Public Shared Function CanCleanApplication() As Boolean
            Dim project As Project = Nothing
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen AndAlso DockableWindows.SolutionExplorer IsNot Nothing Then project = CType(DockableWindows.SolutionExplorer.GetProjectFromNode, Project)
            Return CanCleanApplication(project)
        End Function
        ''' <summary>
        ''' Does not depend on CanBuildSolution. The project's compiler itself must report that it
        ''' can clean.
        ''' </summary>
        Public Shared Function CanCleanApplication(ByVal project As Project) As Boolean
            Dim enabled As Boolean = False
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                If project IsNot Nothing Then
                    Dim c As Language = Languages.GetLanguageFromKey(project.Properties.Language)
                    If Not c Is Nothing AndAlso c.HasCompiler Then enabled = c.Compiler.CanCleanApplication
                End If
            Else
                If TabbedDocuments.IsActiveEditor Then
                    Dim ed As Editor = TabbedDocuments.ActiveEditor
                    Dim c As Language = Languages.GetLanguageFromKey(ed.File.Language)
                    If Not c Is Nothing AndAlso c.HasCompiler Then enabled = c.Compiler.CanCleanApplication
                End If
            End If
            If enabled Then enabled = Not IsBuilding
            Return enabled
        End Function

        ''' <summary>
        ''' Needs at least one project whose compiler can rebuild, not merely compile.
        ''' </summary>
        Public Shared Function CanRebuildSolution() As Boolean
            Dim enabled As Boolean = False
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen = True AndAlso Manager.Solution.Projects.Loaded > 0 Then enabled = True
            If enabled = True Then
                Dim compilerFound As Boolean = False
                For Each p As Project In Manager.Solution.Projects
                    Dim c As Language = Languages.GetLanguageFromKey(p.Properties.Language)
                    If compilerFound = False AndAlso Not c Is Nothing Then compilerFound = (c.HasCompiler AndAlso c.Compiler.CanRebuild)
                Next
                enabled = compilerFound
            End If
            If enabled Then enabled = Not IsBuilding
            Return enabled
        End Function
        Public Shared Function CanRebuildApplication() As Boolean
            Dim project As Project = Nothing
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen AndAlso DockableWindows.SolutionExplorer IsNot Nothing Then project = CType(DockableWindows.SolutionExplorer.GetProjectFromNode, Project)
            Return CanRebuildApplication(project)
        End Function
        ''' <summary>
        ''' Starts from CanBuildSolution, then requires the project's compiler to support
        ''' rebuilding.
        ''' </summary>
        Public Shared Function CanRebuildApplication(ByVal project As Project) As Boolean
            Dim enabled As Boolean = False
            If Licence.EnvironmentType = Licence.EnvironmentTypes.Professional AndAlso Manager.Solution.IsOpen Then
                enabled = CompileAndDebug.CanBuildSolution
                If enabled AndAlso project IsNot Nothing Then
                    Dim c As Language = Languages.GetLanguageFromKey(project.Properties.Language)
                    If enabled And Not c Is Nothing Then enabled = (c.HasCompiler AndAlso c.Compiler.CanRebuild)
                End If
            Else
                If TabbedDocuments.IsActiveEditor Then
                    Dim ed As Editor = TabbedDocuments.ActiveEditor
                    Dim c As Language = Languages.GetLanguageFromKey(ed.File.Language)
                    If Not c Is Nothing Then enabled = (c.HasCompiler AndAlso c.Compiler.CanRebuild)
                End If
            End If
            If enabled Then enabled = Not IsBuilding
            Return enabled
        End Function
#End Region

    End Class
End Namespace
