Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ActiproSoftware.SyntaxEditor
Imports PlugIns.Collections

Namespace Languages.BlitzBasic

Public Class BlitzBasicDynamicSyntaxLanguage
    Inherits ProjectStudioDynamicOutliningSyntaxLanguage

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal key As String, ByVal secure As Boolean)
        MyBase.New(key, secure)
    End Sub

#End Region

#Region "Methods"

#Region "Overrides"

    ''' <summary>
    ''' Tokens other than these six IDs leave outliningKey and tokenAction as the caller passed
    ''' them.
    ''' </summary>
    Public Overrides Sub GetTokenOutliningAction(ByVal tokenStream As ActiproSoftware.SyntaxEditor.TokenStream, ByRef outliningKey As String, ByRef tokenAction As ActiproSoftware.SyntaxEditor.OutliningNodeAction)
        ' Get the token
        Dim token As IToken
        Dim tokenID As Integer
        token = tokenStream.Peek()
        tokenID = token.ID

        ' Check for Function
        If tokenID = BlitzBasic.TokenID.FunctionReservedWordToken Then
            outliningKey = "FunctionBlock"
            tokenAction = OutliningNodeAction.Start
            Return

        ElseIf tokenID = BlitzBasic.TokenID.EndFunctionReservedWordToken Then
            outliningKey = "FunctionBlock"
            tokenAction = OutliningNodeAction.[End]
            Return
        End If

        ' Check for Type
        If tokenID = BlitzBasic.TokenID.TypeReservedWordToken Then
            outliningKey = "TypeBlock"
            tokenAction = OutliningNodeAction.Start
            Return

        ElseIf tokenID = BlitzBasic.TokenID.EndTypeReservedWordToken Then
            outliningKey = "TypeBlock"
            tokenAction = OutliningNodeAction.[End]
            Return
        End If

        ' Check for Region Preprocessor
        If tokenID = BlitzBasic.TokenID.RegionPreProcessorDirectiveStartToken Then
            outliningKey = "RegionPreProcessorDirective"
            tokenAction = OutliningNodeAction.Start
            Return

        ElseIf tokenID = BlitzBasic.TokenID.EndRegionPreProcessorDirectiveStartToken Then
            outliningKey = "RegionPreProcessorDirective"
            tokenAction = OutliningNodeAction.[End]
            Return
        End If
    End Sub

    Public Overrides Sub ResetLineCommentDelimiter()
        MyBase.LineCommentDelimiter = ";"
    End Sub

    ''' <summary>
    ''' Must compare against the same ";" that ResetLineCommentDelimiter restores, or the default
    ''' would be saved as a change.
    ''' </summary>
    Public Overrides Function ShouldSerializeLineCommentDelimiter() As Boolean
        Return (MyBase.LineCommentDelimiter <> ";")
    End Function

    ''' <summary>
    ''' Regions are collapsed only after programmatic text replacement, not while the user types.
    ''' The key must match the one set for the region tokens in GetTokenOutliningAction.
    ''' </summary>
    Protected Overrides Sub OnDocumentAutomaticOutliningComplete(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByVal e As ActiproSoftware.SyntaxEditor.DocumentModificationEventArgs)
        If e.IsProgrammaticTextReplacement Then
            document.Outlining.RootNode.CollapseDescendants("RegionPreProcessorDirective")
        End If
    End Sub

    ''' <summary>
    ''' Labels a collapsed node from the token at its start offset. Nodes starting with any other
    ''' token key get no CollapsedText here.
    ''' </summary>
    Public Overrides Sub SetOutliningNodeCollapsedText(ByVal node As OutliningNode)
        ' Figure out offset of first token in node and get its key
        Dim outliningOffset As Integer
        Dim outliningTokenKey As String
        Dim tokens As TokenCollection = node.Document.Tokens
        outliningOffset = tokens.IndexOf(node.StartOffset)
        outliningTokenKey = tokens(outliningOffset).Key

        ' Branch according to key
        Dim desc As String
        Dim regionDescription As String
        Select Case outliningTokenKey
            ' Handle function/type
            Case "FunctionReservedWordToken", "TypeReservedWordToken"
                desc = String.Empty

                ' Skips whitespace, line terminators and opening parenthesis groups; the first
                ' other token is taken as the name. Because line ends are skipped, a bare
                ' "Function" takes its name from the next line. When no such token exists before
                ' the document end, the label has an empty name.
                outliningOffset += 1
                Dim s As String
                While outliningOffset < tokens.Count
                    ' Next token
                    If Not tokens(outliningOffset).IsWhitespace Then
                        s = tokens(outliningOffset).Key
                        ' Look for the name of the function/type
                        Select Case s
                            Case "LineTerminatorToken"
                                ' In VB, Exit Select only leaves the Select, so the loop goes on
                                ' to the next token.
                                Exit Select
                            ' If this token is an opening parenthesis keep going
                            Case "OpenParenthesisPatternGroup"
                                Exit Select
                            Case Else
                                desc = tokens.Document.GetTokenText(tokens(outliningOffset))
                                Exit While
                        End Select
                    End If
                    ' Keep searching tokens
                    outliningOffset += 1
                End While

                Select Case outliningTokenKey
                    Case "FunctionReservedWordToken"
                        ' For example, "Function Foo(x)" collapses to " Function Foo ... ".
                        node.CollapsedText = String.Format(" Function {0} ... ", desc.Trim)

                    Case "TypeReservedWordToken"
                        node.CollapsedText = String.Format(" Type {0} ... ", desc.Trim)
                End Select

            ' Handle any region token
            Case "RegionPreProcessorDirectiveStartToken"

                regionDescription = String.Empty
                outliningOffset += 1

                ' Collects the raw text of every token after the start token up to the directive
                ' end, or to the document end if that token never appears.
                While outliningOffset < tokens.Count
                    ' Check if we have processed every token after
                    ' the opening #region statement
                    If tokens(outliningOffset).Key = "PreProcessorDirectiveEndToken" Then

                        Exit While
                    End If

                    regionDescription &= tokens.Document.GetTokenText(tokens(outliningOffset))

                    outliningOffset += 1
                End While

                regionDescription = regionDescription.Trim()

                ' Strips at most one quote from each end, so #Region "Setup" collapses to " Setup
                ' ". An empty description becomes " ... ".
                If regionDescription.StartsWith("""") Then
                    regionDescription = regionDescription.Substring(1)
                End If

                If regionDescription.EndsWith("""") Then
                    regionDescription = regionDescription.Substring(0, regionDescription.Length - 1)
                End If

                If regionDescription.Length = 0 Then
                    regionDescription = "..."
                End If

                node.CollapsedText = String.Format(" {0} ", regionDescription.Trim)
        End Select
    End Sub

    ''' <summary>
    ''' Clamped at 0 so that starts near the document top stay valid. For example, a start of 1000
    ''' becomes 745, and a start of 100 becomes 0.
    ''' </summary>
    Public Overrides Function PerformAutomaticOutlining(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByVal parseTextRange As ActiproSoftware.SyntaxEditor.TextRange) As ActiproSoftware.SyntaxEditor.TextRange
        ' Call base to perform the parsing
        Dim newParseTextRange As TextRange
        ' The start offset for the automatic outlining operation must be greater than or equal to
        ' 255 characters prior to the start token in order to avoid losing track of region block comments
        newParseTextRange = New TextRange(Math.Max(0, parseTextRange.StartOffset - 255), parseTextRange.EndOffset)
        Return MyBase.PerformAutomaticOutlining(document, newParseTextRange)
    End Function

    ''' <summary>
    ''' Tab cancels the key only when a snippet expanded, so Tab otherwise indents as normal. Enter
    ''' completes a visible list before any closing keyword is added, and is cancelled when a
    ''' closing is inserted.
    ''' </summary>
    Protected Overrides Sub OnSyntaxEditorKeyTyping(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal e As ActiproSoftware.SyntaxEditor.KeyTypingEventArgs)
        If e.KeyData = System.Windows.Forms.Keys.Tab Then
            ' Try to expand code snippet (cancel event if code snippet expanded)
            e.Cancel = syntaxEditor.IntelliPrompt.CodeSnippets.CheckForCodeSnippetShortcut(Me.CodeSnippetsFolders)
        ElseIf e.KeyData = System.Windows.Forms.Keys.Back Then
            ' Show member list
            If Not syntaxEditor.IntelliPrompt.MemberList.Visible Then
                Dim displayMemberList As Boolean = False
                Dim behindStream As TextStream
                behindStream = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset)
                ' Perform basic tests that determine whether or not to display member list
                If behindStream.Offset > 0 AndAlso behindStream.PeekTokenReverse() IsNot Nothing Then
                    Select Case behindStream.PeekTokenReverse.ID
                        Case TokenID.VariableWordToken, TokenID.BooleanToken
                            displayMemberList = True

                        Case TokenID.ReservedWordToken, TokenID.IdentifierToken
                            ' Ensure to go to current token start
                            If Not behindStream.IsAtTokenStart Then
                                behindStream.GoToCurrentTokenStart()
                            End If

                            ' Get previous token if not at document start
                            If Not behindStream.PeekTokenReverse.StartOffset <= 0 Then
                                behindStream.GoToPreviousToken()
                            End If

                            Select Case behindStream.PeekTokenReverse.ID
                                Case TokenID.WhitespaceToken
                                    ' Move to prior brace and read it
                                    behindStream.ReadTokenReverse()

                                    ' If next token is a function or type closing tag, don't show list
                                    Select Case behindStream.PeekTokenReverse().ID
                                        ' FunctionReservedWordToken, TypeReservedWordToken and PunctuationToken here
                                        ' leave the member list hidden.
                                        Case TokenID.FunctionReservedWordToken, TokenID.TypeReservedWordToken, TokenID.PunctuationToken

                                        Case TokenID.OperatorToken
                                            ' Display member list
                                            displayMemberList = True
                                        Case Else
                                            displayMemberList = True
                                    End Select

                                Case TokenID.OpenParenthesisToken
                                    ' Move to beginning of line and skip the leading tokens
                                    behindStream.GoToCurrentDocumentLineStart()

                                    ' WhitespaceToken tokens at the line start are skipped before the
                                    ' first real token is tested.
                                    While behindStream.Token.ID = TokenID.WhitespaceToken
                                        behindStream.ReadToken()
                                    End While

                                    ' Check the next token to decide whether to show the list
                                    Select Case behindStream.PeekToken().ID
                                        ' FunctionReservedWordToken and TypeReservedWordToken as the first
                                        ' token of the line keep the list hidden.
                                        Case TokenID.FunctionReservedWordToken, TokenID.TypeReservedWordToken
                                        Case Else
                                            displayMemberList = True
                                    End Select

                                Case TokenID.PunctuationToken
                                    ' If next token is a : delimiter of a member/type, show list
                                    displayMemberList = True

                                Case Else
                                    ' Default to showing member list
                                    displayMemberList = True

                            End Select
                    End Select
                End If

                If displayMemberList Then
                    ShowIntelliPromptMemberList(syntaxEditor, False)
                End If
            End If
        ElseIf e.KeyData = System.Windows.Forms.Keys.Enter Then
            ' Complete IntelliPrompt member word
            If syntaxEditor.IntelliPrompt.MemberList.Visible Then
                syntaxEditor.IntelliPrompt.MemberList.Complete()
            End If

            If Settings.AutoInsertEndConstructs Then
                e.Cancel = AddClosingKeyword(syntaxEditor)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Nothing is shown while the caret is at offset 0 or 1. A "(" or "[" shows parameter info at
    ''' the caret directly; ")" and "," rescan backwards for the call.
    ''' </summary>
    Protected Overrides Sub OnSyntaxEditorKeyTyped(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal e As ActiproSoftware.SyntaxEditor.KeyTypedEventArgs)
        If syntaxEditor.Caret.Offset > 1 Then
            Select Case e.KeyChar
                Case "("c, "["c
                    ' Immediately show parameter info
                    ShowIntelliPromptParameterInfoCore(syntaxEditor, syntaxEditor.Caret.Offset)
                Case ")"c
                    ShowIntelliPromptParameterInfo(syntaxEditor)
                Case ","c
                    ' Update parameter info
                    If (Not syntaxEditor.IntelliPrompt.ParameterInfo.Visible) Then
                        ' Only update the parameter info when in the default state
                        If syntaxEditor.SelectedView.GetCurrentToken.LexicalState Is MyBase.LexicalStates.Item("DefaultState") Then
                            ShowIntelliPromptParameterInfo(syntaxEditor)
                        End If
                    End If
            End Select
        End If
    End Sub

    Protected Overrides Sub OnSyntaxEditorViewMouseHover(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal e As ActiproSoftware.SyntaxEditor.EditorViewMouseEventArgs)
        If e.HitTestResult.Token IsNot Nothing Then
            ' A tooltip already supplied by someone else is left alone.
            If e.ToolTipText IsNot Nothing Then Return

            ' The token start is used, so hovering anywhere on a word gives the same tip.
            Dim offset As Integer = e.HitTestResult.Token.StartOffset
            e.ToolTipText = Me.GetQuickInfoForToken(syntaxEditor, offset)
        End If
    End Sub

    ''' <summary>
    ''' Returns True only when a closing was inserted, so the caller can cancel the Enter key.
    ''' Outline closings need an open outlining node at the first token of the caret line; plain
    ''' keywords are matched without regard to case.
    ''' </summary>
    Private Function AddClosingKeyword(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor) As Boolean
        Dim node As OutliningNode
        Dim stream As TextStream = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset)

        ' Go to the first token of the current line
        If Not stream.IsAtDocumentLineStart Then
            stream.GoToCurrentDocumentLineStart()
        End If

        ' A line that begins with whitespace is judged by its first non-whitespace token.
        If stream.IsCharacterWhitespace Then
            stream.GoToNextNonWhitespaceToken()
        End If

        node = syntaxEditor.Document.Outlining.RootNode.FindNodeRecursive(stream.Token.StartOffset)

        Select Case stream.Token.ID
            Case TokenID.FunctionReservedWordToken
                If node IsNot Nothing AndAlso node.IsOpen Then
                    Return AddOutlineClosingToken(syntaxEditor, TokenID.EndFunctionReservedWordToken)
                End If

            Case TokenID.TypeReservedWordToken
                If node IsNot Nothing AndAlso node.IsOpen Then
                    Return AddOutlineClosingToken(syntaxEditor, TokenID.EndTypeReservedWordToken)
                End If

            Case TokenID.RegionPreProcessorDirectiveStartToken
                If node IsNot Nothing AndAlso node.IsOpen Then
                    Return AddOutlineClosingToken(syntaxEditor, TokenID.EndRegionPreProcessorDirectiveStartToken)
                End If

            Case TokenID.ReservedWordToken, TokenID.VariableWordToken, TokenID.IdentifierToken
                Select Case stream.TokenText.ToLowerInvariant()
                    Case "if"
                        Return Me.AddKeywordClosingToken(syntaxEditor, stream, "If", "End If", New String() {"ElseIf", "EndIf"})
                    Case "select"
                        Return Me.AddKeywordClosingToken(syntaxEditor, stream, "Select", "End Select", New String() {"Case"})
                    Case "while"
                        Return AddKeywordClosingToken(syntaxEditor, stream, "While", "Wend", Nothing)
                    Case "for"
                        Return AddKeywordClosingToken(syntaxEditor, stream, "For", "Next", Nothing)
                End Select
        End Select

        Return False
    End Function

    ''' <summary>
    ''' Builds the closing line for an outlining block. Region closings begin with ";", the line
    ''' comment delimiter set in ResetLineCommentDelimiter.
    ''' </summary>
    Private Function AddOutlineClosingToken(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal endTokenID As Integer) As Boolean
        Dim closingText As String = Nothing
        Dim tabLevel As Integer = syntaxEditor.SelectedView.CurrentDocumentLine.TabStopLevel
        Dim indent As String
        Dim lineIndent As String

        Select Case endTokenID
            Case TokenID.EndTypeReservedWordToken
                closingText = "End Type"
            Case TokenID.EndFunctionReservedWordToken
                closingText = "End Function"
            Case TokenID.EndRegionPreProcessorDirectiveStartToken
                closingText = ";#End Region"
        End Select

        If closingText IsNot Nothing Then
            lineIndent = ""
            indent = ""

            ' With spaces, one level is TabSize spaces and the line indent is tabLevel times that.
            ' For example, TabSize 4 and level 2 give 4 and 8 spaces. With tabs they are one tab
            ' and tabLevel tabs.
            If syntaxEditor.Document.AutoConvertTabsToSpaces Then
                indent = indent.PadLeft(syntaxEditor.Document.TabSize)
                lineIndent = lineIndent.PadLeft(tabLevel * syntaxEditor.Document.TabSize)
            Else
                indent = indent.PadLeft(1).Replace(" ", vbTab)
                lineIndent = lineIndent.PadLeft(tabLevel).Replace(" ", vbTab)
            End If

            ' The closing line goes in first and the indented body line second. The caret then
            ' moves down one line to the end of the body indent.
            syntaxEditor.SelectedView.InsertSurroundingText(CType(9, DocumentModificationType), Nothing, vbCr & lineIndent & closingText)
            syntaxEditor.SelectedView.InsertSurroundingText(CType(9, DocumentModificationType), Nothing, vbCr & lineIndent & indent)
            syntaxEditor.SelectedView.GoToLine(syntaxEditor.SelectedView.CurrentDocumentLine.Index + 1)
            syntaxEditor.SelectedView.Selection.MoveToLineEnd()
        End If

        Return True
    End Function

    ''' <summary>
    ''' Scans forward from the opening keyword for a closing. It adds one at document end, at any
    ''' FunctionReservedWordToken, EndFunctionReservedWordToken, TypeReservedWordToken or
    ''' EndTypeReservedWordToken, or at another startToken (the same keyword opening a new
    ''' block). It adds nothing when the scan reaches "End" plus the matching word, the endToken
    ''' itself, or one of exitTokens. For example, after "While x", reaching "Wend" adds nothing,
    ''' while reaching "Function" first adds "Wend".
    ''' </summary>
    Private Function AddKeywordClosingToken(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal stream As TextStream, ByVal startToken As String, ByVal endToken As String, ByVal exitTokens() As String) As Boolean
        Dim addClosing As Boolean
        Dim caretStream As TextStream
        Dim tabLevel As Integer = syntaxEditor.SelectedView.CurrentDocumentLine.TabStopLevel

        addClosing = False
        caretStream = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset)
        ' Step past the opening keyword, otherwise the startToken test below would match it at
        ' once and always add a closing.
        stream.ReadToken()

        Dim nextStream As TextStream
        Dim indent As String
        Dim lineIndent As String

        ' Look for the matching closing keyword
        Do
            If stream.IsAtDocumentEnd Then
                addClosing = True
                Exit Do
            End If

            Select Case stream.Token.ID
                Case TokenID.FunctionReservedWordToken, TokenID.EndFunctionReservedWordToken, TokenID.TypeReservedWordToken, TokenID.EndTypeReservedWordToken
                    addClosing = True
                    Exit Do

                Case TokenID.ReservedWordToken, TokenID.VariableWordToken, TokenID.IdentifierToken
                    If stream.TokenText.Equals("End", StringComparison.CurrentCultureIgnoreCase) Then
                        ' A clone is used so that looking at the word after "End" does not advance
                        ' the main scan.
                        nextStream = stream.Clone()
                        nextStream.GoToNextNonWhitespaceOrCommentToken()
                        ' A word that does not complete endToken leaves "End" to the other tests,
                        ' so "End Select" does not stop a search for "End If".
                        If endToken.Equals("End " & nextStream.TokenText, StringComparison.CurrentCultureIgnoreCase) Then
                            Exit Do
                        End If
                    End If

                    If stream.TokenText.Equals(endToken, StringComparison.CurrentCultureIgnoreCase) Then
                        addClosing = False
                        Exit Do
                    End If

                    If stream.TokenText.Equals(startToken, StringComparison.CurrentCultureIgnoreCase) Then
                        addClosing = True
                        Exit Do
                    End If

                    If exitTokens IsNot Nothing Then
                        For Each exitToken As String In exitTokens
                            If stream.TokenText.Equals(exitToken, StringComparison.CurrentCultureIgnoreCase) Then
                                addClosing = False
                                Exit Do
                            End If
                        Next
                    End If
            End Select

            stream.ReadToken()
        Loop

        If addClosing Then
            lineIndent = ""
            indent = ""

            If syntaxEditor.Document.AutoConvertTabsToSpaces Then
                indent = indent.PadLeft(syntaxEditor.Document.TabSize)
                lineIndent = lineIndent.PadLeft(tabLevel * syntaxEditor.Document.TabSize)
            Else
                indent = indent.PadLeft(1).Replace(" ", vbTab)
                lineIndent = lineIndent.PadLeft(tabLevel).Replace(" ", vbTab)
            End If

            ' Split the line when the caret is neither at its start nor its end, or when this is
            ' the last line. Otherwise move to the next existing line. With And/Or precedence, the
            ' last-line test applies on its own.
            If Not caretStream.IsAtDocumentLineStart And Not caretStream.IsAtDocumentLineEnd Or syntaxEditor.SelectedView.CurrentDocumentLine.Index + 1 = syntaxEditor.Document.Lines.Count Then
                syntaxEditor.SelectedView.InsertLineBreak()
            ElseIf syntaxEditor.SelectedView.CurrentDocumentLine.Index + 1 < syntaxEditor.Document.Lines.Count Then
                syntaxEditor.SelectedView.GoToLine(syntaxEditor.SelectedView.CurrentDocumentLine.Index + 1)
            End If

            ' The closing keyword is inserted with a line break on each side, then the indented
            ' body text, so the caret can be put at the end of the body line.
            syntaxEditor.SelectedView.InsertSurroundingText(CType(9, DocumentModificationType), Nothing, vbCr & lineIndent & endToken & vbCr)
            syntaxEditor.SelectedView.InsertSurroundingText(CType(9, DocumentModificationType), Nothing, lineIndent & indent)
            syntaxEditor.SelectedView.Selection.MoveToLineEnd()
        End If

        Return addClosing
    End Function

    ''' <summary>
    ''' Rebuilds the keyword list from scratch. Types come from the TypeReservedWordToken/
    ''' EndTypeReservedWordToken pair, methods from the FunctionReservedWordToken/
    ''' EndFunctionReservedWordToken pair and variables from VariableWordToken, and the result
    ''' replaces tokens.Keywords whole. Comment tasks are then refreshed.
    ''' </summary>
    Public Overrides Sub PerformUserTokenParsing(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByRef tokens As ProjectStudio.Collections.TokensCollection)
        Dim keywordTokens As New KeywordTokenCollection

        TokenParser.GetProcedureKeywords(document, keywordTokens, TokenID.TypeReservedWordToken, TokenID.EndTypeReservedWordToken, KeywordToken.TokenTypes.Type)
        TokenParser.GetProcedureKeywords(document, keywordTokens, TokenID.FunctionReservedWordToken, TokenID.EndFunctionReservedWordToken, KeywordToken.TokenTypes.Member)
        TokenParser.GetVariableKeywords(document, keywordTokens, TokenID.VariableWordToken, KeywordToken.TokenTypes.Variable)

        tokens.Keywords = keywordTokens

        ' Get comment tasks
        PerformCommentTokenParsing(document, tokens)
    End Sub

    Public Overrides Sub PerformCommentTokenParsing(ByVal document As ActiproSoftware.SyntaxEditor.Document, ByRef tokens As ProjectStudio.Collections.TokensCollection)
        Dim list As New TaskCategoryItemCollection

        TokenParser.GetCommentTasks(document, list)

        tokens.CommentTasks = list
    End Sub

    ''' <summary>
    ''' Searches the current file, then the first project file that knows the keyword. Only keywords
    ''' owned by a Method navigate; any other find does nothing.
    ''' </summary>
    Public Overrides Sub PerformGotoDefinition(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor)
        ' Declare variables
        Dim keyword As BlitzBasicKeywordToken = Nothing
        Dim definitionFile As File = Nothing
        Dim file As File = TabbedDocuments.ActiveEditor.File
        Dim token As IToken = syntaxEditor.Document.Tokens.GetTokenAtOffset(syntaxEditor.Caret.Offset)

        ' Try to find keyword in this file
        keyword = TokenParser.FindKeywordToken(syntaxEditor, token, file.Tokens.Keywords)
        If keyword IsNot Nothing Then definitionFile = file

        ' If we have not found it in the current file, try to find it in the project (if any)
        If keyword Is Nothing AndAlso file.Project IsNot Nothing Then
            For Each f As File In Manager.Files
                If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                    keyword = TokenParser.FindKeywordToken(syntaxEditor, token, f.Tokens.Keywords)
                    If keyword IsNot Nothing Then
                        definitionFile = f
                        Exit For
                    End If
                End If
            Next
        End If

        ' Go to definition of this keyword
        If keyword IsNot Nothing AndAlso keyword.OwnerType = KeywordToken.OwnerTypes.User Then
            TabbedDocuments.GotoDefinition(definitionFile, keyword.StartLine)
        End If
    End Sub

    Public Overrides ReadOnly Property IntelliPromptQuickInfoSupported() As Boolean
        Get
            ' IntelliPrompt Quick Info supported
            Return True
        End Get
    End Property

    Public Overrides Function ShowIntelliPromptQuickInfo(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor) As Boolean
        Dim offset As Integer = syntaxEditor.Caret.Offset
        Dim tip As String = Me.GetQuickInfoForToken(syntaxEditor, offset)

        If tip IsNot Nothing Then
            syntaxEditor.IntelliPrompt.QuickInfo.Show(offset, tip)
            Return True
        End If

        Return False
    End Function

    Private Function GetQuickInfoForToken(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal offset As Integer) As String
        ' Declare variables
        Dim keyword As BlitzBasicKeywordToken = Nothing
        Dim token As IToken = syntaxEditor.Document.Tokens.GetTokenAtOffset(offset)

        ' Check of an editor is actually open. If we don't do this we can encouter errors when
        ' the user hovers the mouse over the site.toppanel while the editorgroup (site.docksite)
        ' is disabled (not visible).
        If Not TabbedDocuments.IsActiveEditor Then Return Nothing

        ' Try to find keyword in this file
        keyword = TokenParser.FindKeywordToken(syntaxEditor, token, TabbedDocuments.ActiveEditor.File.Tokens.Keywords)

        ' If we have not found it in the current file, try to find it in the project (if any)
        If keyword Is Nothing AndAlso TabbedDocuments.ActiveEditor.File.Project IsNot Nothing Then
            For Each file As File In Manager.Files
                ' Unlike go-to-definition, project files without a Language are skipped here.
                If file.Project IsNot Nothing AndAlso file.Project.Equals(TabbedDocuments.ActiveEditor.File.Project) AndAlso file.Language IsNot Nothing Then
                    keyword = TokenParser.FindKeywordToken(syntaxEditor, token, file.Tokens.Keywords)
                    If keyword IsNot Nothing Then Exit For
                End If
            Next
        End If

        ' Show the Quick Info since we have found a keyword
        If keyword IsNot Nothing Then Return keyword.ToolTip Else Return Nothing
    End Function

    Public Overrides ReadOnly Property IntelliPromptMemberListSupported() As Boolean
        Get
            ' IntelliPrompt Member List supported
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Items are keyed by name in the table, so duplicates across files collapse into one, and the
    ''' last one added wins. The list opens only when non-empty.
    ''' </summary>
    Protected Overrides Sub OnSyntaxEditorTriggerActivated(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal e As ActiproSoftware.SyntaxEditor.TriggerEventArgs)
        ' Declare variables
        Dim list As ActiproSoftware.SyntaxEditor.IntelliPromptMemberList
        Dim intelliPromptListItemHashtable As New Hashtable

        ' Get IntelliPrompt member list
        list = syntaxEditor.IntelliPrompt.MemberList
        list.ImageList = ActiproSoftware.SyntaxEditor.SyntaxEditor.ReflectionImageList

        ' Clear the list
        list.Clear()

        ' Determine trigger to use
        Select Case e.Trigger.Key
            Case "FieldListTrigger"
                Me.IntelliPromptFieldListTrigger(syntaxEditor, intelliPromptListItemHashtable)

            Case "TypeListTrigger"
                Me.IntelliPromptTypeListTrigger(syntaxEditor, intelliPromptListItemHashtable)

            Case "TypeList2Trigger"
                Me.IntelliPromptTypeList2Trigger(syntaxEditor, intelliPromptListItemHashtable)
        End Select

        ' Add member list items from hash table
        If intelliPromptListItemHashtable.Count > 0 Then
            Dim items(intelliPromptListItemHashtable.Count - 1) As IntelliPromptMemberListItem
            intelliPromptListItemHashtable.Values.CopyTo(items, 0)
            list.AddRange(items)
        End If

        ' Show the member list (if there are any items)
        If list.Count > 0 Then
            list.Show()
        End If
    End Sub

    Public Overrides Function IntelliPromptCompleteWord(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor) As Boolean
        ' Complete IntelliPrompt member word
        If syntaxEditor.IntelliPrompt.MemberList.Visible Then syntaxEditor.IntelliPrompt.MemberList.Complete()
        ' Show IntelliPrompt member list
        Return MyClass.ShowIntelliPromptMemberList(syntaxEditor, True)
    End Function

    Public Overrides Function ShowIntelliPromptMemberList(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor) As Boolean
        Return MyClass.ShowIntelliPromptMemberList(syntaxEditor, False)
    End Function

    ''' <summary>
    ''' Returns False at once when the caret token is a CommentDefaultToken, CommentStartToken,
    ''' CommentEndToken, UserCommentWordToken, StringDefaultToken, StringStartToken,
    ''' StringEndToken or StringDefault2Token, so no list opens there. Returns True only when at
    ''' least one item was shown.
    ''' </summary>
    Private Overloads Function ShowIntelliPromptMemberList(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal completeWord As Boolean) As Boolean
        ' Declare variables
        Dim textStream As TextStream
        Dim list As ActiproSoftware.SyntaxEditor.IntelliPromptMemberList
        Dim intelliPromptListItemHashtable As New Hashtable

        ' Get IntelliPrompt member list
        list = syntaxEditor.IntelliPrompt.MemberList

        ' Reset allowed characters, clear the list, and set the image list
        list.ResetAllowedCharacters()
        list.Clear()
        list.ImageList = ActiproSoftware.SyntaxEditor.SyntaxEditor.ReflectionImageList

        ' Get the current token
        Dim userTextStream As TextStream = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset)

        ' Determine context based on token information
        Select Case userTextStream.Token.ID
            Case TokenID.CommentDefaultToken, TokenID.CommentStartToken, TokenID.CommentEndToken, TokenID.UserCommentWordToken
                Return False

            Case TokenID.StringDefaultToken, TokenID.StringStartToken, TokenID.StringEndToken, TokenID.StringDefault2Token

                Return False
        End Select

        ' Determine range to replace if inserting a member
        Dim replaceTextRange As TextRange = TextRange.Deleted

        ' At a token start, the previous token is replaced only when it is a ReservedWordToken,
        ' BooleanToken or IdentifierToken. Otherwise the range stays Deleted and the list opens
        ' at the caret without replacing text. Inside a token, the whole current token is
        ' replaced.
        If userTextStream.IsAtTokenStart AndAlso userTextStream.Offset > 0 Then

            userTextStream.GoToPreviousToken()

            Select Case userTextStream.Token.ID
                Case TokenID.ReservedWordToken, TokenID.BooleanToken, TokenID.IdentifierToken
                    replaceTextRange = userTextStream.Token.TextRange
            End Select
        Else
            userTextStream.GoToCurrentTokenStart()
            replaceTextRange = userTextStream.Token.TextRange
        End If

        ' Check for specific trigger strings
        textStream = userTextStream.Clone()
        ' The token before the caret picks the list. "\" gives fields, "." gives types, and
        ' whitespace after a VariableWordToken gives types only for new, each, first or last.
        ' Other VariableWordToken words after whitespace produce no list at all.
        If Not textStream.IsAtDocumentLineStart Then textStream.ReadTokenReverse()

        If textStream.TokenText = "\" Then
            ' Field List
            IntelliPromptFieldListTrigger(syntaxEditor, intelliPromptListItemHashtable)
        ElseIf textStream.TokenText.Equals(".") Then
            ' Type List
            IntelliPromptTypeListTrigger(syntaxEditor, intelliPromptListItemHashtable)
        ElseIf textStream.IsCharacterWhitespace AndAlso Not textStream.IsAtDocumentStart AndAlso textStream.PeekTokenReverse.ID = TokenID.VariableWordToken Then
            Select Case syntaxEditor.Document.GetTextStream(textStream.PeekTokenReverse.StartOffset).TokenText.ToLowerInvariant
                Case "new", "each", "first", "last"
                    IntelliPromptTypeListTrigger(syntaxEditor, intelliPromptListItemHashtable)
            End Select
        Else
            ' Default Member List
            IntelliPromptMemberList(syntaxEditor, intelliPromptListItemHashtable)
        End If

        ' Add member list items from hash table
        If intelliPromptListItemHashtable.Count > 0 Then
            Dim items(intelliPromptListItemHashtable.Count - 1) As IntelliPromptMemberListItem
            intelliPromptListItemHashtable.Values.CopyTo(items, 0)
            list.AddRange(items)
        End If

        ' Show the member list (if there are any items)
        If list.Count > 0 Then
            If replaceTextRange.IsDeleted Then
                list.Show()
            Else
                ' Ensure the 'part so far' text range is valid for the member list since
                ' moments ago it could have been an invalid language element (like a number)
                If completeWord AndAlso replaceTextRange.Length > 0 Then
                    list.CompleteWord(replaceTextRange.StartOffset, replaceTextRange.Length)
                Else
                    list.Show(replaceTextRange.StartOffset, replaceTextRange.Length)
                End If
            End If
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Language keywords go in first, so a file keyword with the same name overwrites them in the
    ''' table. Types and methods are always listed, as are variables declared with global, dim or
    ''' const. Variables declared with any other word not named below are never listed.
    ''' </summary>
    Private Sub IntelliPromptMemberList(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal intelliPromptListItemHashtable As Hashtable)
        Dim file As File = TabbedDocuments.ActiveEditor.File
        Dim currentLine As Integer = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset).DocumentLineIndex

        ' Add language keywords first since we want to favor file tokens
        For Each keyword As KeywordToken In Internal.Languages.Item("Blitz3d/Basic").SyntaxLanguage.LanguageKeywords
            intelliPromptListItemHashtable(keyword.Name) = New IntelliPromptMemberListItem(keyword.Name, CInt(keyword.Image), keyword.ToolTip)
        Next

        Dim replaceName As Boolean
        Dim token As BlitzBasicKeywordToken
        ' Add the keywords in the file
        For Each token In file.Tokens.Keywords
            replaceName = False

            Select Case token.TokenType
                Case KeywordToken.TokenTypes.Type, KeywordToken.TokenTypes.Member
                    replaceName = True

                Case KeywordToken.TokenTypes.Variable
                    Select Case token.Procedure.ToLower
                        Case "local", "for", "first", "last", "new" ' if not globals check if have parent in same function, and if defined before start line
                            If token.TokenType = KeywordToken.TokenTypes.Variable AndAlso token.Parent IsNot Nothing _
                                AndAlso (currentLine < token.Parent.StartLine _
                                Or currentLine > token.Parent.EndLine _
                                Or currentLine <= token.StartLine) Then

                                ' Don't display children of methods that are not in the current method
                                If token.Parent.TokenType.Equals(KeywordToken.TokenTypes.Type) Then
                                    ' Display all global variables regardless of the location
                                Else
                                    replaceName = False
                                End If

                            ElseIf token.TokenType = KeywordToken.TokenTypes.Variable AndAlso token.Parent Is Nothing AndAlso currentLine <= token.StartLine Then
                                replaceName = False

                            ElseIf token.TokenType = KeywordToken.TokenTypes.Variable AndAlso token.Parent IsNot Nothing _
                                AndAlso (currentLine < token.Parent.StartLine + 1 _
                                Or currentLine > token.Parent.EndLine) Then ' Don't display children of types

                                replaceName = False

                            Else
                                replaceName = True
                            End If

                        ' не надо выводить за пределами глобальной области
                        Case "global", "dim", "const"
                            replaceName = True
                    End Select

                Case KeywordToken.TokenTypes.Variable
                    If token.TokenType = KeywordToken.TokenTypes.Variable AndAlso token.Parent IsNot Nothing _
                        AndAlso (currentLine < token.Parent.StartLine _
                        Or currentLine > token.Parent.EndLine _
                        Or currentLine <= token.StartLine) Then

                        If token.Parent.TokenType.Equals(KeywordToken.TokenTypes.Type) Then
                        Else
                            replaceName = False
                        End If

                    ElseIf token.TokenType = KeywordToken.TokenTypes.Variable AndAlso token.Parent IsNot Nothing _
                        AndAlso (currentLine < token.Parent.StartLine + 1 _
                        Or currentLine > token.Parent.EndLine) Then ' Don't display children of types

                        replaceName = False

                    Else
                        replaceName = True
                    End If
            End Select

            If replaceName Then
                intelliPromptListItemHashtable(token.Name) = New IntelliPromptMemberListItem(token.Name, CInt(token.Image), token.ToolTip)
            End If

        Next

        ' Add the global keywords of the files in the current file's project
        If file.Project IsNot Nothing Then
            ' Other project files add only types, methods and global, dim or const variables. This
            ' loop also meets the current file again, which only rewrites the same entries.
            For Each f As File In Manager.Files
                If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                    For Each token In f.Tokens.Keywords
                        Select Case token.TokenType
                            Case KeywordToken.TokenTypes.Type, KeywordToken.TokenTypes.Member
                                replaceName = True
                            Case KeywordToken.TokenTypes.Variable
                                Select Case token.Procedure.ToLower
                                    Case "global", "dim", "const"
                                        replaceName = True
                                    Case Else
                                        replaceName = False
                                End Select
                            Case Else
                                replaceName = False
                        End Select

                        If replaceName Then
                            intelliPromptListItemHashtable(token.Name) = New IntelliPromptMemberListItem(token.Name, CInt(token.Image), token.ToolTip)
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the word before the nearest "\" at or behind the selection end. Only an
    ''' IdentifierToken word is looked up, and fields whose parent name equals its ReturnType are
    ''' listed, ignoring case. For example, "p\" with p of a type Player lists Player's fields.
    ''' </summary>
    Private Sub IntelliPromptFieldListTrigger(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal intelliPromptListItemHashtable As Hashtable)
        Dim file As File = TabbedDocuments.ActiveEditor.File
        Dim token As IToken
        Dim text As String
        Dim keyword As BlitzBasicKeywordToken

        ' Get type that the member list is being shown for
        Dim tokenStream As TokenStream = syntaxEditor.Document.GetTokenStream(syntaxEditor.Document.Tokens.IndexOf(syntaxEditor.SelectedView.Selection.EndOffset - 1))
        Do Until syntaxEditor.Document.GetTokenText(tokenStream.Peek()).Equals("\")
            tokenStream.ReadReverse()
        Loop

        ' Get the preceding "word token"
        token = tokenStream.ReadReverse()
        text = syntaxEditor.Document.GetTokenText(token)

        ' Get keyword of word
        keyword = Nothing

        Select Case token.ID
            Case TokenID.IdentifierToken
                ' Try to find keyword in this file
                keyword = TokenParser.FindKeywordToken(syntaxEditor, token, file.Tokens.Keywords)

                ' If we have not found it in the current file, try to find it in the project (if any)
                If keyword Is Nothing AndAlso file.Project IsNot Nothing Then
                    For Each f As File In Manager.Files
                        If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                            keyword = TokenParser.FindKeywordToken(syntaxEditor, token, f.Tokens.Keywords)
                            If keyword IsNot Nothing Then Exit For
                        End If
                    Next
                End If

                If keyword IsNot Nothing Then
                    ' Add fields/methods
                    For Each field As BlitzBasicKeywordToken In file.Tokens.Keywords
                        If field.Parent IsNot Nothing AndAlso field.Parent.Name.Equals(keyword.ReturnType, StringComparison.CurrentCultureIgnoreCase) Then
                            intelliPromptListItemHashtable(field.Name) = New IntelliPromptMemberListItem(field.Name, CInt(field.Image), field.ToolTip)
                        End If
                    Next

                    ' Add the fields of the type from the other files of the project
                    If intelliPromptListItemHashtable.Count = 0 AndAlso file.Project IsNot Nothing Then
                        For Each f As File In Manager.Files
                            If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                                For Each field As BlitzBasicKeywordToken In f.Tokens.Keywords
                                    If field.Parent IsNot Nothing AndAlso field.Parent.Name.Equals(keyword.ReturnType, StringComparison.CurrentCultureIgnoreCase) Then
                                        intelliPromptListItemHashtable(field.Name) = New IntelliPromptMemberListItem(field.Name, CInt(field.Image), field.ToolTip)
                                    End If
                                Next
                                If intelliPromptListItemHashtable.Count > 0 Then Exit Sub
                            End If
                        Next
                    End If
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Lists every Type keyword of the current file and of the files in its project.
    ''' </summary>
    Private Sub IntelliPromptTypeListTrigger(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal intelliPromptListItemHashtable As Hashtable)
        Dim file As File = TabbedDocuments.ActiveEditor.File

        ' Add class names
        For Each keyword As BlitzBasicKeywordToken In file.Tokens.Keywords
            If keyword.TokenType = KeywordToken.TokenTypes.Type Then
                intelliPromptListItemHashtable(keyword.Name) = New IntelliPromptMemberListItem(keyword.Name, CInt(keyword.Image), keyword.ToolTip)
            End If
        Next

        ' Add class of the current file's project
        If file.Project IsNot Nothing Then
            For Each f As File In Manager.Files
                If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                    For Each keyword As BlitzBasicKeywordToken In f.Tokens.Keywords
                        If keyword.TokenType = KeywordToken.TokenTypes.Type Then
                            intelliPromptListItemHashtable(keyword.Name) = New IntelliPromptMemberListItem(keyword.Name, CInt(keyword.Image), keyword.ToolTip)
                        End If
                    Next
                End If
            Next
        End If
    End Sub

    Private Sub IntelliPromptTypeList2Trigger(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal intelliPromptListItemHashtable As Hashtable)
        Dim file As File = TabbedDocuments.ActiveEditor.File

        ' Two characters back from the caret is the word before the typed trigger and one
        ' separator. Types are listed only when that word is a VariableWordToken and reads new,
        ' each, first or last.
        Dim token As IToken = syntaxEditor.Document.Tokens.GetTokenAtOffset(syntaxEditor.Caret.Offset - 2)

        If token.ID = TokenID.VariableWordToken Then
            Select Case token.AutoCaseCorrectText.ToLower
                Case "new", "each", "first", "last"
                    ' Add class names
                    For Each keyword As BlitzBasicKeywordToken In file.Tokens.Keywords
                        If keyword.TokenType = KeywordToken.TokenTypes.Type Then
                            intelliPromptListItemHashtable(keyword.Name) = New IntelliPromptMemberListItem(keyword.Name, CInt(keyword.Image), keyword.ToolTip)
                        End If
                    Next

                    ' Add class of the current file's project
                    If file.Project IsNot Nothing Then
                        For Each f As File In Manager.Files
                            If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                                For Each keyword As BlitzBasicKeywordToken In f.Tokens.Keywords
                                    If keyword.TokenType = KeywordToken.TokenTypes.Type Then
                                        intelliPromptListItemHashtable(keyword.Name) = New IntelliPromptMemberListItem(keyword.Name, CInt(keyword.Image), keyword.ToolTip)
                                    End If
                                Next
                            End If
                        Next
                    End If
            End Select
        End If
    End Sub

    Public Overrides ReadOnly Property IntelliPromptParameterInfoSupported() As Boolean
        Get
            ' IntelliPrompt Parameter Info supported
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Looks back at most 500 characters from the caret for the call being typed. For example,
    ''' caret 1200 gives minOffset 700, and caret 300 gives 0. An inner CloseParenthesisToken jumps
    ''' back to its matching OpenParenthesisToken, so a finished nested call is passed over. The
    ''' first unmatched OpenParenthesisToken found supplies its end offset; when none is found in
    ''' range, nothing is shown.
    ''' </summary>
    Public Overrides Function ShowIntelliPromptParameterInfo(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor) As Boolean
        Dim foundOpeningPair As Boolean
        Dim minOffset As Integer = Math.Max(0, syntaxEditor.Caret.Offset - 500)
        Dim stream As TextStream
        Dim endOffset As Integer = -1

        stream = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset)
        stream.GoToCurrentTokenStart()

        foundOpeningPair = False

        While stream.Offset > minOffset
            Dim token As IToken = stream.ReadTokenReverse()
            Select Case token.ID
                Case TokenID.CloseParenthesisToken
                    ' Go to the matching opening token
                    stream.GoToPreviousMatchingToken(token, TokenID.OpenParenthesisToken)

                Case TokenID.OpenParenthesisToken
                    endOffset = token.EndOffset
                    foundOpeningPair = True
            End Select

            If foundOpeningPair Then
                Exit While
            End If
        End While

        Return endOffset <> -1 AndAlso Me.ShowIntelliPromptParameterInfoCore(syntaxEditor, endOffset)
    End Function

    ''' <summary>
    ''' The offset must sit just after the opening token. The token before it must be an
    ''' OpenParenthesisToken or OpenBracketToken, and the name before that must be a
    ''' ReservedWordToken or IdentifierToken. Returns False otherwise, and also when nothing is
    ''' found to show.
    ''' </summary>
    Private Function ShowIntelliPromptParameterInfoCore(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal offset As Integer) As Boolean
        ' Declare variables
        Dim file As File

        Dim currentLine As Integer = syntaxEditor.Document.GetTextStream(syntaxEditor.Caret.Offset).DocumentLineIndex

        ' Get the file
        file = TabbedDocuments.ActiveEditor.File

        ' Hide already displaying parameter info and reset selected index
        syntaxEditor.IntelliPrompt.ParameterInfo.Hide()
        syntaxEditor.IntelliPrompt.ParameterInfo.Info.Clear()
        syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex = 0

        ' Get the current token
        Dim currentToken As IToken
        Dim docStream As TextStream

        docStream = syntaxEditor.Document.GetTextStream(offset)
        If Not docStream.IsAtTokenStart Then docStream.GoToCurrentTokenStart()
        docStream.GoToPreviousToken()

        ' Determine context based on token information
        If Not (docStream.Token.ID = TokenID.OpenParenthesisToken) And Not (docStream.Token.ID = TokenID.OpenBracketToken) Then Return False

        ' Move stream tokens to find the function name or alias name
        docStream.GoToPreviousToken()

        ' One NativeTypeToken between the name and the opener is skipped. When the token before
        ' is a PunctuationToken, the stream steps back twice, past it and the word before it.
        If docStream.Token.ID = TokenID.NativeTypeToken Then
            docStream.GoToPreviousToken()
        ElseIf docStream.PeekTokenReverse.ID = TokenID.PunctuationToken Then
            ' Must be a UDT method call
            docStream.GoToPreviousToken()
            docStream.GoToPreviousToken()
        End If

        If Not (docStream.Token.ID = TokenID.ReservedWordToken) And Not (docStream.Token.ID = TokenID.IdentifierToken) Then Return False

        ' The name token is the one at the stream position after stepping back; its ID picks user
        ' keywords (IdentifierToken) or built-in language keywords (ReservedWordToken).
        currentToken = docStream.PeekToken()

        ' Get the text of the current token
        Dim tokenText As String
        tokenText = docStream.TokenText

        ' Try to get parent language element from cache
        Dim element As BlitzBasicKeywordToken = Nothing

        Select Case currentToken.ID
            Case TokenID.IdentifierToken
                ' Try to find keyword in this file
                element = TokenParser.FindKeywordToken(syntaxEditor, currentToken, file.Tokens.Keywords)

                ' if not found take the outher definitions
                If element IsNot Nothing Then
                    ' Check if we are in a methodstart and skip if so
                    If element.StartLine = currentLine Then element = Nothing
                End If

                ' If we have not found it in the current file, try to find it in the project (if any)
                If element Is Nothing AndAlso file.Project IsNot Nothing Then
                    For Each f As File In Manager.Files
                        If f.Project IsNot Nothing AndAlso f.Project.Equals(file.Project) Then
                            element = TokenParser.FindKeywordToken(syntaxEditor, currentToken, f.Tokens.Keywords)
                            If element IsNot Nothing Then
                                Exit For
                            End If
                        End If
                    Next
                End If
            Case TokenID.ReservedWordToken
                ' Check language elements
                For Each keyword As KeywordToken In Internal.Languages.Item("Blitz3d/Basic").SyntaxLanguage.LanguageKeywords
                    If keyword.Name.Equals(tokenText, StringComparison.CurrentCultureIgnoreCase) Then
                        element = keyword
                        Exit For
                    End If
                Next
        End Select

        If element IsNot Nothing AndAlso element.Parameters.Count > 0 Then
            ' Get text range
            Dim validRange As TextRange = New TextRange(offset)
            docStream.Offset = offset - 1

            ' Look for end parenthesis which may not exist
            If docStream.GoToNextMatchingToken(docStream.Token, TokenID.CloseParenthesisToken) Then
                validRange = New TextRange(offset, docStream.Offset + 1)
            Else
                ' if the user did not enter an end parenthese use the current offset
                validRange = New TextRange(offset, offset + 1)
            End If

            ' Show parameter info list
            syntaxEditor.IntelliPrompt.ParameterInfo.ValidTextRange = validRange

            syntaxEditor.IntelliPrompt.ParameterInfo.CloseDelimiterCharacter = ")"c

            syntaxEditor.IntelliPrompt.ParameterInfo.UpdateParameterIndex()

            ' Look for the Info of the offset of the parameterIndex
            Dim info() As String = Nothing
            ' Only Method elements supply Info lines. Any other element leaves Info empty, so
            ' nothing is shown below.
            Select Case element.TokenType
                Case KeywordToken.TokenTypes.Member
                    info = element.ParameterInfoItems(syntaxEditor.IntelliPrompt.ParameterInfo.ParameterIndex)
            End Select

            If info IsNot Nothing Then
                syntaxEditor.IntelliPrompt.ParameterInfo.Info.AddRange(info)

                ' The selected entry counts the optional parameters up to and including the
                ' current index. For example, with parameters (a, b optional, c optional) and
                ' ParameterIndex 2, defaultIndex is 2. The count only moves SelectedIndex forward,
                ' never back.
                Dim defaultIndex As Integer = 0
                Dim i As Integer = 0

                For Each p As BlitzBasicKeywordToken In element.Parameters
                    If p.IsOptional Then
                        defaultIndex += 1
                    End If

                    If i = syntaxEditor.IntelliPrompt.ParameterInfo.ParameterIndex Then Exit For
                    i += 1
                Next

                ' Change selected index to selected default parameter in the list
                If defaultIndex > syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex Then
                    syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex = defaultIndex
                End If
            End If

            syntaxEditor.IntelliPrompt.ParameterInfo.Context = element
        End If

        If syntaxEditor.IntelliPrompt.ParameterInfo.Info.Count > 0 Then
            syntaxEditor.IntelliPrompt.ParameterInfo.Show(offset)
            Return True
        End If
    End Function

    ''' <summary>
    ''' The window is resized only when its text was actually refreshed.
    ''' </summary>
    Protected Overrides Sub OnSyntaxEditorIntelliPromptParameterInfoParameterIndexChanged(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal e As EventArgs)
        ' Attempt to update the parameter info's selected text, measure and resize the parameter info window if necessary
        If Me.UpdateParameterInfoSelectedText(syntaxEditor, True) Then
            syntaxEditor.IntelliPrompt.ParameterInfo.MeasureAndResize(syntaxEditor.IntelliPrompt.ParameterInfo.Bounds.Location)
        End If
    End Sub

    ''' <summary>
    ''' Refills Info for the current ParameterIndex and moves the selection to the default entry.
    ''' Returns True when it refilled.
    ''' </summary>
    Private Function UpdateParameterInfoSelectedText(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal force As Boolean) As Boolean
        If syntaxEditor.IntelliPrompt.ParameterInfo.Visible AndAlso TypeOf syntaxEditor.IntelliPrompt.ParameterInfo.Context Is BlitzBasicKeywordToken Then
            ' Declare variables
            Dim element As BlitzBasicKeywordToken

            ' Get the language element
            element = DirectCast(syntaxEditor.IntelliPrompt.ParameterInfo.Context, BlitzBasicKeywordToken)

            ' Check to see whether or not the parameter info list contains a single empty string
            If force Or syntaxEditor.IntelliPrompt.ParameterInfo.Info(syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex) = Nothing Then

                ' Reset and populate the parameter info (if empty string __doesn't__ exist) with Method Parameters (if any)
                Dim info() As String = Nothing

                Select Case element.TokenType
                    Case KeywordToken.TokenTypes.Member
                        info = element.ParameterInfoItems(syntaxEditor.IntelliPrompt.ParameterInfo.ParameterIndex)
                End Select

                syntaxEditor.IntelliPrompt.ParameterInfo.Info.Clear()
                syntaxEditor.IntelliPrompt.ParameterInfo.Info.AddRange(info)

                Dim defaultIndex As Integer = 0
                Dim i As Integer = 0

                For Each p As BlitzBasicKeywordToken In element.Parameters
                    If p.IsOptional Then
                        defaultIndex += 1
                    End If

                    If i = syntaxEditor.IntelliPrompt.ParameterInfo.ParameterIndex Then Exit For
                    i += 1
                Next

                ' Change selected index to selected default parameter in the list
                If defaultIndex > syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex Then
                    syntaxEditor.IntelliPrompt.ParameterInfo.SelectedIndex = defaultIndex
                End If

                Return True
            End If
        End If

        Return False
    End Function

    Public Overrides ReadOnly Property IntelliPromptCodeSnippetsSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides Function ShowIntelliPromptInsertSnippetPopup(ByVal syntaxEditor As ActiproSoftware.SyntaxEditor.SyntaxEditor, ByVal labelText As String, ByVal type As ActiproSoftware.SyntaxEditor.CodeSnippetTypes) As Boolean
        Return syntaxEditor.IntelliPrompt.CodeSnippets.ShowInsertSnippetPopup(syntaxEditor.Caret.Offset, labelText, CodeSnippetsFolders, type)
    End Function

    ''' <summary>
    ''' The built-in snippet folder is merged with the user's own folder so that both appear in one
    ''' tree.
    ''' </summary>
    Private Function CodeSnippetsFolders() As CodeSnippetFolder
        Dim folder As CodeSnippetFolder = New CodeSnippetFolder("BlitzBasic", FilesAndFolders.CodeSnippetsFolder)
        folder.Merge(New CodeSnippetFolder("My Code Snippets", Internal.CodeSnippetsPath), True)
        Return folder
    End Function

    Public Overrides ReadOnly Property SmartIndentSupported() As Boolean
        Get
            ' supported
            Return True
        End Get
    End Property

#End Region

#End Region

End Class

End Namespace
