' Provides the C++ editor language by loading a dynamic SyntaxEditor definition from the embedded
' resource named ActiproSoftware.C.xml in the running assembly. The definition is loaded on demand
' when Language or LanguageKeywords is read while none is held, and it is loaded again on every
' Refresh. Keyword and native type lists come back as Nothing, and templates are reported as
' already built. UpdateRequired is a plain flag held for callers and is not consulted here.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports ActiproSoftware.SyntaxEditor

Namespace Languages.Cpp

    Public Class SyntaxLanguage
        Implements ProjectStudio.Interfaces.ISyntaxLanguage

#Region "Declarations"
        Private _language As Global.ActiproSoftware.SyntaxEditor.SyntaxLanguage
        Private _updateRequired As Boolean = False
#End Region

#Region "Initialisation Function(s)"
        Public Sub Initialise() Implements ProjectStudio.Interfaces.ISyntaxLanguage.Initialise

        End Sub
#End Region
#Region "Methods"
        Public Sub Refresh(ByVal reloadLanguageKeywords As Boolean) Implements ProjectStudio.Interfaces.ISyntaxLanguage.Refresh
            SetSyntaxLanguage(reloadLanguageKeywords)
        End Sub
#End Region

#Region "Properties"
        Public Property UpdateRequired() As Boolean Implements ProjectStudio.Interfaces.ISyntaxLanguage.UpdateRequired
            Get
                Return _updateRequired
            End Get
            Set(ByVal value As Boolean)
                _updateRequired = value
            End Set
        End Property

        Public ReadOnly Property LanguageKeywords() As KeywordTokenCollection Implements ProjectStudio.Interfaces.ISyntaxLanguage.LanguageKeywords
            Get
                'Seems a bit odd but it's about time the C language was refreshed
                If _language Is Nothing Then
                    ' Reading keywords loads the definition as a side effect, so a following
                    ' Language read is ready. The keyword value returned is always Nothing.
                    SetSyntaxLanguage(True)
                End If

                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Language() As Global.ActiproSoftware.SyntaxEditor.SyntaxLanguage Implements ProjectStudio.Interfaces.ISyntaxLanguage.Language
            Get
                'Seems a bit odd but it's about time the C language was refreshed
                If _language Is Nothing Then
                    SetSyntaxLanguage(True)
                End If

                Return _language
            End Get
        End Property
#End Region

        Public Function NativeTypeTokenList() As System.Collections.ArrayList Implements ProjectStudio.Interfaces.ISyntaxLanguage.NativeTypeTokenList
            Return Nothing
        End Function

#Region "Method(s)"
        Private Sub SetSyntaxLanguage(ByVal reloadLanguageKeywords As Boolean)
            ' Reset before loading so that a throwing load leaves _language as Nothing, and the
            ' next Language read retries instead of handing back the earlier definition.
            Me._language = Nothing

            ' Load the language XML definitions
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            Dim stm As IO.Stream

            stm = asm.GetManifestResourceStream("ActiproSoftware.C.xml")

            ' The resource stream is disposed once LoadFromXml has consumed it.
            Using stm
                Me._language = Global.ActiproSoftware.SyntaxEditor.Addons.Dynamic.DynamicSyntaxLanguage.LoadFromXml(stm, 0)
            End Using
        End Sub

        Private Sub ParseLanguageKeywords()


        End Sub

        Public Sub BuildLanguageTemplates() Implements ProjectStudio.Interfaces.ISyntaxLanguage.BuildLanguageTemplates

        End Sub

        Public ReadOnly Property IsLanguageTemplatesBuilt() As Boolean Implements ProjectStudio.Interfaces.ISyntaxLanguage.IsLanguageTemplatesBuilt
            Get
                ' Always True, because BuildLanguageTemplates is empty and there are no templates
                ' to wait for.
                Return True
            End Get
        End Property
#End Region
    End Class
End Namespace
