Namespace Collections
''' <summary>
''' Name and Path are stored as given. Nothing here ties them together or checks that the file
''' exists.
''' </summary>
Public Class Reference


#Region " Fields "

  Private _name As String
  Private _path As String

#End Region

#Region " Properties "

  ''' <summary>
  ''' Name of the Reference
  ''' </summary>
  ''' <value></value>
  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      _name = value
    End Set
  End Property

  ''' <summary>
  ''' Path to the reference
  ''' </summary>
  ''' <value></value>
  Public Property Path() As String
    Get
      Return _path
    End Get
    Set(ByVal value As String)
      _path = value
    End Set
  End Property

#End Region

End Class
End Namespace
