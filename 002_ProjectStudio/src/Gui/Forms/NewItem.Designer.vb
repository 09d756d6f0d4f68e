Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NewItem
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
        Dim lvwListGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Project Studio Templates", System.Windows.Forms.HorizontalAlignment.Left)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(NewItem))
        Me.lvwTemplates = New System.Windows.Forms.ListView
        Me.lblTemplates = New System.Windows.Forms.Label
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.lblLine = New System.Windows.Forms.Label
        Me.barIcon = New System.Windows.Forms.ToolBar
        Me.btnLargeIcons = New System.Windows.Forms.ToolBarButton
        Me.btnSmallIcons = New System.Windows.Forms.ToolBarButton
        Me.ilsToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'lvwTemplates
        '
        lvwListGroup1.Header = "Project Studio Templates"
        lvwListGroup1.Name = "Template"
        Me.lvwTemplates.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {lvwListGroup1})
        Me.lvwTemplates.Location = New System.Drawing.Point(8, 34)
        Me.lvwTemplates.Name = "lvwTemplates"
        Me.lvwTemplates.Size = New System.Drawing.Size(657, 253)
        Me.lvwTemplates.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwTemplates.TabIndex = 0
        Me.lvwTemplates.UseCompatibleStateImageBehavior = False
        '
        'lblTemplates
        '
        Me.lblTemplates.AutoSize = True
        Me.lblTemplates.Location = New System.Drawing.Point(5, 17)
        Me.lblTemplates.Name = "lblTemplates"
        Me.lblTemplates.Size = New System.Drawing.Size(59, 13)
        Me.lblTemplates.TabIndex = 1
        Me.lblTemplates.Text = "Templates:"
        '
        'txtDescription
        '
        Me.txtDescription.BackColor = System.Drawing.SystemColors.Control
        Me.txtDescription.Location = New System.Drawing.Point(8, 289)
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ReadOnly = True
        Me.txtDescription.Size = New System.Drawing.Size(657, 20)
        Me.txtDescription.TabIndex = 5
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(5, 320)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 6
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(108, 317)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(477, 20)
        Me.txtName.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(590, 356)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 8
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.Location = New System.Drawing.Point(510, 356)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 23)
        Me.btnAdd.TabIndex = 9
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'lblLine
        '
        Me.lblLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(7, 346)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(659, 2)
        Me.lblLine.TabIndex = 14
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
        Me.barIcon.Location = New System.Drawing.Point(619, 8)
        Me.barIcon.Name = "barIcon"
        Me.barIcon.ShowToolTips = True
        Me.barIcon.Size = New System.Drawing.Size(46, 22)
        Me.barIcon.TabIndex = 17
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
        Me.ilsToolbar.ImageStream = CType(resources.GetObject("ilsToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilsToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.ilsToolbar.Images.SetKeyName(0, "NewProjectLargeIcons.gif")
        Me.ilsToolbar.Images.SetKeyName(1, "NewProjectSmallIcons.gif")
        '
        'NewItem
        '
        Me.AcceptButton = Me.btnAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(673, 386)
        Me.Controls.Add(Me.barIcon)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.lblTemplates)
        Me.Controls.Add(Me.lvwTemplates)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "NewItem"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Add New Item"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwTemplates As System.Windows.Forms.ListView
    Friend WithEvents lblTemplates As System.Windows.Forms.Label
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents barIcon As System.Windows.Forms.ToolBar
    Friend WithEvents btnLargeIcons As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnSmallIcons As System.Windows.Forms.ToolBarButton
    Friend WithEvents ilsToolbar As System.Windows.Forms.ImageList
End Class
End Namespace
