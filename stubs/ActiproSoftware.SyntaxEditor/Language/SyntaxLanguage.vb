' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the language base class with its styles, lexical states,
' triggers and the overridable hooks that the editor and the document call.

Imports ActiproSoftware.SyntaxEditor.Addons.Dynamic

Namespace ActiproSoftware.SyntaxEditor

  ''' <summary>
  ''' A language: lexical states (the first is the default state), highlighting styles, triggers,
  ''' and the hooks for outlining and IntelliPrompt that a language class overrides.
  ''' </summary>
  Public MustInherit Class SyntaxLanguage

    Private Shared _plainText As SyntaxLanguage
    Private ReadOnly _styles As New HighlightingStyleCollection()
    Private ReadOnly _states As New LexicalStateCollection()
    Friend ReadOnly Triggers As New List(Of Trigger)

    Protected Sub New(ByVal key As String)
      Me.Key = key
    End Sub

    ''' <summary>One default state without patterns: the whole text is default text.</summary>
    Public Shared ReadOnly Property PlainText As SyntaxLanguage
      Get
        If _plainText Is Nothing Then
          Dim language As New DynamicSyntaxLanguage("PlainText", False)
          language.LexicalStates.Add(New DynamicLexicalState("DefaultState"))
          language.HighlightingStyles.Add(New HighlightingStyle("DefaultStyle", "Text", Color.Black, Color.Empty))
          _plainText = language
        End If
        Return _plainText
      End Get
    End Property

    Public Property Key As String
    Public Property IsUpdating As Boolean
    Public Property LineCommentDelimiter As String
    ''' <summary>The background of lines that have no colour of their own; Empty leaves the editor's.</summary>
    Public Property BackColor As Color = Color.Empty

    Public ReadOnly Property HighlightingStyles As HighlightingStyleCollection
      Get
        Return _styles
      End Get
    End Property

    Public ReadOnly Property LexicalStates As LexicalStateCollection
      Get
        Return _states
      End Get
    End Property

    Friend ReadOnly Property DefaultState As DynamicLexicalState
      Get
        Return If(_states.Count > 0, _states(0), Nothing)
      End Get
    End Property

#Region " Outlining "

    ''' <summary>Tells whether the token at the stream's position starts or ends an outlining node.</summary>
    Public Overridable Sub GetTokenOutliningAction(ByVal tokenStream As TokenStream, ByRef outliningKey As String, ByRef tokenAction As OutliningNodeAction)
    End Sub

    Public Overridable Sub SetOutliningNodeCollapsedText(ByVal node As OutliningNode)
    End Sub

    ''' <summary>Rebuilds the document's outlining nodes from its tokens; returns the range outlined.</summary>
    Public Overridable Function PerformAutomaticOutlining(ByVal document As Document, ByVal parseTextRange As TextRange) As TextRange
      document.Outlining.Build(Me)
      Return New TextRange(0, document.Length)
    End Function

    Protected Friend Overridable Sub OnDocumentAutomaticOutliningComplete(ByVal document As Document, ByVal e As DocumentModificationEventArgs)
    End Sub

    Public Overridable Sub ResetLineCommentDelimiter()
      LineCommentDelimiter = Nothing
    End Sub

    Public Overridable Function ShouldSerializeLineCommentDelimiter() As Boolean
      Return LineCommentDelimiter IsNot Nothing
    End Function

#End Region

#Region " Editor events "

    Protected Friend Overridable Sub OnSyntaxEditorTriggerActivated(ByVal syntaxEditor As SyntaxEditor, ByVal e As TriggerEventArgs)
    End Sub

    Protected Friend Overridable Sub OnSyntaxEditorKeyTyping(ByVal syntaxEditor As SyntaxEditor, ByVal e As KeyTypingEventArgs)
    End Sub

    Protected Friend Overridable Sub OnSyntaxEditorKeyTyped(ByVal syntaxEditor As SyntaxEditor, ByVal e As KeyTypedEventArgs)
    End Sub

    Protected Friend Overridable Sub OnSyntaxEditorViewMouseHover(ByVal syntaxEditor As SyntaxEditor, ByVal e As EditorViewMouseEventArgs)
    End Sub

    Protected Friend Overridable Sub OnSyntaxEditorIntelliPromptParameterInfoParameterIndexChanged(ByVal syntaxEditor As SyntaxEditor, ByVal e As EventArgs)
    End Sub

