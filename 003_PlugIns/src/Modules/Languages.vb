' Registers the editor languages the plug-in provides. Initialise runs eight Create methods, and
' each one builds a Language with a display name and False, attaches the syntax, filter and
' drop-down objects from the matching PlugIns.Languages namespace, and adds it to
' Internal.Languages. The constructor does nothing, so nothing is registered until Initialise is
' called.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Collections

Namespace Modules
Partial Public Class Languages
    Implements ILanguages

    Public Sub New()
    End Sub

    Public Sub Initialise() Implements ILanguages.Initialise
        ' Add is called in this order, from Visual Basic.Net first to C last, so any list that
        ' keeps insertion order shows the languages this way.
        Me.CreateVBNetLanguage()
        Me.CreateCSharpLanguage()
        Me.CreateIniLanguage()
        Me.CreateTxtLanguage()
        Me.CreateLuaLanguage()
        Me.CreateXmlLanguage()
        Me.CreateCPPLanguage()
        Me.CreateCLanguage()
    End Sub

    Private Sub CreateIniLanguage()
        ' Every Create method passes False as the second argument.
        Dim l As New Language("INI", False)
        l.SyntaxLanguage = New PlugIns.Languages.Ini.SyntaxLanguage
        l.Filters = New PlugIns.Languages.Ini.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.Ini.TypeMemberDropDown
        ' All three parts are set before Add, so the object is complete by the time it enters the
        ' shared collection.
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateLuaLanguage()
        Dim l As New Language("Lua", False)
        l.SyntaxLanguage = New PlugIns.Languages.Lua.SyntaxLanguage
        l.Filters = New PlugIns.Languages.Lua.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.Lua.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateTxtLanguage()
        Dim l As New Language("Text", False)
        l.SyntaxLanguage = New PlugIns.Languages.Txt.SyntaxLanguage
        l.Filters = New PlugIns.Languages.Txt.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.Txt.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateVBNetLanguage()
        Dim l As New Language("Visual Basic.Net", False)
        l.SyntaxLanguage = New PlugIns.Languages.VBNet.SyntaxLanguage
        l.Filters = New PlugIns.Languages.VBNet.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.VBNet.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateCSharpLanguage()
        Dim l As New Language("C#", False)
        l.SyntaxLanguage = New PlugIns.Languages.CSharp.SyntaxLanguage
        l.Filters = New PlugIns.Languages.CSharp.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.CSharp.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateXmlLanguage()
        ' The display name Xml pairs with the Filters, SyntaxLanguage and TypeMemberDropDown
        ' classes in the Languages.Xml namespace.
        Dim l As New Language("Xml", False)
        l.SyntaxLanguage = New PlugIns.Languages.Xml.SyntaxLanguage
        l.Filters = New PlugIns.Languages.Xml.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.Xml.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateCPPLanguage()
        Dim l As New Language("C++", False)
        l.SyntaxLanguage = New PlugIns.Languages.Cpp.SyntaxLanguage
        l.Filters = New PlugIns.Languages.Cpp.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.Cpp.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub

    Private Sub CreateCLanguage()
        ' The display name is "C", which differs from the "C++" entry only by the suffix, so each
        ' name can select a different set of plug-in classes.
        Dim l As New Language("C", False)
        l.SyntaxLanguage = New PlugIns.Languages.C.SyntaxLanguage
        l.Filters = New PlugIns.Languages.C.Filters
        l.TypeMemberDropDown = New PlugIns.Languages.C.TypeMemberDropDown
        Internal.Languages.Add(l)
    End Sub
End Class
End Namespace
