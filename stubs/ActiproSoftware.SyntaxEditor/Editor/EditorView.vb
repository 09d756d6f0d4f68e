' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the editor's view with its selection, caret and the edit
' commands of the Edit menu. Every edit goes through Document.ReplaceText.

Imports System.Globalization

Namespace ActiproSoftware.SyntaxEditor

  Partial Public Class EditorView
    Friend Sub New(ByVal editor As SyntaxEditor)
      SyntaxEditor = editor
      Selection = New Selection(Me)
      FindReplace = New FindReplaceManager(Me)
    End Sub

    Friend ReadOnly Property SyntaxEditor As SyntaxEditor
    Public ReadOnly Property Selection As Selection
    Public ReadOnly Property FindReplace As FindReplaceManager

    Private ReadOnly Property Document As Document
      Get
        Return SyntaxEditor.Document
      End Get
    End Property

#Region " Selection helpers "

    Friend ReadOnly Property SelectionStart As Integer
      Get
        Return Math.Min(SyntaxEditor.SelectionAnchor, SyntaxEditor.CaretOffset)
      End Get
    End Property

    Friend ReadOnly Property SelectionEnd As Integer
      Get
        Return Math.Max(SyntaxEditor.SelectionAnchor, SyntaxEditor.CaretOffset)
      End Get
    End Property

    Private ReadOnly Property SelectedText As String
      Get
        Return Document.Text.Substring(SelectionStart, SelectionEnd - SelectionStart)
      End Get
    End Property

    ''' <summary>The lines the selection covers; a selection ending at a line start leaves that line out.</summary>
    Private Sub GetSelectedLines(ByRef first As Integer, ByRef last As Integer)
      first = Document.Lines.IndexOf(SelectionStart)
      last = Document.Lines.IndexOf(SelectionEnd)
      If last > first AndAlso Document.Lines(last).StartOffset = SelectionEnd Then last -= 1
    End Sub

    ''' <summary>Rewrites each covered line; a selection then spans the whole lines, a caret keeps its place on its line.</summary>
    Private Sub TransformSelectedLines(ByVal transform As Func(Of String, String))
      If Document.ReadOnly Then Return
      Dim first, last As Integer
      GetSelectedLines(first, last)
      Dim start As Integer = Document.Lines(first).StartOffset
      Dim length As Integer = Document.Lines(last).EndOffset - start
      Dim lines As String() = Document.Text.Substring(start, length).Split(ControlChars.Lf)
      For i As Integer = 0 To lines.Length - 1
        lines(i) = transform(lines(i))
      Next
      Dim block As String = String.Join(vbLf, lines)
      Dim hadSelection As Boolean = SelectionEnd > SelectionStart
      Dim caret As Integer = SyntaxEditor.CaretOffset
      Document.ReplaceMinimal(start, length, block)
      If hadSelection Then
        SyntaxEditor.SetSelection(start, start + block.Length)
      Else
        caret = Math.Max(start, Math.Min(start + block.Length, caret + block.Length - length))
        SyntaxEditor.SetSelection(caret, caret)
      End If
    End Sub

    Private ReadOnly Property IndentText As String
      Get
        Return If(Document.AutoConvertTabsToSpaces, New String(" "c, Document.TabSize), vbTab)
      End Get
    End Property

    ''' <summary>The width in columns of a line's leading whitespace, and its length in characters.</summary>
    Private Function LeadingColumns(ByVal line As String, ByRef length As Integer) As Integer
      Dim column As Integer = 0
      length = 0
      While length < line.Length AndAlso (line(length) = " "c OrElse line(length) = ControlChars.Tab)
        column = If(line(length) = " "c, column + 1, column + Document.TabSize - column Mod Document.TabSize)
        length += 1
      End While
      Return column
    End Function

    Private Shared Function IsWordChar(ByVal c As Char) As Boolean
      Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

#End Region

#Region " Navigation "

    Public Sub GoToLine(ByVal line As Integer)
      line = Math.Max(0, Math.Min(line, Document.Lines.Count - 1))
      Dim offset As Integer = Document.Lines(line).StartOffset
      SyntaxEditor.SetSelection(offset, offset)
      ScrollToCaret()
    End Sub

    ''' <summary>Goes to the line and scrolls so that linesAbove lines show above it.</summary>
    Public Sub GoToLine(ByVal line As Integer, ByVal linesAbove As Integer)
      GoToLine(line)
      SyntaxEditor.ScrollLineToTop(Math.Max(0, line - linesAbove))
    End Sub

    Public Sub ScrollToCaret()
      SyntaxEditor.ScrollToCaret()
    End Sub

    Public Property FirstVisibleDisplayLineIndex As Integer
      Get
        Return SyntaxEditor.FirstVisibleLine
      End Get
      Set(ByVal value As Integer)
        SyntaxEditor.ScrollLineToTop(value)
      End Set
    End Property

    Public ReadOnly Property CurrentDocumentLine As DocumentLine
      Get
        Return Document.Lines(Document.Lines.IndexOf(SyntaxEditor.CaretOffset))
      End Get
    End Property

    Public Sub GotoNextLineIndicator(ByVal name As String)
      GotoLineIndicator(name, 1)
    End Sub

    Public Sub GotoPreviousLineIndicator(ByVal name As String)
      GotoLineIndicator(name, -1)
    End Sub

    Private Sub GotoLineIndicator(ByVal name As String, ByVal direction As Integer)
      Dim count As Integer = Document.Lines.Count
      Dim current As Integer = CurrentDocumentLine.Index
      For i As Integer = 1 To count
        Dim index As Integer = ((current + direction * i) Mod count + count) Mod count
        If Document.Lines(index).LineIndicators.Contains(name) Then
          GoToLine(index)
          Return
        End If
      Next
    End Sub

    Public Function GetCurrentWordText() As String
      Dim text As String = Document.Text
      Dim start As Integer = SyntaxEditor.CaretOffset
      Dim [end] As Integer = start
      While start > 0 AndAlso IsWordChar(text(start - 1))
        start -= 1
      End While
      While [end] < text.Length AndAlso IsWordChar(text([end]))
        [end] += 1
      End While
      Return text.Substring(start, [end] - start)
    End Function

