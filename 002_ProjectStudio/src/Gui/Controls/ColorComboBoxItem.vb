' Owner-drawn combo box that shows a colour swatch beside each item's text, plus the item type it
' draws. OnDrawItem paints each ColorComboBoxItem row with an 11-by-11 swatch outlined in black.
' Its text sits 16 pixels in, plus the item's indentation, and is bold if set. Other items draw
' their ToString text, and the edit area draws the control's Text. SelectedColor reads the colour
' back from the selected item, and OnDropDown sizes the list to the widest item text, up to 400
' pixels.
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Gui.Controls
   ''' <summary>
   '''   A ComboBox control that has different colours
   ''' </summary>
   ''' <remarks></remarks>
   <CLSCompliant(True)> Public Class ColorComboBox
      Inherits ComboBox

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

      ''' <summary>
      ''' The selected item is cast directly, so SelectedItem must be a ColorComboBoxItem or
      ''' Nothing. With no selection, Return Nothing gives the default Color structure, which is
      ''' Color.Empty.
      ''' </summary>
      Public ReadOnly Property SelectedColor() As Color
         Get
            Dim itm As ColorComboBoxItem = CType(SelectedItem, ColorComboBoxItem)

            If Not itm Is Nothing Then
               Return itm.Color
            End If

            Return Nothing
         End Get
      End Property

      Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
         ' The text offset is fixed at 16 pixels. The swatch covers 2 to 13 pixels from the left
         ' edge, which leaves a gap before the text.
         Dim indenting As Integer = 16

         Using backBrush As New SolidBrush(e.BackColor)
            e.Graphics.FillRectangle(backBrush, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
         End Using
         e.DrawFocusRectangle()

         ' Index -1 is the edit portion with no item selected; it is drawn from the control's Text
         ' with no swatch.
         If e.Index < 0 Then
            Using textBrush As New SolidBrush(e.ForeColor)
               e.Graphics.DrawString(Text, e.Font, textBrush, e.Bounds.Left, e.Bounds.Top + 1)
            End Using
         ElseIf TypeOf (Items(e.Index)) Is ColorComboBoxItem Then
            ' Centres the 11-pixel swatch in the row. For example, a row 17 pixels high gives (17
            ' - 11) / 2 = 3, so the swatch starts 3 pixels below the top.
            Dim verticalCenter As Integer = CInt((e.Bounds.Height - 11) / 2)
            Dim itm As ColorComboBoxItem = CType(Items(e.Index), ColorComboBoxItem)

            Using swatchBrush As New SolidBrush(itm.Color)
               e.Graphics.FillRectangle(swatchBrush, e.Bounds.Left + 2, e.Bounds.Top + verticalCenter, 11, 11)
            End Using
            ' The black outline is drawn on the same 11-by-11 rectangle as the fill.
            Using outlinePen As New Pen(Color.Black)
               e.Graphics.DrawRectangle(outlinePen, e.Bounds.Left + 2, e.Bounds.Top + verticalCenter, 11, 11)
            End Using

            Dim fntUsed As Font = e.Font

            ' Only bold items get a new Font. The reference check below disposes that copy and
            ' leaves e.Font, which the caller owns, alone.
            If itm.Bold Then
               fntUsed = New Font(e.Font, FontStyle.Bold)
            End If

            Using textBrush As New SolidBrush(e.ForeColor)
               ' The text x position is Left + 16 + Indentation. For example, Indentation 8 puts
               ' the text 24 pixels from the row's left edge.
               e.Graphics.DrawString(itm.Text, fntUsed, textBrush, e.Bounds.Left + indenting + itm.Indentation, e.Bounds.Top + 1)
            End Using

            If Not fntUsed Is e.Font Then
               fntUsed.Dispose()
            End If
         Else
            Using textBrush As New SolidBrush(e.ForeColor)
               e.Graphics.DrawString(Items(e.Index).ToString, e.Font, textBrush, e.Bounds.Left, e.Bounds.Top + 1)
            End Using
         End If

         ' The base call raises DrawItem for any outside handlers after the custom painting.
         MyBase.OnDrawItem(e)
      End Sub

      Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
         Dim maxWidth As Integer = Width
         Dim newWidth As Integer
         Dim vertScrollBarWidth As Integer = 0
         Dim font As Font = MyBase.Font
         Dim g As Graphics = CreateGraphics()

         ' The scroll bar width is added to each measurement only when the item count exceeds
         ' MaxDropDownItems.
         If Items.Count > MaxDropDownItems Then
            vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
         End If

         ' Every item is measured through ToString, the same text that OnDrawItem draws. Only the
         ' text and the scroll bar are measured.
         Try
            For Each item As Object In Items
               newWidth = CInt(g.MeasureString(item.ToString, font).Width + vertScrollBarWidth)
               If maxWidth < newWidth Then
                  ' Widths above the current maximum are capped at 400. The starting value is the
                  ' control's Width, so the list is never narrower than the box.
                  maxWidth = Math.Min(400, newWidth)
               End If
            Next
         Finally
            ' The Finally releases the Graphics from CreateGraphics even if a ToString call
            ' throws.
            g.Dispose()
         End Try
         DropDownWidth = maxWidth
         MyBase.OnDropDown(e)
      End Sub

   End Class

   ''' <summary>
   ''' Holds one row's text, swatch colour, bold flag, indentation and tag. The colour defaults to
   ''' Transparent, and ToString returns the text used for measuring and fallback drawing.
   ''' </summary>
   <CLSCompliant(True)> Public Class ColorComboBoxItem
      Private _color As Color = Color.FromKnownColor(KnownColor.Transparent)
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

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal color As Color)
         Me._text = text
         Me._bold = bold
         Me._color = color
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal color As Color)
         Me._text = text
         Me._bold = bold
         Me._tag = tag
         Me._color = color
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal indentation As Integer)
         Me._text = text
         Me._bold = bold
         Me._tag = tag
         Me._indentation = indentation
      End Sub

      Public Sub New(ByVal text As String, ByVal bold As Boolean, ByVal tag As Object, ByVal color As Color, ByVal indentation As Integer)
         Me._text = text
         Me._bold = bold
         Me._color = color
         Me._tag = tag
         Me._indentation = indentation
      End Sub

      Public Property Color() As Color
         Get
            Return Me._color
         End Get
         Set(ByVal Value As Color)
            Me._color = Value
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
