Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Framework


Namespace Languages.BlitzBasic

    Public Class CompilerOutputTypes
        Implements ICompilerOutputTypes

        ''' <summary>
        ''' Holds the verbosity choices built in the constructor; the Collection property exposes
        ''' this field.
        ''' </summary>
        Private _compilerOutputTypes As CompilerOutputTypeCollection

        Public Sub New()
            _compilerOutputTypes = New CompilerOutputTypeCollection

            ' Each entry pairs a display name with flag text, which starts with a space so it can
            ' follow the preceding command-line arguments.
            _compilerOutputTypes.Add(New CompilerOutputType("Very Quite", " +q"))
            _compilerOutputTypes.Add(New CompilerOutputType("Quite", " -q"))
            ' The name must stay exactly "Default", because the constructor looks up this entry by
            ' that name.
            _compilerOutputTypes.Add(New CompilerOutputType("Default", ""))

            ' Every new instance resets the shared verbosity to "Default", which adds no flag to
            ' the compiler command line.
            Internal.CompileOutputType = _compilerOutputTypes.Item("Default")
        End Sub

        Public ReadOnly Property Collection() As CompilerOutputTypeCollection Implements ICompilerOutputTypes.Collection
            Get
                Return _compilerOutputTypes
            End Get
        End Property
    End Class
End Namespace
