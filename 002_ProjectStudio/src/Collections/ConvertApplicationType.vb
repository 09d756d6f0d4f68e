' Offers the application types of a project's language to the property grid as a drop-down of
' names. The language is found from the key stored in the project's properties, and only a
' language reporting HasApplicationTypes contributes entries.
Imports System.Drawing.Design
Imports ProjectStudio.Collections
Imports ProjectStudio.Framework
Imports System.ComponentModel

Namespace Collections

    Friend Class ConvertApplicationType
        Inherits System.ComponentModel.StringConverter

#Region " Methods "

        Public Overloads Overrides Function GetStandardValuesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
            Return True
        End Function

        Public Overloads Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim value As New ArrayList
            ' The project comes from DockableWindows.SolutionExplorer.GetProjectFromNode. When
            ' that yields Nothing, nothing is collected and the placeholder below is used.
            Dim p As Project = DockableWindows.SolutionExplorer.GetProjectFromNode
            If p IsNot Nothing Then
                Dim l As Language = Languages.GetLanguageFromKey(p.Properties.Language)
                If l IsNot Nothing AndAlso l.HasApplicationTypes Then
                    For Each t As ApplicationType In l.ApplicationTypes.Collection
                        value.Add(t.Name)
                    Next
                End If
            End If

            ' A missing project, an unknown key or a language without types all end here. The grid
            ' then gets the single "(None)" entry instead of an empty list.
            If value.Count = 0 Then
                value.Add("(None)")
            End If
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(value)
        End Function

        ''' <summary>
        ''' Builds the same list for a project passed in, independent of the explorer. The project
        ''' must not be Nothing, because its Properties are read at once.
        ''' </summary>
        Overloads Function GetStandardValues(ByVal project As Project) As System.ComponentModel.TypeConverter.StandardValuesCollection
            Dim value As New ArrayList
            Dim l As Language = Languages.GetLanguageFromKey(project.Properties.Language)
            If l IsNot Nothing AndAlso l.HasApplicationTypes Then
                For Each t As ApplicationType In l.ApplicationTypes.Collection
                    value.Add(t.Name)
                Next
            End If

            If value.Count = 0 Then
                value.Add("(None)")
            End If
            Return New System.ComponentModel.TypeConverter.StandardValuesCollection(value)
        End Function

#End Region

    End Class

End Namespace
