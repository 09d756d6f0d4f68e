' A check-box column for a task's completed state: each cell starts unchecked and, while painting,
' sets its tooltip to match its value. The column uses that cell as its template, has a narrow
' fixed width with a "#" header, sorts automatically and refuses templates of any other cell type.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Gui.Controls.TaskList
    <CLSCompliant(True)> Public Class DataGridViewTaskCompletedCell
        Inherits DataGridViewCheckBoxCell

#Region " Constructor "

        Public Sub New()
            MyBase.New()
            ' The value starts as False rather than Nothing, so a new cell shows unchecked.
            Me.Value = Me.DefaultNewRowValue
        End Sub

#End Region

#Region " Properties "

        Public Overrides ReadOnly Property DefaultNewRowValue() As Object
            Get
                Return False
            End Get
        End Property

#End Region

#Region " Overrides "

        Protected Overrides Overloads Sub Paint(ByVal graphics As Graphics, ByVal clipBounds As Rectangle, ByVal cellBounds As Rectangle, ByVal rowIndex As Integer, ByVal elementState As DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As DataGridViewCellStyle, ByVal advancedBorderStyle As DataGridViewAdvancedBorderStyle, ByVal paintParts As DataGridViewPaintParts)
            MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, elementState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
            ' The tooltip is reset on every paint, so it follows the value from the next redraw. A
            ' RowIndex of -1 marks a shared cell with no row value, which keeps "Incomplete".
            Me.ToolTipText = "Incomplete"
            If Me.RowIndex > -1 AndAlso Me.Value = True Then Me.ToolTipText = "Completed"
        End Sub

#End Region

    End Class

    <CLSCompliant(True)> Public Class DataGridViewTaskCompletedColumn
        Inherits DataGridViewColumn

#Region " Constructor "

        Public Sub New()
            MyBase.New(New DataGridViewTaskCompletedCell())
            Me.HeaderText = "#"
            Me.ToolTipText = "Completed"
            Me.SortMode = DataGridViewColumnSortMode.Automatic
            Me.Width = 20
            Me.Resizable = DataGridViewTriState.False

            Me.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        End Sub

#End Region

#Region " Overrides "

        Public Overrides Property CellTemplate() As DataGridViewCell
            Get
                Return MyBase.CellTemplate
            End Get
            Set(ByVal value As DataGridViewCell)
                ' Nothing is accepted; other cells must be this cell type or derive from it.
                If Not (value Is Nothing) AndAlso Not GetType(DataGridViewTaskCompletedCell).IsAssignableFrom(value.GetType()) Then
                    Throw New InvalidCastException("Must be a DataGridViewTaskCompletedCell")
                End If
                MyBase.CellTemplate = value
            End Set
        End Property

#End Region

    End Class
End Namespace
