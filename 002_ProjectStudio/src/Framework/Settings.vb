' Keeps the IDE's user preferences as shared fields with in-memory defaults, and reads and writes
' them to a per-user XML file. Load parses the file into an XmlDocument and runs a fixed chain of
' section readers. Each reader walks the child elements of its section and assigns matching fields
' here or properties on other framework types. Save streams the same values back through an
' XmlTextWriter inside a backup-and-restore guard. Reader and writer agree only through element
' names and value formats, so a name changed on one side is ignored by the other. GetPlugInStatus
' opens the file on its own and reads only the PlugIns section.
Imports ProjectStudio.Collections
Imports ProjectStudio.Gui.Controls
Imports System.IO
Imports System.Xml
Namespace Framework

    Public NotInheritable Class Settings

#Region " Private Access Members "

        ''' <summary>
        ''' Default home page string. The HomePage element replaces it when Load finds one, and
        ''' SaveSystemInformation writes it back. No format check is done on either path.
        ''' </summary>
        Private Shared _homePage As String = "http://www.blitzbasic.com"
        Private Shared _newsFeed As String = "http://www.newsfeed.example/rss/feeds.xml"
        ''' <summary>
        ''' The default folders are built from the user's Personal (documents) folder when the class
        ''' is first used. Load overwrites them with stored paths, and nothing in this class creates
        ''' these folders on disk.
        ''' </summary>
        Private Shared _projectLocationFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Project Studio 2007", "Projects")
        Private Shared _projectTemplateFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Project Studio 2007", "Templates", "Projects")
        Private Shared _itemTemplateFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Project Studio 2007", "Templates", "Items")
        Private Shared _openStartupFiles As Boolean = True
        Private Shared _openExistingFiles As Boolean = True
        Private Shared _trackActiveItemSolutionExplorer As Boolean = True
        Private Shared _forceApplicationRebuild As Boolean = False
        Private Shared _showOutputWindowWhenBuilding As Boolean = True
        ''' <summary>
        ''' One collection instance for the life of the process. The FileExtensions property hands
        ''' out this same reference, and LoadFileExtensionInformation clears and refills it rather
        ''' than replacing it, so holders of the reference see reloaded entries.
        ''' </summary>
        Private Shared _fileExtensions As New FileExtensionCollection
        ''' <summary>
        ''' Stored inside the FileExtensions section next to the extension list, not in
        ''' General/Editor or General/System.
        ''' </summary>
        Private Shared _letWindowsDetermine As Boolean = True
        Private Shared _lineNumbers As Boolean = True
        Private Shared _virtualSpace As Boolean = False
        Private Shared _wordWrap As Boolean = False
        Private Shared _glyphsWordWrap As Boolean = False
        Private Shared _trackChanges As Boolean = True
        Private Shared _selectionMargin As Boolean = True
        Private Shared _indicatorMargin As Boolean = True
        Private Shared _verticalScrollBar As Boolean = True
        Private Shared _horizontalScrollBar As Boolean = True
        Private Shared _contentDividers As Boolean = True
        Private Shared _scrollBarLineHints As Boolean = True
        Private Shared _whitespaceSpaces As Boolean = False
        Private Shared _currentLineHighlight As Boolean = False
        Private Shared _endLineIndicator As Boolean = False
        Private Shared _autoInsertEndConstructs As Boolean = True
        Private Shared _forceCursorStartLineOnHome As Boolean = False
        Private Shared _detectFileChangeOutside As Boolean = True
        Private Shared _stripSpacesOnSave As Boolean = False
        ''' <summary>
        ''' Stored and reloaded as a plain integer with no range check, so any value found in the
        ''' file is accepted as is, including zero or a negative number.
        ''' </summary>
        Private Shared _tabSize As Integer = 4
        ''' <summary>
        ''' Persisted as the enum's integer value by SaveEditorInformation and cast back from that
        ''' integer by LoadEditorInformation, so the enum's numeric values must stay stable between
        ''' runs.
        ''' </summary>
        Private Shared _indentType As ActiproSoftware.SyntaxEditor.IndentType = ActiproSoftware.SyntaxEditor.IndentType.Smart
        Private Shared _indentGuides As Boolean = False
        Private Shared _convertTabsToSpaces As Boolean = False

#End Region

        ''' <summary>
        ''' Every member of the class is Shared, so it is used only through its type name.
        ''' </summary>
        Private Sub New()
            ' Generate a private constructor that should never be called (for code FXCop)
        End Sub

