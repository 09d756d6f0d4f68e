Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SaveProject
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
        Me.txtSolutionName = New System.Windows.Forms.TextBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblLine = New System.Windows.Forms.Label()
        Me.btnSave = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.chkCreateSolutionDirectory = New System.Windows.Forms.CheckBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.cboLocation = New System.Windows.Forms.ComboBox()
        Me.lblSolutionName = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.SuspendLayout()
        '
        'txtSolutionName
        '
        Me.txtSolutionName.Enabled = False
        Me.txtSolutionName.Location = New System.Drawing.Point(108, 66)
        Me.txtSolutionName.Name = "txtSolutionName"
        Me.txtSolutionName.Size = New System.Drawing.Size(263, 20)
        Me.txtSolutionName.TabIndex = 8
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(9, 43)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblLocation.TabIndex = 4
        Me.lblLocation.Text = "Location:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(108, 14)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(474, 20)
        Me.txtName.TabIndex = 3
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(9, 17)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 2
        Me.lblName.Text = "Name:"
        '
        'lblLine
        '
        Me.lblLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLine.Location = New System.Drawing.Point(9, 91)
        Me.lblLine.Name = "lblLine"
        Me.lblLine.Size = New System.Drawing.Size(653, 2)
        Me.lblLine.TabIndex = 10
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(507, 102)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(75, 23)
        Me.btnSave.TabIndex = 0
        Me.btnSave.Text = "Save"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(588, 102)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        '
        'chkCreateSolutionDirectory
        '
        Me.chkCreateSolutionDirectory.Location = New System.Drawing.Point(386, 68)
        Me.chkCreateSolutionDirectory.Name = "chkCreateSolutionDirectory"
        Me.chkCreateSolutionDirectory.Size = New System.Drawing.Size(164, 16)
        Me.chkCreateSolutionDirectory.TabIndex = 9
        Me.chkCreateSolutionDirectory.Text = "Create directory for solution"
        '
        'btnBrowse
        '
        Me.btnBrowse.Location = New System.Drawing.Point(588, 38)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 6
        Me.btnBrowse.Text = "Browse..."
        '
        'cboLocation
        '
        Me.cboLocation.FormattingEnabled = True
        Me.cboLocation.Location = New System.Drawing.Point(108, 40)
        Me.cboLocation.Name = "cboLocation"
        Me.cboLocation.Size = New System.Drawing.Size(474, 21)
        Me.cboLocation.TabIndex = 5
        '
        'lblSolutionName
        '
        Me.lblSolutionName.AutoSize = True
        Me.lblSolutionName.Location = New System.Drawing.Point(9, 69)
        Me.lblSolutionName.Name = "lblSolutionName"
        Me.lblSolutionName.Size = New System.Drawing.Size(79, 13)
        Me.lblSolutionName.TabIndex = 7
        Me.lblSolutionName.Text = "Solution Name:"
        '
        'SaveProject
        '
        Me.AcceptButton = Me.btnSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(672, 134)
        Me.Controls.Add(Me.txtSolutionName)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.lblLine)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkCreateSolutionDirectory)
        Me.Controls.Add(Me.btnBrowse)
        Me.Controls.Add(Me.cboLocation)
        Me.Controls.Add(Me.lblSolutionName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SaveProject"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Save Project"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtSolutionName As System.Windows.Forms.TextBox
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblLine As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chkCreateSolutionDirectory As System.Windows.Forms.CheckBox
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents cboLocation As System.Windows.Forms.ComboBox
    Friend WithEvents lblSolutionName As System.Windows.Forms.Label
    Private WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
End Class
End Namespace
