' Models one code-completion entry: its syntax, help text, line range, owner and kind. It derives
' the editor icon from these values. Image is not stored but recomputed on every read from
' TokenType, Procedure and OwnerType. Clone gives a field-by-field copy.
Imports ProjectStudio.Collections

Namespace Collections

    ''' <summary>
    ''' A code-completion token. Parameters holds child tokens and Parent points back up, so tokens
    ''' can form a tree.
    ''' </summary>
    Public Class KeywordToken

#Region " Constructors "

        ' constructor to create an instance
        Public Sub New()
            MyBase.New()        ' base constructor
        End Sub

#End Region

#Region " Properties "

        ''' <summary>
        ''' Language picks the Language variants of the icons in Image; User, the default, picks the
        ''' public or predefined variants.
        ''' </summary>
        Enum OwnerTypes As Integer
            Language
            User
        End Enum

        ''' <summary>
        ''' The square brackets let Namespace and Module, which are VB keywords, be used as member
        ''' names.
        ''' </summary>
        Enum TokenTypes As Integer
            [Namespace]
            [Module]
            Type
            Member
            Variable
            Parameter
        End Enum

        ''' <summary>
        ''' Syntax, ContextHelp, ToolTip and ObjectBrowser default to Nothing while the other
        ''' strings default to empty, so callers must check those four for Nothing before using
        ''' them.
        ''' </summary>
        Private _syntax As String = Nothing
        Public Overridable Property Syntax() As String
            Get
                Return _syntax
            End Get
            Set(ByVal Value As String)
                _syntax = Value
            End Set
        End Property

        ''' <summary>
        ''' Procedure also drives Image. It is lowercased there, so its case does not matter, but it
        ''' must not be Nothing or ToLowerInvariant throws.
        ''' </summary>
        Private _procedure As String = ""
        Public Overridable Property Procedure() As String
            Get
                Return _procedure
            End Get
            Set(ByVal Value As String)
                _procedure = Value
            End Set
        End Property

        Private _name As String = ""
        Public Overridable Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        Private _returnType As String = ""
        Public Overridable Property ReturnType() As String
            Get
                Return _returnType
            End Get
            Set(ByVal Value As String)
                _returnType = Value
            End Set
        End Property

        Private _contextHelp As String = Nothing
        Public Overridable Property ContextHelp() As String
            Get
                Return _contextHelp
            End Get
            Set(ByVal Value As String)
                _contextHelp = Value
            End Set
        End Property

        ''' <summary>
        ''' Each token gets its own empty collection unless the setter replaces it.
        ''' </summary>
        Private _parameters As New KeywordTokenCollection
        Public Overridable Property Parameters() As KeywordTokenCollection
            Get
                Return _parameters
            End Get
            Set(ByVal Value As KeywordTokenCollection)
                _parameters = Value
            End Set
        End Property

        ''' <summary>
        ''' -1 marks a line that has not been set; EndLine uses the same default.
        ''' </summary>
        Private _startline As Integer = -1
        Public Overridable Property StartLine() As Integer
            Get
                Return _startline
            End Get
            Set(ByVal Value As Integer)
                _startline = Value
            End Set
        End Property

        Private _endLine As Integer = -1
        Public Overridable Property EndLine() As Integer
            Get
                Return _endLine
            End Get
            Set(ByVal Value As Integer)
                _endLine = Value
            End Set
        End Property

        Private _parent As KeywordToken
        ''' <summary>
        ''' Stays Nothing unless set, which is how a root token looks.
        ''' </summary>
        Public Property Parent() As KeywordToken
            Get
                Return _parent
            End Get
            Set(ByVal Value As KeywordToken)
                _parent = Value
            End Set
        End Property

        ''' <summary>
        ''' A new token defaults to Type and User, which Image shows as ClassPublic.
        ''' </summary>
        Private _tokenType As TokenTypes = TokenTypes.Type
        Public Overridable Property TokenType() As TokenTypes
            Get
                Return _tokenType
            End Get
            Set(ByVal Value As TokenTypes)
                _tokenType = Value
            End Set
        End Property

        Private _ownerType As OwnerTypes = OwnerTypes.User
        Public Overridable Property OwnerType() As OwnerTypes
            Get
                Return _ownerType
            End Get
            Set(ByVal Value As OwnerTypes)
                _ownerType = Value
            End Set
        End Property

        Private _value As String = ""
        Public Overridable Property Value() As String
            Get
                Return _value
            End Get
            Set(ByVal Value As String)
                _value = Value
            End Set
        End Property

        Private _isArray As Boolean = False
        Public Overridable Property IsArray() As Boolean
            Get
                Return _isArray
            End Get
            Set(ByVal Value As Boolean)
                _isArray = Value
            End Set
        End Property

        Private _isOptional As Boolean = False
        Public Overridable Property IsOptional() As Boolean
            Get
                Return _isOptional
            End Get
            Set(ByVal Value As Boolean)
                _isOptional = Value
            End Set
        End Property

        Private _image As ActiproSoftware.Products.SyntaxEditor.IconResource
        ''' <summary>
        ''' Namespace and Module ignore the owner; every other kind picks a Language icon when
        ''' OwnerType is Language. For example, TokenType Member, Procedure "Function" and OwnerType
        ''' User lowercase to "function" and return MethodPublic. A Member whose Procedure is none
        ''' of the listed words falls out of the inner Select without a Return, so the getter
        ''' returns Nothing.
        ''' </summary>
        Public Overridable ReadOnly Property Image() As ActiproSoftware.Products.SyntaxEditor.IconResource
            Get
                Select Case _tokenType
                    Case TokenTypes.Namespace
                        Return ActiproSoftware.Products.SyntaxEditor.IconResource.Imports

                    Case TokenTypes.Module
                        Return ActiproSoftware.Products.SyntaxEditor.IconResource.Module

                    Case TokenTypes.Member

                        Select Case _procedure.ToLowerInvariant
                            Case "method", "field"
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.FieldLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.FieldPublic
                                End If

                            ' "language" procedures get method icons, the same as "function".
                            Case "function", "language"
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.MethodLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.MethodPublic
                                End If

                            Case "keyword"
                                Return ActiproSoftware.Products.SyntaxEditor.IconResource.Keyword
                        End Select

                    Case TokenTypes.Type
                        If (_ownerType = OwnerTypes.Language) Then
                            Return ActiproSoftware.Products.SyntaxEditor.IconResource.Module
                        Else
                            Return ActiproSoftware.Products.SyntaxEditor.IconResource.ClassPublic
                        End If

                    ' Variable and Parameter share one mapping. "const" and "field" get their own
                    ' icons, and every other procedure gets an object icon.
                    Case TokenTypes.Variable, TokenTypes.Parameter
                        Select Case _procedure.ToLowerInvariant
                            Case "const"
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.ConstantLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.Constant
                                End If

                            Case "field"
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.FieldLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.FieldPublic
                                End If

                            ' These words give the same result as Case Else, so listing them does
                            ' not change the icon.
                            Case "global", "dim", "local", "for", "new", "first", "last"
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.ObjectLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.ObjectPreDefined
                                End If

                            Case Else
                                If (_ownerType = OwnerTypes.Language) Then
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.ObjectLanguage
                                Else
                                    Return ActiproSoftware.Products.SyntaxEditor.IconResource.ObjectPreDefined
                                End If

                        End Select
                End Select
            End Get
        End Property

        Private _toolTip As String = Nothing
        Public Overridable Property ToolTip() As String
            Get
                Return _toolTip
            End Get
            Set(ByVal Value As String)
                _toolTip = Value
            End Set
        End Property

        Private _objectBrowser As String = Nothing
        Public Overridable Property ObjectBrowser() As String
            Get
                Return _objectBrowser
            End Get
            Set(ByVal Value As String)
                _objectBrowser = Value
            End Set
        End Property

#End Region

#Region " Methods "

        ''' <summary>
        ''' The copy is shallow. It shares the same Parameters collection and Parent token as the
        ''' source, so adding a parameter to one shows in the other.
        ''' </summary>
        Public Overridable Function Clone() As KeywordToken
            ' Strings are immutable and enums and numbers are value types, so reassigning any of
            ' those on the copy leaves the source unchanged.
            Dim node As New KeywordToken
            node._syntax = _syntax
            node._procedure = _procedure
            node._name = _name
            node._returnType = _returnType
            node._parameters = _parameters
            node._contextHelp = _contextHelp
            node._startline = _startline
            node._endLine = _endLine
            node._parent = _parent
            node._tokenType = _tokenType
            node._ownerType = _ownerType
            node._value = _value
            node._isArray = _isArray
            node._image = _image
            node._isOptional = _isOptional
            node._toolTip = _toolTip
            node._objectBrowser = _objectBrowser

            Return node
        End Function

#End Region

    End Class

End Namespace
