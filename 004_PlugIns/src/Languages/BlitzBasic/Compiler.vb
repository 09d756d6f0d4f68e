' Drives the BlitzBasic command-line compiler for the host's build commands. InitialiseCompile
' turns a build state and application type into a flag string and a BlitzPath environment entry,
' then prepares a new ConsoleFileSystem, and Compile starts it. Lines the compiler writes come
' back through the WithEvents handlers. These echo them to the Output window and turn a
' file-and-position error line into the Exception and ExceptionLocation values the host reads
' after the build. The expected order is InitialiseCompile, Compile, optionally Stop, then
' Dispose, while CleanApplication works apart from the process and deletes the release and debug
' executables.
Imports System.Text
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Framework
Imports ProjectStudio.Services
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.DockableWindow
Imports System.IO

Namespace Languages.BlitzBasic

    Public Class Compiler
        Implements ICompiler

        Public Delegate Sub OpenTabbedDocumentHandler(ByVal documentSummary As String)

        ''' <summary>
        ''' Replaced by a new instance on every InitialiseCompile; because the field is WithEvents,
        ''' the Handles clauses below follow whichever instance is assigned here.
        ''' </summary>
        Protected WithEvents compilerService As ConsoleFileSystem

        Private _runAndDebug As Boolean
        Private _isCompiling As Boolean
        Private _isDebugging As Boolean
        Private _exception As String
        Private _exceptionLocation As String
        Private _readException As Boolean
        Private _userCancelled As Boolean
        'ProjectStudio/bb.exe -c -o "Tst" "Test.bb"
        Private Const _compilerMakeApp As String = "blitzcc"
        ''' <summary>
        ''' Each flag starts with a space so the flags can be appended back to back into one
        ''' argument string.
        ''' </summary>
        Private Const _compilerOutputFileFlag As String = " -o"
        Private Const _compilerDebugFlag As String = " -d"
        Private Const _compilerReleaseFlag As String = " -c"
        Private _outputWindow As Output


        Private Const _canRebuild As Boolean = False 'Default to False, unless we are comfortablewe are confident and competent
        Private Const _blitzPathEnvironmentKey As String = "BlitzPath"
        Private Const _canCleanApplication As Boolean = True
        Private Const _cleanFolder As String = ""

        ''' <summary>
        ''' Builds the arguments in a fixed order: the build flag, the optional output-type flag, -o
        ''' with the executable name unless debugging, then the quoted source file name. For
        ''' example, Build with exe "Tst", source "C:\src\Test.bb" and no output type gives -c -o
        ''' "Tst" "Test.bb". Only applicationType "Windows" gets a build flag; any other value adds
        ''' neither -c nor -d and leaves IsDebugging and RunAndDebug False.
        ''' </summary>
        Public Sub InitialiseCompile(ByVal compileFileName As String, ByVal compileExeName As String, ByVal buildState As CompileAndDebug.BuildStates, ByVal applicationType As String) Implements ICompiler.InitialiseCompile
            Dim _compilerArguments As New Text.StringBuilder
            _isDebugging = False
            _runAndDebug = False

            Select Case applicationType
                Case "Windows"
                    Select Case buildState
                        Case CompileAndDebug.BuildStates.Build, CompileAndDebug.BuildStates.Rebuild
                            _compilerArguments.Append(_compilerReleaseFlag)
                        Case CompileAndDebug.BuildStates.Start, CompileAndDebug.BuildStates.StartRebuild
                            ' Starting with debugging lets the compiler build and run the program
                            ' in its debug mode itself.
                            _compilerArguments.Append(_compilerDebugFlag)
                            _isDebugging = True
                        ' This release build is the only case that raises the RunAndDebug flag.
                        Case CompileAndDebug.BuildStates.StartWithoutDebugging, CompileAndDebug.BuildStates.StartRebuildWithoutDebugging
                            _compilerArguments.Append(_compilerReleaseFlag)
                            _runAndDebug = True
                    End Select
            End Select

            If Internal.CompileOutputType IsNot Nothing Then
                _compilerArguments.Append(Internal.CompileOutputType.Flag)
            End If

            ' In debug mode no output name is given, so Start with source "Test.bb" yields -d
            ' "Test.bb".
            If Not _isDebugging Then
                _compilerArguments.Append(String.Format(Globalization.CultureInfo.CurrentCulture, "{0} ""{1}""", _compilerOutputFileFlag, compileExeName))
            End If
            ' GetFileName drops the folder, so only the bare file name reaches the compiler; a
            ' compileFileName with no folder is passed unchanged.
            _compilerArguments.Append(String.Format(Globalization.CultureInfo.CurrentCulture, " ""{0}""", IO.Path.GetFileName(compileFileName)))

            Dim _env As New Specialized.StringDictionary

            _env.Add(_blitzPathEnvironmentKey, Internal.BlitzBasicPath)

            compilerService = New ConsoleFileSystem
            With compilerService
                ' The executable is Internal.BinPath joined with Name, so the compiler name
                ' decides which program runs.
                .Initialise(IO.Path.Combine(Internal.BinPath, Name), _compilerArguments.ToString, _env)
            End With

            ' CleanApplication's error message is also written through this field, and the field
            ' is assigned only here.
            _outputWindow = DockableWindows.Output
        End Sub

        Public Sub InitialiseClean() Implements ICompiler.InitialiseClean
            ' nothing
        End Sub

        Public Sub Dispose() Implements ICompiler.Dispose
            ' compilerService stays Nothing until InitialiseCompile runs, so a Dispose before that
            ' does nothing.
            If compilerService IsNot Nothing Then
                compilerService.Dispose()
            End If
        End Sub


        Public ReadOnly Property Name() As String Implements ICompiler.Name
            Get
                Return Internal.CompilerName
            End Get
        End Property

        Public ReadOnly Property Path() As String Implements ICompiler.Path
            Get
                Return Internal.BinPath
            End Get
        End Property
        Public ReadOnly Property RunAndDebug() As Boolean Implements ICompiler.RunAndDebug
            Get
                Return _runAndDebug
            End Get
        End Property

        Public ReadOnly Property IsDebugging() As Boolean Implements ICompiler.IsDebugging
            Get
                Return _isDebugging
            End Get
        End Property

        Public ReadOnly Property CanCleanApplication() As Boolean Implements ICompiler.CanCleanApplication
            Get
                Return _canCleanApplication
            End Get
        End Property

        Public ReadOnly Property CanRebuild() As Boolean Implements ICompiler.CanRebuild
            Get
                Return _canRebuild
            End Get
        End Property

        Public ReadOnly Property Exception() As String Implements ICompiler.Exception
            Get
                Return _exception
            End Get
        End Property

        Public ReadOnly Property UserCancelled() As Boolean Implements ICompiler.UserCancelled
            Get
                Return _userCancelled
            End Get
        End Property

        ''' <summary>
        ''' Holds the full path, line and column joined by "|", for example C:\g\hello.bb|8|8, or
        ''' Nothing when the last run produced no parsed error line.
        ''' </summary>
        Public ReadOnly Property ExceptionLocation() As String Implements ICompiler.ExceptionLocation
            Get
                Return _exceptionLocation
            End Get
        End Property

        ''' <summary>
        ''' The per-build error state is reset so Exception, ExceptionLocation and UserCancelled
        ''' describe only this run. compilerService is created in InitialiseCompile, which must come
        ''' first.
        ''' </summary>
        Public Sub Compile() Implements ICompiler.Compile
            _isCompiling = True
            _exception = Nothing
            _exceptionLocation = Nothing
            _readException = False
            _userCancelled = False

            compilerService.Start()
        End Sub

        ''' <summary>
        ''' Kill can throw when the process has already exited; that exception is swallowed.
        ''' </summary>
        Public Sub [Stop]() Implements ICompiler.Stop
            ' The cancel flag is set before Kill, so it stays True even when Kill throws; with no
            ' compilerService the resulting NullReferenceException is caught here as well.
            _userCancelled = True
            _isCompiling = False
            Try
                compilerService.Kill()
            Catch ex As System.Exception
                ' memory access error as the process already closed
            End Try
        End Sub

        ''' <summary>
        ''' Standard-error lines are only echoed with an "Error: " prefix; they never fill Exception
        ''' or ExceptionLocation.
        ''' </summary>
        Private Sub compilerService_ErrorDataReceived(ByVal output As String) Handles compilerService.ErrorDataReceived
            _outputWindow.WriteOutputLine("Error: " & output)
        End Sub

        ''' <summary>
        ''' Any line with a colon and a quote that does not end in "..." is parsed as an error: an
        ''' optionally quoted path, a closing quote, then colon-separated fields. Example:
        ''' "C:\g\hello.bb":8:8:8:9:Not enough parameters prints Compile Error: Not enough
        ''' parameters : C:\g\hello.bb (8:8). Only field 4 is kept, so a message containing a colon
        ''' is cut at it.
        ''' </summary>
        Private Sub compilerService_OutputDataReceived(ByVal output As String) Handles compilerService.OutputDataReceived
            'hello.bb:8:8:8:9:: CMErrorString: 10.2
            If output.Contains(":") And output.Contains("""") And Not output.EndsWith("...") Then
                ' Splitting ":::" gives four empty slots that are then reused: slot 0 first holds
                ' the raw path and later the message, slot 1 the full path, slot 2 the line and
                ' slot 3 the column.
                Dim _splitErrorLog() As String = ":::".Split(":"c)
                If output.StartsWith("""") Then
                    output = output.Substring(1)
                End If
                Dim p As Int32 = output.IndexOf("""")
                _splitErrorLog(0) = output.Substring(0, p)
                output = output.Substring(p + 1)

                _splitErrorLog(1) = IO.Path.GetFullPath(_splitErrorLog(0))

                ' For "hello.bb":8:8:8:9:Not enough parameters the text left after the path is
                ' :8:8:8:9:Not enough parameters; dropping the colon makes the split give 8, 8, 8,
                ' 9 and the message, and elements 2 and 3 are not used.
                If output.StartsWith(":") Then
                    output = output.Substring(1)
                End If
                Dim _elements() As String = output.Split(":"c)

                _splitErrorLog(2) = _elements(0)
                _splitErrorLog(3) = _elements(1)
                _splitErrorLog(0) = "Compile Error: " & _elements(4)

                _outputWindow.WriteOutputLine(String.Format(Globalization.CultureInfo.CurrentCulture, "{0} : {1} ({2}:{3})", _splitErrorLog(0), _splitErrorLog(1), _splitErrorLog(2), _splitErrorLog(3)))
                _exception = _splitErrorLog(0)
                ' A later error line in the same run overwrites both values, so only the last one
                ' is kept.
                _exceptionLocation = _splitErrorLog(1) & "|" & _splitErrorLog(2) & "|" & _splitErrorLog(3)

            Else
                _outputWindow.WriteOutputLine(output)
            End If
        End Sub

        Private Sub compilerService_ExceptionError(ByVal output As String) Handles compilerService.ExceptionError
            ' nothing
        End Sub

        Private Sub compilerService_Exited() Handles compilerService.Exited
            ' nothing
        End Sub

        ''' <summary>
        ''' Deletes assemblyName.exe and assemblyName.debug.exe from path, skipping whichever is
        ''' absent. Any exception ends the method, prints a message and returns False, so if the
        ''' first delete fails the debug executable is not attempted.
        ''' </summary>
        Public Function CleanApplication(ByVal path As String, ByVal assemblyName As String) As Boolean Implements ICompiler.CleanApplication
            Dim _success As Boolean = True
            Try
                Dim _appFileName As String = IO.Path.Combine(path, assemblyName)
                If IO.File.Exists(_appFileName & ".exe") Then
                    IO.File.Delete(_appFileName & ".exe")
                End If
                If IO.File.Exists(_appFileName & ".debug.exe") Then
                    IO.File.Delete(_appFileName & ".debug.exe")
                End If

            Catch ex As System.Exception
                _outputWindow.WriteOutputLine(String.Format(Globalization.CultureInfo.CurrentCulture, "Error: An error has occurred whilst attempting to clean the application folder for '{0}'.", assemblyName))
                _success = False
            End Try
            Return _success
        End Function

    End Class
End Namespace
