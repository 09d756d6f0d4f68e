' Holds a solution's editable settings (description, path and name, active configuration and
' startup project) with ComponentModel attributes for a property grid. Public setters reject
' Nothing by throwing, but report other bad input in a warning MessageBox and keep the old value.
' On success they mark Manager.Solution unsaved and refresh parts of the GUI. SolutionPath,
' StartupFile and SetActiveConfig store values directly, with no checks and no saved-state change.
' Clear resets most fields when the solution closes.
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Collections
Public Class SolutionProperties

  Public Sub New()
  End Sub

  ''' <summary>
  ''' Unlike the empty constructor, this one marks Manager.Solution unsaved, so Manager.Solution
  ''' must already exist when it runs.
  ''' </summary>
  Public Sub New(ByVal path As String, ByVal startupProject As Project)
    _path = path
    _startupProject = startupProject
    Manager.Solution.Saved = False
  End Sub

#Region " Fields "

  Private _description As String
  Private _activeConfig As String
  Private _startupProject As Project
  Private _path As String
  Private _startupFile As Guid

#End Region

#Region " Properties "

  ''' <summary> Get/Set value that indicates the solution description. </summary>
  ''' <remarks></remarks>
  <Category("Solution")> _
  <Description("Text that describes the solution.")> _
  Public Property Description() As String
    Get
      Return _description
    End Get
    Set(ByVal value As String)
      ' Only a real change marks the solution unsaved; VB's = treats Nothing and "" as equal, so
      ' swapping one for the other is not a change.
      If Not _description = value Then
        _description = value
        Manager.Solution.Saved = False
      End If
    End Set
  End Property

  ''' <summary> Gets the solution path. </summary>
  ''' <remarks></remarks>
  <Category("Misc")> _
  <Description("The path to the solution.")> _
  Public ReadOnly Property Path() As String
    Get
      Return _path
    End Get
  End Property

  ''' <summary> Get/Set value that indicates the solution name. </summary>
  ''' <remarks></remarks>
  <Category("Misc")> _
  <Description("The name of the solution.")> _
  <RefreshProperties(RefreshProperties.All)> _
  <ParenthesizePropertyName(True)> _
  Public Property Name() As String
    Get
      ' There is no name field; the name is derived from _path each time, e.g. Work\Game.sln gives
      ' Game.
      Return IO.Path.GetFileNameWithoutExtension(_path)
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim oldPath As String = _path
      ' A message that stays Nothing means the input is valid; any text both blocks the rename and
      ' is shown to the user.
      Dim message As String = Nothing

      If value Is Nothing Then
        ' Nothing is the only input that throws; an empty or illegal name goes to the MessageBox
        ' below and leaves _path unchanged.
        Throw New ArgumentNullException("value")
      Else
        value = value.Trim()
        If value.Length = 0 Then
          message = "You must type a name for this solution."
        ElseIf Functions.ContainsIllegalCharacters(value) Then
          message = "Solution names cannot contain any of the following illegal characters:" & Functions.CarriageReturn(2) & Functions.IllegalCharsList()
        End If
      End If

      ' Name change
      If message Is Nothing Then

        ' Append the extension to the name
        Dim extension As String = IO.Path.GetExtension(_path)
        ' Appends the current file's extension unless the typed name already has it, compared
        ' ignoring case; with _path ending in .sln, Demo becomes Demo.sln while Demo.SLN is kept.
        If Not IO.Path.GetExtension(value).Equals(extension, StringComparison.CurrentCultureIgnoreCase) Then
          value = value & extension
        End If

        ' Moves the file only when the target differs from the current path ignoring case, so
        ' entering the same name again does no disk work; the file stays in the same Folder.
        If Not _path.Equals(IO.Path.Combine(Folder, value), StringComparison.CurrentCultureIgnoreCase) Then
          If Not Functions.MoveFile(_path, IO.Path.Combine(Folder, value)) Then
            message = "Unable to rename solution file."
          End If
        End If

      End If

      ' Validate value
      If message IsNot Nothing Then
        ' On any failure the setter stops after the warning, leaving _path, the recent list and
        ' the saved state untouched.
        MessageBox.Show(message, "Name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else

        ' Set the path
        _path = IO.Path.Combine(Folder, value)

        ' Update recent project
        RecentProjectsList.Replace(oldPath, _path)
        ' Update saved state
        Manager.Solution.Saved = False
        ' Refresh gui
        SolutionExplorer.RefreshNode()

      End If

    End Set
  End Property

  ''' <summary> Get/Set value that indicates the solution ActiveConfig. </summary>
  ''' <remarks></remarks>
  <Category("Solution")> _
  <Description("The configuration to build for the solution.  Access the Property Pages dialog box for the solution to modify the solution's configuration.")> _
  <TypeConverter(GetType(ConvertActiveConfig))> _
  <RefreshProperties(RefreshProperties.All)> _
  Public Property ActiveConfig() As String
    Get
      Return _activeConfig
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim message As String = Nothing

      If value Is Nothing Then
        Throw New ArgumentNullException("value")
      Else
        value = value.Trim()
      End If

      ' The trimmed text is looked up in the solution's configurations, and what gets stored is
      ' configuration.Name, not the typed text.
      Dim configuration As SolutionConfiguration = Manager.Solution.Configurations.Item(value)
      If configuration Is Nothing Then
        message = "The configuration you have selected is not valid.  Please ensure you select a valid configuration item from the dropdown list."
      End If

      ' Validate value
      If message IsNot Nothing Then
        MessageBox.Show(message, "ActiveConfig", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else
        ' Success
        _activeConfig = configuration.Name
        ' Update saved state
        Manager.Solution.Saved = False
        ' Refresh gui
        ToolBars.Refresh(ToolBars.BuiltInToolbars.Standard)
      End If

    End Set
  End Property

  <Browsable(False)> _
  Public Property StartupProjectRef() As Project
    Get
      Return _startupProject
    End Get
    Set(ByVal value As Project)
      ' Stored with no validation; a non-Nothing project marks its own Solution unsaved rather
      ' than Manager.Solution, and assigning Nothing marks nothing.
      _startupProject = value
      If _startupProject IsNot Nothing Then
        _startupProject.Solution.Saved = False
      End If
    End Set
  End Property

  ''' <summary> Gets or sets the name of the startup project. </summary>
  ''' <remarks></remarks>
  <Category("Solution")> _
  <Description("Specifies which project will run when you start the debugger.")> _
  <TypeConverter(GetType(ConvertStartupProject))> _
  <RefreshProperties(RefreshProperties.All)> _
  Public Property StartupProject() As String
    Get
      ' Gives a name only for a loaded project; a startup project that is missing or not loaded
      ' reads as Nothing.
      If Not _startupProject Is Nothing AndAlso
        _startupProject.Loaded Then
        Return _startupProject.Properties.Name
      End If
      Return Nothing
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim message As String = Nothing
      Dim project As Project = Nothing

      If value Is Nothing Then
        Throw New ArgumentNullException("value")
      Else
        value = value.Trim()
      End If

      ' Compares the trimmed text with each project's Properties.Name ignoring case and takes the
      ' first match; the Project object is kept, not the text.
      For Each projectItem As Project In Manager.Solution.Projects
        If projectItem.Properties.Name.Equals(value, StringComparison.CurrentCultureIgnoreCase) Then
          project = projectItem
          Exit For
        End If
      Next

      If project Is Nothing Then
        message = "The project you have selected is not valid.  Please ensure you select a valid project name from the dropdown list."
      End If

      ' Validate value
      If message IsNot Nothing Then
        MessageBox.Show(message, "StartupProject", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else
        ' Success
        _startupProject = project
        ' Runs only after _startupProject has been assigned.
        SolutionExplorer.SetStartupProjectAndObjects()
        ' Update saved state
        Manager.Solution.Saved = False
      End If

    End Set
  End Property

  ''' <summary>
  ''' Stored as a Guid with no check against the files and no saved-state change.
  ''' </summary>
  <Browsable(False)> _
  Public Property StartupFile() As Guid
    Get
      Return _startupFile
    End Get
    Set(ByVal value As Guid)
      _startupFile = value
    End Set
  End Property

  ''' <summary>
  ''' The Solution(path) constructor sets the path through here, so no rename, extension handling or
  ''' recent-list update happens.
  ''' </summary>
  <Browsable(False)> _
  Public Property SolutionPath() As String
    Get
      Return _path
    End Get
    Set(ByVal value As String)
      _path = value
    End Set
  End Property

  ''' <summary> Gets the solution folder. </summary>
  ''' <remarks></remarks>
  <Browsable(False)> _
  Public ReadOnly Property Folder() As String
    Get
      ' The directory part of _path, passed through Functions.QualifyPath; Name's setter builds
      ' the new path from it, so a rename never changes folders.
      Return Functions.QualifyPath(IO.Path.GetDirectoryName(_path))
    End Get
  End Property

  ''' <summary> Sets the solution active configuration. </summary>
  ''' <remarks></remarks>
  <Browsable(False)> _
  Public WriteOnly Property SetActiveConfig() As String
    Set(ByVal value As String)
      ' Writes _activeConfig without looking it up in Manager.Solution.Configurations and without
      ' marking the solution unsaved.
      _activeConfig = value
    End Set
  End Property

#End Region

#Region " Methods "

  ''' <summary>
  ''' Resets description, startup project, path and startup file but keeps _activeConfig; assigning
  ''' Nothing to the Guid field gives Guid.Empty.
  ''' </summary>
  Public Sub Clear()
    _description = ""
    _startupProject = Nothing
    _path = ""
    _startupFile = Nothing
  End Sub

#End Region

End Class
End Namespace
