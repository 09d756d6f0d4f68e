Imports ProjectStudio.Gui.Controls
Imports ProjectStudio.Interfaces

''' <summary>
''' The plug-in's option pages, which its entry class's file lists in NewPages. They are made on
''' first use and kept, because the Options form detaches them when it closes, and each call is
''' passed on to every page.
''' </summary>
Partial Public Class PlugInOptions
    Implements IOptions

    Private _pages As List(Of UserOptions)

    Private ReadOnly Property Pages() As List(Of UserOptions)
        Get
            If _pages Is Nothing Then
                _pages = New List(Of UserOptions)(NewPages())
            End If
            Return _pages
        End Get
    End Property

    ''' <summary>
    ''' The Options form calls this each time it opens, so the pages show the current settings.
    ''' </summary>
    Public Sub Initialise() Implements IOptions.Initialise
        LoadSettings()
    End Sub

    Public Sub LoadSettings() Implements IOptions.LoadSettings
        For Each page As UserOptions In Pages
            page.LoadSettings()
        Next
    End Sub

    Public Sub SaveSettings() Implements IOptions.SaveSettings
        For Each page As UserOptions In Pages
            page.SaveSettings()
        Next
    End Sub

    Public Function Component(ByVal id As String) As UserOptions Implements IOptions.Component
        For Each page As UserOptions In Pages
            If page.Id.Equals(id, StringComparison.OrdinalIgnoreCase) Then Return page
        Next
        Return Nothing
    End Function

    Public Function Changed() As Boolean Implements IOptions.Changed
        For Each page As UserOptions In Pages
            If page.Changed Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Runs just before the framework saves its settings. Pages write back when focus leaves
    ''' them, so a changed page is also written here in case focus never left it.
    ''' </summary>
    Public Sub WarningMessage() Implements IOptions.WarningMessage
        For Each page As UserOptions In Pages
            If page.Changed Then page.SaveSettings()
            page.WarningMessage()
        Next
    End Sub

    Public Sub UpdateSettingsChanges() Implements IOptions.UpdateSettingsChanges
        For Each page As UserOptions In Pages
            page.UpdateSettingsChanges()
        Next
    End Sub

    Public ReadOnly Property Items() As String Implements IOptions.Items
        Get
            Return PlugInBase.ReadXml("/PlugIn/Options")
        End Get
    End Property

    Public Sub Dispose() Implements IOptions.Dispose
        If _pages Is Nothing Then Return
        For Each page As UserOptions In _pages
            page.Dispose()
        Next
        _pages = Nothing
    End Sub

End Class
