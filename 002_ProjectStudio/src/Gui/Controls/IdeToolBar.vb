' Defines a base toolbar whose overridable hooks do nothing here, so derived toolbars supply the
' behaviour. Its Display and ToolBarName properties only store and return their backing fields,
' with no validation or side effects.
Namespace Gui.Controls

  Public Class IdeToolBar

#Region "Attributes"

    Private _display As Boolean
    Private _toolBarName As String

#End Region

#Region "Constructors"

    Public Sub New()

    End Sub

#End Region

#Region "Event Overrides"

    Public Overrides Sub Refresh()

    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Empty body, so calling it on a plain IdeToolBar has no effect.
    ''' </summary>
    Public Overridable Sub RefreshEditing()

    End Sub

    Public Overridable Sub Locked()

    End Sub

    Public Overridable Sub SetLicenceItems()

    End Sub

    ''' <summary>
    ''' No change notification is raised, so the new value is only seen when it is next read.
    ''' </summary>
    Public Overridable Property Display() As Boolean
      Get
        Return _display
      End Get
      Set(ByVal Value As Boolean)
        _display = Value
      End Set
    End Property

    Public Overridable Property ToolBarName() As String
      Get
        Return _toolBarName
      End Get
      Set(ByVal Value As String)
        _toolBarName = Value
      End Set
    End Property

#End Region

  End Class

End Namespace
