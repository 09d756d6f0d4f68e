' Runs an executable through ConsoleFileSystem with no arguments and no debugging features:
' CanDebug is False, the break, resume and step members do nothing, and the empty handlers discard
' everything the process writes. Initialise must come before Debug, which starts the process, and
' Stop kills it and clears the IsDebugging flag.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Services
Imports ProjectStudio.Framework

Namespace Languages.BlitzBasic

    Public Class Debugger
        Implements IDebugger

        Protected WithEvents debuggerService As ConsoleFileSystem
        Private debugging As Boolean


        ''' <summary>
        ''' Each call creates a new ConsoleFileSystem, and the WithEvents handlers move to it; the
        ''' executable path is used as given.
        ''' </summary>
        Sub Initialise(ByVal debuggerExe As String) Implements IDebugger.Initialise
            debuggerService = New ConsoleFileSystem
            debuggerService.Initialise(debuggerExe, Nothing)
        End Sub

        ''' <summary>
        ''' Does nothing when Initialise has not run.
        ''' </summary>
        Public Sub Dispose() Implements IDebugger.Dispose
            If debuggerService IsNot Nothing Then
                debuggerService.Dispose()
            End If
        End Sub

        ''' <summary>
        ''' Reports False unconditionally, which matches the empty break and step members below.
        ''' </summary>
        Public ReadOnly Property CanDebug() As Boolean Implements IDebugger.CanDebug
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' True while Debug runs the program; False before Debug, after Stop or once it ends.
        ''' </summary>
        Public ReadOnly Property IsDebugging() As Boolean Implements IDebugger.IsDebugging
            Get
                Return debugging
            End Get
        End Property

        Public ReadOnly Property IsStepping() As Boolean Implements IDebugger.IsStepping
            Get
                Return False
            End Get
        End Property

        Public ReadOnly Property [Exception]() As String Implements IDebugger.Exception
            Get
                Return Nothing
            End Get
        End Property

        Public Function OutputInformation() As String Implements IDebugger.OutputInformation
            Return "Running application..."
        End Function

        Public Function StatusInformation() As String Implements IDebugger.StatusInformation
            Return "Running..."
        End Function

        ''' <summary>
        ''' Unlike Stop, this has no Nothing check, so Initialise is a precondition; the debugging
        ''' flag goes back to False as soon as Start returns.
        ''' </summary>
        Public Sub Debug() Implements IDebugger.Debug
            debugging = True
            debuggerService.Start()
            debugging = False
        End Sub

        ''' <summary>
        ''' Can be called before Initialise: the kill is skipped but the debugging flag is still
        ''' cleared.
        ''' </summary>
        Public Sub [Stop]() Implements IDebugger.Stop
            If debuggerService IsNot Nothing Then
                debuggerService.Kill()
            End If
            debugging = False
        End Sub

        Public Sub Break() Implements IDebugger.Break
            ' nothing
        End Sub

        Public Sub [Resume]() Implements IDebugger.Resume
            ' nothing
        End Sub

        Public Sub StepInto() Implements IDebugger.StepInto
            ' nothing
        End Sub

        Public Sub StepOut() Implements IDebugger.StepOut
            ' nothing
        End Sub

        Public Sub StepOver() Implements IDebugger.StepOver
            ' nothing
        End Sub

        Private Sub debuggerService_ErrorDataReceived(ByVal output As String) Handles debuggerService.ErrorDataReceived
            ' nothing
        End Sub

        Private Sub debuggerService_ExceptionError(ByVal output As String) Handles debuggerService.ExceptionError
            ' nothing
        End Sub

        ''' <summary>
        ''' Program output is dropped here, so nothing from the run reaches the Output window
        ''' through this class.
        ''' </summary>
        Private Sub debuggerService_OutputDataReceived(ByVal output As String) Handles debuggerService.OutputDataReceived
            ' nothing
        End Sub

    End Class
End Namespace
