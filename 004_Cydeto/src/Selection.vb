' Handles word selection on a document's scanned page image: mouse clicks and drags, arrow, Home
' and End keys, select-all, and drag-and-drop of the selected text. Every path ends by setting the
' document's gSelectStartWord and gSelectLength (a 1-based start word and a word count, 0 meaning
' a caret before the start word) and then calling HighlightImageSelection with an action code. For
' mouse input, WordNearXY turns a point into an encoded word position. MouseSelection keeps the
' anchor and current positions in module state across the Down, Move and Up events and turns them
' into a start and length. Keyboard handlers share ArrowExtendRight and ArrowXPosition, so
' consecutive presses know which end of the selection moves and which column to keep.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports ATX45Lib
Imports AxATX45Lib
Imports OCRINTERFACELib
Imports Microsoft.Win32
Imports System.Security
Imports ACCESSIBLEIMAGELib

Friend Module Selection

    ''' <summary>
    ''' True when the end of the selection is the moving side and the start is the anchor; False
    ''' when the start moves. Mouse drags, shift-arrow and shift-up/down all read and set it.
    ''' </summary>
    Public ArrowExtendRight As Boolean
    ''' <summary>
    ''' The remembered horizontal column for up/down moves, relative to the word's container left.
    ''' It is recomputed only when it is 0 or less, so repeated vertical moves keep the same column.
    ''' </summary>
    Public ArrowXPosition As Integer
    ''' <summary>
    ''' When True, ProcessImageControlKeystroke ignores every key.
    ''' </summary>
    Public gDisableImageControlKeystroke As Boolean

    Enum MouseSelectionState
        Down
        Move
        Up
        DoubleClick
        TripleClick
    End Enum

    ''' <summary>
    ''' The shift state captured on mouse Down; Up checks it to skip the selection update after a
    ''' shift-click.
    ''' </summary>
    Private MSInitialShift As Short

    ''' <summary>
    ''' Anchor position of a mouse selection, in the encoded form returned by WordNearXY, or -1 when
    ''' the press hit no word.
    ''' </summary>
    Private BeginW As Integer
    ''' <summary>
    ''' The latest encoded position under the mouse during the current press, or -1 before any word
    ''' is hit.
    ''' </summary>
    Private LastW As Integer
    ''' <summary>
    ''' Set by double and triple clicks so the Up event that follows does not replace their
    ''' selection.
    ''' </summary>
    Private MSDoubleClick As Boolean

    ''' <summary>
    ''' True only while DoDragDrop runs for text dragged out of the image, so drop handlers can tell
    ''' where the drag came from.
    ''' </summary>
    Public gDragFromImage As Boolean
    ''' <summary>
    ''' X of a press inside the existing selection; -1 means no drag is pending. Down sets or clears
    ''' it, and Move clears it once a drag starts.
    ''' </summary>
    Private DDStartX As Integer
    Private DDStartY As Integer
    ''' <summary>
    ''' Distance in image-control units that the mouse must move on either axis, from the press
    ''' point, before a drag starts.
    ''' </summary>
    Const DDRadius As Short = 20

    ''' <summary>
    ''' Sets the selection with scroll type 0; SetImageSelectionAndScroll differs only by passing 1.
    ''' </summary>
    Public Sub SetImageSelection(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer)
        SetImageSelectionCommon(DocTag, 0, Start, Length)
    End Sub

    ''' <summary>
    ''' Collapses the selection to a caret at the current start word. A start of 0 or less is raised
    ''' to 1, so the Start &gt; 0 assertion in SetImageSelectionCommon holds.
    ''' </summary>
    Public Sub ClearImageSelection(ByVal DocTag As Short)
        If DocTag > 0 Then
            With Document(DocTag)
                If .gSelectStartWord <= 0 Then
                    .gSelectStartWord = 1
                End If

                SetImageSelectionCommon(DocTag, False, .gSelectStartWord, 0)
            End With
        End If
    End Sub

    Public Sub SetImageSelectionAndScroll(ByVal DocTag As Short, ByVal Start As Integer, ByVal Length As Integer)
        SetImageSelectionCommon(DocTag, 1, Start, Length)
    End Sub

    ''' <summary>
    ''' Shared setter. It stores start and length on the document, lets the document redraw the
    ''' highlight with the given scroll or action code, then refreshes edit state. A DocTag of 0 or
    ''' less does nothing beyond the assertions.
    ''' </summary>
    Private Sub SetImageSelectionCommon(ByVal DocTag As Short, ByVal ScrollType As Short, ByVal Start As Integer, ByVal Length As Integer)
        Assert(Start > 0, "SetImageSelectionCommon: Start <= 0")
        Assert(Length >= 0, "SetImageSelectionCommon: Length < 0")

        If DocTag > 0 Then
            With Document(DocTag)
                .gSelectStartWord = Start
                .gSelectLength = Length

                .HighlightImageSelection(ScrollType)
            End With
            CheckEditState(DocTag)
        End If
    End Sub
    ''' <summary>
    ''' Selects NumWords words from StartWord and scrolls them into view; callers pass 0 words to
    ''' place a caret at a note or sound anchor.
    ''' </summary>
    Public Sub HighlightImageMatch(ByVal DocTag As Short, ByVal StartWord As Short, ByVal NumWords As Short)
        If DocTag > 0 Then
            SetImageSelectionAndScroll(DocTag, StartWord, NumWords)
        End If
    End Sub

    ''' <summary>
    ''' Returns the rectangle of the first selected word in outer-window coordinates through the
    ''' ByRef arguments. The OCR rectangle is scaled to display units and multiplied by the zoom. It
    ''' is then shifted by the control's scroll, scaled by 75/DPI, and offset by the parent and
    ''' child window positions. Any error asserts and resumes at the next line, so the outputs may
    ''' be left partly computed.
    ''' </summary>
    Public Sub getImageSelectionRect(ByVal DocTag As Short, ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)
        Dim w As VWord
        Dim ContainerLeft, ContainerTop, DocDPI As Integer

        On Error GoTo ErrorHandler

        With Document(DocTag)
            ' Only the word at gSelectStartWord is used, so a multi-word selection reports just
            ' its first word.
            w = VirGetWordN(DocTag, OcrPage(.NumOcrPage), .gSelectStartWord)

            DocDPI = GetImageDPI(.ImageControl)

            ' Example: a scaled left of 200 at zoom 1.5 gives 300; with scroll 100 and 150 DPI
            ' this becomes (200 * 75) / 150 = 100 before the container offsets are added.
            x1 = RectScaleInteger(DocTag, w.vRect.left) * gZoomFactor
            y1 = RectScaleInteger(DocTag, w.vRect.top) * gZoomFactor
            x2 = RectScaleInteger(DocTag, w.vRect.right) * gZoomFactor
            y2 = RectScaleInteger(DocTag, w.vRect.bottom) * gZoomFactor

            x1 = x1 - GetImageControlXScroll(.ImageControl)
            y1 = y1 - GetImageControlYScroll(.ImageControl)
            x2 = x2 - GetImageControlXScroll(.ImageControl)
            y2 = y2 - GetImageControlYScroll(.ImageControl)

            ''*** pixels to inches  ***
            x1 = (x1 * 75) / DocDPI
            y1 = (y1 * 75) / DocDPI
            x2 = (x2 * 75) / DocDPI
            y2 = (y2 * 75) / DocDPI
            ''*** add container offsets ***

            ContainerLeft = gMDIParent.Left + Math.Abs(Document(DocTag).Left)
            ' When gTBAlign is 1 only the parent's top is used; otherwise the parent's caption,
            ' menu, border and frame heights from GetSystemMetrics are added.
            If gTBAlign = 1 Then
                ContainerTop = gMDIParent.Top
            Else
                ContainerTop = gMDIParent.Top + GetSystemMetrics(SM_CYCAPTION) + GetSystemMetrics(SM_CYMENU) + GetSystemMetrics(SM_CYBORDER) + GetSystemMetrics(SM_CYFRAME)
            End If

            ' A child window in Normal state sits inside the parent at its own Top and Left and
            ' has its own caption and frame, so those are added as well. A maximized or minimized
            ' child gets no extra offset.
            If .WindowState = FormWindowState.Normal Then
                ContainerTop = ContainerTop + Document(DocTag).Top + GetSystemMetrics(SM_CYCAPTION) + GetSystemMetrics(SM_CYFRAME)
                ContainerLeft = ContainerLeft + GetSystemMetrics(SM_CXBORDER) + GetSystemMetrics(SM_CXFRAME)
            End If

            x1 = x1 + ContainerLeft
            y1 = y1 + ContainerTop
            x2 = x2 + ContainerLeft
            y2 = y2 + ContainerTop
        End With

        Exit Sub

' Resume Next continues with the next statement after any failure, for example a DPI of 0, so the
' routine always returns.
ErrorHandler:
        Assert(False, "getImageSelectionRect")
        Resume Next
    End Sub

    ''' <summary>
    ''' Drives mouse selection for one document across Down, Move, Up and the multi-click events.
    ''' Positions come from WordNearXY: 2k means on word k, 2k-1 means just before word k and 2k+1
    ''' means just after it. Down stores the anchor in BeginW, and each event stores the current
    ''' point in LastW. The two are then decoded into a start and length. changeSelectionDammit
    ''' forces the update even when the point lies on a footnote, sound or bookmark.
    ''' </summary>
    Public Sub MouseSelection(ByVal DocTag As Short, ByVal msState As MouseSelectionState, ByVal ShiftState As Short, ByVal X As Integer, ByVal Y As Integer, Optional ByVal changeSelectionDammit As Boolean = False)
        Dim TextStart, TextLength, WhereBeforeX, WhereAfterX, WhereOnLineX As Integer
        Dim WhereOnLineY As Integer
        Dim WordClicked As Integer
        Dim JustClose As Boolean
        Dim w As Integer
        Dim TextControl As AxATX45
        Dim StartSentence As Integer
        Dim XImageControl, YImageControl, TmpEnd, StartCharInParagraph As Integer

        On Error GoTo ErrorHandler

        ' Sets the global document tag before any early exit, so later code in this chain works on
        ' this document.
        gReadDocTag = DocTag

        If DocTag <= 0 Then
            Exit Sub
        End If

        With Document(DocTag)
            If .NumOcrPage = 0 Then
                Exit Sub
            End If

            ' No selection changes are made while reading is in progress.
            If Reading.ReadingInProgress() Then Exit Sub

            XImageControl = .MouseToImageControlX(X)
            YImageControl = .MouseToImageControlY(Y)

            ' The ByRef slots, in order, receive the footnote index, sound ID, bookmark ID and
            ' hyperlink ID that WordNearXY finds at the point, despite the local names. JustClose
            ' is True when only a nearby line, not a word, was found.
            WordClicked = WordNearXY(DocTag, XImageControl, YImageControl, WhereOnLineX, WhereOnLineY, WhereBeforeX, WhereAfterX, JustClose)

            Select Case msState
                Case MouseSelectionState.Down
                    ' A new press resets the multi-click flag, any pending drag and the current
                    ' position.
                    MSInitialShift = ShiftState
                    MSDoubleClick = False

                    DDStartX = -1
                    LastW = -1

                    If WordClicked = -1 Then
                        BeginW = -1
                        Exit Sub
                    End If

                    ' Without shift the press sets a new anchor. With shift, BeginW keeps the
                    ' earlier anchor, so the selection extends from it.
                    If (ShiftState And vbOldSchoolShiftMask) = 0 Then
                        BeginW = WordClicked
                        ' Decodes the position to a word number: 2k and 2k-1 both give k, and 2k+1
                        ' gives k+1.
                        w = (BeginW + 1) \ 2
                        ''bug 1475: avoid error message when cutting text out of picture
                        If .gSelectLength > 0 And Not JustClose Then
                            ' A press inside an existing selection only records a possible drag
                            ' start and exits, so the selection survives until the mouse moves
                            ' past DDRadius or is released.
                            If (w >= .gSelectStartWord) And (w < .gSelectStartWord + .gSelectLength) Then
                                DDStartX = XImageControl
                                DDStartY = YImageControl

                                Exit Sub
                            End If
                        End If
                    End If

                Case MouseSelectionState.Move
                    ' While a drag is pending, Move never extends the selection; it either starts
                    ' the drag or does nothing.
                    If DDStartX <> -1 Then
                        ' The drag is allowed only when the document is neither copy-protected nor
                        ' an e-content file, or when it has light copy protection.
                        If (Not .CopyProtected And Not .eContentFile) Or .CopyProtectedLight = True Then
                            If (Math.Abs(XImageControl - DDStartX) > DDRadius) Or ((Math.Abs(YImageControl - DDStartY)) > DDRadius) Then

                                DDStartX = -1

                                ' The selection text is placed in the hidden text control and
                                ' fully selected, so the drag carries exactly the selected image
                                ' text as a copy.
                                .TextBoxPrint.Text = .ImageSelString()
                                TextControl = .TextBoxPrint
                                TextControl.SelStart = 0
                                TextControl.SelLength = TextControl.TextLength

                                ' DoDragDrop blocks until the drop finishes, so the flag is True
                                ' only for the drag itself. The text control is cleared
                                ' afterwards.
                                gDragFromImage = True
                                TextControl.DoDragDrop(TextControl.SelText, DragDropEffects.Copy)
                                gDragFromImage = False

                                TextControl.ClearAll()

                                gAnimImageState = 0
                                gWithinSelect = False
                                CheckNoteStatus(DocTag)
                            End If
                        End If
                        Exit Sub
                    End If

                Case MouseSelectionState.Up
                    ' After a shift-press, Up leaves the selection built by the Move events
                    ' unchanged.
                    If (MSInitialShift And vbOldSchoolShiftMask) <> 0 Then
                        ''may have shift clicked to next line then came back
                        Exit Sub
                    End If
                    If MSDoubleClick Then
                        ''came back here after double click
                        Exit Sub
                    End If

                    ' A plain release refreshes the note status and then falls through to the
                    ' selection update below.
                    CheckNoteStatus(DocTag)
                Case MouseSelectionState.DoubleClick
                    MSDoubleClick = True

                    ' A double-click on a caret selects the one word at the caret; a press that
                    ' only found a nearby line is ignored.
                    If (.gSelectLength = 0) And (Not JustClose) Then
                        SetImageSelection(DocTag, .gSelectStartWord, 1)
                    End If
                    Exit Sub

                Case MouseSelectionState.TripleClick
                    MSDoubleClick = True

                    ' A triple-click grows a caret to the sentence around it. The caret word is
                    ' mapped to a character position, the sentence bounds are found there, and the
                    ' bounds are mapped back to words.
                    If (.gSelectLength = 0) And (Not JustClose) Then
                        AssureParagraphsValid()

                        StartCharInParagraph = CharFromVirWord(.gSelectStartWord)
                        StartSentence = FindBeginOfSentence(StartCharInParagraph, True)
                        TmpEnd = FindEndOfSentence(StartCharInParagraph)

                        ' Example: if the sentence starts at word 12 and ends at word 18, the
                        ' selection becomes start 12, length 18 - 12 + 1 = 7.
                        .gSelectStartWord = VirWordFromChar(StartSentence)
                        .gSelectLength = VirWordFromChar(TmpEnd) - .gSelectStartWord + 1
                        SetImageSelection(DocTag, .gSelectStartWord, .gSelectLength)
                    End If
                    Exit Sub
            End Select

            ' Without the force flag, a point over a footnote anchor, sound or bookmark (any of
            ' the first three slots other than -1) leaves the selection unchanged. Hyperlinks do
            ' not block it.
            If Not changeSelectionDammit Then

                If WhereOnLineX <> -1 Then
                    Exit Sub
                End If

                ''bug 1941: clicking left of first word in line caused selection to disappear
                If (WhereOnLineY <> -1) Or (WhereBeforeX <> -1) Then
                    Exit Sub

                End If

            End If

            ' A miss keeps the last good position, so dragging across empty space does not
            ' collapse the selection.
            If WordClicked <> -1 Then
                LastW = WordClicked
            End If

            ' If the press missed every word, the first word reached while moving becomes the
            ' anchor.
            If BeginW = -1 Then
                BeginW = LastW
            End If

            ArrowExtendRight = True
            ' Same anchor and current position gives a caret: a start of 1 when nothing was hit,
            ' action 2 when forced, otherwise 0.
            If BeginW = LastW Then
                If LastW = -1 Then
                    TextStart = 1
                Else
                    TextStart = (LastW + 1) \ 2
                End If
                TextLength = 0
                If changeSelectionDammit Then
                    w = 2
                Else
                    w = 0
                End If
            ElseIf BeginW < LastW Then
                ' Forward drag: the start decodes as above and the end is LastW \ 2. Example:
                ' anchor on word 3 (6) and current on word 5 (10) give start 3 and length 10 \ 2 +
                ' 1 - 3 = 3, words 3 to 5, with action 3.
                TextStart = (BeginW + 1) \ 2
                TextLength = (LastW \ 2) + 1 - TextStart
                w = 3
            Else
                ' Backward drag: the start comes from the current point and the end from the
                ' anchor. Example: anchor 10 and current 6 give start 3 and length 5 - 3 = 2. The
                ' start becomes the moving side.
                TextStart = (LastW + 1) \ 2
                TextLength = ((BeginW + 1) \ 2) - TextStart
                w = 2
                ArrowExtendRight = False
            End If

            ' Redraws only when start or length actually change, so Move events inside one word do
            ' not repaint.
            If (TextStart <> .gSelectStartWord) Or (TextLength <> .gSelectLength) Then
                SetImageSelectionCommon(DocTag, w, TextStart, TextLength)
            End If
        End With

        Exit Sub

ErrorHandler:
        Assert(False, "MouseSelection")
        Resume Next

    End Sub

    ''' <summary>
    ''' Maps an image-control point to an encoded word position: 2k on word k, 2k-1 before it, 2k+1
    ''' after it, or -1 when no word or line is near. The checks run in this order: footnote anchor,
    ''' then an exact OCR word, then an invisible note anchor, then the nearest word and finally the
    ''' nearest line. The exact-word and invisible-note checks apply only when no sound, bookmark or
    ''' hyperlink is at the point. The ByRef IDs report what lies under the point for the caller.
    ''' </summary>
    Public Function WordNearXY(ByVal DocTag As Short, ByVal X As Integer, ByVal Y As Integer, ByRef nFootnoteIndex As Integer, ByRef nSoundID As Integer, ByRef nBookmarkID As Integer, ByRef nHyperLinkID As Integer, ByRef JustClose As Boolean) As Short
        Dim page As PAGE
        Dim w As OCRINTERFACELib.word
        Dim TempW As Short
        Dim bOnline, bBeforeWord As Boolean
        Dim WholePos As Integer

        On Error GoTo ErrorHandler

        WordNearXY = -1
        JustClose = False

        gReadDocTag = DocTag

        ' A footnote anchor wins outright. Its note position is mapped to a word and returned as
        ' an even code, with the other IDs left unset.
        nFootnoteIndex = FootnoteAnchorAtXY(DocTag, X, Y)

        If nFootnoteIndex > -1 Then
            WholePos = Document(DocTag).GetNotePosition(nFootnoteIndex)
            WordNearXY = (VirIndexFromOCRIndex(WholePos, 0) * 2)
            Exit Function
        End If

        '' may be overlapping a sound and NOT an actual word
        nSoundID = SoundAtXY(DocTag, X, Y)
        ' These are all computed before the word search, so the caller can see every kind of
        ' object at the point.
        nBookmarkID = BookmarkAtXY(DocTag, X, Y)
        nHyperLinkID = HyperlinkAtXY(DocTag, X, Y)

        page = OcrPage(Document(DocTag).NumOcrPage)
        ' The exact-hit test needs OCR coordinates, so the point is reverse-scaled here. The later
        ' closest-word searches receive X and Y as given and double them themselves when 150 DPI
        ' color is shown.
        w = page.GetWordXY(RectReverseScaleInteger(DocTag, X), _
            RectReverseScaleInteger(DocTag, Y))
        ' When a sound, bookmark or hyperlink is under the point, the exact-hit and invisible-note
        ' checks are skipped and the closest-word search decides.
        If (nSoundID = -1) And (nBookmarkID = -1) And (nHyperLinkID = -1) Then
            ''  clicked on nothing ocr than words
            ''get actual word just to see if there IS an ocr word
            If (w IsNot Nothing) And (page.Error = 0) Then
                '' clicked on an ocr word
                WordNearXY = (VirGetIndexOfWord(DocTag, page, w) * 2)
                ' A direct hit returns an even code and clears the footnote index, so
                ' MouseSelection does not treat the point as a note.
                nFootnoteIndex = -1
                Exit Function
            End If
            '' see if clicked on ocr-able invisible note"-2"
            TempW = InvisNoteAnchorAtXY(DocTag, X, Y)
            If TempW > 0 Then
                ' The note's stored position is halved, converted to a virtual index, moved one
                ' past it and doubled. A stored position of 0 instead uses the note's own index
                ' times two.
                WordNearXY = (VirIndexFromOCRIndex(Math.Abs(Document(DocTag).GetNotePosition(TempW)) / 2, 0) + 1) * 2
                If Document(DocTag).GetNotePosition(TempW) = 0 Then
                    WordNearXY = TempW * 2
                End If

                nFootnoteIndex = -1

                Exit Function
            End If
        End If

        ' FindClosestOCRWord looks inside the region under the point; if it finds nothing,
        ' FindClosestOCRLineWord picks the nearest line on the page, and JustClose records that
        ' fallback.
        w = FindClosestOCRWord(DocTag, page, X, Y, bOnline, bBeforeWord)

        If w Is Nothing Then
            w = FindClosestOCRLineWord(DocTag, page, X, Y, bOnline, bBeforeWord)
            If w Is Nothing Then
                Exit Function
            Else
                JustClose = True

            End If
        End If
        ' An odd code tells MouseSelection the point lies between words; the decoding then selects
        ' from word k (for 2k-1) or up to word k (for 2k+1).
        If bBeforeWord Then
            ''by returning odd numbers, the previous word is selected
            WordNearXY = (VirGetIndexOfWord(DocTag, page, w) * 2) - 1
        Else
            WordNearXY = (VirGetIndexOfWord(DocTag, page, w) * 2) + 1
        End If
        Exit Function

' Errors resume silently, so a failure part-way leaves the result at whatever was last assigned,
' -1 at first.
ErrorHandler:

        Resume Next


    End Function

    ''' <summary>
    ''' Finds the word at or after a point inside the region that contains it. Regions are tried
    ''' first with no horizontal slack and then with 10 units of slack on each side. Within the
    ''' region, the first line below the point gives its first word, and a line that spans the point
    ''' gives its first word whose right edge reaches X. BeforeWord is set True only when a word is
    ''' returned; Nothing comes back with BeforeWord False.
    ''' </summary>
    Public Function FindClosestOCRWord(ByVal DocTag As Short, ByRef Page As PAGE, ByVal X As Integer, ByVal Y As Integer, ByRef Online As Boolean, ByRef BeforeWord As Boolean) As OCRINTERFACELib.word
        On Error GoTo ErrorHandler

        Dim j, I, Wcount, Rcount As Integer
        Dim Line As LINE
        Dim Region As REGION
        Dim Found As Boolean
        Dim w As OCRINTERFACELib.word = Nothing
        Dim RegionCnt As Short
        Dim LineCnt As Short
        Dim Offset As Integer
        Found = False
        Online = False
        ' The page's OCR coordinates are at twice the scale of the 150 DPI color display, so the
        ' point is doubled to match.
        If Document(DocTag).bDisplaying150DPIColor = True Then
            X = X * 2
            Y = Y * 2
        End If

        RegionCnt = Page.Regions.count
        Region = Nothing
        ' The second pass, with Offset 10, accepts points up to 10 units left or right of a
        ' region, so clicks just outside a column margin still find it.
        For Offset = 0 To 10 Step 10
            For j = 1 To RegionCnt
                Region = Page.Regions(j)
                With Region.Rect
                    If (.top <= Y) Then
                        If (Y <= .bottom) Then
                            If ((.left - Offset) <= X) Then
                                If (X <= (.Right + Offset)) Then
                                    Found = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End With
            Next
            If (Found = True) Then
                Exit For
            End If
        Next

        If Found = False Then
            Return Nothing
        End If

        ' Lines are scanned top-down, so the first line whose top is below Y is the one right
        ' after the point's vertical position.
        LineCnt = Region.Lines.count
        For I = 1 To LineCnt
            Line = Region.Lines(I)

            With Line.Rect
                If Y < .top Then
                    w = Line.Words(1)
                    GoTo Access
                End If

                ' A point past the right end of every word on its line matches nothing here, so
                ' the scan moves on and the next line's first word is returned.
                If (Y <= .bottom) Then
                    '// Same line check for word under the X coordinate.
                    Online = True

                    Wcount = Line.Words.count
                    For Rcount = 1 To Wcount
                        If (X <= Line.Words(Rcount).Rect.Right) Then
                            w = Line.Words(Rcount)
                            GoTo Access
                        End If
                    Next
                End If
            End With
        Next

        ' Reached only when no line qualified, so w is still Nothing.
        BeforeWord = False
        Return w

Access:

        BeforeWord = True
        Return w

ErrorHandler:

        Assert(False, "FindClosestOCRWord")
        Resume Next

    End Function

    ''' <summary>
    ''' Fallback that picks the nearest line by ComputeDelta, and a word on it, when the point is in
    ''' no region or between lines. The first loop narrows which regions are searched, the second
    ''' picks the line, and the last block picks the word and sets BeforeWord. Nothing is returned
    ''' when no line or no word exists.
    ''' </summary>
    Public Function FindClosestOCRLineWord(ByVal DocTag As Short, ByRef Page As PAGE, ByVal X As Integer, ByVal Y As Integer, ByRef Online As Boolean, ByRef BeforeWord As Boolean) As OCRINTERFACELib.word
        Dim j, I, Wcount, Rcount, CurrentDelta As Integer
        Dim NearWord As OCRINTERFACELib.word = Nothing
        Dim Line As LINE
        Dim Region As REGION
        Dim NearLine As LINE
        Dim NearLineDelta As Integer
        Dim RegionCnt As Short
        Dim LineCnt As Short
        Dim StartRegion, EndRegion As Short
        Dim PrevTop As Integer

        On Error GoTo ErrorHandler

        ' The delta starts far above any real distance, so the first line scored always becomes
        ' the candidate.
        NearLine = Nothing
        NearLineDelta = 100000000
        Online = False

        If Document(DocTag).bDisplaying150DPIColor = True Then
            X = X * 2
            Y = Y * 2
        End If

        RegionCnt = Page.Regions.count
        ' By default every region is searched; the loop below narrows this only when a region
        ' spans X.
        StartRegion = 1
        EndRegion = RegionCnt
        For j = 1 To RegionCnt
            Region = Page.Regions(j)
            With Region.Rect
                ' A region that contains the point is searched alone.
                If (.left <= X) And (X <= .Right) Then
                    If (.top <= Y) And (Y <= .bottom) Then
                        '' inside region
                        StartRegion = j
                        EndRegion = j
                        Exit For
                    End If

                    If (j < RegionCnt) And (.bottom < Y) Then
                        '' below this region: look at the next one as well
                        PrevTop = .top
                        ' The point is below region j. If it is also above the next region, both
                        ' are searched. If the next region starts higher than region j and lies to
                        ' the right of X, only j is searched.
                        With Page.Regions(j + 1).Rect
                            If Y < .top Then
                                StartRegion = j
                                EndRegion = StartRegion + 1
                                Exit For
                            End If
                            If (.top < PrevTop) And (X < .left) Then
                                StartRegion = j
                                EndRegion = j
                                Exit For
                            End If
                        End With
                    End If
                End If
            End With
        Next j

        ' PrevTop starts very low, so the first region never resets Online.
        PrevTop = -1000000
        For j = StartRegion To EndRegion
            Region = Page.Regions(j)
            ' A region whose bottom is above the previous region's top lies higher on the page, so
            ' Online is cleared and its lines may compete again.
            If Region.Rect.bottom < PrevTop Then
                Online = False
            End If

            LineCnt = Region.Lines.count
            For I = 1 To LineCnt
                Line = Region.Lines(I)
                With Line.Rect
                    ''Calculate the delta from X,Y to the bounding box of each line, and keep the line
                    ''which is closest.  If the point is actually within the line, make it the
                    ''closest line.

                    If (.top <= Y) And (Y <= .bottom) Then
                        '// Same line check for word under the X coordinate.
                        If Not Online Then
                            ' The first line found spanning Y resets the best delta. From then on
                            ' only lines spanning Y replace the candidate, and a line level with
                            ' the point beats any closer line above or below it.
                            NearLineDelta = 10000000
                        End If
                        Online = True
                        CurrentDelta = ComputeDelta(X, Y, Line.Rect)

                        If (CurrentDelta < NearLineDelta) Then
                            NearLine = Line
                            NearLineDelta = CurrentDelta
                        End If
                    Else
                        ' Lines not spanning Y compete only until one that spans Y is found.
                        If Not Online Then
                            CurrentDelta = ComputeDelta(X, Y, Line.Rect)
                            If (CurrentDelta < NearLineDelta) Then
                                NearLine = Line
                                NearLineDelta = CurrentDelta
                            End If
                        End If
                    End If
                End With
            Next I
            PrevTop = Region.Rect.top
        Next j

        If NearLine Is Nothing Then
            Return Nothing
        End If

        With NearLine
            Wcount = .Words.count
            If Not (Wcount > 0) Then
                Return Nothing
            End If

            ' Off-line, a point above the chosen line gives its first word with BeforeWord True,
            ' and a point below it gives its last word with BeforeWord False.
            If Not Online Then
                If Y < .Rect.top Then
                    NearWord = .Words(1)
                    GoTo Access
                End If
                NearWord = .Words(.Words.count)
            Else
                ' On-line, the first word whose right edge reaches X is used with BeforeWord True.
                ' If none does, the loop leaves NearWord at the last word and BeforeWord is False.
                For Rcount = 1 To Wcount
                    NearWord = .Words(Rcount)
                    If X <= NearWord.Rect.Right Then
                        GoTo Access
                    End If
                Next
            End If
        End With

        BeforeWord = False
        Return NearWord

Access:

        BeforeWord = True
        Return NearWord

ErrorHandler:

        Assert(False, "FindClosestOCRLineWord")
        Resume Next


    End Function

    ''' <summary>
    ''' Distance score from a point to a rectangle, 0 when inside. Vertical distance is weighted 20
    ''' times horizontal, so a line level with the point wins over one just above or below. Example:
    ''' rectangle top 100, bottom 120, left 50, right 300 and point (20, 130) give 20 * 10 + 30 =
    ''' 230; point (350, 110) gives 50.
    ''' </summary>
    Private Function ComputeDelta(ByRef X As Integer, ByRef Y As Integer, ByVal Rect As RECTANGLE) As Integer
        Dim delta, crap As Integer
        delta = 0

        crap = Rect.top
        If Y < crap Then
            delta = 20 * (delta + crap - Y)
        Else
            crap = Rect.bottom
            If Y > crap Then
                delta = 20 * (delta + Y - crap)
            End If
        End If

        crap = Rect.left
        If X < crap Then
            delta = delta + crap - X
        Else
            crap = Rect.Right
            If X > crap Then
                delta = delta + X - crap
            End If
        End If

        ComputeDelta = delta

    End Function

#Region "Arrow keys and 'select' windows messages"
    ''' <summary>
    ''' Keyboard handler for the image view when the active control is a document child form.
    ''' Handled keys end at SuppressKey. Early Exit Subs and Case Else let the key pass on
    ''' unchanged. Errors are skipped line by line.
    ''' </summary>
    Public Sub ProcessImageControlKeystroke(ByRef KeyCode As Short, ByRef Shift As Short)

        Dim sobj As ACCESSIBLEIMAGELib.annotation

        On Error Resume Next

        If gDisableImageControlKeystroke Then Exit Sub

        If Not (TypeOf gMDIParent.ActiveControl Is frmChildDoc) Then Exit Sub

        Select Case KeyCode

            Case System.Windows.Forms.Keys.Delete 'ProcessImageControlKeystroke
                DoDeleteNoteClick()

            Case Keys.Tab 'ProcessImageControlKeystroke

                Dim DocTag As Short
                DocTag = ActiveDocumentTag()
                With Document(DocTag)
                    Dim nNextNoteIndex As Integer
                    Dim nNextSoundIndex As Integer
                    Dim PreviousNoteIndex As Short
                    Dim PreviousSoundIndex As Short

                    ' Shift+Tab looks backward for both a note and a sound anchor. When both
                    ' exist, the larger position is kept because it is the nearer one behind the
                    ' selection.
                    If (Shift = vbOldSchoolShiftMask) Then

                        nNextNoteIndex = PrevNotePosInImage(DocTag, .gSelectStartWord, PreviousNoteIndex)
                        nNextSoundIndex = PrevSoundPosInImage(DocTag, .gSelectStartWord, PreviousSoundIndex)

                        If (nNextNoteIndex > -1) And (nNextSoundIndex > -1) Then
                            If (nNextNoteIndex > nNextSoundIndex) Then
                                nNextSoundIndex = -1
                            Else
                                nNextNoteIndex = -1
                            End If
                        End If

                    Else
                        nNextNoteIndex = NextNotePosInImage(DocTag, .gSelectStartWord, PreviousNoteIndex)
                        ' When a sound is already selected, the search starts one word further on
                        ' so Tab moves past it instead of finding it again.
                        If gSelectedSound > 0 Then
                            nNextSoundIndex = NextSoundPosInImage(DocTag, .gSelectStartWord + 1, PreviousSoundIndex)
                        Else
                            nNextSoundIndex = NextSoundPosInImage(DocTag, .gSelectStartWord, PreviousSoundIndex)
                        End If

                        ' Forward, the smaller position is kept as the nearer one. Example: note
                        ' at 40 and sound at 25 give the sound.
                        If (nNextNoteIndex > -1) And (nNextSoundIndex > -1) Then
                            If (nNextNoteIndex < nNextSoundIndex) Then
                                nNextSoundIndex = -1
                            Else
                                nNextNoteIndex = -1
                            End If
                        End If

                    End If

                    ' Note type 1 is handled as a footnote: a caret is placed at its anchor and it
                    ' is selected. Other note types get focus directly, after the image control so
                    ' their focus lands inside it.
                    If nNextNoteIndex > 0 Then
                        If .GetNoteType(PreviousNoteIndex) = 1 Then
                            RemoveAnchorSelection(DocTag, True)
                            HighlightImageMatch(DocTag, nNextNoteIndex, 0)
                            SelectFootnote(DocTag, .GetNoteIdent(PreviousNoteIndex), True)
                        Else
                            sobj = .GetNoteObject(PreviousNoteIndex)
                            ImgControlSetFocus(.ImageControl)
                            sobj.SetFocus()
                        End If
                    Else
                        If nNextSoundIndex > 0 Then
                            RemoveAnchorSelection(DocTag, True)
                            HighlightImageMatch(DocTag, nNextSoundIndex, 0)
                            SelectSound(ActiveDocumentTag(), .GetSoundIdent(PreviousSoundIndex), True)
                        Else
                            Exit Sub
                        End If
                    End If

                End With


            Case Keys.Enter 'ProcessImageControlKeystroke

                ' Enter opens the selected footnote if there is one, otherwise plays or edits the
                ' selected sound, otherwise passes the key on.
                If gSelectedFootnoteID > 0 Then

                    OpenFootnote(ActiveDocumentTag(), gSelectedFootnoteID, -1)

                Else
                    If gSelectedSound > 0 Then
                        PlayOrEditSoundAnnotation(ActiveDocumentTag(), gSelectedSound)
                    Else
                        Exit Sub
                    End If
                End If

            Case System.Windows.Forms.Keys.PageUp
                ' With shift, Page Up and Page Down scroll horizontally instead of vertically.
                If (Shift = vbOldSchoolShiftMask) Then
                    ImgControlScrollLeftCommand(0)
                Else
                    ImgControlScrollUpCommand(0)
                End If
            Case System.Windows.Forms.Keys.PageDown
                If (Shift = vbOldSchoolShiftMask) Then
                    ImgControlScrollRightCommand(0)
                Else
                    ImgControlScrollDownCommand(0)
                End If
            Case System.Windows.Forms.Keys.End
                LeadEndKeyCommand(Shift)

            Case System.Windows.Forms.Keys.Home
                LeadHomeKeyCommand(Shift)

            Case System.Windows.Forms.Keys.Left 'ProcessImageControlKeystroke
                ' Arrow keys are left alone while a menu is active; otherwise the image control
                ' takes focus before the selection moves.
                If gMenuActivated > 0 Then
                    Exit Sub
                End If

                Imaging.ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                LeadLeftArrowKey(Shift)
            Case System.Windows.Forms.Keys.Up 'ProcessImageControlKeystroke
                If gMenuActivated > 0 Then
                    Exit Sub
                End If

                Imaging.ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                LeadUpDownArrowKey(True, False, Shift)
            Case System.Windows.Forms.Keys.Right 'ProcessImageControlKeystroke
                If gMenuActivated > 0 Then
                    Exit Sub
                End If

                Imaging.ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                LeadRightArrowKey(Shift)

            Case System.Windows.Forms.Keys.Down 'ProcessImageControlKeystroke
                If gMenuActivated > 0 Then
                    Exit Sub
                End If

                Imaging.ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                LeadUpDownArrowKey(False, False, Shift)
            Case System.Windows.Forms.Keys.Insert
                ' Ctrl+Insert copies and zeroes KeyCode so the caller sees the key as consumed.
                If Shift = vbOldSchoolCtrlMask Then
                    EditCopyCommand()
                    KeyCode = 0
                Else
                    Exit Sub
                End If


            ' Ctrl+A reaches key suppression with no other action here; other A combinations pass
            ' through.
            Case System.Windows.Forms.Keys.A 'ProcessImageControlKeystroke
                If Shift <> vbOldSchoolCtrlMask Then
                    Exit Sub
                End If

            Case Else 'ProcessImageControlKeystroke
                Exit Sub

        End Select

        frmStartupControls1.KeyCap.SuppressKey()

    End Sub

    ''' <summary>
    ''' Selects every OCR word on the current page, words 1 through the count. It does nothing when
    ''' text is displayed, no OCR page is loaded, or the page has no words.
    ''' </summary>
    Public Sub ImageSelectAll()
        Dim page As PAGE
        Dim PageNum As Short
        Dim WordCount As Integer

        If NoActiveDocument() = True Then Exit Sub

        gReadDocTag = ActiveDocumentTag()

        With Document(gReadDocTag)

            If .IsDisplayingText = True Then
                Exit Sub
            End If

            StopReadingAndClearHighlights()

            PageNum = .NumOcrPage
            If PageNum = 0 Then Exit Sub

            WordCount = VirWordCount(gReadDocTag, OcrPage(PageNum))

            If WordCount < 1 Then
                Exit Sub
            End If

            SetImageSelection(gReadDocTag, 1, WordCount)

        End With
    End Sub

    ''' <summary>
    ''' Selects all text in the selected note by setting its "Sel" property to a start of 0 and an
    ''' end of 10000000.
    ''' </summary>
    Public Sub NoteSelectAll()
        Dim aSel(1) As Integer

        With Document(ActiveDocumentTag())
            If .objSelectedNote Is Nothing Then Exit Sub

            aSel(0) = 0
            aSel(1) = 10000000

            .objSelectedNote.SetProperty("Sel", aSel)

        End With
    End Sub

    ''' <summary>
    ''' Right arrow for the image view. Without shift it collapses the selection to its end or moves
    ''' the caret one word. With shift it grows the end or shrinks the start, depending on
    ''' ArrowExtendRight. Action 3 is passed only when the end grows; otherwise 2.
    ''' </summary>
    Public Sub LeadRightArrowKey(ByRef Shift As Short)
        Dim DocTag As Short
        Dim MaxWord As Integer
        Dim Action As Short

        On Error GoTo ErrorHandler
        Action = 2
        DocTag = ActiveDocumentDisplayingPictureTag()
        If DocTag < 1 Then
            Exit Sub
        End If

        With Document(DocTag)
            Imaging.ImgControlSetFocus(.ImageControl)
            StopReadingAndClearHighlights()
            MaxWord = VirWordCount(DocTag, OcrPage(.NumOcrPage))

            ' Shift and Shift+Ctrl behave the same here. A caret always starts extending to the
            ' right.
            If (Shift = vbOldSchoolShiftMask) Or (Shift = vbOldSchoolShiftMask + vbOldSchoolCtrlMask) Then
                If (.gSelectLength = 0) Then
                    ArrowExtendRight = True
                End If

                If ArrowExtendRight Then

                    ' Growth stops once the selection ends at MaxWord. Example: start 8, length 3
                    ' and MaxWord 10 give 11 > 10, so length stays 3.
                    If (.gSelectStartWord + .gSelectLength) <= MaxWord Then
                        .gSelectLength = .gSelectLength + 1
                    End If
                    Action = 3
                Else
                    ' Shrinking from the left: start 4, length 3 (words 4 to 6) becomes start 5,
                    ' length 2.
                    .gSelectStartWord = .gSelectStartWord + 1
                    .gSelectLength = .gSelectLength - 1
                End If
            Else
                ' A plain right arrow on a selection puts the caret just after it, limited to
                ' MaxWord.
                If .gSelectLength > 0 Then
                    .gSelectStartWord = .gSelectStartWord + .gSelectLength
                    If (.gSelectStartWord > MaxWord) Then
                        .gSelectStartWord = MaxWord
                    End If
                    .gSelectLength = 0
                Else
                    ' A caret can reach MaxWord + 1, one past the last word.
                    If ((.gSelectStartWord) <= MaxWord) Then
                        .gSelectStartWord = .gSelectStartWord + 1
                    End If
                End If
            End If

            .HighlightImageSelection(Action)
            CheckEditState(DocTag)
        End With

        Exit Sub

ErrorHandler:

        Assert(False, "LeadRightArrowKey")
        Resume Next

    End Sub

    ''' <summary>
    ''' Left arrow, mirroring LeadRightArrowKey. With shift, a caret starts extending left: the
    ''' start moves back to grow the selection, or, when extending right, the end shrinks by one
    ''' with action 3. Without shift, a selection collapses to its start, or the caret steps back
    ''' one word, never below word 1.
    ''' </summary>
    Public Sub LeadLeftArrowKey(ByRef Shift As Short)
        Dim DocTag As Short

        Dim Action As Short
        Action = 2

        On Error GoTo ErrorHandler

        DocTag = ActiveDocumentDisplayingPictureTag()
        If DocTag < 1 Then Exit Sub

        With Document(DocTag)
            StopReadingAndClearHighlights()

            If (Shift = vbOldSchoolShiftMask) Or (Shift = vbOldSchoolShiftMask + vbOldSchoolCtrlMask) Then
                If (.gSelectLength = 0) Then
                    ArrowExtendRight = False
                End If

                If ArrowExtendRight Then
                    .gSelectLength = .gSelectLength - 1
                    Action = 3
                Else
                    If (.gSelectStartWord) > 1 Then
                        .gSelectStartWord = .gSelectStartWord - 1
                        .gSelectLength = .gSelectLength + 1
                    End If
                End If
            Else
                If .gSelectLength > 0 Then
                    .gSelectLength = 0
                Else
                    If (.gSelectStartWord) > 1 Then
                        .gSelectStartWord = .gSelectStartWord - 1
                        .gSelectLength = 0
                    End If
                End If
            End If

            .HighlightImageSelection(Action)
            CheckEditState(ActiveDocumentTag2())
        End With

        Exit Sub

ErrorHandler:

        Assert(False, "LeadLeftArrowKey")
        Resume Next

    End Sub

    ''' <summary>
    ''' Moves the caret or selection edge to the next or previous line, or with bLine to the first
    ''' or last word of the current line for Home and End. It walks word by word from the moving
    ''' edge toward the page boundary and counts line changes in Wcount. Then it stops at the word
    ''' under the remembered column ArrowXPosition. Shift extends or shrinks the selection to the
    ''' new word; otherwise the caret moves there.
    ''' </summary>
    Public Sub LeadUpDownArrowKey(ByRef bUp As Boolean, ByRef bLine As Boolean, ByRef Shift As Short)
        Dim DocTag, cWord As Short
        Dim NewWord, MaxWord, lastX As Integer
        Dim TopY, BottomY, LineHeight As Integer
        Dim CurrentWord As VWord
        Dim MaxPage As PAGE
        Dim Wcount, TopOfPage, BottomOfPage As Short

        Dim NewRect As RECT
        Dim Action As Short '' action button to press when moving somewhere

        On Error GoTo ErrorHandler

        Action = 2 ''DO THE SELECTION action AS A DEFAULT WHEN ARROWING

        DocTag = ActiveDocumentDisplayingPictureTag()
        If DocTag < 1 Then
            Exit Sub
        End If

        With Document(DocTag)
            StopReadingAndClearHighlights()

            ' The moving edge is the start, or the end (start + length) when extending right,
            ' limited to the last word.
            cWord = .gSelectStartWord

            If ArrowExtendRight And (.gSelectLength > 0) Then
                cWord = cWord + .gSelectLength
            End If

            MaxPage = OcrPage(.NumOcrPage)
            MaxWord = VirWordCount(DocTag, MaxPage)
            If cWord > MaxWord Then
                cWord = MaxWord
            End If

            CurrentWord = VirGetWordN(DocTag, MaxPage, cWord)

            If ArrowXPosition <= 0 Then
                ArrowXPosition = RectLeft(DocTag, CurrentWord.vRect) - VirGetWordContainerLeft(DocTag, CurrentWord)
            End If

            Wcount = 0

            If bUp Then
                TopOfPage = 1
                BottomOfPage = -1
            Else
                TopOfPage = MaxWord
                BottomOfPage = 1
            End If

            ' The step is -1 for up and +1 for down. If the loop runs out, NewWord ends one past
            ' the bound: 0 for up, which is raised to 1 below, or MaxWord + 1 for down.
            For NewWord = cWord To TopOfPage Step BottomOfPage
                CurrentWord = VirGetWordN(DocTag, MaxPage, NewWord)
                NewRect = VirGetLineRectOfWord(CurrentWord)

                ' A new line is counted when the word's line rectangle overlaps the current one by
                ' less than a quarter of its height. Example: a line from 100 to 140 gives a
                ' quarter of 10, so a word whose line top is 135 counts as a new line.
                If NewWord = cWord Then
                    BottomY = NewRect.bottom
                    TopY = NewRect.top
                    LineHeight = (BottomY - TopY) / 4
                Else
                    '' make sure you are comparing to top and bottom of original line

                    If (BottomY < NewRect.top + LineHeight) Or (TopY > NewRect.bottom - LineHeight) Then
                        Wcount = Wcount + 1
                        BottomY = NewRect.bottom
                        TopY = NewRect.top
                        LineHeight = (BottomY - TopY) / 4
                    End If
                End If

                ' On the first new line with bLine, the walk has just crossed the line boundary.
                ' Up steps back to the first word of the original line. Down steps back to its
                ' last word, except with shift, where it stays on the next line's first word so
                ' the last word is included.
                If Wcount = 1 Then ''on the next line
                    ''up arrow found word on line up

                    If bLine Then
                        If bUp Then
                            NewWord = NewWord + 1

                        Else
                            If (Shift And vbOldSchoolShiftMask) = 0 Then
                                NewWord = NewWord - 1
                            End If
                        End If

                        Exit For
                    End If

                    ' Walking up goes right to left, so the first word whose left is at or left of
                    ' the column is the one under it. Walking down goes left to right and uses the
                    ' right edge.
                    If bUp Then

                        If RectLeft(DocTag, CurrentWord.vRect) - VirGetWordContainerLeft(DocTag, CurrentWord) <= ArrowXPosition Then
                            Exit For
                        End If
                    Else

                        If RectRight(DocTag, CurrentWord.vRect) - VirGetWordContainerLeft(DocTag, CurrentWord) >= ArrowXPosition Then
                            Exit For
                        End If
                    End If
                Else
                    ' Reaching a second new line means no word on the adjacent line matched the
                    ' column. Stepping back one word lands on that line's last word walked.
                    If Wcount >= 2 Then
                        'there is no next word.  
                        'moving to the next line is not possible
                        'the same word should stay selected
                        NewWord = NewWord - BottomOfPage
                        Exit For
                    End If
                End If
            Next

            If NewWord < 1 Then
                NewWord = 1
            End If

            '///
            '/// Here, we've arrived at what the new word will be -- adjust the selection.
            '///
            If (Shift And vbOldSchoolShiftMask) <> 0 Then
                If (.gSelectLength = 0) Then
                    ArrowExtendRight = Not bUp
                End If

                If (ArrowExtendRight) Then
                    '' original selection was entirely below new location
                    If ((NewWord >= .gSelectStartWord)) Then
                        ' Example: start 10, length 0, shift+down to word 18 gives length 8, words
                        ' 10 to 17, and action 3.
                        .gSelectLength = NewWord - .gSelectStartWord
                    Else
                        '' original selection was entirely above new location
                        .gSelectLength = .gSelectStartWord - NewWord
                        .gSelectStartWord = NewWord
                    End If

                    If (.gSelectLength > 0) Then
                        Action = 3
                    End If
                Else
                    ' When the start moves, the old end stays fixed. If the new word is past the
                    ' old end, the old end becomes the start and the selection runs forward to the
                    ' new word.
                    If ((NewWord <= .gSelectStartWord + .gSelectLength)) Then
                        '' original selection was entirely below new location
                        .gSelectLength = .gSelectStartWord + .gSelectLength - NewWord
                        .gSelectStartWord = NewWord
                    Else
                        '' original selection was entirely above new location
                        .gSelectStartWord = .gSelectStartWord + .gSelectLength
                        .gSelectLength = NewWord - .gSelectStartWord
                    End If
                End If
            Else
                '' Added to prevent index out of range, as if this is the next page, there is no ocr
                If NewWord > (MaxWord + 1) Then
                    ''pressing down arrow key when your last word is not the end of your document
                    ''selects the word after the last word in your document
                    NewWord = MaxWord + 1
                End If
                ' Without shift the caret moves to the new word; down on the last line can leave
                ' it at MaxWord + 1.
                .gSelectLength = 0
                .gSelectStartWord = NewWord
            End If

            ' The column is saved before highlighting and restored after it for line moves, so any
            ' change to ArrowXPosition during HighlightImageSelection does not replace the
            ' remembered column. Home and End keep whatever highlighting left.
            lastX = ArrowXPosition


            .HighlightImageSelection(Action)

            If bLine = False Then
                ArrowXPosition = lastX
            End If
        End With

        Exit Sub

ErrorHandler:
        Assert(False, "LeadUpDownArrowKey")
        Resume Next
    End Sub

    ''' <summary>
    ''' End key: with Ctrl the caret goes to the last word, or with Ctrl+Shift the selection extends
    ''' from its start through the last word using action 0. Without Ctrl, LeadUpDownArrowKey moves
    ''' to the end of the current line.
    ''' </summary>
    Private Sub LeadEndKeyCommand(ByRef Shift As Short)
        ' always go to last word in line
        ' always go to last word of document if ctrl pressed
        Dim DocTag, Action As Short
        Dim MaxPage As PAGE
        Dim MaxWord As Integer

        On Error GoTo ErrorHandler

        DocTag = ActiveDocumentDisplayingPictureTag()
        If DocTag < 1 Then Exit Sub

        With Document(DocTag)

            ' Shift here is a bit mask tested as a Boolean: any nonzero And result counts as True.
            If (Shift And vbOldSchoolCtrlMask) Then
                ImgControlSetFocus(.ImageControl)

                StopReadingAndClearHighlights()

                MaxPage = OcrPage(.NumOcrPage)
                MaxWord = VirWordCount(DocTag, MaxPage)
                Action = 2
                If (Shift And vbOldSchoolShiftMask) Then
                    .gSelectLength = MaxWord - .gSelectStartWord + 1
                    Action = 0
                Else
                    .gSelectLength = 0
                    .gSelectStartWord = MaxWord
                End If

                .HighlightImageSelection(Action)
            Else
                LeadUpDownArrowKey(False, True, Shift)
            End If
        End With

        Exit Sub

ErrorHandler:
        Assert(False, "LeadEndKeyCommand")
        Resume Next

    End Sub

    ''' <summary>
    ''' Home key: with Ctrl the caret goes to word 1. With Ctrl+Shift everything before the current
    ''' start is selected: start 7 becomes start 1, length 6, words 1 to 6, with action 3. Without
    ''' Ctrl, LeadUpDownArrowKey moves to the start of the current line.
    ''' </summary>
    Private Sub LeadHomeKeyCommand(ByRef Shift As Short)
        ' always go to first word in line
        ' always go to first word in document with ctrl pressed
        Dim DocTag, Action As Short
        Dim MaxPage As PAGE
        Dim MaxWord As Integer

        On Error GoTo ErrorHandler

        DocTag = ActiveDocumentDisplayingPictureTag()
        If DocTag < 1 Then Exit Sub

        With Document(DocTag)
            If (Shift And vbOldSchoolCtrlMask) Then
                ImgControlSetFocus(.ImageControl)

                StopReadingAndClearHighlights()

                MaxPage = OcrPage(.NumOcrPage)
                MaxWord = VirWordCount(DocTag, MaxPage)
                Action = 2
                If (Shift And vbOldSchoolShiftMask) Then
                    .gSelectLength = .gSelectStartWord - 1
                    Action = 3
                Else
                    .gSelectLength = 0
                End If

                .gSelectStartWord = 1

                .HighlightImageSelection(Action)
                CheckEditState(DocTag)
            Else
                LeadUpDownArrowKey(True, True, Shift)
            End If
        End With

        Exit Sub

ErrorHandler:
        Assert(False, "LeadHomeKeyCommand")
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the active document tag, or -1 when that document is not showing its picture. A tag
    ''' of 0 or less is returned unchanged, and callers reject anything below 1.
    ''' </summary>
    Private Function ActiveDocumentDisplayingPictureTag() As Short
        ActiveDocumentDisplayingPictureTag = ActiveDocumentTag()

        If ActiveDocumentDisplayingPictureTag > 0 Then

            If Not Document(ActiveDocumentDisplayingPictureTag).IsDisplayingPicture() Then
                ActiveDocumentDisplayingPictureTag = -1
            End If
        End If
    End Function
#End Region


End Module
