' The contract holds one read-write selected FontAndColor item.
Imports ProjectStudio.Collections


Namespace Interfaces
    Public Interface IFontAndColors

        Property SelectedItem() As FontAndColor

    End Interface
End Namespace
