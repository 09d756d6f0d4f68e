' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: page setup, print preview and printing of the document's lines
' through the Windows Forms dialogs.

Imports System.Drawing.Printing

Namespace ActiproSoftware.SyntaxEditor

  Public Class PrintSettings
    Public Property DocumentTitle As String
    Public Property ExpandOutliningNodes As Boolean
    Public Property WordWrap As WordWrapType
    Public Property WordWrapGlyphVisible As Boolean
    Public Property SelectionMarginMarksVisible As Boolean
    Public Property OutliningIndicatorsVisible As Boolean
    Public Property WhitespaceTabsVisible As Boolean
    Public Property WhitespaceSpacesVisible As Boolean
    Public Property WhitespaceLineEndsVisible As Boolean
    Public Property LineNumberMarginVisible As Boolean
  End Class

  Partial Public Class SyntaxEditor
    Private _printDocument As PrintDocument
    Private _printLine As Integer

    Public ReadOnly Property PrintSettings As New PrintSettings()

    Private ReadOnly Property PrintDocument As PrintDocument
      Get
        If _printDocument Is Nothing Then
          _printDocument = New PrintDocument()
          AddHandler _printDocument.BeginPrint, Sub(s, e)
                                                  _printLine = 0
                                                  _printDocument.DocumentName = If(PrintSettings.DocumentTitle, "Document")
                                                End Sub
          AddHandler _printDocument.PrintPage, AddressOf PrintDocument_PrintPage
        End If
        Return _printDocument
      End Get
    End Property

    Public Sub ShowPageSetupForm(ByVal owner As IWin32Window)
      Using dialog As New PageSetupDialog()
        dialog.Document = PrintDocument
        dialog.ShowDialog(owner)
      End Using
    End Sub

    Public Sub PrintPreview()
      Using dialog As New PrintPreviewDialog()
        dialog.Document = PrintDocument
        dialog.ShowDialog(FindForm())
      End Using
    End Sub

    Public Sub Print(ByVal showDialog As Boolean)
      If showDialog Then
        Using dialog As New PrintDialog()
          dialog.Document = PrintDocument
          dialog.UseEXDialog = True
          If dialog.ShowDialog(FindForm()) <> DialogResult.OK Then Return
        End Using
      End If
      ' Mono's print preview leaves its preview controller on the document; a print goes to the printer.
      PrintDocument.PrintController = New StandardPrintController()
      PrintDocument.Print()
    End Sub

    ''' <summary>Prints the title, then the lines (numbered and wrapped as PrintSettings say) down the page.</summary>
    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
      Dim g As Graphics = e.Graphics
      Dim area As RectangleF = e.MarginBounds
      If Not PrintDocument.PrintController.IsPreview Then
        ' Mono's printer graphics places text in points whatever the page unit but clips it to the layout
        ' rectangle in the page unit, so a printed page is drawn in points (margins are in hundredths of an inch).
        g.PageUnit = GraphicsUnit.Point
        area = New RectangleF(area.X * 0.72F, area.Y * 0.72F, area.Width * 0.72F, area.Height * 0.72F)
      End If
      Dim font As Font = Me.Font
      Dim lineHeight As Single = font.GetHeight(g)
      Dim y As Single = area.Top
      If Not String.IsNullOrEmpty(PrintSettings.DocumentTitle) Then
        Using bold As New Font(font, FontStyle.Bold)
          g.DrawString(PrintSettings.DocumentTitle, bold, Brushes.Black, area.Left, y)
        End Using
        y += lineHeight * 2
      End If
      Dim numberWidth As Single = 0
      If PrintSettings.LineNumberMarginVisible Then numberWidth = g.MeasureString(New String("0"c, _document.Lines.Count.ToString().Length + 1), font).Width
      Dim textWidth As Single = area.Width - numberWidth
      Dim wrap As Boolean = PrintSettings.WordWrap <> WordWrapType.None
      Using format As New StringFormat()
        If Not wrap Then format.FormatFlags = StringFormatFlags.NoWrap
        Dim top As Single = y
        While _printLine < _document.Lines.Count
          Dim text As String = ExpandTabs(_document.Lines(_printLine).Text)
          Dim height As Single = If(wrap, Math.Max(lineHeight, g.MeasureString(text, font, CInt(textWidth), format).Height), lineHeight)
          If y + height > area.Bottom AndAlso y > top Then
            e.HasMorePages = True
            Return
          End If
          If numberWidth > 0 Then g.DrawString((_printLine + 1).ToString(), font, Brushes.Gray, area.Left, y)
          g.DrawString(text, font, Brushes.Black, New RectangleF(area.Left + numberWidth, y, textWidth, height), format)
          y += height
          _printLine += 1
        End While
      End Using
      e.HasMorePages = False
    End Sub

    Private Function ExpandTabs(ByVal line As String) As String
      Dim result As New System.Text.StringBuilder()
      For Each c As Char In line
        If c = ControlChars.Tab Then
          result.Append(" "c, _document.TabSize - result.Length Mod _document.TabSize)
        Else
          result.Append(c)
        End If
      Next
      Return result.ToString()
    End Function
  End Class

End Namespace
