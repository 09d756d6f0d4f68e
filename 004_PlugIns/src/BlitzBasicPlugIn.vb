Imports System.Xml
Imports ProjectStudio.Interfaces

''' <summary>
''' The BlitzBasic plug-in that the framework loads from PlugIns.BlitzBasic.dll: the Blitz3d/Basic
''' language, its option pages, its project and item templates, and the settings those pages keep
''' in Internal.
''' </summary>
Public Class BlitzBasicPlugIn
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
    ''' Runs only for an enabled plug-in: sets up Internal and builds the Blitz3d/Basic language
    ''' before the framework loads the settings, which then refer to it.
    ''' </summary>
    Public Sub Activate() Implements IPlugIn.Activate
        Internal.Initialise()
        _languages.Initialise()
        _licence.Initialise()
    End Sub

    Public Sub Dispose() Implements IPlugIn.Dispose, ISettings.Dispose
        _options.Dispose()
        _templates.Dispose()
        _languages.Dispose()
        _licence.Dispose()
    End Sub

    ''' <summary>
    ''' Reads what Save wrote inside the General element. A new path or font and color template
    ''' rebuilds the language, with the keywords of the new path's compiler. A compiler output type
    ''' or template that no longer exists leaves the current one in place.
    ''' </summary>
    Public Sub Load(ByVal settingsXML As XmlDocument) Implements ISettings.Load
        Dim language As ProjectStudio.Collections.Language = Internal.Languages(Internal.Blitz3dBasicLanguageKey)
        Dim pathChanged As Boolean = False
        Dim colorsChanged As Boolean = False
        For Each node As XmlNode In settingsXML.SelectNodes("//General/BlitzBasic/*")
            Select Case node.Name
                Case "Path"
                    pathChanged = Not Internal.BlitzBasicPath.Equals(node.InnerText)
                    If pathChanged Then Internal.BlitzBasicPath = node.InnerText
                Case "CompileOutputType"
                    Dim outputType As ProjectStudio.Collections.CompilerOutputType = language.CompilerOutputTypes.Collection.Item(node.InnerText)
                    If outputType IsNot Nothing Then Internal.CompileOutputType = outputType
                Case "FontAndColor"
                    Dim fontAndColor As ProjectStudio.Collections.FontAndColor = ProjectStudio.Framework.FontAndColors.Collection.Item(node.InnerText)
                    If fontAndColor IsNot Nothing AndAlso fontAndColor IsNot Internal.SelectedFontAndColor Then
                        Internal.SelectedFontAndColor = fontAndColor
                        colorsChanged = True
                    End If
            End Select
        Next
        If pathChanged Or colorsChanged Then language.SyntaxLanguage.Refresh(pathChanged)
    End Sub

    Public Sub Save(ByVal settingsXML As XmlTextWriter) Implements ISettings.Save
        settingsXML.WriteStartElement("BlitzBasic")
        settingsXML.WriteElementString("Path", Internal.BlitzBasicPath)
        If Internal.CompileOutputType IsNot Nothing Then settingsXML.WriteElementString("CompileOutputType", Internal.CompileOutputType.Name)
        If Internal.SelectedFontAndColor IsNot Nothing Then settingsXML.WriteElementString("FontAndColor", Internal.SelectedFontAndColor.Name)
        settingsXML.WriteFullEndElement()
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
            Return "Blitz3d/Basic"
        End Get
    End Property

    Public ReadOnly Property Summary() As String Implements IPlugIn.Summary
        Get
            Return "Blitz3d/Basic Language Plug-in " & Version
        End Get
    End Property

    Public ReadOnly Property Description() As String Implements IPlugIn.Description
        Get
            Return "Editing, IntelliSense, building and running of Blitz3D and BlitzBasic programs with the Blitz3D compiler."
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
    ''' After the general plug-in, so its option pages join the Languages section that one adds.
    ''' </summary>
    Public ReadOnly Property Priority() As Integer Implements IPlugIn.Priority
        Get
            Return 2
        End Get
    End Property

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
