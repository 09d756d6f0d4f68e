' Provides an output pane with two logs, Output and Debug, each held in its own off-screen
' SyntaxEditor, while the visible editor steOutput shows whichever log the combo box selects by
' taking over its Document. Writers append a line from any thread by marshalling through Invoke,
' move the hidden editor to the last line and, if that log is on screen, copy its caret offset so
' the view follows. Clearing and word wrap act on steOutput or on one log directly.
Namespace Gui.DockableWindow
Public Class Output

#Region " Local variables "

    Private Delegate Sub WriteOutputLineHandler(ByVal text As String)
    Private Delegate Sub WriteDebugLineHandler(ByVal text As String)

    ''' <summary>
    ''' These editors hold the two logs and their caret positions, and steOutput borrows their
    ''' Document objects.
    ''' </summary>
    Private _outputDocument As New ActiproSoftware.SyntaxEditor.SyntaxEditor
    Private _debugDocument As New ActiproSoftware.SyntaxEditor.SyntaxEditor

#End Region

#Region " Enums "

    ''' <summary>
    ''' The combo box lists these names in enum order, so index 0 is Output and index 1 is Debug.
    ''' </summary>
    Public Enum DocumentType As Integer
        Output
        Debug
    End Enum

#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        InitialiseForm()

    End Sub

    Private Sub InitialiseForm()

        Me.Dock = DockStyle.Fill
        Me.Font = Framework.Functions.GetSystemFont(False)

        ' Configure toolbar(s)
        Framework.Environment.SetToolBarRender(tbrOutput)
        Framework.Environment.RenderItems.Add(tbrOutput)

        InitialiseComboSelector()

        _outputDocument.Document.ReadOnly = True
        _debugDocument.Document.ReadOnly = True

    End Sub

    Private Sub InitialiseComboSelector()

        ' Setup combobox
        AddHandler cboOutput.ComboBox.SelectedIndexChanged, AddressOf cboOutputSelectedIndexChanged

        With cboOutput.ComboBox
            .Items.Clear()
            .Items.AddRange(New Object() {DocumentType.Output.ToString, _
                DocumentType.Debug.ToString})

            .DropDownStyle = ComboBoxStyle.DropDownList
            .SelectedIndex = 0
        End With

    End Sub

#End Region

#Region " Non Shared Properties "

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            Return CType(Me.Parent, TD.SandDock.DockControl)
        End Get
    End Property

#End Region

#Region " Non Shared Methods "


#Region " Event Handlers "

    Private Sub cboOutputSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim combo As ComboBox = CType(sender, ComboBox)
        Select Case combo.SelectedIndex
            Case 0
                ' Swapping the Document object shows the log's existing text. Copying the caret
                ' offset makes the view land at the log's last written line.
                steOutput.Document = _outputDocument.Document
                steOutput.Caret.Offset = _outputDocument.Caret.Offset
            Case 1
                steOutput.Document = _debugDocument.Document
                steOutput.Caret.Offset = _debugDocument.Caret.Offset
        End Select
        steOutput.Select()
        Application.DoEvents()
    End Sub

    Private Sub btiClearAll_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiClearAll.Activate
        ' steOutput.Document is the shared Output or Debug document object, so this empties the
        ' selected log itself.
        steOutput.Document.Text = ""
        Application.DoEvents()
    End Sub

    Private Sub btiWordWrap_Activate(ByVal sender As Object, ByVal e As EventArgs) Handles btiWordWrap.Activate
        ' Switches between no wrapping and word wrapping, so two clicks restore the original
        ' value. Checked treats any non-zero value as on.
        steOutput.WordWrap = CType(IIf(steOutput.WordWrap = ActiproSoftware.SyntaxEditor.WordWrapType.None, ActiproSoftware.SyntaxEditor.WordWrapType.Word, ActiproSoftware.SyntaxEditor.WordWrapType.None), ActiproSoftware.SyntaxEditor.WordWrapType)
        btiWordWrap.Checked = (CType(steOutput.WordWrap, Integer) <> 0)
    End Sub

#End Region

    ''' <summary>
    ''' Empties one log, and resyncs the caret only when that log is the one currently shown.
    ''' </summary>
    Public Sub Clear(ByVal document As DocumentType)
        Select Case document
            Case DocumentType.Output
                _outputDocument.Document.Text = ""
                If cboOutput.ComboBox.SelectedIndex = 0 Then
                    steOutput.Caret.Offset = _outputDocument.Caret.Offset
                End If
            Case DocumentType.Debug
                _debugDocument.Document.Text = ""
                If cboOutput.ComboBox.SelectedIndex = 1 Then
                    steOutput.Caret.Offset = _debugDocument.Caret.Offset
                End If
        End Select
        Application.DoEvents()
    End Sub

    Public Sub WriteOutputLine(ByVal text As String)

        ' When called from a worker thread, the method re-invokes itself with the text on the UI
        ' thread.
        If Me.InvokeRequired Then

            Dim alert As New WriteOutputLineHandler(AddressOf WriteOutputLine)
            Me.Invoke(alert, New Object() {text})

        Else

            _outputDocument.Document.AppendText(text & ControlChars.CrLf)
            ' Moving the hidden editor's view to the last line sets the caret offset that is then
            ' copied to steOutput.
            _outputDocument.SelectedView.GoToLine(_outputDocument.Document.Lines.Count - 1)

            If cboOutput.ComboBox.SelectedIndex = 0 Then
                steOutput.Caret.Offset = _outputDocument.Caret.Offset
                Application.DoEvents()
            End If

        End If

    End Sub

    Public Sub WriteDebugLine(ByVal text As String)

        ' This checks steOutput rather than Me, and both belong to the same UI thread.
        If steOutput.InvokeRequired Then

            Dim alert As New WriteDebugLineHandler(AddressOf WriteDebugLine)
            Me.Invoke(alert, New Object() {text})

        Else

            _debugDocument.Document.AppendText(text & ControlChars.CrLf)
            _debugDocument.SelectedView.GoToLine(_debugDocument.Document.Lines.Count - 1)

            ' The caret is copied only when the Debug log is on screen, and DoEvents repaints it
            ' during long runs.
            If cboOutput.ComboBox.SelectedIndex = 1 Then
                steOutput.Caret.Offset = _debugDocument.Caret.Offset
                Application.DoEvents()
            End If

        End If

    End Sub
#End Region

End Class
End Namespace
