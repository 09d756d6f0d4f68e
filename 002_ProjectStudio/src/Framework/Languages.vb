Namespace Framework
    ''' <summary>
    ''' Static-only helper whose lookups all walk PlugIns.Collection, skip disabled plug-ins and
    ''' scan each plug-in assembly's languages in collection order. When two enabled plug-ins expose
    ''' the same key, the first one found wins. The private constructor prevents instances.
    ''' </summary>
    Public NotInheritable Class Languages

#Region " Class - Constructors "
        Private Sub New()

        End Sub
#End Region

#Region "Methods - Public Shared"

        ''' <summary>
        ''' Each syntax language builds its templates once. The IsLanguageTemplatesBuilt check makes
        ''' repeat calls skip languages already built, so this can safely run again after more
        ''' plug-ins are enabled.
        ''' </summary>
        Public Shared Sub InitialiseLanguageTemplates()
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        If Not languageItem.SyntaxLanguage.IsLanguageTemplatesBuilt Then
                            languageItem.SyntaxLanguage.BuildLanguageTemplates()
                        End If
                    Next
                End If
            Next
        End Sub

        Public Shared Sub InitialiseLanguages()
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        ' Unlike template building there is no guard here, so each call
                        ' re-initialises every language of every enabled plug-in.
                        languageItem.SyntaxLanguage.Initialise()
                    Next
                End If
            Next
        End Sub

#End Region

#Region "Properties - Public Shared"
        ''' <summary>
        ''' Starts as Nothing and is only filled by SetDefaultLanguage or an outside setter, so
        ''' readers must cope with Nothing before that.
        ''' </summary>
        Private Shared _defaultLanguage As String = Nothing
        Public Shared Property DefaultLanguage() As String
            Get
                Return _defaultLanguage
            End Get
            Set(ByVal value As String)
                _defaultLanguage = value
            End Set
        End Property
#End Region

#Region "Methods - Public Shared"
        ''' <summary>
        ''' Chooses a language that has a filter able to compile. Exit For leaves only the filter
        ''' loop and scanning carries on, so the last such language across all enabled plug-ins is
        ''' the one kept. If none can compile, DefaultLanguage keeps its previous value.
        ''' </summary>
        Public Shared Sub SetDefaultLanguage()
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        For Each filterItem As Collections.Filter In languageItem.Filters.Collection
                            If filterItem.CanCompile Then
                                Languages.DefaultLanguage = languageItem.Key
                                Exit For
                            End If
                        Next
                    Next
                End If
            Next
        End Sub
        ''' <summary>
        ''' Resolves through the project's stored language key, so a project whose key belongs to a
        ''' disabled or absent plug-in yields Nothing.
        ''' </summary>
        Public Shared Function GetLanguageFromProject(ByVal project As Collections.Project) As Collections.Language
            Return GetLanguageFromKey(project.Properties.Language)
        End Function

        Public Shared Function GetLanguageFromKey(ByVal key As String) As Collections.Language
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        ' The comparison ignores case under the current culture, so "vbnet" finds
                        ' a language keyed "VBNet".
                        If languageItem.Key.Equals(key, StringComparison.CurrentCultureIgnoreCase) Then
                            Return languageItem
                        End If
                    Next
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Normalises a key to the casing the plug-in declares. For example, "csharp" returns
        ''' "CSharp" when that is the registered key, or Nothing when no enabled plug-in has it.
        ''' </summary>
        Public Shared Function GetFormattedLanguageKeyFromLanguageKey(ByVal languageKey As String) As String
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        If languageItem.Key.Equals(languageKey, StringComparison.CurrentCultureIgnoreCase) Then
                            Return languageItem.Key
                        End If
                    Next
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Searches in two stages: first the plug-in filters, then the file-extension associations
        ''' in Settings, which are consulted only when no filter matches.
        ''' </summary>
        Public Shared Function GetLanguageFromExtension(ByVal [extension] As String) As Collections.Language
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        'Loop thru each filter in the language
                        For Each filterItem As Collections.Filter In languageItem.Filters.Collection
                            ' Wrapping both sides in pipes forces a whole-token match against the
                            ' pipe-separated Wildcards list, lower-cased. With Wildcards
                            ' "*.vb|*.bas" the tested string is "|*.vb|*.bas|", so "*.BAS" matches
                            ' but "*.b" does not.
                            If ("|" & filterItem.Wildcards & "|").ToLower.Contains("|" & [extension].ToLower & "|") Then
                                Return languageItem
                            End If
                        Next
                    Next
                End If
            Next
            'If not found check any assocs in settings
            [extension] = [extension].Replace(".", "")
            ' Every dot has just been stripped, so ".vb" is compared as "vb" against the stored
            ' association. The association's key is then resolved, which gives Nothing if that
            ' language's plug-in is not enabled.
            For Each extensionItem As Collections.FileExtension In Settings.FileExtensions
                If extensionItem.Extension.Equals([extension], StringComparison.CurrentCultureIgnoreCase) Then
                    Return GetLanguageFromKey(extensionItem.Language)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Convenience overload that also counts languages not flagged as shown.
        ''' </summary>
        Public Shared Function LanguageKeyExists(ByVal languageKey As String) As Boolean
            Return LanguageKeyExists(languageKey, False)
        End Function

        Public Shared Function LanguageKeyExists(ByVal languageKey As String, ByVal shownLanguageOnly As Boolean) As Boolean
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        ' When shownLanguageOnly is False every language qualifies. When it is
                        ' True, only languages flagged ShownLanguage are compared, so a hidden
                        ' language's key reports False.
                        If (Not shownLanguageOnly) _
                        Or (shownLanguageOnly And languageItem.ShownLanguage) Then
                            If languageItem.Key.Equals(languageKey, StringComparison.CurrentCultureIgnoreCase) Then
                                Return True
                            End If
                        End If
                    Next
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Uses the same two-stage search as GetLanguageFromExtension, but yields a key instead of
        ''' a language.
        ''' </summary>
        Public Shared Function GetLanguageKeyFromExtension(ByVal [extension] As String) As String
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        'Loop thru each filter in the language
                        For Each filterItem As Collections.Filter In languageItem.Filters.Collection
                            If ("|" & filterItem.Wildcards & "|").ToLower.Contains("|" & [extension].ToLower & "|") Then
                                Return languageItem.Key
                            End If
                        Next
                    Next
                End If
            Next
            'If not found check any assocs in settings
            [extension] = [extension].Replace(".", "")
            For Each extensionItem As Collections.FileExtension In Settings.FileExtensions
                If extensionItem.Extension.Equals([extension], StringComparison.CurrentCultureIgnoreCase) Then
                    ' Returns the association's key as stored, without checking that an enabled
                    ' plug-in supplies it, so GetLanguageFromKey may not be able to resolve the
                    ' result.
                    Return extensionItem.Language
                End If
            Next
            Return Nothing
        End Function
