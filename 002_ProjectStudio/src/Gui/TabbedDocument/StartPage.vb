Imports ProjectStudio.Framework
Imports System.IO
Imports RssToolkit
Imports System.ComponentModel
Imports System.Windows.Forms
Namespace Gui.TabbedDocument
Public Class StartPage

#Region " Variables "

    ''' <summary>
    ''' Written by bkgRSSLoader on its worker thread and read by SetStartPage on the browser's
    ''' thread. A failed load leaves the previous feed in place.
    ''' </summary>
    Private _rssFeed As GenericRssChannel
    ''' <summary>
    ''' Selects which news text SetStartPage renders. bkgLoader resets it to NotRead, and
    ''' bkgRSSLoader sets it to Read or Failed.
    ''' </summary>
    Private _feedStatus As readRssStatusTypes = readRssStatusTypes.NotRead

    ''' <summary>
    ''' Lets SetStartPage re-invoke itself on the browser control's thread when a background worker
    ''' calls it.
    ''' </summary>
    Public Delegate Sub SetStartPageHandler()

#End Region

#Region " Constructors "

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitialiseForm()

    End Sub

#End Region

#Region " Initialisation etc"

    Private Sub InitialiseForm()
        Font = Functions.GetSystemFont(False)

        bkgLoader.WorkerSupportsCancellation = True
        bkgRSSLoader.WorkerSupportsCancellation = True
    End Sub

    ''' <summary>
    ''' Both workers are disposed along with the page, so no further chained runs start from them.
    ''' </summary>
    Private Sub StartPage_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        bkgRSSLoader.Dispose()
        bkgLoader.Dispose()
    End Sub

    ''' <summary>
    ''' Rendering is done through the workers rather than directly. The first pass shows the
    ''' placeholder news text, and the feed result follows later.
    ''' </summary>
    Private Sub StartPage_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        If bkgLoader.IsBusy = False Then
            bkgLoader.RunWorkerAsync()
        End If
    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Restarts only when neither worker is busy, so the two-step chain is never overlapped. It
    ''' begins again with the NotRead placeholder, then fetches the feed afresh.
    ''' </summary>
    Public Sub RefreshStartPage()
        If Me.bkgLoader.IsBusy = False AndAlso Me.bkgRSSLoader.IsBusy = False Then
            Me.bkgLoader.RunWorkerAsync()
        End If
    End Sub

    Private ReadOnly Property ParentDockControl() As TD.SandDock.DockControl
        Get
            Return CType(Parent, TD.SandDock.DockControl)
        End Get
    End Property

#End Region

#Region " Background threads "

    ''' <summary>
    ''' Runs on a worker thread, so SetStartPage marshals itself onto the browser's thread. Because
    ''' the status was just reset, this render always shows the "Reading news feeds" message.
    ''' </summary>
    Private Sub bkgLoader_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkgLoader.DoWork
        _feedStatus = readRssStatusTypes.NotRead
        SetStartPage()
    End Sub

    ''' <summary>
    ''' An exception thrown in bkgLoader_DoWork arrives here as e.Error. In that case the feed is
    ''' never fetched and the page keeps its last render.
    ''' </summary>
    Private Sub bkgLoader_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkgLoader.RunWorkerCompleted
        If e.Error Is Nothing Then
            If bkgRSSLoader.IsBusy = False Then
                bkgRSSLoader.RunWorkerAsync()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any exception from loading the channel, such as a network or parse error, is swallowed and
    ''' recorded as Failed. The page then shows the failure text instead of crashing the worker.
    ''' </summary>
    Private Sub bkgRSSLoader_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkgRSSLoader.DoWork
        Try
            _rssFeed = GenericRssChannel.LoadChannel(Settings.NewsFeed)
            _feedStatus = readRssStatusTypes.Read
        Catch ex As Exception
            _feedStatus = readRssStatusTypes.Failed
        End Try

    End Sub

    ''' <summary>
    ''' Second render of the chain, now showing either the fetched items or the failure message.
    ''' </summary>
    Private Sub bkgRSSLoader_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bkgRSSLoader.RunWorkerCompleted
        SetStartPage()
    End Sub

#End Region

