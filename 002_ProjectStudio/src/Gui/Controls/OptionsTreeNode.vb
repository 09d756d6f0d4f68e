' A tree node marked as either a Section or a Component that holds a template string and an
' options user control. Clone carries all three values to the copy.
Namespace Gui.Controls
    Public Class OptionsTreeNode
        Inherits TreeNode

#Region " Private Variables "

        Private _template As String
        ''' <summary>
        ''' Stored as UserControl but set only through the Component property, so it holds a
        ''' UserOptions or Nothing and the cast in the getter succeeds.
        ''' </summary>
        Private _component As Windows.Forms.UserControl
        Private _nodeType As NodeTypes

#End Region

#Region " Public Enums "

        Public Enum NodeTypes
            Section
            Component
        End Enum

#End Region

#Region " Public Properties "

        Public Property Template() As String
            Get
                Return _template
            End Get
            Set(ByVal value As String)
                _template = value
            End Set
        End Property

        Public Property Component() As Controls.UserOptions
            Get
                Return CType(_component, Controls.UserOptions)
            End Get
            Set(ByVal value As Controls.UserOptions)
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

#End Region

#Region " Public Methods "

        Public Overrides Function Clone() As Object
            Dim clonedNode As OptionsTreeNode = CType(MyBase.Clone(), OptionsTreeNode)

            If Not clonedNode Is Nothing Then
                clonedNode.NodeType = _nodeType
                ' The clone refers to the same control instance as the original rather than to a
                ' new control.
                clonedNode.Component = CType(_component, Controls.UserOptions)
                clonedNode.Template = _template
            End If

            Return clonedNode
        End Function

#End Region

    End Class
End Namespace
