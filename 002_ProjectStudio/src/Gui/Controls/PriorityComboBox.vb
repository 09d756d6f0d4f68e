#Region "Imports"

Imports System.Drawing
Imports System.ComponentModel

Imports ProjectStudio.DomainModel.Projects

#End Region

Namespace Gui.Controls

  ''' <summary>
  ''' Represents a combo box specifically for the selection of an issue priority.
  ''' </summary>
  <CLSCompliant(True)> _
  Public Class PriorityComboBox
    Inherits System.Windows.Forms.ComboBox

#Region "Attributes"

    Private _imageList As New System.Windows.Forms.ImageList()
    Private _selectedPriority As TaskPriorityTypes = TaskPriorityTypes.Normal

#End Region

#Region "Constructors"
    Public Sub New()
      ' Owner drawing makes OnDrawItem paint every item. DropDownList stops free typing, so the
      ' selection is always one of the listed items.
      Me.DrawMode = Windows.Forms.DrawMode.OwnerDrawFixed
      Me.DropDownStyle = ComboBoxStyle.DropDownList
      ' The order matters: High becomes image 0 and Low image 1, which is the mapping
      ' PriorityComboBoxItem.SetImageIndex hard-codes. Normal has no image.
      _imageList.Images.Add(TaskPriorityTypes.High.ToString(), Global.ProjectStudio.My.Resources.Images.High)
      _imageList.Images.Add(TaskPriorityTypes.Low.ToString(), Global.ProjectStudio.My.Resources.Images.Low)
    End Sub
#End Region

#Region "Event Overrides"

    Protected Overrides Sub OnCreateControl()
      MyBase.OnCreateControl()

      ' Items are added here rather than in the constructor. The Count = 0 guard stops a recreated
      ' handle from adding them twice.
      InitialiseItems()

    End Sub

#End Region

#Region "Methods"

    Private Sub InitialiseItems()

      If Me.Items.Count = 0 Then
        ' Index order Low = 0, Normal = 1, High = 2 must stay in step with SelectedIndexChanged
        ' and SetSelectedPriority.
        Me.Items.Add(New PriorityComboBoxItem("Low", TaskPriorityTypes.Low))
        Me.Items.Add(New PriorityComboBoxItem("Normal", TaskPriorityTypes.Normal))
        Me.Items.Add(New PriorityComboBoxItem("High", TaskPriorityTypes.High))
        ' Applies any SelectedPriority that was set before the items existed.
        SetSelectedPriority()
      End If

    End Sub

    ''' <summary>
    ''' Sets the selected specified priority state.
    ''' </summary>
    Public Property SelectedPriority() As TaskPriorityTypes
      Get
        Return _selectedPriority
      End Get
      Set(ByVal Value As TaskPriorityTypes)
        _selectedPriority = Value
        ' Moving the selection raises SelectedIndexChanged, which writes the same priority back.
        SetSelectedPriority()
      End Set
    End Property

    ''' <summary>
    ''' Provides access to the DrawMode property, but hides it since it is not actually settable.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property DrawMode() As DrawMode
      Get
        Return MyBase.DrawMode
      End Get
      Set(ByVal Value As DrawMode)
        MyBase.DrawMode = Value
      End Set
    End Property

    ''' <summary>
    ''' Overrides handler of Item selected event.
    ''' </summary>
    Private Sub PriorityComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SelectedIndexChanged
      ' Any index outside 0 to 2, such as -1 when nothing is selected, leaves the stored priority
      ' unchanged.
      Select Case (Me.SelectedIndex)
        Case 0
          _selectedPriority = TaskPriorityTypes.Low
        Case 1
          _selectedPriority = TaskPriorityTypes.Normal
        Case 2
          _selectedPriority = TaskPriorityTypes.High
      End Select
    End Sub

    ''' <summary>
    ''' Set selected item by project issue type.
    ''' </summary>
    Private Sub SetSelectedPriority()
      If Me.Items.Count = 0 Then Exit Sub
      Select Case _selectedPriority
        Case TaskPriorityTypes.Low
          Me.SelectedIndex = 0
        Case TaskPriorityTypes.Normal
          Me.SelectedIndex = 1
        Case TaskPriorityTypes.High
          Me.SelectedIndex = 2
      End Select
    End Sub

#End Region

