Namespace Collections
''' <summary>
''' Special collection.
''' </summary>
''' <remarks></remarks>
Public Class RenderingCollection(Of ItemType)
  Inherits List(Of ItemType)

#Region " Methods "

  ''' <summary>
  ''' Adds a ItemType to the Collection
  ''' </summary>
  ''' <param name="item">ItemType to be added to the collection</param>
  Public Shadows Sub Add(ByVal item As ItemType)
    ' Duplicates are judged by the item type's default equality. For reference types without their
    ' own Equals, that means the same instance.
    If Not MyBase.Contains(item) Then
      MyBase.Add(item)
    End If
  End Sub


#End Region

End Class
End Namespace
