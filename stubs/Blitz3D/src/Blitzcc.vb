' A small stand-in for the BlitzBasic compiler (bin\blitzcc.exe) and its install folder, written
' from this project's callers (the 004 BlitzBasic plug-in): +k lists the commands, and a build
' checks the source's blocks and strings and writes a stand-in program.

Imports System.IO
Imports System.Text

Module Blitzcc

    Function Main(ByVal args() As String) As Integer
        Dim own As String = Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)
        Dim folder As String = Environment.GetEnvironmentVariable("BlitzPath")
        If String.IsNullOrEmpty(folder) Then folder = Path.GetDirectoryName(own)
        ' 0 prints everything, 1 (-q) leaves out the banner, 2 (+q) only faults and the program's lines.
        Dim verbosity As Integer = 0
        Dim debug As Boolean = False
        Dim compileOnly As Boolean = False
        Dim output As String = Nothing
        Dim source As String = Nothing
        Dim i As Integer = 0
        Do While i < args.Length
            Select Case args(i)
                Case "+k"
                    Dim commands As New CommandSet(folder)
                    commands.Keywords.ForEach(AddressOf Console.WriteLine)
                    For Each category As CommandCategory In commands.Categories
                        For Each command As CommandEntry In category.Commands
                            Console.WriteLine(command.Syntax)
                        Next
                    Next
                    commands.UserLibs.ForEach(AddressOf Console.WriteLine)
                    Return 0
                Case "-makehelp"
                    ' Used by the build: the pages go beside this stand-in's own bin folder.
                    HelpWriter.Write(Path.GetDirectoryName(own))
                    Return 0
                Case "-c"
                    compileOnly = True
                Case "-d"
                    debug = True
                Case "-q"
                    verbosity = 1
                Case "+q"
                    verbosity = 2
                Case "-o"
                    i += 1
                    If i = args.Length Then Return Usage()
                    output = args(i)
                Case Else
                    If source IsNot Nothing OrElse args(i).StartsWith("-") OrElse args(i).StartsWith("+") Then Return Usage()
                    source = args(i)
            End Select
            i += 1
        Loop
        If source Is Nothing Then Return Usage()

        ' Every line with a colon is read by the IDE as a fault unless it ends with "...".
        If verbosity = 0 Then Console.WriteLine("BlitzCC stand-in V1.0 (a stand-in for the BlitzBasic compiler)")
        If verbosity < 2 Then Console.WriteLine("Parsing...")
        source = Path.GetFullPath(source)
        If Not File.Exists(source) Then
            Console.WriteLine("""{0}"":1:1:1:1:Unable to open source file", source)
            Return 1
        End If
        Dim checker As New SourceChecker
        If Not checker.Check(source) Then
            Console.WriteLine(checker.Fault)
            Return 1
        End If
        If verbosity < 2 Then Console.WriteLine("Generating {0} lines...", checker.LineCount)
        Dim mode As String = If(debug, "debug", "release")
        If output Is Nothing AndAlso compileOnly Then Return 0
        If output Is Nothing Then
            ' Without -o or -c the program runs at once, as the stand-in program would.
            If verbosity < 2 Then Console.WriteLine("Executing...")
            Console.WriteLine("BlitzBasic stand-in program")
            Console.WriteLine("Built from {0} ({1} build)", source, mode)
            Return 0
        End If
        If Path.GetExtension(output).Length = 0 Then output &= ".exe"
        output = Path.GetFullPath(output)
        If verbosity < 2 Then Console.WriteLine("Creating executable ""{0}""...", output)
        ' The program is the runner exe with the source's path and the build mode appended.
        Dim runner() As Byte = File.ReadAllBytes(Path.Combine(own, "blitzrun.exe"))
        Dim text() As Byte = Encoding.UTF8.GetBytes(source & ControlChars.Lf & mode)
        Using stream As New FileStream(output, FileMode.Create)
            stream.Write(runner, 0, runner.Length)
            stream.Write(text, 0, text.Length)
            stream.Write(BitConverter.GetBytes(text.Length), 0, 4)
            stream.Write(Encoding.ASCII.GetBytes("BLITZSRC"), 0, 8)
        End Using
        Return 0
    End Function

    Private Function Usage() As Integer
        Console.WriteLine("Usage blitzcc [-c|-d] [-q|+q] [-o exefile] sourcefile")
        Console.WriteLine("      blitzcc +k   lists the commands with their parameters")
        Return 1
    End Function

End Module
