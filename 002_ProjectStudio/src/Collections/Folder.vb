' Represents a project subfolder as shown in the solution explorer tree, deriving its name and
' paths from the tree node's FullPath. The first two FullPath segments are skipped, and the rest
' are joined beneath the project folder. Renaming through FolderName renames the directory on disk
' first. It then rewrites, through File.Folder, the stored paths of this project's files beneath
' that directory, and finally refreshes the tabs and the solution explorer. Errors are shown in
' message boxes rather than thrown, except for a Nothing value.
Imports System.Text
Imports System.IO
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Collections

    Public Class Folder

        Private _node As Gui.Controls.SolutionExplorerTreeNode
        Private _name As String
        Private _project As Project
        Private _setFolderPath As String
        Private _status As SolutionExplorerStatusTypes = SolutionExplorerStatusTypes.Standard

        Public Sub New()
        End Sub

        ''' <summary>
        ''' The name is copied from the node text once, and later edits to the node text are not
        ''' picked up until Node is set again.
        ''' </summary>
        Public Sub New(ByVal node As Gui.Controls.SolutionExplorerTreeNode)
            If node Is Nothing Then Throw New ArgumentNullException("node")
            _node = node
            _name = node.Text
        End Sub

        ''' <summary>
        ''' Shallow copy: the clone shares the same tree node and project instances.
        ''' </summary>
        <Browsable(False)> _
            Public Function Clone() As Folder
            Dim folder As New Folder()
            folder._node = _node
            folder._name = _name
            folder._project = _project
            folder._status = _status
            folder._setFolderPath = _setFolderPath
            Return folder
        End Function

        <Category("Misc"), Description("Name of this folder.")> _
        Public Property FolderName() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)

                Dim err As String = Nothing
                If value Is Nothing Then Throw New ArgumentNullException("value")
                value = value.Trim()
                If value.Length = 0 Then
                    err = "You must type a name for this folder."
                ElseIf value.StartsWith(".") Then
                    err = "Folder names cannot contain a leading period."
                ElseIf ProjectStudio.Framework.Functions.ContainsIllegalCharacters(value) Then
                    err = "Folder names cannot contain any of the following illegal characters:" & ProjectStudio.Framework.Functions.CarriageReturn(2) & ProjectStudio.Framework.Functions.IllegalCharsList()
                End If
                If err Is Nothing Then
                    ' Builds this folder's parent directory on disk. Take project folder "C:\P\"
                    ' and FullPath "Sol\Proj\A\B", which splits into four segments. Only segment
                    ' 2, "A", is appended with a separator, giving "C:\P\A\". The concatenation
                    ' expects Properties.Folder to end with a separator.
                    Dim orgPathFullDepth As String = _project.Properties.Folder
                    Dim orgPathSplit() As String = _node.FullPath.Split("\"c)
                    ' A folder directly under the project node has three segments and skips the
                    ' loop, leaving the project folder itself as the parent.
                    If orgPathSplit.Length - 1 > 2 Then
                        For f As Integer = 2 To orgPathSplit.Length - 2
                            orgPathFullDepth += orgPathSplit(f) + Path.DirectorySeparatorChar
                        Next
                    End If
                    
                    ' Gives the index of the renamed segment in a split file folder. "C:\P\A\"
                    ' splits into "C:", "P", "A" and "", four parts, so the index is 3, the
                    ' position of "B" in "C:\P\A\B".
                    Dim orgPathSplitLength As Integer = (orgPathFullDepth.Split(Path.DirectorySeparatorChar)).Length - 1
                    Dim orgPath As String = orgPathFullDepth + _name
                    Dim newPath As String = orgPathFullDepth + value
                    ' The rename is attempted only if the old directory exists; otherwise the
                    ' message shows the location that was expected.
                    If Directory.Exists(orgPath) Then
                        If ProjectStudio.Framework.Functions.RenameDirectory(orgPath, newPath) Then
                            ' Files of this project whose path contains orgPath with its separator
                            ' (case-sensitive), so not those of a sibling such as "B2", get that
                            ' one segment replaced. The disk rename has already happened, so
                            ' File.Folder only updates the stored path.
                            For Each file In Manager.Files
                                ' Files are tied to this folder's project by Guid, not by
                                ' reference.
                                If file.Project IsNot Nothing AndAlso file.Project.Guid.Equals(Me.Project.Guid) Then
                                    If file.FilePath.IndexOf(orgPath & Path.DirectorySeparatorChar) <> -1 Then
                                        Dim newPathFullDepth As String = file.Folder
                                        Dim newPathSplit() As String = newPathFullDepth.Split(Path.DirectorySeparatorChar)
                                        ' Only index 3 is replaced and deeper segments stay, so a
                                        ' file folder "C:\P\A\B\Sub" becomes "C:\P\A\New\Sub".
                                        newPathSplit(orgPathSplitLength) = value
                                        file.Folder = String.Join(Path.DirectorySeparatorChar, newPathSplit)
                                    End If
                                End If
                            Next

                        Else
                            err = "Unable to rename the project folder."
                        End If
                    Else
                        err = "Unable to locate the existing project folder at '" & orgPathFullDepth & _node.Text & "'"
                    End If
                End If
                If err IsNot Nothing Then
                    MessageBox.Show(err, "FolderName", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    ' The in-memory name changes only after the disk rename and the path updates;
                    ' on any error the old name is kept.
                    _name = value
                    If _project IsNot Nothing Then _project.Saved = False
                    ProjectStudio.Framework.TabbedDocuments.RefreshTabsCaptions()
                    ProjectStudio.Framework.Environment.IdeForm.Refresh()
                    ProjectStudio.Framework.DockableWindows.SolutionExplorer().RefreshNode()
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public Property Node() As Gui.Controls.SolutionExplorerTreeNode
            Get
                Return _node
            End Get
            Set(ByVal value As Gui.Controls.SolutionExplorerTreeNode)
                ' Setting a node also resets the name from the node text, keeping the two in step.
                If value Is Nothing Then Throw New ArgumentNullException("Value")
                _node = value
                _name = _node.Text
            End Set
        End Property

        <Browsable(False)> _
            Public Property Status() As ProjectStudio.Collections.SolutionExplorerStatusTypes
            Get
                Return _status
            End Get
            Set(ByVal value As ProjectStudio.Collections.SolutionExplorerStatusTypes)
                _status = value
            End Set
        End Property

        <Browsable(False)> _
            Public ReadOnly Property FolderPath() As String
            Get
                ' Without a project, only the relative part is returned, such as "A\B".
                If Me.Project Is Nothing Then Return RelativePath
                Return IO.Path.Combine(_project.Properties.Folder, RelativePath)
            End Get
        End Property

        <Browsable(False)> _
            Public ReadOnly Property RelativePath() As String
            Get
                Dim str As New StringBuilder()

                ' Drops the first two FullPath segments and joins the rest with the directory
                ' separator. "Sol\Proj\A\B" gives "A\B", while a FullPath of two or fewer segments
                ' gives an empty string.
                Dim segments() As String = _node.FullPath.Split("\"c)
                If segments.Length - 1 > 1 Then
                    For index As Integer = 2 To segments.Length - 1
                        If str.Length > 0 Then str.Append(Path.DirectorySeparatorChar)
                        str.Append(segments(index))
                    Next
                End If

                Return str.ToString()
            End Get
        End Property

        <Browsable(False)> _
        Public Property Project() As Project
            Get
                Return _project
            End Get
            Set(ByVal value As Project)
                _project = value
            End Set
        End Property

        <Browsable(False)> _
        Public Property SetFolderPath() As String
            Get
                ' Stored and returned as given; in this class only Clone reads it.
                Return _setFolderPath
            End Get
            Set(ByVal value As String)
                _setFolderPath = value
            End Set
        End Property

    End Class


End Namespace
