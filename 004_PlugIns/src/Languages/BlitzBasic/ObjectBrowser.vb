' Fills the object browser by scanning the Blitz 2d and Blitz 3d command-list help pages and
' giving each listed keyword token a pipe-separated path made of the language, the set, the
' category and the command name. Refresh checks pages numbered 1 to 50 for each set.
' ScanCommandList reads only the first list that follows the index link in each page and uses
' StripSection to pull plain names out of the HTML.
Imports ProjectStudio.Interfaces
Imports ProjectStudio.Framework
Imports IO = System.IO

Namespace Languages.BlitzBasic

    Public Class ObjectBrowser
        Implements IObjectBrowser

        Private _2dFilename As String = "command_list_2d_cat"
        Private _3dFilename As String = "command_list_3d_cat"

        Public Sub Refresh() Implements IObjectBrowser.Refresh
            Dim _language As String = "Blitz3d/Basic"
            Create2dCommands(_language)
            Create3dCommands(_language)
        End Sub

        Private Sub Create2dCommands(ByVal sectionAssembly As String)

            Dim _helpCommandPath As String = Internal.HelpCommandsPath
            sectionAssembly &= "|Blitz 2d"

            ' Page names run from command_list_2d_cat_1.htm to command_list_2d_cat_50.htm;
            ' ScanCommandList skips any number with no file.
            For i As Int32 = 1 To 50
                ScanCommandList(IO.Path.Combine(_helpCommandPath, String.Format("{0}_{1}.htm", _2dFilename, i)), sectionAssembly)
            Next
        End Sub

        Private Sub Create3dCommands(ByVal sectionAssembly As String)

            Dim _helpCommandPath As String = Internal.HelpCommandsPath
            sectionAssembly &= "|Blitz 3d"

            For i As Int32 = 1 To 50
                ScanCommandList(IO.Path.Combine(_helpCommandPath, String.Format("{0}_{1}.htm", _3dFilename, i)), sectionAssembly)
            Next
        End Sub

        Private Sub ScanCommandList(ByVal path As String, ByVal sectionAssembly As String)

            If IO.File.Exists(path) Then
                Dim _line As String
                Dim _language As ISyntaxLanguage = Internal.Languages("Blitz3d/Basic").SyntaxLanguage
                Dim _started As Boolean = False
                Dim splitter() As Char = {"|"c}

                Using _reader As New IO.StreamReader(path)
                    Do While Not _reader.EndOfStream
                        _line = _reader.ReadLine
                        If _started Then

                            ' Putting "|" before each <li> makes the split give the category text
                            ' first and then one piece per command, so "A</a><br><ul><li>B<li>C"
                            ' splits into three pieces.
                            _line = _line.Replace("<li>", splitter & "<li>")
                            Dim param() As String = _line.Split(splitter, StringSplitOptions.RemoveEmptyEntries)
                            ' Lines that split into a single piece are passed over; the first line
                            ' with more pieces is processed, and Exit Do then ends the file.
                            If param.Length > 1 Then

                                For i As Int32 = 0 To param.Length - 1
                                    Dim objbrowser As String = StripSection(param(i))
                                    Select Case i
                                        Case 0
                                            ' sectionAssembly is a ByVal copy, so the category
                                            ' added here reaches only this file's tokens.
                                            sectionAssembly &= "|" & objbrowser
                                        Case Else
                                            Dim objectToken As Collections.BlitzBasicKeywordToken = _language.LanguageKeywords(objbrowser)
                                            If objectToken IsNot Nothing Then
                                                objectToken.ObjectBrowser = sectionAssembly & "|" & objbrowser
                                            End If
                                    End Select
                                Next
                                Exit Do
                            End If
                        End If
                        ' This test runs after the parsing block, so the index-link line itself is
                        ' never parsed, and parsing starts on the line after the one discarded
                        ' here.
                        If _line.ToLower.Contains("<a target=_top href=index.htm>index</a>") Then
                            _reader.ReadLine() 'throw away next blank line
                            _started = True
                        End If
                    Loop
                    _reader.Close()
                End Using
            End If

        End Sub

        ''' <summary>
        ''' Removes the closing-tag runs and keeps what follows the last "&gt;". For example,
        ''' "&lt;li&gt;&lt;a href=x.htm&gt;Cls&lt;/a&gt;&lt;br&gt;" becomes "&lt;li&gt;&lt;a
        ''' href=x.htm&gt;Cls" and then "Cls". With no "&gt;", LastIndexOf gives -1 and Substring(0)
        ''' returns the text unchanged.
        ''' </summary>
        Private Function StripSection(ByVal section As String) As String

            section = section.Replace("</a><br><ul>", "")
            section = section.Replace("</a><br></ul>", "")
            section = section.Replace("</a><br>", "")

            Dim i As Int32 = section.LastIndexOf(">")
            If i <> 0 Then
                section = section.Substring(i + 1)
            End If

            Return section
        End Function
    End Class
End Namespace
