' Owner-drawn combo box whose items can be bold or indented. The constructor sets owner drawing,
' and the shadowed DrawMode property is hidden from the property grid. OnDrawItem paints each row:
' AdvancedComboBoxItem rows use their bold flag and indentation, other items draw their ToString
' text, and the edit area draws the control's Text. OnDropDown widens the list to fit the longest
' item, up to 400 pixels. AdvancedComboBoxItem holds the row data, and its ToString returns the
' text.
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Gui.Controls
   ''' <summary>
   '''   A ComboBox control that has different colours
   ''' </summary>
   ''' <remarks></remarks>
   <CLSCompliant(True)> Public Class AdvancedComboBox
      Inherits ComboBox

      ''' <summary>
      ''' OwnerDrawFixed makes the control call OnDrawItem for each row, and every row has the same
      ''' height.
      ''' </summary>
      Public Sub New()
         MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
      End Sub

      <Browsable(False)> Public Shadows Property DrawMode() As DrawMode
         Get
            Return MyBase.DrawMode
         End Get
         Set(ByVal Value As DrawMode)
            MyBase.DrawMode = Value
         End Set
      End Property

      Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
         Using backBrush As New SolidBrush(e.BackColor), foreBrush As New SolidBrush(e.ForeColor)
            ' The background is filled one pixel taller than the row bounds, before the focus
            ' rectangle and text are drawn over it.
            e.Graphics.FillRectangle(backBrush, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
            e.DrawFocusRectangle()

            ' Index is -1 when the edit portion is drawn with no item selected, so the control's
            ' Text is shown instead.
            If e.Index < 0 Then
               e.Graphics.DrawString(Text, e.Font, foreBrush, e.Bounds.Left, e.Bounds.Top + 1)
            ElseIf TypeOf (Items(e.Index)) Is AdvancedComboBoxItem Then
               Dim itm As AdvancedComboBoxItem = CType(Items(e.Index), AdvancedComboBoxItem)
               Dim fntUsed As Font = e.Font

               ' A bold font is created only for bold items. The Finally disposes only that copy
               ' and never e.Font, which belongs to the caller.
               If itm.Bold Then
                  fntUsed = New Font(e.Font, FontStyle.Bold)
               End If

               Try
                  ' Indentation is a pixel offset from the left edge. For example, Indentation 12
                  ' starts the text 12 pixels right of e.Bounds.Left.
                  e.Graphics.DrawString(itm.Text, fntUsed, foreBrush, e.Bounds.Left + itm.Indentation, e.Bounds.Top + 1)
               Finally
                  If itm.Bold Then
                     fntUsed.Dispose()
                  End If
               End Try
            Else
               e.Graphics.DrawString(Items(e.Index).ToString, e.Font, foreBrush, e.Bounds.Left, e.Bounds.Top + 1)
            End If
         End Using

         ' The base call still raises the DrawItem event for any outside handlers after the custom
         ' painting.
         MyBase.OnDrawItem(e)
      End Sub

      Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
         ' Starting from the control's own Width keeps the list at least as wide as the box.
         Dim maxWidth As Integer = Width
         Dim newWidth As Integer
         Dim vertScrollBarWidth As Integer = 0
         Dim font As Font = MyBase.Font
         Using g As Graphics = CreateGraphics()

            ' A scroll bar appears only when there are more items than MaxDropDownItems, so its
            ' width is added only in that case.
            If Items.Count > MaxDropDownItems Then
               vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
            End If

            ' Every item is measured through ToString, the same text that OnDrawItem draws.
            For Each item As Object In Items
               newWidth = CInt(g.MeasureString(item.ToString, font).Width + vertScrollBarWidth)
               If maxWidth < newWidth Then
                  ' Each width above the current maximum is capped at 400. For example, with Width
                  ' 150 and items measuring 120 and 520, the first is skipped and the result is
                  ' Min(400, 520) = 400.
                  maxWidth = Math.Min(400, newWidth)
               End If
            Next
         End Using
         DropDownWidth = maxWidth
         MyBase.OnDropDown(e)
      End Sub

   End Class

   ''' <summary>
   ''' Holds the data for one row. AdvancedComboBox.OnDrawItem reads Bold and Indentation, and
   ''' ToString returns Text, the string that OnDropDown measures.
   ''' </summary>
   <CLSCompliant(True)> Public Class AdvancedComboBoxItem
      Private _foreColor As Color = Color.FromKnownColor(KnownColor.Transparent)
      Private _bold As Boolean = False
      Private _tag As Object = Nothing
      Private _text As String = Nothing
      Private _indentation As Integer = 0

      Public Sub New()
      End Sub

      Public Sub New(ByVal text As String)
         Me._text = text
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean)
         Me._text = text
         Me._bold = bold
      End Sub

      Public Sub New(ByVal text As String, ByVal tag As Object)
         Me._text = text
         Me._bold = Bold
         Me._tag = tag
      End Sub

      Public Sub New(ByVal text As String, ByVal tag As Object, ByVal indentation As Integer)
         Me._text = text
         Me._tag = tag
         Me._indentation = indentation
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object)
         Me._text = text
         Me._bold = bold
         Me._tag = tag
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal foreColor As Color)
         Me._text = text
         Me._bold = bold
         Me._foreColor = foreColor
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal foreColor As Color)
         Me._text = text
         Me._bold = bold
         Me._tag = tag
         Me._foreColor = foreColor
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal indentation As Integer)
         Me._text = text
         Me._bold = bold
         Me._tag = tag
         Me._indentation = indentation
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal foreColor As Color, ByVal indentation As Integer)
         Me._text = text
         Me._bold = bold
         Me._foreColor = foreColor
         Me._tag = tag
         Me._indentation = indentation
      End Sub

      Public Property ForeColor() As Color
         Get
            Return Me._foreColor
         End Get
         Set(ByVal Value As Color)
            Me._foreColor = Value
         End Set
      End Property

      Public Property Bold() As Boolean
         Get
            Return Me._bold
         End Get
         Set(ByVal Value As Boolean)
            Me._bold = Value
         End Set
      End Property

      Public Property Tag() As Object
         Get
            Return Me._tag
         End Get
         Set(ByVal Value As Object)
            Me._tag = Value
         End Set
      End Property

      Public Property Text() As String
         Get
            Return Me._text
         End Get
         Set(ByVal Value As String)
            Me._text = Value
         End Set
      End Property

      Public Property Indentation() As Integer
         Get
            Return Me._indentation
         End Get
         Set(ByVal Value As Integer)
            Me._indentation = Value
         End Set
      End Property

      Public Overrides Function ToString() As String
         Return Me._text
      End Function
   End Class

End Namespace
