#Region " Imports "

Imports ProjectStudio.Gui.TabbedDocument


Imports TD.SandDock


#End Region

Namespace Framework


#Region " TabbedDocuments "

    Public NotInheritable Class TabbedDocuments

#Region " Enum: BuiltInTabbedDocuments "

        ''' <summary>
        ''' FormsDesigner and HelpBrowser are in this list, but Open(BuiltInTabbedDocuments) opens
        ''' nothing for them.
        ''' </summary>
        Public Enum BuiltInTabbedDocuments
            StartPage
            WebBrowser
            FormsDesigner
            HelpBrowser
            ObjectBrowser
        End Enum

#End Region

#Region " Enum: DocumentFileTypes "

        ''' <summary>
        ''' Selects which tabs Close acts on. Close has no branch for None, so None closes nothing.
        ''' </summary>
        Public Enum DocumentFileTypes
            None
            [Active]
            [Selected]
            All
            AllButActive
            Project
            Solution
        End Enum

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Only Shared members exist, so no instance is ever made.
        ''' </summary>
        Private Sub New()

        End Sub

#End Region

#Region " Get Active Tabbed Document "

        Public Shared Function ActiveTabbedDocument() As DockControl

            Return Environment.DockingManager.ActiveTabbedDocument

        End Function

#End Region

#Region " Active Editor "

        Public Shared Function IsActiveEditor() As Boolean

            ' Only the first hosted control decides the tab's kind. The Count check keeps an empty
            ' tab from failing on Item(0). The same pattern is used by every IsActive function
            ' below.
            If ActiveTabbedDocument() IsNot Nothing AndAlso _
               ActiveTabbedDocument.Controls.Count > 0 AndAlso _
               TypeOf ActiveTabbedDocument.Controls.Item(0) Is Editor Then

                Return True

            Else

                Return False

            End If

        End Function

        Public Shared Function ActiveEditor() As Editor

            ' Returns Nothing instead of throwing when the active tab is missing or hosts
            ' something other than an editor.
            If IsActiveEditor() Then

                Return DirectCast(ActiveTabbedDocument.Controls.Item(0), Editor)

            Else

                Return Nothing

            End If

        End Function

#End Region

#Region " Active WebBrowser "

        Public Shared Function IsActiveWebBrowser() As Boolean

            If ActiveTabbedDocument() IsNot Nothing AndAlso _
                ActiveTabbedDocument.Controls.Count > 0 AndAlso _
                TypeOf ActiveTabbedDocument.Controls.Item(0) Is WebBrowser Then

                Return True

            Else

                Return False

            End If

        End Function

        Public Shared Function ActiveWebBrowser() As WebBrowser

            If IsActiveWebBrowser() Then

                Return DirectCast(ActiveTabbedDocument.Controls.Item(0), WebBrowser)

            Else

                Return Nothing

            End If

        End Function

#End Region

#Region " Active HelpBrowser "

        Public Shared Function IsActiveHelpBrowser() As Boolean

            If ActiveTabbedDocument() IsNot Nothing AndAlso _
                ActiveTabbedDocument.Controls.Count > 0 AndAlso _
                TypeOf ActiveTabbedDocument.Controls.Item(0) Is HelpBrowser Then

                Return True

            Else

                Return False

            End If

        End Function

        Public Shared Function ActiveHelpBrowser() As HelpBrowser

            If IsActiveHelpBrowser() Then

                Return DirectCast(ActiveTabbedDocument.Controls.Item(0), HelpBrowser)

            Else

                Return Nothing

            End If

        End Function

#End Region

#Region " Active StartPage "

        Public Shared Function IsActiveStartPage() As Boolean

            If ActiveTabbedDocument() IsNot Nothing AndAlso _
                ActiveTabbedDocument.Controls.Count > 0 AndAlso _
                TypeOf ActiveTabbedDocument.Controls.Item(0) Is StartPage Then

                Return True

            Else

                Return False

            End If

        End Function

        Public Shared Function ActiveStartPage() As StartPage

            If IsActiveStartPage() Then

                Return DirectCast(ActiveTabbedDocument.Controls.Item(0), StartPage)

            Else

                Return Nothing

            End If

        End Function

#End Region

#Region " Active Object Browser "

        Public Shared Function IsActiveObjectBrowser() As Boolean

            If ActiveTabbedDocument() IsNot Nothing AndAlso _
                ActiveTabbedDocument.Controls.Count > 0 AndAlso _
                TypeOf ActiveTabbedDocument.Controls.Item(0) Is ObjectBrowser Then

                Return True

            Else

                Return False

            End If

        End Function

        Public Shared Function ActiveObjectBrowser() As ObjectBrowser

            If IsActiveObjectBrowser() Then

                Return DirectCast(ActiveTabbedDocument.Controls.Item(0), ObjectBrowser)

            Else

                Return Nothing

            End If

        End Function

#End Region

