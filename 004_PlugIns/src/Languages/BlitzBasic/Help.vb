' Answers editor help requests by looking a keyword up in the Blitz3d/Basic language's keyword
' collection and returning its context help or syntax text, while the help index and contents come
' straight from Internal.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework


Namespace Languages.BlitzBasic

    Public Class Help
        Implements IHelp

        ''' <summary>
        ''' Fetched from Internal.Languages on every call rather than cached in a field.
        ''' </summary>
        Private Function Language() As ISyntaxLanguage
            Return Internal.Languages("Blitz3d/Basic").SyntaxLanguage
        End Function

        ''' <summary>
        ''' Returns Nothing both when the keyword is not in the collection and when its token has no
        ''' context help.
        ''' </summary>
        Public Function GetKeywordHelp(ByVal keyword As String) As String Implements IHelp.GetKeywordHelp
            Dim _keywordToken As KeywordToken = Language.LanguageKeywords(keyword)
            If _keywordToken IsNot Nothing Then
                If _keywordToken.ContextHelp IsNot Nothing Then
                    Return _keywordToken.ContextHelp
                End If
            End If
            Return Nothing
        End Function

        Public Function GetKeywordSyntax(ByVal keyword As String) As String Implements IHelp.GetKeywordSyntax
            Dim _keywordToken As KeywordToken = Language.LanguageKeywords(keyword)
            If _keywordToken IsNot Nothing Then
                Return _keywordToken.Syntax
            End If
            Return Nothing
        End Function

        Public Function GetHelpIndex() As String Implements IHelp.GetHelpIndex
            Return Internal.HelpIndex
        End Function

        Public Function GetHelpContents() As String Implements IHelp.GetHelpContents
            Return Internal.HelpContents
        End Function

    End Class

End Namespace
