' Describes one named font-and-colour setting: the current font name, size and style list, a
' separate set of defaults, and flags for resetting and removal. ResetToDefault copies the
' defaults back over the current values. The collection keeps these settings in order and finds
' them by name without regard to case.
Namespace Collections

    Public Class FontAndColor

#Region " Constructors "

        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, _
                       ByVal removable As Boolean)
            _name = name
            _removable = removable
        End Sub

        Public Sub New(ByVal name As String, _
                       ByVal removable As Boolean, _
                       ByVal fontName As String, _
                       ByVal fontSize As Integer)
            _name = name
            _removable = removable
            _fontName = fontName
            _fontSize = fontSize
        End Sub

#End Region

#Region " Variables "

        Private _name As String
        ''' <summary>
        ''' Field initialisers run before any constructor body, so both the current and the default
        ''' font start as Courier New at size 10. Only the four-argument constructor changes the
        ''' current pair, and nothing shown changes the default font name or size.
        ''' </summary>
        Private _fontName As String = "Courier New"
        Private _fontSize As Integer = 10
        Private _style As New Collections.FontAndColorStyleCollection
        Private _defaultFontName As String = "Courier New"
        Private _defaultFontSize As Integer = 10
        ''' <summary>
        ''' Starts empty. DefaultStyle hands out this live collection, so default styles are set up
        ''' by adding to what that property returns.
        ''' </summary>
        Private _defaultStyle As New Collections.FontAndColorStyleCollection
        Private _resetable As Boolean = True
        ''' <summary>
        ''' Fixed at construction because Removable has no setter. It stays True unless the two- or
        ''' four-argument constructor passes False.
        ''' </summary>
        Private _removable As Boolean = True

#End Region

#Region " Properties "

#Region " Appearance "

        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                _name = value
            End Set
        End Property

        Public Property FontName() As String
            Get
                Return _fontName
            End Get
            Set(ByVal value As String)
                _fontName = value
            End Set
        End Property

        Public Property FontSize() As Integer
            Get
                Return _fontSize
            End Get
            Set(ByVal value As Integer)
                _fontSize = value
            End Set
        End Property

        Public Property Style() As Collections.FontAndColorStyleCollection
            Get
                Return _style
            End Get
            Set(ByVal value As Collections.FontAndColorStyleCollection)
                ' Replaces the whole list. A later ResetToDefault clears and refills this new
                ' list, not the one held before.
                _style = value
            End Set
        End Property

        Public ReadOnly Property DefaultFontName() As String
            Get
                Return _defaultFontName
            End Get
        End Property

        Public ReadOnly Property DefaultFontSize() As Integer
            Get
                Return _defaultFontSize
            End Get
        End Property

        Public ReadOnly Property DefaultStyle() As Collections.FontAndColorStyleCollection
            Get
                Return _defaultStyle
            End Get
        End Property

#End Region

#Region " Behaviour "

        Public Property Resetable() As Boolean
            Get
                Return _resetable
            End Get
            Set(ByVal value As Boolean)
                _resetable = value
            End Set
        End Property

        Public ReadOnly Property Removable() As Boolean
            Get
                Return _removable
            End Get
        End Property

#End Region

#End Region

#Region " Methods "

        ''' <summary>
        ''' Runs whether or not Resetable is set. Style is cleared and refilled in place, so code
        ''' already holding the collection sees the reset. Each default contributes its Clone
        ''' result, not the default object itself. For example, an entry built as ("Text", True,
        ''' "Arial", 12) returns to Courier New at 10.
        ''' </summary>
        Public Sub ResetToDefault()
            _fontName = _defaultFontName
            _fontSize = _defaultFontSize
            _style.Clear()
            For Each style As Collections.FontAndColorStyle In _defaultStyle
                _style.Add(style.Clone)
            Next
        End Sub

#End Region

    End Class

    Public Class FontAndColorCollection
        Inherits List(Of FontAndColor)

#Region " Methods "

        ''' <summary>
        ''' Uses the base reference-equality Contains, not the name overload below. Two different
        ''' FontAndColor objects with the same Name can therefore both be stored, and Item returns
        ''' the earlier one.
        ''' </summary>
        Public Sub Add(ByVal item As FontAndColor)
            If Not MyBase.Contains(item) Then
                MyBase.Add(item)
            End If
        End Sub

        Public Overloads Function Contains(ByVal name As String) As Boolean
            For x As Integer = 0 To Count - 1
                Dim item As FontAndColor = MyBase.Item(x)
                If item.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing when no name matches. An entry whose Name is Nothing, as after the empty
        ''' constructor, makes this and Contains(name) throw when the loop reaches it.
        ''' </summary>
        Public Overloads ReadOnly Property Item(ByVal name As String) As FontAndColor
            Get
                For x As Integer = 0 To Count - 1
                    Dim entry As FontAndColor = MyBase.Item(x)
                    If entry.Name.Equals(name, StringComparison.CurrentCultureIgnoreCase) Then
                        Return entry
                    End If
                Next
                Return Nothing
            End Get
        End Property

#End Region

    End Class

End Namespace
