' A solution explorer tree node tagged with its kind and an untyped properties object. The kind
' also drives ordering, since SolutionExplorerTreeNodeSorter sorts on the numeric value of
' NodeType.
Namespace Gui.Controls

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2237:MarkISerializableTypesWithSerializable")> _
    Public Class SolutionExplorerTreeNode
        Inherits TreeNode

        ''' <summary>
        ''' Declaration order sets each value's number, from Solution at 0 through
        ''' ProjectNotAvailable at 8. The sorter puts lower numbers first, so reordering members
        ''' changes display order; a Folder (5), for example, sorts before a File (6).
        ''' </summary>
        Public Enum NodeTypes
            Solution
            References
            Reference
            Project
            MyProject
            Folder
            File
            Last
            ProjectNotAvailable
        End Enum

        Private _nodeType As NodeTypes
        Private _properties As Object

        Public Property NodeType() As NodeTypes
            Get
                Return _nodeType
            End Get
            Set(ByVal value As NodeTypes)
                _nodeType = value
            End Set
        End Property

        Public Property Properties() As Object
            Get
                Return _properties
            End Get
            Set(ByVal value As Object)
                _properties = value
            End Set
        End Property

        Public Overrides Function Clone() As Object
            Dim clonedNode As SolutionExplorerTreeNode = CType(MyBase.Clone(), SolutionExplorerTreeNode)

            If Not clonedNode Is Nothing Then
                clonedNode.NodeType = _nodeType
                clonedNode.Properties = _properties
            End If

            Return clonedNode

        End Function

    End Class

End Namespace