#Region " Add Tabbed Document "

        Private Shared Function Add(ByVal content As Control, ByVal tabName As String) As DockControl

            Return Add(content, tabName, Nothing, Nothing, True)

        End Function

        Private Shared Function Add(ByVal content As Control, ByVal tabName As String, ByVal tabGuid As Guid) As DockControl

            Return Add(content, tabName, tabGuid, Nothing, True)

        End Function

        Private Shared Function Add(ByVal content As Control, ByVal tabName As String, ByVal activate As Boolean) As DockControl

            Return Add(content, tabName, Nothing, Nothing, activate)

        End Function

        Private Shared Function Add(ByVal content As Control, ByVal tabName As String, ByVal tabGuid As Guid, ByVal activate As Boolean) As DockControl

            Return Add(content, tabName, tabGuid, Nothing, activate)

        End Function

        Private Shared Function Add(ByVal content As Control, ByVal tabName As String, ByVal tabImage As Image, ByVal activate As Boolean) As DockControl

            Return Add(content, tabName, Nothing, tabImage, activate)

        End Function

        ''' <summary>
        ''' Builds every tab in this class. The tab is not restored with the layout (PersistState
        ''' False) and is disposed, not hidden, when closed. Colorise runs after the tab is docked
        ''' so the new tab, still at SystemColors.Control, gets the next palette colour. DoEvents
        ''' then lets the docking layout paint before the caller continues.
        ''' </summary>
        Private Shared Function Add(ByVal content As Control, ByVal tabName As String, ByVal tabGuid As Guid, ByVal tabImage As Image, ByVal activate As Boolean) As DockControl

            ' Local Variables
            Dim newTab As New TabbedDocument(Environment.DockingManager, content, tabName)

            ' Set new tab guid
            newTab.Guid = tabGuid

            ' Disable Persist State for the newTab
            newTab.PersistState = False

            ' Dispose the tab when it is closed
            newTab.CloseAction = DockControlCloseAction.Dispose

            ' Set Dock Style
            newTab.Controls.Item(0).Dock = DockStyle.Fill

            ' Set Custom Image
            If tabImage IsNot Nothing Then

                newTab.TabImage = tabImage

            End If

            ' Set read only status
            If TypeOf content Is Editor Then

                With DirectCast(content, Editor)

                    ' Only editor tabs get a read-only status and a path tooltip. Browser, start
                    ' page and object browser tabs keep the plain caption.
                    .SetReadOnlyTabStatus()

                    ' assign the file path to the tooltiptext
                    If .File IsNot Nothing Then

                        newTab.ToolTipText = .File.FilePath

                    End If

                End With

            ElseIf TypeOf content Is WebBrowser Then

            ElseIf TypeOf content Is StartPage Then

            ElseIf TypeOf content Is HelpBrowser Then

            End If

            ' Open Docked
            If Not activate Then

                ' activate False docks the tab on screen without giving it focus. Open(file)
                ' relies on this and activates the tab itself afterwards.
                newTab.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreen)

            Else

                ' Always true in this branch, so an activating open is the only other outcome.
                If activate = True Then

                    newTab.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreenActivate)

                End If

            End If

            ' Colorise tabbedDocuments
            Colorise()

            ' Refresh
            Application.DoEvents()

            ' Return Result
            Return newTab

        End Function

#End Region

#Region " Activate Tabbed Document "

        ''' <summary>Activates the active tabbed document.</summary>
        ''' <remarks></remarks>
        Public Shared Sub Activate()

            If ActiveTabbedDocument() IsNot Nothing Then

                ' Does nothing when no tab is active.
                ActiveTabbedDocument.Activate()

            End If

        End Sub

        ''' <summary>Activates a file.</summary>
        ''' <param name="file">The file to activate.</param>
        ''' <remarks></remarks>
        Public Shared Sub Activate(ByVal file As Collections.File)

            ' Check for Arguments
            If file Is Nothing Then

                ' Throws before searching, so a missing file is reported instead of silently
                ' matching nothing.
                Throw New ArgumentNullException("file")

            End If

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Checkfor existing tabbed document
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = CType(tabbedDoc.Controls.Item(0), Editor)

                    If document.File IsNot Nothing Then

                        ' Matches by File Guid, so a different File instance for the same Guid
                        ' finds the tab. Only the first match is activated, and nothing happens
                        ' when no editor shows the file.
                        If document.File.Guid.Equals(file.Guid) Then

                            tabbedDoc.Open(WindowOpenMethod.OnScreenActivate)
                            Exit For

                        End If

                    End If

                End If

            Next tabbedDoc

        End Sub

#End Region

#Region " Exists "

        Public Shared Function Exists(ByVal path As String) As Boolean

            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    If document.File IsNot Nothing Then

                        ' The path comparison ignores case under the current culture, so two paths
                        ' that differ only in letter case count as the same file.
                        If document.File.FilePath.Equals(path, StringComparison.CurrentCultureIgnoreCase) Then

                            Return True

                        End If

                    End If

                End If

            Next tabbedDoc

            Return False

        End Function

        Public Shared Function Exists(ByVal file As Collections.File) As Boolean


            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then


                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Uses File.Equals, unlike the path overload. An editor tab whose File is
                    ' Nothing is not skipped here.
                    If document.File.Equals(file) Then

                        Return True

                    End If

                End If

            Next tabbedDoc

            Return False

        End Function

#End Region

#Region " Activate "


        ''' <summary>Activates a tabbed document.</summary>
        ''' <param name="tabText">The tabtext.</param>
        ''' <remarks></remarks>
        Public Shared Sub Activate(ByVal tabText As String)

            ' Local Variables
            Dim tabbedDoc As TabbedDocument

            ' Checkfor existing tabbed document
            For Each tabbedDoc In Environment.DockingManager.Documents

                ' Matches the caption ignoring case under the current culture, and activates only
                ' the first matching tab.
                If tabbedDoc.TabText.Equals(tabText, StringComparison.CurrentCultureIgnoreCase) Then

                    tabbedDoc.Open(WindowOpenMethod.OnScreenActivate)
                    Exit For

                End If

            Next tabbedDoc

        End Sub

