' Stores the application-wide choice of what to do at startup and carries it out. Initialise fills
' the shared list of offered options, and the SelectedItem setter accepts only values present in
' that list, so Initialise must run before any assignment or every value falls back to
' ShowStartPage. ActivateStartupAction then acts on the stored choice by opening a tabbed
' document, a solution or files.
Imports ProjectStudio.Collections

Namespace Framework
    Public NotInheritable Class Startup

        ''' <summary>
        ''' Private, so the class is used only through its shared members.
        ''' </summary>
        Private Sub New()
        End Sub

        Public Enum StartupTypes
            ShowStartPage
            ShowEmptyEnvironment
            OpenHomePage
            LoadLastSolution
            ShowOpenSolution
            ShowNewSolution
            LoadLastFiles
        End Enum

        ''' <summary>
        ''' Each item's Id is the enum's integer value, which is what the SelectedItem setter
        ''' matches against.
        ''' </summary>
        Public Shared Sub Initialise()
            _items.Add(New StartupItem(CInt(StartupTypes.OpenHomePage), "Open home page"))
            _items.Add(New StartupItem(CInt(StartupTypes.LoadLastFiles), "Load last loaded files"))
            _items.Add(New StartupItem(CInt(StartupTypes.ShowEmptyEnvironment), "Show empty environment"))
            _items.Add(New StartupItem(CInt(StartupTypes.ShowStartPage), "Show start page"))
        End Sub

        Private Shared _items As New StartupItemCollection
        Public Shared ReadOnly Property Items() As StartupItemCollection
            Get
                Return _items
            End Get
        End Property

        Private Shared _selectedItem As StartupTypes = StartupTypes.ShowStartPage
        Public Shared Property SelectedItem() As StartupTypes
            Get
                Return _selectedItem
            End Get
            Set(ByVal Value As StartupTypes)
                ' Linear search of the registered items by Id; for example, setting
                ' LoadLastSolution (Id 3) finds no item, since Initialise never adds it, and
                ' stores ShowStartPage instead.
                Dim found As Boolean = False
                For Each item As StartupItem In _items
                    If item.Id = CInt(Value) Then
                        found = True
                        Exit For
                    End If
                Next
                If found = False Then
                    Value = StartupTypes.ShowStartPage
                End If
                _selectedItem = Value
            End Set
        End Property

        Public Shared Sub ActivateStartupAction()
            Select Case _selectedItem
                Case StartupTypes.ShowStartPage
                    TabbedDocuments.Open(TabbedDocuments.BuiltInTabbedDocuments.StartPage)
                Case StartupTypes.ShowEmptyEnvironment
                    ' Leave blank
                Case StartupTypes.OpenHomePage
                    TabbedDocuments.Open(TabbedDocuments.BuiltInTabbedDocuments.WebBrowser)
                Case StartupTypes.LoadLastSolution
                    ' Only the most recent entry, index 0, is tried; if it no longer exists on
                    ' disk nothing opens.
                    If Environment.RecentProjectsList.Count > 0 Then
                        Dim file As String = Environment.RecentProjectsList.Item(0)
                        If IO.File.Exists(file) = True Then
                            Manager.OpenSolution(file)
                        End If
                    End If
                Case StartupTypes.ShowOpenSolution
                    Buttons.OpenSolution()
                Case StartupTypes.ShowNewSolution
                    Buttons.NewSolution()
                Case StartupTypes.LoadLastFiles
                    Manager.OpenStartupFiles()
            End Select
        End Sub

    End Class

End Namespace
