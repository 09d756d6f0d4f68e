''' <summary>
''' The unhandled-error report: the message and its details. OK goes on; Exit ends the program.
''' </summary>
Public Class SystemError
    Inherits Form

    Public Sub New(ByVal message As String, ByVal details As String)
        Text = "System Error"
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(520, 320)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 36, .FlowDirection = FlowDirection.RightToLeft}
        ' Exit returns Abort as the dialog result, and the caller decides what to do with it.
        Dim exitButton As New Button With {.Text = "Exit", .DialogResult = DialogResult.Abort}
        Dim okButton As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        ' Right-to-left flow puts the first control added rightmost, so Exit sits on the right
        ' with OK to its left.
        buttons.Controls.AddRange(New Control() {exitButton, okButton})
        ' It is added before the docked label and button panel, so the text box fills only the
        ' space they leave.
        Controls.Add(New TextBox With {.Dock = DockStyle.Fill, .Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Both, .Text = details})
        Controls.Add(New Label With {.Dock = DockStyle.Top, .Height = 48, .Padding = New Padding(6), .Text = message})
        Controls.Add(buttons)
        AcceptButton = okButton
    End Sub

End Class
