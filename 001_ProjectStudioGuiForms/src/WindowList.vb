Imports ProjectStudio.Framework

''' <summary>
''' Window > Windows...: a modal list of the open tabbed documents that activates or closes the
''' chosen ones.
''' </summary>
Public Class WindowList
    Inherits Form

    ''' <summary>
    ''' Items are the TabbedDocument objects themselves, and DisplayMember shows their Text; the
    ''' handlers cast the items back.
    ''' </summary>
    Private ReadOnly _list As New ListBox With {.Dock = DockStyle.Fill, .SelectionMode = SelectionMode.MultiExtended, .DisplayMember = "Text"}

    Public Sub New()
        Text = "Windows"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(420, 260)
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Right, .Width = 100, .FlowDirection = FlowDirection.TopDown}
        Dim activateButton As New Button With {.Text = "Activate", .Width = 90}
        Dim closeButton As New Button With {.Text = "Close Window(s)", .Width = 90}
        Dim okButton As New Button With {.Text = "OK", .Width = 90, .DialogResult = DialogResult.OK}
        AddHandler activateButton.Click, AddressOf ActivateSelected
        AddHandler closeButton.Click, AddressOf CloseSelected
        ' Double-click shares the Activate handler, so it also closes the dialog.
        AddHandler _list.DoubleClick, AddressOf ActivateSelected
        buttons.Controls.AddRange(New Control() {activateButton, closeButton, okButton})
        Controls.Add(_list)
        Controls.Add(buttons)
        ' OK is also the cancel button, so Escape closes the dialog with an OK result.
        CancelButton = okButton
        FillList()
    End Sub

    Private Sub FillList()
        _list.Items.Clear()
        For Each document As TD.SandDock.TabbedDocument In Environment.DockingManager.Documents
            _list.Items.Add(document)
        Next
    End Sub

    Private Sub ActivateSelected(ByVal sender As Object, ByVal e As EventArgs)
        If _list.SelectedItem IsNot Nothing Then
            ' With multiple selection on, SelectedItem is just one of the chosen items, so only
            ' one document is activated.
            DirectCast(_list.SelectedItem, TD.SandDock.TabbedDocument).Activate()
            Close()
        End If
    End Sub

    Private Sub CloseSelected(ByVal sender As Object, ByVal e As EventArgs)
        ' The selection is copied to a list before any document closes, so the loop does not walk
        ' the live selection.
        For Each document As TD.SandDock.TabbedDocument In _list.SelectedItems.Cast(Of TD.SandDock.TabbedDocument).ToList()
            document.Close()
        Next
        ' The list is rebuilt from the docking manager so closed documents drop out while the
        ' dialog stays open.
        FillList()
    End Sub

End Class
