Namespace Gui.Forms
Public Class CodeSnippetsManager

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        ' Set standard font
        Dim fntForm As Font = Framework.Functions.GetSystemFont(False)
        ' No control here sets its own font, so all of them inherit this one.
        Me.Font = fntForm


    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click

        Me.Close()

    End Sub

End Class
End Namespace
