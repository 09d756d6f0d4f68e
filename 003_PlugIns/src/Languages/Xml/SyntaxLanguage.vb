' Supplies the XML highlighting definition to the editor by loading a dynamic syntax language from
' an XML resource embedded in this assembly. The definition is loaded lazily: Language and
' LanguageKeywords load it on first access, and Refresh discards it and loads it again. The
' keyword, native-type and template members return Nothing or True without doing any work, so XML
' offers no keyword list or templates.
Imports ProjectStudio.Collections
Imports Microsoft.VisualBasic
Imports ActiproSoftware.SyntaxEditor
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Utils

Namespace Languages.Xml
Public Class SyntaxLanguage
    Implements ISyntaxLanguage


    Private _language As ActiproSoftware.SyntaxEditor.SyntaxLanguage
    ''' <summary>
    ''' Plain flag for callers to set and read through UpdateRequired; nothing else in this class
    ''' touches it.
    ''' </summary>
    Private _updateRequired As Boolean = False

    Public Sub Initialise() Implements ISyntaxLanguage.Initialise
    End Sub

    Public Property UpdateRequired() As Boolean Implements ISyntaxLanguage.UpdateRequired
        Get
            Return _updateRequired
        End Get
        Set(ByVal value As Boolean)
            _updateRequired = value
        End Set
    End Property

    ''' <summary>
    ''' Whatever the argument, this reloads the whole definition from the resource.
    ''' </summary>
    Public Sub Refresh(ByVal reloadLanguageKeywords As Boolean) Implements ISyntaxLanguage.Refresh
        Me.SetSyntaxLanguage(reloadLanguageKeywords)
    End Sub

    Public ReadOnly Property LanguageKeywords() As KeywordTokenCollection Implements ISyntaxLanguage.LanguageKeywords
        Get
            ' Loads the definition as a side effect if it is missing, but the property itself
            ' returns Nothing.
            If _language Is Nothing Then Me.SetSyntaxLanguage(True)
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Language() As ActiproSoftware.SyntaxEditor.SyntaxLanguage Implements ISyntaxLanguage.Language
        Get
            ' A Nothing field means either no load has happened yet or the last load failed, so
            ' either case triggers a fresh attempt.
            If _language Is Nothing Then
                Me.SetSyntaxLanguage(True)
            End If
            Return _language
        End Get
    End Property

    Public Function NativeTypeTokenList() As ArrayList Implements ISyntaxLanguage.NativeTypeTokenList
        Return Nothing
    End Function

    Private Sub SetSyntaxLanguage(ByVal reloadLanguageKeywords As Boolean)
        ' Cleared first so that if loading throws, the field stays Nothing and the next Language
        ' access tries to load again, instead of keeping an old definition.
        _language = Nothing

        Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        ' The name must match the embedded resource's manifest name exactly, including namespace
        ' prefix and case.
        Using stream As System.IO.Stream = executingAssembly.GetManifestResourceStream("ActiproSoftware.XML.xml")
            _language = ActiproSoftware.SyntaxEditor.Addons.Dynamic.DynamicSyntaxLanguage.LoadFromXml(stream, 0)
        End Using
    End Sub

    Private Sub ParseLanguageKeywords()
    End Sub

    Public Sub BuildLanguageTemplates() Implements ISyntaxLanguage.BuildLanguageTemplates
    End Sub

    Public ReadOnly Property IsLanguageTemplatesBuilt() As Boolean Implements ISyntaxLanguage.IsLanguageTemplatesBuilt
        Get
            ' Reports True even though BuildLanguageTemplates builds nothing, so there is never
            ' any template work to wait for.
            Return True
        End Get
    End Property
End Class
End Namespace
