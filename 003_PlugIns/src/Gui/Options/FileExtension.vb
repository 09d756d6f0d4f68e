Namespace Gui.Options
Public Class FileExtension
    Inherits ProjectStudio.Gui.Controls.UserOptions

#Region "   Class Scope Variables"

    ''' <summary>
    ''' Set by add, apply, remove and the checkbox; cleared only by LoadSettings.
    ''' </summary>
    Private _changed As Boolean

#End Region

#Region "   Class Methods & Functions"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        ' Use the user defined font for this form.
        Me.Font = ProjectStudio.Framework.Functions.GetSystemFont(False)

        ' Fills the remaining width. For example, 417 - 80 - 20 = 317.
        colLanguage.Width = lvwExtensionList.Width - colExtension.Width - 20

    End Sub

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage()

    End Sub

    Public Overrides Sub UpdateSettingsChanges()

    End Sub

#End Region

#Region "   Events"

    Private Sub FileExtension_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    ''' <summary>
    ''' Leaving the page rebuilds the settings from the current list every time.
    ''' </summary>
    Private Sub FileExtension_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave

        ' Store any changes to the settings collection.
        SaveSettings()

    End Sub

#Region "   CheckBox Events"

    Private Sub chkLetWindowsDetermine_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLetWindowsDetermine.CheckedChanged
        _changed = True
    End Sub

#End Region

#Region "   TextBox Events"

    Private Sub txtExtension_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExtension.TextChanged

        Dim sCurrText As String = txtExtension.Text.Trim
        Dim bTextExists As Boolean = False

        ' Make sure that there are no highlighted items, so as not to confuse the user as to what
        ' is going on behind the scenes.
        If lvwExtensionList.SelectedItems.Count > 0 Then lvwExtensionList.SelectedItems.Clear()

        If sCurrText.Length > 0 Then
            ' Scan through the file extension list to see if the current item already exists.
            For Each lviItem As ListViewItem In lvwExtensionList.Items
                If lviItem.Text.Equals(sCurrText, System.StringComparison.CurrentCultureIgnoreCase) Then
                    bTextExists = True
                    ' Selecting the match raises SelectedIndexChanged, which copies the stored
                    ' extension back into the box and sets the language combo to that entry's
                    ' language.
                    lvwExtensionList.Items(lviItem.Index).Selected = True
                End If
            Next
        End If

        SetButtonStatus()

    End Sub

#End Region

