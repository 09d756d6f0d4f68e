' A build session contract. Initialise takes the source file, the output executable name, a build
' state and an application type for Compile and RunOrDebug to work on. Read-only flags report
' whether it is compiling or running, and whether the application can be cleaned or rebuilt.
Imports ProjectStudio.Framework.CompileAndDebug

Namespace Interfaces
    Public Interface ICompilation

        Sub Initialise(ByVal fileName As String, ByVal exeName As String, ByVal buildState As ProjectStudio.Framework.CompileAndDebug.BuildStates, ByVal applicationType As String)
        Sub Compile()
        Sub RunOrDebug()
        Sub Dispose()

        ReadOnly Property IsCompiling() As Boolean
        ReadOnly Property IsRunningOrDebugging() As Boolean
        ReadOnly Property CanCleanApplication() As Boolean
        ReadOnly Property CanRebuildApplication() As Boolean

    End Interface
End Namespace
