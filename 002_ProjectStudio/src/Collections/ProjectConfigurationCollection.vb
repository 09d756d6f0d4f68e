' Records, for each solution configuration name, a build configuration name, a platform and a
' build flag, and finds that record by solution configuration name.
Namespace Collections

    Public Class ProjectConfiguration

        ''' <summary>
        ''' Leaves every string Nothing and Build False. Item throws on reaching an entry whose
        ''' SolutionConfiguration is still Nothing.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal solutionConfiguration As String, _
                       ByVal buildConfiguration As String, _
                       ByVal platform As String, _
                       ByVal build As Boolean)
            _solutionConfiguration = solutionConfiguration
            _buildConfiguration = buildConfiguration
            _platform = platform
            _build = build
        End Sub

#Region " Variables "

        Private _solutionConfiguration As String
        Private _buildConfiguration As String
        Private _platform As String
        Private _build As Boolean

#End Region

#Region " Properties "

        Public Property SolutionConfiguration() As String
            Get
                Return _solutionConfiguration
            End Get
            Set(ByVal value As String)
                _solutionConfiguration = value
            End Set
        End Property

        Public Property BuildConfiguration() As String
            Get
                Return _buildConfiguration
            End Get
            Set(ByVal value As String)
                _buildConfiguration = value
            End Set
        End Property

        Public Property Platform() As String
            Get
                Return _platform
            End Get
            Set(ByVal value As String)
                _platform = value
            End Set
        End Property

        Public Property Build() As Boolean
            Get
                Return _build
            End Get
            Set(ByVal value As Boolean)
                _build = value
            End Set
        End Property

#End Region

    End Class

    Public Class ProjectConfigurationCollection
        Inherits List(Of ProjectConfiguration)

#Region " Methods "

        ''' <summary>
        ''' Case-insensitive under the current culture, and the first match wins. With entries for
        ''' "Debug" and "Release", Item("release") returns the second and Item("Test") returns
        ''' Nothing. Only the solution configuration is compared, so of two entries sharing it with
        ''' different platforms, the earlier one is always returned.
        ''' </summary>
        Public Overloads Function Item(ByVal solutionConfiguration As String) As ProjectConfiguration
            For index As Integer = 0 To Count - 1
                Dim Config As ProjectConfiguration = MyBase.Item(index)
                If Config.SolutionConfiguration.Equals(solutionConfiguration, StringComparison.CurrentCultureIgnoreCase) Then
                    Return Config
                End If
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
