' A list of IdeToolBar whose Add ignores a toolbar that the base List's Contains already finds in
' the list.
Option Explicit On

Imports ProjectStudio.Gui.Controls

Namespace Collections

    Public Class ToolBarCollection
        Inherits System.Collections.Generic.List(Of IdeToolBar)

#Region " AddNoDuplicates "

        Public Overloads Sub Add(ByVal item As IdeToolBar)
            If Not Me.Contains(item) Then MyBase.Add(item)
        End Sub

#End Region

    End Class

End Namespace