#Region "Event Overrides"

    ''' <summary>
    ''' Overrides on draw item event.
    ''' </summary>
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
      ' Text is shifted right by the image width, so Normal, which has no image, still lines up
      ' with High and Low.
      Dim offset As Integer = _imageList.ImageSize.Width
      If _imageList.Images.Count = 0 Then offset = 0
      Dim backBrush As New SolidBrush(e.BackColor)
      Dim foreBrush As New SolidBrush(e.ForeColor)

      e.DrawBackground()

      ' A negative index means the edit portion is painted with nothing selected, so the control's
      ' Text is drawn.
      If e.Index < 0 Then

        ' Fill the block to the left of the texbox if itmes have been removed
        ' While the combo is in edit mode
        e.Graphics.FillRectangle(backBrush, e.Bounds.Left + offset, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
        e.DrawFocusRectangle()

        e.Graphics.DrawString(Text, e.Font, foreBrush, e.Bounds.Left + offset, e.Bounds.Top + 1)

      Else

        If TypeOf Items(e.Index) Is PriorityComboBoxItem Then

          Dim _item As PriorityComboBoxItem = DirectCast(Items(e.Index), PriorityComboBoxItem)

          ' Only draw in areas not covered by the image of the image list is used
          Dim r As Region = e.Graphics.Clip
          e.Graphics.FillRectangle(backBrush, e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height)
          ' The caller's clip is saved, narrowed to the item bounds for the focus rectangle, and
          ' then restored so the image and text are not clipped.
          Dim itemClip As New Region(New Rectangle(e.Bounds.Left, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height))
          e.Graphics.Clip = itemClip
          e.DrawFocusRectangle()
          e.Graphics.Clip = r
          itemClip.Dispose()
          r.Dispose()

          If _item.ImageIndex <> -1 Then
            _imageList.Draw(e.Graphics, e.Bounds.Left, e.Bounds.Top, _item.ImageIndex)
          End If
          ' Uses the control's Font rather than e.Font.
          e.Graphics.DrawString(_item.Text, Font, foreBrush, e.Bounds.Left + offset, e.Bounds.Top + 1)
        Else
          e.Graphics.FillRectangle(backBrush, e.Bounds.Left + offset, e.Bounds.Top, e.Bounds.Width, e.Bounds.Height + 1)
          e.DrawFocusRectangle()
          ' Text of foreign items starts after the offset, in line with the other items.
          e.Graphics.DrawString(Items(e.Index).ToString(), e.Font, foreBrush, e.Bounds.Left + offset, e.Bounds.Top + 1)
        End If

      End If

      backBrush.Dispose()
      foreBrush.Dispose()
      MyBase.OnDrawItem(e)

    End Sub

    ''' <summary>
    ''' Overrides on drop down event.
    ''' </summary>
    Protected Overrides Sub OnDropDown(ByVal e As System.EventArgs)
      ' The drop-down starts at the control width, only widens, and is capped at 400 pixels. For
      ' example, Width 120 with a widest item of 150 plus a 17-pixel scroll bar gives 167.
      Dim w As Integer = Width
      Dim i As Integer = 0
      Dim g As Graphics = CreateGraphics()
      Dim f As Font = Font

      If Items.Count > MaxDropDownItems Then
        ' Room for the scroll bar is added only when the list has more items than
        ' MaxDropDownItems.
        i = SystemInformation.VerticalScrollBarWidth
      End If

      Dim obj As Object
      Dim itemWidth As Integer
      For Each obj In Me.Items
        itemWidth = CInt(g.MeasureString(obj.ToString(), f).Width + i)
        If w < itemWidth Then
          w = Math.Min(400, itemWidth)
        End If
      Next
      g.Dispose()

      DropDownWidth = w
      MyBase.OnDropDown(e)
    End Sub

#End Region

  End Class

  ''' <summary>
  ''' Represents an item to be used in the natively draw combobox for selection of a project issue priority.
  ''' </summary>
  <CLSCompliant(True)> _
    Public Class PriorityComboBoxItem

#Region "Attributes"

    Private _priority As TaskPriorityTypes = TaskPriorityTypes.Normal
    Private _imageIndex As Integer = -1
    Private _text As String = Nothing

#End Region

#Region "Constructors"

    Public Sub New()
      ' do nothing
    End Sub
    Public Sub New(ByVal text As String)
      _text = text
    End Sub
    Public Sub New(ByVal text As String, ByVal priority As TaskPriorityTypes)
      _text = text
      _priority = priority
      SetImageIndex()
    End Sub

#End Region

#Region "Properties"
    Public Property ImageIndex() As Integer
      Get
        Return _imageIndex
      End Get
      Set(ByVal Value As Integer)
        _imageIndex = Value
      End Set
    End Property
    
    Public Property Text() As String
      Get
        Return _text
      End Get
      Set(ByVal Value As String)
        _text = Value
      End Set
    End Property

    Public Overrides Function ToString() As String
      Return _text
    End Function

#End Region

#Region "Methods"

    ''' <summary>
    ''' A High or Low priority maps to 0 or 1 to match the order of images in PriorityComboBox. Any
    ''' other priority, and items built without a priority, keep -1.
    ''' </summary>
    Private Sub SetImageIndex()
      _imageIndex = -1
      Select Case _priority
        Case TaskPriorityTypes.High
          _imageIndex = 0
        Case TaskPriorityTypes.Low
          _imageIndex = 1
      End Select
    End Sub

#End Region

  End Class

End Namespace