#Region "   Button Events"

    Private Sub btnAddApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAddApply.Click

        Dim lviNew As ListViewItem
        Dim sMessage As String = txtExtension.Text.Trim

        ' Validation runs before _changed is set, so rejected input never marks the page as
        ' changed.
        If ProjectStudio.Framework.Functions.ContainsIllegalExtensionCharacters(sMessage) Then
            MessageBox.Show("An extension cannot contain any of the following illegal characters:" & ProjectStudio.Framework.Functions.IllegalExtensionCharsList(), "Illegal Characters", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        _changed = True

        ' Scan through the file extension list to see if the current item already exists.
        For Each lviItem As ListViewItem In lvwExtensionList.Items
            ' Matching ignores case, so "TXT" updates an existing "txt" entry in place and takes
            ' the typed casing. The box is left filled in this case.
            If lviItem.Text.Equals(sMessage, System.StringComparison.CurrentCultureIgnoreCase) Then
                lviItem.Text = sMessage
                lviItem.SubItems(1).Text = cboLanguageList.Text
                Exit Sub
            End If
        Next

        ' Because this is a new item, make sure everything is clear so that they can start typing
        ' in a new extension.
        txtExtension.Text = ""
        ' Clearing the box first raises TextChanged with empty text, which disables Add before the
        ' new item exists.
        txtExtension.Select()

        ' Add the item to the list.
        lviNew = New ListViewItem(sMessage)
        lviNew.SubItems.Add(cboLanguageList.Text)
        ' The list sorts ascending, so the new item lands in sorted position rather than at the
        ' end.
        lvwExtensionList.Items.Add(lviNew)

    End Sub

    Private Sub btnRemove_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRemove.Click

        ' Remove the selected extension and language from the listview control.
        Dim iItemSelected As Integer = lvwExtensionList.SelectedItems.Item(0).Index

        If lvwExtensionList.SelectedItems.Count > 0 Then lvwExtensionList.Items.Remove(lvwExtensionList.SelectedItems(0))

        ' Adjust the selected item accordingly.
        If lvwExtensionList.Items.Count > 0 Then
            ' Keep the same position, clamped to the new last index. For example, removing index 4
            ' of 5 items selects index 3.
            If iItemSelected > (lvwExtensionList.Items.Count - 1) Then iItemSelected = lvwExtensionList.Items.Count - 1
            lvwExtensionList.Items.Item(iItemSelected).Selected = True
        Else
            ' The user is going to want to start typing something, let's give them that much.
            txtExtension.Text = ""
            txtExtension.Select()
        End If

        _changed = True

        SetButtonStatus()

    End Sub

    Private Sub SetButtonStatus()

        Dim sCurrText As String = txtExtension.Text.Trim
        Dim bTextExists As Boolean = False

        If sCurrText.Length > 0 Then
            ' Scan through the file extension list to see if the current item already exists.
            For Each lviItem As ListViewItem In lvwExtensionList.Items
                If lviItem.Text.Equals(sCurrText, System.StringComparison.CurrentCultureIgnoreCase) Then bTextExists = True
            Next
        End If

        btnAddApply.Enabled = (sCurrText.Length > 0)
        btnAddApply.Text = IIf((bTextExists And btnAddApply.Enabled), "Apply", "Add")
        ' Remove is enabled only when the box is non-empty, matches an existing entry, and a row
        ' is selected.
        btnRemove.Enabled = IIf((btnAddApply.Enabled = False Or bTextExists = False Or lvwExtensionList.SelectedItems.Count <= 0), False, True)

    End Sub

#End Region

#Region "   Listview Events"

    Private Sub lvwExtensionList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lvwExtensionList.SelectedIndexChanged

        ' This also fires when the selection is cleared, leaving no selected item to read.
        If lvwExtensionList.SelectedItems.Count > 0 Then
            txtExtension.Text = lvwExtensionList.SelectedItems.Item(0).Text
            cboLanguageList.Text = lvwExtensionList.SelectedItems.Item(0).SubItems(1).Text
        End If

        SetButtonStatus()

    End Sub

#End Region

#End Region

#Region "   Settings"

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonFileExtension"
        End Get
    End Property

    Public Overrides Sub LoadSettings()

        GetExtensionInformation()

        ' Reset after loading, because assigning the checkbox at the end of
        ' GetExtensionInformation raises CheckedChanged when the value differs, which would
        ' otherwise mark freshly loaded settings as changed.
        _changed = False

    End Sub

    Private Sub GetExtensionInformation()

        txtExtension.Text = ""

        cboLanguageList.BeginUpdate()

        ' Clear out the existing collection
        cboLanguageList.Items.Clear()

        Dim sLanguage As ProjectStudio.Collections.Language

        ' Retrieve the languages for each of the enabled plugins.
        For Each pPlugIn As ProjectStudio.Collections.PlugIn In ProjectStudio.Framework.PlugIns.Collection
            If pPlugIn.Enabled Then
                For Each sLanguage In pPlugIn.Assembly.Languages.Collection
                    cboLanguageList.Items.Add(sLanguage.Key)
                Next
            End If
        Next

        ' Preselecting the first language gives Add a language to store. With no enabled
        ' languages, nothing is selected.
        If cboLanguageList.Items.Count > 0 Then cboLanguageList.SelectedIndex = 0

        cboLanguageList.EndUpdate()

        ' Get the Extension Information Processes
        lvwExtensionList.Items.Clear()

        If ProjectStudio.Framework.Settings.FileExtensions.Count > 0 Then

            Dim lviItem As ListViewItem

            For Each pFile As ProjectStudio.Collections.FileExtension In ProjectStudio.Framework.Settings.FileExtensions
                lviItem = New ListViewItem(pFile.Extension)
                lviItem.SubItems.Add(pFile.Language)
                lvwExtensionList.Items.Add(lviItem)
            Next

        End If

        ' Does the application check against file extensions when opening a document or not.
        chkLetWindowsDetermine.Checked = ProjectStudio.Framework.Settings.LetWindowsDetermine

    End Sub

    Public Overrides Sub SaveSettings()

        ' Set the settings based on what the user has selected.
        SetExtensionInformation()

    End Sub

    Private Sub SetExtensionInformation()

        ' Always start with a clean collection.
        ProjectStudio.Framework.Settings.FileExtensions.Clear()

        For Each lviItem As ListViewItem In lvwExtensionList.Items
            ' Every row is created with exactly one subitem, so SubItems(1) is always present.
            ProjectStudio.Framework.Settings.FileExtensions.Add(New ProjectStudio.Collections.FileExtension(lviItem.Text, lviItem.SubItems(1).Text))
        Next

        ' Does the application check against file extensions when opening a document or not.
        ProjectStudio.Framework.Settings.LetWindowsDetermine = chkLetWindowsDetermine.Checked

    End Sub

#End Region

End Class
End Namespace
