' Copies a document's annotations into rich-text boxes. Bubble notes become formatted question and
' answer text, and footnotes are pasted from RTF copies of their pages. Highlights are appended
' directly, spooled per color, or placed into a column-note table.
' ExtractImageHighlightsColumnNote walks the current section's pages, loads or rebuilds OCR data
' for each page, pulls the text of each enabled highlight and routes it to a row and column by its
' color's spec. Module state is shared: doingExtract marks a running extraction that
' extractInterrupt can stop, and extractSourceTag tells column-note inserts which document to use.
' highlightExtractSpec, indexed by color slots 1 to 8, holds each color's order, column, caption
' and spooled RTF text; insertExtractedHighlight fills it and dumpSpooledHighlights writes it out.
Option Strict Off
Option Explicit On

Imports ATX45Lib
Imports AxATX45Lib
Imports OCRINTERFACELib
Imports System.Drawing.Printing

Partial Module Highlight

    ''' <summary>
    ''' Decodes note idx of document sourceTag and appends its keyword, help, answer or choice list
    ''' to the end of destTB, then restyles only the appended range. If the decoder returns Nothing,
    ''' the box is left untouched.
    ''' </summary>
    Public Sub ExtractBubbleToTextBox(ByVal sourceTag As Short, ByVal destTB As AxATX45, ByVal idx As Short)
        Dim startLength, answerStart As Integer
        Dim nChoice, nFo As Short
        Dim bNote As BubbleNote

        Dim strPageID As String = ""
        Dim pgID As Object = GetPageForNote(sourceTag, Document(sourceTag).GetNoteIdentTemp(idx), True)
        bNote = modBubbleNote.DecodeBubbleNote(Document(sourceTag).GetNoteTextTemp(idx), strPageID, pgID)
        If bNote Is Nothing Then
            Exit Sub
        End If

        With destTB
            ' Recorded so the final block can select just what this call added; if nothing was
            ' appended, the restyling is skipped.
            startLength = .TextLength
            If Len(bNote.strKeyword) > 0 Then
                .SelLength = 0
                .SelStart = .TextLength
                ' SelFText takes RTF-style fragments; the two \par control words end the keyword
                ' line and leave a blank line after it.
                .SelFText = bNote.strKeyword & " \par \par"
            End If
            If Len(bNote.strHelp) > 0 Then
                ' With an RTF note page, the help content is copied to a temporary file, loaded at
                ' the end of the box, and the file is deleted right after. Otherwise the plain
                ' strHelp string is inserted.
                If (bNote.UseRtfNotePage) Then
                    Dim copyFileName As String = CStr(bNote.notePage.CopyRTFTextFromPage())
                    .SelStart = .TextLength
                    TextBoxLoadFile(destTB, copyFileName, 3)

                    SafeKill(copyFileName)
                Else
                    'avoid propagating extracted font info to next item
                    answerStart = .TextLength
                    .SelStart = .TextLength
                    .SelText = bNote.strHelp
                End If

                .SelStart = .TextLength
                .SelFText = " \par"
            End If
            ' Flags 3 and 4 carry a free-text answer. After it is appended, its whole range is
            ' selected so LeftIndent 360 indents the answer paragraphs only.
            If bNote.questFlag = 3 Or bNote.questFlag = 4 Then
                If Len(bNote.strAnswer) > 0 Then
                    answerStart = .TextLength
                    .SelStart = .TextLength
                    .SelText = bNote.strAnswer
                    .SelStart = .TextLength
                    .SelFText = " \par"
                    .SelLength = 0
                    .SelStart = answerStart
                    .SelLength = .TextLength - answerStart
                    .LeftIndent = 360
                End If
            End If
            ' Flag 1 marks choices with round brackets and flag 2 with square ones. A choice
            ' counts as picked when multiChoiceAnswers(n) > -1. Each choice becomes one line:
            ' mark, tab, then the caption with ampersands removed. The tab stop is 360 * 2.25 =
            ' 810.
            If bNote.questFlag = 1 Or bNote.questFlag = 2 Then
                For nChoice = 0 To bNote.nChoices - 1
                    .SelStart = .TextLength
                    .LeftIndent = 360
                    .TabAdd = 360 * 2.25
                    ' strAnswer is reused as scratch space for the mark, so the note's answer text
                    ' is overwritten here.
                    If bNote.multiChoiceAnswers(nChoice) > -1 Then
                        If bNote.questFlag = 1 Then
                            bNote.strAnswer = "(x)"
                        Else
                            bNote.strAnswer = "[x]"
                        End If
                    Else
                        If bNote.questFlag = 1 Then
                            bNote.strAnswer = "(  )"
                        Else
                            bNote.strAnswer = "[  ]"
                        End If
                    End If
                    .SelFText = bNote.strAnswer & " \tab " & removeBblNoteAmpersands(bNote.strChoiceCaptions(nChoice), nFo) & " \par"
                Next
            End If
            ' Flag 5 is a matching layout. Each row shows the left caption with its chosen match,
            ' then the right-hand caption with its own number. Tabs are cleared and rebuilt for
            ' every row: stops at 4320 and 5040, alignment 2 for the first and 0 for the second.
            If bNote.questFlag = 5 Then
                Dim rhIdx As String
                For nChoice = 0 To bNote.nChoices - 1
                    .SelStart = .TextLength
                    .TabCount = 0
                    .TabAdd = 4320 'wow - measurements for tabs seem to be 1/8" * (Zoom%/100%)
                    .TabAdd = 5040
                    .TabAlignment(0) = 2
                    .TabAlignment(1) = 0
                    If Len(bNote.strChoiceCaptions(nChoice)) > 0 Then
                        If bNote.multiChoiceAnswers(nChoice) > -1 Then
                            ' Here + binds tighter than &, so the stored zero-based answer is
                            ' shown one-based. For example, an answer of 2 gives " (3)".
                            bNote.strAnswer = " (" & bNote.multiChoiceAnswers(nChoice) + 1 & ")"
                        Else
                            bNote.strAnswer = " (  )"
                        End If
                    Else
                        bNote.strAnswer = ""
                    End If
                    ' A row with an empty right-hand caption gets no number. Otherwise row 0 shows
                    ' "(1) " before its caption, so a full row reads as a tab, the left caption
                    ' with "(3)", a tab, then "(1)" and the right caption.
                    If Len(bNote.strMatchRHSCaptions(nChoice)) > 0 Then
                        rhIdx = "(" & nChoice + 1 & ") "
                    Else
                        rhIdx = ""
                    End If

                    .SelFText = " \tab " & removeBblNoteAmpersands(bNote.strChoiceCaptions(nChoice), nFo) & bNote.strAnswer & " \tab " & rhIdx & removeBblNoteAmpersands(bNote.strMatchRHSCaptions(nChoice), nFo) & " \par"
                Next
            End If
            ' Applies the document's sticky-annotation color and font to the appended range only.
            ' The caret is then collapsed at the end and LeftIndent reset to 0, so later
            ' insertions do not inherit the indent.
            If .TextLength > startLength Then
                .SelLength = 0
                .SelStart = startLength
                .SelLength = .TextLength - startLength
                .FontColor = ColorTranslator.FromOle(GetColor(Document(sourceTag).GetDocStickyAnnForeColor()))
                .FontName = Document(sourceTag).GetDocStickyAnnFontName()
                .FontSize = Document(sourceTag).GetDocStickyAnnFontSize()
                .FontBold = Document(sourceTag).GetDocStickyAnnFontBold()
                .FontItalic = Document(sourceTag).GetDocStickyAnnFontItalic()
                .SelLength = 0
                .SelStart = .TextLength
                .LeftIndent = 0
            End If
        End With

    End Sub

    ''' <summary>
    ''' Looks up the note's page without the flag used for bubble notes. If there is no page,
    ''' nothing is inserted.
    ''' </summary>
    Public Sub ExtractFootNoteToTextBox(ByVal sourceTag As Short, ByVal destTB As AxATX45, ByVal idx As Short)

        Dim textCopyLoc As Object
        textCopyLoc = GetPageForNote(sourceTag, Document(sourceTag).GetNoteIdentTemp(idx), False)
        If textCopyLoc IsNot Nothing Then
            Dim copyFileNameStr As String
            With destTB
                ' textCopyLoc is late-bound (Option Strict Off). Its copy call returns the name of
                ' a temporary RTF file, which is loaded at the end of the box and deleted at once.
                copyFileNameStr = CStr(textCopyLoc.CopyRTFTextFromPage())
                .SelStart = .TextLength
                TextBoxLoadFile(destTB, copyFileNameStr, 3)

                SafeKill(copyFileNameStr)
                'we should suppress the font style/size/color/bkColor within each note, but use gFont things after
                'each note, to simulate note inserts into text doc
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                Call SetTextBoxBackColor(destTB, gBackColor)
            End With
        End If
    End Sub 'ExtractFootnoteToTextBox

    ''' <summary>
    ''' Clears the document's print box, extracts highlights only into it (grouped by page and
    ''' labeled with page numbers), sets the whole text to the global font, and prints it. nCopies,
    ''' bCollate and printDoc are passed straight to TextBoxPrintBox.
    ''' </summary>
    Public Sub PrintHighlights(ByVal ActiveTag As Short, ByRef BWOnly As Boolean, _
    ByVal FirstPage As Integer, ByVal LastPage As Integer, _
    ByRef nCopies As Short, ByRef bCollate As Boolean, ByRef printDoc As PrintDocument)
        On Error GoTo L0
        Dim extractHighlightsArgs As New TextBoxModule.ExtractAnythingArgs

        With Document(ActiveTag)

            ' The print box is cleared first so highlights from an earlier print are not printed
            ' again.
            .TextBoxPrint.ClearAll()

            extractHighlightsArgs.arrangeAnnotationsByPage = True
            extractHighlightsArgs.destinationBox = Nothing
            extractHighlightsArgs.sourceTag = ActiveTag
            extractHighlightsArgs.extractNotes = False
            extractHighlightsArgs.extractBookmarks = False
            extractHighlightsArgs.extractHighlights = True
            extractHighlightsArgs.usePageNumbers = True
            extractHighlightsArgs.extractBubbleNotes = False
            extractHighlightsArgs.extractFootNotes = False
            extractHighlightsArgs.extractStickyNotes = False
            extractHighlightsArgs.extractTextNotes = False
            ' Only pages FirstPage to LastPage, counted in stored pages. A text file counts its page
            ' breaks instead (as GetMaxPages does), which extraction does not split: all of it prints.
            If .FormFileIsDALNELIOFile Or Not .IsDisplayingText Then
                extractHighlightsArgs.firstPage = FirstPage
                extractHighlightsArgs.lastPage = LastPage
            End If

            extractHighlightsArgs.destinationBox = .TextBoxPrint

            ExtractAnything(extractHighlightsArgs)

            ' Selects all extracted text and forces the global font name, size, bold and italic.
            ' Highlight colors set during extraction are kept, because color is not reset here.
            With .TextBoxPrint
                .SelLength = 0
                .SelStart = 0
                .SelLength = .TextLength
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
            End With

            TextBoxPrintBox(ActiveTag, BWOnly, nCopies, bCollate, printDoc, False, 1, 1)

        End With 'Document(ActiveTag)

        Exit Sub

