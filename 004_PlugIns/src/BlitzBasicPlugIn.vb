Imports System.Xml
Imports ProjectStudio.Gui.Controls

''' <summary>
''' The BlitzBasic plug-in that the framework loads from PlugIns.BlitzBasic.dll: the Blitz3d/Basic
''' language, its option pages, its project and item templates, and the settings those pages keep
''' in Internal.
''' </summary>
Public Class BlitzBasicPlugIn
    Inherits PlugInBase

    ''' <summary>
    ''' After the general plug-in, so its option pages join the Languages section that one adds.
    ''' </summary>
    Public Sub New()
        MyBase.New("Blitz3d/Basic", "Blitz3d/Basic Language Plug-in ", "Editing, IntelliSense, building and running of Blitz3D and BlitzBasic programs with the Blitz3D compiler.", 2)
    End Sub

    ''' <summary>
    ''' Runs only for an enabled plug-in: sets up Internal and builds the Blitz3d/Basic language
    ''' before the framework loads the settings, which then refer to it.
    ''' </summary>
    Public Overrides Sub Activate()
        Internal.Initialise()
        MyBase.Activate()
    End Sub

    ''' <summary>
    ''' Reads what Save wrote inside the General element. A new path or font and color template
    ''' rebuilds the language, with the keywords of the new path's compiler. A compiler output type
    ''' or template that no longer exists leaves the current one in place.
    ''' </summary>
    Public Overrides Sub Load(ByVal settingsXML As XmlDocument)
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

    Public Overrides Sub Save(ByVal settingsXML As XmlTextWriter)
        settingsXML.WriteStartElement("BlitzBasic")
        settingsXML.WriteElementString("Path", Internal.BlitzBasicPath)
        If Internal.CompileOutputType IsNot Nothing Then settingsXML.WriteElementString("CompileOutputType", Internal.CompileOutputType.Name)
        If Internal.SelectedFontAndColor IsNot Nothing Then settingsXML.WriteElementString("FontAndColor", Internal.SelectedFontAndColor.Name)
        settingsXML.WriteFullEndElement()
    End Sub

End Class

Partial Class PlugInOptions

    Private Shared Function NewPages() As UserOptions()
        Return New UserOptions() {New Gui.Options.General, New Gui.Options.Compiler, New Gui.Options.UserLibs}
    End Function

End Class
