' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: IntelliPrompt's member list, parameter info, quick info and
' code snippets, shown as small boxes laid over the editor's form below the text they belong to.

Imports System.Text.RegularExpressions
Imports System.Xml

Namespace ActiproSoftware.SyntaxEditor

  ''' <summary>The IntelliPrompt popups of one editor.</summary>
  Public Class IntelliPromptManager
    Private ReadOnly _editor As SyntaxEditor

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
      MemberList = New IntelliPromptMemberList(editor)
      ParameterInfo = New IntelliPromptParameterInfo(editor)
      QuickInfo = New IntelliPromptQuickInfo(editor)
      CodeSnippets = New IntelliPromptCodeSnippets(editor)
    End Sub

    Public ReadOnly Property MemberList As IntelliPromptMemberList
    Public ReadOnly Property ParameterInfo As IntelliPromptParameterInfo
    Public ReadOnly Property QuickInfo As IntelliPromptQuickInfo
    Public ReadOnly Property CodeSnippets As IntelliPromptCodeSnippets

    ''' <summary>Keys that a visible popup uses itself (arrows, Escape...); True when one did.</summary>
    Friend Function HandleKey(ByVal keyData As Keys) As Boolean
      Return CodeSnippets.HandleKey(keyData) OrElse MemberList.HandleKey(keyData) OrElse ParameterInfo.HandleKey(keyData)
    End Function

    Friend Sub FollowTypedChar(ByVal c As Char)
      MemberList.FollowTypedChar(c)
      ParameterInfo.FollowCaret()
    End Sub

    ''' <summary>After a key the editor handles itself (Backspace, arrows), the popups follow the caret.</summary>
    Friend Sub FollowCaretLater()
      If (MemberList.Visible OrElse ParameterInfo.Visible) AndAlso _editor.IsHandleCreated Then
        _editor.BeginInvoke(New MethodInvoker(Sub()
                                                MemberList.FollowCaret()
                                                ParameterInfo.FollowCaret()
                                              End Sub))
      End If
    End Sub

    ''' <summary>Tool tip markup as plain text: line breaks kept, other tags dropped.</summary>
    Friend Shared Function PlainText(ByVal markup As String) As String
      If markup Is Nothing Then Return ""
      Dim text As String = Regex.Replace(markup, "<br\s*/?>", vbLf, RegexOptions.IgnoreCase)
      Return System.Net.WebUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", "")).Trim()
    End Function

    Friend Shared Function IsWordChar(ByVal c As Char) As Boolean
      Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function
  End Class

  ''' <summary>What a list popup shows for one entry.</summary>
  Friend Interface IPopupItem
    ReadOnly Property Text As String
    ReadOnly Property ImageIndex As Integer
    ReadOnly Property Description As String
  End Interface

  Public Class IntelliPromptMemberListItem
    Implements IPopupItem

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal description As String)
      Me.Text = text
      Me.ImageIndex = imageIndex
      Me.Description = description
    End Sub

    Public ReadOnly Property Text As String Implements IPopupItem.Text
    Public ReadOnly Property ImageIndex As Integer Implements IPopupItem.ImageIndex
    Public ReadOnly Property Description As String Implements IPopupItem.Description

    Public Overrides Function ToString() As String
      Return Text
    End Function
  End Class

  ''' <summary>
  ''' The list of words to complete. While it is shown, the text from its start offset to the caret
  ''' selects the first item that begins with it; Enter, Tab or a double-click puts the item there.
  ''' </summary>
  Public Class IntelliPromptMemberList
    Private ReadOnly _editor As SyntaxEditor
    Private ReadOnly _items As New List(Of IntelliPromptMemberListItem)
    Private _popup As ListPopup
    Private _start As Integer

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
    End Sub

    Public Property ImageList As ImageList

    Public ReadOnly Property Visible As Boolean
      Get
        Return _popup IsNot Nothing AndAlso _popup.Visible
      End Get
    End Property

    Public ReadOnly Property Count As Integer
      Get
        Return _items.Count
      End Get
    End Property

    Public Sub Clear()
      _items.Clear()
    End Sub

    Public Sub AddRange(ByVal items As IntelliPromptMemberListItem())
      _items.AddRange(items)
    End Sub

    ''' <summary>Only letters, digits and "_" keep the list open while typing; that set has no other value to reset.</summary>
    Public Sub ResetAllowedCharacters()
    End Sub

    ''' <summary>Shows the list for a word that starts at the caret.</summary>
    Public Sub Show()
      Show(_editor.Caret.Offset, 0)
    End Sub

    ''' <summary>Shows the list for the word typed so far at startOffset.</summary>
    Public Sub Show(ByVal startOffset As Integer, ByVal length As Integer)
      If _items.Count = 0 Then Return
      _start = startOffset
      If _popup Is Nothing Then
        _popup = New ListPopup()
        AddHandler _popup.Chosen, Sub(s, e)
                                    Complete()
                                    _editor.Focus()
                                  End Sub
      End If
      _items.Sort(Function(a, b) String.Compare(a.Text, b.Text, StringComparison.OrdinalIgnoreCase))
      _popup.SetItems(_items.ToArray(), ImageList, Nothing)
      _popup.ShowAt(_editor, _editor.GetScreenPointFromOffset(startOffset))
      SelectTyped()
    End Sub

    ''' <summary>Completes at once when one item begins with the word typed so far; otherwise shows the list.</summary>
    Public Sub CompleteWord(ByVal startOffset As Integer, ByVal length As Integer)
      Dim typed As String = _editor.Document.Text.Substring(startOffset, length)
      Dim matches As List(Of IntelliPromptMemberListItem) = _items.FindAll(Function(i) i.Text.StartsWith(typed, StringComparison.OrdinalIgnoreCase))
      If matches.Count = 1 Then
        _start = startOffset
        Insert(matches(0))
      Else
        Show(startOffset, length)
      End If
    End Sub

    ''' <summary>Puts the selected item in place of the word typed so far and closes the list; False when no item was selected.</summary>
    Public Function Complete() As Boolean
      If Not Visible Then Return False
      Dim item As IntelliPromptMemberListItem = TryCast(_popup.SelectedItem, IntelliPromptMemberListItem)
      Hide()
      If item IsNot Nothing Then Insert(item)
      Return item IsNot Nothing
    End Function

    Private Sub Insert(ByVal item As IntelliPromptMemberListItem)
      Dim text As String = _editor.Document.Text
      Dim [end] As Integer = Math.Max(_editor.Caret.Offset, _start)
      While [end] < text.Length AndAlso IntelliPromptManager.IsWordChar(text([end]))
        [end] += 1
      End While
      _editor.Document.ReplaceText(_start, [end] - _start, item.Text)
      _editor.Caret.Offset = _start + item.Text.Length
    End Sub

    Friend Sub Hide()
      If _popup IsNot Nothing Then _popup.Hide()
    End Sub

    Friend Function HandleKey(ByVal keyData As Keys) As Boolean
      Return Visible AndAlso _popup.HandleNavigationKey(keyData)
    End Function

    Friend Sub FollowTypedChar(ByVal c As Char)
      If Not Visible Then Return
      If IntelliPromptManager.IsWordChar(c) Then FollowCaret() Else Hide()
    End Sub

    ''' <summary>Closes the list when the caret left the word, or selects the item that the word begins.</summary>
    Friend Sub FollowCaret()
      If Not Visible Then Return
      If _editor.Caret.Offset < _start Then Hide() Else SelectTyped()
    End Sub

    Private Sub SelectTyped()
      Dim text As String = _editor.Document.Text
      Dim caret As Integer = Math.Min(_editor.Caret.Offset, text.Length)
      Dim typed As String = If(caret > _start, text.Substring(_start, caret - _start), "")
      _popup.SelectFirst(Function(item) item.Text.StartsWith(typed, StringComparison.OrdinalIgnoreCase))
    End Sub
  End Class

  ''' <summary>The lines of a parameter info popup, one per overload.</summary>
  Public Class IntelliPromptParameterInfoCollection
    Private ReadOnly _items As New List(Of String)

    Public Sub Clear()
      _items.Clear()
    End Sub

    Public Sub AddRange(ByVal items As String())
      If items IsNot Nothing Then _items.AddRange(items)
    End Sub

    Public ReadOnly Property Count As Integer
      Get
        Return _items.Count
      End Get
    End Property

    ''' <summary>The line at the index, or Nothing when there is none.</summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As String
      Get
        Return If(index >= 0 AndAlso index < _items.Count, _items(index), Nothing)
      End Get
    End Property
  End Class

  ''' <summary>
  ''' The signature of the call being typed. It follows the caret: the parameter index is the count
  ''' of top-level commas from the start of ValidTextRange to the caret, and the popup closes when
  ''' the caret leaves the call or its CloseDelimiterCharacter is typed.
  ''' </summary>
  Public Class IntelliPromptParameterInfo
    Private ReadOnly _editor As SyntaxEditor
    Private _popup As TipPopup
    Private _selectedIndex As Integer
    Private _parameterIndex As Integer

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
    End Sub

    Public Property HideOnParentFormDeactivate As Boolean
    Public ReadOnly Property Info As New IntelliPromptParameterInfoCollection()
    Public Property Context As Object
    Public Property ValidTextRange As TextRange
    Public Property CloseDelimiterCharacter As Char = ")"c

    Public ReadOnly Property Visible As Boolean
      Get
        Return _popup IsNot Nothing AndAlso _popup.Visible
      End Get
    End Property

    Public ReadOnly Property ParameterIndex As Integer
      Get
        Return _parameterIndex
      End Get
    End Property

    ''' <summary>The overload shown.</summary>
    Public Property SelectedIndex As Integer
      Get
        Return _selectedIndex
      End Get
      Set(ByVal value As Integer)
        _selectedIndex = value
        If Visible Then ShowText()
      End Set
    End Property

    Public ReadOnly Property Bounds As Rectangle
      Get
        Return If(_popup IsNot Nothing, _popup.Bounds, Rectangle.Empty)
      End Get
    End Property

    Public Sub Show(ByVal offset As Integer)
      If Info.Count = 0 Then Return
      If _popup Is Nothing Then _popup = New TipPopup()
      _popup.HideOnOwnerDeactivate = HideOnParentFormDeactivate
      ShowText()
      _popup.ShowAt(_editor, _editor.GetScreenPointFromOffset(offset))
    End Sub

    Public Sub Hide()
      If _popup IsNot Nothing Then _popup.Hide()
    End Sub

    Public Sub UpdateParameterIndex()
      Dim closed As Boolean
      _parameterIndex = FindParameterIndex(closed)
    End Sub

    ''' <summary>Fits the popup to its text and puts it at location.</summary>
    Public Sub MeasureAndResize(ByVal location As Point)
      If _popup Is Nothing Then Return
      ShowText()
      _popup.Location = location
    End Sub

    Private Sub ShowText()
      Dim index As Integer = Math.Max(0, Math.Min(_selectedIndex, Info.Count - 1))
      Dim text As String = IntelliPromptManager.PlainText(Info(index))
      If Info.Count > 1 Then text = String.Format("{0} of {1}  {2}", index + 1, Info.Count, text)
      _popup.SetText(text)
    End Sub

    Friend Function HandleKey(ByVal keyData As Keys) As Boolean
      If Not Visible Then Return False
      Select Case keyData
        Case Keys.Escape
          Hide()
        Case Keys.Up, Keys.Down
          If Info.Count < 2 Then Return False
          SelectedIndex = (_selectedIndex + If(keyData = Keys.Up, Info.Count - 1, 1)) Mod Info.Count
        Case Else
          Return False
      End Select
      Return True
    End Function

    ''' <summary>Closes the popup when the caret left the call, or tells the language of a new parameter index.</summary>
    Friend Sub FollowCaret()
      If Not Visible Then Return
      Dim closed As Boolean
      Dim index As Integer = FindParameterIndex(closed)
      If closed OrElse _editor.Caret.Offset < ValidTextRange.StartOffset Then
        Hide()
      ElseIf index <> _parameterIndex Then
        _parameterIndex = index
        _editor.Document.Language.OnSyntaxEditorIntelliPromptParameterInfoParameterIndexChanged(_editor, EventArgs.Empty)
      End If
    End Sub

    ''' <summary>Counts the top-level commas between the range start and the caret; closed tells of a closing delimiter.</summary>
    Private Function FindParameterIndex(ByRef closed As Boolean) As Integer
      closed = False
      Dim tokens As TokenCollection = _editor.Document.Tokens
      Dim start As Integer = ValidTextRange.StartOffset
      Dim caret As Integer = _editor.Caret.Offset
      Dim depth As Integer = 0, index As Integer = 0
      If start < 0 OrElse caret <= start Then Return 0
      For i As Integer = tokens.IndexOf(start) To tokens.Count - 1
        Dim token As IToken = tokens(i)
        If token.EndOffset > caret OrElse token.EndOffset = token.StartOffset Then Exit For
        If token.StartOffset < start Then Continue For
        Select Case tokens.TokenText(token)
          Case "(", "[", "{"
            depth += 1
          Case ")", "]", "}"
            If depth = 0 AndAlso tokens.TokenText(token)(0) = CloseDelimiterCharacter Then
              closed = True
              Exit For
            End If
            depth -= 1
          Case ","
            If depth = 0 Then index += 1
        End Select
      Next
      Return index
    End Function
  End Class

  ''' <summary>A tool tip with the text of the token under the mouse (or at the caret).</summary>
  Public Class IntelliPromptQuickInfo
    Private ReadOnly _editor As SyntaxEditor
    Private _popup As TipPopup

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
    End Sub

    Public Property CollapsedOutliningNodeSyntaxHighlightingEnabled As Boolean
    Public Property HideOnParentFormDeactivate As Boolean

    Public Sub Show(ByVal offset As Integer, ByVal text As String)
      If _popup Is Nothing Then
        _popup = New TipPopup()
        _popup.HideAfter = 10000
      End If
      _popup.HideOnOwnerDeactivate = HideOnParentFormDeactivate
      _popup.SetText(IntelliPromptManager.PlainText(text))
      _popup.ShowAt(_editor, _editor.GetScreenPointFromOffset(offset))
    End Sub

    Friend Sub Hide()
      If _popup IsNot Nothing Then _popup.Hide()
    End Sub
  End Class

  <Flags>
  Public Enum CodeSnippetTypes
    None = 0
    Expansion = 1
  End Enum

  ''' <summary>Expands a snippet's shortcut, or offers the snippets of a folder in a list to insert one.</summary>
  Public Class IntelliPromptCodeSnippets
    Private ReadOnly _editor As SyntaxEditor
    Private _popup As ListPopup
    Private _offset As Integer

    Friend Sub New(ByVal editor As SyntaxEditor)
      _editor = editor
    End Sub

    ''' <summary>When the word before the caret is a snippet's shortcut, replaces it with the snippet.</summary>
    Public Function CheckForCodeSnippetShortcut(ByVal folder As CodeSnippetFolder) As Boolean
      Dim text As String = _editor.Document.Text
      Dim caret As Integer = _editor.Caret.Offset
      Dim start As Integer = caret
      While start > 0 AndAlso IntelliPromptManager.IsWordChar(text(start - 1))
        start -= 1
      End While
      If start = caret Then Return False
      Dim shortcut As String = text.Substring(start, caret - start)
      Dim snippet As CodeSnippet = folder.AllSnippets(CodeSnippetTypes.Expansion).Find(Function(s) String.Equals(s.Shortcut, shortcut, StringComparison.OrdinalIgnoreCase))
      If snippet Is Nothing Then Return False
      Insert(snippet, start, caret - start)
      Return True
    End Function

    ''' <summary>Lists the folder's snippets of the given types at offset; False when there are none.</summary>
    Public Function ShowInsertSnippetPopup(ByVal offset As Integer, ByVal labelText As String, ByVal folder As CodeSnippetFolder, ByVal types As CodeSnippetTypes) As Boolean
      Dim snippets As List(Of CodeSnippet) = folder.AllSnippets(types)
      If snippets.Count = 0 Then Return False
      If _popup Is Nothing Then
        _popup = New ListPopup()
        AddHandler _popup.Chosen, Sub(s, e)
                                    InsertChosen()
                                    _editor.Focus()
                                  End Sub
      End If
      _offset = offset
      _popup.SetItems(snippets.ToArray(), Nothing, labelText)
      _popup.ShowAt(_editor, _editor.GetScreenPointFromOffset(offset))
      _popup.SelectFirst(Function(item) True)
      Return True
    End Function

    Friend Function HandleKey(ByVal keyData As Keys) As Boolean
      If _popup Is Nothing OrElse Not _popup.Visible Then Return False
      If _popup.HandleNavigationKey(keyData) Then Return True
      If keyData = Keys.Enter OrElse keyData = Keys.Tab Then
        InsertChosen()
        Return True
      End If
      _popup.Hide()
      Return False
    End Function

    Private Sub InsertChosen()
      Dim snippet As CodeSnippet = TryCast(_popup.SelectedItem, CodeSnippet)
      _popup.Hide()
      If snippet IsNot Nothing Then Insert(snippet, _offset, 0)
    End Sub

    ''' <summary>Puts the snippet's code in place of the range, indented like its line, with the caret at $end$.</summary>
    Private Sub Insert(ByVal snippet As CodeSnippet, ByVal start As Integer, ByVal length As Integer)
      Dim document As Document = _editor.Document
      Dim line As String = document.Lines(document.Lines.IndexOf(start)).Text
      Dim indent As String = line.Substring(0, line.Length - line.TrimStart(" "c, ControlChars.Tab).Length)
      Dim caret As Integer
      Dim code As String = snippet.Expand(indent, caret)
      document.ReplaceText(start, length, code)
      _editor.Caret.Offset = start + caret
    End Sub
  End Class

  ''' <summary>
  ''' The snippets (.snippet files, in the XML of Visual Studio code snippets) of a folder and of its
  ''' sub-folders.
  ''' </summary>
  Public Class CodeSnippetFolder
    Private ReadOnly _folders As New List(Of CodeSnippetFolder)
    Private ReadOnly _snippets As New List(Of CodeSnippet)

    Public Sub New(ByVal name As String, ByVal path As String)
      Me.Name = name
      If String.IsNullOrEmpty(path) OrElse Not IO.Directory.Exists(path) Then Return
      For Each file As String In IO.Directory.GetFiles(path, "*.snippet")
        _snippets.AddRange(CodeSnippet.Load(file))
      Next
      For Each directory As String In IO.Directory.GetDirectories(path)
        _folders.Add(New CodeSnippetFolder(IO.Path.GetFileName(directory), directory))
      Next
    End Sub

    Friend ReadOnly Name As String

    ''' <summary>Adds the other folder's snippets: as a sub-folder when asChildFolder, otherwise into this folder.</summary>
    Public Sub Merge(ByVal folder As CodeSnippetFolder, ByVal asChildFolder As Boolean)
      If asChildFolder Then
        _folders.Add(folder)
      Else
        _snippets.AddRange(folder._snippets)
        _folders.AddRange(folder._folders)
      End If
    End Sub

    ''' <summary>The snippets of the types here and below, each titled with its sub-folder path.</summary>
    Friend Function AllSnippets(ByVal types As CodeSnippetTypes) As List(Of CodeSnippet)
      Dim result As New List(Of CodeSnippet)
      Collect(result, "", types)
      Return result
    End Function

    Private Sub Collect(ByVal result As List(Of CodeSnippet), ByVal path As String, ByVal types As CodeSnippetTypes)
      For Each snippet As CodeSnippet In _snippets
        If (snippet.Types And types) <> 0 Then result.Add(snippet.InFolder(path))
      Next
      For Each folder As CodeSnippetFolder In _folders
        folder.Collect(result, path & folder.Name & "\", types)
      Next
    End Sub
  End Class

  ''' <summary>One code snippet: its header, literals with their defaults, and code.</summary>
  Friend Class CodeSnippet
    Implements IPopupItem

    Public Title As String
    Public Shortcut As String
    Public Description As String
    Public Types As CodeSnippetTypes = CodeSnippetTypes.Expansion
    Public Code As String
    Public Path As String = ""
    Public ReadOnly Literals As New Dictionary(Of String, String)(StringComparer.Ordinal)

    ''' <summary>The snippets of a file; a file that is not well-formed XML gives none.</summary>
    Public Shared Function Load(ByVal file As String) As List(Of CodeSnippet)
      Dim result As New List(Of CodeSnippet)
      Dim xml As New XmlDocument()
      Try
        xml.Load(file)
      Catch ex As XmlException
        Return result
      End Try
      For Each node As XmlNode In xml.SelectNodes("//*[local-name()='CodeSnippet']")
        Dim snippet As New CodeSnippet()
        snippet.Title = Child(node, "Header/Title")
        snippet.Shortcut = Child(node, "Header/Shortcut")
        snippet.Description = Child(node, "Header/Description")
        snippet.Code = Child(node, "Snippet/Code")
        Dim types As XmlNodeList = node.SelectNodes("*[local-name()='Header']/*[local-name()='SnippetTypes']/*[local-name()='SnippetType']")
        If types.Count > 0 Then
          snippet.Types = CodeSnippetTypes.None
          For Each type As XmlNode In types
            If type.InnerText.Trim() = "Expansion" Then snippet.Types = CodeSnippetTypes.Expansion
          Next
        End If
        For Each literal As XmlNode In node.SelectNodes("*[local-name()='Snippet']/*[local-name()='Declarations']/*")
          snippet.Literals(Child(literal, "ID")) = Child(literal, "Default")
        Next
        If snippet.Code IsNot Nothing Then result.Add(snippet)
      Next
      Return result
    End Function

    ''' <summary>The inner text of the element at a path of local names, or Nothing.</summary>
    Private Shared Function Child(ByVal node As XmlNode, ByVal path As String) As String
      For Each name As String In path.Split("/"c)
        node = node.SelectSingleNode("*[local-name()='" & name & "']")
        If node Is Nothing Then Return Nothing
      Next
      Return node.InnerText
    End Function

    Public Function InFolder(ByVal path As String) As CodeSnippet
      Dim copy As CodeSnippet = DirectCast(MemberwiseClone(), CodeSnippet)
      copy.Path = path
      Return copy
    End Function

    ''' <summary>The code with each $literal$ set to its default, later lines indented; caret gets the place of $end$.</summary>
    Public Function Expand(ByVal indent As String, ByRef caret As Integer) As String
      Dim code As String = Document.Normalize(Me.Code).Trim(ControlChars.Lf).Replace(vbLf, vbLf & indent)
      Dim result As New Text.StringBuilder()
      caret = -1
      Dim i As Integer = 0
      While i < code.Length
        Dim close As Integer = If(code(i) = "$"c, code.IndexOf("$"c, i + 1), -1)
        If close < 0 Then
          result.Append(code(i))
          i += 1
          Continue While
        End If
        Dim name As String = code.Substring(i + 1, close - i - 1)
        If name = "end" Then
          caret = result.Length
        ElseIf name = "" Then
          result.Append("$"c)
        ElseIf Literals.ContainsKey(name) Then
          result.Append(Literals(name))
        ElseIf name <> "selected" Then
          result.Append("$" & name & "$")
        End If
        i = close + 1
      End While
      If caret < 0 Then caret = result.Length
      Return result.ToString()
    End Function

    Private ReadOnly Property ItemText As String Implements IPopupItem.Text
      Get
        Return Path & Title
      End Get
    End Property

    Private ReadOnly Property ItemImageIndex As Integer Implements IPopupItem.ImageIndex
      Get
        Return -1
      End Get
    End Property

    Private ReadOnly Property ItemDescription As String Implements IPopupItem.Description
      Get
        Return Description
      End Get
    End Property

    Public Overrides Function ToString() As String
      Return Path & Title
    End Function
  End Class

#Region " Popup windows "

  ''' <summary>
  ''' A box laid over the editor's form below the text it belongs to. As a control of that form it
  ''' never takes the keyboard from the editor.
  ''' </summary>
  Friend Class PopupWindow
    Inherits Panel

    Private _host As Form
    Friend HideOnOwnerDeactivate As Boolean

    Public Sub New()
      Visible = False
      BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
      BackColor = SystemColors.Info
      ForeColor = SystemColors.InfoText
    End Sub

    ''' <summary>Shows the popup at a screen point, kept inside the form; not at all when the editor has no form.</summary>
    Friend Sub ShowAt(ByVal editor As SyntaxEditor, ByVal location As Point)
      Dim host As Form = editor.FindForm()
      If host Is Nothing Then Return
      If host IsNot _host Then
        If _host IsNot Nothing Then RemoveHandler _host.Deactivate, AddressOf Host_Deactivate
        _host = host
        AddHandler host.Deactivate, AddressOf Host_Deactivate
        host.Controls.Add(Me)
      End If
      Dim p As Point = host.PointToClient(location)
      Me.Location = New Point(Math.Max(0, Math.Min(p.X, host.ClientSize.Width - Width)), Math.Max(0, Math.Min(p.Y, host.ClientSize.Height - Height)))
      Visible = True
      BringToFront()
    End Sub

    Private Sub Host_Deactivate(ByVal sender As Object, ByVal e As EventArgs)
      If HideOnOwnerDeactivate Then Hide()
    End Sub
  End Class

  ''' <summary>A popup with a line or more of text.</summary>
  Friend Class TipPopup
    Inherits PopupWindow

    Private ReadOnly _label As New Label() With {.AutoSize = True, .Location = New Point(2, 2)}
    Private WithEvents _timer As New Timer()

    Public Sub New()
      HideOnOwnerDeactivate = True
      Controls.Add(_label)
      AddHandler _label.Click, Sub(s, e) Hide()
    End Sub

    ''' <summary>Milliseconds after which the popup hides itself; 0 keeps it.</summary>
    Friend HideAfter As Integer

    Friend Sub SetText(ByVal text As String)
      _label.Text = text
      ClientSize = New Size(_label.PreferredWidth + 4, _label.PreferredHeight + 4)
      If HideAfter > 0 Then
        _timer.Stop()
        _timer.Interval = HideAfter
        _timer.Start()
      End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles _timer.Tick
      _timer.Stop()
      Hide()
    End Sub
  End Class

  ''' <summary>A popup list with the items' images, an optional heading and the selected item's description.</summary>
  Friend Class ListPopup
    Inherits PopupWindow

    Private ReadOnly _heading As New Label() With {.Dock = DockStyle.Top, .Visible = False}
    Private ReadOnly _list As New ListBox() With {.Dock = DockStyle.Fill, .IntegralHeight = False, .DrawMode = DrawMode.OwnerDrawFixed, .ItemHeight = 18, .BorderStyle = System.Windows.Forms.BorderStyle.None, .TabStop = False}
    Private ReadOnly _description As New Label() With {.Dock = DockStyle.Bottom, .Visible = False}
    Private _images As ImageList

    Friend Event Chosen As EventHandler

    Public Sub New()
      HideOnOwnerDeactivate = True
      Width = 280
      Controls.Add(_list)
      Controls.Add(_heading)
      Controls.Add(_description)
      AddHandler _list.DoubleClick, Sub(s, e) RaiseEvent Chosen(Me, EventArgs.Empty)
      AddHandler _list.DrawItem, AddressOf List_DrawItem
      AddHandler _list.SelectedIndexChanged, AddressOf List_SelectedIndexChanged
    End Sub

    Friend ReadOnly Property SelectedItem As Object
      Get
        Return _list.SelectedItem
      End Get
    End Property

    Friend Sub SetItems(ByVal items As Object(), ByVal images As ImageList, ByVal heading As String)
      _images = images
      _heading.Text = heading
      _heading.Visible = heading IsNot Nothing
      _list.BeginUpdate()
      _list.Items.Clear()
      _list.Items.AddRange(items)
      _list.EndUpdate()
      FitHeight()
    End Sub

    ''' <summary>Up to ten rows, with the heading and the description (shown when they have text: Visible reads False while the popup is hidden).</summary>
    Private Sub FitHeight()
      Dim rows As Integer = Math.Max(1, Math.Min(_list.Items.Count, 10))
      Height = rows * _list.ItemHeight + If(_heading.Text.Length > 0, _heading.Height, 0) + If(_description.Text.Length > 0, _description.Height, 0) + 4
    End Sub

    Friend Sub SelectFirst(ByVal match As Func(Of IPopupItem, Boolean))
      For i As Integer = 0 To _list.Items.Count - 1
        If match(DirectCast(_list.Items(i), IPopupItem)) Then
          _list.SelectedIndex = i
          Return
        End If
      Next
      _list.SelectedIndex = -1
    End Sub

    ''' <summary>Up, Down, Page Up and Page Down move the selection; Escape closes.</summary>
    Friend Function HandleNavigationKey(ByVal keyData As Keys) As Boolean
      Dim move As Integer
      Select Case keyData
        Case Keys.Up : move = -1
        Case Keys.Down : move = 1
        Case Keys.PageUp : move = -8
        Case Keys.PageDown : move = 8
        Case Keys.Escape
          Hide()
          Return True
        Case Else
          Return False
      End Select
      If _list.Items.Count > 0 Then _list.SelectedIndex = Math.Max(0, Math.Min(_list.Items.Count - 1, _list.SelectedIndex + move))
      Return True
    End Function

    Private Sub List_DrawItem(ByVal sender As Object, ByVal e As DrawItemEventArgs)
      e.DrawBackground()
      If e.Index < 0 Then Return
      Dim item As IPopupItem = DirectCast(_list.Items(e.Index), IPopupItem)
      Dim x As Integer = e.Bounds.Left + 2
      If _images IsNot Nothing Then
        If item.ImageIndex >= 0 AndAlso item.ImageIndex < _images.Images.Count Then _images.Draw(e.Graphics, x, e.Bounds.Top + 1, item.ImageIndex)
        x += _images.ImageSize.Width + 2
      End If
      TextRenderer.DrawText(e.Graphics, item.Text, _list.Font, New Point(x, e.Bounds.Top + 2), e.ForeColor)
    End Sub

    Private Sub List_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
      Dim item As IPopupItem = TryCast(_list.SelectedItem, IPopupItem)
      Dim text As String = If(item IsNot Nothing, IntelliPromptManager.PlainText(item.Description), "")
      _description.Text = text
      _description.Height = If(text.Length > 0, TextRenderer.MeasureText(text, _description.Font, New Size(Width, 0), TextFormatFlags.WordBreak).Height + 4, 0)
      _description.Visible = text.Length > 0
      FitHeight()
    End Sub
  End Class

#End Region

End Namespace
