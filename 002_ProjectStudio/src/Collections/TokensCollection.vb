' Groups a file's keyword tokens and comment task items into the single object that File exposes
' as Tokens. Both collections start empty and can be replaced wholesale through their setters. A
' cloned File shares this same instance, so a replacement shows in both files.
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Framework

Namespace Collections

    Public Class TokensCollection

        Private _keywordTokenCollection As New KeywordTokenCollection()
        Private _commentTaskCollection As New TaskCategoryItemCollection()

        Public Property Keywords() As KeywordTokenCollection
            Get
                Return _keywordTokenCollection
            End Get
            Set(ByVal value As KeywordTokenCollection)
                _keywordTokenCollection = value
            End Set
        End Property

        Public Property CommentTasks() As TaskCategoryItemCollection
            Get
                Return _commentTaskCollection
            End Get
            Set(ByVal value As TaskCategoryItemCollection)
                _commentTaskCollection = value
            End Set
        End Property

    End Class

End Namespace
