' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the namespaces the project's files import, and the small base
' types of the WinUICore and Drawing namespaces.

Namespace ActiproSoftware.[Shared]
  Friend Class NamespaceMarker
  End Class
End Namespace

Namespace ActiproSoftware.[Shared].Text
  Friend Class NamespaceMarker
  End Class
End Namespace

Namespace ActiproSoftware.SyntaxEditor.IntelliPrompt
  Friend Class NamespaceMarker
  End Class
End Namespace

Namespace ActiproSoftware.SyntaxEditor.Commands
  ''' <summary>The edit command passed to EditorView.RaiseEditCommand to complete the current word.</summary>
  Public Class IntelliPromptCompleteWordCommand
  End Class
End Namespace

Namespace ActiproSoftware.WinUICore
  ''' <summary>A control whose painting can be held back while many settings change.</summary>
  Public Class UIControl
    Inherits System.Windows.Forms.Control

    Private _suspendCount As Integer

    Public Sub SuspendPainting()
      _suspendCount += 1
    End Sub

    Public Sub ResumePainting()
      If _suspendCount > 0 Then _suspendCount -= 1
      If _suspendCount = 0 Then Me.Invalidate(True)
    End Sub
  End Class
End Namespace

Namespace ActiproSoftware.Drawing
  Public MustInherit Class BackgroundFill
  End Class

  Public Class SolidColorBackgroundFill
    Inherits BackgroundFill

    Public Sub New(ByVal color As System.Drawing.Color)
      Me.Color = color
    End Sub

    Public ReadOnly Property Color As System.Drawing.Color
  End Class
End Namespace
