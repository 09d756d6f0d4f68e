' Lists completion tokens and finds them by Name, ignoring case, returning the first match.
Imports ProjectStudio.Collections

Namespace Collections

    Public Class KeywordTokenCollection
        Inherits Generic.List(Of KeywordToken)

#Region " Methods "

        ''' <summary>
        ''' Skips the add only when this same token instance is already in the list. A different
        ''' token with the same Name is still added, and Item(name) then returns the earlier one.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As KeywordToken)
            If (Contains(item) = False) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal name As String) As Boolean
            For i As Integer = 0 To Count - 1
                Dim token As KeywordToken = Me.Item(i)
                If (token.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) = True) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Linear search; returns Nothing when no Name matches.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal name As String) As KeywordToken
            Get
                For i As Integer = 0 To Count - 1
                    Dim token As KeywordToken = Me.Item(i)
                    If (token.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) = True) Then
                        Return token
                    End If
                Next
                Return Nothing
            End Get
        End Property

#End Region

    End Class

End Namespace
