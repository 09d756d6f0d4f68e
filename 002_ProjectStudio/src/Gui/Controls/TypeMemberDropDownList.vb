' Keeps two combo boxes in step with a SyntaxEditor's caret: types on the left, and the members of
' the selected type on the right. Choosing an entry moves the caret to that declaration.
' RefreshSelectors starts a BackgroundWorker whose DoWork marshals UpdateSelectors back onto the
' UI thread, where both lists are rebuilt from the Tokens keyword collection and then set to the
' entries whose line span holds the caret. When the caret moves to another line, only that
' reselection step runs. The _setCursorLocation flag is cleared while code changes the selections,
' so those changes don't move the caret, and SyntaxEditor and Tokens must be assigned before any
' refresh.
Option Explicit On 
Option Infer Off

Imports System.Threading
Imports System.ComponentModel
Imports System.Collections.Generic
Imports ProjectStudio.Collections
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.SyntaxEditor.IntelliPrompt
Imports ProjectStudio.Functions

Namespace Gui.Controls
Public Class TypeMemberDropDownList

    ''' <summary>
    ''' Delegates used with Control.Invoke, so each matching method can call itself again on the UI
    ''' thread when it is reached from the worker thread.
    ''' </summary>
    Delegate Sub SetTypeListHandler()
    Delegate Sub SetMemberListHandler()
    Delegate Sub UpdateSelectorsHandler(ByVal refresh As Boolean)
    Delegate Sub ValidateCurrentRowHandler(ByVal row As Integer)

