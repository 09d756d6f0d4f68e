' Reports the C++ type/member drop-down as hidden. Visible is False and no member of the class
' changes it.
Namespace Languages.Cpp

    Public Class TypeMemberDropDown
        Implements ProjectStudio.Interfaces.ITypeMemberDropDown
        Private _visible As Boolean = False

        Public ReadOnly Property Visible() As Boolean Implements ProjectStudio.Interfaces.ITypeMemberDropDown.Visible
            Get
                Return _visible
            End Get
        End Property

    End Class
End Namespace