#End Region

#Region " Count "

        Public Shared Function Count() As Integer

            ' Counts every tab kind, not only editors.
            Return Environment.DockingManager.Documents.Length

        End Function

#End Region

#Region " Close "

        Public Shared Sub CloseAllWithoutPrompt()

            CloseAllWithoutPrompt(Nothing, False)

        End Sub

        Public Shared Sub CloseAllWithoutPrompt(ByVal project As Collections.Project)

            CloseAllWithoutPrompt(project, False)

        End Sub

        Public Shared Sub CloseAllWithoutPrompt(ByVal saveOnClose As Boolean)

            CloseAllWithoutPrompt(Nothing, saveOnClose)

        End Sub

        ''' <summary>
        ''' Every editor tab is disposed whatever project is given. The project, together with
        ''' saveOnClose, only limits which modified editors are saved first. Nothing is saved when
        ''' saveOnClose is False.
        ''' </summary>
        Public Shared Sub CloseAllWithoutPrompt(ByVal project As Collections.Project, ByVal saveOnClose As Boolean)

            ' local Variables
            Dim tabbedDoc As TabbedDocument
            Dim documentEditor As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    documentEditor = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Save Changes
                    If (project Is Nothing Or (project IsNot Nothing AndAlso documentEditor.File.Project IsNot Nothing AndAlso documentEditor.File.Project.Equals(project))) AndAlso _
                       (documentEditor.Modified And saveOnClose) Then

                        ' Saves before the tab is disposed, while the editor still holds the
                        ' changed text.
                        documentEditor.SaveFile()

                    End If

                    ' Set Open status
                    documentEditor.File.Open = False

                    ' Remove file from the Files collection if it has no project
                    If documentEditor.File.Project Is Nothing Then

                        ' A file with no project exists only while its tab is open, so it leaves
                        ' the Files collection with the tab. A project file stays registered.
                        Manager.Files.Remove(documentEditor.File)

                    End If

                    ' Dispose tabbed document
                    tabbedDoc.Dispose()

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub Close()

            Close(DocumentFileTypes.Active, Nothing, Nothing)

        End Sub

        Public Shared Sub CloseAll()

            Close(DocumentFileTypes.All, Nothing, Nothing)

        End Sub

        Public Shared Sub CloseAllButActive()

            Close(DocumentFileTypes.AllButActive, Nothing, Nothing)

        End Sub

        Public Shared Sub CloseSelected(ByVal document As DockControl)

            Close(DocumentFileTypes.Selected, Nothing, document)

        End Sub

        Public Shared Sub CloseProject(ByVal project As Collections.Project)

            Close(DocumentFileTypes.Project, project, Nothing)

        End Sub

        Public Shared Sub CloseSolution()

            Close(DocumentFileTypes.Solution, Nothing, Nothing)

        End Sub

        ''' <summary>
        ''' Editor tabs are the only ones with extra work. Their File is marked closed, and a File
        ''' with no project is dropped from Manager.Files. Both are done before Dispose, while the
        ''' editor and its File can still be reached. Every other kind of tab is just disposed.
        ''' </summary>
        Private Shared Sub Close(ByVal closeFileType As DocumentFileTypes, ByVal selectedProject As Collections.Project, ByVal selectedDocument As DockControl)

            ' local Variables
            Dim tabbedDoc As TabbedDocument
            Dim documentEditor As Editor

            Select Case closeFileType

                    ' DocumentFileTypes.All
                Case DocumentFileTypes.All

                    For Each tabbedDoc In Environment.DockingManager.Documents

                        If tabbedDoc.Controls.Count > 0 Then

                            If TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                                ' Get document and file
                                documentEditor = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                                ' Set Open status
                                documentEditor.File.Open = False

                                ' Remove file from the Files collection if it has no project
                                If documentEditor.File.Project Is Nothing Then

                                    Manager.Files.Remove(documentEditor.File)

                                End If

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            ElseIf TypeOf tabbedDoc.Controls.Item(0) Is StartPage Then

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            Else

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            End If

                        End If

                    Next tabbedDoc


                    ' DocumentFileTypes.Active
                Case DocumentFileTypes.Active

                    ' Get Document
                    If IsActiveEditor() Then

                        documentEditor = ActiveEditor()

                        ' Set Open status
                        documentEditor.File.Open = False

                        ' Remove file from the Files collection if it has no project
                        If documentEditor.File.Project Is Nothing Then

                            Manager.Files.Remove(documentEditor.File)

                        End If

                        ' Dispose tabbed document
                        ActiveTabbedDocument.Dispose()

                    ElseIf IsActiveStartPage() Then

                        ' Dispose tabbed document
                        ActiveTabbedDocument.Dispose()

                    ElseIf ActiveTabbedDocument() IsNot Nothing Then

                        ' Dispose tabbed document
                        ActiveTabbedDocument.Dispose()

                    End If

                    ' DocumentFileTypes.AllButActive
                Case DocumentFileTypes.AllButActive

                    For Each tabbedDoc In Environment.DockingManager.Documents

                        ' The tab that is the same object as Environment.ActiveDockControl is
                        ' kept. Every other tab with a hosted control is closed.
                        If tabbedDoc IsNot Environment.ActiveDockControl AndAlso _
                                                   tabbedDoc.Controls.Count > 0 Then

                            If TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                                ' Get document and file
                                documentEditor = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                                ' Set Open status
                                documentEditor.File.Open = False

                                ' Remove file from the Files collection if it has no project
                                If documentEditor.File.Project Is Nothing Then

                                    Manager.Files.Remove(documentEditor.File)

                                End If

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            ElseIf TypeOf tabbedDoc.Controls.Item(0) Is StartPage Then

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            Else

                                ' Dispose tabbed document
                                tabbedDoc.Dispose()

                            End If

                        End If

                    Next tabbedDoc

                    ' DocumentFileTypes.Selected
                Case DocumentFileTypes.Selected

                    ' Get Document
                    If selectedDocument IsNot Nothing Then

                        ' A selected tab with no hosted control is left open.
                        If selectedDocument.Controls.Count > 0 Then

                            If TypeOf selectedDocument.Controls.Item(0) Is Editor Then

                                ' Get Editor
                                documentEditor = DirectCast(selectedDocument.Controls.Item(0), Editor)

                                ' Set Open status
                                documentEditor.File.Open = False

                                ' Remove file from the Files collection if it has no project
                                If documentEditor.File.Project Is Nothing Then

                                    Manager.Files.Remove(documentEditor.File)

                                End If

                                ' Dispose tabbed document
                                selectedDocument.Dispose()

                            ElseIf TypeOf selectedDocument.Controls.Item(0) Is StartPage Then

                                ' Dispose tabbed document
                                selectedDocument.Dispose()

                            Else

                                ' Dispose tabbed document
                                selectedDocument.Dispose()

                            End If

                        End If

                    End If

                    ' DocumentFileTypes.Project
                Case DocumentFileTypes.Project

                    ' Close project's documents
                    If selectedProject IsNot Nothing Then

                        ' Matches the project by Guid, not by reference, so a different Project
                        ' instance with the same Guid still closes these files. Tabs whose file
                        ' has no project stay open.
                        For Each tabbedDoc In Environment.DockingManager.Documents

                            ' If the control hosted by the TabbedDocument is an Editor
                            If tabbedDoc.Controls.Count > 0 AndAlso _
                                    TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                                ' Get Editor
                                documentEditor = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                                ' If the file belongs to a project
                                If documentEditor.File.Project IsNot Nothing Then

                                    ' If the files project is the user selected project
                                    If documentEditor.File.Project.Guid.Equals(selectedProject.Guid) Then

                                        ' Set Open status
                                        documentEditor.File.Open = False

                                        ' Remove file from the Files collection if it has no project
                                        If documentEditor.File.Project Is Nothing Then

                                            Manager.Files.Remove(documentEditor.File)

                                        End If

                                        ' Dispose tabbed document
                                        tabbedDoc.Dispose()

                                    End If

                                End If

                            End If

                        Next tabbedDoc

                    End If

                    ' DocumentFileTypes.Solution
                Case DocumentFileTypes.Solution

                    ' Close solultion's files
                    For Each tabbedDoc In Environment.DockingManager.Documents

                        ' Only editor tabs are closed for the solution. The start page, browsers
                        ' and object browser stay open.
                        If tabbedDoc.Controls.Count > 0 AndAlso _
                                TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                            ' Get Editor
                            documentEditor = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                            ' Set Open status
                            documentEditor.File.Open = False

                            ' Remove file from the Files collection if it has no project
                            If documentEditor.File.Project Is Nothing Then

                                Manager.Files.Remove(documentEditor.File)

                            End If

                            ' Dispose tabbed document
                            tabbedDoc.Dispose()

                        End If

                    Next tabbedDoc

            End Select

        End Sub

