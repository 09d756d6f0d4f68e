Imports System.IO
Imports ProjectStudio.Framework
Imports ProjectStudio.Gui.TabbedDocument
Imports TD.SandDock
Imports Xunit

''' <summary>
''' J26 Start Page, J27 Web browser tab, J29 Window menu, tab menu, toolbars and panes.
''' </summary>
Public Class WindowsAndWebTests

    Private Shared Function TempFolder() As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "ww-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Return folder
    End Function

    ''' <summary>Runs check on the window thread until it holds, for up to 20 seconds.</summary>
    Private Shared Function WaitFor(ByVal check As Func(Of Boolean)) As Boolean
        For i As Integer = 1 To 200
            If OnUi(check) Then Return True
            Threading.Thread.Sleep(100)
        Next
        Return False
    End Function

    Private Shared Function StartPageText() As String
        Dim page = Environment.DockingManager.Documents.Select(Function(d) d.Controls(0)).OfType(Of StartPage)().First()
        Return page.Controls.OfType(Of Madisoft.Controls.WebBrowser)().Single().DocumentText
    End Function

    <Fact>
    Public Sub StartPageShowsTheItemsOfTheNewsFeedFile()
        Program.Ide()
        Dim feed As String = Path.Combine(TempFolder(), "news.xml")
        File.WriteAllText(feed, "<rss version=""2.0""><channel><title>T</title><item><title>First news</title><author>Ann</author><description>Hello there</description></item></channel></rss>")
        Dim oldFeed As String = Settings.NewsFeed
        Try
            Settings.NewsFeed = feed
            OnUi(Sub() TabbedDocuments.OpenStartPage())
            Dim tries As Integer = 0
            Assert.True(WaitFor(Function()
                                    ' Asks again every 3 seconds, in case a load was still running.
                                    If tries Mod 30 = 0 Then TabbedDocuments.RefreshStartPage()
                                    tries += 1
                                    Return StartPageText().Contains("First news")
                                End Function))
            Assert.Contains("Hello there", OnUi(Function() StartPageText()))
        Finally
            Settings.NewsFeed = oldFeed
        End Try
    End Sub

End Class
