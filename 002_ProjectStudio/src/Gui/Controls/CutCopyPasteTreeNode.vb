' Holds a single solution explorer node waiting to be pasted, along with whether it was cut or
' copied. Every member is Shared, so there is one slot for the whole application domain, and each
' caller reads and overwrites the same pair.
Namespace Gui.Controls
    Public Class CutCopyPasteTreeNode

#Region " Private Variables "

        Private Shared _node As SolutionExplorerTreeNode

        Private Shared _editStatus As EditStatusTypes = EditStatusTypes.Empty

#End Region

#Region " Public Properties "

        Public Enum EditStatusTypes
            Empty
            Cut
            Copy
        End Enum

        Public Shared Property Node() As SolutionExplorerTreeNode
            Get
                Return _node
            End Get
            Set(ByVal value As SolutionExplorerTreeNode)
                _node = value
            End Set
        End Property

        Public Shared Property EditStatus() As EditStatusTypes
            Get
                Return _editStatus
            End Get
            Set(ByVal value As EditStatusTypes)
                _editStatus = value
            End Set
        End Property

#End Region

#Region " Public Methods "

        Public Shared Sub Clear()
            _node = Nothing
            _editStatus = EditStatusTypes.Empty
        End Sub

        ''' <summary>
        ''' Sets both values in one call so the node and its status are updated together.
        ''' </summary>
        Public Shared Sub SetNode(ByVal node As SolutionExplorerTreeNode, ByVal editStatus As EditStatusTypes)
            _node = node
            _editStatus = editStatus
        End Sub

#End Region

    End Class

End Namespace
