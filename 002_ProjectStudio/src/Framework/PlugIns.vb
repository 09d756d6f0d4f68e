#Const CODE_ANALYSIS = True

#Region " Imports "

Imports System.Reflection
Imports System.Text
Imports System.Diagnostics.CodeAnalysis

Imports ProjectStudio.Collections
Imports ProjectStudio.Interfaces

#End Region

Namespace Framework

    Public NotInheritable Class PlugIns

#Region " Constructors "

        Private Sub New()
        End Sub

#End Region

#Region " Methods "

        Public Shared Sub Initialise()
            ' Clearing first keeps a repeated call from listing plugins twice.
            _items.Clear()

            '/ Load plugins first, so they override the Express versions if a Professional licence has been purchased
            LoadPlugIns(Application.StartupPath, "ProjectStudio.Interfaces.IPlugIn")
            ' A plugin whose name is already in the collection is skipped, so a DLL in the startup
            ' folder takes precedence over one with the same name in this folder.
            LoadPlugIns(FilesAndFolders.PlugInsFolder, "ProjectStudio.Interfaces.IPlugIn")
        End Sub

        Public Shared ReadOnly Property Collection() As PlugInCollection
            Get
                Return _items
            End Get
        End Property

        Public Shared ReadOnly Property PriorityLevels() As Integer
            Get
                Return _priorityLevels
            End Get
        End Property

        Public Shared Sub ValidationWarning()
            ' No message appears when every plugin is licensed.
            If _items.TotalUnlicenced() > 0 Then
                Dim sMessage As String = "Warning: The following language plugins were found but you do not have a sufficient licence to use them:" + vbCrLf + vbCrLf
                For Each item As PlugIn In _items
                    If item.Unlicenced Then sMessage = sMessage + " - " + item.Assembly.Name + vbCrLf
                Next
                MessageBox.Show(sMessage, Product.Name + " Licence", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End Sub

        Public Shared Function PlugInListSplash() As String
            Dim sText As New System.Text.StringBuilder
            For Each item As PlugIn In _items
                sText.AppendLine(item.Assembly.Summary)
            Next
            PlugInListSplash = sText.ToString
        End Function

        Public Shared Sub Dispose()
            ' Each plugin's instance is disposed before the list is emptied.
            For Each pPlugIn As PlugIn In _items
                pPlugIn.Assembly.Dispose()
            Next
            _items.Clear()
        End Sub

        Private Shared Sub LoadPlugIns(ByVal path As String, ByVal interfaceName As String)

            '/ Loads PlugIns available in the specified folder
            '/ Subfolders are not searched; DLLs are assume to be in the specified folder

            If System.IO.Directory.Exists(path) Then

                '/ Get all the files in the specified folder that match the PlugIn wildcard filter
                Dim files As String() = IO.Directory.GetFileSystemEntries(path, "*.dll")

                '/ Get them into memory
                Dim dllAssembly As Assembly
                For Each file As String In files
                    Try
                        ' A DLL that fails to load or examine is reported and skipped, and the
                        ' loop carries on with the next file.
                        dllAssembly = Assembly.LoadFrom(file)
                        '/ Within each file, get all its types
                        ExamineAssembly(dllAssembly, interfaceName)
                    Catch e As Exception
                        MessageBox.Show(e.Message, "[PlugIns:LoadPlugIns] Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                Next
            End If
        End Sub

        <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
        Private Shared Sub ExamineAssembly(ByVal dllAssembly As Assembly, ByVal interfaceName As String)

            '/ Loop through each type in the DLL, extracting features of each type
            '/ Only look for Public classes that implement the InterfaceName interface
            '/ Sets the list of features found in the class

            Dim itemType As System.Type = Nothing
            Dim interfaceType As System.Type = Nothing
            Dim newPlugIn As PlugIn = Nothing

            '/ Extract Assemblyed types
            For Each itemType In dllAssembly.GetTypes
                With itemType
                    '/ We only want a class we can create an instance of
                    '/ and one that implements the interface
                    '/ we also choose to ignore abstract classes, delegates, enums, interfaces, structures
                    If .IsPublic AndAlso (.Attributes And TypeAttributes.Abstract) <> TypeAttributes.Abstract Then
                        '/ See if it implements the Interface we want
                        interfaceType = itemType.GetInterface(interfaceName, True)
                        '/ If it does, create an instance of it and add its actionables to the list and continue
                        If Not interfaceType Is Nothing Then
                            newPlugIn = New PlugIn
                            newPlugIn.AssemblyPath = dllAssembly.Location
                            newPlugIn.ClassName = itemType.FullName
                            newPlugIn.Assembly = CType(CreateInstance(newPlugIn), IPlugIn)
                            If newPlugIn.Assembly Is Nothing Then Exit For
                            ' The new instance is disposed and dropped when its name is already listed, and the
                            ' rest of this DLL is not examined.
                            If _items.Contains(newPlugIn.Assembly.Name) Then
                                newPlugIn.Assembly.Dispose()
                                Exit For
                            End If
                            _items.Add(newPlugIn)
                            ' Initialise runs for every listed plugin, licensed or not, and before
                            ' its licence is read. Activate runs only for enabled ones.
                            newPlugIn.Assembly.Initialise()
                            ' Under Express every plugin passes. Under Professional the plugin's
                            ' own licence must hold. Any other edition type marks it unlicensed.
                            If (Licence.EnvironmentType = Licence.EnvironmentTypes.Professional And (newPlugIn.Assembly.Licence.IsLicenced)) Or (Licence.EnvironmentType = Licence.EnvironmentTypes.Express) Then
                                newPlugIn.Enabled = Settings.GetPlugInStatus(newPlugIn.Assembly.Name)
                                ' The reboot status starts equal to the current state.
                                newPlugIn.StatusOnReboot = newPlugIn.Enabled
                                If newPlugIn.Enabled Then
                                    newPlugIn.Assembly.Activate()
                                End If
                            Else
                                ' Unlicensed plugins stay in the collection for the warning but
                                ' are disabled and never activated, whatever the saved setting
                                ' says.
                                newPlugIn.Unlicenced = True
                                newPlugIn.Enabled = False
                                newPlugIn.StatusOnReboot = False
                            End If
                            ' Only the first matching type in each DLL becomes a plugin.
                            Exit For
                        End If
                    End If
                End With
            Next
        End Sub

        Public Shared Function CreateInstance(ByVal plugInItem As PlugIn) As Object
            CreateInstance = Nothing
            ' The result stays Nothing if loading or creation fails, after the error has been
            ' shown.
            If plugInItem Is Nothing Then Throw New ArgumentNullException("plugInItem")
            Dim thisAssembly As Assembly
            Try
                ' Load the required Assembly into the application domain
                thisAssembly = Assembly.LoadFrom(plugInItem.AssemblyPath)
                ' Create the class and place in the return instance
                CreateInstance = thisAssembly.CreateInstance(plugInItem.ClassName)
            Catch e As Exception
                MessageBox.Show(e.Message, "Services.CreateInstance", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Function

#End Region

#Region " Properties "

        Private Shared _items As New PlugInCollection
        Private Shared _priorityLevels As Integer = 4

#End Region

    End Class
End Namespace