#Region " Friend Access Method "

        ''' <summary>
        ''' Seeds default layout strings into the slots indexed by licence edition and adds one
        ''' default task token. Express and Professional get different docking layouts but share one
        ''' toolbar layout. LoadLayoutInformation only overwrites slots present in the file, and
        ''' SaveLayoutInformation skips empty slots, so these defaults stay in effect for an edition
        ''' until it has a stored layout.
        ''' </summary>
        Public Shared Sub Initialise()
            ' The index is the edition's value in Licence.EnvironmentTypes. The same enum member
            ' names later become the Docking and ToolBar child elements in the file.
            Environment.DockingLayout.SetValue(My.Resources.Layouts.DefaultDockingLayout_Express, Licence.EnvironmentTypes.Express)
            Environment.ToolBarLayout.SetValue(My.Resources.Layouts.DefaultToolBarLayout_All, Licence.EnvironmentTypes.Express)
            Environment.DockingLayout.SetValue(My.Resources.Layouts.DefaultDockingLayout_Professional, Licence.EnvironmentTypes.Professional)
            Environment.ToolBarLayout.SetValue(My.Resources.Layouts.DefaultToolBarLayout_All, Licence.EnvironmentTypes.Professional)
            ' The task list starts with this one token at normal priority. LoadTaskInformation
            ' clears the list only when the file holds at least one Token, so if this runs before
            ' Load, the token survives a load from a file with no tokens.
            Call Tasks.TaskList.Add(New ProjectStudio.Collections.TaskListItem("HACK", TaskPriorityTypes.Normal))
        End Sub

#End Region

#Region " Public Access Methods "

        ''' <summary>
        ''' None of the property setters validates or persists its value. Changes live in the shared
        ''' fields until Save writes them, and a later Load replaces them with the stored values.
        ''' </summary>
        Public Shared Property ProjectLocationFolder() As String
            Get
                Return _projectLocationFolder
            End Get
            Set(ByVal value As String)
                _projectLocationFolder = value
            End Set
        End Property

        Public Shared Property ProjectTemplateFolder() As String
            Get
                Return _projectTemplateFolder
            End Get
            Set(ByVal value As String)
                _projectTemplateFolder = value
            End Set
        End Property

        Public Shared Property ItemTemplateFolder() As String
            Get
                Return _itemTemplateFolder
            End Get
            Set(ByVal value As String)
                _itemTemplateFolder = value
            End Set
        End Property

        Public Shared Property ForceApplicationRebuild() As Boolean
            Get
                Return _forceApplicationRebuild
            End Get
            Set(ByVal value As Boolean)
                _forceApplicationRebuild = value
            End Set
        End Property

        Public Shared Property NewsFeed() As String
            Get
                Return _newsFeed
            End Get
            Set(ByVal value As String)
                _newsFeed = value
            End Set
        End Property

        Public Shared Property HomePage() As String
            Get
                Return _homePage
            End Get
            Set(ByVal value As String)
                _homePage = value
            End Set
        End Property

        Public Shared Property ShowOutputWindowWhenBuilding() As Boolean
            Get
                Return _showOutputWindowWhenBuilding
            End Get
            Set(ByVal value As Boolean)
                _showOutputWindowWhenBuilding = value
            End Set
        End Property

        Public Shared Property OpenStartupFiles() As Boolean
            Get
                Return _openStartupFiles
            End Get
            Set(ByVal value As Boolean)
                _openStartupFiles = value
            End Set
        End Property

        Public Shared Property OpenExistingFiles() As Boolean
            Get
                Return _openExistingFiles
            End Get
            Set(ByVal value As Boolean)
                _openExistingFiles = value
            End Set
        End Property

        Public Shared Property TrackActiveItemSolutionExplorer() As Boolean
            Get
                Return _trackActiveItemSolutionExplorer
            End Get
            Set(ByVal value As Boolean)
                _trackActiveItemSolutionExplorer = value
            End Set
        End Property

        ''' <summary>
        ''' Only the reference is fixed. Callers still add to and remove from the returned
        ''' collection directly, and those edits are what SaveFileExtensionInformation writes out.
        ''' </summary>
        Public Shared ReadOnly Property FileExtensions() As FileExtensionCollection
            Get
                Return _fileExtensions
            End Get
        End Property

        Public Shared Property LetWindowsDetermine() As Boolean
            Get
                Return _letWindowsDetermine
            End Get
            Set(ByVal value As Boolean)
                _letWindowsDetermine = value
            End Set
        End Property

        Public Shared Property LineNumbers() As Boolean
            Get
                Return _lineNumbers
            End Get
            Set(ByVal value As Boolean)
                _lineNumbers = value
            End Set
        End Property

        Public Shared Property VirtualSpace() As Boolean
            Get
                Return _virtualSpace
            End Get
            Set(ByVal value As Boolean)
                _virtualSpace = value
            End Set
        End Property

        Public Shared Property WordWrap() As Boolean
            Get
                Return _wordWrap
            End Get
            Set(ByVal value As Boolean)
                _wordWrap = value
            End Set
        End Property

        Public Shared Property GlyphsWordWrap() As Boolean
            Get
                Return _glyphsWordWrap
            End Get
            Set(ByVal value As Boolean)
                _glyphsWordWrap = value
            End Set
        End Property

        Public Shared Property TrackChanges() As Boolean
            Get
                Return _trackChanges
            End Get
            Set(ByVal value As Boolean)
                _trackChanges = value
            End Set
        End Property

        Public Shared Property ContentDividers() As Boolean
            Get
                Return _contentDividers
            End Get
            Set(ByVal value As Boolean)
                _contentDividers = value
            End Set
        End Property

        Public Shared Property CurrentLineHighlight() As Boolean
            Get
                Return _currentLineHighlight
            End Get
            Set(ByVal value As Boolean)
                _currentLineHighlight = value
            End Set
        End Property

        Public Shared Property SelectionMargin() As Boolean
            Get
                Return _selectionMargin
            End Get
            Set(ByVal value As Boolean)
                _selectionMargin = value
            End Set
        End Property

        Public Shared Property IndicatorMargin() As Boolean
            Get
                Return _indicatorMargin
            End Get
            Set(ByVal value As Boolean)
                _indicatorMargin = value
            End Set
        End Property

        Public Shared Property EndLineIndicator() As Boolean
            Get
                Return _endLineIndicator
            End Get
            Set(ByVal value As Boolean)
                _endLineIndicator = value
            End Set
        End Property

        Public Shared Property VerticalScrollBar() As Boolean
            Get
                Return _verticalScrollBar
            End Get
            Set(ByVal value As Boolean)
                _verticalScrollBar = value
            End Set
        End Property

        Public Shared Property HorizontalScrollBar() As Boolean
            Get
                Return _horizontalScrollBar
            End Get
            Set(ByVal value As Boolean)
                _horizontalScrollBar = value
            End Set
        End Property

        Public Shared Property ScrollBarLineHints() As Boolean
            Get
                Return _scrollBarLineHints
            End Get
            Set(ByVal value As Boolean)
                _scrollBarLineHints = value
            End Set
        End Property

        Public Shared Property WhitespaceSpaces() As Boolean
            Get
                Return _whitespaceSpaces
            End Get
            Set(ByVal value As Boolean)
                _whitespaceSpaces = value
            End Set
        End Property

        Public Shared Property AutoInsertEndConstructs() As Boolean
            Get
                Return _autoInsertEndConstructs
            End Get
            Set(ByVal value As Boolean)
                _autoInsertEndConstructs = value
            End Set
        End Property

        Public Shared Property ForceCursorStartLineOnHome() As Boolean
            Get
                Return _forceCursorStartLineOnHome
            End Get
            Set(ByVal value As Boolean)
                _forceCursorStartLineOnHome = value
            End Set
        End Property

        ''' <summary>
        ''' The setter accepts any integer, and whatever is set is written verbatim into the Editor
        ''' section on Save.
        ''' </summary>
        Public Shared Property TabSize() As Integer
            Get
                Return _tabSize
            End Get
            Set(ByVal value As Integer)
                _tabSize = value
            End Set
        End Property

        Public Shared Property IndentType() As ActiproSoftware.SyntaxEditor.IndentType
            Get
                Return _indentType
            End Get
            Set(ByVal value As ActiproSoftware.SyntaxEditor.IndentType)
                _indentType = value
            End Set
        End Property

        Public Shared Property IndentGuides() As Boolean
            Get
                Return _indentGuides
            End Get
            Set(ByVal value As Boolean)
                _indentGuides = value
            End Set
        End Property

        Public Shared Property ConvertTabsToSpaces() As Boolean
            Get
                Return _convertTabsToSpaces
            End Get
            Set(ByVal value As Boolean)
                _convertTabsToSpaces = value
            End Set
        End Property

        Public Shared Property DetectFileChangeOutside() As Boolean
            Get
                Return _detectFileChangeOutside
            End Get
            Set(ByVal value As Boolean)
                _detectFileChangeOutside = value
            End Set
        End Property

        Public Shared Property StripSpacesOnSave() As Boolean
            Get
                Return _stripSpacesOnSave
            End Get
            Set(ByVal value As Boolean)
                _stripSpacesOnSave = value
            End Set
        End Property

        ''' <summary>
        ''' Reads the Enabled flag saved for the named plug-in straight from disk, independent of
        ''' Load. Each PlugIn element is scanned child by child. A Name element matching the
        ''' argument arms a flag, and a later Enabled element in the same PlugIn supplies the
        ''' answer. The result defaults to True, so enabled is returned for a missing file, an
        ''' unlisted plug-in, an Enabled element placed before Name, or any parse or conversion
        ''' error.
        ''' </summary>
        Public Shared Function GetPlugInStatus(ByVal name As String) As Boolean

            Dim settingsFile As String = FilesAndFolders.UserSettings
            Dim settingsXML As New System.Xml.XmlDocument
            Dim result As Boolean = True

            ' With no resolver, the document does not fetch external DTDs or entities that the
            ' file refers to while it loads.
            settingsXML.XmlResolver = Nothing

            Try

                If System.IO.File.Exists(settingsFile) Then

                    settingsXML.Load(settingsFile)

                    ' Matches PlugIn elements at any depth under a PlugIns element. Save writes
                    ' them directly under the root Settings element.
                    Dim nodes As XmlNodeList = settingsXML.SelectNodes("//PlugIns/PlugIn")
                    If nodes.Count <> 0 Then

                        For index As Integer = 0 To nodes.Count - 1

                            ' Reset for every PlugIn element, so a name match in one entry cannot
                            ' carry over to the Enabled value of the next entry.
                            Dim pluginNameKey As Boolean = False

                            Dim node As XmlNode = nodes.Item(index).FirstChild
                            Do While node IsNot Nothing
                                Select Case node.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                                    ' The comparison ignores case under the current culture, so a
                                    ' plug-in saved with one casing still matches a lookup that
                                    ' uses another.
                                    Case "NAME" : pluginNameKey = node.InnerText.Equals(name, StringComparison.CurrentCultureIgnoreCase)
                                    Case "ENABLED"
                                        If pluginNameKey Then
                                            ' The conversion accepts the True/False text that Save
                                            ' writes. Any other text throws before the assignment,
                                            ' and the exception is swallowed below, so the result
                                            ' stays True.
                                            result = CType(node.InnerText, Boolean)
                                            ' Exit Try leaves both loops at once and goes straight
                                            ' to the return. If a name appears twice, the first
                                            ' matching entry wins.
                                            Exit Try
                                        End If
                                End Select
                                node = node.NextSibling
                            Loop
                        Next
                    End If
                End If
            Catch ex As Exception
            End Try

            Return result

        End Function

        ''' <summary>
        ''' Loads the users configuration settings file.
        ''' </summary>
        Public Shared Sub Load()
            ' The parameterless form always reloads the stored docking and toolbar layouts.
            Call Load(True)
        End Sub

        ''' <summary>
        ''' Loads the users configuration settings file.
        ''' </summary>
        Public Shared Sub Load(ByVal resetLayout As Boolean)

            ' Runs the section readers in a fixed order against one parsed document. Order
            ' matters: LoadSystemInformation sets Startup.SelectedItem, which
            ' LoadStartupFilesInformation checks at the end. resetLayout is passed to
            ' LoadLayoutInformation, where it decides whether stored layouts replace the current
            ' ones. A missing file is not an error and leaves every setting as it was. Any
            ' exception stops the chain where it occurs, such as a malformed file or a value that
            ' fails conversion. Sections after the failing one keep their previous values.
            Dim settingsFile As String = FilesAndFolders.UserSettings
            Dim settingsXML As New System.Xml.XmlDocument
            Dim success As Boolean = True
            Dim message As String = Nothing

            ' As in GetPlugInStatus, external DTDs and entities named in the file are not fetched
            ' while parsing.
            settingsXML.XmlResolver = Nothing

            Try

                If System.IO.File.Exists(settingsFile) Then

                    settingsXML.Load(settingsFile)

                    Dim nodes As XmlNodeList = settingsXML.SelectNodes("//Settings")
                    ' A file with no Settings element anywhere is treated like no file at all.
                    ' Nothing is loaded and no message is shown.
                    If nodes.Count = 0 Then Exit Sub

                    ' Load the system information
                    Call LoadSystemInformation(settingsXML)

                    ' Load the auto save information
                    Call LoadAutoSaveInformation(settingsXML)

                    ' Load the documents information
                    Call LoadDocumentsInformation(settingsXML)

                    ' Load the compiler information
                    Call LoadCompilerInformation(settingsXML)

                    ' Load the options information
                    Call LoadOptionsInformation(settingsXML)

                    ' Load the languages information
                    Call LoadLanguagesInformation(settingsXML)

                    ' Load the recent information
                    Call LoadRecentInformation(settingsXML)

                    ' Load the editor information
                    Call LoadEditorInformation(settingsXML)

                    ' Load the tasks information
                    Call LoadTaskInformation(settingsXML)

                    ' Load the extensions information
                    Call LoadFileExtensionInformation(settingsXML)

                    ' Load the plugin information
                    Call LoadPlugInInformation(settingsXML)

                    ' Load the layout information
                    Call LoadLayoutInformation(settingsXML, resetLayout)

                    ' Load the font information
                    Call LoadFontAndColorInformation(settingsXML)

                    ' Load the startup files information
                    Call LoadStartupFilesInformation(settingsXML)

                End If
            Catch ex As Exception
                success = False
                ' The message includes the exception's stack trace, unlike the save failure
                ' message. Nothing is retried; the user is only informed.
                message = "A system error has occurred loading your user configuration file.  Click the Ok button to continue." & _
                          Functions.CarriageReturn(2) & "Error: " & ex.Message & Functions.CarriageReturn(2) & ex.StackTrace
            End Try

            ' Callers learn of a failed load only through this dialog. Load itself returns nothing
            ' and lets no exception out of the Try.
            If Not success Then MessageBox.Show(message, "Load User Configuration", MessageBoxButtons.OK)

        End Sub

        '''<summary>
        '''Saves the users configuration settings file.
        '''</summary>
        <Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
        Public Shared Function Save() As Boolean

            ' Writes every setting to the user file and returns True on success. The existing file
            ' is first copied to a .bak next to it. If anything throws while writing, the writer
            ' is closed, the backup is copied back over the partial file, and the user is told.
            ' The root Settings element holds PlugIns (enable flags), General (most sections plus
            ' plug-in sections), Layout, FontAndColors and an optional StartupFiles.
            Dim settingsFile As String = FilesAndFolders.UserSettings
            Dim backupSettingsFile As String = settingsFile & ".bak"
            Dim settingsXML As XmlTextWriter = Nothing
            Dim success As Boolean = True
            Dim message As String = Nothing

            ' This runs outside the Try, so a failure to create the settings folder escapes Save
            ' as an exception instead of producing the dialog and a False result.
            Call FilesAndFolders.CreateFolder(FilesAndFolders.Locations.UserSettings)

            Try

                ' Overwrites any backup left from an earlier run. When no settings file exists
                ' yet, no backup is made, so there is nothing to restore if writing fails.
                If System.IO.File.Exists(settingsFile) Then System.IO.File.Copy(settingsFile, backupSettingsFile, True)

                ' Opening the writer creates or truncates the settings file at once, which is why
                ' the backup must already exist at this point.
                settingsXML = New XmlTextWriter(settingsFile, System.Text.Encoding.UTF8)
                ' Indentation of four spaces per level only affects readability. The readers
                ' locate elements by name and path, not by layout.
                settingsXML.Formatting = Formatting.Indented
                settingsXML.Indentation = 4
                settingsXML.WriteStartDocument()
                settingsXML.WriteComment(" This file was created by " & Framework.Product.Name & " ")
                settingsXML.WriteComment(" It is recommended you do not manually edit this file. ")
                ' Load checks for this root element name before reading anything.
                settingsXML.WriteStartElement("Settings")

                ' Save the plugin status information
                settingsXML.WriteStartElement("PlugIns")
                ' Plug-in enable flags go first, directly under the root, where GetPlugInStatus
                ' looks for them.
                Call SavePlugInStatusInformation(settingsXML)
                settingsXML.WriteFullEndElement()

                ' Save the general information
                settingsXML.WriteStartElement("General")

                ' Save the program information
                Call SaveSystemInformation(settingsXML)
                ' Save the auto save information
                Call SaveAutoSaveInformation(settingsXML)
                ' Save the documents information
                Call SaveDocumentsInformation(settingsXML)
                ' Save the compiler information
                Call SaveCompilerInformation(settingsXML)
                ' Save the options information
                Call SaveOptionsInformation(settingsXML)
                ' Save the languages information
                Call SaveLanguagesInformation(settingsXML)
                ' Save the recent information
                Call SaveRecentInformation(settingsXML)
                ' Save the editor information
                Call SaveEditorInformation(settingsXML)
                ' Save the tasks information
                Call SaveTaskInformation(settingsXML)
                ' Save the extensions information
                Call SaveFileExtensionInformation(settingsXML)
                ' Save the plugin information
                Call SavePlugInInformation(settingsXML)

                ' Closes General. Every section writer called above must close whatever it opens,
                ' because this call ends whichever element is currently open.
                settingsXML.WriteFullEndElement()

                ' Save the layout information
                settingsXML.WriteStartElement("Layout")
                ' The Layout and FontAndColors wrappers are opened here, and their helpers write
                ' only the inner elements.
                Call SaveLayoutInformation(settingsXML)
                settingsXML.WriteFullEndElement()

                ' Save the font information
                settingsXML.WriteStartElement("FontAndColors")
                Call SaveFontAndColorInformation(settingsXML)
                settingsXML.WriteFullEndElement()

                ' Save the startup files information
                Call SaveStartupFilesInformation(settingsXML)

                ' Closes the root Settings element, then Flush and Close commit the file. An
                ' exception before Close leaves a partial file, which the restore step below
                ' replaces.
                settingsXML.WriteFullEndElement()
                settingsXML.Flush()
                settingsXML.Close()

            Catch ex As Exception
                ' Only the exception message is included here, not the stack trace.
                message = String.Format(Globalization.CultureInfo.CurrentUICulture, _
                                        "A system error has occurred saving your user configuration file.  Click the Ok button to continue.") & _
                                        Functions.CarriageReturn(2) & "Error: " & ex.Message
                success = False
            End Try

            Try
                ' Release the settings file before any restore is copied over it.
                If Not success AndAlso settingsXML IsNot Nothing Then settingsXML.Close()

                ' Check if our save failed. If so then merge the data back from the backup file.
                If Not success And System.IO.File.Exists(backupSettingsFile) Then
                    ' Copies the whole backup over the partially written file, so after a failure
                    ' the user keeps exactly the settings from before this save.
                    System.IO.File.Copy(backupSettingsFile, settingsFile, True)
                    message &= Functions.CarriageReturn(2) & "Your original user configuration file has been restored."
                End If

                ' The backup is removed on success as well. It exists only for the duration of one
                ' Save call.
                If System.IO.File.Exists(backupSettingsFile) Then System.IO.File.Delete(backupSettingsFile)
            Catch ex As Exception
                ' If restoring or deleting fails, this text is appended to the message. The dialog
                ' below appears only when the save itself failed, so after a successful write this
                ' warning is not shown.
                message &= Functions.CarriageReturn(2) & "Warning: Unable to restore your original user configuration file."
            End Try

            If Not success Then MessageBox.Show(message, "Save User Configuration", MessageBoxButtons.OK)

            Return success

        End Function

