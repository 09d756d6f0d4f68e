Imports ProjectStudio.Collections
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class Languages

    Private _changed As Boolean

#Region "Constructor"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        Dim systemFont As Font = Functions.GetSystemFont(False)

        ' Set the font to the current theme font of the user
        Me.Font = systemFont

    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

#End Region

#Region "Methods"
    Public Overrides Sub WarningMessage()

    End Sub

#End Region

#Region "Properties"
    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonLanguages"
        End Get
    End Property
#End Region

#Region "Methods"

    Private Sub Languages_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub Languages_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Save the changes
        Me.SaveSettings()

    End Sub

    Public Overrides Sub LoadSettings()

        ' Get the languages information
        GetLanguagesInformation()

        ' Reset changed state back to false
        _changed = False

    End Sub

    Private Sub GetLanguagesInformation()

        ' When no key matches the current default, the first entry is selected.
        Dim defaultIndex As Integer = 0

        ' Fill the default language
        Me.cboDefaultLanguage.BeginUpdate()
        Me.cboDefaultLanguage.Items.Clear()

        For Each item As PlugIn In ProjectStudio.Framework.PlugIns.Collection

            If item.Enabled Then

                For Each lang As Language In item.Assembly.Languages.Collection

                    ' A key is added once, at the first filter that can compile.
                    For Each filter As Filter In lang.Filters.Collection
                        If filter.CanCompile Then
                            Me.cboDefaultLanguage.Items.Add(lang.Key)
                            If lang.Key.Equals(ProjectStudio.Framework.Languages.DefaultLanguage) Then
                                ' Items.Count - 1 is the index of the key just added: the second
                                ' added key gives 2 - 1 = 1. If the key appears more than once,
                                ' the last match wins.
                                defaultIndex = Me.cboDefaultLanguage.Items.Count - 1
                            End If
                            Exit For
                        End If
                    Next
                Next
            End If
        Next

        ' Setting SelectedIndex to 0 on an empty list would throw, so the selection is only made
        ' when something was added.
        If Me.cboDefaultLanguage.Items.Count > 0 Then
            Me.cboDefaultLanguage.SelectedIndex = defaultIndex
        End If

        Me.cboDefaultLanguage.EndUpdate()

    End Sub

    Public Overrides Sub SaveSettings()

        ' Set the options into the application
        SetLanguagesInformation()

    End Sub

    Private Sub SetLanguagesInformation()

        ' With a DropDownList combo, Text holds the key of the selected item.
        ProjectStudio.Framework.Languages.DefaultLanguage = Me.cboDefaultLanguage.Text

    End Sub

#End Region

End Class
End Namespace
