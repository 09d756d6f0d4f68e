' The dialog saves the open solution's single project under a new name and location chosen by the
' user. GetSolutionPath and GetProjectPath build both target file paths from the name boxes and
' the location box, and IsPathsValid checks their shape after every edit to enable Save. The
' TextChanged and CheckedChanged handlers share _autoUpdateSolutionName and _storedSolutionName to
' keep the solution name tied to the project name until the user overrides it. On Save, the dialog
' saves open documents, copies the project folder to the target and repoints the in-memory paths.
' It then writes the solution XML, updates the recent lists and deletes the previous solution
' folder; any failure jumps to CleanUp, which shows the message and leaves the dialog open.
Imports System.Diagnostics.CodeAnalysis

Imports ProjectStudio.Framework
Imports ProjectStudio.Collections

Namespace Gui.Forms
Public Class SaveProject

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()
    End Sub

    ''' <summary>
    ''' Fills the location list before the name boxes so that the path checks triggered by their
    ''' TextChanged events see a location. It then seeds _storedSolutionName from the solution's
    ''' real name so that toggling the checkbox can restore it.
    ''' </summary>
    Private Sub InitialiseForm()
        Dim systemFont As Font

        'Get the default system font and set it on the form
        systemFont = GetSystemFont(False)
        Me.Font = systemFont

        Me.SetLocation()
        ' Setting Text raises txtName_TextChanged, which while auto-update is on copies the
        ' project name into the solution box; the next line then overwrites that with the
        ' solution's own name.
        Me.txtName.Text = Manager.Solution.Projects(0).Properties.Name
        Me.txtSolutionName.Text = Manager.Solution.Properties.Name
        Me._storedSolutionName = Me.txtSolutionName.Text
        Me.chkCreateSolutionDirectory.Checked = False
    End Sub

    ''' <summary>
    ''' The default project folder always comes first, followed by recent locations in list order
    ''' with exact duplicates skipped. Selecting index 0 therefore preselects the default folder.
    ''' </summary>
    Private Sub SetLocation()
        Me.cboLocation.Items.Clear()

        Me.cboLocation.Items.Add(Settings.ProjectLocationFolder)

        If Environment.RecentProjectsLocationList.Count > 0 Then
            For Each recentLocation As Object In Environment.RecentProjectsLocationList
                If Not Me.cboLocation.Items.Contains(recentLocation) Then Me.cboLocation.Items.Add(recentLocation)
            Next
        End If

        If Me.cboLocation.Items.Count > 0 Then
            Me.cboLocation.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' The browser opens at the default folder unless the typed location exists, in which case it
    ''' opens there. Only an OK result writes the chosen folder back, which in turn fires the
    ''' location TextChanged check.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With Me.FolderBrowserDialog
            .Description = "Project Location"
            .ShowNewFolderButton = True
            .SelectedPath = Settings.ProjectLocationFolder
            If IO.Directory.Exists(Me.cboLocation.Text) Then
                .SelectedPath = QualifyPath(Me.cboLocation.Text)
            End If
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.cboLocation.Text = .SelectedPath
            End If
            .Dispose()
        End With
    End Sub
    ''' <summary>
    ''' Paths are built with stripping off, so a name with illegal characters is rejected rather
    ''' than silently cleaned. Steps run in a fixed order: save documents, copy or move files on
    ''' disk, fix the in-memory paths, write the solution, then record recent entries. A failure
    ''' before the in-memory fixes leaves the loaded solution pointing at its old location.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim solutionPath As String
        Dim projectPath As String
        Dim projectFolder As String
        Dim currentSolution As Solution
        Dim currentProject As Project

        Dim valid As Boolean
        Dim message As String
        Dim projectFile As ProjectStudio.Collections.File

        solutionPath = Me.GetSolutionPath(False)
        projectPath = Me.GetProjectPath(False)

        currentSolution = Manager.Solution
        currentProject = currentSolution.Projects(0)
        ' Captured before any path is changed, because this is the folder deleted after a
        ' successful save.
        projectFolder = currentSolution.Properties.Folder


        valid = True
        message = Nothing

        'Check for illegal chars
        If Me.IsPathsValid = False Then
            valid = False
            message = "Project and solution names cannot:" & CarriageReturn(1) _
                    & "- contain any of the following illegal characters: " & IllegalFileNameCharsList() & CarriageReturn(2) _
                    & "Please enter a valid name."
            MessageBox.Show(message, "Save Project", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If

        'If there is a solution or project in the SolutionPath or ProjectPath, then exit
        If valid AndAlso (FolderContainsFileType(IO.Path.GetDirectoryName(solutionPath), ".pssln") _
                        Or FolderContainsFileType(IO.Path.GetDirectoryName(solutionPath), ".psproj") _
                        Or FolderContainsFileType(IO.Path.GetDirectoryName(projectPath), ".pssln") _
                        Or FolderContainsFileType(IO.Path.GetDirectoryName(projectPath), ".psproj")) Then
            ' Or rather than OrElse means all four folder scans always run. The message names the
            ' solution folder even when only the project folder held the existing file.
            valid = False
            message = String.Format(System.Globalization.CultureInfo.CurrentCulture, "The project cannot be saved because another project or solution already exists in folder '{0}'.  Please choose another name or another location.", IO.Path.GetDirectoryName(solutionPath))
        End If

        If valid Then
            'Now copy the contents of the project into the new solution location and save
            Try

                ' Saving first ensures the directory copy below carries the latest document
                ' contents; a failure skips straight to CleanUp.
                valid = Manager.SaveWithoutPrompt() ' Save all open documents before moving the solutionfolder this save avoids the save as dialog

                If valid = False Then
                    valid = False
                    message = "Unable to save open documents before moving the solution.  Click the Ok button to continue."
                    GoTo CleanUp
                End If

                ' When the chosen project name differs (case-sensitively) from the current one, a
                ' copy of the existing project file is placed beside it under the new file name.
                ' For example, renaming App to Tool leaves App's file plus a Tool copy in the old
                ' folder, so the directory copy moves both.
                If Not IO.Path.GetFileNameWithoutExtension(projectPath).Equals(currentProject.Properties.Name) Then
                    IO.File.Copy(currentProject.Properties.ProjectPath, IO.Path.Combine(currentProject.Properties.Folder, IO.Path.GetFileName(projectPath)))
                End If

                ' The folders differ only when the checkbox adds a project-name folder under the
                ' solution folder, e.g. ...\S\S plus extension versus ...\S\P\P plus extension. In
                ' that case the solution file is moved into the new solution folder, while an
                ' unchecked box keeps both in one folder and the directory copy carries the
                ' solution file.
                If Not IO.Path.GetDirectoryName(solutionPath).Equals(IO.Path.GetDirectoryName(projectPath), StringComparison.CurrentCultureIgnoreCase) Then
                    IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(solutionPath))
                    IO.File.Move(currentSolution.Properties.SolutionPath, solutionPath)
                End If

                'This is a new solution. Do a harsh directorycopy before solution save
                valid = CopyDirectory(currentProject.Properties.Folder, IO.Path.GetDirectoryName(projectPath))

                ' The copy runs from the project's current folder into the target project folder;
                ' on failure nothing in memory has been changed yet.
                If valid = False Then
                    valid = False
                    message = "Unable to copy the contents of the solution to the selected folder.  Click the Ok button to continue."
                    GoTo CleanUp
                End If

                'Fix the file paths
                For Each projectFile In Manager.Files
                    ' Only files belonging to this project are repointed, each to the target
                    ' project folder joined with its RelativePath, so the original subfolder
                    ' layout is kept.
                    If projectFile.Project IsNot Nothing AndAlso projectFile.Project.Equals(currentProject) Then
                        projectFile.FilePath = IO.Path.Combine(IO.Path.GetDirectoryName(projectPath), projectFile.RelativePath)
                    End If
                Next

                'Fix the project assembly name
                If Not currentProject.Properties.AssemblyName.Equals(IO.Path.GetFileNameWithoutExtension(projectPath)) Then
                    ' The assembly name follows the new project file name, e.g. Tool for a project
                    ' file named Tool.
                    currentProject.Properties.AssemblyName = IO.Path.GetFileNameWithoutExtension(projectPath)
                End If

                'Fix the solution path
                currentSolution.Properties.SolutionPath = solutionPath

                'Fix the project path
                currentProject.Properties.ProjectPath = projectPath
                'Save the solution
                valid = Manager.SaveSolutionToXmlFile(currentSolution, Manager.Files)
                ' Unlike the earlier failures, this does not jump, so the recent lists and Created
                ' flag are still updated before CleanUp reports the error.
                If valid = False Then
                    valid = False
                    message = "Unable to save the solution into the selected folder.  Click the Ok button to continue."
                End If

                'Add to the recent project lists
                Environment.RecentProjectsList.Insert(0, solutionPath)
                ' New entries go to the front with no duplicate check; SetLocation removes repeats
                ' only when it fills the combo box.
                Environment.RecentProjectsLocationList.Insert(0, Me.cboLocation.Text.Trim)

                currentSolution.Created = True

            Catch ex As System.Exception
                ' Any exception from the file operations becomes a single message carrying the
                ' exception text, and CleanUp shows it.
                message = "A system error has occurred saving your solution.  Click the Ok button to continue." & CarriageReturn(2) _
                        & "Error: " & ex.Message
                valid = False
            End Try
        End If

        'If it wasn't successful, remove the garbage directory
