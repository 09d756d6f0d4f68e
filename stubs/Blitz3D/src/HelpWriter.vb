' Part of a stand-in for the BlitzBasic compiler (blitzcc): writes the install folder's help pages
' (help\index.html, help\commands\index.htm, the command_list pages and one page a command) from
' commands.txt, in the form the IDE's object browser reads.

Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Text

Public NotInheritable Class HelpWriter

    Private Const Stamp As String = "<!-- A stand-in page of the BlitzBasic help, written by the BlitzBasic stand-in (stubs/Blitz3D) from commands.txt. -->"

    Private Sub New()
    End Sub

    Public Shared Sub Write(ByVal folder As String)
        Dim commands As New CommandSet(folder)
        Dim help As String = Path.Combine(folder, "help")
        Dim pages As String = Path.Combine(help, "commands")
        Dim all As New SortedDictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For Each category As CommandCategory In commands.Categories
            Dim listName As String = String.Format("command_list_{0}_cat_{1}.htm", category.Dimension, category.Number)
            Dim folderName As String = category.Dimension & "_commands"
            Directory.CreateDirectory(Path.Combine(pages, folderName))
            ' The object browser reads the one line after the index link and the blank line: the
            ' heading, then an <li> for each command.
            Dim list As New StringBuilder
            list.AppendFormat("<a href={0}>{1}</a><br><ul>", listName, Encode(category.Name))
            For Each command As CommandEntry In category.Commands
                list.AppendFormat("<li><a href={0}/{1}.htm>{1}</a><br>", folderName, command.Name)
                all(command.Name) = folderName & "/" & command.Name & ".htm"
                WritePage(Path.Combine(pages, folderName, command.Name & ".htm"), command.Name,
                          String.Format("<h1>{0}</h1>{1}<h3>Syntax</h3><pre>{2}</pre>{1}<h3>Description</h3><p>{3}</p>{1}<p>Category <a href=../{4}>{5}</a> (Blitz {6}) - <a href=../index.htm>Index</a></p>",
                                        command.Name, Environment.NewLine, Encode(command.Syntax), Encode(command.Description), listName, Encode(category.Name), category.Dimension))
            Next
            list.Append("</ul>")
            WritePage(Path.Combine(pages, listName), "Blitz " & category.Dimension & " - " & category.Name,
                      "<a target=_top href=index.htm>Index</a>" & Environment.NewLine & Environment.NewLine & list.ToString())
        Next

        Dim index As New StringBuilder("<h1>Command Reference</h1>" & Environment.NewLine & "<p><a href=../index.html>Contents</a></p>" & Environment.NewLine)
        index.Append(CategoryList(commands, ""))
        index.Append("<h2>All commands</h2><ul>")
        For Each pair As KeyValuePair(Of String, String) In all
            index.AppendFormat("<li><a href={0}>{1}</a>", pair.Value, pair.Key)
        Next
        index.Append("</ul>")
        WritePage(Path.Combine(pages, "index.htm"), "Command Reference", index.ToString())
        WritePage(Path.Combine(help, "index.html"), "BlitzBasic Help",
                  "<h1>BlitzBasic Help</h1>" & Environment.NewLine & "<p>The help of the BlitzBasic stand-in. See the <a href=commands/index.htm>Command Reference</a>.</p>" & Environment.NewLine & CategoryList(commands, "commands/"))
    End Sub

    Private Shared Function CategoryList(ByVal commands As CommandSet, ByVal prefix As String) As String
        Dim text As New StringBuilder
        For Each dimension As String In New String() {"2d", "3d"}
            text.AppendFormat("<h2>Blitz {0}</h2><ul>", dimension)
            For Each category As CommandCategory In commands.Categories.FindAll(Function(c) c.Dimension = dimension)
                text.AppendFormat("<li><a href={0}command_list_{1}_cat_{2}.htm>{3}</a>", prefix, dimension, category.Number, Encode(category.Name))
            Next
            text.AppendLine("</ul>")
        Next
        Return text.ToString()
    End Function

    Private Shared Sub WritePage(ByVal file As String, ByVal title As String, ByVal body As String)
        IO.File.WriteAllText(file, String.Format("<html><head><title>{0}</title></head><body>{1}{2}{1}{3}{1}</body></html>{1}",
                                                 Encode(title), Environment.NewLine, Stamp, body))
    End Sub

    Private Shared Function Encode(ByVal text As String) As String
        Return WebUtility.HtmlEncode(text)
    End Function

End Class
