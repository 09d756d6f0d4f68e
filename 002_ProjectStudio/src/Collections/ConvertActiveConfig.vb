' Supplies the property grid with a drop-down of solution configuration names, read afresh from
' Manager.Solution.Configurations each time the list is requested.
Imports ProjectStudio.Framework

Namespace Collections

    Friend Class ConvertActiveConfig
        Inherits System.ComponentModel.StringConverter

#Region " Methods "

        ''' <summary>
        ''' Returning True is what makes the grid show a list. GetStandardValuesExclusive keeps its
        ''' default of False, so a typed name outside the list is still accepted.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim value As New ArrayList
            For Each configuration As SolutionConfiguration In Manager.Solution.Configurations
                value.Add(configuration.Name)
            Next
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(value)
        End Function

#End Region

    End Class

End Namespace
