' Lists build configurations, each with a name, an output path, command-line arguments and a debug
' flag, and finds one by name.
Namespace Collections

    Public Class BuildConfiguration

#Region " Properties "

        Public Property Name() As String

        Public Property BuildOutputPath() As String

        Public Property CommandLineArgs() As String

        Public Property Debug() As Boolean

#End Region

    End Class

    Public Class BuildConfigurationCollection
        Inherits List(Of BuildConfiguration)

#Region " Methods "

        ''' <summary>
        ''' Linear search, case-insensitive under the current culture, that returns the first
        ''' matching entry, or Nothing when none matches.
        ''' </summary>
        Public Overloads Function Item(ByVal name As String) As BuildConfiguration
            For index As Integer = 0 To Count - 1
                Dim configuration As BuildConfiguration = MyBase.Item(index)
                If configuration.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return configuration
                End If
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
