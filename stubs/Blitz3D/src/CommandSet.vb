' Part of a stand-in for the BlitzBasic compiler (blitzcc): the command set read from the
' install folder's commands.txt and userlibs\*.decls.

Imports System.Collections.Generic
Imports System.IO

''' <summary>One command: its name, the syntax line +k prints and a one-line description.</summary>
Public Class CommandEntry
    Public Name As String
    Public Syntax As String
    Public Description As String
End Class

''' <summary>A help category: "2d" or "3d", its number in the command_list page names, and its commands.</summary>
Public Class CommandCategory
    Public Dimension As String
    Public Number As Integer
    Public Name As String
    Public ReadOnly Commands As New List(Of CommandEntry)
End Class

Public Class CommandSet
    Public ReadOnly Keywords As New List(Of String)
    Public ReadOnly Categories As New List(Of CommandCategory)
    ''' <summary>The userlibs declarations in +k form, e.g. SampleAdd%(a%,b%).</summary>
    Public ReadOnly UserLibs As New List(Of String)

    Public Sub New(ByVal folder As String)
        Dim current As CommandCategory = Nothing
        Dim inKeywords As Boolean = False
        For Each raw As String In File.ReadAllLines(Path.Combine(folder, "commands.txt"))
            Dim line As String = raw.Trim()
            If line.Length = 0 OrElse line.StartsWith(";") Then Continue For
            If line.StartsWith("[") Then
                Dim parts() As String = line.Trim("["c, "]"c).Split(New Char() {" "c}, 3)
                inKeywords = parts(0).Equals("keywords", StringComparison.OrdinalIgnoreCase)
                If Not inKeywords Then
                    current = New CommandCategory With {.Dimension = parts(0).ToLower(), .Number = CInt(parts(1)), .Name = parts(2)}
                    Categories.Add(current)
                End If
            ElseIf inKeywords Then
                Keywords.AddRange(line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries))
            Else
                Dim bar As Integer = line.IndexOf("|")
                Dim syntax As String = If(bar < 0, line, line.Substring(0, bar).Trim())
                Dim nameEnd As Integer = 0
                While nameEnd < syntax.Length AndAlso (Char.IsLetterOrDigit(syntax(nameEnd)) OrElse syntax(nameEnd) = "_"c)
                    nameEnd += 1
                End While
                current.Commands.Add(New CommandEntry With {.Name = syntax.Substring(0, nameEnd), .Syntax = syntax,
                                                       .Description = If(bar < 0, "", line.Substring(bar + 1).Trim())})
            End If
        Next

        Dim libs As String = Path.Combine(folder, "userlibs")
        If Not Directory.Exists(libs) Then Return
        Dim files() As String = Directory.GetFiles(libs, "*.decls")
        Array.Sort(files, StringComparer.OrdinalIgnoreCase)
        For Each declsFile As String In files
            For Each raw As String In File.ReadAllLines(declsFile)
                ' ".lib" lines name the DLL; ":" starts the DLL's symbol name; ";" starts a comment.
                Dim line As String = raw
                If line.IndexOf(";") >= 0 Then line = line.Substring(0, line.IndexOf(";"))
                If line.IndexOf(":") >= 0 Then line = line.Substring(0, line.IndexOf(":"))
                line = line.Replace("*", "").Trim()
                If line.Length > 0 AndAlso Not line.StartsWith(".") Then UserLibs.Add(line)
            Next
        Next
    End Sub

End Class
