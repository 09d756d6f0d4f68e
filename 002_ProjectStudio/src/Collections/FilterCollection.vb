' Holds filters, each made of a filter text, a wildcards string and a compile flag. The list
' rejects a new filter whose wildcards already appear inside a stored filter's text.
Namespace Collections

    Public Class Filter

#Region " Contructors "

        Public Sub New(ByVal filter As String, ByVal wildcards As String, ByVal canCompile As Boolean)
            _filter = filter
            _wildcards = wildcards
            _canCompile = canCompile
        End Sub

#End Region

#Region " Variables "

        Private _filter As String
        Private _wildcards As String
        Private _canCompile As Boolean

#End Region

#Region " Properties "

        Public Property Filter() As String
            Get
                Return _filter
            End Get
            Set(ByVal value As String)
                _filter = value
            End Set
        End Property

        Public Property Wildcards() As String
            Get
                Return _wildcards
            End Get
            Set(ByVal value As String)
                _wildcards = value
            End Set
        End Property

        Public Property CanCompile() As Boolean
            Get
                Return _canCompile
            End Get
            Set(ByVal value As Boolean)
                _canCompile = value
            End Set
        End Property

#End Region

    End Class

    Public Class FilterCollection
        Inherits List(Of Filter)

#Region " Methods "

        ''' <summary>
        ''' The new item's Wildcards are matched against the stored items' Filter text, not their
        ''' Wildcards. With a stored Filter "VB Files (*.vb)", adding one with Wildcards "*.VB"
        ''' finds "*.vb" inside "vb files (*.vb)", so the item is skipped.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As Filter)
            If Not Contains(item.Wildcards) Then
                MyBase.Add(item)
            End If
        End Sub

        ''' <summary>
        ''' Substring test after lower-casing both sides. An empty argument matches any stored item,
        ''' and Nothing throws on ToLower.
        ''' </summary>
        Public Overloads Function Contains(ByVal [extension] As String) As Boolean
            For index As Integer = 0 To Count - 1
                Dim filters As Filter = MyBase.Item(index)
                If filters.Filter.ToLower.Contains([extension].ToLower) Then
                    Return True
                End If
            Next
            Return False
        End Function

#End Region

    End Class

End Namespace
