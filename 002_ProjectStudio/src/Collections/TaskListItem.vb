' Pairs a name with a priority, and both can be read and written through properties. The
' priority's initialiser runs before every constructor body, so New() and New(name) both leave it
' at Normal. New() leaves the name as Nothing.
Option Explicit On

Imports System
Imports System.Drawing
Imports ProjectStudio.Gui.Controls


Namespace Collections

#Region " TaskListItem Class "

    ''' <summary>
    ''' Summary of TaskListItem.
    ''' </summary>
    Public Class TaskListItem

#Region " Member Variables "

        Private _name As String
        Private _priority As TaskPriorityTypes = TaskPriorityTypes.Normal

#End Region

#Region " Enumerations "

#End Region

#Region " Constructors / Destructors "

        Public Sub New()

        End Sub

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

        Public Sub New(ByVal name As String, ByVal priority As TaskPriorityTypes)
            _name = name
            _priority = priority
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' TaskListItemCollection matches items on this name, ignoring case. Renaming an item that
        ''' is already in a collection can therefore leave two entries with the same name there.
        ''' </summary>
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        Public Property Priority() As TaskPriorityTypes
            Get
                Return _priority
            End Get
            Set(ByVal Value As TaskPriorityTypes)
                _priority = Value
            End Set
        End Property

#End Region

    End Class

#End Region

End Namespace
