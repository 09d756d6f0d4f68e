' Lets the user pick a template and then either create a new solution or, when a solution is
' already open, add a project to it. On load, each enabled plug-in is visited in priority order,
' and its XML catalogue of new-project templates becomes section and component nodes in the
' project-type tree. Selecting a tree node fills the template list from that component's XML.
' Selecting a template sets the form layout, the default names and the location list, and every
' name or location edit re-runs path validation to decide whether OK is enabled. OK validates once
' more, builds the solution or project from the template XML, writes its files to disk, saves the
' solution and opens it through Manager, and removes folders it created if that fails. Auto-save
' is stopped while the dialog is open and started again when it closes.
Option Strict On
Option Explicit On
Option Infer Off

Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Interfaces

Namespace Gui.Forms
Public Class NewProject

#Region "Nested Types"

    ''' <summary>
    ''' These values match the ImageIndex values that BuildTemplateItem assigns from a template's
    ''' ICON element: 0 for solution, 1 for project, 2 for console and 3 for empty.
    ''' </summary>
    Private Enum ImageItems
        Solution = 0
        Project = 1
        Console = 2
        EmptyProject = 3
    End Enum

    ''' <summary>
    ''' The layout chosen from the selected template. Project is a standalone project in a new
    ''' solution, ProjectAdd is a project added to the open solution, and Solution is a solution
    ''' template. The layout sets the form height, which location and solution controls appear, and
    ''' which folder checks OK runs. The numeric order matters because SetFormOptions shows the
    ''' location controls for any value above zero.
    ''' </summary>
    Private Enum FormSizes
        Project = 0
        ProjectAdd = 1
        Solution = 2
    End Enum

    ''' <summary>
    ''' Set once in InitialiseForm from whether a solution is open. It decides whether paths are
    ''' built from the text boxes or taken from the open solution, and it hides catalogue sections
    ''' marked FormType NewSolution.
    ''' </summary>
    Private Enum FormTypes
        NewSolution = 0
        AddProject = 1
    End Enum

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Stays Project until a template is selected; only lvwTemplates_SelectedIndexChanged changes
    ''' it afterwards.
    ''' </summary>
    Private _formSize As FormSizes = FormSizes.Project
    Private _formType As FormTypes = FormTypes.NewSolution
    ''' <summary>
    ''' True while BuildTemplateItems clears and refills the list, so the selection handler ignores
    ''' the events raised by that rebuild. It is cleared before item 0 is selected, so the handler
    ''' does process that selection.
    ''' </summary>
    Private _buildingTemplateItems As Boolean

    ''' <summary>
    ''' While True, edits to the project name are copied into the solution name. It is cleared once
    ''' the user types a different solution name with the directory box checked, and each template
    ''' selection resets it.
    ''' </summary>
    Private _autoUpdateSolutionName As Boolean = True
    ''' <summary>
    ''' The solution name restored when the create-solution-directory box is checked again, because
    ''' unchecking the box overwrites the solution name box with the project name.
    ''' </summary>
    Private _storedSolutionName As String

    Private _isCreatingItem As Boolean = False

#End Region

