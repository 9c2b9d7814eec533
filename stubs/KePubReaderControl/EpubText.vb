' Stand-in for the EPUB reading part of the KePubReaderControl library: the text of an .epub (a zip
' of XHTML files), chapter by chapter in the book's reading order (the OPF spine).
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Xml.Linq

Namespace KePubReaderControl

    ''' <summary>One spine document of the book: its title and its text.</summary>
    Public Class ChapterData
        Public Property ChapterName As String
        Public Property ChapterText As String

        Public Overrides Function ToString() As String
            Return ChapterName
        End Function
    End Class

    Friend Module EpubText

        ''' <summary>
        ''' Reads META-INF/container.xml for the package file, then the spine of the package in order;
        ''' each spine document that holds text becomes one chapter, named by its title, else its first
        ''' heading, else its file name.
        ''' </summary>
        Public Function ReadChapters(ByVal fileName As String) As List(Of ChapterData)
            Dim result As New List(Of ChapterData)
            Using zip = ZipFile.OpenRead(fileName)
                Dim container = LoadXml(zip, "META-INF/container.xml")
                Dim opfPath = container.Descendants().First(Function(e) e.Name.LocalName = "rootfile").Attribute("full-path").Value
                Dim opf = LoadXml(zip, opfPath)
                Dim baseDir = If(opfPath.Contains("/"), opfPath.Substring(0, opfPath.LastIndexOf("/"c) + 1), "")
                Dim items = opf.Descendants().Where(Function(e) e.Name.LocalName = "item").
                    ToDictionary(Function(e) e.Attribute("id").Value, Function(e) e.Attribute("href").Value)
                For Each itemref In opf.Descendants().Where(Function(e) e.Name.LocalName = "itemref")
                    Dim href As String = Nothing
                    If Not items.TryGetValue(itemref.Attribute("idref").Value, href) Then Continue For
                    Dim path = CombinePath(baseDir, Uri.UnescapeDataString(href.Split("#"c)(0)))
                    Dim entry = FindEntry(zip, path)
                    If entry Is Nothing Then Continue For
                    Dim html As String
                    Using r As New StreamReader(entry.Open())
                        html = r.ReadToEnd()
                    End Using
                    Dim text = HtmlToText(html)
                    If text.Length = 0 Then Continue For
                    Dim name = FirstText(html, "title")
                    If name.Length = 0 Then name = FirstText(html, "h[1-6]")
                    If name.Length = 0 Then name = IO.Path.GetFileNameWithoutExtension(path)
                    result.Add(New ChapterData With {.ChapterName = name, .ChapterText = text})
                Next
            End Using
            Return result
        End Function

        ''' <summary>Plain text of an XHTML document: one line per paragraph-like element, entities decoded.</summary>
        Public Function HtmlToText(ByVal html As String) As String
            Dim body = Regex.Replace(html, "<head[\s>].*?</head>|<script[\s>].*?</script>|<style[\s>].*?</style>|<!--.*?-->", "", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            body = Regex.Replace(body, "<br\s*/?>|</?(p|div|h[1-6]|li|tr|blockquote|section|article|dt|dd|pre|table|ul|ol)(\s[^>]*)?>", vbLf, RegexOptions.IgnoreCase)
            body = Regex.Replace(body, "<[^>]*>", "")
            Dim lines = WebUtility.HtmlDecode(body).Split(ControlChars.Lf).
                Select(Function(l) Regex.Replace(l.Replace(ChrW(&HA0), " "c), "\s+", " ").Trim()).
                Where(Function(l) l.Length > 0)
            Return String.Join(vbCrLf, lines)
        End Function

        Private Function FirstText(ByVal html As String, ByVal tag As String) As String
            Dim m = Regex.Match(html, "<(" & tag & ")(\s[^>]*)?>(.*?)</\1>", RegexOptions.Singleline Or RegexOptions.IgnoreCase)
            If Not m.Success Then Return ""
            Return Regex.Replace(WebUtility.HtmlDecode(Regex.Replace(m.Groups(3).Value, "<[^>]*>", "")), "\s+", " ").Trim()
        End Function

        Private Function LoadXml(ByVal zip As ZipArchive, ByVal path As String) As XDocument
            Dim entry = FindEntry(zip, path)
            If entry Is Nothing Then Throw New FileNotFoundException("Not in the book: " & path)
            Using s = entry.Open()
                Return XDocument.Load(s)
            End Using
        End Function

        Private Function FindEntry(ByVal zip As ZipArchive, ByVal path As String) As ZipArchiveEntry
            Return zip.Entries.FirstOrDefault(Function(e) String.Equals(e.FullName.Replace("\"c, "/"c), path, StringComparison.OrdinalIgnoreCase))
        End Function

        ''' <summary>Joins a relative href to the package folder, resolving "." and "..".</summary>
        Private Function CombinePath(ByVal baseDir As String, ByVal href As String) As String
            Dim parts As New List(Of String)
            For Each p In (baseDir & href).Split("/"c)
                If p = ".." Then
                    If parts.Count > 0 Then parts.RemoveAt(parts.Count - 1)
                ElseIf p.Length > 0 AndAlso p <> "." Then
                    parts.Add(p)
                End If
            Next
            Return String.Join("/", parts)
        End Function
    End Module

End Namespace
