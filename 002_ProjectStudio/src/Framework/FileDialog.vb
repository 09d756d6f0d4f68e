' Wraps the Windows Forms open and save dialogs in shared functions that take a title and a
' FilterType and return the chosen path or paths, or Nothing when the dialog is not closed with
' OK. Both functions build their filter string through GetFilter. GetFilter turns the FilterType
' into a pipe-separated list of description and pattern pairs and picks the entry the dialog
' starts on. For the all-files and language lists it gathers the language filters of enabled
' plug-ins in ascending priority order. SaveFile also passes the extension of the suggested file
' name, which narrows the language list to matching filters.
Imports System.IO

Namespace Framework

    ''' <summary>
    ''' Cannot be instantiated: the private constructor leaves only the shared members.
    ''' </summary>
    Public NotInheritable Class FileDialog

        Private Sub New()
        End Sub

#Region " FilterType "

        Public Enum FilterType
            AllFiles
            Project
            Solution
            Language
        End Enum

#End Region

        ''' <summary>
        ''' Passes Nothing as the directory, so the dialog keeps its own default starting folder.
        ''' </summary>
        Public Shared Function OpenFile(ByVal title As String, ByVal filter As FilterType, ByVal multipleFiles As Boolean) As String()
            Return OpenFile(title, filter, multipleFiles, Nothing)
        End Function

        Public Shared Function OpenFile(ByVal title As String, ByVal filter As FilterType, ByVal multipleFiles As Boolean, ByVal initialDirectory As String) As String()
            ' create dialog
            Dim fd As New OpenFileDialog()
            Dim result As New DialogResult()
            ' configure dialog
            Dim filterIndex As Integer
            Dim filterList As String = ""
            ' The extension argument is Nothing here, so in the Language case every plug-in filter
            ' is listed rather than only the matching ones.
            GetFilter(filter, filterIndex, filterList, Nothing)
            With fd
                .Title = title
                .Multiselect = multipleFiles
                .Filter = filterList
                .FilterIndex = filterIndex
                ' check if directory is valid
                If Not initialDirectory Is Nothing Then
                    ' Only a directory that was actually given is applied.
                    .InitialDirectory = initialDirectory
                End If

            End With
            result = fd.ShowDialog()
            ' With Multiselect off the array still holds the one selected path; a cancelled dialog
            ' gives Nothing rather than an empty array.
            If result = DialogResult.OK And fd.FileNames.Length > 0 Then
                Return fd.FileNames
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Returns the single confirmed path, or Nothing if the dialog is not closed with OK.
        ''' </summary>
        Public Shared Function SaveFile(ByVal title As String, ByVal fileName As String, ByVal filter As FilterType) As String
            ' create dialog
            Dim fd As New SaveFileDialog()
            Dim result As New DialogResult()
            ' Path.GetExtension keeps the leading dot, so "report.xml" gives ".xml", and a name
            ' with no extension gives an empty string.
            Dim extension As String = Path.GetExtension(fileName)
            ' configure dialog
            Dim filterIndex As Integer
            Dim filterList As String = ""
            GetFilter(filter, filterIndex, filterList, extension)
            With fd
                .Title = title
                .FileName = fileName
                .Filter = filterList
                .FilterIndex = filterIndex
                ' Only when the suggested name has an extension does that extension become the
                ' default added to names the user types without one.
                If extension.Length > 0 Then
                    .AddExtension = True
                    .DefaultExt = extension
                End If
            End With
            result = fd.ShowDialog()
            If result = DialogResult.OK And fd.FileNames.Length > 0 Then
                Return fd.FileName
            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Fills filterList with description|pattern pairs and sets filterIndex, the 1-based entry
        ''' the dialog starts on; extension is read only in the Language case.
        ''' </summary>
        Private Shared Sub GetFilter(ByVal filter As FilterType, _
                                     ByRef filterIndex As Integer, _
                                     ByRef filterList As String, _
                                     ByVal extension As String)
            Select Case filter
                Case FilterType.AllFiles
                    Dim i As Integer
                    ' The outer loop over levels 1 to PriorityLevels and the inner loop over all
                    ' plug-ins group filters by ascending priority and keep collection order
                    ' within a level; a plug-in whose priority lies outside that range is never
                    ' listed.
                    For i = 1 To PlugIns.PriorityLevels
                        For Each plugIn As Collections.PlugIn In PlugIns.Collection
                            If plugIn.Enabled AndAlso plugIn.Assembly.Priority = i Then
                                For Each language As Collections.Language In plugIn.Assembly.Languages.Collection
                                    For Each f As Collections.Filter In language.Filters.Collection
                                        If filterList.Length > 0 Then
                                            filterList &= "|"
                                        End If
                                        ' Each Filter is appended as a whole entry: it holds a
                                        ' full "text|pattern" pair.
                                        filterList &= f.Filter
                                    Next
                                Next
                            End If
                        Next
                    Next
                    If filterList.Length > 0 Then
                        filterList &= "|"
                    End If
                    ' The fixed image, audio and catch-all entries always close the list, so All
                    ' Files is the last entry.
                    filterList &= "Image Files (*.png;*.bmp;*.gif;*.jpg)|*.png;*.bmp;*.gif;*.jpg|Audio Files (*.wav;*.ogg)|*.wav;*.ogg|All Files (*.*)|*.*"
                    ' Counting the pipe-separated pieces and halving gives the number of entries,
                    ' which is also the index of the last one. With no plug-in filters there are 6
                    ' pieces, and 6 / 2 = 3 selects All Files (*.*). This relies on each appended
                    ' Filter holding exactly one pipe.
                    filterIndex = filterList.Split("|"c).GetLength(0) / 2
                Case FilterType.Solution
                    filterList = "Solution Files (*.pssln)|*.pssln"
                    filterIndex = 0
                Case FilterType.Project
                    filterList = "All Project Files (*.psproj)|*.psproj"
                    filterIndex = 0
                Case FilterType.Language
                    ' default filter type to all files
                    filterList = "All Files (*.*)|*.*"
                    ' filterList already holds the All Files entry, so a separator goes before
                    ' every matching plug-in filter.
                    For i As Integer = 1 To PlugIns.PriorityLevels
                        For Each plugIn As Collections.PlugIn In PlugIns.Collection
                            If plugIn.Enabled AndAlso plugIn.Assembly.Priority = i Then
                                For Each language As Collections.Language In plugIn.Assembly.Languages.Collection
                                    For Each f As Collections.Filter In language.Filters.Collection
                                        ' This is a case-insensitive substring test, so the
                                        ' extension ".XML" matches the wildcards "*.xml;*.xsd".
                                        ' When extension is Nothing, every filter is added.
                                        If extension Is Nothing OrElse f.Wildcards.ToLower.Contains(extension.ToLower) Then
                                            If filterList.Length > 0 Then
                                                filterList &= "|"
                                            End If
                                            filterList &= f.Filter
                                        End If
                                    Next
                                Next
                            End If
                        Next
                    Next
                    ' Index 2 is the first plug-in filter after the leading All Files entry.
                    filterIndex = 2
            End Select

        End Sub

    End Class

End Namespace
