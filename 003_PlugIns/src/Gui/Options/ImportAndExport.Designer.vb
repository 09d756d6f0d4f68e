Imports System.Windows.Forms

Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImportAndExport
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
        Me.gpbImportAndExport = New System.Windows.Forms.GroupBox
        Me.lblGeneralDescription = New System.Windows.Forms.Label
        Me.btnBrowse = New System.Windows.Forms.Button
        Me.txtUserImportExportPath = New System.Windows.Forms.TextBox
        Me.lblAtStartup = New System.Windows.Forms.Label
        Me.gpbImportAndExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbImportAndExport
        '
        Me.gpbImportAndExport.Controls.Add(Me.lblGeneralDescription)
        Me.gpbImportAndExport.Controls.Add(Me.btnBrowse)
        Me.gpbImportAndExport.Controls.Add(Me.txtUserImportExportPath)
        Me.gpbImportAndExport.Controls.Add(Me.lblAtStartup)
        Me.gpbImportAndExport.Location = New System.Drawing.Point(3, 3)
        Me.gpbImportAndExport.Name = "gpbImportAndExport"
        Me.gpbImportAndExport.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbImportAndExport.Size = New System.Drawing.Size(444, 344)
        Me.gpbImportAndExport.TabIndex = 0
        Me.gpbImportAndExport.TabStop = False
        Me.gpbImportAndExport.Text = "Import and Export Settings"
        '
        'lblGeneralDescription
        '
        Me.lblGeneralDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblGeneralDescription.Name = "lblGeneralDescription"
        Me.lblGeneralDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblGeneralDescription.TabIndex = 3
        Me.lblGeneralDescription.Text = "Determine location to save your environment settings for Project Studio."
        '
        'btnBrowse
        '
        Me.btnBrowse.Enabled = False
        Me.btnBrowse.Location = New System.Drawing.Point(357, 75)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(75, 23)
        Me.btnBrowse.TabIndex = 2
        Me.btnBrowse.Text = "Browse..."
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'txtUserImportExportPath
        '
        Me.txtUserImportExportPath.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserImportExportPath.Enabled = False
        Me.txtUserImportExportPath.Location = New System.Drawing.Point(15, 77)
        Me.txtUserImportExportPath.Name = "txtUserImportExportPath"
        Me.txtUserImportExportPath.ReadOnly = True
        Me.txtUserImportExportPath.Size = New System.Drawing.Size(336, 20)
        Me.txtUserImportExportPath.TabIndex = 1
        '
        'lblAtStartup
        '
        Me.lblAtStartup.AutoSize = True
        Me.lblAtStartup.Enabled = False
        Me.lblAtStartup.Location = New System.Drawing.Point(12, 61)
        Me.lblAtStartup.Name = "lblAtStartup"
        Me.lblAtStartup.Size = New System.Drawing.Size(200, 13)
        Me.lblAtStartup.TabIndex = 0
        Me.lblAtStartup.Text = "Automatically save my settings to this file:"
        '
        'ImportAndExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbImportAndExport)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "ImportAndExport"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbImportAndExport.ResumeLayout(False)
        Me.gpbImportAndExport.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbImportAndExport As System.Windows.Forms.GroupBox
    Friend WithEvents lblAtStartup As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As Button
    Friend WithEvents txtUserImportExportPath As TextBox
    Friend WithEvents lblGeneralDescription As Label
End Class
End Namespace
