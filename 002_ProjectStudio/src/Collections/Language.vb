Imports ProjectStudio.Interfaces

Namespace Collections

    ''' <summary>
    ''' Holds one language's plug-ins. Each one may be Nothing, and the Has properties only report
    ''' whether it is set.
    ''' </summary>
    Public Class Language


        ' constructor to create a langauge
        Public Sub New(ByVal key As String, ByVal shownLanguage As Boolean)
            ' The class has no Inherits clause, so this calls Object's constructor, which adds
            ' nothing beyond the implicit call.
            MyBase.New()        ' base constructor
            ' Key is fixed here. LanguageCollection looks languages up by it, ignoring case.
            _key = key
            ' Stored as given, with no check; after this only the ShownLanguage setter changes it.
            _shownLanguage = shownLanguage
        End Sub

#Region " Methods "

        ''' <summary>
        ''' The body is empty. Calling this releases none of the plug-ins held here.
        ''' </summary>
        Public Sub Dispose()
        End Sub

#End Region

#Region " Fields "

        Private _shownLanguage As Boolean
        ''' <summary>
        ''' None of the plug-in fields below is assigned by the constructor, so each starts as
        ''' Nothing until its property setter is called.
        ''' </summary>
        Private _filters As IFilters
        Private _compiler As ICompiler
        Private _debugger As IDebugger
        Private _help As IHelp
        Private _syntaxLanguage As ISyntaxLanguage
        ''' <summary>
        ''' The name is plural but the field holds a single IApplicationType object.
        ''' </summary>
        Private _applicationTypes As IApplicationType
        Private _compilerOutputTypes As ICompilerOutputTypes
        Private _fontAndColors As IFontAndColors
        Private _typeMemberDropDown As ITypeMemberDropDown
        Private _objectBrowser As IObjectBrowser

#End Region

#Region " Properties "

        ''' <summary>
        ''' No setter exists and only the constructor writes this, so a Language keeps the key it
        ''' was created with.
        ''' </summary>
        Private _key As String
        Public ReadOnly Property Key() As String
            Get
                ' Returns Nothing if the constructor was given Nothing, because the value is never
                ' checked.
                Return _key
            End Get
        End Property

        ''' <summary>
        ''' Set at construction but can be changed later.
        ''' </summary>
        Public Property ShownLanguage() As Boolean
            Get
                Return _shownLanguage
            End Get
            Set(ByVal Value As Boolean)
                _shownLanguage = Value
            End Set
        End Property

        ''' <summary>
        ''' There is no Has property for Filters, CompilerOutputTypes or TypeMemberDropDown. Callers
        ''' must test those for Nothing directly.
        ''' </summary>
        Public ReadOnly Property HasApplicationTypes() As Boolean
            Get
                ' Read from the field on every call, so it turns False again if ApplicationTypes
                ' is later set to Nothing.
                Return (_applicationTypes IsNot Nothing)
            End Get
        End Property

        Public Property ApplicationTypes() As IApplicationType
            Get
                Return _applicationTypes
            End Get
            Set(ByVal Value As IApplicationType)
                ' Accepts Nothing, which clears the plug-in; any earlier object is simply
                ' replaced, with nothing done to it first.
                _applicationTypes = Value
            End Set
        End Property

        Public Property Filters() As IFilters
            Get
                Return _filters
            End Get
            Set(ByVal Value As IFilters)
                ' Replaces any earlier filters object; until a value is assigned the getter
                ' returns Nothing.
                _filters = Value
            End Set
        End Property

        Public Property Compiler() As ICompiler
            Get
                Return _compiler
            End Get
            Set(ByVal Value As ICompiler)
                _compiler = Value
            End Set
        End Property

        ''' <summary>
        ''' Compiler and HasCompiler read the same field, so HasCompiler is exactly Compiler IsNot
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property HasCompiler() As Boolean
            Get
                Return (_compiler IsNot Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Kept apart from Compiler: either may be set without the other, and neither setter
        ''' touches the other field.
        ''' </summary>
        Public Property CompilerOutputTypes() As ICompilerOutputTypes
            Get
                Return _compilerOutputTypes
            End Get
            Set(ByVal Value As ICompilerOutputTypes)
                _compilerOutputTypes = Value
            End Set
        End Property

        Public Property Debugger() As IDebugger
            Get
                Return _debugger
            End Get
            Set(ByVal Value As IDebugger)
                _debugger = Value
            End Set
        End Property

        ''' <summary>
        ''' Reflects the current field value, so it follows any later assignment through the
        ''' Debugger setter, including Nothing.
        ''' </summary>
        Public ReadOnly Property HasDebugger() As Boolean
            Get
                Return (_debugger IsNot Nothing)
            End Get
        End Property

        Public Property Help() As IHelp
            Get
                Return _help
            End Get
            Set(ByVal Value As IHelp)
                _help = Value
            End Set
        End Property

        ''' <summary>
        ''' True as soon as any non-Nothing IHelp is assigned; it says nothing about what that
        ''' object provides.
        ''' </summary>
        Public ReadOnly Property HasHelp() As Boolean
            Get
                Return (_help IsNot Nothing)
            End Get
        End Property

        ''' <summary>
        ''' Like the other Has properties, recomputed on each read from the field rather than
        ''' stored.
        ''' </summary>
        Public ReadOnly Property HasSyntaxLanguage() As Boolean
            Get
                Return (_syntaxLanguage IsNot Nothing)
            End Get
        End Property

        Public Property SyntaxLanguage() As ISyntaxLanguage
            Get
                Return _syntaxLanguage
            End Get
            Set(ByVal Value As ISyntaxLanguage)
                _syntaxLanguage = Value
            End Set
        End Property

        Public ReadOnly Property HasFontAndColors() As Boolean
            Get
                ' Set and cleared only through FontAndColors; nothing else here writes the field.
                Return (_fontAndColors IsNot Nothing)
            End Get
        End Property

        Public Property FontAndColors() As IFontAndColors
            Get
                Return _fontAndColors
            End Get
            Set(ByVal Value As IFontAndColors)
                _fontAndColors = Value
            End Set
        End Property

        Public Property TypeMemberDropDown() As ITypeMemberDropDown
            Get
                ' With no Has property, a caller reads this getter and compares it with Nothing;
                ' unset it returns Nothing.
                Return _typeMemberDropDown
            End Get
            Set(ByVal Value As ITypeMemberDropDown)
                _typeMemberDropDown = Value
            End Set
        End Property

        Public ReadOnly Property HasObjectBrowser() As Boolean
            Get
                Return (_objectBrowser IsNot Nothing)
            End Get
        End Property

        Public Property ObjectBrowser() As IObjectBrowser
            Get
                Return _objectBrowser
            End Get
            Set(ByVal Value As IObjectBrowser)
                ' Assigning Nothing here makes HasObjectBrowser False on its next read.
                _objectBrowser = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
