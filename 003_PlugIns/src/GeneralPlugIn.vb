Imports System.Xml
Imports ProjectStudio.Interfaces

''' <summary>
''' The general plug-in that the framework loads from PlugIns.General.dll: the common option
''' pages, the languages of Modules.Languages and their item templates. Its option pages write to
''' ProjectStudio.Framework.Settings, which the framework saves, so it keeps no settings of its own.
''' </summary>
Public Class GeneralPlugIn
    Implements IPlugIn, ISettings

    Private _languages As New Modules.Languages
    Private _licence As New Modules.Licence
    Private _options As New PlugInOptions
    Private _templates As New PlugInTemplates
    Private Shared _document As XmlDocument

#Region " Methods "

    Public Sub Initialise() Implements IPlugIn.Initialise
    End Sub

    ''' <summary>
    ''' Runs only for an enabled plug-in; the framework never initialises the languages or the
    ''' licence itself.
    ''' </summary>
    Public Sub Activate() Implements IPlugIn.Activate
        _languages.Initialise()
        _licence.Initialise()
    End Sub

    Public Sub Dispose() Implements IPlugIn.Dispose, ISettings.Dispose
        _options.Dispose()
        _templates.Dispose()
        _languages.Dispose()
        _licence.Dispose()
    End Sub

    Public Sub Load(ByVal settingsXML As XmlDocument) Implements ISettings.Load
    End Sub

    Public Sub Save(ByVal settingsXML As XmlTextWriter) Implements ISettings.Save
    End Sub

    ''' <summary>
    ''' Returns the outer XML of the first node that xpath selects in the embedded PlugIn.xml, or
    ''' Nothing when none does.
    ''' </summary>
    Friend Shared Function ReadXml(ByVal xpath As String) As String
        If _document Is Nothing Then
            Dim document As New XmlDocument
            document.XmlResolver = Nothing
            document.Load(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("PlugIn.xml"))
            _document = document
        End If
        Dim node As XmlNode = _document.SelectSingleNode(xpath)
        If node Is Nothing Then Return Nothing
        Return node.OuterXml
    End Function

#End Region

#Region " Properties "

    Public ReadOnly Property Name() As String Implements IPlugIn.Name
        Get
            Return "General"
        End Get
    End Property

    Public ReadOnly Property Summary() As String Implements IPlugIn.Summary
        Get
            Return "Project Studio General Plug-in " & Version
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPlugIn.Description
        Get
            Return "The environment, project and language options, and the Visual Basic.Net, C#, C, C++, Lua, XML, INI and text languages."
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements IPlugIn.Version
        Get
            Return "1.0"
        End Get
    End Property

    Public ReadOnly Property Company() As String Implements IPlugIn.Company
        Get
            Return ProjectStudio.Framework.Product.Title
        End Get
    End Property

    ''' <summary>
    ''' The first priority, so its option sections and templates come before any other plug-in's.
    ''' </summary>
    Public ReadOnly Property Priority() As Integer Implements IPlugIn.Priority
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Listed in the Plug-in Manager, which shows only plug-ins that are visible and can be
    ''' disabled.
    ''' </summary>
    Public ReadOnly Property Visible() As Boolean Implements IPlugIn.Visible
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CanDisable() As Boolean Implements IPlugIn.CanDisable
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property Settings() As ISettings Implements IPlugIn.Settings
        Get
            Return Me
        End Get
    End Property

    Public ReadOnly Property Languages() As ILanguages Implements IPlugIn.Languages
        Get
            Return _languages
        End Get
    End Property

    Public ReadOnly Property Options() As IOptions Implements IPlugIn.Options
        Get
            Return _options
        End Get
    End Property

    Public ReadOnly Property Templates() As ITemplates Implements IPlugIn.Templates
        Get
            Return _templates
        End Get
    End Property

    Public ReadOnly Property Licence() As ILicence Implements IPlugIn.Licence
        Get
            Return _licence
        End Get
    End Property

#End Region

End Class
