' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the editor control. It shows its Document's text in a plain
' RichTextBox, which gives typing, selection, caret and scrolling; the Document holds the text
' (with "\n" line ends) and the box is kept in step with it. The box shows the view of the text:
' each collapsed outlining node as its label, and spaces and tabs as marks while they are visible;
' box offsets and document offsets are mapped through the labels. A split shows a second editor
' on the same document above the box.

Namespace ActiproSoftware.SyntaxEditor

  Partial Public Class SyntaxEditor
    Inherits ActiproSoftware.WinUICore.UIControl

    Private ReadOnly _box As New RichTextBox()
    Private ReadOnly _hoverTimer As New Timer()
    Private _hoverPoint As Point
    Private _document As Document
    ''' <summary>True while the code changes the box, whose own events are then ignored.</summary>
    Private _updatingBox As Boolean
    Private _caretAtStart As Boolean
    Private _lastAnchor As Integer = -1
    Private _lastCaret As Integer = -1
    Private _overwriteMode As Boolean
    Private _wordWrap As WordWrapType
    Private _scrollBarType As ScrollBarType
    Private _spacesVisible As Boolean
    Private _tabsVisible As Boolean
    Private _splitPosition As Integer
    Private _split As SyntaxEditor
    ''' <summary>True while the split's second view is the one that last had the focus.</summary>
    Private _splitFocused As Boolean
    Private ReadOnly _view As EditorView
    Private ReadOnly _caret As Caret
    ''' <summary>The text the box shows, and its collapsed nodes: document start and end, then box start and end of the label.</summary>
    Private _viewText As String = ""
    Private ReadOnly _folds As New List(Of Integer())

    Public Event DocumentTextChanged As EventHandler(Of DocumentModificationEventArgs)
    Public Event DocumentModifiedChanged As EventHandler
    Public Event DocumentUndoRedoStateChanged As EventHandler(Of UndoRedoStateChangedEventArgs)
    Public Event SelectionChanged As EventHandler(Of SelectionEventArgs)
    Public Event OverwriteModeChanged As EventHandler

    Public Sub New()
      With _box
        .Dock = DockStyle.Fill
        .Multiline = True
        .AcceptsTab = True
        .DetectUrls = False
        .HideSelection = False
        .WordWrap = False
        .ScrollBars = RichTextBoxScrollBars.Both
        .BorderStyle = System.Windows.Forms.BorderStyle.None
        .BackColor = SystemColors.Window
      End With
      AddHandler _box.TextChanged, AddressOf Box_TextChanged
      AddHandler _box.SelectionChanged, AddressOf Box_SelectionChanged
      AddHandler _box.KeyDown, AddressOf Box_KeyDown
      AddHandler _box.KeyPress, AddressOf Box_KeyPress
      AddHandler _box.GotFocus, Sub(s, e) MyBase.OnGotFocus(e)
      AddHandler _box.LostFocus, Sub(s, e) MyBase.OnLostFocus(e)
      AddHandler _box.MouseDown, Sub(s, e) _hoverTimer.Stop()
      AddHandler _box.MouseLeave, Sub(s, e) _hoverTimer.Stop()
      AddHandler _box.MouseMove, AddressOf Box_MouseMove
      _hoverTimer.Interval = SystemInformation.MouseHoverTime
      AddHandler _hoverTimer.Tick, AddressOf HoverTimer_Tick
      Controls.Add(_box)

      _view = New EditorView(Me)
      _caret = New Caret(Me)
      Document = New Document()
    End Sub

#Region " Plain view settings "

    Public Property BracketHighlightingVisible As Boolean
    Public Property CurrentLineHighlightingVisible As Boolean
    Public Property IndentationGuidesVisible As Boolean = True
    Public Property LineNumberMarginFont As Font
    Public Property LineNumberMarginVisible As Boolean
    Public Property UserMarginFont As Font
    Public Property IndicatorMarginVisible As Boolean = True
    Public Property SelectionMarginWidth As Integer
    Public Property ContentDividersVisible As Boolean
    Public Property WhitespaceLineEndsVisible As Boolean
    Public Property WordWrapGlyphVisible As Boolean
    Public Property VirtualSpaceAtDocumentEndEnabled As Boolean
    Public Property VerticalScrollBarHintEnabled As Boolean
    Public Property SplitType As SyntaxEditorSplitType
    Public Property IndentType As IndentType = IndentType.Block
    Public Property Renderer As SyntaxEditorRenderer = New VisualStudio2005SyntaxEditorRenderer()

    Public Property WhitespaceSpacesVisible As Boolean
      Get
        Return _spacesVisible
      End Get
      Set(ByVal value As Boolean)
        _spacesVisible = value
        RefreshView()
      End Set
    End Property

    Public Property WhitespaceTabsVisible As Boolean
      Get
        Return _tabsVisible
      End Get
      Set(ByVal value As Boolean)
        _tabsVisible = value
        RefreshView()
      End Set
    End Property

    ''' <summary>Above 0, a second view of the document shows above the box, that high.</summary>
    Public Property HorizontalSplitPosition As Integer
      Get
        Return _splitPosition
      End Get
      Set(ByVal value As Integer)
        _splitPosition = value
        If _split Is Nothing AndAlso value > 0 Then
          _split = New SyntaxEditor() With {.Dock = DockStyle.Top, .Document = Document}
          AddHandler _split.GotFocus, Sub(s, e) _splitFocused = True
          AddHandler _box.GotFocus, Sub(s, e) _splitFocused = False
          AddHandler _split.SelectionChanged, Sub(s, e) RaiseEvent SelectionChanged(Me, e)
          Controls.Add(_split)
          RefreshView()
        End If
        If _split IsNot Nothing Then _split.Height = value : _split.Visible = value > 0
        If value = 0 AndAlso _splitFocused Then _splitFocused = False : _box.Focus()
      End Set
    End Property

    Public ReadOnly Property HasHorizontalSplit As Boolean
      Get
        Return HorizontalSplitPosition > 0
      End Get
    End Property

    Public Property WordWrap As WordWrapType
      Get
        Return _wordWrap
      End Get
      Set(ByVal value As WordWrapType)
        _wordWrap = value
        _box.WordWrap = (value <> WordWrapType.None)
      End Set
    End Property

    Public Property ScrollBarType As ScrollBarType
      Get
        Return _scrollBarType
      End Get
      Set(ByVal value As ScrollBarType)
        _scrollBarType = value
        Select Case value
          Case ScrollBarType.VerticalOnly : _box.ScrollBars = RichTextBoxScrollBars.Vertical
          Case ScrollBarType.HorizontalOnly : _box.ScrollBars = RichTextBoxScrollBars.Horizontal
          Case ScrollBarType.Hidden : _box.ScrollBars = RichTextBoxScrollBars.None
          Case Else : _box.ScrollBars = RichTextBoxScrollBars.Both
        End Select
      End Set
    End Property

    Public ReadOnly Property OverwriteMode As Boolean
      Get
        Return _overwriteMode
      End Get
    End Property

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
      MyBase.OnFontChanged(e)
      _box.Font = Me.Font
    End Sub

    Protected Overrides Sub OnContextMenuStripChanged(ByVal e As EventArgs)
      MyBase.OnContextMenuStripChanged(e)
      _box.ContextMenuStrip = Me.ContextMenuStrip
    End Sub

