' Stand-in for the WebBrowser control where no browser engine is (Mono on Linux): the program's
' own System.Windows.Forms.WebBrowser, which Form1.Designer.vb binds to. It fetches a page over
' HTTP and parses it with HtmlAgilityPack, with only the members that Form1 calls. It draws
' nothing, so the ad banner that Form1 writes into it is held as HTML and never shown.
Namespace Global.System.Windows.Forms

    Public Class WebBrowser
        Inherits Control

        Public Property ScrollBarsEnabled As Boolean = True

        ' Every load is synchronous, so a caller always finds the page complete.
        Public ReadOnly Property ReadyState As WebBrowserReadyState = WebBrowserReadyState.Complete

        Public Property Document As HtmlDocument

        Public Sub New()
            DocumentText = ""
        End Sub

        ' Decodes the page in the charset of its Content-Type header, else of its meta tag.
        ' A page that can't be fetched raises its error to the caller.
        Public Sub Navigate(ByVal url As String)
            Using client As New Net.WebClient
                Dim bytes As Byte() = client.DownloadData(url)
                Dim contentType As String = client.ResponseHeaders("Content-Type")
                Dim charset As String = If(contentType Is Nothing, Nothing, New Net.Mime.ContentType(contentType).CharSet)
                Dim encoding As Global.System.Text.Encoding
                If charset IsNot Nothing Then
                    encoding = Global.System.Text.Encoding.GetEncoding(charset)
                Else
                    encoding = New HtmlAgilityPack.HtmlDocument().DetectEncoding(New IO.MemoryStream(bytes))
                End If
                DocumentText = If(encoding, Global.System.Text.Encoding.UTF8).GetString(bytes)
            End Using
        End Sub

        Public WriteOnly Property DocumentText As String
            Set(ByVal value As String)
                ' Tag names come out in upper case, as a browser writes them.
                Dim page As New HtmlAgilityPack.HtmlDocument With {.OptionOutputUpperCase = True}
                page.LoadHtml(value)
                Document = New HtmlDocument(page)
            End Set
        End Property
    End Class

    Public Class HtmlDocument
        Private ReadOnly page As HtmlAgilityPack.HtmlDocument

        Public Sub New(ByVal page As HtmlAgilityPack.HtmlDocument)
            Me.page = page
        End Sub

        Public ReadOnly Property Forms As List(Of HtmlElement)
            Get
                Return New HtmlElement(page.DocumentNode).All.FindAll(Function(element) element.TagName = "FORM")
            End Get
        End Property

        ' A page without a BODY tag (such as the empty start page) has its whole text as body.
        Public ReadOnly Property Body As HtmlElement
            Get
                Return New HtmlElement(If(page.DocumentNode.SelectSingleNode("//body"), page.DocumentNode))
            End Get
        End Property
    End Class

    Public Class HtmlElement
        Private ReadOnly node As HtmlAgilityPack.HtmlNode

        Public Sub New(ByVal node As HtmlAgilityPack.HtmlNode)
            Me.node = node
        End Sub

        Public ReadOnly Property TagName As String
            Get
                Return node.Name.ToUpperInvariant()
            End Get
        End Property

        ' Every element below this one, in document order.
        Public ReadOnly Property All As List(Of HtmlElement)
            Get
                Return node.Descendants().Where(Function(child) child.NodeType = HtmlAgilityPack.HtmlNodeType.Element).Select(Function(child) New HtmlElement(child)).ToList()
            End Get
        End Property

        Public ReadOnly Property InnerText As String
            Get
                Return HtmlAgilityPack.HtmlEntity.DeEntitize(node.InnerText).Trim()
            End Get
        End Property

        Public ReadOnly Property OuterHtml As String
            Get
                Return node.OuterHtml
            End Get
        End Property
    End Class
End Namespace
