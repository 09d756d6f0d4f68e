Namespace Gui.Controls

  Partial Class IdeToolBar
    Inherits System.Windows.Forms.UserControl

    Private Sub InitializeComponent()
      Me.SuspendLayout()
      '
      'IdeToolBar
      '
      Me.Name = "IdeToolBar"
      Me.Size = New System.Drawing.Size(240, 21)
      Me.ResumeLayout(False)

    End Sub

  End Class

End Namespace
