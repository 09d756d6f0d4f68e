' Options page for the Blitz3d/Basic language that edits the install folder path and picks a
' font-and-colour template by name from the shared collection. LoadSettings takes a snapshot of
' the current path and template index and fills the controls. Path edits are written to Internal
' as they are typed, and leaving the page calls SaveSettings to store the trimmed path and the
' chosen template. UpdateSettingsChanges compares the live values with the snapshot, so
' LoadSettings must run first.
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class General
    Inherits ProjectStudio.Gui.Controls.UserOptions

#Region " Class Level Declarations "

    Public Overloads Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property
    ''' <summary>
    ''' Set by the text box and combo box handlers and cleared at the end of LoadSettings.
    ''' </summary>
    Private _changed As Boolean
    Private _currentBlitzBasicPath As String
    ''' <summary>
    ''' Template index captured at load; it is -1 when no item was selected.
    ''' </summary>
    Private _currentFontAndColor As Integer

    Public Overloads Overrides Sub WarningMessage()

    End Sub

    Public Overloads Overrides Sub UpdateSettingsChanges()
        ' Or evaluates both checks, and either difference flags the syntax language for an update.
        If Me.IsLanguagePathChanged Or Me.IsFontAndColorChanged Then
            Internal.Languages("Blitz3d/Basic").SyntaxLanguage.UpdateRequired = True
        End If
    End Sub
    Public ReadOnly Property IsFontAndColorChanged() As Boolean
        Get
            Return Not (cboFontAndColorTemplate.SelectedIndex.Equals(_currentFontAndColor))
        End Get
    End Property

    Public ReadOnly Property IsLanguagePathChanged() As Boolean
        Get
            ' The TextChanged handler writes Internal.BlitzBasicPath on every edit, so this
            ' compares the live path with the value captured at load. For example, loading
            ' "C:\Blitz" and then typing "C:\Blitz3D" gives True.
            Return Not (Internal.BlitzBasicPath.Equals(_currentBlitzBasicPath))
        End Get
    End Property

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "BlitzBasicGeneral"
        End Get
    End Property
#End Region

#Region " Constructor Code "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Me.Font = ProjectStudio.Framework.Functions.GetSystemFont(False)
    End Sub

#End Region

#Region " Control Event Code "

    Private Sub General_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        EnableComponent()
    End Sub

    Private Sub General_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        SaveSettings()
    End Sub

    Private Sub EnableComponent()

    End Sub

#End Region

#Region " Implementation Methods "

    Public Overloads Overrides Sub LoadSettings()
        GetLocationInformation()
        ' Reset after filling the controls, because setting the combo's text while loading can
        ' raise SelectedIndexChanged, which would otherwise mark the page as changed.
        _changed = False
    End Sub

    Private Sub GetLocationInformation()
        _currentBlitzBasicPath = Internal.BlitzBasicPath
        txtBlitzBasicPath.Text = _currentBlitzBasicPath
        ' Suspends repainting while the list is cleared and refilled from the template collection.
        cboFontAndColorTemplate.BeginUpdate()
        cboFontAndColorTemplate.Items.Clear()
        For Each foncol As ProjectStudio.Collections.FontAndColor In ProjectStudio.Framework.FontAndColors.Collection
            cboFontAndColorTemplate.Items.Add(foncol.Name)
        Next


        ' Setting Text selects the item with the stored template's name, and only when templates
        ' exist and one is stored.
        If cboFontAndColorTemplate.Items.Count > 0 And Internal.SelectedFontAndColor IsNot Nothing Then
            cboFontAndColorTemplate.Text = Internal.SelectedFontAndColor.Name
        End If
        cboFontAndColorTemplate.EndUpdate()
        ' With no templates, both the combo and its label are disabled.
        cboFontAndColorTemplate.Enabled = cboFontAndColorTemplate.Items.Count > 0
        lblFontAndColorTemplate.Enabled = cboFontAndColorTemplate.Enabled
        ' Taken after the preselection, so it holds the stored template's index, or -1 if none
        ' matched.
        _currentFontAndColor = cboFontAndColorTemplate.SelectedIndex

    End Sub

    Public Overloads Overrides Sub SaveSettings()
        SetLocationInformation()

    End Sub

    Private Sub SetLocationInformation()
        Internal.BlitzBasicPath = txtBlitzBasicPath.Text.Trim
        ' Looks up the template by the displayed name. An empty selection passes an empty string.
        Internal.SelectedFontAndColor = FontAndColors.Collection.Item(cboFontAndColorTemplate.Text)
    End Sub

    Private Sub btnBlitzBasicBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlitzBasicBrowse.Click
        Dim folderDialog As New FolderBrowserDialog
        folderDialog.SelectedPath = txtBlitzBasicPath.Text
        folderDialog.ShowNewFolderButton = False
        folderDialog.Description = "Locate the base folder where BlitzBasic is installed:"
        Dim folderDialogResult As DialogResult = folderDialog.ShowDialog()
        Select Case folderDialogResult
            Case Windows.Forms.DialogResult.OK
                ' Compared ignoring case, so choosing the same folder with different casing leaves
                ' the box alone and raises no TextChanged.
                If Not (folderDialog.SelectedPath.Equals(txtBlitzBasicPath.Text, StringComparison.CurrentCultureIgnoreCase)) Then txtBlitzBasicPath.Text = folderDialog.SelectedPath
        End Select
        folderDialog.Dispose()
    End Sub

    Private Sub txtBlitzBasicPath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBlitzBasicPath.TextChanged
        ' Case-sensitive compare of the trimmed text. Edits that only add surrounding whitespace
        ' neither mark the page as changed nor touch the stored path.
        If Not (Internal.BlitzBasicPath.Equals(txtBlitzBasicPath.Text.Trim)) Then
            _changed = True
            Internal.BlitzBasicPath = txtBlitzBasicPath.Text.Trim
        End If
    End Sub

    Private Sub cboFontAndColorTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboFontAndColorTemplate.SelectedIndexChanged
        ' Any selection change marks the page as changed, even a return to the original template.
        _changed = True
    End Sub

#End Region

End Class
End Namespace
