Option Explicit On

Imports System

Namespace Collections

#Region " TaskCategoryItemCollection Class "

    ''' <summary>
    ''' Summary of TaskCategoryItemCollection.
    ''' </summary>
    Public Class TaskCategoryItemCollection
        Inherits System.Collections.Generic.List(Of TaskCategoryItem)

#Region " Methods "

#End Region

    End Class

#End Region

End Namespace
