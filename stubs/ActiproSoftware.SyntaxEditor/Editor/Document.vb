' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the document, its lines, undo and redo, and line indicators.
' The text is kept with "\n" line ends only; SaveFile writes the terminator asked for.

Imports System.IO
Imports System.Text

Namespace ActiproSoftware.SyntaxEditor

  Partial Public Class Document
    Implements IDisposable

    ''' <summary>The text and its line start offsets, swapped as one so other threads read a consistent pair.</summary>
    Private NotInheritable Class TextState
      Public ReadOnly Text As String
      Public ReadOnly Starts As Integer()

      Public Sub New(ByVal text As String)
        Me.Text = text
        Dim starts As New List(Of Integer) From {0}
        Dim i As Integer = text.IndexOf(ControlChars.Lf)
        While i >= 0
          starts.Add(i + 1)
          i = text.IndexOf(ControlChars.Lf, i + 1)
        End While
        Me.Starts = starts.ToArray()
      End Sub

      Public Function LineOf(ByVal offset As Integer) As Integer
        Dim i As Integer = Array.BinarySearch(Starts, offset)
        Return If(i >= 0, i, (Not i) - 1)
      End Function
    End Class

    Private _state As New TextState("")
    Private ReadOnly _lineObjects As New List(Of DocumentLine)
    Private _modified As Boolean
    Private _readOnly As Boolean
    Private _encoding As Encoding = New UTF8Encoding(False)

    Friend Event TextReplaced As EventHandler(Of DocumentModificationEventArgs)
    Friend Event ModifiedChanged As EventHandler
    Friend Event ReadOnlyChanged As EventHandler
    Friend Event UndoRedoStateChanged As EventHandler

    Public Sub New()
      _lineObjects.Add(New DocumentLine(Me, 0))
      Lines = New DocumentLineCollection(Me)
      UndoRedo = New UndoRedoManager(Me)
      LineIndicators = New DocumentLineIndicatorCollection(Me)
    End Sub

#Region " Properties "

    Public Property AutoCaseCorrectEnabled As Boolean
    Public Property SemanticParsingEnabled As Boolean = True
    Public Property LineModificationMarkingEnabled As Boolean
    Public Property TabSize As Integer = 4
    Public Property AutoConvertTabsToSpaces As Boolean
    Public ReadOnly Property Filename As String
    Public ReadOnly Property Lines As DocumentLineCollection
    Public ReadOnly Property UndoRedo As UndoRedoManager
    Public ReadOnly Property LineIndicators As DocumentLineIndicatorCollection

    ''' <summary>Setting the text replaces it all; the undo history is cleared.</summary>
    Public Property Text As String
      Get
        Return _state.Text
      End Get
      Set(ByVal value As String)
        ReplaceCore(0, Length, value, True, False, Nothing, 0)
        UndoRedo.Clear()
      End Set
    End Property

    Friend ReadOnly Property Length As Integer
      Get
        Return _state.Text.Length
      End Get
    End Property

    Public Property Modified As Boolean
      Get
        Return _modified
      End Get
      Set(ByVal value As Boolean)
        If value <> _modified Then
          _modified = value
          RaiseEvent ModifiedChanged(Me, EventArgs.Empty)
        End If
      End Set
    End Property

    ''' <summary>Blocks the user's edits in the editors; code can still change the text.</summary>
    Public Property [ReadOnly] As Boolean
      Get
        Return _readOnly
      End Get
      Set(ByVal value As Boolean)
        If value <> _readOnly Then
          _readOnly = value
          RaiseEvent ReadOnlyChanged(Me, EventArgs.Empty)
        End If
      End Set
    End Property

#End Region

#Region " Files "

    Public Sub LoadFile(ByVal path As String)
      Dim bytes As Byte() = File.ReadAllBytes(path)
      Dim skip As Integer = 0
      If bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF Then
        _encoding = New UTF8Encoding(True) : skip = 3
      ElseIf bytes.Length >= 2 AndAlso bytes(0) = &HFF AndAlso bytes(1) = &HFE Then
        _encoding = Encoding.Unicode : skip = 2
      ElseIf bytes.Length >= 2 AndAlso bytes(0) = &HFE AndAlso bytes(1) = &HFF Then
        _encoding = Encoding.BigEndianUnicode : skip = 2
      Else
        ' Plain UTF-8 when the bytes decode as such, otherwise the Latin-1 bytes of older files.
        Try
          Dim check As String = New UTF8Encoding(False, True).GetString(bytes)
          _encoding = New UTF8Encoding(False)
        Catch ex As DecoderFallbackException
          _encoding = Encoding.GetEncoding(28591)
        End Try
      End If
      Me.Text = _encoding.GetString(bytes, skip, bytes.Length - skip)
      _Filename = path
      Me.Modified = False
    End Sub

    Public Sub SaveFile(ByVal path As String, ByVal terminator As LineTerminator)
      Dim lineEnd As String = vbCrLf
      If terminator = LineTerminator.Newline Then lineEnd = vbLf
      If terminator = LineTerminator.CarriageReturn Then lineEnd = vbCr
      File.WriteAllText(path, _state.Text.Replace(vbLf, lineEnd), _encoding)
      _Filename = path
    End Sub

#End Region

#Region " Editing "

    Public Sub AppendText(ByVal text As String)
      ReplaceText(Length, 0, text)
    End Sub

    Public Sub TrimTrailingWhitespace()
      Dim lines As String() = _state.Text.Split(ControlChars.Lf)
      For i As Integer = 0 To lines.Length - 1
        lines(i) = lines(i).TrimEnd(" "c, ControlChars.Tab)
      Next
      ReplaceMinimal(0, Length, String.Join(vbLf, lines))
    End Sub

    ''' <summary>The one path for edits: records undo, sets Modified and raises the events.</summary>
    Friend Sub ReplaceText(ByVal offset As Integer, ByVal length As Integer, ByVal text As String)
      ReplaceCore(offset, length, text, False, True, Nothing, -1)
    End Sub

    ''' <summary>An edit the user made in an editor's text box (source), or typed through it.</summary>
    Friend Sub ReplaceText(ByVal offset As Integer, ByVal length As Integer, ByVal text As String, ByVal source As SyntaxEditor, ByVal typing As Boolean)
      ReplaceCore(offset, length, text, False, True, source, -1, typing)
    End Sub

    ''' <summary>How many characters the two texts share at the start, and then at the end of what is left.</summary>
    Friend Shared Sub CommonEnds(ByVal old As String, ByVal text As String, ByRef prefix As Integer, ByRef suffix As Integer)
      prefix = 0
      While prefix < old.Length AndAlso prefix < text.Length AndAlso old(prefix) = text(prefix)
        prefix += 1
      End While
      suffix = 0
      While suffix < old.Length - prefix AndAlso suffix < text.Length - prefix AndAlso old(old.Length - 1 - suffix) = text(text.Length - 1 - suffix)
        suffix += 1
      End While
    End Sub

    ''' <summary>Replaces a range with new text, changing only the part that differs.</summary>
    Friend Sub ReplaceMinimal(ByVal offset As Integer, ByVal length As Integer, ByVal text As String)
      Dim old As String = _state.Text.Substring(offset, length)
      text = Normalize(text)
      Dim prefix, suffix As Integer
      CommonEnds(old, text, prefix, suffix)
      If old.Length - prefix - suffix > 0 OrElse text.Length - prefix - suffix > 0 Then
        ReplaceText(offset + prefix, old.Length - prefix - suffix, text.Substring(prefix, text.Length - prefix - suffix))
      End If
    End Sub

    Friend Sub ReplaceCore(ByVal offset As Integer, ByVal length As Integer, ByVal text As String, ByVal programmatic As Boolean, ByVal record As Boolean, ByVal source As SyntaxEditor, ByVal caretHint As Integer, Optional ByVal typing As Boolean = False)
      Dim state As TextState = _state
      offset = Math.Max(0, Math.Min(offset, state.Text.Length))
      length = Math.Max(0, Math.Min(length, state.Text.Length - offset))
      text = Normalize(text)
      If length = 0 AndAlso text.Length = 0 AndAlso Not programmatic Then Return

      Dim removed As String = state.Text.Substring(offset, length)
      Dim newState As New TextState(state.Text.Substring(0, offset) & text & state.Text.Substring(offset + length))

      ' Keep the line objects (and their colours and indicators) of the lines that stay; lines
      ' broken off at a line start are inserted before the line, so its data moves with its text.
      Dim firstLine As Integer = state.LineOf(offset)
      Dim change As Integer = newState.Starts.Length - state.Starts.Length
      Dim at As Integer = If(length = 0 AndAlso offset = state.Starts(firstLine) AndAlso text.EndsWith(vbLf), firstLine, firstLine + 1)
      If change > 0 Then
        For i As Integer = 0 To change - 1
          _lineObjects.Insert(at, New DocumentLine(Me, at))
        Next
      ElseIf change < 0 Then
        _lineObjects.RemoveRange(firstLine + 1, -change)
      End If
      For i As Integer = firstLine To _lineObjects.Count - 1
        _lineObjects(i).Index = i
      Next
      _state = newState

      Dim couldUndo As Boolean = UndoRedo.CanUndo, couldRedo As Boolean = UndoRedo.CanRedo
      If record Then UndoRedo.Record(offset, removed, text, typing)
      Me.Modified = True
      OnTextChangedForLanguage()
      RaiseEvent TextReplaced(Me, New DocumentModificationEventArgs(offset, length, text, programmatic, source, caretHint))
      If couldUndo <> UndoRedo.CanUndo OrElse couldRedo <> UndoRedo.CanRedo Then RaiseEvent UndoRedoStateChanged(Me, EventArgs.Empty)
    End Sub

    Friend Sub RaiseUndoRedoStateChanged()
      RaiseEvent UndoRedoStateChanged(Me, EventArgs.Empty)
    End Sub

    Friend Shared Function Normalize(ByVal text As String) As String
      If text Is Nothing Then Return ""
      If text.IndexOf(ControlChars.Cr) < 0 Then Return text
      Return text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
    End Function

#End Region

#Region " Lines and positions "

    Friend Function LineStart(ByVal index As Integer) As Integer
      Return _state.Starts(index)
    End Function

    Friend Function LineEnd(ByVal index As Integer) As Integer
      Dim state As TextState = _state
      Return If(index + 1 < state.Starts.Length, state.Starts(index + 1) - 1, state.Text.Length)
    End Function

    Friend ReadOnly Property LineCount As Integer
      Get
        Return _state.Starts.Length
      End Get
    End Property

    Friend Function LineAt(ByVal index As Integer) As DocumentLine
      Return _lineObjects(index)
    End Function

    Friend Function LineIndexOf(ByVal offset As Integer) As Integer
      Return _state.LineOf(Math.Max(0, offset))
    End Function

    Public Function OffsetToPosition(ByVal offset As Integer) As DocumentPosition
      Dim state As TextState = _state
      offset = Math.Max(0, Math.Min(offset, state.Text.Length))
      Dim line As Integer = state.LineOf(offset)
      Return New DocumentPosition(line, offset - state.Starts(line))
    End Function

    Public Function PositionToOffset(ByVal position As DocumentPosition) As Integer
      Dim line As Integer = Math.Max(0, Math.Min(position.Line, LineCount - 1))
      Dim start As Integer = LineStart(line)
      Return start + Math.Max(0, Math.Min(position.Character, LineEnd(line) - start))
    End Function

#End Region

    Public Sub Dispose() Implements IDisposable.Dispose
      UndoRedo.Clear()
    End Sub

  End Class

  Public Class DocumentLine
    Private ReadOnly _document As Document

    Friend Sub New(ByVal document As Document, ByVal index As Integer)
      _document = document
      Me.Index = index
      LineIndicators = New LineIndicatorCollection()
    End Sub

    Public Property Index As Integer
      Get
        Return _index
      End Get
      Friend Set(ByVal value As Integer)
        _index = value
      End Set
    End Property
    Private _index As Integer

    Public Property BackColor As Color
    Public ReadOnly Property LineIndicators As LineIndicatorCollection

    Public ReadOnly Property StartOffset As Integer
      Get
        Return _document.LineStart(_index)
      End Get
    End Property

    ''' <summary>The offset just past the line's last character, before its line end.</summary>
    Public ReadOnly Property EndOffset As Integer
      Get
        Return _document.LineEnd(_index)
      End Get
    End Property

    Public ReadOnly Property Text As String
      Get
        Dim start As Integer = StartOffset
        Return _document.Text.Substring(start, EndOffset - start)
      End Get
    End Property

    ''' <summary>The line's indent in whole tab stops.</summary>
    Public ReadOnly Property TabStopLevel As Integer
      Get
        Dim column As Integer = 0
        For Each c As Char In Text
          If c = " "c Then
            column += 1
          ElseIf c = ControlChars.Tab Then
            column += _document.TabSize - column Mod _document.TabSize
          Else
            Exit For
          End If
        Next
        Return column \ Math.Max(1, _document.TabSize)
      End Get
    End Property
  End Class

  Public Class DocumentLineCollection
    Private ReadOnly _document As Document

    Friend Sub New(ByVal document As Document)
      _document = document
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return _document.LineCount
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As DocumentLine
      Get
        Return _document.LineAt(index)
      End Get
    End Property

    ''' <summary>The index of the line that holds the offset.</summary>
    Public Function IndexOf(ByVal offset As Integer) As Integer
      Return _document.LineIndexOf(offset)
    End Function
  End Class

  Public Class UndoRedoManager
    Private Class UndoStep
      Public Offset As Integer
      Public Removed As String
      Public Inserted As String
      Public Typing As Boolean
    End Class

    Private ReadOnly _document As Document
    Private ReadOnly _undo As New Stack(Of UndoStep)
    Private ReadOnly _redo As New Stack(Of UndoStep)

    Friend Sub New(ByVal document As Document)
      _document = document
    End Sub

    Public ReadOnly Property CanUndo As Boolean
      Get
        Return _undo.Count > 0
      End Get
    End Property

    Public ReadOnly Property CanRedo As Boolean
      Get
        Return _redo.Count > 0
      End Get
    End Property

    Public Sub Undo()
      If _undo.Count = 0 Then Return
      Dim s As UndoStep = _undo.Pop()
      _redo.Push(s)
      _document.ReplaceCore(s.Offset, s.Inserted.Length, s.Removed, False, False, Nothing, s.Offset + s.Removed.Length)
      _document.RaiseUndoRedoStateChanged()
    End Sub

    Public Sub Redo()
      If _redo.Count = 0 Then Return
      Dim s As UndoStep = _redo.Pop()
      _undo.Push(s)
      _document.ReplaceCore(s.Offset, s.Removed.Length, s.Inserted, False, False, Nothing, s.Offset + s.Inserted.Length)
      _document.RaiseUndoRedoStateChanged()
    End Sub

    ''' <summary>Adds an edit; characters typed one after another on a line make one step.</summary>
    Friend Sub Record(ByVal offset As Integer, ByVal removed As String, ByVal inserted As String, ByVal typing As Boolean)
      _redo.Clear()
      If typing AndAlso removed.Length = 0 AndAlso inserted <> vbLf AndAlso _undo.Count > 0 Then
        Dim last As UndoStep = _undo.Peek()
        If last.Typing AndAlso last.Removed.Length = 0 AndAlso last.Offset + last.Inserted.Length = offset Then
          last.Inserted &= inserted
          Return
        End If
      End If
      _undo.Push(New UndoStep With {.Offset = offset, .Removed = removed, .Inserted = inserted, .Typing = typing AndAlso inserted <> vbLf})
    End Sub

    Friend Sub Clear()
      Dim had As Boolean = CanUndo OrElse CanRedo
      _undo.Clear()
      _redo.Clear()
      If had Then _document.RaiseUndoRedoStateChanged()
    End Sub
  End Class

  Public MustInherit Class LineIndicator
    Protected Sub New(ByVal name As String)
      Me.Name = name
    End Sub

    Public ReadOnly Property Name As String
  End Class

  Public Class BookmarkLineIndicator
    Inherits LineIndicator

    Public Const DefaultName As String = "Bookmark"

    Public Sub New()
      MyBase.New(DefaultName)
    End Sub
  End Class

  ''' <summary>The indicators on one line.</summary>
  Public Class LineIndicatorCollection
    Private ReadOnly _items As New List(Of LineIndicator)

    Public Function Contains(ByVal name As String) As Boolean
      Return _items.Exists(Function(i) i.Name = name)
    End Function

    Public Sub Clear(ByVal name As String)
      _items.RemoveAll(Function(i) i.Name = name)
    End Sub

    Friend Sub Add(ByVal indicator As LineIndicator)
      _items.Add(indicator)
    End Sub
  End Class

  ''' <summary>The indicators of a whole document, kept on its lines.</summary>
  Public Class DocumentLineIndicatorCollection
    Private ReadOnly _document As Document

    Friend Sub New(ByVal document As Document)
      _document = document
    End Sub

    Public Sub Add(ByVal indicator As LineIndicator, ByVal lineIndex As Integer)
      _document.Lines(lineIndex).LineIndicators.Add(indicator)
    End Sub

    Public Sub Clear(ByVal name As String)
      For i As Integer = 0 To _document.Lines.Count - 1
        _document.Lines(i).LineIndicators.Clear(name)
      Next
    End Sub
  End Class

End Namespace
