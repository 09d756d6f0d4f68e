' Registers two file filters for BlitzBasic: .bb source files, which compile, and .decls user
' library files, which do not. CanCompile matches an extension against those filters.
Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces

Namespace Languages.BlitzBasic

    Public Class Filters
        Implements IFilters

        Public Sub New()
            _filters.AddRange( _
                                    {New Filter("Blitz3d/Basic Files (*.bb)|*.bb", ".bb", True), _
                                     New Filter("Blitz3d UserLibs (*.decls)|*.decls", ".decls", False)})
        End Sub

        Private _filters As New FilterCollection()

        Public ReadOnly Property Collection() As FilterCollection Implements IFilters.Collection
            Get
                Return _filters
            End Get
        End Property

        ''' <summary>
        ''' Matching is a case-insensitive substring test on the wildcard text, so ".BB" finds a
        ''' filter whose wildcards contain ".bb" and returns True, while an extension matching only
        ''' a filter marked not compilable gives False.
        ''' </summary>
        Public Function CanCompile(ByVal extension As String) As Boolean Implements IFilters.CanCompile
            For Each _filter As Filter In _filters
                If _filter.Wildcards.ToLower.Contains(extension.ToLower) Then
                    If _filter.CanCompile Then
                        Return True
                    End If
                End If
            Next
            Return False
        End Function
    End Class
End Namespace