#End Region

#Region " Item "

        ''' <summary>Returns an existing tabbed document.</summary>
        ''' <param name="path">Specifies the full path to the tabbed document.</param>
        ''' <returns>The specified tabbed document if it is found; otherwise, null (Nothing in Visual Basic).</returns>
        ''' <remarks></remarks>
        Public Shared Function Item(ByVal path As String) As DockControl

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Checkfor existing tabbed document
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Returns the first editor tab whose file path matches, ignoring case under
                    ' the current culture.
                    If document.File.FilePath.Equals(path, StringComparison.CurrentCultureIgnoreCase) Then

                        Return tabbedDoc

                    End If

                End If

            Next tabbedDoc

            ' Return Result
            Return Nothing

        End Function

        ''' <summary>Returns an existing tabbed document.</summary>
        ''' <param name="file">Specifies the file to find a existing tabbed document for.</param>
        ''' <returns>The specified file tabbed document if it is found; otherwise nothing (Nothing in Visual Basic).</returns>
        ''' <remarks></remarks>
        Public Shared Function Item(ByVal file As Collections.File) As DockControl

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Checkfor existing tabbed document
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)
                    ' Returns the first editor tab whose File equals the given file. Open(file)
                    ' uses this to decide between reusing a tab and making a new one.
                    If document.File.Equals(file) Then

                        Return tabbedDoc

                    End If

                End If

            Next tabbedDoc

            ' Return Result
            Return Nothing

        End Function

        Public Shared Function GetExistingEditor(ByVal file As Collections.File) As Editor

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Checkfor existing tabbed document
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)
                    ' Gives the Editor itself rather than its hosting tab, using the same
                    ' File.Equals match as Item.
                    If document.File.Equals(file) Then

                        Return document

                    End If

                End If

            Next tabbedDoc

            ' Return Result
            Return Nothing

        End Function

