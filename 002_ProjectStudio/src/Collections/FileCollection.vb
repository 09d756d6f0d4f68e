' Keeps a list of File objects, looked up by path or Guid with linear scans. Add merges a file
' into an entry already known by path, first in this list and then in Manager.Files, instead of
' adding a duplicate. A new file is appended and then has its tokens parsed. Remove flags the
' owning project unsaved.
Imports ProjectStudio.Framework

Namespace Collections

    Public Class FileCollection
        Inherits List(Of File)

        Public Overloads Sub Add(ByVal file As File)
            If file Is Nothing Then Throw New ArgumentNullException("file")
            ' Paths are compared ignoring case, so "A.vb" and "a.vb" count as one file.
            Dim item As File = Me(file.FilePath)
            If item Is Nothing Then item = Manager.Files(file.FilePath)
            ' On a match the incoming instance is not stored. The existing entry takes its Guid
            ' and build action, and takes its project only when the incoming file has one, so an
            ' existing link is never cleared. When the match came from Manager.Files, nothing is
            ' added to this list.
            If item IsNot Nothing Then
                If file.Project IsNot Nothing Then
                    item.Project = file.Project
                End If
                item.Guid = file.Guid
                ' SetBuildAction skips the validating setter's message boxes and UI refreshes.
                item.SetBuildAction = file.BuildAction
            Else
                MyBase.Add(file)
                ' Tokens are parsed only for newly added files, after they are in the list.
                ProjectStudio.Framework.Languages.ParseDocumentTokens(file)
            End If
        End Sub

        Public Overloads Function Contains(ByVal guid As Guid) As Boolean
            For Each file As File In Me
                If file.Guid.Equals(guid) Then Return True
            Next
            Return False
        End Function

        Public Overloads Function Contains(ByVal filePath As String) As Boolean
            For Each file As File In Me
                If file.FilePath.Equals(filePath, StringComparison.CurrentCultureIgnoreCase) Then Return True
            Next
            Return False
         End Function

        Default Public Overloads ReadOnly Property Item(ByVal guid As Guid) As File
            Get
                For Each file As File In Me
                    If file.Guid.Equals(guid) Then Return file
                Next
                Return Nothing
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(ByVal filePath As String) As File
            Get
                For Each file As File In Me
                    If file.FilePath.Equals(filepath, StringComparison.CurrentCultureIgnoreCase) Then Return file
                Next
                Return Nothing
            End Get
        End Property

        Public Overloads Function Remove(ByVal item As File) As Boolean
            If item Is Nothing Then Throw New ArgumentNullException("item")
            ' List.Contains uses File's equality, which is reference identity because File does
            ' not override Equals. A separate instance with the same path is therefore not found,
            ' and nothing is removed.
            If Contains(item) Then
                If item.Project IsNot Nothing Then item.Project.Saved = False
                Return MyBase.Remove(item)
            End If
            Return False
        End Function

    End Class

End Namespace
