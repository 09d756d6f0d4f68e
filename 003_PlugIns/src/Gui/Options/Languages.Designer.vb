Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Languages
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
        Me.gpbGeneral = New System.Windows.Forms.GroupBox()
        Me.cboDefaultLanguage = New System.Windows.Forms.ComboBox()
        Me.lblDefaultLanguage = New System.Windows.Forms.Label()
        Me.lblGeneralDescription = New System.Windows.Forms.Label()
        Me.gpbGeneral.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbGeneral
        '
        Me.gpbGeneral.Controls.Add(Me.cboDefaultLanguage)
        Me.gpbGeneral.Controls.Add(Me.lblDefaultLanguage)
        Me.gpbGeneral.Controls.Add(Me.lblGeneralDescription)
        Me.gpbGeneral.Location = New System.Drawing.Point(3, 3)
        Me.gpbGeneral.Name = "gpbGeneral"
        Me.gpbGeneral.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbGeneral.Size = New System.Drawing.Size(444, 344)
        Me.gpbGeneral.TabIndex = 0
        Me.gpbGeneral.TabStop = False
        Me.gpbGeneral.Text = "Languages"
        '
        'cboDefaultLanguage
        '
        Me.cboDefaultLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDefaultLanguage.FormattingEnabled = True
        Me.cboDefaultLanguage.Location = New System.Drawing.Point(15, 77)
        Me.cboDefaultLanguage.Name = "cboDefaultLanguage"
        Me.cboDefaultLanguage.Size = New System.Drawing.Size(185, 21)
        Me.cboDefaultLanguage.TabIndex = 2
        '
        'lblDefaultLanguage
        '
        Me.lblDefaultLanguage.AutoSize = True
        Me.lblDefaultLanguage.Location = New System.Drawing.Point(12, 61)
        Me.lblDefaultLanguage.Name = "lblDefaultLanguage"
        Me.lblDefaultLanguage.Size = New System.Drawing.Size(95, 13)
        Me.lblDefaultLanguage.TabIndex = 1
        Me.lblDefaultLanguage.Text = "Default Language:"
        '
        'lblGeneralDescription
        '
        Me.lblGeneralDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblGeneralDescription.Name = "lblGeneralDescription"
        Me.lblGeneralDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblGeneralDescription.TabIndex = 0
        Me.lblGeneralDescription.Text = "Select the default lanuage to use with Project Studio.  The default language is u" & _
            "tilised when accessing items such as help."
        '
        'Languages
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbGeneral)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Languages"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbGeneral.ResumeLayout(False)
        Me.gpbGeneral.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents lblGeneralDescription As System.Windows.Forms.Label
    Friend WithEvents cboDefaultLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblDefaultLanguage As System.Windows.Forms.Label
End Class
End Namespace
