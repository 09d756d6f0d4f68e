' Describes a project that is listed but not loaded, keeping only its name and file location, both
' fixed at construction. Its attributes place both under Misc in a property grid, with Name
' parenthesized at the top and all properties refreshed when Name changes.
Imports System
Imports System.ComponentModel
Imports System.IO

Namespace Collections

    Public Class ProjectNotLoaded

        Private _name As String
        Private _path As String

        Public Sub New(ByVal name As String, ByVal path As String)
            _name = name
            _path = path
        End Sub

        <RefreshProperties(RefreshProperties.All), ParenthesizePropertyName(True), Description("The name of the project."), Category("Misc")> _
        Public ReadOnly Property Name() As String
            Get
                Return _name
            End Get
        End Property

        <Category("Misc"), Description("The location of the project file.")> _
        Public ReadOnly Property Path() As String
            Get
                Return _path
            End Get
        End Property

    End Class

End Namespace
