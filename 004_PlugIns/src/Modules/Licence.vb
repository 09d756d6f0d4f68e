Imports ProjectStudio.Interfaces

Namespace Modules
''' <summary>
''' The BlitzBasic plug-in's licence. Only a Professional environment asks whether it holds; the
''' answer comes from the framework's check of the key.
''' </summary>
Public Class Licence
    Implements ILicence

    Private _licenceKey As String = "XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"

    Public Sub Initialise() Implements ILicence.Initialise
    End Sub

    Public Sub Dispose() Implements ILicence.Dispose
    End Sub

    Public Function IsLicenced() As Boolean Implements ILicence.IsLicenced
        Return ProjectStudio.Framework.Licence.IsKeyValid(_licenceKey)
    End Function

    Public Function LicenceKey() As String Implements ILicence.LicenceKey
        Return _licenceKey
    End Function

End Class
End Namespace