' Any error is asserted, then Resume Next continues with the statement after the one that failed.
L0:
        Assert(False, "PrintHighlights")

        Resume Next
        Document(ActiveTag).TextBoxPrint.ClearAll()
    End Sub 'PrintHighlights

    ''' <summary>
    ''' Resets the highlight-extraction state, the used-prefix tracking, the insertion counters and
    ''' the Roman-numeral conversion before a new extraction run.
    ''' </summary>
    Public Sub ExtractHLPrologue(ByVal docTag As Short)
        initHighlightExtract()
        initUsedPrefixes()
        'clean up from last time
        ResetInsertionCounters()
        initRomanConvert()

    End Sub 'ExtractHLPrologue

    ''' <summary>
    ''' Returns how many enabled highlights were placed into the column note, for pages FirstPage
    ''' through LastPage of the current section. The page loop skips pages numbered below FirstPage
    ''' and exits at the first page above LastPage. DoInserts is not read in this body.
    ''' </summary>
    Public Function ExtractImageHighlightsColumnNote(ByVal SourceTag As Short, ByRef _
FirstPage As Integer, ByRef LastPage As Integer, ByVal DoInserts As Boolean) As Integer
        Dim pgIdx, currHiColor As Integer
        Dim cp As Short
        Dim pg As Object
        Dim ocrPg As PAGE
        Dim weSimulatedOCRBefore, savedOCRPage As Boolean
        Dim pageOffset As Short
        Dim saveOcrPageNo As Short
        Dim vPgNo As Integer
        Dim highlightCount As Integer
        Dim notesPast As Int32
        Dim firstTime As Boolean = False
        Dim needBullet As Boolean = False
        Dim lastBullet As Boolean = False

        On Error GoTo L0

        initHighlightExtract()
        ExtractImageHighlightsColumnNote = 0
        highlightCount = 0
        saveOcrPageNo = 0
        savedOCRPage = False
        initRomanConvert()
        ' Marks the run as in progress and names the source document. The column-note insert
        ' helper uses that tag instead of the active document, and extractInterrupt uses the flag.
        ' Both are reset after the loops.
        doingExtract = True
        extractSourceTag = SourceTag
        With Document(SourceTag)
            For Each pg In .CurrentSection.Pages
                ' DoEvents lets the UI run, and that is where extractInterrupt can clear
                ' doingExtract. The flag is checked right afterwards so a stop request ends the
                ' loop.
                System.Windows.Forms.Application.DoEvents()
                If doingExtract = False Then
                    Exit For
                End If
                If pg.PageNumber < FirstPage Then GoTo nextPage
                If pg.PageNumber > LastPage Then
                    Exit For
                End If
                If pg.ContainsTextPicture Then  '//see if page has pictures in it
                    ' Uncaching before GetNumHighlightsTemp makes the temporary highlight
                    ' accessors refer to pg. Only pages with pictures, OCR info and at least one
                    ' highlight are processed.
                    .UncachePageHSN(pg)
                    If .GetNumHighlightsTemp() > 0 And pg.ContainsOCRInfo Then  '//see if page has highlights in it

                        ' In zoning mode, the viewer moves to the page and the virtual text is
                        ' rebuilt from the OCR page already loaded. Otherwise any loaded OCR page
                        ' is released and noted in savedOCRPage so it can be reloaded at the end,
                        ' pg's OCR page is loaded, and the virtual text is validated.
                        weSimulatedOCRBefore = HasZoneSimulateOCR2(SourceTag)
                        If weSimulatedOCRBefore Then
                            GoToPage(SourceTag, pg.PageNumber, False, False)
                            Document(SourceTag).UncachePageHSN(pg)
                            VirBuild(OcrPage(.NumOcrPage), SourceTag, True, pg)
                        Else
                            If .NumOcrPage <> 0 Then
                                savedOCRPage = True
                                Call ReleaseOCRPage(SourceTag)
                            End If
                            Call LoadDocumentOCRPage(SourceTag, pg)
                            ocrPg = OcrPage(.NumOcrPage)
                            Call VirValidate(ocrPg, SourceTag, pg)
                        End If

                        pageOffset = .nPageOffset
                        ' The page offset is applied only when the result stays positive. For
                        ' example, page 3 with offset -5 gives -2, so vPgNo stays 3.
                        If pg.PageNumber + pageOffset > 0 Then
                            vPgNo = pg.PageNumber + pageOffset  '//virtual page number
                        Else
                            vPgNo = pg.PageNumber
                        End If

                        For cp = 1 To .GetNumHighlightsTemp()
                            System.Windows.Forms.Application.DoEvents()
                            If doingExtract = False Then
                                Exit For
                            End If
                            ' The highlight's stored color index is mapped through GetColor.
                            ' Colors not enabled for extraction are skipped entirely.
                            currHiColor = GetColor(CShort(.GetHighlightColorTemp(cp)))
                            If ExtractHighlightEnabled(currHiColor) Then

                                With Document(SourceTag)
                                    ' The first enabled highlight opens the column note, undoing a
                                    ' split subdocument window first. On later highlights, an open
                                    ' footnote, review or outline subdocument is closed, and
                                    ' TextBox is switched back to TextBox1 if it points at
                                    ' noteTextBox.
                                    If .gColumnNoteOpened = False Then ' first time
                                        If .IsSubDocument Then
                                            .UndoSplitWindow()
                                        End If
                                        OpenColumnnote(SourceTag, False)
                                    Else
                                        If .IsSubDocument And .SubDocumentType = enumSubDocumentType.footnote Then
                                            CloseFootnote(SourceTag)
                                        ElseIf .IsSubDocument And .SubDocumentType = enumSubDocumentType.reviewwin Then
                                            .CloseReview(SourceTag)
                                        ElseIf .IsSubDocument And .SubDocumentType = enumSubDocumentType.Outline Then
                                            CloseOutlineWindow(SourceTag)
                                        End If
                                        If .TextBox Is .noteTextBox Then .TextBox = .TextBox1
                                    End If
                                End With

                                ' gExtractTo = 2 is vocabulary mode. A header is set, and every
                                ' highlight goes through insertVocabularyRow, whatever its color's
                                ' column.
                                If gExtractTo = 2 Then
                                    setVocabularyColNotesHeader(SourceTag)
                                End If
                                highlightCount += 1

                                Dim highLen As Integer
                                Dim HiText As String
                                With Document(SourceTag)
                                    ' The end index is start plus length, and the last character
                                    ' (end - 1) is mapped to a virtual index. For example, start
                                    ' 100 with length 20 maps the OCR range 100..119.
                                    pgIdx = .GetHighlightStartTemp(cp)
                                    highLen = pgIdx + .GetHighlightLengthTemp(cp) 'length of highlight
                                    pgIdx = VirIndexFromOCRIndex(pgIdx, SourceTag)
                                    highLen = VirIndexFromOCRIndex(highLen - 1, SourceTag)

                                    HiText = TextBoxModule.TextFromOCRPage(pg.PageNumber, SourceTag, OcrPage(.NumOcrPage), pgIdx, highLen, False, True, True, True, True)

                                    ' Right(s, 2) gives the last two characters, and Asc reads the
                                    ' first of them. A string ending in CR plus one more character
                                    ' (such as CR LF) loses both.
                                    If Len(HiText) >= 2 AndAlso Asc(Right(HiText, 2)) = 13 Then 'vbCr
                                        HiText = Left(HiText, Len(HiText) - 2)
                                    End If
                                End With

                                With Document(SourceTag)
                                    ' Column-1 highlights (and all in vocabulary mode) each take a
                                    ' row. The first uses getFirstBlankRow, and each later one the
                                    ' next row. They also reset the bullet state.
                                    If gExtractTo = 2 OrElse highlightExtractSpec(extractIndexForColor(currHiColor)).colNum = 1 Then
                                        If firstTime = False Then
                                            notesPast = Document(SourceTag).getFirstBlankRow()
                                            firstTime = True
                                        Else
                                            notesPast += 1
                                        End If
                                        needBullet = False
                                        lastBullet = False
                                        If gExtractTo = 2 Then
                                            insertVocabularyRow(HiText, currHiColor, notesPast)
                                        Else
                                            insertExtractedHighlightToColumnNote(HiText, currHiColor, notesPast, 0)
                                        End If

                                    Else
                                        ' A column-2 highlight after a column-1 one shares that
                                        ' row. Consecutive column-2 highlights, or one that
                                        ' follows a bullet, start at the first blank row instead.
                                        If highlightExtractSpec(extractIndexForColor(currHiColor)).colNum = 2 Then
                                            If needBullet = False Then
                                                If lastBullet Or Not firstTime Then
                                                    notesPast = Document(SourceTag).getFirstBlankRow()
                                                End If
                                                needBullet = True
                                            Else
                                                notesPast = Document(SourceTag).getFirstBlankRow()
                                            End If
                                            lastBullet = False
                                            insertExtractedHighlightToColumnNote(HiText, currHiColor,
    notesPast, 1)

                                        Else
                                            ' Any other column gets a "- " bullet line on the
                                            ' current row, so successive bullets collect under the
                                            ' same entry. The first blank row is used only when
                                            ' nothing has been placed yet.
                                            If firstTime = False And needBullet = False And lastBullet = False Then
                                                notesPast = Document(SourceTag).getFirstBlankRow()
                                            End If
                                            HiText = "- " & HiText & vbCrLf
                                            insertExtractedHighlightToColumnNote(HiText, currHiColor,
    notesPast, 2)
                                            lastBullet = True
                                        End If
                                    End If
                                End With

                            End If

                        Next cp
                        ' The OCR page is released only when it was loaded here; in zoning mode it
                        ' stays loaded.
                        ocrPg = Nothing
                        If Not weSimulatedOCRBefore Then
                            Call ReleaseOCRPage(SourceTag)
                        End If
                    End If
                End If

nextPage:
            Next
        End With

        GoTo NoError

' Errors are asserted, then execution resumes at the statement after the one that failed.
L0:
        Assert(False, "ExtractImageHighlightsColumnNote")

        Resume Next
' From here on errors are ignored. The count is returned and the run state is cleared. Zoning
' returns early without restoring, and otherwise an OCR page released at the start is reloaded for
' the current page.
NoError:
        On Error Resume Next
        ExtractImageHighlightsColumnNote = highlightCount
        doingExtract = False
        extractSourceTag = -1
        If HasZoneSimulateOCR2(SourceTag) Then
            Return ExtractImageHighlightsColumnNote ' this is a zoning - just return
        End If
        If savedOCRPage Then
            Call LoadDocumentOCRPage(SourceTag, Document(SourceTag).CurrentPage)
        End If

    End Function 'ExtractImageHighlightsColumnNote

    ''' <summary>
    ''' Returns True when an extraction is running. If stopDammit is also True, it clears
    ''' doingExtract so the polling loops exit at their next check. It returns False when nothing is
    ''' running.
    ''' </summary>
    Public Function extractInterrupt(ByRef stopDammit As Boolean) As Boolean
        If doingExtract Then
            extractInterrupt = True
            If stopDammit Then doingExtract = False
        Else
            extractInterrupt = False
        End If
    End Function

    ''' <summary>
    ''' Does nothing when no destination box is set. Colors whose Order is negative are written to
    ''' the box at once. Other colors are spooled into their spec's extractedFText as RTF fragments
    ''' for dumpSpooledHighlights.
    ''' </summary>
    Public Sub insertExtractedHighlight(ByRef HighlightString As String, ByVal bRTF As Boolean, _
                                        ByRef HiClr As Integer, ByRef DoInserts As Boolean, ByRef currPage As Integer)

        Dim otherText As String

        If ExtractHighlightDestTextBox Is Nothing Then
            Exit Sub
        End If

        Dim HiColorIdx As Short
        Dim saveRTF As Short
        HiColorIdx = extractIndexForColor(HiClr)

        If highlightExtractSpec(HiColorIdx).Order < 0 Then
            With ExtractHighlightDestTextBox
                ' A separator goes in only if the box already has text: CRLF, or CRLF, space, CRLF
                ' when blank lines are enabled.
                If .TextLength > 0 Then
                    .SelLength = 0
                    .SelStart = .TextLength
                    If gHilightBlankLinesEnable Then
                        .SelText = vbCrLf & " " & vbCrLf
                    Else
                        .SelText = vbCrLf
                    End If
                End If

                ' These apply to the empty selection at the end, so the insertion starts from the
                ' global font and colors instead of whatever preceded it.
                .FontName = gFontName
                .FontSize = gFontSize
                .FontBold = gFontBold
                .FontItalic = gFontItalic
                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                SetTextBoxBackColor(ExtractHighlightDestTextBox, gBackColor)

                .SelLength = 0
                .SelStart = .TextLength

                ' Inserts the color's insertion label for currPage, colored as text or as
                ' background depending on gTextHighlightMode.
                If DoInserts Then
                    .SelText = ExtractionInsertionByColor(HiColorIdx, currPage)
                    .FontSize = gFontSize
                    If gTextHighlightMode = 0 Then
                        .FontColor = ColorTranslator.FromOle(HiClr)
                    Else
                        .FontBackColor = ColorTranslator.FromOle(HiClr)
                    End If

                    .SelLength = 0
                    .SelStart = .TextLength
                End If

                ' For RTF input, SelFType is set to 7 only for this insert and then put back.
                If bRTF Then
                    saveRTF = .SelFType
                    .SelFType = 7 ' This is RTF format
                    .SelFText = HighlightString
                    .SelFType = saveRTF
                Else
                    .SelText = HighlightString
                End If

                .Alignment = 0

                .FontSize = gFontSize

                .LeftIndent = LeftIndentForColor(HiColorIdx)

                Dim myColor As Color = ColorTranslator.FromOle(HiClr)
                ' The highlight color is applied only when the opposite attribute does not already
                ' hold that color. For example, in text mode it is skipped if the background is
                ' already that color.
                If gTextHighlightMode = 0 Then
                    'add text color override
                    If Not .FontBackColor = myColor Then
                        .FontColor = myColor
                    End If
                Else
                    'add text color override
                    If Not .FontColor = myColor Then
                        .FontBackColor = myColor
                    End If

                End If

                .SelLength = 0
                .SelStart = .TextLength
            End With

        Else
            ' An empty spool gets no leading separator, so only the second and later fragments are
            ' preceded by \par.
            If highlightExtractSpec(HiColorIdx).extractedFText = "" Then

            Else
                If gHilightBlankLinesEnable Then
                    highlightExtractSpec(HiColorIdx).extractedFText &= " \par \par "
                Else
                    highlightExtractSpec(HiColorIdx).extractedFText &= " \par "
                End If
            End If

            If DoInserts Then
                otherText = ExtractionInsertionByColor(HiColorIdx, currPage)
            Else
                otherText = ""
            End If

            highlightExtractSpec(HiColorIdx).extractedFText &= otherText & HighlightString
        End If

    End Sub

    ''' <summary>
    ''' -1 means no column-note extraction is running. In that case, inserts fall back to the active
    ''' document.
    ''' </summary>
    Private extractSourceTag As Short = -1

    ''' <summary>
    ''' Only colors with a negative Order are written into the table; spooled colors are dropped
    ''' here. Row and Col are passed unchanged to updateTableWithExtracted.
    ''' </summary>
    Private Sub insertExtractedHighlightToColumnNote(ByVal HighlightString As String,
                                                     ByRef HiClr As Integer,
                                                     ByVal Row As Integer,
                                                     ByVal Col As Integer)
        Dim HiColorIdx As Short
        Dim tag As Short

        If extractSourceTag >= 0 Then tag = extractSourceTag Else tag = ActiveDocumentTag()
        HiColorIdx = extractIndexForColor(HiClr)

        If highlightExtractSpec(HiColorIdx).Order < 0 Then
            Document(tag).updateTableWithExtracted(HighlightString, HiClr, Row, Col)
        End If
    End Sub


    Private Sub dumpSpooledHighlights(ByVal DoInserts As Boolean)
        Dim col As Short

        If ExtractHighlightDestTextBox Is Nothing Then
            Exit Sub
        End If

        ' Slots are written in index order 1 to 8, not sorted by their Order value. Each non-empty
        ' spool is preceded by a blank line if the box has text. With DoInserts, the slot's
        ' caption line is written first in default alignment and colors.
        For col = 1 To 8
            If highlightExtractSpec(col).Order > -1 Then
                If Len(highlightExtractSpec(col).extractedFText) > 0 Then
                    With ExtractHighlightDestTextBox
                        If .TextLength > 0 Then
                            .SelLength = 0
                            .SelStart = .TextLength
                            .SelFText = " \par \par"
                        End If
                        If DoInserts Then
                            .SelLength = 0
                            .SelStart = .TextLength

                            .SelFText = highlightExtractSpec(col).highlightCaption & " \par"
                            .Alignment = enumAlignment.LeftJustify
                            .FontSize = gFontSize
                            .LeftIndent = 0
                            .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                            .FontBackColor = ColorTranslator.FromOle(GetColor(gBackColor))
                        End If

                        .SelLength = 0
                        .SelStart = .TextLength

                        ' The spooled fragments are inserted as one RTF block. The color's indent,
                        ' the global font and the slot's RGB color (as text or background, by
                        ' mode) are then applied.
                        .SelFText = highlightExtractSpec(col).extractedFText
                        .LeftIndent = LeftIndentForColor(col)

                        .FontName = gFontName
                        .FontSize = gFontSize
                        .FontBold = gFontBold
                        .FontItalic = gFontItalic
                        If gTextHighlightMode = 0 Then
                            .FontColor = ColorTranslator.FromOle(highlightExtractSpec(col).RGBColor)
                        Else
                            .FontBackColor = ColorTranslator.FromOle(highlightExtractSpec(col).RGBColor)
                        End If

                    End With 'With ExtractHighlightDestTextBox

                End If
            End If

        Next col

    End Sub 'dumpSpooledHighlights
    ''' <summary>
    ''' Assigns a prefix string to each of the eight spec slots. These are the same slots, 1 to 8,
    ''' that dumpSpooledHighlights walks.
    ''' </summary>
    Private Sub initHighlightSpecRegKeyPrefix()
        highlightExtractSpec(1).regKeyPrefix = "YellowHighlight"
        highlightExtractSpec(2).regKeyPrefix = "GreenHighlight"
        highlightExtractSpec(3).regKeyPrefix = "CyanHighlight"
        highlightExtractSpec(4).regKeyPrefix = "MagentaHighlight"
        highlightExtractSpec(5).regKeyPrefix = "PeachHighlight"
        highlightExtractSpec(6).regKeyPrefix = "GrayHighlight"
        highlightExtractSpec(7).regKeyPrefix = "RedCircle"
        highlightExtractSpec(8).regKeyPrefix = "BlueCircle"
    End Sub


End Module
