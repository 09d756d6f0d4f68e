Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Collections
''' <summary>
''' Project settings edited in the property grid. Validating setters report a bad entry in a warning
''' box and keep the old value instead of throwing. Only a Nothing name or assembly name throws.
''' Each accepted change marks the parent project unsaved when a parent is set.
''' </summary>
Public Class ProjectProperties

#Region " Fields "

  Private _path As String
  Private _description As String
  Private _assemblyName As String
  Private _version As New VersionControl

  Private _parent As Project
  Private _language As String
  Private _startupObject As File
  Private _applicationType As String
  Private _forceApplicationRebuild As Boolean

  Private _buildConfigurations As New BuildConfigurationCollection

#End Region

#Region " Constructors "

  ''' <summary>
  ''' Initializes a new instance of the <see cref="ProjectProperties" /> class.
  ''' </summary>
  ''' <remarks></remarks>
  Public Sub New()
    _version = New VersionControl("0.1.0.0")
  End Sub

  ''' <summary>
  ''' Creates a new object that is a copy of the current instance.
  ''' </summary>
  Public Overridable Function Clone() As ProjectProperties
    ' Create a new instance
    Dim newProperty As New ProjectProperties
    ' Each field is assigned straight across. No member object is duplicated here, so the clone
    ' and the original refer to the same build configurations, parent, startup object and version.
    With newProperty
      ._applicationType = _applicationType
      ._assemblyName = _assemblyName
      ._buildConfigurations = _buildConfigurations
      ._description = _description
      ._forceApplicationRebuild = _forceApplicationRebuild
      ._language = _language
      ._parent = _parent
      ._path = _path
      ._startupObject = _startupObject
      ._version = _version
    End With
    ' Return the value
    Return newProperty
  End Function

#End Region

