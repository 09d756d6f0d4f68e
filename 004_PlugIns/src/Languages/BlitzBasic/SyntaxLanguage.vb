' Builds the BlitzBasic highlighting language for the Actipro SyntaxEditor. SetSyntaxLanguage
' loads a dynamic language definition from the embedded ActiproSoftware.BlitzBasic.xml resource
' and runs the compiler with +k to dump its keywords. It parses that dump into a
' KeywordTokenCollection with TokenParser, then writes the keywords, task-list comment words and
' selected colors into the definition's lexical pattern groups. When no keywords are found or any
' step throws, the plain-text language is used instead. The Language and LanguageKeywords getters
' load on first use, and a successful load also refreshes the object browser, which tags the same
' keyword tokens.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Services
Imports System.Text
Imports IO = System.IO
Imports AddonsDynamic = ActiproSoftware.SyntaxEditor.Addons.Dynamic
Imports ActiproSoftware.SyntaxEditor

Namespace Languages.BlitzBasic

    Public Class SyntaxLanguage
        Implements ISyntaxLanguage

        ''' <summary>
        ''' Nothing until the first load, and PlainText after a failed or keyword-less load, in
        ''' which case the getters do not load again.
        ''' </summary>
        Private _syntaxLanguage As ActiproSoftware.SyntaxEditor.SyntaxLanguage
        Private _languageKeywords As KeywordTokenCollection
        ''' <summary>
        ''' WithEvents so that BuildKeywordService_OutputDataReceived collects the keyword dump; it
        ''' exists only during ParseLanguageKeywords.
        ''' </summary>
        Private WithEvents BuildKeywordService As ConsoleFileSystem

        Private Const _BlitzBasicEnviromentKey As String = "BlitzPath"
        Private Const _keywordDumpFlag As String = "+k"
        Private _tempBlitzKeywords As StringBuilder
        ''' <summary>
        ''' Forces a keyword reparse on the next SetSyntaxLanguage, which clears the flag whether or
        ''' not a reparse happened.
        ''' </summary>
        Private _updateRequired As Boolean = False

        Public Sub Initialise() Implements ISyntaxLanguage.Initialise
            SetSyntaxLanguage(True)
        End Sub

        Public Property UpdateRequired() As Boolean Implements ISyntaxLanguage.UpdateRequired
            Get
                Return _updateRequired
            End Get
            Set(ByVal value As Boolean)
                _updateRequired = value
            End Set
        End Property

        Public Sub Refresh(ByVal reloadLanguageKeywords As Boolean) Implements ISyntaxLanguage.Refresh
            SetSyntaxLanguage(reloadLanguageKeywords)
        End Sub

        Public ReadOnly Property LanguageKeywords() As KeywordTokenCollection Implements ISyntaxLanguage.LanguageKeywords
            Get
                If _syntaxLanguage Is Nothing Then
                    SetSyntaxLanguage(True)
                End If
                Return _languageKeywords
            End Get
        End Property

        Public ReadOnly Property Language() As ActiproSoftware.SyntaxEditor.SyntaxLanguage Implements ISyntaxLanguage.Language
            Get
                If _syntaxLanguage Is Nothing Then
                    SetSyntaxLanguage(True)
                End If
                Return _syntaxLanguage
            End Get
        End Property

        ''' <summary>
        ''' Unlike the getters, this does not load the language, so a load must have happened first.
        ''' Patterns found within "%#!$", such as "%" or "$", are left out, and the rest are
        ''' returned as strings.
        ''' </summary>
        Public Function NativeTypeTokenList() As ArrayList Implements ISyntaxLanguage.NativeTypeTokenList

            Dim _defaultState As AddonsDynamic.DynamicLexicalState = _syntaxLanguage.LexicalStates("DefaultState")
            If _defaultState Is Nothing OrElse _syntaxLanguage Is ActiproSoftware.SyntaxEditor.SyntaxLanguage.PlainText Then
                Return New ArrayList
            End If
            Dim _nativeTypeToken As AddonsDynamic.LexicalPatternGroup = _defaultState.LexicalPatternGroups("NativeTypeToken")
            Dim _list As New ArrayList
            For Each _token As AddonsDynamic.LexicalPattern In _nativeTypeToken
                If Not "%#!$".Contains(_token.Pattern) Then
                    _list.Add(_token.Pattern)
                End If
            Next

            Return _list
        End Function

        ''' <summary>
        ''' The definition is reloaded from the resource on every call, so patterns injected by an
        ''' earlier call are replaced rather than added to. Keywords are reparsed only when asked,
        ''' when flagged by UpdateRequired, or when none have been parsed yet; otherwise the
        ''' previous collection is injected into the new definition.
        ''' </summary>
        Private Sub SetSyntaxLanguage(ByVal reloadLanguageKeywords As Boolean)

            _syntaxLanguage = Nothing
            Try

                Dim _assembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly
                Using _stream As IO.Stream = _assembly.GetManifestResourceStream("ActiproSoftware.BlitzBasic.xml")

                    _syntaxLanguage = AddonsDynamic.DynamicSyntaxLanguage.LoadFromXml(_stream, 0)

                End Using

                ' Parsing must follow loading the definition, because ParseLanguageKeywords
                ' tokenizes the dump with _syntaxLanguage.
                If reloadLanguageKeywords Or _updateRequired Or _languageKeywords Is Nothing Then
                    ParseLanguageKeywords()
                End If
                _updateRequired = False

                If _languageKeywords.Count > 0 Then
                    _syntaxLanguage.IsUpdating = True
                    InjectKeywords()
                    InjectUserCommentTokens()
                    ProjectStudio.Framework.FontAndColors.InjectColors(_syntaxLanguage, Internal.SelectedFontAndColor)
                    _syntaxLanguage.IsUpdating = False

                    ' The object browser refresh runs after injection, once the keyword tokens it
                    ' tags exist.
                    If Internal.Languages("Blitz3d/Basic").HasObjectBrowser Then
                        Internal.Languages("Blitz3d/Basic").ObjectBrowser.Refresh()
                    End If

                Else
                    ' An empty collection, for example when the compiler file is missing, leaves
                    ' the editor in plain text.
                    _syntaxLanguage = ActiproSoftware.SyntaxEditor.SyntaxLanguage.PlainText
                End If

            Catch ex As Exception
                _syntaxLanguage = ActiproSoftware.SyntaxEditor.SyntaxLanguage.PlainText

            End Try

        End Sub

        ''' <summary>
        ''' Clears the ReservedWordToken group and adds one pattern per keyword name, so the dumped
        ''' keywords take the place of whatever reserved words the XML defined.
        ''' </summary>
        Private Sub InjectKeywords()
            ' this subroutine adds found keywords to the syntax language (html) defaultState
            If _languageKeywords.Count > 0 Then

                Dim _defaultState As AddonsDynamic.DynamicLexicalState = _syntaxLanguage.LexicalStates("DefaultState")
                Dim _reservedWords As AddonsDynamic.LexicalPatternGroup = _defaultState.LexicalPatternGroups("ReservedWordToken")

                _reservedWords.Clear()
                Dim _keywordToken As Collections.BlitzBasicKeywordToken
                For Each _keywordToken In _languageKeywords
                    _reservedWords.Add(New AddonsDynamic.LexicalPattern(_keywordToken.Name))
                Next

            End If
        End Sub

        ''' <summary>
        ''' With an empty task list the group is left as the XML defined it; otherwise its words are
        ''' replaced by the task names.
        ''' </summary>
        Private Sub InjectUserCommentTokens()
            ' this subroutine adds user comment tokens (Todo...) into the language
            If Tasks.TaskList.Count > 0 Then
                Dim _commentState As AddonsDynamic.DynamicLexicalState = _syntaxLanguage.LexicalStates("CommentState")
                Dim _userCommentWords As AddonsDynamic.LexicalPatternGroup = _commentState.LexicalPatternGroups("UserCommentWordToken")

                _userCommentWords.Clear()
                For Each _taskItem As TaskListItem In Tasks.TaskList
                    _userCommentWords.Add(New AddonsDynamic.LexicalPattern(_taskItem.Name))
                Next
            End If
        End Sub

        ''' <summary>
        ''' Always starts a new empty collection, so a missing compiler yields zero keywords. The
        ''' compiler runs with the argument +k and BlitzPath in its environment, and its output
        ''' lines collect in _tempBlitzKeywords.
        ''' </summary>
        Private Sub ParseLanguageKeywords()

            Dim _compilerPath As String = Internal.CompilerPath 'or is it always within the same path as the SourceCodeEditor application
            _languageKeywords = New KeywordTokenCollection
            If IO.File.Exists(_compilerPath) Then

                ' this is most important as it gives me language characteristics, i.e. commands / keywords, thus forming block element / indenting characteristics and the like

                Dim _argument As New Text.StringBuilder
                _argument.AppendFormat(" {0}", _keywordDumpFlag)

                Dim _env As New Specialized.StringDictionary
                _env.Add(_BlitzBasicEnviromentKey, Internal.BlitzBasicPath)

                _tempBlitzKeywords = New Text.StringBuilder

                BuildKeywordService = New ConsoleFileSystem
                BuildKeywordService.Initialise(_compilerPath, _argument.ToString, _env)
                BuildKeywordService.Start()
                BuildKeywordService.Dispose()
                BuildKeywordService = Nothing

                ' The buffer is read right after Start and Dispose, so only lines the handler has
                ' already appended are parsed.
                If _tempBlitzKeywords.Length > 0 Then
                    _languageKeywords.Clear()
                    Dim _document As New ActiproSoftware.SyntaxEditor.Document

                    _document.Language = _syntaxLanguage
                    _document.Text = _tempBlitzKeywords.ToString

                    TokenParser.GetLanguageKeywords(_document, _languageKeywords)

                    _document.Dispose()

                End If

            End If

        End Sub

        Private Sub BuildKeywordService_OutputDataReceived(ByVal output As String) Handles BuildKeywordService.OutputDataReceived
            Dim _currentKeyword As String = Nothing

            ' Normalises a dump line to name(args) form with no spaces. For example, "Graphics
            ' width,height[,depth]" becomes "Graphics width,height,[depth]" and then
            ' "Graphics(width,height,[depth])", and any spaces left in the arguments are then
            ' removed. A line that already contains "(" only loses its spaces, and a line with no
            ' space after trimming is kept as is.
            output = output.Replace("[,", ",[")
            If output.Trim.Contains(" ") AndAlso Not output.Contains("(") Then
                output = String.Format("{0}({1})", output.Substring(0, output.IndexOf(" ")), output.Substring(output.IndexOf(" ") + 1))
            End If
            output = output.Replace(" ", "")

            _tempBlitzKeywords.AppendLine(output)

        End Sub

#Region "Build Syntax Language"

        Public Sub BuildLanguageTemplates() Implements ISyntaxLanguage.BuildLanguageTemplates
        End Sub

        ''' <summary>
        ''' Always True, and BuildLanguageTemplates does nothing.
        ''' </summary>
        Public ReadOnly Property IsLanguageTemplatesBuilt() As Boolean Implements ISyntaxLanguage.IsLanguageTemplatesBuilt
            Get
                Return True
            End Get
        End Property

#End Region

    End Class
End Namespace
