' Base options page whose overridable members subclasses replace to load, save, warn about and
' apply settings; here they do nothing.
Namespace Gui.Controls
<System.CLSCompliant(True)> Partial Public Class UserOptions

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Overridable ReadOnly Property Changed() As Boolean
        Get

        End Get
    End Property

    Public Overridable Sub LoadSettings()
    End Sub

    Public Overridable Sub SaveSettings()
    End Sub

    Public Overridable Sub WarningMessage()
    End Sub

    Public Overridable Sub UpdateSettingsChanges()
    End Sub

    Public Overridable ReadOnly Property Id() As String
        Get
            Return "UserOptions"
        End Get
    End Property

End Class
End Namespace
