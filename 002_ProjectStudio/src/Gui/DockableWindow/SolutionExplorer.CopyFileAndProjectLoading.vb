' Copies a project file to another place in the Solution Explorer tree, and unloads or reloads the
' selected project by rebuilding its tree node. CopyFileNode copies the file on disk. It then uses
' the source file's status and the target project's ShowAllFiles setting to decide whether to
' attach a cloned node and register a new File in Manager.Files. FindExistingFileNode searches the
' whole tree for a node that already points at the destination path. UnloadProject and
' ReloadProject both start from the selected node, flip Project.Loaded, remove that node and call
' BuildProjectNode, then look the node up again because the old reference no longer sits in the
' tree.
Imports System.Text.RegularExpressions
Imports ProjectStudio.Compiler
Imports ProjectStudio.Framework
Imports ProjectStudio.Tasks
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Gui.Editors
Imports ProjectStudio.Gui.Dialogs
Imports ProjectStudio.Gui.Designers
Imports ProjectStudio.Collections
Imports ActiproSoftware.WinUICore


Namespace Gui.DockableWindow
	Partial Public Class SolutionExplorer
		Inherits UserControl

#Region " Copy, Unload and Reload "

#Region " Methods "

#Region " Copy & Paste "

		''' <summary>
		''' Returns the result of CopyFile, or False without copying when the source file is not on
		''' disk. The destination is the folder from GetProjectPathFromNode(destNode) plus the
		''' source file's name.
		''' </summary>
		Private Function CopyFileNode(ByVal sourceNode As SolutionExplorerTreeNode, ByVal destNode As SolutionExplorerTreeNode) As Boolean
			Dim nodeCopy As SolutionExplorerTreeNode = Nothing
			Dim sourcePath As String = ""
			Dim destPath As String = ""
			Dim displayCopy As Boolean = False
			Dim copyToProject As Project = Nothing
			Dim existingNode As SolutionExplorerTreeNode = Nothing
			Dim result As Boolean = False
			Dim sourceFile As Collections.File = Nothing
			Dim addFile As Collections.File = Nothing
			Dim existingFile As Collections.File = Nothing

			' The clone is made before any check, but it is only attached to the tree when
			' displayCopy ends up True.
			nodeCopy = CType(sourceNode.Clone, SolutionExplorerTreeNode)
			sourceFile = CType(sourceNode.Properties, Collections.File)
			destPath = System.IO.Path.Combine(GetProjectPathFromNode(destNode), sourceFile.Name)
			copyToProject = GetProjectFromNode(destNode)

			If System.IO.File.Exists(sourceFile.FilePath) = False Then
				MessageBox.Show(String.Format(System.Globalization.CultureInfo.CurrentCulture, "The source file '{0}' cannot not be found.", sourceFile.Name), "File Not Found", MessageBoxButtons.OK, MessageBoxIcon.Error)

				Return False
			End If

			' The folder comparison ignores case. On a match destPath is replaced by
			' FindCopyOfFile's result, because it would otherwise name the source file in its own
			' folder.
			If sourceFile.Folder.Equals(QualifyPath(System.IO.Path.GetDirectoryName(destPath)), StringComparison.CurrentCultureIgnoreCase) = True Then
				destPath = FindCopyOfFile(destPath)
			End If

			' This runs before the copy, so a node already showing the destination path is
			' refreshed below instead of being added twice.
			existingNode = FindExistingFileNode(destPath)

			result = CopyFile(sourceFile.FilePath, destPath, True)
			If result = True Then

				' Standard files get a node when none exists yet, while Available files get one
				' only if the target project shows all files. For example, an Available file
				' copied into a project with ShowAllFiles False is copied on disk but gets no
				' node.
				displayCopy = False

				tvwSolutionExplorer.BeginUpdate()

				copyToProject.Saved = False

				' determine if the file is to be displayed now
				If existingNode Is Nothing AndAlso _
				 sourceFile.Status = Collections.File.StatusType.Standard Then

					displayCopy = True
				ElseIf existingNode Is Nothing AndAlso _
				 sourceFile.Status = Collections.File.StatusType.Available AndAlso _
				 copyToProject.ShowAllFiles = True Then

					displayCopy = True
				End If

				' add the copy
				If displayCopy = True Then
					nodeCopy.Text = System.IO.Path.GetFileName(destPath)
					destNode.Nodes.Add(nodeCopy)
					' The File is cloned and given a new Guid, the destination path and the target
					' project, so it does not share identity with the source entry before it goes
					' into Manager.Files.
					addFile = CType(nodeCopy.Properties, Collections.File).Clone
					addFile.Guid = System.Guid.NewGuid
					addFile.FilePath = destPath
					addFile.Project = copyToProject
					nodeCopy.Properties = addFile
					destNode.Expand()
					Manager.Files.Add(addFile)
				End If

				' refresh the original file
				If Not existingNode Is Nothing Then
					existingFile = CType(existingNode.Properties, Collections.File)

					' AndAlso binds tighter than Or, so this reads as (Missing and now on disk) Or
					' (Available, project shows all files, and the source is Standard). Or does
					' not short-circuit, so both sides are evaluated.
					If existingFile.Status = Collections.File.StatusType.Missing AndAlso System.IO.File.Exists(existingFile.FilePath) = True Or _
					 existingFile.Status = Collections.File.StatusType.Available AndAlso existingFile.Project.ShowAllFiles = True AndAlso _
					 sourceFile.Status = Collections.File.StatusType.Standard Then

						IncludeFileNode(existingNode)
					End If
					existingNode.Parent.Expand()
				End If

				tvwSolutionExplorer.EndUpdate()

			End If

			Return result
		End Function

		''' <summary>
		''' Returns Nothing when no file node in the tree has this path. Paths are compared without
		''' regard to case.
		''' </summary>
		Private Function FindExistingFileNode(ByVal path As String) As SolutionExplorerTreeNode
			Dim existingNode As SolutionExplorerTreeNode = Nothing

			' walk the nodes in the solution
			For Each node As SolutionExplorerTreeNode In tvwSolutionExplorer.Nodes
				FindExistingFileNode(node, path, existingNode)
			Next

			Return existingNode
		End Function

		''' <summary>
		''' Depth-first walk that recurses into every child, not only folders. The first match is
		''' passed out through matchNode, and the walk stops once it is set.
		''' </summary>
		Private Sub FindExistingFileNode(ByVal node As SolutionExplorerTreeNode, ByVal path As String, ByRef matchNode As SolutionExplorerTreeNode)
			Dim nodeFile As Collections.File = Nothing

			' walk the nodes
			For Each fileNode As SolutionExplorerTreeNode In node.Nodes
				If fileNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
					nodeFile = CType(fileNode.Properties, Collections.File)
					If nodeFile.FilePath.Equals(path, StringComparison.CurrentCultureIgnoreCase) Then
						matchNode = fileNode
						Exit Sub
					End If
				End If

				' recurse into the folder
				FindExistingFileNode(fileNode, path, matchNode)
				If matchNode Is Nothing = False Then Exit Sub
			Next
		End Sub

#End Region


		''' <summary>
		''' Treats the selected node as a project node and stops if SavePrompt returns False.
		''' </summary>
		Private Sub UnloadProject()
			Dim existingNode As SolutionExplorerTreeNode = Nothing
			Dim solutionNode As SolutionExplorerTreeNode = Nothing
			Dim selectedProject As Project = Nothing

			' capture the selected project node
			existingNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
			If existingNode Is Nothing = False Then

				selectedProject = CType(existingNode.Properties, Project)
				solutionNode = CType(existingNode.Parent, SolutionExplorerTreeNode)

				If Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.Project, selectedProject) = False Then Exit Sub

				' close the project document
				TabbedDocuments.CloseProject(selectedProject)

				' mark the solution as modified
				selectedProject.Solution.Saved = False

				tvwSolutionExplorer.BeginUpdate()
				' The project's files are committed to XML before Loaded is cleared and the node
				' is torn down.
				Manager.SaveProjectToXmlFile(selectedProject, Manager.Files) ' commit files to XML

				' unload the project
				selectedProject.Loaded = False
				ListFolders(selectedProject)
				' BuildProjectNode recreates the node under the same solution node, this time with
				' Loaded False.
				existingNode.Remove()

				' rebuild node
				BuildProjectNode(selectedProject, solutionNode)
				ValidateStartupProject()
				SetStartupProjectAndObjects()

				' The rebuild creates a new node, so it is looked up again and selected only if
				' found.
				existingNode = GetProjectNodeFromProject(selectedProject)

				If existingNode Is Nothing = False Then
					tvwSolutionExplorer.SelectedNode = existingNode
				End If

				tvwSolutionExplorer.EndUpdate()

				SetSolutionExplorerToolBar()
			End If
		End Sub

		''' <summary>
		''' Mirrors UnloadProject but has no save prompt and no XML save. After the rebuild,
		''' ShowAllFiles adds the files from the project folder to the new node.
		''' </summary>
		Private Sub ReloadProject()
			Dim existingNode As SolutionExplorerTreeNode = Nothing
			Dim solutionNode As SolutionExplorerTreeNode = Nothing
			Dim selectedProject As Project = Nothing

			' capture the selected project node
			existingNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
			If Not (existingNode Is Nothing) Then

				selectedProject = CType(existingNode.Properties, Project)
				solutionNode = CType(existingNode.Parent, SolutionExplorerTreeNode)

				tvwSolutionExplorer.BeginUpdate()

				' load the project
				selectedProject.Loaded = True
				existingNode.Remove()

				' rebuild node
				BuildProjectNode(selectedProject, solutionNode)

				' we need to get the new project node reference due to the rebuild
				existingNode = GetProjectNodeFromProject(selectedProject)

				' add all files if show all files is enabled
				If selectedProject.ShowAllFiles = True Then
					ShowAllFiles(existingNode, selectedProject.Properties.Folder)
				End If

				SetStartupProjectAndObjects()

				' Unlike UnloadProject, the selection is set without a Nothing check.
				tvwSolutionExplorer.SelectedNode = existingNode
				tvwSolutionExplorer.EndUpdate()

				SetSolutionExplorerToolBar()
			End If
		End Sub
#End Region

#End Region

	End Class
End Namespace
