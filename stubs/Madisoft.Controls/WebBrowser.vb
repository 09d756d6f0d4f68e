' A small stand-in for Madisoft.Controls, written from this project's callers, with only the
' members they use. The Windows Forms WebBrowser is inert under Mono, so this is a plain browser of
' its own: it shows a page's title and text, with the page's links as clickable links.

Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Threading

Namespace Madisoft.Controls

    ''' <summary>A navigation or new window about to happen; Cancel stops it.</summary>
    Public Class BrowserExtendedNavigatingEventArgs
        Inherits CancelEventArgs

        Public Sub New(url As String)
            Me.Url = url
        End Sub

        Public ReadOnly Property Url As String
    End Class

    ''' <summary>
    ''' Loads a page from DocumentText, a file URL or an http URL, keeps a history and raises the
    ''' navigation events. Links open in place, or raise BeforeNewWindow for target="_blank",
    ''' Shift+click or a middle click. Members may be called from any thread.
    ''' </summary>
    Public Class WebBrowser
        Inherits Control

        Private Class Entry
            Public Url As Uri
            Public Html As String
        End Class

        Private Class Link
            Public Start, Length As Integer
            Public Href, Target As String
        End Class

        Private Shared ReadOnly Blank As New Uri("about:blank")
        ''' <summary>
        ''' Scripts and styles are cut out before rendering, so no script ever runs and no style
        ''' applies here, unlike the Windows Forms WebBrowser, which runs a page's scripts and lays
        ''' the page out by its styles.
        ''' </summary>
        Private Shared ReadOnly Hidden As New Regex("<!--.*?-->|<(script|style|title)\b.*?</\1\s*>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        Private Shared ReadOnly TitlePattern As New Regex("<title\b[^>]*>(.*?)</title\s*>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
        Private Shared ReadOnly TagPattern As New Regex("<(/?)([a-zA-Z][a-zA-Z0-9]*)((?:[^>""']|""[^""]*""|'[^']*')*)>|<[!?][^>]*>", RegexOptions.Singleline)
        Private Shared ReadOnly AttributePattern As New Regex("([\w:-]+)\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s""'>]+))")

        Private ReadOnly _view As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True, .BorderStyle = BorderStyle.None,
            .BackColor = SystemColors.Window, .DetectUrls = False, .WordWrap = True, .ShortcutsEnabled = True}
        Private ReadOnly _uiThread As Thread = Thread.CurrentThread
        Private ReadOnly _pending As New List(Of Action)
        Private ReadOnly _history As New List(Of Entry)
        Private _index As Integer = -1
        Private _links As New List(Of Link)
        Private _anchors As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        Private _source As String = ""
        Private _title As String = ""
        Private _status As String = ""
        Private _busy As Boolean
        Private _generation As Integer

        Public Event Navigating(sender As Object, e As WebBrowserNavigatingEventArgs)
        Public Event Navigated(sender As Object, e As WebBrowserNavigatedEventArgs)
        Public Event DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)
        Public Event ProgressChanged(sender As Object, e As WebBrowserProgressChangedEventArgs)
        Public Event StatusTextChanged As EventHandler
        Public Event BeforeNavigate(sender As Object, e As BrowserExtendedNavigatingEventArgs)
        Public Event BeforeNewWindow(sender As Object, e As BrowserExtendedNavigatingEventArgs)

        Public Sub New()
            Controls.Add(_view)
            AddHandler _view.MouseUp, AddressOf View_MouseUp
            AddHandler _view.MouseMove, AddressOf View_MouseMove
            AddHandler _view.GotFocus, Sub(s, e) OnGotFocus(e)
            AddHandler _view.LostFocus, Sub(s, e) OnLostFocus(e)
        End Sub

#Region " Properties "

        ''' <summary>
        ''' These four are stored and never read in this stub, so setting them changes nothing. In
        ''' the Windows Forms WebBrowser they govern whether a document dropped on the control is
        ''' opened, whether its shortcut menu shows, whether script error dialogs appear and whether
        ''' its keyboard shortcuts work.
        ''' </summary>
        Public Property AllowWebBrowserDrop As Boolean = True
        Public Property IsWebBrowserContextMenuEnabled As Boolean = True
        Public Property ScriptErrorsSuppressed As Boolean
        Public Property WebBrowserShortcutsEnabled As Boolean = True

        Public ReadOnly Property CanGoBack As Boolean
            Get
                Return _index > 0
            End Get
        End Property

        Public ReadOnly Property CanGoForward As Boolean
            Get
                Return _index < _history.Count - 1
            End Get
        End Property

        ''' <summary>True while a file or http page is being read.</summary>
        Public ReadOnly Property IsBusy As Boolean
            Get
                Return _busy
            End Get
        End Property

        Public ReadOnly Property DocumentTitle As String
            Get
                Return _title
            End Get
        End Property

        Public ReadOnly Property StatusText As String
            Get
                Return _status
            End Get
        End Property

        ''' <summary>The current page's address (about:blank for DocumentText); setting it navigates.</summary>
        Public Property Url As Uri
            Get
                Return If(_index < 0, Nothing, _history(_index).Url)
            End Get
            Set(value As Uri)
                Dim entry As New Entry With {.Url = If(value, Blank)}
                Dim path As String = entry.Url.LocalPath
                If entry.Url.IsFile AndAlso path.Contains("#") AndAlso Not File.Exists(path) Then
                    ' A file path given with its #anchor, as help paths are.
                    entry.Url = New UriBuilder(New Uri(path.Substring(0, path.LastIndexOf("#"c)))) With {.Fragment = path.Substring(path.LastIndexOf("#"c) + 1)}.Uri
                End If
                RunOnUi(Sub() Open(entry, -1))
            End Set
        End Property

        ''' <summary>The current page's HTML; setting it shows the given HTML as about:blank.</summary>
        Public Property DocumentText As String
            Get
                Return _source
            End Get
            Set(value As String)
                Dim entry As New Entry With {.Url = Blank, .Html = If(value, "")}
                RunOnUi(Sub() Open(entry, -1))
            End Set
        End Property

