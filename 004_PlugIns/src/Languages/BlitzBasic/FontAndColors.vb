' Exposes the shared Internal.SelectedFontAndColor as this language's selected item, so reading or
' setting SelectedItem goes straight to the value that SyntaxLanguage passes to InjectColors.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework

Namespace Languages.BlitzBasic

    Public Class FontAndColors
        Implements IFontAndColors

        Public Property SelectedItem() As ProjectStudio.Collections.FontAndColor Implements IFontAndColors.SelectedItem
            Get
                Return Internal.SelectedFontAndColor
            End Get
            Set(ByVal value As ProjectStudio.Collections.FontAndColor)
                Internal.SelectedFontAndColor = value
            End Set
        End Property

    End Class
End Namespace
