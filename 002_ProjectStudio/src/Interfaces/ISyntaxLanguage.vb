' Wraps an Actipro SyntaxLanguage together with its keyword tokens and its native type tokens.
' Refresh can reload keywords, templates are built on request with a flag showing whether that has
' happened, and UpdateRequired can be read and set.
Imports ActiproSoftware.SyntaxEditor


Namespace Interfaces
    Public Interface ISyntaxLanguage

        Sub Initialise()
        Sub Refresh(ByVal reloadLanguageKeywords As Boolean)
        ReadOnly Property Language() As SyntaxLanguage
        ReadOnly Property LanguageKeywords() As Collections.KeywordTokenCollection
        Function NativeTypeTokenList() As ArrayList
        Sub BuildLanguageTemplates()
        ReadOnly Property IsLanguageTemplatesBuilt() As Boolean
        Property UpdateRequired() As Boolean

    End Interface
End Namespace
