Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Documents
    Inherits ProjectStudio.Gui.Controls.UserOptions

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
        Me.gpbDocuments = New System.Windows.Forms.GroupBox
        Me.chkDetectFileChangeOutside = New System.Windows.Forms.CheckBox
        Me.lblDocumentsDescription = New System.Windows.Forms.Label
        Me.chkStripSpacesOnSave = New System.Windows.Forms.CheckBox
        Me.gpbDocuments.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbDocuments
        '
        Me.gpbDocuments.Controls.Add(Me.chkStripSpacesOnSave)
        Me.gpbDocuments.Controls.Add(Me.chkDetectFileChangeOutside)
        Me.gpbDocuments.Controls.Add(Me.lblDocumentsDescription)
        Me.gpbDocuments.Location = New System.Drawing.Point(3, 3)
        Me.gpbDocuments.Name = "gpbDocuments"
        Me.gpbDocuments.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbDocuments.Size = New System.Drawing.Size(444, 344)
        Me.gpbDocuments.TabIndex = 0
        Me.gpbDocuments.TabStop = False
        Me.gpbDocuments.Text = "Documents"
        '
        'chkDetectFileChangeOutside
        '
        Me.chkDetectFileChangeOutside.AutoSize = True
        Me.chkDetectFileChangeOutside.Location = New System.Drawing.Point(15, 64)
        Me.chkDetectFileChangeOutside.Name = "chkDetectFileChangeOutside"
        Me.chkDetectFileChangeOutside.Size = New System.Drawing.Size(274, 17)
        Me.chkDetectFileChangeOutside.TabIndex = 17
        Me.chkDetectFileChangeOutside.Text = "Detect when file is changed outside the environment"
        Me.chkDetectFileChangeOutside.UseVisualStyleBackColor = True
        '
        'lblDocumentsDescription
        '
        Me.lblDocumentsDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblDocumentsDescription.Name = "lblDocumentsDescription"
        Me.lblDocumentsDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblDocumentsDescription.TabIndex = 16
        Me.lblDocumentsDescription.Text = "Determine how documents are displayed and handled by Project Studio."
        '
        'chkStripSpacesOnSave
        '
        Me.chkStripSpacesOnSave.AutoSize = True
        Me.chkStripSpacesOnSave.Location = New System.Drawing.Point(15, 87)
        Me.chkStripSpacesOnSave.Name = "chkStripSpacesOnSave"
        Me.chkStripSpacesOnSave.Size = New System.Drawing.Size(303, 17)
        Me.chkStripSpacesOnSave.TabIndex = 18
        Me.chkStripSpacesOnSave.Text = "When saving documents, strip trailing spaces automatically"
        Me.chkStripSpacesOnSave.UseVisualStyleBackColor = True
        '
        'Documents
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbDocuments)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Documents"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbDocuments.ResumeLayout(False)
        Me.gpbDocuments.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbDocuments As System.Windows.Forms.GroupBox
    Friend WithEvents lblDocumentsDescription As System.Windows.Forms.Label
    Friend WithEvents chkDetectFileChangeOutside As System.Windows.Forms.CheckBox
    Friend WithEvents chkStripSpacesOnSave As System.Windows.Forms.CheckBox
End Class
End Namespace
