Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Tabs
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
        Me.gpbTabs = New System.Windows.Forms.GroupBox
        Me.lblTabsDescription = New System.Windows.Forms.Label
        Me.txtTabSize = New ProjectStudio.Gui.Controls.AdvancedTextBox
        Me.rdoTabsKeepTabs = New System.Windows.Forms.RadioButton
        Me.rdoTabsInsertSpaces = New System.Windows.Forms.RadioButton
        Me.lblTabSize = New System.Windows.Forms.Label
        Me.gpbIndentation = New System.Windows.Forms.GroupBox
        Me.lblIndentationDescription = New System.Windows.Forms.Label
        Me.chkShowIndentationGuides = New System.Windows.Forms.CheckBox
        Me.rdoIndentationSmart = New System.Windows.Forms.RadioButton
        Me.rdoIndentationBlock = New System.Windows.Forms.RadioButton
        Me.rdoIndentationNone = New System.Windows.Forms.RadioButton
        Me.gpbTabs.SuspendLayout()
        Me.gpbIndentation.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbTabs
        '
        Me.gpbTabs.Controls.Add(Me.lblTabsDescription)
        Me.gpbTabs.Controls.Add(Me.txtTabSize)
        Me.gpbTabs.Controls.Add(Me.rdoTabsKeepTabs)
        Me.gpbTabs.Controls.Add(Me.rdoTabsInsertSpaces)
        Me.gpbTabs.Controls.Add(Me.lblTabSize)
        Me.gpbTabs.Location = New System.Drawing.Point(3, 3)
        Me.gpbTabs.Name = "gpbTabs"
        Me.gpbTabs.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbTabs.Size = New System.Drawing.Size(444, 155)
        Me.gpbTabs.TabIndex = 0
        Me.gpbTabs.TabStop = False
        Me.gpbTabs.Text = "Tabs"
        '
        'lblTabsDescription
        '
        Me.lblTabsDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblTabsDescription.Name = "lblTabsDescription"
        Me.lblTabsDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblTabsDescription.TabIndex = 17
        Me.lblTabsDescription.Text = "Determine how tabs are processed when editing documents."
        '
        'txtTabSize
        '
        Me.txtTabSize.AllowSpaces = False
        Me.txtTabSize.Location = New System.Drawing.Point(70, 58)
        Me.txtTabSize.MaxLength = 2
        Me.txtTabSize.Name = "txtTabSize"
        Me.txtTabSize.Size = New System.Drawing.Size(43, 20)
        Me.txtTabSize.TabIndex = 4
        Me.txtTabSize.TextEntryStyle = ProjectStudio.Gui.Controls.AdvancedTextBox.TextBoxStyle.Numeric
        '
        'rdoTabsKeepTabs
        '
        Me.rdoTabsKeepTabs.AutoSize = True
        Me.rdoTabsKeepTabs.Location = New System.Drawing.Point(15, 107)
        Me.rdoTabsKeepTabs.Name = "rdoTabsKeepTabs"
        Me.rdoTabsKeepTabs.Size = New System.Drawing.Size(73, 17)
        Me.rdoTabsKeepTabs.TabIndex = 3
        Me.rdoTabsKeepTabs.TabStop = True
        Me.rdoTabsKeepTabs.Text = "Keep tabs"
        Me.rdoTabsKeepTabs.UseVisualStyleBackColor = True
        '
        'rdoTabsInsertSpaces
        '
        Me.rdoTabsInsertSpaces.AutoSize = True
        Me.rdoTabsInsertSpaces.Location = New System.Drawing.Point(15, 84)
        Me.rdoTabsInsertSpaces.Name = "rdoTabsInsertSpaces"
        Me.rdoTabsInsertSpaces.Size = New System.Drawing.Size(88, 17)
        Me.rdoTabsInsertSpaces.TabIndex = 2
        Me.rdoTabsInsertSpaces.TabStop = True
        Me.rdoTabsInsertSpaces.Text = "Insert spaces"
        Me.rdoTabsInsertSpaces.UseVisualStyleBackColor = True
        '
        'lblTabSize
        '
        Me.lblTabSize.AutoSize = True
        Me.lblTabSize.Location = New System.Drawing.Point(12, 61)
        Me.lblTabSize.Name = "lblTabSize"
        Me.lblTabSize.Size = New System.Drawing.Size(50, 13)
        Me.lblTabSize.TabIndex = 0
        Me.lblTabSize.Text = "Tab size:"
        '
        'gpbIndentation
        '
        Me.gpbIndentation.Controls.Add(Me.lblIndentationDescription)
        Me.gpbIndentation.Controls.Add(Me.chkShowIndentationGuides)
        Me.gpbIndentation.Controls.Add(Me.rdoIndentationSmart)
        Me.gpbIndentation.Controls.Add(Me.rdoIndentationBlock)
        Me.gpbIndentation.Controls.Add(Me.rdoIndentationNone)
        Me.gpbIndentation.Location = New System.Drawing.Point(3, 164)
        Me.gpbIndentation.Name = "gpbIndentation"
        Me.gpbIndentation.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbIndentation.Size = New System.Drawing.Size(444, 183)
        Me.gpbIndentation.TabIndex = 1
        Me.gpbIndentation.TabStop = False
        Me.gpbIndentation.Text = "Indentation"
        '
        'lblIndentationDescription
        '
        Me.lblIndentationDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblIndentationDescription.Name = "lblIndentationDescription"
        Me.lblIndentationDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblIndentationDescription.TabIndex = 18
        Me.lblIndentationDescription.Text = "Determine how indentation is processed when editing documents."
        '
        'chkShowIndentationGuides
        '
        Me.chkShowIndentationGuides.AutoSize = True
        Me.chkShowIndentationGuides.Location = New System.Drawing.Point(15, 142)
        Me.chkShowIndentationGuides.Name = "chkShowIndentationGuides"
        Me.chkShowIndentationGuides.Size = New System.Drawing.Size(142, 17)
        Me.chkShowIndentationGuides.TabIndex = 3
        Me.chkShowIndentationGuides.Text = "Show indentation guides"
        Me.chkShowIndentationGuides.UseVisualStyleBackColor = True
        '
        'rdoIndentationSmart
        '
        Me.rdoIndentationSmart.AutoSize = True
        Me.rdoIndentationSmart.Location = New System.Drawing.Point(15, 110)
        Me.rdoIndentationSmart.Name = "rdoIndentationSmart"
        Me.rdoIndentationSmart.Size = New System.Drawing.Size(52, 17)
        Me.rdoIndentationSmart.TabIndex = 2
        Me.rdoIndentationSmart.TabStop = True
        Me.rdoIndentationSmart.Text = "Smart"
        Me.rdoIndentationSmart.UseVisualStyleBackColor = True
        '
        'rdoIndentationBlock
        '
        Me.rdoIndentationBlock.AutoSize = True
        Me.rdoIndentationBlock.Location = New System.Drawing.Point(15, 87)
        Me.rdoIndentationBlock.Name = "rdoIndentationBlock"
        Me.rdoIndentationBlock.Size = New System.Drawing.Size(52, 17)
        Me.rdoIndentationBlock.TabIndex = 1
        Me.rdoIndentationBlock.TabStop = True
        Me.rdoIndentationBlock.Text = "Block"
        Me.rdoIndentationBlock.UseVisualStyleBackColor = True
        '
        'rdoIndentationNone
        '
        Me.rdoIndentationNone.AutoSize = True
        Me.rdoIndentationNone.Location = New System.Drawing.Point(15, 64)
        Me.rdoIndentationNone.Name = "rdoIndentationNone"
        Me.rdoIndentationNone.Size = New System.Drawing.Size(51, 17)
        Me.rdoIndentationNone.TabIndex = 0
        Me.rdoIndentationNone.TabStop = True
        Me.rdoIndentationNone.Text = "None"
        Me.rdoIndentationNone.UseVisualStyleBackColor = True
        '
        'Tabs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbIndentation)
        Me.Controls.Add(Me.gpbTabs)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Tabs"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbTabs.ResumeLayout(False)
        Me.gpbTabs.PerformLayout()
        Me.gpbIndentation.ResumeLayout(False)
        Me.gpbIndentation.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbTabs As System.Windows.Forms.GroupBox
    Friend WithEvents gpbIndentation As System.Windows.Forms.GroupBox
    Friend WithEvents rdoIndentationSmart As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIndentationBlock As System.Windows.Forms.RadioButton
    Friend WithEvents rdoIndentationNone As System.Windows.Forms.RadioButton
    Friend WithEvents lblTabSize As System.Windows.Forms.Label
    Friend WithEvents chkShowIndentationGuides As System.Windows.Forms.CheckBox
    Friend WithEvents rdoTabsKeepTabs As System.Windows.Forms.RadioButton
    Friend WithEvents rdoTabsInsertSpaces As System.Windows.Forms.RadioButton
    Friend WithEvents txtTabSize As ProjectStudio.Gui.Controls.AdvancedTextBox
    Friend WithEvents lblTabsDescription As System.Windows.Forms.Label
    Friend WithEvents lblIndentationDescription As System.Windows.Forms.Label

End Class
End Namespace
