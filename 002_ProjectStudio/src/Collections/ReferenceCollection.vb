Namespace Collections
''' <summary>
''' Internal list
''' </summary>
''' <remarks></remarks>
Public Class ReferenceCollection
  Inherits List(Of Reference)

End Class
End Namespace