#End Region

#Region "Methods - Public Shared"
        ''' <summary>
        ''' When the key resolves to no language, the function ends without a Return and so yields
        ''' the Boolean default False.
        ''' </summary>
        Public Shared Function HasSyntaxLanguage(ByVal languageKey As String) As Boolean
            Dim language As Collections.Language = GetLanguageFromKey(languageKey)
            If language IsNot Nothing Then
                Return language.HasSyntaxLanguage
            End If
        End Function

        ''' <summary>
        ''' Refreshes only languages flagged UpdateRequired and clears the flag afterwards, so the
        ''' next call skips them. Open documents using each refreshed language get their fonts and
        ''' colours repainted.
        ''' </summary>
        Public Shared Sub Refresh()
            Dim bUserWarned As Boolean = False

            'Refresh the xml settings, that are not user based
            For Each plugInItem As Collections.PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    'Loop thru each language in the plug-in
                    For Each languageItem As Collections.Language In plugInItem.Assembly.Languages.Collection
                        If languageItem.SyntaxLanguage.UpdateRequired Then
                            ' The flag is still True at this point, so this refresh is asked to
                            ' reload keywords.
                            languageItem.SyntaxLanguage.Refresh(languageItem.SyntaxLanguage.UpdateRequired)
                            languageItem.SyntaxLanguage.UpdateRequired = False
                            TabbedDocuments.RefreshFontAndColors(languageItem)
                        End If
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Key-based overload; an unknown key does nothing.
        ''' </summary>
        Public Shared Sub Refresh(ByVal languageKey As String, ByVal reloadLanguageKeywords As Boolean)
            Dim language As Collections.Language = GetLanguageFromKey(languageKey)
            If language IsNot Nothing Then
                Refresh(language, reloadLanguageKeywords)
            End If
        End Sub
        Public Shared Sub Refresh(ByVal language As Collections.Language, ByVal reloadLanguageKeywords As Boolean)
            ' Languages without a syntax language are skipped. Otherwise the refresh is followed
            ' by telling the open tabbed documents to refresh their language.
            If language IsNot Nothing AndAlso language.HasSyntaxLanguage Then
                language.SyntaxLanguage.Refresh(reloadLanguageKeywords)
                TabbedDocuments.RefreshLanguage()
            End If
        End Sub

        ''' <summary>
        ''' Falls back to the editor library's PlainText language for unknown keys and for languages
        ''' lacking a syntax definition, so callers never receive Nothing.
        ''' </summary>
        Public Shared Function GetSyntaxLanguage(ByVal languageKey As String) As ActiproSoftware.SyntaxEditor.SyntaxLanguage
            Dim language As Collections.Language = GetLanguageFromKey(languageKey)
            If language IsNot Nothing AndAlso language.HasSyntaxLanguage Then
                Return language.SyntaxLanguage.Language
            End If
            Return ActiproSoftware.SyntaxEditor.SyntaxLanguage.PlainText
        End Function

        ''' <summary>
        ''' An unknown key falls through to the Boolean default False, so the drop-down is treated
        ''' as hidden.
        ''' </summary>
        Public Shared Function ShowTypeMemberDropDown(ByVal languageKey As String) As Boolean
            Dim language As Collections.Language = GetLanguageFromKey(languageKey)
            If language IsNot Nothing Then
                Return language.TypeMemberDropDown.Visible
            End If
        End Function

        ''' <summary>
        ''' Fills file.Tokens with user tokens. When the file is open, the editor's live document is
        ''' reused so unsaved edits are parsed; otherwise the file is loaded from disk into a
        ''' temporary document.
        ''' </summary>
        Public Shared Sub ParseDocumentTokens(ByVal [file] As Collections.File)
            Dim document As ActiproSoftware.SyntaxEditor.Document = Nothing
            Dim loaded As Boolean = False
            Try
                ' Both a language and an existing file on disk are required; otherwise nothing is
                ' parsed.
                If (Not [file].Language Is Nothing) And System.IO.File.Exists([file].FilePath) Then
                    'Get the document
                    Dim editor As Gui.TabbedDocument.Editor = TabbedDocuments.GetExistingEditor([file])
                    If Not editor Is Nothing Then
                        document = editor.SyntaxEditor.Document
                    Else
                        document = New ActiproSoftware.SyntaxEditor.Document()
                        document.Language = Framework.Languages.GetSyntaxLanguage([file].Language)
                        document.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
                        document.LoadFile([file].FilePath)
                        ' Marks the document as created here, so the Finally block disposes only
                        ' temporary documents and never the editor's live one.
                        loaded = True
                    End If

                    'Get all the tokens
                    If TypeOf document.Language Is Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage Then
                        Dim language As Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage = document.Language
                        language.PerformUserTokenParsing(document, [file].Tokens)
                    End If
                End If
            Catch ex As Exception
            Finally
                ' Any exception from loading or parsing is discarded by the empty Catch, and
                ' disposal still runs here.
                If loaded Then
                    document.Dispose()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Comment-token counterpart of ParseDocumentTokens. It has no exception handling, so load
        ''' or parse errors reach the caller.
        ''' </summary>
        Public Shared Sub ParseCommentTokens(ByVal [file] As Collections.File)
            If Not [file].Language Is Nothing Then
                Dim document As ActiproSoftware.SyntaxEditor.Document = Nothing
                Dim loaded As Boolean = False
                'Get the document
                Dim editor As Gui.TabbedDocument.Editor = TabbedDocuments.GetExistingEditor([file])
                If Not editor Is Nothing Then
                    ' The editor is a UI control, so a call from another thread is re-dispatched
                    ' to the editor's thread. Invoke blocks until that re-entrant call finishes,
                    ' and then this call exits.
                    If editor.InvokeRequired Then
                        editor.Invoke(New Action(Of Collections.File)(AddressOf ParseCommentTokens), [file])
                        Exit Sub
                    End If
                    document = editor.SyntaxEditor.Document
                Else
                    document = New ActiproSoftware.SyntaxEditor.Document()
                    ' Here the file is loaded before the language is assigned, the reverse of the
                    ' order in ParseDocumentTokens.
                    document.LoadFile([file].FilePath)
                    document.Language = Framework.Languages.GetSyntaxLanguage([file].Language)
                    document.Outlining.Mode = ActiproSoftware.SyntaxEditor.OutliningMode.Automatic
                    loaded = True

                End If
                'Get all the tokens
                If TypeOf document.Language Is Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage Then
                    Dim language As Gui.Controls.ProjectStudioDynamicOutliningSyntaxLanguage = document.Language
                    language.PerformCommentTokenParsing(document, [file].Tokens)
                End If
                ' Only the temporary document built above is disposed; the editor's own document
                ' is left alone.
                If loaded Then
                    document.Dispose()
                End If
            End If
        End Sub

#End Region

    End Class
End Namespace
