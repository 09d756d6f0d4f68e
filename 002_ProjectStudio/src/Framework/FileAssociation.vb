Imports Microsoft.Win32

Namespace Framework
	''' <summary>
	''' Registers a file extension with its content type, description, icon and shell commands in
	''' the current user's classes key of the registry (the one the platform provides).
	''' </summary>
	Public Class FileAssociation

		Private ReadOnly _commands As New Dictionary(Of String, String)

		Public Property Extension() As String
		Public Property ContentType() As String
		Public Property FullName() As String
		Public Property ProperName() As String
		Public Property IconPath() As String
		Public Property IconIndex() As Integer

		Public Sub AddCommand(ByVal verb As String, ByVal command As String)
			_commands(verb) = command
		End Sub

		Public Sub Create()
			Using classes As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes")
				Using extensionKey As RegistryKey = classes.CreateSubKey("." & Extension)
					extensionKey.SetValue("", ProperName)
					extensionKey.SetValue("Content Type", ContentType)
				End Using
				Using typeKey As RegistryKey = classes.CreateSubKey(ProperName)
					typeKey.SetValue("", FullName)
					typeKey.CreateSubKey("DefaultIcon").SetValue("", IconPath & "," & IconIndex.ToString(Globalization.CultureInfo.InvariantCulture))
					For Each command As KeyValuePair(Of String, String) In _commands
						typeKey.CreateSubKey("shell\" & command.Key & "\command").SetValue("", command.Value)
					Next
				End Using
			End Using
		End Sub

		''' <summary>
		''' Tells the desktop that associations changed; there is no shell to notify here, so the
		''' registry entries written by Create are all there is.
		''' </summary>
		Public Sub Refresh()
		End Sub

	End Class
End Namespace
