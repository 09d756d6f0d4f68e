' Edits the task-list comment tokens, each shown in a list view with its priority held only as the
' item's image index. LoadSettings copies Tasks.TaskList and the two option flags into the
' controls, and edits change only the list view. SaveSettings, which also runs whenever the page
' is left, rebuilds Tasks.TaskList from the list view items. UpdateSettingsChanges refreshes the
' language data of every solution project and the comment tokens, but only after an edit has set
' _changed.
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports System.Windows.Forms

Namespace Gui.Options
Public Class TaskList
    Inherits UserOptions

    ''' <summary>
    ''' Set by the checkbox, add/apply and remove handlers and cleared by LoadSettings; it gates
    ''' UpdateSettingsChanges.
    ''' </summary>
    Private _changed As Boolean
    Private _smallImageList As ImageList
    Private _imageManager As ImageListManager

    Public Sub New()
        InitializeComponent()
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Font = Functions.GetSystemFont(False)
        InitialiseImageList()
        ' The single column spans the list view minus a 20-pixel margin.
        colToken.Width = lvwTokenList.Width - 20
    End Sub

    Private Sub InitialiseImageList()
        _smallImageList = New ImageList
        _smallImageList.ColorDepth = ColorDepth.Depth32Bit
        _smallImageList.ImageSize = New Size(16, 16)
        _smallImageList.TransparentColor = Color.FromArgb(0, 255, 255, 255)
        _imageManager = New ImageListManager(_smallImageList, IconReader.IconSize.Small)
        lvwTokenList.SmallImageList = _smallImageList
        ' Only HIGH and LOW icons are registered, and SetTokensInformation and the selection
        ' handler read image index -1 as Normal.
        _imageManager.Add("HIGH", My.Resources.Images.High)
        _imageManager.Add("LOW", My.Resources.Images.Low)
    End Sub

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage()
    End Sub


    Public Overrides Sub UpdateSettingsChanges()
        ' Without edits the costly language and token refresh is skipped.
        If Not _changed Then Exit Sub
        Dim solutionProject As Project
        For Each solutionProject In Manager.Solution.Projects
            ProjectStudio.Framework.Languages.Refresh(solutionProject.Properties.Language, False)
        Next
        Tasks.RefreshCommentTokens()
    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonTaskList"
        End Get
    End Property

    Private Sub TaskList_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub TaskList_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Leaving the page writes the list view back to Tasks at once, whether or not anything was
        ' edited.
        SaveSettings()
    End Sub

    Public Overrides Sub LoadSettings()
        GetTokensInformation()
        ' Cleared after loading because setting the checkboxes above raises CheckedChanged, which
        ' would otherwise mark the page as changed.
        _changed = False
    End Sub

    Private Sub GetTokensInformation()
        lvwTokenList.BeginUpdate()
        lvwTokenList.Items.Clear()
        For Each item As TaskListItem In Tasks.TaskList
            Dim tokenItem As New ListViewItem(item.Name)
            tokenItem.ImageIndex = _imageManager.Icon(item.Priority.ToString)
            lvwTokenList.Items.Add(tokenItem)
        Next
        lvwTokenList.EndUpdate()
        ' Resets the editor to a blank name with Normal priority.
        pcbPriority.SelectedPriority = TaskPriorityTypes.Normal
        txtName.Text = ""
        chkHideFullFilePath.Checked = Tasks.HideFullFilePath
        chkConfirmDeletion.Checked = Tasks.ConfirmDeletion
    End Sub

    Public Overrides Sub SaveSettings()
        SetTokensInformation()
    End Sub

    Private Sub SetTokensInformation()
        ' The whole list is replaced, so token order follows the list view order.
        Tasks.TaskList.Clear()
        For Each tokenItem As ListViewItem In lvwTokenList.Items
            Dim taskItem As New TaskListItem(tokenItem.Text)
            ' Non-constant Case values are compared in order at run time; an index matching none
            ' of them leaves the priority as the constructor set it.
            Select Case tokenItem.ImageIndex
                Case -1
                    taskItem.Priority = TaskPriorityTypes.Normal
                Case _imageManager.Icon("HIGH")
                    taskItem.Priority = TaskPriorityTypes.High
                Case _imageManager.Icon("LOW")
                    taskItem.Priority = TaskPriorityTypes.Low
            End Select
            Tasks.TaskList.Add(taskItem)
        Next
        Tasks.HideFullFilePath = chkHideFullFilePath.Checked
        Tasks.ConfirmDeletion = chkConfirmDeletion.Checked
    End Sub

    Private Sub chkConfirmDeletion_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkConfirmDeletion.CheckedChanged
        _changed = True
    End Sub


    Private Sub chkHideFullFilePath_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkHideFullFilePath.CheckedChanged
        _changed = True
    End Sub

    Private Sub pcbPriority_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles pcbPriority.SelectedIndexChanged
    End Sub

    Private Sub txtName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtName.TextChanged
        Dim tokenName As String = txtName.Text.Trim
        Dim exists = False
        If lvwTokenList.SelectedItems.Count > 0 Then
            lvwTokenList.SelectedItems.Clear()
        End If
        ' A trimmed name matching an existing token, ignoring case, selects that item, which lets
        ' the selection handler load its priority.
        If tokenName.Length > 0 Then
            For Each tokenItem As ListViewItem In lvwTokenList.Items
                If tokenItem.Text.Equals(tokenName, StringComparison.CurrentCultureIgnoreCase) Then
                    exists = True
                    lvwTokenList.Items(tokenItem.Index).Selected = True
                End If
            Next
        End If
        SetButtonStatus()
    End Sub

    Private Sub lvwTokenList_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lvwTokenList.SelectedIndexChanged
        If lvwTokenList.SelectedItems.Count > 0 Then
            ' The combo index follows this mapping: LOW is 0, Normal is 1, HIGH is 2.
            Select Case lvwTokenList.SelectedItems(0).ImageIndex
                Case -1
                    pcbPriority.SelectedIndex = 1
                Case _imageManager.Icon("HIGH")
                    pcbPriority.SelectedIndex = 2
                Case _imageManager.Icon("LOW")
                    pcbPriority.SelectedIndex = 0
            End Select
            ' Setting the text re-enters txtName_TextChanged, which reselects the same item.
            txtName.Text = lvwTokenList.SelectedItems(0).Text
        End If
        SetButtonStatus()
    End Sub

    Private Sub btnAddApply_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAddApply.Click
        Dim tokenName As String = txtName.Text.Trim
        _changed = True

        For Each tokenItem As ListViewItem In lvwTokenList.Items
            If tokenItem.Text.Equals(tokenName, StringComparison.CurrentCultureIgnoreCase) Then
                tokenItem.Text = tokenName
                tokenItem.ImageIndex = _imageManager.Icon(pcbPriority.SelectedPriority.ToString)
                Exit Sub
            End If
        Next
        ' A new token is appended, and the text box is cleared and focused for the next entry.
        txtName.Text = ""
        txtName.Select()
        Dim newItem As New ListViewItem(tokenName)
        newItem.ImageIndex = _imageManager.Icon(pcbPriority.SelectedPriority.ToString)
        lvwTokenList.Items.Add(newItem)
    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRemove.Click
        Dim index As Integer = lvwTokenList.SelectedItems(0).Index
        If lvwTokenList.SelectedItems.Count > 0 Then
            lvwTokenList.Items.Remove(lvwTokenList.SelectedItems(0))
        End If
        ' The same position is reselected and clamped to the last item, so removing the third of
        ' three items selects index 1.
        If lvwTokenList.Items.Count > 0 Then
            If index > lvwTokenList.Items.Count - 1 Then
                index = lvwTokenList.Items.Count - 1
            End If
            lvwTokenList.Items(index).Selected = True
        Else
            txtName.Text = ""
            txtName.Select()
        End If
        _changed = True
        SetButtonStatus()
    End Sub

    Private Sub SetButtonStatus()
        Dim tokenName As String = txtName.Text.Trim
        Dim exists = False
        If tokenName.Length > 0 Then
            For Each tokenItem As ListViewItem In lvwTokenList.Items
                If tokenItem.Text.Equals(tokenName, StringComparison.CurrentCultureIgnoreCase) Then
                    exists = True
                End If
            Next
        End If
        btnAddApply.Enabled = tokenName.Length > 0
        ' The button reads Apply when the trimmed name matches an existing token and Add
        ' otherwise, and it is disabled while the name is blank.
        btnAddApply.Text = IIf(exists And btnAddApply.Enabled, "Apply", "Add")
        ' Remove needs a non-blank name that matches a token and a selected item.
        btnRemove.Enabled = Not (btnAddApply.Enabled = False OrElse exists = False OrElse lvwTokenList.SelectedItems.Count <= 0)
        If tokenName.Equals("TODO", StringComparison.CurrentCultureIgnoreCase) AndAlso btnRemove.Enabled Then
            btnRemove.Enabled = False
        End If
    End Sub

End Class
End Namespace
