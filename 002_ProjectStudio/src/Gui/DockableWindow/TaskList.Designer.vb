Namespace Gui.DockableWindow
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TaskList
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TaskList))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.tbrTaskList = New TD.SandBar.ToolBar
        Me.cboTaskList = New TD.SandBar.ComboBoxItem
        Me.btiCreateUserTask = New TD.SandBar.ButtonItem
        Me.tbrPopup = New TD.SandBar.MenuBar
        Me.mbiPopup = New TD.SandBar.MenuBarItem
        Me.mbiSortBy = New TD.SandBar.MenuButtonItem
        Me.mbiShowColumns = New TD.SandBar.MenuButtonItem
        Me.mbiCopy = New TD.SandBar.MenuButtonItem
        Me.mbiPaste = New TD.SandBar.MenuButtonItem
        Me.mbiDelete = New TD.SandBar.MenuButtonItem
        Me.mbiNextTask = New TD.SandBar.MenuButtonItem
        Me.mbiPreviousTask = New TD.SandBar.MenuButtonItem
        Me.DataGridViewComboBoxColumn1 = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.DataGridViewTaskPriorityColumn1 = New ProjectStudio.Gui.Controls.TaskList.DataGridViewTaskPriorityColumn
        Me.DataGridViewTaskCompletedColumn1 = New ProjectStudio.Gui.Controls.TaskList.DataGridViewTaskCompletedColumn
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.dgvTaskList = New ProjectStudio.Gui.Controls.TaskList.DataGridViewTask
        CType(Me.dgvTaskList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbrTaskList
        '
        Me.tbrTaskList.AllowHorizontalDock = False
        Me.tbrTaskList.Guid = New System.Guid("16bc0a93-422f-4e07-8812-4c686eb07b72")
        Me.tbrTaskList.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.cboTaskList, Me.btiCreateUserTask})
        Me.tbrTaskList.Location = New System.Drawing.Point(0, 0)
        Me.tbrTaskList.Movable = False
        Me.tbrTaskList.Name = "tbrTaskList"
        Me.tbrTaskList.Resizable = False
        Me.tbrTaskList.Size = New System.Drawing.Size(541, 24)
        Me.tbrTaskList.Stretch = True
        Me.tbrTaskList.TabIndex = 0
        Me.tbrTaskList.Tearable = False
        Me.tbrTaskList.Text = "TaskList"
        '
        'cboTaskList
        '
        Me.cboTaskList.ControlHeight = 21
        Me.cboTaskList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTaskList.MinimumControlWidth = 250
        '
        'btiCreateUserTask
        '
        Me.btiCreateUserTask.BeginGroup = True
        Me.btiCreateUserTask.Image = CType(resources.GetObject("btiCreateUserTask.Image"), System.Drawing.Image)
        Me.btiCreateUserTask.ToolTipText = "Create User Task"
        '
        'tbrPopup
        '
        Me.tbrPopup.Guid = New System.Guid("eeaa15f0-0ad2-4982-8b2d-c0841b6f76ae")
        Me.tbrPopup.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiPopup})
        Me.tbrPopup.Location = New System.Drawing.Point(0, 24)
        Me.tbrPopup.Movable = False
        Me.tbrPopup.Name = "tbrPopup"
        Me.tbrPopup.OwnerForm = Nothing
        Me.tbrPopup.Size = New System.Drawing.Size(541, 21)
        Me.tbrPopup.Stretch = False
        Me.tbrPopup.TabIndex = 10
        Me.tbrPopup.Tearable = False
        Me.tbrPopup.Text = "Menu"
        Me.tbrPopup.Visible = False
        '
        'mbiPopup
        '
        Me.mbiPopup.Items.AddRange(New TD.SandBar.ToolbarItemBase() {Me.mbiSortBy, Me.mbiShowColumns, Me.mbiCopy, Me.mbiPaste, Me.mbiDelete, Me.mbiNextTask, Me.mbiPreviousTask})
        Me.mbiPopup.Text = "Popup"
        '
        'mbiSortBy
        '
        Me.mbiSortBy.Text = "Sort By"
        '
        'mbiShowColumns
        '
        Me.mbiShowColumns.Text = "Show Columns"
        Me.mbiShowColumns.Visible = False
        '
        'mbiCopy
        '
        Me.mbiCopy.BeginGroup = True
        Me.mbiCopy.Image = CType(resources.GetObject("mbiCopy.Image"), System.Drawing.Image)
        Me.mbiCopy.Text = "Copy"
        Me.mbiCopy.Visible = False
        '
        'mbiPaste
        '
        Me.mbiPaste.Text = "Paste"
        Me.mbiPaste.Visible = False
        '
        'mbiDelete
        '
        Me.mbiDelete.Image = CType(resources.GetObject("mbiDelete.Image"), System.Drawing.Image)
        Me.mbiDelete.Text = "Delete"
        '
        'mbiNextTask
        '
        Me.mbiNextTask.BeginGroup = True
        Me.mbiNextTask.Text = "Next Task"
        '
        'mbiPreviousTask
        '
        Me.mbiPreviousTask.Text = "Previous Task"
        '
        'DataGridViewComboBoxColumn1
        '
        Me.DataGridViewComboBoxColumn1.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.DataGridViewComboBoxColumn1.DisplayStyleForCurrentCellOnly = True
        Me.DataGridViewComboBoxColumn1.HeaderText = "!"
        Me.DataGridViewComboBoxColumn1.MinimumWidth = 20
        Me.DataGridViewComboBoxColumn1.Name = "DataGridViewComboBoxColumn1"
        Me.DataGridViewComboBoxColumn1.ReadOnly = True
        Me.DataGridViewComboBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewComboBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewComboBoxColumn1.ToolTipText = "Priority"
        Me.DataGridViewComboBoxColumn1.Width = 20
        '
        'DataGridViewTaskPriorityColumn1
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTaskPriorityColumn1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridViewTaskPriorityColumn1.HeaderText = "!"
        Me.DataGridViewTaskPriorityColumn1.Name = "DataGridViewTaskPriorityColumn1"
        Me.DataGridViewTaskPriorityColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTaskPriorityColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTaskPriorityColumn1.ToolTipText = "Priority"
        Me.DataGridViewTaskPriorityColumn1.Width = 20
        '
        'DataGridViewTaskCompletedColumn1
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.DataGridViewTaskCompletedColumn1.DefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridViewTaskCompletedColumn1.HeaderText = "#"
        Me.DataGridViewTaskCompletedColumn1.Name = "DataGridViewTaskCompletedColumn1"
        Me.DataGridViewTaskCompletedColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTaskCompletedColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.DataGridViewTaskCompletedColumn1.ToolTipText = "Completed"
        Me.DataGridViewTaskCompletedColumn1.Width = 20
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn1.HeaderText = "Description"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn1.ToolTipText = "Description"
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.HeaderText = "File"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.ToolTipText = "File"
        Me.DataGridViewTextBoxColumn2.Visible = False
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.HeaderText = "Line"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.ToolTipText = "Line"
        Me.DataGridViewTextBoxColumn3.Visible = False
        '
        'dgvTaskList
        '
        Me.dgvTaskList.AllowUserToAddRows = False
        Me.dgvTaskList.AllowUserToDeleteRows = False
        Me.dgvTaskList.AllowUserToResizeRows = False
        Me.dgvTaskList.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvTaskList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvTaskList.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.Disable
        Me.dgvTaskList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvTaskList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvTaskList.GridColor = System.Drawing.SystemColors.Control
        Me.dgvTaskList.Location = New System.Drawing.Point(0, 45)
        Me.dgvTaskList.Name = "dgvTaskList"
        Me.dgvTaskList.RowHeadersVisible = False
        Me.tbrPopup.SetSandBarMenu(Me.dgvTaskList, Me.mbiPopup)
        Me.dgvTaskList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvTaskList.Size = New System.Drawing.Size(541, 176)
        Me.dgvTaskList.TabIndex = 11
        '
        'TaskList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.dgvTaskList)
        Me.Controls.Add(Me.tbrPopup)
        Me.Controls.Add(Me.tbrTaskList)
        Me.DoubleBuffered = True
        Me.Name = "TaskList"
        Me.Size = New System.Drawing.Size(541, 221)
        CType(Me.dgvTaskList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents tbrTaskList As TD.SandBar.ToolBar
    Private WithEvents cboTaskList As TD.SandBar.ComboBoxItem
    Friend WithEvents btiCreateUserTask As TD.SandBar.ButtonItem
    Friend WithEvents tbrPopup As TD.SandBar.MenuBar
    Friend WithEvents mbiPopup As TD.SandBar.MenuBarItem
    Friend WithEvents mbiSortBy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiShowColumns As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiCopy As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiDelete As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiNextTask As TD.SandBar.MenuButtonItem
    Friend WithEvents mbiPreviousTask As TD.SandBar.MenuButtonItem
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTaskPriorityColumn1 As ProjectStudio.Gui.Controls.TaskList.DataGridViewTaskPriorityColumn
    Friend WithEvents DataGridViewTaskCompletedColumn1 As ProjectStudio.Gui.Controls.TaskList.DataGridViewTaskCompletedColumn
    Friend WithEvents mbiPaste As TD.SandBar.MenuButtonItem
    Friend WithEvents dgvTaskList As ProjectStudio.Gui.Controls.TaskList.DataGridViewTask

End Class
End Namespace
