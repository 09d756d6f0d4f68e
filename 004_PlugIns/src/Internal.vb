' Holds the plugin's shared Blitz3D state: the language collection, the selected font and colour,
' the compile output type, and the install root from which every tool, help and library path is
' built. Each derived path property reads the root through BlitzBasicPath, so setting that one
' property moves them all. Setting the root also rebuilds a watcher on the user-libs folder. The
' watcher's events refresh the Blitz3d/Basic syntax language and the open tabbed documents.
Imports System.Windows.Forms
Imports System.IO
Imports ProjectStudio
Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Plugins

Public NotInheritable Class Internal

    ' The language keys
    Public Const Blitz3dBasicLanguageKey As String = "Blitz3d/Basic"

    ' The private variables
    Private Shared _selectedFontAndColor As FontAndColor
    ''' <summary>
    ''' Used when the root is never set or is set to Nothing. With it, BinPath gives "C:\Program
    ''' Files\Blitz3D\bin" and CompilerPath gives "C:\Program Files\Blitz3D\bin\blitzcc.exe".
    ''' </summary>
    Private Const _defaultBlitzBasicPath As String = "C:\Program Files\Blitz3D"
    Private Const _binPath As String = "bin"
    Private Const _compilerName As String = "blitzcc.exe"
    ''' <summary>
    ''' Forward slashes serve on Windows and Linux alike, and the trailing one survives
    ''' Path.Combine, so the derived folder paths end with a separator.
    ''' </summary>
    Private Const _helpCommandsPath As String = "help/commands/"
    Private Const _helpContents As String = "help/index.html"
    Private Const _helpIndex As String = "help/commands/index.htm"
    Private Const _userLibsPath As String = "userlibs/"
    Private Shared _compileOutputType As CompilerOutputType

    ' The language collection
    Private Shared _languages As New LanguageCollection()

    ''' <summary>
    ''' Starting at the default lets the derived paths work before the setter runs, but the
    ''' user-libs watcher exists only once the setter has run.
    ''' </summary>
    Private Shared _blitzBasicPath As String = _defaultBlitzBasicPath
    Private Shared _codeSnippetsPath As String = IO.Path.Combine(Framework.FilesAndFolders.UserCodeSnippetsFolder, "BlitzBasic")

    ' The private constructor so it cannot be instanciated
    Private Sub New()
    End Sub

    ' The plugin initialise method
    Public Shared Sub Initialise()
        ' Make sure the user code snippets directory exists
        Try
            ' Exceptions from the check or the creation are caught and dropped, so Initialise does
            ' not throw and callers cannot assume the folder exists afterwards.
            If Directory.Exists(_codeSnippetsPath) = False Then
                Directory.CreateDirectory(_codeSnippetsPath)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ' The language property
    Public Shared ReadOnly Property Languages() As LanguageCollection
        Get
            ' RefreshLanguage looks up Blitz3dBasicLanguageKey in this shared collection, so that
            ' key must be present before any watched change arrives.
            Return _languages
        End Get
    End Property

    Public Shared ReadOnly Property CodeSnippetsPath() As String
        Get
            Return _codeSnippetsPath
        End Get
    End Property

    Public Shared Property SelectedFontAndColor() As FontAndColor
        Get
            Return _selectedFontAndColor
        End Get
        Set(ByVal value As FontAndColor)
            _selectedFontAndColor = value
        End Set
    End Property

    Public Shared ReadOnly Property CompilerName() As String
        Get
            Return _compilerName
        End Get
    End Property

    Public Shared Property BlitzBasicPath() As String
        Get
            ' Only this getter swaps Nothing for the default; the path properties below read the
            ' path through it.
            If _blitzBasicPath Is Nothing Then Return _defaultBlitzBasicPath
            Return _blitzBasicPath
        End Get
        Set(ByVal value As String)
            _blitzBasicPath = value
            ' Runs after the new value is stored, so UserLibsPath already points under the new
            ' root; every assignment rebuilds the watcher, even one with the same value.
            UpdateUserLibsWatcher()
        End Set
    End Property

    Public Shared ReadOnly Property IsBlitzBasicPathValid() As Boolean
        Get
            ' Checks the same file as CompilerPath: it is true only when blitzcc.exe exists under
            ' bin, not merely when the root folder exists.
            Return IO.File.Exists(Path.Combine(BinPath, _compilerName))
        End Get
    End Property

    Public Shared ReadOnly Property BinPath() As String
        Get
            Return Path.Combine(BlitzBasicPath, _binPath)
        End Get
    End Property

    Public Shared ReadOnly Property CompilerPath() As String
        Get
            Return Path.Combine(BinPath, _compilerName)
        End Get
    End Property

    Public Shared ReadOnly Property UserLibsPath() As String
        Get
            Return Path.Combine(BlitzBasicPath, _userLibsPath)
        End Get
    End Property

    Public Shared Property CompileOutputType() As CompilerOutputType
        Get
            Return _compileOutputType
        End Get
        Set(ByVal value As CompilerOutputType)
            _compileOutputType = value
        End Set
    End Property

    Public Shared ReadOnly Property HelpContents() As String
        Get
            Return Path.Combine(BlitzBasicPath, _helpContents)
        End Get
    End Property

    Public Shared ReadOnly Property HelpIndex() As String
        Get
            Return Path.Combine(BlitzBasicPath, _helpIndex)
        End Get
    End Property

    Public Shared ReadOnly Property HelpCommandsPath() As String
        Get
            Return Path.Combine(BlitzBasicPath, _helpCommandsPath)
        End Get
    End Property

    ' The user libs folder watcher
    Private Shared WithEvents UserLibsWatcher As FileSystemWatcher
    ''' <summary>
    ''' Disposing first stops the old watcher's events. Because the field is WithEvents, assigning a
    ''' new watcher reattaches the four Handles methods below. If the folder is missing, the
    ''' disposed watcher stays in the field until the next call.
    ''' </summary>
    Private Shared Sub UpdateUserLibsWatcher()
        ' Dispose of the current watcher
        If UserLibsWatcher IsNot Nothing Then UserLibsWatcher.Dispose()

        ' Check the directory exists, if it does create and watch it
        If Directory.Exists(UserLibsPath) Then
            ' Only .decls files raise events; other files in the folder trigger nothing.
            UserLibsWatcher = New FileSystemWatcher(UserLibsPath, "*.decls")
            UserLibsWatcher.EnableRaisingEvents = True
            ' Name changes cover creating, deleting and renaming files, and LastWrite covers edits
            ' to existing .decls files.
            UserLibsWatcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.LastWrite
        End If
    End Sub

    ''' <summary>
    ''' All four handlers funnel into RefreshLanguage, which throttles them.
    ''' </summary>
    Private Shared Sub UserLibsWatcher_Changed(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles UserLibsWatcher.Changed
        RefreshLanguage()
    End Sub

    Private Shared Sub UserLibsWatcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles UserLibsWatcher.Created
        RefreshLanguage()
    End Sub

    Private Shared Sub UserLibsWatcher_Deleted(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles UserLibsWatcher.Deleted
        RefreshLanguage()
    End Sub

    Private Shared Sub UserLibsWatcher_Renamed(ByVal sender As Object, ByVal e As System.IO.RenamedEventArgs) Handles UserLibsWatcher.Renamed
        RefreshLanguage()
    End Sub

    ''' <summary>
    ''' Starts at DateTime.MinValue, so the first event always passes the check.
    ''' </summary>
    Private Shared UserLibsWatcherLastAccess As DateTime
    Private Shared Sub RefreshLanguage()
        ' One save can raise several events. Only an event more than two seconds after the last
        ' refresh acts, and the events in between are dropped, not retried. For example, events at
        ' 0.0s, 0.5s and 1.9s give one refresh, and a further event at 2.1s gives another.
        If Now.Subtract(UserLibsWatcherLastAccess).TotalSeconds > 2 Then
            ' Update the last check time
            UserLibsWatcherLastAccess = Now

            ' Refresh the syntax language
            _languages(Blitz3dBasicLanguageKey).SyntaxLanguage.Refresh(True)
            ' Runs after the syntax language refresh, so the documents are refreshed against the
            ' updated language.
            Framework.TabbedDocuments.RefreshLanguage()
        End If
    End Sub

End Class
