' Dialog that moves the editor to a line the user types. Lines are shown to the user counting from
' 1, while the editor counts from 0. The editor is stored before InitialiseForm, because that
' method reads it to show the valid range and fill in the current line.
Imports ProjectStudio.Framework
Imports ActiproSoftware.SyntaxEditor

Namespace Gui.Forms
Public Class GoToLine
    Inherits System.Windows.Forms.Form

    Private _editor As SyntaxEditor

#Region " Constructor and form load "
    Sub New(ByVal editor As SyntaxEditor)
		MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call
        _editor = editor
        ' Must follow the _editor assignment, since it reads the editor.
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Dim regularFont As System.Drawing.Font = Functions.GetSystemFont(False)
        Me.Font = regularFont

        lblLineNumber.Text = String.Format(Globalization.CultureInfo.CurrentCulture, _
            "Line number (1 - {0}):", _
            New Object() {_editor.Document.Lines.Count.ToString()} _
            )
        ' IndexOf maps the selection's end offset to a 0-based line, so an end on the third line
        ' gives 2 and shows "3".
        txtLineNumber.Text = (_editor.Document.Lines.IndexOf(_editor.SelectedView.Selection.EndOffset) + 1).ToString
        txtLineNumber.SelectAll()
    End Sub
#End Region

#Region " OK and cancel buttons "
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Dim lineNumber As Integer

        Try
            ' Text that is not a number, or is too large, fails here; the dialog then stays open.
            lineNumber = Integer.Parse(txtLineNumber.Text.Trim)
        Catch ex As Exception
            MessageBox.Show(Me, _
                "Please enter a valid number.", _
                Application.ProductName)
            Exit Sub
        End Try

        ' Accepts 1 through Count inclusive.
        If lineNumber < 1 Or lineNumber > _editor.Document.Lines.Count Then
            MessageBox.Show(Me, _
                "Please enter a valid line number within the range.", _
                Application.ProductName)
            Exit Sub
        End If

        _editor.SelectedView.GoToLine(lineNumber - 1)

        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub
#End Region

End Class
End Namespace
