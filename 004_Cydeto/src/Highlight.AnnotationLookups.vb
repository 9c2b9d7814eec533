Option Strict Off
Option Explicit On

''' <summary>
''' Annotation lookups at a position (bookmark, hyperlink, language tag), image highlight
''' rectangles, and the text highlight walk.
''' </summary>
Partial Module Highlight

    ''' <summary>How text highlights are shown: 0 in the text colour, 1 as a background colour (gTextHighlightMode).</summary>
    Public Enum HighlightModes As Short
        HIGHLIGHT_TEXTCOLOR = 0
        HIGHLIGHT_BACKCOLOR = 1
    End Enum

    ''' <summary>Note kinds as GetNoteType gives them (NOTETYPE_xxx).</summary>
    Public Enum AnnType As Short
        InPlace = NOTETYPE_FOOTNOTE
        COMMENT = NOTETYPE_TEXT
        STICKY = NOTETYPE_STICKY
        Marker = NOTETYPE_VOICE
        INVISIBLE = NOTETYPE_INVIS
    End Enum

    ''' <summary>Annotation object lists of a document (the ObjType of AddAnnObjectToList and DeleteAllAnnObjects).</summary>
    Public Enum AnnConstants As Short
        kHighlight = 1
        kWordHighlight = 2
        kLineHighlight = 3
        kSelection = 4
        kNoteAnchor = 5
        kPrintOnly = 6
        kSoundAnchor = 7
        kBookmarkAnchor = 8
        kHyperlinkAnchor = 15
    End Enum

    ''' <summary>Kinds of sub-document window (SubDocumentType).</summary>
    Public Enum enumSubDocumentType As Short
        footnote = 2
        Outline = 3
        reviewwin = 4
        columnnote = 5
        bibliographynote = 6
    End Enum

    ''' <summary>Column note windows; word-typing note taking is a column note sub-document.</summary>
    Public Enum ColumnNoteEnum As Short
        WordTyping = enumSubDocumentType.columnnote
    End Enum

    ' Text tags (HTag): bookmarks &H40000000 to &H400003FF (as NextBookmarkPosInText), hyperlinks from 1090519040.
    Private Const HTAG_BOOKMARK_BASE As Integer = &H40000000
    Private Const HTAG_HYPERLINK_BASE As Integer = 1090519040
    Private Const HTAG_LANGUAGE_BASE As Integer = &H50000000

    Friend Function IsBookmarkHTag(ByVal h As Integer) As Boolean
        Return h >= HTAG_BOOKMARK_BASE And h < HTAG_BOOKMARK_BASE + 1024
    End Function

    ''' <summary>Mark position of a hyperlink's text tag (HTag = 1090519040 - position), or 1 when the tag is none.</summary>
    Friend Function HyperlinkPositionFromHTag(ByVal h As Integer) As Integer
        If h >= HTAG_HYPERLINK_BASE And h < HTAG_HYPERLINK_BASE + &H1000000 Then Return HTAG_HYPERLINK_BASE - h
        Return 1
    End Function

    ' Reads HTag (or NTag) of the character at pos without moving the caller's selection.
    Private Function TagAtTextPos(ByVal tb As AxATX45Lib.AxATX45, ByVal pos As Integer, ByVal bNTag As Boolean) As Integer
        Dim selStart As Integer = tb.SelStart
        Dim selLength As Integer = tb.SelLength
        Dim result As Integer
        tb.SelLength = 0
        tb.SelStart = pos
        If bNTag Then
            Dim readSelect As Integer = tb.TagReadSelect
            tb.TagReadSelect = 0
            result = tb.NTag
            tb.TagReadSelect = readSelect
        Else
            tb.SelLength = 1
            result = tb.HTag
        End If
        tb.SelLength = 0
        tb.SelStart = selStart
        tb.SelLength = selLength
        Return result
    End Function

    ' The text box holding positions for a document: TextBox2 while the image footnote has focus.
    Private Function PositionTextBox(ByVal doc As frmChildDoc) As AxATX45Lib.AxATX45
        If GetImageControlVisible(doc.ImageControl) Then
            If doc.TextBox2.Focused Then Return doc.TextBox2
            Return Nothing
        End If
        Return doc.TextBox
    End Function

    ''' <summary>Language id tagged on the text at character Pos, or the reading language.</summary>
    Public Function ForeignLangAtTextPos(ByVal DocTag As Short, ByVal Pos As Integer) As Short
        On Error GoTo LocalError
        ForeignLangAtTextPos = gReadingLanguage
        If DocTag <= 0 Then Exit Function
        Dim n As Integer = TagAtTextPos(Document(DocTag).TextBox, Pos, True)
        If n >= HTAG_LANGUAGE_BASE And n < HTAG_LANGUAGE_BASE + &H10000 Then ForeignLangAtTextPos = CShort(n - HTAG_LANGUAGE_BASE)
        Exit Function
LocalError:
        Assert(False, "ForeignLangAtTextPos")
    End Function

    ''' <summary>
    ''' The hyperlink at Position: on the page image, Position is a word (matched against the link's
    ''' words on the shown page); in text, a character whose tag names the link.
    ''' </summary>
    Public Function getHyperLinkAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As FILESYSTEMLib.BOOKMARK
        On Error GoTo LocalError
        getHyperLinkAtPosition = Nothing
        If DocTag <= 0 Then Exit Function
        Dim doc As frmChildDoc = Document(DocTag)
        If doc.DALNELIOFile Is Nothing Then Exit Function
        Dim marks As FILESYSTEMLib.BOOKMARKCOLLECTION = doc.DALNELIOFile.Marks("linksource")
        If marks Is Nothing OrElse marks.Count = 0 Then Exit Function

        Dim tb As AxATX45Lib.AxATX45 = PositionTextBox(doc)
        Dim markPos As Integer
        If tb Is Nothing Then
            ' Image: OCR index of the word, within a link's words on the shown page.
            If doc.CurrentPage Is Nothing Then Exit Function
            Dim ocrPos As Integer = OCR.OCRIndexFromVirIndex(Position)
            Dim nPage As Integer = doc.CurrentPage.PageNumber
            For i As Integer = 1 To marks.Count
                Dim bk As FILESYSTEMLib.BOOKMARK = marks.Item(i)
                If bk.Position >= 0 AndAlso bk.PAGE.PageNumber = nPage Then
                    Dim nWords As Integer = Math.Max(1, getLengthFrombkDescription(bk.Description))
                    If ocrPos >= bk.Position And ocrPos < bk.Position + nWords Then Return bk
                End If
            Next
            Exit Function
        End If

        markPos = HyperlinkPositionFromHTag(TagAtTextPos(tb, Position, False))
        If markPos > 0 Then Exit Function
        For i As Integer = 1 To marks.Count
            Dim bk As FILESYSTEMLib.BOOKMARK = marks.Item(i)
            If bk.Position = markPos Then Return bk
        Next
        Exit Function
LocalError:
        Assert(False, "getHyperLinkAtPosition")
        getHyperLinkAtPosition = Nothing
    End Function

    Public Function HyperLinkAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As Boolean
        Return getHyperLinkAtPosition(DocTag, Position) IsNot Nothing
    End Function

    ''' <summary>True when a bookmark is anchored at Position: a word of the shown page image, or a character in text.</summary>
    Public Function BookmarkAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As Boolean
        On Error GoTo LocalError
        BookmarkAtPosition = False
        If DocTag <= 0 Then Exit Function
        Dim doc As frmChildDoc = Document(DocTag)
        Dim tb As AxATX45Lib.AxATX45 = PositionTextBox(doc)
        If tb Is Nothing Then
            If doc.CurrentPage Is Nothing Then Exit Function
            Dim ocrPos As Integer = OCR.OCRIndexFromVirIndex(Position)
            Dim nPage As Integer = doc.CurrentPage.PageNumber
            For i As Integer = 1 To doc.GetNumBookmarks()
                If doc.GetBookmarkPage(i) = nPage AndAlso Math.Abs(doc.GetBookmarkPosition(i)) = ocrPos Then Return True
            Next
            Exit Function
        End If
        BookmarkAtPosition = IsBookmarkHTag(TagAtTextPos(tb, Position, False))
        Exit Function
