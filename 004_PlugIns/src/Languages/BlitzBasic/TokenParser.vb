' Scans BlitzBasic documents token by token to collect user procedures, variables, language
' keyword definitions and comment tasks. It also resolves a given editor token to one of the
' collected keywords. Each scanner walks a TokenStream from the document start and keeps
' per-declaration flags in locals that are reset for every match. It appends the
' BlitzBasicKeywordToken objects it builds to a collection owned by the caller. SetParentToken
' only searches tokens already in that collection, so enclosing procedure and type tokens must be
' gathered before the variables they contain. FindKeywordToken filters candidates by name, by
' neighbouring tokens from GetPreviousToken and GetNextToken, and by each candidate's parent line
' range.
Option Explicit On

Imports ActiproSoftware.SyntaxEditor
Imports ProjectStudio
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework

Namespace Languages.BlitzBasic

    ''' <summary>
    ''' Every member is Shared and keeps its parse state in locals, so nothing carries over from one
    ''' call or document to the next.
    ''' </summary>
    Public NotInheritable Class TokenParser

#Region "Procedure Tokens"
        ''' <summary>
        ''' Collects one keyword for each occurrence of the start reserved word. The rest of that
        ''' line, up to its end or a comment, is read as a name, an optional return type and a
        ''' parenthesised parameter list. The keyword's line range comes from the outlining node
        ''' around the declaration. It is added only when it has a non-empty name and sits inside a
        ''' closed node. Its parameters go into syntaxKeywords first. The declaration itself
        ''' follows, after SetParentToken has looked for an enclosing Type token.
        ''' </summary>
        Public Shared Sub GetProcedureKeywords(ByVal document As Document, ByVal syntaxKeywords As KeywordTokenCollection, ByVal startTokenReservedWord As Integer, ByVal endTokenReservedWord As Integer, ByVal tokenType As KeywordToken.TokenTypes)
            Dim newKeyword As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim currentParameter As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim tokenStream As TokenStream = document.GetTokenStream(0)
            ' True only when the document opens with the start word. The first pass then skips the
            ' Find call in the loop condition, because AndAlso short-circuits, and parses the
            ' declaration at position 0 directly.
            Dim isFirstToken As Boolean = (tokenStream.Position = 0 AndAlso document.Tokens(0).ID = startTokenReservedWord)

            ' On every later pass Find moves the stream to the next occurrence of the start word's
            ' key. The loop ends when no further occurrence exists.
            Do Until (Not isFirstToken AndAlso Not tokenStream.Find(TokenID.GetTokenKey(startTokenReservedWord), True))
                ' These flags describe one declaration line and are reset for each match.
                ' openParentheses separates the name (depth 0) from parameters. isReturnTypeFound
                ' waits for the type after a dot or sigil, isValueFound waits for a default after
                ' an equals sign, and isProcedureFound means a parameter is still open.
                Dim canAdd As Boolean = True
                Dim openParentheses As Integer = 0
                Dim previousToken As String = ""
                Dim isReturnTypeFound As Boolean = False
                Dim isNameFound As Boolean = False
                Dim isValueFound As Boolean = False
                Dim isProcedureFound As Boolean = False
                Dim isNewToken As Boolean = True
                Dim tokenCount As Integer = 0

                Dim token As IToken = document.Tokens(tokenStream.Position)
                ' The outlining node containing the start word's offset supplies the end line
                ' later. It is looked up here, before the stream advances past the declaration.
                Dim documentNode As OutliningNode = document.Outlining.RootNode.FindNodeRecursive(token.StartOffset)
                Do
                    If isNewToken Then
                        tokenCount += 1
                        newKeyword = New PlugIns.Collections.BlitzBasicKeywordToken
                        ' StartLine is taken from the start word found by Find, so the keyword and
                        ' all its parameters share that line.
                        newKeyword.StartLine = document.OffsetToPosition(token.StartOffset).Line
                        newKeyword.TokenType = tokenType
                        newKeyword.OwnerType = KeywordToken.OwnerTypes.User
                        If tokenCount > 1 Then
                            newKeyword.Procedure = previousToken
                        End If
                        isNewToken = False
                        currentParameter = Nothing
                    End If

                    Dim currentToken As IToken = document.Tokens(tokenStream.Position)
                    Dim tokenText As String = document.GetTokenText(currentToken)
                    ' Reaching the document end returns from the whole method at once, so a
                    ' declaration still being read at that point is not added.
                    If tokenStream.IsDocumentEnd Then Exit Sub

                    Select Case currentToken.ID
                        Case TokenID.LineTerminatorToken, TokenID.CommentDefaultToken
                            ' The declaration ends at the end of the line or at a comment
                            Exit Do

                        ' The start word itself, for example Function, becomes the Procedure text
                        ' of the new keyword.
                        Case startTokenReservedWord
                            newKeyword.Procedure = tokenText
                            previousToken = tokenText

                        Case TokenID.WhitespaceToken

                        Case TokenID.IdentifierToken, TokenID.ReservedWordToken
                            ' Words are routed by state. A pending return type takes them first,
                            ' then a pending parameter default, then the declaration name at depth
                            ' 0; any other word inside parentheses opens a new parameter. For
                            ' Function Area.Rect(w, h), Area is the name, the dot makes Rect the
                            ' return type, and w and h become parameters.
                            If isReturnTypeFound Then
                                If isProcedureFound Then
                                    currentParameter.ReturnType = tokenText
                                Else
                                    newKeyword.ReturnType = tokenText
                                End If
                                isReturnTypeFound = False
                            ElseIf isValueFound And isProcedureFound Then
                                currentParameter.Value = tokenText
                                isValueFound = False
                            ElseIf openParentheses = 0 Then
                                newKeyword.Name = tokenText

                            Else
                                ' A parameter inherits the declaration's start line and links back
                                ' to it through Parent. IsOptional stays False unless an equals
                                ' sign follows it.
                                currentParameter = New PlugIns.Collections.BlitzBasicKeywordToken
                                currentParameter.TokenType = KeywordToken.TokenTypes.Parameter
                                currentParameter.Name = tokenText
                                currentParameter.StartLine = newKeyword.StartLine
                                currentParameter.Parent = newKeyword
                                currentParameter.IsOptional = False
                                isProcedureFound = True
                            End If

                        ' Opening or closing a parenthesis clears isProcedureFound, which lets the
                        ' check after the Select commit the parameter being read.
                        Case TokenID.OpenParenthesisToken
                            newKeyword.HasParenthesis = True
                            openParentheses += 1
                            isProcedureFound = False

                        Case TokenID.CloseParenthesisToken
                            openParentheses -= 1
                            isProcedureFound = False

                        Case TokenID.ColonToken

                        Case TokenID.PunctuationToken
                            ' A comma ends the current parameter in the same way.
                            If tokenText.Equals(",") Then
                                isProcedureFound = False
                            ElseIf tokenText.Equals(".") Then
                                ' A dot announces a type name, which the next word stores as
                                ' ReturnType of the open parameter or of the declaration.
                                isReturnTypeFound = True
                            End If

                        Case TokenID.OperatorToken
                            ' Once an equals sign was seen, further operator text is appended to
                            ' the value. For b = -1 this stores - here, and 1 when the number
                            ' arrives, giving -1.
                            If isValueFound Then
                                If isProcedureFound Then
                                    currentParameter.Value &= tokenText
                                Else
                                    newKeyword.Value &= tokenText
                                End If
                            End If
                            ' The equals sign itself is not stored; it starts value capture and
                            ' marks the open parameter as optional.
                            If tokenText.Equals("=") Then
                                isValueFound = True
                                If isProcedureFound Then
                                    currentParameter.IsOptional = True
                                End If
                            End If

                        Case TokenID.NativeTypeToken
                            ' A %, # or $ sigil is itself the return type, while other native type
                            ' tokens only count after a dot. The type goes to the open parameter
                            ' if one is being read, else to the declaration. The flag is then
                            ' cleared either way.
                            If "%#$".Contains(tokenText) Then
                                isReturnTypeFound = True
                            End If
                            If isReturnTypeFound Then
                                If isProcedureFound Then
                                    currentParameter.ReturnType = tokenText
                                Else
                                    newKeyword.ReturnType = tokenText
                                End If
                            End If
                            isReturnTypeFound = False

                        ' A number or boolean completes a value, so a parameter written as n = 10
                        ' gets Value 10 and value capture stops.
                        Case TokenID.RealNumberToken, TokenID.IntegerNumberToken, TokenID.BooleanToken
                            If isValueFound Then
                                If isProcedureFound Then
                                    currentParameter.Value &= tokenText
                                Else
                                    newKeyword.Value &= tokenText
                                End If
                            End If
                            isValueFound = False

                        Case TokenID.StringStartToken
                            isNameFound = True

                        ' Closing a string also stops value capture, so a quoted value holds only
                        ' the text between the quotes.
                        Case TokenID.StringEndToken
                            isNameFound = False
                            isValueFound = False

                        ' String body text goes to the declaration's own Value, not to the open
                        ' parameter.
                        Case TokenID.StringDefaultToken
                            If isValueFound Then
                                newKeyword.Value &= tokenText
                            End If
                    End Select

                    ' A parameter is committed once a comma or parenthesis has cleared
                    ' isProcedureFound, and only if it has a name.
                    If Not isProcedureFound AndAlso currentParameter IsNot Nothing AndAlso currentParameter.Name.Length > 0 Then
                        newKeyword.Parameters.Add(currentParameter)
                    End If
                    ' This Read is what moves the inner loop forward. The terminator or comment
                    ' that ends the loop is left as the current token.
                    tokenStream.Read()
                Loop

                ' Set the last line of the current function
                If documentNode IsNot Nothing AndAlso Not documentNode.IsOpen Then
                    Dim textStream As TextStream = document.GetTextStream(documentNode.EndOffset)
                    newKeyword.EndLine = textStream.DocumentLineIndex
                Else
                    ' A declaration with no node, or whose node is still open, is dropped.
                    canAdd = False
                End If

                ' Do not add keyword if it has a blank or no name
                If canAdd AndAlso newKeyword.Name.Length = 0 Then
                    canAdd = False
                End If

                ' Add keyword if all the conditions are met
                If canAdd Then
                    'Add the parameters in the keyword token collection for code completion
                    For Each item As KeywordToken In newKeyword.Parameters
                        ' Parameters go into the shared collection before their procedure. The
                        ' SetParentToken call that follows can then link the procedure to a Type
                        ' token whose line range covers both its StartLine and its EndLine.
                        syntaxKeywords.Add(item)
                    Next
                    'Add the procedure in the keyword token collection for code completion
                    SetParentToken(syntaxKeywords, newKeyword, KeywordToken.TokenTypes.Type)
                    syntaxKeywords.Add(newKeyword)
                End If

                ' Prevent the while loop from firing condition
                isFirstToken = False
            Loop

        End Sub
