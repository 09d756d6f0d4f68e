' A tree node that carries a keyword token and a sync flag alongside the usual text and images.
' Clone extends the base copy so both extra values travel with a cloned node.
Namespace Gui.Controls
    Public Class DocumentTokenTreeNode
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

        Private _sync As Boolean
        Private _keyword As Collections.KeywordToken = Nothing

#End Region

#Region " Public Methods "

        Public Overrides Function Clone() As Object
            ' The cast relies on the base TreeNode clone creating an instance of this class. The
            ' base copy knows nothing of the extra fields, so they are assigned below; without
            ' that, the clone would have Sync False and no keyword.
            Dim clonedNode As DocumentTokenTreeNode = CType(MyBase.Clone(), DocumentTokenTreeNode)

            If Not clonedNode Is Nothing Then
                clonedNode._sync = _sync
                clonedNode._keyword = _keyword
            End If

            Return clonedNode
        End Function

#End Region

#Region " Public Properties "

        Public Property Sync() As Boolean
            Get
                Return _sync
            End Get
            Set(ByVal value As Boolean)
                _sync = value
            End Set
        End Property

        Public Property Keyword() As Collections.KeywordToken
            Get
                Return _keyword
            End Get
            Set(ByVal value As Collections.KeywordToken)
                _keyword = value
            End Set
        End Property

#End Region


    End Class
End Namespace
