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

Namespace Languages.Txt

    ''' <summary>
    ''' Represents the file filters for the text language
    ''' </summary>
    Public Class Filters
        Implements IFilters

        Private _filters As New FilterCollection

        Public Sub New()
            ' The dialog pattern joins its patterns with ";", while the extension argument joins
            ' ".txt" and ".csv" with "|".
            _filters.AddRange(New Filter() {New Filter("Text Files (*.txt;*csv)|*.txt;*.csv", ".txt|.csv", False)})
        End Sub

        ''' <summary>
        ''' Gets the file filters for the text language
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