#Region " Private Load Methods "

        ''' <summary>
        ''' Gives each enabled plug-in the whole parsed document, grouped by priority. All priority
        ''' 1 plug-ins load first, then priority 2, and so on up to PlugIns.PriorityLevels. Within
        ''' one priority the collection's own order applies. A plug-in whose priority lies outside 1
        ''' to PriorityLevels is never called. Each plug-in picks its own elements out of the
        ''' document.
        ''' </summary>
        Private Shared Sub LoadPlugInInformation(ByVal settingsXML As XmlDocument)

            For priority As Integer = 1 To PlugIns.PriorityLevels
                For Each plugInItem As PlugIn In PlugIns.Collection
                    ' Load any plugin configurations sections
                    If plugInItem.Enabled AndAlso plugInItem.Assembly.Priority = priority Then
                        plugInItem.Assembly.Settings.Load(settingsXML)
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Reads each System element under General. Startup is stored as the integer value of
        ''' Startup.StartupTypes, as SaveSystemInformation writes it. Folder and address entries are
        ''' taken as text without checks. Unknown child elements are ignored, and when an element
        ''' repeats, the last one wins.
        ''' </summary>
        Private Shared Sub LoadSystemInformation(ByVal settingsXML As XmlDocument)

            Dim programNodes As XmlNodeList = settingsXML.SelectNodes("//General/System")
            If programNodes.Count > 0 Then

                For index As Integer = 0 To programNodes.Count - 1
                    Dim node As XmlNode = programNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "STARTUP" : Startup.SelectedItem = CType(CInt(node.InnerText), Startup.StartupTypes)
                            Case "HOMEPAGE" : _homePage = node.InnerText
                            Case "NEWSFEED" : _newsFeed = node.InnerText
                            Case "PROJECTLOCATION" : _projectLocationFolder = node.InnerText
                            Case "PROJECTTEMPLATE" : _projectTemplateFolder = node.InnerText
                            Case "ITEMTEMPLATE" : _itemTemplateFolder = node.InnerText
                            Case "OPENSTARTUPFILES" : _openStartupFiles = CType(node.InnerText, Boolean)
                            Case "OPENEXISTINGFILES" : _openExistingFiles = CType(node.InnerText, Boolean)
                            Case "RESETFILEASSOCIATIONS" : Environment.ResetFileAssociations = CType(node.InnerText, Boolean)
                            Case "TRACKACTIVEITEMSOLUTIONEXPLORER" : _trackActiveItemSolutionExplorer = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                    ' Runs after the children of each System element are read, whenever the flag
                    ' is True at that point, whether it came from the file or was already set.
                    ' With a single System element, this happens at most once per Load.
                    If Environment.ResetFileAssociations Then Call Functions.SetProgramFileAssociations()
                Next

            End If

        End Sub

        ''' <summary>
        ''' AutoSave values go straight to the AutoSave type. Interval is converted to an integer
        ''' with no range check here, and non-numeric text throws and ends the Load.
        ''' </summary>
        Private Shared Sub LoadAutoSaveInformation(ByVal settingsXML As XmlDocument)

            Dim autoSaveNodes As XmlNodeList = settingsXML.SelectNodes("//General/AutoSave")
            If autoSaveNodes.Count > 0 Then

                For index As Integer = 0 To autoSaveNodes.Count - 1
                    Dim node As XmlNode = autoSaveNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "ENABLED" : AutoSave.Enabled = CType(node.InnerText, Boolean)
                            Case "INTERVAL" : AutoSave.Interval = CType(node.InnerText, Integer)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' Both document flags are read from General/Documents and written back under the same
        ''' element names by SaveDocumentsInformation.
        ''' </summary>
        Private Shared Sub LoadDocumentsInformation(ByVal settingsXML As XmlDocument)

            Dim documentNodeList As XmlNodeList = settingsXML.SelectNodes("//General/Documents")
            If documentNodeList.Count > 0 Then

                For index As Integer = 0 To documentNodeList.Count - 1
                    Dim node As XmlNode = documentNodeList.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "DETECTFILECHANGEOUTSIDE" : _detectFileChangeOutside = CType(node.InnerText, Boolean)
                            Case "STRIPSPACESONSAVE" : _stripSpacesOnSave = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' The element name ShowOutputWindow maps to the ShowOutputWindowWhenBuilding field, and
        ''' the writer uses the same short name.
        ''' </summary>
        Private Shared Sub LoadCompilerInformation(ByVal settingsXML As XmlDocument)

            Dim compilerNodes As XmlNodeList = settingsXML.SelectNodes("//General/Compiler")
            If compilerNodes.Count > 0 Then

                For index As Integer = 0 To compilerNodes.Count - 1
                    Dim node As XmlNode = compilerNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "FORCEAPPLICATIONREBUILD" : _forceApplicationRebuild = CType(node.InnerText, Boolean)
                            Case "SHOWOUTPUTWINDOW" : _showOutputWindowWhenBuilding = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' Only DefaultComponent is read. When SaveOptionsInformation skipped the section because
        ''' the value was Nothing, Environment.DefaultComponent keeps whatever it held before Load.
        ''' </summary>
        Private Shared Sub LoadOptionsInformation(ByVal settingsXML As XmlDocument)

            Dim optionNodes As XmlNodeList = settingsXML.SelectNodes("//General/Options")
            If optionNodes.Count > 0 Then

                For index As Integer = 0 To optionNodes.Count - 1
                    Dim node As XmlNode = optionNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                            Case "DEFAULTCOMPONENT" : Environment.DefaultComponent = node.InnerText
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' Reads the menu counts from General/Recent, then three lists from the Files, Projects and
        ''' Locations elements under any Recent element. Each list is cleared only when its section
        ''' exists, and Save omits empty lists, so a list saved as empty is left as it was before
        ''' Load. Entries are appended in file order, which is the order Save enumerated them, with
        ''' no de-duplication here.
        ''' </summary>
        Private Shared Sub LoadRecentInformation(ByVal settingsXML As XmlDocument)

            Dim messageNodes As XmlNodeList = settingsXML.SelectNodes("//General/Recent")
            If messageNodes.Count > 0 Then

                For index As Integer = 0 To messageNodes.Count - 1
                    Dim node As XmlNode = messageNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "TOTALWINDOWMENUITEMS" : Environment.WindowMenuItemsCount = CType(node.InnerText, Integer)
                            Case "TOTALRECENTITEMS" : Environment.RecentItemsCount = CType(node.InnerText, Integer)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            Dim actionNodes As XmlNodeList = settingsXML.SelectNodes("//Recent/Files")
            If actionNodes.Count > 0 Then

                Environment.RecentFilesList.Clear()
                For index As Integer = 0 To actionNodes.Count - 1
                    Dim node As XmlNode = actionNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "FILE" : Environment.RecentFilesList.Add(node.InnerText)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            actionNodes = settingsXML.SelectNodes("//Recent/Projects")
            If actionNodes.Count > 0 Then

                Environment.RecentProjectsList.Clear()
                For index As Integer = 0 To actionNodes.Count - 1
                    Dim node As XmlNode = actionNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                            Case "PROJECT" : Environment.RecentProjectsList.Add(node.InnerText)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            actionNodes = settingsXML.SelectNodes("//Recent/Locations")
            If actionNodes.Count > 0 Then

                Environment.RecentProjectsLocationList.Clear()
                For index As Integer = 0 To actionNodes.Count - 1
                    Dim node As XmlNode = actionNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "LOCATION" : Environment.RecentProjectsLocationList.Add(node.InnerText)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' Each editor flag maps one element to one field, using the names SaveEditorInformation
        ''' writes. IndentType goes through an integer first because it is stored as the enum's
        ''' number. Text that is not a number or Boolean throws and ends the whole Load.
        ''' </summary>
        Private Shared Sub LoadEditorInformation(ByVal settingsXML As XmlDocument)

            Dim lineNumberNodes As XmlNodeList = settingsXML.SelectNodes("//General/Editor")
            If lineNumberNodes.Count > 0 Then

                For index As Integer = 0 To lineNumberNodes.Count - 1
                    Dim node As XmlNode = lineNumberNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "LINENUMBERS" : _lineNumbers = CType(node.InnerText, Boolean)
                            Case "VIRTUALSPACE" : _virtualSpace = CType(node.InnerText, Boolean)
                            Case "WORDWRAP" : _wordWrap = CType(node.InnerText, Boolean)
                            Case "GLYPHSWORDWRAP" : _glyphsWordWrap = CType(node.InnerText, Boolean)
                            Case "TRACKCHANGES" : _trackChanges = CType(node.InnerText, Boolean)
                            Case "SELECTIONMARGIN" : _selectionMargin = CType(node.InnerText, Boolean)
                            Case "INDICATORMARGIN" : _indicatorMargin = CType(node.InnerText, Boolean)
                            Case "VERTICALSCROLLBAR" : _verticalScrollBar = CType(node.InnerText, Boolean)
                            Case "HORIZONTALSCROLLBAR" : _horizontalScrollBar = CType(node.InnerText, Boolean)
                            Case "CONTENTDIVIDERS" : _contentDividers = CType(node.InnerText, Boolean)
                            Case "CURRENTLINEHIGHLIGHT" : _currentLineHighlight = CType(node.InnerText, Boolean)
                            Case "TABSIZE" : _tabSize = CType(node.InnerText, Integer)
                            Case "INDENTTYPE" : _indentType = CType(CType(node.InnerText, Integer), ActiproSoftware.SyntaxEditor.IndentType)
                            Case "INDENTGUIDES" : _indentGuides = CType(node.InnerText, Boolean)
                            Case "CONVERTTABSTOSPACES" : _convertTabsToSpaces = CType(node.InnerText, Boolean)
                            Case "SCROLLBARLINEHINTS" : _scrollBarLineHints = CType(node.InnerText, Boolean)
                            Case "WHITESPACESPACES" : _whitespaceSpaces = CType(node.InnerText, Boolean)
                            Case "ENDLINEINDICATOR" : _endLineIndicator = CType(node.InnerText, Boolean)
                            Case "AUTOINSERTENDCONSTRUCTS" : _autoInsertEndConstructs = CType(node.InnerText, Boolean)
                            Case "FORCECURSORSTARTLINEONHOME" : _forceCursorStartLineOnHome = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' Reads the two task list options, then rebuilds the token list from every Token element
        ''' under a Tasks element. Each Token becomes a new TaskListItem even if Name or Priority is
        ''' missing; a missing field keeps the item's constructor default. Duplicate names are added
        ''' as separate items.
        ''' </summary>
        Private Shared Sub LoadTaskInformation(ByVal settingsXML As XmlDocument)

            Dim taskNodes As XmlNodeList = settingsXML.SelectNodes("//General/Tasks")
            If taskNodes.Count > 0 Then

                For index As Integer = 0 To taskNodes.Count - 1
                    Dim node As XmlNode = taskNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "HIDEFULLFILEPATH" : Tasks.HideFullFilePath = CType(node.InnerText, Boolean)
                            Case "CONFIRMDELETION" : Tasks.ConfirmDeletion = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            Dim tokenNodes As XmlNodeList = settingsXML.SelectNodes("//Tasks/Token")
            If tokenNodes.Count > 0 Then

                Dim taskItem As ProjectStudio.Collections.TaskListItem

                ' Cleared only when the file has tokens. An absent section keeps the existing
                ' entries instead of emptying the list.
                Tasks.TaskList.Clear()
                For Each tokenNode As XmlNode In tokenNodes

                    taskItem = New ProjectStudio.Collections.TaskListItem

                    Dim node As XmlNode = tokenNode.FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "NAME" : taskItem.Name = node.InnerText
                            ' Priority is stored as the enum's integer value and converted back
                            ' here.
                            Case "PRIORITY" : taskItem.Priority = CType(node.InnerText, TaskPriorityTypes)
                        End Select
                        node = node.NextSibling
                    Loop

                    Tasks.TaskList.Add(taskItem)

                Next

            End If

        End Sub

        ''' <summary>
        ''' The //Languages path finds the element wherever it sits. SaveLanguagesInformation writes
        ''' it inside General and leaves it empty when no default language is set; in that case
        ''' Languages.DefaultLanguage is not touched.
        ''' </summary>
        Private Shared Sub LoadLanguagesInformation(ByVal settingsXML As XmlDocument)

            Dim languageNodes As XmlNodeList = settingsXML.SelectNodes("//Languages")
            If languageNodes.Count > 0 Then

                For index As Integer = 0 To languageNodes.Count - 1
                    Dim node As XmlNode = languageNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                            Case "DEFAULTLANGUAGE" : Languages.DefaultLanguage = node.InnerText
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

        End Sub

        ''' <summary>
        ''' First reads LetWindowsDetermine from the FileExtensions element, then rebuilds the
        ''' extension list from its FileExtension children. The first loop also visits those
        ''' FileExtension children, but the Select ignores them.
        ''' </summary>
        Private Shared Sub LoadFileExtensionInformation(ByVal settingsXML As XmlDocument)

            Dim extensionNodes As XmlNodeList = settingsXML.SelectNodes("//FileExtensions")
            If extensionNodes.Count > 0 Then

                For index As Integer = 0 To extensionNodes.Count - 1
                    Dim node As XmlNode = extensionNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "LETWINDOWSDETERMINE" : _letWindowsDetermine = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            Dim fileExt As ProjectStudio.Collections.FileExtension

            ' Cleared unconditionally, unlike the recent lists and tasks. A file with no
            ' FileExtension entries leaves the collection empty after Load. For example, a file
            ' holding only LetWindowsDetermine yields zero extensions even if two were set before
            ' Load.
            _fileExtensions.Clear()
            extensionNodes = settingsXML.SelectNodes("//FileExtensions/FileExtension")
            If extensionNodes.Count > 0 Then

                For Each extensionNode As XmlNode In extensionNodes

                    fileExt = New ProjectStudio.Collections.FileExtension

                    Dim node As XmlNode = extensionNode.FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "EXTENSION" : fileExt.Extension = node.InnerText
                            Case "LANGUAGE" : fileExt.Language = node.InnerText
                        End Select
                        node = node.NextSibling
                    Loop

                    ' Entries are added with no duplicate or empty-value checks. An entry missing
                    ' Extension or Language keeps that property's default.
                    _fileExtensions.Add(fileExt)

                Next

            End If

        End Sub

        ''' <summary>
        ''' Rendering options are always applied. Stored docking and toolbar layout strings replace
        ''' the in-memory ones only when resetLayout is True. With False, the layouts already held,
        ''' such as those from Initialise or an earlier Load, stay as they are.
        ''' </summary>
        Private Shared Sub LoadLayoutInformation(ByVal settingsXML As XmlDocument, ByVal resetLayout As Boolean)

            Dim renderNodes As XmlNodeList = settingsXML.SelectNodes("//Layout/Rendering")
            If renderNodes.Count > 0 Then

                For index As Integer = 0 To renderNodes.Count - 1
                    Dim node As XmlNode = renderNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            ' Render and ColorScheme hold the enum integers that
                            ' SaveLayoutInformation writes with CInt. Non-numeric text here throws
                            ' and ends the Load.
                            Case "RENDER" : Environment.Renderer = CType(node.InnerText, Environment.RendererTypes)
                            Case "COLORSCHEME" : Environment.ColorScheme = CType(node.InnerText, Environment.WindowsColorSchemeTypes)
                            Case "COLORTABBEDDOCUMENTS" : Environment.ColorTabbedDocuments = CType(node.InnerText, Boolean)
                            Case "SHOWSTATUSBAR" : Environment.ShowStatusBar = CType(node.InnerText, Boolean)
                            Case "CLOSEDOCUMENTSVIATABS" : Environment.CloseDocumentsViaTabs = CType(node.InnerText, Boolean)
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            If resetLayout Then

                Dim layoutNodes As XmlNodeList
                ' Each slot index is turned into an element name with Enum.GetName on
                ' Licence.EnvironmentTypes, the same way SaveLayoutInformation names them, so the
                ' enum values must match the array indices. A slot missing from the file keeps its
                ' current string.
                For index As Integer = 0 To Environment.DockingLayout.Length - 1
                    layoutNodes = settingsXML.SelectNodes("//Layout/Docking/" & [Enum].GetName(GetType(Licence.EnvironmentTypes), index).ToString)
                    ' If the element name occurs more than once, only the first match's text is
                    ' used.
                    If layoutNodes.Count > 0 Then Environment.DockingLayout.SetValue(layoutNodes.Item(0).InnerText, index)
                Next

                For index As Integer = 0 To Environment.ToolBarLayout.Length - 1
                    layoutNodes = settingsXML.SelectNodes("//Layout/ToolBar/" & [Enum].GetName(GetType(Licence.EnvironmentTypes), index))
                    If layoutNodes.Count > 0 Then Environment.ToolBarLayout.SetValue(layoutNodes.Item(0).InnerText, index)
                Next

            End If

        End Sub

        ''' <summary>
        ''' Sets the active scheme name, then applies stored overrides to existing entries in
        ''' FontAndColors.Collection. Entries are looked up, never created. Save writes only values
        ''' that differ from the defaults, so the file acts as a list of changes applied on top of
        ''' the built-in schemes.
        ''' </summary>
        Private Shared Sub LoadFontAndColorInformation(ByVal settingsXML As XmlDocument)

            Dim fontNodes As XmlNodeList = settingsXML.SelectNodes("//FontAndColors/Settings")
            If fontNodes.Count > 0 Then

                For index As Integer = 0 To fontNodes.Count - 1
                    Dim node As XmlNode = fontNodes.Item(index).FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            Case "ACTIVEFONTANDCOLOR" : FontAndColors.ActiveFontAndColor = node.InnerText
                        End Select
                        node = node.NextSibling
                    Loop
                Next

            End If

            Dim fontAndColorNodes As XmlNodeList = settingsXML.SelectNodes("//FontAndColors/FontAndColor")
            If fontAndColorNodes.Count > 0 Then

                Dim fontAndColorItem As ProjectStudio.Collections.FontAndColor
                Dim styleItem As ProjectStudio.Collections.FontAndColorStyle

                For Each fontAndColorNode As XmlNode In fontAndColorNodes

                    fontAndColorItem = Nothing
                    Dim node As XmlNode = fontAndColorNode.FirstChild
                    Do While node IsNot Nothing
                        Select Case node.Name.ToUpperInvariant()
                            ' Name must be the first child, as WriteFontAndColorSectionStart
                            ' writes it, because FontName, FontSize and Style all act on the item
                            ' this lookup returns.
                            Case "NAME" : fontAndColorItem = FontAndColors.Collection.Item(node.InnerText)
                            Case "FONTNAME" : fontAndColorItem.FontName = node.InnerText
                            Case "FONTSIZE" : fontAndColorItem.FontSize = CType(node.InnerText, Integer)
                            ' Within a Style, Key likewise must come before BackColor and
                            ' ForeColor, which act on the style it selects. A Style carries only
                            ' the colours that were changed, so a missing colour keeps its current
                            ' value.
                            Case "STYLE"
                                styleItem = Nothing
                                Dim childNode As XmlNode = node.FirstChild
                                Do While childNode IsNot Nothing
                                    Select Case childNode.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                                        Case "KEY" : styleItem = fontAndColorItem.Style.Item(childNode.InnerText)
                                        ' Colour text is parsed by Functions.GetColor, the
                                        ' counterpart of the Functions.SetColor used when saving.
                                        Case "BACKCOLOR" : styleItem.BackColor = Functions.GetColor(childNode.InnerText)
                                        Case "FORECOLOR" : styleItem.ForeColor = Functions.GetColor(childNode.InnerText)
                                    End Select
                                    childNode = childNode.NextSibling
                                Loop
                        End Select
                        node = node.NextSibling
                    Loop

                    ' Sync the reference colours
                    Call FontAndColors.SyncReferenceColors(fontAndColorItem)

                Next

            End If

        End Sub

        ''' <summary>
        ''' Reopens files from the previous session only when the startup mode is LoadLastFiles;
        ''' LoadSystemInformation reads that mode earlier in Load. Each File element becomes a new
        ''' File marked open and is appended to Manager.Files in file order. Paths are not checked
        ''' for existence here.
        ''' </summary>
        Private Shared Sub LoadStartupFilesInformation(ByVal settingsXML As XmlDocument)

            If Startup.SelectedItem = Startup.StartupTypes.LoadLastFiles Then

                Dim startupNodes As XmlNodeList = settingsXML.SelectNodes("//StartupFiles")
                If startupNodes.Count > 0 Then

                    For index As Integer = 0 To startupNodes.Count - 1
                        Dim node As XmlNode = startupNodes.Item(index).FirstChild
                        Do While node IsNot Nothing
                            Select Case node.Name.ToUpperInvariant()
                                Case "FILE"
                                    Dim startupFile As New ProjectStudio.Collections.File
                                    startupFile.Open = True
                                    startupFile.FilePath = node.InnerText
                                    Manager.Files.Add(startupFile)
                            End Select
                            node = node.NextSibling
                        Loop
                    Next

                End If

            End If

        End Sub

