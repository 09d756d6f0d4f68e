Namespace Collections
''' <summary>
''' Internal list
''' </summary>
''' <remarks></remarks>
Public Class SaveFileCollection
  Inherits List(Of SaveFile)

#Region " Methods "

  ''' <summary> Adds a item SaveFileCollection . </summary>
  ''' <param name="item">SaveFile object</param>
  ''' <remarks>This function makes sure the collection does not contain the item first</remarks>
  Public Overloads Sub Add(ByVal item As SaveFile)
    ' SaveFile defines no equality of its own here, so only the same instance counts as present.
    ' Two separate entries with one title are both kept.
    If Not Contains(item) Then
      MyBase.Add(item)
    End If
  End Sub

#End Region

End Class
End Namespace
