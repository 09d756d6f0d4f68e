' A date column for DataGridView built from three cooperating types: the column installs the
' calendar cell as its template, the cell names the DateTimePicker-based editing control as its
' EditType, and the grid creates that control when editing starts. InitializeEditingControl loads
' the cell's date into the picker. Each picker change marks the cell dirty, and the grid reads the
' edit back as short-date text, which the cell's DateTime value type parses.
Imports System.Windows.Forms

Namespace Gui.Controls.TaskList
	<CLSCompliant(True)> Public Class DataGridViewCalendarCell
		Inherits DataGridViewTextBoxCell

#Region " Constructor "

		Public Sub New()
			MyBase.New()

			' "d" is the short-date pattern, the same form the editing control returns through
			' ToShortDateString, so shown text and edited text match.
			Me.Style.Format = "d"
		End Sub

#End Region

#Region " Overrides "

		Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
			MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
			' An empty Me.Value uses DefaultNewRowValue. Any other value must convert to DateTime,
			' and a value that is not a date makes this cast throw.
			Dim control As DataGridViewCalendarEditingControl = CType(DataGridView.EditingControl, DataGridViewCalendarEditingControl)
			' IsDBNull covers bound data sources that store DBNull rather than Nothing; both cases
			' take the default value.
			If Me.Value Is Nothing OrElse IsDBNull(Me.Value) Then
				control.Value = CType(Me.DefaultNewRowValue, DateTime)
			Else
				control.Value = CType(Me.Value, DateTime)
			End If
		End Sub

#End Region

#Region " Properties "

		Public Overrides ReadOnly Property EditType() As Type
			Get
				Return GetType(DataGridViewCalendarEditingControl)
			End Get
		End Property

		Public Overrides ReadOnly Property ValueType() As Type
			Get
				Return GetType(DateTime)
			End Get
		End Property

		''' <summary>
		''' Evaluated on each read, so it gives the date and time of that call, not of the cell's
		''' creation.
		''' </summary>
		Public Overrides ReadOnly Property DefaultNewRowValue() As Object
			Get
				Return DateTime.Now
			End Get
		End Property

#End Region

	End Class

	<CLSCompliant(True)> Class DataGridViewCalendarEditingControl
		Inherits DateTimePicker
		Implements IDataGridViewEditingControl

#Region " Member Variables "

		Private dataGridViewControl As DataGridView
		''' <summary>
		''' Set by OnValueChanged and exposed through EditingControlValueChanged, which the grid
		''' reads and may reset once it has saved the edit.
		''' </summary>
		Private valueIsChanged As Boolean = False
		Private rowIndexNum As Integer

#End Region

#Region " Constructor "

		Public Sub New()
			Me.Format = DateTimePickerFormat.Short
		End Sub

#End Region

#Region " Properties "

#Region " IDataGridViewEditingControl "

		Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
			Get
				Return Me.Value.ToShortDateString()
			End Get
			Set(ByVal value As Object)
				' Values that are not strings are ignored; a string that DateTime.Parse cannot
				' read throws.
				If TypeOf value Is String Then
					Me.Value = DateTime.Parse(CStr(value))
				End If
			End Set
		End Property

		Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
			Get
				Return valueIsChanged
			End Get
			Set(ByVal value As Boolean)
				valueIsChanged = value
			End Set
		End Property

		Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
			Get
				Return rowIndexNum
			End Get
			Set(ByVal value As Integer)
				rowIndexNum = value
			End Set
		End Property

		Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
			Get
				Return dataGridViewControl
			End Get
			Set(ByVal value As DataGridView)
				dataGridViewControl = value
			End Set
		End Property

#End Region

#End Region

#Region " Methods "

#Region " IDataGridViewEditingControl "

		Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
			' Masking with KeyCode drops modifier bits, so Shift+Left matches Left as well. The
			' listed navigation keys stay in the picker to be handled there; any other key, such
			' as Tab or Enter, goes to the grid.
			Select Case key And Keys.KeyCode
				Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.End, Keys.PageDown, Keys.PageUp
					Return True
				Case Else
					Return False
			End Select
		End Function

		Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
			Return Me.Value.ToShortDateString()
		End Function

		''' <summary>
		''' Only the font and the drop-down calendar's colors come from the cell style.
		''' </summary>
		Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
			Me.Font = dataGridViewCellStyle.Font
			Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
			Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
		End Sub

		Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
			' No preparation needs to be done.
		End Sub

		Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
			Get
				Return False
			End Get
		End Property

		Public ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
			Get
				Return Me.Cursor
			End Get
		End Property

		Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
			' Notify the DataGridView that the contents of the cell
			' have changed.
			valueIsChanged = True
			' NotifyCurrentCellDirty raises the grid's CurrentCellDirtyStateChanged. A grid that
			' commits in that handler, as DataGridViewTask does, saves each picker change to the
			' cell at once.
			EditingControlDataGridView.NotifyCurrentCellDirty(True)
			MyBase.OnValueChanged(eventargs)
		End Sub

#End Region

#End Region

	End Class

	<CLSCompliant(True)> Public Class DataGridViewCalendarColumn
		Inherits DataGridViewColumn

#Region " Constructor "

		Public Sub New()
			MyBase.New(New DataGridViewCalendarCell())
		End Sub

#End Region

#Region " Overrides "

		Public Overrides Property CellTemplate() As DataGridViewCell
			Get
				Return MyBase.CellTemplate
			End Get
			Set(ByVal value As DataGridViewCell)
				' Nothing is accepted; any other cell must be a DataGridViewCalendarCell or derive
				' from it, which keeps EditType and ValueType consistent for cells made from the
				' template.
				If Not (value Is Nothing) AndAlso Not GetType(DataGridViewCalendarCell).IsAssignableFrom(value.GetType()) Then
					Throw New InvalidCastException("Must be a CalendarCell")
				End If
				MyBase.CellTemplate = value
			End Set
		End Property

#End Region

	End Class
End Namespace
