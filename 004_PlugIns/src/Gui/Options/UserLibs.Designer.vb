Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserLibs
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
        Me.gpbUserLibs = New System.Windows.Forms.GroupBox
        Me.btnOpen = New System.Windows.Forms.Button
        Me.lblUserLibs = New System.Windows.Forms.Label
        Me.lstUserLibs = New System.Windows.Forms.ListBox
        Me.lblUserLibsDescription = New System.Windows.Forms.Label
        Me.gpbUserLibs.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbUserLibs
        '
        Me.gpbUserLibs.Controls.Add(Me.btnOpen)
        Me.gpbUserLibs.Controls.Add(Me.lblUserLibs)
        Me.gpbUserLibs.Controls.Add(Me.lstUserLibs)
        Me.gpbUserLibs.Controls.Add(Me.lblUserLibsDescription)
        Me.gpbUserLibs.Location = New System.Drawing.Point(3, 3)
        Me.gpbUserLibs.Name = "gpbUserLibs"
        Me.gpbUserLibs.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbUserLibs.Size = New System.Drawing.Size(444, 344)
        Me.gpbUserLibs.TabIndex = 0
        Me.gpbUserLibs.TabStop = False
        Me.gpbUserLibs.Text = "UserLibs (Blitz3d only)"
        '
        'btnOpen
        '
        Me.btnOpen.Enabled = False
        Me.btnOpen.Location = New System.Drawing.Point(357, 77)
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(75, 23)
        Me.btnOpen.TabIndex = 3
        Me.btnOpen.Text = "Open"
        Me.btnOpen.UseVisualStyleBackColor = True
        '
        'lblUserLibs
        '
        Me.lblUserLibs.AutoSize = True
        Me.lblUserLibs.Location = New System.Drawing.Point(12, 61)
        Me.lblUserLibs.Name = "lblUserLibs"
        Me.lblUserLibs.Size = New System.Drawing.Size(81, 13)
        Me.lblUserLibs.TabIndex = 2
        Me.lblUserLibs.Text = "UserLibs library:"
        '
        'lstUserLibs
        '
        Me.lstUserLibs.FormattingEnabled = True
        Me.lstUserLibs.Location = New System.Drawing.Point(15, 77)
        Me.lstUserLibs.Name = "lstUserLibs"
        Me.lstUserLibs.Size = New System.Drawing.Size(336, 251)
        Me.lstUserLibs.Sorted = True
        Me.lstUserLibs.TabIndex = 1
        '
        'lblUserLibsDescription
        '
        Me.lblUserLibsDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblUserLibsDescription.Name = "lblUserLibsDescription"
        Me.lblUserLibsDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblUserLibsDescription.TabIndex = 0
        Me.lblUserLibsDescription.Text = "UserLibs allow you to link external .DLL files into Blitz3d using .decls declarat" & _
            "ion files."
        '
        'UserLibs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbUserLibs)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "UserLibs"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbUserLibs.ResumeLayout(False)
        Me.gpbUserLibs.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbUserLibs As System.Windows.Forms.GroupBox
    Friend WithEvents lblUserLibsDescription As System.Windows.Forms.Label
    Friend WithEvents lblUserLibs As System.Windows.Forms.Label
    Friend WithEvents lstUserLibs As System.Windows.Forms.ListBox
    Friend WithEvents btnOpen As System.Windows.Forms.Button

End Class
End Namespace