#End Region

#Region " Open "

        ''' <summary>Opens a documents as a new tabbed document.</summary>
        ''' <param name="path">.</param>
        ''' <returns>Returns the dock control hosting the editor.</returns>
        ''' <remarks></remarks>
        Public Shared Function Open(ByVal path As String) As DockControl

            Return Open(path, True)

        End Function

        ''' <summary>
        ''' Returns Nothing, without opening a tab, when no file exists at the path. A File already
        ''' in Manager.Files is reused so it keeps its Guid and project and matches an open tab.
        ''' Otherwise a new File with no project is made for the path.
        ''' </summary>
        Public Shared Function Open(ByVal path As String, ByVal addRecentList As Boolean) As DockControl

            'Now check for existence
            If Not Global.System.IO.File.Exists(path) Then

                ' Return Result
                Return Nothing

            End If

            ' Let's try getting the file from the project system file collection
            Dim pathFile As Collections.File = Manager.Files.Item(path)

            ' The file is not here
            If pathFile Is Nothing Then

                pathFile = New Collections.File
                pathFile.FilePath = path

            End If

            ' Open file
            Return Open(pathFile, addRecentList)

        End Function

        Public Shared Function Open(ByVal file As Collections.File) As DockControl

            Return Open(file, True)

        End Function

        ''' <summary>Opens a file as a new tabbed document.</summary>
        ''' <param name="file">Specifies the file to open.</param>
        ''' <returns>Returns the dock control hosting the editor.</returns>
        ''' <remarks></remarks>
        Public Shared Function Open(ByVal file As Collections.File, ByVal addRecentList As Boolean) As DockControl

            ' Check for Arguments
            If file Is Nothing Then

                ' Throw an argument null exception
                Throw New ArgumentNullException("file")

            End If

            ' Local Variables
            Dim busy As Boolean = (Environment.Cursor = Cursors.Default)

            ' Set the cursor as busy.
            Environment.Cursor = Cursors.WaitCursor

            ' Update Status Bar
            Environment.StatusInformation(String.Format(Globalization.CultureInfo.CurrentCulture, "Opening document {0}...", file.FilePath))

            ' Check for existing tabbed document
            Dim newTab As DockControl = Item(file)

            ' Reuses the tab already showing this file, matched with File.Equals. A new tab is
            ' made only when none matches, and it takes the file's Name as caption and its Guid as
            ' tab Guid.
            If newTab Is Nothing Then

                ' Create a new editor with the wanted file
                newTab = Add(New Editor(file), file.Name, file.Guid, False)

            End If

            ' Set selected each time regardless of whether is new or existing.

            If newTab IsNot Nothing Then

                ' Open Document
                newTab.OpenDocked(ContainerDockLocation.Center, WindowOpenMethod.OnScreenActivate)
                ' The tab is activated here whether it is new or reused. The file is marked open
                ' and registered only after the tab is on screen.
                Application.DoEvents()

                ' Set file open status
                file.Open = True

                ' Add file to the Files collection if it is not there yet
                If Not Manager.Files.Contains(file.Guid) Then

                    ' The Files collection is checked by Guid, so a File passed in a second time
                    ' is not added twice.
                    Manager.Files.Add(file)

                End If

                ' Add file path to recent file list
                If addRecentList Then

                    ' Add to recent files list
                    Environment.RecentFilesList.Insert(0, file.FilePath)

                    ' Refresh
                    RefreshStartPage()

                End If

            End If

            ' Update Cursor
            If busy Then

                ' busy is true only when the cursor was Default on entry. A nested call that finds
                ' the WaitCursor already set leaves it for the outer caller to reset.
                Environment.Cursor = Cursors.Default

            End If

            ' Update Status Bar
            Environment.StatusInformation("Ready")

            ' Refresh
            Application.DoEvents()


            ' Return Result
            Return newTab

        End Function

        ''' <summary>Opens a built-in tabbed document as a new tabbed document.</summary>
        ''' <param name="builtInTabbedDocument">Specifies the built-in tabbed document to open.</param>
        ''' <remarks></remarks>
        Public Shared Sub Open(ByVal builtInTabbedDocument As BuiltInTabbedDocuments)

            ' Create the specified built-in tabbed document and open it
            Select Case builtInTabbedDocument

                ' Only StartPage, WebBrowser and ObjectBrowser are opened here. Any other value
                ' returns without opening anything.
                Case BuiltInTabbedDocuments.StartPage

                    OpenStartPage()

                Case BuiltInTabbedDocuments.WebBrowser

                    ' The web browser opens at Settings.HomePage. New Uri throws if that setting
                    ' is not a valid absolute URI.
                    OpenWebBrowser(New Uri(Settings.HomePage))

                Case BuiltInTabbedDocuments.ObjectBrowser

                    OpenObjectBrowser()

            End Select

        End Sub

#End Region

