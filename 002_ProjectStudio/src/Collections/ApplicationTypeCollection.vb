' Holds named application types and finds them by name, ignoring case under the current culture.
' Both name lookups walk the list from the start and stop at the first match, so when a name is
' repeated the earliest entry wins.
Namespace Collections

    Public Class ApplicationType

#Region " Variables "

        Private _name As String

#End Region

#Region " Contructors "

        Public Sub New(ByVal name As String)
            _name = name
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

#End Region

    End Class

    Public Class ApplicationTypeCollection
        Inherits List(Of ApplicationType)

#Region " Methods "

        ''' <summary>
        ''' Skips an item only when this very instance is already stored. ApplicationType keeps the
        ''' default reference equality, so a second object with the same Name is still added.
        ''' </summary>
        Public Sub Add(ByVal item As ApplicationType)
            If Not Contains(item) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal name As String) As Boolean
            For x As Integer = 0 To Count - 1
                Dim type As ApplicationType = MyBase.Item(x)
                If type.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing rather than throwing when no name matches. A stored entry whose Name is
        ''' Nothing makes this and Contains throw once the loop reaches it.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal name As String) As ApplicationType
            Get
                For x As Integer = 0 To Count - 1
                    Dim type As ApplicationType = MyBase.Item(x)
                    If type.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                        Return type
                    End If
                Next
                Return Nothing
            End Get
        End Property

#End Region

    End Class

End Namespace
