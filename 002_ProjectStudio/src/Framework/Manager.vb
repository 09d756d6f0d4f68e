' Keeps the one open solution and its flat list of files in shared state, and moves them between
' XML files on disk, the editor tabs and the dockable windows. OpenSolution(path) has
' LoadSolutionFromXmlFile parse the solution XML into new Solution and FileCollection objects, and
' that method calls LoadProjectFromXmlFile for each project entry. OpenSolution then moves the
' results into the shared fields, and InitialiseEnvironment rebuilds the UI from them. Saving goes
' the other way: SaveSolutionToXmlFile writes the solution XML, calls SaveProjectToXmlFile for
' each project and then saves modified editors, and both writers restore a .bak copy if they fail.
' SavePrompt gathers unsaved items into a list for a Save dialog and sends the confirmed items to
' these same save methods, while CloseSolution and OpenSolution set _isProcessing for the duration
' of their work.
Imports System
Imports System.Collections.Generic
Imports System.Globalization
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports System.Xml
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.Forms
Imports TD.SandDock

Namespace Framework

  ''' <summary>
  ''' Made up only of Shared members with a private constructor, so there is exactly one solution
  ''' state per application domain and every caller reaches it through the class name.
  ''' </summary>
  Public NotInheritable Class Manager

#Region "Private Shared Fields"
    ''' <summary>
    ''' Replaced as a whole by both OpenSolution overloads, so callers should read the Solution
    ''' property each time rather than keep a reference across an open.
    ''' </summary>
    Private Shared _solution As New Solution
    ''' <summary>
    ''' OpenSolution(path) appends loaded files to this existing instance, but
    ''' OpenSolution(solution, files) replaces it with the caller's collection. Holders of an
    ''' earlier Files reference therefore only see the new files after the path overload.
    ''' </summary>
    Private Shared _files As New FileCollection
    ''' <summary>
    ''' Set to True by OpenSolution and CloseSolution for their duration and back to False at their
    ''' end; IsProcessingOpenOrClose exposes it so other code can tell a UI change was caused by an
    ''' open or close.
    ''' </summary>
    Private Shared _isProcessing As Boolean = False
#End Region

#Region "Private Constructor"
    ''' <summary>
    ''' Private so the class cannot be instantiated; all state lives in the shared fields above.
    ''' </summary>
    Private Sub New()
    End Sub
#End Region

#Region "Public Shared Properties"
    Public Shared ReadOnly Property Solution() As Solution
      Get
        Return _solution
      End Get
    End Property

    Public Shared ReadOnly Property Files() As FileCollection
      Get
        Return _files
      End Get
    End Property

    ''' <summary>
    ''' True from the moment an open or close starts changing state until it has finished refreshing
    ''' the UI.
    ''' </summary>
    Public Shared ReadOnly Property IsProcessingOpenOrClose() As Boolean
      Get
        Return _isProcessing
      End Get
    End Property
#End Region

#Region "Open/Close Shared Sub Methods"
#Region "OpenSolution"
    ''' <summary>
    ''' Opens a solution file after closing any current one and asking about unsaved editors. Each
    ''' guard exits quietly when the user cancels or the path is already open, so the method returns
    ''' nothing and callers check Solution afterwards to see whether the open took place.
    ''' </summary>
    Public Shared Sub OpenSolution(ByVal solutionPath As String)
      If solutionPath Is Nothing Then Throw New ArgumentNullException("solutionPath")
      ' If the same path is already open, nothing is reloaded; the comparison uses String.Equals,
      ' which is ordinal and case-sensitive.
      If _solution.IsOpen AndAlso _solution.Properties.Path.Equals(solutionPath) Then Exit Sub
      If _solution.IsOpen And Not CloseSolution() Then Exit Sub
      ' Runs with the All file type, so modified or temporary editors not tied to a project are
      ' offered for saving too; a False result (Cancel or a failed save) aborts the open.
      If Not SavePrompt(TabbedDocuments.DocumentFileTypes.All) Then Exit Sub
      ' Every tab is closed without a further prompt because the user has just been asked about
      ' saving in the line above.
      TabbedDocuments.CloseAllWithoutPrompt()
      _isProcessing = True

      ' The file is parsed into new objects so that a parse failure leaves _solution and _files
      ' untouched; only a successful load is moved into the shared fields.
      Dim newSolution As New Solution, newFiles As New FileCollection

      Environment.Cursor = Cursors.WaitCursor
      If LoadSolutionFromXmlFile(solutionPath, newSolution, newFiles) Then
        _solution = newSolution
        ' Loaded files are added one by one to the shared collection rather than assigning
        ' newFiles, so the FileCollection instance returned by Files stays the same object.
        For Each file As Collections.File In newFiles
          _files.Add(file)
        Next
        ' Runs only after a successful load; on failure LoadSolutionFromXmlFile has already shown
        ' its message box, and the cursor and processing flag are still reset below.
        InitialiseEnvironment()
      End If
      Environment.Cursor = Cursors.Default
      _isProcessing = False
    End Sub

    ''' <summary>
    ''' Opens a solution that was built in memory, for example a newly created one, by taking the
    ''' given objects directly into the shared fields without reading any XML.
    ''' </summary>
    Public Shared Sub OpenSolution(ByVal solution As Solution, ByVal files As FileCollection)
      If solution Is Nothing Then Throw New ArgumentNullException("solution")
      If files Is Nothing Then Throw New ArgumentNullException("files")
      If _solution.IsOpen And Not CloseSolution() Then Exit Sub
      Environment.Cursor = Cursors.WaitCursor
      _isProcessing = True
      _solution = solution
      ' Unlike the path overload, this replaces the collection instance, so the caller's
      ' FileCollection becomes the shared one from here on.
      _files = files
      InitialiseEnvironment()
      Environment.Cursor = Cursors.Default
      _isProcessing = False
    End Sub

    ''' <summary>
    ''' Brings the UI into line with the newly assigned _solution and _files. The order matters: the
    ''' startup project and object are validated before the tree is built, files are opened before
    ''' the Saved flags are reset, and Locked brackets the whole sequence so the windows are not
    ''' repainted halfway.
    ''' </summary>
    Private Shared Sub InitialiseEnvironment()
      _solution.Open = True
      ' Locked is set while windows are rebuilt and cleared near the end of the method; the
      ' refresh after each change lets the IDE form reflect the locked and unlocked state.
      Locked = True
      IdeForm.Refresh()

      DockableWindows.SolutionExplorer.ValidateStartupProject(_solution)
      DockableWindows.SolutionExplorer.ValidateStartupObject(_solution)

      DockableWindows.SolutionExplorer.BuildTree()
      DockableWindows.TaskList.LoadTasks()

      ' Only files flagged Open in the loaded data and still present on disk are reopened, via the
      ' overload that takes no project filter.
      If Settings.OpenStartupFiles Then OpenStartupFiles()

      ' Solutions stored under the temporary applications folder are left out of the recent list;
      ' the prefix test ignores case, so "C:\Temp\Apps\x.sln" matches a folder of "c:\temp\apps".
      If Not _solution.Properties.SolutionPath.StartsWith(FilesAndFolders.TempApplicationsFolder, StringComparison.CurrentCultureIgnoreCase) Then
        RecentProjectsList.Insert(0, _solution.Properties.SolutionPath)
      End If
      DockableWindows.Activate(DockableWindows.BuiltInWindows.SolutionExplorer)
      ' Saved flags are reset after everything else has been set up, so changes made while the
      ' environment was built (validation, opening tabs) do not count as unsaved work.
      _solution.Saved = True

      For Each project As Collections.Project In _solution.Projects
        project.Saved = True
      Next

      StatusInformation("Ready")
      Locked = False
      IdeForm.Refresh()
      TabbedDocuments.RefreshStartPage()
      ToolBars.Refresh()
    End Sub
#End Region

#Region "OpenProject"
    ''' <summary>
    ''' Refreshes the UI after a project has been added to or loaded into the open solution; it does
    ''' not parse any file itself, so the project's files must already be in _files.
    ''' </summary>
    Public Shared Sub OpenProject(ByVal project As Project)
      If project Is Nothing Then Throw New ArgumentNullException("project")
      Environment.Cursor = Cursors.WaitCursor
      Locked = True
      DockableWindows.SolutionExplorer.BuildTree()
      DockableWindows.Activate(DockableWindows.BuiltInWindows.SolutionExplorer)
      ' Opens only this project's startup files, and only while the project is Loaded, as the
      ' filter in OpenStartupFiles(project) decides.
      If Settings.OpenStartupFiles Then OpenStartupFiles(project)
      Locked = False
      StatusInformation("Ready")
      Environment.Cursor = Cursors.Default
      ToolBars.Refresh()
    End Sub