#End Region

#Region "Variable Tokens"
        ''' <summary>
        ''' Collects variables introduced by one reserved word such as Local, Global, Const, Dim or
        ''' Field, giving one keyword per comma-separated name on the declaration line. Words inside
        ''' brackets or parentheses become parameters of that name, and a Const keeps its value;
        ''' other initialisers are ignored. When the searched word is New or First, an assignment of
        ''' the form name.Type = New Type is recorded as a Local. Every named keyword of the line is
        ''' added once the line is done.
        ''' </summary>
        Public Shared Sub GetVariableKeywords(ByVal document As Document, ByVal syntaxKeywords As KeywordTokenCollection, ByVal tokenReservedWord As Integer, ByVal tokenType As KeywordToken.TokenTypes)
            Dim newKeyword As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim currentParameter As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim tokenStream As TokenStream = document.GetTokenStream(0)
            Dim isFirstToken As Boolean = (tokenStream.Position = 0 AndAlso document.Tokens(0).ID = tokenReservedWord)

            ' Unlike the procedure scan, this condition also stops at the document end before
            ' calling Find.
            Do Until (Not isFirstToken AndAlso (tokenStream.IsDocumentEnd OrElse Not tokenStream.Find(TokenID.GetTokenKey(tokenReservedWord), True)))
                Dim canAdd As Boolean = True
                Dim openBrackets As Integer = 0
                Dim openParentheses As Integer = 0
                Dim previousToken As String = ""
                Dim isReturnTypeFound As Boolean = False
                Dim isNameFound As Boolean = False
                Dim isValueFound As Boolean = False
                Dim isParameterFound As Boolean = False
                Dim isNewToken As Boolean = True
                ' isNameVisible turns False after an ordinary initialiser's equals sign, so names
                ' in the expression are ignored until the next comma starts a new keyword.
                ' isConstant keeps that text visible so that a Const value is captured.
                Dim isNameVisible As Boolean = True
                Dim isConstant As Boolean = False
                Dim tokenCount As Integer = 0

                'Check localvariables
                Dim localVariables As New KeywordTokenCollection
                ' token stays on the found reserved word, and its line becomes StartLine for every
                ' keyword on the declaration.
                Dim token As IToken = document.Tokens(tokenStream.Position)
                ' When the found word is New or First (its lower-cased text is a substring of
                ' newfirst), a cloned stream walks backwards over the same line. The walk checks
                ' whether the word is the right side of an assignment to a typed variable.
                If token.ID = TokenID.VariableWordToken AndAlso "newfirst".Contains(document.GetTokenText(token).ToLower) Then
                    Dim ts As TokenStream = tokenStream.Clone
                    Dim start As Integer = 0
                    Dim begin As TokenStream = Nothing
                    ' The backward walk is a small state machine on start: = moves it from 0 to 1,
                    ' the type name from 1 to 2, a dot from 2 to 3, and the variable name from 3
                    ' to 4, keeping a clone at that name. For p.Point = New Point it ends holding
                    ' p. begin stays unset unless state 4 is reached.
                    Do
                        Dim lookbackToken As IToken = document.Tokens(ts.Position)
                        Dim lookbackText As String = document.GetTokenText(lookbackToken)
                        Select Case lookbackToken.ID
                            Case TokenID.LineTerminatorToken
                                Exit Do

                            Case TokenID.VariableWordToken
                                ' Any variable word ahead of the name once state 4 is reached
                                ' clears begin, so that assignment is not recorded from this
                                ' point.
                                If start = 4 Then
                                    begin = Nothing
                                    Exit Do
                                End If

                            Case TokenID.WhitespaceToken

                            Case TokenID.OperatorToken
                                If lookbackText.Equals("=") AndAlso start = 0 Then
                                    start += 1
                                Else
                                    Exit Do
                                End If

                            Case TokenID.IdentifierToken
                                If start = 1 Then
                                    start += 1
                                ElseIf start = 3 Then
                                    ' The clone marks the variable name, which is where parsing
                                    ' restarts on a match.
                                    begin = ts.Clone
                                    start += 1
                                Else
                                    Exit Do
                                End If

                            Case TokenID.PunctuationToken
                                If lookbackText.Equals(".") AndAlso start = 2 Then
                                    start += 1
                                Else
                                    Exit Do
                                End If

                        End Select
                        ' The walk stops at the first token of the document rather than reading
                        ' before position 0.
                        If ts.Position > 0 Then
                            ts.ReadReverse()
                        Else
                            Exit Do
                        End If
                    Loop
                    ' On a match the main stream jumps back to the variable name and previousToken
                    ' is preset to Local. The name is then parsed as a Local declaration whose
                    ' type follows the dot.
                    If begin IsNot Nothing Then
                        tokenStream = begin
                        previousToken = "Local"
                    End If
                End If

                Do
                    ' A new keyword starts at the first token and again after each top-level
                    ' comma, inheriting the declaring word as Procedure. Keywords after the first
                    ' also get that word plus a space as Syntax, so in Local a, b the keyword b
                    ' gets Local followed by a space.
                    If isNewToken Then
                        tokenCount += 1
                        newKeyword = New PlugIns.Collections.BlitzBasicKeywordToken
                        newKeyword.StartLine = document.OffsetToPosition(token.StartOffset).Line
                        newKeyword.TokenType = tokenType
                        newKeyword.OwnerType = KeywordToken.OwnerTypes.User
                        newKeyword.Procedure = previousToken
                        If tokenCount > 1 Then
                            newKeyword.Syntax = newKeyword.Procedure & " "
                        End If
                        ' Keywords join localVariables before their name is known; nameless ones
                        ' are filtered out when the line is done.
                        localVariables.Add(newKeyword)
                        isNewToken = False
                        currentParameter = Nothing
                        isNameVisible = True
                    End If

                    Dim currentToken As IToken = document.Tokens(tokenStream.Position)
                    Dim tokenText As String = document.GetTokenText(currentToken)
                    ' As in the procedure scan, hitting the document end returns at once, and the
                    ' names of the current line are not added.
                    If tokenStream.IsDocumentEnd Then Exit Sub

                    Select Case currentToken.ID
                        Case TokenID.LineTerminatorToken, TokenID.CommentStartToken, TokenID.CommentDefaultToken
                            ' The declaration ends at the end of the line or at a comment
                            Exit Do

                        ' The searched reserved word is handled like an identifier. Nothing here
                        ' runs while isNameVisible is False.
                        Case TokenID.IdentifierToken, tokenReservedWord
                            If isNameVisible Then
                                If isReturnTypeFound Then
                                    If isParameterFound Then
                                        currentParameter.ReturnType = tokenText
                                    Else
                                        newKeyword.ReturnType = tokenText
                                    End If
                                    isReturnTypeFound = False
                                ElseIf isValueFound Then
                                    If isParameterFound Then
                                        currentParameter.Value = tokenText
                                    Else
                                        newKeyword.Value = tokenText
                                    End If
                                    isValueFound = False
                                ElseIf openParentheses = 0 AndAlso openBrackets = 0 Then
                                    ' An empty Procedure means the declaring word has not been
                                    ' seen yet, so the first word becomes Procedure and
                                    ' previousToken. After the lookback, Procedure is already
                                    ' Local and the first word is the name.
                                    If newKeyword.Procedure.Equals("") Then
                                        newKeyword.Procedure = tokenText
                                        previousToken = tokenText
                                    Else
                                        newKeyword.Name = tokenText
                                        ' The declaring word decides the follow-up. Const enables
                                        ' value capture. Names after Local, For, New, First or
                                        ' Last are parented by line to the enclosing Member token,
                                        ' and Field names to the enclosing Type token; member
                                        ' lookups later rely on that Type link.
                                        Select Case previousToken.ToLower
                                            Case "const"
                                                isConstant = True
                                            Case "global"

                                            Case "dim"

                                            Case "local", "for", "new", "first", "last"
                                                SetParentToken(syntaxKeywords, newKeyword, KeywordToken.TokenTypes.Member)
                                            Case "field"
                                                SetParentToken(syntaxKeywords, newKeyword, KeywordToken.TokenTypes.Type)
                                        End Select
                                    End If
                                Else
                                    ' Words inside brackets or parentheses become parameters of
                                    ' the current keyword.
                                    currentParameter = New PlugIns.Collections.BlitzBasicKeywordToken
                                    currentParameter.TokenType = KeywordToken.TokenTypes.Parameter
                                    ' For bracket arrays the word is kept as Value as well as
                                    ' Name.
                                    If newKeyword.IsArray Then
                                        currentParameter.Value = tokenText
                                    End If
                                    currentParameter.Name = tokenText
                                    currentParameter.StartLine = newKeyword.StartLine
                                    currentParameter.Parent = newKeyword
                                    currentParameter.IsOptional = False
                                    isParameterFound = True
                                End If
                            End If

                        Case TokenID.WhitespaceToken, TokenID.InvalidToken

                        ' Sigils here set the type of the keyword itself, never of a parameter.
                        Case TokenID.NativeTypeToken
                            If isNameVisible Then
                                If "%#$".Contains(tokenText) Then
                                    isReturnTypeFound = True
                                End If
                                If isReturnTypeFound Then
                                    newKeyword.ReturnType = tokenText
                                End If
                                isReturnTypeFound = False
                            End If

                        ' A bracket marks the keyword as an array and ends any open parameter. The
                        ' depth is counted even while the name is hidden, so commas inside
                        ' brackets do not split keywords.
                        Case TokenID.OpenBracketToken
                            If isNameVisible Then
                                newKeyword.IsArray = True
                                isParameterFound = False
                            End If
                            openBrackets += 1

                        Case TokenID.CloseBracketToken
                            openBrackets -= 1
                            isParameterFound = False

                        ' Only a Dim declaration records HasParenthesis. The depth is counted for
                        ' every declaring word, even while an initialiser is hidden, so Local a =
                        ' f(1, 2), b still yields just a and b.
                        Case TokenID.OpenParenthesisToken
                            If newKeyword.Procedure.ToLower.Equals("dim") Then
                                newKeyword.HasParenthesis = True
                            End If
                            openParentheses += 1

                        Case TokenID.CloseParenthesisToken
                            openParentheses -= 1
                            isParameterFound = False

                        Case TokenID.PunctuationToken
                            If tokenText.Equals(".") Then
                                isReturnTypeFound = True
                            ElseIf tokenText.Equals(",") Then
                                If isParameterFound Then
                                    isParameterFound = False
                                ElseIf openBrackets = 0 AndAlso openParentheses = 0 Then
                                    isNewToken = True
                                    isParameterFound = False
                                End If
                            End If

                        ' Inside brackets a number becomes a nameless parameter that carries the
                        ' size as its Value, so Local grid[10] gives grid one parameter with Value
                        ' 10. After a Const equals sign the number completes the value instead.
                        Case TokenID.RealNumberToken, TokenID.IntegerNumberToken, TokenID.BooleanToken
                            If isNameVisible Then
                                If isValueFound Then
                                    newKeyword.Value &= tokenText
                                    isValueFound = False
                                ElseIf openBrackets > 0 Then
                                    currentParameter = New PlugIns.Collections.BlitzBasicKeywordToken
                                    currentParameter.TokenType = KeywordToken.TokenTypes.Parameter
                                    currentParameter.Value = tokenText
                                    currentParameter.StartLine = newKeyword.StartLine
                                    currentParameter.Parent = newKeyword
                                    currentParameter.IsOptional = False
                                    isParameterFound = True
                                End If
                            End If

                        ' For Const, the equals sign starts value capture and later operator text
                        ' is appended. So Const LIMIT = -5 stores - and then 5, giving a Value of
                        ' -5. For any other declaring word, the equals sign hides the rest of that
                        ' name's initialiser.
                        Case TokenID.OperatorToken
                            If isNameVisible Then
                                If isValueFound Then
                                    newKeyword.Value &= tokenText
                                ElseIf tokenText.Equals("=") Then
                                    If isNameVisible AndAlso isConstant Then
                                        isValueFound = True
                                    Else
                                        isNameVisible = False
                                    End If
                                End If
                            End If

                        Case TokenID.StringStartToken
                            isNameFound = True

                        Case TokenID.StringEndToken
                            isNameFound = False

                        Case TokenID.StringDefaultToken
                            ' Quoted text completes a Const value; the quote tokens themselves are
                            ' left out.
                            If isNameVisible Then
                                If isValueFound Then
                                    newKeyword.Value &= tokenText
                                    isValueFound = False
                                End If
                            End If
                    End Select

                    ' Parameters are committed once closed. A parameter may carry just a Value, as
                    ' the size numbers inside brackets do.
                    If Not isParameterFound AndAlso currentParameter IsNot Nothing AndAlso (currentParameter.Name.Length > 0 Or currentParameter.Value.Length > 0) Then
                        newKeyword.Parameters.Add(currentParameter)
                    End If
                    tokenStream.Read()
                Loop

                ' Do not add keyword if it has a blank or no name
                If canAdd Then
                    'Add the variables in the keyword token collection for code completion
                    For Each item As PlugIns.Collections.BlitzBasicKeywordToken In localVariables
                        ' Only named keywords reach the shared collection, which drops keywords
                        ' started by a trailing comma or never given a name.
                        If Not item.Name.Length = 0 Then
                            syntaxKeywords.Add(item)
                        End If
                    Next
                End If

                ' Prevent the while loop from firing condition
                isFirstToken = False
            Loop

        End Sub
