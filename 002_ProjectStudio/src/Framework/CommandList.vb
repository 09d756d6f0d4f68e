' Holds two untyped ArrayList fields, one for captions and one for commands.
Namespace Framework

    Friend Structure CommandList
        Dim Captions As ArrayList
        Dim Commands As ArrayList
    End Structure

End Namespace
