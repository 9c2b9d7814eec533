Option Strict Off
Option Explicit On

''' <summary>Text helpers of the document text boxes: character clean-up, word and paragraph positions, find, print copy.</summary>
Partial Module TextBoxModule

    ''' <summary>File formats of TextBoxSave: 0 plain text, 3 RTF, 100 Word. USE_FORMAT keeps the formatting (RTF).</summary>
    Public Enum ATXDataType As Short
        ATX_TEXT = 0
        ATX_RTF = 3
        ATX_USE_FORMAT = 3
        ATX_DOC = 100
    End Enum

    ''' <summary>
    ''' Plain forms of typographic characters, so words compare, look up and speak as typed: curly
    ''' quotes and primes to ' and ", dashes to -, no-break space to space, ellipsis to "...";
    ''' soft hyphens and zero-width characters are dropped.
    ''' </summary>
    Public Function FixUnicode(ByVal s As String) As String
        If String.IsNullOrEmpty(s) Then Return ""
        Dim sb As New System.Text.StringBuilder(s.Length)
        For Each c As Char In s
            Select Case AscW(c)
                Case &H2018, &H2019, &H201A, &H201B, &H2032, &H2035 : sb.Append("'"c)
                Case &H201C, &H201D, &H201E, &H201F, &H2033, &H2036 : sb.Append(""""c)
                Case &H2010, &H2011, &H2012, &H2013, &H2014, &H2015, &H2212 : sb.Append("-"c)
                Case &HA0, &H2007, &H202F : sb.Append(" "c)
                Case &H2026 : sb.Append("...")
                Case &HAD, &H200B, &H200C, &H200D, &HFEFF
                Case Else : sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

    ''' <summary>FixUnicode for recognized text, which also splits the typographic ligatures (ﬁ to fi, ﬄ to ffl).</summary>
    Public Function FixOCRUnicode(ByVal s As String) As String
        If String.IsNullOrEmpty(s) Then Return ""
        Dim sb As New System.Text.StringBuilder(s.Length + 4)
        For Each c As Char In s
            Select Case AscW(c)
                Case &HFB00 : sb.Append("ff")
                Case &HFB01 : sb.Append("fi")
                Case &HFB02 : sb.Append("fl")
                Case &HFB03 : sb.Append("ffi")
                Case &HFB04 : sb.Append("ffl")
                Case &HFB05, &HFB06 : sb.Append("st")
                Case &H132 : sb.Append("IJ")
                Case &H133 : sb.Append("ij")
                Case Else : sb.Append(c)
            End Select
        Next
        Return FixUnicode(sb.ToString())
    End Function

    ''' <summary>True for the code (Asc) of a lower-case letter.</summary>
    Public Function IsLower(ByVal CharCode As Integer) As Boolean
        If CharCode < 0 Or CharCode > &HFFFF Then Return False
        Dim c As Char = If(CharCode < 256, Chr(CharCode), ChrW(CharCode))
        Return Char.IsLower(c)
    End Function

    ''' <summary>0-based number of the paragraph holding 0-based position pos (paragraphs end at CR, LF or CR LF).</summary>
    Friend Function ParagraphIndexIn(ByVal text As String, ByVal pos As Integer) As Integer
        If String.IsNullOrEmpty(text) Then Return 0
        Dim n As Integer = 0
        Dim limit As Integer = Math.Min(pos, text.Length)
        For i As Integer = 0 To limit - 1
            If text(i) = vbLf Then
                n += 1
            ElseIf text(i) = vbCr Then
                If i + 1 >= text.Length OrElse text(i + 1) <> vbLf Then n += 1
            End If
        Next
        Return n
    End Function

    ''' <summary>Paragraph (0-based) of a text box holding character position pos.</summary>
    Public Function GetParNumFromPos(ByVal TextBoxControl As AxATX45Lib.AxATX45, ByVal pos As Integer) As Integer
        If TextBoxControl Is Nothing Then Return 0
        Return ParagraphIndexIn(TextBoxControl.Text, pos)
    End Function

    ''' <summary>Copies the document's formatted text into its print box; False when there is nothing to print.</summary>
    Public Function CopyContentsForPrinting(ByVal DocTag As Short) As Boolean
        On Error GoTo ErrorHandler
        CopyContentsForPrinting = False
        If DocTag <= 0 Then Exit Function
        With Document(DocTag)
            .TextBoxPrint.ClearAll()
            .TextBoxPrint.FText = .TextBox1.FText
            CopyContentsForPrinting = .TextBoxPrint.TextLength > 0
        End With
        Exit Function