#End Region

#Region "Language Tokens"
        ''' <summary>
        ''' Reads a keyword definition document line by line, turning each line into one
        ''' language-owned Member keyword whose Procedure is Function. The last word outside
        ''' parentheses becomes its name and words inside parentheses become its parameters. A sigil
        ''' sets the return type of the keyword, or of the open parameter.
        ''' </summary>
        Public Shared Sub GetLanguageKeywords(ByVal document As Document, ByVal syntaxKeywords As KeywordTokenCollection)
            Dim newKeyword As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim currentParameter As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
            Dim tokenStream As TokenStream = document.GetTokenStream(0)
            Dim token As IToken = document.Tokens(tokenStream.Position)

            ' There is no search for a reserved word here; every line of the document, including
            ' an empty one, yields a keyword.
            Do Until tokenStream.IsDocumentEnd
                Dim canAdd As Boolean = True
                Dim isNewToken As Boolean = True
                Dim openParentheses As Integer = 0
                Dim previousToken As String = ""
                Dim isReturnTypeFound As Boolean = False
                Dim isNameFound As Boolean = False
                Dim isValueFound As Boolean = False
                Dim isProcedureFound As Boolean = False
                Dim isOptionalFound As Boolean = False
                Dim tokenCount As Integer = 0

                Do
                    If isNewToken Then
                        tokenCount += 1
                        newKeyword = New PlugIns.Collections.BlitzBasicKeywordToken
                        newKeyword.TokenType = KeywordToken.TokenTypes.Member
                        newKeyword.OwnerType = KeywordToken.OwnerTypes.Language
                        newKeyword.Procedure = "Function"
                        isNewToken = False
                        currentParameter = Nothing
                    End If

                    Dim currentToken As IToken = document.Tokens(tokenStream.Position)
                    Dim tokenText As String = document.GetTokenText(currentToken)
                    ' At the document end only the inner loop is left, so the keyword built so far
                    ' is still added before the outer loop stops.
                    If tokenStream.IsDocumentEnd Then Exit Do

                    Select Case currentToken.ID
                        Case TokenID.LineTerminatorToken
                            ' Each line holds one keyword
                            Exit Do

                        ' Any kind of word is accepted as a name or a parameter. A line such as
                        ' Rect(x, y, [solid]) gives the name Rect with parameters x, y and solid.
                        ' A later word outside parentheses replaces the name.
                        Case TokenID.ReservedWordToken, TokenID.VariableWordToken, TokenID.FunctionReservedWordToken, TokenID.TypeReservedWordToken, TokenID.ReservedWordOperatorToken, TokenID.BooleanToken, TokenID.IdentifierToken
                            If openParentheses = 0 Then
                                newKeyword.Name = tokenText
                            Else
                                currentParameter = New PlugIns.Collections.BlitzBasicKeywordToken
                                currentParameter.TokenType = KeywordToken.TokenTypes.Parameter
                                currentParameter.Name = tokenText
                                currentParameter.Parent = newKeyword
                                ' A parameter is optional when an opening bracket appeared after
                                ' the previous comma; the flag is used up by this one parameter.
                                currentParameter.IsOptional = isOptionalFound
                                isProcedureFound = True
                                isOptionalFound = False
                            End If

                        Case TokenID.WhitespaceToken

                        Case TokenID.NativeTypeToken
                            If "%#$".Contains(tokenText) Then
                                isReturnTypeFound = True
                            End If
                            If isReturnTypeFound Then
                                If isProcedureFound Then
                                    currentParameter.ReturnType = tokenText
                                Else
                                    newKeyword.ReturnType = tokenText
                                End If
                            End If
                            isReturnTypeFound = False

                        Case TokenID.OpenParenthesisToken
                            openParentheses += 1
                            newKeyword.HasParenthesis = True
                            isProcedureFound = False

                        Case TokenID.CloseParenthesisToken
                            openParentheses -= 1
                            isProcedureFound = False

                        ' Brackets outside the parentheses are ignored, and closing brackets are
                        ' not tracked. Optionality is decided per parameter from the bracket
                        ' before it.
                        Case TokenID.OpenBracketToken
                            If openParentheses > 0 Then
                                isOptionalFound = True
                            End If

                        Case TokenID.PunctuationToken
                            ' A comma commits the open parameter through the check below and
                            ' forgets any pending bracket. So in f(a[, b]) neither parameter is
                            ' optional.
                            If tokenText.Equals(",") Then
                                isProcedureFound = False
                                isOptionalFound = False
                            End If

                    End Select

                    ' The open parameter is committed only after a comma or parenthesis has
                    ' cleared isProcedureFound, and only if it has a name.
                    If Not isProcedureFound Then
                        If currentParameter IsNot Nothing Then
                            If currentParameter.Name.Length > 0 Then
                                newKeyword.Parameters.Add(currentParameter)
                            End If
                        End If
                    End If
                    tokenStream.Read()
                Loop

                ' Add keyword if all the conditions are met
                If canAdd Then
                    ' canAdd is never cleared in this method, so every line is added even without
                    ' a name.
                    syntaxKeywords.Add(newKeyword)
                End If

                ' This Read steps past the line terminator that ended the inner loop, so the next
                ' pass starts on the following line.
                tokenStream.Read()
            Loop

        End Sub
