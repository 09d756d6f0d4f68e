' Declares two status values, Standard and Available, numbered zero and one by default.
Namespace Collections
    Public Enum SolutionExplorerStatusTypes

        Standard
        Available

    End Enum
End Namespace
