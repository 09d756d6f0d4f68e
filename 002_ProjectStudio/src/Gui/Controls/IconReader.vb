Namespace Gui.Controls

  ''' <summary>
  ''' File and folder icons for ImageListManager. A file's icon comes from System.Drawing where the
  ''' platform gives one; otherwise, and for folders, a blank image of the size asked for.
  ''' </summary>
  Public NotInheritable Class IconReader

    Public Enum IconSize
      Large = 0
      Small = 1
    End Enum

    Public Enum FolderType
      Open = 0
      Closed = 1
    End Enum

    Private Sub New()
    End Sub

    Public Shared Function GetFileIcon(ByVal name As String, ByVal size As IconSize, ByVal linkOverlay As Boolean) As Image
      Try
        Using icon As Icon = Icon.ExtractAssociatedIcon(name)
          If icon IsNot Nothing Then Return New Bitmap(icon.ToBitmap(), Dimension(size), Dimension(size))
        End Using
      Catch ex As Exception
        ' No associated icon on this platform: the blank image stands in.
      End Try
      Return New Bitmap(Dimension(size), Dimension(size))
    End Function

    Public Shared Function GetFolderIcon(ByVal size As IconSize, ByVal folderType As FolderType) As Image
      Return New Bitmap(Dimension(size), Dimension(size))
    End Function

    Private Shared Function Dimension(ByVal size As IconSize) As Integer
      Return If(size = IconSize.Small, 16, 32)
    End Function

  End Class

End Namespace
