Namespace Gui.Forms
''' <summary>
''' Returns DialogResult.Yes for Save, and Cancel for the Cancel button or Esc.
''' </summary>
Public Class SaveCancel

    Sub New(ByVal title As String, ByVal message As String)
        Me.New()

        Me.Text = title
        ' Nothing keeps the designer's message text.
        If Not message Is Nothing Then Me.ifbMessage.Text = message
    End Sub

    Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitialiseComponent() call.
        Me.InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        ' font
        Dim font As Font
        font = Framework.Functions.GetSystemFont(False)

        Me.Font = font
    End Sub

End Class
End Namespace
