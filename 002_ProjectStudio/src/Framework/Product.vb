Namespace Framework

    ''' <summary>
    ''' Holds shared product constants only, and the private constructor prevents instances. Only
    ''' Loaded can change at run time.
    ''' </summary>
    Public NotInheritable Class Product

#Region " Constructors "

        '/ Disable public constructors
        Private Sub New()
        End Sub

#End Region

#Region " Properties "

        '/ The complete product name
        Public Shared ReadOnly Property Name() As String
            Get
                ' This name carries the edition while Title does not. The plugin licence warning
                ' uses it in its caption.
                Return _productName
            End Get
        End Property

        '/ The Title used as the main Forms Title
        Public Shared ReadOnly Property Title() As String
            Get
                Return _productTitle
            End Get
        End Property

        '/ The file extension to denote that the file is a Project solution
        Public Shared ReadOnly Property SolutionFileExtension() As String
            Get
                ' Both extensions include the leading dot, so they compare directly with the
                ' result of Path.GetExtension.
                Return _solutionFileExtension
            End Get
        End Property

        '/ The file extension to denote that the file is a Project
        Public Shared ReadOnly Property ProjectFileExtension() As String
            Get
                Return _projectFileExtension
            End Get
        End Property

        '/ The Product Loaded Status Flag
        Public Shared Property Loaded() As Boolean
            Get
                Return _loaded
            End Get
            Set(ByVal value As Boolean)
                ' Loaded starts True, and any caller can change it.
                _loaded = value
            End Set
        End Property

#End Region

#Region " Fields "

        '/ The Product Loaded Status Flag
        Private Shared _loaded As Boolean = True

        '/ The complete product name
        Private Shared _productName As String = "Project Studio 2007 Express"
        Private Shared _productTitle As String = "Project Studio 2007"

        '/ The file extension to denote that the file is a Project solution
        Private Shared _solutionFileExtension As String = ".pssln"
        Private Shared _projectFileExtension As String = ".psproj"

#End Region

    End Class
End Namespace
