' A list of TaskListItem that treats the name as a key. Add skips an item whose name already
' matches, and a default property looks an item up by name. Both do a linear scan with a
' current-culture, case-insensitive comparison, so "Build" and "build" count as the same entry.
Option Explicit On

Imports System

Namespace Collections

#Region " TaskListItemCollection Class "

    ''' <summary>
    ''' Summary of TaskListItemCollection.
    ''' </summary>
    Public Class TaskListItemCollection
        Inherits System.Collections.Generic.List(Of TaskListItem)


#Region " Methods "

        ''' <summary>
        ''' The item must not be Nothing, because its Name is read before the check. A duplicate is
        ''' dropped silently, and the inherited Insert and AddRange do not do this check.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As TaskListItem)
            If Not Me.Contains(item.Name) Then MyBase.Add(item)
        End Sub

        Public Function Contains(ByVal name As String) As Boolean

            Dim index As Integer

            For index = 0 To MyBase.Count - 1
                ' String.Equals treats two Nothing names as equal, so an unnamed item blocks
                ' adding a second unnamed one.
                If String.Equals(MyBase.Item(index).Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return True
            Next

            Return False

        End Function

        ''' <summary>
        ''' Returns the first match in list order, or Nothing if there is none. The inherited
        ''' integer indexer is still available alongside this one.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal name As String) As TaskListItem
            Get
                Dim index As Integer

                For index = 0 To MyBase.Count - 1
                    If String.Equals(MyBase.Item(index).Name, name, StringComparison.CurrentCultureIgnoreCase) Then Return MyBase.Item(index)
                Next

                Return Nothing
            End Get
        End Property

#End Region

    End Class

#End Region

End Namespace