#Region "Constructor"

    ''' <summary>
    ''' InitialiseForm sets Font and Text on the controls created by InitializeComponent, so it has
    ''' to run after that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Me.InitialiseForm()

    End Sub

#End Region

#Region "Initialisation Routines"

    ''' <summary>
    ''' The title and _formType both depend on whether a solution is open when the form is built.
    ''' Nothing re-evaluates them later, so each dialog instance stays tied to that state.
    ''' </summary>
    Private Sub InitialiseForm()
        Me.Font = Functions.GetSystemFont(False)


        Me.Text = "New Solution"
        If Manager.Solution.IsOpen Then
            ' For example, with an open solution named Demo the title becomes "Add New Project -
            ' Demo".
            Me.Text = String.Format(Globalization.CultureInfo.CurrentCulture, "Add New Project - {0}", _
                Manager.Solution.Properties.Name)
        End If

        If Manager.Solution.IsOpen Then
            _formType = FormTypes.AddProject
        End If

    End Sub

    ''' <summary>
    ''' Sizes the form for the default Project layout before the tree is filled. It then stops
    ''' auto-save, and FormClosed starts it again, so every way of closing the dialog, Cancel
    ''' included, restarts it.
    ''' </summary>
    Private Sub NewProject_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        SetFormSize()

        BuildProjectTypeTree()

        AutoSave.Stop()

    End Sub

    Private Sub NewProject_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        AutoSave.Start()

    End Sub

    ''' <summary>
    ''' The height ends just below the last input row the current layout shows, plus the OK button's
    ''' height and a fixed margin. Project ends at the name box, ProjectAdd at the location box and
    ''' Solution at the solution name box. The width is kept.
    ''' </summary>
    Private Sub SetFormSize()
        Dim l_Height As Integer

        Select Case Me._formSize
            Case FormSizes.Project
                l_Height = Me.txtName.Top + Me.txtName.Height + Me.btnOk.Height + 52
            Case FormSizes.ProjectAdd
                l_Height = Me.cboLocation.Top + Me.cboLocation.Height + Me.btnOk.Height + 52
            Case FormSizes.Solution
                l_Height = Me.txtSolutionName.Top + Me.txtSolutionName.Height + Me.btnOk.Height + 52
        End Select
        Me.Size = New Drawing.Size(Me.Width, l_Height)

    End Sub

    ''' <summary>
    ''' Called after every template selection and after every list rebuild. The controls are enabled
    ''' only when the template list has at least one item, and their visibility comes from
    ''' _formSize. setSolutionName comes from the selected template's SetSolutionName, and it must
    ''' also be True before the solution name box can be edited.
    ''' </summary>
    Private Sub SetFormOptions(Optional ByVal setSolutionName As Boolean = False)

        SetFormSize()

        Me.btnOk.Enabled = Me.lvwTemplates.Items.Count > 0

        Me.lblProjectName.Enabled = btnOk.Enabled
        Me.txtName.Enabled = Me.btnOk.Enabled

        ' Relies on the enum order: the location controls appear for ProjectAdd (1) and Solution
        ' (2), but not for Project (0).
        Me.lblLocation.Visible = (Me._formSize > 0)
        Me.lblLocation.Enabled = Me.btnOk.Enabled
        Me.cboLocation.Visible = Me.lblLocation.Visible
        Me.cboLocation.Enabled = Me.lblLocation.Enabled
        Me.btnBrowse.Visible = Me.lblLocation.Visible
        Me.btnBrowse.Enabled = Me.lblLocation.Enabled

        Me.lblSolutionName.Visible = Me._formSize = FormSizes.Solution
        ' The solution name controls are shown only in the Solution layout. They are enabled only
        ' when OK is enabled and the template allows a solution name.
        Me.lblSolutionName.Enabled = Me.lblSolutionName.Visible And Me.btnOk.Enabled And setSolutionName
        Me.txtSolutionName.Visible = Me.lblSolutionName.Visible
        Me.txtSolutionName.Enabled = Me.lblSolutionName.Enabled
        Me.chkCreateSolutionDirectory.Visible = Me.lblSolutionName.Visible
        Me.chkCreateSolutionDirectory.Enabled = Me.lblSolutionName.Enabled

        'location list

        Me.cboLocation.Items.Clear()
        ' The location list is rebuilt from scratch. Project offers only the temporary
        ' applications folder. ProjectAdd starts with the open solution's folder and Solution with
        ' the configured project folder, and both then append recent locations. The first entry is
        ' selected so the location box is filled whenever the list has items.
        Select Case Me._formSize
            Case FormSizes.Project
                ' The location controls are hidden in this layout, so this entry is the location
                ' used and the user cannot change it.
                Me.cboLocation.Items.Add(FilesAndFolders.TempApplicationsFolder)
            Case FormSizes.ProjectAdd
                Me.cboLocation.Items.Add(Functions.UnQualifyPath(Manager.Solution.Properties.Folder))
                If Framework.Environment.RecentProjectsLocationList.Count > 0 Then
                    For Each l_location As Object In Framework.Environment.RecentProjectsLocationList
                        ' Contains compares the items as objects, so two strings that differ only
                        ' in case or in a trailing separator are both listed.
                        If Not Me.cboLocation.Items.Contains(l_location) Then
                            Me.cboLocation.Items.Add(l_location)
                        End If
                    Next
                End If
            Case FormSizes.Solution
                Me.cboLocation.Items.Add(Settings.ProjectLocationFolder)
                If Framework.Environment.RecentProjectsLocationList.Count > 0 Then
                    For Each l_location As Object In Framework.Environment.RecentProjectsLocationList
                        If Not Me.cboLocation.Items.Contains(l_location) Then
                            Me.cboLocation.Items.Add(l_location)
                        End If
                    Next
                End If
        End Select
        If Me.cboLocation.Items.Count > 0 Then
            Me.cboLocation.SelectedIndex = 0
        End If

    End Sub

#End Region

#Region "Event Handlers (Form)"

    ''' <summary>
    ''' The browser opens at the configured project folder, or at the typed location if that folder
    ''' exists. Only a dialog closed with OK copies the chosen folder back into the location box.
    ''' </summary>
    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        With Me.FolderBrowseDialog
            .Description = "Project Location"
            .ShowNewFolderButton = True
            .SelectedPath = Settings.ProjectLocationFolder

            If IO.Directory.Exists(Me.cboLocation.Text) Then
                .SelectedPath = Functions.QualifyPath(Me.cboLocation.Text)
            End If

            If (.ShowDialog = Windows.Forms.DialogResult.OK) Then
                Me.cboLocation.Text = .SelectedPath
            End If
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Acts on the first selected template only (see Exit For). The checks run in order, and the
    ''' first one that fails shows its message, re-enables the buttons and leaves the dialog open.
    ''' With no template selected, the loop does nothing and the form closes.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        Dim l_Project As ProjectListViewItem
        For Each l_Project In Me.lvwTemplates.Items
            If l_Project.Selected Then
                Dim l_Warning As String = Nothing
                Dim l_Solution As Solution
                Dim l_Files As FileCollection

                ' The paths are built from the raw names here, while the text-change handlers
                ' check names with illegal characters stripped. A name can therefore enable OK and
                ' still be rejected at this point.
                Dim l_solutionPath As String = Me.GetSolutionPath()
                Dim l_projectPath As String = Me.GetProjectPath()
                Dim l_nameProblem As Boolean = False

                ' Calls IsPathsValid with stripping off, so the raw text of both names and the
                ' location is what gets checked.
                If Not IsPathsValid() Then
                    l_Warning = "Project and solution names cannot:" + Functions.CarriageReturn(1)
                    l_Warning += "- contain any of the following illegal characters: " + Functions.IllegalFileNameCharsList() + Functions.CarriageReturn(2)
                    l_Warning += "Please enter a valid name."

                    'first we test validate file names (template type specific)
                ElseIf l_Project.Template Is Nothing Then
                    ' For example, a template whose type is Project and whose TEMPLATE element
                    ' could not be resolved gives "The selected project does not have an
                    ' associated template."
                    l_Warning = String.Format(Globalization.CultureInfo.CurrentCulture, "The selected {0} does not have an associated template.", l_Project.Type.ToLower(Globalization.CultureInfo.CurrentCulture))

                ElseIf Functions.ContainsIllegalCharacters(Me.txtSolutionName.Text) Or Functions.ContainsIllegalCharacters(Me.txtName.Text) Then
                    l_Warning = "Project or solution names cannot contain any of the following illegal characters:" + Functions.CarriageReturn(2) + Functions.IllegalCharsList()

                ElseIf (_formSize = FormSizes.Solution AndAlso _
                    (Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_solutionPath), ".pssln") Or _
                        Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_solutionPath), ".psproj") Or _
                        Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_projectPath), ".pssln") Or _
                        Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_projectPath), ".psproj"))) Then

                    ' For a Solution template, creation is refused if the solution's folder or the
                    ' project's folder already holds a .pssln or .psproj file; the message names
                    ' only the solution folder. ProjectAdd checks only the project folder (below).
                    ' The Project layout skips both checks because its folder is deleted and
                    ' recreated further down.
                    l_Warning = String.Format(Globalization.CultureInfo.CurrentCulture, _
                        "The project cannot be saved because another project or solution already exists in folder '{0}'.  " + _
                        "Please choose another name or another location.", IO.Path.GetDirectoryName(l_solutionPath))
                ElseIf (_formSize = FormSizes.ProjectAdd AndAlso _
                    (Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_projectPath), ".pssln") Or _
                        Functions.FolderContainsFileType(IO.Path.GetDirectoryName(l_projectPath), ".psproj"))) Then

                    l_Warning = String.Format(Globalization.CultureInfo.CurrentCulture, _
                        "The project cannot be created because another project already exists in the folder '{0}'.  " + _
                        "Please choose another name or another location.", IO.Path.GetDirectoryName(l_projectPath))

                End If

                If Not l_Warning Is Nothing Then
                    MessageBox.Show(l_Warning, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.btnOk.Enabled = True
                    Me.btnCancel.Enabled = True
                    Exit Sub
                End If

                ' The save prompt appears only when files are open without a solution. If the user
                ' cancels it, the method exits with the buttons unchanged and the dialog still
                ' open.
                If Manager.Files.Count > 0 Then
                    If Not Manager.Solution.IsOpen Then
                        If Not Manager.SavePrompt(TabbedDocuments.DocumentFileTypes.All) Then
                            Exit Sub
                        End If
                        TabbedDocuments.CloseAllWithoutPrompt()
                    End If
                End If

                'ok start creating
                'disable the ok and cancel buttons
                Me.btnOk.Enabled = False
                ' Both buttons are disabled so creation cannot be started twice. Each failure path
                ' below re-enables them.
                Me.btnCancel.Enabled = False

                'tidy up if project
                Select Case _formSize
                    Case FormSizes.Project
                        ' In the Project layout, the whole solution directory under the only
                        ' offered location is deleted recursively first. A reused name therefore
                        ' starts from an empty folder, and whatever was in it is lost without a
                        ' prompt.
                        If IO.Directory.Exists(IO.Path.GetDirectoryName(l_solutionPath)) Then
                            'delete the project and recreate
                            IO.Directory.Delete(IO.Path.GetDirectoryName(l_solutionPath), True)
                        End If
                End Select

                Select Case _formSize
                    Case FormSizes.Project, FormSizes.Solution
                        ' Builds a fresh solution and file collection. SolutionPath is set before
                        ' the call because CreateSolutionFromTemplate creates
                        ' solution.Properties.Folder, and removes it again on failure.
                        l_Solution = New Solution
                        l_Files = New FileCollection

                        l_Solution.Properties.SolutionPath = l_solutionPath

                        If Not Me.CreateSolutionFromTemplate(l_Solution, l_Files, l_Project.Template, l_projectPath) Then
                            Me.btnOk.Enabled = True
                            Me.btnCancel.Enabled = True
                            Exit Sub
                        End If
                        ' A template with AUTOCREATE set to True marks the solution as created
                        ' before Manager opens it.
                        If l_Project.AutoCreate Then
                            l_Solution.Created = True
                        End If
                        Manager.OpenSolution(l_Solution, l_Files)

                    Case FormSizes.ProjectAdd
                        ' ProjectAdd works directly on Manager's live solution and file
                        ' collection, so the new project and its files are added in place. On
                        ' success the project is looked up in Projects by its path and opened.
                        l_Solution = Manager.Solution
                        l_Files = Manager.Files
                        If Not Me.AddProjectFromTemplate(l_Solution, l_Files, l_Project.Template, l_projectPath) Then
                            Me.btnOk.Enabled = True
                            Me.btnCancel.Enabled = True
                            Exit Sub
                        End If
                        Manager.OpenProject(Manager.Solution.Projects(l_projectPath))
                End Select
                Exit For
            End If
        Next

        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()

    End Sub

#End Region

#Region "Event Handlers (ToolBar)"

    ''' <summary>
    ''' The Tag picks the list view mode, "Large" or "Small". The buttons then act like radio
    ''' buttons: all of them are released and the clicked one is pushed, even when its tag matches
    ''' neither mode.
    ''' </summary>
    Private Sub barIcon_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles barIcon.ButtonClick
        Dim l_Button As Windows.Forms.ToolBarButton

        Select Case e.Button.Tag.ToString()
            Case "Large"
                Me.lvwTemplates.View = View.LargeIcon
            Case "Small"
                Me.lvwTemplates.View = View.SmallIcon
        End Select

        For Each l_Button In Me.barIcon.Buttons
            l_Button.Pushed = False
        Next

        e.Button.Pushed = True
    End Sub