#Region " Properties "

  ''' <summary> Get/Set value that indicates The name of the file containing build, configuration, and the information about the project. </summary>
  ''' <remarks></remarks>
  <Category("Misc")> _
  <RefreshProperties(RefreshProperties.All)> _
  <Description("The name of the file containing build, configuration, and the information about the project.")> _
  <ParenthesizePropertyName(True)> _
  Public Overridable Property Name() As String
    Get
      ' The name is derived from the path, e.g. "C:\Games\Tank.proj" gives "Tank". No separate
      ' name is stored.
      Return IO.Path.GetFileNameWithoutExtension(_path)
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim oldPath As String = _path
      ' A non-Nothing message means the change is rejected. It is shown once, at the end, and the
      ' path stays as it was.
      Dim message As String = Nothing

      If value Is Nothing Then
        Throw New ArgumentNullException("value")
      Else
        ' Every check and the stored name use the trimmed text, so " Tank " becomes "Tank".
        value = value.Trim()
        If value.Length = 0 Then
          message = "You must type a name for this project."
        ElseIf value.StartsWith(".") Then
          message = "Project names cannot contain a leading period."
        ElseIf Functions.ContainsIllegalCharacters(value) Then
          message = "Project names cannot contain any of the following illegal characters:" & Functions.CarriageReturn(2) & Functions.IllegalCharsList()
        End If
      End If

      ' Name change
      If message Is Nothing Then

        ' The current file's extension is kept. Typing "Tank2" for "C:\Games\Tank.proj" becomes
        ' "Tank2.proj". Typing "Tank2.PROJ" is left alone because the compare ignores case.
        Dim extension As String = IO.Path.GetExtension(_path)
        If Not IO.Path.GetExtension(value).Equals(extension, StringComparison.CurrentCultureIgnoreCase) Then
          value = value & extension
        End If

        ' The file is moved only when the new path differs ignoring case. A change of letter case
        ' alone skips the move but still stores the new casing below.
        If Not _path.Equals(IO.Path.Combine(Folder, value), StringComparison.CurrentCultureIgnoreCase) Then
          ' If the move fails, the message is set, so the path, the assembly name and the recent
          ' list all keep the old file.
          If Not Functions.MoveFile(_path, IO.Path.Combine(Folder, value)) Then
            message = "Unable to rename project file."
          End If
        End If

      End If

      ' Validate value
      If message IsNot Nothing Then
        MessageBox.Show(message, "Name", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else

        ' Update Assembly name
        If _assemblyName.Equals(Name, StringComparison.CurrentCultureIgnoreCase) Then
          ' The value carries the extension by now, so it is stripped again for the assembly name.
          _assemblyName = IO.Path.GetFileNameWithoutExtension(value)
        End If

        ' Set the path
        _path = IO.Path.Combine(Folder, value)

        ' Update recent project
        RecentProjectsList.Replace(oldPath, _path)

        ' Update saved state
        If _parent IsNot Nothing Then
          ' oldPath was taken before any change so the recent list entry can be swapped for the
          ' new path.
          _parent.Saved = False
        End If

        ' Refresh gui
        TabbedDocuments.RefreshTabsCaptions()
        ' Tab captions, the main window and the explorer node show the name, so they refresh only
        ' after the new path is stored.
        IdeForm.Refresh()
        SolutionExplorer.RefreshNode()

      End If

    End Set
  End Property

  ''' <summary> Gets the path of the project file. </summary>
  ''' <remarks></remarks>
  <Category("Misc")> _
  <Description("The location of the project file.")> _
  Public Overridable ReadOnly Property Path() As String
    Get
      ' Read-only in the grid. ProjectPath sets the same field without moving the file or marking
      ' the project unsaved.
      Return _path
    End Get
  End Property

  ''' <summary> Get/Set value that indicates the description for the project . </summary>
  ''' <remarks></remarks>
  <Description("Text that describes the project.")> _
  <Category("Project")> _
  Public Overridable Property Description() As String
    Get
      Return _description
    End Get
    Set(ByVal value As String)
      ' Stored as given, with no trimming or validation. Any assignment marks the project unsaved.
      _description = value
      ' Update saved state
      If _parent IsNot Nothing Then
        _parent.Saved = False
      End If
    End Set
  End Property

  ''' <summary> Get/Set value that indicates The name of the execuatble. </summary>
  ''' <remarks></remarks>
  <Category("Project")> _
  <Description("The name of the compiled project .exe.")> _
  Public Overridable Property AssemblyName() As String
    Get
      Return _assemblyName
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim message As String = Nothing
      If value Is Nothing Then
        Throw New ArgumentNullException("value")
      Else
        ' Unlike Name, a leading period is accepted and no file is touched.
        value = value.Trim()
        If value.Length = 0 Then
          message = "You must type an assembly name for this project."
        ElseIf Functions.ContainsIllegalCharacters(value) Then
          message = "Assembly names cannot contain any of the following illegal characters:" & Functions.CarriageReturn(2) & Functions.IllegalCharsList()
        End If
      End If

      If message IsNot Nothing Then
        MessageBox.Show(message, "AssemblyName", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else
        ' Success
        _assemblyName = value
        ' Update saved state
        If _parent IsNot Nothing Then
          _parent.Saved = False
        End If
      End If

    End Set
  End Property

  ''' <summary> Get/Set value that indicates the version for the project . </summary>
  ''' <remarks></remarks>
  <Category("Project")> _
  <Description("Version of the project.")> _
  <Browsable(False)> _
  Public Overridable Property Version() As VersionControl
    Get
      Return _version
    End Get
    Set(ByVal value As VersionControl)
      _version = value
      If _parent IsNot Nothing Then
        _parent.Saved = False
      End If
    End Set
  End Property

  ''' <summary> Get/Set value that indicates the application type for the project . </summary>
  ''' <remarks></remarks>
  <Category("Project")> _
  <Description("Type of application to build.")> _
  <TypeConverter(GetType(ConvertApplicationType))> _
  <RefreshProperties(RefreshProperties.All)> _
  Public Overridable Property ApplicationType() As String
    Get
      Return _applicationType
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim message As String = Nothing

      ' Check that the value is one of the convert items
      Dim charNotFound As Boolean = True
      ' Valid types come from the converter for this parent project. A match replaces the entry
      ' with the list's own spelling, so case differences are normalized.
      For Each charItem As String In New ConvertApplicationType().GetStandardValues(_parent)
        If charItem.Equals(value, StringComparison.CurrentCultureIgnoreCase) Then
          value = charItem
          charNotFound = False
          Exit For
        End If
      Next
      If charNotFound Then
        message = "The application type you have selected is not valid.  Please ensure you select a valid application type item from the dropdown list."
      End If

      ' Validate value
      If message IsNot Nothing Then
        MessageBox.Show(message, "Application Type", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else
        ' Force the project to be recompiled
        If Not _applicationType.Equals(value) Then
          _forceApplicationRebuild = True
        End If
        ' Success
        _applicationType = value
        ' Update saved state
        If _parent IsNot Nothing Then
          _parent.Saved = False
        End If
      End If

    End Set
  End Property

  ''' <summary>
  ''' Type of language used to compile the application.
  ''' </summary>
  ''' <value></value>
  <Description("Language used to compile this project.")> _
  <Category("Project")> _
  <RefreshProperties(RefreshProperties.All)> _
  <TypeConverter(GetType(ConvertLanguage))> _
  Public Overridable Property Language() As String
    Get
      Return _language
    End Get
    Set(ByVal value As String)

      ' Validate value
      Dim message As String = Nothing

      value = value.Trim()

      'check if input data is in the list
      Dim charNotFound As Boolean = True
      ' Valid languages come from the converter's standard values. Matching ignores case, and the
      ' list's spelling is what gets stored.
      For Each charItem As String In New ConvertLanguage().GetStandardValues()
        If charItem.Equals(value, StringComparison.CurrentCultureIgnoreCase) Then
          value = charItem
          charNotFound = False
          Exit For
        End If
      Next
      If charNotFound Then
        message = "The language you have selected is not valid.  Please ensure you select a valid language item from the dropdown list."
      End If

      'validate input
      If message IsNot Nothing Then
        MessageBox.Show(message, "Language", MessageBoxButtons.OK, MessageBoxIcon.Warning)
      Else
        ' Success
        _language = value
        ' Update saved state
        If _parent IsNot Nothing Then
          _parent.Saved = False
        End If

        ' Update toolbars
        ToolBars.Refresh()
        ' The GUI refresh happens only after a language is accepted. A rejected entry leaves
        ' toolbars and explorer untouched.
        SolutionExplorer.RefreshNode()

      End If

    End Set
  End Property

  ''' <summary>
  ''' The Relative path
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable ReadOnly Property RelPath() As String
    Get
      ' Needs a parent project whose solution is set. The result is relative to the solution
      ' folder.
      Return Functions.Relative(_path, _parent.Solution.Properties.Folder)
    End Get
  End Property

  ''' <summary>
  ''' The Project that the ProjectProperties belongs to
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable Property Parent() As Project
    Get
      Return _parent
    End Get
    Set(ByVal value As Project)
      _parent = value
    End Set
  End Property

  ''' <summary>
  ''' Sets the project path
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable Property ProjectPath() As String
    Get
      Return _path
    End Get
    Set(ByVal value As String)
      ' Stores the raw path with no rename, validation, recent list update or unsaved flag.
      _path = value
    End Set
  End Property

  ''' <summary>
  ''' Sets the project Assembly Name
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable WriteOnly Property SetAssemblyName() As String
    Set(ByVal value As String)
      ' Bypasses the checks in AssemblyName and does not mark the project unsaved.
      _assemblyName = value
    End Set
  End Property

  ''' <summary>
  ''' Sets the project language
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable WriteOnly Property SetLanguage() As String
    Set(ByVal value As String)
      'migrate old name to new new to ensure older projects work.
      If value.Equals("BlitzBasic") Then
        ' A stored language of exactly "BlitzBasic" is mapped to "Blitz3d/Basic". The compare is
        ' case-sensitive, and no other value is checked against the converter list.
        value = "Blitz3d/Basic"
      End If
      _language = value
    End Set
  End Property

  ''' <summary>
  ''' Sets the project Application Type
  ''' </summary>
  <Browsable(False)> _
  Public Overridable Sub SetApplicationType(ByVal applicationType As String)
    ' Bypasses the list check, the rebuild flag and the unsaved flag that ApplicationType applies.
    _applicationType = applicationType
  End Sub

  ''' <summary>
  ''' Gets the project Folder
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable ReadOnly Property Folder() As String
    Get
      ' Name combines this folder with the new file name. It therefore always reflects the folder
      ' of the current path.
      Return Functions.QualifyPath(IO.Path.GetDirectoryName(_path))
    End Get
  End Property

  ''' <summary>
  ''' Gets the Filename of a project
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable ReadOnly Property Filename() As String
    Get
      Return IO.Path.GetFileName(_path)
    End Get
  End Property

  ''' <summary>
  ''' Gets or sets the start object
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable Property StartupObject() As File
    Get
      Return _startupObject
    End Get
    Set(ByVal value As File)
      _startupObject = value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets the true when the project is forced to rebuild
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable Property ForceApplicationRebuild() As Boolean
    Get
      Return _forceApplicationRebuild
    End Get
    Set(ByVal value As Boolean)
      _forceApplicationRebuild = value
    End Set
  End Property

  ''' <summary>
  ''' Gets or sets in the project build configurations
  ''' </summary>
  ''' <value></value>
  <Browsable(False)> _
  Public Overridable Property BuildConfigurations() As BuildConfigurationCollection
    Get
      Return _buildConfigurations
    End Get
    Set(ByVal value As BuildConfigurationCollection)
      _buildConfigurations = value
    End Set
  End Property

#End Region

End Class
End Namespace
