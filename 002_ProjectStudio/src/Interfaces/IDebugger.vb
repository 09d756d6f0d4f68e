' A debugger contract, given an executable path through Initialise. Debug starts a session; the
' step calls, Break, Resume and Stop control it; status, output and exception text come back as
' strings.
Namespace Interfaces
    Public Interface IDebugger

        Sub Initialise(ByVal debuggerExe As String)
        Sub Dispose()
        Function StatusInformation() As String
        Function OutputInformation() As String
        Sub Debug()
        Sub StepInto()
        Sub StepOver()
        Sub StepOut()
        Sub Break()
        Sub [Resume]()
        Sub [Stop]()
        ReadOnly Property CanDebug() As Boolean
        ReadOnly Property IsDebugging() As Boolean
        ReadOnly Property IsStepping() As Boolean
        ReadOnly Property Exception() As String

    End Interface
End Namespace
