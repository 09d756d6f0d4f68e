' A tree node marked as either a Section or a Component that carries a layout string, a component
' string and an INewProjects reference. Clone copies all four values, including the node type,
' onto the base clone so a copied node keeps them.
Imports System.Windows.Forms
Imports ProjectStudio.Interfaces

Namespace Gui.Controls

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Usage", "CA2237:MarkISerializableTypesWithSerializable")> _
    Public Class ProjectTreeNode
        Inherits TreeNode

        Public Enum NodeTypes
            Section
            Component
        End Enum

        Private _layout As String
        Private _component As String
        Private _templates As INewProjects
        ''' <summary>
        ''' Defaults to Section, the first enum value, until NodeType is set.
        ''' </summary>
        Private _nodeType As NodeTypes

        Public Property Layout() As String
            Get
                Return _layout
            End Get
            Set(ByVal value As String)
                _layout = value
            End Set
        End Property

        Public Property Component() As String
            Get
                Return _component
            End Get
            Set(ByVal value As String)
                _component = value
            End Set
        End Property

        Public Property NodeType() As NodeTypes
            Get
                Return _nodeType
            End Get
            Set(ByVal value As NodeTypes)
                _nodeType = value
            End Set
        End Property

        Public Property Templates() As INewProjects
            Get
                Return _templates
            End Get
            Set(ByVal value As INewProjects)
                _templates = value
            End Set
        End Property

        Public Overrides Function Clone() As Object
            ' The base clone handles text, images and child nodes. The four custom fields are
            ' assigned afterwards, and Templates ends up referring to the same INewProjects object
            ' as the original.
            Dim clonedNode As ProjectTreeNode = CType(MyBase.Clone(), ProjectTreeNode)

            If Not clonedNode Is Nothing Then
                clonedNode.NodeType = _nodeType
                clonedNode.Layout = _layout
                clonedNode.Templates = _templates
                clonedNode.Component = _component
            End If

            Return clonedNode
        End Function

    End Class

End Namespace
