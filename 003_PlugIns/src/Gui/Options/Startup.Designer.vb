Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Startup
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
        Me.gpbStartup = New System.Windows.Forms.GroupBox
        Me.txtNewsChannel = New System.Windows.Forms.TextBox
        Me.lblStartPageNewsChannel = New System.Windows.Forms.Label
        Me.cboAtStartup = New System.Windows.Forms.ComboBox
        Me.lblAtStartup = New System.Windows.Forms.Label
        Me.lblStartupDescription = New System.Windows.Forms.Label
        Me.lblNewsChannelNote = New System.Windows.Forms.Label
        Me.gpbStartup.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbStartup
        '
        Me.gpbStartup.Controls.Add(Me.lblNewsChannelNote)
        Me.gpbStartup.Controls.Add(Me.lblStartupDescription)
        Me.gpbStartup.Controls.Add(Me.txtNewsChannel)
        Me.gpbStartup.Controls.Add(Me.lblStartPageNewsChannel)
        Me.gpbStartup.Controls.Add(Me.cboAtStartup)
        Me.gpbStartup.Controls.Add(Me.lblAtStartup)
        Me.gpbStartup.Location = New System.Drawing.Point(3, 3)
        Me.gpbStartup.Name = "gpbStartup"
        Me.gpbStartup.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbStartup.Size = New System.Drawing.Size(444, 344)
        Me.gpbStartup.TabIndex = 0
        Me.gpbStartup.TabStop = False
        Me.gpbStartup.Text = "Startup"
        '
        'txtNewsChannel
        '
        Me.txtNewsChannel.Location = New System.Drawing.Point(15, 126)
        Me.txtNewsChannel.Name = "txtNewsChannel"
        Me.txtNewsChannel.Size = New System.Drawing.Size(417, 20)
        Me.txtNewsChannel.TabIndex = 3
        '
        'lblStartPageNewsChannel
        '
        Me.lblStartPageNewsChannel.AutoSize = True
        Me.lblStartPageNewsChannel.Location = New System.Drawing.Point(12, 110)
        Me.lblStartPageNewsChannel.Name = "lblStartPageNewsChannel"
        Me.lblStartPageNewsChannel.Size = New System.Drawing.Size(129, 13)
        Me.lblStartPageNewsChannel.TabIndex = 2
        Me.lblStartPageNewsChannel.Text = "Start Page news channel:"
        '
        'cboAtStartup
        '
        Me.cboAtStartup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAtStartup.FormattingEnabled = True
        Me.cboAtStartup.Location = New System.Drawing.Point(15, 77)
        Me.cboAtStartup.Name = "cboAtStartup"
        Me.cboAtStartup.Size = New System.Drawing.Size(417, 21)
        Me.cboAtStartup.TabIndex = 1
        '
        'lblAtStartup
        '
        Me.lblAtStartup.AutoSize = True
        Me.lblAtStartup.Location = New System.Drawing.Point(12, 61)
        Me.lblAtStartup.Name = "lblAtStartup"
        Me.lblAtStartup.Size = New System.Drawing.Size(55, 13)
        Me.lblAtStartup.TabIndex = 0
        Me.lblAtStartup.Text = "At startup:"
        '
        'lblStartupDescription
        '
        Me.lblStartupDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblStartupDescription.Name = "lblStartupDescription"
        Me.lblStartupDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblStartupDescription.TabIndex = 16
        Me.lblStartupDescription.Text = "Determine what action Project Studio will undertake when starting the program."
        '
        'lblNewsChannelNote
        '
        Me.lblNewsChannelNote.Location = New System.Drawing.Point(15, 149)
        Me.lblNewsChannelNote.Name = "lblNewsChannelNote"
        Me.lblNewsChannelNote.Size = New System.Drawing.Size(417, 34)
        Me.lblNewsChannelNote.TabIndex = 17
        Me.lblNewsChannelNote.Text = "Note: It is recommended you do not change the news channel unless otherwise advis" & _
            "ed."
        '
        'Startup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbStartup)
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Startup"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbStartup.ResumeLayout(False)
        Me.gpbStartup.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbStartup As System.Windows.Forms.GroupBox
    Friend WithEvents cboAtStartup As System.Windows.Forms.ComboBox
    Friend WithEvents lblAtStartup As System.Windows.Forms.Label
    Friend WithEvents txtNewsChannel As System.Windows.Forms.TextBox
    Friend WithEvents lblStartPageNewsChannel As System.Windows.Forms.Label
    Friend WithEvents lblStartupDescription As System.Windows.Forms.Label
    Friend WithEvents lblNewsChannelNote As System.Windows.Forms.Label

End Class
End Namespace
