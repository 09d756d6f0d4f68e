Namespace Gui.Controls
Partial Class UserOptions
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'UserOptions
        '
        Me.MaximumSize = New System.Drawing.Size(406, 293)
        Me.MinimumSize = New System.Drawing.Size(406, 293)
        Me.Name = "UserOptions"
        Me.Size = New System.Drawing.Size(406, 293)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