#End Region

#Region "OpenStartupFiles"
    ''' <summary>
    ''' Passing Nothing turns off the project filter, so open files from every project and the
    ''' miscellaneous files are all reopened.
    ''' </summary>
    Public Shared Sub OpenStartupFiles()
      OpenStartupFiles(Nothing)
    End Sub

    ''' <summary>
    ''' Opens a tab for each qualifying file and then brings the solution's startup file to the
    ''' front.
    ''' </summary>
    Private Shared Sub OpenStartupFiles(ByVal project As Project)
      StatusInformation("Opening documents...")

      For Each file As Collections.File In _files
        ' Only files flagged open that still exist are reopened. When a project is given, only
        ' that project's files are opened, and only if it is loaded; files with no project are not.
        If file.Open AndAlso file.Exists Then
          Dim includeFile As Boolean = True
          If project IsNot Nothing Then
            ' Compares by Guid rather than by reference, so a file whose Project object is a
            ' different instance with the same Guid still counts as belonging to the project.
            includeFile = file.Project IsNot Nothing AndAlso file.Project.Guid.Equals(project.Guid)
            If includeFile Then includeFile = file.Project.Loaded
          End If
          If includeFile Then
            TabbedDocuments.Open(file, False)
          End If
        End If
      Next
      ' Nothing for a Guid is Guid.Empty, so this skips solutions with no StartupFile recorded; a
      ' Guid that is not in _files gives no tab to activate.
      If Not _solution.Properties.StartupFile.Equals(Nothing) Then
        Dim startupFile As Collections.File = _files(_solution.Properties.StartupFile)
        If startupFile IsNot Nothing Then TabbedDocuments.Activate(startupFile)
      End If
    End Sub
#End Region

#Region "CountStartupFiles"
    ''' <summary>
    ''' Counts files with the same Open-and-Exists test that OpenStartupFiles uses without a project
    ''' filter, i.e. the number of tabs a full reopen would try to create.
    ''' </summary>
    Private Shared Function CountStartupFiles() As Integer
      Dim startupCount As Integer = 0
      For Each file As Collections.File In _files
        If file.Open And file.Exists Then startupCount += 1
      Next
      Return startupCount
    End Function
#End Region

#Region "CloseSolution"
    ''' <summary>
    ''' Closes the open solution step by step; canClose carries the result, so the first step that
    ''' refuses (debugger not stopped, save prompt cancelled or failed) skips all later steps and
    ''' leaves the solution open. Lock, status, start page and the processing flag are reset whether
    ''' or not the close went ahead.
    ''' </summary>
    Public Shared Function CloseSolution() As Boolean
      Dim canClose As Boolean = True
      Locked = True
      _isProcessing = True
      If _solution.IsOpen Then
        ' Stopping the debugger comes first, so nothing else is torn down while a debug session
        ' still uses the solution's files.
        If canClose Then canClose = CompileAndDebug.StopDebugger()
        ' Tasks are saved before the prompt so that the task list written by a following solution
        ' save is up to date.
        If canClose Then DockableWindows.TaskList.SaveTasks()
        ' The save prompt is shown only for solutions marked Created, which
        ' LoadSolutionFromXmlFile sets after a complete load.
        If canClose AndAlso _solution.Created Then canClose = SavePrompt()
        If canClose Then TabbedDocuments.CloseSolution()
        ' Files are removed from _files before _solution.Close(), after their tabs were closed on
        ' the line above.
        If canClose Then RemoveFiles()
        If canClose Then _solution.Close()

        ' The dockable windows are cleared only after a successful close, so a cancelled close
        ' leaves locals, tasks and the explorer tree as they were.
        If canClose Then
          DockableWindows.Locals.Clear()
          DockableWindows.TaskList().Clear()
          DockableWindows.SolutionExplorer.Clear()

          DockableWindows.Activate(DockableWindows.BuiltInWindows.SolutionExplorer)
          IdeForm.Refresh()
          ToolBars.Refresh()
        End If
      End If

      Locked = False
      StatusInformation("Ready")
      TabbedDocuments.RefreshStartPage()
      _isProcessing = False

      ' True when there was no open solution or every close step succeeded; OpenSolution uses a
      ' False result to abort.
      Return canClose
    End Function
#End Region
#End Region

