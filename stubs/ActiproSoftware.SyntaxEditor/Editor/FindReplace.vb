' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: find, replace, replace all and mark all on a view's document.

Imports System.Text.RegularExpressions

Namespace ActiproSoftware.SyntaxEditor

  Public Class FindReplaceOptions
    Public Property FindText As String = ""
    Public Property ReplaceText As String = ""
    Public Property MatchCase As Boolean
    Public Property MatchWholeWord As Boolean
    Public Property SearchUp As Boolean
    Public Property SearchType As FindReplaceSearchType = FindReplaceSearchType.Normal
    ''' <summary>Whether a found match is selected.</summary>
    Public Property ChangeSelection As Boolean = True
  End Class

  Public Class FindReplaceResultSet
    ''' <summary>The number of matches found (Find, Replace), replaced (ReplaceAll) or marked (MarkAll).</summary>
    Public Property Count As Integer
      Get
        Return _count
      End Get
      Friend Set(ByVal value As Integer)
        _count = value
      End Set
    End Property
    Private _count As Integer

    ''' <summary>True when the search ran past the document's end (or start) and wrapped around.</summary>
    Public Property PastDocumentEnd As Boolean
      Get
        Return _pastDocumentEnd
      End Get
      Friend Set(ByVal value As Boolean)
        _pastDocumentEnd = value
      End Set
    End Property
    Private _pastDocumentEnd As Boolean

    Public Property ReplaceOccurred As Boolean
      Get
        Return _replaceOccurred
      End Get
      Friend Set(ByVal value As Boolean)
        _replaceOccurred = value
      End Set
    End Property
    Private _replaceOccurred As Boolean
  End Class

  Public Class FindReplaceManager
    Private ReadOnly _view As EditorView

    Friend Sub New(ByVal view As EditorView)
      _view = view
    End Sub

    Private ReadOnly Property Document As Document
      Get
        Return _view.SyntaxEditor.Document
      End Get
    End Property

    Private Shared Function BuildRegex(ByVal options As FindReplaceOptions, ByVal backwards As Boolean) As Regex
      Dim pattern As String = If(options.SearchType = FindReplaceSearchType.RegularExpression, options.FindText, Regex.Escape(options.FindText))
      If options.MatchWholeWord Then pattern = "(?<!\w)(?:" & pattern & ")(?!\w)"
      Dim flags As RegexOptions = RegexOptions.Multiline
      If Not options.MatchCase Then flags = flags Or RegexOptions.IgnoreCase
      If backwards Then flags = flags Or RegexOptions.RightToLeft
      Return New Regex(pattern, flags)
    End Function

    Private Shared Function Replacement(ByVal options As FindReplaceOptions, ByVal m As Match) As String
      Dim text As String = If(options.ReplaceText, "")
      Return If(options.SearchType = FindReplaceSearchType.RegularExpression, m.Result(text), text)
    End Function

    Private Shared Function NextMatch(ByVal m As Match) As Match
      While m.Success AndAlso m.Length = 0
        m = m.NextMatch()
      End While
      Return m
    End Function

    ''' <summary>Finds the next match after the selection (before it when searching up), wrapping around once.</summary>
    Public Function Find(ByVal options As FindReplaceOptions) As FindReplaceResultSet
      Dim result As New FindReplaceResultSet()
      If String.IsNullOrEmpty(options.FindText) Then Return result
      Dim text As String = Document.Text
      Dim regex As Regex = BuildRegex(options, options.SearchUp)
      Dim m As Match = NextMatch(regex.Match(text, If(options.SearchUp, _view.SelectionStart, _view.SelectionEnd)))
      If Not m.Success Then
        result.PastDocumentEnd = True
        m = NextMatch(regex.Match(text, If(options.SearchUp, text.Length, 0)))
      End If
      If m.Success Then
        result.Count = 1
        If options.ChangeSelection Then
          If options.SearchUp Then _view.SyntaxEditor.SetSelection(m.Index + m.Length, m.Index) Else _view.SyntaxEditor.SetSelection(m.Index, m.Index + m.Length)
          _view.ScrollToCaret()
        End If
      End If
      Return result
    End Function

    ''' <summary>Replaces the selection when it is a match, then finds the next match.</summary>
    Public Function Replace(ByVal options As FindReplaceOptions) As FindReplaceResultSet
      Dim replaced As Boolean = False
      If Not Document.ReadOnly AndAlso Not String.IsNullOrEmpty(options.FindText) Then
        Dim start As Integer = _view.SelectionStart, length As Integer = _view.SelectionEnd - start
        Dim m As Match = BuildRegex(options, False).Match(Document.Text, start)
        If length > 0 AndAlso m.Success AndAlso m.Index = start AndAlso m.Length = length Then
          Dim text As String = Document.Normalize(Replacement(options, m))
          Document.ReplaceText(start, length, text)
          Dim caret As Integer = If(options.SearchUp, start, start + text.Length)
          _view.SyntaxEditor.SetSelection(caret, caret)
          replaced = True
        End If
      End If
      Dim result As FindReplaceResultSet = Find(options)
      result.ReplaceOccurred = replaced
      Return result
    End Function

    Public Function ReplaceAll(ByVal options As FindReplaceOptions) As FindReplaceResultSet
      Dim result As New FindReplaceResultSet()
      If Document.ReadOnly OrElse String.IsNullOrEmpty(options.FindText) Then Return result
      Dim count As Integer = 0
      Dim text As String = BuildRegex(options, False).Replace(Document.Text,
        Function(m As Match)
          If m.Length = 0 Then Return m.Value
          count += 1
          Return Replacement(options, m)
        End Function)
      If count > 0 Then
        Document.ReplaceMinimal(0, Document.Text.Length, text)
        result.ReplaceOccurred = True
      End If
      result.Count = count
      Return result
    End Function

    ''' <summary>Puts a bookmark on every line that holds a match.</summary>
    Public Function MarkAll(ByVal options As FindReplaceOptions) As FindReplaceResultSet
      Dim result As New FindReplaceResultSet()
      If String.IsNullOrEmpty(options.FindText) Then Return result
      For Each m As Match In BuildRegex(options, False).Matches(Document.Text)
        If m.Length = 0 Then Continue For
        result.Count += 1
        Dim line As Integer = Document.Lines.IndexOf(m.Index)
        If Not Document.Lines(line).LineIndicators.Contains(BookmarkLineIndicator.DefaultName) Then
          Document.LineIndicators.Add(New BookmarkLineIndicator(), line)
        End If
      Next
      Return result
    End Function
  End Class

End Namespace
