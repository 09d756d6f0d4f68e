' List of StartupItem keyed by integer Id: Add ignores any item whose Id is already present, and
' Contains and Item search by Id.
Namespace Collections
Public Class StartupItemCollection
  Inherits List(Of StartupItem)

#Region " Methods "

  ''' <summary> Adds a specified item to the collection . </summary>
  ''' <param name="item">The item to add.</param>
  ''' <remarks></remarks>
  Public Shadows Sub Add(ByVal item As StartupItem)
    ' Duplicates are judged by Id, not by instance, so a second item with an existing Id is
    ' silently dropped.
    If Not Contains(item.Id) Then
      MyBase.Add(item)
    End If
  End Sub

  Public Shadows Function Contains(ByVal id As Integer) As Boolean
    For i As Integer = 0 To Count - 1
      If MyBase.Item(i).Id.Equals(id) Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Item(5) returns the entry whose Id is 5, not the sixth entry, or Nothing; because this hides
  ''' the base Item, the loops use MyBase.Item(i).
  ''' </summary>
  Public Shadows Function Item(ByVal id As Integer) As StartupItem
    For i As Integer = 0 To Count - 1
      If MyBase.Item(i).Id.Equals(id) Then
        Return MyBase.Item(i)
      End If
    Next
    Return Nothing
  End Function

#End Region

End Class
End Namespace
