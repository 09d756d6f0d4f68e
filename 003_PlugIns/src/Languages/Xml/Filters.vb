' Describes which files the XML language handles: one open-dialog filter for .xml, and no
' extension counts as compilable.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections
Imports ProjectStudio.Utils

Namespace Languages.Xml
Public Class Filters
    Implements IFilters

    Private _filters As New FilterCollection

    Public Sub New()
        ' The pattern uses the pipe-separated "description|wildcard" form that file dialogs read,
        ' and .xml is the extension matched against files.
        _filters.AddRange(New Filter() {New Filter("XML Files (*.xml)|*.xml", ".xml", False)})
    End Sub

    Public ReadOnly Property Collection() As FilterCollection Implements IFilters.Collection
        Get
            Return _filters
        End Get
    End Property

    Public Function CanCompile(ByVal extension As String) As Boolean Implements IFilters.CanCompile
        ' Answers False for every extension, including .xml.
        Return False
    End Function
End Class

End Namespace
