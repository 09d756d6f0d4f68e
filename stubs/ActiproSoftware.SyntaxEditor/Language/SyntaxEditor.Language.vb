' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the language side of the editor and its view (IntelliPrompt,
' outlining refresh, and the moments at which the language's hooks are called).

Namespace ActiproSoftware.SyntaxEditor

  Partial Public Class SyntaxEditor

    Private Shared _reflectionImageList As ImageList
    Private _intelliPrompt As IntelliPromptManager

    Public ReadOnly Property IntelliPrompt As IntelliPromptManager
      Get
        If _intelliPrompt Is Nothing Then _intelliPrompt = New IntelliPromptManager(Me)
        Return _intelliPrompt
      End Get
    End Property

    ''' <summary>Blank 16x16 placeholders, one at the index of each IconResource value.</summary>
    Public Shared ReadOnly Property ReflectionImageList As ImageList
      Get
        If _reflectionImageList Is Nothing Then
          Dim list As New ImageList() With {.ImageSize = New Size(16, 16), .ColorDepth = ColorDepth.Depth32Bit}
          For i As Integer = 0 To [Enum].GetValues(GetType(Products.SyntaxEditor.IconResource)).Length - 1
            list.Images.Add(New Bitmap(16, 16))
          Next
          _reflectionImageList = list
        End If
        Return _reflectionImageList
      End Get
    End Property

    ''' <summary>Outlines the document again when its outlining is automatic, and shows it again.</summary>
    Public Sub RefreshOutlining()
      If Document.Outlining.Mode = OutliningMode.Automatic Then Document.PerformAutomaticOutlining(False)
      RefreshView()
    End Sub

    ''' <summary>Called before a key is handled; True cancels the key.</summary>
    Friend Function OnLanguageKeyTyping(ByVal keyData As Keys) As Boolean
      Dim prompt As IntelliPromptManager = IntelliPrompt
      prompt.QuickInfo.Hide()
      If prompt.HandleKey(keyData) Then Return True
      Dim e As New KeyTypingEventArgs(keyData)
      Document.Language.OnSyntaxEditorKeyTyping(Me, e)
      If e.Cancel Then Return True
      If prompt.MemberList.Visible AndAlso (keyData = Keys.Enter OrElse keyData = Keys.Tab) Then
        If prompt.MemberList.Complete() Then Return True
      End If
      prompt.FollowCaretLater()
      Return False
    End Function

    ''' <summary>Called after a typed character has gone into the document.</summary>
    Friend Sub OnLanguageKeyTyped(ByVal keyChar As Char)
      IntelliPrompt.FollowTypedChar(keyChar)
      Dim language As SyntaxLanguage = Document.Language
      language.OnSyntaxEditorKeyTyped(Me, New KeyTypedEventArgs(keyChar))
      Dim offset As Integer = Caret.Offset - 1
      If offset < 0 Then Return
      Dim state As Addons.Dynamic.DynamicLexicalState = Document.Tokens.GetTokenAtOffset(offset).LexicalState
      For Each trigger As Trigger In language.Triggers
        If trigger.Character = keyChar AndAlso trigger.AppliesTo(state) Then
          language.OnSyntaxEditorTriggerActivated(Me, New TriggerEventArgs(trigger))
        End If
      Next
    End Sub

    ''' <summary>Called when the mouse rests over the text; a tool tip the language gives is shown.</summary>
    Friend Sub OnLanguageMouseHover(ByVal offset As Integer)
      Dim tokens As TokenCollection = Document.Tokens
      Dim token As IToken = Nothing
      If offset >= 0 AndAlso offset < tokens.Text.Length Then token = tokens.GetTokenAtOffset(offset)
      Dim e As New EditorViewMouseEventArgs(New EditorViewHitTestResult(token))
      Document.Language.OnSyntaxEditorViewMouseHover(Me, e)
      If Not String.IsNullOrEmpty(e.ToolTipText) Then IntelliPrompt.QuickInfo.Show(offset, e.ToolTipText)
    End Sub

  End Class

  Partial Public Class EditorView

    Public Function GetCurrentLanguageForContext() As SyntaxLanguage
      Return SyntaxEditor.Document.Language
    End Function

    ''' <summary>The token at the caret.</summary>
    Public Function GetCurrentToken() As IToken
      Return SyntaxEditor.Document.Tokens.GetTokenAtOffset(SyntaxEditor.Caret.Offset)
    End Function

    ''' <summary>Runs the command: complete word asks the language to complete the word at the caret.</summary>
    Public Sub RaiseEditCommand(ByVal command As Commands.IntelliPromptCompleteWordCommand)
      Dim language As SyntaxLanguage = GetCurrentLanguageForContext()
      If language.IntelliPromptMemberListSupported Then language.IntelliPromptCompleteWord(SyntaxEditor)
    End Sub

  End Class

  Public Class TriggerEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal trigger As Trigger)
      Me.Trigger = trigger
    End Sub

    Public ReadOnly Property Trigger As Trigger
  End Class

  Public Class KeyTypingEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal keyData As Keys)
      Me.KeyData = keyData
    End Sub

    Public ReadOnly Property KeyData As Keys
    ''' <summary>True keeps the key from being handled.</summary>
    Public Property Cancel As Boolean
  End Class

  Public Class KeyTypedEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal keyChar As Char)
      Me.KeyChar = keyChar
    End Sub

    Public ReadOnly Property KeyChar As Char
  End Class

  Public Class EditorViewMouseEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal hitTestResult As EditorViewHitTestResult)
      Me.HitTestResult = hitTestResult
    End Sub

    Public ReadOnly Property HitTestResult As EditorViewHitTestResult
    ''' <summary>The tool tip to show; a language sets it.</summary>
    Public Property ToolTipText As String
  End Class

  ''' <summary>What lies under the mouse.</summary>
  Public Class EditorViewHitTestResult
    Friend Sub New(ByVal token As IToken)
      Me.Token = token
    End Sub

    ''' <summary>The token under the mouse, or Nothing.</summary>
    Public ReadOnly Property Token As IToken
  End Class

End Namespace

Namespace ActiproSoftware.Products.SyntaxEditor

  ''' <summary>The images of SyntaxEditor.ReflectionImageList, by index.</summary>
  Public Enum IconResource
    ClassPublic
    Constant
    ConstantLanguage
    FieldLanguage
    FieldPublic
    [Imports]
    Keyword
    MethodLanguage
    MethodPublic
    [Module]
    ObjectLanguage
    ObjectPreDefined
  End Enum

End Namespace
