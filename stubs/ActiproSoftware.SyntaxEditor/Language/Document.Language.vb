' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the language side of the document (its language, tokens,
' outlining and token streams).

Namespace ActiproSoftware.SyntaxEditor

  Partial Public Class Document

    Private _language As SyntaxLanguage = SyntaxLanguage.PlainText
    Private _tokens As TokenCollection
    Private _outlining As DocumentOutlining

    ''' <summary>Setting it lexes the text again (and outlines it in Automatic mode).</summary>
    Public Property Language As SyntaxLanguage
      Get
        Return _language
      End Get
      Set(ByVal value As SyntaxLanguage)
        If value Is Nothing Then value = SyntaxLanguage.PlainText
        Dim changed As Boolean = value IsNot _language
        _language = value
        _tokens = Lexer.Lex(Me, value, Me.Text, _tokens)
        If Outlining.Mode = OutliningMode.Automatic Then PerformAutomaticOutlining(changed)
      End Set
    End Property

    ''' <summary>The tokens of the current text; a snapshot that later edits replace.</summary>
    Public ReadOnly Property Tokens As TokenCollection
      Get
        Dim current As TokenCollection = _tokens
        If current Is Nothing Then
          current = Lexer.Lex(Me, _language, Me.Text, Nothing)
          _tokens = current
        End If
        Return current
      End Get
    End Property

    Public ReadOnly Property Outlining As DocumentOutlining
      Get
        If _outlining Is Nothing Then _outlining = New DocumentOutlining(Me)
        Return _outlining
      End Get
    End Property

    Public Function GetTokenStream(ByVal index As Integer) As TokenStream
      Return New TokenStream(Tokens, index)
    End Function

    ''' <summary>A stream at the token, or Nothing when the token is not among the current tokens.</summary>
    Public Function GetTokenStream(ByVal token As IToken) As TokenStream
      Dim current As TokenCollection = Tokens
      Dim index As Integer = current.IndexOf(token.StartOffset)
      If current(index) IsNot token Then Return Nothing
      Return New TokenStream(current, index)
    End Function

    Public Function GetTextStream(ByVal offset As Integer) As TextStream
      Return New TextStream(Tokens, offset)
    End Function

    ''' <summary>The text of the token in the text it was lexed from.</summary>
    Public Function GetTokenText(ByVal token As IToken) As String
      Dim lexed As Token = TryCast(token, Token)
      Return If(lexed IsNot Nothing, lexed.Owner, Tokens).TokenText(token)
    End Function

    ''' <summary>Called after every change of the text: lexes the changed part, then outlines.</summary>
    Friend Sub OnTextChangedForLanguage()
      Dim current As TokenCollection = Lexer.Lex(Me, _language, Me.Text, _tokens)
      _tokens = current
      If Outlining.Mode = OutliningMode.Automatic Then
        _language.PerformAutomaticOutlining(Me, New TextRange(current.ChangeStart, Math.Max(current.ChangeStart, current.ChangeEnd + current.ChangeDelta)))
      End If
    End Sub

    Private Sub OnTextReplacedForLanguage(ByVal sender As Object, ByVal e As DocumentModificationEventArgs) Handles Me.TextReplaced
      If Outlining.Mode = OutliningMode.Automatic Then _language.OnDocumentAutomaticOutliningComplete(Me, e)
    End Sub

    ''' <summary>Outlines the whole document, as after a programmatic change when programmatic is True.</summary>
    Friend Sub PerformAutomaticOutlining(ByVal programmatic As Boolean)
      _language.PerformAutomaticOutlining(Me, New TextRange(0, Length))
      _language.OnDocumentAutomaticOutliningComplete(Me, New DocumentModificationEventArgs(0, 0, "", programmatic, Nothing, -1))
    End Sub

  End Class

End Namespace