ErrorHandler:
        Assert(False, "CopyContentsForPrinting")
    End Function

    ''' <summary>Word characters: letters, digits, apostrophes and inner hyphens.</summary>
    Friend Function IsWordChar(ByVal c As Char) As Boolean
        Return Char.IsLetterOrDigit(c) Or c = "'"c Or c = ChrW(&H2019) Or c = "-"c
    End Function

    ''' <summary>
    ''' Bounds [s, e) of the word at 0-based position p: the word holding p or ending at p, else the
    ''' nearest word before p. False when there is no word at or before p.
    ''' </summary>
    Friend Function WordBoundsAt(ByVal text As String, ByVal p As Integer, ByRef s As Integer, ByRef e As Integer) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        p = Math.Max(0, Math.Min(p, text.Length))
        Dim k As Integer = p
        ' A caret on the opening quote of a word takes that word.
        If k + 1 < text.Length AndAlso Not Char.IsLetterOrDigit(text(k)) AndAlso Not Char.IsWhiteSpace(text(k)) AndAlso Char.IsLetterOrDigit(text(k + 1)) AndAlso (k = 0 OrElse Char.IsWhiteSpace(text(k - 1))) Then k += 1
        If k < text.Length AndAlso Char.IsLetterOrDigit(text(k)) Then
            ' inside or at the start of a word
        Else
            While k > 0 AndAlso Not Char.IsLetterOrDigit(text(k - 1))
                k -= 1
            End While
            If k = 0 Then Return False
            k -= 1
        End If
        s = k
        While s > 0 AndAlso IsWordChar(text(s - 1))
            s -= 1
        End While
        e = k
        While e < text.Length AndAlso IsWordChar(text(e))
            e += 1
        End While
        ' Quotes and hyphens at the edges are not part of the word.
        While s < e AndAlso Not Char.IsLetterOrDigit(text(s))
            s += 1
        End While
        While e > s AndAlso Not Char.IsLetterOrDigit(text(e - 1))
            e -= 1
        End While
        Return e > s
    End Function

    ''' <summary>With no selection in the document's text box, selects the word at the caret or else the word before it.</summary>
    Public Sub CheckForSelectedWord(ByVal DocTag As Short)
        On Error GoTo ErrorHandler
        If DocTag <= 0 Then Exit Sub
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        If tb Is Nothing OrElse tb.SelLength > 0 Then Exit Sub
        Dim s, e As Integer
        If WordBoundsAt(tb.Text, tb.SelStart, s, e) Then
            tb.SelLength = 0
            tb.SelStart = s
            tb.SelLength = e - s
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "CheckForSelectedWord")
    End Sub

    ''' <summary>
    ''' 0-based start of the next match of SearchFor in text from position from (Forward) or before
    ''' it (backward), or -1. WholeWord needs non-word characters (or the text's ends) around it.
    ''' </summary>
    Friend Function FindTextIn(ByVal text As String, ByVal SearchFor As String, ByVal from As Integer, ByVal CaseSensitive As Boolean, ByVal WholeWord As Boolean, ByVal Forward As Boolean) As Integer
        If String.IsNullOrEmpty(text) Or String.IsNullOrEmpty(SearchFor) Then Return -1
        Dim cmp As StringComparison = If(CaseSensitive, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
        Dim at As Integer
        If Forward Then
            at = If(from < 0, 0, from)
            If at > text.Length Then Return -1
        Else
            at = Math.Min(from, text.Length) - 1
            If at < 0 Then Return -1
        End If
        Do
            If Forward Then
                at = text.IndexOf(SearchFor, at, cmp)
            Else
                at = text.LastIndexOf(SearchFor, at, cmp)
            End If
            If at < 0 Then Return -1
            If Not WholeWord Then Return at
            Dim e As Integer = at + SearchFor.Length
            Dim okLeft As Boolean = at = 0 OrElse Not IsWordChar(text(at - 1))
            Dim okRight As Boolean = e >= text.Length OrElse Not IsWordChar(text(e))
            If okLeft And okRight Then Return at
            If Forward Then
                at += 1
                If at >= text.Length Then Return -1
            Else
                at -= 1
                If at < 0 Then Return -1
            End If
        Loop
    End Function

    ''' <summary>
    ''' Finds the next occurrence after the selection (or the one before it) in the document's text
    ''' box and selects it. A Lang of 0 or more also needs the text there tagged in that language.
    ''' </summary>
    Public Function FindNextText(ByVal DocIndex As Short, ByRef SearchFor As String, ByRef CaseSensitive As Boolean, ByRef WholeWord As Boolean, ByRef Forward As Boolean, Optional ByRef Lang As Integer = -1) As Boolean
        On Error GoTo ErrorHandler
        FindNextText = False
        If DocIndex <= 0 Then Exit Function
        Dim tb As AxATX45Lib.AxATX45 = Document(DocIndex).TextBox
        If tb Is Nothing Then Exit Function
        Dim text As String = tb.Text
        Dim from As Integer = If(Forward, tb.SelStart + tb.SelLength, tb.SelStart)
        Dim selStart As Integer = tb.SelStart
        Dim selLength As Integer = tb.SelLength
        Do
            Dim at As Integer = FindTextIn(text, SearchFor, from, CaseSensitive, WholeWord, Forward)
            If at < 0 Then
                tb.SelLength = 0
                tb.SelStart = selStart
                tb.SelLength = selLength
                Exit Function
            End If
            If Lang < 0 OrElse ForeignLangAtTextPos(DocIndex, at) = Lang Then
                tb.SelLength = 0
                tb.SelStart = at
                tb.SelLength = Len(SearchFor)
                FindNextText = True
                Exit Function
            End If
            from = If(Forward, at + 1, at)
        Loop
ErrorHandler:
        Assert(False, "FindNextText")
    End Function

    ''' <summary>
    ''' Bounds of the selection for an audio file: page numbers and, on image pages, word positions
    ''' (first and last word); in text, character positions (start and end).
    ''' </summary>
    Public Sub GetSelBounds(ByVal DocTag As Short, ByRef StartPage As Short, ByRef StartPos As Integer, ByRef EndPage As Short, ByRef EndPos As Integer)
        On Error GoTo ErrorHandler
        With Document(DocTag)
            StartPage = 1
            If .CurrentPage IsNot Nothing Then StartPage = CShort(.CurrentPage.PageNumber)
            EndPage = StartPage
            If .IsDisplayingPicture() Then
                StartPos = .gSelectStartWord
                EndPos = .gSelectStartWord + Math.Max(.gSelectLength, 1) - 1
            Else
                StartPos = .TextBox.SelStart
                EndPos = .TextBox.SelStart + .TextBox.SelLength
            End If
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "GetSelBounds")
    End Sub

    ''' <summary>
    ''' 0-based index of the last character of the page's main text in the reading string: the
    ''' string less its trailing white space. 0 or less means the whole page.
    ''' </summary>
    Public Function GetMajorTextEnd() As Integer
        Dim text As String = If(FullPageStr, "")
        Return text.TrimEnd().Length - 1
    End Function

    ''' <summary>
    ''' Extracts notes, bookmarks and highlights of args.sourceTag into args.destinationBox or a new
    ''' text document, grouped by page or by kind. On image documents the shown page's recognition
    ''' data is loaded again afterwards. True when something was written.
    ''' </summary>
    Public Function ExtractAnything(ByVal args As ExtractAnythingArgs) As Boolean
        On Error GoTo ErrorHandler
        ExtractAnything = False
        If args.sourceTag <= 0 Then Exit Function
        Dim src As frmChildDoc = Document(args.sourceTag)
        If src Is Nothing OrElse src.CurrentSection Is Nothing Then Exit Function
        ' The page's highlights and notes are read back from the file, so the current page's go there first.
        src.CacheHSN(True)
        ExtractHLPrologue(args.sourceTag)
        Dim bPassedBox As Boolean = args.destinationBox IsNot Nothing
        ' Highlights are written to ExtractHighlightDestTextBox, so a box passed in is that box too.
        If bPassedBox Then Highlight.ExtractHighlightDestTextBox = args.destinationBox
        Dim isImageDoc As Boolean = GetImageControlVisible(src.ImageControl)

        WaitPointers()
        Dim result As ExtractAnythingReturn
        If args.arrangeAnnotationsByPage Then
            result = ExtractAnythingByPage(args, isImageDoc)
        Else
            result = ExtractAnythingByAnnotationType(args, isImageDoc)
        End If

        If result.restoreOcrPage AndAlso src.CurrentPage IsNot Nothing Then
            ReleaseOCRPage(args.sourceTag)
            LoadDocumentOCRPage(args.sourceTag, src.CurrentPage)
            VirValidate(OCR.OcrPage(src.NumOcrPage), args.sourceTag, src.CurrentPage)
        End If
        ActivePointers()

        KWSLogDataPoint(Datapoints.ActionIndex.EXTRACTMARKUP, "")
        ExtractAnything = bPassedBox Or result.destinationTag > 0
        Exit Function
ErrorHandler:
        ActivePointers()
        Assert(False, "ExtractAnything")
    End Function

End Module
