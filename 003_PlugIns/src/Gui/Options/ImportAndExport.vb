' An options page that shows the path of the user settings file in a text box and lets the user
' choose another path with a save-file dialog. LoadSettings copies the path from
' FilesAndFolders.UserSettings into the box and then clears the changed flag. Any edit of the box
' sets that flag, which Changed reports. Leaving the page calls SaveSettings.
Imports System.IO
Imports System.Windows.Forms
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class ImportAndExport

    ''' <summary>
    ''' Set by every text change in the path box and cleared at the end of LoadSettings.
    ''' </summary>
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
            Return "CommonImportAndExport"
        End Get
    End Property
#End Region

#Region "Methods"

    Private Sub ImportAndExport_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Enter

    End Sub

    Private Sub ImportAndExport_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Leave

        ' Save the changes
        Me.SaveSettings()

    End Sub

    ''' <summary>
    ''' Filling the box raises TextChanged, which sets _changed, so the reset has to come after the
    ''' fetch or a freshly loaded page would report itself changed.
    ''' </summary>
    Public Overrides Sub LoadSettings()

        ' Fetch import/export information
        GetImportExportInformation()

        ' Reset changed state back to false
        _changed = False

    End Sub

    Private Sub GetImportExportInformation()

        Me.txtUserImportExportPath.Text = FilesAndFolders.UserSettings

    End Sub

    Public Overrides Sub SaveSettings()

        ' Set the options into the application
        SetImportExportInformation()

    End Sub
    Private Sub SetImportExportInformation()


    End Sub

    Private Sub txtUserImportExportPath_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUserImportExportPath.TextChanged
        _changed = True
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse.Click
        ' The Using block disposes the dialog when the handler ends.
        Using browseSettings As New SaveFileDialog

        ' For a path such as C:\Data\my.pssettings the dialog opens in C:\Data with my.pssettings
        ' as the proposed name.
        browseSettings.InitialDirectory = Path.GetDirectoryName(txtUserImportExportPath.Text)
        browseSettings.FileName = Path.GetFileName(txtUserImportExportPath.Text)
        browseSettings.Filter = "Settings Files (*.pssettings)|*.pssettings|All Files (*.*)|*.*"
        browseSettings.FilterIndex = 0
        browseSettings.Title = "Select the base folder and filename for your settings:"
        ' With the prompt off, choosing a file that already exists is accepted without an
        ' overwrite question.
        browseSettings.OverwritePrompt = False

        Dim ioSettings As DialogResult = browseSettings.ShowDialog()

        ' Only OK is handled, so cancelling leaves the box as it was.
        Select Case ioSettings
            Case DialogResult.OK
                ' The box is only updated when the chosen name differs ignoring case, so choosing
                ' the same file again raises no TextChanged and does not mark the page changed.
                If Not browseSettings.FileName.Equals(txtUserImportExportPath.Text, StringComparison.CurrentCultureIgnoreCase) Then
                    txtUserImportExportPath.Text = browseSettings.FileName
                End If
        End Select
        End Using
    End Sub
#End Region

 
End Class
End Namespace