#Region " Open WebBrowser "

        ''' <summary>Opens a built-in web browser.</summary>
        ''' <overloads>Navigates to the specified uniform resource identifier.</overloads>
        ''' <param name="url">Specifies the uniform resource identifier.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenWebBrowser(ByVal url As Uri)

            OpenWebBrowser(url, True, True)

        End Sub

        ''' <summary>Opens a built-in web browser.</summary>
        ''' <overloads>Navigates to the specified uniform resource identifier.</overloads>
        ''' <param name="url">Specifies the uniform resource identifier.</param>
        ''' <param name="newWindow">Indicates whether a new window should be used.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenWebBrowser(ByVal url As Uri, ByVal newWindow As Boolean, ByVal activate As Boolean)

            ' Use the active window
            If Not newWindow Then

                ' local Variables
                Dim browser As WebBrowser = ActiveWebBrowser()

                ' If the active tabbed document does not host a webbrowser try find an existing tabbed document
                If browser Is Nothing Then

                    ' Local Variable
                    Dim td As TabbedDocument

                    ' Check if there is an existing webbrowser 
                    For Each td In Environment.DockingManager.Documents

                        ' With newWindow False, the active web browser is used first, then the
                        ' first web browser among the tabs. A new tab is opened only when neither
                        ' exists.
                        If TypeOf td.Controls.Item(0) Is WebBrowser Then

                            browser = DirectCast(td.Controls.Item(0), WebBrowser)
                            Exit For

                        End If

                    Next td

                End If

                ' If there is an active WebBrowser or another webbrowser was found 
                ' navigate to the specified path using it
                If browser IsNot Nothing Then

                    ' Navigate to specified Url
                    browser.Navigate(url)

                    ' Open Document
                    browser.ParentDockControl.Open(WindowOpenMethod.OnScreenActivate)

                    ' A reused browser is always activated. The activate argument applies only to
                    ' a newly added browser tab.
                    Exit Sub

                End If

            End If

            ' create a new web browser
            Add(New WebBrowser(url), "Loading...", activate)

        End Sub

        ''' <summary>Opens a built-in web browser.</summary>
        ''' <overloads>Navigates to the specified HTML document.</overloads>
        ''' <param name="htmlDocument">Specifies the HTML document.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenWebBrowser(ByVal htmlDocument As String)

            OpenWebBrowser(htmlDocument, True, True)

        End Sub

        ''' <summary>Opens a built-in web browser.</summary>
        ''' <overloads>Navigates to the specified HTML document.</overloads>
        ''' <param name="htmlDocument">Specifies the HTML document.</param>
        ''' <param name="newWindow">Indicates whether a new window should be used.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenWebBrowser(ByVal htmlDocument As String, ByVal newWindow As Boolean, ByVal activate As Boolean)

            ' Use the active window
            If Not newWindow Then

                ' local Variables
                Dim browser As WebBrowser = ActiveWebBrowser()

                ' If the active tabbed document does not host a webbrowser try find an existing tabbed document
                If browser Is Nothing Then

                    ' Local Variable
                    Dim td As TabbedDocument

                    ' Check if there is an existing webbrowser 
                    For Each td In Environment.DockingManager.Documents

                        ' The same reuse order as the Uri overload, but the reused browser shows
                        ' the HTML as DocumentText instead of navigating.
                        If TypeOf td.Controls.Item(0) Is WebBrowser Then

                            browser = DirectCast(td.Controls.Item(0), WebBrowser)
                            Exit For

                        End If

                    Next td

                End If

                ' If there is an active WebBrowser or another webbrowser was found 
                ' navigate to the specified path using it
                If browser IsNot Nothing Then

                    ' Navigate to specified html document
                    browser.Browser.DocumentText = htmlDocument

                    ' Open Document
                    browser.ParentDockControl.Open(WindowOpenMethod.OnScreenActivate)

                    ' A reused browser is always activated. A new HTML browser tab starts with an
                    ' empty caption.
                    Exit Sub

                End If

            End If

            ' create a new web browser
            Add(New WebBrowser(htmlDocument), "", activate)

        End Sub

#End Region

#Region " Open StartPage "

        ''' <summary>Opens a the start page.</summary>
        ''' <remarks></remarks>
        Public Shared Sub OpenStartPage()

            ' local Variables
            Dim tabbedDoc As TabbedDocument

            ' At most one start page is kept. An existing one is activated instead of a second
            ' being added.
            For Each tabbedDoc In Environment.DockingManager.Documents

                If TypeOf tabbedDoc.Controls.Item(0) Is StartPage Then

                    tabbedDoc.Open(WindowOpenMethod.OnScreenActivate)
                    Exit Sub

                End If

            Next tabbedDoc

            Add(New StartPage, "Start Page")

        End Sub

#End Region

#Region " Open Help Browser "

        ''' <summary>Opens a built-in help browser.</summary>
        ''' <overloads>Navigates to the specified uniform resource identifier.</overloads>
        ''' <param name="url">Specifies the uniform resource identifier.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenHelpBrowser(ByVal url As Uri)

            OpenHelpBrowser(url, True, True)

        End Sub

        ''' <summary>Opens a built-in help browser.</summary>
        ''' <overloads>Navigates to the specified uniform resource identifier.</overloads>
        ''' <param name="url">Specifies the uniform resource identifier.</param>
        ''' <param name="newWindow">Indicates whether a new window should be used.</param>
        ''' <remarks></remarks>
        Public Shared Sub OpenHelpBrowser(ByVal url As Uri, ByVal newWindow As Boolean, ByVal activate As Boolean)

            ' Use the active window
            If Not newWindow Then

                ' local Variables
                Dim browser As HelpBrowser = ActiveHelpBrowser()

                ' If the active tabbed document does not host a Helpbrowser try find an existing tabbed document
                If browser Is Nothing Then

                    ' Local Variable
                    Dim td As TabbedDocument

                    ' Check if there is an existing helpbrowser 
                    For Each td In Environment.DockingManager.Documents

                        ' With newWindow False, the active help browser is used first, then the
                        ' first help browser among the tabs, before a new one is added.
                        If TypeOf td.Controls.Item(0) Is HelpBrowser Then

                            browser = DirectCast(td.Controls.Item(0), HelpBrowser)
                            Exit For

                        End If

                    Next td

                End If

                ' If there is an active HelpBrowser or another helpbrowser was found 
                ' navigate to the specified path using it
                If browser IsNot Nothing Then

                    ' Navigate to specified Url
                    browser.Navigate(url)

                    ' Open Document
                    browser.ParentDockControl.Open(WindowOpenMethod.OnScreenActivate)

                    ' A reused help browser is always activated. The activate argument applies
                    ' only to a new help browser tab.
                    Exit Sub

                End If

            End If

            ' create a new help browser
            Add(New HelpBrowser(url), "Loading...", activate)

        End Sub

