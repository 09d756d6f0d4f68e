Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections

Namespace Languages.Cpp
Public Class Filters
    Implements ProjectStudio.Interfaces.IFilters
    Private _filters As FilterCollection

#Region "Constructor(s) / Destructor(s) Function(s)"
    Public Sub New()
        _filters = New FilterCollection
        Dim newFilter As Filter

        newFilter = New Filter("C++ Files (*.cpp;*.h)|*.cpp;*.h", ".cpp|.h", False)
        _filters.AddRange(New Filter() {newFilter})
    End Sub
#End Region
    
#Region "Property Function(s)"
    ReadOnly Property Collection() As FilterCollection Implements ProjectStudio.Interfaces.IFilters.Collection
        Get
            Return _filters
        End Get
    End Property


    ''' <summary>
    ''' Always False for every extension, including Nothing.
    ''' </summary>
    Public Function CanCompile(ByVal [extension] As String) As Boolean Implements ProjectStudio.Interfaces.IFilters.CanCompile
        Return False
    End Function
#End Region

End Class
End Namespace
