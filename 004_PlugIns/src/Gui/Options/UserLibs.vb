' Options page that lists the .decls files found in the user libs folder and opens a selected one
' as a tabbed document. LoadSettings rebuilds the list and sets the Open button. Entering the page
' and changing the selection recompute the button state. The page stores nothing, so SaveSettings
' and UpdateSettingsChanges are empty and _changed is left False after loading.
Imports System.IO
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class UserLibs
    Inherits ProjectStudio.Gui.Controls.UserOptions

#Region " Class Level Declarations "

    Public Overloads Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property
    Private _changed As Boolean

    Public Overloads Overrides Sub WarningMessage()

    End Sub

    Public Overloads Overrides Sub UpdateSettingsChanges()

    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "BlitzBasicUserLibs"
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

    Private Sub UserLibs_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        EnableComponent()
    End Sub

    Private Sub UserLibs_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        SaveSettings()
    End Sub

    Private Sub EnableComponent()
        SetButtonStatus()
    End Sub

    Private Sub SetButtonStatus()
        ' btnOpen_Click reads SelectedItem, so Open is enabled only while an item is selected.
        btnOpen.Enabled = lstUserLibs.SelectedItems.Count > 0
    End Sub

#End Region

#Region " Implementation Methods "

    Public Overloads Overrides Sub LoadSettings()
        LoadUserLibsInformation()
        SetButtonStatus()
        _changed = False
    End Sub

    Private Sub LoadUserLibsInformation()
        Dim userlibspath As String = Internal.UserLibsPath
        lstUserLibs.Items.Clear()
        ' A missing folder leaves the list empty.
        If Directory.Exists(userlibspath) Then
            userlibspath = ProjectStudio.Framework.Functions.QualifyPath(userlibspath)
            For Each filename As String In Directory.GetFiles(userlibspath)
                ' Files without an extension are skipped. The extension check ignores case, so
                ' "Foo.DECLS" is listed. Only the file name is stored.
                If Path.HasExtension(filename) AndAlso Path.GetExtension(filename).Equals(".decls", StringComparison.CurrentCultureIgnoreCase) Then
                    lstUserLibs.Items.Add(Path.GetFileName(filename))
                End If
            Next
        End If
    End Sub


    Public Overloads Overrides Sub SaveSettings()

    End Sub

    Private Sub lstUserLibs_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstUserLibs.SelectedIndexChanged
        SetButtonStatus()
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOpen.Click
        ' Rebuilds the full path by joining the configured folder with the listed file name.
        Dim filename As String = Path.Combine(Internal.UserLibsPath, lstUserLibs.SelectedItem.ToString)
        TabbedDocuments.Open(filename)
    End Sub

#End Region

End Class
End Namespace
