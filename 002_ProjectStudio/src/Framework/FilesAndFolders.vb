' Holds the application's folder and file locations, each computed once from the user's documents
' folder, the local application data folder or the executable's startup folder. Callers read a
' location either through its named property or through Item with a Locations value. CreateFolder
' resolves a Locations value through Item and makes sure the folder exists on disk. Initialise
' creates the user folder and its code snippets subfolder, so it has to run before anything relies
' on them existing.
Imports System.Diagnostics.CodeAnalysis
Imports System.IO

Namespace Framework

    Public NotInheritable Class FilesAndFolders

        ' default folders
        Private Shared _userFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Project Studio 2007")
        ''' <summary>
        ''' Plug-ins and the shipped code snippets sit beside the executable, not in the user
        ''' profile.
        ''' </summary>
        Private Shared _plugInsFolder As String = Path.Combine(Application.StartupPath, "PlugIns")
        Private Shared _tempApplicationsFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Temporary Applications")
        Private Shared _tempFilesFolder As String = Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Temporary Files")
        Private Shared _codeSnippetsFolder As String = Path.Combine(Application.StartupPath, "CodeSnippets")

        ' default files
        Private Shared _userSettings As String = Path.Combine(_userFolder, "Settings", "UserSettings.pssettings")

        ' user specific folder
        Private Shared _userCodeSnippetsFolder As String = Path.Combine(_userFolder, "CodeSnippets")

        Private Sub New()
        End Sub

#Region " Locations "

        Public Enum Locations
            UserFolder
            PlugInsFolder
            TempApplicationsFolder
            TempFilesFolder
            CodeSnippetsFolder
            UserCodeSnippetsFolder
            UserSettings
        End Enum

#End Region

        ''' <summary>
        ''' Creates only the user folder and its CodeSnippets subfolder. The Settings folder that
        ''' holds UserSettings, the temp folders and the plug-in folder are not created here.
        ''' </summary>
        Public Shared Sub Initialise()
            ' create user folder
            CreateFolder(Locations.UserFolder)
            ' create code snippets folder
            CreateFolder(Locations.UserCodeSnippetsFolder)
        End Sub

        <SuppressMessage("Microsoft.Design", "CA1031:DoNotCatchGeneralExceptionTypes")> _
        Public Shared Function CreateFolder(ByVal location As Locations) As Boolean
            Try
                Dim dir As String = Item(location)
                If Path.HasExtension(dir) Then
                    ' get directory name from filename
                    dir = Path.GetDirectoryName(dir)
                End If
                If Not Directory.Exists(dir) Then
                    Directory.CreateDirectory(dir)
                End If
                Return True
            Catch ex As Exception
                ' return false
                Return False
            End Try
        End Function

        Public Shared ReadOnly Property UserSettings() As String
            Get
                Return _userSettings
            End Get
        End Property

        Public Shared ReadOnly Property PlugInsFolder() As String
            Get
                Return _plugInsFolder
            End Get
        End Property

        Public Shared ReadOnly Property TempApplicationsFolder() As String
            Get
                Return _tempApplicationsFolder
            End Get
        End Property

        Public Shared ReadOnly Property TempFilesFolder() As String
            Get
                Return _tempFilesFolder
            End Get
        End Property

        Public Shared ReadOnly Property CodeSnippetsFolder() As String
            Get
                Return _codeSnippetsFolder
            End Get
        End Property

        Public Shared ReadOnly Property UserCodeSnippetsFolder() As String
            Get
                Return _userCodeSnippetsFolder
            End Get
        End Property

        ''' <summary>
        ''' Maps each Locations value to its stored path; a value outside the enum falls through to
        ''' Nothing.
        ''' </summary>
        Public Shared ReadOnly Property Item(ByVal location As Locations) As String
            Get
                Select Case location
                    Case Locations.UserFolder
                        Return _userFolder
                    Case Locations.UserSettings
                        Return _userSettings
                    Case Locations.PlugInsFolder
                        Return _plugInsFolder
                    Case Locations.TempApplicationsFolder
                        Return _tempApplicationsFolder
                    Case Locations.TempFilesFolder
                        Return _tempFilesFolder
                    Case Locations.CodeSnippetsFolder
                        Return _codeSnippetsFolder
                    Case Locations.UserCodeSnippetsFolder
                        Return _userCodeSnippetsFolder
                End Select
                Return Nothing
            End Get
        End Property

    End Class

End Namespace
