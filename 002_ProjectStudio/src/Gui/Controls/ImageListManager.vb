#Region "Imports"

Imports System.IO
Imports System.Drawing
Imports System.Resources
Imports System.Windows.Forms

Imports ProjectStudio.DomainModel.Logging

#End Region

Namespace Gui.Controls

  ''' <summary>
  ''' Manages images in one or more image lists as well as icons for files by extension.
  ''' </summary>
  Public Class ImageListManager

#Region "Attributes"

    ''' <summary>
    ''' Keys are extensions upper-cased with the current culture, plus "CLOSED" and "OPEN" for
    ''' folders. The values are indices shared by every managed list.
    ''' </summary>
    Private _extensionList As New Hashtable()
    Private _imageLists As New ArrayList()
    ''' <summary>
    ''' Used only with a single list. When both sizes are managed, each list gets its own fixed
    ''' size.
    ''' </summary>
    Private _iconSize As IconReader.IconSize
    Private _manageBothSizes As Boolean

#End Region

#Region "Constructors"

    Public Sub New(ByVal imageList As ImageList, ByVal iconSize As IconReader.IconSize)
      Me.New(imageList, iconSize, False)
    End Sub
    Public Sub New(ByVal imageList As ImageList, ByVal iconSize As IconReader.IconSize, ByVal includeFolderIcons As Boolean)

      If imageList Is Nothing Then
        Throw New ArgumentNullException("imageList")
      End If

      imageList.ColorDepth = ColorDepth.Depth32Bit
      _imageLists.Add(imageList)
      _iconSize = iconSize

      If includeFolderIcons Then
        AddFolderIcons(IconReader.FolderType.Closed)
        AddFolderIcons(IconReader.FolderType.Open)
      End If

    End Sub

    Public Sub New(ByVal smallImageList As ImageList, ByVal largeImageList As ImageList)

      Me.New(smallImageList, largeImageList, False)

    End Sub
    Public Sub New(ByVal smallImageList As ImageList, ByVal largeImageList As ImageList, ByVal includeFolderIcons As Boolean)

      ' List 0 is the small list and list 1 the large one. Every returned index is a position in
      ' list 0.
      _imageLists.Add(smallImageList)
      _imageLists.Add(largeImageList)
      _manageBothSizes = True

      If includeFolderIcons Then
        AddFolderIcons(IconReader.FolderType.Closed)
        AddFolderIcons(IconReader.FolderType.Open)
      End If

    End Sub
#End Region

#Region "Methods"

    Public Function Add(ByVal extension As String, ByVal image As Image) As Object
      Return Add(extension, image, Nothing)
    End Function

    Public Function Add(ByVal extension As String, ByVal image As Image, ByVal imageSecondary As Image) As Integer
      If extension Is Nothing Then
        Throw New ArgumentNullException("extension")
      End If

      ' Upper-casing makes lookups case-insensitive, so ".txt" and ".TXT" share one entry.
      extension = extension.ToUpper(Global.System.Globalization.CultureInfo.CurrentCulture)

      ' Return the index of the extions icon if it has already been added
      If _extensionList.ContainsKey(extension) Then Return CInt(_extensionList(extension))

      ' The count is read before adding, so it becomes the new image's position.
      Dim index As Integer = _imageLists(0).Images.Count

      If _manageBothSizes Then
        ' Assume that the images are properly sized
        _imageLists(0).Images.Add(image)
        ' Without a secondary image the primary one is added to the large list, so the index matches both lists.
        If (imageSecondary IsNot Nothing) Then
          _imageLists(1).Images.Add(imageSecondary)
        Else
          _imageLists(1).Images.Add(image)
        End If
      Else
        Select Case _iconSize
          Case IconReader.IconSize.Small
            _imageLists(0).Images.Add(image)

          Case IconReader.IconSize.Large
            ' A single managed list is always at position 0
            _imageLists(0).Images.Add(image)
        End Select
      End If

      AddExtension(extension, index)

      Return index
    End Function

    ''' <summary>
    ''' Adds the icon of a file based on its file extension and returns the corresponding index of the image list.  If an 
    ''' icon already exists for the file type, its corresponding index is returned.
    ''' </summary>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1807:AvoidUnnecessaryStringCreation", MessageId:="stack0")> _
    Public Function Add(ByVal filePath As String) As Integer
      ' Files without an extension all share the key for an empty extension.
      Dim extension As String = Path.GetExtension(filePath).ToUpper(Global.System.Globalization.CultureInfo.CurrentCulture)

      ' Return the index of the extensions icon if it has already been added
      If _extensionList.ContainsKey(extension) Then Return CInt(_extensionList(extension))

      ' Create a file of the specified type if it does not exist so that the icon can be retrieved
      Dim fileCreated As Boolean = False
      If Not File.Exists(filePath) Then
        ' Icon lookup is given a real path: an empty file with the same name is written to the
        ' temp folder unless one is already there, and only a file written here is deleted afterwards.
        filePath = Path.Combine(Path.GetTempPath(), Path.GetFileName(filePath))
        If Not File.Exists(filePath) Then
          Dim writer As New StreamWriter(filePath)
          writer.Flush()
          writer.Close()
          fileCreated = True
        End If
      End If

      ' Add the icon to the image list(s)
      Dim index As Integer = _imageLists(0).Images.Count
      If _manageBothSizes Then
        'assume that the images are properly sized
        _imageLists(0).Images.Add(IconReader.GetFileIcon(filePath, IconReader.IconSize.Small, False))
        _imageLists(1).Images.Add(IconReader.GetFileIcon(filePath, IconReader.IconSize.Large, False))
      Else
        _imageLists(0).Images.Add(IconReader.GetFileIcon(filePath, _iconSize, False))
      End If

      AddExtension(extension, index)

      ' If the temporary file was created, then remove it
      If fileCreated Then
        ' A failed delete is ignored because the icon is already stored.
        Try
          File.Delete(filePath)
        Catch ex As Exception
          ' don't care
        End Try
      End If

      Return index

    End Function

    ''' <summary>
    ''' Returns the index of the icon based on file extension; if the icon has not already been added, -1 is returned.
    ''' </summary>
    <Global.System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Performance", "CA1807:AvoidUnnecessaryStringCreation", MessageId:="extension")> _
    Public Function Icon(ByVal extension As String) As Integer

      If extension Is Nothing Then
        Throw New ArgumentNullException("extension")
      End If

      extension = extension.ToUpper(Global.System.Globalization.CultureInfo.CurrentCulture)

      ' Return the index of the extension icon if it has already been added
      If _extensionList.ContainsKey(extension) Then Return CInt((_extensionList(extension)))

      Return -1

    End Function

    ''' <summary>
    ''' Returns the index of the icon based on folder type; -1 is returned if the icon has not already been added.
    ''' </summary>
    Public Function Icon(ByVal folderType As IconReader.FolderType) As Integer

      ' The enum names Closed and Open upper-case to the same keys AddFolderIcons stores.
      Dim extension As String = folderType.ToString().ToUpper(Global.System.Globalization.CultureInfo.CurrentCulture)

      Return Icon(extension)

    End Function

    ''' <summary>
    ''' Clears the manager, removing items from lists and the extension list.
    ''' </summary>
    Public Sub Clear()

      Dim list As ImageList
      For Each list In _imageLists
        ' Indices restart at 0 after this, and folder icons are not added again.
        list.Images.Clear()
      Next

      _extensionList.Clear()

    End Sub

    ''' <summary>
    ''' Adds the specified folder type icon and returns its index.
    ''' </summary>
    Private Function AddFolderIcons(ByVal folderType As IconReader.FolderType) As Integer

      Dim extension As String = Nothing

      Select Case folderType

        Case IconReader.FolderType.Closed
          extension = "CLOSED"
        Case IconReader.FolderType.Open
          extension = "OPEN"
      End Select

      ' return the index of the extensions icon if it has already been added
      If _extensionList.ContainsKey(extension) Then Return CInt(_extensionList(extension))

      Dim index As Integer = _imageLists(0).Images.Count
      If _manageBothSizes Then
        _imageLists(0).Images.Add(IconReader.GetFolderIcon(IconReader.IconSize.Small, folderType))
        _imageLists(1).Images.Add(IconReader.GetFolderIcon(IconReader.IconSize.Large, folderType))
      Else
        _imageLists(0).Images.Add(IconReader.GetFolderIcon(_iconSize, folderType))
      End If

      AddExtension(extension.ToUpper(Global.System.Globalization.CultureInfo.CurrentCulture), index)

      Return index
    End Function

    ''' <summary>
    ''' Adds a file extension and the corresponding image list index.
    ''' </summary>
    Private Sub AddExtension(ByVal extension As String, ByVal imageListIndex As Integer)
      ' Hashtable.Add throws on a duplicate key, so callers check ContainsKey first. A key passed
      ' to Add(extension, image) is stored without a dot, so "open" would match the folder entry.
      _extensionList.Add(extension, imageListIndex)
    End Sub

#End Region

  End Class

End Namespace
