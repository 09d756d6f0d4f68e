' After Initialise, holds the syntax languages in a collection. The default indexer returns
' whether a language key exists, not the language itself.
Imports System.Xml.XPath
Imports ActiproSoftware.SyntaxEditor


Namespace Interfaces
    Public Interface ILanguages

        Sub Initialise()
        ReadOnly Property Collection() As Collections.LanguageCollection
        Default ReadOnly Property Exists(ByVal languageKey As String) As Boolean
        Sub Dispose()

    End Interface
End Namespace
