Option Explicit On

Imports System
Imports System.Globalization
Imports System.ComponentModel

Namespace Collections

#Region " VersionControl Class "

    ''' <summary>
    ''' ConvertVersion handles converting this type for the property grid.
    ''' </summary>
    <TypeConverter(GetType(ConvertVersion))> _
    Public Class VersionControl

        ''' <summary>
        ''' The four parts are the only state; the Version getter and ToString read them directly,
        ''' and the Version setter writes them, so the separate properties and the combined string
        ''' always agree.
        ''' </summary>
        Private _major As Integer
        Private _minor As Integer
        Private _build As Integer
        Private _revision As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal baseVersion As String)
            Me.Version = baseVersion
        End Sub

        ''' <summary>
        ''' RefreshProperties.All makes the grid re-read every property after a change, so the
        ''' combined value it shows stays current.
        ''' </summary>
        <RefreshProperties(RefreshProperties.All)> _
        Public Property Major() As Integer
            Get
                Return _major
            End Get
            Set(ByVal Value As Integer)
                ' No range check is made, so negative values are kept and shown as they are.
                _major = Value
            End Set
        End Property

        <RefreshProperties(RefreshProperties.All)> _
        Public Property Minor() As Integer
            Get
                Return _minor
            End Get
            Set(ByVal Value As Integer)
                _minor = Value
            End Set
        End Property

        <RefreshProperties(RefreshProperties.All)> _
        Public Property Build() As Integer
            Get
                Return _build
            End Get
            Set(ByVal Value As Integer)
                _build = Value
            End Set
        End Property

        <RefreshProperties(RefreshProperties.All)> _
        Public Property Revision() As Integer
            Get
                Return _revision
            End Get
            Set(ByVal Value As Integer)
                _revision = Value
            End Set
        End Property

        ''' <summary>
        ''' Hidden from the grid because it repeats Major to Revision as one string.
        ''' </summary>
        <Browsable(False)> _
        Public Property Version() As String
            Get
                ' Each part is formatted with the current culture, so a negative part uses that
                ' culture's negative sign.
                Return String.Format(CultureInfo.CurrentCulture, "{0}.{1}.{2}.{3}", _major, _minor, _build, _revision)
            End Get
            Set(ByVal Value As String)
                ' Parts are matched by position only: a fifth part and any after it are ignored,
                ' and with fewer than four parts the later fields keep their old values.
                Dim items() As String = Split(Value, ".")
                Dim index As Integer
                For index = 0 To items.Length - 1
                    Select Case index
                        Case 0
                            ' CInt throws on a part that is empty or not a number, as in "1..2";
                            ' any part assigned before that one has already been changed.
                            _major = CInt(items(index))
                        Case 1
                            _minor = CInt(items(index))
                        Case 2
                            _build = CInt(items(index))
                        Case 3
                            _revision = CInt(items(index))
                    End Select
                Next index
            End Set
        End Property


        ''' <summary>
        ''' Uses the same format as the Version getter.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Gives the same text as the Version getter for the same values.
            Return String.Format(CultureInfo.CurrentCulture, "{0}.{1}.{2}.{3}", _major, _minor, _build, _revision)
        End Function

    End Class

#End Region

End Namespace
