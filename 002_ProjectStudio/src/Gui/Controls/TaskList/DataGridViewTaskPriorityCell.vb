' A priority cell whose value is stored as an Integer and read as TaskPriorityTypes. Painting
' draws an icon for High or Low instead of text and sets the tooltip to the priority's name.
' Editing uses DataGridViewTaskPriorityEditingControl, to which InitializeEditingControl passes
' the current value as text, and PositionEditingPanel widens the editor to at least 90 pixels.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Gui.Controls.TaskList
	<CLSCompliant(True)> Public Class DataGridViewTaskPriorityCell
		Inherits DataGridViewTextBoxCell

#Region " Member Variables "

		Private _imageList As New ImageList()

#End Region

#Region " Constructor "

		Public Sub New()
			MyBase.New()

			' Added in this order so that High has index 0 and Low index 1, the indexes Paint
			' uses.
			_imageList.Images.Add(TaskPriorityTypes.High.ToString(), My.Resources.Images.High)
			_imageList.Images.Add(TaskPriorityTypes.Low.ToString(), My.Resources.Images.Low)
			Me.Value = Me.DefaultNewRowValue
		End Sub

#End Region

#Region " Properties "

		Public Property ImageList() As ImageList
			Get
				Return _imageList
			End Get
			Set(ByVal value As ImageList)
				_imageList = value
			End Set
		End Property

#End Region

#Region " Overrides "

		Protected Overrides Function GetValue(ByVal rowIndex As Integer) As Object
			' CType of Nothing to Integer gives 0, so an empty cell reads as 0.
			Return CType(MyBase.GetValue(rowIndex), Integer)
		End Function

		Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
			Dim control As DataGridViewTaskPriorityEditingControl = CType(Me.DataGridView.EditingControl, DataGridViewTaskPriorityEditingControl)
			' The base method is not called. The control gets the number as text, since Value goes
			' through GetValue, which converts it to Integer.
			control.ValueMember = CStr(Me.Value)
		End Sub

		Public Overrides ReadOnly Property EditType() As System.Type
			Get
				Return GetType(DataGridViewTaskPriorityEditingControl)
			End Get
		End Property

		Public Overrides ReadOnly Property ValueType() As System.Type
			Get
				Return GetType(Integer)
			End Get
		End Property

		Public Overrides ReadOnly Property DefaultNewRowValue() As Object
			Get
				Return TaskPriorityTypes.Normal
			End Get
		End Property

		Public Overrides Function Clone() As System.Object
			Dim cell As DataGridViewTaskPriorityCell = DirectCast(MyBase.Clone(), DataGridViewTaskPriorityCell)
			If Not (cell Is Nothing) Then
				' The clone uses the same image list object as this cell instead of its own.
				cell.ImageList = _imageList
			End If
			Return cell
		End Function

		Public Overrides Function PositionEditingPanel(ByVal cellBounds As Rectangle, ByVal cellClip As Rectangle, ByVal cellStyle As DataGridViewCellStyle, ByVal singleVerticalBorderAdded As Boolean, ByVal singleHorizontalBorderAdded As Boolean, ByVal isFirstDisplayedColumn As Boolean, ByVal isFirstDisplayedRow As Boolean) As Rectangle
			' For example, a 40-pixel cell gets a 90-pixel editing panel; wider cells are
			' unchanged.
			If cellBounds.Width < 90 Then
				cellBounds.Width = 90
			End If
			If cellClip.Width < 90 Then
				cellClip.Width = 90
			End If
			Return MyBase.PositionEditingPanel(cellBounds, cellClip, cellStyle, singleVerticalBorderAdded, singleHorizontalBorderAdded, isFirstDisplayedColumn, isFirstDisplayedRow)
		End Function

		Protected Overrides Overloads Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal cellState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
			Dim priority As TaskPriorityTypes = CType(value, TaskPriorityTypes)
			Dim imageIndex As Integer = -1
			' An empty formatted value keeps the base paint from drawing the number under the
			' icon.
			MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, "", errorText, cellStyle, advancedBorderStyle, paintParts)
			' Normal and any other value get no icon.
			Select Case priority
				Case TaskPriorityTypes.High
					imageIndex = 0
				Case TaskPriorityTypes.Low
					imageIndex = 1
			End Select
			If imageIndex >= 0 Then
				_imageList.Draw(graphics, cellBounds.Left + 2, cellBounds.Top + 2, imageIndex)
			End If
			Me.ToolTipText = priority.ToString
		End Sub

#End Region

	End Class
End Namespace
