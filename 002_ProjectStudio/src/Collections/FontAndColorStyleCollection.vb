' Holds styles and looks them up by a string that may be either a style's Key or its Name,
' ignoring case.
Imports ProjectStudio.Collections

Namespace Collections

    Public Class FontAndColorStyleCollection
        Inherits Generic.List(Of FontAndColorStyle)

#Region " Methods "

        ''' <summary>
        ''' Shadows List.Add, so this check applies only when the call is made through this type. It
        ''' uses List.Contains with the object, not the string overload. The same instance is never
        ''' added twice, but two different styles with the same key are both added.
        ''' </summary>
        Public Shadows Sub Add(ByVal item As FontAndColorStyle)
            If (Contains(item) = False) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal keyOrName As String) As Boolean
            For i As Integer = 0 To Count - 1
                Dim style As FontAndColorStyle = Me.Item(i)
                If ((style.Key.Equals(keyOrName, StringComparison.CurrentCultureIgnoreCase) = True) OrElse (style.Name.Equals(keyOrName, StringComparison.CurrentCultureIgnoreCase) = True)) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns the first style whose Key or Name matches, or Nothing. Within each style, Key is
        ''' tested before Name.
        ''' </summary>
        Public Overloads Default ReadOnly Property Item(ByVal keyOrName As String) As FontAndColorStyle
            Get
                For i As Integer = 0 To Count - 1
                    Dim style As FontAndColorStyle = Me.Item(i)
                    If ((style.Key.Equals(keyOrName, StringComparison.CurrentCultureIgnoreCase) = True) OrElse (style.Name.Equals(keyOrName, StringComparison.CurrentCultureIgnoreCase) = True)) Then
                        Return style
                    End If
                Next
                Return Nothing
            End Get
        End Property

#End Region

    End Class

End Namespace
