Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskList
    Inherits ProjectStudio.Gui.Controls.UserOptions

    'UserControl overrides dispose to clean up the component list.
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
        Dim PriorityComboBoxItem1 As ProjectStudio.Gui.Controls.PriorityComboBoxItem = New ProjectStudio.Gui.Controls.PriorityComboBoxItem
        Dim PriorityComboBoxItem2 As ProjectStudio.Gui.Controls.PriorityComboBoxItem = New ProjectStudio.Gui.Controls.PriorityComboBoxItem
        Dim PriorityComboBoxItem3 As ProjectStudio.Gui.Controls.PriorityComboBoxItem = New ProjectStudio.Gui.Controls.PriorityComboBoxItem
        Me.gpbTokens = New System.Windows.Forms.GroupBox()
        Me.lvwTokenList = New System.Windows.Forms.ListView()
        Me.colToken = New System.Windows.Forms.ColumnHeader()
        Me.lblWebBrowserDescription = New System.Windows.Forms.Label()
        Me.chkHideFullFilePath = New System.Windows.Forms.CheckBox()
        Me.chkConfirmDeletion = New System.Windows.Forms.CheckBox()
        Me.pcbPriority = New ProjectStudio.Gui.Controls.PriorityComboBox()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblPriority = New System.Windows.Forms.Label()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnAddApply = New System.Windows.Forms.Button()
        Me.gpbTokens.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbTokens
        '
        Me.gpbTokens.Controls.Add(Me.lvwTokenList)
        Me.gpbTokens.Controls.Add(Me.lblWebBrowserDescription)
        Me.gpbTokens.Controls.Add(Me.chkHideFullFilePath)
        Me.gpbTokens.Controls.Add(Me.chkConfirmDeletion)
        Me.gpbTokens.Controls.Add(Me.pcbPriority)
        Me.gpbTokens.Controls.Add(Me.txtName)
        Me.gpbTokens.Controls.Add(Me.lblName)
        Me.gpbTokens.Controls.Add(Me.lblPriority)
        Me.gpbTokens.Controls.Add(Me.btnRemove)
        Me.gpbTokens.Controls.Add(Me.btnAddApply)
        Me.gpbTokens.Location = New System.Drawing.Point(3, 3)
        Me.gpbTokens.Name = "gpbTokens"
        Me.gpbTokens.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbTokens.Size = New System.Drawing.Size(444, 344)
        Me.gpbTokens.TabIndex = 1
        Me.gpbTokens.TabStop = False
        Me.gpbTokens.Text = "Task List"
        '
        'lvwTokenList
        '
        Me.lvwTokenList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colToken})
        Me.lvwTokenList.FullRowSelect = True
        Me.lvwTokenList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwTokenList.HideSelection = False
        Me.lvwTokenList.Location = New System.Drawing.Point(15, 133)
        Me.lvwTokenList.MultiSelect = False
        Me.lvwTokenList.Name = "lvwTokenList"
        Me.lvwTokenList.Size = New System.Drawing.Size(417, 147)
        Me.lvwTokenList.TabIndex = 20
        Me.lvwTokenList.UseCompatibleStateImageBehavior = False
        Me.lvwTokenList.View = System.Windows.Forms.View.Details
        '
        'colToken
        '
        Me.colToken.Text = "Token"
        Me.colToken.Width = 400
        '
        'lblWebBrowserDescription
        '
        Me.lblWebBrowserDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblWebBrowserDescription.Name = "lblWebBrowserDescription"
        Me.lblWebBrowserDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblWebBrowserDescription.TabIndex = 19
        Me.lblWebBrowserDescription.Text = "Tokens allow you to create your own user comments in the Task List which can be u" & _
            "tilised to identify an area of code or action required."
        '
        'chkHideFullFilePath
        '
        Me.chkHideFullFilePath.AutoSize = True
        Me.chkHideFullFilePath.Enabled = False
        Me.chkHideFullFilePath.Location = New System.Drawing.Point(15, 309)
        Me.chkHideFullFilePath.Name = "chkHideFullFilePath"
        Me.chkHideFullFilePath.Size = New System.Drawing.Size(109, 17)
        Me.chkHideFullFilePath.TabIndex = 12
        Me.chkHideFullFilePath.Text = "Hide full file paths"
        Me.chkHideFullFilePath.UseVisualStyleBackColor = True
        '
        'chkConfirmDeletion
        '
        Me.chkConfirmDeletion.AutoSize = True
        Me.chkConfirmDeletion.Location = New System.Drawing.Point(15, 286)
        Me.chkConfirmDeletion.Name = "chkConfirmDeletion"
        Me.chkConfirmDeletion.Size = New System.Drawing.Size(141, 17)
        Me.chkConfirmDeletion.TabIndex = 11
        Me.chkConfirmDeletion.Text = "Confirm deletion of tasks"
        Me.chkConfirmDeletion.UseVisualStyleBackColor = True
        '
        'pcbPriority
        '
        Me.pcbPriority.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.pcbPriority.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.pcbPriority.FormattingEnabled = True
        PriorityComboBoxItem1.ImageIndex = 1
        PriorityComboBoxItem1.Text = "Low"
        PriorityComboBoxItem2.ImageIndex = -1
        PriorityComboBoxItem2.Text = "Normal"
        PriorityComboBoxItem3.ImageIndex = 0
        PriorityComboBoxItem3.Text = "High"
        Me.pcbPriority.Items.AddRange(New Object() {PriorityComboBoxItem1, PriorityComboBoxItem2, PriorityComboBoxItem3})
        Me.pcbPriority.Location = New System.Drawing.Point(15, 77)
        Me.pcbPriority.Name = "pcbPriority"
        Me.pcbPriority.SelectedPriority = ProjectStudio.Gui.Controls.TaskPriorityTypes.Normal
        Me.pcbPriority.Size = New System.Drawing.Size(111, 21)
        Me.pcbPriority.TabIndex = 10
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(132, 78)
        Me.txtName.MaxLength = 20
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(300, 20)
        Me.txtName.TabIndex = 9
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(132, 61)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 8
        Me.lblName.Text = "Name:"
        '
        'lblPriority
        '
        Me.lblPriority.AutoSize = True
        Me.lblPriority.Location = New System.Drawing.Point(12, 61)
        Me.lblPriority.Name = "lblPriority"
        Me.lblPriority.Size = New System.Drawing.Size(41, 13)
        Me.lblPriority.TabIndex = 6
        Me.lblPriority.Text = "Priority:"
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(357, 104)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 4
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAddApply
        '
        Me.btnAddApply.Enabled = False
        Me.btnAddApply.Location = New System.Drawing.Point(276, 104)
        Me.btnAddApply.Name = "btnAddApply"
        Me.btnAddApply.Size = New System.Drawing.Size(75, 23)
        Me.btnAddApply.TabIndex = 2
        Me.btnAddApply.Text = "Add"
        Me.btnAddApply.UseVisualStyleBackColor = True
        '
        'TaskList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbTokens)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "TaskList"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbTokens.ResumeLayout(False)
        Me.gpbTokens.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbTokens As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAddApply As System.Windows.Forms.Button
    Friend WithEvents lblPriority As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents pcbPriority As ProjectStudio.Gui.Controls.PriorityComboBox
    Friend WithEvents chkHideFullFilePath As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfirmDeletion As System.Windows.Forms.CheckBox
    Friend WithEvents lblWebBrowserDescription As System.Windows.Forms.Label
    Friend WithEvents lvwTokenList As System.Windows.Forms.ListView
    Friend WithEvents colToken As System.Windows.Forms.ColumnHeader

End Class
End Namespace
