Imports ProjectStudio.Interfaces

Namespace Languages.BlitzBasic
    ''' <summary>
    ''' The type and member boxes are shown for Blitz3d/Basic. The editor fills them from the
    ''' document's Type and Member tokens, which TokenParser collects.
    ''' </summary>
    Public Class TypeMemberDropDown
        Implements ITypeMemberDropDown

        Public ReadOnly Property Visible() As Boolean Implements ITypeMemberDropDown.Visible
            Get
                Return True
            End Get
        End Property

    End Class
End Namespace
