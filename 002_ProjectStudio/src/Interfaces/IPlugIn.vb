' A plug-in contract. A plug-in is initialised and activated, then describes itself with strings,
' an integer Priority, and Visible and CanDisable flags. It hands out its settings, languages,
' options, templates and licence objects, and is disposed when done.
Namespace Interfaces
    Public Interface IPlugIn

        Sub Initialise()
        Sub Activate()
        ReadOnly Property Name() As String
        ReadOnly Property Summary() As String
        ReadOnly Property Description() As String
        ReadOnly Property Version() As String
        ReadOnly Property Company() As String
        ReadOnly Property Priority() As Integer
        ReadOnly Property Visible() As Boolean
        ReadOnly Property CanDisable() As Boolean
        ReadOnly Property Settings() As ISettings
        ReadOnly Property Languages() As ILanguages
        ReadOnly Property Options() As IOptions
        ReadOnly Property Templates() As ITemplates
        ReadOnly Property Licence() As ILicence
        Sub Dispose()

    End Interface
End Namespace
