' List of ObjectBrowserItem that refuses to add the same instance twice and looks items up by
' Name, ignoring case under the current culture.
Namespace Collections
Public Class ObjectBrowserItemCollection
  Inherits List(Of ObjectBrowserItem)

#Region " Methods "

  ''' <summary>
  ''' ObjectBrowserItem does not override Equals, so the base Contains compares references; two
  ''' different items with the same Name can both be added.
  ''' </summary>
  Public Shadows Sub Add(ByVal item As ObjectBrowserItem)
    If Not MyBase.Contains(item) Then
      MyBase.Add(item)
    End If
  End Sub

  Public Shadows Function Contains(ByVal name As String) As Boolean
    For i As Integer = 0 To Count - 1
      If Item(i).Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
        Return True
      End If
    Next
    Return False
  End Function

#End Region

#Region " Properties "

  ''' <summary>
  ''' Returns the first item whose Name matches, or Nothing when none does.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal name As String) As ObjectBrowserItem
    Get
      For i As Integer = 0 To Count - 1
        If Item(i).Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
          Return Item(i)
        End If
      Next
      Return Nothing
    End Get
  End Property

#End Region

End Class
End Namespace
