' A docked panel that shows one of two task lists in a grid: tasks gathered from comments in the
' solution's files, or tasks the user created. The toolbar combo box picks the list. Each change
' of selection first writes the grid's user tasks back to Tasks.UserCategoryList, then sets the
' grid's type and reloads its rows. LoadTasks moves itself onto the grid's thread when needed, and
' every reload or clear refreshes the dock tab caption with the row count. Double-clicking a
' comment task opens its file at that line, and a popup menu rebuilt on each opening offers copy,
' paste, delete, next/previous and sort.
Imports ProjectStudio.Framework
Imports ProjectStudio.Framework.Functions
Imports ProjectStudio.Framework.Manager
Imports ProjectStudio.Collections
Imports System.ComponentModel
Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Gui.Controls.TaskList
Imports TD.SandDock.Rendering

Namespace Gui.DockableWindow
Partial Public Class TaskList

    ''' <summary>
    ''' Has the same signature as the parameterless LoadTasks, so that overload can be passed to
    ''' Invoke when it is called from a thread other than the grid's.
    ''' </summary>
    Delegate Sub LoadTasksHandler()

#Region "Fields"
    Private _changeItem As Boolean
    Private _insertedRow As DataGridViewRow
#End Region

#Region "Constructors"
    Public Sub New()

        ' This call is required by Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub
#End Region

#Region "Private Methods"
    Private Sub InitialiseForm()

        Me.Dock = DockStyle.Fill

        Dim systemFont As Font
        systemFont = GetSystemFont(False)
        Me.Font = systemFont

        SetToolBarRender(tbrTaskList)
        SetToolBarRender(tbrPopup)
        RenderItems.Add(tbrTaskList)
        RenderItems.Add(tbrPopup)

        ' The handler is attached before the items are added. Setting SelectedIndex below
        ' therefore raises it, and that performs the first save, type change and load.
        AddHandler cboTaskList.ComboBox.SelectedIndexChanged, AddressOf cboTaskList_SelectedIndexChanged
        ' Runs before any rows exist, so at this point it only enables or disables the grid and
        ' toolbar according to whether a solution is open.
        SetTaskListStatus()

        ' Initialise combo list
        cboTaskList.Items.Add("Comments")
        ' The items must stay in this order, because combo indexes and TaskListTypes values are
        ' cast back and forth, both here and in cboTaskList_SelectedIndexChanged.
        cboTaskList.Items.Add("User Tasks")
        cboTaskList.ComboBox.SelectedIndex = TaskListTypes.UserTasks

    End Sub

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            ' Throws if the parent is not a DockControl, which is why SetTaskListStatus checks the
            ' parent's type before using this.
            Return DirectCast(Parent, TD.SandDock.DockControl)
        End Get
    End Property

#End Region

#Region "Public Methods"

    Public ReadOnly Property DataGridView() As DataGridViewTask
        Get
            Return dgvTaskList
        End Get
    End Property

    Public Function SelectedTaskListType() As TaskListTypes
        Return dgvTaskList.TaskListType
    End Function

#End Region

#Region "Event Handlers"
    Private Sub dgvTaskList_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles dgvTaskList.CellBeginEdit
        ' If we edit a user task - make sure we flag the solution as unsaved so the user tasks are saved
        If dgvTaskList.TaskListType = TaskListTypes.UserTasks Then
            Manager.Solution.Saved = False
        End If
    End Sub

    Private Sub dgvTaskList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTaskList.DoubleClick

        If dgvTaskList.TaskListType = TaskListTypes.Comments AndAlso dgvTaskList.CurrentRow IsNot Nothing Then
            ' Only rows in the comments list are handled, and each row's Tag is expected to hold
            ' the TaskCategoryItem it was built from.
            Dim item As TaskCategoryItem = CType(dgvTaskList.CurrentRow.Tag, TaskCategoryItem)
            Dim dockWindow As TD.SandDock.DockControl = TabbedDocuments.Open(item.File, False)
            Dim documentTabbed As Gui.TabbedDocument.Editor

            ' Open can return Nothing, in which case the caret is left alone.
            If Not (dockWindow Is Nothing) Then
                documentTabbed = CType(dockWindow.Controls(0), Gui.TabbedDocument.Editor)
                If documentTabbed.SyntaxEditor.Caret.DocumentPosition.Line + 1 <> item.Line Then
                    documentTabbed.SetLine(item.Line - 1, item.Column)
                End If
            End If

        End If

    End Sub

