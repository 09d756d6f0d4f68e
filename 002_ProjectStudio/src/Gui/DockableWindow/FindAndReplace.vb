' A dockable panel that collects find and replace settings from its controls and runs Find Next,
' Replace, Replace All or Bookmark All through the active editor's SyntaxEditor view. The mode is
' kept in _formType. SetFormType lays the controls out for that mode and then calls
' SetButtonStatus, which enables and shows buttons based on the two text boxes and the editor
' state. The default constructor builds and lays out the form in Find mode. The overload then
' applies the requested mode. Only Find Next can move to other open documents; the other actions
' work on the active editor alone.
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.TabbedDocument

Namespace Gui.DockableWindow
Public Class FindAndReplace
    Inherits System.Windows.Forms.UserControl

#Region "Types"

    ''' <summary>
    ''' Find hides the Replace With row and moves the controls below it up by 40 pixels. Replace
    ''' shows that row and keeps the designer positions.
    ''' </summary>
    Public Enum FormTypes
        Find
        Replace
    End Enum

#End Region

#Region "Constructors"

    ''' <summary>
    ''' The field initializer has already set _formType to Find by the time InitialiseForm runs, so
    ''' the first layout is always the Find layout.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

        Me.InitialiseForm()
    End Sub

    ''' <summary>
    ''' Me.New() builds and lays out the form as Find first, so SetFormType runs a second time here
    ''' with the requested mode.
    ''' </summary>
    Public Sub New(ByVal formType As FormTypes)
        Me.New()

        Me._formType = formType
        Me.SetFormType()
    End Sub

    ''' <summary>
    ''' btnFindNext_Click reads the Look In choice by index, with 1 meaning all open documents, so
    ''' the order in which the items are added matters.
    ''' </summary>
    Private Sub InitialiseForm()
        Dim font As Font

        Me.Dock = DockStyle.Fill

        font = Functions.GetSystemFont(False)

        Me.Font = font

        Me.chkMatchWholeWord.Checked = True

        With Me.cboLookIn.Items
            .Add("Current Document")
            .Add("All Open Documents")

            ' The solution is checked only once, when the control is built; the list is not
            ' rebuilt if a solution is opened or closed later.
            If Framework.Manager.Solution.IsOpen Then
                .Add("Current Project")
            End If
        End With

        Me.cboLookIn.SelectedIndex = 0

        ' Only the chkUse check box chooses regular expression matching when a search runs; this
        ' combo just follows it through chkUse_CheckedChanged.
        With Me.cboUse.Items
            .Add("Regular expressions")
        End With

        Me.cboUse.SelectedIndex = 0

        ' Parent is still Nothing during construction, so the floating size step in SetFormType is
        ' skipped on this call.
        Me.SetFormType()
    End Sub

    Private Sub SetFormType()
        Dim heightReduced As Integer

        ' For example, the Look In label sits at 107 in Replace mode and at 67 in Find mode.
        Select Case Me._formType
            Case FormTypes.Find
                heightReduced = 40

            Case FormTypes.Replace
                heightReduced = 0
        End Select

        ' SetButtonStatus copies this visibility onto the Replace and Replace All buttons, so it
        ' must be set before SetButtonStatus runs at the end of this method.
        Me.lblReplaceWith.Visible = (Me._formType = FormTypes.Replace)
        Me.cboReplaceWith.Visible = Me.lblReplaceWith.Visible

        Me.lblLookIn.Top = 107 - heightReduced
        Me.cboLookIn.Top = 123 - heightReduced
        Me.gpbFindOptions.Top = 149 - heightReduced

        Me.btnFindNext.Top = 296 - heightReduced

        ' Bookmark All and Replace share the spot beside Find Next, (257, 296) in the designer,
        ' taken anew here as a hidden button is not moved when the pane is resized. This works
        ' only because SetButtonStatus never shows both at once.
        Me.btnBookmarkAll.Location = New System.Drawing.Point(Me.btnFindNext.Right + 6, 296 - heightReduced)

        ' Replace All goes directly below the shared spot, at 325 in Replace mode or 285 in Find
        ' mode.
        Me.btnReplace.Location = Me.btnBookmarkAll.Location
        Me.btnReplaceAll.Location = New System.Drawing.Point(Me.btnBookmarkAll.Left, 325 - heightReduced)


        Me.mbiFind.Checked = Me._formType = FormTypes.Find
        Me.mbiReplace.Checked = Me._formType = FormTypes.Replace


        ' The window height changes with the mode (312 for Find, 381 for Replace) while its width
        ' is kept as it is.
        If Not Me.ParentDockControl Is Nothing Then
            Select Case Me._formType
                Case FormTypes.Find
                    Me.ParentDockControl.FloatingSize = New System.Drawing.Size(Me.ParentDockControl.FloatingSize.Width, 312)

                Case FormTypes.Replace
                    Me.ParentDockControl.FloatingSize = New System.Drawing.Size(Me.ParentDockControl.FloatingSize.Width, 381)
            End Select
        End If

        Me.SetButtonStatus()
    End Sub

    ''' <summary>
    ''' Find Next needs find text, an unlocked environment and an active editor. Bookmark All
    ''' follows Find Next. Replace and Replace All also need non-empty replace text, so replacing
    ''' with an empty string cannot be done from this panel.
    ''' </summary>
    Public Sub SetButtonStatus()
        Me.btnFindNext.Enabled = (Me.cboFindWhat.Text.Length > 0 AndAlso (Not Framework.Environment.Locked And Framework.TabbedDocuments.IsActiveEditor))
        Me.btnBookmarkAll.Enabled = Me.btnFindNext.Enabled
        Me.btnBookmarkAll.Visible = (Me._formType = FormTypes.Find)
        Me.btnReplace.Visible = Me.lblReplaceWith.Visible
        Me.btnReplace.Enabled = (Me.btnFindNext.Enabled AndAlso Me.cboReplaceWith.Text.Length > 0)
        Me.btnReplaceAll.Visible = Me.lblReplaceWith.Visible
        Me.btnReplaceAll.Enabled = Me.btnReplace.Enabled
    End Sub

