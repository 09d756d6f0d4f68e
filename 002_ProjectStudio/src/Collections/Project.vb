' Holds one project's state: a Guid identity, its properties, references, build configurations,
' folders, a list of folders to create, and flags for saved, loaded, show-all-files and expanded.
' Saved acts as shared state: File, Folder and the collections set it to False whenever they
' change something belonging to this project. Every constructor creates a new Guid and starts the
' project loaded, unsaved and with show-all-files off. Only the overloads that take a path set
' ProjectPath.
Imports System.IO
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Collections

    Public Class Project

        Private _guid As Guid
        Private _properties As New ProjectProperties()
        Private _references As New ReferenceCollection()
        Private _configurations As New ProjectConfigurationCollection()
        Private _folders As New FolderCollection()
        ''' <summary>
        ''' An untyped list; the type of its elements is not checked here.
        ''' </summary>
        Private _createFoldersList As New ArrayList()
        ''' <summary>
        ''' Starts False, so a new project counts as unsaved until something sets it True.
        ''' </summary>
        Private _saved As Boolean
        Private _loaded As Boolean
        Private _showAllFiles As Boolean
        Private _solution As Solution
        ''' <summary>
        ''' Projects start expanded, unlike CreateFolder entries, whose flag starts False.
        ''' </summary>
        Private _expanded As Boolean = True

        Public Sub New(ByVal solution As Solution)
            _solution = solution
            _loaded = True
            _showAllFiles = False
            _guid = Guid.NewGuid()
        End Sub

        Public Sub New(ByVal solution As Solution, ByVal path As String)
            _solution = solution
            _properties.ProjectPath = path
            _loaded = True
            _showAllFiles = False
            _guid = Guid.NewGuid()
        End Sub

        ''' <summary>
        ''' Leaves Solution as Nothing. ProjectCollection.Remove handles that case by skipping the
        ''' startup check and the solution's unsaved flag.
        ''' </summary>
        Public Sub New(ByVal path As String)
            _properties.ProjectPath = path
            _loaded = True
            _showAllFiles = False
            _guid = Guid.NewGuid()
        End Sub

        ''' <summary>
        ''' The setter lets a caller replace the generated identity. Folder renames and
        ''' ProjectCollection.Item(Guid) both match projects by this value.
        ''' </summary>
        Public Property Guid() As Guid
            Get
                Return _guid
            End Get
            Set(ByVal value As Guid)
                _guid = value
            End Set
        End Property

        Public Property Saved() As Boolean
            Get
                Return _saved
            End Get
            Set(ByVal value As Boolean)
                _saved = value
            End Set
        End Property

        Public Property Loaded() As Boolean
            Get
                Return _loaded
            End Get
            Set(ByVal value As Boolean)
                _loaded = value
                ' Any load or unload also counts as a change, so the project is flagged unsaved.
                _saved = False
            End Set
        End Property

        ''' <summary>
        ''' These objects and collections are read-only references: callers may change their
        ''' contents but cannot replace them.
        ''' </summary>
        Public ReadOnly Property Properties() As ProjectProperties
            Get
                Return _properties
            End Get
        End Property

        Public ReadOnly Property References() As ReferenceCollection
            Get
                Return _references
            End Get
        End Property

        Public ReadOnly Property Folders() As FolderCollection
            Get
                Return _folders
            End Get
        End Property

        Public ReadOnly Property CreateFoldersList() As ArrayList
            Get
                Return _createFoldersList
            End Get
        End Property

        Public Property ShowAllFiles() As Boolean
            Get
                Return _showAllFiles
            End Get
            Set(ByVal value As Boolean)
                _showAllFiles = value
            End Set
        End Property

        Public Property Expanded() As Boolean
            Get
                Return _expanded
            End Get
            Set(ByVal value As Boolean)
                _expanded = value
            End Set
        End Property

        Public ReadOnly Property Configurations() As ProjectConfigurationCollection
            Get
                Return _configurations
            End Get
        End Property

        Public Property Solution() As Solution
            Get
                Return _solution
            End Get
            Set(ByVal value As Solution)
                _solution = value
            End Set
        End Property

    End Class

End Namespace
