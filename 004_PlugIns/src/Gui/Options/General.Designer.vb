Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class General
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
        Me.btnBlitzBasicBrowse = New System.Windows.Forms.Button
        Me.txtBlitzBasicPath = New ProjectStudio.Gui.Controls.AdvancedTextBox
        Me.lblBlitzBasicPath = New System.Windows.Forms.Label
        Me.cboFontAndColorTemplate = New System.Windows.Forms.ComboBox
        Me.lblFontAndColorTemplate = New System.Windows.Forms.Label
        Me.gpbGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbGeneral
        '
        Me.gpbGeneral.Controls.Add(Me.cboFontAndColorTemplate)
        Me.gpbGeneral.Controls.Add(Me.lblFontAndColorTemplate)
        Me.gpbGeneral.Controls.Add(Me.lblGeneralDescription)
        Me.gpbGeneral.Controls.Add(Me.btnBlitzBasicBrowse)
        Me.gpbGeneral.Controls.Add(Me.txtBlitzBasicPath)
        Me.gpbGeneral.Controls.Add(Me.lblBlitzBasicPath)
        Me.gpbGeneral.Location = New System.Drawing.Point(3, 3)
        Me.gpbGeneral.Name = "gpbGeneral"
        Me.gpbGeneral.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbGeneral.Size = New System.Drawing.Size(444, 344)
        Me.gpbGeneral.TabIndex = 0
        Me.gpbGeneral.TabStop = False
        Me.gpbGeneral.Text = "General"
        '
        'lblGeneralDescription
        '
        Me.lblGeneralDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblGeneralDescription.Name = "lblGeneralDescription"
        Me.lblGeneralDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblGeneralDescription.TabIndex = 0
        Me.lblGeneralDescription.Text = "General settings for the Blitz3d/Basic environment."
        '
        'btnBlitzBasicBrowse
        '
        Me.btnBlitzBasicBrowse.Location = New System.Drawing.Point(357, 75)
        Me.btnBlitzBasicBrowse.Name = "btnBlitzBasicBrowse"
        Me.btnBlitzBasicBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBlitzBasicBrowse.TabIndex = 3
        Me.btnBlitzBasicBrowse.Text = "Browse"
        Me.btnBlitzBasicBrowse.UseVisualStyleBackColor = True
        '
        'txtBlitzBasicPath
        '
        Me.txtBlitzBasicPath.Location = New System.Drawing.Point(15, 77)
        Me.txtBlitzBasicPath.MaxLength = 512
        Me.txtBlitzBasicPath.Name = "txtBlitzBasicPath"
        Me.txtBlitzBasicPath.Size = New System.Drawing.Size(336, 20)
        Me.txtBlitzBasicPath.TabIndex = 2
        Me.txtBlitzBasicPath.TextEntryStyle = ProjectStudio.Gui.Controls.AdvancedTextBox.TextBoxStyle.Standard
        '
        'lblBlitzBasicPath
        '
        Me.lblBlitzBasicPath.AutoSize = True
        Me.lblBlitzBasicPath.Location = New System.Drawing.Point(12, 61)
        Me.lblBlitzBasicPath.Name = "lblBlitzBasicPath"
        Me.lblBlitzBasicPath.Size = New System.Drawing.Size(97, 13)
        Me.lblBlitzBasicPath.TabIndex = 1
        Me.lblBlitzBasicPath.Text = "Blitz3d/Basic Path:"
        '
        'cboFontAndColorTemplate
        '
        Me.cboFontAndColorTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontAndColorTemplate.FormattingEnabled = True
        Me.cboFontAndColorTemplate.Location = New System.Drawing.Point(15, 128)
        Me.cboFontAndColorTemplate.Name = "cboFontAndColorTemplate"
        Me.cboFontAndColorTemplate.Size = New System.Drawing.Size(273, 21)
        Me.cboFontAndColorTemplate.TabIndex = 5
        '
        'lblFontAndColorTemplate
        '
        Me.lblFontAndColorTemplate.AutoSize = True
        Me.lblFontAndColorTemplate.Location = New System.Drawing.Point(12, 112)
        Me.lblFontAndColorTemplate.Name = "lblFontAndColorTemplate"
        Me.lblFontAndColorTemplate.Size = New System.Drawing.Size(126, 13)
        Me.lblFontAndColorTemplate.TabIndex = 4
        Me.lblFontAndColorTemplate.Text = "Font and Color Template:"
        '
        'General
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbGeneral)
        Me.DoubleBuffered = True
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "General"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbGeneral.ResumeLayout(False)
        Me.gpbGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents btnBlitzBasicBrowse As System.Windows.Forms.Button
    Friend WithEvents lblBlitzBasicPath As System.Windows.Forms.Label
    Friend WithEvents lblGeneralDescription As System.Windows.Forms.Label
    Friend WithEvents txtBlitzBasicPath As ProjectStudio.Gui.Controls.AdvancedTextBox
    Friend WithEvents cboFontAndColorTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents lblFontAndColorTemplate As System.Windows.Forms.Label

End Class
End Namespace
