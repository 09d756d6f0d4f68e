' After Initialise, reports whether a licence is held and returns the licence key string.
Namespace Interfaces
    Public Interface ILicence

        Sub Initialise()
        Sub Dispose()
        Function IsLicenced() As Boolean
        Function LicenceKey() As String

    End Interface
End Namespace
