Imports System.Diagnostics.CodeAnalysis
Imports ProjectStudio.Framework

Namespace Collections
''' <summary>
''' Holds projects, properties and configurations. Each instance gets a fresh Guid unless one is
''' assigned afterwards.
''' </summary>
Public Class Solution

  Sub New()
    _guid = Guid.NewGuid()
  End Sub

  Sub New(ByVal path As String)
    Me.New()
    ' SolutionPath stores the path without renaming a file or marking the solution unsaved.
    _properties.SolutionPath = path
  End Sub


  '''<summary>
  ''' Closes the solution
  '''</summary>
  <SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
  Sub Close()
    ' Runs backwards because entries are removed by index. Counting up would skip the entry after
    ' each removal.
    For i As Integer = Manager.Files.Count - 1 To 0 Step -1
      Dim fileItem As File = Manager.Files(i)
      For Each projectItem As Project In _projects
        If fileItem.Project.Guid.Equals(projectItem.Guid) Then
          ' Files on disk are deleted only when Created is False. Either way, the file is dropped
          ' from the manager's list below.
          If Not _created And IO.File.Exists(fileItem.FilePath) Then
            IO.File.Delete(fileItem.FilePath)
          End If
          Manager.Files.RemoveAt(i)
          Exit For
        End If
      Next
    Next
    ' A failed folder delete is ignored so closing still clears the projects and properties.
    Try
      If Not _created Then
        ' Deletes the whole solution folder recursively, including anything else stored there.
        IO.Directory.Delete(_properties.Folder, True)
      End If
    Catch ex As Exception
    End Try
    If Projects.Count > 0 Then
      _projects.Clear()
    End If
    ' Runs after the folder delete because Folder is derived from the path that Clear empties.
    _properties.Clear()
    _open = False
  End Sub

#Region " Fields "

  Private _guid As Guid
  Private _projects As New ProjectCollection
  Private _properties As New SolutionProperties
  Private _configurations As New SolutionConfigurationCollection
  Private _open As Boolean
  Private _saved As Boolean
  Private _created As Boolean
  Private _showSolution As Boolean = True

#End Region

#Region " Properties "

  '''<summary>
  ''' Gets or sets in the gui guid
  ''' </summary>
  Public Property Guid() As Guid
    Get
      Return _guid
    End Get
    Set(ByVal value As Guid)
      _guid = value
    End Set
  End Property

  '''<summary>
  ''' Sets a value indicating whether the solution is open.
  ''' </summary>
  Public WriteOnly Property Open() As Boolean
    Set(ByVal value As Boolean)
      _open = value
    End Set
  End Property

  '''<summary>
  ''' Determines if the internal value for the open file is true
  ''' </summary>
  Public ReadOnly Property IsOpen() As Boolean
    Get
      Return _open
    End Get
  End Property

  '''<summary>
  ''' Gets or sets a value indicating whether Created.
  ''' </summary>
  Public Property Created() As Boolean
    Get
      Return _created
    End Get
    Set(ByVal value As Boolean)
      _created = value
    End Set
  End Property

  '''<summary>
  ''' Gets or sets a value indicating whether Saved.
  ''' </summary>
  Public Property Saved() As Boolean
    Get
      Return _saved
    End Get
    Set(ByVal value As Boolean)
      _saved = value
    End Set
  End Property

  '''<summary>
  ''' Get/Set Value indicating if the solution should be shown in solution explorer
  ''' </summary>
  ''' <value></value>
  Public Property ShowSolution() As Boolean
    Get
      Return _showSolution
    End Get
    Set(ByVal value As Boolean)
      _showSolution = value
    End Set
  End Property

  '''<summary>
  ''' Gets the list of projects
  ''' </summary>
  Public ReadOnly Property Projects() As ProjectCollection
    Get
      Return _projects
    End Get
  End Property

  '''<summary>
  ''' Gets the SolutionProperties
  ''' </summary>
  Public ReadOnly Property Properties() As SolutionProperties
    Get
      Return _properties
    End Get
  End Property

  '''<summary>
  ''' Gets the list of configurations
  ''' </summary>
  Public ReadOnly Property Configurations() As SolutionConfigurationCollection
    Get
      Return _configurations
    End Get
  End Property

#End Region

End Class
End Namespace
