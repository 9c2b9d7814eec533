' Tests of the KePubReaderControl stand-in: the text of an .epub in reading (spine) order, and the
' reading event for a bookmark.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports KePubReaderControl
Imports Xunit

Public Class EpubReaderTests

    Private Shared Sub Add(ByVal zip As ZipArchive, ByVal name As String, ByVal text As String)
        Using w As New StreamWriter(zip.CreateEntry(name).Open(), New UTF8Encoding(False))
            w.Write(text)
        End Using
    End Sub

    Private Shared Function MakeBook() As String
        Dim file = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".epub")
        Using zip = ZipFile.Open(file, ZipArchiveMode.Create)
            Add(zip, "mimetype", "application/epub+zip")
            Add(zip, "META-INF/container.xml", "<?xml version=""1.0""?><container version=""1.0"" xmlns=""urn:oasis:names:tc:opendocument:xmlns:container""><rootfiles><rootfile full-path=""OPS/book.opf"" media-type=""application/oebps-package+xml""/></rootfiles></container>")
            Add(zip, "OPS/book.opf", "<?xml version=""1.0""?><package xmlns=""http://www.idpf.org/2007/opf"" version=""2.0""><manifest>" &
                "<item id=""b"" href=""text/b.xhtml"" media-type=""application/xhtml+xml""/><item id=""a"" href=""text/a.xhtml"" media-type=""application/xhtml+xml""/>" &
                "</manifest><spine><itemref idref=""a""/><itemref idref=""b""/></spine></package>")
            Add(zip, "OPS/text/a.xhtml", "<html><head><title>First</title><style>p{}</style></head><body><h1>One</h1><p>Cats &amp; dogs&nbsp;run.</p></body></html>")
            Add(zip, "OPS/text/b.xhtml", "<html><head><title></title></head><body><h2>Two</h2><p>The <i>end</i>.</p></body></html>")
        End Using
        Return file
    End Function

    <Fact>
    Public Sub LoadBook_GivesChaptersInSpineOrder_AndRaisesReadWordForBookmarks()
        Dim file = MakeBook()
        Dim reader As New ReaderControl("", ReadingUnit.Word, ReadingMode.Continuous, 0, 0, "", "")
        reader.LoadBook(file)
        IO.File.Delete(file)

        Dim chapters = reader.GetAllTextByChapter()
        Assert.Equal({"First", "Two"}, chapters.Select(Function(c) c.ChapterName).ToArray())
        Assert.Equal("One" & vbCrLf & "Cats & dogs run.", chapters(0).ChapterText)
        Assert.Equal("Two" & vbCrLf & "The end.", chapters(1).ChapterText)
        Assert.Equal(chapters(0).ChapterText & vbCrLf & vbCrLf & chapters(1).ChapterText, reader.GetAllText)

        Dim words As New List(Of String)
        AddHandler reader.MagnifyReadWord, Sub(s, e) words.Add(e.ReadWord)
        reader.BookmarkEvent(2)
        reader.BookmarkEvent(6)
        Assert.Equal({"dogs", "end"}, words.ToArray())
    End Sub

End Class
