' Provides the options page for the BlitzBasic compiler output type. LoadSettings fills a combo
' box with the output type names from the "Blitz3d/Basic" language and selects the current one.
' SaveSettings, also called whenever the page loses focus, writes the chosen entry back to
' Internal.CompileOutputType. The page is enabled only while the BlitzBasic path is valid and no
' build is running. The debugger load and save steps are empty.
Imports System.Drawing
Imports System.Windows.Forms
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework

Namespace Gui.Options
Public Class Compiler
    Inherits ProjectStudio.Gui.Controls.UserOptions

    Private _changed As Boolean
    Private _compilerOutputTypes As CompilerOutputTypeCollection

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()
    End Sub

    Private Sub InitialiseForm()
        Font = Functions.GetSystemFont(False)
        ' The collection is read once here; it both fills the combo box and turns the selected
        ' name back into an output type.
        _compilerOutputTypes = Internal.Languages("Blitz3d/Basic").CompilerOutputTypes.Collection
    End Sub

    Public Overrides ReadOnly Property Changed() As Boolean
        Get
            Return _changed
        End Get
    End Property

    Public Overrides Sub WarningMessage()

    End Sub

    Public Overrides ReadOnly Property Id() As String
        Get
            Return "BlitzBasicCompiler"
        End Get
    End Property

    ''' <summary>
    ''' Both conditions must hold: an invalid path disables the page whether or not a build is
    ''' running.
    ''' </summary>
    Private Sub EnableComponent()
        Enabled = Internal.IsBlitzBasicPathValid
        If Enabled Then
            Enabled = Not CompileAndDebug.IsBuilding
        End If
    End Sub

    Private Sub Compiler_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Enter
        EnableComponent()
    End Sub

    Private Sub Compiler_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        ' Saves on every focus loss, even when nothing was changed.
        SaveSettings()
    End Sub

    Public Overrides Sub LoadSettings()
        LoadCompilerInformation()
        LoadDebuggerInformation()
        EnableComponent()
        ' The flag is cleared last because clearing the items and setting Text can raise
        ' SelectedIndexChanged, which would otherwise mark freshly loaded settings as changed.
        _changed = False
    End Sub

    Private Sub LoadCompilerInformation()
        With cboCompilerOutput
            .Items.Clear()
            For Each outputType As CompilerOutputType In _compilerOutputTypes
                .Items.Add(outputType.Name)
            Next
            ' Setting Text to the current type's name selects the matching entry in the list.
            .Text = Internal.CompileOutputType.Name
        End With
    End Sub

    Private Sub LoadDebuggerInformation()

    End Sub

    Public Overrides Sub SaveSettings()
        SaveCompilerInformation()
        SaveDebuggerInformation()
    End Sub

    Private Sub SaveCompilerInformation()
        ' Looks the output type up by the combo box text, so that text must match a name in the
        ' collection.
        Internal.CompileOutputType = _compilerOutputTypes.Item(cboCompilerOutput.Text)
    End Sub

    Private Sub SaveDebuggerInformation()

    End Sub

    Private Sub cboCompilerOutput_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCompilerOutput.SelectedIndexChanged
        _changed = True
    End Sub

End Class
End Namespace
