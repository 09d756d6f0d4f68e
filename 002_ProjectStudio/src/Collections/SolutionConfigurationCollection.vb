' Lists solution configurations and finds one by name, ignoring case under the current culture.
Namespace Collections

    Public Class SolutionConfiguration

        Public Property Name() As String

    End Class

    Public Class SolutionConfigurationCollection
        Inherits List(Of SolutionConfiguration)

#Region " Methods "

        ''' <summary>
        ''' Returns the first match or Nothing. An entry whose Name was never set throws when the
        ''' loop reaches it.
        ''' </summary>
        Public Overloads Function Item(ByVal name As String) As SolutionConfiguration
            For x As Integer = 0 To Count - 1
                Dim configuration As SolutionConfiguration = MyBase.Item(x)
                If configuration.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return configuration
                End If
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