CleanUp:

        ' Reached from the GoTo jumps and by falling through. Errors from the delete are swallowed
        ' so the message box always appears, and Exit Sub keeps the old folder and leaves the
        ' dialog open.
        If valid = False Then
            Try
                If IO.Directory.Exists(solutionPath) Then IO.Directory.Delete(solutionPath, True)
            Catch ex As Exception
                'Nothing to do, ignore
            End Try
            MessageBox.Show(message, "Save Project", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
            Exit Sub
        End If

        'Delete the temp directory
        IO.Directory.Delete(projectFolder, True)

        'This is no longer required but we do it here to null the system message in the UI
        currentSolution.Saved = valid

        ' Refreshes the toolbars and property grid so they show the new paths and saved state.
        ToolBars.Refresh()
        DockableWindows.Properties.PropertyGrid.Refresh()

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' Starts True and is cleared only by txtSolutionName_TextChanged; no handler here sets it back
    ''' to True.
    ''' </summary>
    Private _autoUpdateSolutionName As Boolean = True

    ''' <summary>
    ''' Holds the solution name to show in the solution box whenever the checkbox is toggled.
    ''' </summary>
    Private _storedSolutionName As String
    ''' <summary>
    ''' Setting the solution box here raises txtSolutionName_TextChanged as well. With the checkbox
    ''' cleared the solution name always follows the project name, because without a separate
    ''' solution directory both share one folder.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        If _autoUpdateSolutionName Then 'when auto updating, keep the name and solution name sync'd
            Me.txtSolutionName.Text = Me.txtName.Text
            _storedSolutionName = Me.txtSolutionName.Text
        End If
        If Me.chkCreateSolutionDirectory.Checked = False Then Me.txtSolutionName.Text = Me.txtName.Text
        Me.btnSave.Enabled = Me.IsPathsValid(True)
    End Sub
    ''' <summary>
    ''' Auto-update stops only when the box is checked and the names differ ignoring case. For
    ''' example, project App with solution AppSuite stops it, while APP does not.
    ''' </summary>
    Private Sub txtSolutionName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSolutionName.TextChanged
        If (Me.chkCreateSolutionDirectory.Checked And Not Me.txtSolutionName.Text.Equals(Me.txtName.Text, StringComparison.CurrentCultureIgnoreCase)) Then _autoUpdateSolutionName = False
        Me.btnSave.Enabled = Me.IsPathsValid(True)
    End Sub
    Private Sub cboProjectLocation_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocation.TextChanged
        Me.btnSave.Enabled = Me.IsPathsValid(True)
    End Sub
    Private Sub cboProjectLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLocation.SelectedIndexChanged
        Me.btnSave.Enabled = Me.IsPathsValid(True)
    End Sub
    ''' <summary>
    ''' Unchecking after a manual edit saves the typed solution name first, so assigning
    ''' _storedSolutionName below keeps it instead of reverting.
    ''' </summary>
    Private Sub chkCreateSolutionDirectory_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCreateSolutionDirectory.CheckedChanged
        If Me.chkCreateSolutionDirectory.Checked = False And _autoUpdateSolutionName = False Then _storedSolutionName = Me.txtSolutionName.Text

        Me.lblSolutionName.Enabled = Me.chkCreateSolutionDirectory.Checked
        Me.txtSolutionName.Enabled = Me.chkCreateSolutionDirectory.Checked
        Me.txtSolutionName.Text = _storedSolutionName

        Me.btnSave.Enabled = Me.IsPathsValid(True)
    End Sub


    ''' <summary>
    ''' Name checks run in order and stop at the first failure: each name must be non-empty, must
    ''' not start with a dot or a separator, and must not contain a doubled separator. The location
    ''' must be longer than two characters and must not end in a doubled separator. The built paths
    ''' are then inspected by character position, and any exception, such as Substring past the end
    ''' of a short path, yields False.
    ''' </summary>
    <SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Function IsPathsValid(Optional ByVal stripNames As Boolean = False) As Boolean
        'SaveEnabled when path not empty
        'PathsValid when,
        ' project name is not empty
        ' location is not empty
        ' solution name is not empty
        Dim valid = True
        Try
            valid = Me.txtName.Text.Length > 0
            If valid Then valid = Not Me.txtName.Text.StartsWith(".")
            If valid Then valid = Not Me.txtName.Text.StartsWith(IO.Path.DirectorySeparatorChar)
            If valid Then valid = Not Me.txtName.Text.StartsWith(IO.Path.AltDirectorySeparatorChar)
            If valid Then valid = Not Me.txtName.Text.Contains(IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar)
            If valid Then valid = Not Me.txtName.Text.Contains(IO.Path.AltDirectorySeparatorChar & IO.Path.AltDirectorySeparatorChar)
            If valid Then valid = Me.cboLocation.Text.Length > 2 And Me.cboLocation.Text.EndsWith(IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar) = False
            If valid Then valid = Me.cboLocation.Text.Length > 2 And Me.cboLocation.Text.EndsWith(IO.Path.AltDirectorySeparatorChar & IO.Path.AltDirectorySeparatorChar) = False
            If valid Then valid = Me.txtSolutionName.Text.Length > 0
            If valid Then valid = Not Me.txtSolutionName.Text.StartsWith(".")
            If valid Then valid = Not Me.txtSolutionName.Text.StartsWith(IO.Path.DirectorySeparatorChar)
            If valid Then valid = Not Me.txtSolutionName.Text.StartsWith(IO.Path.AltDirectorySeparatorChar)
            If valid Then valid = Not Me.txtSolutionName.Text.Contains(IO.Path.DirectorySeparatorChar & IO.Path.DirectorySeparatorChar)
            If valid Then valid = Not Me.txtSolutionName.Text.Contains(IO.Path.AltDirectorySeparatorChar & IO.Path.AltDirectorySeparatorChar)
            ' For a rooted path like C:\Work\S\S, index 2 is a separator rather than a colon, so
            ' valid stays True. A non-rooted path passes only when indexes 2 and 3 are both
            ' separators.
            If valid Then
                Dim solutionPath As String
                solutionPath = Me.GetSolutionPath(stripNames)
                If IO.Path.IsPathRooted(solutionPath) Then
                    If solutionPath.Substring(2, 1) = IO.Path.VolumeSeparatorChar Then
                        valid = (Not solutionPath.Substring(3, 1) = IO.Path.DirectorySeparatorChar)
                    End If
                Else
                    If solutionPath.Substring(2, 1) = IO.Path.DirectorySeparatorChar Then
                        valid = solutionPath.Substring(3, 1) = IO.Path.DirectorySeparatorChar
                    Else
                        valid = False
                    End If
                End If
            End If
            ' The project path gets the same position checks. When index 2 is not the expected
            ' character, Exit Try returns valid as it stands.
            If valid Then
                Dim projectPath As String
                projectPath = Me.GetProjectPath(stripNames)
                If IO.Path.IsPathRooted(projectPath) Then
                    If projectPath.Substring(2, 1) = IO.Path.VolumeSeparatorChar Then
                        valid = (Not projectPath.Substring(3, 1) = IO.Path.DirectorySeparatorChar)
                    Else
                        Exit Try
                    End If
                Else
                    If projectPath.Substring(2, 1) = IO.Path.DirectorySeparatorChar Then
                        valid = projectPath.Substring(3, 1) = IO.Path.DirectorySeparatorChar
                    Else
                        Exit Try
                    End If
                End If
            Else
                valid = False
                Exit Try
            End If
        Catch ex As Exception
            valid = False
        End Try
        Return valid
    End Function

    ''' <summary>
    ''' Produces an empty string when the solution name is empty. Otherwise the path is the
    ''' location, then the solution name as a folder, then the solution name as the file name plus
    ''' the solution extension, with alternate separators turned into the primary one.
    ''' </summary>
    Private Function GetSolutionPath(Optional ByVal stripSolutionName As Boolean = False) As String

        Dim locationFolder As String
        Dim solutionName As String

        Dim solutionPath As String

        solutionPath = ""
        solutionName = Me.txtSolutionName.Text

        If solutionName.Length > 0 Then

            'If the location and name need to be sanitised, eg the name includes path chars then do it here
            If stripSolutionName Then solutionName = StripIllegalFileNameCharacters(solutionName)

            locationFolder = QualifyPath(Me.cboLocation.Text)
            solutionPath = locationFolder & QualifyPath(solutionName)

            solutionPath = solutionPath & UnQualifyPath(solutionName) & Framework.Product.SolutionFileExtension
            solutionPath = solutionPath.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)

        End If

        Return solutionPath

    End Function

    ''' <summary>
    ''' Needs both names, otherwise it returns an empty string. The project sits in the
    ''' solution-name folder, with an extra project-name folder when the checkbox is checked.
    ''' Stripping cleans both names, so the folder part matches what GetSolutionPath builds.
    ''' </summary>
    Private Function GetProjectPath(Optional ByVal stripProjectName As Boolean = False) As String
        Dim solutionName As String
        Dim projectName As String
        Dim projectPath As String
        Dim locationFolder As String

        projectPath = ""
        projectName = Me.txtName.Text
        solutionName = Me.txtSolutionName.Text

        If solutionName.Length > 0 AndAlso projectName.Length > 0 Then
            'If the location and name need to be sanitised, eg the name includes path chars then do it here
            If stripProjectName Then solutionName = StripIllegalFileNameCharacters(solutionName)
            If stripProjectName Then projectName = StripIllegalFileNameCharacters(projectName)

            locationFolder = QualifyPath(Me.cboLocation.Text)
            projectPath = locationFolder & QualifyPath(solutionName)
            If Me.chkCreateSolutionDirectory.Checked Then projectPath &= QualifyPath(projectName)
            projectPath = projectPath & UnQualifyPath(projectName) & Framework.Product.ProjectFileExtension
            projectPath = projectPath.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
        End If

        Return projectPath

    End Function

End Class
End Namespace
