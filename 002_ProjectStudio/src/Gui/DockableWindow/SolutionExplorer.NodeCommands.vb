' Handles the commands behind the solution explorer tree. It refreshes node captions and icons,
' walks from any node up to its project and to the nearest matching directory on disk, and bolds
' the startup project and startup object. It also feeds the property grid and adds, creates,
' includes and excludes files and folders. Each node carries its model object in Properties, and
' NodeType decides whether that is cast to Project, Folder or File. Most public methods have a
' parameterless overload that acts on the tree's selected node. Commands that change membership
' end with ValidateStartupObject followed by SetStartupProjectAndObjects, so the bold fonts follow
' the current startup choices.
Imports System.IO
Imports System.IO.Path
Imports System.Environment
Imports System.Globalization
Imports System.ComponentModel
Imports System.Windows.Forms.Form
Imports System.Security
Imports Microsoft.VisualBasic.Strings
Imports TD.SandDock
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Framework.Manager
Imports ProjectStudio.Framework.Functions
Imports ProjectStudio.Framework.Functions.Windows
Imports ProjectStudio.Framework.Environment
Imports ProjectStudio.Framework.Settings
Imports ProjectStudio.My.Resources
Imports File = ProjectStudio.Collections.File

Namespace Gui.DockableWindow
Partial Public Class SolutionExplorer
    Inherits UserControl

