' A small stand-in for ActiproSoftware SyntaxEditor 4.x, written from this project's callers,
' with only the members they use: the font list and the style preview of the Fonts and Colors
' options page.

Imports System.Drawing.Drawing2D

Namespace ActiproSoftware.SyntaxEditor

  ''' <summary>A combo box that lists the installed font families.</summary>
  Public Class FontDropDownList
    Inherits ComboBox

    Public Sub New()
      For Each family As FontFamily In FontFamily.Families
        Items.Add(family.Name)
      Next
    End Sub
  End Class

  ''' <summary>Shows its Text in the colours, font and border of a highlighting style.</summary>
  Public Class TextStylePreview
    Inherits Control

    Private _style As HighlightingStyle

    Public Sub New()
      SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.UserPaint, True)
    End Sub

    Public Property HighlightingStyle As HighlightingStyle
      Get
        Return _style
      End Get
      Set(ByVal value As HighlightingStyle)
        _style = value
        Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
      MyBase.OnTextChanged(e)
      Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
      Dim g As Graphics = e.Graphics
      g.Clear(SystemColors.Window)
      If _style IsNot Nothing Then
        Dim family As String = If(String.IsNullOrEmpty(_style.FontFamilyName), Font.FontFamily.Name, _style.FontFamilyName)
        Using styleFont As New Font(family, If(_style.FontSize > 0, _style.FontSize, Font.Size))
          Dim size As Size = TextRenderer.MeasureText(g, Text, styleFont)
          Dim box As New Rectangle((Width - size.Width) \ 2, (Height - size.Height) \ 2, size.Width, size.Height)
          If Not _style.BackColor.IsEmpty Then
            Using brush As New SolidBrush(_style.BackColor)
              g.FillRectangle(brush, box)
            End Using
          End If
          TextRenderer.DrawText(g, Text, styleFont, box.Location, If(_style.ForeColor.IsEmpty, ForeColor, _style.ForeColor))
          If _style.BorderStyle <> HighlightingStyleLineStyle.None Then
            Using pen As New Pen(_style.BorderColor)
              Select Case _style.BorderStyle
                Case HighlightingStyleLineStyle.Dash : pen.DashStyle = DashStyle.Dash
                Case HighlightingStyleLineStyle.Dot, HighlightingStyleLineStyle.Wave : pen.DashStyle = DashStyle.Dot
                Case HighlightingStyleLineStyle.DashDot : pen.DashStyle = DashStyle.DashDot
              End Select
              g.DrawRectangle(pen, box.X, box.Y, box.Width - 1, box.Height - 1)
            End Using
          End If
        End Using
      End If
      ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
    End Sub
  End Class

End Namespace
