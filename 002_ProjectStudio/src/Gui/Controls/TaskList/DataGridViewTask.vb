' A task-list grid with two modes chosen by TaskListTypes: user tasks, with an editable priority,
' a completion check box and a description, and comment tasks, which show read-only descriptions
' with file and line. Columns are built once in InitLayout, and SetColumnStatus sets their
' visibility and read-only state for the mode. Ticking Completed swaps the description cell's font
' to strikeout using cached fonts, while BeginUpdate and EndUpdate switch that handler off during
' AddRow. CreateTask inserts an editable row at the top and remembers it in _insertedRow until the
' next key release or left click ends that state.
Imports System.ComponentModel

Namespace Gui.Controls.TaskList
	<CLSCompliant(True)> Public Class DataGridViewTask
		Inherits DataGridView

#Region " Member Variables "

		''' <summary>
		''' Row added by CreateTask, held only until the next KeyUp or left mouse click; while it is
		''' set, MultiSelect is off.
		''' </summary>
		Private _insertedRow As DataGridViewRow
		''' <summary>
		''' When True, CellValueChanged skips its font change. It is one flag, not a counter, so
		''' nested BeginUpdate calls end at the first EndUpdate.
		''' </summary>
		Private _updateItems As Boolean
		Private _taskListType As TaskListTypes
		Private _copiedRow As DataGridViewRow
		Private _colColumnVisible As Boolean = False
		''' <summary>
		''' Cached description fonts, created by GetDescriptionFont and disposed with the grid.
		''' </summary>
		Private _strikeoutFont As Font
		Private _regularFont As Font

#End Region

#Region " Constructors "

		Public Sub New()
			Me.New(TaskListTypes.UserTasks)
		End Sub

		Public Sub New(ByVal taskListType As TaskListTypes)
			MyBase.New()

			_taskListType = taskListType
			Me.BackgroundColor = SystemColors.Window
			Me.BorderStyle = BorderStyle.None
			Me.SelectionMode = DataGridViewSelectionMode.FullRowSelect
			Me.RowHeadersVisible = False
			' Users cannot add or delete rows directly; this class does that through CreateTask,
			' AddRow, PasteRow, RemoveSelectedTasks and ClearRows.
			Me.AllowUserToAddRows = False
			Me.AllowUserToDeleteRows = False
			Me.AllowUserToResizeRows = False
			Me.ClipboardCopyMode = DataGridViewClipboardCopyMode.Disable
			Me.GridColor = SystemColors.Control
		End Sub

#End Region

#Region " Properties "

		Public ReadOnly Property CanPasteRow() As Boolean
			Get
				Return Not (_copiedRow Is Nothing)
			End Get
		End Property

		Public ReadOnly Property TaskListType() As TaskListTypes
			Get
				Return _taskListType
			End Get
		End Property

#End Region

#Region " Overrides "

		''' <summary>
		''' Columns are built here rather than in the constructor. InitialiseColumns does nothing
		''' once columns exist, so a repeated layout call adds no columns.
		''' </summary>
		Protected Overrides Sub InitLayout()
			Me.InitialiseColumns()
			_updateItems = False
			MyBase.InitLayout()
		End Sub

		Protected Overrides Sub Dispose(ByVal disposing As Boolean)
			MyBase.Dispose(disposing)
			If disposing Then
				If Not (_strikeoutFont Is Nothing) Then _strikeoutFont.Dispose()
				If Not (_regularFont Is Nothing) Then _regularFont.Dispose()
				_strikeoutFont = Nothing
				_regularFont = Nothing
			End If
		End Sub

#End Region

#Region " Events "

		Private Sub DataGridViewTask_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles MyBase.CellEnter
			If TypeOf Me.CurrentCell Is DataGridViewTaskPriorityCell Then
				' F2 begins editing, so entering a priority cell opens its editor without a
				' further click.
				SendKeys.Send("{F2}")
			End If
		End Sub

		Private Sub DataGridViewTask_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles MyBase.CellMouseDown
			' A right click makes the clicked cell current, so actions on CurrentRow, such as
			' CopyRow, apply to that row. Header clicks have an index of -1 and are skipped.
			If e.Button = Windows.Forms.MouseButtons.Right AndAlso e.RowIndex >= 0 And e.ColumnIndex >= 0 Then
				Me.CurrentCell = Me.Rows(e.RowIndex).Cells(e.ColumnIndex)
			End If

			' A left click ends the pending new row: MultiSelect comes back on and the clicked row
			' is selected alone. A header click (row index -1) selects row 0 instead.
			If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso Not (_insertedRow Is Nothing) Then
				Me.MultiSelect = True
				Dim row As DataGridViewRow = Me.Rows(CInt(IIf(e.RowIndex < 0, 0, e.RowIndex)))
				Me.ClearSelection()
				row.Selected = True
				_insertedRow = Nothing
			End If
		End Sub

		Private Sub DataGridViewTask_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles MyBase.CellValueChanged

			If _updateItems Then
				' Do nothing
			Else
				Dim row As DataGridViewRow = Me.Rows(e.RowIndex)
					If Not (row Is Nothing) Then
						' Because CurrentCellDirtyStateChanged commits each edit at once, clicking
						' a Completed box runs this straight away, and the description switches
						' between strikeout and regular without leaving the cell.
						Select Case Me.Columns(e.ColumnIndex).Name
							Case "Completed"
								Dim style As DataGridViewCellStyle = New DataGridViewCellStyle()
								Dim textStyle As FontStyle = CType(IIf(CBool(row.Cells(e.ColumnIndex).Value), FontStyle.Strikeout, FontStyle.Regular), FontStyle)
								style.Font = Me.GetDescriptionFont(textStyle)
								row.Cells("Description").Style = style
								Me.InvalidateRow(e.RowIndex)
							Case Else
								' Do nothing
						End Select
					End If
				End If
		End Sub

		Private Sub DataGridViewTask_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.CurrentCellDirtyStateChanged
			If Me.IsCurrentCellDirty Then
				Me.CommitEdit(DataGridViewDataErrorContexts.Commit)
			End If
		End Sub

		Private Sub DataGridViewTask_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
			' Any key release ends the pending new row: Escape removes it and selects the first
			' remaining row, and any other key keeps it selected. In both cases the row is
			' forgotten.
			If Not (_insertedRow Is Nothing) Then
				Me.MultiSelect = True
				If e.KeyCode = Keys.Escape Then
					Me.Rows.Remove(_insertedRow)
					If Me.Rows.Count > 0 Then
						Me.Rows(0).Selected = True
					End If
				Else
					_insertedRow.Selected = True
				End If
			End If
			_insertedRow = Nothing
		End Sub

		Private Sub DataGridViewTask_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SelectionChanged
			' While a new row is pending and still in the grid, its Description cell is marked
			' selected.
			If Not (_insertedRow Is Nothing) AndAlso Me.Rows.Contains(_insertedRow) Then
				_insertedRow.Cells(Me.Columns("Description").Index).Selected = True
			End If
		End Sub

#End Region

#Region " Public Methods "

		Public Sub ActivateNextTask()
			Dim row As DataGridViewRow
			Dim index As Integer
			' Index ends one past the highest selected row and wraps to 0 past the end. With rows
			' 0 to 4 and row 4 selected it becomes 5, then 0; with nothing selected it stays 0.
			For Each row In Me.SelectedRows
				If row.Index + 1 > index Then index = row.Index + 1
			Next

			If index > Me.Rows.Count - 1 Then index = 0
			Me.ClearSelection()
			Me.Rows(index).Selected = True
		End Sub

		Public Sub ActivatePreviousTask()
			Dim row As DataGridViewRow
			Dim index As Integer = Me.Rows.Count - 1
			' Index ends one before the lowest selected row and wraps to the last row below 0.
			' With row 0 selected it becomes -1, then Count - 1; with nothing selected it stays at
			' the last row.
			For Each row In Me.SelectedRows
				If row.Index - 1 < index Then index = row.Index - 1
			Next

			If index < 0 Then index = Me.Rows.Count - 1
			Me.ClearSelection()
			Me.Rows(index).Selected = True
		End Sub

		Public Sub RemoveSelectedTasks()
			Dim row As DataGridViewRow
			For Each row In Me.SelectedRows
				Me.Rows.Remove(row)
			Next
		End Sub

		Public Sub CreateTask()
			' MultiSelect is turned off so that only the new row can be selected until KeyUp or
			' CellMouseDown ends the pending state.
			Me.MultiSelect = False
			Me.ClearSelection()
			_insertedRow = New DataGridViewRow()
			Me.Rows.Insert(0, _insertedRow)
			Me.CurrentCell = _insertedRow.Cells("Description")
			Me.BeginEdit(True)
		End Sub

		Public Sub BeginUpdate()
			_updateItems = True
		End Sub

		Public Sub EndUpdate()
			_updateItems = False
		End Sub

		''' <summary>
		''' SetColumnStatus looks columns up by name, so this needs the columns that InitLayout
		''' creates.
		''' </summary>
		Public Sub SetTaskListType(ByVal taskListType As TaskListTypes)
			_taskListType = taskListType
			Me.SetColumnStatus()
		End Sub

		Public Sub AddRow(ByVal item As Collections.TaskCategoryItem)
			Me.BeginUpdate()
			' Values follow the column order set up in InitialiseColumns; only the file name is
			' kept, without its directory.
			Dim row As DataGridViewRow = Me.Rows(Me.Rows.Add(item.Priority, item.Completed, item.Description, System.IO.Path.GetFileName(item.File), item.Line, item.Column))
			row.Tag = item
			' BeginUpdate has switched the Completed handler off, so strikeout for a completed
			' item is applied here instead.
			If item.Completed Then
				Dim style As DataGridViewCellStyle = New DataGridViewCellStyle()
				Dim textStyle As FontStyle = System.Drawing.FontStyle.Strikeout
				style.Font = Me.GetDescriptionFont(textStyle)
				row.Cells("Description").Style = style
				Me.InvalidateRow(row.Index)
			End If
			Me.EndUpdate()
		End Sub

		Public Sub ClearRows()
			Me.Rows.Clear()
		End Sub

		Public Sub CopyRow()
			' Stores a copy, so later edits to the grid row do not change what is pasted.
			_copiedRow = CopyOfRow(Me.CurrentRow)
		End Sub

		Public Sub PasteRow()
			If Not (_copiedRow Is Nothing) Then
				' A row can belong to only one grid, so a new copy is made on each paste; this
				' lets the stored row be pasted any number of times.
				Me.Rows.Add(CopyOfRow(_copiedRow))
			End If
		End Sub

#End Region

#Region " Private Methods "

		''' <summary>
		''' A new row like the given one, with its cell values: Clone copies the cells' styles but not their values.
		''' </summary>
		Private Shared Function CopyOfRow(ByVal source As DataGridViewRow) As DataGridViewRow
			Dim row As DataGridViewRow = CType(source.Clone(), DataGridViewRow)
			For i As Integer = 0 To row.Cells.Count - 1
				row.Cells(i).Value = source.Cells(i).Value
			Next
			Return row
		End Function

		Private Sub InitialiseColumns()
			' The add order fixes each column's index and matches the value order that AddRow
			' passes to Rows.Add.
			If Me.Columns.Count = 0 Then
				Dim c As DataGridViewTaskPriorityColumn = New DataGridViewTaskPriorityColumn()
				c.Name = "Priority"
				Me.Columns.Add(c)

				Dim c1 As New DataGridViewTaskCompletedColumn()
				c1.Name = "Completed"
				Me.Columns.Add(c1)

				Dim column As New DataGridViewTextBoxColumn()
				column.Resizable = DataGridViewTriState.True
				column.Name = "Description"
				column.HeaderText = "Description"
				column.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
				column.Width = 150
				Me.Columns.Add(column)

				Dim column2 As New DataGridViewTextBoxColumn()
				column2.Name = "File"
				column2.HeaderText = "File"
				column2.Width = 200
				column2.ReadOnly = True
				Me.Columns.Add(column2)

				Dim column3 As New DataGridViewTextBoxColumn()
				column3.Name = "Line"
				column3.HeaderText = "Line"
				column3.Width = 80
				column3.ReadOnly = True
				Me.Columns.Add(column3)

				Dim column4 As New DataGridViewTextBoxColumn()
				column4.Name = "Column"
				column4.HeaderText = "Column"
				column4.Width = 80
				column4.ReadOnly = True
				column4.Visible = False
				Me.Columns.Add(column4)

				' Rows start sorted by description, ascending.
				Me.Sort(column, ListSortDirection.Ascending)
				Me.SetColumnStatus()
			End If
		End Sub

		Private Sub SetColumnStatus()
			' User tasks show Completed and allow editing of Priority and Description. Comments
			' hide Completed, show File and Line, and make Description and Priority read-only.
			Me.Columns("Completed").Visible = (_taskListType = TaskListTypes.UserTasks)
			Me.Columns("File").Visible = (_taskListType = TaskListTypes.Comments)
			Me.Columns("Line").Visible = (_taskListType = TaskListTypes.Comments)
			Me.Columns("Column").Visible = (_taskListType = TaskListTypes.Comments AndAlso _colColumnVisible)
			Me.Columns("Description").ReadOnly = (_taskListType = TaskListTypes.Comments)
			Me.Columns("Priority").ReadOnly = (_taskListType = TaskListTypes.Comments)
		End Sub

		Private Function GetDescriptionFont(ByVal textStyle As FontStyle) As Font
			' One cached font per style; any style other than Strikeout shares the regular slot.
			Dim cached As Font = CType(IIf(textStyle = FontStyle.Strikeout, _strikeoutFont, _regularFont), Font)
			' A cached font is rebuilt when the grid's font name or size has changed since it was
			' made, for example after the grid font grows from 8 to 9 points.
			If cached Is Nothing OrElse cached.Name <> Me.Font.Name OrElse cached.Size <> Me.Font.Size Then
				cached = New System.Drawing.Font(Me.Font.Name, Me.Font.Size, textStyle)
				If textStyle = FontStyle.Strikeout Then _strikeoutFont = cached Else _regularFont = cached
			End If
			Return cached
		End Function

#End Region

	End Class
End Namespace
