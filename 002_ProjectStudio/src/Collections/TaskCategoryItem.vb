' Holds one task entry: a priority, a completion flag, a description and a file, line and column
' location, each behind a plain read-write property with no checks. The constructors set only
' priority, description and completion. The location fields stay Nothing and 0 until someone
' assigns them through their properties.
Option Explicit On

Imports System
Imports System.Drawing
Imports ProjectStudio.Gui.Controls


Namespace Collections

#Region " TaskCategoryItem Class "

    ''' <summary>
    ''' Summary of TaskCategoryItem.
    ''' </summary>
    Public Class TaskCategoryItem

#Region " Member Variables "

        ''' <summary>
        ''' With the parameterless constructor this keeps the enum's zero value, because only the
        ''' other constructors assign it.
        ''' </summary>
        Private _priority As TaskPriorityTypes
        Private _completed As Boolean
        Private _description As String
        ''' <summary>
        ''' No constructor sets the file, line or column, so a new item has Nothing, 0 and 0 here.
        ''' </summary>
        Private _file As String
        Private _line As Integer
        Private _column As Integer
        ''' <summary>
        ''' Starts as UserTasks from TaskList.TaskListTypes, which is a different enum from the
        ''' nested TaskTypes declared below.
        ''' </summary>
        Private _taskType As TaskList.TaskListTypes = TaskList.TaskListTypes.UserTasks

#End Region

#Region " Enumerations "

        Public Enum TaskTypes
            Comments
            UserTasks
        End Enum

#End Region

#Region " Constructors / Destructors "

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Unlike New(), this one fixes the priority at Normal. Completed stays False.
        ''' </summary>
        Public Sub New(ByVal description As String)
            _priority = TaskPriorityTypes.Normal
            _description = description
        End Sub

        ''' <summary>
        ''' Completed keeps its default of False here.
        ''' </summary>
        Public Sub New(ByVal priority As TaskPriorityTypes, ByVal description As String)
            _priority = priority
            _description = description
        End Sub

        Public Sub New(ByVal priority As TaskPriorityTypes, ByVal description As String, ByVal completed As Boolean)
            _priority = priority
            _description = description
            _completed = completed
        End Sub

#End Region

#Region " Properties "

        Public Property Priority() As TaskPriorityTypes
            Get
                Return _priority
            End Get
            Set(ByVal Value As TaskPriorityTypes)
                _priority = Value
            End Set
        End Property

        Public Property Completed() As Boolean
            Get
                Return _completed
            End Get
            Set(ByVal Value As Boolean)
                _completed = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return _description
            End Get
            Set(ByVal Value As String)
                _description = Value
            End Set
        End Property

        Public Property File() As String
            Get
                Return _file
            End Get
            Set(ByVal Value As String)
                _file = Value
            End Set
        End Property

        Public Property Line() As Integer
            Get
                Return _line
            End Get
            Set(ByVal Value As Integer)
                _line = Value
            End Set
        End Property

        Public Property Column() As Integer
            Get
                Return _column
            End Get
            Set(ByVal Value As Integer)
                _column = Value
            End Set
        End Property

#End Region

    End Class

#End Region

End Namespace
