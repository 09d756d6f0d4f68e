' A tree node that carries one keyword token plus a collection of further tokens.
Namespace Gui.Controls
    Public Class ObjectBrowserTreeNode
        Inherits TreeNode

#Region " Constructors "

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal text As String)
            MyBase.New(text)
        End Sub

        Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal selectedImageIndex As Integer)
            MyBase.New(text, imageIndex, selectedImageIndex)
        End Sub

#End Region

#Region " Private Variables "

        Private _keyword As Collections.KeywordToken = Nothing
        ''' <summary>
        ''' Created with the node, so every instance starts with its own empty collection. The
        ''' property is read-only, so callers fill it through the returned reference instead of
        ''' replacing it.
        ''' </summary>
        Private _keywordCollection As New Collections.KeywordTokenCollection

#End Region

#Region " Public Properties "

        Public Property Keyword() As Collections.KeywordToken
            Get
                Return _keyword
            End Get
            Set(ByVal value As Collections.KeywordToken)
                _keyword = value
            End Set
        End Property

        Public ReadOnly Property KeywordCollection() As Collections.KeywordTokenCollection
            Get
                Return _keywordCollection
            End Get
        End Property

#End Region

    End Class
End Namespace
