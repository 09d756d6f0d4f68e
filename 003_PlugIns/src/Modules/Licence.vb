' Answers licence queries for the plug-in from a key held in a field and hands the validity check
' to ProjectStudio.Framework.Licence.IsKeyValid; Initialise and Dispose do nothing.
Imports ProjectStudio.Interfaces

Namespace Modules
Public Class Licence
    Implements ILicence

    Private _licenceKey As String = "XXXXX-XXXXX-XXXXX-XXXXX-XXXXX"
    Private Const _pid As String = "PID001"
    Private _productKey As Integer = 11

    Public Sub New()
    End Sub

    Public Sub Initialise() Implements ILicence.Initialise
    End Sub

    Public Sub Dispose() Implements ILicence.Dispose
    End Sub

    Public Function IsLicenced() As Boolean Implements ILicence.IsLicenced
        ' No member here changes the stored key, so every call passes the same key to the
        ' framework check.
        Return ProjectStudio.Framework.Licence.IsKeyValid(_licenceKey)
    End Function

    Public Function LicenceKey() As String Implements ILicence.LicenceKey
        Return _licenceKey
    End Function

End Class
End Namespace
