''' <summary>
''' Paragraphs(1) to Paragraphs(NumParagraphs) hold character offsets into FullPageStr where
''' paragraph breaks fall. NumParagraphs = 0 means no paragraph motion.
''' </summary>
Module Paragraph
    Public NumParagraphs As Integer
    Public Paragraphs() As Integer
    Public ParagraphInfoValid As Boolean

    Private avgLineLen As Integer
    Private indent As Integer
    Private lenLine As Integer
    Private lenLastLine As Integer
    Private startIdx As Integer        'start index of EOL text (after prev EOL)
    Private paraIndent As Integer
    Private Const StandardLength As Short = 100            '100 characters per screen row
    Private Const AcceptedVariance As Double = 0.3          '30% variance in strings size
    Private Const MinAvgLength As Short = 25        '25 characters minimum average line length
    Private LineInPara As Integer
    Private boolInternalTab As Boolean

    Private FirstChar As String

    Public Sub MarkParagraphs()
        NumParagraphs = 0               'Turn off Para motion until done scanning.
        ' This gives two slots, so Paragraphs(0) exists even when a scan records nothing.
        ReDim Paragraphs(1)

        gReadDocTag = ActiveDocumentTag()
        ' With no active document, ParagraphInfoValid is left as it was.
        If gReadDocTag = 0 Then
            Exit Sub
        End If

        With Document(gReadDocTag)

            If .IsDisplayingText Then
                MarkParagraphsText()
            Else
                MarkParagraphsImage()
            End If

        End With

        ' This is set even when a scan stopped early or failed, so AssureParagraphsValid does not
        ' rescan while the flag stays True.
        ParagraphInfoValid = True
    End Sub
    '  ===============================================
    'AssureParagraphsValid()
    '      Make sure reading string is current and para info is valid.

    Public Sub AssureParagraphsValid()
        ' The reading string is brought up to date first because both scans read FullPageStr.
        If Not ReadingStringUpToDate Then SetupReadingStringQuick(ActiveDocumentTag(), Nothing, False)
        If Not ParagraphInfoValid Then MarkParagraphs()
    End Sub
    '  ===============================================
    'MarkParagraphsText()
    '      Base the paragraph scan info on the text lines of the page string
    '      1) Compute average characters per line (skip all blank lines)
    '      2) If the average line is longer than 130 characters, or this is a help or dictionary window,
    '         every non blank line is a paragraph
    '      3) Otherwise use blank lines, indents, tabs, bullets and short lines to find paragraph starts
    '
    Private Sub MarkParagraphsText()
        Dim idxLine As Integer
        Dim charValue As Int16

        avgLineLen = 0              'compute the average line len (not blank lines)
        Dim numLines As Integer = 0
        lenLine = 0

        For idxLine = 1 To FullPageLength
            ' CR, VT and FF end a line, and LF is skipped. A tab counts 4 and every other
            ' character counts 1.
            charValue = (Asc(Mid$(FullPageStr, idxLine, 1)))
            If (charValue > 13) Then                            '  If control character, or blank, Ignore
                lenLine = lenLine + 1
            ElseIf (charValue = 13 Or charValue = 11 Or charValue = 12) Then
                If (lenLine > 0) Then
                    avgLineLen = avgLineLen + lenLine
                    numLines = numLines + 1
                    lenLine = 0
                End If
            ElseIf charValue = 9 Then   '(TAB)
                lenLine = lenLine + 4
            ElseIf charValue = 10 Then
                '^ Ignore line feed codes.  NOTE standard ASCII under MS, is cr/lf
            Else
                lenLine = lenLine + 1
            End If
        Next idxLine

        ' A last line without a closing break still counts.
        If (lenLine > 0) Then
            avgLineLen = avgLineLen + lenLine
            numLines = numLines + 1
        End If

        If (numLines = 0) Then
            avgLineLen = 0
        Else
            ' Assigning to an Integer rounds, so 250 characters over 4 lines gives 62. An average
            ' under 25 becomes 0, which turns off the short-line test.
            avgLineLen = avgLineLen / numLines
            If avgLineLen < MinAvgLength Then
                avgLineLen = 0
            End If
        End If

        If avgLineLen > 130 Or captureModule.Document(gReadDocTag).FormFileIsHelpFile Or captureModule.Document(gReadDocTag).IsDictionaryWindow Then
            '  Just setup for paragraph = line (not blank or control chars)
            NumParagraphs = numLines
            ' The second pass must find the same lines as the first, or Paragraphs(numLines) would
            ' go past the bound set here.
            ReDim Paragraphs(NumParagraphs)
            numLines = 0

            lenLine = 0
            For idxLine = 1 To FullPageLength
                charValue = (Asc(Mid$(FullPageStr, idxLine, 1)))
                If (charValue > 13) Then
                    lenLine = lenLine + 1
                ElseIf (charValue = 13 Or charValue = 11 Or charValue = 12) Then
                    If (lenLine > 0) Then
                        numLines = numLines + 1
                        ' The mark comes from the break closing each line, the same way
                        ' MarkParaTextEOL uses the break before a new paragraph.
                        Paragraphs(numLines) = SkipWhitespaceBackStr(FullPageStr, idxLine) + 1
                        lenLine = 0
                    End If
                ElseIf charValue = 10 Then
                    ' Ignore line feeds as EOL.
                Else
                    lenLine = lenLine + 1
                End If
            Next idxLine
            If (lenLine > 0) Then
                numLines = numLines + 1
                Paragraphs(numLines) = SkipWhitespaceBackStr(FullPageStr, idxLine) + 1
            End If
        Else                                            '  No big deal...
            '---------------------------------------
            'indent = -1 is unknown
            'Scan built paragraphs per line box...
            '---------------------------------------
            lenLastLine = 0            'length of last nonblank line
            lenLine = 0             'Length of this line (includes tabmarks)
            indent = -1            'Assume indent has not been set
            LineInPara = 1          'In case of very long lines (multipage paragrah)
            Dim numSPaces As Short  'Running count of contiguous spaces
            numSPaces = 0
            boolInternalTab = False

            startIdx = 1
            For idxLine = 1 To FullPageLength
                charValue = (Asc(Mid$(FullPageStr, idxLine, 1)))
                If (charValue >= 11 And charValue <= 13) Then   ' If detect EOL, tab or formfeeds, etc.....
                    ' A blank line only resets lenLastLine to 0, which makes the next nonblank
                    ' line a paragraph start.
                    If ((lenLine > 0) And (indent >= 0)) Then
                        MarkParaTextEOL()
                    End If
                    lenLastLine = lenLine
                    lenLine = 0                 'new line starts here
                    indent = -1                'unknown
                    numSPaces = 0
                    boolInternalTab = False
                    startIdx = idxLine
                ElseIf (charValue = 9) Then                       ' If detect TAB char.
                    lenLine = lenLine + 4                  'TAB counts as four spaces
                    If indent <> -1 Then        'if internal, can't be an indent
                        boolInternalTab = True
                    End If
                ElseIf (charValue = 32) Then                       ' If detect SPACE char.
                    lenLine = lenLine + 1
                    numSPaces = numSPaces + 1           'Bump up the contiguous space count
                ElseIf (charValue = 10) Then                         'LF code...
                    '^ Ignore line feed codes.  NOTE standard ASCII under MS, is cr/lf
                Else                                                         'Not blank and No tab
                    If (indent = -1) Then                  'indent column not yet set
                        ' indent is the column of the first visible character with tabs counting
                        ' 4. For example, a tab plus two spaces gives 6.
                        indent = lenLine
                    Else
                        ' More than three contiguous spaces between words count like an internal
                        ' tab.
                        If numSPaces > 3 Then
                            boolInternalTab = True      'maybe indent two tabs
                        End If
                    End If
                    numSPaces = 0                       'not spaces on this line
                    lenLine = lenLine + 1
                End If          'IF detect control char....
            Next idxLine
            '---------------------------------------
            If (lenLine > 0) And (indent >= 0) Then   'Line is not blank, and has char.
                MarkParaTextEOL()
            End If
            ' LineInPara > 1 still closes the last paragraph when the page ends in blank lines, and
            ' a marked paragraph is closed too when it is a single line before the final break.
            If ((lenLine > 0) And (indent >= 0)) Or (LineInPara > 1) Or (NumParagraphs > 0) Then 'Last line is not blank, represents a paragraph
                NumParagraphs = NumParagraphs + 1        'There is one more paragraph
                'Also capture last group of non blank lines    *****
                ReDim Preserve Paragraphs(NumParagraphs)
                Paragraphs(NumParagraphs) = SkipWhitespaceBackStr(FullPageStr, FullPageLength - 1) + 1       'last remembered paragraph
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called when a nonblank line ends, this decides whether that line starts a paragraph.
    ''' startIdx is the break before the line and lenLastLine still holds the previous line's
    ''' length, so the caller must update lenLastLine only after this call.
    ''' </summary>
    Private Sub MarkParaTextEOL()
        ' Execute to mark EOL for textwindow based file.

        Dim idx As Integer
        Dim markPara As Boolean

        ' If SkipAllWhitespace returns 0 or less, FirstChar keeps the value from an earlier line.
        idx = SkipAllWhitespace(startIdx)
        If idx > 0 Then
            FirstChar = Mid$(FullPageStr, idx, 1)      'examine first Non blank char of line code ****
        End If

        'Check for a new paragraph.  If one found, make note
        '  in doc pointers, case of last line - yes this is a new p.
        markPara = False
        If (lenLastLine = 0) Then 'last line was blank - so we MUST start a new paragraph
            markPara = True
        ElseIf (LineInPara > 2) And (indent <> paraIndent) Then ' Found a different indent for after first line
            markPara = True
        ElseIf (LineInPara > 1 And boolInternalTab) Then
            'multiple TABS, for earlier linesinpara
            markPara = True
        ElseIf (FirstChar = "·") Then  'Must indicate new paragraph (because bullet).
            markPara = True
        ElseIf lenLastLine < avgLineLen Then
            'lines are frequently half or less of avg..
            'If the last line is relatively short, and followed by an "organizational word" then
            '   also probably has a new paragraph following... ones such as Introduction, Abstract, Chapter # ...
            '   Find the first spaced word after this EOL word.
            '   If the sum of current line length and this word length is less than the avgLineLen,
            '   the the CURRENT word better be capitalized...

            If lenLastLine + LenFirstWordIdx(startIdx) < avgLineLen Then
                ' For example, with avgLineLen 60, a previous line of 40 and a first word of 12,
                ' 52 < 60. The word would have fit on the previous line, so this line starts a
                ' paragraph unless it begins in lowercase. Mid$ starts at the break character,
                ' which LowerCaseWord skips.
                If Not LowerCaseWord(Mid$(FullPageStr, startIdx, 10)) Then
                    markPara = True
                End If
            End If
        End If
        ' The first line of the page has startIdx 1 and is never recorded, even though lenLastLine
        ' starts at 0.
        If markPara And startIdx > 1 Then
            NumParagraphs = NumParagraphs + 1  'There is one more paragraph
            'Also capture last group of non blank lines    *****
            ReDim Preserve Paragraphs(NumParagraphs)
            Paragraphs(NumParagraphs) = SkipWhitespaceBackStr(FullPageStr, startIdx) + 1
            LineInPara = 1
        Else        'Line within paragraph
            If LineInPara = 2 Then
                paraIndent = indent
            End If
            LineInPara = LineInPara + 1
        End If

    End Sub

    ''' <summary>
    ''' Leading spaces and breaks are skipped, then counting stops at the next space or break. Other
    ''' control characters count as word characters.
    ''' </summary>
    Private Function LenFirstWordIdx(ByRef stIdx As Integer) As Integer
        Dim Curr_Value As Int16
        Dim Len As Integer
        Dim lenWord As Integer
        lenWord = 0
        For Len = stIdx To FullPageLength
            Curr_Value = (Asc(Mid$(FullPageStr, Len, 1)))
            If Curr_Value > 32 Then
                lenWord = lenWord + 1
            ElseIf Curr_Value = 32 Then
                If lenWord > 0 Then
                    Exit For
                End If
            ElseIf Curr_Value >= 9 And Curr_Value <= 13 Then
                If lenWord > 0 Then
                    Exit For
                End If
            Else
                lenWord = lenWord + 1
            End If
        Next Len
        LenFirstWordIdx = lenWord
    End Function

    Private Function LenFirstWordStr(ByRef myStr As String) As Integer
        Dim Curr_Value As Int16
        Dim Len As Integer
        Dim lenWord As Integer
        lenWord = 0
        For Len = 1 To Strings.Len(myStr)
            Curr_Value = (Asc(Mid$(myStr, Len, 1)))
            If Curr_Value > 32 Then
                lenWord = lenWord + 1
            ElseIf Curr_Value = 32 Then
                If lenWord > 0 Then
                    Exit For
                End If
            ElseIf Curr_Value >= 9 And Curr_Value <= 13 Then
                If lenWord > 0 Then
                    Exit For
                End If
            Else
                lenWord = lenWord + 1
            End If
        Next Len
        LenFirstWordStr = lenWord
    End Function

    '  ===============================================
    ' MarkParagraphsImage()
    '      Uses the ocr results to form lines that can be merged into paragraphs.  The paragraph
    '      starts are stored in Paragraphs and are used for determining the current location in
    '      the page, and to help generate a nicely formed reading string.

    Private Sub MarkParagraphsImage()
        ' There are two passes. The first groups words into visual lines and regions and measures
        ' average line height and spacing. The second tests each line from the second on for a
        ' paragraph start.
        Const MaxLineSpacing As Integer = 100 'largest gap between lines counted in the average
        Dim prevWordRec As OCR.VWord            'last word of the previous line
        Dim prevLineNum, prevRegion As Integer
        Dim prevRect As OCR.Rect                'previous line box
        Dim regionLeft, lineEndLimit As Integer
        Dim ocrPageNum, numLines, idxLine, numwd, prevHt, currword, currHt As Integer
        Dim startline, markpara As Boolean
        Dim currWordRec As OCR.VWord
        Dim lineNum As Integer
        Dim WordText As String = ""
        Dim PrevWordText As String = ""

        NumParagraphs = 0               'Turn off Para motion until done scanning.

        '  Trap a halt when there is a corrupt doc file at the reader pane
        '    so must recover from bad file by trapping here.
        On Error GoTo err_start
        ' Any runtime error from here on jumps to err_start and leaves NumParagraphs at 0.
        gReadDocTag = ActiveDocumentTag()
        ocrPageNum = captureModule.Document(gReadDocTag).NumOcrPage
        If ocrPageNum = 0 Then
            'error no ocr data yet...
            Exit Sub
        End If

        Dim regionNum As Integer
        Dim arg As OCRINTERFACELib.PAGE = OcrPage(ocrPageNum)
        numwd = VirWordCount(gReadDocTag, arg)
        If numwd <= 0 Then
            Exit Sub
        End If

        ' ========================================================================
        ' Build text lines (with index pointers into the word population) and group them into regions.
        ' Compute average line heights and line to line spacings.
        ' ========================================================================
        Dim currRect As OCR.Rect
        Dim avgHtLine, wordreclen, avgLineSpacing, lineSpacing, numSpacings, minLineSpacing, paraSpacing As Integer
        Dim regionRight, lineLeft, lineRight, maxRight, wordlen As Integer
        Dim numRegions As Short = 0
        Dim regionIdx, lastLineNumber As Short
        Dim lineIdx() As Integer, lineOffset() As Integer, lineLastRight() As Integer
        Dim regionLastLine(0) As Integer
        numLines = 0
        ReDim lineIdx(0)
        ReDim lineLastRight(0)
        regionRight = 0
        avgHtLine = 0
        avgLineSpacing = 0
        numSpacings = 0
        minLineSpacing = 1000000
        ReDim lineOffset(0)
        Dim idxRegionLine, rightEdge, overlapTop, overlapBottom As Integer

        ' -----------------------------------------------
        ' Loop through entire page (one step past the last word to close the last line)
        For currword = 1 To numwd + 1
            ' The extra pass past numwd reuses the last word and forces the final line and region
            ' to close.
            If currword <= numwd Then
                currWordRec = vWords(currword)
                WordText = FixOCRUnicode(currWordRec.text)
            End If
            lineNum = VirGetLineNumberOfWord(currWordRec)
            regionNum = VirGetRegionNumberOfWord(currWordRec)
            currRect = vLines(lineNum).vRect

            If currword = 1 Then
                'startup
                prevLineNum = lineNum
                prevRect = currRect
                prevRegion = regionNum
            Else
                ' Words whose line bottoms lie within 10 units share a visual line. For example,
                ' bottoms 500 and 508 share one, but 500 and 512 do not.
                If currRect.bottom > prevRect.bottom + 10 Or currRect.bottom < prevRect.bottom - 10 Or currword > numwd Then
                    ' new visual line (or end of page), so record the previous line
                    numLines = numLines + 1
                    ReDim Preserve lineIdx(numLines)
                    ReDim Preserve lineOffset(numLines)
                    ReDim Preserve lineLastRight(numLines)
                    lineIdx(numLines) = prevLineNum
                    ' This is where the line's last word ends in the reading string. A mark for
                    ' line n uses lineOffset(n - 1).
                    lineOffset(numLines) = CharFromVirWord(currword - 1) + Len(PrevWordText)
                    lineLastRight(numLines) = prevWordRec.vRect.right
                    lineLeft = prevRect.left
                    lineRight = prevRect.right
                    If regionNum <> prevRegion Or lineLeft > regionRight Or lineRight < regionLeft Or currword > numwd Then
                        ' the previous line closes a region
                        numRegions = numRegions + 1
                        ReDim Preserve regionLastLine(numRegions)
                        regionLastLine(numRegions) = numLines
                        regionLeft = lineLeft
                        regionRight = lineRight
                        prevRegion = regionNum
                    Else
                        If lineRight > regionRight Then
                            regionRight = lineRight
                        End If
                        If lineLeft < regionLeft Then
                            regionLeft = lineLeft
                        End If
                    End If
                    lineSpacing = currRect.top - prevRect.bottom
                    avgHtLine = avgHtLine + currRect.bottom - currRect.top
                    ' Gaps of 100 or more are left out of the average.
                    If lineSpacing > 0 Then
                        If lineSpacing < MaxLineSpacing Then
                            numSpacings = numSpacings + 1
                            avgLineSpacing = avgLineSpacing + lineSpacing
                            If lineSpacing < minLineSpacing Then
                                minLineSpacing = lineSpacing
                            End If
                        End If
                    Else
                        minLineSpacing = 0
                    End If
                    prevLineNum = lineNum
                    prevRect = currRect
                End If
            End If
            prevWordRec = currWordRec
            PrevWordText = WordText
        Next currword

        If numLines > 0 Then
            regionLastLine(0) = 0
            If numSpacings > 0 Then
                avgLineSpacing = avgLineSpacing / numSpacings
            End If
            avgHtLine = avgHtLine / numLines
            ' For example, an average spacing of 12 and height of 30 give 12 + 10 = 22, and a
            ' larger gap between lines marks a paragraph.
            paraSpacing = avgLineSpacing + avgHtLine / 3.0   'integrates line height with line space
            startline = True
            regionIdx = 0
            ' Val gives 0 when the first word is not a number, which turns off the line-number
            ' test.
            lastLineNumber = Val(vWords(1).text)   'a leading line number, otherwise 0

            For idxLine = 2 To numLines
                markpara = False
                If idxLine > regionLastLine(regionIdx) Then     ' next region: find its rightmost line end
                    maxRight = 0
                    regionIdx = regionIdx + 1
                    For idxRegionLine = regionLastLine(regionIdx - 1) + 1 To regionLastLine(regionIdx)
                        rightEdge = vLines(lineIdx(idxRegionLine)).vRect.right
                        If rightEdge > maxRight Then
                            maxRight = rightEdge
                        End If
                    Next
                    ' A word counts as fitting on the previous line only if it would end before
                    ' maxRight - 50.
                    lineEndLimit = maxRight - 50
                End If

                currRect = vLines(lineIdx(idxLine)).vRect
                prevRect = vLines(lineIdx(idxLine - 1)).vRect
                lineLeft = currRect.left

                'Is this a new paragraph?  Indent, bullet, change in line height or spacing
                currWordRec = vWords(vLines(lineIdx(idxLine)).nFirst)
                WordText = FixOCRUnicode(currWordRec.text)

                If Not startline And Math.Abs(lineLeft - prevRect.left) > 20 Then
                    markpara = True
                ElseIf Mid$(WordText, 1, 1) = "·" Then  'Must indicate new paragraph (because bullet).
                    markpara = True
                Else
                    ' Heights differing by more than a quarter of their sum start a paragraph. For
                    ' example, with heights 30 and 52, 22 > 20.5.
                    currHt = currRect.bottom - currRect.top
                    prevHt = prevRect.bottom - prevRect.top
                    'if height of current line is different
                    '    by more than 25% from previous than is markpara
                    If Math.Abs(currHt - prevHt) > (currHt + prevHt) / 4 Then
                        markpara = True
                    ElseIf Math.Abs(currRect.top - prevRect.bottom) > paraSpacing Then
                        markpara = True    ' the separation between lines too great
                    End If
                End If

                If markpara Then
                    'lines that overlap vertically are not a new paragraph
                    overlapTop = prevRect.top
                    If overlapTop < currRect.top Then
                        overlapTop = currRect.top
                    End If
                    overlapBottom = prevRect.bottom
                    If overlapBottom > currRect.bottom Then
                        overlapBottom = currRect.bottom
                    End If
                    ' Lines overlapping vertically by more than 10 units sit side by side, as in
                    ' columns, so the overlap cancels the mark.
                    If overlapBottom - overlapTop > 10 Then
                        markpara = False
                    End If
                End If

                If Not markpara Then
                    'a sentence ending on a short line, when the first word of this line would have fit there
                    If AtEndOfSentence(lineOffset(idxLine - 1)) Then
                        wordlen = LenFirstWordStr(WordText)
                        If wordlen <= 0 Then
                            wordreclen = 0
                        Else
                            ' The width is scaled by one extra character for the following space.
                            ' For example, 80 units for 4 letters gives 100.
                            wordreclen = ((currWordRec.vRect.right - currWordRec.vRect.left) * (wordlen + 1)) / wordlen
                        End If
                        If wordreclen + lineLastRight(idxLine - 1) < lineEndLimit Then
                            markpara = True
                        End If
                    End If
                End If

                If startline Then
                    'consecutive line numbers start paragraphs too
                    If Not markpara And lastLineNumber > 0 Then
                        ' Right after a marked line, a first word one greater than the last line
                        ' number also starts a paragraph, for example 4 after 3.
                        markpara = Val(WordText) = lastLineNumber + 1
                    End If
                End If

                If markpara Then
                    ' A lowercase first word overrides every rule above.
                    If LowerCaseWord(WordText) Then
                        markpara = False
                    Else
                        NumParagraphs = NumParagraphs + 1        'There is one more paragraph
                        ReDim Preserve Paragraphs(NumParagraphs)
                        Paragraphs(NumParagraphs) = lineOffset(idxLine - 1)
                        lastLineNumber = Val(WordText)
                    End If
                End If
                startline = markpara
            Next idxLine
            ' This avoids adding the end-of-page mark twice. With no marks it reads Paragraphs(0),
            ' which exists because MarkParagraphs sized the array first.
            If Paragraphs(NumParagraphs) = SkipWhitespaceBack(FullPageLength - 1) + 1 Then
                Exit Sub
            End If
        End If

        NumParagraphs = NumParagraphs + 1        'There is one more paragraph
        'Also capture last group of non blank lines    *****
        ReDim Preserve Paragraphs(NumParagraphs)
        Paragraphs(NumParagraphs) = SkipWhitespaceBack(FullPageLength - 1) + 1
        ' ========================================================================
        ' Scan complete... now have a copy of paragraphs...
        Exit Sub

err_start:
        ' If the doc was corrupt, recover with no paragraph info.
        NumParagraphs = 0
    End Sub

    ''' <summary>
    ''' Scanning back past spaces, quotes, apostrophes and closing brackets to . ? or ! returns
    ''' True. An offset below 1, or a run of only skipped characters, also returns True.
    ''' </summary>
    Private Function AtEndOfSentence(ByRef offset As Integer) As Boolean
        ' Scan back from offset to see if we are the end of a setence
        '   Scanning back, a period is end of sentence, (or ! ?)
        '   Scanning back, the first letter, number or symbol that is not a
        '   close paren, quote, etc. is not the end of a sentence.

        Dim retval As Boolean
        Dim idx As Integer
        Dim chrval As Int16

        retval = True
        For idx = offset To 1 Step -1
            chrval = Asc(Mid$(FullPageStr, idx, 1))
            If chrval = 46 Or chrval = 63 Or chrval = 33 Then
                Exit For
            ElseIf chrval <= 34 Then
                ' One of the quote symbols, or space ....
                Continue For
            ElseIf chrval = 39 Or chrval = 41 Or chrval = 93 Or chrval = 96 Or chrval = 125 Then
                ' Apostrophe or a closing bracket ....
                Continue For
            Else
                retval = False : Exit For     ' Found letter or number...
            End If
        Next idx

        Return retval
    End Function
    '  ===============================================
    ' LowerCaseWord (Word)
    '    Returns TRUE if word begins with a lowercase letter.  Skips leading open parens, spaces, etc.
    '
    Private Function LowerCaseWord(ByRef Word As String) As Boolean
        Dim Len As Short
        Dim charval As Short

        For Len = 1 To Strings.Len(Word)
            charval = Asc(Mid$(Word, Len, 1))
            If charval > 32 And charval <> 34 And charval <> 39 And charval <> 40 Then
                Return (97 <= charval And charval <= 122)
            End If
        Next Len

        Return False
    End Function
    '  ===============================================
    'DumpParagraphs()
    '  Used for debugging purposes only  ====================
    Public Sub DumpParagraphs()
        Dim idx As Short
        For idx = 0 To NumParagraphs
        Next idx
    End Sub

    ''' <summary>
    ''' This returns up to ten characters before offset plus the one at it, a caret, and the next
    ''' ten. For example, offset 25 gives characters 15 to 25, "^", then 26 to 35.
    ''' </summary>
    Public Function TextContext(ByVal offset As Integer) As String
        Dim StartOffset As Short

        If offset > 10 Then
            StartOffset = offset - 10
        Else
            StartOffset = 1
        End If

        TextContext = Mid$(FullPageStr, StartOffset, offset - StartOffset + 1) _
                      & "^" _
                      & Mid$(FullPageStr, offset + 1, 10)

        TextContext = MakePrintable(TextContext)

    End Function
    ' ------------------------------------
    ' Make a string printable, as in no control codes ********************
    Public Function MakePrintable(ByVal myStr As String) As String
        Dim NewStr As String = ""
        Dim myPos As Short
        Dim myChar As String

        For myPos = 1 To Len(myStr)
            myChar = Mid(myStr, myPos, 1)
            If Asc(myChar) = 10 Then
                myChar = "<LF>"
            ElseIf Asc(myChar) = 13 Then
                myChar = "<CR>"
            ElseIf Asc(myChar) = 9 Then
                myChar = "<Tab>"
            End If
            NewStr += myChar
        Next

        Return NewStr

    End Function
End Module
