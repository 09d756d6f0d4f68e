' A small stand-in for RssToolkit, written from this project's callers, with only the members they
' use.

Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Xml

Namespace RssToolkit

    ''' <summary>An RSS feed read from a file path, a file URL or an http URL.</summary>
    Public Class GenericRssChannel

        Private ReadOnly _items As New List(Of GenericRssElement)

        Private Sub New()
        End Sub

        Public ReadOnly Property Items As List(Of GenericRssElement)
            Get
                Return _items
            End Get
        End Property

        ''' <summary>Reads the feed's item elements; errors (no file, no network, bad XML) are thrown.</summary>
        Public Shared Function LoadChannel(url As String) As GenericRssChannel
            Dim address As Uri = Nothing
            Dim data As Stream
            If Uri.TryCreate(url, UriKind.Absolute, address) AndAlso (address.Scheme = Uri.UriSchemeHttp OrElse address.Scheme = Uri.UriSchemeHttps) Then
                Using client As New WebClient()
                    data = New MemoryStream(client.DownloadData(address))
                End Using
            Else
                data = File.OpenRead(If(address IsNot Nothing AndAlso address.IsFile, address.LocalPath, url))
            End If

            Dim doc As New XmlDocument()
            Using data
                Using reader As XmlReader = XmlReader.Create(data, New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing})
                    doc.Load(reader)
                End Using
            End Using

            Dim channel As New GenericRssChannel()
            For Each item As XmlNode In doc.SelectNodes("//*[local-name()='item']")
                channel._items.Add(New GenericRssElement(item))
            Next
            Return channel
        End Function

    End Class

    ''' <summary>One feed item: the text of its child elements by name, matched case-insensitively.</summary>
    Public Class GenericRssElement

        Private ReadOnly _values As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        Friend Sub New(item As XmlNode)
            For Each child As XmlNode In item.ChildNodes
                If child.NodeType = XmlNodeType.Element AndAlso Not _values.ContainsKey(child.LocalName) Then
                    _values.Add(child.LocalName, child.InnerText.Trim())
                End If
            Next
        End Sub

        ''' <summary>The named child's text, or an empty string when the item has no such child.</summary>
        Default Public ReadOnly Property Item(name As String) As String
            Get
                Dim value As String = Nothing
                Return If(_values.TryGetValue(name, value), value, "")
            End Get
        End Property

    End Class

End Namespace
