' An implementer supplies a read-only ApplicationTypeCollection through this contract.
Imports ProjectStudio.Collections


Namespace Interfaces
    Public Interface IApplicationType

        ReadOnly Property Collection() As ApplicationTypeCollection

    End Interface
End Namespace
