' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the lexer, the tokens of a document and the streams that walk
' them. A document's tokens are an immutable snapshot, replaced after each change, so other
' threads can read them while the text changes.

Imports ActiproSoftware.SyntaxEditor.Addons.Dynamic

Namespace ActiproSoftware.SyntaxEditor

  Public Interface IToken
    ReadOnly Property ID As Integer
    ReadOnly Property Key As String
    ReadOnly Property StartOffset As Integer
    ReadOnly Property EndOffset As Integer
    ReadOnly Property TextRange As TextRange
    ''' <summary>Spaces and tabs only (line ends are not whitespace tokens).</summary>
    ReadOnly Property IsWhitespace As Boolean
    ReadOnly Property LexicalState As DynamicLexicalState
    ''' <summary>For an explicit word, the word as its definition spells it; otherwise the token's text.</summary>
    ReadOnly Property AutoCaseCorrectText As String
  End Interface

  ''' <summary>The lexer's state stack at one point: a state and the stack below it.</summary>
  Friend NotInheritable Class StateStack
    Public ReadOnly State As DynamicLexicalState
    Public ReadOnly Parent As StateStack

    Public Sub New(ByVal state As DynamicLexicalState, ByVal parent As StateStack)
      Me.State = state
      Me.Parent = parent
    End Sub

    Public Function SameAs(ByVal other As StateStack) As Boolean
      Dim a As StateStack = Me, b As StateStack = other
      While a IsNot Nothing AndAlso b IsNot Nothing
        If a.State IsNot b.State Then Return False
        a = a.Parent : b = b.Parent
      End While
      Return a Is b
    End Function
  End Class

  Friend NotInheritable Class Token
    Implements IToken

    Friend Owner As TokenCollection
    Private ReadOnly _id As Integer
    Private ReadOnly _key As String
    Private ReadOnly _start As Integer
    Private ReadOnly _end As Integer
    Private ReadOnly _state As DynamicLexicalState
    Private ReadOnly _word As String
    Friend ReadOnly StyleKey As String
    ''' <summary>The lexer's stack before this token; lexing can restart here.</summary>
    Friend ReadOnly Stack As StateStack
    Private ReadOnly _whitespace As Boolean

    Public Sub New(ByVal id As Integer, ByVal key As String, ByVal start As Integer, ByVal [end] As Integer, ByVal state As DynamicLexicalState, ByVal styleKey As String, ByVal word As String, ByVal stack As StateStack, ByVal whitespace As Boolean)
      _id = id : _key = key : _start = start : _end = [end] : _state = state
      Me.StyleKey = styleKey : _word = word : Me.Stack = stack : _whitespace = whitespace
    End Sub

    Public Function Moved(ByVal delta As Integer) As Token
      Return New Token(_id, _key, _start + delta, _end + delta, _state, StyleKey, _word, Stack, _whitespace)
    End Function

    Public ReadOnly Property ID As Integer Implements IToken.ID
      Get
        Return _id
      End Get
    End Property

    Public ReadOnly Property Key As String Implements IToken.Key
      Get
        Return _key
      End Get
    End Property

    Public ReadOnly Property StartOffset As Integer Implements IToken.StartOffset
      Get
        Return _start
      End Get
    End Property

    Public ReadOnly Property EndOffset As Integer Implements IToken.EndOffset
      Get
        Return _end
      End Get
    End Property

    Public ReadOnly Property TextRange As TextRange Implements IToken.TextRange
      Get
        Return New TextRange(_start, _end)
      End Get
    End Property

    Public ReadOnly Property IsWhitespace As Boolean Implements IToken.IsWhitespace
      Get
        Return _whitespace
      End Get
    End Property

    Public ReadOnly Property LexicalState As DynamicLexicalState Implements IToken.LexicalState
      Get
        Return _state
      End Get
    End Property

    Public ReadOnly Property AutoCaseCorrectText As String Implements IToken.AutoCaseCorrectText
      Get
        Return If(_word, Owner.Text.Substring(_start, _end - _start))
      End Get
    End Property

    Friend ReadOnly Property IsComment As Boolean
      Get
        Return _key.IndexOf("Comment", StringComparison.OrdinalIgnoreCase) >= 0 OrElse (_state IsNot Nothing AndAlso _state.Key.IndexOf("Comment", StringComparison.OrdinalIgnoreCase) >= 0)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' The tokens of one text, in order, ending with a zero-length DocumentEndToken at the text's end.
  ''' </summary>
  Public Class TokenCollection
    Private Shared _lastSerial As Integer
    Private ReadOnly _document As Document
    ''' <summary>Tells snapshots apart; each new one has a higher number.</summary>
    Friend ReadOnly Serial As Integer = Threading.Interlocked.Increment(_lastSerial)
    Friend ReadOnly Text As String
    Friend ReadOnly Language As SyntaxLanguage
    Friend ReadOnly List As New List(Of Token)
    Private ReadOnly _lineStarts As New List(Of Integer) From {0}
    ''' <summary>The change from the previous snapshot: text before ChangeStart kept, and from ChangeEnd on (moved by ChangeDelta).</summary>
    Friend ChangeStart As Integer
    Friend ChangeEnd As Integer = -1
    Friend ChangeDelta As Integer

    Friend Sub New(ByVal document As Document, ByVal text As String, ByVal language As SyntaxLanguage)
      _document = document
      Me.Text = text
      Me.Language = language
      Dim i As Integer = text.IndexOf(ControlChars.Lf)
      While i >= 0
        _lineStarts.Add(i + 1)
        i = text.IndexOf(ControlChars.Lf, i + 1)
      End While
    End Sub

    Public ReadOnly Property Document As Document
      Get
        Return _document
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As IToken
      Get
        Return List(index)
      End Get
    End Property

    Public ReadOnly Property Count As Integer
      Get
        Return List.Count
      End Get
    End Property

    ''' <summary>The index of the token that holds the offset (the end token at the text's end).</summary>
    Public Function IndexOf(ByVal offset As Integer) As Integer
      offset = Math.Max(0, Math.Min(offset, Text.Length))
      Dim low As Integer = 0, high As Integer = List.Count - 1
      While low < high
        Dim middle As Integer = (low + high + 1) \ 2
        If List(middle).StartOffset <= offset Then low = middle Else high = middle - 1
      End While
      Return low
    End Function

    Public Function GetTokenAtOffset(ByVal offset As Integer) As IToken
      Return List(IndexOf(offset))
    End Function

    Friend Function TokenText(ByVal token As IToken) As String
      Dim start As Integer = Math.Min(token.StartOffset, Text.Length)
      Return Text.Substring(start, Math.Min(token.EndOffset, Text.Length) - start)
    End Function

    Friend Function LineIndexOf(ByVal offset As Integer) As Integer
      Dim i As Integer = _lineStarts.BinarySearch(offset)
      Return If(i >= 0, i, (Not i) - 1)
    End Function

    Friend Function LineStart(ByVal line As Integer) As Integer
      Return _lineStarts(line)
    End Function

    Friend Function LineEnd(ByVal line As Integer) As Integer
      Return If(line + 1 < _lineStarts.Count, _lineStarts(line + 1) - 1, Text.Length)
    End Function
  End Class

  ''' <summary>Walks the tokens by index.</summary>
  Public Class TokenStream
    Private ReadOnly _tokens As TokenCollection
    Private _position As Integer

    Friend Sub New(ByVal tokens As TokenCollection, ByVal position As Integer)
      _tokens = tokens
      Me.Position = position
    End Sub

    ''' <summary>The index of the token that Peek returns; kept between 0 and the end token.</summary>
    Public Property Position As Integer
      Get
        Return _position
      End Get
      Friend Set(ByVal value As Integer)
        _position = Math.Max(0, Math.Min(value, _tokens.Count - 1))
      End Set
    End Property

    Public ReadOnly Property IsDocumentEnd As Boolean
      Get
        Return _position >= _tokens.Count - 1
      End Get
    End Property

    Public Function Peek() As IToken
      Return _tokens(_position)
    End Function

    ''' <summary>Returns the token at the position and moves past it.</summary>
    Public Function Read() As IToken
      Dim token As IToken = _tokens(_position)
      Position = _position + 1
      Return token
    End Function

    ''' <summary>Moves back one token and returns it.</summary>
    Public Function ReadReverse() As IToken
      Position = _position - 1
      Return _tokens(_position)
    End Function

    ''' <summary>Looks after the position for a token with the key; moveToToken moves there when found.</summary>
    Public Function Find(ByVal key As String, ByVal moveToToken As Boolean) As Boolean
      For i As Integer = _position + 1 To _tokens.Count - 1
        If _tokens.List(i).Key = key Then
          If moveToToken Then _position = i
          Return True
        End If
      Next
      Return False
    End Function

    Public Function Clone() As TokenStream
      Return New TokenStream(_tokens, _position)
    End Function
  End Class

  ''' <summary>Walks the text by offset, token by token.</summary>
  Public Class TextStream
    Private ReadOnly _tokens As TokenCollection
    Private _offset As Integer

    Friend Sub New(ByVal tokens As TokenCollection, ByVal offset As Integer)
      _tokens = tokens
      Me.Offset = offset
    End Sub

    Public Property Offset As Integer
      Get
        Return _offset
      End Get
      Set(ByVal value As Integer)
        _offset = Math.Max(0, Math.Min(value, _tokens.Text.Length))
      End Set
    End Property

    ''' <summary>The token that holds the offset.</summary>
    Public ReadOnly Property Token As IToken
      Get
        Return _tokens.GetTokenAtOffset(_offset)
      End Get
    End Property

    Public ReadOnly Property TokenText As String
      Get
        Return _tokens.TokenText(Token)
      End Get
    End Property

    Public ReadOnly Property DocumentLineIndex As Integer
      Get
        Return _tokens.LineIndexOf(_offset)
      End Get
    End Property

    Public ReadOnly Property IsAtTokenStart As Boolean
      Get
        Return Token.StartOffset = _offset
      End Get
    End Property

    Public ReadOnly Property IsAtDocumentStart As Boolean
      Get
        Return _offset = 0
      End Get
    End Property

    Public ReadOnly Property IsAtDocumentEnd As Boolean
      Get
        Return _offset >= _tokens.Text.Length
      End Get
    End Property

    Public ReadOnly Property IsAtDocumentLineStart As Boolean
      Get
        Return _offset = _tokens.LineStart(DocumentLineIndex)
      End Get
    End Property

    Public ReadOnly Property IsAtDocumentLineEnd As Boolean
      Get
        Return _offset = _tokens.LineEnd(DocumentLineIndex)
      End Get
    End Property

    ''' <summary>Whether the character at the offset is a space or a tab.</summary>
    Public ReadOnly Property IsCharacterWhitespace As Boolean
      Get
        Return _offset < _tokens.Text.Length AndAlso (_tokens.Text(_offset) = " "c OrElse _tokens.Text(_offset) = ControlChars.Tab)
      End Get
    End Property

    Public Function PeekToken() As IToken
      Return Token
    End Function

    ''' <summary>The token that holds the character before the offset, or Nothing at the start.</summary>
    Public Function PeekTokenReverse() As IToken
      Return If(_offset > 0, _tokens.GetTokenAtOffset(_offset - 1), Nothing)
    End Function

    ''' <summary>Returns the token at the offset and moves to its end.</summary>
    Public Function ReadToken() As IToken
      Dim current As IToken = Token
      _offset = Math.Max(_offset, current.EndOffset)
      Return current
    End Function

    ''' <summary>Returns the token before the offset and moves to its start.</summary>
    Public Function ReadTokenReverse() As IToken
      Dim previous As IToken = PeekTokenReverse()
      If previous IsNot Nothing Then _offset = previous.StartOffset
      Return previous
    End Function

    Public Sub GoToCurrentTokenStart()
      _offset = Token.StartOffset
    End Sub

    Public Sub GoToPreviousToken()
      ReadTokenReverse()
    End Sub

    Public Sub GoToCurrentDocumentLineStart()
      _offset = _tokens.LineStart(DocumentLineIndex)
    End Sub

    Public Sub GoToNextNonWhitespaceToken()
      GoToNext(False)
    End Sub

    Public Sub GoToNextNonWhitespaceOrCommentToken()
      GoToNext(True)
    End Sub

    ''' <summary>Moves past the current token, then past whitespace (and comment) tokens.</summary>
    Private Sub GoToNext(ByVal skipComments As Boolean)
      ReadToken()
      Do Until IsAtDocumentEnd
        Dim current As Token = DirectCast(Token, Token)
        If Not (current.IsWhitespace OrElse (skipComments AndAlso current.IsComment)) Then Exit Do
        ReadToken()
      Loop
    End Sub

    ''' <summary>From a closing token, moves back to the start of the opening token with the ID that pairs with it.</summary>
    Public Function GoToPreviousMatchingToken(ByVal token As IToken, ByVal id As Integer) As Boolean
      Dim depth As Integer = 0
      For i As Integer = _tokens.IndexOf(token.StartOffset) To 0 Step -1
        Dim current As IToken = _tokens(i)
        If current.ID = token.ID Then
          depth += 1
        ElseIf current.ID = id Then
          depth -= 1
          If depth = 0 Then
            _offset = current.StartOffset
            Return True
          End If
        End If
      Next
      Return False
    End Function

    ''' <summary>From an opening token, moves forward to the start of the closing token with the ID that pairs with it.</summary>
    Public Function GoToNextMatchingToken(ByVal token As IToken, ByVal id As Integer) As Boolean
      Dim depth As Integer = 0
      For i As Integer = _tokens.IndexOf(token.StartOffset) To _tokens.Count - 1
        Dim current As IToken = _tokens(i)
        If current.ID = token.ID Then
          depth += 1
        ElseIf current.ID = id Then
          depth -= 1
          If depth = 0 Then
            _offset = current.StartOffset
            Return True
          End If
        End If
      Next
      Return False
    End Function

    Public Function Clone() As TextStream
      Return New TextStream(_tokens, _offset)
    End Function
  End Class

  ''' <summary>Turns a text into tokens by its language's lexical states.</summary>
  Friend NotInheritable Class Lexer
    Public Const DocumentEndTokenID As Integer = 1

    Private ReadOnly _result As TokenCollection
    Private ReadOnly _text As String
    Private _runStart As Integer = -1
    Private _runEnd As Integer
    Private _runStack As StateStack

    Private Sub New(ByVal result As TokenCollection)
      _result = result
      _text = result.Text
    End Sub

    ''' <summary>
    ''' Lexes text. With the previous snapshot of the same language, lexing starts at the line of the
    ''' first change and stops as soon as it meets a token of the unchanged end in the same state.
    ''' </summary>
    Public Shared Function Lex(ByVal document As Document, ByVal language As SyntaxLanguage, ByVal text As String, ByVal previous As TokenCollection) As TokenCollection
      Dim result As New TokenCollection(document, text, language)
      Dim lexer As New Lexer(result)
      Dim root As DynamicLexicalState = If(language.DefaultState, New DynamicLexicalState("DefaultState"))
      Dim stack As New StateStack(root, Nothing)
      Dim offset As Integer = 0
      Dim resumeAt As Integer = Integer.MaxValue

      If previous IsNot Nothing Then
        Dim old As String = previous.Text
        Dim prefix As Integer = 0
        Dim limit As Integer = Math.Min(old.Length, text.Length)
        While prefix < limit AndAlso old(prefix) = text(prefix)
          prefix += 1
        End While
        Dim suffix As Integer = 0
        While suffix < limit - prefix AndAlso old(old.Length - 1 - suffix) = text(text.Length - 1 - suffix)
          suffix += 1
        End While
        result.ChangeStart = prefix
        result.ChangeEnd = old.Length - suffix
        result.ChangeDelta = text.Length - old.Length

        If previous.Language Is language Then
          Dim lineStart As Integer = If(prefix = 0, 0, text.LastIndexOf(ControlChars.Lf, prefix - 1) + 1)
          Dim first As Integer = previous.IndexOf(lineStart)
          For i As Integer = 0 To first - 1
            lexer.Add(previous.List(i))
          Next
          offset = previous.List(first).StartOffset
          stack = previous.List(first).Stack
          resumeAt = text.Length - suffix
        End If
      End If

      While offset < text.Length
        ' Past the change, the old tokens serve again once lexing meets one in the same state.
        If offset > resumeAt AndAlso lexer._runStart < 0 Then
          Dim oldOffset As Integer = offset - result.ChangeDelta
          Dim j As Integer = previous.IndexOf(oldOffset)
          If previous.List(j).StartOffset = oldOffset AndAlso previous.List(j).Stack.SameAs(stack) Then
            For i As Integer = j To previous.List.Count - 1
              lexer.Add(previous.List(i).Moved(result.ChangeDelta))
            Next
            Return result
          End If
        End If

        Dim state As DynamicLexicalState = stack.State
        If stack.Parent IsNot Nothing AndAlso state.EndScope IsNot Nothing Then
          Dim length As Integer = state.EndScope.Match(text, offset)
          If length >= 0 Then
            lexer.Flush()
            If length > 0 Then lexer.Add(state.EndScope.TokenID, state.EndScope.TokenKey, offset, length, state, state.EndScope.StyleKey, Nothing, stack)
            offset += length
            stack = stack.Parent
            Continue While
          End If
        End If

        Dim best As Integer = 0
        Dim bestChild As DynamicLexicalState = Nothing
        Dim bestGroup As LexicalPatternGroup = Nothing
        Dim bestWord As String = Nothing
        For Each child As DynamicLexicalState In state.ChildStates
          If child.StartScope Is Nothing Then Continue For
          Dim length As Integer = child.StartScope.Match(text, offset)
          If length > best Then best = length : bestChild = child
        Next
        For Each group As LexicalPatternGroup In state.LexicalPatternGroups
          Dim word As String = Nothing
          Dim length As Integer = group.Match(text, offset, word)
          If length > best Then best = length : bestChild = Nothing : bestGroup = group : bestWord = word
        Next

        If best = 0 Then
          lexer.Extend(offset, stack)
          offset += 1
        ElseIf bestChild IsNot Nothing Then
          lexer.Flush()
          Dim scope As LexicalScope = bestChild.StartScope
          lexer.Add(scope.TokenID, scope.TokenKey, offset, best, bestChild, scope.StyleKey, Nothing, stack)
          offset += best
          stack = New StateStack(bestChild, stack)
        Else
          lexer.Flush()
          lexer.Add(bestGroup.TokenID, bestGroup.TokenKey, offset, best, state, bestGroup.StyleKey, bestWord, stack)
          offset += best
        End If
      End While
      lexer.Flush()
      lexer.Add(DocumentEndTokenID, "DocumentEndToken", text.Length, 0, stack.State, stack.State.StyleKey, Nothing, stack)
      Return result
    End Function

    Private Sub Add(ByVal token As Token)
      token.Owner = _result
      _result.List.Add(token)
    End Sub

    Private Sub Add(ByVal id As Integer, ByVal key As String, ByVal start As Integer, ByVal length As Integer, ByVal state As DynamicLexicalState, ByVal styleKey As String, ByVal word As String, ByVal stack As StateStack)
      Dim whitespace As Boolean = length > 0
      For i As Integer = start To start + length - 1
        Dim c As Char = _text(i)
        If c = ControlChars.Lf OrElse c = ControlChars.Cr OrElse Not Char.IsWhiteSpace(c) Then whitespace = False : Exit For
      Next
      Add(New Token(id, key, start, start + length, state, styleKey, word, stack, whitespace))
    End Sub

    ''' <summary>Adds a character that no pattern matched to the run of default text.</summary>
    Private Sub Extend(ByVal offset As Integer, ByVal stack As StateStack)
      If _runStart < 0 Then
        _runStart = offset
        _runStack = stack
      End If
      _runEnd = offset + 1
    End Sub

    ''' <summary>Ends the run of default text as one token of its state.</summary>
    Private Sub Flush()
      If _runStart < 0 Then Return
      Dim state As DynamicLexicalState = _runStack.State
      Add(state.TokenID, state.TokenKey, _runStart, _runEnd - _runStart, state, state.StyleKey, Nothing, _runStack)
      _runStart = -1
    End Sub

  End Class

End Namespace