#End Region

#Region " IntelliPrompt "

    Public Overridable ReadOnly Property IntelliPromptMemberListSupported As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overridable Function ShowIntelliPromptMemberList(ByVal syntaxEditor As SyntaxEditor) As Boolean
      Return False
    End Function

    Public Overridable Function IntelliPromptCompleteWord(ByVal syntaxEditor As SyntaxEditor) As Boolean
      Return False
    End Function

    Public Overridable ReadOnly Property IntelliPromptParameterInfoSupported As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overridable Function ShowIntelliPromptParameterInfo(ByVal syntaxEditor As SyntaxEditor) As Boolean
      Return False
    End Function

    Public Overridable ReadOnly Property IntelliPromptQuickInfoSupported As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overridable Function ShowIntelliPromptQuickInfo(ByVal syntaxEditor As SyntaxEditor) As Boolean
      Return False
    End Function

    Public Overridable ReadOnly Property IntelliPromptCodeSnippetsSupported As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overridable Function ShowIntelliPromptInsertSnippetPopup(ByVal syntaxEditor As SyntaxEditor, ByVal labelText As String, ByVal type As CodeSnippetTypes) As Boolean
      Return False
    End Function

    Public Overridable ReadOnly Property SmartIndentSupported As Boolean
      Get
        Return False
      End Get
    End Property

#End Region

  End Class

  ''' <summary>The lexical states of a language, found by key (ignoring case).</summary>
  Public Class LexicalStateCollection
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, DynamicLexicalState)

    Public Sub New()
      MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    Protected Overrides Function GetKeyForItem(ByVal item As DynamicLexicalState) As String
      Return item.Key
    End Function
  End Class

  ''' <summary>A character that, typed in one of the given states, raises TriggerActivated.</summary>
  Public Class Trigger
    Friend Sub New(ByVal key As String, ByVal character As Char, ByVal states As String())
      Me.Key = key
      Me.Character = character
      Me.States = states
    End Sub

    Public ReadOnly Property Key As String
    Friend ReadOnly Character As Char
    ''' <summary>The keys of the states it fires in; empty for all.</summary>
    Friend ReadOnly States As String()

    Friend Function AppliesTo(ByVal state As DynamicLexicalState) As Boolean
      If States.Length = 0 Then Return True
      Return state IsNot Nothing AndAlso Array.Exists(States, Function(s) String.Equals(s, state.Key, StringComparison.OrdinalIgnoreCase))
    End Function
  End Class

  Public Enum HighlightingStyleLineStyle
    None
    Solid
    Dash
    Dot
    DashDot
    Wave
  End Enum

  ''' <summary>The colours and font of one kind of token.</summary>
  Public Class HighlightingStyle
    Public Sub New(ByVal key As String, ByVal name As String, ByVal foreColor As Color, ByVal backColor As Color)
      Me.Key = key
      Me.Name = name
      Me.ForeColor = foreColor
      Me.BackColor = backColor
    End Sub

    Public ReadOnly Property Key As String
    Public Property Name As String
    Public Property ForeColor As Color
    Public Property BackColor As Color
    Public Property BorderColor As Color
    Public Property BorderStyle As HighlightingStyleLineStyle
    Public Property FontFamilyName As String
    Public Property FontSize As Single
  End Class

  ''' <summary>Styles by key; adding a style whose key is there already replaces it.</summary>
  Public Class HighlightingStyleCollection
    Private ReadOnly _styles As New Dictionary(Of String, HighlightingStyle)(StringComparer.OrdinalIgnoreCase)

    Public Sub Add(ByVal style As HighlightingStyle)
      SyncLock _styles
        _styles(style.Key) = style
      End SyncLock
    End Sub

    ''' <summary>The style with the key, or Nothing.</summary>
    Default Public ReadOnly Property Item(ByVal key As String) As HighlightingStyle
      Get
        Dim style As HighlightingStyle = Nothing
        If key IsNot Nothing Then
          SyncLock _styles
            _styles.TryGetValue(key, style)
          End SyncLock
        End If
        Return style
      End Get
    End Property
  End Class

End Namespace
