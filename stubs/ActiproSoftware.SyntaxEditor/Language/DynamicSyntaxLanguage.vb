' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: languages loaded from XML definitions, their lexical states,
' pattern groups and patterns.
'
' The definition format read by DynamicSyntaxLanguage.LoadFromXml (this stand-in's own format):
'
'   <SyntaxLanguage Key="Lua" Class="Namespace.Type, Assembly" LineCommentDelimiter="--" CaseSensitive="True">
'     <Styles>
'       <Style Key="CommentStyle" Name="Comment" ForeColor="Green" BackColor="" />   colours by name or "r,g,b"
'     </Styles>
'     <Triggers>
'       <Trigger Key="MemberListTrigger" Character="." States="DefaultState" />      States: keys, space-separated; none = all
'     </Triggers>
'     <State Key="DefaultState" TokenKey="DefaultToken" TokenID="0" Style="DefaultStyle" ChildStates="StringState CommentState">
'       <Group Key="ReservedWordToken" TokenKey="ReservedWordToken" TokenID="4" Style="ReservedWordStyle" Words="if then else" />
'       <Group Key="NumberToken" TokenID="5" Style="NumberStyle" Pattern="\d+(\.\d+)?" CaseSensitive="False" />
'     </State>
'     <State Key="CommentState" TokenKey="CommentDefaultToken" TokenID="9" Style="CommentStyle">
'       <Start Pattern="--" TokenKey="CommentStartToken" TokenID="10" />
'       <End Pattern="\n" TokenKey="CommentEndToken" TokenID="11" />
'     </State>
'   </SyntaxLanguage>
'
' The first State is the default state. Text that no pattern matches becomes tokens of the state's
' TokenKey/TokenID. Class is optional (DynamicSyntaxLanguage by default). A Group has either Words
' (explicit words, whitespace-separated, matched whole) or one regular expression in Pattern; its
' TokenKey defaults to its Key and its Style to the state's Style. Start and End are regular
' expressions; an End that matches nothing (a look-ahead) leaves the state without a token.
' At each position the state's End is tried first, then the longest match among the child states'
' Starts and the groups wins, ties going to the child states and then to the earlier group.
' CaseSensitive (default False) can be set on SyntaxLanguage, State, Group, Start and End.

Imports System.Text.RegularExpressions
Imports System.Xml