#End Region

#Region "Populate Task List"

    Private Sub SetTaskListStatus()

        Dim isOpen As Boolean = Manager.Solution.IsOpen
        Dim statusText As String = "Task List"

        dgvTaskList.Enabled = isOpen
        tbrTaskList.Enabled = isOpen

        ' The create button is offered only for user tasks, because comment tasks come from the
        ' files themselves.
        btiCreateUserTask.Visible = (dgvTaskList.TaskListType = TaskListTypes.UserTasks)

        If dgvTaskList.RowCount > 0 Then
            ' For example, 3 rows give "Task List - 3 items", 1 row gives "Task List - 1 item",
            ' and 0 rows leave plain "Task List".
            statusText &= String.Format(" - {0} item{1}", dgvTaskList.RowCount, IIf(dgvTaskList.RowCount <> 1, "s", ""))
        End If

        If TypeOf Parent Is TD.SandDock.DockControl Then
            ParentDockControl.Text = statusText
        End If


    End Sub

    Public Sub LoadTasks(ByVal taskListType As TaskListTypes)

        ' Cause list to be reloaded with new type
        If cboTaskList.ComboBox.SelectedIndex = taskListType Then
            dgvTaskList.SetTaskListType(taskListType)
            LoadTasks()
        Else
            cboTaskList.ComboBox.SelectedIndex = taskListType
        End If

    End Sub

    Public Sub LoadTasks()

        If dgvTaskList.InvokeRequired Then

            Dim method As New LoadTasksHandler(AddressOf LoadTasks)
            ' Invoke is synchronous, so the reload has finished on the grid's thread before this
            ' call returns.
            dgvTaskList.Invoke(method)

        Else

            ' BeginUpdate and EndUpdate bracket the clear and refill so the grid is updated in one
            ' pass.
            dgvTaskList.BeginUpdate()
            dgvTaskList.Rows.Clear()

            ' Load comments - search all files for '//' or '';' style code
            Select Case dgvTaskList.TaskListType
                Case TaskListTypes.Comments
                    ' Keeps the combo's text in step with the grid's type when the list is
                    ' reloaded.
                    cboTaskList.ComboBox.SelectedItem = "Comments"
                    ' Comment tasks are gathered only while a solution is open, so the comments
                    ' list stays empty otherwise. User tasks are loaded whatever the solution
                    ' state.
                    If Manager.Solution.IsOpen Then
                        For Each taskFile As File In Files

                            For Each item As TaskCategoryItem In taskFile.Tokens.CommentTasks
                                dgvTaskList.AddRow(item)
                            Next

                        Next
                    End If

                Case TaskListTypes.UserTasks
                    cboTaskList.ComboBox.SelectedItem = "User Tasks"

                    ' Load pre-existing user created tasks
                    For Each commentTask As TaskCategoryItem In Tasks.UserCategoryList
                        dgvTaskList.AddRow(commentTask)
                    Next

            End Select

            dgvTaskList.EndUpdate()
            SetTaskListStatus()

        End If

    End Sub

    Public Sub SaveTasks()

        Dim item As TaskCategoryItem
        Dim row As DataGridViewRow

        ' Must run while the grid still holds the old list's rows. The selection handler therefore
        ' calls this before changing the grid's type.
        Select Case dgvTaskList.TaskListType
            Case TaskListTypes.Comments
                Return

            Case TaskListTypes.UserTasks
                ' The stored list is rebuilt from the grid's rows on each save. Only priority,
                ' completion and description are copied into the new items.
                Tasks.UserCategoryList.Clear()
                For Each row In dgvTaskList.Rows
                    item = New TaskCategoryItem
                    item.Priority = CType(row.Cells("Priority").Value, TaskPriorityTypes)
                    item.Completed = CType(row.Cells("Completed").Value, Boolean)
                    item.Description = CStr(row.Cells("Description").Value)

                    Tasks.UserCategoryList.Add(item)
                Next
        End Select

    End Sub

    Public Sub Clear()

        dgvTaskList.ClearRows()
        SetTaskListStatus()

    End Sub