LocalError:
        Assert(False, "BookmarkAtPosition")
    End Function

    ''' <summary>True when a character of the text box selection already carries an annotation tag.</summary>
    Public Function HTagWithinSelection(ByVal DocTag As Short) As Boolean
        On Error GoTo LocalError
        HTagWithinSelection = False
        If DocTag <= 0 Then Exit Function
        Dim tb As AxATX45Lib.AxATX45 = Document(DocTag).TextBox
        Dim selStart As Integer = tb.SelStart
        Dim selLength As Integer = tb.SelLength
        For i As Integer = selStart To selStart + Math.Max(selLength, 1) - 1
            tb.SelLength = 0
            tb.SelStart = i
            tb.SelLength = 1
            If tb.HTag <> 0 Then
                HTagWithinSelection = True
                Exit For
            End If
        Next
        tb.SelLength = 0
        tb.SelStart = selStart
        tb.SelLength = selLength
        Exit Function
LocalError:
        Assert(False, "HTagWithinSelection")
    End Function

    ''' <summary>
    ''' Before a new tag is put on the selection: a selection at the start of the text, or right after
    ''' another tagged character, gets a space in front so the two tags stay apart.
    ''' </summary>
    Public Sub AddSpaceBeforeHTag(ByVal DocTag As Short)
        On Error GoTo LocalError
        If DocTag <= 0 Then Exit Sub
        Dim doc As frmChildDoc = Document(DocTag)
        Dim tb As AxATX45Lib.AxATX45 = If(doc.TextBox2.Focused, doc.TextBox2, doc.TextBox)
        Dim selStart As Integer = tb.SelStart
        Dim selLength As Integer = tb.SelLength
        Dim bNeedSpace As Boolean = (selStart = 0)
        If Not bNeedSpace Then bNeedSpace = TagAtTextPos(tb, selStart - 1, False) <> 0
        If bNeedSpace Then
            tb.SelLength = 0
            tb.SelStart = selStart
            tb.SelText = " "
            tb.SelStart = selStart
            tb.SelLength = 1
            tb.HTag = 0
            selStart += 1
        End If
        tb.SelLength = 0
        tb.SelStart = selStart
        tb.SelLength = selLength
        Exit Sub
LocalError:
        Assert(False, "AddSpaceBeforeHTag")
        Resume Next
    End Sub

    ''' <summary>
    ''' One rectangle per line for rectangles of consecutive words: words on the same line are
    ''' joined into their bounding rectangle, a new line starts a new rectangle.
    ''' </summary>
    Friend Function MergeRectsByLine(ByVal wordRects As IList(Of System.Drawing.Rectangle), ByVal lines As IList(Of Integer)) As List(Of System.Drawing.Rectangle)
        Dim result As New List(Of System.Drawing.Rectangle)
        Dim lastLine As Integer = Integer.MinValue
        For i As Integer = 0 To wordRects.Count - 1
            If result.Count > 0 AndAlso lines(i) = lastLine Then
                result(result.Count - 1) = System.Drawing.Rectangle.Union(result(result.Count - 1), wordRects(i))
            Else
                result.Add(wordRects(i))
            End If
            lastLine = lines(i)
        Next
        Return result
    End Function

    ''' <summary>Image rectangles (one per line) of the words Position to Position + length - 1 of the shown page.</summary>
    Public Function getImageHighlightRects(ByVal DocTag As Short, ByVal Position As Integer, ByVal length As Integer) As List(Of System.Drawing.Rectangle)
        Dim rects As New List(Of System.Drawing.Rectangle)
        Dim lines As New List(Of Integer)
        On Error GoTo LocalError
        With Document(DocTag)
            If .NumOcrPage <= 0 Then Return rects
            Dim page As Object = OcrPage(.NumOcrPage)
            Dim n As Integer = VirWordCount(DocTag, page)
            For i As Integer = Math.Max(1, Position) To Math.Min(n, Position + length - 1)
                Dim w As VWord = VirGetWordN(DocTag, page, CShort(i))
                rects.Add(System.Drawing.Rectangle.FromLTRB(RectScaleInteger(DocTag, w.vRect.left), RectScaleInteger(DocTag, w.vRect.top), _
                                                           RectScaleInteger(DocTag, w.vRect.right), RectScaleInteger(DocTag, w.vRect.bottom)))
                lines.Add(w.nLine)
            Next
        End With
        Return MergeRectsByLine(rects, lines)
