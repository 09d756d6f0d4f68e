Imports ProjectStudio.Framework
Imports ProjectStudio.Collections

''' <summary>
''' Static class designed to encapsulate enumerations that will be shared between
''' various sub systems.
''' </summary>
Public NotInheritable Class [Internal]

#Region "Enumeration(s)"
    Public Enum LanguageKeys
        SQL
        JScript
        VBScript
        INI
        TXT
        VBNet
        CSharp
        HTML
        CSS
        XML
        ASP
        CPP
        C
        LUA
    End Enum
#End Region

#Region "Declares & Initialise Languages"
    ''' <summary>
    ''' One shared collection serves the whole process, and every caller of Languages receives this
    ''' same instance.
    ''' </summary>
    Private Shared _languages As New LanguageCollection

#End Region

#Region "Contructor / Destructor Function(s)"
    ''' <summary>
    ''' Our default constructor
    ''' </summary>
    Private Sub New()

        ' stop default constructor from being created

    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' The collection is already created by the shared field initialiser when the class is first
    ''' used, so this has nothing to set up.
    ''' </summary>
    Public Shared Sub Initialise()
    End Sub

#End Region


#Region "Properties"

    Public Shared ReadOnly Property Languages() As LanguageCollection
        Get
            Return _languages
        End Get
    End Property

#End Region


End Class
