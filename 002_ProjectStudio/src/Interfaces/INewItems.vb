' Supplies new-item data: the items as one string, a template for each name, and large and small
' icons for each type.
Namespace Interfaces
    Public Interface INewItems

        ReadOnly Property Items() As String
        Function Template(ByVal templateName As String) As String
        Function IconLarge(ByVal iconType As String) As System.Drawing.Image
        Function IconSmall(ByVal iconType As String) As System.Drawing.Image

    End Interface
End Namespace