#End Region

#Region "Comment Tokens"
        ''' <summary>
        ''' Turns each task word found in a comment into a task item. The item records the line plus
        ''' one, the column and the file name. It takes its priority from the task list entry named
        ''' by the word. Its description is the word followed by the remaining comment text on that
        ''' line.
        ''' </summary>
        Public Shared Sub GetCommentTasks(ByVal document As Document, ByVal commentTasks As TaskCategoryItemCollection)
            Dim newTask As TaskCategoryItem = Nothing
            Dim tokenStream As TokenStream = document.GetTokenStream(0)
            ' As in the procedure scan, a task word at position 0 is handled on the first pass
            ' without calling Find.
            Dim isFirstToken As Boolean = (tokenStream.Position = 0 AndAlso document.Tokens(0).ID = TokenID.UserCommentWordToken)

            Do Until (Not isFirstToken AndAlso Not tokenStream.Find(TokenID.GetTokenKey(TokenID.UserCommentWordToken), True))
                Dim canAdd As Boolean = True
                Dim isNewToken As Boolean = True
                Dim token As IToken = document.Tokens(tokenStream.Position)

                Do
                    If isNewToken Then
                        newTask = New TaskCategoryItem
                        ' Line is stored one higher than the position's line; Column is the
                        ' character offset unchanged.
                        newTask.Line = document.OffsetToPosition(token.StartOffset).Line + 1
                        newTask.Column = document.OffsetToPosition(token.StartOffset).Character
                        newTask.File = document.Filename
                        isNewToken = False
                    End If

                    Dim currentToken As IToken = document.Tokens(tokenStream.Position)
                    Dim tokenText As String = document.GetTokenText(currentToken)

                    Select Case currentToken.ID
                        Case TokenID.LineTerminatorToken, TokenID.CommentEndToken
                            ' The task ends with its comment
                            Exit Do

                        ' The priority is looked up in the task list by the word's own text. A
                        ' second task word in the same comment replaces the priority and restarts
                        ' the description.
                        Case TokenID.UserCommentWordToken
                            ' Take the priority of the task keyword
                            newTask.Priority = Framework.Tasks.TaskList(tokenText).Priority
                            newTask.Description = tokenText

                        Case TokenID.CommentDefaultToken
                            ' Concatenate comment tokens
                            newTask.Description &= tokenText
                    End Select

                    ' The end check comes after the token is handled, so a comment that reaches
                    ' the document end is described, but the method returns before adding its
                    ' task.
                    If tokenStream.IsDocumentEnd Then Exit Sub
                    tokenStream.Read()
                Loop

                ' Add keyword if all the conditions are met
                If canAdd Then
                    commentTasks.Add(newTask)
                End If

                ' After adding, one Read steps off the terminator so that Find continues from the
                ' next token.
                If tokenStream.IsDocumentEnd Then Exit Do

                ' Find the next comment that follows
                tokenStream.Read()

                ' Prevent the while loop from firing condition
                isFirstToken = False
            Loop

        End Sub
