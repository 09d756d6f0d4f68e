Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections

Namespace Modules
''' <summary>
''' Registers the Blitz3d/Basic language, with all its parts, in the shared Internal.Languages
''' collection, which the plug-in's own files read by key.
''' </summary>
Partial Public Class Languages
    Implements ILanguages

    Public Sub Initialise() Implements ILanguages.Initialise
        ' A second call finds the key already registered and returns, so the collection keeps one
        ' Blitz3d/Basic language and the parts built by the first call stay in use.
        If Internal.Languages.Contains(Internal.Blitz3dBasicLanguageKey) Then Return
        Dim l As New Language(Internal.Blitz3dBasicLanguageKey, True)
        l.SyntaxLanguage = New PlugIns.Languages.BlitzBasic.SyntaxLanguage
        l.Filters = New PlugIns.Languages.BlitzBasic.Filters
        l.Compiler = New PlugIns.Languages.BlitzBasic.Compiler
        l.Debugger = New PlugIns.Languages.BlitzBasic.Debugger
        l.Help = New PlugIns.Languages.BlitzBasic.Help
        l.ApplicationTypes = New PlugIns.Languages.BlitzBasic.ApplicationTypes
        l.CompilerOutputTypes = New PlugIns.Languages.BlitzBasic.CompilerOutputTypes
        l.FontAndColors = New PlugIns.Languages.BlitzBasic.FontAndColors
        l.TypeMemberDropDown = New PlugIns.Languages.BlitzBasic.TypeMemberDropDown
        l.ObjectBrowser = New PlugIns.Languages.BlitzBasic.ObjectBrowser
        ' Added only after every part is set, so code that reads the language by key from
        ' Internal.Languages never finds it without its syntax language, compiler or other parts.
        Internal.Languages.Add(l)
    End Sub

End Class
End Namespace
