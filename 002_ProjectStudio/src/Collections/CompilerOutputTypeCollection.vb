' Keeps compiler output types, each pairing a name with a flag string, and finds them by name,
' ignoring case under the current culture. Only Name takes part in lookups; Flag is only carried
' along for callers to read.
Namespace Collections

    Public Class CompilerOutputType

#Region " Variables "

        Private _name As String
        Private _flag As String

#End Region

#Region " Contructors "

        Public Sub New(ByVal name As String, _
                       ByVal flag As String)
            _name = name
            _flag = flag
        End Sub

#End Region

#Region " Properties "

        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Flag() As String
            Get
                Return _flag
            End Get
        End Property

#End Region

    End Class

    Public Class CompilerOutputTypeCollection
        Inherits List(Of CompilerOutputType)

#Region " Methods "

        ''' <summary>
        ''' Skips an item only when this same instance is already stored, since CompilerOutputType
        ''' keeps reference equality. A different object with an equal name is still added.
        ''' </summary>
        Public Sub Add(ByVal item As CompilerOutputType)
            If Not Contains(item) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal name As String) As Boolean
            For x As Integer = 0 To Count - 1
                Dim type As CompilerOutputType = MyBase.Item(x)
                If type.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the first entry whose name matches, or Nothing. A later entry sharing a name
        ''' with an earlier one is never reached here.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal name As String) As CompilerOutputType
            Get
                For x As Integer = 0 To Count - 1
                    Dim type As CompilerOutputType = MyBase.Item(x)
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