#Region " Methods "

    ''' <summary>
    ''' Rebuilds a node's caption from its model object: the solution summary, the project name, the
    ''' folder name or the file name. File nodes also get their icon again from the file path
    ''' through the image manager, with the same index used when the node is selected. Other node
    ''' types keep their text.
    ''' </summary>
    Public Sub RefreshNode(ByVal node As SolutionExplorerTreeNode)
        If node Is Nothing Then
            Throw New ArgumentNullException("node")
        End If

        Select Case node.NodeType
            Case SolutionExplorerTreeNode.NodeTypes.Solution
                node.Text = Me.GetSolutionNodeSummary
            Case SolutionExplorerTreeNode.NodeTypes.Project
                Dim Project As Project = CType(node.Properties, Project)
                node.Text = Project.Properties.Name
            Case SolutionExplorerTreeNode.NodeTypes.Folder
                Dim folder As Folder = CType(node.Properties, Folder)
                node.Text = folder.FolderName
            Case SolutionExplorerTreeNode.NodeTypes.File
                Dim projectFile As File = CType(node.Properties, File)
                node.Text = projectFile.Name
                node.ImageIndex = _imageManager.Add(projectFile.FilePath)
                node.SelectedImageIndex = node.ImageIndex
        End Select

        ' This refreshes the grid from the tree's selected node, not necessarily from the node
        ' passed in, and does not activate the Properties window.
        Me.SetPropertyGridFromNode(False)

        tvwSolutionExplorer.Select()
    End Sub

    ''' <summary>
    ''' The count picks the noun, so with a solution named "Demo" one project gives "Solution 'Demo'
    ''' (1 Project)", while three or zero projects give "Solution 'Demo' (3 Projects)" or "(0
    ''' Projects)".
    ''' </summary>
    Public ReadOnly Property GetSolutionNodeSummary() As String
        Get
            Return String.Format(CultureInfo.CurrentCulture, "Solution '{0}' ({1} {2})", Manager.Solution.Properties.Name, Manager.Solution.Projects.Count, IIf(Manager.Solution.Projects.Count = 1, "Project", "Projects"))
        End Get
    End Property

    ''' <summary>
    ''' Searches only the direct children of the first root node and matches with Equals on the
    ''' node's Project. When ShowSolution is False it returns Nothing without searching.
    ''' </summary>
    Function GetProjectNodeFromProject(ByVal project As Project) As SolutionExplorerTreeNode
        If Manager.Solution.ShowSolution Then
            For Each ProjectNode As SolutionExplorerTreeNode In tvwSolutionExplorer.Nodes(0).Nodes
                If ProjectNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Project Then
                    Dim nodeProject As Project = CType(ProjectNode.Properties, Project)
                    If nodeProject IsNot Nothing AndAlso nodeProject.Equals(project) Then
                        Return ProjectNode
                    End If
                End If
            Next
        End If

        Return Nothing
    End Function

    Function GetProjectNodeFromNode() As SolutionExplorerTreeNode
        Return GetProjectNodeFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Function

    ''' <summary>
    ''' Climbs parent by parent until it reaches a Project node and returns that node. A null start
    ''' returns Nothing, and so does reaching the Solution node first, as it does when started on
    ''' the solution node itself.
    ''' </summary>
    Function GetProjectNodeFromNode(ByVal node As SolutionExplorerTreeNode) As SolutionExplorerTreeNode
        If node IsNot Nothing Then
            Do While Not (node.NodeType = SolutionExplorerTreeNode.NodeTypes.Project)
                If (node.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution) Then Return Nothing
                node = CType(node.Parent, SolutionExplorerTreeNode)
            Loop

            Return node
        End If

        Return Nothing
    End Function

    Function GetProjectFromNode() As Project
        Return GetProjectFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Function

    ''' <summary>
    ''' Uses the same upward walk as GetProjectNodeFromNode but returns the Project model held by
    ''' the project node instead of the node.
    ''' </summary>
    Function GetProjectFromNode(ByVal node As SolutionExplorerTreeNode) As Project
        If node IsNot Nothing Then
            Do While Not (node.NodeType = SolutionExplorerTreeNode.NodeTypes.Project)
                If (node.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution) Then Return Nothing
                node = CType(node.Parent, SolutionExplorerTreeNode)
            Loop

            Return CType(node.Properties, Project)
        End If

        Return Nothing
    End Function

    Function GetProjectPathFromNode() As String
        Return GetProjectPathFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Function

    ''' <summary>
    ''' Maps a node to a directory inside its project's folder, so that a file node yields the
    ''' directory that holds it.
    ''' </summary>
    Function GetProjectPathFromNode(ByVal node As SolutionExplorerTreeNode) As String
        If node Is Nothing Then Return Nothing

        Dim Project As Project = GetProjectFromNode(node)
        If Project IsNot Nothing Then
            Dim projectFolder As String = Project.Properties.Folder
            Dim subPath As String
            ' FullPath is split on the tree's path separator, the default backslash.
            ' Segment 0 is the solution
            ' node and segment 1 the project node, so the walk starts at 2. This relies on the
            ' solution node being the root.
            Dim pathSegments As String() = Split(node.FullPath, "\")
            Dim segment As Integer

            subPath = ""
            ' Only paths deeper than solution and project contribute. A project node, with two
            ' segments, yields the project folder itself.
            If pathSegments.Length > 2 Then
                For segment = 2 To pathSegments.Length - 1
                    ' A segment is kept only if a directory of that name exists under the path
                    ' built so far, so a trailing file name is dropped. For example, with FullPath
                    ' "Sol\Proj\Src\Main.vb" and an existing Src directory, subPath becomes "Src\"
                    ' and the result is the project folder combined with "Src\". No separator is
                    ' inserted before the first segment, so the check only matches when Folder
                    ' already ends with one.
                    If Directory.Exists(projectFolder + subPath + pathSegments.GetValue(segment)) Then
                        subPath += pathSegments.GetValue(segment) + Path.DirectorySeparatorChar
                    End If
                Next
            End If

            Return Path.Combine(projectFolder, subPath)
        End If

        Return Nothing
    End Function

    Sub SetStartupProjectAndObjects()
        ' Update batching keeps the tree from repainting once per font change during the recursive
        ' walk.
        tvwSolutionExplorer.BeginUpdate()
        ' Resets the tree's base font to regular; the recursive walk then reads this font as the
        ' base for every node font.
        tvwSolutionExplorer.Font = New Font(tvwSolutionExplorer.Font, FontStyle.Regular)

        Dim node As SolutionExplorerTreeNode
        For Each node In tvwSolutionExplorer.Nodes
            SetStartupProjectAndObjects(node)
        Next

        tvwSolutionExplorer.EndUpdate()

        ' The toolbars are refreshed after the fonts change, once the walk has finished.
        ToolBars.Refresh()
    End Sub

    ''' <summary>
    ''' Visits every descendant of the given node. Each project and file node first gets a fresh
    ''' regular font and is then bolded if it is the startup choice. Solution and folder nodes keep
    ''' whatever font they have.
    ''' </summary>
    Private Sub SetStartupProjectAndObjects(ByVal node As SolutionExplorerTreeNode)
        Dim defaultFont As Font = tvwSolutionExplorer.Font

        If node IsNot Nothing Then
            For Each child As SolutionExplorerTreeNode In node.Nodes
                If child.NodeType = SolutionExplorerTreeNode.NodeTypes.Project Then
                    child.NodeFont = New Font(defaultFont, FontStyle.Regular)
                    Dim Project As Project = CType(child.Properties, Project)
                    If Project IsNot Nothing AndAlso Project.Loaded Then
                        ' A project is bold only when it is loaded and equals the solution's
                        ' StartupProjectRef.
                        If Project.Equals(Manager.Solution.Properties.StartupProjectRef) Then
                            child.NodeFont = New Font(defaultFont, FontStyle.Bold)
                        End If
                    End If
                ElseIf child.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
                    child.NodeFont = New Font(defaultFont, FontStyle.Regular)
                    Dim projectFile As File = CType(child.Properties, File)
                    ' A file is bold only when it belongs to a project whose StartupObject is set
                    ' and equal to this file.
                    If projectFile.Project IsNot Nothing AndAlso projectFile.Project.Properties.StartupObject IsNot Nothing Then
                        If projectFile.Project.Properties.StartupObject.Equals(projectFile) Then
                            child.NodeFont = New Font(defaultFont, FontStyle.Bold)
                        End If
                    End If
                End If
                ' Recursing from every child, not only folders, is what reaches files nested
                ' inside folders and projects.
                SetStartupProjectAndObjects(child)
            Next
        End If
    End Sub

    Sub SetSolutionExplorerWindowTitle()
        Dim Title As String = "Solution Explorer"

        ' The tab always shows the plain title; only the window caption gains the suffix.
        ParentDockControl.TabText = Title

        Dim Project As Project = GetProjectFromNode()
        If Project IsNot Nothing Then
            ' The suffix comes from the selected node's project, for example "Solution Explorer -
            ' Demo". With no selection, or with the solution node selected, the caption stays
            ' plain.
            Title += " - " & Project.Properties.Name
        End If

        ParentDockControl.Text = Title
    End Sub

    Sub OpenFileFromNode()
        OpenFileFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Sub

    ''' <summary>
    ''' Acts only on file nodes and ignores every other node type.
    ''' </summary>
    Sub OpenFileFromNode(ByVal node As SolutionExplorerTreeNode)
        If node Is Nothing Then
            Throw New ArgumentNullException("node")
        End If

        If node.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
            Dim projectFile As File = CType(node.Properties, File)

            ' VB's Or evaluates both tests. A file that is gone from disk still opens if it is
            ' already held as a tabbed document.
            If projectFile.Exists Or TabbedDocuments.Exists(projectFile) Then
                ' Only files with Standard status get their icon refreshed from disk before
                ' opening.
                If projectFile.Status = File.StatusType.Standard Then
                    node.ImageIndex = _imageManager.Add(projectFile.FilePath)
                    node.SelectedImageIndex = node.ImageIndex
                End If
                OpenFile(projectFile)
            Else
                ' A file that is neither on disk nor already open gets the missing-file icon and a
                ' warning, and is not opened.
                node.ImageIndex = _imageManager.Icon(Images.MissingFileTag)
                node.SelectedImageIndex = node.ImageIndex

                MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "Item '{0}' does not exist in the project directory.  It may have been moved, renamed or deleted.", projectFile.Name), "Open File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects and expands the node whose file path matches. Nothing happens for a null file or an
    ''' unmatched path.
    ''' </summary>
    Sub SetNodeFromFile(ByVal file As File)
        If file IsNot Nothing Then
            Dim fileNode As SolutionExplorerTreeNode = FindExistingFileNode(file.FilePath)
            If fileNode IsNot Nothing Then
                tvwSolutionExplorer.SelectedNode = fileNode
                fileNode.Expand()
            End If
        End If
    End Sub

    Sub SetPropertyGridFromNode(ByVal activate As Boolean)
        SetPropertyGridFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode), activate)
    End Sub

    ''' <summary>
    ''' Shows the node's model in the Properties window. Nothing is shown when the node is null or
    ''' that window does not exist.
    ''' </summary>
    Sub SetPropertyGridFromNode(ByVal node As SolutionExplorerTreeNode, ByVal activate As Boolean)
        If node IsNot Nothing Then
            Dim PropertyWindow As Properties = DockableWindows.Properties
            If PropertyWindow IsNot Nothing Then
                Dim Item As Object = Nothing

                Select Case node.NodeType
                    Case SolutionExplorerTreeNode.NodeTypes.Project
                        Dim Project As Project = CType(node.Properties, Project)
                        ' An unloaded project has no usable properties, so the grid gets a
                        ' ProjectNotLoaded object built from its name and project path instead.
                        If Project.Loaded Then
                            Item = Project.Properties
                        Else
                            Dim ProjectNotLoaded As New ProjectNotLoaded(Project.Properties.Name, Project.Properties.ProjectPath)
                            Item = ProjectNotLoaded
                        End If
                    Case SolutionExplorerTreeNode.NodeTypes.Folder
                        Item = CType(node.Properties, Folder)
                    Case Else
                        Item = node.Properties
                End Select
                PropertyWindow.PropertyGrid.SelectedObject = Item
                ' The grid stays read-only while a build is running.
                PropertyWindow.PropertyGrid.Enabled = Not CompileAndDebug.IsBuilding

                If activate Then DockableWindows.Activate(DockableWindows.BuiltInWindows.Properties)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a file into the selected node's project directory and adds it to the tree. It returns
    ''' True both after adding and when the user answers No to replacing or to retrying a failed
    ''' copy, which skips the file. It returns False on Cancel or when the node cannot be added.
    ''' </summary>
    Function AddExistingItemAsFileNode(ByVal sourcePath As String) As Boolean
        Dim destinationPath As String = Path.Combine(GetProjectPathFromNode(), Path.GetFileName(sourcePath))
        Dim overwriteFile As Boolean
        Dim fileNode As SolutionExplorerTreeNode

        ' When source and destination are the same path, ignoring case, no copy is made and
        ' overwriteFile stays False, so the file is only registered and added.
        If Not destinationPath.Equals(sourcePath, StringComparison.CurrentCultureIgnoreCase) Then
            If Global.System.IO.File.Exists(destinationPath) Then
                Dim result As DialogResult = MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "A file with the name '{0}' already exists.  Do you want to replace it?", Path.GetFileName(destinationPath)), "Destination File Exists", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Exclamation)
                Select Case result
                    Case DialogResult.Yes
                        overwriteFile = True
                    Case DialogResult.No
                        Return True
                    Case DialogResult.Cancel
                        Return False
                End Select
            Else
                ' A destination that does not exist yet is copied without asking.
                overwriteFile = True
            End If
        End If

        ' Retries the copy while the user answers Yes. No leaves the file unadded but returns
        ' True, and Cancel returns False.
        Do While overwriteFile
            If Not CopyFile(sourcePath, destinationPath) Then
                Select Case MessageBox.Show("Unable to replace existing file.  Do you want to retry?", "Copy Failed", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Error)
                    Case DialogResult.Cancel
                        Return False
                    Case DialogResult.Yes
                    Case DialogResult.No
                        Return True
                    Case Else
                        Exit Do
                End Select
            Else
                Exit Do
            End If
        Loop

        ' The wait cursor is reset to Default on every later return, including the failure branch.
        ProjectStudio.Framework.Environment.Cursor = Cursors.WaitCursor

        ' Reuses a File already registered for the destination path. Otherwise it creates a new
        ' one with that path. Either way the file is bound to the selected node's project.
        Dim projectFile As File = Files(destinationPath)
        If projectFile Is Nothing Then
            projectFile = New File
            projectFile.FilePath = destinationPath
        End If
        projectFile.Project = GetProjectFromNode()

        ' A file that already has a node is promoted from Available to Standard and updated in
        ' place. That case covers a file shown while all files are displayed. Otherwise a new file
        ' node is added under the selected node.
        fileNode = FindExistingFileNode(projectFile.FilePath)
        If fileNode Is Nothing Then
            If Not AddFileNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode), projectFile) Then
                MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "Unable to add existing file '{0}' to your project as a system error has occured.", projectFile.Name), "Add Existing File", MessageBoxButtons.OK)
                ProjectStudio.Framework.Environment.Cursor = Cursors.Default

                Return False
            End If
        Else
            If projectFile.Status = File.StatusType.Available Then projectFile.Status = File.StatusType.Standard

            UpdateFileNode(fileNode, projectFile)
        End If

        ' When existing files are to be opened, a file with a known language opens in an editor.
        ' Any other file is only registered in Files, and not twice for the same Guid.
        If OpenExistingFiles Then
            If projectFile.Language IsNot Nothing Then
                OpenFile(projectFile)
            ElseIf Not Files.Contains(projectFile.Guid) Then
                Files.Add(projectFile)
            End If
        End If

        ' The node is looked up again because AddFileNode may just have created it, and it is then
        ' selected.
        fileNode = FindExistingFileNode(projectFile.FilePath)
        If fileNode IsNot Nothing Then
            tvwSolutionExplorer.SelectedNode = fileNode
        End If

        ' Validation runs before the font refresh so that the bolding reflects the updated startup
        ' object.
        ValidateStartupObject()
        SetStartupProjectAndObjects()

        ProjectStudio.Framework.Environment.Cursor = Cursors.Default

        Return True
    End Function

    Sub CreateFolderNode()
        CreateFolderNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Sub

    ''' <summary>
    ''' Creates a directory and a matching folder node under the given node, then starts label
    ''' editing so the user can rename it.
    ''' </summary>
    Sub CreateFolderNode(ByVal node As SolutionExplorerTreeNode)
        If node IsNot Nothing Then
            Dim Project As Project = GetProjectFromNode(node)
            Dim basePath As String = Path.Combine(GetProjectPathFromNode(node), "NewFolder")
            Dim Index As Integer = 1
            Dim FolderPath As String

            ' Picks the first unused number, so if NewFolder1 and NewFolder2 already exist on disk
            ' the new folder is NewFolder3.
            While Directory.Exists(String.Format(CultureInfo.CurrentCulture, "{0}{1}", basePath, Index))
                Index += 1
            End While

            FolderPath = String.Format(CultureInfo.CurrentCulture, "{0}{1}", basePath, Index)
            If Not Directory.Exists(FolderPath) Then Directory.CreateDirectory(FolderPath)

            Dim folderNode As New SolutionExplorerTreeNode
            folderNode.Text = String.Format(CultureInfo.CurrentCulture, "NewFolder{0}", Index)
            folderNode.ImageIndex = _imageManager.Icon(Images.FolderClosedTag)
            folderNode.SelectedImageIndex = folderNode.ImageIndex
            folderNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder
            node.Nodes.Add(folderNode)
            node.Expand()

            ' The Folder model is built from the node before Properties links the node back to it.
            ' It is added to the project's folder list, and the project is marked unsaved.
            Dim Folder As New Folder(folderNode)
            Folder.Project = Project
            Project.Folders.Add(Folder)
            folderNode.Properties = Folder

            Project.Saved = False

            folderNode.NodeFont = New Font(tvwSolutionExplorer.Font, FontStyle.Regular)

            tvwSolutionExplorer.SelectedNode = folderNode
            folderNode.BeginEdit()
        End If
    End Sub

    Sub IncludeNode()
        IncludeNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
    End Sub

    ''' <summary>
    ''' Only folder and file nodes are included. For any node type, the startup object is validated
    ''' afterwards and the fonts are refreshed.
    ''' </summary>
    Sub IncludeNode(ByVal node As SolutionExplorerTreeNode)
        tvwSolutionExplorer.BeginUpdate()
        Select Case node.NodeType
            Case SolutionExplorerTreeNode.NodeTypes.Folder
                IncludeFolderNode(node)
            Case SolutionExplorerTreeNode.NodeTypes.File
                IncludeFileNode(node)
        End Select
        tvwSolutionExplorer.EndUpdate()

        ValidateStartupObject()
        SetStartupProjectAndObjects()
    End Sub

    ''' <summary>
    ''' Inclusion of a file is delegated entirely to UpdateFileNode, using the node's File model.
    ''' </summary>
    Sub IncludeFileNode(ByVal node As SolutionExplorerTreeNode)
        Dim projectFile As File = CType(node.Properties, File)
        UpdateFileNode(node, projectFile)
    End Sub

    ''' <summary>
    ''' Includes children depth first. The folder itself is then set to Standard through
    ''' UpdateFolderNode, using its project node and its path relative to the project. A node
    ''' without a Folder model has its children included and nothing more.
    ''' </summary>
    Sub IncludeFolderNode(ByVal node As SolutionExplorerTreeNode)
        For Each childNode As SolutionExplorerTreeNode In node.Nodes
            Select Case childNode.NodeType
                Case SolutionExplorerTreeNode.NodeTypes.Folder
                    IncludeFolderNode(childNode)
                Case SolutionExplorerTreeNode.NodeTypes.File
                    IncludeFileNode(childNode)
            End Select
        Next

        Dim Folder As Folder = CType(node.Properties, Folder)
        If Folder Is Nothing Then Return

        Dim ProjectNode As SolutionExplorerTreeNode = GetProjectNodeFromNode(node)
        UpdateFolderNode(ProjectNode, Folder.RelativePath, SolutionExplorerStatusTypes.Standard)
    End Sub

    Sub ExcludeNode(ByVal deleteItems As Boolean)
        ExcludeNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode), deleteItems)
    End Sub

    ''' <summary>
    ''' Asks for confirmation before excluding or deleting a project, folder or file. For projects
    ''' the verb "Exclude" becomes "Remove", and here deleteItems only changes the wording. The
    ''' dialogs default to the No or Cancel button.
    ''' </summary>
    Sub ExcludeNode(ByVal node As SolutionExplorerTreeNode, ByVal deleteItems As Boolean)
        Dim Message As String = Nothing
        Dim Action As String = CStr(IIf(deleteItems, "Delete", "Exclude"))

        Select Case node.NodeType
            Case SolutionExplorerTreeNode.NodeTypes.Project
                Dim Project As Project = CType(node.Properties, Project)

                If Action = "Exclude" Then Action = "Remove"

                Message = String.Format(CultureInfo.CurrentCulture, "Are you sure you want to {0} project '{1}' from this solution?", Action.ToLower(CultureInfo.CurrentCulture), Project.Properties.Name)
                Dim result As DialogResult = MessageBox.Show(Message, String.Format(CultureInfo.CurrentCulture, "{0} Project?", Action), MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.Yes Then
                    ' The node is removed only after the solution has accepted the removal. If it
                    ' refuses, the method returns before the startup revalidation.
                    If Not Manager.Solution.Projects.Remove(Project) Then
                        Exit Sub
                    End If

                    node.Remove()

                    ' Refreshing the root node updates the project count in the solution summary.
                    RefreshNode(CType(tvwSolutionExplorer.Nodes(0), SolutionExplorerTreeNode))
                End If
            Case SolutionExplorerTreeNode.NodeTypes.Folder
                Message = String.Format(CultureInfo.CurrentCulture, "Are you sure you want to {0} folder '{1}' and it's contents from this project?", Action.ToLower(CultureInfo.CurrentCulture), node.Text)
                If deleteItems Then
                    ' Delete requests get an extra warning line after two line breaks.
                    Message += CarriageReturn(2) & "Warning: this folder and it's contents will be permanently removed."
                End If
                Dim result As DialogResult = MessageBox.Show(Message, String.Format(CultureInfo.CurrentCulture, "{0} Folder?", Action), MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.OK Then
                    ExcludeFolderNode(node, deleteItems)
                End If
            Case SolutionExplorerTreeNode.NodeTypes.File
                Message = String.Format(CultureInfo.CurrentCulture, "Are you sure you want to {0} file '{1}' from this project?", Action.ToLower(CultureInfo.CurrentCulture), node.Text)
                If deleteItems Then
                    Message += CarriageReturn(2) & "Warning: this file will be permanently removed."
                End If
                Dim result As DialogResult = MessageBox.Show(Message, String.Format(CultureInfo.CurrentCulture, "{0} File", Action), MessageBoxButtons.OKCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                If result = DialogResult.OK Then
                    ExcludeFileNode(node, deleteItems)
                End If
        End Select

        ' These calls run even when the user declines, so they only restate the current startup
        ' choices.
        ValidateStartupObject()
        SetStartupProjectAndObjects()
    End Sub

    Sub ExcludeFolderNode(ByVal node As SolutionExplorerTreeNode, ByVal deleteItems As Boolean)
        ' Children are handled before the folder itself. The first file that cannot be excluded
        ' stops the whole walk, and the folder and its remaining children stay in place.
        ' The walk goes over a copy, since each exclusion removes its child node.
        For Each childNode As SolutionExplorerTreeNode In node.Nodes.Cast(Of SolutionExplorerTreeNode).ToList()
            ' A nested folder that stops early does not stop this loop, because the recursive call
            ' returns nothing to test.
            Select Case childNode.NodeType
                Case SolutionExplorerTreeNode.NodeTypes.Folder
                    ExcludeFolderNode(childNode, deleteItems)
                Case SolutionExplorerTreeNode.NodeTypes.File
                    If Not ExcludeFileNode(childNode, deleteItems) Then Return
            End Select
        Next

        Dim removeFolder As Boolean = False

        Dim Folder As Folder = CType(node.Properties, Folder)
        ' A node without a Folder model has its children processed and nothing more.
        If Folder Is Nothing Then Exit Sub

        ' Deleting removes the directory and everything under it. If that throws, an error is
        ' shown and the folder node and model stay in place.
        If deleteItems Then
            Try
                If Directory.Exists(Folder.FolderPath) Then
                    Directory.Delete(Folder.FolderPath, True)
                End If
                removeFolder = True
            Catch ex As Exception
                MessageBox.Show("[SolutionExplorer:ExcludeFolderNode] Delete Folder Error " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        End If

        ' When all files are shown and the folder is only excluded, it stays in the tree as
        ' Available, with the open or closed greyed icon chosen by its expanded state.
        If Not deleteItems And Folder.Project.ShowAllFiles Then
            Folder.Status = SolutionExplorerStatusTypes.Available

            node.ImageIndex = _imageManager.Icon(Images.FolderClosedAvailableTag)
            If node.IsExpanded Then
                node.ImageIndex = _imageManager.Icon(Images.FolderOpenAvailableTag)
            End If
            node.SelectedImageIndex = node.ImageIndex
        Else
            removeFolder = True
        End If

        ' Otherwise the folder is dropped from its project's folder list and its node is removed
        ' from the tree.
        If removeFolder Then
            Dim Project As Project = Folder.Project

            Project.Folders.Remove(Folder)

            node.Remove()
        End If

        ValidateStartupObject()
        SetStartupProjectAndObjects()
    End Sub

#End Region

End Class
End Namespace
