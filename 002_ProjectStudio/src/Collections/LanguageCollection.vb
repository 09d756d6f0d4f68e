' Keeps a list of Language entries and looks them up either by a Language value or by its Key,
' ignoring case. Add skips entries already present.
Namespace Collections

    Public Class LanguageCollection
        Inherits Generic.List(Of Language)

#Region " Methods "

        ''' <summary>
        ''' Uses List.Contains with the object, so duplicate detection follows Language's own
        ''' Equals, not its Key.
        ''' </summary>
        Public Overloads Sub Add(ByVal item As Language)
            If (Contains(item) = False) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal key As String) As Boolean
            For i As Integer = 0 To Count - 1
                Dim entry As Language = Me.Item(i)
                If (entry.Key.Equals(key, StringComparison.CurrentCultureIgnoreCase) = True) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the stored entry that Equals the argument, which can be a different instance
        ''' from the one passed in, or Nothing if there is none.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal language As Language) As Language
            Get
                For i As Integer = 0 To Count - 1
                    Dim entry As Language = Me.Item(i)
                    If entry.Equals(language) Then
                        Return entry
                    End If
                Next
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Matches Key ignoring case, as Contains(String) does; returns the first match or Nothing.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal languageKey As String) As Language
            Get
                For i As Integer = 0 To Count - 1
                    Dim entry As Language = Me.Item(i)
                    If entry.Key.Equals(languageKey, StringComparison.CurrentCultureIgnoreCase) Then
                        Return entry
                    End If
                Next
                Return Nothing
            End Get
        End Property

#End Region

    End Class

End Namespace
