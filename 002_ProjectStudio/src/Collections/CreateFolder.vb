' Carries one folder entry for the solution explorer: a path, whether its tree node should be
' shown expanded, the tree node once one is attached, and a display status that starts as
' Standard. Every member is a plain field behind a pass-through property. Nothing is validated or
' kept in sync, so setting FolderPath does not touch Node, and setting Node does not touch
' FolderPath.
Imports ProjectStudio.Framework

Namespace Collections

    Public Class CreateFolder

        Private _folderPath As String
        Private _expanded As Boolean
        Private _node As ProjectStudio.Gui.Controls.SolutionExplorerTreeNode
        Private _status As SolutionExplorerStatusTypes = SolutionExplorerStatusTypes.Standard

        Public Sub New()
        End Sub

        Public Sub New(ByVal folderPath As String)
            _folderPath = folderPath
        End Sub

        ''' <summary>
        ''' Without this overload Expanded stays False, the default for a Boolean field, so the
        ''' entry starts collapsed.
        ''' </summary>
        Public Sub New(ByVal folderPath As String, ByVal expanded As Boolean)
            _folderPath = folderPath
            _expanded = expanded
        End Sub

        Public Property FolderPath() As String
            Get
                Return _folderPath
            End Get
            Set(ByVal value As String)
                _folderPath = value
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                _expanded = value
            End Set
        End Property

        Public Property Node() As ProjectStudio.Gui.Controls.SolutionExplorerTreeNode
            Get
                Return _node
            End Get
            Set(ByVal value As ProjectStudio.Gui.Controls.SolutionExplorerTreeNode)
                _node = value
            End Set
        End Property

        Public Property Status() As SolutionExplorerStatusTypes
            Get
                Return _status
            End Get
            Set(ByVal value As SolutionExplorerStatusTypes)
                _status = value
            End Set
        End Property

    End Class

End Namespace
