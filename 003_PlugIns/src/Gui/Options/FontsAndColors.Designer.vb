Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FontsAndColors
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
        Me.gpbFontsColors = New System.Windows.Forms.GroupBox
        Me.lblFontsColorsDescription = New System.Windows.Forms.Label
        Me.cboFont = New ActiproSoftware.SyntaxEditor.FontDropDownList
        Me.btnUseDefaults = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.TextStylePreview = New ActiproSoftware.SyntaxEditor.TextStylePreview
        Me.cboFontSize = New System.Windows.Forms.ComboBox
        Me.lblSample = New System.Windows.Forms.Label
        Me.cboBackColor = New ProjectStudio.Gui.Controls.ColorComboBox
        Me.cboForeColor = New ProjectStudio.Gui.Controls.ColorComboBox
        Me.lblItemBackground = New System.Windows.Forms.Label
        Me.lblItemForeground = New System.Windows.Forms.Label
        Me.btnBackColorCustom = New System.Windows.Forms.Button
        Me.btnForeColorCustom = New System.Windows.Forms.Button
        Me.lstDisplayItems = New System.Windows.Forms.ListBox
        Me.lblFont = New System.Windows.Forms.Label
        Me.btnAdd = New System.Windows.Forms.Button
        Me.cboTemplateList = New System.Windows.Forms.ComboBox
        Me.lblTemplate = New System.Windows.Forms.Label
        Me.lblSize = New System.Windows.Forms.Label
        Me.lblDisplayItems = New System.Windows.Forms.Label
        Me.chkBold = New System.Windows.Forms.CheckBox
        Me.gpbFontsColors.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbFontsColors
        '
        Me.gpbFontsColors.Controls.Add(Me.lblFontsColorsDescription)
        Me.gpbFontsColors.Controls.Add(Me.cboFont)
        Me.gpbFontsColors.Controls.Add(Me.btnUseDefaults)
        Me.gpbFontsColors.Controls.Add(Me.btnRemove)
        Me.gpbFontsColors.Controls.Add(Me.TextStylePreview)
        Me.gpbFontsColors.Controls.Add(Me.cboFontSize)
        Me.gpbFontsColors.Controls.Add(Me.lblSample)
        Me.gpbFontsColors.Controls.Add(Me.cboBackColor)
        Me.gpbFontsColors.Controls.Add(Me.cboForeColor)
        Me.gpbFontsColors.Controls.Add(Me.lblItemBackground)
        Me.gpbFontsColors.Controls.Add(Me.lblItemForeground)
        Me.gpbFontsColors.Controls.Add(Me.btnBackColorCustom)
        Me.gpbFontsColors.Controls.Add(Me.btnForeColorCustom)
        Me.gpbFontsColors.Controls.Add(Me.lstDisplayItems)
        Me.gpbFontsColors.Controls.Add(Me.lblFont)
        Me.gpbFontsColors.Controls.Add(Me.btnAdd)
        Me.gpbFontsColors.Controls.Add(Me.cboTemplateList)
        Me.gpbFontsColors.Controls.Add(Me.lblTemplate)
        Me.gpbFontsColors.Controls.Add(Me.lblSize)
        Me.gpbFontsColors.Controls.Add(Me.lblDisplayItems)
        Me.gpbFontsColors.Controls.Add(Me.chkBold)
        Me.gpbFontsColors.Location = New System.Drawing.Point(3, 3)
        Me.gpbFontsColors.Name = "gpbFontsColors"
        Me.gpbFontsColors.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbFontsColors.Size = New System.Drawing.Size(444, 344)
        Me.gpbFontsColors.TabIndex = 0
        Me.gpbFontsColors.TabStop = False
        Me.gpbFontsColors.Text = " Fonts and Colors"
        '
        'lblFontsColorsDescription
        '
        Me.lblFontsColorsDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblFontsColorsDescription.Name = "lblFontsColorsDescription"
        Me.lblFontsColorsDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblFontsColorsDescription.TabIndex = 21
        Me.lblFontsColorsDescription.Text = "Create or edit font and color settings for the available languages in Project Stu" & _
            "dio."
        '
        'cboFont
        '
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.ItemHeight = 15
        Me.cboFont.Location = New System.Drawing.Point(15, 157)
        Me.cboFont.MaxDropDownItems = 15
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(331, 21)
        Me.cboFont.TabIndex = 20
        '
        'btnUseDefaults
        '
        Me.btnUseDefaults.Location = New System.Drawing.Point(15, 104)
        Me.btnUseDefaults.Name = "btnUseDefaults"
        Me.btnUseDefaults.Size = New System.Drawing.Size(80, 23)
        Me.btnUseDefaults.TabIndex = 19
        Me.btnUseDefaults.Text = "Use Defaults"
        Me.btnUseDefaults.UseVisualStyleBackColor = True
        '
        'btnRemove
        '
        Me.btnRemove.Enabled = False
        Me.btnRemove.Location = New System.Drawing.Point(352, 104)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(80, 23)
        Me.btnRemove.TabIndex = 3
        Me.btnRemove.Text = "Remove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'TextStylePreview
        '
        Me.TextStylePreview.Location = New System.Drawing.Point(231, 285)
        Me.TextStylePreview.Name = "TextStylePreview"
        Me.TextStylePreview.Size = New System.Drawing.Size(201, 47)
        Me.TextStylePreview.TabIndex = 17
        Me.TextStylePreview.Text = " AaBbCcXxYyZz "
        '
        'cboFontSize
        '
        Me.cboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontSize.FormattingEnabled = True
        Me.cboFontSize.Location = New System.Drawing.Point(352, 157)
        Me.cboFontSize.MaxDropDownItems = 20
        Me.cboFontSize.MaxLength = 6
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(80, 21)
        Me.cboFontSize.TabIndex = 7
        '
        'lblSample
        '
        Me.lblSample.AutoSize = True
        Me.lblSample.Location = New System.Drawing.Point(228, 269)
        Me.lblSample.Name = "lblSample"
        Me.lblSample.Size = New System.Drawing.Size(45, 13)
        Me.lblSample.TabIndex = 16
        Me.lblSample.Text = "Sample:"
        '
        'cboBackColor
        '
        Me.cboBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackColor.FormattingEnabled = True
        Me.cboBackColor.Location = New System.Drawing.Point(231, 238)
        Me.cboBackColor.Name = "cboBackColor"
        Me.cboBackColor.Size = New System.Drawing.Size(115, 21)
        Me.cboBackColor.TabIndex = 14
        '
        'cboForeColor
        '
        Me.cboForeColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cboForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboForeColor.FormattingEnabled = True
        Me.cboForeColor.Location = New System.Drawing.Point(231, 198)
        Me.cboForeColor.Name = "cboForeColor"
        Me.cboForeColor.Size = New System.Drawing.Size(115, 21)
        Me.cboForeColor.TabIndex = 11
        '
        'lblItemBackground
        '
        Me.lblItemBackground.AutoSize = True
        Me.lblItemBackground.Location = New System.Drawing.Point(228, 222)
        Me.lblItemBackground.Name = "lblItemBackground"
        Me.lblItemBackground.Size = New System.Drawing.Size(90, 13)
        Me.lblItemBackground.TabIndex = 13
        Me.lblItemBackground.Text = "Item background:"
        '
        'lblItemForeground
        '
        Me.lblItemForeground.AutoSize = True
        Me.lblItemForeground.Location = New System.Drawing.Point(228, 181)
        Me.lblItemForeground.Name = "lblItemForeground"
        Me.lblItemForeground.Size = New System.Drawing.Size(84, 13)
        Me.lblItemForeground.TabIndex = 10
        Me.lblItemForeground.Text = "Item foreground:"
        '
        'btnBackColorCustom
        '
        Me.btnBackColorCustom.Enabled = False
        Me.btnBackColorCustom.Location = New System.Drawing.Point(352, 236)
        Me.btnBackColorCustom.Name = "btnBackColorCustom"
        Me.btnBackColorCustom.Size = New System.Drawing.Size(80, 23)
        Me.btnBackColorCustom.TabIndex = 15
        Me.btnBackColorCustom.Text = "Custom..."
        Me.btnBackColorCustom.UseVisualStyleBackColor = True
        '
        'btnForeColorCustom
        '
        Me.btnForeColorCustom.Location = New System.Drawing.Point(352, 196)
        Me.btnForeColorCustom.Name = "btnForeColorCustom"
        Me.btnForeColorCustom.Size = New System.Drawing.Size(80, 23)
        Me.btnForeColorCustom.TabIndex = 12
        Me.btnForeColorCustom.Text = "Custom..."
        Me.btnForeColorCustom.UseVisualStyleBackColor = True
        '
        'lstDisplayItems
        '
        Me.lstDisplayItems.FormattingEnabled = True
        Me.lstDisplayItems.Location = New System.Drawing.Point(15, 198)
        Me.lstDisplayItems.Name = "lstDisplayItems"
        Me.lstDisplayItems.Size = New System.Drawing.Size(210, 134)
        Me.lstDisplayItems.TabIndex = 9
        '
        'lblFont
        '
        Me.lblFont.AutoSize = True
        Me.lblFont.Location = New System.Drawing.Point(12, 141)
        Me.lblFont.Name = "lblFont"
        Me.lblFont.Size = New System.Drawing.Size(184, 13)
        Me.lblFont.TabIndex = 4
        Me.lblFont.Text = "Font (bold indicates fixed width fonts):"
        '
        'btnAdd
        '
        Me.btnAdd.Enabled = False
        Me.btnAdd.Location = New System.Drawing.Point(266, 104)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(80, 23)
        Me.btnAdd.TabIndex = 2
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'cboTemplateList
        '
        Me.cboTemplateList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTemplateList.FormattingEnabled = True
        Me.cboTemplateList.Location = New System.Drawing.Point(15, 77)
        Me.cboTemplateList.Name = "cboTemplateList"
        Me.cboTemplateList.Size = New System.Drawing.Size(417, 21)
        Me.cboTemplateList.TabIndex = 1
        '
        'lblTemplate
        '
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.Location = New System.Drawing.Point(12, 61)
        Me.lblTemplate.Name = "lblTemplate"
        Me.lblTemplate.Size = New System.Drawing.Size(54, 13)
        Me.lblTemplate.TabIndex = 0
        Me.lblTemplate.Text = "Template:"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.Location = New System.Drawing.Point(349, 141)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(30, 13)
        Me.lblSize.TabIndex = 6
        Me.lblSize.Text = "Size:"
        '
        'lblDisplayItems
        '
        Me.lblDisplayItems.AutoSize = True
        Me.lblDisplayItems.Location = New System.Drawing.Point(12, 181)
        Me.lblDisplayItems.Name = "lblDisplayItems"
        Me.lblDisplayItems.Size = New System.Drawing.Size(71, 13)
        Me.lblDisplayItems.TabIndex = 8
        Me.lblDisplayItems.Text = "Display items:"
        '
        'chkBold
        '
        Me.chkBold.AutoSize = True
        Me.chkBold.Location = New System.Drawing.Point(385, 262)
        Me.chkBold.Name = "chkBold"
        Me.chkBold.Size = New System.Drawing.Size(47, 17)
        Me.chkBold.TabIndex = 17
        Me.chkBold.Text = "Bold"
        Me.chkBold.UseVisualStyleBackColor = True
        Me.chkBold.Visible = False
        '
        'FontsAndColors
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbFontsColors)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "FontsAndColors"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbFontsColors.ResumeLayout(False)
        Me.gpbFontsColors.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbFontsColors As System.Windows.Forms.GroupBox
    Friend WithEvents cboTemplateList As System.Windows.Forms.ComboBox
    Friend WithEvents lblTemplate As System.Windows.Forms.Label
    Friend WithEvents lblFont As System.Windows.Forms.Label
    Friend WithEvents btnAdd As System.Windows.Forms.Button
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblSample As System.Windows.Forms.Label
    Friend WithEvents lblItemBackground As System.Windows.Forms.Label
    Friend WithEvents lblItemForeground As System.Windows.Forms.Label
    Friend WithEvents btnBackColorCustom As System.Windows.Forms.Button
    Friend WithEvents btnForeColorCustom As System.Windows.Forms.Button
    Friend WithEvents lstDisplayItems As System.Windows.Forms.ListBox
    Friend WithEvents lblDisplayItems As System.Windows.Forms.Label
    Friend WithEvents TextStylePreview As ActiproSoftware.SyntaxEditor.TextStylePreview
    Friend WithEvents cboBackColor As ProjectStudio.Gui.Controls.ColorComboBox
    Friend WithEvents cboForeColor As ProjectStudio.Gui.Controls.ColorComboBox
    Friend WithEvents chkBold As System.Windows.Forms.CheckBox
    Friend WithEvents btnRemove As System.Windows.Forms.Button
    Friend WithEvents btnUseDefaults As System.Windows.Forms.Button
    Friend WithEvents cboFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents cboFont As ActiproSoftware.SyntaxEditor.FontDropDownList
    Friend WithEvents lblFontsColorsDescription As System.Windows.Forms.Label
End Class
End Namespace