#End Region

#Region " Clipboard and typing "

    Public ReadOnly Property CanPaste As Boolean
      Get
        Return Clipboard.ContainsText()
      End Get
    End Property

    Public Sub CopyToClipboard()
      If SelectionEnd > SelectionStart Then Clipboard.SetText(SelectedText.Replace(vbLf, Environment.NewLine))
    End Sub

    Public Sub CutToClipboard()
      If Document.ReadOnly OrElse SelectionEnd = SelectionStart Then Return
      CopyToClipboard()
      ReplaceSelection("")
    End Sub

    Public Sub PasteFromClipboard()
      If Not Document.ReadOnly AndAlso Clipboard.ContainsText() Then ReplaceSelection(Clipboard.GetText())
    End Sub

    ''' <summary>Deletes the selection, or the character after the caret.</summary>
    Public Sub Delete()
      If Document.ReadOnly Then Return
      If SelectionEnd > SelectionStart Then
        ReplaceSelection("")
      ElseIf SelectionStart < Document.Text.Length Then
        Document.ReplaceText(SelectionStart, 1, "")
      End If
    End Sub

    Private Sub ReplaceSelection(ByVal text As String)
      Document.ReplaceText(SelectionStart, SelectionEnd - SelectionStart, text)
      ScrollToCaret()
    End Sub

    ''' <summary>Types a character over the selection, or over the next character in overwrite mode.</summary>
    Friend Sub TypeChar(ByVal c As Char)
      Dim start As Integer = SelectionStart
      Dim length As Integer = SelectionEnd - start
      If length = 0 AndAlso SyntaxEditor.OverwriteMode AndAlso start < CurrentDocumentLine.EndOffset Then length = 1
      Document.ReplaceText(start, length, c.ToString(), Nothing, True)
      ScrollToCaret()
    End Sub

    ''' <summary>The Tab key: a tab, or spaces to the next tab stop when tabs are converted.</summary>
    Friend Sub InsertTab()
      If Document.AutoConvertTabsToSpaces Then
        Dim column As Integer = SyntaxEditor.Caret.DisplayCharacterColumn - 1
        ReplaceSelection(New String(" "c, Document.TabSize - column Mod Document.TabSize))
      Else
        ReplaceSelection(vbTab)
      End If
    End Sub

    ''' <summary>Breaks the line at the caret; unless IndentType is None the new line takes the indent of the old one.</summary>
    Public Sub InsertLineBreak()
      If Document.ReadOnly Then Return
      Dim indent As String = ""
      If SyntaxEditor.IndentType <> IndentType.None Then
        Dim line As DocumentLine = Document.Lines(Document.Lines.IndexOf(SelectionStart))
        Dim before As String = Document.Text.Substring(line.StartOffset, SelectionStart - line.StartOffset)
        Dim length As Integer
        LeadingColumns(before, length)
        indent = before.Substring(0, length)
      End If
      ReplaceSelection(vbLf & indent)
    End Sub

    ''' <summary>Puts prefix before and suffix after the selection, which keeps surrounding the same text.</summary>
    Public Sub InsertSurroundingText(ByVal type As DocumentModificationType, ByVal prefix As String, ByVal suffix As String)
      If Document.ReadOnly Then Return
      prefix = Document.Normalize(prefix)
      suffix = Document.Normalize(suffix)
      Dim start As Integer = SelectionStart
      Dim selected As String = SelectedText
      Dim caretAtStart As Boolean = SyntaxEditor.CaretOffset < SyntaxEditor.SelectionAnchor
      Document.ReplaceText(start, selected.Length, prefix & selected & suffix)
      Dim a As Integer = start + prefix.Length, b As Integer = a + selected.Length
      If caretAtStart Then SyntaxEditor.SetSelection(b, a) Else SyntaxEditor.SetSelection(a, b)
    End Sub

#End Region

#Region " Line commands "

    Public Sub CommentLines()
      Dim delimiter As String = Document.Language.LineCommentDelimiter
      If String.IsNullOrEmpty(delimiter) Then Return
      TransformSelectedLines(Function(line) delimiter & line)
    End Sub

    Public Sub UncommentLines()
      Dim delimiter As String = Document.Language.LineCommentDelimiter
      If String.IsNullOrEmpty(delimiter) Then Return
      TransformSelectedLines(
        Function(line)
          Dim body As String = line.TrimStart(" "c, ControlChars.Tab)
          If Not body.StartsWith(delimiter, StringComparison.Ordinal) Then Return line
          Return line.Substring(0, line.Length - body.Length) & body.Substring(delimiter.Length)
        End Function)
    End Sub

    Public Sub Indent()
      Dim unit As String = IndentText
      TransformSelectedLines(Function(line) If(line.Length = 0, line, unit & line))
    End Sub

    Public Sub Outdent()
      TransformSelectedLines(
        Function(line)
          If line.StartsWith(vbTab) Then Return line.Substring(1)
          Dim n As Integer = 0
          While n < Document.TabSize AndAlso n < line.Length AndAlso line(n) = " "c
            n += 1
          End While
          Return line.Substring(n)
        End Function)
    End Sub

    Public Sub TabifySelectedLines()
      TransformSelectedLines(
        Function(line)
          Dim length As Integer
          Dim columns As Integer = LeadingColumns(line, length)
          Return New String(ControlChars.Tab, columns \ Document.TabSize) & New String(" "c, columns Mod Document.TabSize) & line.Substring(length)
        End Function)
    End Sub

    Public Sub UntabifySelectedLines()
      TransformSelectedLines(
        Function(line)
          Dim length As Integer
          Dim columns As Integer = LeadingColumns(line, length)
          Return New String(" "c, columns) & line.Substring(length)
        End Function)
    End Sub

    ''' <summary>Upper, Lower, or Normal (each word capitalised) on the selection, or on the character at the caret.</summary>
    Public Sub ChangeCharacterCasing(ByVal casing As System.Windows.Forms.CharacterCasing)
      If Document.ReadOnly Then Return
      Dim start As Integer = SelectionStart
      Dim length As Integer = SelectionEnd - start
      Dim anchor As Integer = SyntaxEditor.SelectionAnchor, caret As Integer = SyntaxEditor.CaretOffset
      If length = 0 Then
        If start >= Document.Text.Length OrElse Document.Text(start) = ControlChars.Lf Then Return
        length = 1
        anchor += 1 : caret += 1
      End If
      Dim text As String = Document.Text.Substring(start, length)
      Select Case casing
        Case System.Windows.Forms.CharacterCasing.Upper
          text = text.ToUpper(CultureInfo.CurrentCulture)
        Case System.Windows.Forms.CharacterCasing.Lower
          text = text.ToLower(CultureInfo.CurrentCulture)
        Case Else
          text = CultureInfo.CurrentCulture.TextInfo.ToTitleCase(text.ToLower(CultureInfo.CurrentCulture))
      End Select
      Document.ReplaceMinimal(start, length, text)
      SyntaxEditor.SetSelection(anchor, caret)
    End Sub

    ''' <summary>Removes the spaces and tabs in the selection, or those around the caret.</summary>
    Public Sub DeleteHorizontalWhitespace()
      If Document.ReadOnly Then Return
      Dim text As String = Document.Text
      Dim start As Integer = SelectionStart, [end] As Integer = SelectionEnd
      If [end] > start Then
        Dim kept As String = text.Substring(start, [end] - start).Replace(" ", "").Replace(vbTab, "")
        Document.ReplaceMinimal(start, [end] - start, kept)
        SyntaxEditor.SetSelection(start, start + kept.Length)
      Else
        While start > 0 AndAlso (text(start - 1) = " "c OrElse text(start - 1) = ControlChars.Tab)
          start -= 1
        End While
        While [end] < text.Length AndAlso (text([end]) = " "c OrElse text([end]) = ControlChars.Tab)
          [end] += 1
        End While
        If [end] > start Then Document.ReplaceText(start, [end] - start, "")
      End If
    End Sub

#End Region

  End Class

  Public Class Selection
    Private ReadOnly _view As EditorView

    Friend Sub New(ByVal view As EditorView)
      _view = view
    End Sub

    ''' <summary>The anchor of the selection; setting it moves the caret there and empties the selection.</summary>
    Public Property StartOffset As Integer
      Get
        Return _view.SyntaxEditor.SelectionAnchor
      End Get
      Set(ByVal value As Integer)
        _view.SyntaxEditor.SetSelection(value, value)
      End Set
    End Property

    ''' <summary>The caret end of the selection.</summary>
    Public ReadOnly Property EndOffset As Integer
      Get
        Return _view.SyntaxEditor.CaretOffset
      End Get
    End Property

    Public ReadOnly Property Length As Integer
      Get
        Return _view.SelectionEnd - _view.SelectionStart
      End Get
    End Property

    Public Property StartEditPosition As EditPosition
      Get
        Return New EditPosition(_view.SyntaxEditor.Document.OffsetToPosition(StartOffset))
      End Get
      Set(ByVal value As EditPosition)
        _view.SyntaxEditor.SetSelection(_view.SyntaxEditor.Document.PositionToOffset(value.Position), EndOffset)
      End Set
    End Property

    Public Property EndEditPosition As EditPosition
      Get
        Return New EditPosition(_view.SyntaxEditor.Document.OffsetToPosition(EndOffset))
      End Get
      Set(ByVal value As EditPosition)
        _view.SyntaxEditor.SetSelection(StartOffset, _view.SyntaxEditor.Document.PositionToOffset(value.Position))
      End Set
    End Property

    Public Sub SelectAll()
      _view.SyntaxEditor.SetSelection(0, _view.SyntaxEditor.Document.Text.Length)
    End Sub

    Public Sub MoveToLineEnd()
      Dim offset As Integer = _view.CurrentDocumentLine.EndOffset
      _view.SyntaxEditor.SetSelection(offset, offset)
    End Sub
  End Class

  Public Class Caret
    Private ReadOnly _editor As SyntaxEditor

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
    End Sub

    ''' <summary>Setting the offset moves the caret there and empties the selection.</summary>
    Public Property Offset As Integer
      Get
        Return _editor.CaretOffset
      End Get
      Set(ByVal value As Integer)
        _editor.SetSelection(value, value)
      End Set
    End Property

    Public ReadOnly Property DocumentPosition As DocumentPosition
      Get
        Return _editor.Document.OffsetToPosition(Offset)
      End Get
    End Property

    ''' <summary>The caret's line and character counted from 1, as shown to the user.</summary>
    Public ReadOnly Property DisplayDocumentPosition As DocumentPosition
      Get
        Dim p As DocumentPosition = DocumentPosition
        Return New DocumentPosition(p.Line + 1, p.Character + 1)
      End Get
    End Property

    ''' <summary>The caret's column counted from 1, with tabs expanded.</summary>
    Public ReadOnly Property DisplayCharacterColumn As Integer
      Get
        Dim document As Document = _editor.Document
        Dim line As Integer = document.Lines.IndexOf(Offset)
        Dim start As Integer = document.Lines(line).StartOffset
        Dim column As Integer = 0
        For Each c As Char In document.Text.Substring(start, Offset - start)
          column = If(c = ControlChars.Tab, column + document.TabSize - column Mod document.TabSize, column + 1)
        Next
        Return column + 1
      End Get
    End Property
  End Class

End Namespace