#Region "Load/Save Shared Sub Methods"
#Region "LoadSolutionFromXmlFile"
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")> _
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Public Shared Function LoadSolutionFromXmlFile(ByVal path As String, ByVal solution As Solution, ByVal files As FileCollection) As Boolean
      Dim xmlDoc As New XmlDocument
      Dim resultOk As Boolean = True
      Dim userMessage As String = Nothing
      Dim reopenProject As Boolean = False
      Dim startupProject As New Guid

      If solution Is Nothing Then Throw New ArgumentNullException("solution")
      If files Is Nothing Then Throw New ArgumentNullException("files")

      StatusInformation(String.Format(CultureInfo.CurrentCulture, "Loading solution file '{0}'...", solution.Properties.SolutionPath))

      Try
        Dim nodeList As XmlNodeList
        xmlDoc.Load(path)

        ' The root element check rejects files that are well-formed XML but not solution files;
        ' Exit Try skips every later section while resultOk stays False for the message below.
        nodeList = xmlDoc.SelectNodes("//ProjectStudioSolution")
        If nodeList.Count = 0 Then
          userMessage = String.Format(CultureInfo.CurrentUICulture, "The configuration file for solution '{0}' does not appear to be a valid.  Click the Ok button to continue.", solution.Properties.Name)
          resultOk = False
          Exit Try
        Else
          solution.Properties.SolutionPath = path
        End If

        'Retrieve the solution properties.
        nodeList = xmlDoc.SelectNodes("//Properties")
        If nodeList.Count > 0 Then
          For Each node As XmlNode In nodeList
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "GUID"
                  ' New Guid throws FormatException on malformed text; that exception goes to the
                  ' catch below and fails the whole load.
                  solution.Guid = New Guid(childNode.InnerText)
                Case "ACTIVECONFIG"
                  solution.Properties.SetActiveConfig = childNode.InnerText
                Case "DESCRIPTION"
                  solution.Properties.Description = childNode.InnerText
                Case "STARTUPPROJECT"
                  ' Held in a local until the project list is read, because only then do Project
                  ' objects exist to become StartupProjectRef.
                  startupProject = New Guid(childNode.InnerText)
                Case "STARTUPFILE"
                  solution.Properties.StartupFile = New Guid(childNode.InnerText)
              End Select
              childNode = childNode.NextSibling
            Loop
          Next
        End If

        ' Each Configuration element becomes one SolutionConfiguration named by its Name child; an
        ' element without Name still adds a configuration with no name.
        nodeList = xmlDoc.SelectNodes("//Configurations/Configuration")
        If nodeList.Count > 0 Then
          Dim config As SolutionConfiguration
          For Each node As XmlNode In nodeList
            config = New SolutionConfiguration
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.CurrentCulture)
                Case "NAME"
                  config.Name = childNode.InnerText
              End Select
              childNode = childNode.NextSibling
            Loop
            solution.Configurations.Add(config)
          Next
        End If
        ' Defaults are added after the file's configurations, so Debug and Release are created
        ' only when the file did not define them.
        AddDefaultSolutionConfigurations(solution)

        nodeList = xmlDoc.SelectNodes("//Projects/Project")
        If nodeList.Count > 0 Then
          Dim projectItem As Project
          For Each node As XmlNode In nodeList
            ' Each project is constructed with its parent solution before its fields are read.
            projectItem = New Project(solution)
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "GUID"
                  projectItem.Guid = New Guid(childNode.InnerText)
                Case "RELPATH"
                  ' A relative RelPath is resolved against the solution folder; when the stored
                  ' path has a root it is used as is. Example: folder C:\Work\Sol with RelPath
                  ' App\App.psp gives C:\Work\Sol\App\App.psp, while RelPath D:\Other\App.psp
                  ' stays D:\Other\App.psp.
                  projectItem.Properties.ProjectPath = System.IO.Path.Combine(solution.Properties.Folder, childNode.InnerText)
                  If System.IO.Path.GetPathRoot(childNode.InnerText).Length > 0 Then projectItem.Properties.ProjectPath = childNode.InnerText
                Case "LOADED"
                  ' CType from String to Boolean accepts "True" and "False" in any case, matching
                  ' the values written by SaveSolutionToXmlFile.
                  projectItem.Loaded = CType(childNode.InnerText, Boolean)
              End Select
              childNode = childNode.NextSibling
            Loop
            ' An empty Guid means no startup project was stored; the reference is set before the
            ' project file is loaded, so it is set even if LoadProjectFromXmlFile later fails.
            If Not startupProject.Equals(Nothing) AndAlso startupProject.Equals(projectItem.Guid) Then _
              solution.Properties.StartupProjectRef = projectItem

            ' Only projects whose own XML loads are added to the solution; a failed project shows
            ' its own message box and the solution load goes on without it.
            If LoadProjectFromXmlFile(projectItem, files) Then _
              solution.Projects.Add(projectItem)
          Next
        End If

        ' Each Project child holds one comma-separated record written by SaveSolutionToXmlFile in
        ' the order Guid, solution configuration, build configuration, platform, build flag; for
        ' example "{guid},Debug,Debug,x86,True".
        nodeList = xmlDoc.SelectNodes("//ProjectConfigurations")
        If nodeList.Count > 0 Then
          For Each node As XmlNode In nodeList
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.CurrentCulture)
                Case "PROJECT"
                  Dim settings As String() = childNode.InnerText.Split(","c)
                  ' Looks the project up by the Guid in the first field; records whose project was
                  ' not loaded, or has a Guid the solution does not hold, give Nothing and are
                  ' dropped.
                  Dim p As Project = solution.Projects(New Guid(settings.GetValue(0).ToString))
                  If p IsNot Nothing Then
                    Dim config As New ProjectConfiguration
                    ' A record with fewer than five fields raises an exception from GetValue,
                    ' which lands in the catch and fails the load.
                    config.SolutionConfiguration = CType(settings.GetValue(1), String)
                    config.BuildConfiguration = CType(settings.GetValue(2), String)
                    config.Platform = CType(settings.GetValue(3), String)
                    config.Build = CType(settings.GetValue(4), Boolean)
                    p.Configurations.Add(config)
                  End If
              End Select
              childNode = childNode.NextSibling
            Loop
          Next
        End If
        ' Runs after the records are read so every project ends up with Debug and Release entries
        ' without overwriting ones loaded from the file.
        AddDefaultProjectConfigurations(solution)

        ' Miscellaneous files have no project; their RelPath holds the path exactly as
        ' SaveSolutionToXmlFile wrote FilePath, so it is used without combining with any folder.
        nodeList = xmlDoc.SelectNodes("//Miscellaneous/File")
        If nodeList.Count > 0 Then
          Dim file As Collections.File
          For Each node As XmlNode In nodeList
            file = New Collections.File
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "GUID"
                  file.Guid = New Guid(childNode.InnerText)
                Case "RELPATH"
                  file.FilePath = childNode.InnerText
                Case "BUILDACTION"
                  file.SetBuildAction = childNode.InnerText
                Case "ISOPEN"
                  file.Open = CType(childNode.InnerText, Boolean)
              End Select
              childNode = childNode.NextSibling
            Loop
            ' Miscellaneous files that no longer exist on disk are dropped here, unlike project
            ' files, which are kept regardless.
            If file.Exists Then files.Add(file)
          Next
        End If

        nodeList = xmlDoc.SelectNodes("//Tasks/Task")
        If nodeList.Count > 0 Then
          ' The shared user task list is emptied only when the file contains at least one Task
          ' element, right before the loaded tasks are added.
          Tasks.UserCategoryList.Clear()
          Dim userTask As TaskCategoryItem
          For Each node As XmlNode In nodeList
            userTask = New TaskCategoryItem
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "PRIORITY"
                  ' Priority is stored as its integer value, so the string is converted to a
                  ' number and then to the enum.
                  userTask.Priority = CType(childNode.InnerText, Gui.Controls.TaskPriorityTypes)
                Case "COMPLETED"
                  userTask.Completed = CType(childNode.InnerText, Boolean)
                Case "DESCRIPTION"
                  userTask.Description = childNode.InnerText
                Case "FILE"
                  userTask.File = childNode.InnerText
                Case "LINE"
                  userTask.Line = CType(childNode.InnerText, Integer)
                Case "COLUMN"
                  userTask.Column = CType(childNode.InnerText, Integer)
              End Select
              childNode = childNode.NextSibling
            Loop
            Tasks.UserCategoryList.Add(userTask)
          Next
        End If

        ' Set only when every section parsed without an exception; CloseSolution and the save
        ' prompts use Created to decide whether to prompt.
        solution.Created = True
      Catch ex As Exception
        ' Any parse or IO exception, such as a bad Guid, an unreadable Boolean or a missing file,
        ' is turned into a message and a False result instead of being rethrown.
        userMessage = String.Format(CultureInfo.CurrentUICulture, "A system error has occurred loading the solution.  Click the Ok button to continue.") & CarriageReturn(2) & _
                      "Error: " & ex.Message
        resultOk = False
      End Try

      StatusInformation("")
      ' Pumps pending window messages so the cleared status bar is painted before the modal
      ' message box appears.
      Application.DoEvents()
      If Not resultOk Then MessageBox.Show(userMessage, "Load Solution", MessageBoxButtons.OK)
      Return resultOk
    End Function
#End Region

