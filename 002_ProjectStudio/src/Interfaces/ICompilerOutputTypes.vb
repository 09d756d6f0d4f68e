' An implementer exposes a read-only collection of compiler output types through this contract.
Namespace Interfaces
    Public Interface ICompilerOutputTypes

        ReadOnly Property Collection() As Collections.CompilerOutputTypeCollection

    End Interface
End Namespace
