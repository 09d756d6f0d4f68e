' Pairs file extensions with language strings in a list that refuses a second entry for an
' extension already present. Matching ignores case under the current culture, so ".VB" and ".vb"
' count as the same extension in Add, Contains and Item.
Namespace Collections

    Public Class FileExtension

        Public Sub New()
        End Sub

        Public Sub New(ByVal extension As String, ByVal language As String)
            _extension = extension
            _language = language
        End Sub

#Region " Variables "

        Private _extension As String

        Private _language As String

#End Region

#Region " Properties "

        Public Property Extension() As String
            Get
                Return _extension
            End Get
            Set(ByVal value As String)
                _extension = value
            End Set
        End Property

        Public Property Language() As String
            Get
                Return _language
            End Get
            Set(ByVal value As String)
                _language = value
            End Set
        End Property

#End Region

    End Class

    Public Class FileExtensionCollection
        Inherits List(Of FileExtension)

#Region " Methods "

        ''' <summary>
        ''' First entry wins: after adding (".vb", A), adding (".VB", B) is silently dropped. The
        ''' check runs only through this method; AddRange, Insert or a call through a List(Of
        ''' FileExtension) reference go straight to the base list.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As FileExtension)
            If Not Contains(item.Extension) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal [extension] As String) As Boolean
            For x As Integer = 0 To Count - 1
                Dim extensions As FileExtension = MyBase.Item(x)
                If extensions.Extension.Equals([extension], StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing when no extension matches. A stored entry whose Extension is Nothing
        ''' makes this, Contains and Add throw once the loop reaches it.
        ''' </summary>
        Public Overloads Function Item(ByVal [extension] As String) As FileExtension
            For x As Integer = 0 To Count - 1
                Dim extensions As FileExtension = MyBase.Item(x)
                If extensions.Extension.Equals([extension], StringComparison.CurrentCultureIgnoreCase) Then
                    Return extensions
                End If
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
