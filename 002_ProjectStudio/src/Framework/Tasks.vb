Option Strict On
Option Explicit On
Option Infer Off

Imports System.ComponentModel
Imports System.IO
Imports ProjectStudio.Gui.Controls

Namespace Framework
   
   Public NotInheritable Class Tasks
#Region " Class Varaibles "
      Private Shared WithEvents bkgComments As New BackgroundWorker
      Private Shared _taskList As New Collections.TaskListItemCollection
      Private Shared _userCategoryList As New Collections.TaskCategoryItemCollection
      Private Shared _confirmDeletion As Boolean = True
      Private Shared _hideFullFilePath As Boolean = True
#End Region

#Region " Constructor "

      ''' <summary>
      ''' The private constructor means the class is not instantiated from outside; all its members
      ''' are shared.
      ''' </summary>
      Private Sub New()
      End Sub

      Shared Sub New()
         ' Cancellation must be enabled here, or the CancelAsync call in RefreshCommentTokens
         ' throws InvalidOperationException.
         bkgComments.WorkerSupportsCancellation = True
      End Sub

      Public Shared Sub Initialise()
         ' Add default items to the collections
         _taskList.Add(New Collections.TaskListItem("TODO", TaskPriorityTypes.Normal))
      End Sub

#End Region

#Region " Public Properties "

      Public Shared ReadOnly Property TaskList() As Collections.TaskListItemCollection
         Get
            Return _taskList
         End Get
      End Property

      Public Shared ReadOnly Property UserCategoryList() As Collections.TaskCategoryItemCollection
         Get
            Return _userCategoryList
         End Get
      End Property

      Public Shared Property HideFullFilePath() As Boolean
         Get
            Return _hideFullFilePath
         End Get
         Set(ByVal value As Boolean)
            _hideFullFilePath = value
         End Set
      End Property

      Public Shared Property ConfirmDeletion() As Boolean
         Get
            Return _confirmDeletion
         End Get
         Set(ByVal value As Boolean)
            _confirmDeletion = value
         End Set
      End Property


#End Region

#Region " Public Methods "

#Region " Task List "
      Public Shared Sub RefreshCommentTokens()
         If bkgComments.IsBusy Then
            bkgComments.CancelAsync()
            ' RunWorkerCompleted arrives through the UI message queue, so messages are pumped
            ' until the worker stops being busy. Calling RunWorkerAsync while the worker is still
            ' busy throws InvalidOperationException.
            Do
               Application.DoEvents()
            Loop While bkgComments.IsBusy
         End If
         bkgComments.RunWorkerAsync()
      End Sub
#End Region

#End Region

#Region " Class Event Procedures "

#Region " Task List "

      ''' <summary>
      ''' Runs on a worker thread away from the UI and parses each file in turn.
      ''' </summary>
      Private Shared Sub bkgComments_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkgComments.DoWork
         ' Update the comment tokens on all files
         For Each F As Collections.File In Manager.Files
            Languages.ParseCommentTokens(F)
         Next
      End Sub

      Private Shared Sub bkgComments_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkgComments.RunWorkerCompleted
         ' Reloads only when a solution is open and the task list window is on its comments view,
         ' so other views keep their current list.
         If Manager.Solution.IsOpen AndAlso _
            DockableWindows.TaskList().SelectedTaskListType() = Gui.Controls.TaskList.TaskListTypes.Comments Then
            DockableWindows.TaskList().LoadTasks()
         End If
      End Sub

#End Region

#End Region

   End Class

End Namespace