#End Region

#Region "Event Handlers (ProjectType Treeview)"

    Private Sub tvwProjectType_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwProjectType.AfterSelect
        ' Every node added to the tree is a ProjectTreeNode, so this cast holds.
        BuildTemplateItems(CType(e.Node, ProjectTreeNode))

    End Sub

#End Region

#Region "Methods (ProjectType Treeview)"

    ''' <summary>
    ''' Enabled plug-ins are visited once for each priority level from 1 to PriorityLevels, so
    ''' sections from lower priority numbers are added first. A plug-in whose priority lies outside
    ''' that range is never shown. Top-level sections with the same name from different plug-ins
    ''' merge into one node.
    ''' </summary>
    Private Sub BuildProjectTypeTree()
        Me.tvwProjectType.BeginUpdate()

        Me.tvwProjectType.Nodes.Clear()

        Dim l_Priority As Integer

        For l_Priority = 1 To PlugIns.PriorityLevels
            For Each l_plugin As PlugIn In PlugIns.Collection
                If l_plugin.Enabled AndAlso l_plugin.Assembly.Priority = l_Priority Then
                    Me.AddProjectTypeItems(l_plugin.Assembly.Templates.NewProjects)
                End If
            Next
        Next

        Me.tvwProjectType.EndUpdate()
        ' Processes pending window messages before Load returns, which can run other event
        ' handlers.
        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Parses the plug-in's Items XML and does nothing unless a NewProjects element exists. Each
    ''' Section child of NewProjects becomes a root node, merged by name (ignoring case) with any
    ''' existing root. The section name is read from the first attribute by position, so attribute
    ''' order in the XML matters.
    ''' </summary>
    Private Sub AddProjectTypeItems(ByVal templates As INewProjects)
        Dim l_XMLDoc As New Xml.XmlDocument
        Dim l_Categories As Xml.XmlNodeList

        If Not templates Is Nothing AndAlso Not templates.Items Is Nothing Then

            l_XMLDoc.LoadXml(templates.Items)

            l_Categories = l_XMLDoc.SelectNodes("//NewProjects")

            If l_Categories.Count = 0 Then
                Exit Sub
            End If

            l_Categories = l_XMLDoc.SelectNodes("//NewProjects/Section")

            If l_Categories.Count > 0 Then

                Dim l_xn As Xml.XmlNode
                For Each l_xn In l_Categories
                    Dim l_View As Boolean = True
                    ' A second attribute named FormType with the value NewSolution hides the
                    ' section while adding a project. Any other value, or no such attribute, shows
                    ' it. For example, Section Name="Web" FormType="NewSolution" is skipped when a
                    ' solution is open.
                    If l_xn.Attributes.Count > 1 Then
                        If l_xn.Attributes.Item(1).Name = "FormType" Then
                            Select Case l_xn.Attributes.Item(1).Value
                                Case "NewSolution"
                                    l_View = (_formType = FormTypes.NewSolution)
                                Case Else
                            End Select
                        End If
                    End If
                    If l_View Then
                        Dim l_sectionName As String = l_xn.Attributes.Item(0).Value
                        Dim l_sectionNode As ProjectTreeNode = Me.ProjectItemExists(l_sectionName)
                        If l_sectionNode Is Nothing Then
                            l_sectionNode = New ProjectTreeNode
                            l_sectionNode.Text = l_sectionName
                            l_sectionNode.NodeType = ProjectTreeNode.NodeTypes.Section
                            Me.tvwProjectType.Nodes.Add(l_sectionNode)
                        End If
                        Me.AddProjectTypeItems(l_xn, l_sectionNode, templates)
                    End If
                Next

            End If

            ' Runs once per plug-in that has sections, and expands the whole tree each time, not
            ' just the new nodes.
            tvwProjectType.ExpandAll()

        End If

    End Sub

    ''' <summary>
    ''' Walks the child nodes of a catalogue section. A nested Section is merged by name into the
    ''' parent's children and then walked in turn. An Item always becomes a new Component node,
    ''' never merged, and carries the plug-in's INewProjects so its templates resolve against the
    ''' plug-in that supplied them. Text nodes and other elements match neither name and are
    ''' skipped.
    ''' </summary>
    Private Sub AddProjectTypeItems(ByVal xn As Xml.XmlNode, _
        ByVal sectionNode As ProjectTreeNode, ByVal templates As INewProjects)

        Dim l_xn As Xml.XmlNode
        Dim l_NodeText As String
        Dim l_xcn As Xml.XmlNode
        Dim l_ProjectItem As ProjectTreeNode
        For Each l_xn In xn
            If l_xn.Name.Equals("Section", StringComparison.CurrentCultureIgnoreCase) Then
                l_NodeText = l_xn.Attributes.Item(0).Value
                l_ProjectItem = Me.ProjectItemExists(sectionNode, l_NodeText)
                If l_ProjectItem Is Nothing Then
                    l_ProjectItem = New ProjectTreeNode
                    l_ProjectItem.Text = l_NodeText
                    l_ProjectItem.NodeType = ProjectTreeNode.NodeTypes.Section
                    sectionNode.Nodes.Add(l_ProjectItem)
                End If
                Me.AddProjectTypeItems(l_xn, l_ProjectItem, templates)
            End If

            If l_xn.Name.Equals("Item", StringComparison.CurrentCultureIgnoreCase) Then
                l_ProjectItem = New ProjectTreeNode
                l_ProjectItem.NodeType = ProjectTreeNode.NodeTypes.Component
                l_ProjectItem.Templates = templates
                l_xcn = l_xn.FirstChild
                While Not l_xcn Is Nothing
                    ' NAME gives the node text, and COMPONENT is resolved to the component's
                    ' template XML through the owning plug-in. An item with no NAME gets a node
                    ' with empty text.
                    Select Case l_xcn.Name.ToUpper(Globalization.CultureInfo.CurrentCulture)
                        Case "NAME"
                            l_ProjectItem.Text = l_xcn.InnerText
                        Case "COMPONENT"
                            l_ProjectItem.Component = templates.Component(l_xcn.InnerText)

                    End Select
                    l_xcn = l_xcn.NextSibling
                End While
                sectionNode.Nodes.Add(l_ProjectItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first root node whose text matches, ignoring case, or Nothing. The For Each cast
    ''' assumes every root is a ProjectTreeNode, which holds because no other type is ever added.
    ''' </summary>
    Private Function ProjectItemExists(ByVal nodeName As String) As ProjectTreeNode
        Dim l_Node As ProjectTreeNode

        For Each l_Node In Me.tvwProjectType.Nodes
            If l_Node.Text.Equals(nodeName, StringComparison.CurrentCultureIgnoreCase) Then
                Return l_Node
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Same search, limited to one section's direct children. A Nothing section returns Nothing, so
    ''' a new node is created.
    ''' </summary>
    Private Function ProjectItemExists(ByVal sectionNode As ProjectTreeNode, _
        ByVal nodeName As String) As ProjectTreeNode

        Dim l_Node As ProjectTreeNode

        If Not sectionNode Is Nothing Then

            For Each l_Node In sectionNode.Nodes
                If l_Node.Text.Equals(nodeName, StringComparison.CurrentCultureIgnoreCase) Then
                    Return l_Node
                End If
            Next

        End If

        Return Nothing

    End Function

#End Region

#Region "Event Handlers (ProjectTemplate Treeview)"

    ''' <summary>
    ''' Ignored while the list is being rebuilt. For the selected template, the name becomes
    ''' ProjectName with "1" appended (for example ConsoleApp gives ConsoleApp1), and the solution
    ''' name and stored name take the same value. A type other than Project or Solution leaves
    ''' _formSize as the previous selection set it. If nothing is selected, setSolutionName stays
    ''' False, so SetFormOptions disables the solution name box.
    ''' </summary>
    Private Sub lvwTemplates_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwTemplates.SelectedIndexChanged
        Dim l_setSolutionName As Boolean = False

        If Me._buildingTemplateItems Then Exit Sub

        Dim l_Project As ProjectListViewItem
        For Each l_Project In Me.lvwTemplates.Items
            If l_Project.Selected Then

                Me.txtDescription.Text = " " & l_Project.Description
                ' Setting the text raises txtName_TextChanged, which uses the auto-update flag
                ' left by the previous selection. The explicit assignments after it give the same
                ' result either way.
                Me.txtName.Text = l_Project.ProjectName & "1"
                Me.txtSolutionName.Text = Me.txtName.Text
                Me._storedSolutionName = Me.txtName.Text
                Select Case l_Project.Type.ToUpper(Globalization.CultureInfo.InvariantCulture)
                    Case "PROJECT"
                        Me._formSize = FormSizes.Project
                        If Me._formType = FormTypes.AddProject Then
                            Me._formSize = FormSizes.ProjectAdd
                        End If
                    Case "SOLUTION"
                        Me._formSize = FormSizes.Solution
                End Select

                Select Case Me._formSize
                    Case FormSizes.Project
                        'solutions only store projects no files
                        Me._autoUpdateSolutionName = False
                        ' Changing Checked raises chkCreateSolutionDirectory_CheckedChanged, which
                        ' keeps the solution name synced to the project name for as long as the
                        ' box stays unchecked.
                        Me.chkCreateSolutionDirectory.Checked = False
                    Case FormSizes.ProjectAdd, FormSizes.Solution
                        Me._autoUpdateSolutionName = True
                        Me.chkCreateSolutionDirectory.Checked = True
                End Select
                l_setSolutionName = l_Project.SetSolutionName
            End If
        Next
        SetFormOptions(l_setSolutionName)
    End Sub

    ''' <summary>
    ''' Clears the list and its first group, which must already exist in the designer. A Component
    ''' node shows all of its templates. A Section node shows only templates marked ShowInParent
    ''' from its direct Component children, and nested sections are not searched. SetFormOptions
    ''' runs at the end even when the list is empty, which disables OK and the name fields.
    ''' </summary>
    Private Sub BuildTemplateItems(ByVal sectionNode As ProjectTreeNode)
        Dim l_Node As ProjectTreeNode
        With Me.lvwTemplates
            .BeginUpdate()
            Me._buildingTemplateItems = True
            .Items.Clear()
            .Groups.Item(0).Items.Clear()
            .Groups.Item(0).Header = "Project Studio installed templates"
        End With
        Select Case sectionNode.NodeType
            Case ProjectTreeNode.NodeTypes.Component
                Me.AddTemplateItems(sectionNode, False)
            Case ProjectTreeNode.NodeTypes.Section
                If sectionNode.Nodes.Count > 0 Then
                    For Each l_Node In sectionNode.Nodes
                        If l_Node.NodeType = ProjectTreeNode.NodeTypes.Component Then
                            Me.AddTemplateItems(l_Node, True)
                        End If
                    Next
                End If
        End Select
        Me._buildingTemplateItems = False

        If Me.lvwTemplates.Items.Count > 0 Then
            Me.lvwTemplates.Items.Item(0).Selected = True
        End If
        Me.lvwTemplates.EndUpdate()
        SetFormOptions(False)
    End Sub

    ''' <summary>
    ''' Needs a ComponentNewProjects element, and only its direct Item children become templates.
    ''' </summary>
    Private Sub AddTemplateItems(ByVal sectionNode As ProjectTreeNode, ByVal fromParentSection As Boolean)
        Dim l_XMLDoc As New Xml.XmlDocument
        Dim l_ComponentTemplates As Xml.XmlNodeList

        If sectionNode.Component Is Nothing Then Exit Sub

        l_XMLDoc.LoadXml(sectionNode.Component)

        l_ComponentTemplates = l_XMLDoc.SelectNodes("//ComponentNewProjects")

        If l_ComponentTemplates.Count = 0 Then
            Exit Sub
        End If

        l_ComponentTemplates = l_XMLDoc.SelectNodes("//ComponentNewProjects/Item")

        If l_ComponentTemplates.Count > 0 Then

            Dim l_xn As Xml.XmlNode
            Dim l_View As Boolean
            For Each l_xn In l_ComponentTemplates
                l_View = True
                If fromParentSection Then
                    ' Only the first attribute is examined, and the Nothing test covers items with
                    ' no attributes. For example, Item ShowInParent="True" appears under its
                    ' parent section, but Item Id="x" ShowInParent="True" does not, and neither
                    ' does the value "true".
                    l_View = ((Not l_xn.Attributes.Item(0) Is Nothing) AndAlso (l_xn.Attributes.Item(0).Name = "ShowInParent") AndAlso (l_xn.Attributes.Item(0).Value = "True"))
                End If
                If l_View Then BuildTemplateItem(l_xn, sectionNode)

            Next

        End If


    End Sub

    ''' <summary>
    ''' Builds one list item from the child elements of a template Item, matching element names
    ''' without regard to case. An Item with no child nodes adds nothing. TEMPLATE is resolved
    ''' through the plug-in's Templates stored on the tree node.
    ''' </summary>
    Private Sub BuildTemplateItem(ByVal xn As Xml.XmlNode, ByVal sectionNode As ProjectTreeNode)
        Dim l_xcn As Xml.XmlNode = xn.FirstChild
        Dim l_Project As ProjectListViewItem = Nothing

        Do Until l_xcn Is Nothing
            If l_Project Is Nothing Then l_Project = New ProjectListViewItem

            Select Case l_xcn.Name.ToUpper(Globalization.CultureInfo.InvariantCulture)
                Case "TITLE"
                    l_Project.Text = l_xcn.InnerText
                    ' TITLE sets the default image index 3, and ICON overrides it, so order
                    ' matters. If ICON comes before TITLE, the icon is replaced by 3. An unknown
                    ' icon name keeps whatever index was set before.
                    l_Project.ImageIndex = 3
                    ' Only a TITLE element puts the item into the installed-templates group, so an
                    ' item without one is left outside any group.
                    l_Project.Group = Me.lvwTemplates.Groups.Item(0)
                Case "DESCRIPTION"
                    l_Project.Description = l_xcn.InnerText
                Case "PROJECTNAME"
                    l_Project.ProjectName = l_xcn.InnerText
                Case "TEMPLATE"
                    l_Project.Template = sectionNode.Templates.Template(l_xcn.InnerText)
                Case "TYPE"
                    l_Project.Type = l_xcn.InnerText
                Case "ICON"
                    l_Project.IconName = l_xcn.InnerText
                    Select Case l_Project.IconName.ToUpper(Globalization.CultureInfo.InvariantCulture)
                        Case "SOLUTION"
                            l_Project.ImageIndex = 0
                        Case "PROJECT"
                            l_Project.ImageIndex = 1
                        Case "CONSOLE"
                            l_Project.ImageIndex = 2
                        Case "EMPTY"
                            l_Project.ImageIndex = 3
                    End Select
                Case "AUTOCREATE"
                    ' CBool accepts "True" or "False" in any case and numeric text. Other text
                    ' throws InvalidCastException, and nothing in this method catches it.
                    l_Project.AutoCreate = CBool(l_xcn.InnerText)
                Case "SETSOLUTIONNAME"
                    l_Project.SetSolutionName = CBool(l_xcn.InnerText)
            End Select

            l_xcn = l_xcn.NextSibling

        Loop

        If Not l_Project Is Nothing Then
            Me.lvwTemplates.Items.Add(l_Project)
        End If


    End Sub

