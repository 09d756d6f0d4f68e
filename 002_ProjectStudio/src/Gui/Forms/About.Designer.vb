Namespace Gui.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(About))
        Me.btnOk = New System.Windows.Forms.Button
        Me.lstInstalledPlugins = New System.Windows.Forms.ListBox
        Me.lblInstalledPlugins = New System.Windows.Forms.Label
        Me.lblWarning = New System.Windows.Forms.Label
        Me.lblLicencedTo = New System.Windows.Forms.Label
        Me.lblLicenceName = New System.Windows.Forms.Label
        Me.lblProgramVersion = New System.Windows.Forms.Label
        Me.lblProgramCopyright = New System.Windows.Forms.Label
        Me.lblProgramLicence = New System.Windows.Forms.Label
        Me.lblLicenceOrganisation = New System.Windows.Forms.Label
        Me.picBackgroundExpress = New System.Windows.Forms.PictureBox
        CType(Me.picBackgroundExpress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(461, 297)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(75, 23)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "Ok"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'lstInstalledPlugins
        '
        Me.lstInstalledPlugins.FormattingEnabled = True
        Me.lstInstalledPlugins.Location = New System.Drawing.Point(12, 152)
        Me.lstInstalledPlugins.Name = "lstInstalledPlugins"
        Me.lstInstalledPlugins.Size = New System.Drawing.Size(524, 82)
        Me.lstInstalledPlugins.TabIndex = 1
        '
        'lblInstalledPlugins
        '
        Me.lblInstalledPlugins.AutoSize = True
        Me.lblInstalledPlugins.BackColor = System.Drawing.Color.Transparent
        Me.lblInstalledPlugins.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstalledPlugins.Location = New System.Drawing.Point(12, 136)
        Me.lblInstalledPlugins.Name = "lblInstalledPlugins"
        Me.lblInstalledPlugins.Size = New System.Drawing.Size(107, 13)
        Me.lblInstalledPlugins.TabIndex = 2
        Me.lblInstalledPlugins.Text = "Installed plug-ins:"
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.Transparent
        Me.lblWarning.Location = New System.Drawing.Point(12, 240)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(524, 46)
        Me.lblWarning.TabIndex = 3
        Me.lblWarning.Text = resources.GetString("lblWarning.Text")
        '
        'lblLicencedTo
        '
        Me.lblLicencedTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicencedTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicencedTo.Location = New System.Drawing.Point(319, 81)
        Me.lblLicencedTo.Name = "lblLicencedTo"
        Me.lblLicencedTo.Size = New System.Drawing.Size(217, 15)
        Me.lblLicencedTo.TabIndex = 4
        Me.lblLicencedTo.Text = "This program is licenced to:"
        '
        'lblLicenceName
        '
        Me.lblLicenceName.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenceName.Location = New System.Drawing.Point(319, 94)
        Me.lblLicenceName.Name = "lblLicenceName"
        Me.lblLicenceName.Size = New System.Drawing.Size(217, 15)
        Me.lblLicenceName.TabIndex = 5
        '
        'lblProgramVersion
        '
        Me.lblProgramVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProgramVersion.Location = New System.Drawing.Point(12, 81)
        Me.lblProgramVersion.Name = "lblProgramVersion"
        Me.lblProgramVersion.Size = New System.Drawing.Size(288, 15)
        Me.lblProgramVersion.TabIndex = 8
        '
        'lblProgramCopyright
        '
        Me.lblProgramCopyright.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramCopyright.Location = New System.Drawing.Point(12, 94)
        Me.lblProgramCopyright.Name = "lblProgramCopyright"
        Me.lblProgramCopyright.Size = New System.Drawing.Size(288, 15)
        Me.lblProgramCopyright.TabIndex = 9
        '
        'lblProgramLicence
        '
        Me.lblProgramLicence.BackColor = System.Drawing.Color.Transparent
        Me.lblProgramLicence.Location = New System.Drawing.Point(12, 107)
        Me.lblProgramLicence.Name = "lblProgramLicence"
        Me.lblProgramLicence.Size = New System.Drawing.Size(288, 15)
        Me.lblProgramLicence.TabIndex = 10
        '
        'lblLicenceOrganisation
        '
        Me.lblLicenceOrganisation.BackColor = System.Drawing.Color.Transparent
        Me.lblLicenceOrganisation.Location = New System.Drawing.Point(319, 107)
        Me.lblLicenceOrganisation.Name = "lblLicenceOrganisation"
        Me.lblLicenceOrganisation.Size = New System.Drawing.Size(217, 15)
        Me.lblLicenceOrganisation.TabIndex = 11
        '
        'picBackgroundExpress
        '
        Me.picBackgroundExpress.Image = CType(resources.GetObject("picBackgroundExpress.Image"), System.Drawing.Image)
        Me.picBackgroundExpress.Location = New System.Drawing.Point(512, 12)
        Me.picBackgroundExpress.Name = "picBackgroundExpress"
        Me.picBackgroundExpress.Size = New System.Drawing.Size(248, 97)
        Me.picBackgroundExpress.TabIndex = 20
        Me.picBackgroundExpress.TabStop = False
        Me.picBackgroundExpress.Visible = False
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(547, 329)
        Me.Controls.Add(Me.picBackgroundExpress)
        Me.Controls.Add(Me.lblLicenceOrganisation)
        Me.Controls.Add(Me.lblProgramLicence)
        Me.Controls.Add(Me.lblProgramCopyright)
        Me.Controls.Add(Me.lblProgramVersion)
        Me.Controls.Add(Me.lblLicenceName)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lstInstalledPlugins)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblInstalledPlugins)
        Me.Controls.Add(Me.lblLicencedTo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "About"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "About"
        CType(Me.picBackgroundExpress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents lstInstalledPlugins As System.Windows.Forms.ListBox
    Friend WithEvents lblInstalledPlugins As System.Windows.Forms.Label
    Friend WithEvents lblWarning As System.Windows.Forms.Label
    Friend WithEvents lblLicencedTo As System.Windows.Forms.Label
    Friend WithEvents lblLicenceName As System.Windows.Forms.Label
    Friend WithEvents lblProgramVersion As System.Windows.Forms.Label
    Friend WithEvents lblProgramCopyright As System.Windows.Forms.Label
    Friend WithEvents lblProgramLicence As System.Windows.Forms.Label
    Friend WithEvents lblLicenceOrganisation As System.Windows.Forms.Label
    Friend WithEvents picBackgroundExpress As System.Windows.Forms.PictureBox
End Class
End Namespace
