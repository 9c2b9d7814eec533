Imports System.IO
Imports AxFILECONVERSIONLib
Imports FILECONVERSIONLib
Imports Xunit

' Conversions as fileModule.ConvertToRTF (open) and frmExport call them, and the PDF outline
' that fileModule.PDFHasBookmarks and AddOriginalBookmarks read.
Public Class FileConversionTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own temporary folder.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "conv" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Creates the folder on every call, so any test can ask for a path without setting anything up
    ''' first.
    ''' </summary>
    Private Function Temp(name As String) As String
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>
    ''' Converts inFile to RTF in the temp folder, returns through id the input format the converter
    ''' detected, and hands back the RTF reduced to plain text.
    ''' </summary>
    Private Function ToRtfText(conv As AxFileConversion, inFile As String, ByRef id As Integer) As String
        Dim outFile = Temp(Path.GetFileName(inFile) & ".rtf")
        id = conv.ConvertFileEx(inFile, outFile, 0, conv.RTFOutputIdentifier, 0)
        Return KCFileConversion.RtfToText(File.ReadAllText(outFile))
    End Function

    <Fact>
    Public Sub ImportedFilesBecomeRtfText()
        Dim conv As New AxFileConversion
        Dim id As Integer
        Dim txt = Temp("a.txt")
        ' The input mixes a non-ASCII letter, RTF-special braces, a CRLF and a form feed
        ' (ChrW(12)). The round trip must return them all, with only the CRLF turned into an LF.
        File.WriteAllText(txt, "Caf" & ChrW(233) & " {one}" & vbCrLf & "two" & ChrW(12) & "three")
        Assert.Equal("Caf" & ChrW(233) & " {one}" & vbLf & "two" & ChrW(12) & "three", ToRtfText(conv, txt, id))
        Assert.Equal("Plain Text (TXT)", conv.GetConversionFromID(id).Description)
        Dim html = Temp("b.html")
        ' Head content (title and style) is dropped. The heading end, the br and the paragraph
        ' each give one LF, and &amp; is decoded.
        File.WriteAllText(html, "<html><head><title>x</title><style>p{}</style></head><body><h1>Title</h1><p>A &amp; B<br>next</p></body></html>")
        Assert.Equal("Title" & vbLf & "A & B" & vbLf & "next", ToRtfText(conv, html, id))
        ' DOCX written by the export path, read back by the open path
        Dim docx = Temp("c.docx")
        ' Writing DOCX returns the format detected for the input, here plain text; the DOCX is
        ' then read back and must be reported as DOCX.
        Assert.Equal(KCFileConversion.FormatText, conv.ConvertFileEx(txt, docx, 0, KCFileConversion.FormatDOCX, 0))
        Assert.Equal("Caf" & ChrW(233) & " {one}" & vbLf & "two" & ChrW(12) & "three", ToRtfText(conv, docx, id))
        Assert.Equal(KCFileConversion.FormatDOCX, id)
        ' what cannot be read gives -1 and no output file, as ConvertToRTF checks
        Dim bad = Temp("d.pdf")
        File.WriteAllText(bad, "not a pdf")
        Assert.Equal(-1, conv.ConvertFileEx(bad, Temp("d.rtf"), 0, conv.RTFOutputIdentifier, 0))
        Assert.False(File.Exists(Temp("d.rtf")))
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub RtfControlWordsGiveTheirText()
        Dim rtf = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}{\*\generator x;}\f0 caf\'e9 \u8364?\par" & vbCrLf & "a\tab b\~c\page end}"
        Assert.Equal("caf" & ChrW(233) & " " & ChrW(8364) & vbLf & "a" & vbTab & "b" & ChrW(160) & "c" & ChrW(12) & "end", KCFileConversion.RtfToText(rtf))
    End Sub

    <Fact>
    Public Sub PdfTextAndOutlineAreRead()
        ' Builds a two-page PDF in memory with one text line per page and an outline where Part 1,
        ' on page 1, holds Part 2, on page 2.
        Dim b As New UglyToad.PdfPig.Writer.PdfDocumentBuilder()
        Dim font = b.AddStandard14Font(UglyToad.PdfPig.Fonts.Standard14Fonts.Standard14Font.Helvetica)
        For Each t In {"First page", "Second page"}
            b.AddPage(UglyToad.PdfPig.Content.PageSize.A4).AddText(t, 12, New UglyToad.PdfPig.Core.PdfPoint(50, 700), font)
        Next
        Dim dest = Function(pg As Integer) New UglyToad.PdfPig.Outline.Destinations.ExplicitDestination(pg,
            UglyToad.PdfPig.Outline.Destinations.ExplicitDestinationType.FitPage, UglyToad.PdfPig.Outline.Destinations.ExplicitDestinationCoordinates.Empty)
        ' The builder's levels start at 0, while GetBookMarkInfo reports them from 1, as the level
        ' asserts show.
        Dim inner As New List(Of UglyToad.PdfPig.Outline.BookmarkNode) From {New UglyToad.PdfPig.Outline.DocumentBookmarkNode("Part 2", 1, dest(2), New List(Of UglyToad.PdfPig.Outline.BookmarkNode))}
        b.Bookmarks = New UglyToad.PdfPig.Outline.Bookmarks(New List(Of UglyToad.PdfPig.Outline.BookmarkNode) From {New UglyToad.PdfPig.Outline.DocumentBookmarkNode("Part 1", 0, dest(1), inner)})
        Dim pdf = Temp("e.pdf")
        File.WriteAllBytes(pdf, b.Build())

        Dim marks = New DALNELIO.PDFBookMarks.PDFBookMarks().GetBookMarkInfo(pdf)
        Assert.Equal({"Part 1", "Part 2"}, marks.Select(Function(m) m.description))
        Assert.Equal({1, 2}, marks.Select(Function(m) m.level))
        Assert.Equal({1, 2}, marks.Select(Function(m) m.pageNumber))
        ' A missing file gives Nothing rather than an exception.
        Assert.Null(New DALNELIO.PDFBookMarks.PDFBookMarks().GetBookMarkInfo(Temp("missing.pdf")))

        Dim conv As New AxFileConversion
        Dim printed As New List(Of Integer)
        ' PDF text is read by printing to a virtual printer, one event per page numbered from 1.
        AddHandler conv.VirtualPrinterPagePrinted, Sub(s, e) printed.Add(e.pageNum)
        Dim id As Integer
        ' Pages come back joined by a form feed.
        Assert.Equal("First page" & ChrW(12) & "Second page", ToRtfText(conv, pdf, id))
        Assert.Equal(KCFileConversion.FormatPDF, id)
        Assert.Equal({1, 2}, printed)
        ' fileModule.ConvertToTIFF: 0 and a two-page TIFF with poppler-utils and libtiff-tools, else -1
        Dim tif = Temp("e.tif")
        ' The expected result depends on whether both command-line tools are installed at these
        ' paths.
        If File.Exists("/usr/bin/pdftoppm") AndAlso File.Exists("/usr/bin/tiffcp") Then
            Assert.Equal(0, conv.ConvertFileToTIFF(pdf, tif, 100000))
            Using img = Image.FromFile(tif)
                Assert.Equal(2, img.GetFrameCount(Drawing.Imaging.FrameDimension.Page))
            End Using
        Else
            Assert.Equal(-1, conv.ConvertFileToTIFF(pdf, tif, 100000))
        End If
        ' A text file gives -1 whether or not the tools are present.
        Assert.Equal(-1, conv.ConvertFileToTIFF(Temp("a.txt"), tif, 100000))
        Directory.Delete(dir, True)
    End Sub
End Class
