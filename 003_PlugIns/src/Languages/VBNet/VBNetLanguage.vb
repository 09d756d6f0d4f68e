#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports System.IO
Imports System.Reflection

Imports ActiproSoftware.Shared
Imports ActiproSoftware.Shared.Text
Imports ActiproSoftware.SyntaxEditor
Imports ActiproSoftware.SyntaxEditor.Addons.Dynamic

Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces

#End Region

Namespace Languages.VBNet

    ''' <summary>
    ''' Represents the VBDotNet language
    ''' </summary>
    Public Class SyntaxLanguage
        Implements ISyntaxLanguage

#Region " Class Level Declarations "

        ' Language
        Private _language As ActiproSoftware.SyntaxEditor.SyntaxLanguage
        Private _updateRequired As Boolean = False

#End Region

#Region " Public Functions "

        ''' <summary>
        ''' Initialises the VBDotNet language
        ''' </summary>
        ''' <remarks>Invoked by the Language Manager when the IDE is first created</remarks>
        Public Sub Initialise() Implements ISyntaxLanguage.Initialise

        End Sub

        ''' <summary>
        ''' Updates the VBDotNet language
        ''' </summary>
        Public Property UpdateRequired() As Boolean Implements ISyntaxLanguage.UpdateRequired
            Get
                Return _updateRequired
            End Get
            Set(ByVal value As Boolean)

                _updateRequired = value

            End Set
        End Property

        ''' <summary>
        ''' Refreshes the VBDotNet language
        ''' </summary>
        ''' <remarks>True to reload the language keywords; False otherwise</remarks>
        Public Sub Refresh(ByVal reloadLanguageKeywords As Boolean) Implements ISyntaxLanguage.Refresh

            ' Reloads from the embedded resource on every call and replaces the object Language
            ' handed out earlier; callers holding that object keep the old one.
            Me.SetSyntaxLanguage(reloadLanguageKeywords)

        End Sub

        ''' <summary>
        ''' Gets the language keywords for the VBDotNet language
        ''' </summary>
        Public ReadOnly Property LanguageKeywords() As KeywordTokenCollection Implements ISyntaxLanguage.LanguageKeywords
            Get
                ' Reading the keywords triggers the first load, so Language finds a loaded
                ' language afterwards.
                If _language Is Nothing Then Me.SetSyntaxLanguage(True)

                Return Nothing

            End Get
        End Property

        ''' <summary>
        ''' Gets the VBDotNet language
        ''' </summary>
        ''' <remarks>Used when adding a new file to this project type</remarks>
        Public ReadOnly Property Language() As ActiproSoftware.SyntaxEditor.SyntaxLanguage Implements ISyntaxLanguage.Language
            Get
                ' Loads on first access; a load that throws leaves the field Nothing, so the next
                ' access tries again.
                If _language Is Nothing Then Me.SetSyntaxLanguage(True)

                Return _language
            End Get
        End Property

        ''' <summary>
        ''' Gets the native type token list for the VBDotNet language
        ''' </summary>
        Public Function NativeTypeTokenList() As ArrayList Implements ISyntaxLanguage.NativeTypeTokenList

            ' Callers get Nothing, not an empty list, and must check before iterating.
            Return Nothing

        End Function

        ''' <summary>
        ''' Set the language for VBDotNet
        ''' </summary>
        ''' <param name="reloadLanguageKeywords">Whether to reload the language keywords or not</param>
        Private Sub SetSyntaxLanguage(ByVal reloadLanguageKeywords As Boolean)

            ' Cleared first, so a failed load leaves Nothing and the next Language access retries.
            _language = Nothing

            Dim ILanguageAssembly As Assembly = Assembly.GetExecutingAssembly()
            ' The manifest name is case-sensitive and must match the embedded resource exactly; a
            ' mismatch gives Nothing, not an exception.
            Using ILanguageStream As Stream = ILanguageAssembly.GetManifestResourceStream("ActiproSoftware.VBDotNet.xml")

                _language = DynamicSyntaxLanguage.LoadFromXml(ILanguageStream, 0)

            End Using

        End Sub

        ''' <summary>
        ''' Parses the language keywords for VBDotNet
        ''' </summary>
        Private Sub ParseLanguageKeywords()

        End Sub

        ''' <summary>
        ''' Builds the language templates for VBDotNet
        ''' </summary>
        Public Sub BuildLanguageTemplates() Implements ISyntaxLanguage.BuildLanguageTemplates

        End Sub

        ''' <summary>
        ''' Gets whether the language templates for VBDotNet are built
        ''' </summary>
        Public ReadOnly Property IsLanguageTemplatesBuilt() As Boolean Implements ISyntaxLanguage.IsLanguageTemplatesBuilt
            Get
                ' Always True, since BuildLanguageTemplates does no work.
                Return True
            End Get
        End Property

#End Region

    End Class

    ''' <summary>
    ''' Represents the Type Member Drop Down for the VBDotNet language editor
    ''' </summary>
    Public Class TypeMemberDropDown
        Implements ITypeMemberDropDown

        Private _visible As Boolean = False

        ''' <summary>
        ''' Gets whether the Type Member Drop Down is visible
        ''' </summary>
        Public ReadOnly Property Visible() As Boolean Implements ITypeMemberDropDown.Visible
            Get
                ' Nothing in this class sets the field, so Visible is always False.
                Return _visible
            End Get
        End Property

    End Class

End Namespace
