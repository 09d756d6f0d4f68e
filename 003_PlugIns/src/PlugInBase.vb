Imports System.Xml
Imports ProjectStudio.Interfaces

''' <summary>
''' What the entry classes of both plug-ins share. This file is compiled into each plug-in, so each
''' copy holds that plug-in's own Modules, option pages and templates and reads its own embedded
''' PlugIn.xml. The framework passes over it when it looks for the entry class, as it is MustInherit.
''' </summary>
Public MustInherit Class PlugInBase
    Implements IPlugIn, ISettings

    Private _name As String
    Private _summary As String
    Private _description As String
    Private _priority As Integer
    Private _languages As New Modules.Languages
    Private _licence As New Modules.Licence
    Private _options As New PlugInOptions
    Private _templates As New PlugInTemplates
    Private Shared _document As XmlDocument

    ''' <summary>
    ''' summary is followed by the Version; the lower the priority, the earlier the plug-in's option
    ''' sections and templates come.
    ''' </summary>
    Protected Sub New(ByVal name As String, ByVal summary As String, ByVal description As String, ByVal priority As Integer)
        _name = name
        _summary = summary
        _description = description
        _priority = priority
    End Sub

#Region " Methods "

    Public Sub Initialise() Implements IPlugIn.Initialise
    End Sub

    ''' <summary>
    ''' Runs only for an enabled plug-in; the framework never initialises the languages or the
    ''' licence itself.
    ''' </summary>
    Public Overridable Sub Activate() Implements IPlugIn.Activate
        _languages.Initialise()
        _licence.Initialise()
    End Sub

    Public Sub Dispose() Implements IPlugIn.Dispose, ISettings.Dispose
        _options.Dispose()
        _templates.Dispose()
        _languages.Dispose()
        _licence.Dispose()
    End Sub

    Public Overridable Sub Load(ByVal settingsXML As XmlDocument) Implements ISettings.Load
    End Sub

    Public Overridable Sub Save(ByVal settingsXML As XmlTextWriter) Implements ISettings.Save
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
            Return _name
        End Get
    End Property

    Public ReadOnly Property Summary() As String Implements IPlugIn.Summary
        Get
            Return _summary & Version
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPlugIn.Description
        Get
            Return _description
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

    Public ReadOnly Property Priority() As Integer Implements IPlugIn.Priority
        Get
            Return _priority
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
