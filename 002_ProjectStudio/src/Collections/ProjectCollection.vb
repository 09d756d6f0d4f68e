' Lists projects without repeating an instance, with lookup by Guid or by path and a count of
' loaded projects. Remove runs in a fixed order: it asks to save, closes the project's tabs and
' drops its files from Manager.Files. It then flags the solution unsaved and removes the project.
' If the removed project was the startup project, it finally re-checks the startup project.
Imports System.Collections.Generic
Imports ProjectStudio.Framework

Namespace Collections

    Public Class ProjectCollection
        Inherits List(Of Project)

        Public Overloads Sub Add(ByVal item As Project)
            If Contains(item) = False Then
                MyBase.Add(item)
            End If
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal guid As Guid) As Project
            Get
                For Each project As Project In Me
                    If project.Guid.Equals(guid) Then Return project
                Next
                Return Nothing
            End Get
        End Property

        Default Public Overloads ReadOnly Property Item(ByVal path As String) As Project
            Get
                For Each project As Project In Me
                    ' Paths are compared ignoring case.
                    If project.Properties.Path.Equals(path, StringComparison.CurrentCultureIgnoreCase) Then Return project
                Next
                Return Nothing
            End Get
        End Property

        Public Function Loaded() As Integer
            ' Nothing converts to 0 for an Integer, so the count starts at zero.
            Dim iLoaded As Integer = Nothing
            For Each project As Project In Me
                If project.Loaded Then
                    iLoaded += 1
                End If
            Next
            Return iLoaded
        End Function

        Public Overloads Function Remove(ByVal project As Project) As Boolean
            If project Is Nothing Then Throw New ArgumentNullException("project")
            ' Returning False here leaves the project, its tabs and its files untouched.
            If Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.Project, project) = False Then Return False
            ProjectStudio.Framework.TabbedDocuments.CloseProject(project)

            'remove any files in manager.files associated with this project
            For iFiles As Integer = Manager.Files.Count - 1 To 0 Step -1
                ' Walks backwards so that removing an entry does not shift the indexes still to be
                ' visited.
                Dim file As File = Manager.Files(iFiles)
                ' Matches by reference on the project instance. Files with no project are kept.
                If file.Project IsNot Nothing AndAlso file.Project.Equals(project) Then
                    Manager.Files.Remove(file)
                End If
            Next

            Dim startupProject As Boolean
            ' Computed before the removal, and left False when the project has no solution.
            If project.Solution IsNot Nothing Then startupProject = project.Equals(project.Solution.Properties.StartupProject)
            If project.Solution IsNot Nothing Then project.Solution.Saved = False
            MyBase.Remove(project)
            ' The startup checks run after the removal, so they see the list without this project.
            If startupProject Then
                DockableWindows.SolutionExplorer().ValidateStartupProject()
                DockableWindows.SolutionExplorer().SetStartupProjectAndObjects()
            End If
            Return True
        End Function

    End Class

End Namespace
