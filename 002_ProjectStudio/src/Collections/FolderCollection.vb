' Holds folders without repeating an instance and finds one by its tree node. Add and Remove rely
' on List.Contains, which is reference identity because Folder does not override Equals, so two
' Folder objects for the same node can both be added.
Imports ProjectStudio.Framework

Namespace Collections

    Public Class FolderCollection
        Inherits List(Of Folder)

        Public Overloads Sub Add(ByVal item As Folder)
            If Me.Contains(item) = False Then
                MyBase.Add(item)
            End If
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal node As ProjectStudio.Gui.Controls.SolutionExplorerTreeNode) As Folder
            Get
                If node Is Nothing Then Throw New ArgumentNullException("node")
                For Each _folder In Me
                    ' Returns the first folder whose node equals the given one, or Nothing.
                    If _folder.Node.Equals(node) Then Return _folder
                Next
                Return Nothing
            End Get
        End Property

        Public Overloads Function Remove(ByVal item As Folder) As Boolean
            If item Is Nothing Then Throw New ArgumentNullException("item")
            If Contains(item) Then
                ' Removing a folder flags its project unsaved; no directory is touched.
                If item.Project IsNot Nothing Then item.Project.Saved = False
                Return MyBase.Remove(item)
            End If
            Return False
        End Function

    End Class


End Namespace