#End Region

#Region "Private Properties"

    ''' <summary>
    ''' CType gives Nothing while the control has no parent, and it throws InvalidCastException if
    ''' the parent is any other kind of control.
    ''' </summary>
    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            Return CType(Me.Parent, TD.SandDock.DockControl)
        End Get
    End Property

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Setting this property lays the controls out again and, once the panel is docked, resizes the
    ''' floating window.
    ''' </summary>
    Public WriteOnly Property FormType() As FormTypes
        Set(ByVal Value As FormTypes)
            Me._formType = Value
            SetFormType()
        End Set
    End Property

#End Region

#Region "Private Events"

    ''' <summary>
    ''' The menu items switch the mode in place, with the same effect as setting FormType.
    ''' </summary>
    Private Sub mbiFind_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiFind.Activate
        Me._formType = FormTypes.Find
        Me.SetFormType()
    End Sub

    Private Sub mbiReplace_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiReplace.Activate
        Me._formType = FormTypes.Replace
        Me.SetFormType()
    End Sub

    ''' <summary>
    ''' Only the combo's enabled state is changed here; the search type is taken from chkUse itself.
    ''' </summary>
    Private Sub chkUse_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkUse.CheckedChanged
        Me.cboUse.Enabled = Me.chkUse.Checked
    End Sub

    Private Sub cboFindWhat_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFindWhat.TextChanged
        SetButtonStatus()
    End Sub

    Private Sub cboReplaceWith_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboReplaceWith.TextChanged
        SetButtonStatus()
    End Sub

    ''' <summary>
    ''' Searches the active editor and, when All Open Documents is chosen, moves to the next editor
    ''' tab each time a search runs past the end of a document, stopping before it comes back to the
    ''' starting one. For example, with A active and B and C open: A runs past its end, then B, then
    ''' C. If C found nothing, the result of A's first search is restored and either reported as not
    ''' found or A is activated.
    ''' </summary>
    Private Sub btnFindNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFindNext.Click
        Dim options As New ActiproSoftware.SyntaxEditor.FindReplaceOptions()
        Dim result As ActiproSoftware.SyntaxEditor.FindReplaceResultSet
        Dim initialDocument As TabbedDocument.Editor
        Dim document As TabbedDocument.Editor
        Dim nextDocument As TabbedDocument.Editor
        Dim initialResult As ActiproSoftware.SyntaxEditor.FindReplaceResultSet = Nothing
        Dim flag As Boolean

        options.FindText = Me.cboFindWhat.Text
        options.MatchCase = Me.chkMatchCase.Checked
        options.MatchWholeWord = Me.chkMatchWholeWord.Checked
        options.SearchUp = Me.chkSearchUp.Checked
        options.SearchType = IIf(Me.chkUse.Checked, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.RegularExpression, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.Normal)

        initialDocument = Framework.TabbedDocuments.ActiveEditor
        document = initialDocument

        Do
            flag = False

            If Not document Is Nothing Then
                Try
                    result = document.SyntaxEditor.SelectedView.FindReplace.Find(options)
                Catch ex As Exception
                    MessageBox.Show(Me, "An error occurred:" & vbCrLf & ex.Message, "Find Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Do
                End Try
                ' Only the first search, the one in the starting document, is kept, so it can be
                ' reported if the walk comes back empty.
                If initialResult Is Nothing Then initialResult = result

                If result.PastDocumentEnd AndAlso Me.cboLookIn.SelectedIndex = 1 Then
                    ' Once the search leaves the starting document, the documents searched after
                    ' it keep this option turned on so that a match is selected.
                    options.ChangeSelection = True
                    ' The next tab is found from the document currently being searched, so each
                    ' pass of the loop moves one tab along from where the last pass ended.
                    nextDocument = Framework.TabbedDocuments.NextEditorDocument(document.ParentDockControl)
                    If Not nextDocument.Equals(initialDocument) Then
                        document = nextDocument
                        flag = True
                    ElseIf result.Count = 0 Then
                        document = initialDocument
                        result = initialResult
                    End If
                End If

                ' flag is True only when another document is to be searched, so the result is
                ' reported once, at the end of the walk.
                If Not flag Then
                    If result.Count = 0 Then
                        MessageBox.Show(Me, "The specified text was not found.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Do
                    ElseIf result.Count > 0 Then
                        document.ParentDockControl.Activate()
                    End If
                End If
            End If
        Loop While flag
    End Sub

    ''' <summary>
    ''' Replaces one match in the active editor only, whatever Look In is set to, with options built
    ''' the same way as for Find Next.
    ''' </summary>
    Private Sub btnReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Dim options As New ActiproSoftware.SyntaxEditor.FindReplaceOptions()
        Dim result As ActiproSoftware.SyntaxEditor.FindReplaceResultSet
        Dim document As TabbedDocument.Editor

        options.FindText = Me.cboFindWhat.Text
        options.ReplaceText = Me.cboReplaceWith.Text
        options.MatchCase = Me.chkMatchCase.Checked
        options.MatchWholeWord = Me.chkMatchWholeWord.Checked
        options.SearchUp = Me.chkSearchUp.Checked
        options.SearchType = IIf(Me.chkUse.Checked, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.RegularExpression, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.Normal)

        document = Framework.TabbedDocuments.ActiveEditor
        If Not document Is Nothing Then
            Try
                result = document.SyntaxEditor.SelectedView.FindReplace.Replace(options)
            Catch ex As Exception
                MessageBox.Show(Me, "An error occurred:" & vbCrLf & ex.Message, "Replace Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            ' A non-zero count shows no message; the replaced text and the selection are left for
            ' the user to see in the editor.
            If result.Count = 0 AndAlso (result.PastDocumentEnd And result.ReplaceOccurred) Then
                'Nothing was replaced because there's nothing left once the "result" range was replaced so Replace() doesn't automatically go up to a previous result range since they're already replaced.  Inform the user properly.
                MessageBox.Show(Me, "Find reached the starting point of the search.", Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf result.Count = 0 Then
                MessageBox.Show(Me, "The specified text was not found.", Application.ProductName, System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Replaces every match in the active editor only and reports the count, for example "3
    ''' occurrence(s) replaced.", or reports not found when the count is zero.
    ''' </summary>
    Private Sub btnReplaceAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        Dim options As New ActiproSoftware.SyntaxEditor.FindReplaceOptions()
        Dim result As ActiproSoftware.SyntaxEditor.FindReplaceResultSet
        Dim document As TabbedDocument.Editor

        options.FindText = Me.cboFindWhat.Text
        options.ReplaceText = Me.cboReplaceWith.Text
        options.MatchCase = Me.chkMatchCase.Checked
        options.MatchWholeWord = Me.chkMatchWholeWord.Checked
        options.SearchUp = Me.chkSearchUp.Checked
        options.SearchType = IIf(Me.chkUse.Checked, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.RegularExpression, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.Normal)

        document = Framework.TabbedDocuments.ActiveEditor
        If Not document Is Nothing Then
            Try
                result = document.SyntaxEditor.SelectedView.FindReplace.ReplaceAll(options)
            Catch ex As Exception
                MessageBox.Show(Me, "An error occurred:" & vbCrLf & ex.Message, "Replace All Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            If result.Count = 0 Then
                MessageBox.Show(Me, "The specified text was not found.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show(Me, result.Count.ToString & " occurrence(s) replaced.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Marks every match in the active editor through MarkAll and shows a message only when nothing
    ''' is found.
    ''' </summary>
    Private Sub btnBookmarkAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBookmarkAll.Click
        Dim options As New ActiproSoftware.SyntaxEditor.FindReplaceOptions()
        Dim result As ActiproSoftware.SyntaxEditor.FindReplaceResultSet
        Dim document As TabbedDocument.Editor

        options.FindText = Me.cboFindWhat.Text
        options.MatchCase = Me.chkMatchCase.Checked
        options.MatchWholeWord = Me.chkMatchWholeWord.Checked
        options.SearchUp = Me.chkSearchUp.Checked
        options.SearchType = IIf(Me.chkUse.Checked, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.RegularExpression, ActiproSoftware.SyntaxEditor.FindReplaceSearchType.Normal)

        document = Framework.TabbedDocuments.ActiveEditor
        If Not document Is Nothing Then
            Try
                result = document.SyntaxEditor.SelectedView.FindReplace.MarkAll(options)
            Catch ex As Exception
                MessageBox.Show(Me, "An error occurred:" & vbCrLf & ex.Message, "Bookmark All Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
            If result.Count = 0 Then
                MessageBox.Show(Me, "The specified text was not found.", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The mode read by SetFormType and SetButtonStatus; it is Find until a constructor, the
    ''' FormType property or a menu item changes it.
    ''' </summary>
    Private _formType As FormTypes = FormTypes.Find

End Class
End Namespace
