Imports ProjectStudio.Gui
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.Docking
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports System.IO
Imports System.Globalization
Imports TD.SandBar
Imports TD.SandDock
Imports ASOPath = ProjectStudio.ApplicationStateOptions.Path
Imports File = ProjectStudio.Collections.File
Imports System.Windows.Forms

Namespace Gui.DockableWindow
Partial Public Class SolutionExplorer
    Inherits System.Windows.Forms.UserControl


#Region " Methods "

    ''' <summary>
    ''' Returns False when the node holds no File, the save prompt is cancelled, or the delete
    ''' fails. In those cases the project and the tree are left as they were.
    ''' </summary>
    Public Function ExcludeFileNode(ByVal node As SolutionExplorerTreeNode, ByVal deleteItems As Boolean) As Boolean
        If node Is Nothing Then Throw New ArgumentNullException("node")

        Dim removeFromProject As Boolean = False
        Dim file As File = node.Properties
        If file Is Nothing Then Return False

        'close the current file if open
        Dim d As DockControl = TabbedDocuments.Item(file)
        If d IsNot Nothing Then
            If deleteItems = False Then
                'check if the file has changed
                If Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.Selected, d) = False Then Return False
                'close currently opened file
                TabbedDocuments.CloseSelected(d)
            Else
                'Delete and close the file if open
                d.Dispose()
            End If
        End If

        'check if this is being called as part of a delete files
        If deleteItems = True Then
            Try
                'Delete file if it exists
                If System.IO.File.Exists(file.FilePath) Then System.IO.File.Delete(file.FilePath)
                ' Set even when the file was not on disk, so a delete always removes the entry
                ' from the project and the tree.
                removeFromProject = True
            Catch ex As Exception
                MessageBox.Show("[SolutionExplorer:ExcludeFileNode] Delete File Error " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
        End If

        ' With ShowAllFiles the node stays and is shown as an Available, non-member file. A delete
        ' still removes it because removeFromProject is already True.
        If file.Project.ShowAllFiles = True Then
            file.Status = File.StatusType.Available
            node.ImageIndex = _imageManager.Icon(My.Resources.Images.FileAvailableTag)
            node.SelectedImageIndex = node.ImageIndex
        Else
            removeFromProject = True
        End If
        If removeFromProject = True Then
            'Does the xml trigger a project change
            Manager.Files.Remove(file)
            node.Remove()
        End If

        ' Runs after every successful exclude, including when the node stays visible.
        ValidateStartupObject()
        SetStartupProjectAndObjects()

        Return True
    End Function

    ''' <summary>
    ''' totalNodes is an accumulator the caller must initialise. Only Standard file nodes are
    ''' counted, never folders, at any depth.
    ''' </summary>
    Public Sub CountStandardSubNodes(ByVal node As SolutionExplorerTreeNode, ByRef totalNodes As Integer)
        Dim subNode As SolutionExplorerTreeNode
        Dim file As File
        For Each subNode In node.Nodes
            If subNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder Then
                CountStandardSubNodes(subNode, totalNodes)
            End If
            If subNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
                file = subNode.Properties
                If file.Status = File.StatusType.Standard Then totalNodes += 1
            End If
        Next
    End Sub

    Private Sub ExpandTree(ByVal node As SolutionExplorerTreeNode)
        Dim subNode As SolutionExplorerTreeNode
        For Each subNode In node.Nodes
            If subNode.Nodes.Count > 0 Then ExpandTree(subNode)
            subNode.Expand()
        Next
        node.Expand()
    End Sub

    ''' <summary>
    ''' Passing False also collapses every descendant.
    ''' </summary>
    Private Sub CollapseTree(ByVal node As SolutionExplorerTreeNode)
        node.Collapse(False)
    End Sub

#End Region

#Region " Helper Methods "

    ''' <summary>
    ''' Add a FileNode to SolutionExplorer
    ''' </summary>
    ''' <remarks>
    ''' After this method has complete the SE node will be created but the 
    ''' project will not have fired any changes
    ''' </remarks>
    Private Function AddFileNode(ByVal projectNode As SolutionExplorerTreeNode, ByVal file As File) As Boolean
        'find the Project
        While projectNode.NodeType <> SolutionExplorerTreeNode.NodeTypes.Project
            projectNode = projectNode.Parent
        End While

        'set the parent node
        Dim parent As SolutionExplorerTreeNode = projectNode

        'Create any required folder nodes
        Dim filePath As String = file.RelativePath
        ' Only relative paths with a separator after the first character get folder nodes.
        ' Example: "Forms\Main.vb" goes under a "Forms" folder node. "Main.vb" and rooted paths go
        ' straight under the project.
        If filePath.IndexOf(Path.DirectorySeparatorChar) > 0 And Path.IsPathRooted(filePath) = False Then
            parent = AddFolderNode(parent, Path.GetDirectoryName(filePath), file.Status)
        End If

        'new node for the file
        Dim fileNode As New SolutionExplorerTreeNode
        fileNode.Text = Path.GetFileName(filePath)
        fileNode.Properties = file
        fileNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File

        'add the file to the project
        file.Project.Saved = False
        ' A file absent from disk is always shown as Missing, whatever status it came with.
        If Not file.Exists Then file.Status = File.StatusType.Missing
        Select Case file.Status
            Case File.StatusType.Available
                fileNode.ImageIndex = _imageManager.Icon(My.Resources.Images.FileAvailableTag)
            Case File.StatusType.Standard
                ' Standard files get their own file icon. A status other than the three listed
                ' leaves ImageIndex at its default.
                fileNode.ImageIndex = _imageManager.Add(file.FilePath)
            Case File.StatusType.Missing
                fileNode.ImageIndex = _imageManager.Icon(My.Resources.Images.MissingFileTag)
        End Select
        fileNode.SelectedImageIndex = fileNode.ImageIndex

        'Add the file to the Manger.Files
        Manager.Files.Add(file)

        'add the child node to the parent node
        parent.Nodes.Add(fileNode)

        Return True
    End Function

    Private Function AddFolderNode(ByVal projectNode As SolutionExplorerTreeNode, ByVal folderPath As String, ByVal status As SolutionExplorerStatusTypes) As SolutionExplorerTreeNode
        Return AddFolderNode(projectNode, folderPath, status, False)
    End Function

    ''' <summary>
    ''' projectNode.Properties must be a Project. Each path segment reuses the first child whose
    ''' text matches, ignoring case, or creates a Folder node and object. Example: "Forms\Dialogs"
    ''' yields two nested nodes and returns the Dialogs node.
    ''' </summary>
    Private Function AddFolderNode(ByVal projectNode As SolutionExplorerTreeNode, ByVal folderPath As String, ByVal status As SolutionExplorerStatusTypes, ByVal forceRefresh As Boolean) As SolutionExplorerTreeNode
        'if the node isn't a project we should really be looping throu sub folders
        Dim parent As SolutionExplorerTreeNode = projectNode
        Dim project As Project = projectNode.Properties

        Dim rootPath As String = String.Empty
        Dim folders() As String = folderPath.Split(System.IO.Path.DirectorySeparatorChar)
        For Each folder As String In folders
            'check if a node with this name already exists
            Dim addNode As Boolean = True
            Dim checkNode As SolutionExplorerTreeNode = parent.FirstNode
            Do While checkNode IsNot Nothing
                If checkNode.Text.Equals(folder, StringComparison.CurrentCultureIgnoreCase) Then
                    parent = checkNode
                    addNode = False
                    Exit Do
                End If
                checkNode = checkNode.NextNode
            Loop

            rootPath = Path.Combine(rootPath, folder)
            'if folder node doesn't exist need to create it
            If addNode Then
                'Add folder node to solution explorer
                Dim plainNode As New SolutionExplorerTreeNode
                plainNode.Text = folder
                plainNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder
                Select Case status
                    Case SolutionExplorerStatusTypes.Available
                        plainNode.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedAvailableTag)
                    Case SolutionExplorerStatusTypes.Standard
                        plainNode.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedTag)
                End Select
                plainNode.SelectedImageIndex = plainNode.ImageIndex
                parent.Nodes.Add(plainNode)

                'Add fodler to project
                Dim fileFolder As New Folder(plainNode)
                fileFolder.Project = project
                fileFolder.Status = status
                project.Saved = False
                project.Folders.Add(fileFolder)
                plainNode.Properties = fileFolder

                parent = plainNode
            End If

            ' forceRefresh restamps every folder along the path, existing ones included. Each must
            ' hold a Folder in Properties.
            If forceRefresh = True Then
                Dim fileFolder As Folder = parent.Properties
                fileFolder.Status = status
                Select Case status
                    Case SolutionExplorerStatusTypes.Available
                        parent.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedAvailableTag)
                    Case SolutionExplorerStatusTypes.Standard
                        parent.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedTag)
                End Select
                parent.SelectedImageIndex = parent.ImageIndex
                parent.Properties = fileFolder
            End If
        Next

        Return parent
    End Function

    Private Sub UpdateFileNode(ByVal projectNode As SolutionExplorerTreeNode, ByVal file As File)
        'find the project node
        While projectNode.NodeType <> SolutionExplorerTreeNode.NodeTypes.Project
            projectNode = projectNode.Parent
        End While

        Dim parent As SolutionExplorerTreeNode = projectNode

        'Create any required folder nodes
        Dim filePath As String = file.RelativePath
        ' Every folder on the file's path is promoted to Standard, because the file now exists as
        ' a project member.
        If filePath.IndexOf(Path.DirectorySeparatorChar) > 0 And Path.IsPathRooted(filePath) = False Then
            parent = UpdateFolderNode(parent, Path.GetDirectoryName(filePath), SolutionExplorerStatusTypes.Standard)
        End If

        Dim node As SolutionExplorerTreeNode
        For Each node In parent.Nodes
            ' Unlike the folder lookup, the file name match is case-sensitive. If no node matches,
            ' nothing changes.
            If node.Text.Equals(Path.GetFileName(filePath)) Then
                'Set new saved status //always standard owned as the file exists now
                file.Status = Collections.File.StatusType.Standard
                node.ImageIndex = _imageManager.Add(file.FilePath)
                node.SelectedImageIndex = node.ImageIndex
                file.Project.Saved = False
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' No nodes are created. If a segment is not found, the remaining segments are searched under
    ''' the last match, so the node returned may be an ancestor of the full path.
    ''' </summary>
    Public Function UpdateFolderNode(ByVal projectNode As SolutionExplorerTreeNode, ByVal folderPath As String, ByVal status As SolutionExplorerStatusTypes)
        'if the node isn't a project we should really be looping throu sub folders
        Dim parent As SolutionExplorerTreeNode = projectNode

        Dim folders() As String = folderPath.Split(System.IO.Path.DirectorySeparatorChar)
        For Each folder As String In folders
            Dim child As SolutionExplorerTreeNode = parent.FirstNode
            Do While child IsNot Nothing
                If child.Text.Equals(folder, StringComparison.CurrentCultureIgnoreCase) Then
                    Dim fileFolder As Folder = child.Properties
                    fileFolder.Status = status
                    fileFolder.Project.Saved = False

                    Select Case status
                        Case SolutionExplorerStatusTypes.Available
                            child.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedAvailableTag)
                            ' An expanded folder gets the open-folder icon so the icon matches its
                            ' current state.
                            If child.IsExpanded = True Then
                                child.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderOpenAvailableTag)
                            End If
                        Case SolutionExplorerStatusTypes.Standard
                            child.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderClosedTag)
                            If child.IsExpanded = True Then
                                child.ImageIndex = _imageManager.Icon(My.Resources.Images.FolderOpenTag)
                            End If
                    End Select
                    child.SelectedImageIndex = child.ImageIndex
                    parent = child
                    Exit Do
                End If
                child = child.NextNode
            Loop
        Next
        Return parent
    End Function
#End Region

#Region " File/Folder Related Methods "

    Private Sub MoveFolderNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode)

        Dim folder As Folder = sourceNode.Properties
        Dim FOLDER_PATH As String = Path.Combine(GetProjectPathFromNode(destNode), folder.FolderName)

        If Directory.Exists(FOLDER_PATH) = True Then
            Dim MESSAGE As String = String.Format(CultureInfo.CurrentCulture, "This folder already contains a folder called '{0}'.", sourceNode.Text) & CarriageReturn(2) & "If the files in the existing folder have the same names as files in the folder you are moving, do you want to replace the existing files?"
            Dim result As DialogResult = MessageBox.Show(MESSAGE, "Merge Folders", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.No Then Exit Sub
        End If

        ' The directory is moved on disk before any node is touched, so the File.Exists and
        ' Directory.Exists checks below see the post-move disk state. Declining the merge prompt
        ' returns before anything changes.
        MoveDirectory(folder.FolderPath, FOLDER_PATH, False)

        tvwSolutionExplorer.BeginUpdate()
        'NON-RECURSIVE PRIVATE SUB
        MoveFolderNode(sourceNode, destNode, "")
        tvwSolutionExplorer.EndUpdate()
    End Sub

    ''' <summary>
    ''' Recursive worker behind the two-argument overload; folderOffset holds the path of the
    ''' enclosing moved folders below the destination. Example: moving "Forms" that holds
    ''' "Dialogs\A.vb" gives offset "" for Forms and "Forms" for Dialogs, so A.vb lands at &lt;dest
    ''' project path&gt;\Forms\Dialogs\A.vb.
    ''' </summary>
    Private Sub MoveFolderNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode, ByVal folderOffset As String)
        Dim folder As Folder = sourceNode.Properties

        'loop through the sub folders of the folder being moved
        Dim node As SolutionExplorerTreeNode
        For Each node In New System.Collections.ArrayList(sourceNode.Nodes)
            'IF A FOLDER THEN JUST RECURSE
            If node.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder Then
                MoveFolderNode(node, destNode, Path.Combine(folderOffset, sourceNode.Text))
            End If
        Next

        'loop through the files of the folder being moved
        Dim fileNode As SolutionExplorerTreeNode
        For Each fileNode In New System.Collections.ArrayList(sourceNode.Nodes)
            'IF A FILE THEN TRY TO ADD A FILE NODE
            If fileNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
                Dim sourceFile As File = fileNode.Properties
                'Get the required path 
                Dim FILE_PATH As String = Path.Combine(GetProjectPathFromNode(destNode), Path.Combine(Path.Combine(folderOffset, sourceNode.Text), sourceFile.Name))
                Dim project As Project = GetProjectFromNode(destNode)
                'Find out if any existing file nodes exist in the destination node
                Dim existingFileNode As SolutionExplorerTreeNode = FindExistingFileNode(FILE_PATH)
                Dim addFile As Boolean = False
                Dim removeSource As Boolean = True

                '--//REASON FOR ADDING A FILE TO SOLUTION EXPLORER
                sourceFile.Project.Saved = False
                ' A node is only added when the file is at its new path, there is no node for it
                ' there yet, and it is either Standard or Available in a destination project that
                ' shows all files.
                If System.IO.File.Exists(FILE_PATH) Then
                    'If not existing node and in this project Standard File existing we are going to add it
                    If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Standard Then addFile = True
                    'If not existing node and in this project Mode is Available and this is the displaying project then add
                    If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Available AndAlso project.ShowAllFiles = True Then addFile = True
                End If

                If addFile = True Then
                    Dim copy As File = Nothing
                    'Get a copy of the File object
                    If System.IO.File.Exists(sourceFile.FilePath) Then
                        copy = sourceFile.Clone
                        'Give the cloned file a new Guid
                        copy.Guid = Guid.NewGuid()
                        removeSource = False
                    Else
                        'Source file relative to DESTINATION PROJECT does not exist yet, BUT WE CAN MOVE THE OBJECT REQUIRE IT (MINOR HACK TO MAKE STUFF MOVE CORRECLTLY)
                        If TabbedDocuments.Exists(sourceFile) AndAlso TabbedDocuments.Exists(FILE_PATH) Then TabbedDocuments.CloseSelected(TabbedDocuments.Item(sourceFile))
                        copy = sourceFile
                        'Folder is not moved untill after load into new project so exists returns false
                    End If

                    'Set new file path
                    copy.FilePath = FILE_PATH
                    'Set project to new project ... need to fire change event to get it to update the project and fix references etc
                    copy.Project = project
                    'Add the file node
                    AddFileNode(destNode, copy)
                End If

                'Revise the existing file node and remove the duplicate
                If existingFileNode IsNot Nothing Then
                    Dim originalFile As File = existingFileNode.Properties
                    'Set to the new file path
                    sourceFile.FilePath = FILE_PATH
                    'Need to also set the new project
                    sourceFile.Project = project
                    existingFileNode.Properties = sourceFile
                    ' Include only if the old entry was Missing but the file now exists, or it was
                    ' an Available entry now covered by a Standard file.
                    If (originalFile.Status = File.StatusType.Missing AndAlso System.IO.File.Exists(originalFile.FilePath)) _
                    Or (originalFile.Status = File.StatusType.Available AndAlso originalFile.Project.ShowAllFiles AndAlso sourceFile.Status = File.StatusType.Standard) Then IncludeFileNode(existingFileNode)
                    'DELETE THE DUPLICATE FILE OBJECT
                    Manager.Files.Remove(originalFile)
                End If

                'PHYSICAL REMOVE OF FILE
                If removeSource = True Then fileNode.Remove()
            End If
        Next

        'Remove the folder object
        If Directory.Exists(folder.FolderPath) = False Then
            Dim project As Project = folder.Project
            project.Folders.Remove(folder)
            'PHYSICAL REMOVE OF FOLDER
            sourceNode.Remove()
        End If

    End Sub

    Private Function MoveFileNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode) As Boolean
        Return MoveFileNode(sourceNode, destNode, False)
    End Function

    Private Function MoveFileNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode, ByVal forceMove As Boolean) As Boolean

        'CLONE SOURCE NODE BEFORE THE PATH IS CHANGED AND THE VIEW IS REFRESHED
        Dim sourceNodeClone As SolutionExplorerTreeNode = sourceNode.Clone
        Dim sourceFile As File = sourceNode.Properties
        Dim FILE_PATH As String = Path.Combine(GetProjectPathFromNode(destNode), sourceFile.Name)
        Dim project As Project = GetProjectFromNode(destNode)

        Dim existingFileNode As SolutionExplorerTreeNode = FindExistingFileNode(FILE_PATH)
        Dim copyFile As Boolean = True

        If System.IO.File.Exists(sourceFile.FilePath) = False Then
            MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "The source file '{0}' cannot not be found.", sourceFile.Name), "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        Else
            ' The compare ignores case because Windows paths do too, so "C:\P\a.vb" and
            ' "c:\p\A.vb" count as the same folder.
            If sourceFile.FilePath.Equals(FILE_PATH, StringComparison.CurrentCultureIgnoreCase) Then
                MessageBox.Show(String.Format(CultureInfo.CurrentCulture, "Cannot move '{0}'.  The destination folder is the same as the source folder.", sourceFile.Name), "Move File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
        End If

        ' MoveFile's third argument is True unless forceMove is set.
        If forceMove = True Then copyFile = False

        'ALLOW THE ACTUALLY MOVE FILE TO FAIL IF NOT FORCE eg: FILE ALREADY EXISTS
        Dim [result] As Boolean = MoveFile(sourceFile.FilePath, FILE_PATH, copyFile)
        ' On a failed MoveFile the tree, project and file list are untouched and False is
        ' returned. BeginUpdate is only called on this path, so it is always paired with
        ' EndUpdate.
        If [result] = True Then
            Dim addFile As Boolean = False

            '--//REASON FOR ADDING A FILE TO SOLUTION EXPLORER
            tvwSolutionExplorer.BeginUpdate()
            'Caused by change in path
            sourceFile.Project.Saved = False
            'If not existing node and in this project Standard File existing we are going to add it
            If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Standard Then addFile = True
            'If not existing node and in this project Mode is Available and this is the displaying project then add
            If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Available AndAlso project.ShowAllFiles = True Then addFile = True

            ' If the file is neither added nor matched to an existing node, e.g. Available in a
            ' project without ShowAllFiles, it is moved on disk and the source node is still
            ' removed, leaving no node for it.
            If addFile = True Then
                'Move source file node to destination
                destNode.Nodes.Add(sourceNodeClone)
                'Update the File as belonging to the Destination Project
                'Need to add file to new projects see marker section because of the detailed guid search
                Dim file As File = sourceNodeClone.Properties
                'Set new file path
                file.FilePath = FILE_PATH
                'Need to fire the change of project and the refresh of all variables and listing in TO PROJECT
                file.Project = project
                'Update the File
                sourceNodeClone.Properties = file
                destNode.Expand()
            End If

            'If a destination file node exists we need to make sure it is revised and the source file deleted 
            'rather than just revising the source node as thsi would create a duplicate node/file
            If Not existingFileNode Is Nothing Then
                'Load existing file eg: Status, ImageIndex and Project and Name more booa wont apply etc
                Dim PREVIOUS_FILE As Collections.File = CType(existingFileNode.Properties, Collections.File).Clone()
                'Initialize moved file
                sourceFile.FilePath = FILE_PATH
                'Project otherwise wont be included in the project in NEW PROJECT > SOLUTIONS GO BACL TO SOURCE PROJECT
                sourceFile.Project = project
                existingFileNode.Properties = sourceFile

                'IF PREVIOUS FILE WAS MISSING AND NOW EXISTS OR IT WAS NOT VISIBLE BUT WILL NOW BE PROMOTED THEN INCLUDE
                If (PREVIOUS_FILE.Status = File.StatusType.Missing AndAlso System.IO.File.Exists(PREVIOUS_FILE.FilePath)) _
                Or (PREVIOUS_FILE.Status = File.StatusType.Available AndAlso PREVIOUS_FILE.Project.ShowAllFiles AndAlso sourceFile.Status = File.StatusType.Standard) Then IncludeFileNode(existingFileNode)
                existingFileNode.Parent.Expand()
                Manager.Files.Remove(PREVIOUS_FILE)
            End If

            'Add to the new project and add to main listings
            sourceNode.Remove()
            tvwSolutionExplorer.EndUpdate()
        End If

        Return [result]
    End Function

    Private Sub CopyFolderNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode)

        ' Copying works on a clone so the source subtree stays in place. The clone's Text feeds
        ' every file path built in the recursive overload.
        Dim sourceNodeClone As SolutionExplorerTreeNode = sourceNode.Clone
        Dim folder As Folder = sourceNode.Properties

        Dim FOLDER_PATH As String = Path.Combine(GetProjectPathFromNode(destNode), folder.FolderName)
        'If the Destination is the same as the source we Change NAME!!!
        If folder.FolderPath.Equals(FOLDER_PATH, System.StringComparison.CurrentCultureIgnoreCase) = True Then
            FOLDER_PATH = Functions.FindCopyOfFolder(FOLDER_PATH)
            sourceNodeClone.Text = FOLDER_PATH.Substring(FOLDER_PATH.LastIndexOf(System.IO.Path.DirectorySeparatorChar) + 1)
        End If

        If Directory.Exists(FOLDER_PATH) = True Then
            Dim MESSAGE As String = String.Format(CultureInfo.CurrentCulture, "This folder already contains a folder called '{0}'.", sourceNode.Text) & CarriageReturn(2) & "If the files in the existing folder have the same names as files in the folder you are copying, do you want to replace the existing files?"
            Dim result As DialogResult = MessageBox.Show(MESSAGE, "Merge Folders", MessageBoxButtons.YesNo, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button2)
            If result = Windows.Forms.DialogResult.No Then Exit Sub
        End If
        CopyDirectory(folder.FolderPath, FOLDER_PATH, False)

        tvwSolutionExplorer.BeginUpdate()
        'NON-RECURSIVE PRIVATE SUB
        CopyFolderNode(sourceNodeClone, destNode, "")
        tvwSolutionExplorer.EndUpdate()
    End Sub

    Private Sub CopyFolderNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode, ByVal folderOffset As String)
        Dim folder As Folder = sourceNode.Properties

        'loop through the sub folders of the folder being copied
        Dim node As SolutionExplorerTreeNode
        For Each node In sourceNode.Nodes
            'IF A FOLDER THEN JUST RECURSE
            If node.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder Then
                CopyFolderNode(node, destNode, Path.Combine(folderOffset, sourceNode.Text))
            End If
        Next

        'loop through the files of the folder being copied
        Dim fileNode As SolutionExplorerTreeNode
        For Each fileNode In sourceNode.Nodes
            'IF A FILE THEN TRY TO ADD A FILE NODE
            If fileNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
                Dim sourceFile As File = fileNode.Properties
                'Get the required path 
                Dim FILE_PATH As String = Path.Combine(GetProjectPathFromNode(destNode), Path.Combine(Path.Combine(folderOffset, sourceNode.Text), sourceFile.Name))
                Dim project As Project = GetProjectFromNode(destNode)
                'Find out if any existing file nodes exist in the destination node
                Dim existingFileNode As SolutionExplorerTreeNode = FindExistingFileNode(FILE_PATH)
                Dim addFile As Boolean = False

                project.Saved = False
                If System.IO.File.Exists(FILE_PATH) Then
                    'If not existing node and in this project Standard File existing we are going to add it
                    If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Standard Then addFile = True
                    'If not existing node and in this project Mode is Available and this is the displaying project then add
                    If existingFileNode Is Nothing AndAlso sourceFile.Status = File.StatusType.Available AndAlso project.ShowAllFiles = True Then addFile = True
                End If

                ' Every added copy gets a new Guid, so the source and copied File objects stay
                ' distinct. Source file nodes are never removed.
                If addFile = True Then
                    Dim copy As File = sourceFile.Clone
                    'Give new ID
                    copy.Guid = Guid.NewGuid()
                    copy.FilePath = FILE_PATH
                    copy.Project = project
                    AddFileNode(destNode, copy)
                    ' The copied folder is only expanded if its source was.
                    If sourceNode.IsExpanded = True Then
                        Dim createdNode As SolutionExplorerTreeNode = FindExistingFileNode(copy.FilePath)
                        If Not createdNode Is Nothing Then
                            createdNode.Parent.Expand()
                        End If
                    End If
                End If

                'Revise the existing file node so that it is changed in the new project
                If existingFileNode IsNot Nothing Then
                    Dim originalFile As Collections.File = existingFileNode.Properties
                    If (originalFile.Status = File.StatusType.Missing AndAlso System.IO.File.Exists(originalFile.FilePath)) _
                    Or (originalFile.Status = File.StatusType.Available AndAlso originalFile.Project.ShowAllFiles AndAlso sourceFile.Status = File.StatusType.Standard) Then IncludeFileNode(existingFileNode)
                End If
            End If
        Next

        'Remove the folder object
        If Directory.Exists(folder.FolderPath) = False Then
            Dim project As Project = folder.Project
            project.Folders.Remove(folder)
            sourceNode.Remove()
        End If
    End Sub

#End Region

End Class
End Namespace