#Region "AddExistingProject"
    ''' <summary>
    ''' Adds a project file that is not yet in the solution. Guid validation is turned off because
    ''' the solution has no stored Guid to compare with, so the project keeps the Guid from its own
    ''' file, and nothing is added if the load fails.
    ''' </summary>
    Public Shared Sub AddExistingProject(ByVal path As String)
      Dim project As New Project(_solution, path)
      ' Its files go straight into the shared _files, so a load that fails partway can leave some
      ' of them in _files even though the project is not added.
      If Not LoadProjectFromXmlFile(project, _files, False) Then Exit Sub
      AddDefaultProjectConfigurations(project)
      _solution.Projects.Add(project)
      DockableWindows.SolutionExplorer.BuildTree()
      If Settings.OpenStartupFiles Then OpenStartupFiles(project)
    End Sub
#End Region

#Region "LoadProjectFromXmlFile"
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")> _
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Shared Function LoadProjectFromXmlFile(ByVal project As Project, ByVal files As FileCollection, Optional ByVal validateSolutionProject As Boolean = True) As Boolean
      Dim xmlDoc As New XmlDocument
      Dim resultOk As Boolean = True
      Dim userMessage As String = Nothing
      Dim reopenProject As Boolean = False

      Try
        StatusInformation(String.Format(CultureInfo.CurrentCulture, "Loading project file '{0}'...", project.Properties.ProjectPath))
        Application.DoEvents()

        ' A missing project file is reported with both the name and the expected path, and
        ' resultOk stays False so the caller leaves the project out.
        If Not System.IO.File.Exists(project.Properties.ProjectPath) Then
          userMessage = String.Format(CultureInfo.CurrentCulture, "The configuration file for project '{0}' cannot be found in the expected location.  Click the Ok button to continue loading the solution." & vbCrLf & vbCrLf & "Expected Path: {1}", project.Properties.Name, project.Properties.ProjectPath)
          resultOk = False
          Exit Try
        End If

        Dim nodeList As XmlNodeList
        Dim startupObject As New Guid

        xmlDoc.Load(project.Properties.ProjectPath)

        nodeList = xmlDoc.SelectNodes("//ProjectStudioProject")
        If nodeList.Count = 0 Then
          userMessage = String.Format(CultureInfo.CurrentCulture, "The configuration file for project '{0}' does not appear to be a valid.  Click the Ok button to continue loading the solution.", project.Properties.Name)
          resultOk = False
          Exit Try
        Else
          ' The properties object is pointed back at its project once the file is known to be a
          ' project file.
          project.Properties.Parent = project
        End If

        'Retrieve the project UI preferences.
        nodeList = xmlDoc.SelectNodes("//Project")
        If nodeList.Count > 0 Then
          For Each node As XmlNode In nodeList
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "SHOWALLFILES"
                  project.ShowAllFiles = CType(childNode.InnerText, Boolean)
                Case "EXPANDED"
                  project.Expanded = CType(childNode.InnerText, Boolean)
              End Select
              childNode = childNode.NextSibling
            Loop
          Next
        End If

        'Retrieve the project properties.
        nodeList = xmlDoc.SelectNodes("//Properties")
        If nodeList.Count > 0 Then
          For Each node As XmlNode In nodeList
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "GUID"
                  ' Exit Try leaves the nested loops and the Try at once, so a project that
                  ' belongs to another solution contributes no configurations, references, folders
                  ' or files.
                  If validateSolutionProject AndAlso Not project.Guid.Equals(New Guid(childNode.InnerText)) Then
                    userMessage = String.Format(CultureInfo.CurrentCulture, "Project '{0}' is not an expected project for this solution.  Click the Ok button to continue loading the solution.", project.Properties.Name)
                    resultOk = False
                    Exit Try
                  Else
                    project.Guid = New Guid(childNode.InnerText)
                  End If
                Case "NAME"
                  ' A name already set on the project is kept; the file's Name is used only when
                  ' the project has none.
                  If String.IsNullOrEmpty(project.Properties.Name) Then project.Properties.Name = childNode.InnerText
                Case "DESCRIPTION"
                  project.Properties.Description = childNode.InnerText
                Case "VERSION"
                  Dim versionControl As New VersionControl
                  versionControl.Version = childNode.InnerText
                  project.Properties.Version = versionControl
                Case "ASSEMBLYNAME"
                  project.Properties.SetAssemblyName = childNode.InnerText
                Case "LANGUAGE"
                  project.Properties.SetLanguage = childNode.InnerText
                Case "STARTUPOBJECT"
                  ' An empty StartupObject element leaves the local Guid empty, which the file
                  ' loop below treats as no startup object.
                  If childNode.InnerText.Length > 0 Then startupObject = New Guid(childNode.InnerText)
                Case "APPLICATIONTYPE"
                  project.Properties.SetApplicationType(childNode.InnerText)
              End Select
              childNode = childNode.NextSibling
            Loop
          Next
        End If

        ' This path is more specific than //Properties, so only build configurations nested under
        ' Properties/Configurations are read here.
        nodeList = xmlDoc.SelectNodes("//Properties/Configurations/Configuration")
        If nodeList.Count > 0 Then
          Dim config As BuildConfiguration
          For Each node As XmlNode In nodeList
            config = New BuildConfiguration
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "NAME"
                  config.Name = childNode.InnerText
                Case "COMMANDLINEARGS"
                  config.CommandLineArgs = childNode.InnerText
                Case "BUILDOUTPUTPATH"
                  config.BuildOutputPath = childNode.InnerText
                Case "DEBUG"
                  config.Debug = CType(childNode.InnerText, Boolean)
              End Select
              childNode = childNode.NextSibling
            Loop
            project.Properties.BuildConfigurations.Add(config)
          Next
        End If
        ' Debug and Release build configurations are added after loading, only when the file did
        ' not define them.
        AddDefaultBuildConfigurations(project)

        nodeList = xmlDoc.SelectNodes("//References/Reference")
        If nodeList.Count > 0 Then
          Dim reference As Reference
          For Each node As XmlNode In nodeList
            reference = New Reference
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.CurrentCulture)
                Case "NAME"
                  reference.Name = childNode.InnerText
                Case "PATH"
                  reference.Path = childNode.InnerText
              End Select
              childNode = childNode.NextSibling
            Loop
            project.References.Add(reference)
          Next
        End If

        ' Folder records keep the saved path, expanded state and explorer status; Status is an
        ' integer converted to SolutionExplorerStatusTypes.
        nodeList = xmlDoc.SelectNodes("//Folders/Folder")
        If nodeList.Count > 0 Then
          Dim folder As CreateFolder
          For Each node As XmlNode In nodeList
            folder = New CreateFolder
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "PATH"
                  folder.FolderPath = childNode.InnerText
                Case "EXPANDED"
                  folder.Expanded = CType(childNode.InnerText, Boolean)
                Case "STATUS"
                  folder.Status = CType(childNode.InnerText, SolutionExplorerStatusTypes)
              End Select
              childNode = childNode.NextSibling
            Loop
            project.CreateFoldersList.Add(folder)
          Next
        End If

        nodeList = xmlDoc.SelectNodes("//Files/File")
        If nodeList.Count > 0 Then
          Dim file As Collections.File
          For Each node As XmlNode In nodeList
            file = New Collections.File
            ' The project is attached before the fields are read, so every file from this section
            ' belongs to the project whatever its contents.
            file.Project = project
            Dim childNode As XmlNode = node.FirstChild
            Do While childNode IsNot Nothing
              Select Case childNode.Name.ToUpper(CultureInfo.InvariantCulture)
                Case "GUID"
                  file.Guid = New Guid(childNode.InnerText)
                Case "RELPATH"
                  ' A rooted RelPath is used as is, and any other path is joined to the project
                  ' folder; for example Forms\Main.vb under C:\Work\App becomes
                  ' C:\Work\App\Forms\Main.vb.
                  If System.IO.Path.GetPathRoot(childNode.InnerText).Length > 0 Then
                    file.FilePath = childNode.InnerText
                  Else
                    file.FilePath = System.IO.Path.Combine(project.Properties.Folder, childNode.InnerText)
                  End If
                Case "BUILDACTION"
                  file.SetBuildAction = childNode.InnerText
                Case "ISOPEN"
                  file.Open = CType(childNode.InnerText, Boolean)
              End Select
              childNode = childNode.NextSibling
            Loop
            ' The startup object is matched by file Guid, which relies on the Properties section
            ' having been read earlier in this method.
            If Not startupObject.Equals(Nothing) AndAlso startupObject.Equals(file.Guid) Then project.Properties.StartupObject = file
            ' Project files are added even when they are missing on disk, so the explorer can
            ' still list them.
            files.Add(file)
          Next
        End If
      Catch ex As Exception
        ' Any exception while parsing is reported with the project name, and the caller drops the
        ' project.
        userMessage = String.Format(CultureInfo.CurrentUICulture, "A system error has occurred loading project '{0}'.  Click the Ok button to continue loading the solution.", project.Properties.Name) & CarriageReturn(2) & _
                      "Error: " & ex.Message
        resultOk = False
      End Try

      If Not resultOk Then MessageBox.Show(userMessage, "Load Project", MessageBoxButtons.OK)
      Return resultOk
    End Function
#End Region

#Region "SaveSolutionToXmlFile"
    ''' <summary>
    ''' Saves the shared solution and files; the result is True only when the XML and all modified
    ''' editors were saved.
    ''' </summary>
    Public Shared Function SaveSolutionToXmlFile() As Boolean
      Return SaveSolutionToXmlFile(_solution, _files)
    End Function

    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Public Shared Function SaveSolutionToXmlFile(ByVal solution As Solution, ByVal files As FileCollection) As Boolean
      Dim xmlTextWriter As XmlTextWriter = Nothing
      Dim xmlPath As String = solution.Properties.SolutionPath
      Dim xmlPathBak As String = xmlPath & ".bak"
      Dim resultOk As Boolean = True
      Dim userMessage As String = Nothing

      If solution Is Nothing Then Throw New ArgumentNullException("solution")
      If files Is Nothing Then Throw New ArgumentNullException("files")

      Try
        Try
          ' Copy with overwrite True replaces a .bak left behind by an earlier run.
          If System.IO.File.Exists(xmlPath) Then System.IO.File.Copy(xmlPath, xmlPathBak, True)

          ' The writer truncates the target file, which is why the backup must exist before this
          ' line.
          xmlTextWriter = New XmlTextWriter(xmlPath, Encoding.UTF8)
          xmlTextWriter.Formatting = Formatting.Indented
          xmlTextWriter.Indentation = 4
          xmlTextWriter.WriteStartDocument(True)
          xmlTextWriter.WriteComment(" This solution file was created by " & Framework.Product.Name & " ")
          xmlTextWriter.WriteStartElement("ProjectStudioSolution")

          xmlTextWriter.WriteStartElement("Properties")
          xmlTextWriter.WriteElementString("GUID", solution.Guid.ToString)
          xmlTextWriter.WriteElementString("ActiveConfig", solution.Properties.ActiveConfig)
          xmlTextWriter.WriteElementString("Description", solution.Properties.Description)
          If solution.Properties.StartupProjectRef IsNot Nothing Then _
            xmlTextWriter.WriteElementString("StartupProject", solution.Properties.StartupProjectRef.Guid.ToString)
          ' StartupFile records whichever editor is active at save time, and
          ' LoadSolutionFromXmlFile later uses it to choose the tab to activate.
          If TabbedDocuments.IsActiveEditor Then _
            xmlTextWriter.WriteElementString("StartupFile", TabbedDocuments.ActiveEditor.File.Guid.ToString)
          xmlTextWriter.WriteFullEndElement() 'Properties

          xmlTextWriter.WriteStartElement("Configurations")
          For Each solutionConfiguration As SolutionConfiguration In solution.Configurations
            xmlTextWriter.WriteStartElement("Configuration")
            xmlTextWriter.WriteElementString("Name", solutionConfiguration.Name)
            xmlTextWriter.WriteEndElement() 'Configuration
          Next
          xmlTextWriter.WriteFullEndElement() 'Configurations

          xmlTextWriter.WriteStartElement("ProjectConfigurations")
          For Each project As Project In solution.Projects
            For Each config As ProjectConfiguration In project.Configurations
              ' Booleans format as "True" or "False", which the CType back to Boolean on load
              ' accepts; the five fields match the split in LoadSolutionFromXmlFile.
              xmlTextWriter.WriteElementString("Project", String.Format(CultureInfo.CurrentCulture, "{0},{1},{2},{3},{4}", project.Guid.ToString, config.SolutionConfiguration, config.BuildConfiguration, config.Platform, config.Build))
            Next
          Next
          xmlTextWriter.WriteFullEndElement() 'ProjectConfigurations

          If solution.Projects.Count > 0 Then
            xmlTextWriter.WriteStartElement("Projects")
            For Each project As Project In solution.Projects
              xmlTextWriter.WriteStartElement("Project")
              xmlTextWriter.WriteElementString("GUID", project.Guid.ToString)
              xmlTextWriter.WriteElementString("RelPath", project.Properties.RelPath)
              xmlTextWriter.WriteElementString("Loaded", CType(project.Loaded, String))
              ' Each project's own XML is written while its solution entry is being written.
              SaveProjectToXmlFile(project, files)
              xmlTextWriter.WriteFullEndElement() 'Project
            Next
            xmlTextWriter.WriteFullEndElement() 'Projects
          End If

          ' The Miscellaneous element is opened lazily when the first file without a project turns
          ' up, so a solution with only project files writes no empty element.
          If files.Count > 0 Then
            Dim filesHasBegun As Boolean = False
            For Each file As Collections.File In files
              If file.Project Is Nothing Then
                If Not filesHasBegun Then
                  xmlTextWriter.WriteStartElement("Miscellaneous")
                  filesHasBegun = True
                End If
                xmlTextWriter.WriteStartElement("File")
                xmlTextWriter.WriteElementString("GUID", file.Guid.ToString)
                ' Miscellaneous files store their full FilePath, while project files store a path
                ' relative to the project folder.
                xmlTextWriter.WriteElementString("RelPath", file.FilePath)
                xmlTextWriter.WriteElementString("BuildAction", file.BuildAction)
                xmlTextWriter.WriteElementString("IsOpen", CType(file.Open, String))
                xmlTextWriter.WriteFullEndElement() 'File
              End If
            Next
            If filesHasBegun Then xmlTextWriter.WriteFullEndElement() 'Miscellaneous
          End If

          If Tasks.UserCategoryList.Count > 0 Then
            xmlTextWriter.WriteStartElement("Tasks")
            For Each task As TaskCategoryItem In Tasks.UserCategoryList
              xmlTextWriter.WriteStartElement("Task")
              ' The priority is written as its integer value so the load can convert it back to
              ' TaskPriorityTypes.
              xmlTextWriter.WriteElementString("Priority", CType(CInt(task.Priority), String))
              xmlTextWriter.WriteElementString("Completed", CType(task.Completed, String))
              xmlTextWriter.WriteElementString("Description", task.Description)
              xmlTextWriter.WriteFullEndElement() 'Task
            Next
            xmlTextWriter.WriteFullEndElement() 'Tasks
          End If

          xmlTextWriter.WriteFullEndElement() 'ProjectStudioSolution
        Catch ex As Exception
          userMessage = String.Format(CultureInfo.CurrentUICulture, "A system error occurred saving the configuration of solution '{0}'.  Click the Ok button to continue.", solution.Properties.Name) & CarriageReturn(2) & _
                        "Error: " & ex.Message

          resultOk = False
          Exit Try
        End Try
      Finally
        ' Close runs in Finally so the file handle is released even after an exception, before the
        ' backup is restored over it.
        If xmlTextWriter IsNot Nothing Then xmlTextWriter.Close()
      End Try

      ' The XML is written first; editors are saved only if that worked and the collection has any
      ' files.
      If resultOk And files.Count > 0 Then resultOk = SaveWithoutPrompt()
      solution.Saved = resultOk

      Try
        ' Example: if the write failed after truncating Sol.pss, Sol.pss.bak is copied back over
        ' it and a note is added to the message; the .bak is then deleted on the next line.
        If Not resultOk And System.IO.File.Exists(xmlPathBak) Then
          System.IO.File.Copy(xmlPathBak, xmlPath, True)
          userMessage += CarriageReturn(2) & "The original solution configuration file has been restored."
        End If
        If System.IO.File.Exists(xmlPathBak) Then System.IO.File.Delete(xmlPathBak)
      Catch ex As Exception
        ' If the restore itself fails, the user is warned in the same message, and the .bak may
        ' remain on disk.
        userMessage += CarriageReturn(2) & "Warning: Unable to restore the original solution configuration file."
      End Try

      If Not resultOk Then MessageBox.Show(userMessage, "Save Solution", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Return resultOk
    End Function
#End Region

#Region "SaveProjectToXmlFile"
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Public Shared Function SaveProjectToXmlFile(ByVal project As Project, ByVal files As FileCollection) As Boolean
      If project Is Nothing Then Throw New ArgumentNullException("project")
      If files Is Nothing Then Throw New ArgumentNullException("files")

      Dim xmlTextWriter As XmlTextWriter = Nothing
      Dim xmlPath As String = project.Properties.ProjectPath
      Dim xmlPathBak As String = xmlPath & ".bak"
      Dim resultOk As Boolean = True
      Dim userMessage As String = Nothing

      Try
        Try
          If System.IO.File.Exists(xmlPath) Then System.IO.File.Copy(xmlPath, xmlPathBak, True)

          xmlTextWriter = New XmlTextWriter(xmlPath, Encoding.UTF8)
          xmlTextWriter.Formatting = Formatting.Indented
          xmlTextWriter.Indentation = 4
          xmlTextWriter.WriteStartDocument(True)
          xmlTextWriter.WriteComment(" This project file was created by " & Framework.Product.Name & " ")
          xmlTextWriter.WriteStartElement("ProjectStudioProject")

          'Any values that change in the project UI are written out here.
          xmlTextWriter.WriteStartElement("Project")
          ' The UI flags written here are read back by the //Project query in
          ' LoadProjectFromXmlFile.
          xmlTextWriter.WriteElementString("ShowAllFiles", CType(project.ShowAllFiles, String))
          xmlTextWriter.WriteElementString("Expanded", CType(project.Expanded, String))
          xmlTextWriter.WriteFullEndElement() 'Project

          xmlTextWriter.WriteStartElement("Properties")
          xmlTextWriter.WriteElementString("GUID", project.Guid.ToString)
          xmlTextWriter.WriteElementString("Name", project.Properties.Name)
          xmlTextWriter.WriteElementString("Language", project.Properties.Language)
          xmlTextWriter.WriteElementString("Description", project.Properties.Description)
          ' The version is written through its ToString and read back by assigning the text to a
          ' new VersionControl.
          xmlTextWriter.WriteElementString("Version", project.Properties.Version.ToString)
          xmlTextWriter.WriteElementString("AssemblyName", project.Properties.AssemblyName)
          ' Omitted when no startup object is set; the load treats a missing or empty element as
          ' no startup object.
          If project.Properties.StartupObject IsNot Nothing Then xmlTextWriter.WriteElementString("StartupObject", project.Properties.StartupObject.Guid.ToString)
          xmlTextWriter.WriteElementString("ApplicationType", project.Properties.ApplicationType)

          If project.Properties.BuildConfigurations.Count > 0 Then
            xmlTextWriter.WriteStartElement("Configurations")
            For Each buildConfig As BuildConfiguration In project.Properties.BuildConfigurations
              xmlTextWriter.WriteStartElement("Configuration")
              xmlTextWriter.WriteElementString("Name", buildConfig.Name)
              xmlTextWriter.WriteElementString("CommandLineArgs", buildConfig.CommandLineArgs)
              xmlTextWriter.WriteElementString("BuildOutputPath", buildConfig.BuildOutputPath)
              xmlTextWriter.WriteElementString("Debug", CType(buildConfig.Debug, String))
              xmlTextWriter.WriteFullEndElement() 'Configuration
            Next
            xmlTextWriter.WriteFullEndElement() 'Configurations
          End If
          xmlTextWriter.WriteFullEndElement() 'Properties

          If project.References.Count > 0 Then
            xmlTextWriter.WriteStartElement("References")
            For Each assemblyRef As Reference In project.References
              xmlTextWriter.WriteStartElement("Reference")
              xmlTextWriter.WriteElementString("Name", assemblyRef.Name)
              xmlTextWriter.WriteElementString("Path", assemblyRef.Path)
              xmlTextWriter.WriteFullEndElement() 'Reference
            Next
            xmlTextWriter.WriteFullEndElement() 'References
          End If

          'Only save folders when the project is loaded.  Otherwise they will always be set to Created as all folders 
          'in the project will clear out (especially unloaded projects will always be set to Created).
          If project.Folders.Count > 0 AndAlso project.Loaded Then
            xmlTextWriter.WriteStartElement("Folders")
            For Each folder As Folder In project.Folders
              xmlTextWriter.WriteStartElement("Folder")
              xmlTextWriter.WriteElementString("Path", folder.RelativePath)
              ' A tree node is read only on the thread that owns its TreeView. When this runs on
              ' another thread, or the folder has no node, Expanded is saved as False.
              If folder.Node Is Nothing OrElse folder.Node.TreeView.InvokeRequired Then
                xmlTextWriter.WriteElementString("Expanded", CType(False, String))
              Else
                xmlTextWriter.WriteElementString("Expanded", CType(folder.Node.IsExpanded, String))
              End If
              ' Status is saved as its integer value, matching the CType to
              ' SolutionExplorerStatusTypes on load.
              xmlTextWriter.WriteElementString("Status", CType(CInt(folder.Status), String))
              xmlTextWriter.WriteFullEndElement() 'Folder
            Next
            xmlTextWriter.WriteFullEndElement() 'Folders
          End If

          If files.Count > 0 Then
            Dim filesHasBegun As Boolean = False
            For Each file As Collections.File In files
              ' Only files with Standard status that belong to this project are written; project
              ' membership is compared by Guid.
              If file.Status = File.StatusType.Standard And file.Project IsNot Nothing Then
                If file.Project.Guid.Equals(project.Guid) Then
                  If Not filesHasBegun Then
                    xmlTextWriter.WriteStartElement("Files")
                    filesHasBegun = True
                  End If
                  xmlTextWriter.WriteStartElement("File")
                  xmlTextWriter.WriteElementString("GUID", file.Guid.ToString)
                  ' RelativePath is written here, and the load joins it back onto the project
                  ' folder unless it is rooted.
                  xmlTextWriter.WriteElementString("RelPath", file.RelativePath)
                  xmlTextWriter.WriteElementString("BuildAction", file.BuildAction)
                  xmlTextWriter.WriteElementString("IsOpen", CType(file.Open, String))
                  xmlTextWriter.WriteFullEndElement() 'File
                End If
              End If
            Next
            If filesHasBegun Then xmlTextWriter.WriteFullEndElement() 'Files
          End If
        Catch ex As Exception
          userMessage = String.Format(CultureInfo.CurrentUICulture, "A system error occurred saving the configuration of project '{0}'.  Click the Ok button to continue.", project.Properties.Name) & CarriageReturn(2) & _
                        "Error: " & ex.Message
          resultOk = False
          Exit Try
        End Try
      Finally
        If xmlTextWriter IsNot Nothing Then xmlTextWriter.Close()
      End Try

      Try
        ' Same rollback as the solution save: the .bak replaces a failed write and is deleted
        ' afterwards whether or not the restore was needed.
        If Not resultOk And System.IO.File.Exists(xmlPathBak) Then
          System.IO.File.Copy(xmlPathBak, xmlPath, True)
          userMessage += CarriageReturn(2) & "The original project configuration file has been restored."
        End If
        If System.IO.File.Exists(xmlPathBak) Then System.IO.File.Delete(xmlPathBak)
      Catch ex As Exception
        userMessage += CarriageReturn(2) & "Warning: Unable to restore the original project configuration file."
      End Try

      If Not resultOk Then MessageBox.Show(userMessage, "Save Project", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' Saved is cleared on failure, so the project shows up again the next time SavePrompt
      ' collects unsaved items.
      project.Saved = resultOk
      Return resultOk
    End Function
#End Region

#Region "Default Configuration Shared Sub Methods"
    ''' <summary>
    ''' Adds Debug and Release solution configurations when they are missing; adding Debug also
    ''' makes it the active configuration, replacing any ActiveConfig read from the file.
    ''' </summary>
    Public Shared Sub AddDefaultSolutionConfigurations(ByVal solution As Solution)
      If solution.Configurations.Item("Debug") Is Nothing Then
        Dim debugConfig As New SolutionConfiguration
        debugConfig.Name = "Debug"
        solution.Configurations.Add(debugConfig)
        solution.Properties.SetActiveConfig = "Debug"
      End If

      If solution.Configurations.Item("Release") Is Nothing Then
        Dim releaseConfig As New SolutionConfiguration
        releaseConfig.Name = "Release"
        solution.Configurations.Add(releaseConfig)
      End If
    End Sub

    ''' <summary>
    ''' Applies the per-project defaults to each project already in the solution.
    ''' </summary>
    Public Shared Sub AddDefaultProjectConfigurations(ByVal solution As Solution)
      For Each project As Project In solution.Projects
        AddDefaultProjectConfigurations(project)
      Next
    End Sub

    ''' <summary>
    ''' Adds Debug and Release project configurations for x86 with Build True when no entry for that
    ''' name is found, so each project can build in both default solution configurations.
    ''' </summary>
    Public Shared Sub AddDefaultProjectConfigurations(ByVal project As Project)
      If project.Configurations.Item("Debug") Is Nothing Then
        Dim projectConfigDebug As New ProjectConfiguration
        projectConfigDebug.Build = True
        projectConfigDebug.SolutionConfiguration = "Debug"
        projectConfigDebug.BuildConfiguration = "Debug"
        projectConfigDebug.Platform = "x86"
        project.Configurations.Add(projectConfigDebug)
      End If

      If project.Configurations.Item("Release") Is Nothing Then
        Dim projectConfigRelease As New ProjectConfiguration
        projectConfigRelease.Build = True
        projectConfigRelease.SolutionConfiguration = "Release"
        projectConfigRelease.BuildConfiguration = "Release"
        projectConfigRelease.Platform = "x86"
        project.Configurations.Add(projectConfigRelease)
      End If
    End Sub

    ''' <summary>
    ''' Adds Debug (with debug info) and Release (without) build configurations with empty arguments
    ''' and output paths under \bin\debug\ and \bin\release\ when the project lacks them.
    ''' </summary>
    Public Shared Sub AddDefaultBuildConfigurations(ByVal project As Project)
      If project.Properties.BuildConfigurations.Item("Debug") Is Nothing Then
        Dim buildConfigDebug As New BuildConfiguration
        buildConfigDebug.Name = "Debug"
        buildConfigDebug.Debug = True
        buildConfigDebug.CommandLineArgs = ""
        buildConfigDebug.BuildOutputPath = "\bin\debug\"
        project.Properties.BuildConfigurations.Add(buildConfigDebug)
      End If

      If project.Properties.BuildConfigurations.Item("Release") Is Nothing Then
        Dim buildConfigRelease As New BuildConfiguration
        buildConfigRelease.Name = "Release"
        buildConfigRelease.Debug = False
        buildConfigRelease.CommandLineArgs = ""
        buildConfigRelease.BuildOutputPath = "\bin\release\"
        project.Properties.BuildConfigurations.Add(buildConfigRelease)
      End If
    End Sub
