' Covers an options component from Initialise to Dispose: loading and saving settings, finding a
' UserOptions by id, reporting whether anything Changed, warning, and applying changes.
Imports ProjectStudio.Gui.Controls


Namespace Interfaces
    Public Interface IOptions

        Sub Initialise()
        Sub LoadSettings()
        Sub SaveSettings()
        Function Component(ByVal id As String) As UserOptions
        Function Changed() As Boolean
        Sub WarningMessage()
        Sub UpdateSettingsChanges()
        ReadOnly Property Items() As String
        Sub Dispose()

    End Interface
End Namespace
