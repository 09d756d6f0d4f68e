' Binds the editor's tab and indentation options to a settings page. LoadSettings copies the
' shared Framework.Settings values into the radio buttons, text box and check box, then clears
' _changed. Every edit handler sets _changed again, and leaving the page writes the controls
' straight back to Settings through SaveSettings. UpdateSettingsChanges reads that flag so open
' tabbed documents are refreshed only when something was edited since the last load.
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class Tabs
    Inherits ProjectStudio.Gui.Controls.UserOptions
    ''' <summary>
    ''' True once any tab or indent control has been edited after the last LoadSettings; only
    ''' LoadSettings clears it.
    ''' </summary>
    Dim _changed As Boolean

#Region " Constructors "
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()
        Me.InitialiseForm()
    End Sub
#End Region

#Region " Methods "
    Private Sub InitialiseForm()
        ' Setting the page font means child controls that do not set their own font take on the
        ' system font as well.
        Dim Font As Font = Functions.GetSystemFont(False)
        Me.Font = Font
    End Sub
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

#End Region

#Region " Update "
    ''' <summary>
    ''' The refresh is skipped while _changed is False, so a load followed by a save with no edits
    ''' leaves open documents untouched.
    ''' </summary>
    Public Overrides Sub UpdateSettingsChanges()
        If _changed = True Then
            ProjectStudio.Framework.TabbedDocuments.RefreshTabsIndentation()
        End If
    End Sub
#End Region

#Region ""
    Public Overrides Sub WarningMessage()

    End Sub
#End Region

#Region " Properties "
    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonLanguagesTabs"
        End Get
    End Property

#End Region

#Region " Control Handlers "
    Private Sub Editor_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter

    End Sub

    ''' <summary>
    ''' Saving runs on every leave of the page whether or not _changed is set, so Settings always
    ''' reflects the controls even when the refresh is skipped.
    ''' </summary>
    Private Sub Editor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Me.SaveSettings()
    End Sub
#End Region

#Region " Load "
    Public Overrides Sub LoadSettings()

        Me.GetTabsInformation()
        Me.GetIndentInformation()
        ' Filling the controls above raises their TextChanged and CheckedChanged handlers, which
        ' set _changed; clearing it last means a freshly loaded page reports no change.
        _changed = False
    End Sub

    Private Sub GetTabsInformation()
        Dim insertSpaces As Boolean = True
        Me.txtTabSize.Text = ProjectStudio.Framework.Settings.TabSize
        ' insertSpaces is always True, so its Case matches a True setting: ConvertTabsToSpaces =
        ' True checks rdoTabsInsertSpaces, and False checks rdoTabsKeepTabs.
        Select Case ProjectStudio.Framework.Settings.ConvertTabsToSpaces
            Case False
                Me.rdoTabsKeepTabs.Checked = True
            Case insertSpaces
                Me.rdoTabsInsertSpaces.Checked = True

        End Select
    End Sub

    Private Sub GetIndentInformation()

        ' An IndentType other than these three leaves all three indentation radios as they were.
        Select Case ProjectStudio.Framework.Settings.IndentType
            Case ActiproSoftware.SyntaxEditor.IndentType.None
                Me.rdoIndentationNone.Checked = True
            Case ActiproSoftware.SyntaxEditor.IndentType.Block
                Me.rdoIndentationBlock.Checked = True
            Case ActiproSoftware.SyntaxEditor.IndentType.Smart
                Me.rdoIndentationSmart.Checked = True
        End Select

        Me.chkShowIndentationGuides.Checked = ProjectStudio.Framework.Settings.IndentGuides

    End Sub
#End Region

#Region " Save "
    Public Overrides Sub SaveSettings()
        Me.SetTabsInformation()
        Me.SetIndentInformation()
    End Sub

    Private Sub SetTabsInformation()
        ' The text box contents go to Settings as they stand; txtTabSize_Leave puts "4" in place
        ' of a blank entry when the box loses focus.
        ProjectStudio.Framework.Settings.TabSize = Me.txtTabSize.Text
        ' If neither radio is checked, ConvertTabsToSpaces keeps its previous value; IndentType
        ' below behaves the same way.
        If Me.rdoTabsInsertSpaces.Checked = True Then
            ProjectStudio.Framework.Settings.ConvertTabsToSpaces = True
        ElseIf Me.rdoTabsKeepTabs.Checked = True Then
            ProjectStudio.Framework.Settings.ConvertTabsToSpaces = False
        End If

    End Sub

    Private Sub SetIndentInformation()
        If Me.rdoIndentationNone.Checked = True Then
            ProjectStudio.Framework.Settings.IndentType = ActiproSoftware.SyntaxEditor.IndentType.None
        ElseIf Me.rdoIndentationBlock.Checked = True Then
            ProjectStudio.Framework.Settings.IndentType = ActiproSoftware.SyntaxEditor.IndentType.Block
        ElseIf Me.rdoIndentationSmart.Checked = True Then
            ProjectStudio.Framework.Settings.IndentType = ActiproSoftware.SyntaxEditor.IndentType.Smart
        End If

        ProjectStudio.Framework.Settings.IndentGuides = Me.chkShowIndentationGuides.Checked

    End Sub
#End Region

#Region " Tabs And Indentation Change Handlers "
    Private Sub rdoTabsKeepTabs_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoTabsKeepTabs.CheckedChanged
        _changed = True
    End Sub

    Private Sub rdoTabsInsertSpaces_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoTabsInsertSpaces.CheckedChanged
        _changed = True
    End Sub

    Private Sub txtTabSize_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTabSize.Leave
        ' Whitespace-only text counts as empty, so "  " also becomes "4", and the resulting
        ' TextChanged marks the page changed.
        If Me.txtTabSize.Text.Trim.Length = 0 Then
            Me.txtTabSize.Text = "4"
        End If
    End Sub

    Private Sub txtTabSize_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTabSize.TextChanged
        _changed = True
    End Sub

    Private Sub rdoIndentationNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIndentationNone.CheckedChanged
        _changed = True
    End Sub

    Private Sub rdoIndentationBlock_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIndentationBlock.CheckedChanged
        _changed = True
    End Sub

    Private Sub rdoIndentationSmart_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdoIndentationSmart.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkShowIndentationGuides_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkShowIndentationGuides.CheckedChanged
        _changed = True
    End Sub

#End Region

End Class
End Namespace