#End Region

#Region "SavePrompt"
    ''' <summary>
    ''' Uses the default question text for the save, discard or cancel prompt.
    ''' </summary>
    Public Shared Function SaveDiscardCancelPrompt(ByVal title As String) As DialogResult
      Return SaveDiscardCancelPrompt(title, "Do you want to save or discard changes to the current project?")
    End Function

    ''' <summary>
    ''' Asks about an open solution that was never saved (Created False). Yes goes on to the
    ''' SaveProject dialog, whose result becomes the return value. When no prompt is needed the
    ''' result is Yes, so callers continue as if the user had agreed.
    ''' </summary>
    Public Shared Function SaveDiscardCancelPrompt(ByVal title As String, ByVal message As String) As DialogResult
      Dim dialogResult As DialogResult = DialogResult.Yes
      If _solution.IsOpen And Not _solution.Created Then
        Dim saveDiscardCancel As New SaveDiscardCancel(title, message)
        dialogResult = saveDiscardCancel.ShowDialog()
        If dialogResult = DialogResult.Yes Then dialogResult = SaveProjectPrompt()
        saveDiscardCancel.Dispose()
      End If
      Return dialogResult
    End Function

    ''' <summary>
    ''' Same as SaveDiscardCancelPrompt, but the dialog offers no discard choice.
    ''' </summary>
    Public Shared Function SaveCancelPrompt(ByVal title As String, ByVal message As String) As DialogResult
      Dim dialogResult As DialogResult = DialogResult.Yes
      If _solution.IsOpen And Not _solution.Created Then
        Dim saveCancel As New SaveCancel(title, message)
        dialogResult = saveCancel.ShowDialog()
        If dialogResult = DialogResult.Yes Then dialogResult = SaveProjectPrompt()
        saveCancel.Dispose()
      End If
      Return dialogResult
    End Function

    Public Shared Function CloseSolutionPrompt() As Boolean
      Return CloseSolutionPrompt("Close Solution", "Do you want to save or discard changes to the current project?")
    End Function

    ''' <summary>
    ''' Cancel stops the caller; No (discard) closes the solution at once and fails only if that
    ''' close is refused. Any other result returns True without closing, leaving the close to the
    ''' caller.
    ''' </summary>
    Public Shared Function CloseSolutionPrompt(ByVal title As String, ByVal message As String) As Boolean
      Dim dialogResult As DialogResult = SaveDiscardCancelPrompt(title, message)
      If dialogResult = DialogResult.Cancel Then Return False
      If dialogResult = DialogResult.No Then
        If Not CloseSolution() Then Return False
      End If
      Return True
    End Function

    ''' <summary>
    ''' Shows the SaveProject dialog for a solution that is open but not Created; otherwise it
    ''' returns OK without asking.
    ''' </summary>
    Public Shared Function SaveProjectPrompt() As DialogResult
      Dim dialogResult As DialogResult = DialogResult.OK
      If Solution.IsOpen And Not Solution.Created Then
        Dim [save] As New SaveProject
        dialogResult = [save].ShowDialog()
        [save].Dispose()
      End If
      Return dialogResult
    End Function

    ''' <summary>
    ''' Checks every document type, which is the form CloseSolution uses.
    ''' </summary>
    Public Shared Function SavePrompt() As Boolean
      Return SavePrompt(TabbedDocuments.DocumentFileTypes.All, Nothing, Nothing)
    End Function

    Public Shared Function SavePrompt(ByVal saveFileType As TabbedDocuments.DocumentFileTypes) As Boolean
      Return SavePrompt(saveFileType, Nothing, Nothing)
    End Function

    Public Shared Function SavePrompt(ByVal saveFileType As TabbedDocuments.DocumentFileTypes, ByVal selectedProject As Project) As Boolean
      Return SavePrompt(saveFileType, selectedProject, Nothing)
    End Function

    Public Shared Function SavePrompt(ByVal saveFileType As TabbedDocuments.DocumentFileTypes, ByVal selectedDocument As DockControl) As Boolean
      Return SavePrompt(saveFileType, Nothing, selectedDocument)
    End Function

    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity")> _
    <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Maintainability", "CA1505:AvoidUnmaintainableCode")> _
    Private Shared Function SavePrompt(ByVal saveFileType As TabbedDocuments.DocumentFileTypes, ByVal selectedProject As Project, ByVal selectedDocument As DockControl) As Boolean
      Dim saveFiles As New SaveFileCollection
      Dim result As Boolean = True

      'Using the active window rather than give the user a choice makes the most sense.  Let them select in other 
      'locations such as Solution Explorer etc.
      Select Case saveFileType
        Case TabbedDocuments.DocumentFileTypes.Active
          If TabbedDocuments.IsActiveEditor() Then
            Dim activeEditor As Gui.TabbedDocument.Editor = TabbedDocuments.ActiveEditor
            ' Temporary files are listed even when unmodified, because they have not yet been
            ' written to a real location.
            If activeEditor.Modified Or activeEditor.File.IsTemp Then
              Dim saveFile As New SaveFile
              saveFile.Editor = activeEditor
              saveFile.Title = activeEditor.File.RelativePath
              saveFile.FileType = SaveFile.SaveFileType.File
              saveFiles.Add(saveFile)
            End If
          End If

        Case TabbedDocuments.DocumentFileTypes.AllButActive
          Dim document As TabbedDocument
          For Each document In Environment.DockingManager.Documents
            If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
              Dim editor As Gui.TabbedDocument.Editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
              ' Every editor tab except the active one is considered; the active tab is compared
              ' by reference with the docking manager's ActiveTabbedDocument.
              If document IsNot Environment.DockingManager.ActiveTabbedDocument AndAlso (editor.Modified Or editor.File.IsTemp) Then
                Dim saveFile As New SaveFile
                saveFile.Editor = editor
                saveFile.Title = editor.File.RelativePath
                saveFile.FileType = SaveFile.SaveFileType.File
                saveFiles.Add(saveFile)
              End If
            End If
          Next

        Case TabbedDocuments.DocumentFileTypes.Selected
          ' selectedDocument must be supplied for this case; it is reached through the SavePrompt
          ' overload that takes a DockControl.
          If selectedDocument.Controls.Count > 0 AndAlso TypeOf selectedDocument.Controls(0) Is Gui.TabbedDocument.Editor Then
            Dim editor As Gui.TabbedDocument.Editor = CType(selectedDocument.Controls(0), Gui.TabbedDocument.Editor)
            If editor.Modified Or editor.File.IsTemp Then
              Dim saveFile As New SaveFile
              saveFile.Editor = editor
              saveFile.Title = editor.File.RelativePath
              saveFile.FileType = SaveFile.SaveFileType.File
              saveFiles.Add(saveFile)
            End If
          End If

        Case TabbedDocuments.DocumentFileTypes.Project
          For Each project As Project In _solution.Projects
            ' selectedProject must be supplied for this case, and only a loaded project with that
            ' Guid is examined.
            If project.Guid.Equals(selectedProject.Guid) And project.Loaded Then
              Dim projectAdded As Boolean = False
              Dim saveFileProject As New SaveFile
              saveFileProject.Title = String.Format(CultureInfo.CurrentCulture, "{0} (Project)", project.Properties.Name)
              saveFileProject.FileType = SaveFile.SaveFileType.Project
              saveFileProject.Project = project
              If Not project.Saved Then
                projectAdded = True
                saveFiles.Add(saveFileProject)
              End If

              Dim document As TabbedDocument
              For Each document In Environment.DockingManager.Documents
                If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
                  Dim editor As Gui.TabbedDocument.Editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
                  If editor.Modified And editor.File.Project IsNot Nothing AndAlso editor.File.Project.Equals(project) Then
                    If Not projectAdded Then
                      projectAdded = True
                      ' A modified editor forces its project into the list as unsaved, so saving
                      ' the editor also rewrites the project file.
                      saveFileProject.Project.Saved = False
                      saveFiles.Add(saveFileProject)
                    End If
                    Dim saveFile As New SaveFile
                    saveFile.Editor = editor
                    ' Leading spaces indent the entry under its project in the dialog: three for a
                    ' file here, while the solution case below uses three for projects and six for
                    ' files.
                    saveFile.Title = String.Format(CultureInfo.CurrentCulture, "   {0}", editor.File.RelativePath)
                    saveFile.FileType = SaveFile.SaveFileType.File
                    saveFiles.Add(saveFile)
                  End If
                End If
              Next
            End If
          Next

        ' All and Solution gather the same items: the solution header, each loaded project and its
        ' modified editors, and then modified or temporary editors outside any project.
        Case TabbedDocuments.DocumentFileTypes.All, TabbedDocuments.DocumentFileTypes.Solution
          If _solution.IsOpen Then
            Dim fileSolutionAdded As Boolean = False
            Dim saveFileSolution As New SaveFile
            saveFileSolution.Title = System.IO.Path.GetFileNameWithoutExtension(_solution.Properties.SolutionPath) & " (Solution)"
            saveFileSolution.FileType = SaveFile.SaveFileType.Solution
            If Not _solution.Saved Then
              fileSolutionAdded = True
              saveFiles.Add(saveFileSolution)
            End If

            For Each project As Project In _solution.Projects
              If project.Loaded Then
                Dim projectAdded As Boolean = False
                Dim saveFileProject As New SaveFile
                saveFileProject.Title = String.Format(CultureInfo.CurrentCulture, "   {0} (Project)", project.Properties.Name)
                saveFileProject.FileType = SaveFile.SaveFileType.Project
                saveFileProject.Project = project
                If Not project.Saved Then
                  If Not fileSolutionAdded Then
                    fileSolutionAdded = True
                    ' Saved is cleared so the solution entry is written when the user confirms,
                    ' since a changed project needs its entry in the solution file.
                    _solution.Saved = False
                    saveFiles.Add(saveFileSolution)
                  End If
                  projectAdded = True
                  saveFiles.Add(saveFileProject)
                End If

                ' Each project pass walks every open document and keeps editors whose file belongs
                ' to this project, so an editor appears at most once under its owning project.
                For Each document As TabbedDocument In Environment.DockingManager.Documents
                  If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
                    Dim editor As Gui.TabbedDocument.Editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
                    If editor.Modified And editor.File.Project IsNot Nothing AndAlso editor.File.Project.Equals(project) Then
                      If Not fileSolutionAdded Then
                        fileSolutionAdded = True
                        _solution.Saved = False
                        saveFiles.Add(saveFileSolution)
                      End If
                      If Not projectAdded Then
                        projectAdded = True
                        saveFileProject.Project.Saved = False
                        saveFiles.Add(saveFileProject)
                      End If
                      Dim saveFileEditor As New SaveFile
                      saveFileEditor.Editor = editor
                      saveFileEditor.Title = String.Format(CultureInfo.CurrentCulture, "      {0}", editor.File.RelativePath)
                      saveFileEditor.FileType = SaveFile.SaveFileType.File
                      saveFiles.Add(saveFileEditor)
                    End If
                  End If
                Next
              End If
            Next

            'Lastly try to find any saved or unsaved files that were never added to the solution for Miscellaneous files.
            Dim misFilesAdded As Boolean = False
            Dim saveFileMisc As New SaveFile
            saveFileMisc.Title = "Miscellaneous"
            ' FileType None makes this a header only; the save loop has no case for None, so it
            ' saves nothing for it.
            saveFileMisc.FileType = SaveFile.SaveFileType.None
            For Each document As TabbedDocument In Environment.DockingManager.Documents
              If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
                Dim editor As Gui.TabbedDocument.Editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
                If editor.File.Project Is Nothing And (editor.Modified Or editor.File.IsTemp) Then
                  If Not misFilesAdded Then
                    saveFiles.Add(saveFileMisc)
                    misFilesAdded = True
                  End If
                  Dim saveFile As New SaveFile
                  saveFile.Editor = editor
                  saveFile.Title = String.Format(CultureInfo.CurrentCulture, "      {0}", editor.File.RelativePath)
                  saveFile.FileType = SaveFile.SaveFileType.File
                  saveFiles.Add(saveFile)
                End If
              End If
            Next
          Else
            ' With no solution open there is nothing to group under, so modified and temporary
            ' editors are listed flat.
            For Each document As TabbedDocument In Environment.DockingManager.Documents
              If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
                Dim editor As Gui.TabbedDocument.Editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
                If editor.Modified Or editor.File.IsTemp Then
                  Dim saveFile As New SaveFile
                  saveFile.Editor = editor
                  saveFile.Title = editor.File.RelativePath
                  saveFile.FileType = SaveFile.SaveFileType.File
                  saveFiles.Add(saveFile)
                End If
              End If
            Next
          End If
      End Select

      ' An empty list means nothing needs saving and the result stays True without a dialog.
      If saveFiles.Count > 0 Then
        Dim save As New Save(saveFiles)
        save.ShowDialog()
        Select Case save.DialogResult
          Case DialogResult.Yes
            ' Each entry dispatches by type: the solution save also writes every project file and
            ' saves modified editors, project entries rewrite one project file, and file entries
            ' save their editor.
            For intLoop As Integer = 0 To saveFiles.Count - 1
              Dim saveFile As SaveFile = saveFiles.Item(intLoop)
              result = True
              Select Case saveFile.FileType
                Case SaveFile.SaveFileType.Solution
                  result = SaveSolutionToXmlFile(_solution, _files)
                Case SaveFile.SaveFileType.Project
                  result = SaveProjectToXmlFile(saveFile.Project, _files)
                Case SaveFile.SaveFileType.File
                  result = saveFile.Editor.SaveFile
              End Select
              ' Stopping at the first failure leaves later entries unsaved, and the False result
              ' tells the caller to abort.
              If Not result Then Exit For
            Next
          Case DialogResult.No
            result = True
          Case DialogResult.Cancel
            'We want to interrupt the processing.
            Return False
        End Select
      End If
      Return result
    End Function
#End Region

#Region "Save/AutoSaveWithoutPrompt - not asking user if they want to save"
    ''' <summary>
    ''' Saves every editor tab that is modified or temporary, in tab order, returning False at the
    ''' first editor whose save fails; editors saved before that stay saved.
    ''' </summary>
    Public Shared Function SaveWithoutPrompt() As Boolean
      'The only types of unsaved files that can exist are ones that are modified and previously saved or those that have 
      'not yet been prompted to save (new files).
      Dim hasFilesSaved As Boolean = False
      Dim document As TabbedDocument
      Dim editor As Gui.TabbedDocument.Editor
      For Each document In Environment.DockingManager.Documents
        If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
          editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
          ' A temporary file counts even when unmodified; the null check keeps an editor without a
          ' file from failing the test.
          If editor.Modified Or (editor.File IsNot Nothing AndAlso editor.File.IsTemp) Then
            If Not editor.SaveFile Then
              StatusInformation("Item(s) save failed...")
              Return False
            Else
              hasFilesSaved = True
            End If
          End If
        End If
      Next
      If hasFilesSaved Then StatusInformation("Item(s) saved")
      Return True
    End Function

    ''' <summary>
    ''' Used for automatic saving: it saves only modified editors with a non-temporary file, so no
    ''' new file is written to disk without the user choosing where.
    ''' </summary>
    Public Shared Function AutoSaveWithoutPrompt() As Boolean
      'Only modified files that were previously saved are saved here; new files are left for the user.
      Dim hasFilesSaved As Boolean = False
      Dim document As TabbedDocument
      Dim editor As Gui.TabbedDocument.Editor
      For Each document In Environment.DockingManager.Documents
        If document.Controls.Count > 0 AndAlso TypeOf document.Controls(0) Is Gui.TabbedDocument.Editor Then
          editor = CType(document.Controls(0), Gui.TabbedDocument.Editor)
          If editor.Modified AndAlso Not editor.File Is Nothing AndAlso Not editor.File.IsTemp Then
            If Not editor.SaveFile Then
              StatusInformation("Item(s) save failed...")
              Return False
            Else
              hasFilesSaved = True
            End If
          End If
        End If
      Next
      If hasFilesSaved Then StatusInformation("Item(s) saved")
      Return True
    End Function
#End Region

#Region "Remove Files"
    ''' <summary>
    ''' Removes only the files whose project Guid equals the given project's, leaving miscellaneous
    ''' files and other projects' files in place.
    ''' </summary>
    Public Shared Sub RemoveFiles(ByVal project As Project)
      If project Is Nothing Then Throw New ArgumentNullException("project")
      ' Walking from the last index down means removing an item never shifts the items not yet
      ' visited; with three files the indices visited are 2, 1, 0.
      For intLoop As Integer = _files.Count - 1 To 0 Step -1
        Dim file As Collections.File = _files.Item(intLoop)
        If file.Project IsNot Nothing Then
          If file.Project.Guid.Equals(project.Guid) Then _files.Remove(file)
        End If
      Next
    End Sub

    ''' <summary>
    ''' Empties the shared collection item by item from the end, using the same backward walk as the
    ''' project overload.
    ''' </summary>
    Public Shared Sub RemoveFiles()
      For intLoop As Integer = _files.Count - 1 To 0 Step -1
        Dim file As Collections.File = _files.Item(intLoop)
        _files.Remove(file)
      Next
    End Sub
#End Region
#End Region

  End Class
End Namespace
