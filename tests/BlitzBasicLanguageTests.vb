Imports ActiproSoftware.SyntaxEditor
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.Controls
Imports Xunit

''' <summary>
''' Outlining, IntelliSense, Object Browser, type and member boxes, help: the
''' BlitzBasic plug-in's language with the compiler stand-in stubs/Blitz3D as its path, its
''' TokenParser and its settings.
''' </summary>
Public Class BlitzBasicLanguageTests
    Implements IDisposable

    Private Const Source As String = "Type Foo" & vbLf & " Field x" & vbLf & "End Type" & vbLf &
        ";#Region ""Setup""" & vbLf & "Function Bar(a, b$)" & vbLf & " Plot a, 1" & vbLf & "End Function" & vbLf &
        ";#End Region" & vbLf & "Global g = Bar(1, ""x"")" & vbLf
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own folder. The "N" format
    ''' gives 32 hex digits with no hyphens, which keeps the name usable as a path.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "BlitzBasicTests-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Holds the plug-in's settings from before the constructor changed the path; Dispose loads
    ''' them back so each test leaves the settings as it found them.
    ''' </summary>
    Private ReadOnly _saved As Xml.XmlDocument

    ''' <summary>Keeps the plug-in's settings and points its BlitzBasic path at the stand-in.</summary>
    Public Sub New()
        ' Called for its effect before any settings are read; its result is not used.
        Program.Ide()
        IO.Directory.CreateDirectory(_folder)
        ' The settings are read before the new path is loaded, so _saved holds the earlier values
        ' and not this test's path.
        _saved = BlitzBasicSettings()
        LoadBlitzBasicSettings("<Path>" & BlitzBasicStandIn & "</Path>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The predicate also matches HelpBrowser and ObjectBrowser tabs, which the help and Object
        ' Browser tests open and which are not files in _folder.
        CloseDocumentsFrom(_folder, Function(content) TypeOf content Is ProjectStudio.Gui.TabbedDocument.HelpBrowser OrElse TypeOf content Is ProjectStudio.Gui.TabbedDocument.ObjectBrowser)
        ' Runs on the window thread through OnUi, before the folder is deleted.
        OnUi(Sub() BlitzBasicPlugIn().Settings.Load(_saved))
        IO.Directory.Delete(_folder, True)
    End Sub

    Private Shared Function PlugInType(ByVal name As String) As Type
        ' Passing True makes GetType throw when the type is missing instead of returning Nothing,
        ' so a renamed plug-in type fails the test at once.
        Return BlitzBasicPlugIn().GetType().Assembly.GetType(name, True)
    End Function

    ''' <summary>Reads, or with a value sets, a shared property of the plug-in's Internal class.</summary>
    Private Shared Function Internal(ByVal name As String, Optional ByVal value As Object = Nothing) As Object
        ' The property is shared, so Nothing is passed as the target to both SetValue and
        ' GetValue.
        Dim [property] = PlugInType("PlugIns.Internal").GetProperty(name)
        ' Only a non-Nothing value is written, so this helper cannot set a property to Nothing; it
        ' always returns the value read after any write.
        If value IsNot Nothing Then [property].SetValue(Nothing, value)
        Return [property].GetValue(Nothing)
    End Function

    Private Shared Function Language() As Collections.Language
        Return Languages.GetLanguageFromKey("Blitz3d/Basic")
    End Function

    Private Function OpenProgram(Optional ByVal text As String = Source) As ProjectStudio.Gui.TabbedDocument.Editor
        Dim path As String = IO.Path.Combine(_folder, "main.bb")
        ' Each call overwrites the same main.bb, so a test that calls this twice reopens the same
        ' path.
        IO.File.WriteAllText(path, text)
        Dim editor = OnUi(Function()
                              Functions.OpenFile(path)
                              Return TabbedDocuments.ActiveEditor()
                          End Function)
        ' Waits up to 50 × 100 ms = 5 seconds for the file's token parser to find keywords. If
        ' none appear, the loop ends and the test goes on without failing here.
        For i As Integer = 1 To 50
            If OnUi(Function() editor.File.Tokens.Keywords.Count) > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Focuses the editor so later Buttons commands and key presses act on this document.
        OnUi(Sub() editor.SyntaxEditor.Select())
        Return editor
    End Function

    Private Shared Function ParsedDocument(ByVal text As String) As Document
        Dim document As New Document
        ' The language and the outlining mode are set before Text, so the text is lexed and
        ' outlined under them when it is assigned.
        document.Language = Language().SyntaxLanguage.Language
        document.Outlining.Mode = OutliningMode.Automatic
        document.Text = text
        Return document
    End Function

    ''' <summary>A key pressed in the editor's text box.</summary>
    Private Shared Sub Press(ByVal editor As SyntaxEditor, ByVal key As Keys)
        ' Calls the editor's private Box_KeyDown handler through reflection, with the editor as
        ' sender. The key is handled as if it came from the text box, without real focus or window
        ' messages.
        GetType(SyntaxEditor).GetMethod("Box_KeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, {editor, New KeyEventArgs(key)})
    End Sub

    ''' <summary>Characters typed in the editor's text box.</summary>
    Private Shared Sub TypeText(ByVal editor As SyntaxEditor, ByVal text As String)
        For Each c As Char In text
            ' Each character goes through the private Box_KeyPress handler one at a time, in
            ' order.
            GetType(SyntaxEditor).GetMethod("Box_KeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(editor, {editor, New KeyPressEventArgs(c)})
        Next
    End Sub

    ''' <summary>Edit > IntelliSense > Insert Snippet at the end of the editor's text; gives the list of its popup.</summary>
    Private Shared Function InsertSnippet(ByVal se As SyntaxEditor) As ListBox
        ' The caret is moved to the end so the chosen snippet is inserted after the existing text.
        se.Caret.Offset = se.Document.Text.Length
        Buttons.DisplayCodeSnippets()
        ' Reads the private _popup field of the code-snippet prompt, since the popup is not
        ' reachable publicly.
        Dim popup = DirectCast(GetType(IntelliPromptCodeSnippets).GetField("_popup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(se.IntelliPrompt.CodeSnippets), Control)
        ' Single throws unless the popup holds exactly one ListBox.
        Return popup.Controls.OfType(Of ListBox).Single()
    End Function

    <Fact>
    Public Sub DefinitionTokensAndOutliningNodesWithCollapsedLabels()
        Dim document As Document = OnUi(Function() ParsedDocument(Source))
        Assert.Equal("PlugIns.Languages.BlitzBasic.BlitzBasicDynamicSyntaxLanguage", document.Language.GetType().FullName)
        ' Copies the tokens by index into a list so LINQ can be used on them.
        Dim tokens = Enumerable.Range(0, document.Tokens.Count).Select(Function(i) document.Tokens(i)).ToList()
        ' Returns the key of the first token whose text equals the word. "End Function" is matched
        ' as one two-word token.
        Dim keyOf = Function(word As String) tokens.First(Function(t) document.GetTokenText(t) = word).Key
        Assert.Equal("TypeReservedWordToken", keyOf("Type"))
        Assert.Equal("FunctionReservedWordToken", keyOf("Function"))
        Assert.Equal("ReservedWordToken", keyOf("Plot"))
        Assert.Equal("RegionPreProcessorDirectiveStartToken", keyOf(";#Region"))
        Assert.Equal("EndFunctionReservedWordToken", keyOf("End Function"))

        Dim root As OutliningNode = document.Outlining.RootNode
        ' Two top-level nodes: the Type block and the Setup region. The function node is nested
        ' inside the region, as root(1)(0).
        Assert.Equal(2, root.Count)
        Assert.Equal(" Type Foo ... ", root(0).CollapsedText)
        Assert.Equal(" Setup ", root(1).CollapsedText)
        Assert.Equal(" Function Bar ... ", root(1)(0).CollapsedText)
        ' The function node ends right after "End Function", not after the line feed. In Source,
        ' End Function starts at 75 and is 12 characters long, so EndOffset is 87.
        Assert.Equal(Source.IndexOf("End Function") + "End Function".Length, root(1)(0).EndOffset)
    End Sub

    <Fact>
    Public Sub OutliningCommandsToggleCollapseStopAndStart()
        Dim editor = OpenProgram()
        OnUi(Sub()
                 Dim outlining = editor.SyntaxEditor.Document.Outlining
                 editor.SyntaxEditor.Caret.Offset = 2
                 Buttons.ToggleOutliningExpansion()
                 Assert.False(outlining.RootNode(0).Expanded)
                 ' With one node collapsed, Toggle All expands every node, including the function
                 ' nested in the region.
                 Buttons.ToggleAllOutlining()
                 Assert.True(outlining.RootNode(0).Expanded AndAlso outlining.RootNode(1)(0).Expanded)
                 Buttons.CollapseToDefinitions()
                 Assert.False(outlining.RootNode(1).Expanded OrElse outlining.RootNode(1)(0).Expanded)
                 ' Stopping outlining removes every node; starting automatic outlining rebuilds
                 ' the same two top-level nodes.
                 Buttons.StopOutlining()
                 Assert.Equal(0, outlining.RootNode.Count)
                 Buttons.StartAutomaticOutlining()
                 Assert.Equal(OutliningMode.Automatic, outlining.Mode)
                 Assert.Equal(2, outlining.RootNode.Count)
             End Sub)
    End Sub

    <Fact>
    Public Sub CollapsedNodesShowAsTheirLabelsAndTheCaretGoToLineAndSaveKeepToTheDocument()
        Dim editor = OpenProgram()
        ' Shows what the text box displays when the Type block and the region are both collapsed:
        ' each is replaced by its label, and only the Global line stays as text.
        Dim collapsed As String = " Type Foo ... " & vbLf & " Setup " & vbLf & "Global g = Bar(1, ""x"")" & vbLf
        OnUi(Sub()
                 ' The editor's first RichTextBox child shows the displayed text, in which
                 ' collapsed nodes appear as their labels.
                 Dim se = editor.SyntaxEditor, box = se.Controls.OfType(Of RichTextBox)().First()
                 ' The caret is in the function, which is the innermost node there, so only the
                 ' function collapses and the region around it stays open.
                 se.Caret.Offset = Source.IndexOf("Plot")
                 Buttons.ToggleOutliningExpansion()
                 Assert.Equal(Source.Replace("Function Bar(a, b$)" & vbLf & " Plot a, 1" & vbLf & "End Function", " Function Bar ... "), box.Text)
                 Buttons.ToggleOutliningExpansion()
                 Assert.Equal(Source, box.Text)
                 Buttons.ToggleAllOutlining()
                 Assert.Equal(collapsed, box.Text)
                 Buttons.ToggleAllOutlining()
                 Assert.Equal(Source, box.Text)
                 Buttons.CollapseToDefinitions()
                 Assert.Equal(collapsed, box.Text)
                 Using form As New ProjectStudio.Gui.Forms.GoToLine(se)
                     form.Controls.Find("txtLineNumber", True)(0).Text = "9"
                     Click(form, "btnOk_Click")
                 End Using
                 ' The caret maps document offsets to box offsets. Global is at offset 101 in
                 ' Source but at 14 + 1 + 7 + 1 = 23 in the collapsed box text.
                 Assert.Equal(collapsed.IndexOf("Global"), box.SelectionStart)
                 TypeText(se, "x")
                 Buttons.SaveFile()
                 ' The "x" typed at the caret goes in before Global, while the box still shows the
                 ' collapsed labels.
                 Assert.Equal(collapsed.Replace("Global", "xGlobal"), box.Text)
             End Sub)
        ' The file on disk holds the full expanded text. CRs are removed so the comparison does
        ' not depend on the line-end style the save wrote.
        Assert.Equal(Source.Replace("Global", "xGlobal"), IO.File.ReadAllText(editor.File.FilePath).Replace(vbCr, ""))
    End Sub

    <Fact>
    Public Sub IntelliSenseListsQuickInfoParameterInfoAndGoesToDefinition()
        Dim editor = OpenProgram()
        OnUi(Sub()
                 Dim se = editor.SyntaxEditor
                 ' Puts the caret in the middle of "Plot", between "Pl" and "ot".
                 se.Caret.Offset = Source.IndexOf("Plot") + 2
                 Buttons.DisplayQuickInfo()
                 ' Reads the private _popup field of QuickInfo to check that the tip is shown.
                 Dim tip = DirectCast(GetType(IntelliPromptQuickInfo).GetField("_popup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(se.IntelliPrompt.QuickInfo), Control)
                 Assert.True(tip.Visible)
                 ' The signature comes from the keyword list read from the compiler at
                 ' BlitzBasicStandIn.
                 Assert.Contains("Plot%(x%,y%)", tip.Controls(0).Text)

                 Buttons.DisplayObjectMemberList()
                 Assert.True(se.IntelliPrompt.MemberList.Visible)
                 ' More than 100 entries means the list holds the language's keywords and not just
                 ' the words of this document.
                 Assert.True(se.IntelliPrompt.MemberList.Count > 100)

                 ' Offset + 5 is just after "Bar(1", before the comma, inside the argument list.
                 se.Caret.Offset = Source.IndexOf("Bar(1") + 5
                 Buttons.DisplayParameterInfo()
                 Assert.True(se.IntelliPrompt.ParameterInfo.Visible)
                 Assert.Contains("<b>Bar</b>", se.IntelliPrompt.ParameterInfo.Info(0))

                 ' Offset + 1 is inside the word "Bar".
                 se.Caret.Offset = Source.IndexOf("Bar(1") + 1
                 Buttons.GotoDefinition()
                 ' Index 4 is the line with "Function Bar".
                 Assert.Equal(4, se.SelectedView.CurrentDocumentLine.Index)
             End Sub)
    End Sub

    ''' <summary>Only spaces before the word at the start of the document: the lookup ends.</summary>
    <Fact>
    Public Sub GoToDefinitionOfAWordWithOnlySpacesBeforeItAtTheStartGoesToIt()
        Dim editor = OpenProgram(" Bar()" & vbLf & "Function Bar()" & vbLf & "End Function" & vbLf)
        ' BeginInvoke is used instead of OnUi so the test thread can give up after 10 seconds
        ' rather than block forever if the lookup never returns.
        Dim lookup = Program.Ide().BeginInvoke(CType(Sub()
                                                        editor.SyntaxEditor.Caret.Offset = 2
                                                        Buttons.GotoDefinition()
                                                    End Sub, MethodInvoker))
        Assert.True(lookup.AsyncWaitHandle.WaitOne(10000))
        Assert.Equal(1, OnUi(Function() editor.SyntaxEditor.SelectedView.CurrentDocumentLine.Index))
    End Sub

    <Fact>
    Public Sub EnterAfterAWordNoListItemBeginsGoesIntoTheDocumentAndAWordAnItemBeginsCompletes()
        Dim editor = OpenProgram("Type Enemy" & vbLf & " Field health" & vbLf & "End Type" & vbLf)
        OnUi(Sub()
                 Dim se = editor.SyntaxEditor
                 se.Caret.Offset = se.Document.Text.Length
                 ' No item in the member list begins with the typed word, so the Enter that
                 ' follows must insert a new line and not complete anything.
                 TypeText(se, "f# = 3.14")
                 Press(se, Keys.Enter)
                 Assert.False(se.IntelliPrompt.MemberList.Visible)
                 ' "En" begins the list item "Enemy", so the next Enter completes the word instead
                 ' of starting a new line.
                 TypeText(se, "e.En")
                 Press(se, Keys.Enter)
                 ' The \s* allows for any indent the editor adds after the line break.
                 Assert.Matches("End Type\nf# = 3\.14\n\s*e\.Enemy$", se.Document.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub EnterTypesClosingKeywordsAndTabExpandsASnippet()
        ' Writes a user snippet with the shortcut "rep", where $end$ marks where the caret goes.
        ' The Finally block deletes it so it does not show up in other tests.
        Dim snippet As String = IO.Path.Combine(FilesAndFolders.UserCodeSnippetsFolder, "BlitzBasic", "BlitzBasicTests.snippet")
        IO.File.WriteAllText(snippet, "<CodeSnippets><CodeSnippet><Header><Title>Repeat loop</Title><Shortcut>rep</Shortcut><SnippetTypes><SnippetType>Expansion</SnippetType></SnippetTypes></Header><Snippet><Code>Repeat" & vbLf & "$end$" & vbLf & "Until KeyHit(1)</Code></Snippet></CodeSnippet></CodeSnippets>")
        Try
            ' There is no trailing line feed, so the caret at the end sits right after "Function
            ' Baz()".
            Dim editor = OpenProgram("Function Baz()")
            OnUi(Sub()
                     Dim se = editor.SyntaxEditor
                     se.Caret.Offset = se.Document.Text.Length
                     ' Enter after an opening Function line adds the matching End Function.
                     Press(se, Keys.Enter)
                     Assert.Matches("^Function Baz\(\)\s+End Function\s*$", se.Document.Text)
                     ' Puts "While x" at the caret, on the new line between the function's opening
                     ' and closing lines.
                     se.SelectedView.InsertSurroundingText(DocumentModificationType.Typing, "While x", Nothing)
                     Press(se, Keys.Enter)
                     Assert.Matches("While x\s+Wend\s+End Function", se.Document.Text)
                     se.SelectedView.InsertSurroundingText(DocumentModificationType.Typing, "rep", Nothing)
                     ' Tab after the shortcut "rep" expands the snippet, and the Repeat block
                     ' lands between While x and Wend.
                     Press(se, Keys.Tab)
                     Assert.Matches("Repeat\s+Until KeyHit\(1\)\s+Wend", se.Document.Text)
                 End Sub)
        Finally
            IO.File.Delete(snippet)
        End Try
    End Sub

    <Fact>
    Public Sub InsertSnippetListsTheSnippetsAndEnterInsertsTheChosenOne()
        Dim snippet As String = IO.Path.Combine(FilesAndFolders.UserCodeSnippetsFolder, "BlitzBasic", "BlitzBasicInsertTests.snippet")
        ' This snippet has a title but no shortcut, so it can only be reached through the Insert
        ' Snippet list.
        IO.File.WriteAllText(snippet, "<CodeSnippets><CodeSnippet><Header><Title>Zz loop</Title><Description>A loop</Description></Header><Snippet><Code>Repeat" & vbLf & "$end$" & vbLf & "Until KeyHit(1)</Code></Snippet></CodeSnippet></CodeSnippets>")
        Try
            Dim editor = OpenProgram("Global g" & vbLf)
            OnUi(Sub()
                     Dim se = editor.SyntaxEditor
                     Dim list = InsertSnippet(se)
                     ' The popup must be visible and tall enough to show at least one item.
                     Assert.True(list.Parent.Visible AndAlso list.ClientSize.Height >= list.ItemHeight)
                     ' Down moves to this test's snippet, in the "My Code Snippets" folder after the program's own.
                     For Each item As Object In list.Items.Cast(Of Object).TakeWhile(Function(i) Not i.ToString().EndsWith("My Code Snippets\Zz loop"))
                         ' The number of Down presses equals the index of the test's item. If the
                         ' item is missing, the loop presses Down once for every item.
                         Press(se, Keys.Down)
                     Next
                     Press(se, Keys.Enter)
                     Assert.False(list.Parent.Visible)
                     ' The $end$ marker does not appear in the inserted text.
                     Assert.Matches("^Global g\s+Repeat\s+Until KeyHit\(1\)$", se.Document.Text)
                 End Sub)
        Finally
            IO.File.Delete(snippet)
        End Try
    End Sub

    <Fact>
    Public Sub InsertSnippetOffersTheSnippetsShippedWithTheProgram()
        Dim editor = OpenProgram("Global g" & vbLf)
        OnUi(Sub()
                 Dim se = editor.SyntaxEditor
                 Dim list = InsertSnippet(se)
                 ' Assert.Subset checks that both shipped titles are among the listed items.
                 Assert.Subset(New HashSet(Of String)(list.Items.Cast(Of Object).Select(Function(i) i.ToString())), New HashSet(Of String)({"For ... Next", "Function ... End Function"}))
                 ' FindStringExact returns -1 when the title is absent.
                 list.SelectedIndex = list.FindStringExact("Function ... End Function")
                 Press(se, Keys.Enter)
                 ' The shipped function snippet inserts "Function Name()" with its End Function.
                 Assert.Matches("^Global g\s+Function Name\(\)\s+End Function$", se.Document.Text)
             End Sub)
    End Sub

    <Fact>
    Public Sub KeywordsComeFromTheCompilersDumpAndFillTheReservedWords()
        Dim keywords As KeywordTokenCollection = Language().SyntaxLanguage.LanguageKeywords
        Dim graphics = keywords("Graphics")
        ' Graphics has four parameters; the next assert shows width and height are required and
        ' depth and mode optional.
        Assert.Equal({"width", "height", "depth", "mode"}, graphics.Parameters.Cast(Of KeywordToken).Select(Function(p) p.Name).ToArray())
        Assert.Equal({False, False, True, True}, graphics.Parameters.Cast(Of KeywordToken).Select(Function(p) p.IsOptional).ToArray())
        ' Context help points to the command's page under the help folder at BlitzBasicStandIn.
        Assert.Equal(IO.Path.Combine(BlitzBasicStandIn, "help", "commands", "2d_commands", "Graphics.htm"), graphics.ContextHelp)
        Assert.NotNull(keywords("While"))

        ' The same dump, tokenised and read by the plug-in's TokenParser as SyntaxLanguage does.
        Dim parsed As New KeywordTokenCollection
        ' GetLanguageKeywords is shared, so Invoke takes Nothing as the target. It reads the given
        ' document and fills the collection passed in, here from two CRLF-separated lines in the
        ' compiler's dump form.
        OnUi(Sub() PlugInType("PlugIns.Languages.BlitzBasic.TokenParser").GetMethod("GetLanguageKeywords").Invoke(Nothing, {ParsedDocument("GraphicsWidth%()" & vbCrLf & "Color(red,green,blue)" & vbCrLf), parsed}))
        ' The % type suffix is not part of the keyword name.
        Assert.Equal({"GraphicsWidth", "Color"}, parsed.Cast(Of KeywordToken).Select(Function(k) k.Name).ToArray())
        ' The three names inside Color's parentheses become its three parameters.
        Assert.Equal(3, parsed("Color").Parameters.Count)
    End Sub

    <Fact>
    Public Sub TokenParserFindsTheFunctionsTypesAndVariablesOfAProgram()
        Dim tokens As New TokensCollection
        ' Fills the tokens collection from the document, the same way the editor's token parser
        ' does.
        OnUi(Sub() DirectCast(Language().SyntaxLanguage.Language, ProjectStudioDynamicOutliningSyntaxLanguage).PerformUserTokenParsing(ParsedDocument(Source), tokens))
        Dim found = tokens.Keywords.Cast(Of KeywordToken).ToDictionary(Function(k) k.Name)
        Assert.Equal(KeywordToken.TokenTypes.Type, found("Foo").TokenType)
        Assert.Equal(KeywordToken.TokenTypes.Member, found("Bar").TokenType)
        Assert.Equal(4, found("Bar").StartLine)
        ' The $ suffix is dropped from the parameter name "b$".
        Assert.Equal("b", found("Bar").Parameters.Cast(Of KeywordToken).Last().Name)
        Assert.Equal(KeywordToken.TokenTypes.Variable, found("x").TokenType)
        ' The field x has the type Foo as its parent.
        Assert.Same(found("Foo"), found("x").Parent)
        Assert.Equal(KeywordToken.TokenTypes.Variable, found("g").TokenType)
        ' Compared in lower case, so the letter case of the Procedure value does not matter.
        Assert.Equal("global", found("g").Procedure.ToLower())
    End Sub

    <Fact>
    Public Sub SettingsSaveThenLoadKeepPathOutputTypeAndColours()
        ' Uses the last colour template so that it differs from whatever was current before.
        Dim colours = FontAndColors.Collection.Cast(Of FontAndColor).Last()
        OnUi(Sub()
                 Internal("CompileOutputType", Language().CompilerOutputTypes.Collection.Item("Quite"))
                 Internal("SelectedFontAndColor", colours)
             End Sub)
        ' Saves the settings with the output type and colours just set, to reload them after the
        ' failing loads below.
        Dim saved = BlitzBasicSettings()
        ' _folder holds no compiler, and Default replaces the Quite output type.
        LoadBlitzBasicSettings("<Path>" & _folder & "</Path><CompileOutputType>Default</CompileOutputType>")
        ' A path without the compiler leaves the language without keywords, as plain text.
        Assert.Same(SyntaxLanguage.PlainText, Language().SyntaxLanguage.Language)
        ' An output type or colour template that does not exist keeps the current one.
        LoadBlitzBasicSettings("<CompileOutputType>Loud</CompileOutputType><FontAndColor>No such colours</FontAndColor>")
        ' The Loud output type does not exist, so the Default set by the previous load is kept.
        Assert.Equal("Default", DirectCast(Internal("CompileOutputType"), CompilerOutputType).Name)

        ' Loading the saved settings brings back the path, the output type and the same colour
        ' object. The keywords return because the path points at the compiler again.
        OnUi(Sub() BlitzBasicPlugIn().Settings.Load(saved))
        Assert.Equal(BlitzBasicStandIn, Internal("BlitzBasicPath"))
        Assert.Equal("Quite", DirectCast(Internal("CompileOutputType"), CompilerOutputType).Name)
        Assert.Same(colours, Internal("SelectedFontAndColor"))
        Assert.True(Language().SyntaxLanguage.LanguageKeywords.Count > 100)
    End Sub

    <Fact>
    Public Sub ObjectBrowserListsTheCommandsAndShowsTheirHelp()
        OnUi(Sub()
                 Buttons.ActivateObjectBrowser()
                 Dim browser = TabbedDocuments.ActiveObjectBrowser()
                 Dim assemblies = Find(Of TreeView)(browser, "tvwAssembly")
                 ' Single throws unless exactly one node matches, so duplicated language or
                 ' category nodes would also fail the test.
                 Dim blitz = assemblies.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Blitz3d/Basic")
                 Dim graphics = blitz.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Blitz 2d").Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "Graphics")
                 ' Selecting the Graphics category fills the commands tree.
                 assemblies.SelectedNode = graphics
                 Dim commands = Find(Of TreeView)(browser, "tvwCommands")
                 ' Selecting the Plot command loads its help page into the wbrHelp browser.
                 commands.SelectedNode = commands.Nodes.Cast(Of TreeNode).Single(Function(n) n.Text.StartsWith("Plot%("))
                 Dim help = Find(Of Madisoft.Controls.WebBrowser)(browser, "wbrHelp")
                 Assert.True(help.Visible)
                 Assert.Equal(New Uri(IO.Path.Combine(BlitzBasicStandIn, "help", "commands", "2d_commands", "Plot.htm")), help.Url)
             End Sub)
    End Sub

    <Fact>
    Public Sub TypeAndMemberBoxesListTheDocumentsTokensAndGoToThem()
        Dim editor = OpenProgram()
        ' The boxes are refilled by the editor's token parser a second after the text changed.
        Threading.Thread.Sleep(1500)
        OnUi(Sub()
                 Dim se = editor.SyntaxEditor
                 se.SelectedView.GoToLine(8)
                 Dim types = Find(Of ComboBox)(editor, "cboTypeList")
                 Dim members = Find(Of ComboBox)(editor, "cboMemberList")
                 Assert.Equal({"(General)", "Foo"}, types.Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray())
                 ' Choosing Bar in the member box moves the caret to its definition line, index 4.
                 members.SelectedIndex = members.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().StartsWith("Bar"))
                 Assert.Equal(4, se.SelectedView.CurrentDocumentLine.Index)
                 types.SelectedIndex = 1
                 Assert.Equal(0, se.SelectedView.CurrentDocumentLine.Index)
             End Sub)
    End Sub

    <Fact>
    Public Sub ContextHelpShowsTheSyntaxThenTheHelpPageAndContentsAndIndexOpen()
        Dim editor = OpenProgram()
        OnUi(Sub()
                 editor.SyntaxEditor.Caret.Offset = Source.IndexOf("Plot") + 1
                 ' The first request only shows the syntax in the status bar and leaves the editor
                 ' active.
                 Buttons.ActivateHelpContext()
                 Assert.Equal("Plot%(x%,y%)", Environment.StatusBar.Items.Item("StatusInformation").Text)
                 Assert.Same(editor, TabbedDocuments.ActiveEditor())
                 ' A second request at the same place opens the command's help page.
                 Buttons.ActivateHelpContext()
                 Assert.Equal(New Uri(IO.Path.Combine(BlitzBasicStandIn, "help", "commands", "2d_commands", "Plot.htm")), TabbedDocuments.ActiveHelpBrowser().Browser.Url)
                 Buttons.ActivateHelpContents()
                 Assert.Equal(New Uri(IO.Path.Combine(BlitzBasicStandIn, "help", "index.html")), TabbedDocuments.ActiveHelpBrowser().Browser.Url)
                 Buttons.ActivateHelpIndex()
                 Assert.Equal(New Uri(IO.Path.Combine(BlitzBasicStandIn, "help", "commands", "index.htm")), TabbedDocuments.ActiveHelpBrowser().Browser.Url)
             End Sub)
    End Sub

End Class
