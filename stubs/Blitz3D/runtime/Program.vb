' The program that the BlitzBasic stand-in (blitzcc) writes: blitzcc copies this exe and appends
' the source's path and build mode, which it prints when run.

Imports System.IO
Imports System.Text

Module Program

    ''' <summary>The trailer is the text, its byte length and this marker, at the end of the file.</summary>
    Private Const Marker As String = "BLITZSRC"

    Function Main() As Integer
        Dim bytes() As Byte = File.ReadAllBytes(Reflection.Assembly.GetEntryAssembly().Location)
        Dim tail As Integer = bytes.Length - Marker.Length
        If tail < 4 OrElse Encoding.ASCII.GetString(bytes, tail, Marker.Length) <> Marker Then
            Console.WriteLine("No BlitzBasic source is attached to this program")
            Return 1
        End If
        Dim length As Integer = BitConverter.ToInt32(bytes, tail - 4)
        Dim lines() As String = Encoding.UTF8.GetString(bytes, tail - 4 - length, length).Split(ControlChars.Lf)
        Console.WriteLine("BlitzBasic stand-in program")
        Console.WriteLine("Built from {0} ({1} build)", lines(0), lines(1))
        Return 0
    End Function

End Module
