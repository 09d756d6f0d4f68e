Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewProject
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim ResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewProject))
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Project Studio Templates", System.Windows.Forms.HorizontalAlignment.Left)
        Me.lblSolutionName = New System.Windows.Forms.Label
        Me.barIcon = New System.Windows.Forms.ToolBar
        Me.btnLargeIcons = New System.Windows.Forms.ToolBarButton
        Me.btnSmallIcons = New System.Windows.Forms.ToolBarButton
        Me.ilsToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.lblLocation = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.lblProjectName = New System.Windows.Forms.Label
        Me.lblTemplates = New System.Windows.Forms.Label
        Me.lblProjectType = New System.Windows.Forms.Label
        Me.lblLine = New System.Windows.Forms.Label
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.chkCreateSolutionDirectory = New System.Windows.Forms.CheckBox
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.FolderBrowseDialog = New System.Windows.Forms.FolderBrowserDialog
        Me.lvwTemplates = New System.Windows.Forms.ListView
        Me.ilsIcons32 = New System.Windows.Forms.ImageList(Me.components)
        Me.ilsIcons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.tvwProjectType = New System.Windows.Forms.TreeView
        Me.cboLocation = New System.Windows.Forms.ComboBox
        Me.txtSolutionName = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblModule = New System.Windows.Forms.Label
        Me.txtModule = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'lblSolutionName
        '
        Me.lblSolutionName.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblSolutionName.AutoSize = True
        Me.lblSolutionName.Location = New System.Drawing.Point(6, 371)
        Me.lblSolutionName.Name = "lblSolutionName"
        Me.lblSolutionName.Size = New System.Drawing.Size(79, 13)
        Me.lblSolutionName.TabIndex = 10
        Me.lblSolutionName.Text = "Solution Name:"
        '
        'barIcon
        '
        Me.barIcon.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.barIcon.AutoSize = False
        Me.barIcon.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnLargeIcons, Me.btnSmallIcons})
        Me.barIcon.ButtonSize = New System.Drawing.Size(20, 23)
        Me.barIcon.Divider = False
        Me.barIcon.Dock = System.Windows.Forms.DockStyle.None
        Me.barIcon.DropDownArrows = True
        Me.barIcon.ImageList = Me.ilsToolbar
        Me.barIcon.Location = New System.Drawing.Point(619, 6)
        Me.barIcon.Name = "barIcon"
        Me.barIcon.ShowToolTips = True
        Me.barIcon.Size = New System.Drawing.Size(46, 22)
        Me.barIcon.TabIndex = 16
        '
        'btnLargeIcons
        '
        Me.btnLargeIcons.ImageKey = "NewProjectLargeIcons.gif"
        Me.btnLargeIcons.Name = "btnLargeIcons"
        Me.btnLargeIcons.Pushed = True
        Me.btnLargeIcons.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.btnLargeIcons.Tag = "Large"
        Me.btnLargeIcons.ToolTipText = "Large Icons"
        '
        'btnSmallIcons
        '
        Me.btnSmallIcons.ImageKey = "NewProjectSmallIcons.gif"
        Me.btnSmallIcons.Name = "btnSmallIcons"
        Me.btnSmallIcons.Tag = "Small"
        Me.btnSmallIcons.ToolTipText = "Small Icons"
        '
        'ilsToolbar
        '
        Me.ilsToolbar.ImageStream = CType(ResourceManager.GetObject("ilsToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsToolbar.Images.SetKeyName(0, "NewProjectLargeIcons.gif")
        Me.ilsToolbar.Images.SetKeyName(1, "NewProjectSmallIcons.gif")
        '
        'lblLocation
        '
        Me.lblLocation.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(6, 344)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblLocation.TabIndex = 7
        Me.lblLocation.Text = "Location:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(107, 315)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(474, 20)
        Me.txtName.TabIndex = 6
        '
        'lblProjectName
        '
        Me.lblProjectName.AutoSize = True
        Me.lblProjectName.Location = New System.Drawing.Point(6, 318)
        Me.lblProjectName.Name = "lblProjectName"
        Me.lblProjectName.Size = New System.Drawing.Size(38, 13)
        Me.lblProjectName.TabIndex = 5
        Me.lblProjectName.Text = "Name:"
        '
        'lblTemplates
        '
        Me.lblTemplates.AutoSize = True
        Me.lblTemplates.Location = New System.Drawing.Point(207, 16)
        Me.lblTemplates.Name = "lblTemplates"
        Me.lblTemplates.Size = New System.Drawing.Size(60, 13)
        Me.lblTemplates.TabIndex = 2
        Me.lblTemplates.Text = "Templates:"
        '
        'lblProjectType
        '
        Me.lblProjectType.AutoSize = True
        Me.lblProjectType.Location = New System.Drawing.Point(6, 16)
        Me.lblProjectType.Name = "lblProjectType"
        Me.lblProjectType.Size = New System.Drawing.Size(75, 13)
        Me.lblProjectType.TabIndex = 0
        Me.lblProjectType.Text = "Project types:"
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(6, 398)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(659, 2)
        Me.lblLine.TabIndex = 13
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(509, 406)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 14
        Me.btnOk.Text = "OK"
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(590, 406)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 15
        Me.btnCancel.Text = "Cancel"
        '
        'chkCreateSolutionDirectory
        '
        Me.chkCreateSolutionDirectory.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkCreateSolutionDirectory.Checked = True
        Me.chkCreateSolutionDirectory.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCreateSolutionDirectory.Location = New System.Drawing.Point(385, 370)
        Me.chkCreateSolutionDirectory.Name = "chkCreateSolutionDirectory"
        Me.chkCreateSolutionDirectory.Size = New System.Drawing.Size(164, 16)
        Me.chkCreateSolutionDirectory.TabIndex = 12
        Me.chkCreateSolutionDirectory.Text = "Create directory for solution"
        '
        'btnBrowse
        '
        Me.btnBrowse.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnBrowse.Location = New System.Drawing.Point(590, 339)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 9
        Me.btnBrowse.Text = "Browse..."
        '
        'lvwTemplates
        '
        Me.lvwTemplates.Alignment = System.Windows.Forms.ListViewAlignment.SnapToGrid
        ListViewGroup1.Header = "Project Studio Templates"
        ListViewGroup1.Name = "Template"
        Me.lvwTemplates.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1})
        Me.lvwTemplates.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lvwTemplates.HideSelection = False
        Me.lvwTemplates.LargeImageList = Me.ilsIcons32
        Me.lvwTemplates.Location = New System.Drawing.Point(207, 33)
        Me.lvwTemplates.MultiSelect = False
        Me.lvwTemplates.Name = "lvwTemplates"
        Me.lvwTemplates.Size = New System.Drawing.Size(458, 253)
        Me.lvwTemplates.SmallImageList = Me.ilsIcons16
        Me.lvwTemplates.TabIndex = 3
        Me.lvwTemplates.TileSize = New System.Drawing.Size(229, 40)
        Me.lvwTemplates.UseCompatibleStateImageBehavior = False
        '
        'ilsIcons32
        '
        Me.ilsIcons32.ImageStream = CType(ResourceManager.GetObject("ilsIcons32.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons32.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsIcons32.Images.SetKeyName(0, "Solutionx32.gif")
        Me.ilsIcons32.Images.SetKeyName(1, "Projectx32.gif")
        Me.ilsIcons32.Images.SetKeyName(2, "Consolex32.gif")
        Me.ilsIcons32.Images.SetKeyName(3, "EmptyProjectx32.gif")
        '
        'ilsIcons16
        '
        Me.ilsIcons16.ImageStream = CType(ResourceManager.GetObject("ilsIcons16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsIcons16.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsIcons16.Images.SetKeyName(0, "Solutionx16.gif")
        Me.ilsIcons16.Images.SetKeyName(1, "Projectx16.gif")
        Me.ilsIcons16.Images.SetKeyName(2, "Consolex16.gif")
        Me.ilsIcons16.Images.SetKeyName(3, "EmptyProjectx16.gif")
        '
        'tvwProjectType
        '
        Me.tvwProjectType.HideSelection = False
        Me.tvwProjectType.Location = New System.Drawing.Point(6, 33)
        Me.tvwProjectType.Name = "tvwProjectType"
        Me.tvwProjectType.Scrollable = False
        Me.tvwProjectType.Size = New System.Drawing.Size(199, 253)
        Me.tvwProjectType.TabIndex = 1
        '
        'cboLocation
        '
        Me.cboLocation.FormattingEnabled = True
        Me.cboLocation.Location = New System.Drawing.Point(107, 341)
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Size = New System.Drawing.Size(474, 21)
        Me.cboLocation.TabIndex = 8
        '
        'txtSolutionName
        '
        Me.txtSolutionName.Location = New System.Drawing.Point(107, 368)
        Me.txtSolutionName.Name = "txtSolutionName"
        Me.txtSolutionName.Size = New System.Drawing.Size(263, 20)
        Me.txtSolutionName.TabIndex = 11
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtDescription.Location = New System.Drawing.Point(6, 289)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(659, 20)
        Me.txtDescription.TabIndex = 4
        '
        'lblModule
        '
        Me.lblModule.AutoSize = True
        Me.lblModule.Location = New System.Drawing.Point(6, 344)
        Me.lblModule.Name = "lblModule"
        Me.lblModule.Size = New System.Drawing.Size(45, 13)
        Me.lblModule.TabIndex = 17
        Me.lblModule.Text = "Module:"
        Me.lblModule.Visible = False
        '
        'txtModule
        '
        Me.txtModule.Location = New System.Drawing.Point(107, 341)
        Me.txtModule.MaxLength = 20
        Me.txtModule.Name = "txtModule"
        Me.txtModule.Size = New System.Drawing.Size(160, 20)
        Me.txtModule.TabIndex = 18
        Me.txtModule.Visible = False
        '
        'NewProject
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 436)
        Me.Controls.Add(Me.txtModule)
        Me.Controls.Add(Me.lblModule)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtSolutionName)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblProjectName)
        Me.Controls.Add(Me.lblTemplates)
        Me.Controls.Add(Me.lblProjectType)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkCreateSolutionDirectory)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.lvwTemplates)
        Me.Controls.Add(Me.tvwProjectType)
        Me.Controls.Add(Me.cboLocation)
        Me.Controls.Add(Me.lblSolutionName)
        Me.Controls.Add(Me.barIcon)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewProject"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "New Project"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSolutionName As System.Windows.Forms.Label
    Friend WithEvents barIcon As System.Windows.Forms.ToolBar
    Friend WithEvents btnLargeIcons As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSmallIcons As System.Windows.Forms.ToolBarButton
    Friend WithEvents ilsToolbar As System.Windows.Forms.ImageList
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblProjectName As System.Windows.Forms.Label
    Friend WithEvents lblTemplates As System.Windows.Forms.Label
    Friend WithEvents lblProjectType As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkCreateSolutionDirectory As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ilsIcons32 As System.Windows.Forms.ImageList
    Friend WithEvents ilsIcons16 As System.Windows.Forms.ImageList
    Friend WithEvents tvwProjectType As System.Windows.Forms.TreeView
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents txtSolutionName As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Private WithEvents lvwTemplates As System.Windows.Forms.ListView
    Private WithEvents FolderBrowseDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents lblModule As System.Windows.Forms.Label
    Friend WithEvents txtModule As System.Windows.Forms.TextBox
End Class
End Namespace
