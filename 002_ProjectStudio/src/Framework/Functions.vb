' Shared helper routines for the editor: path normalising and relativising, name checks against
' three fixed character sets, pipe-delimited section strings, file and folder copy, move and
' rename, opening files, and display helpers for dates, fonts and colors. The three static arrays
' are the only state held here; the checkers, the list builders and the stripper all read them.
' File operations catch their exceptions and return False instead. MoveFile passes same-path moves
' to RenameFile, both OpenFile overloads fall back to OpenFileByAssociation, Relative builds on
' QualifyPath, and GetColor reads the strings SetColor writes.
Imports ProjectStudio.Commands
Imports ProjectStudio.Framework
Imports ProjectStudio.Collections

Namespace Framework
''' <summary>
''' Every member is Shared and the constructor is private, so the class is only used through its
''' type name.
''' </summary>
Public NotInheritable Class Functions

	Private Sub New()
		'prevent instantiation
	End Sub

	''' <summary>
	''' Used to validate single names, not full paths, because it includes both directory separators
	''' and the colon. Also read by IllegalCharsList and ContainsIllegalCharacters.
	''' </summary>
	Private Shared _illegalChars() As String = {";", "\", "/", "?", ":", "@", "&", "=", "+", "$", ",", "*", """", "<", ">", "|", "{", "}", "^", "[", "]", "'", "#", "%"}
	''' <summary>
	''' Read by StripIllegalFileNameCharacters and IllegalFileNameCharsList.
	''' </summary>
	Private Shared _illegalFileNameChars() As String = {"/", "?", ":", "&", "\", "*", """", "<", ">", "|", "{", "}", "#", "%"}
	Private Shared _illegalExtensionChars() As String = {"/", "\", ":", "*", "?", """", "<", ">", "|"}

	''' <summary>
	''' Returns True only if every character is a Unicode letter or digit, so "ab12" passes and
	''' "a_b" fails. An empty string also returns True because the loop never runs.
	''' </summary>
	Public Shared Function IsString(ByVal value As String) As Boolean

		Dim c As Char
		For Each c In value
			If Not Char.IsLetterOrDigit(c) Then
				Return False
			End If
		Next
		Return True

	End Function

	''' <summary>
	''' The three accessors return the field arrays themselves, so a caller that changes an element
	''' changes the set every checker in this class uses.
	''' </summary>
	Public Shared Function IllegalChars() As String()
		Return _illegalChars
	End Function

	Public Shared Function IllegalFileNameChars() As String()
		Return _illegalFileNameChars
	End Function

	Public Shared Function IllegalExtensionChars() As String()
		Return _illegalExtensionChars
	End Function

	''' <summary>
	''' Each one-character string is converted to a Char and prefixed with a space, so the result
	''' begins with a space, as in " ; \ / ?".
	''' </summary>
	Public Shared Function IllegalCharsList() As String

		Dim strList As New Text.StringBuilder
		Dim c As Char
		For Each c In _illegalChars
			strList.Append(" " & c)
		Next
		Return strList.ToString

	End Function

	Public Shared Function IllegalFileNameCharsList() As String

		Dim strList As New Text.StringBuilder
		Dim c As Char
		For Each c In _illegalFileNameChars
			strList.Append(" " & c)
		Next
		Return strList.ToString

	End Function

	Public Shared Function IllegalExtensionCharsList() As String

		Dim strList As New Text.StringBuilder
		Dim c As Char
		For Each c In _illegalExtensionChars
			strList.Append(" " & c)
		Next
		Return strList.ToString

	End Function

	''' <summary>
	''' Builds total CR/LF pairs, so 3 gives three line breaks; zero or a negative count gives an
	''' empty string.
	''' </summary>
	Public Shared Function CarriageReturn(ByVal total As Integer) As String
		Dim strList As New System.Text.StringBuilder
		Dim i As Integer
		For i = 1 To total
			strList.Append(ControlChars.CrLf)
		Next
		Return strList.ToString
	End Function

	''' <summary>
	''' Turns forward slashes into the platform separator and guarantees exactly one trailing
	''' separator is present, so "C:/a/b" becomes "C:\a\b\" on Windows.
	''' </summary>
	Public Shared Function QualifyPath(ByVal path As String) As String

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		Path = Path.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)

		If Not path.EndsWith(IO.Path.DirectorySeparatorChar) Then
			Path += IO.Path.DirectorySeparatorChar
		End If

		Return path

	End Function

	''' <summary>
	''' Normalises separators like QualifyPath but removes at most one trailing separator, so
	''' "C:\a\" becomes "C:\a" and "C:\" becomes "C:".
	''' </summary>
	<Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1706:ShortAcronymsShouldBeUppercase")> _
	Public Shared Function UnQualifyPath(ByVal path As String) As String

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		path = path.Replace(IO.Path.AltDirectorySeparatorChar, IO.Path.DirectorySeparatorChar)

		If path.EndsWith(IO.Path.DirectorySeparatorChar) Then
			path = path.Remove(path.Length - 1)
		End If

		Return path

	End Function

	''' <summary>
	''' basePath names a file, so its folder is the base. With path "C:\proj\src\a.vb" and basePath
	''' "C:\proj\x.pssln" the base becomes "C:\proj\" and the result is "src\a.vb". A path outside
	''' the base comes back unchanged.
	''' </summary>
	Public Shared Function Relative(ByVal path As String, ByVal basePath As String) As String
		Dim start As Integer = 0

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		If basePath Is Nothing Then
			Throw New ArgumentNullException("basePath")
		End If

		basePath = QualifyPath(IO.Path.GetDirectoryName(basePath))

		If path.StartsWith(basePath, StringComparison.CurrentCultureIgnoreCase) Then

			' start tracks the index just past the latest separator. Because path begins with
			' basePath, the loop stops at basePath's last character, which is its trailing
			' separator, and cuts everything before it.
			For i As Integer = 0 To path.Length - 1
				If path.Substring(i, 1).Equals(IO.Path.DirectorySeparatorChar) Then
					start = i + 1
				End If
				If (start > 0 And i = basePath.Length - 1) Or Not path.Substring(i, 1).Equals(basePath.Substring(i, 1), StringComparison.CurrentCultureIgnoreCase) Then
					path = path.Substring(start)
					Exit For
				End If
			Next

		End If

		Return path

	End Function

	''' <summary>
	''' Because the set includes "\" and ":", a full path such as "C:\a" always reports True, so
	''' pass only a file or folder name.
	''' </summary>
	Public Shared Function ContainsIllegalCharacters(ByVal path As String) As Boolean

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		Dim c As Char
		For Each c In _illegalChars
			If path.Contains(c) Then
				Return True
			End If
		Next

		Return False

	End Function

	Public Shared Function ContainsIllegalExtensionCharacters(ByVal path As String) As Boolean

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		Dim c As Char
		For Each c In _illegalExtensionChars
			If path.Contains(c) Then
				Return True
			End If
		Next

		Return False

	End Function

	''' <summary>
	''' Removes every occurrence of each listed character. A full path collapses, so "C:\a\b.txt"
	''' becomes "Cab.txt".
	''' </summary>
	Public Shared Function StripIllegalFileNameCharacters(ByVal path As String) As String

		If path Is Nothing Then
			Throw New ArgumentNullException("path")
		End If

		Dim c As Char
		For Each c In _illegalFileNameChars
			path = path.Replace(c, "")
		Next

		Return path

	End Function

	''' <summary>
	''' Splits on "|" and returns one zero-based entry, so ("a|b|c", 1) gives "b". An index outside
	''' the entries makes GetValue throw.
	''' </summary>
	Public Shared Function GetSection(ByVal items As String, ByVal index As Integer) As String

		If items Is Nothing Then
			Throw New ArgumentNullException("items")
		End If

		Dim arr As Array = items.Split("|"c)
		Return CStr(arr.GetValue(index))

	End Function

	''' <summary>
	''' Replaces one entry and rejoins with "|", keeping the entry count, so ("a|b|c", "x", 1) gives
	''' "a|x|c".
	''' </summary>
	Public Shared Function ReplaceSection(ByVal items As String, ByVal item As String, ByVal index As Integer) As String

		If items Is Nothing Then
			Throw New ArgumentNullException("items")
		End If

		Dim arr As Array = items.Split("|"c)
		arr.SetValue(item, index)

		Dim sb As New Text.StringBuilder
		Dim x As Integer
		For x = 0 To arr.Length - 1
			sb.Append(arr.GetValue(x))
			If x < arr.Length - 1 Then sb.Append("|")
		Next
		Return sb.ToString

	End Function

	Public Shared Function TruncateTabbedTitle(ByVal title As String) As String

		If title Is Nothing Then
			Throw New ArgumentNullException("title")
		End If

		' Keeps the first 14 and last 15 characters around "...", so any title over 32 characters
		' shrinks to at most 32.
		If title.Length > 32 Then
			title = title.Substring(0, 14).Trim & "..." & title.Substring(title.Length - 15).Trim
		End If

		Return title

	End Function

	''' <summary>
	''' Sleeps in 125 ms steps and pumps the message queue between them so the UI keeps painting.
	''' The wait rounds up to a multiple of 125 and always runs at least once, so 300 waits 375 ms
	''' and 0 waits 125 ms.
	''' </summary>
	Public Shared Sub Wait(ByVal interval As Integer)

		Dim delay As Integer
		Do
			System.Threading.Thread.Sleep(125)
			Application.DoEvents()
			delay += 125
		Loop Until delay >= interval

	End Sub


	''' <summary>
	''' The argument must contain a directory separator, otherwise LastIndexOf returns -1 and
	''' Substring throws. A path that does not yet exist is returned as is.
	''' </summary>
	Public Shared Function FindCopyOfFolder(ByVal destinationDirectoryName As String) As String

		Dim i As Integer = 1
		Dim path As String = destinationDirectoryName.Substring(0, destinationDirectoryName.LastIndexOf(IO.Path.DirectorySeparatorChar))
		Dim baseFileName As String = destinationDirectoryName.Substring(destinationDirectoryName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

		' Candidates run "Copy of X", then "Copy (2) of X", "Copy (3) of X" and so on, until a
		' name is free.
		Do While IO.Directory.Exists(destinationDirectoryName)
			If i = 1 Then
				destinationDirectoryName = IO.Path.Combine(path, "Copy of " & baseFileName)
			Else
				destinationDirectoryName = IO.Path.Combine(path, String.Format(Globalization.CultureInfo.CurrentCulture, "Copy ({0}) of ", i) & baseFileName)
			End If
			i += 1
		Loop

		Return destinationDirectoryName

	End Function

	''' <summary>
	''' Same naming sequence as FindCopyOfFolder, applied to files in the destination file's folder.
	''' </summary>
	Public Shared Function FindCopyOfFile(ByVal destinationFile As String) As String

		Dim i As Integer = 1
		Dim path As String = IO.Path.GetDirectoryName(destinationFile)
		Dim fileName As String = IO.Path.GetFileName(destinationFile)

		Do While IO.File.Exists(destinationFile)
			If i = 1 Then
				destinationFile = IO.Path.Combine(path, "Copy of " & fileName)
			Else
				destinationFile = IO.Path.Combine(path, String.Format("Copy ({0}) of ", i) & fileName)
			End If
			i += 1
		Loop

		Return destinationFile

	End Function

	Public Shared Function MoveFile(ByVal sourceFileName As String, _
																	ByVal destinationFileName As String _
																	) As Boolean
		Return MoveFile(sourceFileName, destinationFileName, False)
	End Function

	Public Shared Function MoveFile(ByVal sourceFileName As String, _
																	ByVal destinationFileName As String, _
																	ByVal prompt As Boolean _
																	) As Boolean

		' Asks only when the destination already exists, with No as the default button; answering
		' No returns False without touching either file.
		If prompt Then
			If IO.File.Exists(destinationFileName) Then
				Dim result As DialogResult = MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, _
																							 "A file with the name '{0}' already exists.  Do you want to replace it?", _
																							 IO.Path.GetFileName(destinationFileName)), _
																							 "Destination File Exists", _
																							 MessageBoxButtons.YesNo, _
																							 MessageBoxIcon.Question, _
																							 MessageBoxDefaultButton.Button2 _
																						 )
				If result = DialogResult.No Then
					Return False
				End If
			End If
		End If

		Try
			' A move onto the same path, ignoring case, becomes a rename of the file to the
			' destination's file name, which lets a case-only change go through RenameFile's
			' two-step move.
			If sourceFileName.Equals(destinationFileName, StringComparison.CurrentCultureIgnoreCase) Then
				Return RenameFile(sourceFileName, IO.Path.GetFileName(destinationFileName))
			Else
				' Overwrites an existing destination. Any exception, including from RenameFile's
				' branch, ends in False.
				My.Computer.FileSystem.MoveFile(sourceFileName, destinationFileName, True)
			End If
		Catch ex As Exception
			Return False
		End Try

		Return True

	End Function

	Public Shared Function MoveDirectory(ByVal sourceDirectoryName As String, _
																		ByVal destinationDirectoryName As String _
																		) As Boolean
		Return MoveDirectory(sourceDirectoryName, destinationDirectoryName, False)
	End Function

	Public Shared Function MoveDirectory(ByVal sourceDirectoryName As String, _
																		ByVal destinationDirectoryName As String, _
																		ByVal prompt As Boolean _
																		) As Boolean

		Dim result As Boolean = True

		Try
			If prompt Then
				' With prompt set, the shell shows its own progress and conflict dialogs, and a
				' user cancel throws, so it also returns False.
				My.Computer.FileSystem.MoveDirectory(sourceDirectoryName, destinationDirectoryName, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
			Else
				My.Computer.FileSystem.MoveDirectory(sourceDirectoryName, destinationDirectoryName, True)
			End If
		Catch ex As Exception
			result = False
		End Try

		Return result

	End Function

	Public Shared Function CopyFile(ByVal sourceFileName As String, _
																	ByVal destinationFileName As String _
																	) As Boolean
		Return CopyFile(sourceFileName, destinationFileName, False)
	End Function

	Public Shared Function CopyFile(ByVal sourceFileName As String, _
																	ByVal destinationFileName As String, _
																	ByVal prompt As Boolean _
																	) As Boolean

		If prompt Then
			If IO.File.Exists(destinationFileName) Then
				Dim result As DialogResult = MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, _
																							 "A file with the name '{0}' already exists.  Do you want to replace it?", _
																							 IO.Path.GetFileName(destinationFileName)), _
																							 "Destination File Exists", _
																							 MessageBoxButtons.YesNo, _
																							 MessageBoxIcon.Question, _
																							 MessageBoxDefaultButton.Button2 _
																						 )
				If result = DialogResult.No Then
					Return False
				End If
			End If
		End If

		' An existing destination is first copied to "<destination>.bak" so it can be put back if
		' the copy fails.
		Dim backupFileName As String = destinationFileName & ".bak"

		Try
			If IO.File.Exists(destinationFileName) Then
				IO.File.Copy(destinationFileName, backupFileName, True)
			End If

			' Creates any missing destination folder before copying.
			If Not IO.Directory.Exists(IO.Path.GetDirectoryName(destinationFileName)) Then
				IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(destinationFileName))
			End If

			IO.File.Copy(sourceFileName, destinationFileName, True)

			If IO.File.Exists(backupFileName) Then
				IO.File.Delete(backupFileName)
			End If
		Catch ex As Exception
			' Restores the old destination from the backup. The .bak file itself stays on disk on
			' this path.
			If IO.File.Exists(backupFileName) Then
				IO.File.Copy(backupFileName, destinationFileName, True)
			End If
			Return False
		End Try

		Return True

	End Function

	Public Shared Function CopyDirectory(ByVal sourceDirectoryName As String, _
																		ByVal destinationDirectoryName As String _
																		) As Boolean
		Return CopyDirectory(sourceDirectoryName, destinationDirectoryName, False)
	End Function

	Public Shared Function CopyDirectory(ByVal sourceDirectoryName As String, _
																		ByVal destinationDirectoryName As String, _
																		ByVal prompt As Boolean _
																		) As Boolean

		Dim result As Boolean = True

		Try
			If prompt Then
				' Same prompt and cancel behaviour as MoveDirectory.
				My.Computer.FileSystem.CopyDirectory(sourceDirectoryName, destinationDirectoryName, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
			Else
				My.Computer.FileSystem.CopyDirectory(sourceDirectoryName, destinationDirectoryName, True)
			End If
		Catch ex As Exception
			result = False
		End Try

		Return result

	End Function

	''' <summary>
	''' newName is a bare file name, not a path, and the file stays in its folder.
	''' </summary>
	Public Shared Function RenameFile(ByVal file As String, _
																 ByVal newName As String _
																) As Boolean

		Dim result As Boolean = True

		Try
			' When the new name matches the current one ignoring case, the file is moved to "RN"
			' plus the new name and then to the new name, so a case-only rename still takes
			' effect.
			If IO.Path.GetFileName(file).Equals(newName, StringComparison.CurrentCultureIgnoreCase) Then
				Dim tempFile As String = IO.Path.Combine(IO.Path.GetDirectoryName(file), "RN" & newName)
				IO.File.Move(file, tempFile)
				IO.File.Move(tempFile, IO.Path.Combine(IO.Path.GetDirectoryName(file), newName))
			Else
				My.Computer.FileSystem.RenameFile(file, newName)
			End If
		Catch ex As Exception
			result = False
		End Try

		Return result

	End Function

	''' <summary>
	''' Unlike RenameFile, destDirName is a full path. A case-only rename goes through the
	''' destination path with "RN" appended.
	''' </summary>
	<Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
	Public Shared Function RenameDirectory(ByVal sourceDirName As String, _
																				 ByVal destDirName As String _
																				 ) As Boolean

		Dim result As Boolean = True

		If sourceDirName Is Nothing Then
			Throw New ArgumentNullException("sourceDirName")
		End If

		Try
			If sourceDirName.Equals(destDirName, StringComparison.CurrentCultureIgnoreCase) Then
				Dim tempDirectory As String = destDirName & "RN"
				IO.Directory.Move(sourceDirName, tempDirectory)
				IO.Directory.Move(tempDirectory, destDirName)
			Else
				IO.Directory.Move(sourceDirName, destDirName)
			End If
		Catch ex As Exception
			result = False
		End Try

		Return result

	End Function

	Public Shared Sub OpenFile(ByVal path As String)

		' A missing file that is still in the recent list lets the user drop it from the list, and
		' Settings are saved at once. A missing file not in that list falls through to the open
		' logic below.
		If Not IO.File.Exists(path) AndAlso Environment.RecentFilesList.Contains(path) Then
			Dim result As DialogResult = MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, _
																						 "The file or folder '{0}' cannot be opened.  Do you want" & _
																						 " to remove the reference to it from the Recent List?", path),
																						 "Open File", _
																						 MessageBoxButtons.YesNo, _
																						 MessageBoxIcon.Question, _
																						 MessageBoxDefaultButton.Button1 _
																						 )

			If result = DialogResult.Yes Then
				Environment.RecentFilesList.Remove(path)
				Settings.Save()
			End If

		Else
      ' An extension mapped to a language key opens in an editor tab. Otherwise the
      ' LetWindowsDetermine setting picks between the shell association and an explanatory
      ' message.
      If Languages.GetLanguageKeyFromExtension(IO.Path.GetExtension(path)) IsNot Nothing Then
        TabbedDocuments.Open(path)

      Else
        If Settings.LetWindowsDetermine Then
          OpenFileByAssociation(path)
        Else
          Dim msg As String = "The selected file cannot be opened by Project Studio.  To open the file complete one of the following tasks within the File Extension function in the Options:" & _
          ControlChars.NewLine & ControlChars.NewLine & "1. Associate the file extension of this file to one of the available languages in the File Extension list; or" & _
          ControlChars.NewLine & ControlChars.NewLine & "2. Select option 'Let Windows determine application to open for unknown files' and Windows will attempt to open the file via an associated application automatically."
          MessageBox.Show(msg, "Open File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
        End If
      End If
    End If

	End Sub

	''' <summary>
	''' Same routing as the path overload, but uses the File's own Language instead of looking up
	''' the extension, and does not check whether the file exists.
	''' </summary>
	Public Shared Sub OpenFile(ByVal file As File)
		If file.Language IsNot Nothing Then
			TabbedDocuments.Open(file)
		Else
      If Settings.LetWindowsDetermine Then
        OpenFileByAssociation(file.FilePath)
      Else
        Dim msg As String = "The selected file cannot be opened by Project Studio.  To open the file complete one of the following tasks within the File Extension function in the Options:" & _
        ControlChars.NewLine & ControlChars.NewLine & "1. Associate the file extension of this file to one of the available languages in the File Extension list; or" & _
        ControlChars.NewLine & ControlChars.NewLine & "2. Select option 'Let Windows determine application to open for unknown files' and Windows will attempt to open the file via an associated application automatically."
        MessageBox.Show(msg, "Open File", MessageBoxButtons.OK, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1)
      End If
		End If
	End Sub

	Public Shared Function WriteTextToFile(ByVal path As String, ByVal text As String) As Boolean

		Try
			If IO.File.Exists(path) Then
				'delete the old file to cleanly start from scratch
				IO.File.Delete(path)
			End If

			If Not IO.Directory.Exists(IO.Path.GetDirectoryName(path)) Then
				IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
			End If

			' The file was deleted above, so append mode writes into a fresh file. WriteLine adds
			' a line break after the text. Any failure returns False.
			Dim sw As New IO.StreamWriter(path, True)
			sw.WriteLine(text)
			sw.Flush()
			sw.Close()
		Catch ex As Exception
			Return False
		End Try

		Return True

	End Function


	<Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
	Public Shared Function OpenFileByAssociation(ByVal fileName As String) As Boolean

		Dim result As Boolean = True

		Try
			' Process.Start with a document name lets the shell pick the associated program. Any
			' failure shows a message and returns False.
			Diagnostics.Process.Start(fileName)
		Catch ex As System.Exception
			result = False
			MessageBox.Show(String.Format(Globalization.CultureInfo.CurrentCulture, _
										 "Item '{0}' is not currently associated with any program and cannot be opened.", _
											 IO.Path.GetFileName(fileName)),
										 "Open File", _
										 MessageBoxButtons.OK, _
										 MessageBoxIcon.Information _
										 )
		End Try

		Return result

	End Function

	Public Shared Function FolderContainsFileType(ByVal path As String, ByVal extension As String) As Boolean

		Dim result As Boolean = False
		' A bare extension gets a leading wildcard, so ".vb" becomes the pattern "*.vb". A missing
		' folder gives False instead of throwing.
		If Not extension.StartsWith("*") Then
			extension = "*" & extension
		End If

		If System.IO.Directory.Exists(path) Then
			Dim searchResults() As String = System.IO.Directory.GetFiles(path, extension)
			result = (searchResults.Length > 0)
		End If

		Return result

	End Function

	''' <summary>
	''' Gives a coarse age such as "Today", "Yesterday", "3 days", "2 weeks", "5 months" or "1
	''' year". A date in the future yields "Today" because every count is then zero or negative.
	''' </summary>
	Public Shared Function GetTimeFrame(ByVal dateToCheck As Date) As String

			Dim AppDay, AppWeek, AppMonth, AppYear As Integer
			Dim DateDifference As System.TimeSpan

			DateDifference = Now.Subtract(dateToCheck)

			AppDay = DateDifference.Days
			DateDifference = Now.Subtract(dateToCheck)
			' CInt rounds, so 4 days gives AppWeek 1 and shows "1 week", while 3 days stays "3
			' days". 29 days shows "4 weeks" and 30 days shows "1 month".
			AppWeek = CInt(DateDifference.Days / 7)
			' AppMonth counts whole 30-day periods and AppYear whole 12-month periods. For example,
			' 200 days gives AppMonth 6, which shows "6 months".
			AppMonth = DateDifference.Days \ 30
			' 360 days gives AppMonth 12, hence AppYear 1 and "1 year".
			AppYear = AppMonth \ 12

			Dim date_str As String = "Today"

			If AppDay > 0 And AppWeek < 1 Then
				If AppDay = 1 Then
					date_str = "Yesterday"
				Else
					date_str = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0} days", AppDay)
				End If
			ElseIf AppWeek > 0 And AppMonth < 1 Then
				date_str = String.Format(Globalization.CultureInfo.CurrentCulture, "{0} week{1}", AppWeek, IIf(AppWeek = 1, "", "s"))
			ElseIf AppMonth > 0 And AppYear < 1 Then
				date_str = String.Format(Globalization.CultureInfo.CurrentCulture, "{0} month{1}", AppMonth, IIf(AppMonth = 1, "", "s"))
			ElseIf AppYear > 0 Then
				date_str = String.Format(Globalization.CultureInfo.CurrentCulture, "{0} year{1}", AppYear, IIf(AppYear = 1, "", "s"))
			End If

			Return date_str

	End Function

	Public Shared Sub SetProgramFileAssociations()
		Functions.SetProgramFileAssociations(False)
	End Sub

  ''' <summary>
  ''' Registers the .pssln extension with an open command that quotes both the executable path and
  ''' the %1 file argument, and uses the executable's first icon.
  ''' </summary>
  Public Shared Sub SetProgramFileAssociations(ByVal adviseCompleted As Boolean)

    Dim f As FileAssociation = New FileAssociation
    f.Extension = "pssln"
    f.ContentType = "application/ProjectStudio"
    f.FullName = "Project Studio Solution"
    f.ProperName = "Project Studio Solution"
    f.AddCommand("open", """" & Application.ExecutablePath & """ ""%1""")
    f.IconPath = Application.ExecutablePath
    f.IconIndex = 0
    ' Create writes the association first, and Refresh runs after it.
    f.Create()

    f.Refresh()

    If adviseCompleted Then
      MessageBox.Show("All default file associations have been restored.", Framework.Product.Name, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End If

    ' Clears the program's request to reset associations once they have been written.
    Environment.ResetFileAssociations = False

  End Sub

	Public Shared Function GetSystemFont(ByVal bold As Boolean) As System.Drawing.Font

		Dim style As System.Drawing.FontStyle = Drawing.FontStyle.Regular
		If bold Then
			style = Drawing.FontStyle.Bold
		End If

    ' Only the first character of the OS version string is parsed. Major version 6 gets Segoe UI 9
    ' pt; every other value, including "10.x" which parses as 1, gets Microsoft Sans Serif 8.25
    ' pt.
    Dim majorVersion As Integer = Convert.ToInt32(My.Computer.Info.OSVersion.Substring(0, 1))
    Return If(majorVersion = 6, _
      New Drawing.Font("Segoe UI", 9, style, Drawing.GraphicsUnit.Point, CType(0, Byte)), _
      New Drawing.Font("Microsoft Sans Serif", 8.25, style, Drawing.GraphicsUnit.Point, CType(0, Byte)))

  End Function

  Public Shared Function IsVista() As Boolean
    ' Uses the same first-character test as GetSystemFont.
    Return Convert.ToInt32(My.Computer.Info.OSVersion.Substring(0, 1)) = 6
  End Function

	Public Shared Function GetColor(ByVal colorId As String) As Color

		Dim color As New Color

		' "r,g,b" gives an opaque color from three integer parts. Non-numeric parts make CInt
		' throw, and fewer than three parts make the array index throw.
		If colorId.Contains(",") Then
			'get r,g,b from "r,g,b"
			Dim arr() As String = colorId.Split(","c)
			color = Color.FromArgb(CInt(arr(0)), CInt(arr(1)), CInt(arr(2)))
		Else
			' Any string without a comma is treated as a color name.
			color = Color.FromName(colorId)
		End If

		Return color

	End Function

	''' <summary>
	''' Produces the format GetColor reads: known or named colors keep their name, any other color
	''' becomes "r,g,b" with alpha dropped, so (10,20,30) gives "10,20,30".
	''' </summary>
	Public Shared Function SetColor(ByVal color As System.Drawing.Color) As String
		If color.IsKnownColor Or color.IsNamedColor Then
			Return color.Name
		Else
			Return String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0},{1},{2}", color.R, color.G, color.B)
		End If
	End Function

End Class
End Namespace
