' Exposes a filter collection and answers, for each file extension, whether it can be compiled.
Namespace Interfaces
    Public Interface IFilters

        ReadOnly Property Collection() As Collections.FilterCollection
        Function CanCompile(ByVal extension As String) As Boolean

    End Interface
End Namespace