#End Region

#Region "Event Handlers (Solution/Project Name Is Changed)"

    ''' <summary>
    ''' Two sync rules apply here. While auto-update is on, the project name is mirrored into the
    ''' solution name and the stored name. While the directory box is unchecked, the solution name
    ''' always equals the project name. Both assignments raise txtSolutionName_TextChanged, but
    ''' because the names then match, auto-update stays on.
    ''' </summary>
    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles txtName.TextChanged
        If Me._autoUpdateSolutionName Then
            Me.txtSolutionName.Text = Me.txtName.Text
            Me._storedSolutionName = Me.txtSolutionName.Text
        End If

        If Not Me.chkCreateSolutionDirectory.Checked Then
            Me.txtSolutionName.Text = Me.txtName.Text
        End If
        ' Validation strips illegal characters here, so typing one does not disable OK; the checks
        ' in btnOk_Click catch it.
        Me.btnOk.Enabled = IsPathsValid(True) AndAlso (Me.lvwTemplates.Items.Count > 0)

    End Sub

    Private Sub txtSolutionName_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles txtSolutionName.TextChanged
        ' Auto-update turns off once the user gives the solution a different name (ignoring case)
        ' while the box is checked. For example, project App1 and solution Suite stop the
        ' mirroring. Typing a matching name again does not turn it back on; only a new template
        ' selection does.
        If Me.chkCreateSolutionDirectory.Checked AndAlso _
            Not Me.txtSolutionName.Text.Equals(Me.txtName.Text, StringComparison.CurrentCultureIgnoreCase) Then
            Me._autoUpdateSolutionName = False
        End If

        Me.btnOk.Enabled = IsPathsValid(True) AndAlso (Me.lvwTemplates.Items.Count > 0)
    End Sub

    Private Sub cboProjectLocation_TextChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cboLocation.TextChanged
        Me.btnOk.Enabled = IsPathsValid(True) AndAlso (Me.lvwTemplates.Items.Count > 0)
    End Sub

    Private Sub cboProjectLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles cboLocation.SelectedIndexChanged
        Me.btnOk.Enabled = IsPathsValid(True) AndAlso (Me.lvwTemplates.Items.Count > 0)

    End Sub

    Private Sub chkCreateSolutionDirectory_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkCreateSolutionDirectory.CheckedChanged
        ' Saves a name the user chose before unchecking overwrites it. For example, with solution
        ' Suite and project App1, unchecking stores Suite and shows App1, and checking again
        ' brings Suite back. The assignments below raise txtSolutionName_TextChanged, which keeps
        ' auto-update off because Suite and App1 differ.
        If (Not Me.chkCreateSolutionDirectory.Checked) And (Not Me._autoUpdateSolutionName) Then
            Me._storedSolutionName = Me.txtSolutionName.Text
        End If

        Me.lblSolutionName.Enabled = Me.chkCreateSolutionDirectory.Checked
        Me.txtSolutionName.Enabled = Me.chkCreateSolutionDirectory.Checked

        If Me.chkCreateSolutionDirectory.Checked Then
            Me.txtSolutionName.Text = Me._storedSolutionName
        Else
            Me.txtSolutionName.Text = Me.txtName.Text
        End If
        Me.btnOk.Enabled = IsPathsValid(True) AndAlso (Me.lvwTemplates.Items.Count > 0)

    End Sub