LocalError:
        Assert(False, "getImageHighlightRects")
        Return MergeRectsByLine(rects, lines)
    End Function

    ''' <summary>
    ''' Draws a highlight over NumWords words from StartWord on the page image, one shape per line,
    ''' in colour number ColorNum and annotation style Style (4 selection, 13 ellipse, 19 cross-out,
    ''' 6/14/18 printing). No words draws a caret at the start word. Overlapped highlights are
    ''' drawn slightly smaller so each stays visible. A ScrollType other than 0 scrolls the words
    ''' into view: 3 (a selection grown at its end) their last line, 1 and 2 their first.
    ''' </summary>
    Public Sub HighlightImage(ByVal DocTag As Short, ByVal StartWord As Integer, ByVal NumWords As Integer, ByVal ColorNum As Short, ByVal Style As Short, ByVal ScrollType As Short, ByVal bDraw As Boolean, ByVal NumOverlapped As Short)
        On Error GoTo LocalError
        If DocTag <= 0 Or Not bDraw Then Exit Sub
        Dim rects As List(Of System.Drawing.Rectangle)
        If NumWords <= 0 Then
            Dim X, Y, R, B As Integer
            TextPositionInImage(DocTag, StartWord, X, Y, R, B)
            rects = New List(Of System.Drawing.Rectangle) From {System.Drawing.Rectangle.FromLTRB(X - 1, Y, X + 1, B)}
        Else
            rects = getImageHighlightRects(DocTag, StartWord, NumWords)
        End If
        Dim inset As Integer = 2 * Math.Max(0, CInt(NumOverlapped))
        Dim rgb As Integer = GetColor(ColorNum)
        For Each r As System.Drawing.Rectangle In rects
            If inset > 0 AndAlso r.Height > 2 * inset Then r.Inflate(0, -inset)
            Document(DocTag).ImageControlAddHighlight(r.Top, r.Left, r.Bottom, r.Right, rgb, Style)
        Next
        If ScrollType <> 0 And rects.Count > 0 Then
            ' Scroll positions are image pixels times gZoomFactor; the line goes an eighth of the view from its edge.
            Dim s As System.Drawing.Rectangle = rects(If(ScrollType = 3, rects.Count - 1, 0))
            Dim ic As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl = Document(DocTag).ImageControl
            Dim x As Integer = GetImageControlXScroll(ic), y As Integer = GetImageControlYScroll(ic)
            If s.Top * gZoomFactor < y Or s.Bottom * gZoomFactor > y + GetViewportHeight(ic) Then ImgControlScrollToY(DocTag, ic, CInt(s.Top * gZoomFactor - GetViewportHeight(ic) / 8))
            If s.Left * gZoomFactor < x Or s.Right * gZoomFactor > x + GetViewportWidth(ic) Then ImgControlScrollToX(DocTag, ic, CInt(s.Left * gZoomFactor - GetViewportWidth(ic) / 8))
        End If
        Exit Sub
LocalError:
        Assert(False, "HighlightImage")
    End Sub

    ''' <summary>
    ''' Next highlighted run after the previous one (hlStart -1 to begin): its start, RGB colour and
    ''' length; hlStart -1 when there is none. Highlights are text colour or background colour, as
    ''' gTextHighlightMode says.
    ''' </summary>
    Public Sub GetNextTextHighlight(ByVal docIdx As Short, ByRef hlStart As Integer, ByRef color As Integer, ByRef hlLength As Integer, ByVal tb As AxATX45Lib.AxATX45)
        On Error GoTo LocalError
        Dim from As Integer = If(hlStart < 0, 0, hlStart + Math.Max(hlLength, 0))
        hlStart = -1
        hlLength = 0
        If tb Is Nothing Then Exit Sub
        Dim plain As Integer = GetColor(gTextColor)
        Dim n As Integer = tb.TextLength
        Dim runColor As Integer = -1
        For i As Integer = from To n - 1
            tb.SelLength = 0
            tb.SelStart = i
            tb.SelLength = 1
            Dim c As Integer = -1
            If gTextHighlightMode = HighlightModes.HIGHLIGHT_TEXTCOLOR Then
                Dim oc As Integer = System.Drawing.ColorTranslator.ToOle(tb.FontColor)
                If oc <> plain Then c = oc
            Else
                Dim bc As System.Drawing.Color = tb.FontBackColor
                If Not bc.IsEmpty AndAlso bc.A <> 0 AndAlso bc.ToArgb() <> System.Drawing.Color.White.ToArgb() Then c = System.Drawing.ColorTranslator.ToOle(bc)
            End If
            If hlStart < 0 Then
                If c <> -1 Then
                    hlStart = i
                    runColor = c
                End If
            ElseIf c <> runColor Then
                Exit For
            End If
            If hlStart >= 0 Then hlLength += 1
        Next
        If hlStart >= 0 Then color = runColor
        tb.SelLength = 0
        Exit Sub
