' A tree node that also records an address string and a sync flag, with Clone carrying both over
' to the copy.
Namespace Gui.Controls

    ''' <summary>
    ''' TreeNode implements ISerializable, and this attribute only silences the code-analysis rule
    ''' asking that such types be marked Serializable.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2237:MarkISerializableTypesWithSerializable")> _
    Public Class LocalsTreeNode
        Inherits TreeNode

        Private _address As String = Nothing
        Private _sync As Boolean

        Public Overrides Function Clone() As Object
            Dim clonedNode As LocalsTreeNode = CType(MyBase.Clone(), LocalsTreeNode)

            If Not clonedNode Is Nothing Then
                ' Set through the properties, which here only assign the backing fields.
                clonedNode.Address = _address
                clonedNode.Sync = _sync
            End If

            Return clonedNode
        End Function

        Public Property Address() As String
            Get
                Return _address
            End Get
            Set(ByVal value As String)
                _address = value
            End Set
        End Property

        Public Property Sync() As Boolean
            Get
                Return _sync
            End Get
            Set(ByVal value As Boolean)
                _sync = value
            End Set
        End Property

    End Class

End Namespace
