' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: a document's outlining nodes, built from its tokens by the
' language's GetTokenOutliningAction.

Namespace ActiproSoftware.SyntaxEditor

  Public Enum OutliningMode
    None
    Automatic
    Manual
  End Enum

  Public Enum OutliningNodeAction
    None
    Start
    [End]
  End Enum

  ''' <summary>The outlining of one document: its mode and its tree of nodes.</summary>
  Public Class DocumentOutlining
    Private ReadOnly _document As Document
    Private _mode As OutliningMode = OutliningMode.None
    Private _root As OutliningNode
    ''' <summary>The token snapshot the nodes were built from.</summary>
    Private _builtFrom As Integer = -1

    Friend Sub New(ByVal document As Document)
      _document = document
      _root = New OutliningNode(document, Nothing, 0, 0)
    End Sub

    ''' <summary>Switching to Automatic outlines the document at once.</summary>
    Public Property Mode As OutliningMode
      Get
        Return _mode
      End Get
      Set(ByVal value As OutliningMode)
        If value = _mode Then Return
        _mode = value
        If value = OutliningMode.Automatic Then _document.PerformAutomaticOutlining(True)
      End Set
    End Property

    ''' <summary>The node that spans the document; the outlined blocks are its descendants.</summary>
    Public ReadOnly Property RootNode As OutliningNode
      Get
        Return _root
      End Get
    End Property

    Public Sub Clear()
      _root = New OutliningNode(_document, Nothing, 0, _document.Length)
    End Sub

    ''' <summary>Raised when a node is expanded or collapsed, for the editors that show the document.</summary>
    Friend Event Changed As EventHandler

    Friend Sub OnChanged()
      RaiseEvent Changed(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Builds the nodes from the starts and ends that the language reports for the tokens. A node
    ''' that was collapsed stays collapsed when its start token is still there.
    ''' </summary>
    Friend Sub Build(ByVal language As SyntaxLanguage)
      Dim tokens As TokenCollection = _document.Tokens
      Dim length As Integer = tokens.Text.Length
      Dim collapsed As New HashSet(Of String)
      CollectCollapsed(_root, tokens, tokens.Serial <> _builtFrom, collapsed)
      _builtFrom = tokens.Serial

      Dim root As New OutliningNode(_document, Nothing, 0, length)
      Dim open As New List(Of OutliningNode)
      Dim stream As New TokenStream(tokens, 0)
      For i As Integer = 0 To tokens.Count - 1
        Dim key As String = Nothing
        Dim action As OutliningNodeAction = OutliningNodeAction.None
        stream.Position = i
        language.GetTokenOutliningAction(stream, key, action)
        If key Is Nothing Then Continue For
        Dim token As IToken = tokens(i)
        If action = OutliningNodeAction.Start Then
          Dim node As New OutliningNode(_document, key, token.StartOffset, length)
          node.IsOpen = True
          node._expanded = Not collapsed.Contains(key & ":" & token.StartOffset)
          Dim parent As OutliningNode = If(open.Count > 0, open(open.Count - 1), root)
          parent.Add(node)
          open.Add(node)
        ElseIf action = OutliningNodeAction.End Then
          Dim j As Integer = open.FindLastIndex(Function(n) n.Key = key)
          If j < 0 Then Continue For
          For k As Integer = open.Count - 1 To j Step -1
            open(k).EndOffset = token.EndOffset
          Next
          open(j).IsOpen = False
          open.RemoveRange(j, open.Count - j)
        End If
      Next
      SetCollapsedText(root, language)
      _root = root
    End Sub

    ''' <summary>Notes the collapsed nodes by key and start, moved to where their start is now.</summary>
    Private Shared Sub CollectCollapsed(ByVal parent As OutliningNode, ByVal tokens As TokenCollection, ByVal changed As Boolean, ByVal collapsed As HashSet(Of String))
      For Each node As OutliningNode In parent
        If Not node.Expanded Then
          Dim start As Integer = node.StartOffset
          If changed AndAlso tokens.ChangeEnd >= 0 AndAlso start >= tokens.ChangeStart Then
            If start < tokens.ChangeEnd Then Continue For
            start += tokens.ChangeDelta
          End If
          collapsed.Add(node.Key & ":" & start)
        End If
        CollectCollapsed(node, tokens, changed, collapsed)
      Next
    End Sub

    Private Shared Sub SetCollapsedText(ByVal parent As OutliningNode, ByVal language As SyntaxLanguage)
      For Each node As OutliningNode In parent
        language.SetOutliningNodeCollapsedText(node)
        SetCollapsedText(node, language)
      Next
    End Sub
  End Class

  ''' <summary>An outlined block; enumerating it gives its child nodes.</summary>
  Public Class OutliningNode
    Implements IEnumerable

    Private ReadOnly _children As New List(Of OutliningNode)
    Private ReadOnly _document As Document

    Friend Sub New(ByVal document As Document, ByVal key As String, ByVal startOffset As Integer, ByVal endOffset As Integer)
      _document = document
      Me.Key = key
      Me.StartOffset = startOffset
      Me.EndOffset = endOffset
    End Sub

    Friend ReadOnly Key As String
    Public ReadOnly Property StartOffset As Integer
    ''' <summary>The end of the closing token; the document's end while the node is open.</summary>
    Public Property EndOffset As Integer
      Get
        Return _endOffset
      End Get
      Friend Set(ByVal value As Integer)
        _endOffset = value
      End Set
    End Property
    Private _endOffset As Integer

    ''' <summary>True when no closing token was found for the node.</summary>
    Public Property IsOpen As Boolean
      Get
        Return _isOpen
      End Get
      Friend Set(ByVal value As Boolean)
        _isOpen = value
      End Set
    End Property
    Private _isOpen As Boolean

    ''' <summary>Setting it shows or hides the node's text in the editors that show the document.</summary>
    Public Property Expanded As Boolean
      Get
        Return _expanded
      End Get
      Set(ByVal value As Boolean)
        _expanded = value
        _document.Outlining.OnChanged()
      End Set
    End Property
    Friend _expanded As Boolean = True

    Public Property CollapsedText As String = "..."

    Public ReadOnly Property Document As Document
      Get
        Return _document
      End Get
    End Property

    Public ReadOnly Property Count As Integer
      Get
        Return _children.Count
      End Get
    End Property

    Default Public ReadOnly Property Item(ByVal index As Integer) As OutliningNode
      Get
        Return _children(index)
      End Get
    End Property

    Friend Sub Add(ByVal node As OutliningNode)
      _children.Add(node)
    End Sub

    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
      Return _children.GetEnumerator()
    End Function

    ''' <summary>The innermost descendant that holds the offset, or Nothing.</summary>
    Public Function FindNodeRecursive(ByVal offset As Integer) As OutliningNode
      For Each child As OutliningNode In _children
        If offset >= child.StartOffset AndAlso (offset < child.EndOffset OrElse (child.IsOpen AndAlso offset = child.EndOffset)) Then
          Return If(child.FindNodeRecursive(offset), child)
        End If
      Next
      Return Nothing
    End Function

    Public Sub ToggleExpansion()
      Expanded = Not Expanded
    End Sub

    Public Sub CollapseDescendants()
      SetDescendants(Nothing, False)
    End Sub

    ''' <summary>Collapses the descendants whose outlining key is key.</summary>
    Public Sub CollapseDescendants(ByVal key As String)
      SetDescendants(key, False)
    End Sub

    Public Sub ExpandDescendants()
      SetDescendants(Nothing, True)
    End Sub

    Private Sub SetDescendants(ByVal key As String, ByVal expanded As Boolean)
      For Each child As OutliningNode In _children
        If key Is Nothing OrElse child.Key = key Then child.Expanded = expanded
        child.SetDescendants(key, expanded)
      Next
    End Sub
  End Class

End Namespace