#End Region

#Region " Document, view and caret "

    ''' <summary>While split, the view that last had the focus, and its caret.</summary>
    Public ReadOnly Property SelectedView As EditorView
      Get
        Return If(_splitFocused, _split.SelectedView, _view)
      End Get
    End Property

    Public ReadOnly Property Caret As Caret
      Get
        Return If(_splitFocused, _split.Caret, _caret)
      End Get
    End Property

    ''' <summary>The document shown; several editors may show one document, each with its own caret.</summary>
    Public Property Document As Document
      Get
        Return _document
      End Get
      Set(ByVal value As Document)
        If value Is Nothing OrElse value Is _document Then Return
        If _document IsNot Nothing Then
          RemoveHandler _document.TextReplaced, AddressOf Document_TextReplaced
          RemoveHandler _document.ModifiedChanged, AddressOf Document_ModifiedChanged
          RemoveHandler _document.ReadOnlyChanged, AddressOf Document_ReadOnlyChanged
          RemoveHandler _document.UndoRedoStateChanged, AddressOf Document_UndoRedoStateChanged
          RemoveHandler _document.Outlining.Changed, AddressOf Outlining_Changed
        End If
        _document = value
        AddHandler _document.TextReplaced, AddressOf Document_TextReplaced
        AddHandler _document.ModifiedChanged, AddressOf Document_ModifiedChanged
        AddHandler _document.ReadOnlyChanged, AddressOf Document_ReadOnlyChanged
        AddHandler _document.UndoRedoStateChanged, AddressOf Document_UndoRedoStateChanged
        AddHandler _document.Outlining.Changed, AddressOf Outlining_Changed
        _box.ReadOnly = _document.ReadOnly
        UpdateBox(0, 0)
        If _split IsNot Nothing Then _split.Document = value
      End Set
    End Property

    Friend ReadOnly Property CaretOffset As Integer
      Get
        Return ToDocument(If(_caretAtStart, _box.SelectionStart, _box.SelectionStart + BoxSelectionLength))
      End Get
    End Property

    Friend ReadOnly Property SelectionAnchor As Integer
      Get
        Return ToDocument(If(_caretAtStart, _box.SelectionStart + BoxSelectionLength, _box.SelectionStart))
      End Get
    End Property

    ''' <summary>Mono's SelectionLength counts each line break twice; the selected text has the true length.</summary>
    Private ReadOnly Property BoxSelectionLength As Integer
      Get
        Return If(_box.SelectionLength = 0, 0, Document.Normalize(_box.SelectedText).Length)
      End Get
    End Property

    ''' <summary>Selects from anchor to caret (the caret may come first); unless told not to, expands the collapsed nodes that hide either.</summary>
    Friend Sub SetSelection(ByVal anchor As Integer, ByVal caret As Integer, Optional ByVal expand As Boolean = True)
      While expand AndAlso ExpandFolds(anchor, caret, 0)
      End While
      Dim length As Integer = _document.Length
      anchor = Math.Max(0, Math.Min(anchor, length))
      caret = Math.Max(0, Math.Min(caret, length))
      _caretAtStart = caret < anchor
      _updatingBox = True
      _box.Select(Math.Min(ToView(anchor), ToView(caret)), Math.Abs(ToView(caret) - ToView(anchor)))
      _updatingBox = False
      NotifySelection()
    End Sub

    Private Sub NotifySelection()
      Dim anchor As Integer = SelectionAnchor, caret As Integer = CaretOffset
      If anchor <> _lastAnchor OrElse caret <> _lastCaret Then
        _lastAnchor = anchor
        _lastCaret = caret
        RaiseEvent SelectionChanged(Me, New SelectionEventArgs(_document.OffsetToPosition(caret)))
      End If
    End Sub

    Friend Sub ScrollToCaret()
      If _box.IsHandleCreated Then _box.ScrollToCaret()
    End Sub

    Friend ReadOnly Property FirstVisibleLine As Integer
      Get
        If Not _box.IsHandleCreated Then Return 0
        Return _document.Lines.IndexOf(ToDocument(_box.GetCharIndexFromPosition(New Point(1, 1))))
      End Get
    End Property

    ''' <summary>Scrolls the box so that the line is the first one shown, keeping the selection.</summary>
    Friend Sub ScrollLineToTop(ByVal line As Integer)
      If Not _box.IsHandleCreated Then Return
      line = Math.Max(0, Math.Min(line, _document.Lines.Count - 1))
      Dim start As Integer = _box.SelectionStart, length As Integer = BoxSelectionLength
      _updatingBox = True
      _box.Select(_box.TextLength, 0)
      _box.ScrollToCaret()
      _box.Select(ToView(_document.Lines(line).StartOffset), 0)
      _box.ScrollToCaret()
      _box.Select(start, length)
      _updatingBox = False
    End Sub

    ''' <summary>The screen point just below the character at the offset, where a popup for it goes.</summary>
    Friend Function GetScreenPointFromOffset(ByVal offset As Integer) As Point
      Dim p As Point = _box.GetPositionFromCharIndex(Math.Max(0, Math.Min(ToView(offset), _box.TextLength)))
      Return _box.PointToScreen(New Point(p.X, p.Y + Me.Font.Height))
    End Function

