' Holds one entry for an object browser: a name, a kind from ObjectTypes, an optional KeywordToken
' and a link to a parent entry, all as plain get/set properties with no validation.
Namespace Collections
Public Class ObjectBrowserItem

#Region " Fields "

  Private _name As String
  ''' <summary>
  ''' A new item counts as a Command, not Unassigned, until ObjectType is set.
  ''' </summary>
  Private _objectType As ObjectTypes = ObjectTypes.Command
  Private _keyword As KeywordToken
  ''' <summary>
  ''' Only a back-reference; setting it does not add the item to the parent or to any collection.
  ''' </summary>
  Private _parent As ObjectBrowserItem

#End Region

#Region " Types "

  Public Enum ObjectTypes
    Assembly
    [Namespace]
    [Class]
    Command
    Unassigned
  End Enum

#End Region

#Region " Properties "

  Public Property Name() As String
    Get
      Return _name
    End Get
    Set(ByVal value As String)
      _name = value
    End Set
  End Property

  Public Property ObjectType() As ObjectTypes
    Get
      Return _objectType
    End Get
    Set(ByVal value As ObjectTypes)
      _objectType = value
    End Set
  End Property

  Public Property Keyword() As KeywordToken
    Get
      Return _keyword
    End Get
    Set(ByVal value As KeywordToken)
      _keyword = value
    End Set
  End Property

  Public Property Parent() As ObjectBrowserItem
    Get
      Return _parent
    End Get
    Set(ByVal value As ObjectBrowserItem)
      _parent = value
    End Set
  End Property

#End Region

End Class
End Namespace