#End Region


#Region " Private Save Methods "

        ''' <summary>
        ''' Mirrors LoadPlugInInformation, with the same priority order and only enabled plug-ins.
        ''' Each plug-in appends its own elements to the open General element. Disabled plug-ins
        ''' write nothing, so their previously stored settings are absent from the rewritten file.
        ''' </summary>
        Private Shared Sub SavePlugInInformation(ByVal settingsXML As XmlTextWriter)

            For priority As Integer = 1 To PlugIns.PriorityLevels
                For Each plugInItem As PlugIn In PlugIns.Collection
                    ' Save any plugin configuration sections
                    If plugInItem.Enabled AndAlso plugInItem.Assembly.Priority = priority Then
                        plugInItem.Assembly.Settings.Save(settingsXML)
                    End If
                Next
            Next

        End Sub

        ''' <summary>
        ''' Writes the System section. Booleans passed to WriteElementString become their text form,
        ''' True or False, which LoadSystemInformation converts back. Startup is written as the
        ''' enum's integer.
        ''' </summary>
        Private Shared Sub SaveSystemInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("System")
            settingsXML.WriteElementString("Startup", CInt(Startup.SelectedItem))
            settingsXML.WriteElementString("HomePage", _homePage)
            settingsXML.WriteElementString("NewsFeed", _newsFeed)
            settingsXML.WriteElementString("ProjectLocation", _projectLocationFolder)
            settingsXML.WriteElementString("ProjectTemplate", _projectTemplateFolder)
            settingsXML.WriteElementString("ItemTemplate", _itemTemplateFolder)
            settingsXML.WriteElementString("OpenStartupFiles", _openStartupFiles)
            settingsXML.WriteElementString("OpenExistingFiles", _openExistingFiles)
            settingsXML.WriteElementString("ResetFileAssociations", Environment.ResetFileAssociations)
            settingsXML.WriteElementString("TrackActiveItemSolutionExplorer", _trackActiveItemSolutionExplorer)
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Lists each plug-in that can be disabled, with StatusOnReboot as its Enabled value, so a
        ''' status change takes effect through GetPlugInStatus at the next start. Plug-ins that
        ''' cannot be disabled are not listed, so they read back as enabled by default.
        ''' </summary>
        Private Shared Sub SavePlugInStatusInformation(ByVal settingsXML As XmlTextWriter)

            For Each plugInItem As PlugIn In PlugIns.Collection
                ' Save any plugin configuration sections
                If plugInItem.Assembly.CanDisable Then
                    settingsXML.WriteStartElement("PlugIn")
                    settingsXML.WriteElementString("Name", plugInItem.Assembly.Name)
                    settingsXML.WriteElementString("Enabled", plugInItem.StatusOnReboot)
                    settingsXML.WriteFullEndElement()
                End If
            Next

        End Sub

        ''' <summary>
        ''' Values come from AutoSave's current properties, and Interval is written as integer text.
        ''' </summary>
        Private Shared Sub SaveAutoSaveInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("AutoSave")
            settingsXML.WriteElementString("Enabled", AutoSave.Enabled)
            settingsXML.WriteElementString("Interval", AutoSave.Interval)
            settingsXML.WriteFullEndElement()

        End Sub

        Private Shared Sub SaveDocumentsInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Documents")
            settingsXML.WriteElementString("DetectFileChangeOutside", _detectFileChangeOutside)
            settingsXML.WriteElementString("StripSpacesOnSave", _stripSpacesOnSave)
            settingsXML.WriteFullEndElement()

        End Sub

        Private Shared Sub SaveCompilerInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Compiler")
            settingsXML.WriteElementString("ForceApplicationRebuild", _forceApplicationRebuild)
            settingsXML.WriteElementString("ShowOutputWindow", _showOutputWindowWhenBuilding)
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' The Options element is written only when a default component is set, so the file never
        ''' carries a DefaultComponent for a Nothing value.
        ''' </summary>
        Private Shared Sub SaveOptionsInformation(ByVal settingsXML As XmlTextWriter)

            If Environment.DefaultComponent IsNot Nothing Then
                settingsXML.WriteStartElement("Options")
                settingsXML.WriteElementString("DefaultComponent", Environment.DefaultComponent)
                settingsXML.WriteFullEndElement()
            End If

        End Sub

        ''' <summary>
        ''' The counts are always written. Each list gets its wrapper element only when it has
        ''' entries, and entries are written in enumeration order. The final call closes Recent, so
        ''' each inner block must first close its own wrapper.
        ''' </summary>
        Private Shared Sub SaveRecentInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Recent")
            settingsXML.WriteElementString("TotalWindowMenuItems", Environment.WindowMenuItemsCount)
            settingsXML.WriteElementString("TotalRecentItems", Environment.RecentItemsCount)

            If Environment.RecentFilesList.Count > 0 Then
                settingsXML.WriteStartElement("Files")
                For Each recentFile As String In Environment.RecentFilesList
                    settingsXML.WriteElementString("File", recentFile)
                Next
                settingsXML.WriteFullEndElement()
            End If

            If Environment.RecentProjectsList.Count > 0 Then
                settingsXML.WriteStartElement("Projects")
                For Each recentProject As String In Environment.RecentProjectsList
                    settingsXML.WriteElementString("Project", recentProject)
                Next
                settingsXML.WriteFullEndElement()
            End If

            If Environment.RecentProjectsLocationList.Count > 0 Then
                settingsXML.WriteStartElement("Locations")
                For Each location As String In Environment.RecentProjectsLocationList
                    settingsXML.WriteElementString("Location", location)
                Next
                settingsXML.WriteFullEndElement()
            End If

            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Element names here must match the Case labels in LoadEditorInformation after
        ''' upper-casing. TabSize is written as a number and IndentType as the enum's integer.
        ''' </summary>
        Private Shared Sub SaveEditorInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Editor")
            settingsXML.WriteElementString("LineNumbers", _lineNumbers)
            settingsXML.WriteElementString("VirtualSpace", _virtualSpace)
            settingsXML.WriteElementString("WordWrap", _wordWrap)
            settingsXML.WriteElementString("GlyphsWordWrap", _glyphsWordWrap)
            settingsXML.WriteElementString("TrackChanges", _trackChanges)
            settingsXML.WriteElementString("SelectionMargin", _selectionMargin)
            settingsXML.WriteElementString("IndicatorMargin", _indicatorMargin)
            settingsXML.WriteElementString("VerticalScrollBar", _verticalScrollBar)
            settingsXML.WriteElementString("HorizontalScrollBar", _horizontalScrollBar)
            settingsXML.WriteElementString("ContentDividers", _contentDividers)
            settingsXML.WriteElementString("CurrentLineHighlight", _currentLineHighlight)
            settingsXML.WriteElementString("ScrollBarLineHints", _scrollBarLineHints)
            settingsXML.WriteElementString("WhitespaceSpaces", _whitespaceSpaces)
            settingsXML.WriteElementString("EndLineIndicator", _endLineIndicator)
            settingsXML.WriteElementString("AutoInsertEndConstructs", _autoInsertEndConstructs)
            settingsXML.WriteElementString("ForceCursorStartLineOnHome", _forceCursorStartLineOnHome)

            settingsXML.WriteElementString("TabSize", _tabSize)
            settingsXML.WriteElementString("IndentType", CInt(_indentType))
            settingsXML.WriteElementString("IndentGuides", _indentGuides)
            settingsXML.WriteElementString("ConvertTabsToSpaces", _convertTabsToSpaces)

            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Every TaskListItem in the list is written, including Initialise's default token if it is
        ''' still present. Priority is stored as the enum's integer.
        ''' </summary>
        Private Shared Sub SaveTaskInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Tasks")
            settingsXML.WriteElementString("HideFullFilePath", Tasks.HideFullFilePath)
            settingsXML.WriteElementString("ConfirmDeletion", Tasks.ConfirmDeletion)
            If Tasks.TaskList.Count > 0 Then
                For Each taskItem As ProjectStudio.Collections.TaskListItem In Tasks.TaskList
                    settingsXML.WriteStartElement("Token")
                    settingsXML.WriteElementString("Name", taskItem.Name)
                    settingsXML.WriteElementString("Priority", CInt(taskItem.Priority))
                    settingsXML.WriteFullEndElement()
                Next
            End If
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' The Languages element is always written, even when empty. Load then finds no
        ''' DefaultLanguage and leaves the current value alone.
        ''' </summary>
        Private Shared Sub SaveLanguagesInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Languages")
            If Languages.DefaultLanguage IsNot Nothing Then Call settingsXML.WriteElementString("DefaultLanguage", Languages.DefaultLanguage)
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Writes all entries. LoadFileExtensionInformation clears the collection before reading,
        ''' so on the next Load this list fully replaces the in-memory one.
        ''' </summary>
        Private Shared Sub SaveFileExtensionInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("FileExtensions")
            settingsXML.WriteElementString("LetWindowsDetermine", _letWindowsDetermine)
            If _fileExtensions.Count > 0 Then
                For Each fileExt As ProjectStudio.Collections.FileExtension In _fileExtensions
                    settingsXML.WriteStartElement("FileExtension")
                    settingsXML.WriteElementString("Extension", fileExt.Extension)
                    settingsXML.WriteElementString("Language", fileExt.Language)
                    settingsXML.WriteFullEndElement()
                Next
            End If
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Writes the rendering options, then the docking and toolbar layouts for each licence
        ''' edition. Only the running edition's slot is refreshed from the live docking and toolbar
        ''' managers. The other slots keep the strings loaded from the file or seeded by Initialise,
        ''' so layouts for other editions carry forward unchanged.
        ''' </summary>
        Private Shared Sub SaveLayoutInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Rendering")
            settingsXML.WriteElementString("Render", CInt(Environment.Renderer))
            settingsXML.WriteElementString("ColorScheme", CInt(Environment.ColorScheme))
            settingsXML.WriteElementString("ColorTabbedDocuments", Environment.ColorTabbedDocuments)
            settingsXML.WriteElementString("ShowStatusBar", Environment.ShowStatusBar)
            settingsXML.WriteElementString("CloseDocumentsViaTabs", Environment.CloseDocumentsViaTabs)
            settingsXML.WriteFullEndElement()

            ' Captures the current layout into this edition's slot before writing, so the saved
            ' layout is the one on screen now, not the one loaded at start-up.
            Environment.DockingLayout.SetValue(Environment.DockingManager.GetLayout, CInt(Licence.EnvironmentType))
            Environment.ToolBarLayout.SetValue(Environment.ToolBarManager.GetLayout, CInt(Licence.EnvironmentType))

            settingsXML.WriteStartElement("Docking")
            Dim dockingValue As String
            For index As Integer = 0 To Environment.DockingLayout.Length - 1
                dockingValue = Environment.DockingLayout.GetValue(index).ToString
                ' Empty layout strings are skipped, so an edition with no layout gets no element,
                ' and Load keeps that slot's existing string. Element names come from Enum.GetName
                ' by index, matching how LoadLayoutInformation looks them up.
                If dockingValue Is Nothing Or Not (dockingValue Is Nothing OrElse dockingValue.Equals("")) Then
                    settingsXML.WriteStartElement([Enum].GetName(GetType(Licence.EnvironmentTypes), index))
                    settingsXML.WriteString(dockingValue)
                    settingsXML.WriteFullEndElement()
                End If
            Next
            settingsXML.WriteFullEndElement()

            settingsXML.WriteStartElement("ToolBar")
            Dim toolBarValue As String
            For index As Integer = 0 To Environment.ToolBarLayout.Length - 1
                toolBarValue = Environment.ToolBarLayout.GetValue(index).ToString
                ' Same rule as for docking: empty toolbar strings produce no element, and names
                ' follow the enum member for each index.
                If toolBarValue Is Nothing Or Not (toolBarValue Is Nothing OrElse toolBarValue.Equals("")) Then
                    settingsXML.WriteStartElement([Enum].GetName(GetType(Licence.EnvironmentTypes), index))
                    settingsXML.WriteString(toolBarValue)
                    settingsXML.WriteFullEndElement()
                End If
            Next
            settingsXML.WriteFullEndElement()

        End Sub

        ''' <summary>
        ''' Writes only differences from the built-in defaults. A FontAndColor element is opened
        ''' only when its font name, font size or one of its style colours first differs, so
        ''' unchanged schemes produce no element at all. A colour that follows a reference counts as
        ''' changed only when it no longer equals the referenced style's colour. Any other colour is
        ''' compared with the default style.
        ''' </summary>
        Private Shared Sub SaveFontAndColorInformation(ByVal settingsXML As XmlTextWriter)

            settingsXML.WriteStartElement("Settings")
            settingsXML.WriteElementString("ActiveFontAndColor", FontAndColors.ActiveFontAndColor)
            settingsXML.WriteFullEndElement()

            For Each fontAndColorItem As ProjectStudio.Collections.FontAndColor In FontAndColors.Collection

                Dim writeSection As Boolean = False

                If Not fontAndColorItem.FontName.Equals(fontAndColorItem.DefaultFontName) Or _
                Not fontAndColorItem.FontSize.Equals(fontAndColorItem.DefaultFontSize) Then

                    If Not writeSection Then
                        Call WriteFontAndColorSectionStart(settingsXML, fontAndColorItem)
                        writeSection = True
                    End If

                End If

                Dim defaultStyle As ProjectStudio.Collections.FontAndColorStyle
                Dim referenceStyle As ProjectStudio.Collections.FontAndColorStyle

                For Each style As ProjectStudio.Collections.FontAndColorStyle In fontAndColorItem.Style

                    ' The default style is looked up by the same key as the current style. It is
                    ' used only for colours that have no reference.
                    defaultStyle = fontAndColorItem.DefaultStyle(style.Key)

                    Dim backColorChanged As Boolean = False
                    Dim foreColorChanged As Boolean = False

                    ' Example: style A has BackColorRef B. If A's back colour equals B's, nothing
                    ' is written for it, even if B itself differs from its default. If it differs
                    ' from B's, A's BackColor is stored explicitly.
                    If style.BackColorRef IsNot Nothing Then
                        referenceStyle = fontAndColorItem.Style.Item(style.BackColorRef)
                        backColorChanged = Not style.BackColor.Equals(referenceStyle.BackColor)
                    ElseIf Not style.BackColor.Equals(defaultStyle.BackColor) Then
                        backColorChanged = True
                    End If

                    If style.ForeColorRef IsNot Nothing Then
                        referenceStyle = fontAndColorItem.Style.Item(style.ForeColorRef)
                        foreColorChanged = Not style.ForeColor.Equals(referenceStyle.ForeColor)
                    ElseIf Not style.ForeColor.Equals(defaultStyle.ForeColor) Then
                        foreColorChanged = True
                    End If

                    ' Only the changed colours go inside the Style, with Key first, so the loader
                    ' can look up the style before applying them.
                    If backColorChanged Or foreColorChanged Then

                        If Not writeSection Then
                            Call WriteFontAndColorSectionStart(settingsXML, fontAndColorItem)
                            writeSection = True
                        End If

                        settingsXML.WriteStartElement("Style")
                        settingsXML.WriteElementString("Key", style.Key)

                        If backColorChanged Then settingsXML.WriteElementString("BackColor", Functions.SetColor(style.BackColor))
                        If foreColorChanged Then settingsXML.WriteElementString("ForeColor", Functions.SetColor(style.ForeColor))

                        settingsXML.WriteFullEndElement()

                    End If

                Next

                ' Closes the FontAndColor element opened by WriteFontAndColorSectionStart. When
                ' nothing was opened the close is skipped, which keeps starts and ends balanced.
                If writeSection Then settingsXML.WriteFullEndElement()

            Next

        End Sub

        ''' <summary>
        ''' Opens a FontAndColor element and leaves it open for the caller to add Style entries and
        ''' close. Name is written first because the loader resolves the item from it before
        ''' handling any other child. Font name and size appear only when they differ from their
        ''' defaults.
        ''' </summary>
        Private Shared Sub WriteFontAndColorSectionStart(ByVal settingsXML As XmlTextWriter, ByVal fontAndColorItem As ProjectStudio.Collections.FontAndColor)
            settingsXML.WriteStartElement("FontAndColor")
            settingsXML.WriteElementString("Name", fontAndColorItem.Name)
            If Not fontAndColorItem.FontName.Equals(fontAndColorItem.DefaultFontName) Then settingsXML.WriteElementString("FontName", fontAndColorItem.FontName)
            If Not fontAndColorItem.FontSize.Equals(fontAndColorItem.DefaultFontSize) Then settingsXML.WriteElementString("FontSize", fontAndColorItem.FontSize)
        End Sub

        ''' <summary>
        ''' Records files to reopen next time, only in LoadLastFiles startup mode. A file qualifies
        ''' only if it is open and belongs to no project, so files opened as part of a project are
        ''' left out. StartupFiles is opened on the first qualifying file, so no empty element is
        ''' written when none qualifies.
        ''' </summary>
        Private Shared Sub SaveStartupFilesInformation(ByVal settingsXML As XmlTextWriter)

            If Manager.Files.Count > 0 AndAlso Startup.SelectedItem = Startup.StartupTypes.LoadLastFiles Then
                Dim sectionDocumented As Boolean = False
                For Each startupFile As ProjectStudio.Collections.File In Manager.Files
                    If startupFile.Project Is Nothing AndAlso startupFile.Open Then
                        If Not sectionDocumented Then
                            settingsXML.WriteStartElement("StartupFiles")
                            sectionDocumented = True
                        End If
                        settingsXML.WriteElementString("File", startupFile.FilePath)
                    End If
                Next
                If sectionDocumented Then settingsXML.WriteFullEndElement()
            End If

        End Sub


#End Region

#End Region

    End Class

End Namespace