#End Region

#Region "Set parent token"
        Private Shared Sub SetParentToken(ByVal syntaxKeywords As KeywordTokenCollection, ByVal currentKeyword As PlugIns.Collections.BlitzBasicKeywordToken, ByVal parentTokenType As KeywordToken.TokenTypes)
            Dim parentToken As KeywordToken
            If syntaxKeywords IsNot Nothing Then
                For Each parentToken In syntaxKeywords
                    If parentToken.TokenType = parentTokenType AndAlso parentToken IsNot currentKeyword Then
                        If currentKeyword.EndLine = -1 Then
                            If currentKeyword.StartLine >= parentToken.StartLine AndAlso currentKeyword.StartLine <= parentToken.EndLine Then
                                ' The cast requires the parent to be a BlitzBasicKeywordToken.
                                currentKeyword.Parent = CType(parentToken, PlugIns.Collections.BlitzBasicKeywordToken)
                                Exit For
                            End If
                        Else
                            If currentKeyword.StartLine >= parentToken.StartLine AndAlso currentKeyword.EndLine <= parentToken.EndLine Then
                                currentKeyword.Parent = CType(parentToken, PlugIns.Collections.BlitzBasicKeywordToken)
                                Exit For
                            End If
                        End If
                    End If
                Next
            End If
        End Sub
