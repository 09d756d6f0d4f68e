' The form lists the new-item templates supplied by enabled plug-ins, proposes a numbered file
' name for the chosen template, and writes that template's code to disk as a new file. The
' constructor calls InitialiseForm, which sets the caption, builds the image lists and then fills
' the list view. The image lists must exist first, because SetTemplateItems asks the image manager
' for an index for each file extension. Selecting an item fills the description and name boxes.
' Add resolves a path in the project folder or the temporary files folder and stops if that file
' exists; otherwise CreateFileFromTemplate writes and registers the file, which is then added to
' the project or opened in a tab.
Imports TD.SandDock
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Interfaces
Imports System.Diagnostics.CodeAnalysis
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace Gui.Forms
    Public Class NewItem

#Region " Member Variables "

        ''' <summary>
        ''' Holds the 16 by 16 images for the list view's small-icon view.
        ''' </summary>
        Private _smallImageList As ImageList
        ''' <summary>
        ''' Holds the 32 by 32 images for the list view's large-icon view.
        ''' </summary>
        Private _largeImageList As ImageList
        ''' <summary>
        ''' Receives an extension key with a small and a large image in each Add call here, and
        ''' returns an image index for an extension in SetTemplateItems.
        ''' </summary>
        Private _imageManager As ImageListManager

#End Region

#Region " Constructors "

        Public Sub New()

            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            InitialiseForm()
        End Sub

#End Region

#Region " Select Project Form Methods "