#End Region


    Public Sub cboTaskList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Saves before switching, so edits to user tasks survive a change to the comments view and
        ' back.
        SaveTasks()

        dgvTaskList.SetTaskListType(CType(cboTaskList.ComboBox.SelectedIndex, TaskListTypes))
        LoadTasks()

    End Sub

    Private Sub btiCreateUserTask_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles btiCreateUserTask.Activate
        dgvTaskList.CreateTask()
    End Sub

    Private Sub mbiPopup_BeforePopup(ByVal sender As Object, ByVal e As TD.SandBar.MenuPopupEventArgs) Handles mbiPopup.BeforePopup

        Dim item As TD.SandBar.MenuButtonItem

        ' Both submenus are cleared and refilled on every opening, so they always match the grid's
        ' current columns and sort.
        mbiShowColumns.Items.Clear()
        mbiSortBy.Items.Clear()

        ' Populate menu with sort by & show columns
        For Each column As DataGridViewColumn In dgvTaskList.Columns
            ' Only visible columns are listed, so every entry under Show Columns appears checked.
            If column.Visible = True Then
                item = New TD.SandBar.MenuButtonItem(column.Name, AddressOf SortByColumnItemSelected)
                item.Checked = (column Is column.DataGridView.SortedColumn)
                mbiSortBy.Items.Add(item)

                item = New TD.SandBar.MenuButtonItem(column.Name, AddressOf ShowColumnItemSelected)
                item.Checked = column.Visible
                mbiShowColumns.Items.Add(item)
            End If
        Next

        ' Delete is offered only for a non-empty user task list. Next and previous need at least
        ' two rows to move between.
        mbiDelete.Enabled = (dgvTaskList.Rows.Count > 0 AndAlso dgvTaskList.TaskListType = TaskListTypes.UserTasks)
        mbiPaste.Visible = dgvTaskList.CanPasteRow

        mbiNextTask.Enabled = (dgvTaskList.Rows.Count > 1)
        mbiPreviousTask.Enabled = (dgvTaskList.Rows.Count > 1)

    End Sub

#Region "Task Popup Menu"

    Private Sub mbiCopy_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiCopy.Activate
        dgvTaskList.CopyRow()
    End Sub

    Private Sub mbiPaste_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPaste.Activate
        dgvTaskList.PasteRow()
    End Sub

    Private Sub mbiDelete_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiDelete.Activate

        ' The confirmation is asked only when Tasks.ConfirmDeletion is set, and No is the default
        ' button. Answering No leaves the rows in place.
        If Tasks.ConfirmDeletion Then

            Dim message As String = CStr(IIf(dgvTaskList.SelectedRows.Count > 1, _
                                                   "You have selected a number of tasks to delete.", _
                                                   "You have selected a task to delete."))

            Dim result As DialogResult = MessageBox.Show(message & "  Are you you want to continue?", "Delete Tasks?", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                            MessageBoxDefaultButton.Button2)

            Select Case result
                Case DialogResult.No
                    Exit Sub
            End Select
        End If

        dgvTaskList.RemoveSelectedTasks()
    End Sub

    Private Sub mbiNextTask_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiNextTask.Activate
        dgvTaskList.ActivateNextTask()
    End Sub

    Private Sub mbiPreviousTask_Activate(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbiPreviousTask.Activate
        dgvTaskList.ActivatePreviousTask()
    End Sub

    Private Sub SortByColumnItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim selectedItem As TD.SandBar.MenuButtonItem = DirectCast(sender, TD.SandBar.MenuButtonItem)
        For Each column As DataGridViewColumn In dgvTaskList.Columns
            ' The menu item's text is the column name, so the first column whose name matches it,
            ' ignoring case, is sorted. The sort is always ascending.
            If column.Name.Equals(selectedItem.Text, StringComparison.CurrentCultureIgnoreCase) Then
                dgvTaskList.Sort(column, System.ComponentModel.ListSortDirection.Ascending)
                Exit For
            End If
        Next

    End Sub

    Private Sub ShowColumnItemSelected(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

#End Region

End Class
End Namespace
