' Holds the data for one ImageComboBox row: its text, an index into the combo box's ImageList, a
' bold flag, an indentation in pixels, a colour and a free tag. Each overloaded constructor sets
' some of these and leaves the rest at their defaults. ToString returns the text, which
' ImageComboBox measures when sizing its drop-down.
#Region "Imports"

Imports System.Drawing

#End Region

Namespace Gui.Controls

  ''' <summary>
  ''' Represents an item to be used in the natively draw combobox.
  ''' </summary>
  <CLSCompliant(True)> _
  Public Class ImageComboBoxItem

    ' Attributes
    Private _foreColor As Color = Color.FromKnownColor(KnownColor.Transparent)
    Private _bold As Boolean = False
    ''' <summary>
    ''' -1 means no image, and ImageComboBox skips drawing for this value. Any other value is passed
    ''' to ImageList.Draw as an index.
    ''' </summary>
    Private _imageIndex As Integer = -1
    Private _tag As Object = Nothing
    ''' <summary>
    ''' Stays Nothing until set, and ToString then returns Nothing.
    ''' </summary>
    Private _text As String = Nothing
    ''' <summary>
    ''' A pixel offset added to both the image position and the text position when the row is drawn.
    ''' </summary>
    Private _indentation As Integer = 0

    ' Constructors
    Public Sub New()
      ' do nothing
    End Sub
#Region "Overloaded Constructors"
    Public Sub New(ByVal text As String)
      _text = text
    End Sub
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer)
      _text = text
      _imageIndex = imageIndex
    End Sub
    
    Public Sub New(ByVal text As String, ByVal bold As Boolean)
      _text = text
      _bold = bold
    End Sub
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal bold As Boolean)
      _text = text
      _imageIndex = imageIndex
      _bold = bold
    End Sub

    ''' <summary>
    ''' Compared with the (String, Integer, Boolean) overload, passing an Integer as the third
    ''' argument picks indentation, while passing a Boolean picks bold.
    ''' </summary>
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal indentation As Integer)
      _text = text
      _imageIndex = imageIndex
      _indentation = indentation
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal bold As Boolean, ByVal foreColor As Color)
      _text = text
      _imageIndex = imageIndex
      _bold = bold
      _foreColor = foreColor
    End Sub
    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal bold As Boolean, ByVal foreColor As Color, ByVal tag As Object)
      _text = text
      _imageIndex = imageIndex
      _bold = bold
      _foreColor = foreColor
      _tag = tag
    End Sub

    Public Sub New(ByVal text As String, ByVal imageIndex As Integer, ByVal bold As Boolean, ByVal foreColor As Color, ByVal tag As Object, ByVal indentation As Integer)
      _text = text
      _imageIndex = imageIndex
      _bold = bold
      _foreColor = foreColor
      _tag = tag
      _indentation = indentation
    End Sub
#End Region

    ' Properties
    Public Property ForeColor() As Color
      Get
        Return _foreColor
      End Get
      Set(ByVal Value As Color)
        _foreColor = Value
      End Set
    End Property
    ''' <summary>
    ''' ImageComboBox.OnDrawItem reads this value; an index outside the ImageList's range is not
    ''' checked here.
    ''' </summary>
    Public Property ImageIndex() As Integer
      Get
        Return _imageIndex
      End Get
      Set(ByVal Value As Integer)
        _imageIndex = Value
      End Set
    End Property
    Public Property Bold() As Boolean
      Get
        Return _bold
      End Get
      Set(ByVal Value As Boolean)
        _bold = Value
      End Set
    End Property
    Public Property Tag() As Object
      Get
        Return _tag
      End Get
      Set(ByVal Value As Object)
        _tag = Value
      End Set
    End Property
    Public Property Text() As String
      Get
        Return _text
      End Get
      Set(ByVal Value As String)
        _text = Value
      End Set
    End Property
    Public Property Indentation() As Integer
      Get
        Return _indentation
      End Get
      Set(ByVal Value As Integer)
        _indentation = Value
      End Set
    End Property

    ''' <summary>
    ''' Returns Text, so the drop-down width follows this string.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return _text
    End Function
  End Class
End Namespace
