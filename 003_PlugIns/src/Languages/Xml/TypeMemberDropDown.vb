' Tells the editor that XML has no type/member drop-down: Visible starts False and nothing here
' changes it.
Imports ProjectStudio.Interfaces

Namespace Languages.Xml
Public Class TypeMemberDropDown
    Implements ITypeMemberDropDown

    Private _visible As Boolean = False

    Public ReadOnly Property Visible() As Boolean Implements ITypeMemberDropDown.Visible
        Get
            Return _visible
        End Get
    End Property

End Class
End Namespace
