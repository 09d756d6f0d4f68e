' Dynamic outlining language for brace-and-slash style code. As the editor reads tokens, each
' token key is mapped to an outlining action, which makes braces, multi-line comments and region
' directives into foldable nodes. When a node collapses, its placeholder text is chosen from the
' token that started it. After automatic outlining finishes for a programmatic text replacement,
' region nodes are collapsed. The line comment delimiter defaults to "//".
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.SyntaxEditor.Addons.Dynamic

Namespace Languages.Cpp

    Public Class CppDynamicSyntaxLanguage
        Inherits DynamicOutliningSyntaxLanguage

#Region "Constructor(s)"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal key As String, ByVal secure As Boolean)
            MyBase.New(key, secure)
        End Sub
#End Region

#Region "Function(s)"
        Public Overrides Sub GetTokenOutliningAction(ByVal tokenStream As Global.ActiproSoftware.SyntaxEditor.TokenStream, ByRef outliningKey As String, ByRef tokenAction As Global.ActiproSoftware.SyntaxEditor.OutliningNodeAction)
            Dim token As IToken = tokenStream.Peek

            ' A Start and an End with the same key form one node; for example, an
            ' OpenCurlyBraceToken starts a CodeBlock and the matching close brace ends it. Other
            ' token keys leave both ByRef values as they were passed in.
            Select Case token.Key
                Case "OpenCurlyBraceToken"
                    outliningKey = "CodeBlock"
                    tokenAction = OutliningNodeAction.Start

                Case "CloseCurlyBraceToken"
                    outliningKey = "CodeBlock"
                    tokenAction = OutliningNodeAction.End

                Case "MultiLineCommentStartToken"
                    outliningKey = "MultiLineComment"
                    tokenAction = OutliningNodeAction.Start

                Case "MultiLineCommentEndToken"
                    outliningKey = "MultiLineComment"
                    tokenAction = OutliningNodeAction.End

                Case "RegionPreProcessorDirectiveStartToken"
                    outliningKey = "RegionPreProcessorDirective"
                    tokenAction = OutliningNodeAction.Start

                Case "EndRegionPreProcessorDirectiveStartToken"
                    outliningKey = "RegionPreProcessorDirective"
                    tokenAction = OutliningNodeAction.End

            End Select
        End Sub

        Public Overrides Sub ResetLineCommentDelimiter()
            MyBase.LineCommentDelimiter = "//"
        End Sub

        ''' <summary>
        ''' Serialised only when the delimiter differs from the "//" set by
        ''' ResetLineCommentDelimiter.
        ''' </summary>
        Public Overrides Function ShouldSerializeLineCommentDelimiter() As Boolean
            Return (MyBase.LineCommentDelimiter <> "//")
        End Function

        Protected Overrides Sub OnDocumentAutomaticOutliningComplete(ByVal document As Document, ByVal e As DocumentModificationEventArgs)


            ' Only programmatic replacements collapse the region nodes. Edits typed in the editor
            ' leave folding as it is.
            If e.IsProgrammaticTextReplacement Then
                document.Outlining.RootNode.CollapseDescendants("RegionPreProcessorDirective")

            End If
        End Sub

        Protected Overrides Sub OnSyntaxEditorTriggerActivated(ByVal syntaxEditor As SyntaxEditor, ByVal e As TriggerEventArgs)
            Dim triggerKey As String = e.Trigger.Key

            Select Case triggerKey
                Case Else
            End Select

        End Sub

        Public Overrides Sub SetOutliningNodeCollapsedText(ByVal node As OutliningNode)
            Dim tokens As TokenCollection
            Dim index As Integer
            tokens = node.Document.Tokens
            ' The node's start offset is looked up in the token list to find the token that opened
            ' it.
            index = tokens.IndexOf(node.StartOffset)

            ' Nodes opened by other tokens, such as code blocks, keep whatever collapsed text they
            ' already have.
            Select Case tokens(index).Key
                Case "MultiLineCommentStartToken"
                    node.CollapsedText = "/**/"

                Case "RegionPreProcessorDirectiveStartToken"
                    Dim text As String = String.Empty

                    ' The tokens after the region start, up to the directive end token or the last
                    ' token, are joined and trimmed. For example, a start token followed by " "
                    ' and "Helpers" collapses to "Helpers".
                    index += 1
                    While index < tokens.Count

                        If tokens(index).Key = "PreProcessorDirectiveEndToken" Then
                            Exit While
                        End If

                        text &= tokens.Document.GetTokenText(tokens(index))
                        index += 1

                    End While

                    'Create the collapsed text
                    node.CollapsedText = text.Trim

            End Select
        End Sub
#End Region

    End Class
End Namespace
