' Returns help as strings: syntax and help text for each keyword, plus the whole index and the
' contents.
Namespace Interfaces
    Public Interface IHelp

        Function GetKeywordSyntax(ByVal keyword As String) As String
        Function GetKeywordHelp(ByVal keyword As String) As String
        Function GetHelpIndex() As String
        Function GetHelpContents() As String

    End Interface
End Namespace
