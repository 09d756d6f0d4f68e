#Region " Option Statements "

Option Strict On
Option Explicit On
Option Infer Off

#End Region

#Region " Imports "

Imports System.IO

Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces

#End Region

Namespace Languages.Ini

    ''' <summary>
    ''' Represents the file filters for the Ini language
    ''' </summary>
    Public Class Filters
        Implements IFilters

        Private _filters As New FilterCollection

        Public Sub New()
            ' The first argument is a dialog filter in "description|pattern" form; the second is
            ' the extension it applies to.
            _filters.AddRange(New Filter() {New Filter("INI Files (*.ini)|*.ini", ".ini", False)})
        End Sub

        ''' <summary>
        ''' Gets the file filters for the Ini language
        ''' </summary>
        Public ReadOnly Property Collection() As FilterCollection Implements IFilters.Collection
            Get
                ' The same collection is returned every time, so a caller that edits it changes
                ' the filters for all later callers.
                Return _filters
            End Get
        End Property

        ''' <summary>
        ''' Command is not available for this language type
        ''' </summary>
        Public Function CanCompile(ByVal [extension] As String) As Boolean Implements IFilters.CanCompile

            ' False for every extension.
            Return False

        End Function

    End Class

End Namespace
