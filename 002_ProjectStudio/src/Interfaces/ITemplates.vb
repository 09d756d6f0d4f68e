' Groups the new-item and new-project template sources, with Dispose.
Namespace Interfaces
    Public Interface ITemplates

        ReadOnly Property NewItems() As INewItems
        ReadOnly Property NewProjects() As INewProjects
        Sub Dispose()

    End Interface
End Namespace
