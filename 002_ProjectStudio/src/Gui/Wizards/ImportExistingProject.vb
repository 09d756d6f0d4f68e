' Fills a wizard form's combo boxes with compiler-backed languages and candidate project folders,
' and assembles a solution holding one project whose files come from a recursive folder scan. The
' constructor runs InitializeComponent before InitialiseForm, which fills the designer-created
' combos. CreateSolution builds the solution, then a project tied to it, and passes an empty file
' collection to ScanImportFolder to fill.
Imports System.IO

Namespace Gui.Wizards
Public Class ImportExistingProject

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        ' Set control fonts
        Font = Framework.Functions.GetSystemFont(False)

        ' Goes through each plug-in, for each language in the plug-in which has a compiler, add it to the combo
        cboLanguage.Items.Clear()
        ' Only enabled plug-ins count, and only their languages with a compiler; the combo shows
        ' each language's key.
        For Each plgItem As Collections.PlugIn In ProjectStudio.Framework.PlugIns.Collection
            If plgItem.Enabled Then
                For Each lanItem As Collections.Language In plgItem.Assembly.Languages.Collection
                    If lanItem.HasCompiler Then
                        cboLanguage.Items.Add(lanItem.Key)
                    End If
                Next
            End If
        Next
        ' An empty language list leaves nothing selected.
        If cboLanguage.Items.Count > 0 Then cboLanguage.SelectedIndex = 0

        ' Add the default locations
        cboNewLocation.Items.Add(Framework.Settings.ProjectLocationFolder)

        ' Add recent project location
        If Framework.Environment.RecentProjectsLocationList.Count > 0 Then
            For Each location As String In Framework.Environment.RecentProjectsLocationList
                ' Skips recent locations already listed, so the default folder is not shown twice.
                If Not cboNewLocation.Items.Contains(location) Then
                    cboNewLocation.Items.Add(location)
                End If
            Next
        End If

        ' Set first item
        If cboNewLocation.Items.Count > 0 Then cboNewLocation.SelectedIndex = 0


    End Sub

    Private Sub CreateSolution()

        Dim solution As New ProjectStudio.Collections.Solution("path:todo")
        Framework.Manager.AddDefaultSolutionConfigurations(solution)

        ' The project takes the solution in its constructor, so the solution must exist first.
        Dim project As New ProjectStudio.Collections.Project(solution, "path:todo")
        Framework.Manager.AddDefaultProjectConfigurations(project)
        Framework.Manager.AddDefaultBuildConfigurations(project)
        project.Properties.AssemblyName = "assembly.exe"
        project.Properties.Language = "language"
        project.Properties.Name = "name of project"

        Dim files As New ProjectStudio.Collections.FileCollection
        ScanImportFolder(project, files, "todo")

    End Sub

    Private Sub ScanImportFolder(ByVal project As ProjectStudio.Collections.Project, ByVal files As ProjectStudio.Collections.FileCollection, ByVal path As String)

        ' A missing folder adds nothing and raises no error.
        If Directory.Exists(path) Then

            path = Framework.Functions.QualifyPath(path)

            ' Scan sub-folders
            Dim folder As DirectoryInfo
            ' Sub-folders are scanned before this folder's own files, so deeper files enter the
            ' collection first.
            For Each item As String In Directory.GetDirectories(path)

                folder = New DirectoryInfo(item)
                ScanImportFolder(project, files, folder.FullName)

            Next

            ' Scan files
            Dim codeFile As Collections.File
            For Each item As String In Directory.GetFiles(path)

                codeFile = New Collections.File(item)
                ' Every recursive call adds to the same collection, each file linked to the one
                ' project.
                codeFile.Project = project
                files.Add(codeFile)

            Next

        End If

    End Sub

End Class
End Namespace
