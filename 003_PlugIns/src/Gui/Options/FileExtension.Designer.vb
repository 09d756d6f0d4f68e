Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FileExtension
    Inherits ProjectStudio.Gui.Controls.UserOptions

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gpbFileExtension = New System.Windows.Forms.GroupBox
        Me.lblFileExtensionDescription = New System.Windows.Forms.Label
        Me.txtExtension = New ProjectStudio.Gui.Controls.AdvancedTextBox
        Me.chkLetWindowsDetermine = New System.Windows.Forms.CheckBox
        Me.lvwExtensionList = New System.Windows.Forms.ListView
        Me.colExtension = New System.Windows.Forms.ColumnHeader
        Me.colLanguage = New System.Windows.Forms.ColumnHeader
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnAddApply = New System.Windows.Forms.Button
        Me.cboLanguageList = New System.Windows.Forms.ComboBox
        Me.lblEditor = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.gpbFileExtension.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbFileExtension
        '
        Me.gpbFileExtension.Controls.Add(Me.lblFileExtensionDescription)
        Me.gpbFileExtension.Controls.Add(Me.txtExtension)
        Me.gpbFileExtension.Controls.Add(Me.chkLetWindowsDetermine)
        Me.gpbFileExtension.Controls.Add(Me.lvwExtensionList)
        Me.gpbFileExtension.Controls.Add(Me.btnRemove)
        Me.gpbFileExtension.Controls.Add(Me.btnAddApply)
        Me.gpbFileExtension.Controls.Add(Me.cboLanguageList)
        Me.gpbFileExtension.Controls.Add(Me.lblEditor)
        Me.gpbFileExtension.Controls.Add(Me.Label1)
        Me.gpbFileExtension.Location = New System.Drawing.Point(3, 3)
        Me.gpbFileExtension.Name = "gpbFileExtension"
        Me.gpbFileExtension.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbFileExtension.Size = New System.Drawing.Size(444, 344)
        Me.gpbFileExtension.TabIndex = 0
        Me.gpbFileExtension.TabStop = False
        Me.gpbFileExtension.Text = "File Extension"
        '
        'lblFileExtensionDescription
        '
        Me.lblFileExtensionDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblFileExtensionDescription.Name = "lblFileExtensionDescription"
        Me.lblFileExtensionDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblFileExtensionDescription.TabIndex = 19
        Me.lblFileExtensionDescription.Text = "File extensions allow you to open your documents with one of the available langua" & _
            "ges within Project Studio."
        '
        'txtExtension
        '
        Me.txtExtension.AllowSpaces = False
        Me.txtExtension.Location = New System.Drawing.Point(15, 77)
        Me.txtExtension.MaxLength = 256
        Me.txtExtension.Name = "txtExtension"
        Me.txtExtension.Size = New System.Drawing.Size(54, 20)
        Me.txtExtension.TabIndex = 10
        Me.txtExtension.TextEntryStyle = ProjectStudio.Gui.Controls.AdvancedTextBox.TextBoxStyle.TextAndNumeric
        '
        'chkLetWindowsDetermine
        '
        Me.chkLetWindowsDetermine.AutoSize = True
        Me.chkLetWindowsDetermine.Location = New System.Drawing.Point(15, 315)
        Me.chkLetWindowsDetermine.Name = "chkLetWindowsDetermine"
        Me.chkLetWindowsDetermine.Size = New System.Drawing.Size(313, 17)
        Me.chkLetWindowsDetermine.TabIndex = 9
        Me.chkLetWindowsDetermine.Text = "Let Windows determine application to open for unknown files"
        Me.chkLetWindowsDetermine.UseVisualStyleBackColor = True
        '
        'lvwExtensionList
        '
        Me.lvwExtensionList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colExtension, Me.colLanguage})
        Me.lvwExtensionList.FullRowSelect = True
        Me.lvwExtensionList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwExtensionList.HideSelection = False
        Me.lvwExtensionList.Location = New System.Drawing.Point(15, 133)
        Me.lvwExtensionList.MultiSelect = False
        Me.lvwExtensionList.Name = "lvwExtensionList"
        Me.lvwExtensionList.Size = New System.Drawing.Size(417, 176)
        Me.lvwExtensionList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lvwExtensionList.TabIndex = 7
        Me.lvwExtensionList.UseCompatibleStateImageBehavior = False
        Me.lvwExtensionList.View = System.Windows.Forms.View.Details
        '
        'colExtension
        '
        Me.colExtension.Text = "Extension"
        Me.colExtension.Width = 80
        '
        'colLanguage
        '
        Me.colLanguage.Text = "Language"
        Me.colLanguage.Width = 330
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(357, 104)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(75, 23)
        Me.btnRemove.TabIndex = 5
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnAddApply
        '
        Me.btnAddApply.Enabled = False
        Me.btnAddApply.Location = New System.Drawing.Point(276, 104)
        Me.btnAddApply.Name = "btnAddApply"
        Me.btnAddApply.Size = New System.Drawing.Size(75, 23)
        Me.btnAddApply.TabIndex = 4
        Me.btnAddApply.Text = "Add"
        Me.btnAddApply.UseVisualStyleBackColor = True
        '
        'cboLanguageList
        '
        Me.cboLanguageList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLanguageList.FormattingEnabled = True
        Me.cboLanguageList.Location = New System.Drawing.Point(75, 77)
        Me.cboLanguageList.Name = "cboLanguageList"
        Me.cboLanguageList.Size = New System.Drawing.Size(357, 21)
        Me.cboLanguageList.TabIndex = 3
        '
        'lblEditor
        '
        Me.lblEditor.AutoSize = True
        Me.lblEditor.Location = New System.Drawing.Point(74, 61)
        Me.lblEditor.Name = "lblEditor"
        Me.lblEditor.Size = New System.Drawing.Size(58, 13)
        Me.lblEditor.TabIndex = 2
        Me.lblEditor.Text = "Language:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 61)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Extension:"
        '
        'FileExtension
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbFileExtension)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "FileExtension"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbFileExtension.ResumeLayout(False)
        Me.gpbFileExtension.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbFileExtension As System.Windows.Forms.GroupBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnAddApply As System.Windows.Forms.Button
    Friend WithEvents cboLanguageList As System.Windows.Forms.ComboBox
    Friend WithEvents lblEditor As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvwExtensionList As System.Windows.Forms.ListView
    Friend WithEvents colExtension As System.Windows.Forms.ColumnHeader
    Friend WithEvents colLanguage As System.Windows.Forms.ColumnHeader
    Friend WithEvents chkLetWindowsDetermine As System.Windows.Forms.CheckBox
    Friend WithEvents txtExtension As ProjectStudio.Gui.Controls.AdvancedTextBox
    Friend WithEvents lblFileExtensionDescription As System.Windows.Forms.Label

End Class
End Namespace
