' Wires the solution explorer's tree view and toolbar to the project model. Setup builds the image
' list and node sorter. The event handlers then keep node icons, the selection, the toolbar
' buttons, the property grid and each project's expanded and saved flags in step with what the
' user does. Drag and drop runs across ItemDrag, DragEnter, DragOver and DragDrop: DragOver picks
' the effect and selects the hover node, and DragDrop reads that selection back as its target. The
' flags _allowDragDrop, _editSolutionNode and _allowPopup carry state between handlers.
#Region "Imports"

Imports ProjectStudio.Gui.Forms
Imports ProjectStudio.Framework
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Scripting
Imports ActiproSoftware.SyntaxEditor

Imports System.IO
Imports System.ComponentModel

#End Region

Namespace Gui.DockableWindow
Partial Public Class SolutionExplorer
	Inherits System.Windows.Forms.UserControl
	
	#Region "Private Member Variables"
	
	#End Region
	
	#Region "Private Methods"
	
	''' <summary>
	''' One-time setup: the toolbar gets the shared renderer and joins the environment's render
	''' list, the image list is filled before the tree needs it, and the buttons are set for the
	''' current selection.
	''' </summary>
	Private Sub InitialiseForm()
		
		Me.Dock = DockStyle.Fill
		
		Framework.Environment.SetToolBarRender(tbrSolutionExplorer)
		Framework.Environment.RenderItems.Add(tbrSolutionExplorer)
		
		InitialiseImageList()
		
		Dim fo As Font = Functions.GetSystemFont(False)
		tbrSolutionExplorer.Font = fo
		
		' Assigning a sorter makes the tree keep its nodes in the order
		' SolutionExplorerTreeNodeSorter gives as nodes are added.
		tvwSolutionExplorer.TreeViewNodeSorter = New SolutionExplorerTreeNodeSorter()
		
		' With no node selected yet, the four optional buttons that SetSolutionExplorerToolBar
		' hides first stay hidden.
		Me.SetSolutionExplorerToolBar()
		
	End Sub
	
	''' <summary>
	''' Builds the small-icon list and registers each image under a key, so that later code can look
	''' an index up by tag or by file extension instead of by position.
	''' </summary>
	Private Sub InitialiseImageList()
		' initialise image lists
		_smallImageList = New ImageList()
		' 32-bit depth keeps the alpha channel of the icons, and 16x16 matches the small icon size
		' handed to the manager.
		_smallImageList.ColorDepth = ColorDepth.Depth32Bit
		_smallImageList.ImageSize = New Size(16, 16)
		' The manager owns the mapping from keys to indices in _smallImageList; Icon(tag) and
		' Add(path) both return indices into this list.
		_imageManager = New ImageListManager(_smallImageList, IconReader.IconSize.Small)
		
		' initialise images
		_imageManager.Add(My.Resources.Images.FolderClosedTag, My.Resources.Images.FolderClosed)
		_imageManager.Add(My.Resources.Images.FolderOpenTag, My.Resources.Images.FolderOpen)
		_imageManager.Add(My.Resources.Images.MissingFileTag, My.Resources.Images.MissingFile)
		_imageManager.Add(My.Resources.Images.FolderClosedAvailableTag, My.Resources.Images.FolderClosedAvailable)
		_imageManager.Add(My.Resources.Images.FolderOpenAvailableTag, My.Resources.Images.FolderOpenAvailable)
		_imageManager.Add(My.Resources.Images.FileAvailableTag, My.Resources.Images.FileAvailable)
		_imageManager.Add(My.Resources.Images.ProjectTag, My.Resources.Images.ProjectLoaded)
		_imageManager.Add(My.Resources.Images.ProjectUnavailableTag, My.Resources.Images.ProjectUnloaded)
		_imageManager.Add(My.Resources.Images.SolutionTag, My.Resources.Images.Solution)
		_imageManager.Add(My.Resources.Images.MyProjectTag, My.Resources.Images.MyProject)
		' Extension keys are upper case with a leading dot, and several extensions share one
		' image, e.g. all five picture formats map to the Graphics image.
		_imageManager.Add(".BB", My.Resources.Images.BlitzBasic)
		_imageManager.Add(".BMX", My.Resources.Images.BlitzMax)
		_imageManager.Add(".EXE", My.Resources.Images.Exe)
		_imageManager.Add(".LUA", My.Resources.Images.Lua)
		_imageManager.Add(".GIF", My.Resources.Images.Graphics)
		_imageManager.Add(".PNG", My.Resources.Images.Graphics)
		_imageManager.Add(".TGA", My.Resources.Images.Graphics)
		_imageManager.Add(".JPG", My.Resources.Images.Graphics)
		_imageManager.Add(".BMP", My.Resources.Images.Graphics)
		_imageManager.Add(".OGG", My.Resources.Images.Sound)
		_imageManager.Add(".WAV", My.Resources.Images.Sound)
		
		' Attached only after filling, so every ImageIndex the tree later receives points into a
		' populated list.
		tvwSolutionExplorer.ImageList = _smallImageList
	End Sub
	
	#End Region
	
	#Region "Private Properties"
	
	''' <summary>
	''' CType yields Nothing when there is no parent and throws if the parent is any other control
	''' type.
	''' </summary>
	Private ReadOnly Property ParentDockControl As TD.SandDock.DockControl
		Get
			Return CType(Parent, TD.SandDock.DockControl)
		End Get
	End Property
	
	#End Region
	
	#Region "Control Events"
	
	#Region ".: Treeview :."
	
	''' <summary>
	''' Expanding any node of a loaded project clears its Saved flag, so the expanded layout counts
	''' as a change to be written out.
	''' </summary>
	Private Sub tvwSolutionExplorer_AfterExpand(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwSolutionExplorer.AfterExpand
		Dim tmpProject As Project = GetProjectFromNode(CType(e.Node, SolutionExplorerTreeNode))
		
		If (Not tmpProject Is Nothing) AndAlso tmpProject.Loaded Then
			tmpProject.Saved = False
		End If
		
		Dim tvnNode As SolutionExplorerTreeNode = CType(e.Node, SolutionExplorerTreeNode)
		Select Case tvnNode.NodeType
			Case SolutionExplorerTreeNode.NodeTypes.Project
				' Project nodes record their expansion on the project object itself rather than
				' only in the tree.
				tmpProject.Expanded = True
				Exit Select
			Case SolutionExplorerTreeNode.NodeTypes.Folder
				Dim tmpFolder As Folder = CType(tvnNode.Properties, Folder)
				' The open-folder icon is the default; only Available status swaps it for the
				' open-available variant, and Standard or any other status keeps the default.
				Dim iIcon As Integer = _imageManager.Icon(My.Resources.Images.FolderOpenTag)
				Select Case tmpFolder.Status
					Case SolutionExplorerStatusTypes.Available
						iIcon = _imageManager.Icon(My.Resources.Images.FolderOpenAvailableTag)
						Exit Select
					Case SolutionExplorerStatusTypes.Standard
						Exit Select
				End Select
				
				' Both indices are set so the icon does not revert to another image while the
				' folder is selected.
				e.Node.ImageIndex = iIcon
				e.Node.SelectedImageIndex = iIcon
				
				Exit Select
		End Select
	End Sub
	
	''' <summary>
	''' Mirror of AfterExpand: it clears Saved, stores Expanded = False for projects and switches
	''' folders back to the closed icon, or the closed-available icon for Available folders.
	''' </summary>
	Private Sub tvwSolutionExplorer_AfterCollapse(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwSolutionExplorer.AfterCollapse
		Dim tmpProject As Project = GetProjectFromNode(CType(e.Node, SolutionExplorerTreeNode))
		
		If (Not tmpProject Is Nothing) AndAlso tmpProject.Loaded Then
			tmpProject.Saved = False
		End If
		
		Dim tvnNode As SolutionExplorerTreeNode = CType(e.Node, SolutionExplorerTreeNode)
		Select Case tvnNode.NodeType
			Case SolutionExplorerTreeNode.NodeTypes.Project
				tmpProject.Expanded = False
				Exit Select
			Case SolutionExplorerTreeNode.NodeTypes.Folder
				Dim tmpFolder As Folder = CType(tvnNode.Properties, Folder)
				Dim iIcon As Integer = _imageManager.Icon(My.Resources.Images.FolderClosedTag)
				Select Case tmpFolder.Status
					Case SolutionExplorerStatusTypes.Available
						iIcon = _imageManager.Icon(My.Resources.Images.FolderClosedAvailableTag)
						Exit Select
					Case SolutionExplorerStatusTypes.Standard
						Exit Select
				End Select
				
				e.Node.ImageIndex = iIcon
				e.Node.SelectedImageIndex = iIcon
				
				Exit Select
		End Select
	End Sub
	
	''' <summary>
	''' Each selection change refreshes the property grid, then the toolbar buttons and window title
	''' that depend on the new node, then all application toolbars.
	''' </summary>
	Private Sub tvwSolutionExplorer_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwSolutionExplorer.AfterSelect
		Me.SetPropertyGridFromNode(CType(e.Node, SolutionExplorerTreeNode), False)
		Me.SetSolutionExplorerToolBar()
		Me.SetSolutionExplorerWindowTitle()
		Framework.ToolBars.Refresh()
	End Sub
	
	#Region ".: Drag & Drop :."
	
	''' <summary>
	''' Runs repeatedly while the pointer moves. It scrolls the tree near its edges, then decides
	''' the drop effect and selects the node under the pointer so that DragDrop can read it back as
	''' the target.
	''' </summary>
	Private Sub tvwSolutionExplorer_DragOver(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwSolutionExplorer.DragOver
		If TypeOf sender Is TreeView AndAlso _allowDragDrop Then
			Dim tvwTreeView As TreeView = tvwSolutionExplorer
			Dim pntScreen As New Point(e.X, e.Y)
			Dim pntTree As Point = tvwTreeView.PointToClient(pntScreen)
			
			' Only tree-node drags and Explorer file drops are considered; anything else exits
			' without touching e.Effect, so the value set in DragEnter stands.
			If Not (e.Data.GetDataPresent("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode", True) Or e.Data.GetDataPresent("FileDrop", True)) Then
				Exit Sub
			End If
			
			' Distance from the bottom edge: with Height 200 and the pointer at Y=150, deltaY is
			' 50, below half, so the next visible node is revealed; at Y=30, deltaY is 170, so the
			' previous one is revealed; at exactly 100 neither branch runs.
			Dim deltaY As Integer = tvwSolutionExplorer.Height - pntTree.Y ' Mouse position from bottom
			Dim n As TreeNode
			Dim N2 As TreeNode
			
			If deltaY < tvwSolutionExplorer.Height / 2 And deltaY > 0 Then
				' if Mouse pointer is in the lower half of the treeview AND we are not at the very end
				' Scroll down
				
				n = tvwSolutionExplorer.GetNodeAt(pntTree.X, pntTree.Y)
				
				If n IsNot Nothing AndAlso Not n.NextVisibleNode Is Nothing Then
					n.NextVisibleNode.EnsureVisible()
				End If
			End If
			If deltaY > tvwSolutionExplorer.Height / 2 And deltaY < tvwSolutionExplorer.Height Then
				N2 = tvwSolutionExplorer.GetNodeAt(pntTree.X, pntTree.Y)
				If N2 IsNot Nothing AndAlso Not N2.PrevVisibleNode Is Nothing Then
					N2.PrevVisibleNode.EnsureVisible()
				End If
			End If
			
			' get the current target of the drop
			Dim targetNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.GetNodeAt(pntTree), SolutionExplorerTreeNode)
			
			' manage any node currently being dragged
			If tvwSolutionExplorer.SelectedNode IsNot targetNode Then
				
				' This whole block runs only when the hover node differs from the selection.
				' Because each pass selects the target, later events over the same node skip every
				' check and keep the effect chosen earlier.
				If targetNode Is Nothing Then
					e.Effect = DragDropEffects.None
					Exit Sub
				End If
				
				' An internal drag carries the node under its type's full name, the format
				' DoDragDrop gave it in ItemDrag.
				If e.Data.GetDataPresent("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode", True) Then
					' get the current node being dragged
					Dim draggedNode As SolutionExplorerTreeNode = CType(e.Data.GetData("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode"), SolutionExplorerTreeNode)
					
					' we need to check we're not trying to drop the node into itself
					' select the drop target as we will receive a move event
					tvwSolutionExplorer.SelectedNode = targetNode
					
					'if the node being dragged is of type File then we need to check it is not missing
					If draggedNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
						' DirectCast requires a File node's Properties to hold a File object.
						Dim tmpFile As ProjectStudio.Collections.File = DirectCast(draggedNode.Properties, ProjectStudio.Collections.File)
						' A file whose status is Missing cannot be moved or copied.
						If tmpFile.Status = ProjectStudio.Collections.File.StatusType.Missing Then
							e.Effect = DragDropEffects.None
							Exit Sub
						End If
					ElseIf draggedNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder Then
					Else
						' Only File and Folder nodes may be dragged; solution, project, reference
						' and other node types are refused.
						e.Effect = DragDropEffects.None
						Exit Sub
					End If
					
					' if a node has been dragged on to another node then we need to 
					' check if the dragged node is dropped onto userObj similar file object
					' or a folder
					If targetNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Project Or targetNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Then
						
						' cannot move a file or folder to an existing position in the solution tree
						' this includes dragging a file[same object] onto a folder or drive contained within
						' existing container. It can be dragged to another location in the solution tree
						If draggedNode.Parent Is targetNode Then
							' Dropping a node onto its current parent would not change its
							' position, so the drop is refused.
							e.Effect = DragDropEffects.None
							Exit Sub
						End If
					ElseIf targetNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder Then
						' a folder target is checked below by walking up its parents
					Else
						' Solution, reference and any other target types never accept a dropped
						' node.
						e.Effect = DragDropEffects.None
						Exit Sub
					End If
					
					' check if we are dragging an existing node within this project
					If (draggedNode.NodeType = SolutionExplorerTreeNode.NodeTypes.File Or draggedNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Folder) Then
						
						' stop parent being able to be dragged back on itself
						If targetNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Project Then
							If draggedNode.Parent Is targetNode Then
								e.Effect = DragDropEffects.None
								Exit Sub
							End If
						End If
					End If
					
					' now we need to confirm the target is not a child of the dragged node
					' do this by walking up the Parents of the target checking:
					' if the parent is the dragged node - then it is a child, so we ignore the drop
					While targetNode IsNot Nothing
						' Example: dragging folder A onto A\B\C walks C, then B, then A, matches
						' the dragged node and refuses; a node dropped onto itself is caught on
						' the first step.
						If targetNode Is draggedNode Then
							e.Effect = DragDropEffects.None
							Exit Sub
						End If
						' The walk reuses targetNode and ends at Nothing above the root, so
						' targetNode is not used after the loop.
						targetNode = CType(targetNode.Parent, SolutionExplorerTreeNode)
					End While
					
					' we can now move the node
					e.Effect = DragDropEffects.Move
				ElseIf e.Data.GetDataPresent("FileDrop", True) Then
					' always selecting the node that you are dropping the node onto 
					tvwSolutionExplorer.SelectedNode = targetNode
					
					' we need some logic here to get the full path
					If targetNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution Then
						' External files can be dropped on any node except the solution node,
						' because they must land inside a project.
						e.Effect = DragDropEffects.None
					Else
						' a file is being dragged to this project
						e.Effect = DragDropEffects.Move
					End If
				End If
			End If
		Else
			' Unless ItemDrag has set _allowDragDrop, no drop is offered.
			e.Effect = DragDropEffects.None
		End If
	End Sub
	
	''' <summary>
	''' The target is SelectedNode, which DragOver last set to the hover node. Nodes are moved
	''' within the same project and copied between different projects, and only File and Folder
	''' nodes are handled.
	''' </summary>
	Private Sub tvwSolutionExplorer_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwSolutionExplorer.DragDrop
		If _allowDragDrop Then
			If e.Data.GetDataPresent("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode", True) Then
				Dim draggedNode As SolutionExplorerTreeNode = CType(e.Data.GetData("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode"), SolutionExplorerTreeNode)
				Dim targetNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
				
				' if draggedNode and targetNode belong to the same project then move the node around
				If GetProjectFromNode(draggedNode) Is GetProjectFromNode(targetNode) Then
					Select Case draggedNode.NodeType
						Case SolutionExplorerTreeNode.NodeTypes.File
							MoveFileNode(draggedNode, targetNode)
							Exit Select
						Case SolutionExplorerTreeNode.NodeTypes.Folder
							MoveFolderNode(draggedNode, targetNode)
							Exit Select
					End Select
				Else
					Select Case draggedNode.NodeType
						Case SolutionExplorerTreeNode.NodeTypes.File
							CopyFileNode(draggedNode, targetNode)
							Exit Select
						Case SolutionExplorerTreeNode.NodeTypes.Folder
							CopyFolderNode(draggedNode, targetNode)
							Exit Select
					End Select
				End If
				
				draggedNode.EnsureVisible()
				
				' The dragged node is selected again only while it is still attached to a tree.
				If draggedNode.TreeView IsNot Nothing Then tvwSolutionExplorer.SelectedNode = draggedNode
				
				' Startup project and objects, then tab captions, are refreshed after the tree
				' changes shape.
				SetStartupProjectAndObjects()
				
				TabbedDocuments.RefreshTabsCaptions()
			ElseIf e.Data.GetDataPresent("FileDrop", True) Then
				' FileDrop data is an array of path strings.
				Dim files As System.Array = CType(e.Data.GetData("FileDrop", True), System.Array)
				If files IsNot Nothing Then
					
					For Each filePath As String In files
						' File.Exists is false for directories and vanished paths, so those
						' entries are skipped silently.
						If System.IO.File.Exists(filePath) Then
							' The first file that AddExistingItemAsFileNode does not report as
							' added stops the batch; files added before it stay in the project.
							If Not AddExistingItemAsFileNode(filePath) = True Then
								Exit For
							End If
						End If
					Next
				End If
			End If
		End If
	End Sub
	
	''' <summary>
	''' Sets the initial effect when the pointer enters the tree. Node drags are accepted at once,
	''' and file drops are accepted if at least one path is an existing file, so a drop holding only
	''' folders gets None.
	''' </summary>
	Private Sub tvwSolutionExplorer_DragEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles tvwSolutionExplorer.DragEnter
		If _allowDragDrop Then
			If e.Data.GetDataPresent("ProjectStudio.Gui.Controls.SolutionExplorerTreeNode", True) Then
				' need to enable here to prevent cursor showing invalid drop area
				e.Effect = DragDropEffects.Move
				Exit Sub
			ElseIf e.Data.GetDataPresent("FileDrop", True) Then
				Dim files As System.Array = CType(e.Data.GetData("FileDrop", True), System.Array)
				If files IsNot Nothing Then
					
					For Each filePath As String In files
						If System.IO.File.Exists(filePath) Then
							e.Effect = DragDropEffects.Move
							Exit Sub
						End If
					Next
				End If
			End If
		End If
		
		e.Effect = DragDropEffects.None
	End Sub
	
	''' <summary>
	''' The flag is raised before the drag starts because DragEnter, DragOver and DragDrop all check
	''' it.
	''' </summary>
	Private Sub tvwSolutionExplorer_ItemDrag(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles tvwSolutionExplorer.ItemDrag
		_allowDragDrop = True
		' Passing the node itself as data stores it under its type's full name, which is the
		' format string the drop handlers test for.
		Me.DoDragDrop(e.Item, DragDropEffects.Move)
		' DoDragDrop blocks until the drop ends or is cancelled. Meanwhile DragOver moves the
		' selection onto each hover target, so the dragged item is selected again here, unless a
		' move took it out of the tree.
		If CType(e.Item, TreeNode).TreeView IsNot Nothing Then tvwSolutionExplorer.SelectedNode = CType(e.Item, TreeNode)
	End Sub
	
	#End Region
	
	''' <summary>
	''' Acts on the selected node: File nodes open, MyProject nodes show a message, and other node
	''' types do nothing.
	''' </summary>
	Private Sub tvwSolutionExplorer_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tvwSolutionExplorer.DoubleClick
		Dim sn As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
		If sn Is Nothing Then Exit Sub
		
		Select Case sn.NodeType
			Case SolutionExplorerTreeNode.NodeTypes.File
				OpenFileFromNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode))
			Case SolutionExplorerTreeNode.NodeTypes.MyProject
				MessageBox.Show("Show Project Properties - To be implemented", "My Project", MessageBoxButtons.OK, MessageBoxIcon.Information)
		End Select
	End Sub
	
	''' <summary>
	''' On right-click with a solution open, selects the node under the pointer, falling back to the
	''' current selection over empty space, and attaches the context menu that fits its type and
	''' status.
	''' </summary>
	Private Sub tvwSolutionExplorer_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles tvwSolutionExplorer.MouseDown
		If e.Button = MouseButtons.Right And Manager.Solution.IsOpen Then
			Dim menu As TD.SandBar.MenuBarItem
			Dim clickedNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.GetNodeAt(e.X, e.Y), SolutionExplorerTreeNode)
			If clickedNode Is Nothing Then
				If tvwSolutionExplorer.SelectedNode Is Nothing Then
					Exit Sub
				Else
					clickedNode = DirectCast(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
				End If
			End If
			
			' Selecting the clicked node makes menu commands that read SelectedNode, such as cut
			' and copy, act on it.
			tvwSolutionExplorer.SelectedNode = clickedNode
			
			menu = Nothing
			
			Select Case clickedNode.NodeType
				Case SolutionExplorerTreeNode.NodeTypes.Solution
					menu = mbrPopupSolution
				Case SolutionExplorerTreeNode.NodeTypes.Project
					Dim tmpProject As Project = CType(clickedNode.Properties, Project)
					' Loaded and unloaded projects get different menus.
					If tmpProject.Loaded Then
						menu = mbrPopupProject
					Else
						menu = mbrPopupProjectUnloaded
					End If
				Case SolutionExplorerTreeNode.NodeTypes.References
				Case SolutionExplorerTreeNode.NodeTypes.Folder
					Dim tmpFolder As Folder = CType(clickedNode.Properties, Folder)
					' Available folders share the Available menu with available files; Standard
					' folders get the folder menu.
					Select Case tmpFolder.Status
						Case SolutionExplorerStatusTypes.Available
							menu = mbrPopupAvailable
						Case SolutionExplorerStatusTypes.Standard
							menu = mbrPopupFolder
					End Select
				Case SolutionExplorerTreeNode.NodeTypes.File
					Dim tmpFile As ProjectStudio.Collections.File = CType(clickedNode.Properties, ProjectStudio.Collections.File)
					
					Select Case tmpFile.Status
						Case ProjectStudio.Collections.File.StatusType.Available
							menu = mbrPopupAvailable
						' Missing and Standard files share the ordinary file menu, and only
						' Available files get the Available menu.
						Case ProjectStudio.Collections.File.StatusType.Missing, ProjectStudio.Collections.File.StatusType.Standard
							menu = mbrPopupFile
					End Select
				Case SolutionExplorerTreeNode.NodeTypes.Last
				Case SolutionExplorerTreeNode.NodeTypes.ProjectNotAvailable
			End Select
			
			' When no menu applies, the tree's menu is left as it was; _allowPopup records that
			' none fits this node.
			If Not menu Is Nothing Then
				tbrPopup.SetSandBarMenu(tvwSolutionExplorer, menu)
			End If
			
			
			_allowPopup = Not menu Is Nothing
			
		End If
	End Sub
	
	''' <summary>
	''' Label editing is allowed only on the selected node. The solution node needs
	''' _editSolutionNode set beforehand, and reference nodes never allow it; every other type may
	''' be edited.
	''' </summary>
	Private Sub tvwSolutionExplorer_BeforeLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwSolutionExplorer.BeforeLabelEdit
		If (e.Node IsNot tvwSolutionExplorer.SelectedNode) Then
			e.CancelEdit = True
		Else
			Select Case (CType(e.Node, SolutionExplorerTreeNode)).NodeType
				Case SolutionExplorerTreeNode.NodeTypes.Solution
					e.CancelEdit = Not _editSolutionNode
					Exit Select
				Case SolutionExplorerTreeNode.NodeTypes.Reference, SolutionExplorerTreeNode.NodeTypes.References
					e.CancelEdit = True
					Exit Select
			End Select
		End If
	End Sub
	
	''' <summary>
	''' Applies a rename to the model. Each type writes the label into its model object and reads it
	''' back; if the value differs, the setter did not accept it, so the old text is restored and
	''' the edit cancelled. Any exception also cancels.
	''' </summary>
	<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
	Private Sub tvwSolutionExplorer_AfterLabelEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.NodeLabelEditEventArgs) Handles tvwSolutionExplorer.AfterLabelEdit
		Dim objSolutionNode As SolutionExplorerTreeNode = CType(e.Node, SolutionExplorerTreeNode)
		Dim TmpRestoreName As String = objSolutionNode.Text
		
		' A Nothing label means the user cancelled, so the solution node regains its summary text.
		If e.Label Is Nothing Then
			If objSolutionNode.NodeType = SolutionExplorerTreeNode.NodeTypes.Solution Then
				objSolutionNode.Text = Me.GetSolutionNodeSummary
			End If
			e.CancelEdit = True
		Else
			Try
				'unless set manually the text should be changed after it is edited
				objSolutionNode.Text = e.Label
				
				Select Case objSolutionNode.NodeType
						
					Case SolutionExplorerTreeNode.NodeTypes.Solution
						' The solution is renamed, and the node then shows the summary text
						' instead of the raw label; cancelling stops the tree from overwriting
						' that summary with the label.
						Manager.Solution.Properties.Name = objSolutionNode.Text
						e.Node.Text = Me.GetSolutionNodeSummary
						' cancel the edit because this is more effecient than refreshing the treeview
						e.CancelEdit = True
						Exit Select
						
					Case SolutionExplorerTreeNode.NodeTypes.Reference, SolutionExplorerTreeNode.NodeTypes.References
						e.CancelEdit = True
						Exit Select
						
					Case SolutionExplorerTreeNode.NodeTypes.Project
						Dim objTmpProject As ProjectStudio.Collections.Project = CType(objSolutionNode.Properties, ProjectStudio.Collections.Project)
						objTmpProject.Properties.Name = e.Label
						' validate project name
						If e.Label <> objTmpProject.Properties.Name Then
							objSolutionNode.Text = TmpRestoreName
							e.CancelEdit = True
						End If
						Exit Select
						
					Case SolutionExplorerTreeNode.NodeTypes.Folder
						' The folder is taken from the property grid rather than from the node, so
						' the rename is cancelled unless the grid currently shows a Folder.
						If TypeOf Framework.DockableWindows.Properties.PropertyGrid.SelectedObject Is ProjectStudio.Collections.Folder Then
							Dim objTmpFolder As ProjectStudio.Collections.Folder = CType(Framework.DockableWindows.Properties.PropertyGrid.SelectedObject, ProjectStudio.Collections.Folder)
							' set folder paths
							objTmpFolder.FolderName = e.Label
							' validate path name
							If Not e.Label.Equals(objTmpFolder.FolderName) Then
								objSolutionNode.Text = TmpRestoreName
								e.CancelEdit = True
							End If
						Else
							e.CancelEdit = True
						End If
						Exit Select
						
					Case SolutionExplorerTreeNode.NodeTypes.File
						Dim objTmpFile As ProjectStudio.Collections.File = CType(objSolutionNode.Properties, ProjectStudio.Collections.File)
						objTmpFile.Name = e.Label
						' A rejected file name also resets the icon from the file's path, since
						' the extension typed into the label may have changed it.
						If e.Label <> objTmpFile.Name Then
							objSolutionNode.Text = TmpRestoreName
							e.CancelEdit = True
							objSolutionNode.ImageIndex = _imageManager.Add(objTmpFile.FilePath)
							objSolutionNode.SelectedImageIndex = objSolutionNode.ImageIndex
						End If
						
				End Select
				
				' Refreshes the grid so it shows the new or restored name.
				Framework.DockableWindows.Properties.PropertyGrid.Refresh()
				
			Catch ex As Exception
				
				e.CancelEdit = True
				
			End Try
		End If
		
		' Reset on every exit, so the solution node must be enabled again before its next edit.
		_editSolutionNode = False
	End Sub
	
	''' <summary>
	''' Delete excludes the selected node from its project via ExcludeNode(True).
	''' </summary>
	Private Sub tvwSolutionExplorer_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tvwSolutionExplorer.KeyDown
		If e.KeyCode = Keys.Delete Then
			If tvwSolutionExplorer.SelectedNode IsNot Nothing Then
				' currently exclude only works on one node at a time 
				ExcludeNode(True)
			End If
		End If
	End Sub
	
	#End Region
	
	#End Region
	
	#Region "Toolbar Events"
	
	''' <summary>
	''' Buttons count as usable only when the selected node belongs to a loaded project. The check
	''' mark mirrors that project's ShowAllFiles and is cleared without a project. All four optional
	''' buttons are hidden first and then shown per node type, so solution and unavailable-project
	''' nodes keep them hidden.
	''' </summary>
	Private Sub SetSolutionExplorerToolBar()
		
		Dim objNode As SolutionExplorerTreeNode = CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode)
		Dim objProject As Project = GetProjectFromNode(objNode)
		Dim blnEnabled As Boolean
		
		If objProject Is Nothing Then
			blnEnabled = False
		ElseIf Not objProject.Loaded Then
			blnEnabled = False
		Else
			blnEnabled = True
		End If
		
		btiShowAllFiles.Checked = False
		If objProject IsNot Nothing Then
			btiShowAllFiles.Checked = objProject.ShowAllFiles
		End If
		
		btiShowAllFiles.Visible = False
		btiRefresh.Visible = False
		btiViewCode.Visible = False
		btiViewDesigner.Visible = False
		
		If objNode IsNot Nothing Then
			Select Case objNode.NodeType
				Case SolutionExplorerTreeNode.NodeTypes.Solution
				Case SolutionExplorerTreeNode.NodeTypes.Project, SolutionExplorerTreeNode.NodeTypes.MyProject
					btiShowAllFiles.Visible = blnEnabled
					' Refresh is offered exactly when Show All Files is.
					btiRefresh.Visible = btiShowAllFiles.Visible
				Case SolutionExplorerTreeNode.NodeTypes.ProjectNotAvailable
				Case SolutionExplorerTreeNode.NodeTypes.Folder
					btiShowAllFiles.Visible = blnEnabled
					btiRefresh.Visible = btiShowAllFiles.Visible
				Case SolutionExplorerTreeNode.NodeTypes.File
					btiShowAllFiles.Visible = blnEnabled
					btiRefresh.Visible = btiShowAllFiles.Visible
					' View Code also requires ActiveNodeIsCode, and the designer button stays
					' hidden for every node type.
					btiViewCode.Visible = blnEnabled And ActiveNodeIsCode()
					btiViewDesigner.Visible = False
			End Select
		End If
		
	End Sub
	
	Private Sub btiProperties_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiProperties.Activate
		Buttons.ActivatePropertiesWindow()
	End Sub
	
	''' <summary>
	''' Flips ShowAllFiles on the selected node's project, shows a wait cursor and wraps the tree
	''' change in BeginUpdate and EndUpdate so the tree redraws once rather than per node.
	''' </summary>
	Private Sub btiShowAllFiles_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiShowAllFiles.Activate
		Dim blnShowFiles As Boolean = True
		Dim tvnNode As SolutionExplorerTreeNode = GetProjectNodeFromNode()
		'if the node is a project conttinue
		If tvnNode IsNot Nothing Then
			Dim objProject As Project = DirectCast(tvnNode.Properties, Project)
			If objProject.Loaded Then
				objProject.ShowAllFiles = Not objProject.ShowAllFiles
				btiShowAllFiles.Checked = objProject.ShowAllFiles
				ProjectStudio.Framework.Environment.Cursor = Cursors.WaitCursor
				tvwSolutionExplorer.BeginUpdate()
				' False removes the extra nodes under the project node; True adds them from the
				' project's folder on disk.
				Select Case objProject.ShowAllFiles
					Case False
						HideAllFiles(tvnNode)
					Case True
						ShowAllFiles(tvnNode, GetProjectPathFromNode(tvnNode))
				End Select
				tvwSolutionExplorer.EndUpdate()
				tvwSolutionExplorer.SelectedNode.EnsureVisible()
				ProjectStudio.Framework.Environment.Cursor = Cursors.Default
			End If
		End If
	End Sub
	
	''' <summary>
	''' Refresh rebuilds the entire tree rather than only the selected project.
	''' </summary>
	Private Sub btiRefresh_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiRefresh.Activate
		BuildTree()
	End Sub
	
	''' <summary>
	''' Opens the selected node's file, the same action a double-click takes on a file node.
	''' </summary>
	Private Sub btiViewCode_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiViewCode.Activate
		OpenFileFromNode()
	End Sub
	
	Private Sub btiViewDesigner_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiViewDesigner.Activate
	End Sub
	
	#End Region
	
	#Region "Popup Events"
	
	''' <summary>
	''' Records the selected node with Cut status in CutCopyPasteTreeNode.
	''' </summary>
	Private Sub mnuPopupCut_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiFileCut.Activate, mbiFolderCut.Activate, mbiAvailableCopy.Activate
		CutCopyPasteTreeNode.SetNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode), CutCopyPasteTreeNode.EditStatusTypes.Cut)
	End Sub
	
	''' <summary>
	''' Records the selected node with Copy status in CutCopyPasteTreeNode.
	''' </summary>
	Private Sub mnuPopupCopy_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiFileCopy.Activate, mbiFolderCopy.Activate, mbiAvailableCopy.Activate
		CutCopyPasteTreeNode.SetNode(CType(tvwSolutionExplorer.SelectedNode, SolutionExplorerTreeNode), CutCopyPasteTreeNode.EditStatusTypes.Copy)
	End Sub
	
	#End Region
	
End Class
End Namespace