#End Region

#Region "Methods (Add Project)"

    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Function IsPathsValid(Optional ByVal stripNames As Boolean = False) As Boolean
        Dim l_IsValid As Boolean = True
        Try
            l_IsValid = (Me.txtName.Text.Length > 0)
            If l_IsValid Then
                l_IsValid = (Not Me.txtName.Text.StartsWith("."))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtName.Text.StartsWith(IO.Path.DirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtName.Text.StartsWith(IO.Path.AltDirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtName.Text.Contains(IO.Path.DirectorySeparatorChar + IO.Path.DirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtName.Text.Contains(IO.Path.AltDirectorySeparatorChar + IO.Path.AltDirectorySeparatorChar))
            End If
            If l_IsValid Then
                ' Length above 2 rejects a bare "C:" and accepts "C:\".
                l_IsValid = ((Me.cboLocation.Text.Length > 2) And (Not Me.cboLocation.Text.EndsWith(IO.Path.DirectorySeparatorChar + IO.Path.DirectorySeparatorChar)))
            End If
            If l_IsValid Then
                l_IsValid = ((Me.cboLocation.Text.Length > 2) And (Not Me.cboLocation.Text.EndsWith(IO.Path.AltDirectorySeparatorChar + IO.Path.AltDirectorySeparatorChar)))
            End If
            If l_IsValid Then l_IsValid = Me.txtSolutionName.Text.Length > 0
            If l_IsValid Then
                l_IsValid = (Not Me.txtSolutionName.Text.StartsWith("."))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtSolutionName.Text.StartsWith(IO.Path.DirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtSolutionName.Text.StartsWith(IO.Path.AltDirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtSolutionName.Text.Contains(IO.Path.DirectorySeparatorChar + IO.Path.DirectorySeparatorChar))
            End If
            If l_IsValid Then
                l_IsValid = (Not Me.txtSolutionName.Text.Contains(IO.Path.AltDirectorySeparatorChar + IO.Path.AltDirectorySeparatorChar))
            End If
            If l_IsValid Then
                Dim l_PathName As String = Me.GetSolutionPath(stripNames)
                ' A rooted path with a volume separator at index 1 is rejected if index 3 is a
                ' separator, for example "C:\\Work". Other rooted paths pass. A path that is not
                ' rooted passes only if indexes 2 and 3 are both directory separators. In the
                ' add-project form this path is the open solution's own path.
                If IO.Path.IsPathRooted(l_PathName) Then
                    If l_PathName.Substring(1, 1) = IO.Path.VolumeSeparatorChar Then
                        l_IsValid = (Not l_PathName.Substring(3, 1) = IO.Path.DirectorySeparatorChar)
                    End If
                Else
                    If l_PathName.Substring(2, 1) = IO.Path.DirectorySeparatorChar Then
                        l_IsValid = l_PathName.Substring(3, 1) = IO.Path.DirectorySeparatorChar
                    Else
                        l_IsValid = False
                    End If
                End If
            End If
            If l_IsValid Then
                Dim l_PathName As String = Me.GetProjectPath(stripNames)
                If IO.Path.IsPathRooted(l_PathName) Then
                    If l_PathName.Substring(1, 1) = IO.Path.VolumeSeparatorChar Then
                        l_IsValid = (Not l_PathName.Substring(3, 1) = IO.Path.DirectorySeparatorChar)
                    End If
                Else
                    If l_PathName.Substring(2, 1) = IO.Path.DirectorySeparatorChar Then
                        l_IsValid = l_PathName.Substring(3, 1) = IO.Path.DirectorySeparatorChar
                    Else
                        l_IsValid = False
                    End If
                End If
            End If
        Catch ex As Exception
            l_IsValid = False
        End Try
        Return l_IsValid
    End Function

    ''' <summary>
    ''' For a new solution, the path is the location and the solution name (each through
    ''' QualifyPath), then the solution name through UnQualifyPath plus the solution file extension,
    ''' with alternate separators turned into primary ones. In the add-project form it is the open
    ''' solution's path. The result is empty when the solution name is empty.
    ''' </summary>
    Private Function GetSolutionPath(Optional ByVal stripSolutionName As Boolean = False) As String
        Dim l_Path As String = ""
        Dim l_solutionName As String = Me.txtSolutionName.Text
        If Me._formType = FormTypes.NewSolution Then
            If l_solutionName.Length > 0 Then
                If stripSolutionName Then
                    l_solutionName = Functions.StripIllegalFileNameCharacters(l_solutionName)
                End If
                l_Path = Functions.QualifyPath(Me.cboLocation.Text) + Functions.QualifyPath(l_solutionName)
                l_Path += Functions.UnQualifyPath(l_solutionName) + Framework.Product.SolutionFileExtension
                l_Path = l_Path.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
            End If
        Else
            l_Path = Manager.Solution.Properties.Path
        End If
        Return l_Path
    End Function

    ''' <summary>
    ''' For a new solution, the path is the location, then the solution folder, then the project
    ''' folder only when the directory box is checked, then the project name plus the project file
    ''' extension. When adding to an open solution, the path is the location, then a solution-name
    ''' folder only if the open solution's folder starts with the location text, then the project
    ''' file name with no project subfolder.
    ''' </summary>
    Private Function GetProjectPath(Optional ByVal stripProjectName As Boolean = False) As String
        Dim l_Path As String = ""
        Dim l_projectName As String = Me.txtName.Text
        Dim l_solutionName As String = Me.txtSolutionName.Text
        If Me._formType = FormTypes.NewSolution Then

            If l_solutionName.Length > 0 AndAlso l_projectName.Length > 0 Then
                If stripProjectName Then
                    l_solutionName = Functions.StripIllegalFileNameCharacters(l_solutionName)
                End If
                If stripProjectName Then
                    l_projectName = Functions.StripIllegalFileNameCharacters(l_projectName)

                End If
                l_Path = Functions.QualifyPath(Me.cboLocation.Text) + Functions.QualifyPath(l_solutionName)
                If Me.chkCreateSolutionDirectory.Checked Then
                    l_Path += Functions.QualifyPath(l_projectName)
                End If
                l_Path += Functions.UnQualifyPath(l_projectName) + Framework.Product.ProjectFileExtension
                l_Path = l_Path.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)
            End If

        Else
            If stripProjectName Then
                l_solutionName = Functions.StripIllegalFileNameCharacters(l_solutionName)
            End If
            If stripProjectName Then
                l_projectName = Functions.StripIllegalFileNameCharacters(l_projectName)
            End If
            l_Path = Functions.QualifyPath(Me.cboLocation.Text)
            ' StartsWith here uses the current culture and is case-sensitive, so a location typed
            ' in different case does not add the solution folder.
            If Manager.Solution.Properties.Folder.StartsWith(Me.cboLocation.Text) Then
                l_Path += Functions.QualifyPath(l_solutionName)
            End If
            l_Path += Functions.UnQualifyPath(l_projectName) + Framework.Product.ProjectFileExtension
        End If

        Return l_Path

    End Function

    ''' <summary>
    ''' Records whether the solution folder already existed and then creates it. The template must
    ''' contain a Template element. If it also has a Project element, one project is built at
    ''' projectPath, filled by CreateProjectFromTemplate, made the startup project if none is set,
    ''' and added. The solution is then saved with the files, so a template without a Project
    ''' element saves an empty solution.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Function CreateSolutionFromTemplate(ByVal solution As Solution, ByVal files As FileCollection, _
        ByVal template As String, ByVal projectPath As String) As Boolean
        Dim l_XMLDoc As New Xml.XmlDocument
        Dim l_Templates As Xml.XmlNodeList
        Dim l_status As Boolean = False
        Dim l_folderExisted As Boolean = IO.Directory.Exists(solution.Properties.Folder)
        Try
            IO.Directory.CreateDirectory(Functions.UnQualifyPath(solution.Properties.Folder))

            l_XMLDoc.LoadXml(template)

            l_Templates = l_XMLDoc.SelectNodes("//Template")

            If l_Templates.Count = 0 Then
                l_status = False
                ' Exit Try skips to the failure handling below, which still removes a solution
                ' folder created by this call.
                Exit Try
            End If

            Manager.AddDefaultSolutionConfigurations(solution)

            l_Templates = l_XMLDoc.SelectNodes("//Project")
            If l_Templates.Count > 0 Then

                Dim l_ProjectToAdd As New Project(solution, projectPath)

                Manager.AddDefaultProjectConfigurations(l_ProjectToAdd)

                If Not Me.CreateProjectFromTemplate(l_ProjectToAdd, files, template) Then
                    l_status = False
                    Exit Try
                End If

                If solution.Properties.StartupProjectRef Is Nothing Then
                    solution.Properties.StartupProjectRef = l_ProjectToAdd
                End If

                solution.Projects.Add(l_ProjectToAdd)

            End If
            l_status = Manager.SaveSolutionToXmlFile(solution, files)
        Catch ex As Exception
            l_status = False
        End Try

        ' Failure removes the solution folder recursively, but only when it was created here.
        ' The caller only re-enables its buttons because the message is shown here.
        If Not l_status Then
            If Not l_folderExisted AndAlso IO.Directory.Exists(solution.Properties.Folder) Then
                IO.Directory.Delete(solution.Properties.Folder, True)
            End If
            MessageBox.Show("An error has occurred attempting to create your new solution.", _
                "New Solution", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        Return l_status

    End Function

    ''' <summary>
    ''' Takes the same steps as CreateSolutionFromTemplate but creates no solution folder and adds
    ''' no solution configurations. Because the status starts False, a template without a Project
    ''' element reports an error and saves nothing.
    ''' </summary>
    Private Function AddProjectFromTemplate(ByVal solution As Solution, ByVal files As FileCollection, _
        ByVal template As String, ByVal projectPath As String) As Boolean
        Dim l_XMLDoc As New Xml.XmlDocument
        Dim l_Templates As Xml.XmlNodeList
        Dim l_status As Boolean = False
        Try

            l_XMLDoc.LoadXml(template)

            l_Templates = l_XMLDoc.SelectNodes("//Template")

            If l_Templates.Count = 0 Then
                l_status = False
                Exit Try
            End If

            l_Templates = l_XMLDoc.SelectNodes("//Project")
            If l_Templates.Count > 0 Then

                Dim l_ProjectToAdd As New Project(solution, projectPath)

                If Not CreateProjectFromTemplate(l_ProjectToAdd, files, template) Then
                    l_status = False
                    Exit Try
                End If

                If solution.Properties.StartupProjectRef Is Nothing Then
                    solution.Properties.StartupProjectRef = l_ProjectToAdd
                End If
                ' The project is added to the open solution's collection before saving, so a
                ' failed save takes it out again. No folder is removed.
                solution.Projects.Add(l_ProjectToAdd)

                l_status = Manager.SaveSolutionToXmlFile(solution, files)
                ' RemoveAt on the last index assumes Add appended the project at the end of the
                ' collection.
                If Not l_status Then solution.Projects.RemoveAt(solution.Projects.Count - 1)

            End If

        Catch ex As Exception
            l_status = False
        End Try

        ' The caller only re-enables its buttons, so the failure is shown here.
        If Not l_status Then
            MessageBox.Show("An error has occurred attempting to add your new project.", _
                "New Project", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
        Return l_status
    End Function

    ''' <summary>
    ''' Null arguments throw before the Try, so they reach the caller instead of being turned into
    ''' False. The method creates the project folder, applies LANGUAGE and APPLICATIONTYPE from
    ''' every Project/Properties element, and sets the assembly name and parent. It then adds
    ''' default configurations and turns each Project/Files/File into a File that is written to disk
    ''' and added to files. Loaded records the result.
    ''' </summary>
    <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
    Private Function CreateProjectFromTemplate(ByVal project As Collections.Project, ByVal files As Collections.FileCollection, _
        ByVal template As String) As Boolean
        Dim l_XMLDoc As New Xml.XmlDocument
        Dim l_xnl As Xml.XmlNodeList
        Dim l_status As Boolean = True
        Dim l_xn As Xml.XmlNode

        If project Is Nothing Then
            Throw New ArgumentNullException("project")
        End If

        If files Is Nothing Then Throw New ArgumentNullException("files")

        Dim l_projectFolderExisted As Boolean = IO.Directory.Exists(project.Properties.Folder)

        Try
            IO.Directory.CreateDirectory(project.Properties.Folder)

            l_XMLDoc.LoadXml(template)

            l_xnl = l_XMLDoc.SelectNodes("//Template")

            If l_xnl.Count = 0 Then
                l_status = False
                ' This path returns False without deleting anything; only the exception path below
                ' removes a project folder created here.
                Exit Try
            End If

            l_xnl = l_XMLDoc.SelectNodes("//Project/Properties")

            If l_xnl.Count > 0 Then

                Dim l_xni As Integer
                For l_xni = 0 To l_xnl.Count - 1
                    l_xn = l_xnl.Item(l_xni).FirstChild
                    Do Until l_xn Is Nothing

                        Select Case l_xn.Name.ToUpper(Globalization.CultureInfo.InvariantCulture)
                            Case "LANGUAGE"
                                project.Properties.SetLanguage = l_xn.InnerText
                            Case "APPLICATIONTYPE"
                                project.Properties.SetApplicationType(l_xn.InnerText)
                            Case Else
                                'unknown xml keyword
                        End Select
                        l_xn = l_xn.NextSibling
                    Loop
                Next
            End If

            project.Properties.SetAssemblyName = project.Properties.Name
            project.Properties.Parent = project
            Manager.AddDefaultProjectConfigurations(project)
            Manager.AddDefaultBuildConfigurations(project)

            l_xnl = l_XMLDoc.SelectNodes("//Project/Files/File")
            If l_xnl.Count > 0 Then
                Dim l_xni As Integer
                Dim l_File As File
                Dim l_Code As String
                For l_xni = 0 To l_xnl.Count - 1
                    l_File = New File
                    l_Code = Nothing
                    l_File.Project = project
                    l_xn = l_xnl.Item(l_xni).FirstChild
                    Do Until l_xn Is Nothing

                        Select Case l_xn.Name.ToUpper(Globalization.CultureInfo.InvariantCulture)
                            Case "RELPATH"
                                ' A RelPath starting with "Main." is renamed after the project and
                                ' keeps its extension. For example, Main.vb in project App1
                                ' becomes App1.vb in the project folder. Other paths stay relative
                                ' to the project folder.
                                If l_xn.InnerText.StartsWith("Main.", StringComparison.CurrentCultureIgnoreCase) Then
                                    l_File.FilePath = IO.Path.Combine(project.Properties.Folder, project.Properties.Name + IO.Path.GetExtension(l_xn.InnerText))
                                Else
                                    l_File.FilePath = IO.Path.Combine(project.Properties.Folder, l_xn.InnerText)
                                End If

                            Case "BUILDACTION"
                                l_File.SetBuildAction = l_xn.InnerText
                            Case "ISOPEN"
                                l_File.Open = CBool(l_xn.InnerText)
                            Case "CODE"
                                If Not String.IsNullOrEmpty(l_xn.InnerText.Trim) Then
                                    'read in text from here and save it to file below
                                    l_Code = l_xn.InnerText
                                End If
                            Case "STARTUPOBJECT"
                                ' Only the exact text "True" marks the startup file. A match
                                ' replaces any earlier choice, including the default taken from
                                ' the first file.
                                If l_xn.InnerText = "True" Then
                                    project.Properties.StartupObject = l_File
                                    project.Solution.Properties.StartupFile = l_File.Guid
                                End If
                            Case Else
                                'unknown xml keyword
                        End Select
                        l_xn = l_xn.NextSibling
                    Loop

                    ' The first file becomes the startup object when nothing has claimed it yet. A
                    ' later file marked STARTUPOBJECT still replaces it.
                    If project.Properties.StartupObject Is Nothing Then
                        project.Properties.StartupObject = l_File
                        project.Solution.Properties.StartupFile = l_File.Guid
                    End If

                    If Not IO.Directory.Exists(l_File.Folder) Then
                        IO.Directory.CreateDirectory(l_File.Folder)
                    End If

                    ' Creates or overwrites the file using StreamWriter's default UTF-8 encoding.
                    ' The file is left empty when CODE is missing or only whitespace.
                    Dim l_Stream As IO.StreamWriter = New IO.StreamWriter(l_File.FilePath)
                    If Not l_Code Is Nothing Then
                        l_Stream.Write(l_Code)
                    End If
                    l_Stream.Flush()
                    l_Stream.Close()

                    files.Add(l_File)
                Next
            End If
        Catch ex As Exception
            ' A project folder created here is removed recursively, but files already added to the
            ' collection before the failure stay there.
            l_status = False
            If Not l_projectFolderExisted AndAlso IO.Directory.Exists(project.Properties.Folder) Then
                IO.Directory.Delete(project.Properties.Folder, True)
            End If
        End Try

        ' Loaded reflects whether every step succeeded, so a partly built project is not flagged
        ' as loaded.
        project.Loaded = l_status
        Return l_status

    End Function

#End Region

End Class
End Namespace