Namespace ActiproSoftware.SyntaxEditor.Addons.Dynamic

  ''' <summary>A language whose lexical states and styles come from an XML definition.</summary>
  Public Class DynamicSyntaxLanguage
    Inherits SyntaxLanguage

    Public Sub New()
      MyBase.New(Nothing)
    End Sub

    Public Sub New(ByVal key As String, ByVal secure As Boolean)
      MyBase.New(key)
    End Sub

    ''' <summary>Reads a definition (see the top of this file) and creates its language class.</summary>
    Public Shared Function LoadFromXml(ByVal stream As IO.Stream, ByVal encryptionKey As Integer) As DynamicSyntaxLanguage
      If stream Is Nothing Then Throw New ArgumentNullException(NameOf(stream))
      Dim xml As New XmlDocument()
      xml.Load(stream)
      Dim root As XmlElement = xml.DocumentElement
      Dim language As DynamicSyntaxLanguage = CreateLanguage(root.GetAttribute("Class"))
      language.Key = root.GetAttribute("Key")
      Dim caseSensitive As Boolean = Flag(root, "CaseSensitive", False)

      For Each node As XmlElement In root.SelectNodes("Styles/Style")
        language.HighlightingStyles.Add(New HighlightingStyle(node.GetAttribute("Key"), node.GetAttribute("Name"), ParseColor(node.GetAttribute("ForeColor")), ParseColor(node.GetAttribute("BackColor"))))
      Next

      Dim children As New Dictionary(Of DynamicLexicalState, String)
      For Each node As XmlElement In root.SelectNodes("State")
        Dim state As New DynamicLexicalState(node.GetAttribute("Key"))
        Dim stateCase As Boolean = Flag(node, "CaseSensitive", caseSensitive)
        state.TokenKey = Text(node, "TokenKey", "DefaultToken")
        state.TokenID = Number(node, "TokenID", 0)
        state.StyleKey = Text(node, "Style", "DefaultStyle")
        state.StartScope = ReadScope(node.SelectSingleNode("Start"), state, stateCase)
        state.EndScope = ReadScope(node.SelectSingleNode("End"), state, stateCase)
        For Each groupNode As XmlElement In node.SelectNodes("Group")
          Dim group As New LexicalPatternGroup(groupNode.GetAttribute("Key"), Not groupNode.HasAttribute("Words"), Flag(groupNode, "CaseSensitive", stateCase))
          group.TokenKey = Text(groupNode, "TokenKey", group.Key)
          group.TokenID = Number(groupNode, "TokenID", 0)
          group.StyleKey = Text(groupNode, "Style", state.StyleKey)
          If group.IsRegex Then
            group.Add(New LexicalPattern(groupNode.GetAttribute("Pattern")))
          Else
            For Each word As String In groupNode.GetAttribute("Words").Split(New Char() {" "c, ControlChars.Tab, ControlChars.Cr, ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
              group.Add(New LexicalPattern(word))
            Next
          End If
          state.LexicalPatternGroups.Add(group)
        Next
        children(state) = node.GetAttribute("ChildStates")
        language.LexicalStates.Add(state)
      Next
      For Each pair As KeyValuePair(Of DynamicLexicalState, String) In children
        For Each childKey As String In pair.Value.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
          pair.Key.ChildStates.Add(language.LexicalStates(childKey))
        Next
      Next

      For Each node As XmlElement In root.SelectNodes("Triggers/Trigger")
        language.Triggers.Add(New Trigger(node.GetAttribute("Key"), node.GetAttribute("Character")(0), node.GetAttribute("States").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)))
      Next

      If root.HasAttribute("LineCommentDelimiter") Then
        language.LineCommentDelimiter = root.GetAttribute("LineCommentDelimiter")
      Else
        language.ResetLineCommentDelimiter()
      End If
      Return language
    End Function

    ''' <summary>Creates the "Type, Assembly" class, looking first in the assemblies already loaded.</summary>
    Private Shared Function CreateLanguage(ByVal className As String) As DynamicSyntaxLanguage
      If className.Length = 0 Then Return New DynamicSyntaxLanguage()
      Dim parts As String() = className.Split(","c)
      Dim type As Type = Nothing
      If parts.Length > 1 Then
        For Each loaded As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
          If loaded.GetName().Name = parts(1).Trim() Then type = loaded.GetType(parts(0).Trim())
          If type IsNot Nothing Then Exit For
        Next
      End If
      If type Is Nothing Then type = Type.GetType(className, True)
      Return DirectCast(Activator.CreateInstance(type), DynamicSyntaxLanguage)
    End Function

    Private Shared Function ReadScope(ByVal node As XmlNode, ByVal state As DynamicLexicalState, ByVal caseSensitive As Boolean) As LexicalScope
      Dim element As XmlElement = TryCast(node, XmlElement)
      If element Is Nothing Then Return Nothing
      Return New LexicalScope(element.GetAttribute("Pattern"), Flag(element, "CaseSensitive", caseSensitive), Text(element, "TokenKey", state.TokenKey), Number(element, "TokenID", state.TokenID), Text(element, "Style", state.StyleKey))
    End Function

    Private Shared Function Text(ByVal element As XmlElement, ByVal name As String, ByVal fallback As String) As String
      Return If(element.HasAttribute(name), element.GetAttribute(name), fallback)
    End Function

    Private Shared Function Number(ByVal element As XmlElement, ByVal name As String, ByVal fallback As Integer) As Integer
      Return If(element.HasAttribute(name), Integer.Parse(element.GetAttribute(name), Globalization.CultureInfo.InvariantCulture), fallback)
    End Function

    Private Shared Function Flag(ByVal element As XmlElement, ByVal name As String, ByVal fallback As Boolean) As Boolean
      Return If(element.HasAttribute(name), Boolean.Parse(element.GetAttribute(name)), fallback)
    End Function

    ''' <summary>A colour name or "r,g,b"; empty gives Color.Empty (no colour).</summary>
    Friend Shared Function ParseColor(ByVal value As String) As Color
      If String.IsNullOrEmpty(value) Then Return Color.Empty
      If value.Contains(",") Then
        Dim parts As String() = value.Split(","c)
        Return Color.FromArgb(CInt(parts(0)), CInt(parts(1)), CInt(parts(2)))
      End If
      Return Color.FromName(value)
    End Function

  End Class

  ''' <summary>The base of language classes that add outlining to a dynamic language.</summary>
  Public Class DynamicOutliningSyntaxLanguage
    Inherits DynamicSyntaxLanguage

    Public Sub New()
      MyBase.New()
    End Sub

    Public Sub New(ByVal key As String, ByVal secure As Boolean)
      MyBase.New(key, secure)
    End Sub
  End Class

  ''' <summary>A lexical state: its pattern groups, the states it may enter, and how it starts and ends.</summary>
  Public Class DynamicLexicalState
    Private ReadOnly _groups As New LexicalPatternGroupCollection()

    Friend Sub New(ByVal key As String)
      Me.Key = key
    End Sub

    Friend ReadOnly Key As String
    Friend TokenKey As String = "DefaultToken"
    Friend TokenID As Integer
    Friend StyleKey As String = "DefaultStyle"
    Friend StartScope As LexicalScope
    Friend EndScope As LexicalScope
    Friend ReadOnly ChildStates As New List(Of DynamicLexicalState)

    Public ReadOnly Property LexicalPatternGroups As LexicalPatternGroupCollection
      Get
        Return _groups
      End Get
    End Property
  End Class

  Public Class LexicalPatternGroupCollection
    Inherits System.Collections.ObjectModel.KeyedCollection(Of String, LexicalPatternGroup)

    Public Sub New()
      MyBase.New(StringComparer.OrdinalIgnoreCase)
    End Sub

    Protected Overrides Function GetKeyForItem(ByVal item As LexicalPatternGroup) As String
      Return item.Key
    End Function
  End Class

  ''' <summary>
  ''' Patterns that give one kind of token: explicit words, matched whole, or regular expressions.
  ''' Enumerating it gives its LexicalPattern objects.
  ''' </summary>
  Public Class LexicalPatternGroup
    Implements IEnumerable

    Private ReadOnly _patterns As New List(Of LexicalPattern)
    ''' <summary>Built on first use after a change: explicit words by first character, or the regexes.</summary>
    Private _words As Dictionary(Of Char, List(Of String))
    Private _regexes As List(Of Regex)

    Friend Sub New(ByVal key As String, ByVal isRegex As Boolean, ByVal caseSensitive As Boolean)
      Me.Key = key
      Me.IsRegex = isRegex
      Me.CaseSensitive = caseSensitive
    End Sub

    Friend ReadOnly Key As String
    Friend ReadOnly IsRegex As Boolean
    Friend ReadOnly CaseSensitive As Boolean
    Friend TokenKey As String
    Friend TokenID As Integer
    Friend StyleKey As String

    Public Sub Clear()
      SyncLock _patterns
        _patterns.Clear()
        _words = Nothing
        _regexes = Nothing
      End SyncLock
    End Sub

    Public Sub Add(ByVal pattern As LexicalPattern)
      SyncLock _patterns
        _patterns.Add(pattern)
        _words = Nothing
        _regexes = Nothing
      End SyncLock
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      SyncLock _patterns
        Return _patterns.ToArray().GetEnumerator()
      End SyncLock
    End Function

    ''' <summary>The length of the longest match at offset, or 0; word gets an explicit word as defined.</summary>
    Friend Function Match(ByVal text As String, ByVal offset As Integer, ByRef word As String) As Integer
      Dim best As Integer = 0
      word = Nothing
      If IsRegex Then
        For Each regex As Regex In Regexes()
          Dim m As System.Text.RegularExpressions.Match = regex.Match(text, offset)
          If m.Success AndAlso m.Length > best Then best = m.Length
        Next
        Return best
      End If

      Dim candidates As List(Of String) = Nothing
      If Not Words().TryGetValue(Fold(text(offset)), candidates) Then Return 0
      If IsWordChar(text(offset)) AndAlso offset > 0 AndAlso IsWordChar(text(offset - 1)) Then Return 0
      Dim comparison As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
      For Each candidate As String In candidates
        Dim after As Integer = offset + candidate.Length
        If candidate.Length > best AndAlso after <= text.Length AndAlso String.Compare(text, offset, candidate, 0, candidate.Length, comparison) = 0 Then
          If Not (IsWordChar(candidate(candidate.Length - 1)) AndAlso after < text.Length AndAlso IsWordChar(text(after))) Then
            best = candidate.Length
            word = candidate
          End If
        End If
      Next
      Return best
    End Function

    Private Function Words() As Dictionary(Of Char, List(Of String))
      Dim result As Dictionary(Of Char, List(Of String)) = _words
      If result Is Nothing Then
        SyncLock _patterns
          result = New Dictionary(Of Char, List(Of String))
          For Each pattern As LexicalPattern In _patterns
            If String.IsNullOrEmpty(pattern.Pattern) Then Continue For
            Dim first As Char = Fold(pattern.Pattern(0))
            If Not result.ContainsKey(first) Then result(first) = New List(Of String)
            result(first).Add(pattern.Pattern)
          Next
          _words = result
        End SyncLock
      End If
      Return result
    End Function

    Private Function Regexes() As List(Of Regex)
      Dim result As List(Of Regex) = _regexes
      If result Is Nothing Then
        SyncLock _patterns
          result = New List(Of Regex)
          For Each pattern As LexicalPattern In _patterns
            result.Add(LexicalScope.Anchored(pattern.Pattern, CaseSensitive))
          Next
          _regexes = result
        End SyncLock
      End If
      Return result
    End Function

    Private Function Fold(ByVal c As Char) As Char
      Return If(CaseSensitive, c, Char.ToLowerInvariant(c))
    End Function

    Friend Shared Function IsWordChar(ByVal c As Char) As Boolean
      Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function
  End Class

  ''' <summary>One explicit word or regular expression of a pattern group.</summary>
  Public Class LexicalPattern
    Public Sub New(ByVal pattern As String)
      Me.Pattern = pattern
    End Sub

    Public ReadOnly Property Pattern As String
  End Class

  ''' <summary>The pattern that starts or ends a state, and the token it gives.</summary>
  Friend Class LexicalScope
    Private ReadOnly _regex As Regex

    Public Sub New(ByVal pattern As String, ByVal caseSensitive As Boolean, ByVal tokenKey As String, ByVal tokenID As Integer, ByVal styleKey As String)
      _regex = Anchored(pattern, caseSensitive)
      Me.TokenKey = tokenKey
      Me.TokenID = tokenID
      Me.StyleKey = styleKey
    End Sub

    Public ReadOnly TokenKey As String
    Public ReadOnly TokenID As Integer
    Public ReadOnly StyleKey As String

    ''' <summary>The length of the match at offset (0 for an empty match), or -1.</summary>
    Public Function Match(ByVal text As String, ByVal offset As Integer) As Integer
      Dim m As System.Text.RegularExpressions.Match = _regex.Match(text, offset)
      Return If(m.Success, m.Length, -1)
    End Function

    Public Shared Function Anchored(ByVal pattern As String, ByVal caseSensitive As Boolean) As Regex
      Dim options As RegexOptions = RegexOptions.CultureInvariant Or RegexOptions.Multiline
      If Not caseSensitive Then options = options Or RegexOptions.IgnoreCase
      Return New Regex("\G(?:" & pattern & ")", options)
    End Function
  End Class

End Namespace