#End Region

#Region " Keeping the box and the document in step "

    Private Sub Document_TextReplaced(ByVal sender As Object, ByVal e As DocumentModificationEventArgs)
      If e.Source IsNot Me Then
        Dim anchor As Integer = SelectionAnchor, caret As Integer = CaretOffset
        If e.CaretHint >= 0 Then
          anchor = e.CaretHint : caret = e.CaretHint
        Else
          anchor = ShiftOffset(anchor, e) : caret = ShiftOffset(caret, e)
        End If
        UpdateBox(anchor, caret)
      End If
      RaiseEvent DocumentTextChanged(Me, e)
    End Sub

    ''' <summary>Moves an offset over an edit: offsets inside the replaced range go to the end of the new text.</summary>
    Private Shared Function ShiftOffset(ByVal offset As Integer, ByVal e As DocumentModificationEventArgs) As Integer
      If offset < e.Offset Then Return offset
      If offset <= e.Offset + e.DeletedLength Then Return e.Offset + e.InsertedText.Length
      Return offset + e.InsertedText.Length - e.DeletedLength
    End Function

    ''' <summary>
    ''' An edit made in the box itself (Backspace, Delete, dropped text): the differing part goes to the
    ''' document. An edit in a collapsed node's label expands the node instead.
    ''' </summary>
    Private Sub Box_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
      If _updatingBox Then Return
      Dim text As String = Document.Normalize(_box.Text)
      Dim old As String = _viewText
      Dim prefix, suffix As Integer
      Document.CommonEnds(old, text, prefix, suffix)
      Dim start As Integer = ToDocument(prefix), inserted As String = text.Substring(prefix, text.Length - prefix - suffix)
      If Not _document.ReadOnly AndAlso Not ExpandFolds(prefix, old.Length - suffix) AndAlso prefix + suffix < Math.Max(old.Length, text.Length) Then
        _document.ReplaceText(start, ToDocument(old.Length - suffix) - start, inserted, Me, False)
      End If
      UpdateBox(start + inserted.Length, start + inserted.Length)
    End Sub

    Private Sub Box_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
      If _updatingBox Then Return
      ' The box does not tell which end holds the caret: the end away from the old anchor does.
      Dim start As Integer = _box.SelectionStart, length As Integer = BoxSelectionLength
      _caretAtStart = length > 0 AndAlso ToDocument(start) <> _lastAnchor AndAlso ToDocument(start + length) = _lastAnchor
      NotifySelection()
    End Sub

    Private Sub Document_ModifiedChanged(ByVal sender As Object, ByVal e As EventArgs)
      RaiseEvent DocumentModifiedChanged(Me, e)
    End Sub

    Private Sub Document_ReadOnlyChanged(ByVal sender As Object, ByVal e As EventArgs)
      _box.ReadOnly = _document.ReadOnly
    End Sub

    Private Sub Document_UndoRedoStateChanged(ByVal sender As Object, ByVal e As EventArgs)
      RaiseEvent DocumentUndoRedoStateChanged(Me, New UndoRedoStateChangedEventArgs())
    End Sub

#End Region

#Region " The view: collapsed nodes and white space marks "

    ''' <summary>Shows the view of the document in the box, changing only the part that differs, and selects from anchor to caret.</summary>
    Private Sub UpdateBox(ByVal anchor As Integer, ByVal caret As Integer)
      Dim text As String = _document.Text, view As New System.Text.StringBuilder(), at As Integer = 0
      _folds.Clear()
      AddFolds(_document.Outlining.RootNode, text, view, at)
      view.Append(Marked(text.Substring(at)))
      Dim old As String = _box.Text, shown As String = view.ToString()
      Dim prefix, suffix As Integer
      Document.CommonEnds(old, shown, prefix, suffix)
      Dim wasReadOnly As Boolean = _box.ReadOnly
      _updatingBox = True
      _box.ReadOnly = False
      If prefix + suffix < Math.Max(old.Length, shown.Length) Then
        ' Mono's box repaints the lines below a changed line break only when asked to.
        _box.Select(prefix, old.Length - prefix - suffix)
        _box.SelectedText = shown.Substring(prefix, shown.Length - prefix - suffix)
        _box.Invalidate()
      End If
      If _box.TextLength <> shown.Length Then _box.Text = shown
      _box.ReadOnly = wasReadOnly
      _updatingBox = False
      _viewText = shown
      SetSelection(anchor, caret, False)
    End Sub

    ''' <summary>Adds the text up to each collapsed node below parent, then the node's label in place of the node.</summary>
    Private Sub AddFolds(ByVal parent As OutliningNode, ByVal text As String, ByVal view As System.Text.StringBuilder, ByRef at As Integer)
      For Each node As OutliningNode In parent
        If node.Expanded Then
          AddFolds(node, text, view, at)
        Else
          view.Append(Marked(text.Substring(at, node.StartOffset - at)))
          _folds.Add({node.StartOffset, node.EndOffset, view.Length, view.Length + node.CollapsedText.Length})
          view.Append(node.CollapsedText)
          at = node.EndOffset
        End If
      Next
    End Sub

    ''' <summary>The text with its spaces and tabs as marks while they are visible.</summary>
    Private Function Marked(ByVal text As String) As String
      If _spacesVisible Then text = text.Replace(" "c, "·"c)
      If _tabsVisible Then text = text.Replace(ControlChars.Tab, "→"c)
      Return text
    End Function

    ''' <summary>The box offset of a document offset; an offset inside a collapsed node goes to its label's start.</summary>
    Private Function ToView(ByVal offset As Integer) As Integer
      Return MapOffset(offset, 0, 2)
    End Function

    ''' <summary>The document offset of a box offset; an offset inside a label goes to its node's start.</summary>
    Private Function ToDocument(ByVal offset As Integer) As Integer
      Return MapOffset(offset, 2, 0)
    End Function

    Private Function MapOffset(ByVal offset As Integer, ByVal from As Integer, ByVal [to] As Integer) As Integer
      Dim shift As Integer = 0
      For Each fold As Integer() In _folds
        If offset <= fold(from) Then Exit For
        If offset < fold(from + 1) Then Return fold([to])
        shift = fold([to] + 1) - fold(from + 1)
      Next
      Return offset + shift
    End Function

    ''' <summary>Expands the collapsed nodes with either box offset inside their labels (or, from 0, document offset inside them); True when there were any.</summary>
    Private Function ExpandFolds(ByVal start As Integer, ByVal [end] As Integer, Optional ByVal from As Integer = 2) As Boolean
      Dim inside = Function(offset As Integer, fold As Integer()) offset > fold(from) AndAlso offset < fold(from + 1)
      Dim nodes As List(Of Integer()) = _folds.FindAll(Function(fold) inside(start, fold) OrElse inside([end], fold))
      For Each fold As Integer() In nodes
        _document.Outlining.RootNode.FindNodeRecursive(fold(0)).Expanded = True
      Next
      Return nodes.Count > 0
    End Function

    ''' <summary>Shows the view again after a view setting changed, in the split's second view too.</summary>
    Private Sub RefreshView()
      UpdateBox(SelectionAnchor, CaretOffset)
      If _split IsNot Nothing Then _split.WhitespaceSpacesVisible = _spacesVisible : _split.WhitespaceTabsVisible = _tabsVisible
    End Sub

    Private Sub Outlining_Changed(ByVal sender As Object, ByVal e As EventArgs)
      UpdateBox(SelectionAnchor, CaretOffset)
    End Sub

