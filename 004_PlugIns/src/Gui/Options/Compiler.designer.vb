Namespace Gui.Options
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Compiler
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
        Me.gpbCompiler = New System.Windows.Forms.GroupBox
        Me.cboCompilerOutput = New System.Windows.Forms.ComboBox
        Me.lblCompilerOutput = New System.Windows.Forms.Label
        Me.lblCompilerDescription = New System.Windows.Forms.Label
        Me.gpbCompiler.SuspendLayout()
        Me.SuspendLayout()
        '
        'gpbCompiler
        '
        Me.gpbCompiler.Controls.Add(Me.lblCompilerDescription)
        Me.gpbCompiler.Controls.Add(Me.cboCompilerOutput)
        Me.gpbCompiler.Controls.Add(Me.lblCompilerOutput)
        Me.gpbCompiler.Location = New System.Drawing.Point(3, 3)
        Me.gpbCompiler.Name = "gpbCompiler"
        Me.gpbCompiler.Padding = New System.Windows.Forms.Padding(9)
        Me.gpbCompiler.Size = New System.Drawing.Size(444, 344)
        Me.gpbCompiler.TabIndex = 0
        Me.gpbCompiler.TabStop = False
        Me.gpbCompiler.Text = "Compiler"
        '
        'cboCompilerOutput
        '
        Me.cboCompilerOutput.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCompilerOutput.FormattingEnabled = True
        Me.cboCompilerOutput.Location = New System.Drawing.Point(12, 77)
        Me.cboCompilerOutput.Name = "cboCompilerOutput"
        Me.cboCompilerOutput.Size = New System.Drawing.Size(170, 21)
        Me.cboCompilerOutput.TabIndex = 1
        '
        'lblCompilerOutput
        '
        Me.lblCompilerOutput.AutoSize = True
        Me.lblCompilerOutput.Location = New System.Drawing.Point(12, 61)
        Me.lblCompilerOutput.Name = "lblCompilerOutput"
        Me.lblCompilerOutput.Size = New System.Drawing.Size(82, 13)
        Me.lblCompilerOutput.TabIndex = 0
        Me.lblCompilerOutput.Text = "Compiler Output"
        '
        'lblCompilerDescription
        '
        Me.lblCompilerDescription.Location = New System.Drawing.Point(12, 22)
        Me.lblCompilerDescription.Name = "lblCompilerDescription"
        Me.lblCompilerDescription.Size = New System.Drawing.Size(420, 30)
        Me.lblCompilerDescription.TabIndex = 2
        Me.lblCompilerDescription.Text = "Available compiler options for the Blitz3d/Basic language."
        '
        'Compiler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.gpbCompiler)
        Me.DoubleBuffered = True
        Me.MaximumSize = New System.Drawing.Size(450, 350)
        Me.MinimumSize = New System.Drawing.Size(450, 350)
        Me.Name = "Compiler"
        Me.Size = New System.Drawing.Size(450, 350)
        Me.gpbCompiler.ResumeLayout(False)
        Me.gpbCompiler.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gpbCompiler As System.Windows.Forms.GroupBox
    Friend WithEvents cboCompilerOutput As System.Windows.Forms.ComboBox
    Friend WithEvents lblCompilerOutput As System.Windows.Forms.Label
    Friend WithEvents lblCompilerDescription As System.Windows.Forms.Label

End Class
End Namespace
