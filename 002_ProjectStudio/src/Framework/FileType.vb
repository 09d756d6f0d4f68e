' Groups the data kept for one file type: a CommandList, an extension, naming and content-type
' strings, and an icon path with a Short icon index.
Imports ProjectStudio.Framework

Namespace Framework

    Friend Structure FileType
        Dim Commands As CommandList
        Dim Extension As String
        Dim ProperName As String
        Dim FullName As String
        Dim ContentType As String
        Dim IconPath As String
        Dim IconIndex As Short
    End Structure

End Namespace
