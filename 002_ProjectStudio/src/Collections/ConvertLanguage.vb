' Lists the language keys the property grid may offer, drawn from the plug-ins.
Imports ProjectStudio.Framework

Namespace Collections

    Friend Class ConvertLanguage
        Inherits System.ComponentModel.StringConverter

#Region " Methods "

        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Walks plug-ins in collection order and, within each enabled one, its languages in order,
        ''' keeping the Key of each language with ShownLanguage set. Keys are not de-duplicated, so
        ''' a key supplied by two enabled plug-ins appears twice.
        ''' </summary>
        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim value As New ArrayList
            For Each plugInItem As PlugIn In PlugIns.Collection
                If plugInItem.Enabled Then
                    For Each language As Language In plugInItem.Assembly.Languages.Collection
                        If language.ShownLanguage Then
                            value.Add(language.Key)
                        End If
                    Next
                End If
            Next
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(value)
        End Function

#End Region


    End Class

End Namespace