#Region " Private Methods "

        Private Sub InitialiseForm()

            ' Can return Nothing, so the caption names the project only when a solution is open
            ' and a project node is found.
            Dim currentProject As Project = DockableWindows.SolutionExplorer.GetProjectFromNode()
            Dim projectFont As Font = Framework.Functions.GetSystemFont(False)

            Font = projectFont
            Text = "New Item"
            If Manager.Solution.IsOpen And (Not currentProject Is Nothing) Then
                Text = String.Format(CultureInfo.CurrentCulture, "Add New Item - {0}", currentProject.Properties.Name)
            End If

            InitialiseImageList()
            BuildItemList()

        End Sub

        Private Sub InitialiseImageList()

            _smallImageList = New ImageList()
            _smallImageList.ColorDepth = ColorDepth.Depth32Bit
            _smallImageList.ImageSize = New Size(16, 16)

            _largeImageList = New ImageList()
            _largeImageList.ColorDepth = ColorDepth.Depth32Bit
            _largeImageList.ImageSize = New Size(32, 32)

            _imageManager = New ImageListManager(_smallImageList, _largeImageList)
            lvwTemplates.SmallImageList = _smallImageList
            lvwTemplates.LargeImageList = _largeImageList

            ' Registers built-in icons keyed by extension, so that later lookups by a template's
            ' file extension can resolve to an image index.
            _imageManager.Add(".BB", My.Resources.Images.BlitzBasic, My.Resources.Images32.BlitzBasic)
            _imageManager.Add(".BMX", My.Resources.Images.BlitzMax, My.Resources.Images32.BlitzMax)
            _imageManager.Add(".LUA", My.Resources.Images.Lua, My.Resources.Images32.Lua)

        End Sub
        Private Sub lvwTemplates_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwTemplates.SelectedIndexChanged

            For Each listItem As ItemListViewItem In lvwTemplates.Items
                If listItem.Selected Then
                    ' The counter goes in front of every dot in ItemName, so "Module.bb" becomes
                    ' "Module1.bb". Because Replace changes each dot, "a.b.bb" becomes "a1.b1.bb".
                    Dim enumerator As Integer = 1

                    ' Only the Professional environment with an open solution checks the project
                    ' folder. For example, if Module1.bb and Module2.bb exist, the proposal is
                    ' Module3.bb; in every other case the counter stays at 1.
                    Select Case Framework.Licence.EnvironmentType
                        Case Licence.EnvironmentTypes.Professional
                            If Manager.Solution.IsOpen Then
                                Dim projectPath As String = DockableWindows.SolutionExplorer.GetProjectPathFromNode()
                                If Not projectPath Is Nothing Then
                                    Do While IO.File.Exists(Path.Combine(projectPath, listItem.ItemName.Replace(".", String.Format(CultureInfo.CurrentCulture, "{0}.", New Object() {enumerator}))))
                                        enumerator += 1
                                    Loop
                                End If
                            End If
                    End Select

                    txtDescription.Text = listItem.Description
                    txtName.Text = listItem.ItemName.Replace(".", String.Format(CultureInfo.CurrentCulture, "{0}.", New Object() {enumerator}))

                    ' Only the first selected item is used.
                    Exit For
                End If
            Next

        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
            Me.Close()
        End Sub
        Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click

            For Each listItem As ItemListViewItem In lvwTemplates.Items
                If listItem.Selected Then

                    Dim errorMessage As String = Nothing
                    Dim actualPath As String = Nothing

                    If Manager.Solution.IsOpen Then
                        ' With a solution open, the new file goes into the folder of the project
                        ' selected in the solution explorer.
                        actualPath = Path.Combine(DockableWindows.SolutionExplorer.GetProjectPathFromNode(), txtName.Text.Trim())
                    Else
                        ' Without a solution, a stale file of the same name in the temporary
                        ' folder is deleted unless a tab still has it open. A failed delete is
                        ' ignored, so the exists check below then reports the clash.
                        actualPath = Path.Combine(FilesAndFolders.TempFilesFolder, txtName.Text.Trim())
                        If IO.File.Exists(actualPath) Then
                            If TabbedDocuments.Exists(actualPath) = False Then
                                Try
                                    IO.File.Delete(actualPath)
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    End If

                    ' A typed name with no extension takes the template's extension, so "Test"
                    ' with ItemName "Module.bb" becomes "Test.bb".
                    If Path.GetExtension(actualPath).Equals("") Then actualPath += Path.GetExtension(listItem.ItemName)
                    If IO.File.Exists(actualPath) Then

                        errorMessage = String.Format(CultureInfo.CurrentCulture, "A file with the name '{0}' already exists.  Please give a unique name to the item you are adding, or delete the existing item first.", New Object() {txtName.Text.Trim()})

                        ' If Manager.Files tracks this path and the file is open, the warning uses
                        ' the more specific wording and the file's own Name.
                        Dim existingFile As Collections.File = Manager.Files(actualPath)
                        If Not existingFile Is Nothing Then
                            If existingFile.Open Then
                                errorMessage = String.Format(CultureInfo.CurrentCulture, "A file with the name '{0}' already exists and is open in the editor.  Please give a unique name to the item you are adding, or delete the existing item first.", New Object() {existingFile.Name})
                            End If
                        End If
                    End If

                    If Not errorMessage Is Nothing Then
                        MessageBox.Show(errorMessage, "Add New Item", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Return
                    End If


                    ' CreateFileFromTemplate shows its own error and returns Nothing on failure,
                    ' so the form stays open for another try.
                    Dim newFile As Collections.File = CreateFileFromTemplate(listItem.Template, actualPath)
                    If newFile Is Nothing Then
                        Return
                    Else
                        If Manager.Solution.IsOpen Then
                            ' The project case adds the file as a node, while the solution-less
                            ' case opens it straight into a tab.
                            DockableWindows.SolutionExplorer.AddExistingItemAsFileNode(actualPath)
                        Else
                            TabbedDocuments.Open(newFile, False)
                        End If

                        ' The dialog closes before the new document is activated and the toolbars
                        ' are refreshed.
                        Me.Close()
                        TabbedDocuments.Activate(newFile)
                        ToolBars.Refresh()
                    End If
                    Exit For
                End If
            Next

        End Sub
        ''' <summary>
        ''' The buttons behave as a radio group: each one is unpushed, then only the clicked one is
        ''' pushed. A tag other than "Large" or "Small" leaves the view unchanged but still pushes
        ''' the button.
        ''' </summary>
        Private Sub barIcon_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles barIcon.ButtonClick

            Select Case e.Button.Tag.ToString()
                Case "Large"
                    lvwTemplates.View = View.LargeIcon

                Case "Small"
                    lvwTemplates.View = View.SmallIcon
            End Select

            For Each innerButton As ToolBarButton In barIcon.Buttons
                innerButton.Pushed = False
            Next

            e.Button.Pushed = True
        End Sub

#End Region

#Region " Helper methods "

        Private Sub BuildItemList()

            lvwTemplates.BeginUpdate()
            lvwTemplates.Items.Clear()
            ' Group 0 must already exist on the list view, since every titled item is placed in
            ' it.
            lvwTemplates.Groups(0).Items.Clear()

            lvwTemplates.Groups(0).Header = "Project Studio installed templates"

            ' The priority loop is outermost, so all priority-1 templates come first, then
            ' priority 2, up to PriorityLevels. Within a level, items follow the plug-in
            ' collection order, and a plug-in whose priority lies outside 1 to PriorityLevels is
            ' never listed.
            For priorityValue As Integer = 1 To Framework.PlugIns.PriorityLevels
                For Each currentPlugIn As PlugIn In Framework.PlugIns.Collection
                    If currentPlugIn.Enabled Then
                        If currentPlugIn.Assembly.Priority = priorityValue Then

                            SetTemplateItems(currentPlugIn.Assembly.Templates.NewItems)
                        End If
                    End If
                Next
            Next

            If lvwTemplates.Items.Count > 0 Then
                ' The initial selection is found by a hit test at client point (40, 64). If no
                ' item lies there, nothing is selected and the name boxes stay empty.
                Dim position As Point = New Point(40, 64)
                Dim item As ListViewItem = lvwTemplates.GetItemAt(position.X, position.Y)
                If item Is Nothing = False Then
                    item.Selected = True
                End If
            End If

            lvwTemplates.EndUpdate()

        End Sub
        ''' <summary>
        ''' Parses one plug-in's item XML and adds a list entry for each Item element under any
        ''' NewItems element.
        ''' </summary>
        Private Sub SetTemplateItems(ByVal templates As INewItems)

            Dim template As New XmlDocument
            ' With no resolver, external entities and DTDs referenced by the plug-in XML are not
            ' fetched.
            template.XmlResolver = Nothing
            If templates.Items Is Nothing Then
                Exit Sub
            Else
                template.LoadXml(templates.Items)
            End If

            ' XML without a NewItems element anywhere adds nothing.
            Dim selectNodes As XmlNodeList = template.SelectNodes("//NewItems")
            If selectNodes.Count = 0 Then
                Exit Sub
            End If

            selectNodes = template.SelectNodes("//NewItems/Item")
            If selectNodes.Count > 0 Then
                For Each node As XmlNode In selectNodes
                    ' Setup a new item to be added to the list.
                    Dim listItem As ItemListViewItem = Nothing
                    ' Child nodes are matched by upper-cased name, so tag case does not matter.
                    ' The ENABLED tag and unknown tags are read but have no effect.
                    Dim subNode As XmlNode = node.FirstChild
                    Do While subNode IsNot Nothing
                        ' The entry is created only once a child node is seen, so an empty Item
                        ' element adds nothing. An Item without TITLE is still added, but with no
                        ' text and no group.
                        If listItem Is Nothing Then listItem = New ItemListViewItem()
                        Select Case subNode.Name.ToUpperInvariant()
                            Case "TITLE"
                                listItem.Text = subNode.InnerText
                                listItem.Group = lvwTemplates.Groups(0)

                            Case "DESCRIPTION"
                                listItem.Description = subNode.InnerText

                            Case "FILENAME"
                                listItem.ItemName = subNode.InnerText
                                listItem.ImageIndex = _imageManager.Add(Path.GetExtension(listItem.ItemName))

                            Case "ICON"
                                listItem.IconName = subNode.InnerText

                            Case "TEMPLATE"
                                ' The TEMPLATE text is a key passed to templates.Template, and the
                                ' string it returns is later parsed by CreateFileFromTemplate.
                                listItem.Template = templates.Template(subNode.InnerText)

                            Case "ENABLED"

                        End Select
                        subNode = subNode.NextSibling
                    Loop

                    If Not listItem Is Nothing Then
                        lvwTemplates.Items.Add(listItem)
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Returns the registered file on success. On failure it removes what it wrote, shows an
        ''' error and returns Nothing.
        ''' </summary>
        <SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
        Private Shared Function CreateFileFromTemplate(ByVal template As String, ByVal filePath As String) As Collections.File

            Dim info As New XmlDocument()
            info.XmlResolver = Nothing
            Dim newFile As Collections.File = Nothing
            ' Both failure paths set this to False, which triggers the cleanup below. The message
            ' itself is shown whenever errorMessage is set.
            Dim showMessage As Boolean = True
            Dim errorMessage As String = Nothing

            Try

                Dim sourceCode As String = Nothing

                info.LoadXml(template)

                ' Template elements are searched anywhere in the document.
                Dim templateNodes As XmlNodeList = info.SelectNodes("//Template")
                If templateNodes.Count = 0 Then
                    showMessage = False
                    errorMessage = "Internal Error: Unable to read the template to create this item.  Click the Ok button to continue."

                    ' Leaves the Try with newFile still Nothing, so the cleanup and error message
                    ' below run.
                    Exit Try
                End If

                newFile = New Collections.File()
                newFile.FilePath = filePath
                If Manager.Solution.IsOpen Then
                    newFile.Project = DockableWindows.SolutionExplorer.GetProjectFromNode()
                End If

                ' When several Template elements are present, a later BUILDACTION overwrites an
                ' earlier one, and the last non-blank CODE wins.
                For index As Integer = 0 To templateNodes.Count - 1
                    Dim node As XmlNode = templateNodes.Item(index)
                    Dim subNode As XmlNode = node.FirstChild

                    Do While subNode IsNot Nothing
                        Select Case subNode.Name.ToUpperInvariant()
                            Case "BUILDACTION"
                                newFile.SetBuildAction = subNode.InnerText

                            Case "CODE"
                                ' Whitespace-only code is ignored, which leaves an empty file.
                                If Not String.IsNullOrEmpty(subNode.InnerText.Trim()) Then
                                    sourceCode = subNode.InnerText
                                End If
                        End Select
                        subNode = subNode.NextSibling
                    Loop
                Next index

                ' Creates the target folder if it is missing, so the writer below can open the
                ' path.
                If Not Directory.Exists(newFile.Folder) Then
                    Directory.CreateDirectory(newFile.Folder)
                End If

                ' StreamWriter creates the file, or overwrites it if present.
                Using writer As New StreamWriter(newFile.FilePath)

                If sourceCode IsNot Nothing Then
                    writer.Write(sourceCode)
                End If

                writer.Flush()
                writer.Close()
                End Using

                ' The file is registered with Manager.Files only after the write has succeeded.
                Manager.Files.Add(newFile)
            Catch ex As Exception
                errorMessage = String.Format(CultureInfo.CurrentUICulture, "A system error has occurred creating a new item.  Click the Ok button to continue.", New Object(-1) {}) & Functions.CarriageReturn(2) & "Error: " & ex.Message
                showMessage = False
                newFile = Nothing
            End Try

            ' The folder is deleted without recursion, which fails on a non-empty folder, and that
            ' failure is swallowed. As a result only an empty folder is removed.
            If Not showMessage Then
                Try
                    If IO.File.Exists(filePath) Then
                        IO.File.Delete(filePath)
                    End If
                    If Directory.Exists(Path.GetDirectoryName(filePath)) Then
                        Directory.Delete(Path.GetDirectoryName(filePath), False)
                    End If
                Catch ex As Exception

                End Try
            End If

            ' Shown for both failure paths, before the function returns Nothing.
            If errorMessage IsNot Nothing Then
                MessageBox.Show(errorMessage, "Add New Item", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            End If

            Return newFile

        End Function

#End Region

#End Region
    End Class
End Namespace