#Region "Private Components..."
    ''' <summary>
    ''' WithEvents, so caret moves raise SelectionChanged here; it must be set through the
    ''' SyntaxEditor property before the first refresh.
    ''' </summary>
    Private WithEvents _syntaxEditor As SyntaxEditor
    Private _tokens As TokensCollection
    ''' <summary>
    ''' False from construction until the first validation that finds keywords, and again while
    ''' ValidateCurrentRow changes selections, so the selection handlers don't move the caret for
    ''' code-driven changes.
    ''' </summary>
    Private _setCursorLocation As Boolean
    ''' <summary>
    ''' Caret line seen by the last SelectionChanged, used to skip work while the caret stays on one
    ''' line and to avoid jumping to the line the caret is already on.
    ''' </summary>
    Private _currentLine As Integer
    Private WithEvents _bkwTokenParser As New BackgroundWorker()
#End Region

#Region "Constructors..."
    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        InitializeComponent()

        'Configure the form
        InitialiseForm()
    End Sub
#End Region

#Region "Private Functions..."
    ''' <summary>
    ''' Performs initialisation routines for this form
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialiseForm()

        'Configure background worker
        _bkwTokenParser.WorkerSupportsCancellation = True

        'Configure form properties
        cboTypeList.ImageList = SyntaxEditor.ReflectionImageList
        cboMemberList.ImageList = SyntaxEditor.ReflectionImageList
        ' The header items use image index Images.Count - 1, so this image must stay the last one
        ' added to each list.
        cboTypeList.ImageList.Images.Add("GENERAL", My.Resources.Images.TypeMember)
        cboMemberList.ImageList.Images.Add("GENERAL", My.Resources.Images.TypeMember)

        'Set system font
        Dim font As Font = ProjectStudio.Framework.Functions.GetSystemFont(ProjectStudio.Framework.Functions.IsVista())
        Me.Font = font
        cboTypeList.Font = font
        cboMemberList.Font = font

        'Set minimum height of control
        Me.MinimumSize = New Size(0, cboTypeList.Height + 8)

    End Sub

    Private Sub TypeMemberDropDownList_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize

        ' With Width 300, halfWidth is 150: the type list spans 2 to 150 and the member list 152
        ' to 298, leaving a small gap between them and at the right edge.
        Dim halfWidth As Integer = CInt(Me.Width / 2)

        cboTypeList.Left = 2
        cboTypeList.Width = halfWidth - 2
        cboMemberList.Left = halfWidth + 2
        cboMemberList.Width = halfWidth - 4
        Me.MinimumSize = New Size(0, cboTypeList.Height + 6)
        ' Height follows the combo box height, which keeps the control to a single row.
        Me.Height = cboTypeList.Height + 6

    End Sub

    Private Sub cboTypeList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTypeList.SelectedIndexChanged

        ' Skipped while code is changing the selection, so refreshes and caret tracking do not
        ' move the caret.
        If _setCursorLocation Then

            ' Header items carry a Nothing tag, so choosing (General) leaves the caret alone.
            Dim token As KeywordToken = CType(cboTypeList.SelectedItem.Tag, KeywordToken)
            If token IsNot Nothing Then

                ' No jump when the declaration starts on the caret's line, so the caret keeps its
                ' place within that line.
                If Not token.StartLine = _currentLine Then
                    _syntaxEditor.SelectedView.GoToLine(token.StartLine, 3)
                    _syntaxEditor.SelectedView.ScrollToCaret()
                    _syntaxEditor.Select()
                End If

            End If

        End If

        ' The member list is rebuilt on every type change, including when ValidateCurrentRow
        ' selects a type, so its member loop sees the new type's members.
        SetMemberList()

    End Sub

    Private Sub cboMemberList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMemberList.SelectedIndexChanged

        If _setCursorLocation Then

            Dim token As KeywordToken = CType(cboMemberList.SelectedItem.Tag, KeywordToken)
            If token IsNot Nothing Then

                If Not token.StartLine = _currentLine Then
                    _syntaxEditor.SelectedView.GoToLine(token.StartLine, 3)
                    _syntaxEditor.SelectedView.ScrollToCaret()
                    _syntaxEditor.Select()
                End If

            End If

        End If

    End Sub

    Private Sub _syntaxEditor_SelectionChanged(ByVal sender As System.Object, ByVal e As ActiproSoftware.SyntaxEditor.SelectionEventArgs) Handles _syntaxEditor.SelectionChanged

        ' Only a change of line triggers reselection; _currentLine still holds the previous line
        ' here, so it must be updated after this check.
        If Not e.CaretDocumentPosition.Line = _currentLine Then
            UpdateSelectors(False)
        End If

        'Fetch the current line number
        _currentLine = e.CaretDocumentPosition.Line

    End Sub

    ''' <summary>
    ''' With refresh True both lists are rebuilt before reselecting; with False only the selection
    ''' is matched to the caret line.
    ''' </summary>
    Private Sub UpdateSelectors(ByVal refresh As Boolean)

        ' Reached from the worker's DoWork, so it invokes itself on the UI thread and the worker
        ' waits until the whole update is done.
        If Me.InvokeRequired Then

            Dim d As New UpdateSelectorsHandler(AddressOf UpdateSelectors)
            Me.Invoke(d, New Object() {refresh})

        Else

            'Suspend updates while the list is refreshed
            cboTypeList.BeginUpdate()
            cboMemberList.BeginUpdate()

            ' SetTypeList selects index 0, which raises SelectedIndexChanged and rebuilds the
            ' member list; the SetMemberList call that follows builds it again for the same type.
            If refresh Then
                SetTypeList()
                SetMemberList()
            End If

            ValidateCurrentRow()

            'Resume updates
            cboTypeList.EndUpdate()
            cboMemberList.EndUpdate()

            Me.Invalidate()

        End If

    End Sub

    Private Sub SetTypeList()

        If Me.InvokeRequired Then
            Dim d As New SetTypeListHandler(AddressOf SetTypeList)
            Me.Invoke(d)
        Else

            'Clear existing items
            cboTypeList.Items.Clear()

            'Loop over the list of keywords and add the selected tokens to the list
            Dim generalItem As New ImageComboBoxItem("(General)", cboTypeList.ImageList.Images.Count - 1, True)
            ' A Nothing tag marks the header, which the selection handlers and ValidateCurrentRow
            ' pass over.
            generalItem.Tag = Nothing
            cboTypeList.Items.Add(generalItem)

            For Each token As KeywordToken In _tokens.Keywords

                If token.TokenType = KeywordToken.TokenTypes.Type Then

                    Dim item As New ImageComboBoxItem(token.Name, CInt(token.Image))
                    item.Tag = token
                    cboTypeList.Items.Add(item)

                End If

            Next

            ' Every rebuild starts at the (General) header.
            cboTypeList.SelectedIndex = 0

        End If

    End Sub

    Private Sub SetMemberList()

        If Me.InvokeRequired Then
            Dim d As New SetMemberListHandler(AddressOf SetMemberList)
            Me.Invoke(d)
        Else

            'Clear existing items
            cboMemberList.Items.Clear()

            'Loop over the list of keywords and add the selected tokens to the list
            Dim generalItem As New ImageComboBoxItem("(Declarations)", cboMemberList.ImageList.Images.Count - 1, True)
            generalItem.Tag = Nothing
            cboMemberList.Items.Add(generalItem)

            ' Read once before the loop because each member is matched against this one token by
            ' reference.
            Dim selectedType As KeywordToken = CType(cboTypeList.SelectedItem.Tag, KeywordToken)

            'Loop over the list of keywords and add the selected tokens to the list
            For Each token As KeywordToken In _tokens.Keywords

                'Only add the member if its parent is the selected type
                If token.TokenType = KeywordToken.TokenTypes.Member Then

                    ' Reference comparison. When "(General)" is selected, selectedType is Nothing
                    ' and only members with no Parent are listed.
                    If token.Parent Is selectedType Then
                        ' Members show their Syntax text, while types show their Name.
                        Dim item As New ImageComboBoxItem(token.Syntax, CInt(token.Image))
                        item.Tag = token
                        cboMemberList.Items.Add(item)
                    End If

                End If

            Next

            cboMemberList.SelectedIndex = 0

        End If

    End Sub

    Private Sub ValidateCurrentRow()

        ' Uses the editor's current line, so SyntaxEditor must be set before this runs.
        ValidateCurrentRow(_syntaxEditor.SelectedView.CurrentDocumentLine.Index)

    End Sub

    Private Sub ValidateCurrentRow(ByVal row As Integer)

        If Me.InvokeRequired Then

            Dim d As New ValidateCurrentRowHandler(AddressOf ValidateCurrentRow)
            Me.Invoke(d, New Object() {row})

        ElseIf _tokens.Keywords.Count > 0 Then

            Dim found As Boolean = False
            Dim token As KeywordToken = Nothing

            'Set the selected index to disabled while performing the configuration
            _setCursorLocation = False

            'Configure level 1 selector
            If Not cboTypeList.Items.Count = 0 Then

                ' Remembers the type already selected, so the matching item isn't assigned again
                ' when it hasn't changed.
                token = CType(cboTypeList.SelectedItem.Tag, KeywordToken)

                'Loop over all the members of type1
                For Each item As ImageComboBoxItem In cboTypeList.Items

                    Dim typeToken As KeywordToken = CType(item.Tag, KeywordToken)

                    If typeToken IsNot Nothing Then

                        'Return the member for the current selection
                        If (row >= typeToken.StartLine AndAlso row <= typeToken.EndLine) Then
                            found = True
                            If token Is typeToken Then
                                Exit For
                            End If
                            ' Raises SelectedIndexChanged, which rebuilds the member list for this
                            ' type before the member pass; the handler doesn't navigate because
                            ' _setCursorLocation is False.
                            cboTypeList.SelectedItem = item
                            Exit For
                        End If

                    End If

                Next

                If Not found Then
                    ' A row outside every type falls back to (General), whose member list holds
                    ' the members without a parent.
                    cboTypeList.SelectedIndex = 0
                End If

                ' Reset so the member pass reports its own result.
                found = False

            End If

            'Configure level 2 selector
            If Not cboMemberList.Items.Count = 0 Then

                'Loop over all the members of type1
                For Each item As ImageComboBoxItem In cboMemberList.Items

                    Dim memberToken As KeywordToken = CType(item.Tag, KeywordToken)

                    If memberToken IsNot Nothing Then

                        'Return the member for the current selection
                        If (row >= memberToken.StartLine AndAlso row <= memberToken.EndLine) Then
                            found = True
                            If token Is memberToken Then
                                Exit For
                            End If
                            cboMemberList.SelectedItem = item
                            Exit For
                        End If

                    End If

                Next

                If Not found Then
                    ' No member span holds the row, so the (Declarations) header is shown.
                    cboMemberList.SelectedIndex = 0
                End If

            End If

            ' Set back only once both lists have settled, so later user choices move the caret
            ' again.
            _setCursorLocation = True

        End If

    End Sub

#End Region

#Region "Background Worker Events"
    ''' <summary>
    ''' The Token parsing worker has not yet been executed, carry out the 
    ''' execution here.
    ''' </summary>
    Private Sub _bkwTokenParser_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles _bkwTokenParser.DoWork
        ' Runs on a worker thread, but UpdateSelectors marshals all of its work onto the UI
        ' thread.
        UpdateSelectors(True)
    End Sub

    ''' <summary>
    ''' The thread work is complete.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub _bkwTokenParser_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles _bkwTokenParser.RunWorkerCompleted

    End Sub
#End Region

#Region "Public Functions..."

    Public Sub RefreshSelectors()

        'Wait for any running update to finish before starting a new one
        If _bkwTokenParser.IsBusy Then
            _bkwTokenParser.CancelAsync()
            ' RunWorkerAsync throws while the worker is busy; DoEvents lets the worker's pending
            ' Invoke run on this UI thread, without which the worker could not finish and this
            ' loop would not end.
            While _bkwTokenParser.IsBusy
                Application.DoEvents()
            End While
        End If

        'Start the update in a background thread

        _bkwTokenParser.RunWorkerAsync()

    End Sub

#End Region

#Region "Public Properties..."
    Public Property SyntaxEditor() As SyntaxEditor
        Get
            Return _syntaxEditor
        End Get
        Set(ByVal value As SyntaxEditor)
            _syntaxEditor = value
        End Set
    End Property

    ''' <summary>
    ''' Must hold a keyword collection before RefreshSelectors, since its Keywords are read on every
    ''' rebuild and every validation.
    ''' </summary>
    Public Property Tokens() As TokensCollection
        Get
            Return _tokens
        End Get
        Set(ByVal value As TokensCollection)
            _tokens = value
        End Set
    End Property
#End Region

End Class
End Namespace
