' Exposes a single read-only Visible flag.
Namespace Interfaces
    Public Interface ITypeMemberDropDown

        ReadOnly Property Visible() As Boolean

    End Interface
End Namespace
