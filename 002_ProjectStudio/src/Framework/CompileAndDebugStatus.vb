' Holds the counts, error text and debug target of a compile or debug run in shared fields, and
' Clear puts every field back to zero, False or Nothing.
Imports ProjectStudio.Collections

Namespace Framework

    Friend NotInheritable Class CompileAndDebugStatus

      ''' <summary>
      ''' Nothing in this class changes these counters except Clear, which sets them back to zero.
      ''' </summary>
      Public Shared Success As Integer
      Public Shared Failed As Integer
      Public Shared Skipped As Integer
      Public Shared Cancelled As Boolean

      Public Shared Exception As String
      Public Shared ExceptionLocation As String

      Public Shared DebugPlugIn As Language
      Public Shared DebugExe As String
      Public Shared DebugLanguage As String

      ' ----------
      ' - Method -
      ' ----------

      Public Shared Sub Clear()
        Success = 0
        Failed = 0
        Skipped = 0
        Cancelled = False

        Exception = Nothing
        ExceptionLocation = Nothing

        DebugPlugIn = Nothing
        DebugExe = Nothing
        DebugLanguage = Nothing
      End Sub

    End Class
End Namespace
