' Exposes the plug-in's languages through ILanguages by reading Internal.Languages directly, so
' Collection, Exists and Dispose all act on that one shared collection, and Dispose disposes each
' Language in it while leaving the entries in place.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections

Namespace Modules
' The members of Languages that both plug-ins share; this file is compiled into each.
Partial Public Class Languages
    Implements ILanguages

    Public Sub Dispose() Implements ILanguages.Dispose
        For Each l As Language In Internal.Languages
            l.Dispose()
        Next
    End Sub

    Public ReadOnly Property Collection() As LanguageCollection Implements ILanguages.Collection
        Get
            Return Internal.Languages
        End Get
    End Property

    Public ReadOnly Property Exists(ByVal languageKey As String) As Boolean Implements ILanguages.Exists
        Get
            Return Internal.Languages.Contains(languageKey)
        End Get
    End Property

End Class
End Namespace
