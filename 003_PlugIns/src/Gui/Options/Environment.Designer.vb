Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Environment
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
        Me.gpbGeneral = New System.Windows.Forms.GroupBox
        Me.lblGeneralDescription = New System.Windows.Forms.Label
        Me.chkCloseDocumentsViaTabs = New System.Windows.Forms.CheckBox
        Me.cboIDEColor = New System.Windows.Forms.ComboBox
        Me.lblIDEColorScheme = New System.Windows.Forms.Label
        Me.chkColoriseTabbedDocuments = New System.Windows.Forms.CheckBox
        Me.lblRender = New System.Windows.Forms.Label
        Me.chkShowStatusBar = New System.Windows.Forms.CheckBox
        Me.cboIDERender = New System.Windows.Forms.ComboBox
        Me.gpbOtherSettings = New System.Windows.Forms.GroupBox
        Me.btnRestoreFileAssociations = New System.Windows.Forms.Button
        Me.lblRecentUsedLists = New System.Windows.Forms.Label
        Me.txtRecentUsedList = New ProjectStudio.Gui.Controls.AdvancedTextBox
        Me.lblRecentWindowsMenu = New System.Windows.Forms.Label
        Me.txtWindowMenuItems = New ProjectStudio.Gui.Controls.AdvancedTextBox
        Me.gpbGeneral.SuspendLayout()
        Me.gpbOtherSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbGeneral
        '
        Me.gpbGeneral.Controls.Add(Me.lblGeneralDescription)
        Me.gpbGeneral.Controls.Add(Me.chkCloseDocumentsViaTabs)
        Me.gpbGeneral.Controls.Add(Me.cboIDEColor)
        Me.gpbGeneral.Controls.Add(Me.lblIDEColorScheme)
        Me.gpbGeneral.Controls.Add(Me.chkColoriseTabbedDocuments)
        Me.gpbGeneral.Controls.Add(Me.lblRender)
        Me.gpbGeneral.Controls.Add(Me.chkShowStatusBar)
        Me.gpbGeneral.Controls.Add(Me.cboIDERender)
        Me.gpbGeneral.Location = New System.Drawing.Point(3, 3)
        Me.gpbGeneral.Name = "gpbGeneral"
        Me.gpbGeneral.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbGeneral.Size = New System.Drawing.Size(444, 203)
        Me.gpbGeneral.TabIndex = 0
        Me.gpbGeneral.TabStop = False
        Me.gpbGeneral.Text = "General"
        '
        'lblGeneralDescription
        '
        Me.lblGeneralDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblGeneralDescription.Name = "lblGeneralDescription"
        Me.lblGeneralDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblGeneralDescription.TabIndex = 18
        Me.lblGeneralDescription.Text = "Determine the visual look and feel of Project Studio."
        '
        'chkCloseDocumentsViaTabs
        '
        Me.chkCloseDocumentsViaTabs.AutoSize = True
        Me.chkCloseDocumentsViaTabs.Location = New System.Drawing.Point(15, 112)
        Me.chkCloseDocumentsViaTabs.Name = "chkCloseDocumentsViaTabs"
        Me.chkCloseDocumentsViaTabs.Size = New System.Drawing.Size(151, 17)
        Me.chkCloseDocumentsViaTabs.TabIndex = 9
        Me.chkCloseDocumentsViaTabs.Text = "Close documents via Tabs"
        Me.chkCloseDocumentsViaTabs.UseVisualStyleBackColor = True
        '
        'cboIDEColor
        '
        Me.cboIDEColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDEColor.FormattingEnabled = True
        Me.cboIDEColor.Location = New System.Drawing.Point(91, 85)
        Me.cboIDEColor.Name = "cboIDEColor"
        Me.cboIDEColor.Size = New System.Drawing.Size(145, 21)
        Me.cboIDEColor.TabIndex = 3
        '
        'lblIDEColorScheme
        '
        Me.lblIDEColorScheme.AutoSize = True
        Me.lblIDEColorScheme.Location = New System.Drawing.Point(12, 88)
        Me.lblIDEColorScheme.Name = "lblIDEColorScheme"
        Me.lblIDEColorScheme.Size = New System.Drawing.Size(73, 13)
        Me.lblIDEColorScheme.TabIndex = 2
        Me.lblIDEColorScheme.Text = "Color Scheme"
        '
        'chkColoriseTabbedDocuments
        '
        Me.chkColoriseTabbedDocuments.AutoSize = True
        Me.chkColoriseTabbedDocuments.Location = New System.Drawing.Point(15, 135)
        Me.chkColoriseTabbedDocuments.Name = "chkColoriseTabbedDocuments"
        Me.chkColoriseTabbedDocuments.Size = New System.Drawing.Size(154, 17)
        Me.chkColoriseTabbedDocuments.TabIndex = 4
        Me.chkColoriseTabbedDocuments.Text = "Colorise tabbed documents"
        Me.chkColoriseTabbedDocuments.UseVisualStyleBackColor = True
        '
        'lblRender
        '
        Me.lblRender.AutoSize = True
        Me.lblRender.Location = New System.Drawing.Point(12, 61)
        Me.lblRender.Name = "lblRender"
        Me.lblRender.Size = New System.Drawing.Size(42, 13)
        Me.lblRender.TabIndex = 0
        Me.lblRender.Text = "Render"
        '
        'chkShowStatusBar
        '
        Me.chkShowStatusBar.AutoSize = True
        Me.chkShowStatusBar.Location = New System.Drawing.Point(15, 158)
        Me.chkShowStatusBar.Name = "chkShowStatusBar"
        Me.chkShowStatusBar.Size = New System.Drawing.Size(102, 17)
        Me.chkShowStatusBar.TabIndex = 5
        Me.chkShowStatusBar.Text = "Show status bar"
        Me.chkShowStatusBar.UseVisualStyleBackColor = True
        '
        'cboIDERender
        '
        Me.cboIDERender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDERender.FormattingEnabled = True
        Me.cboIDERender.Location = New System.Drawing.Point(91, 58)
        Me.cboIDERender.Name = "cboIDERender"
        Me.cboIDERender.Size = New System.Drawing.Size(286, 21)
        Me.cboIDERender.TabIndex = 1
        '
        'gpbOtherSettings
        '
        Me.gpbOtherSettings.Controls.Add(Me.btnRestoreFileAssociations)
        Me.gpbOtherSettings.Controls.Add(Me.lblRecentUsedLists)
        Me.gpbOtherSettings.Controls.Add(Me.txtRecentUsedList)
        Me.gpbOtherSettings.Controls.Add(Me.lblRecentWindowsMenu)
        Me.gpbOtherSettings.Controls.Add(Me.txtWindowMenuItems)
        Me.gpbOtherSettings.Location = New System.Drawing.Point(3, 212)
        Me.gpbOtherSettings.Name = "gpbOtherSettings"
        Me.gpbOtherSettings.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbOtherSettings.Size = New System.Drawing.Size(444, 135)
        Me.gpbOtherSettings.TabIndex = 1
        Me.gpbOtherSettings.TabStop = False
        Me.gpbOtherSettings.Text = "Other settings"
        '
        'btnRestoreFileAssociations
        '
        Me.btnRestoreFileAssociations.Location = New System.Drawing.Point(15, 86)
        Me.btnRestoreFileAssociations.Name = "btnRestoreFileAssociations"
        Me.btnRestoreFileAssociations.Size = New System.Drawing.Size(161, 23)
        Me.btnRestoreFileAssociations.TabIndex = 7
        Me.btnRestoreFileAssociations.Text = "Restore File Associations"
        Me.btnRestoreFileAssociations.UseVisualStyleBackColor = True
        '
        'lblRecentUsedLists
        '
        Me.lblRecentUsedLists.AutoSize = True
        Me.lblRecentUsedLists.Location = New System.Drawing.Point(54, 54)
        Me.lblRecentUsedLists.Name = "lblRecentUsedLists"
        Me.lblRecentUsedLists.Size = New System.Drawing.Size(162, 13)
        Me.lblRecentUsedLists.TabIndex = 3
        Me.lblRecentUsedLists.Text = "items shown in recently used lists"
        '
        'txtRecentUsedList
        '
        Me.txtRecentUsedList.Location = New System.Drawing.Point(15, 51)
        Me.txtRecentUsedList.MaxLength = 2
        Me.txtRecentUsedList.Name = "txtRecentUsedList"
        Me.txtRecentUsedList.Size = New System.Drawing.Size(33, 20)
        Me.txtRecentUsedList.TabIndex = 2
        Me.txtRecentUsedList.TextEntryStyle = ProjectStudio.Gui.Controls.AdvancedTextBox.TextBoxStyle.Numeric
        '
        'lblRecentWindowsMenu
        '
        Me.lblRecentWindowsMenu.AutoSize = True
        Me.lblRecentWindowsMenu.Location = New System.Drawing.Point(54, 28)
        Me.lblRecentWindowsMenu.Name = "lblRecentWindowsMenu"
        Me.lblRecentWindowsMenu.Size = New System.Drawing.Size(152, 13)
        Me.lblRecentWindowsMenu.TabIndex = 1
        Me.lblRecentWindowsMenu.Text = "items shown in Windows menu"
        '
        'txtWindowMenuItems
        '
        Me.txtWindowMenuItems.Location = New System.Drawing.Point(15, 25)
        Me.txtWindowMenuItems.MaxLength = 2
        Me.txtWindowMenuItems.Name = "txtWindowMenuItems"
        Me.txtWindowMenuItems.Size = New System.Drawing.Size(33, 20)
        Me.txtWindowMenuItems.TabIndex = 0
        Me.txtWindowMenuItems.TextEntryStyle = ProjectStudio.Gui.Controls.AdvancedTextBox.TextBoxStyle.Numeric
        '
        'Environment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbOtherSettings)
        Me.Controls.Add(Me.gpbGeneral)
        Me.DoubleBuffered = True
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Environment"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbGeneral.ResumeLayout(False)
        Me.gpbGeneral.PerformLayout()
        Me.gpbOtherSettings.ResumeLayout(False)
        Me.gpbOtherSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents cboIDERender As System.Windows.Forms.ComboBox
    Friend WithEvents gpbOtherSettings As System.Windows.Forms.GroupBox
    Friend WithEvents lblRecentUsedLists As System.Windows.Forms.Label
    Friend WithEvents lblRecentWindowsMenu As System.Windows.Forms.Label
    Friend WithEvents lblRender As System.Windows.Forms.Label
    Friend WithEvents chkShowStatusBar As System.Windows.Forms.CheckBox
    Friend WithEvents chkColoriseTabbedDocuments As System.Windows.Forms.CheckBox
    Friend WithEvents cboIDEColor As System.Windows.Forms.ComboBox
    Friend WithEvents lblIDEColorScheme As System.Windows.Forms.Label
    Friend WithEvents txtRecentUsedList As ProjectStudio.Gui.Controls.AdvancedTextBox
    Friend WithEvents txtWindowMenuItems As ProjectStudio.Gui.Controls.AdvancedTextBox
    Friend WithEvents chkCloseDocumentsViaTabs As System.Windows.Forms.CheckBox
    Friend WithEvents lblGeneralDescription As System.Windows.Forms.Label
    Friend WithEvents btnRestoreFileAssociations As System.Windows.Forms.Button

End Class
End Namespace
