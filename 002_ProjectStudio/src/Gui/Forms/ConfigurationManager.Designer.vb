Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConfigurationManager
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
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.dgvConfiguration = New System.Windows.Forms.DataGridView
        Me.colProject = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colConfiguration = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colPlatform = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.colBuild = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.btnClose = New System.Windows.Forms.Button
        Me.lblProjectContexts = New System.Windows.Forms.Label
        Me.lblActiveSolution = New System.Windows.Forms.Label
        Me.cboConfiguration = New System.Windows.Forms.ComboBox
        CType(Me.dgvConfiguration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvConfiguration
        '
        Me.dgvConfiguration.AllowUserToAddRows = False
        Me.dgvConfiguration.AllowUserToDeleteRows = False
        Me.dgvConfiguration.AllowUserToResizeRows = False
        Me.dgvConfiguration.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvConfiguration.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.dgvConfiguration.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvConfiguration.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colProject, Me.colConfiguration, Me.colPlatform, Me.colBuild})
        Me.dgvConfiguration.Location = New System.Drawing.Point(12, 68)
        Me.dgvConfiguration.MultiSelect = False
        Me.dgvConfiguration.Name = "dgvConfiguration"
        Me.dgvConfiguration.RowHeadersVisible = False
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvConfiguration.RowsDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvConfiguration.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.dgvConfiguration.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.SystemColors.Window
        Me.dgvConfiguration.RowTemplate.DefaultCellStyle.SelectionForeColor = System.Drawing.Color.Black
        Me.dgvConfiguration.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvConfiguration.Size = New System.Drawing.Size(576, 244)
        Me.dgvConfiguration.TabIndex = 3
        '
        'colProject
        '
        Me.colProject.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colProject.HeaderText = "Project"
        Me.colProject.MinimumWidth = 150
        Me.colProject.Name = "colProject"
        Me.colProject.ReadOnly = True
        Me.colProject.Width = 197
        '
        'colConfiguration
        '
        Me.colConfiguration.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colConfiguration.HeaderText = "Configuration"
        Me.colConfiguration.Name = "colConfiguration"
        Me.colConfiguration.Width = 142
        '
        'colPlatform
        '
        Me.colPlatform.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.Nothing
        Me.colPlatform.HeaderText = "Platform"
        Me.colPlatform.Name = "colPlatform"
        Me.colPlatform.Width = 142
        '
        'colBuild
        '
        Me.colBuild.HeaderText = "Build"
        Me.colBuild.Name = "colBuild"
        Me.colBuild.Width = 92
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(513, 323)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(75, 23)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblProjectContexts
        '
        Me.lblProjectContexts.AutoSize = True
        Me.lblProjectContexts.Location = New System.Drawing.Point(12, 52)
        Me.lblProjectContexts.Name = "lblProjectContexts"
        Me.lblProjectContexts.Size = New System.Drawing.Size(330, 13)
        Me.lblProjectContexts.TabIndex = 2
        Me.lblProjectContexts.Text = "Project contexts (check the project configurations to build or deploy):"
        '
        'lblActiveSolution
        '
        Me.lblActiveSolution.AutoSize = True
        Me.lblActiveSolution.Location = New System.Drawing.Point(12, 9)
        Me.lblActiveSolution.Name = "lblActiveSolution"
        Me.lblActiveSolution.Size = New System.Drawing.Size(140, 13)
        Me.lblActiveSolution.TabIndex = 0
        Me.lblActiveSolution.Text = "Active solution configuration"
        '
        'cboConfiguration
        '
        Me.cboConfiguration.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboConfiguration.FormattingEnabled = True
        Me.cboConfiguration.Location = New System.Drawing.Point(15, 26)
        Me.cboConfiguration.Name = "cboConfiguration"
        Me.cboConfiguration.Size = New System.Drawing.Size(282, 21)
        Me.cboConfiguration.TabIndex = 1
        '
        'ConfigurationManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(598, 356)
        Me.Controls.Add(Me.cboConfiguration)
        Me.Controls.Add(Me.lblActiveSolution)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.dgvConfiguration)
        Me.Controls.Add(Me.lblProjectContexts)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConfigurationManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration Manager"
        CType(Me.dgvConfiguration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvConfiguration As System.Windows.Forms.DataGridView
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lblProjectContexts As System.Windows.Forms.Label
    Friend WithEvents lblActiveSolution As System.Windows.Forms.Label
    Friend WithEvents cboConfiguration As System.Windows.Forms.ComboBox
    Friend WithEvents colProject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colConfiguration As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colPlatform As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents colBuild As System.Windows.Forms.DataGridViewCheckBoxColumn
End Class
End Namespace
