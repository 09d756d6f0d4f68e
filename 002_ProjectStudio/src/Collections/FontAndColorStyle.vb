' Describes one display style, either a highlighting style or a renderer style, as colors, enable
' flags, visibility and an editor border style. The field defaults give black text on white, both
' colors enabled, visible and no border. That makes a style from either constructor usable before
' any property is set. Clone produces an independent copy that can be edited without touching the
' source.
Imports ProjectStudio.Collections

Namespace Collections

    Public Class FontAndColorStyle

#Region " Properties "

        Private _key As String
        Public Property Key() As String
            Get
                Return _key
            End Get
            Set(ByVal Value As String)
                _key = Value
            End Set
        End Property

        Private _name As String
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal Value As String)
                _name = Value
            End Set
        End Property

        ''' <summary>
        ''' The role of the style; it is Highlighting unless the second constructor passes another
        ''' value.
        ''' </summary>
        Enum StyleTypes
            Highlighting
            Renderer
        End Enum

        Private _styleType As StyleTypes = FontAndColorStyle.StyleTypes.Highlighting
        Public Property StyleType() As StyleTypes
            Get
                Return _styleType
            End Get
            Set(ByVal Value As StyleTypes)
                _styleType = Value
            End Set
        End Property

        Private _backColor As Color = Color.White
        Public Property BackColor() As Color
            Get
                Return _backColor
            End Get
            Set(ByVal Value As Color)
                _backColor = Value
            End Set
        End Property

        ''' <summary>
        ''' The two Ref strings are stored and copied alongside the colors but are not interpreted
        ''' by this class.
        ''' </summary>
        Private _backColorRef As String
        Public Property BackColorRef() As String
            Get
                Return _backColorRef
            End Get
            Set(ByVal Value As String)
                _backColorRef = Value
            End Set
        End Property

        ''' <summary>
        ''' Each enable flag is separate from its color, so turning a flag off leaves the stored
        ''' Color in place for when it is turned back on.
        ''' </summary>
        Private _backColorEnabled As Boolean = True
        Public Property BackColorEnabled() As Boolean
            Get
                Return _backColorEnabled
            End Get
            Set(ByVal Value As Boolean)
                _backColorEnabled = Value
            End Set
        End Property

        Private _foreColor As Color = Color.Black
        Public Property ForeColor() As Color
            Get
                Return _foreColor
            End Get
            Set(ByVal Value As Color)
                _foreColor = Value
            End Set
        End Property

        Private _foreColorRef As String
        Public Property ForeColorRef() As String
            Get
                Return _foreColorRef
            End Get
            Set(ByVal Value As String)
                _foreColorRef = Value
            End Set
        End Property

        Private _foreColorEnabled As Boolean = True
        Public Property ForeColorEnabled() As Boolean
            Get
                Return _foreColorEnabled
            End Get
            Set(ByVal Value As Boolean)
                _foreColorEnabled = Value
            End Set
        End Property

        Private _visible As Boolean = True
        Public Property Visible() As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal Value As Boolean)
                _visible = Value
            End Set
        End Property

        ''' <summary>
        ''' Defaults to the SyntaxEditor line style None.
        ''' </summary>
        Private _borderStyle As ActiproSoftware.SyntaxEditor.HighlightingStyleLineStyle = ActiproSoftware.SyntaxEditor.HighlightingStyleLineStyle.None
        Public Property BorderStyle() As ActiproSoftware.SyntaxEditor.HighlightingStyleLineStyle
            Get
                Return _borderStyle
            End Get
            Set(ByVal Value As ActiproSoftware.SyntaxEditor.HighlightingStyleLineStyle)
                _borderStyle = Value
            End Set
        End Property

#End Region

#Region " Methods "

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Sets only the style type; every other field keeps its declared default.
        ''' </summary>
        Public Sub New(ByVal styleType As StyleTypes)
            MyBase.New()
            _styleType = styleType
        End Sub

        ''' <summary>
        ''' Copies every field one by one. Colors and enums are value types and strings are
        ''' immutable, so changing the copy never affects the source.
        ''' </summary>
        Public Overridable Function Clone() As FontAndColorStyle
            Dim style As New FontAndColorStyle()
            style._key = _key
            style._name = _name
            style._styleType = _styleType
            style._backColor = _backColor
            style._backColorRef = _backColorRef
            style._backColorEnabled = _backColorEnabled
            style._foreColor = _foreColor
            style._foreColorRef = _foreColorRef
            style._foreColorEnabled = _foreColorEnabled
            style._visible = _visible
            style._borderStyle = _borderStyle

            Return style
        End Function

#End Region

    End Class

End Namespace