#End Region

#Region "Find Keyword Token"
        ''' <summary>
        ''' Resolves an editor token to keyword data. Language words are matched by name against the
        ''' language's keyword list, and compound end words are matched after removing spaces.
        ''' Identifiers are matched against the given user keywords, filtered by the surrounding
        ''' tokens and the candidate's parent range. Names compare case-insensitively under the
        ''' current culture. Returns Nothing when no candidate passes.
        ''' </summary>
        Public Shared Function FindKeywordToken(ByVal syntaxEditor As SyntaxEditor, ByVal currentToken As IToken, ByVal keywords As KeywordTokenCollection) As Object
            Dim tokenText As String = syntaxEditor.Document.GetTextStream(currentToken.StartOffset).TokenText
            ' lineIndex is the document line of the token. Further down it is compared with parent
            ' line ranges to keep locals and parameters inside their own procedure.
            Dim lineIndex As Integer = syntaxEditor.Document.GetTextStream(currentToken.StartOffset).DocumentLineIndex

            ' Member lookups behind a backslash search the keywords of the file in the active
            ' tabbed editor and its project, not the collection passed in.
            Dim currentFile As ProjectStudio.Collections.File = TabbedDocuments.ActiveEditor.File

            Select Case currentToken.ID
                ' The key Blitz3d/Basic selects the registered language whose definition keywords
                ' are searched; the first name match wins.
                Case TokenID.ReservedWordToken, TokenID.NativeTypeToken, TokenID.VariableWordToken, TokenID.FunctionReservedWordToken, TokenID.TypeReservedWordToken, TokenID.ReservedWordOperatorToken, TokenID.BooleanToken
                    ' Find the matching keyword of the language
                    Dim languageKeywords As KeywordTokenCollection = Internal.Languages("Blitz3d/Basic").SyntaxLanguage.LanguageKeywords
                    If languageKeywords IsNot Nothing Then
                        For Each keyword As KeywordToken In languageKeywords
                            If keyword.Name.Equals(tokenText, StringComparison.CurrentCultureIgnoreCase) Then
                                Return keyword
                            End If
                        Next
                    End If

                Case TokenID.EndFunctionReservedWordToken, TokenID.EndTypeReservedWordToken
                    ' Remove spaces
                    tokenText = tokenText.Replace(" ", "")
                    ' Compound end words are matched with spaces removed, so End Function is
                    ' looked up as EndFunction in the same keyword list.
                    Dim compoundKeywords As KeywordTokenCollection = Internal.Languages("Blitz3d/Basic").SyntaxLanguage.LanguageKeywords
                    If compoundKeywords IsNot Nothing Then
                        For Each keyword As KeywordToken In compoundKeywords
                            If keyword.Name.Equals(tokenText, StringComparison.CurrentCultureIgnoreCase) Then
                                Return keyword
                            End If
                        Next
                    End If

                Case TokenID.IdentifierToken
                    ' Every item in keywords must be a BlitzBasicKeywordToken, since the For Each
                    ' cast fails otherwise. Candidates with the same name are tried in order until
                    ' one passes the filters.
                    For Each keyword As PlugIns.Collections.BlitzBasicKeywordToken In keywords
                        If keyword.Name.Equals(tokenText, StringComparison.CurrentCultureIgnoreCase) Then
                            ' isProcedureReturnTypeFound records that the token was reached as a
                            ' member behind a backslash, which relaxes the scope check further
                            ' down.
                            Dim isFound As Boolean = True
                            Dim isProcedureReturnTypeFound As Boolean = False
                            If isFound Then
                                ' Check if the current token is a member of an object or structure 
                                Dim tokenStream As TokenStream = syntaxEditor.Document.GetTokenStream(currentToken)
                                Dim previousToken As IToken = GetPreviousToken(syntaxEditor, currentToken)
                                Dim previousTokenText As String = syntaxEditor.Document.GetTokenText(previousToken)
                                Dim nextToken As IToken = GetNextToken(syntaxEditor, currentToken)
                                Dim nextTokenText As String = syntaxEditor.Document.GetTokenText(nextToken)
                                ' Only Variable keywords qualify after a backslash. One typed with
                                ' a %, # or $ sigil is rejected when a further backslash follows
                                ' it.
                                If previousToken.ID = TokenID.OperatorToken AndAlso previousTokenText.Equals("\") Then
                                    ' The backslash represents the members of an object
                                    If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Variable) Then
                                        isFound = False
                                    ElseIf "%#$".Contains(keyword.ReturnType) AndAlso nextToken.ID = TokenID.OperatorToken AndAlso nextTokenText.Equals("\") Then
                                        ' A member of a basic data type cannot hold an object
                                        isFound = False
                                    Else
                                        ' For p\x, the name before the backslash is resolved first
                                        ' by a recursive call. Its ReturnType, say Point, is the
                                        ' structure name. The candidate is then swapped for the
                                        ' Variable named x whose Parent is the Point token, such
                                        ' as a Field name linked to its Type by
                                        ' GetVariableKeywords.
                                        Dim isParentFound As Boolean = False
                                        Dim parentProcedure As PlugIns.Collections.BlitzBasicKeywordToken = Nothing
                                        previousToken = GetPreviousToken(syntaxEditor, previousToken)
                                        previousTokenText = syntaxEditor.Document.GetTokenText(previousToken)
                                        isProcedureReturnTypeFound = True
                                        parentProcedure = FindKeywordToken(syntaxEditor, previousToken, currentFile.Tokens.Keywords)
                                        If parentProcedure IsNot Nothing Then
                                            For Each parent As PlugIns.Collections.BlitzBasicKeywordToken In currentFile.Tokens.Keywords
                                                If parent.TokenType = KeywordToken.TokenTypes.Variable And parent.Parent IsNot Nothing Then
                                                    ' The type name compares case-insensitively, but the
                                                    ' member name uses the default ordinal comparison,
                                                    ' so X and x do not match here.
                                                    If parent.Parent.Name.Equals(parentProcedure.ReturnType, StringComparison.CurrentCultureIgnoreCase) AndAlso parent.Name.Equals(keyword.Name) Then
                                                        keyword = parent
                                                        isParentFound = True

                                                        ' Return the structure variable when the parent of its type was found
                                                        Exit For
                                                    End If
                                                End If
                                            Next
                                        End If

                                        ' Go through other files in the project of the current file
                                        If Not isParentFound AndAlso Manager.Solution.IsOpen Then
                                            ' If the active file has no match and a solution is
                                            ' open, each file of the same project is tried for the
                                            ' object's declaration. When one declares it, the
                                            ' member is sought in the keywords of every project
                                            ' file that has a language. The first hit ends both
                                            ' loops.
                                            For Each tokenFile As ProjectStudio.Collections.File In Manager.Files
                                                If tokenFile.Project IsNot Nothing AndAlso tokenFile.Project.Equals(currentFile.Project) Then
                                                    parentProcedure = FindKeywordToken(syntaxEditor, previousToken, tokenFile.Tokens.Keywords)
                                                    If parentProcedure IsNot Nothing Then
                                                        For Each otherFile As ProjectStudio.Collections.File In Manager.Files
                                                            If otherFile.Project IsNot Nothing AndAlso otherFile.Project.Equals(currentFile.Project) Then
                                                                If otherFile.Language IsNot Nothing Then
                                                                    For Each parent As PlugIns.Collections.BlitzBasicKeywordToken In otherFile.Tokens.Keywords
                                                                        If parent.TokenType = KeywordToken.TokenTypes.Variable And parent.Parent IsNot Nothing Then
                                                                            If parent.Parent.Name.Equals(parentProcedure.ReturnType, StringComparison.CurrentCultureIgnoreCase) AndAlso parent.Name.Equals(keyword.Name) Then
                                                                                keyword = parent
                                                                                isParentFound = True

                                                                                ' Return the structure variable when the parent of its type was found
                                                                                Exit For
                                                                            End If
                                                                        End If
                                                                    Next

                                                                    If isParentFound Then
                                                                        Exit For
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    End If
                                                End If

                                                If isParentFound Then
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' Without a matching member the candidate is rejected,
                                        ' even though its name matched.
                                        isFound = isParentFound
                                    End If
                                ElseIf previousToken.ID = TokenID.PunctuationToken AndAlso previousTokenText.Equals(".") Then
                                    ' The dot is followed by the name of a structure
                                    If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Type) Then
                                        ' After a dot only a Type keyword qualifies, as in
                                        ' p.Point.
                                        isFound = False
                                    End If
                                ElseIf previousToken.ID = TokenID.FunctionReservedWordToken Then
                                    ' The procedure keyword is followed by the name of a procedure
                                    If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Member) Then
                                        ' After the procedure keyword only a Member keyword
                                        ' qualifies.
                                        isFound = False
                                    End If
                                ElseIf previousToken.ID = TokenID.ReservedWordToken Or previousToken.ID = TokenID.VariableWordToken Then
                                    ' After Each or New a Type is expected, and after Delete, If,
                                    ' Field, Return, Local or Global a Variable or Parameter. Any
                                    ' other preceding word applies no filter.
                                    Select Case previousTokenText.ToLower
                                        Case "each", "new"
                                            If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Type) Then
                                                isFound = False
                                            End If
                                        Case "delete", "if", "field", "return", "local", "global"
                                            If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Variable) AndAlso Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Parameter) Then
                                                isFound = False
                                            End If
                                    End Select
                                ElseIf nextToken.ID = TokenID.OperatorToken AndAlso nextTokenText.Equals("\") Then
                                    ' The backslash represents the members of an object
                                    If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Variable) AndAlso Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Parameter) Then
                                        ' A name followed by a backslash holds an object, so it
                                        ' must be a Variable or Parameter; the same holds before a
                                        ' dot below.
                                        isFound = False
                                    End If
                                ElseIf nextToken.ID = TokenID.PunctuationToken AndAlso nextTokenText.Equals(".") Then
                                    ' The dot follows a variable that takes the type of a structure
                                    If Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Variable) AndAlso Not keyword.TokenType.Equals(KeywordToken.TokenTypes.Parameter) Then
                                        isFound = False
                                    End If
                                End If
                            End If

                            If isFound Then
                                ' Check that the variable is used within its parent
                                If keyword.TokenType = KeywordToken.TokenTypes.Variable AndAlso keyword.Parent IsNot Nothing Then
                                    ' A Variable with a parent is out of scope on lines outside
                                    ' the parent's range. The exception is a Variable reached
                                    ' behind a backslash whose parent is a Type, which is how
                                    ' structure fields are used anywhere.
                                    If lineIndex < keyword.Parent.StartLine Or lineIndex > keyword.Parent.EndLine Then
                                        ' Outside of its parent the variable is only usable as a member of an object
                                        If Not isProcedureReturnTypeFound Then
                                            isFound = False
                                        Else
                                            ' The member must belong to a structure
                                            If Not keyword.Parent.TokenType.Equals(KeywordToken.TokenTypes.Type) Then
                                                isFound = False
                                            End If
                                        End If
                                    End If
                                ElseIf keyword.TokenType = KeywordToken.TokenTypes.Parameter AndAlso keyword.Parent IsNot Nothing Then
                                    ' Parameters have no member exception; the line must lie
                                    ' within the owning procedure.
                                    If lineIndex < keyword.Parent.StartLine Or lineIndex > keyword.Parent.EndLine Then
                                        ' The local variable is not usable outside of its parent
                                        isFound = False
                                    End If
                                End If
                            End If

                            If isFound Then
                                ' The first candidate passing every filter is returned.
                                Return keyword
                            End If
                        End If
                    Next
            End Select

            ' Nothing is returned for other token kinds and when no candidate passes.
            Return Nothing
        End Function

        ''' <summary>
        ''' Steps backwards from the token over whitespace and returns the first other token.
        ''' Whitespace at position 0 is returned as is, and the token itself comes back when no
        ''' stream can be opened for it.
        ''' </summary>
        Private Shared Function GetPreviousToken(ByVal syntaxEditor As SyntaxEditor, ByVal currentToken As IToken) As IToken
            Dim tokenStream As TokenStream = syntaxEditor.Document.GetTokenStream(currentToken)
            If tokenStream IsNot Nothing Then
                Do
                    ' Skip whitespaces
                    tokenStream.ReadReverse()
                    Dim previousToken As IToken = syntaxEditor.Document.Tokens(tokenStream.Position)
                    Dim previousTokenText As String = syntaxEditor.Document.GetTokenText(previousToken)
                    Select Case previousToken.ID
                        Case TokenID.WhitespaceToken
                            If tokenStream.Position = 0 Then
                                Return previousToken
                            End If

                        Case Else
                            Return previousToken
                    End Select
                Loop
            End If
            Return currentToken
        End Function

        ''' <summary>
        ''' Steps forward over whitespace and returns the first other token, or the token itself
        ''' when no stream can be opened for it.
        ''' </summary>
        Private Shared Function GetNextToken(ByVal syntaxEditor As SyntaxEditor, ByVal currentToken As IToken) As IToken
            Dim tokenStream As TokenStream = syntaxEditor.Document.GetTokenStream(currentToken)
            If tokenStream IsNot Nothing Then
                Do
                    ' Skip whitespaces
                    tokenStream.Read()
                    Dim nextToken As IToken = syntaxEditor.Document.Tokens(tokenStream.Position)
                    Dim nextTokenText As String = syntaxEditor.Document.GetTokenText(nextToken)
                    Select Case nextToken.ID
                        Case TokenID.WhitespaceToken

                        Case Else
                            Return nextToken
                    End Select
                Loop
            End If
            Return currentToken
        End Function
#End Region

    End Class
End Namespace