#End Region

#Region " Open Object Browser"

        Public Shared Sub OpenObjectBrowser()

            ' local Variables
            Dim tabbedDoc As TabbedDocument

            ' At most one object browser is kept. An existing one is activated instead of a second
            ' being added.
            For Each tabbedDoc In Environment.DockingManager.Documents

                If TypeOf tabbedDoc.Controls.Item(0) Is ObjectBrowser Then

                    tabbedDoc.Open(WindowOpenMethod.OnScreenActivate)
                    Exit Sub

                End If

            Next tabbedDoc

            Add(New ObjectBrowser, "Object Browser")

        End Sub

#End Region

#Region " Refresh "

        Public Shared Sub RefreshTabsCaptions()

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Update captions
                    tabbedDoc.Text = document.File.Name
                    ' Both Text and TabText take the file name, so a renamed file shows the new
                    ' name in the tab and in the window title.
                    tabbedDoc.TabText = document.File.Name

                    ' assign the file path to the tooltiptext
                    If document.File IsNot Nothing Then

                        tabbedDoc.ToolTipText = document.File.FilePath

                    End If

                End If

            Next tabbedDoc

            Application.DoEvents()

        End Sub

        Public Shared Sub RefreshLanguage()

            RefreshLanguage(Nothing)

        End Sub

        ''' <summary>
        ''' Nothing refreshes every editor. A given language limits the refresh to editors whose
        ''' file language is that same object, compared by reference, not by key.
        ''' </summary>
        Public Shared Sub RefreshLanguage(ByVal specificLanguage As Collections.Language)

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim isLanguage As Boolean
            Dim document As Editor
            Dim fileLanguage As Collections.Language

            ' Update Editors
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    isLanguage = True
                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)
                    ' The file's language key is looked up for every editor. The result is used
                    ' for the match and as the source of the new syntax language.
                    fileLanguage = Languages.GetLanguageFromKey(document.File.Language)
                    ' Check Language
                    If specificLanguage IsNot Nothing Then

                        isLanguage = (fileLanguage Is specificLanguage)

                    End If

                    ' Update Editor
                    If isLanguage Then

                        ' IsUpdating is set on the language about to be assigned. After the
                        ' assignment, the False on the next line is applied to that same
                        ' language object.
                        fileLanguage.SyntaxLanguage.Language.IsUpdating = True
                        document.SyntaxEditor.Document.Language = fileLanguage.SyntaxLanguage.Language
                        document.SyntaxEditor.Document.Language.IsUpdating = False

                    End If

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub RefreshFontAndColors()

            RefreshFontAndColors(Nothing)

        End Sub

        ''' <summary>
        ''' Nothing refreshes every editor. The language lookup runs only when a filter is given,
        ''' and matches by reference.
        ''' </summary>
        Public Shared Sub RefreshFontAndColors(ByVal specificLanguage As Collections.Language)

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim isLanguage As Boolean
            Dim document As Editor
            Dim fileLanguage As Collections.Language

            ' Update Editors
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    isLanguage = True
                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Check Language
                    If specificLanguage IsNot Nothing Then

                        fileLanguage = Languages.GetLanguageFromKey(document.File.Language)
                        isLanguage = (fileLanguage Is specificLanguage)

                    End If

                    ' Update Editor
                    If isLanguage Then

                        document.SetFontAndColor()

                    End If

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub RefreshEditor()

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Update Editors
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Reapplies the current editor settings to every open editor, whatever its
                    ' language.
                    document.SetEditorProperties()

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub RefreshTabsIndentation()

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            ' Update Editors
            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Update Tabs Indentation
                    document.SetTabsIndentationProperties()

                End If

            Next tabbedDoc

        End Sub

        ''' <summary>
        ''' An active start page is preferred. Otherwise the first start page among the open tabs is
        ''' refreshed. Nothing happens when none is open.
        ''' </summary>
        Public Shared Sub RefreshStartPage()

            ' Local Variables
            Dim page As StartPage = ActiveStartPage()
            Dim tabbedDoc As TabbedDocument

            ' If active tabbed documents does not host a start page
            ' search for an existing one
            If page Is Nothing Then

                ' Check if there is an existing start page
                For Each tabbedDoc In Environment.DockingManager.Documents

                    ' If is a start page
                    If tabbedDoc.Controls.Count > 0 AndAlso _
                            TypeOf tabbedDoc.Controls.Item(0) Is StartPage Then

                        page = DirectCast(tabbedDoc.Controls.Item(0), StartPage)
                        Exit For

                    End If

                Next tabbedDoc

            End If

            ' Refresh
            If page IsNot Nothing Then

                page.RefreshStartPage()

            End If

        End Sub

        ''' <summary>
        ''' Tabs get colours from a fixed palette in turn, and only tabs still at
        ''' SystemColors.Control are coloured, so a tab keeps its colour across later calls. nextColorIndex
        ''' is Static, so the position in the palette carries over from one call to the next and is
        ''' shared by all tabs.
        ''' </summary>
        Public Shared Sub Colorise()

            ' Static Variables
            Static nextColorIndex As Integer

            ' Local Variables
            Dim clr As Color = Nothing
            ' Eight colours. With nextColorIndex at 0 and three uncoloured tabs, they get colours 0, 1
            ' and 2, and the next uncoloured tab opened later gets colour 3.
            Dim colors() As Color = New Color() _
            {Color.FromArgb(138, 168, 228), _
             Color.FromArgb(145, 186, 174), _
             Color.FromArgb(246, 176, 120), _
             Color.FromArgb(213, 164, 187), _
             Color.FromArgb(180, 158, 222), _
             Color.FromArgb(238, 149, 151), _
             Color.FromArgb(183, 201, 151), _
             Color.FromArgb(255, 216, 105)}
            Dim tabbedDoc As TabbedDocument

            ' Loop on tabbedDocument
            For Each tabbedDoc In Environment.DockingManager.Documents

                If Environment.ColorTabbedDocuments Then

                    ' Colorise tabbedDocuments color
                    If tabbedDoc.BackColor.Equals(SystemColors.Control) Then

                        ' Tabs that already have a colour other than SystemColors.Control are
                        ' skipped here and do not move nextColorIndex.
                        tabbedDoc.BackColor = colors(nextColorIndex)

                        nextColorIndex += 1

                        ' Wraps after the last palette entry: nextColorIndex goes 6, 7, 0, so the ninth
                        ' tab coloured reuses the first colour.
                        If nextColorIndex > colors.Length - 1 Then

                            nextColorIndex = 0

                        End If

                    End If

                Else

                    ' With colouring turned off, every tab goes back to SystemColors.Control. If
                    ' colouring is turned on again, they are coloured afresh from wherever nextColorIndex
                    ' stopped, not from the first colour.
                    tabbedDoc.BackColor = SystemColors.Control

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub ClearDebugLines()

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Clears the debug line in every open editor, not only the active one.
                    document.ClearDebugLine(True)

                End If

            Next tabbedDoc

        End Sub

        Public Shared Sub MarkReadOnly(ByVal status As Boolean)

            ' Local Variables
            Dim tabbedDoc As TabbedDocument
            Dim document As Editor

            For Each tabbedDoc In Environment.DockingManager.Documents

                If tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    document = DirectCast(tabbedDoc.Controls.Item(0), Editor)

                    ' Applies the same read-only status to every editor tab. Browser and other
                    ' tabs are left as they are.
                    document.ReadOnly = status

                End If

            Next tabbedDoc

        End Sub