LocalError:
        Assert(False, "GetNextTextHighlight")
        hlStart = -1
    End Sub

    ''' <summary>
    ''' Adds a voice note on the page image: under the selected word (bAtSelection) or at image
    ''' point X, Y; an added note opens for recording.
    ''' </summary>
    Public Sub AddSoundAnnotation(ByVal ActiveTag As Short, ByVal bAtSelection As Boolean, ByVal X As Integer, ByVal Y As Integer)
        On Error GoTo LocalError
        If ActiveTag <= 0 Then Exit Sub
        If bAtSelection Then
            Dim R, B As Integer
            TextPositionInImage(ActiveTag, Document(ActiveTag).gSelectStartWord, X, Y, R, B)
            Y = B
        End If
        If AddFIBSoundAnnotation(ActiveTag, X, Y) Then
            PlayOrEditSoundAnnotation(ActiveTag, CShort(Document(ActiveTag).soundID))
        End If
        Exit Sub
LocalError:
        Assert(False, "AddSoundAnnotation")
    End Sub

    ''' <summary>The document that extracted highlights and notes are written into, or -1 when there is none.</summary>
    Public Function ExtractedTextDocumentTag() As Short
        If ExtractHighlightDestTextBox Is Nothing OrElse Document Is Nothing Then Return -1
        For i As Short = 1 To CShort(UBound(Document))
            If Document(i) Is Nothing Then Continue For
            If Document(i).TextBox Is ExtractHighlightDestTextBox OrElse Document(i).TextBox1 Is ExtractHighlightDestTextBox Then Return i
        Next
        Return -1
    End Function

End Module
