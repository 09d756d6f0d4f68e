' Gives the property grid a fixed drop-down of three build actions, with the text taken from the
' resource strings for none, compile and content.
Namespace Collections


    Friend Class ConvertBuildAction
        Inherits System.ComponentModel.StringConverter

#Region " Variables "

        ''' <summary>
        ''' Created once when the class is first used, then shared. Each GetStandardValues call
        ''' wraps this same array. It is Friend, so code elsewhere in the assembly can read the same
        ''' three strings.
        ''' </summary>
        Friend Shared BuildActionCollection As ICollection = New String() {My.Resources.Resources.BuildActionNone, _
                                                                           My.Resources.Resources.BuildActionCompile, _
                                                                           My.Resources.Resources.BuildActionContent}

#End Region

#Region " Methods "

        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(BuildActionCollection)
        End Function

#End Region

    End Class

End Namespace
