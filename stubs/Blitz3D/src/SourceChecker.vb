' Part of a stand-in for the BlitzBasic compiler (blitzcc): finds the first block left open or
' closed twice, or the first string left open, in a source and the files it includes.

Imports System.Collections.Generic
Imports System.IO

Public Class SourceChecker

    Private Enum TokenKind
        Word
        Number
        Text
        Symbol
    End Enum

    Private Structure Token
        Public Value As String
        Public Column As Integer
        Public Kind As TokenKind
    End Structure

    Private Class Block
        Public Index As Integer
        Public Line As Integer
        Public Column As Integer
        Public EndColumn As Integer
    End Class

    Private Shared ReadOnly Openers() As String = {"Function", "Type", "If", "While", "Repeat", "For", "Select"}
    Private Shared ReadOnly Closers() As String = {"End Function", "End Type", "EndIf", "Wend", "Until", "Next", "End Select"}
    Private Const IfBlock As Integer = 2
    Private Const SelectBlock As Integer = 6
    Private Shared ReadOnly WordOperators() As String = {"and", "or", "xor", "not", "mod", "shl", "shr", "sar"}

    Private ReadOnly _checked As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
    Private _path As String

    ''' <summary>The first fault in the form "path":line:column:line:column:message.</summary>
    Public Fault As String
    Public LineCount As Integer

    ''' <summary>
    ''' In this stub, Check finds only these faults: blocks left open or closed out of turn, Else or
    ''' Case outside their block, a missing Include file, and an unclosed string. Every other
    ''' statement passes unread, unlike blitzcc, which parses every statement and also rejects
    ''' syntax and type errors.
    ''' </summary>
    Public Function Check(ByVal sourcePath As String) As Boolean
        sourcePath = Path.GetFullPath(sourcePath)
        If Not _checked.Add(sourcePath) Then Return True
        Dim stack As New List(Of Block)
        Dim lines() As String = File.ReadAllLines(sourcePath)
        LineCount += lines.Length
        For n As Integer = 0 To lines.Length - 1
            _path = sourcePath
            Dim tokens As New List(Of Token)
            Dim openQuote As Integer = Tokenize(lines(n), tokens)
            If openQuote > 0 Then
                Report(n + 1, openQuote, lines(n).Length + 1, "String not closed")
                Return False
            End If
            ' Statements are separated by colons; a one-line If takes the rest of the line.
            Dim start As Integer = 0
            Do While start < tokens.Count
                Dim finish As Integer = start
                Do While finish < tokens.Count AndAlso tokens(finish).Value <> ":"
                    finish += 1
                Loop
                If finish > start Then
                    Dim result As Integer = Statement(n + 1, tokens.GetRange(start, finish - start), stack)
                    If result < 0 Then Return False
                    If result > 0 Then Exit Do
                End If
                start = finish + 1
            Loop
        Next
        _path = sourcePath
        If stack.Count = 0 Then Return True
        Unclosed(stack(stack.Count - 1))
        Return False
    End Function

    ''' <summary>Returns -1 for a fault, 1 when the rest of the line belongs to a one-line If, else 0.</summary>
    Private Function Statement(ByVal line As Integer, ByVal s As List(Of Token), ByVal stack As List(Of Block)) As Integer
        If s(0).Kind <> TokenKind.Word Then Return 0
        Dim second As String = If(s.Count > 1 AndAlso s(1).Kind = TokenKind.Word, s(1).Value.ToLower(), "")
        Select Case s(0).Value.ToLower()
            Case "function", "type"
                If stack.Count > 0 Then Return Unclosed(stack(stack.Count - 1))
                Push(stack, line, s(0))
            Case "if"
                If IsOneLineIf(s) Then Return 1
                Push(stack, line, s(0))
            Case "while", "repeat", "for", "select"
                Push(stack, line, s(0))
            Case "end"
                Select Case second
                    Case "function", "type", "select", "if"
                        Return Close(stack, second, line, s(0), s(1))
                End Select
            Case "endif"
                Return Close(stack, "if", line, s(0), s(0))
            Case "wend"
                Return Close(stack, "while", line, s(0), s(0))
            Case "until", "forever"
                Return Close(stack, "repeat", line, s(0), s(0))
            Case "next"
                Return Close(stack, "for", line, s(0), s(0))
            Case "else", "elseif"
                If stack.Count = 0 OrElse stack(stack.Count - 1).Index <> IfBlock Then Return Report(line, s(0).Column, s(0).Column + s(0).Value.Length, s(0).Value & " without If")
            Case "case", "default"
                If stack.Count = 0 OrElse stack(stack.Count - 1).Index <> SelectBlock Then Return Report(line, s(0).Column, s(0).Column + s(0).Value.Length, s(0).Value & " without Select")
            Case "include"
                If s.Count > 1 AndAlso s(1).Kind = TokenKind.Text Then
                    Dim included As String = Path.Combine(Path.GetDirectoryName(_path), s(1).Value.Trim(""""c))
                    If Not File.Exists(included) Then Return Report(line, s(1).Column, s(1).Column + s(1).Value.Length, "Include file not found")
                    Dim current As String = _path
                    If Not Check(included) Then Return -1
                    _path = current
                End If
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' An If is one line when a statement follows its condition, with or without Then: the
    ''' condition ends where two operands meet with no operator between them.
    ''' </summary>
    Private Shared Function IsOneLineIf(ByVal s As List(Of Token)) As Boolean
        Dim expectOperand As Boolean = True
        Dim depth As Integer = 0
        For j As Integer = 1 To s.Count - 1
            Dim t As Token = s(j)
            Dim word As String = t.Value.ToLower()
            If t.Kind = TokenKind.Symbol Then
                Select Case t.Value
                    Case "("
                        depth += 1
                    Case ")"
                        depth -= 1
                        expectOperand = False
                    Case "#", "%", "$"
                        ' a type suffix, or the start of a hex or binary number
                    Case Else
                        If depth = 0 Then expectOperand = True
                End Select
            ElseIf depth > 0 Then
            ElseIf t.Kind = TokenKind.Word AndAlso word = "then" Then
                Return j < s.Count - 1
            ElseIf t.Kind = TokenKind.Word AndAlso Array.IndexOf(WordOperators, word) >= 0 Then
                expectOperand = True
            ElseIf expectOperand Then
                expectOperand = False
            Else
                Return True
            End If
        Next
        Return False
    End Function

    Private Shared Sub Push(ByVal stack As List(Of Block), ByVal line As Integer, ByVal t As Token)
        stack.Add(New Block With {.Index = Array.FindIndex(Openers, Function(o) o.Equals(t.Value, StringComparison.OrdinalIgnoreCase)),
                                  .Line = line, .Column = t.Column, .EndColumn = t.Column + t.Value.Length})
    End Sub

    ''' <summary>
    ''' Closes the innermost block; if that block is another kind, the block left open is the
    ''' fault, or the closing word itself when no such block is open.
    ''' </summary>
    Private Function Close(ByVal stack As List(Of Block), ByVal opener As String, ByVal line As Integer, ByVal first As Token, ByVal last As Token) As Integer
        Dim index As Integer = Array.FindIndex(Openers, Function(o) o.Equals(opener, StringComparison.OrdinalIgnoreCase))
        If stack.Count > 0 AndAlso stack(stack.Count - 1).Index = index Then
            stack.RemoveAt(stack.Count - 1)
            Return 0
        End If
        If stack.Exists(Function(b) b.Index = index) Then Return Unclosed(stack(stack.Count - 1))
        Dim closer As String = If(first.Column = last.Column, first.Value, first.Value & " " & last.Value)
        Return Report(line, first.Column, last.Column + last.Value.Length, closer & " without " & Openers(index))
    End Function

    Private Function Unclosed(ByVal b As Block) As Integer
        Return Report(b.Line, b.Column, b.EndColumn, Openers(b.Index) & " without " & Closers(b.Index))
    End Function

    Private Function Report(ByVal line As Integer, ByVal column As Integer, ByVal endColumn As Integer, ByVal message As String) As Integer
        Fault = String.Format("""{0}"":{1}:{2}:{1}:{3}:{4}", _path, line, column, endColumn, message)
        Return -1
    End Function

    ''' <summary>Splits a line into tokens up to its comment; returns the column of a quote left open, else 0.</summary>
    Private Shared Function Tokenize(ByVal line As String, ByVal tokens As List(Of Token)) As Integer
        Dim i As Integer = 0
        Do While i < line.Length
            Dim c As Char = line(i)
            If c = ";"c Then Exit Do
            Dim start As Integer = i
            Dim kind As TokenKind = TokenKind.Symbol
            If Char.IsWhiteSpace(c) Then
                i += 1
                Continue Do
            ElseIf c = """"c Then
                Dim closing As Integer = line.IndexOf(""""c, i + 1)
                If closing < 0 Then Return i + 1
                i = closing + 1
                kind = TokenKind.Text
            ElseIf Char.IsLetter(c) OrElse c = "_"c Then
                Do While i < line.Length AndAlso (Char.IsLetterOrDigit(line(i)) OrElse line(i) = "_"c)
                    i += 1
                Loop
                kind = TokenKind.Word
            ElseIf Char.IsDigit(c) Then
                Do While i < line.Length AndAlso (Char.IsDigit(line(i)) OrElse line(i) = "."c)
                    i += 1
                Loop
                kind = TokenKind.Number
            Else
                i += 1
            End If
            tokens.Add(New Token With {.Value = line.Substring(start, i - start), .Column = start + 1, .Kind = kind})
        Loop
        Return 0
    End Function

End Class
