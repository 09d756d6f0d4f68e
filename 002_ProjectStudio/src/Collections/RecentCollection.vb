Imports ProjectStudio.Framework

Namespace Collections
''' <summary> Create a fixed sized collection of recently used string items . </summary>
''' <remarks></remarks>
Public Class RecentCollection
  Inherits CollectionBase

#Region " Constructors "

  ''' <summary> Initializes a new instance of the <see cref="RecentCollection" /> class. </summary>
  ''' <remarks></remarks>
  Public Sub New()
  End Sub

  ''' <summary>
  ''' Initializes a new instance of the <see cref="RecentCollection" /> class.
  ''' </summary>
  ''' <param name="capacity">Maximum Capacity of the collection</param>
  ''' <remarks></remarks>
  Public Sub New(ByVal capacity As Integer)
    ' The list is empty here, so nothing is trimmed yet. A capacity of 0 keeps no entries once
    ' items arrive.
    _capacity = capacity
  End Sub

#End Region

#Region " Fields "

  ''' <summary>
  ''' The parameterless constructor leaves the capacity at 10.
  ''' </summary>
  Private _capacity As Integer = 10

#End Region

#Region " Methods "


  ''' <summary>
  ''' Adds an item to the collection
  ''' </summary>
  ''' <param name="item">
  ''' The <see cref="System.String" /> to be added to the collection.
  ''' </param>
  ''' <exception cref="System.ArgumentNullException">
  ''' Thrown if <paramref name="item" /> is Nothing.
  ''' </exception>
  ''' <remarks></remarks>
  Public Shadows Sub Add(ByVal item As String)
    If item Is Nothing Then
      Throw New ArgumentNullException("item")
    End If

    ' Add item
    If Contains(item) Then RemoveIgnoringCase(item)
    ' Paths under the temporary applications folder are never stored. The prefix test ignores
    ' case.
    If Not item.StartsWith(FilesAndFolders.TempApplicationsFolder, StringComparison.CurrentCultureIgnoreCase) Then
      List.Add(item)
      ' Trimming always keeps indexes 0 to Capacity - 1.
      TruncateCapacity()
    End If

  End Sub

  ''' <summary>
  ''' Determines whether a specific item is  in the collection.
  ''' </summary>
  ''' <param name="item">
  ''' The object to locate in the collection.
  ''' </param>
  ''' <returns>
  ''' <c> True </c> if <paramref name="item" /> is found in the collection; otherwise <c> False </c>.
  ''' </returns>
  ''' <remarks></remarks>
  Public Shadows Function Contains(ByVal item As String) As Boolean
    ' Compares ignoring case, unlike IndexOf, Replace and Remove, which match exactly.
    For Each stringItem As String In List
      If stringItem.Equals(item, StringComparison.CurrentCultureIgnoreCase) Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <overloads>
  ''' Copies the entire item array to a compatible one-dimensional array,
  ''' starting at the specified index of the target array.
  ''' </overloads>
  ''' <param name="array">
  ''' The one-dimensional <see cref="Array" /> that is the destination of the
  ''' elements copied from the collection.  The array must have zero-based
  ''' indexing.
  ''' </param>
  ''' <param name="index">The zero-based index in <paramref name="array" /> at which copying begins.</param>
  ''' <remarks></remarks>
  Public Shadows Sub CopyTo(ByVal array() As String, ByVal index As Integer)
    List.CopyTo(array, index)
    TruncateCapacity()
  End Sub

  ''' <summary>
  ''' Searches the collection items for index of the specified item.
  ''' </summary>
  ''' <param name="item">The item to locate in the collection.</param>
  ''' <returns>
  ''' The index of the <paramref name="item" /> in the
  ''' collection if found; otherwise, -1.
  ''' </returns>
  ''' <remarks></remarks>
  Public Shadows Function IndexOf(ByVal item As String) As Integer
    ' Exact, case-sensitive match. This can return -1 for an item that Contains reports as
    ' present.
    Return List.IndexOf(item)
  End Function

  ''' <summary>
  ''' Inserts an item to the collection at the specified index.
  ''' </summary>
  ''' <param name="index">
  ''' The zero-based index at which<paramref name="item" /> should be inserted.
  ''' </param>
  ''' <param name="item">
  ''' The item to insert into the collection.
  ''' </param>
  ''' <exception cref="System.ArgumentOutOfRangeException">
  ''' <paramref name="index" /> is less than zero.<br />-or-<br />
  ''' <paramref name="index" /> is greater than <see cref="Count" />.
  ''' </exception>
  ''' <remarks></remarks>
  Public Shadows Sub Insert(ByVal index As Integer, ByVal item As String)
    ' Remove the item if it exists so we can insert it into a 
    ' specific place in the collection
    If Contains(item) Then RemoveIgnoringCase(item)

    ' Add or re-add the item back into the collection
    List.Insert(index, item)
    ' Inserting at 0 puts the entry first. With capacity 10 and 10 items, the list grows to 11 and
    ' the item at index 10 is dropped.
    TruncateCapacity()
  End Sub

  ''' <summary>
  ''' Gets the item at the specified index.
  ''' </summary>
  ''' <param name="index">The zero-based index of the item to get.</param>
  ''' <value>
  ''' The <see cref="System.String" /> object at the specified index.
  ''' </value>
  ''' <exception cref="System.ArgumentOutOfRangeException">
  ''' <paramref name="index" /> is less than zero.<br />-or-<br />
  ''' <paramref name="index" /> is equal to or greater than
  ''' <see cref="Count" />.
  ''' </exception>
  ''' <remarks></remarks>
  Default Public ReadOnly Property Item(ByVal index As Integer) As String
    Get
      ' Items are always strings, so the cast holds.
      Return CStr(List.Item(index))
    End Get
  End Property

  ''' <summary> Removes the item at the specified index . </summary>
  ''' <param name="index">The zero-based index of the item to be removed.</param>
  ''' <remarks></remarks>
  Public Overloads Sub Remove(ByVal index As Integer)
    List.RemoveAt(index)
  End Sub

  ''' <summary> Replaces an item in the collection with another . </summary>
  ''' <param name="from">The item to be replaced.</param>
  ''' <param name="to">The replacement item.</param>
  ''' <remarks></remarks>
  Public Sub Replace(ByVal from As String, ByVal [to] As String)
    ' Exact-match lookup. The replacement takes the old entry's position, and a missing entry is a
    ' no-op.
    Dim index As Integer = List.IndexOf(from)
    If index > -1 Then
      List.Item(index) = [to]
    End If
  End Sub

  ''' <summary> Removes the item from the collection . </summary>
  ''' <param name="item">The <see cref="System.String" /> to be removed from the <see cref="RecentCollection"/>.</param>
  ''' <remarks></remarks>
  Public Overloads Sub Remove(ByVal item As String)
    ' Exact-match removal. Nothing happens when the item is absent.
    List.Remove(item)
  End Sub

  ''' <summary>
  ''' Removes all items beyond the Capacity value while
  ''' keeping the topmost items of the collection.
  ''' </summary>
  ''' <remarks></remarks>
  Private Sub TruncateCapacity()
    ' Removes from the end so lower indexes stay valid. For example, 13 items with capacity 10
    ' removes indexes 12, 11 and 10.
    If List.Count > _capacity Then
      For i As Integer = List.Count - 1 To _capacity Step -1
        List.RemoveAt(i)
      Next
    End If
  End Sub

  ''' <summary> Removes every stored item that matches <paramref name="item" /> ignoring case. </summary>
  ''' <param name="item">The item to be removed.</param>
  ''' <remarks></remarks>
  Private Sub RemoveIgnoringCase(ByVal item As String)
    For i As Integer = List.Count - 1 To 0 Step -1
      If CStr(List.Item(i)).Equals(item, StringComparison.CurrentCultureIgnoreCase) Then
        List.RemoveAt(i)
      End If
    Next
  End Sub

#End Region

#Region " Properties "

  ''' <summary>
  ''' Capacity of the collection
  ''' </summary>
  ''' <value></value>
  Public Property Capacity() As Integer
    Get
      Return _capacity
    End Get
    Set(ByVal value As Integer)
      ' Lowering the capacity trims at once. Raising it does not restore removed entries.
      _capacity = value
      TruncateCapacity()
    End Set
  End Property

#End Region

End Class
End Namespace
