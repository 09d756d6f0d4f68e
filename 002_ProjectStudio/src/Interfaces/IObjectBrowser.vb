' The only member is a parameterless Refresh call.
Namespace Interfaces
    Public Interface IObjectBrowser

        Sub Refresh()

    End Interface
End Namespace
