' An options page that keeps two document settings in step with two checkboxes. LoadSettings
' copies the shared Settings values into the checkboxes and then clears the changed flag. Toggling
' either checkbox afterwards sets the flag, which Changed reports. Leaving the page writes the
' checkbox states back to Settings.
Namespace Gui.Options
Public Class Documents

#Region " Fields "

    ''' <summary>
    ''' Set by either checkbox's CheckedChanged handler and cleared only at the end of LoadSettings.
    ''' </summary>
    Private _changed As Boolean

#End Region

#Region " Constructor "

    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

#End Region

#Region " Methods "

#Region " Private "

    Private Sub InitialiseForm()

        Dim font As Font = ProjectStudio.Framework.Functions.GetSystemFont(False)

        Me.Font = font

    End Sub

#End Region

#End Region

#Region " IUserOptions Members "

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage()
    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "CommonDocuments"
        End Get
    End Property

#End Region

#Region " Private Event Handlers "

    Private Sub Startup_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
    End Sub

    ''' <summary>
    ''' Saves on every leave, whether or not _changed is set.
    ''' </summary>
    Private Sub Startup_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        SaveSettings()
    End Sub

#End Region

#Region " Public Overrides "

    Public Overrides Sub LoadSettings()

        GetDocumentsInformation()

        ' Cleared after loading because assigning Checked raises CheckedChanged whenever the value
        ' differs, which would otherwise leave the page marked changed.
        _changed = False
    End Sub

    Public Overrides Sub SaveSettings()
        SetDocumentsInformation()
    End Sub

#End Region

#Region " Private Methods "

    Private Sub GetDocumentsInformation()
        chkDetectFileChangeOutside.Checked = ProjectStudio.Framework.Settings.DetectFileChangeOutside
        chkStripSpacesOnSave.Checked = ProjectStudio.Framework.Settings.StripSpacesOnSave
    End Sub

    ''' <summary>
    ''' Mirror of GetDocumentsInformation: the same two settings, copied in the opposite direction.
    ''' </summary>
    Private Sub SetDocumentsInformation()
        ProjectStudio.Framework.Settings.DetectFileChangeOutside = chkDetectFileChangeOutside.Checked
        ProjectStudio.Framework.Settings.StripSpacesOnSave = chkStripSpacesOnSave.Checked
    End Sub

    Private Sub chkDetectFileChangeOutside_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkDetectFileChangeOutside.CheckedChanged
        _changed = True
    End Sub

    Private Sub chkStripSpacesOnSave_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkStripSpacesOnSave.CheckedChanged
        _changed = True
    End Sub

#End Region

End Class
End Namespace
