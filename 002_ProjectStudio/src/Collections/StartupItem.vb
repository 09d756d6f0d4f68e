Namespace Collections
''' <summary>
''' A plain id and name pair: the constructor sets both, and both stay writable through the
''' properties.
''' </summary>
Public Class StartupItem

#Region " Constructors "

  ''' <summary>
  ''' Id is the key StartupItemCollection uses to reject duplicates.
  ''' </summary>
  Public Sub New(ByVal id As Integer, ByVal name As String)
    _id = id
    _name = name
  End Sub

#End Region

#Region " Fields "

  Private _id As Integer
  Private _name As String

#End Region

#Region " Properties "

  Public Property Id() As Integer
    Get
      Return _id
    End Get
    Set(ByVal value As Integer)
      ' There is no range check, so zero, negative and repeated ids are all accepted here and
      ' rejecting duplicates is left to the collection.
      _id = value
    End Set
  End Property

  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      _name = value
    End Set
  End Property

#End Region

End Class
End Namespace
