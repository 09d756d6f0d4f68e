Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Framework
Imports ProjectStudio
Imports ProjectStudio.Collections

Imports System.Windows.Forms

Namespace Gui.Options
Public Class Startup

    Private _changed As Boolean

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()
        Me.Font = Functions.GetSystemFont(False)
    End Sub

#End Region

    ''' <summary>
    ''' Gets whether or not the option has been changed
    ''' </summary>
    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage()

    End Sub

    ''' <summary>
    ''' The Id of the control
    ''' </summary>
    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonStartup"
        End Get
    End Property

    Private Sub Startup_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub Startup_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Saves on every leave, whether or not anything changed.
        SaveSettings()
    End Sub

#Region "Methods"

    ''' <summary>
    ''' Loads settings
    ''' </summary>
    Public Overrides Sub LoadSettings()

        GetStartupInformation()

        ' Filling the combo and the text box above raises their change events, which set _changed,
        ' so it is cleared only after loading.
        _changed = False

    End Sub

    Private Sub GetStartupInformation()

        ' Falls back to the first item when no Id matches SelectedItem; Startup.Items must hold at
        ' least one entry.
        Dim selectedItemIndex As Integer = 0

        ' Clear items just in case called multiple times
        Me.cboAtStartup.Items.Clear()

        ' Add the items to the combo. Startup.Items.Item looks up by Id, so the list is walked in
        ' order instead.
        For Each item As StartupItem In ProjectStudio.Framework.Startup.Items

            ' Items are added in list order, so a combo index matches the index in Startup.Items.
            Dim i As Integer = Me.cboAtStartup.Items.Add(item.Name)

            If ProjectStudio.Framework.Startup.SelectedItem = item.Id Then
                selectedItemIndex = i
            End If
        Next

        Me.cboAtStartup.SelectedIndex = selectedItemIndex
        Me.txtNewsChannel.Text = ProjectStudio.Framework.Settings.NewsFeed

    End Sub

    ''' <summary>
    ''' Saves any changes
    ''' </summary>
    Public Overrides Sub SaveSettings()
        SetStartupInformation()
    End Sub


    Private Sub SetStartupInformation()

        For Each item As StartupItem In ProjectStudio.Framework.Startup.Items
            ' Matches by display name: if no name matches, SelectedItem is left as is; if names
            ' repeat, the last match wins.
            If item.Name.Equals(Me.cboAtStartup.Text) Then ProjectStudio.Framework.Startup.SelectedItem = CType(item.Id, ProjectStudio.Framework.Startup.StartupTypes)

        Next

        ' Trimmed only on save; loading shows the stored value as is.
        ProjectStudio.Framework.Settings.NewsFeed = Me.txtNewsChannel.Text.Trim

    End Sub

#End Region

    Private Sub cboAtStartup_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAtStartup.SelectedIndexChanged
        _changed = True
    End Sub

    Private Sub txtNewsChannel_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewsChannel.TextChanged
        _changed = True
    End Sub
End Class
End Namespace
