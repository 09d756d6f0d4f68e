' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: enums, positions, ranges, event arguments, the renderer and the
' semantic parser service.

Namespace ActiproSoftware.SyntaxEditor

  Public Enum IndentType
    None = 0
    Block = 1
    Smart = 2
  End Enum

  Public Enum WordWrapType
    None = 0
    Word = 1
    WordOrCharacter = 2
  End Enum

  Public Enum ScrollBarType
    VerticalHorizontal
    VerticalOnly
    HorizontalOnly
    Hidden
  End Enum

  Public Enum SyntaxEditorSplitType
    None
  End Enum

  Public Enum LineTerminator
    CarriageReturnNewline
    Newline
    CarriageReturn
  End Enum

  Public Enum DocumentModificationType
    Unspecified = 0
    Typing = 1
    AutoComplete = 9
  End Enum

  Public Enum FindReplaceSearchType
    Normal
    RegularExpression
  End Enum

  ''' <summary>A zero-based line and character.</summary>
  Public Structure DocumentPosition
    Public Sub New(ByVal line As Integer, ByVal character As Integer)
      Me.Line = line
      Me.Character = character
    End Sub

    Public ReadOnly Property Line As Integer
    Public ReadOnly Property Character As Integer
  End Structure

  ''' <summary>A selection end kept as line and character, so it survives edits elsewhere on other lines.</summary>
  Public Structure EditPosition
    Friend Sub New(ByVal position As DocumentPosition)
      Me.Position = position
    End Sub

    Friend ReadOnly Position As DocumentPosition
  End Structure

  Public Structure TextRange
    Public Shared ReadOnly Deleted As New TextRange(-1, -1)

    Public Sub New(ByVal offset As Integer)
      Me.New(offset, offset)
    End Sub

    Public Sub New(ByVal startOffset As Integer, ByVal endOffset As Integer)
      Me.StartOffset = Math.Min(startOffset, endOffset)
      Me.EndOffset = Math.Max(startOffset, endOffset)
    End Sub

    Public ReadOnly Property StartOffset As Integer
    Public ReadOnly Property EndOffset As Integer

    Public ReadOnly Property Length As Integer
      Get
        Return EndOffset - StartOffset
      End Get
    End Property

    Public ReadOnly Property IsDeleted As Boolean
      Get
        Return StartOffset < 0
      End Get
    End Property
  End Structure

  ''' <summary>One change of a document's text: Length characters at Offset replaced by InsertedText.</summary>
  Public Class DocumentModificationEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal offset As Integer, ByVal deletedLength As Integer, ByVal insertedText As String, ByVal isProgrammatic As Boolean, ByVal source As SyntaxEditor, ByVal caretHint As Integer)
      Me.Offset = offset
      Me.DeletedLength = deletedLength
      Me.InsertedText = insertedText
      Me.IsProgrammaticTextReplacement = isProgrammatic
      Me.Source = source
      Me.CaretHint = caretHint
    End Sub

    ''' <summary>True when the whole text was replaced by Document.Text or LoadFile.</summary>
    Public ReadOnly Property IsProgrammaticTextReplacement As Boolean
    Friend ReadOnly Offset As Integer
    Friend ReadOnly DeletedLength As Integer
    Friend ReadOnly InsertedText As String
    ''' <summary>The editor whose text box already holds the change, or Nothing.</summary>
    Friend ReadOnly Source As SyntaxEditor
    ''' <summary>Where the caret of every view goes after an undo or redo; -1 to keep it.</summary>
    Friend ReadOnly CaretHint As Integer
  End Class

  Public Class UndoRedoStateChangedEventArgs
    Inherits EventArgs
  End Class

  Public Class SelectionEventArgs
    Inherits EventArgs

    Friend Sub New(ByVal caretPosition As DocumentPosition)
      CaretDocumentPosition = caretPosition
    End Sub

    Public ReadOnly Property CaretDocumentPosition As DocumentPosition
  End Class

  Public MustInherit Class SyntaxEditorRenderer
    Public Property CurrentLineHighlightExtendsToMargins As Boolean
  End Class

  ''' <summary>Holds the colours the Editor sets; the plain text box does not paint with them.</summary>
  Public Class VisualStudio2005SyntaxEditorRenderer
    Inherits SyntaxEditorRenderer

    Public Property ResetAllPropertiesOnSystemColorChange As Boolean = True
    Public Property TextAreaBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property LineNumberMarginBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property SplitterBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property UserMarginBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property IndicatorMarginBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property SelectionMarginBackgroundFill As ActiproSoftware.Drawing.BackgroundFill
    Public Property SelectionFocusedForeColor As Color
    Public Property SelectionFocusedBackColor As Color
    Public Property SelectionUnfocusedForeColor As Color
    Public Property SelectionUnfocusedBackColor As Color
    Public Property LineNumberMarginForeColor As Color
    Public Property LineNumberMarginBorderColor As Color
    Public Property WhitespaceSpaceForeColor As Color
    Public Property WhitespaceTabForeColor As Color
    Public Property LineModificationMarkingSavedColor As Color
    Public Property LineModificationMarkingUnsavedColor As Color
    Public Property CurrentLineHighlightBackColor As Color
    Public Property CurrentLineHighlightBorderColor As Color
  End Class

  Public Interface ISemanticParserServiceProcessor
    ReadOnly Property Key As String
    Sub Process(ByVal request As SemanticParserServiceRequest)
  End Interface

  Public Class SemanticParserServiceRequest
    Public Sub New(ByVal processor As ISemanticParserServiceProcessor)
      Me.Processor = processor
    End Sub

    Public ReadOnly Property Processor As ISemanticParserServiceProcessor
  End Class

  ''' <summary>Hands requests to their processors while the service is started.</summary>
  Public NotInheritable Class SemanticParserService
    Private Shared _running As Boolean

    Private Sub New()
    End Sub

    Public Shared Sub Start()
      _running = True
    End Sub

    Public Shared Sub [Stop]()
      _running = False
    End Sub

    Public Shared Sub Parse(ByVal request As SemanticParserServiceRequest)
      If _running Then request.Processor.Process(request)
    End Sub
  End Class

End Namespace
