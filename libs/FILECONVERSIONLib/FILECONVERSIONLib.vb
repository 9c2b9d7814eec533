' FILECONVERSIONLib: the conversion formats and the converter behind AxFileConversion.
' Every conversion reads the input into paragraphs of text (form feed Chr(12) = page break) and
' writes them in the output format; RTF to RTF is a copy. Inputs: RTF, plain text, HTML, DOCX
' (DocumentFormat.OpenXml), DOC (Debian's antiword, when installed) and PDF (PdfPig).
' Outputs: RTF, plain text, HTML, DOCX.
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml.Packaging
Imports W = DocumentFormat.OpenXml.Wordprocessing

Namespace FILECONVERSIONLib

    ''' <summary>
    ''' Convert either takes the given input format or gets one from DetectFormat, which tries the
    ''' file extension against Conversions first and the leading bytes second. It then turns the
    ''' input into one string with one of the *ToText readers, splits that string into paragraphs on
    ''' any line-ending style, and passes them to TextToRtf, TextToHtml or WriteDocx, or writes them
    ''' as plain UTF-8. DOCX to RTF skips the text stage: DocxParagraphs walks the Word runs and
    ''' RtfRun keeps their bold, italic and underline. RtfText does the RTF escaping for both RTF
    ''' writers.
    ''' </summary>
    Public Class IConversion
        Public Property Identifier As Integer
        Public Property Description As String = ""
        Public Property Extensions As String = ""
    End Class

    ''' <summary>
    ''' Each entry of KCFileConversion.Conversions is one of these; it adds nothing to IConversion.
    ''' </summary>
    Public Class CONVERSION
        Inherits IConversion
    End Class

    ''' <summary>
    ''' A 1-based, read-only view over List, in the style of the COM collections.
    ''' </summary>
    Public Class CONVERSIONCOLLECTION
        Implements IEnumerable
        ''' <summary>
        ''' Friend, so only code in this assembly can fill it.
        ''' </summary>
        Friend ReadOnly List As New List(Of CONVERSION)
        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Object) As CONVERSION
            Get
                ' The index is converted with CInt and reduced by one, so Item(1) is the first
                ' entry. Item(0) or Item(Count + 1) raises the List's ArgumentOutOfRangeException.
                Return List(CInt(index) - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            ' Enumerates the live list, so changing List during a For Each over the collection
            ' raises InvalidOperationException.
            Return List.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class KCFileConversion
        ''' <summary>
        ''' These identifiers are the values that Convert and DetectFormat return. A value of 0 or
        ''' below passed as Convert's inputFormat asks for detection.
        ''' </summary>
        Public Const FormatRTF As Integer = 1, FormatText As Integer = 2, FormatHTML As Integer = 3,
            FormatDOCX As Integer = 4, FormatDOC As Integer = 5, FormatPDF As Integer = 6

        ''' <summary>
        ''' Extensions holds lowercase extensions without the dot, separated by ";". DetectFormat
        ''' splits them and compares each one exactly with the file's lowercased extension.
        ''' </summary>
        Public Shared ReadOnly Property Conversions As CONVERSION() = {
            New CONVERSION With {.Identifier = FormatRTF, .Description = "Rich Text Format (RTF)", .Extensions = "rtf"},
            New CONVERSION With {.Identifier = FormatText, .Description = "Plain Text (TXT)", .Extensions = "txt"},
            New CONVERSION With {.Identifier = FormatHTML, .Description = "HTML Document", .Extensions = "htm;html"},
            New CONVERSION With {.Identifier = FormatDOCX, .Description = "Microsoft Word Document (DOCX)", .Extensions = "docx"},
            New CONVERSION With {.Identifier = FormatDOC, .Description = "Microsoft Word 97-2003 Document (DOC)", .Extensions = "doc"},
            New CONVERSION With {.Identifier = FormatPDF, .Description = "Adobe PDF Document", .Extensions = "pdf"}}

        ''' <summary>
        ''' On systems whose separator is "/", every backslash becomes "/"; elsewhere the path is
        ''' returned unchanged. Nothing gives an empty string.
        ''' </summary>
        Friend Shared Function LocalPath(s As String) As String
            If s Is Nothing Then Return ""
            If Path.DirectorySeparatorChar = "/"c Then Return s.Replace("\"c, "/"c)
            Return s
        End Function

        ''' <summary>The input format of a file from its extension, or else from its first bytes.</summary>
        Public Shared Function DetectFormat(fileName As String) As Integer
            ' For example "Report.HTML" gives ".HTML", which becomes "html" and matches the HTML
            ' entry "htm;html".
            Dim ext = Path.GetExtension(fileName).TrimStart("."c).ToLowerInvariant()
            For Each c In Conversions
                ' A name with no extension, or one that is not listed, falls through to sniffing
                ' the file's content.
                If ext <> "" AndAlso c.Extensions.Split(";"c).Contains(ext) Then Return c.Identifier
            Next
            ' At most eight bytes are read. A shorter file leaves the remaining bytes at zero, so
            ' the prefix tests below simply fail for it.
            Dim head(7) As Byte
            Using s = File.OpenRead(fileName)
                s.Read(head, 0, 8)
            End Using
            ' ASCII decoding turns any byte above 127 into "?". The prefix tests only need ASCII
            ' characters.
            Dim a = Encoding.ASCII.GetString(head)
            If a.StartsWith("{\rtf") Then Return FormatRTF
            If a.StartsWith("%PDF") Then Return FormatPDF
            ' Any ZIP archive starts with "PK", so every ZIP without a known extension is treated
            ' as DOCX.
            If a.StartsWith("PK") Then Return FormatDOCX
            ' The bytes D0 CF begin the compound-file header that Word 97-2003 documents use.
            If head(0) = &HD0 AndAlso head(1) = &HCF Then Return FormatDOC
            ' The whole file is decoded with ReadText, and "<html" anywhere in it, in any case,
            ' selects HTML. Anything else is plain text.
            If ReadText(fileName).IndexOf("<html", StringComparison.OrdinalIgnoreCase) >= 0 Then Return FormatHTML
            Return FormatText
        End Function

        ''' <summary>Converts inFile to outFile; returns the input format's identifier, or -1 when it cannot.</summary>
        Public Shared Function Convert(inFile As String, outFile As String, inputFormat As Integer, outputFormat As Integer,
                                       Optional pagePrinted As Action(Of Integer) = Nothing) As Integer
            ' Both paths are converted first, so the existence check, every writer and the cleanup
            ' in Catch all use the local form.
            Dim src = LocalPath(inFile), dst = LocalPath(outFile)
            Try
                ' A missing input returns -1 without creating or touching the output.
                If Not File.Exists(src) Then Return -1
                Dim fmt = If(inputFormat > 0, inputFormat, DetectFormat(src))
                If fmt = FormatRTF AndAlso outputFormat = FormatRTF Then
                    ' A byte-for-byte copy that overwrites an existing output file.
                    File.Copy(src, dst, True)
                    Return fmt
                End If
                If fmt = FormatDOCX AndAlso outputFormat = FormatRTF Then
                    File.WriteAllText(dst, RtfHead & DocxParagraphs(src, "\par" & vbCrLf, AddressOf RtfRun) & "}", Encoding.ASCII)
                    Return fmt
                End If
                Dim text As String
                Select Case fmt
                    ' DocToText can return Nothing, for instance when antiword is not installed;
                    ' the test below then gives -1.
                    Case FormatRTF : text = RtfToText(ReadText(src))
                    Case FormatText : text = ReadText(src)
                    Case FormatHTML : text = HtmlToText(ReadText(src))
                    Case FormatDOCX : text = DocxToText(src)
                    Case FormatDOC : text = DocToText(src)
                    Case FormatPDF : text = PdfToText(src, pagePrinted)
                    Case Else : Return -1
                End Select
                If text Is Nothing Then Return -1
                ' Line endings are normalised with CRLF first and lone CR second. For example
                ' "a\r\nb\rc" becomes "a\nb\rc", then "a\nb\nc", and splits into three paragraphs.
                ' Replacing CR first would leave an empty paragraph between CR and LF. Form feeds
                ' stay inside their paragraph.
                Dim paras = text.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf).Split(ChrW(10))
                Select Case outputFormat
                    Case FormatRTF : File.WriteAllText(dst, TextToRtf(paras), Encoding.ASCII)
                    ' Plain-text output joins the paragraphs back with CRLF and writes UTF-8
                    ' without a byte order mark.
                    Case FormatText : File.WriteAllText(dst, String.Join(vbCrLf, paras), New UTF8Encoding(False))
                    Case FormatHTML : File.WriteAllText(dst, TextToHtml(paras), New UTF8Encoding(False))
                    Case FormatDOCX : WriteDocx(dst, paras)
                    ' DOC and PDF, or any other identifier, are not output formats. The input has
                    ' already been read at this point, but no output file is written.
                    Case Else : Return -1
                End Select
                Return fmt
            Catch
                Try
                    If File.Exists(dst) AndAlso dst <> src Then File.Delete(dst)
                Catch
                End Try
                Return -1
            End Try
        End Function

        ' ---- reading ----

        Private Shared ReadOnly Cp1252 As String = ChrW(&H20AC) & "?" & ChrW(&H201A) & ChrW(&H192) & ChrW(&H201E) & ChrW(&H2026) & ChrW(&H2020) & ChrW(&H2021) &
            ChrW(&H2C6) & ChrW(&H2030) & ChrW(&H160) & ChrW(&H2039) & ChrW(&H152) & "?" & ChrW(&H17D) & "?" & "?" & ChrW(&H2018) & ChrW(&H2019) &
            ChrW(&H201C) & ChrW(&H201D) & ChrW(&H2022) & ChrW(&H2013) & ChrW(&H2014) & ChrW(&H2DC) & ChrW(&H2122) & ChrW(&H161) & ChrW(&H203A) &
            ChrW(&H153) & "?" & ChrW(&H17E) & ChrW(&H178)

        ''' <summary>A Windows-1252 byte as a character.</summary>
        Friend Shared Function AnsiChar(b As Integer) As Char
            ' A byte from &H80 to &H9F indexes the 32-character Cp1252 table at b - &H80, so &H80
            ' gives index 0 and &H9F gives index 31. Every other byte becomes the code point of
            ' the same value, which agrees with Windows-1252 outside that range.
            Return If(b >= &H80 AndAlso b < &HA0, Cp1252(b - &H80), ChrW(b))
        End Function

        ''' <summary>A text file: UTF-8 (with or without BOM), UTF-16 with BOM, else Windows-1252.</summary>
        Public Shared Function ReadText(fileName As String) As String
            Dim b = File.ReadAllBytes(fileName)
            ' FF FE or FE FF at the start marks UTF-16. StreamReader, with byte-order-mark
            ' detection on, picks little or big endian and drops the mark.
            If b.Length >= 2 AndAlso ((b(0) = &HFF AndAlso b(1) = &HFE) OrElse (b(0) = &HFE AndAlso b(1) = &HFF)) Then
                Using r As New StreamReader(New MemoryStream(b), True)
                    Return r.ReadToEnd()
                End Using
            End If
            Try
                ' The decoder is built with throwOnInvalidBytes set, so an invalid sequence throws
                ' instead of becoming U+FFFD. That exception is what sends non-UTF-8 files to the
                ' Windows-1252 fallback.
                Dim s = New UTF8Encoding(False, True).GetString(b)
                ' A UTF-8 byte order mark decodes as U+FEFF and is trimmed here.
                Return s.TrimStart(ChrW(&HFEFF))
            Catch ex As DecoderFallbackException
                ' Each byte is mapped on its own, so the result has exactly one character per byte
                ' of the file.
                Return New String(b.Select(Function(x) AnsiChar(x)).ToArray())
            End Try
        End Function

        ''' <summary>
        ''' These are RTF destinations that hold no body text. When one of these control words
        ''' appears, the rest of its group is suppressed.
        ''' </summary>
        Private Shared ReadOnly SkipGroups As String() = {"fonttbl", "colortbl", "stylesheet", "info", "pict", "object", "fldinst",
            "themedata", "colorschememapping", "datastore", "xmlnstbl", "listtable", "listoverridetable", "rsidtbl", "generator",
            "latentstyles", "header", "footer", "headerl", "headerr", "footerl", "footerr", "filetbl", "revtbl", "bkmkstart", "bkmkend"}

        ''' <summary>The text of an RTF document: \par and \line give line breaks, \page a form feed.</summary>
        Public Shared Function RtfToText(rtf As String) As String
            Dim sb As New StringBuilder
            Dim stack As New Stack(Of Boolean)
            Dim skip = False, uc = 1, pending = 0, i = 0
            Dim put = Sub(c As Char)
                          If pending > 0 Then
                              pending -= 1
                          ElseIf Not skip Then
                              sb.Append(c)
                          End If
                      End Sub
            While i < rtf.Length
                Dim c = rtf(i)
                If c = "{"c Then
                    ' The current state is pushed, so a skip that starts inside this group ends at
                    ' its "}".
                    stack.Push(skip) : i += 1
                ElseIf c = "}"c Then
                    ' An unbalanced "}" finds the stack empty and turns skipping off.
                    skip = If(stack.Count > 0, stack.Pop(), False) : i += 1
                ElseIf c = vbCr OrElse c = vbLf Then
                    ' Raw line breaks in RTF source are formatting only; paragraph breaks come
                    ' from \par and the other control words below.
                    i += 1
                ElseIf c <> "\"c Then
                    put(c) : i += 1
                ElseIf i + 1 >= rtf.Length Then
                    ' A lone backslash at the very end stops the parse.
                    Exit While
                Else
                    Dim n = rtf(i + 1)
                    ' \'hh takes two hex digits as a Windows-1252 byte. For example \'e9 becomes
                    ' AnsiChar(&HE9), which is U+00E9. The index then advances past all four
                    ' characters.
                    If n = "'"c AndAlso i + 3 < rtf.Length Then
                        put(AnsiChar(System.Convert.ToInt32(rtf.Substring(i + 2, 2), 16))) : i += 4
                    ElseIf Char.IsLetter(n) Then
                        Dim j = i + 1
                        While j < rtf.Length AndAlso Char.IsLetter(rtf(j)) : j += 1 : End While
                        Dim word = rtf.Substring(i + 1, j - i - 1)
                        Dim k = j
                        If k < rtf.Length AndAlso rtf(k) = "-"c Then k += 1
                        While k < rtf.Length AndAlso Char.IsDigit(rtf(k)) : k += 1 : End While
                        ' With no digits, or a bare "-", the parameter is 0 rather than CInt
                        ' failing.
                        Dim param = If(k > j AndAlso rtf.Substring(j, k - j) <> "-", CInt(rtf.Substring(j, k - j)), 0)
                        If k < rtf.Length AndAlso rtf(k) = " "c Then k += 1
                        i = k
                        Select Case word
                            ' A structural break cancels any pending fallback, so it is never
                            ' swallowed as one.
                            Case "par", "line", "row" : pending = 0 : put(ChrW(10))
                            Case "tab", "cell" : pending = 0 : put(ChrW(9))
                            Case "page" : pending = 0 : put(ChrW(12))
                            Case "uc" : uc = param
                            Case "u"
                                pending = 0 : put(ChrW(If(param < 0, param + 65536, param))) : pending = uc
                            Case "emdash" : put(ChrW(&H2014))
                            Case "endash" : put(ChrW(&H2013))
                            Case "lquote" : put(ChrW(&H2018))
                            Case "rquote" : put(ChrW(&H2019))
                            Case "ldblquote" : put(ChrW(&H201C))
                            Case "rdblquote" : put(ChrW(&H201D))
                            Case "bullet" : put(ChrW(&H2022))
                            Case Else
                                ' Unknown control words are ignored. Their text, if any, still
                                ' goes through put.
                                If SkipGroups.Contains(word) Then skip = True
                        End Select
                    Else
                        If n = "*"c Then
                            ' \* marks an ignorable destination. The rest of its group is skipped,
                            ' and its "}" restores the state.
                            skip = True
                        ElseIf n = "~"c Then
                            put(ChrW(160))
                        ElseIf n = vbCr OrElse n = vbLf Then
                            ' A backslash followed by a line break is a paragraph break.
                            put(ChrW(10))
                        ElseIf n = "\"c OrElse n = "{"c OrElse n = "}"c Then
                            put(n)
                        End If
                        ' Every other control symbol, such as \- or \_, is dropped, and both of
                        ' its characters are passed over.
                        i += 2
                    End If
                End If
            End While
            ' Trailing line feeds are trimmed, so a final \par does not produce an empty last
            ' paragraph.
            Return sb.ToString().TrimEnd(ChrW(10))
        End Function

        ''' <summary>The text of an HTML page: block ends and &lt;br&gt; give line breaks; scripts and styles are dropped.</summary>
        Public Shared Function HtmlToText(html As String) As String
            ' Script, style and head elements are removed together with their content. The \1
            ' backreference makes the closing tag match the opening one, and the lazy, single-line
            ' pattern stops at the first such close, even across lines.
            Dim s = Regex.Replace(html, "<(script|style|head)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            s = Regex.Replace(s, "<!--.*?-->", "", RegexOptions.Singleline)
            ' All whitespace, including source line breaks, collapses to one space before the tag
            ' pass. Running this after the next line would erase the line feeds that the next line
            ' inserts.
            s = Regex.Replace(s, "\s+", " ")
            ' Closing tags of block elements and every <br> become line feeds; opening tags do
            ' not.
            s = Regex.Replace(s, "<br\s*/?>|</(p|div|h[1-6]|li|tr|table|blockquote|pre|title)\s*>", vbLf, RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "<[^>]*>", "")
            ' Entities are decoded only after tags are removed, so an encoded "&lt;b&gt;" survives
            ' as the literal text "<b>".
            s = System.Net.WebUtility.HtmlDecode(s)
            ' Lines are trimmed, and empty lines are dropped only at the start and end. Inside the
            ' text, an empty line remains an empty paragraph.
            Dim lines = s.Split(ChrW(10)).Select(Function(l) l.Trim()).ToList()
            While lines.Count > 0 AndAlso lines(lines.Count - 1) = "" : lines.RemoveAt(lines.Count - 1) : End While
            While lines.Count > 0 AndAlso lines(0) = "" : lines.RemoveAt(0) : End While
            Return String.Join(vbLf, lines)
        End Function

        Public Shared Function DocxToText(fileName As String) As String
            ' Paragraphs are joined by a line feed, and each run's text is kept unchanged.
            Return DocxParagraphs(fileName, ChrW(10), Function(run, text) text)
        End Function

        ''' <summary>The paragraphs of a DOCX document joined by separator, each run's text passed
        ''' through runOut with its run.</summary>
        Private Shared Function DocxParagraphs(fileName As String, separator As String, runOut As Func(Of W.Run, String, String)) As String
            Dim sb As New StringBuilder
            Using doc = WordprocessingDocument.Open(fileName, False)
                Dim first = True
                ' Descendants finds paragraphs at any depth, table cells included, in document
                ' order.
                For Each para In doc.MainDocumentPart.Document.Body.Descendants(Of W.Paragraph)()
                    ' The separator goes before every paragraph except the first, so the result
                    ' has no trailing separator.
                    If Not first Then sb.Append(separator)
                    first = False
                    For Each run In para.Descendants(Of W.Run)()
                        Dim rs As New StringBuilder
                        ' Text, tab and break elements are read in document order. Any other
                        ' element in the run is ignored.
                        For Each el In run.Descendants()
                            If TypeOf el Is W.Text Then
                                rs.Append(DirectCast(el, W.Text).Text)
                            ElseIf TypeOf el Is W.TabChar Then
                                rs.Append(ChrW(9))
                            ElseIf TypeOf el Is W.Break Then
                                Dim br = DirectCast(el, W.Break)
                                ' A page break becomes a form feed. Every other break, including
                                ' one with no Type, becomes a line feed, which Convert later
                                ' treats as a new paragraph.
                                rs.Append(If(br.Type IsNot Nothing AndAlso br.Type.Value = W.BreakValues.Page, ChrW(12), ChrW(10)))
                            End If
                        Next
                        ' runOut decides how the run is rendered: as plain text for DocxToText, or
                        ' as RtfRun's formatted group.
                        sb.Append(runOut(run, rs.ToString()))
                    Next
                Next
            End Using
            Return sb.ToString()
        End Function

        ''' <summary>A run as RTF, in a group with its bold, italic and underline.</summary>
        Private Shared Function RtfRun(run As W.Run, text As String) As String
            Dim rp = run.RunProperties, codes = ""
            If rp IsNot Nothing Then
                ' An on/off property that is present with no Val means on, and an explicit false
                ' Val means off. Underline counts as on for any value other than None.
                If rp.Bold IsNot Nothing AndAlso (rp.Bold.Val Is Nothing OrElse rp.Bold.Val.Value) Then codes &= "\b"
                If rp.Italic IsNot Nothing AndAlso (rp.Italic.Val Is Nothing OrElse rp.Italic.Val.Value) Then codes &= "\i"
                If rp.Underline IsNot Nothing AndAlso (rp.Underline.Val Is Nothing OrElse rp.Underline.Val.Value <> W.UnderlineValues.None) Then codes &= "\ul"
            End If
            ' A line feed from a Word line break becomes Chr(11), so RtfText writes \line inside
            ' the paragraph instead of a paragraph break. Form feeds become \page.
            Dim body = RtfText(text.Replace(ChrW(10), ChrW(11)))
            ' An unformatted run is written bare. A formatted run is wrapped in a group so its
            ' codes end at the "}": a bold "Hi" gives "{\b Hi}".
            Return If(codes = "", body, "{" & codes & " " & body & "}")
        End Function

        ''' <summary>Word 97-2003 text through Debian's antiword; Nothing when antiword is missing or fails.</summary>
        Public Shared Function DocToText(fileName As String) As String
            Try
                ' The arguments ask for UTF-8 output, and the file name is put in quotes so that
                ' spaces in it survive. StandardOutputEncoding has to match that output.
                Dim psi As New Diagnostics.ProcessStartInfo("antiword", "-m UTF-8.txt -w 0 """ & fileName & """") With {
                    .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True,
                    .StandardOutputEncoding = Encoding.UTF8, .CreateNoWindow = True}
                Using pr = Diagnostics.Process.Start(psi)
                    ' Standard output is read to its end before WaitForExit, so a large document
                    ' cannot fill the pipe and stall the child process.
                    Dim text = pr.StandardOutput.ReadToEnd()
                    pr.WaitForExit()
                    ' A non-zero exit code gives Nothing, which Convert turns into -1.
                    Return If(pr.ExitCode = 0, text.TrimEnd(), Nothing)
                End Using
            Catch
                ' If antiword cannot be started, Process.Start throws, and the method returns
                ' Nothing.
                Return Nothing
            End Try
        End Function

        Public Shared Function PdfToText(fileName As String, Optional pagePrinted As Action(Of Integer) = Nothing) As String
            Dim pages As New List(Of String)
            Using doc = UglyToad.PdfPig.PdfDocument.Open(fileName)
                For Each pg In doc.GetPages()
                    ' Each page's text comes from PdfPig's content-order extractor and is trimmed.
                    pages.Add(UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor.ContentOrderTextExtractor.GetText(pg).Trim())
                    ' The callback gets each page's number after that page is read, so a caller
                    ' can report progress.
                    If pagePrinted IsNot Nothing Then pagePrinted(pg.Number)
                Next
            End Using
            ' Pages are joined by a form feed. In the writers this becomes \page in RTF, a <hr> in
            ' HTML and a page break in DOCX. The form feed sits inside the paragraph that joins
            ' the last line of one page with the first line of the next.
            Return String.Join(ChrW(12), pages)
        End Function

        ' ---- writing ----

        Private Const RtfHead As String = "{\rtf1\ansi\ansicpg1252\deff0{\fonttbl{\f0\fswiss Arial;}}\uc1\f0\fs24 "

        Public Shared Function TextToRtf(paras As IEnumerable(Of String)) As String
            Return RtfHead & String.Join("\par" & vbCrLf, paras.Select(AddressOf RtfText)) & "}"
        End Function

        ''' <summary>Text as RTF: escapes, tabs, page breaks (form feed), line breaks (Chr(11)), Unicode.</summary>
        Private Shared Function RtfText(text As String) As String
            Dim sb As New StringBuilder
            For Each c In text
                Select Case c
                    ' Backslash and braces are escaped with a backslash. Tab, Chr(11) and form
                    ' feed become control words followed by a space delimiter.
                    Case "\"c, "{"c, "}"c : sb.Append("\"c).Append(c)
                    Case ChrW(9) : sb.Append("\tab ")
                    Case ChrW(11) : sb.Append("\line ")
                    Case ChrW(12) : sb.Append("\page ")
                    Case Else
                        If AscW(c) < 128 Then sb.Append(c) Else sb.Append("\u").Append(CShort(If(AscW(c) > 32767, AscW(c) - 65536, AscW(c)))).Append("?")
                End Select
            Next
            Return sb.ToString()
        End Function

        Public Shared Function TextToHtml(paras As IEnumerable(Of String)) As String
            ' The charset declared here matches the UTF-8 encoding that Convert writes HTML with.
            Dim sb As New StringBuilder("<!DOCTYPE html>" & vbCrLf & "<html><head><meta charset=""utf-8""></head><body>" & vbCrLf)
            For Each para In paras
                ' Each paragraph is HTML-encoded first, then its form feeds are replaced, so the
                ' inserted "</p><hr><p>" is not escaped. An empty paragraph gives "<p></p>".
                sb.Append("<p>").Append(System.Net.WebUtility.HtmlEncode(para).Replace(ChrW(12), "</p><hr><p>")).Append("</p>" & vbCrLf)
            Next
            Return sb.Append("</body></html>" & vbCrLf).ToString()
        End Function

        Public Shared Sub WriteDocx(fileName As String, paras As IEnumerable(Of String))
            Using doc = WordprocessingDocument.Create(fileName, DocumentFormat.OpenXml.WordprocessingDocumentType.Document)
                Dim body As New W.Body
                For Each para In paras
                    Dim run As New W.Run
                    ' Regex.Split with a capturing group keeps the delimiters, so "a\tb" gives
                    ' {"a", "\t", "b"}. Adjacent delimiters leave empty strings between them,
                    ' which the ElseIf below skips.
                    For Each part In Regex.Split(para, "([\t\f])")
                        If part = vbTab Then
                            run.Append(New W.TabChar)
                        ElseIf part = ChrW(12) Then
                            run.Append(New W.Break With {.Type = W.BreakValues.Page})
                        ElseIf part <> "" Then
                            ' Characters below 32 are dropped because XML text cannot hold most of
                            ' them. Preserve keeps leading and trailing spaces.
                            run.Append(New W.Text(New String(part.Where(Function(c) AscW(c) >= 32).ToArray())) With {.Space = DocumentFormat.OpenXml.SpaceProcessingModeValues.Preserve})
                        End If
                    Next
                    ' Each paragraph becomes one paragraph with a single unformatted run, and that
                    ' includes empty paragraphs.
                    body.Append(New W.Paragraph(run))
                Next
                ' The main part is added once the body is complete. Disposing the package at End
                ' Using saves it.
                doc.AddMainDocumentPart().Document = New W.Document(body)
            End Using
        End Sub
    End Class

End Namespace
