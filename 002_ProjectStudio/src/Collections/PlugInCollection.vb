' List of PlugIn that blocks duplicate instances, finds plug-ins by Assembly.Name ignoring case,
' and counts the entries flagged Unlicenced.
Namespace Collections
Public Class PlugInCollection
  Inherits List(Of PlugIn)

#Region " Methods "

  ''' <summary>
  ''' Duplicates are found by the base Contains on the PlugIn object; it does not compare assembly
  ''' names.
  ''' </summary>
  Public Shadows Sub Add(ByVal item As PlugIn)
    If Not MyBase.Contains(item) Then
      MyBase.Add(item)
    End If
  End Sub

  Public Shadows Function Contains(ByVal name As String) As Boolean
    For x As Integer = 0 To Count - 1
      Dim plugItem As PlugIn = Item(x)
      If plugItem.Assembly.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Counts the entries whose Unlicenced flag is set; an empty collection gives 0.
  ''' </summary>
  Public Function TotalUnlicenced() As Integer
    Dim total As Integer = 0
    For i As Integer = 0 To Count - 1
      If Item(i).Unlicenced Then
        total += 1
      End If
    Next
    Return total
  End Function

#End Region

#Region " Properties "

  ''' <summary>
  ''' The first plug-in with a matching Assembly.Name wins, so a later plug-in sharing that name is
  ''' never returned; gives Nothing when none match.
  ''' </summary>
  Default Public Overloads ReadOnly Property Item(ByVal name As String) As PlugIn
    Get
      For x As Integer = 0 To Count - 1
        Dim plugItem As PlugIn = Item(x)
        If plugItem.Assembly.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
          Return plugItem
        End If
      Next
      Return Nothing
    End Get
  End Property

#End Region

End Class
End Namespace
