' An options page that shows fifteen editor, margin and scroll bar settings from
' ProjectStudio.Framework.Settings as checkboxes and writes them back. LoadSettings copies each
' setting into its checkbox and then clears the _changed flag. A CheckedChanged handler on each
' checkbox sets that flag again. SaveSettings copies the boxes back into the settings, and it also
' runs whenever the page loses focus. UpdateSettingsChanges then refreshes the open editors only
' when the flag is set, so LoadSettings needs to run before the user edits or saves; otherwise the
' boxes still hold their designer values and those are what get written.
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class Editor
    Inherits ProjectStudio.Gui.Controls.UserOptions

#Region "Constructors"

    ''' <summary>
    ''' Initializes a new instance of the <see cref="Editor"/> class.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent, so the system font replaces whatever font the designer
        ' assigned to the page.
        InitialiseForm()
    End Sub

#End Region

#Region "Initialisation"

    Private Sub InitialiseForm()
        Me.Font = Functions.GetSystemFont(False)
    End Sub

#End Region

#Region "Methods"

#Region "Properties"

    ''' <summary>
    ''' Gets if changes have been made to a setting.
    ''' </summary>
    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            ' This stays True until the next LoadSettings, even if the user switches a box back to
            ' its loaded value.
            Return _changed
        End Get
    End Property

#End Region

    Public Overrides Sub UpdateSettingsChanges()

        ' Unchanged pages skip the refresh, so closing the options without edits leaves the open
        ' editor tabs alone.
        If (_changed) Then
            TabbedDocuments.RefreshEditor()
        End If
    End Sub

#Region "Methods"

    Public Overrides Sub WarningMessage()

    End Sub

    ''' <summary>
    ''' Gets the Id of the control.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As String
        Get
            ' A fixed identifier for this page, returned unchanged on every call.
            Return "CommonLanguagesEditor"
        End Get
    End Property

    Private Sub Editor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub Editor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Leaving the page saves every checkbox at once, whether or not _changed is set. Settings
        ' are therefore updated as soon as focus moves away, before UpdateSettingsChanges runs.
        Me.SaveSettings()
    End Sub

    ''' <summary>
    ''' Loads the options of a form.
    ''' </summary>
    Public Overrides Sub LoadSettings()
        ' Setting Checked to a different value raises that box's CheckedChanged handler, which
        ' sets _changed to True.
        GetEditorInformation()
        GetMarginScrollBarInformation()
        ' This reset must come after both fill methods, otherwise the handlers fired during
        ' loading would leave the page marked as changed.
        _changed = False
    End Sub

    ''' <summary>
    ''' Fills the ten general editor checkboxes. chkShowVisualGlyphs is bound to the GlyphsWordWrap
    ''' setting and chkForceStartLineOnHome to ForceCursorStartLineOnHome, so the names do not match
    ''' one to one.
    ''' </summary>
    Private Sub GetEditorInformation()
        chkVirtualSpace.Checked = ProjectStudio.Framework.Settings.VirtualSpace

        chkLineNumbers.Checked = ProjectStudio.Framework.Settings.LineNumbers

        chkTrackChanges.Checked = ProjectStudio.Framework.Settings.TrackChanges

        chkWordWrap.Checked = ProjectStudio.Framework.Settings.WordWrap

        chkShowVisualGlyphs.Checked = ProjectStudio.Framework.Settings.GlyphsWordWrap

        chkContentDividers.Checked = ProjectStudio.Framework.Settings.ContentDividers

        chkCurrentLineHighlight.Checked = ProjectStudio.Framework.Settings.CurrentLineHighlight

        chkEndLineIndicator.Checked = ProjectStudio.Framework.Settings.EndLineIndicator
        chkAutoInsertEndConstructs.Checked = ProjectStudio.Framework.Settings.AutoInsertEndConstructs
        chkForceStartLineOnHome.Checked = ProjectStudio.Framework.Settings.ForceCursorStartLineOnHome
    End Sub

    ''' <summary>
    ''' Fills the five margin and scroll bar checkboxes. It is kept separate from the editor group
    ''' and mirrored by SetMarginScrollBarInformation.
    ''' </summary>
    Private Sub GetMarginScrollBarInformation()
        chkSelectionMargin.Checked = ProjectStudio.Framework.Settings.SelectionMargin
        chkIndicatorMargin.Checked = ProjectStudio.Framework.Settings.IndicatorMargin
        chkVerticalScrollBar.Checked = ProjectStudio.Framework.Settings.VerticalScrollBar
        chkHorizontalScrollBar.Checked = ProjectStudio.Framework.Settings.HorizontalScrollBar
        chkShowScrollBarLineHints.Checked = ProjectStudio.Framework.Settings.ScrollBarLineHints
    End Sub

    ''' <summary>
    ''' Saves the options of a form.
    ''' </summary>
    Public Overrides Sub SaveSettings()
        ' Saving leaves _changed alone, so a later UpdateSettingsChanges still knows whether
        ' anything was edited.
        SetEditorInformation()
        SetMarginScrollBarInformation()
    End Sub

    ''' <summary>
    ''' Mirrors GetEditorInformation, writing each box back to the same setting it was read from. A
    ''' new option needs an entry both here and there, plus a CheckedChanged handler.
    ''' </summary>
    Private Sub SetEditorInformation()
        ProjectStudio.Framework.Settings.VirtualSpace = chkVirtualSpace.Checked

        ProjectStudio.Framework.Settings.LineNumbers = chkLineNumbers.Checked

        ProjectStudio.Framework.Settings.TrackChanges = chkTrackChanges.Checked

        ProjectStudio.Framework.Settings.WordWrap = chkWordWrap.Checked

        ProjectStudio.Framework.Settings.GlyphsWordWrap = chkShowVisualGlyphs.Checked

        ProjectStudio.Framework.Settings.ContentDividers = chkContentDividers.Checked

        ProjectStudio.Framework.Settings.CurrentLineHighlight = chkCurrentLineHighlight.Checked
        ProjectStudio.Framework.Settings.EndLineIndicator = chkEndLineIndicator.Checked
        ProjectStudio.Framework.Settings.AutoInsertEndConstructs = chkAutoInsertEndConstructs.Checked
        ProjectStudio.Framework.Settings.ForceCursorStartLineOnHome = chkForceStartLineOnHome.Checked

    End Sub

    ''' <summary>
    ''' Write-side counterpart of GetMarginScrollBarInformation, covering the same five settings.
    ''' </summary>
    Private Sub SetMarginScrollBarInformation()
        ProjectStudio.Framework.Settings.SelectionMargin = chkSelectionMargin.Checked
        ProjectStudio.Framework.Settings.IndicatorMargin = chkIndicatorMargin.Checked
        ProjectStudio.Framework.Settings.VerticalScrollBar = chkVerticalScrollBar.Checked
        ProjectStudio.Framework.Settings.HorizontalScrollBar = chkHorizontalScrollBar.Checked
        ProjectStudio.Framework.Settings.ScrollBarLineHints = chkShowScrollBarLineHints.Checked
    End Sub

    ''' <summary>
    ''' Each CheckedChanged handler below only raises the flag, and nothing here clears it except
    ''' LoadSettings.
    ''' </summary>
    Private Sub chkVirtualSpace_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVirtualSpace.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkWordWrap_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWordWrap.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkShowVisualGlyphs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowVisualGlyphs.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkSelectionMargin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSelectionMargin.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkIndicatorMargin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIndicatorMargin.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkLineNumbers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLineNumbers.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkAutoInsertEndConstructs_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoInsertEndConstructs.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkTrackChanges_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTrackChanges.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkVerticalScrollBar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkVerticalScrollBar.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkHorizontalScrollBar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHorizontalScrollBar.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkContentDividers_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkContentDividers.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkShowScrollBarLineHints_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkShowScrollBarLineHints.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkCurrentLineHighlight_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCurrentLineHighlight.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkEndLineIndicator_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEndLineIndicator.CheckedChanged
        _changed = True
    End Sub

    ''' <summary>
    ''' Last of the fifteen handlers, one per checkbox. A box without a handler could be edited
    ''' without setting _changed, and then UpdateSettingsChanges would not refresh the editors.
    ''' </summary>
    Private Sub chkForceStartLineOnHome_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkForceStartLineOnHome.CheckedChanged
        _changed = True
    End Sub

#Region "Instance Variables"
    ''' <summary>
    ''' Is true when changes have been made.
    ''' </summary>
    Private _changed As Boolean
#End Region

#End Region


#End Region

End Class
End Namespace