#End Region

#Region "Next Document"

        ''' <summary>
        ''' Returns the first editor that comes after currentDocument in the docking manager's
        ''' order. If none follows, it returns the first editor in the list. With editor tabs A, B,
        ''' C and C current, the result is A. With only one editor open, that same editor comes
        ''' back.
        ''' </summary>
        Public Shared Function NextEditorDocument(ByVal currentDocument As DockControl) As Editor

            ' Local Variables
            Dim found As Boolean = False

            ' Look for the next editor
            Dim tabbedDoc As TabbedDocument

            For Each tabbedDoc In Environment.DockingManager.Documents

                ' found is set only after this test for the current tab, so the current tab itself
                ' is never returned by this first loop.
                If found And tabbedDoc.Controls.Count > 0 AndAlso _
                   TypeOf tabbedDoc.Controls.Item(0) Is Editor Then

                    Return DirectCast(tabbedDoc.Controls.Item(0), Editor)

                End If

                ' Get to start looking for editor
                If currentDocument.Equals(tabbedDoc) Then

                    found = True

                End If

            Next tabbedDoc

            ' Look for any editor
            Dim anyDocument As TabbedDocument

            For Each anyDocument In Environment.DockingManager.Documents

                If anyDocument.Controls.Count > 0 AndAlso _
                   TypeOf anyDocument.Controls.Item(0) Is Editor Then

                    Return DirectCast(anyDocument.Controls.Item(0), Editor)

                End If

            Next anyDocument

            ' No editor was found
            Return Nothing

        End Function

#End Region

#Region " Goto Definition "

        ''' <summary>
        ''' The recent file list is not touched by this open. The editor is moved only when the
        ''' caret is on a different line, so a definition already under the caret keeps its column.
        ''' </summary>
        Public Shared Sub GotoDefinition(ByVal file As Collections.File, ByVal line As Integer)

            ' Open the file
            Dim hostDocument As DockControl = Open(file, False)

            ' Get the Editor
            If hostDocument IsNot Nothing Then

                ' Get the editor
                Dim documentEditor As Editor = DirectCast(hostDocument.Controls.Item(0), Editor)

                ' Go to line
                If documentEditor.SyntaxEditor.Caret.DocumentPosition.Line <> line Then

                    documentEditor.SetLine(line)

                End If

            End If

        End Sub

#End Region

    End Class

#End Region

End Namespace
