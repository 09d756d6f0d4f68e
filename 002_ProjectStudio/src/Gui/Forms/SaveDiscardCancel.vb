Namespace Gui.Forms
''' <summary>
''' Save gives DialogResult.Yes, Discard gives No, and the Cancel button or Esc gives Cancel.
''' </summary>
Public Class SaveDiscardCancel

    Sub New(ByVal title As String, ByVal message As String)
        Me.New()

        Me.Text = title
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

        ' Runs after InitializeComponent so that font-based autoscaling resizes the laid-out
        ' controls.
        Me.Font = font
    End Sub

End Class
End Namespace