#Region " Thread safe methods "

    ''' <summary>
    ''' Rebuilds the whole page from resource templates on every call by replacing %...%
    ''' placeholders. Nothing from an earlier render is kept.
    ''' </summary>
    Private Sub SetStartPage()
        If Me.wbrStartPage.InvokeRequired = True Then
            Dim method As New SetStartPageHandler(AddressOf SetStartPage)
            ' Invoke blocks the calling worker until the render has finished on the UI thread.
            Me.wbrStartPage.Invoke(method)
        Else
            Dim html As String = My.Resources.Web.StartPageExpress.ToString

            Dim newsHTML As String = ""

            html = html.Replace("%PROGRAMNAME%", Product.Name)

            Dim sol As String = ""

            ' Each recent file becomes one list item. A file that no longer exists still appears,
            ' with "Unknown" as its age instead of a time frame from its last write.
            If Environment.RecentFilesList.Count > 0 Then
                For Each FileInTheList As String In Environment.RecentFilesList
                    Dim fileTimeFrame As String = "Unknown"
                    If File.Exists(FileInTheList) Then
                        Dim MyFileInfo As New FileInfo(FileInTheList)
                        fileTimeFrame = Functions.GetTimeFrame(MyFileInfo.LastWriteTime)
                    End If

                    Dim fileHtml As String = My.Resources.Web.FileListItemTemplate

                    fileHtml = fileHtml.Replace("%PATH%", FileInTheList)
                    fileHtml = fileHtml.Replace("%NAME%", Path.GetFileName(FileInTheList))
                    fileHtml = fileHtml.Replace("%UPDATED%", fileTimeFrame)

                    sol &= fileHtml
                Next
            Else
                Dim noSolHTML As String = My.Resources.Web.NoListItemTemplate
                sol &= noSolHTML
            End If

            html = html.Replace("%FILELIST%", sol)

            ' NotRead shows a waiting message and Failed shows guidance text. Read with a missing
            ' or empty feed leaves the news section blank.
            Select Case _feedStatus
                Case readRssStatusTypes.NotRead
                    newsHTML = "Reading news feeds, please wait...."
                Case readRssStatusTypes.Read
                    If _rssFeed IsNot Nothing Then
                        If _rssFeed.Items.Count > 0 Then
                            For Each post As GenericRssElement In _rssFeed.Items
                                Dim postHTML As String = My.Resources.Web.FeedItemTemplate

                                ' Feed values come from an external source and are HTML-encoded
                                ' before being inserted into the page markup.
                                postHTML = postHTML.Replace("%TITLE%", System.Net.WebUtility.HtmlEncode(post.Item("Title")))
                                postHTML = postHTML.Replace("%AUTHOR%", System.Net.WebUtility.HtmlEncode(post.Item("Author")))
                                postHTML = postHTML.Replace("%CATEGORY%", System.Net.WebUtility.HtmlEncode(post.Item("Category")))
                                postHTML = postHTML.Replace("%PUBDATE%", System.Net.WebUtility.HtmlEncode(post.Item("PubDate")))
                                postHTML = postHTML.Replace("%DESCRIPTION%", System.Net.WebUtility.HtmlEncode(post.Item("Description")))

                                newsHTML &= postHTML
                            Next
                        End If
                    End If
                Case readRssStatusTypes.Failed
                    newsHTML = "Unable to read the current news channel as your internet connection might be unavailable or the news channel might not be valid.  To change the news channel, on the Tools menu click Options, then expand Environment and click Startup."
            End Select

            html = html.Replace("%RSSFEEDS%", newsHTML)

            ' Setting DocumentText itself raises Navigating. That navigation uses none of the
            ' schemes handled below, so it is not cancelled.
            Me.wbrStartPage.DocumentText = html
        End If
    End Sub

#End Region

#Region " Other events "

    ''' <summary>
    ''' Links in the generated page use custom schemes, which are cancelled and routed to
    ''' application actions. Plain http links open in a tabbed browser, while any other scheme
    ''' navigates inside the start page.
    ''' </summary>
    Private Sub wbrStartPage_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles wbrStartPage.Navigating
        If e.Url.Scheme.Equals("solutionname", StringComparison.CurrentCultureIgnoreCase) Then
            e.Cancel = True

            ' Each "/" in the local path becomes the platform separator, then any run of three
            ' backslashes collapses to two. For example, "\\\server\a.sln" becomes
            ' "\\server\a.sln".
            Dim filename As String = e.Url.LocalPath.Replace("/"c, Path.DirectorySeparatorChar).Replace("\\\", "\\")

            Buttons.OpenRecentProjectSelected(filename)
        ElseIf e.Url.Scheme.Equals("filename", StringComparison.CurrentCultureIgnoreCase) Then
            e.Cancel = True

            Dim filename As String = e.Url.LocalPath.Replace("/"c, Path.DirectorySeparatorChar).Replace("\\\", "\\")

            Functions.OpenFile(filename)
        ElseIf e.Url.Scheme.Equals("system", StringComparison.CurrentCultureIgnoreCase) Then
            e.Cancel = True

            ' Slashes are stripped and the text upper-cased, so "system:/newsolution/" matches
            ' NEWSOLUTION. Unrecognised commands are still cancelled and do nothing.
            Select Case e.Url.LocalPath.Replace("/", "").ToUpperInvariant
                Case "NEWSOLUTION"
                    Buttons.NewSolution()
                Case "OPENSOLUTION"
                    Buttons.OpenSolution()
                Case "RELEASENOTES"
                    ' The release notes resource is written to the application's startup folder on
                    ' each click, then opened through a file URI.
                    Dim filename As String = Path.Combine(Application.StartupPath, "ReleaseNotes.htm")
                    Functions.WriteTextToFile(filename, My.Resources.Web.ReleaseNotes)

                    TabbedDocuments.OpenWebBrowser(New Uri("file://" & filename))
            End Select

        ElseIf e.Url.Scheme.Equals("http", StringComparison.CurrentCultureIgnoreCase) Then
            e.Cancel = True
            TabbedDocuments.OpenWebBrowser(e.Url)
        End If
    End Sub

    Private Sub wbrStartPage_StatusTextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles wbrStartPage.StatusTextChanged
    End Sub

#End Region

    ''' <summary>
    ''' The numeric values are not used anywhere in this class. Only the three named states matter
    ''' to the Select Case in SetStartPage.
    ''' </summary>
    Private Enum readRssStatusTypes
        NotRead = 0
        Read = 1
        Failed = 2
    End Enum

End Class
End Namespace