#End Region

#Region " Navigation "

        ''' <summary>Opens an absolute URL or file path; text without a scheme is taken as http.</summary>
        Public Sub Navigate(url As String)
            If String.IsNullOrWhiteSpace(url) Then Return
            Dim address As Uri = Nothing
            If Not Uri.TryCreate(url.Trim(), UriKind.Absolute, address) AndAlso
               Not Uri.TryCreate("http://" & url.Trim(), UriKind.Absolute, address) Then Return
            Me.Url = address
        End Sub

        ''' <summary>
        ''' This always goes to one fixed address, where the Windows Forms WebBrowser opens the
        ''' current user's default search page.
        ''' </summary>
        Public Sub GoSearch()
            Navigate("http://www.google.com/")
        End Sub

        ''' <summary>
        ''' This is a Sub that silently does nothing when there is no earlier page, where the
        ''' Windows Forms GoBack returns False in that case and True when it navigates.
        ''' </summary>
        Public Sub GoBack()
            RunOnUi(Sub() If CanGoBack Then Open(_history(_index - 1), _index - 1))
        End Sub

        ''' <summary>
        ''' As with GoBack, no result is returned, where the Windows Forms GoForward returns whether
        ''' a later page was available.
        ''' </summary>
        Public Sub GoForward()
            RunOnUi(Sub() If CanGoForward Then Open(_history(_index + 1), _index + 1))
        End Sub

        ''' <summary>Reloads the current page.</summary>
        Public Overrides Sub Refresh()
            RunOnUi(Sub() If _index >= 0 Then Open(_history(_index), _index))
        End Sub

        ''' <summary>
        ''' opt is ignored, and the page is always read again as Refresh does, where the Windows
        ''' Forms WebBrowser refreshes according to the option given, for example only when the
        ''' cached page has expired.
        ''' </summary>
        Public Overloads Sub Refresh(opt As WebBrowserRefreshOption)
            Refresh()
        End Sub

        ''' <summary>Drops the page being read; the one shown stays.</summary>
        Public Sub [Stop]()
            RunOnUi(Sub()
                        _generation += 1
                        If _busy Then
                            _busy = False
                            SetStatus("")
                        End If
                    End Sub)
        End Sub

        ''' <summary>
        ''' Raises BeforeNavigate and Navigating, then shows the entry: at once for DocumentText and
        ''' about:, else read on a worker thread. index is the history entry it becomes, -1 for a new one.
        ''' </summary>
        Private Sub Open(entry As Entry, index As Integer)
            Dim before As New BrowserExtendedNavigatingEventArgs(entry.Url.ToString())
            RaiseEvent BeforeNavigate(Me, before)
            If before.Cancel Then Return
            Dim navigatingArgs As New WebBrowserNavigatingEventArgs(entry.Url, "")
            RaiseEvent Navigating(Me, navigatingArgs)
            If navigatingArgs.Cancel Then Return

            Dim scheme As String = entry.Url.Scheme
            If entry.Html Is Nothing AndAlso scheme <> "about" AndAlso scheme <> Uri.UriSchemeFile AndAlso
               scheme <> Uri.UriSchemeHttp AndAlso scheme <> Uri.UriSchemeHttps Then
                SetStatus("Cannot open " & entry.Url.ToString())
                Return
            End If

            If index < 0 Then
                _history.RemoveRange(_index + 1, _history.Count - _index - 1)
                _history.Add(entry)
                index = _history.Count - 1
            End If
            _index = index
            _generation += 1
            _busy = True
            SetStatus("Opening page " & entry.Url.ToString() & "...")
            RaiseEvent ProgressChanged(Me, New WebBrowserProgressChangedEventArgs(0, 100))

            If entry.Html IsNot Nothing OrElse scheme = "about" Then
                Display(entry, If(entry.Html, ""))
                Return
            End If
            Dim generation As Integer = _generation
            ThreadPool.QueueUserWorkItem(
                Sub()
                    Dim html As String
                    Try
                        html = Fetch(entry.Url)
                    Catch ex As Exception
                        html = "<html><head><title>Cannot display the page</title></head><body><p>" & WebUtility.HtmlEncode(entry.Url.ToString()) &
                               "</p><p>" & WebUtility.HtmlEncode(ex.Message) & "</p></body></html>"
                    End Try
                    Try
                        RunOnUi(Sub() If generation = _generation AndAlso Not IsDisposed Then Display(entry, html))
                    Catch ex As InvalidOperationException
                        ' The browser was closed while the page was read.
                    End Try
                End Sub)
        End Sub

        ''' <summary>
        ''' Every http page is decoded as UTF-8 whatever charset it declares, and a file by
        ''' File.ReadAllText's own encoding detection, whereas a browser decodes by the encoding the
        ''' page declares.
        ''' </summary>
        Private Shared Function Fetch(address As Uri) As String
            If address.IsFile Then Return File.ReadAllText(address.LocalPath)
            Using client As New WebClient With {.Encoding = Encoding.UTF8}
                Return client.DownloadString(address)
            End Using
        End Function

        ''' <summary>Shows the page, goes to its #fragment, then raises the completion events.</summary>
        Private Sub Display(entry As Entry, html As String)
            _source = html
            Render(html)
            Dim fragment As String = Uri.UnescapeDataString(entry.Url.Fragment.TrimStart("#"c))
            Dim position As Integer
            If fragment <> "" AndAlso _anchors.TryGetValue(fragment, position) Then
                _view.Select(position, 0)
                _view.ScrollToCaret()
            End If
            _busy = False
            RaiseEvent Navigated(Me, New WebBrowserNavigatedEventArgs(entry.Url))
            RaiseEvent ProgressChanged(Me, New WebBrowserProgressChangedEventArgs(100, 100))
            RaiseEvent DocumentCompleted(Me, New WebBrowserDocumentCompletedEventArgs(entry.Url))
            SetStatus("Done")
        End Sub

        Private Sub SetStatus(text As String)
            If text = _status Then Return
            _status = text
            RaiseEvent StatusTextChanged(Me, EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' Runs the action on the thread that made the browser: at once there (after any action still
        ''' waiting), else through BeginInvoke, or once the handle exists when it does not yet.
        ''' </summary>
        Private Sub RunOnUi(action As Action)
            If Thread.CurrentThread Is _uiThread Then
                RunPending()
                action()
                Return
            End If
            SyncLock _pending
                If Not IsHandleCreated Then
                    _pending.Add(action)
                    Return
                End If
            End SyncLock
            BeginInvoke(action)
        End Sub

        Private Sub RunPending()
            Dim actions As Action()
            SyncLock _pending
                actions = _pending.ToArray()
                _pending.Clear()
            End SyncLock
            For Each action As Action In actions
                action()
            Next
        End Sub

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            BeginInvoke(New Action(AddressOf RunPending))
        End Sub

#End Region

#Region " Page "

        ''' <summary>Shows the title and the text of the HTML, with bold text, links and anchors.</summary>
        Private Sub Render(html As String)
            Dim titleMatch As Match = TitlePattern.Match(html)
            _title = If(titleMatch.Success, Regex.Replace(WebUtility.HtmlDecode(titleMatch.Groups(1).Value), "\s+", " ").Trim(), "")
            Dim text As New StringBuilder(If(_title = "", "", _title & vbLf & vbLf))
            Dim bold As New List(Of Integer)
            Dim links As New List(Of Link)
            Dim anchors As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
            Dim boldDepth, preDepth As Integer
            Dim link As Link = Nothing

            Dim body As String = Hidden.Replace(html, "")
            Dim position As Integer = 0
            For Each m As Match In TagPattern.Matches(body & "<end>")
                Dim chunk As String = WebUtility.HtmlDecode(body.Substring(position, Math.Min(m.Index, body.Length) - position)).Replace(vbCr, "")
                position = Math.Min(m.Index + m.Length, body.Length)
                If preDepth = 0 Then
                    chunk = Regex.Replace(chunk, "\s+", " ")
                    If text.Length = 0 OrElse Char.IsWhiteSpace(text(text.Length - 1)) Then chunk = chunk.TrimStart()
                End If
                text.Append(chunk)
                If Not m.Groups(2).Success Then Continue For

                Dim closing As Boolean = m.Groups(1).Value = "/"
                Dim name As String = m.Groups(2).Value.ToLowerInvariant()
                Dim attributes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
                For Each a As Match In AttributePattern.Matches(m.Groups(3).Value)
                    attributes(a.Groups(1).Value) = WebUtility.HtmlDecode(a.Groups(2).Value & a.Groups(3).Value & a.Groups(4).Value)
                Next
                For Each key As String In {"id", "name"}
                    If Not closing AndAlso attributes.ContainsKey(key) AndAlso Not anchors.ContainsKey(attributes(key)) Then anchors.Add(attributes(key), text.Length)
                Next

                Select Case name
                    Case "br"
                        text.Append(vbLf)
                    Case "p", "h1", "h2", "h3", "h4", "h5", "h6", "ul", "ol", "dl", "table", "blockquote", "pre", "hr", "form"
                        EndLine(text, 2)
                    Case "div", "tr", "li", "dt", "dd", "center", "caption"
                        EndLine(text, 1)
                    Case "td", "th"
                        If Not closing AndAlso text.Length > 0 AndAlso text(text.Length - 1) <> vbLf Then text.Append(vbTab)
                    ' An image shows only as its alt text in this stub, and as nothing without
                    ' one, where the Windows Forms WebBrowser draws the image itself.
                    Case "img"
                        If attributes.ContainsKey("alt") Then text.Append(attributes("alt"))
                End Select
                If name = "li" AndAlso Not closing Then text.Append(ChrW(&H2022) & " ")
                If name = "pre" Then preDepth = Math.Max(0, preDepth + If(closing, -1, 1))
                If name = "b" OrElse name = "strong" OrElse name = "th" OrElse (name.Length = 2 AndAlso name(0) = "h"c AndAlso Char.IsDigit(name(1))) Then
                    boldDepth += If(closing, -1, 1)
                    If (closing AndAlso boldDepth = 0) OrElse (Not closing AndAlso boldDepth = 1) Then bold.Add(text.Length)
                    boldDepth = Math.Max(0, boldDepth)
                End If
                If name = "a" Then
                    If link IsNot Nothing AndAlso text.Length > link.Start Then
                        link.Length = text.Length - link.Start
                        links.Add(link)
                    End If
                    link = Nothing
                    If Not closing AndAlso attributes.ContainsKey("href") Then
                        link = New Link With {.Start = text.Length, .Href = attributes("href").Trim(), .Target = If(attributes.ContainsKey("target"), attributes("target"), "")}
                    End If
                End If
            Next
            If bold.Count Mod 2 = 1 Then bold.Add(text.Length)

            _links = links
            _anchors = anchors
            Dim style(text.Length) As Integer
            For i As Integer = 0 To _title.Length - 1
                style(i) = 4
            Next
            For i As Integer = 0 To bold.Count - 2 Step 2
                For j As Integer = bold(i) To bold(i + 1) - 1
                    style(j) = style(j) Or 1
                Next
            Next
            For Each l As Link In links
                For j As Integer = l.Start To l.Start + l.Length - 1
                    style(j) = style(j) Or 2
                Next
            Next
            _view.Rtf = ToRtf(text.ToString(), style)
        End Sub

        ''' <summary>RTF of the text in the browser's font; style per character: 1 bold, 2 link, 4 title.</summary>
        Private Function ToRtf(text As String, style As Integer()) As String
            Dim rtf As New StringBuilder("{\rtf1\ansi\deff0{\fonttbl{\f0 " & Font.Name & ";}}{\colortbl;\red0\green0\blue255;}\fs" & CInt(Font.SizeInPoints * 2) & " ")
            For i As Integer = 0 To text.Length - 1
                If i = 0 OrElse style(i) <> style(i - 1) Then
                    If i > 0 Then rtf.Append("}")
                    rtf.Append(If(style(i) = 4, "{\f0\b\fs" & CInt(Font.SizeInPoints * 3), "{\f0")).Append(If((style(i) And 1) <> 0, "\b", "")).Append(If((style(i) And 2) <> 0, "\ul\cf1", "")).Append(" ")
                End If
                Dim c As Char = text(i)
                Select Case c
                    Case "\"c, "{"c, "}"c : rtf.Append("\"c).Append(c)
                    Case ChrW(10) : rtf.Append("\par ")
                    Case ChrW(9) : rtf.Append("\tab ")
                    Case Else
                        If AscW(c) < 128 Then rtf.Append(c) Else rtf.Append("\u" & CShort(AscW(c) - If(AscW(c) > 32767, 65536, 0)) & "?")
                End Select
            Next
            Return rtf.Append(If(text.Length > 0, "}}", "}")).ToString()
        End Function

        ''' <summary>Ends the text with count line feeds (none at its start).</summary>
        Private Shared Sub EndLine(text As StringBuilder, count As Integer)
            While text.Length > 0 AndAlso text(text.Length - 1) = " "c
                text.Length -= 1
            End While
            If text.Length = 0 Then Return
            Dim have As Integer = 0
            While have < text.Length AndAlso text(text.Length - 1 - have) = vbLf
                have += 1
            End While
            text.Append(vbLf, Math.Max(0, count - have))
        End Sub

        ''' <summary>The link under the mouse, or Nothing.</summary>
        Private Function LinkAt(location As Point) As Link
            Dim index As Integer = _view.GetCharIndexFromPosition(location)
            Dim p As Point = _view.GetPositionFromCharIndex(index)
            If location.X < p.X AndAlso index > 0 Then
                index -= 1
                p = _view.GetPositionFromCharIndex(index)
            End If
            If location.X < p.X OrElse location.X > p.X + Font.Height OrElse location.Y < p.Y OrElse location.Y > p.Y + Font.Height * 3 \ 2 Then Return Nothing
            For Each l As Link In _links
                If index >= l.Start AndAlso index < l.Start + l.Length Then Return l
            Next
            Return Nothing
        End Function

        Private Sub View_MouseMove(sender As Object, e As MouseEventArgs)
            Dim l As Link = LinkAt(e.Location)
            _view.Cursor = If(l Is Nothing, Cursors.IBeam, Cursors.Hand)
            If Not _busy Then SetStatus(If(l Is Nothing, "Done", l.Href))
        End Sub

        ''' <summary>Follows a clicked link, in a new window for target="_blank", Shift or the middle button.</summary>
        Private Sub View_MouseUp(sender As Object, e As MouseEventArgs)
            If _view.SelectionLength > 0 OrElse (e.Button <> MouseButtons.Left AndAlso e.Button <> MouseButtons.Middle) Then Return
            Dim l As Link = LinkAt(e.Location)
            If l Is Nothing Then Return
            Dim target As Uri = Nothing
            If Not (Url IsNot Nothing AndAlso Uri.TryCreate(Url, l.Href, target)) AndAlso Not Uri.TryCreate(l.Href, UriKind.Absolute, target) Then Return
            Dim entry As New Entry With {.Url = target}
            If target.Fragment <> "" AndAlso Url IsNot Nothing AndAlso target.GetLeftPart(UriPartial.Query) = Url.GetLeftPart(UriPartial.Query) Then entry.Html = _source

            If e.Button = MouseButtons.Middle OrElse ModifierKeys = Keys.Shift OrElse l.Target.Equals("_blank", StringComparison.OrdinalIgnoreCase) Then
                Dim args As New BrowserExtendedNavigatingEventArgs(target.ToString())
                RaiseEvent BeforeNewWindow(Me, args)
                If args.Cancel Then Return
            End If
            Open(entry, -1)
        End Sub

        ''' <summary>Select() gives the focus to the page.</summary>
        Protected Overrides Sub [Select](directed As Boolean, forward As Boolean)
            _view.Focus()
        End Sub

#End Region

    End Class

End Namespace
