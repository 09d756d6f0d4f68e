' Shows the IDE environment settings (renderer, colour scheme, tab and status bar options,
' recent-item counts) on an options page and writes them back to the shared
' ProjectStudio.Framework.Environment settings. LoadSettings fills the controls from those
' settings and then clears the change flag, because filling the controls raises the same handlers
' that set it. SaveSettings writes every control back, and it also runs whenever the page loses
' focus. Any edit to a control sets the flag that Changed reports.
Imports ProjectStudio.Framework


Namespace Gui.Options
Public Class Environment
    Inherits ProjectStudio.Gui.Controls.UserOptions

#Region " DECLARATIONS "

    ''' <summary>
    ''' Set by every control change handler and cleared only at the end of LoadSettings; Changed
    ''' returns it.
    ''' </summary>
    Private _changed As Boolean
    Private _currentEnvironmentType As ProjectStudio.Framework.Licence.EnvironmentTypes

#End Region

#Region "CONSTRUCTION"

    Public Sub New()
        MyBase.New()


        InitializeComponent()

        ' Runs after InitializeComponent so the system font is applied over whatever font the
        ' designer code sets.
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Dim t As Font = Functions.GetSystemFont(False)
        Me.Font = t

        ' Read once at construction from the licence.
        _currentEnvironmentType = [Licence].EnvironmentType
    End Sub

#End Region

#Region " PROPERTIES "

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage() ' Create User Control and overwrite this function to display when user clicks Ok and save button
    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonEnvironment"
        End Get
    End Property

#End Region

#Region " PRIVATE FUNCTIONS "

    Private Sub Environment_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
    End Sub

    ''' <summary>
    ''' Saves on every focus loss, whether or not _changed is set, so edits are written back without
    ''' an explicit save.
    ''' </summary>
    Private Sub Environment_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        SaveSettings()
    End Sub

    Public Overrides Sub LoadSettings()
        GetGeneralInformation()
        GetRecentFilesInformation()
        ' Cleared last, because setting Text, Checked and the text boxes above raises the change
        ' handlers and would otherwise leave the page marked changed.
        _changed = False
    End Sub

    Private Sub GetGeneralInformation()
        With cboIDERender
            .Items.Clear()
            .Items.Add(CType(ProjectStudio.Framework.Environment.RendererTypes.Everett, ProjectStudio.Framework.Environment.RendererTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.RendererTypes.Office2003, ProjectStudio.Framework.Environment.RendererTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.RendererTypes.Whidbey, ProjectStudio.Framework.Environment.RendererTypes).ToString)

            ' Selects the current renderer by its enum name, which is the same string the items
            ' above were built from.
            .Text = CType(ProjectStudio.Framework.Environment.Renderer, ProjectStudio.Framework.Environment.RendererTypes).ToString
        End With


        With cboIDEColor
            .Items.Clear()
            .Items.Add(CType(ProjectStudio.Framework.Environment.WindowsColorSchemeTypes.Automatic, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.WindowsColorSchemeTypes.Standard, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.WindowsColorSchemeTypes.LunaBlue, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.WindowsColorSchemeTypes.LunaOlive, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString)
            .Items.Add(CType(ProjectStudio.Framework.Environment.WindowsColorSchemeTypes.LunaSilver, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString)

            .Text = CType(ProjectStudio.Framework.Environment.ColorScheme, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes).ToString
        End With

        chkCloseDocumentsViaTabs.Checked = ProjectStudio.Framework.Environment.CloseDocumentsViaTabs
        chkColoriseTabbedDocuments.Checked = ProjectStudio.Framework.Environment.ColorTabbedDocuments
        chkShowStatusBar.Checked = ProjectStudio.Framework.Environment.ShowStatusBar
    End Sub

    Private Sub GetRecentFilesInformation()
        ' Counts are shown as plain text, so SetRecentFilesInformation must parse them back.
        txtRecentUsedList.Text = CStr(ProjectStudio.Framework.Environment.RecentItemsCount)
        txtWindowMenuItems.Text = CStr(ProjectStudio.Framework.Environment.WindowMenuItemsCount)
    End Sub

    Public Overrides Sub SaveSettings()
        SetGeneralInformation()

        SetRecentFilesInformation()
    End Sub

    Private Sub SetGeneralInformation()
        ' The list position is cast straight to the enum. For example, choosing the second item
        ' gives index 1, which is saved as whichever RendererTypes member has the value 1, so the
        ' item order must follow the enum's numeric values. With nothing selected, the index -1 is
        ' cast as is.
        ProjectStudio.Framework.Environment.Renderer = CType(cboIDERender.SelectedIndex, ProjectStudio.Framework.Environment.RendererTypes)
        ProjectStudio.Framework.Environment.ColorScheme = CType(cboIDEColor.SelectedIndex, ProjectStudio.Framework.Environment.WindowsColorSchemeTypes)
        ProjectStudio.Framework.Environment.ColorTabbedDocuments = chkColoriseTabbedDocuments.Checked
        ProjectStudio.Framework.Environment.ShowStatusBar = chkShowStatusBar.Checked
        ProjectStudio.Framework.Environment.CloseDocumentsViaTabs = chkCloseDocumentsViaTabs.Checked
    End Sub

    Private Sub SetRecentFilesInformation()
        ' An empty box leaves the stored count unchanged. Otherwise CInt converts the text, so
        ' "12" gives 12, and text that isn't a number raises an exception from the conversion.
        If txtRecentUsedList.TextLength > 0 Then ProjectStudio.Framework.Environment.RecentItemsCount = CInt(txtRecentUsedList.Text)
        If txtWindowMenuItems.TextLength > 0 Then ProjectStudio.Framework.Environment.WindowMenuItemsCount = CInt(txtWindowMenuItems.Text)
    End Sub


    Private Sub btnRestoreFileAssociations_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRestoreFileAssociations.Click
        Functions.SetProgramFileAssociations(True)
    End Sub

#End Region

    Private Sub cboIDERender_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIDERender.SelectedIndexChanged
        ' The colour scheme list is enabled only when the renderer is not the first item, Everett.
        ' This handler also runs during LoadSettings when the renderer Text is set.
        cboIDEColor.Enabled = cboIDERender.SelectedIndex <> 0
        _changed = True
    End Sub

    Private Sub chkColoriseTabbedDocuments_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkColoriseTabbedDocuments.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkShowStatusBar_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowStatusBar.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkCloseDocumentsViaTabs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCloseDocumentsViaTabs.CheckedChanged
        _changed = True
    End Sub

    Private Sub cboIDEColor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIDEColor.SelectedIndexChanged
        _changed = True
    End Sub

    ''' <summary>
    ''' Fires on each keystroke, so typing in either count box marks the page changed before the
    ''' value is complete.
    ''' </summary>
    Private Sub txtWindowMenuItems_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtWindowMenuItems.TextChanged
        _changed = True
    End Sub

    Private Sub txtRecentUsedList_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRecentUsedList.TextChanged
        _changed = True
    End Sub
End Class
End Namespace
