Option Strict Off
Option Explicit On

Imports System.Text
Imports System.Xml

''' <summary>
''' Opens a DAISY book (a DTBook or XHTML .xml file) as a text document: the book's headings,
''' paragraphs, lists, tables and picture descriptions become an HTML page that OpenTextFile
''' shows. The form is a small notice shown while the book is converted.
''' </summary>
Friend Class frmDaisy
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Converts the DAISY file and opens it into document slot nChildDocIndex. Returns False,
    ''' after telling the user, when the file cannot be read.
    ''' </summary>
    Public Function FilterFileXML(ByVal strFile As String, ByVal nChildDocIndex As Short, ByRef Caption As String) As Boolean
        ' The result starts as False; each failure path below returns False itself, and success
        ' returns whatever OpenTextFile reports.
        FilterFileXML = False
        Dim html As String
        Try
            lblStatus.Text = GetMsg(11568)
            ' The notice is shown and DoEvents lets it paint before the conversion runs on the
            ' same thread and keeps the form from redrawing until it finishes.
            Me.Show()
            System.Windows.Forms.Application.DoEvents()
            ' Any exception from opening or parsing the file lands in the Catch, which hides the
            ' notice, tells the user and returns False without opening anything.
            html = ConvertDaisyToHtml(strFile)
        Catch ex As Exception
            Me.Hide()
            DALNELIOBox(GetMsg(11567), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Return False
        End Try
        Me.Hide()

        ' Each conversion gets its own file in the temp folder ("Daisy", then 32 hex digits from
        ' the GUID in "N" format, then ".htm"), so opening two books in a row never writes both
        ' pages to the same file.
        Dim htmlFile As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Daisy" & Guid.NewGuid().ToString("N") & ".htm")
        Try
            ' UTF-8 here matches the charset meta tag that ConvertDaisyToHtml writes into the page
            ' head.
            System.IO.File.WriteAllText(htmlFile, html, Encoding.UTF8)
        Catch ex As Exception
            DALNELIOBox(GetMsg(1471), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Return False
        End Try
        ' OpenTextFile is given the converted HTML file, not the source XML; Caption passes
        ' through ByRef, and its Boolean becomes this function's result.
        Return OpenTextFile(htmlFile, nChildDocIndex, Caption)
    End Function

    ''' <summary>The HTML page of a DAISY file: title, then the body of the book.</summary>
    Public Shared Function ConvertDaisyToHtml(ByVal strFile As String) As String
        ' The reader skips the DOCTYPE's DTD and has no resolver, so loading a DTBook file fetches
        ' no external DTD or entity file.
        Dim settings As New XmlReaderSettings With {.DtdProcessing = DtdProcessing.Ignore, .XmlResolver = Nothing}
        Dim doc As New XmlDocument With {.XmlResolver = Nothing}
        ' Using closes the file once loaded; a parse error propagates to the caller, and
        ' FilterFileXML catches it.
        Using reader As XmlReader = XmlReader.Create(strFile, settings)
            doc.Load(reader)
        End Using

        Dim title As String = ""
        ' "doctitle" is tried before "title", and FindFirst returns the first match in document
        ' order, so a book's doctitle wins over the page title; with neither, the title stays
        ' empty.
        Dim titleNode As XmlNode = FindFirst(doc.DocumentElement, "doctitle")
        If titleNode Is Nothing Then titleNode = FindFirst(doc.DocumentElement, "title")
        If titleNode IsNot Nothing Then title = titleNode.InnerText.Trim()

        ' "book", then "body", then the whole document element, so WriteNode always receives a
        ' node.
        Dim body As XmlNode = FindFirst(doc.DocumentElement, "book")
        If body Is Nothing Then body = FindFirst(doc.DocumentElement, "body")
        If body Is Nothing Then body = doc.DocumentElement

        Dim out As New StringBuilder()
        ' The title is HTML-encoded so characters such as & or < in it cannot break the head
        ' markup.
        out.Append("<html><head><meta charset=""utf-8""><title>").Append(Encode(title)).Append("</title></head><body>")
        WriteNode(body, out)
        out.Append("</body></html>")
        Return out.ToString()
    End Function

    ''' <summary>
    ''' Depth-first, pre-order search: the node itself is tested before its children, so the first
    ''' match in document order is returned, or Nothing when there is none; names compare by local
    ''' name, case-insensitive, so a namespace prefix does not matter.
    ''' </summary>
    Private Shared Function FindFirst(ByVal node As XmlNode, ByVal localName As String) As XmlNode
        If node Is Nothing Then Return Nothing
        If String.Equals(node.LocalName, localName, StringComparison.OrdinalIgnoreCase) Then Return node
        For Each child As XmlNode In node.ChildNodes
            Dim found As XmlNode = FindFirst(child, localName)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Shared Function Encode(ByVal text As String) As String
        ' If(text, "") turns Nothing into an empty string before encoding, so a node with no value
        ' adds nothing.
        Return System.Net.WebUtility.HtmlEncode(If(text, ""))
    End Function

    ''' <summary>Writes one node of the book as HTML; elements not named below pass on their content.</summary>
    Private Shared Sub WriteNode(ByVal node As XmlNode, ByVal out As StringBuilder)
        ' Text-like nodes are appended encoded and end there; elements and the document node go on
        ' to the tag mapping; comments, processing instructions and all other node types are
        ' dropped.
        Select Case node.NodeType
            Case XmlNodeType.Text, XmlNodeType.CDATA, XmlNodeType.SignificantWhitespace, XmlNodeType.Whitespace
                out.Append(Encode(node.Value))
                Return
            Case XmlNodeType.Element, XmlNodeType.Document
            Case Else
                Return
        End Select

        ' Lower-cased so "P" and "p" map alike; the document node's name "#document" matches no
        ' case, so only its children get written.
        Dim name As String = node.LocalName.ToLowerInvariant()
        Dim tag As String = Nothing
        Select Case name
            ' An unlisted name leaves tag as Nothing, and its children are still written, with no
            ' wrapping element.
            Case "h1", "h2", "h3", "h4", "h5", "h6"
                tag = name
            Case "doctitle"
                tag = "h1"
            Case "docauthor", "hd", "levelhd", "bridgehead"
                tag = "h3"
            ' Many block kinds become one paragraph each; nested ones, such as lines inside a
            ' poem, give nested <p> elements.
            Case "p", "line", "caption", "sidebar", "note", "prodnote", "annotation", "blockquote", "address", "epigraph", "byline", "dateline", "author", "linegroup", "poem"
                tag = "p"
            Case "pagenum"
                ' Only the trimmed text of a page number is written, and its children are not
                ' walked, so any markup inside it is lost.
                out.Append("<p>").Append(Encode(node.InnerText.Trim())).Append("</p>")
                Return
            Case "list", "ul", "ol"
                ' "list" always becomes an unordered list; only "ol" gives a numbered one.
                tag = If(name = "ol", "ol", "ul")
            Case "li", "dd"
                tag = "li"
            Case "dt"
                tag = "b"
            Case "em", "i", "cite", "dfn"
                tag = "i"
            Case "strong", "b"
                tag = "b"
            Case "sub", "sup", "u"
                tag = name
            Case "br"
                out.Append("<br>")
                Return
            Case "table", "tr", "td", "th"
                tag = name
            Case "img"
                ' The ?( ) lookup gives Nothing when the node has no attribute collection; only a
                ' non-blank alt text is written, never the picture itself.
                Dim alt As XmlAttribute = node.Attributes?("alt")
                If alt IsNot Nothing AndAlso alt.Value.Trim() <> "" Then out.Append("<p>").Append(Encode(alt.Value.Trim())).Append("</p>")
                Return
            Case "head", "meta", "link", "script", "style"
                ' Page metadata, not book text.
                Return
        End Select

        ' Open tag, children, close tag, so the nesting follows the source:
        ' <em>a<strong>b</strong></em> becomes <i>a<b>b</b></i>.
        If tag IsNot Nothing Then out.Append("<").Append(tag).Append(">")
        For Each child As XmlNode In node.ChildNodes
            WriteNode(child, out)
        Next
        If tag IsNot Nothing Then out.Append("</").Append(tag).Append(">")
    End Sub
End Class
