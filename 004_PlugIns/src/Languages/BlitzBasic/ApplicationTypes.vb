' Supplies the Blitz3D plugin's application types through IApplicationType, as a list holding a
' single "Windows" entry.
Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces

Namespace Languages.BlitzBasic
    Public Class ApplicationTypes
        Implements IApplicationType

        ' The application types
        Private _applicationTypes As New ApplicationTypeCollection()

        ''' <summary>
        ''' Filled once here; Collection returns this same instance, so changes made by callers
        ''' persist.
        ''' </summary>
        Public Sub New()
            _applicationTypes.Add(New ApplicationType("Windows"))
        End Sub

        Public ReadOnly Property Collection() As ApplicationTypeCollection Implements IApplicationType.Collection
            Get
                Return _applicationTypes
            End Get
        End Property

    End Class
End Namespace
