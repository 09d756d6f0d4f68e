Imports ProjectStudio.Framework

Namespace Collections

    ''' <summary>
    ''' Offers the names of loaded projects only. Unloaded projects cannot be picked as the startup
    ''' project.
    ''' </summary>
    Friend Class ConvertStartupProject
        Inherits System.ComponentModel.StringConverter

#Region " Methods "

        ''' <summary>
        ''' Returning True makes the property grid show a drop-down filled by GetStandardValues;
        ''' GetStandardValuesExclusive is not overridden, so the base converter still accepts names
        ''' typed outside the list.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim value As New ArrayList
            ' The list is rebuilt from Manager.Solution.Projects on every call, so it follows
            ' projects loaded or unloaded since the drop-down last opened; with no loaded projects
            ' it is empty.
            For Each project As Project In Manager.Solution.Projects
                If project.Loaded Then
                    value.Add(project.Properties.Name)
                End If
            Next
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(value)
        End Function

#End Region

    End Class

End Namespace
