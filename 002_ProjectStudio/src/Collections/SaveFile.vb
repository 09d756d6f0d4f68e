Namespace Collections
''' <summary>
''' An entry awaiting save. Nothing here enforces whether Editor or Project is set for a given
''' FileType.
''' </summary>
Public Class SaveFile

#Region " Fields "

  Private _title As String
  Private _fileType As SaveFileType
  Private _editor As Gui.TabbedDocument.Editor
  Private _project As Project

#End Region

#Region " Public Types "

  ''' <summary>
  ''' None is the default value of a new entry's FileType.
  ''' </summary>
  Public Enum SaveFileType
    None
    Solution
    Project
    File
  End Enum

#End Region

#Region " Properties "

  ''' <summary>
  ''' Title of the donument
  ''' </summary>
  ''' <value></value>
  Public Property Title() As String
    Get
      Return _title
    End Get
    Set(ByVal value As String)
      If value Is Nothing Then
        Throw New ArgumentNullException("Value")
      Else
        ' TrimEnd removes every trailing asterisk, so "Main.bb**" is stored as "Main.bb". A
        ' Nothing title throws.
        If value.EndsWith("*") Then
          value = value.TrimEnd("*"c)
        End If
        _title = value
      End If
    End Set
  End Property

  ''' <summary>
  ''' Type of file that needs saving
  ''' </summary>
  ''' <value></value>
  Public Property FileType() As SaveFileType
    Get
      Return _fileType
    End Get
    Set(ByVal value As SaveFileType)
      _fileType = value
    End Set
  End Property

  ''' <summary>
  ''' when not saving a project this editor object points to 
  ''' the editor containing the file to be saved 
  ''' </summary>
  ''' <value></value>
  Public Property Editor() As Gui.TabbedDocument.Editor
    Get
      Return _editor
    End Get
    Set(ByVal value As Gui.TabbedDocument.Editor)
      _editor = value
    End Set
  End Property

  ''' <summary>
  ''' When saving a project this objects contains the project
  ''' </summary>
  ''' <value></value>
  Public Property Project() As Project
    Get
      Return _project
    End Get
    Set(ByVal value As Project)
      _project = value
    End Set
  End Property

#End Region

End Class
End Namespace