#End Region

#Region " Keyboard, focus and mouse "

    Private Sub Box_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
      _hoverTimer.Stop()
      OnKeyDown(e)
      If e.Handled OrElse e.SuppressKeyPress Then Return
      Dim editable As Boolean = Not _document.ReadOnly
      If editable AndAlso OnLanguageKeyTyping(e.KeyData) Then
        e.SuppressKeyPress = True
        Return
      End If
      Dim handled As Boolean = True
      Select Case e.KeyData
        Case Keys.Control Or Keys.Z
          If editable Then _document.UndoRedo.Undo()
        Case Keys.Control Or Keys.Y, Keys.Control Or Keys.Shift Or Keys.Z
          If editable Then _document.UndoRedo.Redo()
        Case Keys.Control Or Keys.X, Keys.Shift Or Keys.Delete
          SelectedView.CutToClipboard()
        Case Keys.Control Or Keys.C, Keys.Control Or Keys.Insert
          SelectedView.CopyToClipboard()
        Case Keys.Control Or Keys.V, Keys.Shift Or Keys.Insert
          SelectedView.PasteFromClipboard()
        Case Keys.Control Or Keys.A
          SelectedView.Selection.SelectAll()
        Case Keys.Insert
          _overwriteMode = Not _overwriteMode
          RaiseEvent OverwriteModeChanged(Me, EventArgs.Empty)
        Case Keys.Enter, Keys.Shift Or Keys.Enter
          SelectedView.InsertLineBreak()
        Case Keys.Tab
          If editable Then
            Dim first As Integer = _document.Lines.IndexOf(SelectedView.SelectionStart)
            If _document.Lines.IndexOf(SelectedView.SelectionEnd) > first Then SelectedView.Indent() Else SelectedView.InsertTab()
          End If
        Case Keys.Shift Or Keys.Tab
          SelectedView.Outdent()
        Case Else
          handled = False
      End Select
      If handled Then
        e.SuppressKeyPress = True
        ScrollToCaret()
      End If
    End Sub

    ''' <summary>Typed characters go to the document here; control keys (Backspace) are left to the box.</summary>
    Private Sub Box_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
      If _document.ReadOnly OrElse Char.IsControl(e.KeyChar) Then Return
      e.Handled = True
      ExpandFolds(_box.SelectionStart, _box.SelectionStart + BoxSelectionLength)
      SelectedView.TypeChar(e.KeyChar)
      OnLanguageKeyTyped(e.KeyChar)
    End Sub

    Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
      ' The box takes the focus; its GotFocus is raised as this control's.
      _box.Focus()
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As EventArgs)
    End Sub

    Private Sub Box_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
      If e.Location <> _hoverPoint Then
        _hoverPoint = e.Location
        _hoverTimer.Stop()
        If e.Button = MouseButtons.None Then _hoverTimer.Start()
      End If
    End Sub

    Private Sub HoverTimer_Tick(ByVal sender As Object, ByVal e As EventArgs)
      _hoverTimer.Stop()
      If _box.TextLength > 0 Then OnLanguageMouseHover(ToDocument(_box.GetCharIndexFromPosition(_hoverPoint)))
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      If disposing Then _hoverTimer.Dispose()
      MyBase.Dispose(disposing)
    End Sub

#End Region

  End Class

End Namespace
