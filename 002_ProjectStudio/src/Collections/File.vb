' Models one source file of a project: its disk path, build action, open state, language key and
' parsed tokens. Each path change, whether through FilePath, Folder or Name, recomputes the
' language key from the extension. Changes to the path, the open state, the project or a valid
' build action flag the owning project unsaved. Name and BuildAction validate input and report
' problems in message boxes rather than throwing, except on Nothing. SetBuildAction writes the
' field with no check, no unsaved flag and no refresh. Path and Name are the only members a
' property grid shows.
Imports System.IO
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Collections

    Public Class File

        Private _guid As Guid
        Private _open As Boolean
        Private _path As String
        ''' <summary>
        ''' New files start with the Compile build action taken from the resources.
        ''' </summary>
        Private _buildAction As String = My.Resources.Resources.BuildActionCompile
        Private _project As Project
        Private _language As String
        Private _status As StatusType = StatusType.Standard
        ''' <summary>
        ''' Each file owns a fresh token set until Clone or the Tokens setter makes two files share
        ''' one.
        ''' </summary>
        Private _tokens As New TokensCollection()

        ''' <summary>
        ''' Only assigns a new Guid; the other constructors chain to it so every instance gets one.
        ''' </summary>
        Public Sub New()
            _guid = Guid.NewGuid()
        End Sub

        Public Sub New(ByVal filePath As String)
            Me.New()
            _path = filePath
            _language = ProjectStudio.Framework.Languages.GetLanguageKeyFromExtension(_path)
        End Sub

        Public Sub New(ByVal filePath As String, ByVal project As Project)
            Me.New()
            _path = filePath
            ' The field is written directly rather than through the Project setter, so
            ' constructing a file does not flag the project unsaved.
            _project = project
            _language = ProjectStudio.Framework.Languages.GetLanguageKeyFromExtension(_path)
        End Sub

        ''' <summary>
        ''' Copies every field, including the Guid, so the clone matches the original in Guid
        ''' lookups. TokensCollection is a class, so the clone and the original share one token set,
        ''' and changes to it show in both.
        ''' </summary>
        <Browsable(False)> _
        Public Function Clone() As File
            Dim file As New File()
            file._guid = _guid
            file._open = _open
            file._path = _path
            file._buildAction = _buildAction
            file._project = _project
            file._language = _language
            file._status = _status
            file._tokens = _tokens
            Return file
        End Function

        <Browsable(False)> _
        Public Property Guid() As Guid
            Get
                Return _guid
            End Get
            Set(ByVal value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' Checks the disk on each read; File.Exists returns False for a Nothing path.
        ''' </summary>
        <Browsable(False)> _
        Public ReadOnly Property Exists() As Boolean
            Get
                Return IO.File.Exists(_path)
            End Get
        End Property

        <Browsable(False)> _
        Public Property Open() As Boolean
            Get
                Return _open
            End Get
            Set(ByVal value As Boolean)
                _open = value
                ' Toggling the open state counts as a project change whenever a project is
                ' attached.
                If _project IsNot Nothing Then
                    _project.Saved = False
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public Property FilePath() As String
            Get
                Return _path
            End Get
            Set(ByVal value As String)
                ' Only the stored path changes; the file on disk is not moved or renamed.
                _path = value
                _language = ProjectStudio.Framework.Languages.GetLanguageKeyFromExtension(Extension)
                If _project IsNot Nothing Then
                    _project.Saved = False
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public Property Status() As StatusType
            Get
                Return _status
            End Get
            Set(ByVal value As StatusType)
                _status = value
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property Extension() As String
            Get
                Return System.IO.Path.GetExtension(_path)
            End Get
        End Property

        <Browsable(False)> _
        Public Property Project() As Project
            Get
                Return _project
            End Get
            Set(ByVal value As Project)
                ' Assigning Nothing clears the link without flagging anything. Assigning a project
                ' flags that new project unsaved, not the previous one.
                _project = value
                If _project IsNot Nothing Then
                    _project.Saved = False
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property RelativePath() As String
            Get
                ' With a project, the path is made relative to the project folder. Without one,
                ' only the file name is returned, so "C:\Work\a.vb" gives "a.vb".
                If _project IsNot Nothing Then
                    Return ProjectStudio.Framework.Functions.Relative(_path, _project.Properties.Folder)
                Else
                    Return System.IO.Path.GetFileName(_path)
                End If
            End Get
        End Property

        <Browsable(False)> _
        Public Property Folder() As String
            Get
                ' Gives the same value as Path; the grid shows Path, while code such as
                ' Folder.FolderName reads and writes Folder.
                Return ProjectStudio.Framework.Functions.QualifyPath(System.IO.Path.GetDirectoryName(_path))
            End Get
            Set(ByVal value As String)
                ' Keeps the current file name and replaces only the directory in the stored path,
                ' so setting "D:\New" on "C:\Old\a.vb" gives "D:\New\a.vb". Nothing moves on disk,
                ' so the file must already be there, as Folder.FolderName ensures by renaming the
                ' directory first.
                _path = System.IO.Path.Combine(value, Me.Name)
                _language = ProjectStudio.Framework.Languages.GetLanguageKeyFromExtension(Extension)
                If _project IsNot Nothing Then
                    _project.Saved = False
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public Property Tokens() As TokensCollection
            Get
                Return _tokens
            End Get
            Set(ByVal value As TokensCollection)
                _tokens = value
            End Set
        End Property

        <Browsable(False)> _
        Public ReadOnly Property IsTemp() As Boolean
            Get
                ' A file with no path yet is never treated as temporary.
                If _path Is Nothing Then Return False
                ' The prefix test ignores case, so any casing of the temp files folder matches.
                Return _path.StartsWith(ProjectStudio.Framework.FilesAndFolders.TempFilesFolder, StringComparison.CurrentCultureIgnoreCase)
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property Language() As String
            Get
                Return _language
            End Get
        End Property

        <Browsable(False)> _
        Public ReadOnly Property NameWithoutExtension() As String
            Get
                Return System.IO.Path.GetFileNameWithoutExtension(_path)
            End Get
        End Property

        <Category("Misc"), Description("Location of the file.")> _
        Public ReadOnly Property Path() As String
            Get
                Return ProjectStudio.Framework.Functions.QualifyPath(System.IO.Path.GetDirectoryName(_path))
            End Get
        End Property

        <Description("Name of the file or folder."), Category("Misc"), ParenthesizePropertyName(True)> _
        Public Property Name() As String
            Get
                Return System.IO.Path.GetFileName(_path)
            End Get
            Set(ByVal value As String)

                ' Errors are collected in err and shown once at the end. Only a Nothing value
                ' throws; every other bad name is reported in a message box and leaves the file
                ' unchanged.
                Dim err As String = Nothing
                If value Is Nothing Then Throw New ArgumentNullException("value")
                value = value.Trim()
                If value.Length = 0 Then
                    err = "You must provide a filename for this file."
                ElseIf value.StartsWith(".") Then
                    err = "Filenames cannot contain a leading period."
                ElseIf ProjectStudio.Framework.Functions.ContainsIllegalCharacters(value) Then
                    err = "Filenames cannot contain any of the following illegal characters:" & ProjectStudio.Framework.Functions.CarriageReturn(2) & ProjectStudio.Framework.Functions.IllegalCharsList()
                End If
                Dim newPath As String = Nothing
                If err Is Nothing Then
                    ' The new name is always placed in the file's current folder, so this setter
                    ' renames but never moves the file to another directory.
                    newPath = System.IO.Path.Combine(Me.Folder, value)
                    ' The extension comparison ignores case, so renaming "a.VB" to "a.vb" asks
                    ' nothing. Answering No exits with no change and no message.
                    If Not System.IO.Path.GetExtension(_path).Equals(System.IO.Path.GetExtension(value), StringComparison.CurrentCultureIgnoreCase) Then
                        If MessageBox.Show("If you change a filename extension, the file may become unstable.  Are you sure you want to change it?", "Name", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Property
                        End If
                    End If
                    ' When the new path equals the old one apart from case, no disk move is tried,
                    ' yet the success branch still stores newPath. Renaming "Main.vb" to "main.vb"
                    ' therefore changes only the in-memory casing.
                    If Not _path.Equals(newPath, StringComparison.CurrentCultureIgnoreCase) Then
                        ' An existing file at the target blocks the rename. If MoveFile returns
                        ' False, the rename is reported as failed and the old path is kept.
                        If Not IO.File.Exists(newPath) Or _path.Equals(newPath, StringComparison.CurrentCultureIgnoreCase) Then
                            If Not ProjectStudio.Framework.Functions.MoveFile(_path, newPath) Then
                                err = "Unable to rename this file."
                            End If
                        Else
                            err = "A file with this name already exists."
                        End If
                    End If
                End If
                If err IsNot Nothing Then
                    MessageBox.Show(err, "Name", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    ' The path, language key, unsaved flag and the three UI refreshes happen only
                    ' after the disk move succeeds, so the stored path and the disk stay in step.
                    _path = newPath
                    _language = ProjectStudio.Framework.Languages.GetLanguageKeyFromExtension(Extension)
                    If _project IsNot Nothing Then
                        _project.Saved = False
                    End If
                    ProjectStudio.Framework.TabbedDocuments.RefreshTabsCaptions()
                    ProjectStudio.Framework.Environment.IdeForm.Refresh()
                    ProjectStudio.Framework.DockableWindows.SolutionExplorer().RefreshNode()
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public Property BuildAction() As String
            Get
                Return _buildAction
            End Get
            Set(ByVal value As String)
                Dim err As String = Nothing
                If value Is Nothing Then Throw New ArgumentNullException("value")
                value = value.Trim()

                'validate against build actions list, and if not matching, return an error
                Dim found As Boolean = True
                ' The text is matched case-insensitively against ConvertBuildAction's standard
                ' values and replaced with the list's own spelling, so "compile" is stored as the
                ' listed value.
                For Each buildAction As String In New ConvertBuildAction().GetStandardValues()
                    If buildAction.Equals(value, Stringcomparison.CurrentCultureIgnoreCase) Then
                        value = buildAction
                        ' found is cleared on a match, so a value that is still True after the
                        ' loop means no standard value matched.
                        found = False
                        Exit For
                    End If
                Next
                If Found = True Then err = "The BuildAction you have selected is not valid.  Please select a valid BuildAction from the dropdown list."

                If err IsNot Nothing Then
                    MessageBox.Show(err, "Language", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Else
                    ' Only a valid value reaches here; it flags the project unsaved and refreshes
                    ' the toolbars and the solution explorer.
                    _buildAction = value
                    If _project IsNot Nothing Then
                        _project.Saved = False
                    End If
                    ProjectStudio.Framework.ToolBars.Refresh()
                    ProjectStudio.Framework.DockableWindows.SolutionExplorer().RefreshNode()
                End If
            End Set
        End Property

        <Browsable(False)> _
        Public WriteOnly Property SetBuildAction() As String
            Set(ByVal value As String)
                ' Writes the raw value with no validation, no unsaved flag and no UI refresh;
                ' FileCollection.Add uses it to copy a build action onto an existing entry.
                _buildAction = value
            End Set
        End Property

        ''' <summary>
        ''' Standard is the starting value for every file.
        ''' </summary>
        Public Enum StatusType
            Standard
            Available
            Missing
        End Enum

    End Class

End Namespace
