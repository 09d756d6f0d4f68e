' Provides a task-list grid column for choosing a priority. The column uses
' DataGridViewTaskPriorityCell as its template, and the editing control is an image combo box with
' High, Normal and Low entries. The control keeps the choice as a string in ValueMember holding
' the selected index plus one, so 1 is High, 2 Normal and 3 Low. PrepareEditingControlForEdit
' turns that string back into an index, and OnSelectedIndexChanged writes it and tells the grid
' the cell is dirty.
Namespace Gui.Controls.TaskList

    <CLSCompliant(True)> _
    Friend Class DataGridViewTaskPriorityEditingControl
        Inherits ImageComboBox

        Implements IDataGridViewEditingControl

        Private _dataGridViewControl As DataGridView
        Private _valueIsChanged As Boolean = False
        Private _rowIndexNum As Integer

        Public Sub New()
            MyBase.New()
            ' High is added first and Low second, so they occupy image indexes 0 and 1, which the
            ' items below pass as their second argument; Normal is added without one.
            MyBase.ImageList.Images.Add(TaskPriorityTypes.High.ToString(), My.Resources.Images.High)
            MyBase.ImageList.Images.Add(TaskPriorityTypes.Low.ToString(), My.Resources.Images.Low)

            ' The order of these three items fixes the stored value, since the value is the item
            ' index plus one.
            MyBase.Items.Add(New ImageComboBoxItem(String.Format(System.Globalization.CultureInfo.CurrentCulture, "({0})", TaskPriorityTypes.High.ToString()), 0))
            MyBase.Items.Add(New ImageComboBoxItem(String.Format(System.Globalization.CultureInfo.CurrentCulture, "({0})", TaskPriorityTypes.Normal.ToString())))
            MyBase.Items.Add(New ImageComboBoxItem(String.Format(System.Globalization.CultureInfo.CurrentCulture, "({0})", TaskPriorityTypes.Low.ToString()), 1))
        End Sub

        'Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
            Get
                ' Returns the stored string, such as "3" for Low, as the cell's formatted value.
                Return MyBase.ValueMember
            End Get
            Set(ByVal value As Object)
                MyBase.ValueMember = CStr(value)
            End Set
        End Property

        'Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
            Return MyBase.ValueMember
        End Function

        'Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
            Me.Font = dataGridViewCellStyle.Font
            Me.ForeColor = dataGridViewCellStyle.ForeColor
            Me.BackColor = dataGridViewCellStyle.BackColor
        End Sub

        'Implements IDataGridViewEditingControl.EditingControlRowIndex
        Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
            Get
                Return _rowIndexNum
            End Get
            Set(ByVal value As Integer)
                _rowIndexNum = value
            End Set
        End Property

        'Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
            ' Masking with Keys.KeyCode drops the Shift, Ctrl and Alt bits so modified keys match
            ' too. Paging, Home, End and the up and down arrows stay with the combo box to move
            ' through the list; every other key is left to the grid, whatever
            ' dataGridViewWantsInputKey says.
            Select Case key And Keys.KeyCode
                Case Keys.Prior, Keys.Next, Keys.End, Keys.Home, Keys.Up, Keys.Down
                    Return True
                Case Else
                    Return False
            End Select
        End Function

        'Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
        Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit
            ' ValueMember holds text such as "3", and subtracting 1 converts it to a number, so
            ' "3" selects index 2, Low; setting the index raises OnSelectedIndexChanged.
            MyBase.SelectedIndex = CInt(MyBase.ValueMember - 1)
        End Sub

        'Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
            Get
                ' False means the grid does not reposition the control when the value changes.
                Return False
            End Get
        End Property

        'Implements IDataGridViewEditingControl.EditingControlDataGridView
        Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
            Get
                Return _dataGridViewControl
            End Get
            Set(ByVal value As DataGridView)
                _dataGridViewControl = value
            End Set
        End Property

        'Implements IDataGridViewEditingControl.EditingControlValueChanged
        Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
            Get
                Return (_valueIsChanged)
            End Get
            Set(ByVal value As Boolean)
                _valueIsChanged = value
            End Set
        End Property

        'Implements IDataGridViewEditingControl.EditingPanelCursor
        ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
            Get
                Return MyBase.Cursor
            End Get
        End Property

        Protected Overrides Sub OnSelectedIndexChanged(ByVal e As EventArgs)
            ' The new value is written before the grid is notified, so it is already current when
            ' the grid reacts; choosing Normal at index 1 stores "2".
            MyBase.ValueMember = (MyBase.SelectedIndex + 1).ToString
            _valueIsChanged = True
            ' Marks the current cell dirty so the grid knows an edit is pending; this needs
            ' EditingControlDataGridView to have been assigned.
            EditingControlDataGridView.NotifyCurrentCellDirty(True)
            MyBase.OnSelectedIndexChanged(e)
        End Sub

    End Class

    ''' <summary>
    '''  A type of <see cref="DataGridViewColumn"/> to hold a <see cref="DataGridViewTaskPriorityCell"/> type.
    ''' </summary>
    <CLSCompliant(True)> _
    Public Class DataGridViewTaskPriorityColumn
        Inherits DataGridViewColumn

        ''' <summary>
        ''' A narrow column headed by "!" with a Priority tooltip, centred cells and automatic
        ''' sorting; Resizable False keeps the 20-pixel width.
        ''' </summary>
        Public Sub New()
            MyBase.New(New DataGridViewTaskPriorityCell())
            MyBase.HeaderText = "!"
            MyBase.ToolTipText = "Priority"
            MyBase.SortMode = DataGridViewColumnSortMode.Automatic
            MyBase.Width = 20
            MyBase.Resizable = DataGridViewTriState.False
            MyBase.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End Sub

        Public Overrides ReadOnly Property InheritedStyle() As DataGridViewCellStyle
            Get
                Return MyBase.InheritedStyle
            End Get
        End Property

        Public Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As DataGridViewCell)
                ' Only DataGridViewTaskPriorityCell or a subclass may become the template; Nothing
                ' passes the check and is handed to the base.
                If (value IsNot Nothing) AndAlso (GetType(DataGridViewTaskPriorityCell).IsAssignableFrom(value.[GetType]()) = False) Then
                    Throw New InvalidCastException("Must be a DataGridViewTaskPriorityCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property

        Public Overrides Function Clone() As Object
            Return MyBase.Clone()
        End Function
    End Class


End Namespace
