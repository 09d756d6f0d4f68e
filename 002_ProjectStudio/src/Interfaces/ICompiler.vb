' A compiler contract. InitialiseCompile sets the file, executable name, build state and
' application type that Compile works on, and Stop can end it. InitialiseClean and
' CleanApplication, given a path and an assembly name, handle cleaning and report success as a
' Boolean. Properties expose the compiler's name and path, its state flags, and the last exception
' text and location.
Imports ProjectStudio.Framework.CompileAndDebug

Namespace Interfaces
    Public Interface ICompiler

        Sub InitialiseCompile(ByVal compileFileName As String, ByVal compileExeName As String, ByVal buildState As ProjectStudio.Framework.CompileAndDebug.BuildStates, ByVal applicationType As String)
        Sub Compile()
        Sub [Stop]()
        Sub InitialiseClean()
        Function CleanApplication(ByVal path As String, ByVal assemblyName As String) As Boolean
        Sub Dispose()
        ReadOnly Property Name() As String
        ReadOnly Property Path() As String
        ReadOnly Property IsDebugging() As Boolean
        ReadOnly Property CanCleanApplication() As Boolean
        ReadOnly Property CanRebuild() As Boolean
        ReadOnly Property Exception() As String
        ReadOnly Property ExceptionLocation() As String
        ReadOnly Property UserCancelled() As Boolean
        ReadOnly Property RunAndDebug() As Boolean

    End Interface
End Namespace
