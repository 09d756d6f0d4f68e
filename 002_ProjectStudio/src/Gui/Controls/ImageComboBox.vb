' Owner-drawn combo box that shows an image from its ImageList beside each item's text. OnDrawItem
' reserves a column as wide as the list's images, or none when the list is empty. For
' ImageComboBoxItem rows it shifts the image and text by the item's indentation, draws the image
' when ImageIndex is not -1, and uses bold when set. OnDropDown widens the list to the widest item
' text, up to 400 pixels.
Imports System.ComponentModel
Imports ProjectStudio.Framework

Namespace Gui.Controls

   ''' <summary>
   '''   A ComboBox control that has different colours
   ''' </summary>
   ''' <remarks></remarks>
   <CLSCompliant(True)> Public Class ImageComboBox
      Inherits ComboBox

      Private _imageList As New ImageList

      Public Sub New()
         MyBase.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
      End Sub

      Public Property ImageList() As ImageList
         Get
            Return Me._imageList
         End Get
         Set(ByVal Value As ImageList)
            Me._imageList = Value
         End Set
      End Property

      <Browsable(False)> Public Shadows Property DrawMode() As DrawMode
         Get
            Return MyBase.DrawMode
         End Get
         Set(ByVal Value As DrawMode)
            MyBase.DrawMode = Value
         End Set
      End Property

      Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
         ' The text is offset by the image width. For example, 16-pixel images and Indentation 10
         ' put the image at 10 and the text 26 pixels from the left.
         Dim imgSize As Integer = Me._imageList.ImageSize.Width

         If Me._imageList.Images.Count = 0 Then
            imgSize = 0
         End If

         If e.Index < 0 Then
            Using backBrush As New SolidBrush(e.BackColor), foreBrush As New SolidBrush(e.ForeColor)
               e.Graphics.FillRectangle(backBrush, e.Bounds.Left + imgSize, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
               e.DrawFocusRectangle()
               e.Graphics.DrawString(Me.Text, e.Font, foreBrush, e.Bounds.Left + imgSize, e.Bounds.Top + 1)
            End Using
         ElseIf TypeOf (Items(e.Index)) Is ImageComboBoxItem Then
            Dim itm As ImageComboBoxItem = CType(Items(e.Index), ImageComboBoxItem)
            Dim fntUsed As Font
            Dim region As Region

            ' e.Graphics.Clip returns a copy of the current clip. It is kept so it can be restored
            ' after the focus rectangle is limited to the text area, which leaves the image column
            ' outside the focus rectangle.
            region = e.Graphics.Clip

            Using backBrush As New SolidBrush(e.BackColor)
               e.Graphics.FillRectangle(backBrush, e.Bounds.Left + imgSize + itm.Indentation, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
            End Using
            Using textRegion As New Region(New Rectangle(e.Bounds.Left + imgSize + itm.Indentation, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
               e.Graphics.Clip = textRegion
            End Using
            e.DrawFocusRectangle()
            e.Graphics.Clip = region
            region.Dispose()
            fntUsed = e.Font

            If itm.Bold Then
               fntUsed = New Font(e.Font, FontStyle.Bold)
            End If

            ' ImageIndex -1 means no image. The text still starts after the image column, so rows
            ' with and without images line up.
            If itm.ImageIndex <> -1 Then
               Me._imageList.Draw(e.Graphics, e.Bounds.Left + itm.Indentation, e.Bounds.Top, itm.ImageIndex)
            End If

            Using foreBrush As New SolidBrush(e.ForeColor)
               e.Graphics.DrawString(itm.Text, fntUsed, foreBrush, e.Bounds.Left + imgSize + itm.Indentation, e.Bounds.Top + 1)
            End Using

            ' Disposes only the bold copy; e.Font belongs to the caller.
            If fntUsed IsNot e.Font Then
               fntUsed.Dispose()
            End If
         Else
            Using backBrush As New SolidBrush(e.BackColor), foreBrush As New SolidBrush(e.ForeColor)
               e.Graphics.FillRectangle(backBrush, e.Bounds.Left + imgSize, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
               e.DrawFocusRectangle()
               e.Graphics.DrawString(Items(e.Index).ToString, e.Font, foreBrush, e.Bounds.Left + imgSize, e.Bounds.Top + 1)
            End Using
         End If

         MyBase.OnDrawItem(e)
      End Sub

      Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
         Dim maxWidth As Integer = Width
         Dim newWidth As Integer
         Dim vertScrollBarWidth As Integer = 0
         Dim font As Font = MyBase.Font
         Dim g As Graphics = CreateGraphics()

         ' The scroll bar width is added only when there are more items than MaxDropDownItems can
         ' show.
         If Items.Count > MaxDropDownItems Then
            vertScrollBarWidth = SystemInformation.VerticalScrollBarWidth
         End If

         For Each item As Object In Items
            ' Only the ToString text is measured; the image column and indentation are not added
            ' to the width.
            newWidth = CInt(g.MeasureString(item.ToString, font).Width + vertScrollBarWidth)
            If maxWidth < newWidth Then
               maxWidth = Math.Min(400, newWidth)
            End If
         Next
         g.Dispose()
         DropDownWidth = maxWidth

         MyBase.OnDropDown(e)
      End Sub

   End Class
End Namespace
