Imports ProjectStudio.Framework

Namespace Collections

    ''' <summary>
    ''' Shows a VersionControl property as one dotted text value that can also be expanded into its
    ''' parts, reading typed text back through ConvertFrom and writing it out through ConvertTo.
    ''' </summary>
    Public Class ConvertVersion
        Inherits System.ComponentModel.ExpandableObjectConverter

#Region " Methods "

#Region " Converter "

        Public Overloads Overrides Function CanConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal sourceType As System.Type) As Boolean
            ' String is the only source type added here; any other type is left to the base
            ' converter.
            If sourceType Is GetType(String) Then
                Return True
            End If
            Return MyBase.CanConvertFrom(context, sourceType)
        End Function

        ''' <summary>
        ''' Parts map in order to Major, Minor, Build and Revision. Example: "2.5" sets Major 2 and
        ''' Minor 5 and leaves the rest untouched, and parts after the fourth are ignored. A part
        ''' CInt cannot parse throws. Non-string input returns Nothing.
        ''' </summary>
        Public Overloads Overrides Function ConvertFrom(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object) As Object
            If value Is Nothing Then
                Throw New ArgumentNullException("value")
            End If
            If TypeOf value Is String Then
                Dim s As String = value.ToString
                Dim sa() As String = s.Split(CChar("."))
                ' Each call starts from a new VersionControl, so parts missing from the text keep
                ' whatever VersionControl sets by default, not the values the property held
                ' before.
                Dim version As New VersionControl
                ' Example: "1..3" splits into "1", "" and "3", and the empty middle part makes
                ' CInt throw before Build is set.
                For f As Integer = 0 To sa.Length - 1
                    Select Case f
                        Case 0
                            version.Major = CInt(sa(f))
                        Case 1
                            version.Minor = CInt(sa(f))
                        Case 2
                            version.Build = CInt(sa(f))
                        Case 3
                            version.Revision = CInt(sa(f))
                    End Select
                Next
                Return version
            End If
            Return Nothing
        End Function

        Public Overloads Overrides Function ConvertTo(ByVal context As System.ComponentModel.ITypeDescriptorContext, ByVal culture As System.Globalization.CultureInfo, ByVal value As Object, ByVal destinationType As System.Type) As Object
            If destinationType Is GetType(String) And TypeOf value Is VersionControl Then
                Dim version As VersionControl = CType(value, VersionControl)
                Return String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0}.{1}.{2}.{3}", version.Major, version.Minor, version.Build, version.Revision)
            End If
            Return Nothing
        End Function

#End Region

#End Region

    End Class

End Namespace
