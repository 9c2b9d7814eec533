' Keeps an in-memory virtual page of words and lines in the arrays vWords and vLines, counted by
' nVWords and nVLines. It merges OCR words (positive WordID, the OCR word index) with words split
' out of note annotations (negative WordID, the negated note ident; 0 marks a fresh slot). Inserts
' go through VirCreateWord, which opens a slot and adjusts line counts, and VirCreateLine, which
' splits the line holding a word so that word starts a new line; VirAddNoteTemp drives both for
' each note word. Each line covers the contiguous range nFirst..nFirst+NWords-1 and each word
' stores its nLine, so every insert has to keep both in step. Readers call VirBuild when gVirValid
' is false, edits call VirInvalidate so the next read rebuilds, and the index converters map
' between virtual and OCR positions by counting positive IDs.
Option Compare Text
Option Explicit On

Partial Module OCR

    'Small updates like editting/spell checking etc need efficient methods of changing note annotations.
    'The annotations provide huge space savings as well as versitality
    Private Sub VirAddNoteTemp(DocIndex As Short, nNote As Short, nWord As Short, LineLoc As Short)
        'Create words that come from a note annotation. 
        'Called by VirBuild
        'LineLoc is 1 if the word is the first word of a line - 2 if it starts a new region
        'In this case create a new line. For safety use the vline info stored with the word or the corresponding note info.

        On Error GoTo VirAError

        Dim i As Integer
        Dim nASC As Short
        Dim sChar As String
        Dim sWord As String
        Dim l As Integer
        Dim wLen As Integer 'No of words of annotation + 1
        Dim bWordCreated As Boolean
        Dim tmRegNo As Short
        Dim NewLine As Boolean
        Dim Buf As String
        Dim NoteInfo As Short

        Buf = Document(DocIndex).GetNoteTextTemp(nNote)


        ' A negative note ident marks a deleted note, and nothing is inserted for it.
        If Document(DocIndex).GetNoteIdentTemp(nNote) < 0 Then
            Assert(False, "VirAddNoteTemp: note already deleted")
            Return
        End If
        ' LineLoc 2 starts a region: the line created at the first word gets region -nNote, so
        ' note regions are negative. A tmRegNo of 0 lets VirCreateLine inherit the split line's
        ' region.
        If LineLoc = 2 Then
            tmRegNo = -nNote
            NewLine = True
        Else
            tmRegNo = 0
            NewLine = False
        End If
        wLen = 1
        i = 1
        ' Each outer pass pulls out one token. Characters with codes up to 32 separate words,
        ' leading separators are skipped, and i is left just past the separator so the next pass
        ' resumes there. For "ab  cd" the passes yield "ab", then "cd", then an empty token that
        ' ends the loop.
        Do
            sWord = ""
            l = Len(Buf)
            Do While i <= l
                sChar = Mid(Buf, i, 1)
                i = i + 1
                nASC = CShort(Asc(sChar))
                If nASC <= 32 Then
                    If Len(sWord) > 0 Then Exit Do
                Else
                    sWord = sWord & sChar
                End If
            Loop
            If Len(sWord) = 0 Then Exit Do
            ' A trailing Chr(160) has a code above 32, so it is not a separator and is trimmed
            ' here instead. A token made only of it produces no word.
            If Right$(sWord, 1) = Chr(160) Then
                sWord = Left(sWord, Len(sWord) - 1)
                If Len(sWord) = 0 Then Exit Do
            End If

            bWordCreated = True
            ' The word goes into slot nWord+1, just after the previous insertion point, and nWord
            ' is advanced below so the note's words stay in text order.
            VirCreateWord(nWord, LineLoc)
            With vWords(nWord + 1)
                ' Only the first word can start a new line; LineLoc is cleared after it, so the
                ' note's remaining words share that word's line.
                If nWord = 0 Then
                    .nLine = 1
                Else
                    'create word does not increment linecount
                    'if the word starts the line add it to loc
                    If (LineLoc = 1) Then
                        .nLine = vWords(nWord).nLine + 1
                    Else
                        .nLine = vWords(nWord).nLine
                    End If
                End If
                LineLoc = 0
                ' The negated ident marks the word as note-derived; VirSetWordNText and
                ' VirGetFirstWordOfNote find the note again from this value.
                .WordID = -Document(DocIndex).GetNoteIdentTemp(nNote)
                .text = sWord
                If NewLine Then
                    If nWord = 0 Then
                        If nVLines > 0 Then
                            VirCreateLine(2, tmRegNo) 'have to set to 2 otherwise error splitting the line. The first word of the first line is 0 (not valid)
                        Else
                            VirCreateLine(1, -nNote)
                        End If
                    Else
                        ' Splits the current line so the word just inserted begins a new line
                        ' carrying the note's region.
                        VirCreateLine(nWord + 1, tmRegNo)
                    End If
                    NewLine = False
                    bWordCreated = False
                End If
                nWord += 1
            End With
        Loop Until i > l
        If bWordCreated Then
            If wLen > 1 Then
                If nWord < nVWords Then VirCreateLine(nWord + 1, tmRegNo)
            End If
        End If
        Return
' Errors are asserted and execution resumes at the next statement, so a failing step leaves the
' arrays partly updated instead of aborting.
VirAError:
        Assert(False, "VirAddNoteTemp")
        Resume Next

    End Sub

    Private Sub VirCreateWord(WPos As Integer, ByRef LineLoc As Short)
        Dim i As Integer
        Dim l As Integer

        nVWords = nVWords + 1
        If (UBound(vWords) <= nVWords) Then
            ReDim Preserve vWords(nVWords + 128)
        End If
        If (WPos + 1) < nVWords Then
            For l = nVWords To WPos + 2 Step -1
                vWords(l) = vWords(l - 1)
            Next
            vWords(WPos + 1).WordID = 0
        End If
        'first inc linecount
        If (WPos = 0) Then
            i = 1
        Else
            i = vWords(WPos).nLine
            If i < nVLines Then
                If (LineLoc = 1) Then i = i + 1
            End If
        End If
        If (nVLines > 0) Then
            vLines(i).NWords = vLines(i).NWords + 1
            For l = i + 1 To nVLines
                vLines(l).nFirst = vLines(l).nFirst + 1
            Next
        End If
    End Sub

    Private Sub VirCreateLine(WPos As Integer, numRegion As Short)
        Dim i As Integer
        Dim nWords As Integer
        Dim l As Integer, m As Integer
        nVLines = nVLines + 1
        If (UBound(vLines) <= nVLines) Then
            ReDim Preserve vLines(nVLines + 32)
        End If
        ' The first line covers all current words, and a region of 0 is stored as -1.
        If (nVLines <= 1) Then
            If numRegion = 0 Then numRegion = -1
            With vLines(1)
                .NWords = nVWords
                .nFirst = 1
                .nRegion = numRegion
                .Zone = numRegion
            End With
            vWords(WPos).nLine = 1
        Else
            If WPos <= 1 Then
                l = 1
            Else
                l = vWords(WPos).nLine
            End If
            ' Lines after l slide up one to free slot l+1; when l is already the last line, the
            ' new slot is the grown top entry.
            If (l + 1) < nVLines Then
                For m = nVLines To l + 2 Step -1
                    vLines(m) = vLines(m - 1)
                Next
            End If
            With vLines(l)
                nWords = .NWords
                ' WPos minus nFirst is the number of words that stay before the split; the assert
                ' fires if WPos lies before the line start.
                .NWords = WPos - .nFirst
                Assert(.NWords >= 0, "VirCreateLine nwords < 0")
                nWords = nWords - .NWords
                If l + 1 <= nVLines Then
                    If numRegion = 0 Then numRegion = vLines(l).nRegion
                    With vLines(l + 1)
                        .NWords = nWords
                        .nFirst = WPos
                        .nRegion = numRegion
                        .Zone = numRegion
                    End With
                End If
            End With

            ' Every word from the split point on moves to a line number one higher, matching the
            ' shifted vLines entries.
            For m = WPos To nVWords
                vWords(m).nLine = vWords(m).nLine + 1
            Next

        End If
    End Sub

    ''' <summary>
    ''' Sets each line's rectangle to the bounding box of its words, counting only words whose right
    ''' edge is positive. A line with no such word keeps its previous rectangle.
    ''' </summary>
    Private Sub VirRecomputeLineRects()
        On Error GoTo VirError

        Dim i As Integer
        Dim j As Integer
        Dim T As Integer
        Dim L As Integer
        Dim B As Integer
        Dim R As Integer

        For i = 1 To nVLines
            ' The large start values let the first counted word set top and left through the
            ' minimum tests.
            T = 10000000 : L = 10000000
            B = 0 : R = 0
            For j = vLines(i).nFirst To vLines(i).nFirst + vLines(i).NWords - 1
                With vWords(j).vRect
                    If .right > 0 Then
                        If .top < T Then T = .top
                        If .left < L Then L = .left
                        If .bottom > B Then B = .bottom
                        If .right > R Then R = .right
                    Else
                    End If
                End With
            Next j
            If T = 10000000 Then T = B
            If L = 10000000 Then L = R
            If (R > 0) Then
                With vLines(i).vRect
                    .top = T
                    .bottom = B
                    .left = L
                    .right = R
                End With
            End If
        Next
        Return
VirError:
        Assert(False, "VirRecomputeLineRects")
        Resume Next
    End Sub

    'Currently no easy way to check if page has been ocrd previously. Best way probably to just look for an existing temp note
    Public Sub VirReleasePage(ByRef PageOCR As Object)
        Dim i As Integer
        Logtime("VirReleasePage Entry")

        ' WordIDs are zeroed and the counts reset, but array capacity is kept for the next build.
        For i = 1 To nVWords
            vWords(i).WordID = 0
        Next
        gVirValid = False
        gVirPage = Nothing
        nVLines = 0
        nVWords = 0

    End Sub


    Public Function VirWordCount(DocTag As Short, PageOCR As Object) As Integer
        ' Builds the model on demand after an invalidation, then reports the word count.
        If Not gVirValid Then VirBuild(PageOCR, DocTag, False, Nothing)
        Return nVWords
    End Function

    Public Function VirGetWordN(DocTag As Short, PageOCR As Object, nWord As Short) As VWord
        Assert(gVirValid, "VirGetWordN")
        ' Asserts validity, but still rebuilds when the model is invalid before reading the word.
        If Not gVirValid Then VirBuild(PageOCR, DocTag, False, Nothing)
        Return vWords(nWord)
    End Function

    'This function is for the benefit of bridge maintaining compatability
    Public Function VirGetWordID(nWord As Integer) As Integer
        ' There is no rebuild here, so the model must already be valid.
        Assert(gVirValid, "VirGetWordID")
        Return vWords(nWord).WordID
    End Function

    Public Sub VirSetWordNText(DocIndex As Short, nWord As Short, ByRef text As String)
        'Doesnt check length yet, could restrict to union size
        On Error GoTo VirError
        Dim a, l, b, wLen As Integer
        Dim NextPos As Integer
        Dim CurWord As String
        Dim OrigText As String
        Dim fFoundWord As Boolean
        Dim nWordOcr As OCRINTERFACELib.word
        Dim tWordNo As Short
        Dim NoteIndex As Integer
        ' An invalid model or an index of 0 or below is rejected with an assert.
        If Not gVirValid Or nWord <= 0 Then
            Assert(False, "VirSetWordNText")
            Exit Sub
        End If
        With vWords(nWord)
            .text = text
            l = .WordID 'might be negative number for CurWord (annotation) 
            If l > 0 Then
                ' if the word has a corresponding OCR object set the text there
                'since word objects are late bound - this choice since word text can be accessed via a note as well.
                nWordOcr = gVirPage.GetWordN(l)
                nWordOcr.Text = text
            ElseIf l = 0 Then
                'Should never occur, wordID is 0 for new word
                Assert(False, "VirSetWordNText: WordID")
            Else
                'This is the negative of the nindex.
                'Change the annotation text
                NoteIndex = Highlight.NoteIndexOfID(DocIndex, CShort(-l))
                ' Walks back to the last word before this note's run, so b can count the run's
                ' words as tokens are met. If the run reaches word 1, b ends at 0.
                For b = nWord To 1 Step -1
                    If vWords(b).WordID <> l Then Exit For
                Next
                ' Search the annotation and correct it.
                OrigText = Document(DocIndex).GetNoteText(NoteIndex)
                wLen = Len(OrigText)
                a = 1
                ' Tokenizes the note text on codes up to 32, counting non-blank tokens up from b.
                ' The token whose count reaches nWord is replaced by text, leaving the surrounding
                ' separators intact. Example: run starting at word 7 (b=6), nWord 8: the first
                ' token counts 7, the second counts 8 and is replaced.
                Do
                    fFoundWord = False
                    For l = a To wLen
                        If Asc(Mid$(OrigText, l, 1)) <= 32 Then
                            fFoundWord = True
                            Exit For
                        End If
                    Next
                    If fFoundWord Then
                        CurWord = Mid(OrigText, a, l - a)
                        NextPos = l + 1
                    Else
                        CurWord = Mid(OrigText, a)
                        NextPos = wLen + 1
                    End If
                    If Not AllWhiteSpace(CurWord) Then
                        b = b + 1
                        If b = nWord Then
                            'in case multiple spaces.
                            OrigText = Left(OrigText, a - 1) & text & Mid$(OrigText, a + Len(CurWord))
                            ' annotation inputs currently include the end of line but not end of region
                            Exit Do
                        End If
                    End If
                    a = NextPos
                Loop Until a > wLen
                ' The annotation is written back even when no token matched, in which case it is
                ' stored unchanged.
                Document(DocIndex).SetNoteAnnotationText(CShort(NoteIndex), OrigText)
            End If
        End With
        Exit Sub
VirError:
        Assert(False, "VirSetWordNText")
        Resume Next
    End Sub

    'Sets OCR info note and some other stuff
    Public Sub VirSetWordNTextAndOCR(DocIndex As Short, nWord As Short, ByRef text As String)
        VirSetWordNText(DocIndex, nWord, text)
        ' Invalidating makes the next read rebuild words and lines from the edited data; the flags
        ' record that the page's OCR information changed.
        VirInvalidate()
        With Document(DocIndex)
            .MarkDirty()
            .bOCRPageDirty = True
            .CurrentPage.ContainsModifiedOCRInfo = True
        End With
    End Sub

    Public Sub VirInvalidateAndMarkDirty(DocIndex As Short)
        ' Same invalidation and dirty flags as VirSetWordNTextAndOCR, without any text change.
        VirInvalidate()
        With Document(DocIndex)
            .MarkDirty()
            .bOCRPageDirty = True
            .CurrentPage.ContainsModifiedOCRInfo = True
        End With
    End Sub

    Public Function VirLineCount(DocTag As Short, ByRef PageOCR As Object) As Integer
        If Not gVirValid Then VirBuild(PageOCR, DocTag, False, Nothing)
        Return nVLines
    End Function

    Public Function VirGetLineN(nLine As Short) As VLine
        ' There is no rebuild here, so the model must already be valid.
        Assert(gVirValid, "VirGetLineN")
        Return vLines(nLine)
    End Function

    Public Function VirGetLineNumberOfWord(ByRef VirWord As VWord) As Integer
        Assert(gVirValid, "VirGetLineNumberOfWord")
        Return VirWord.nLine
    End Function

    Public Function VirGetLineRectOfWord(ByRef VirWord As VWord) As Rect
        Assert(gVirValid, "VirGetLineRectOfWord")
        Return VirGetLineNRect(VirWord.nLine)
    End Function

    Public Function VirGetLineNRect(ByRef nLine As Integer) As Rect
        Assert(gVirValid, "VirGetLineNRect")
        Return vLines(nLine).vRect
    End Function

    Public Function VirGetRegionNumberOfWord(ByRef VirWord As VWord) As Short
        Assert(gVirValid, "VirGetRegionNumberOfWord")
        ' The region comes from the word's line: positive values index OCR regions, negative
        ' values mark note regions.
        Return vLines(VirWord.nLine).nRegion
    End Function

    Public Function VirGetWordContainerLeft(DocTag As Short, ByRef VirWord As VWord) As Short
        Dim VirRegN As Short
        Dim pReg As Object
        Dim VirLeft As Short
        Assert(gVirValid, "VirGetWordContainerLeft")
        VirRegN = vLines(VirWord.nLine).nRegion
        ' A positive region uses the OCR region's left edge; note regions and -1 use the line's
        ' own left. The value is halved for 150 DPI colour display, so 800 becomes 400.
        If VirRegN > 0 Then
            pReg = gVirPage.Regions(VirRegN)
            VirLeft = CShort(pReg.Rect.left)
        Else
            VirLeft = CShort(vLines(VirWord.nLine).vRect.left)
        End If
        If Document(DocTag).bDisplaying150DPIColor Then VirLeft = CShort(VirLeft / 2)
        Return VirLeft
    End Function

    'Returns the first line of the region
    Public Function VirGetFirstLineOfRegion(nReg As Short) As Integer
        Dim l As Integer
        '0:new region since not present in the page, should return immediately.
        VirGetFirstLineOfRegion = 0
        If nReg = 0 Then Exit Function
        ' Matches on Zone and returns the first line whose Zone equals nReg, or 0 when none does.
        For l = 1 To nVLines
            If vLines(l).Zone = nReg Then
                VirGetFirstLineOfRegion = l
                Exit Function
            End If
        Next
    End Function

    Public Function VirGetIndexOfWord(DocIndex As Short, ByRef PageOCR As Object, ByRef Word As Object) As Integer
        Dim Ind As Integer, l As Integer, wordID As Integer
        Dim tpg As Object
        Dim NumWords As Integer
        If Not gVirValid Then VirBuild(PageOCR, DocIndex, False, Nothing)
        tpg = PageOCR
        ' The OCR object's index is matched against positive WordIDs; if no word matches, index 1
        ' is returned.
        wordID = tpg.GetIndexOfWord(Word)
        NumWords = nVWords
        For Ind = 1 To NumWords
            If vWords(Ind).WordID = wordID Then
                VirGetIndexOfWord = Ind
                Exit Function
            End If
        Next
        VirGetIndexOfWord = 1
    End Function

    Public Function VirGetFirstWordOfNote(DocIndex As Short, nIndex As Short, ByRef after As Boolean) As Integer
        On Error GoTo VirError
        Dim Rslt As Integer 'ocr index of first word in note
        Dim OcrIndex As Integer
        Dim NoteID As Short
        Dim i, l As Integer
        Dim wordID As Short
        Dim ln As String
        With Document(DocIndex)
            '******************  file does have temp notes **************
            NoteID = CShort(-.GetNoteIdent(nIndex))
            l = nVWords
            For i = 1 To l
                If vWords(i).WordID = NoteID Then ' a good node
                    VirGetFirstWordOfNote = i
                    Exit Function
                End If
            Next i
            OcrIndex = .GetNotePosition(nIndex)
            ' These two positions map to a very large OCR index so the lookup lands past the last
            ' OCR word. Any other position is halved and shifted, so 10 gives 6.
            If OcrIndex = -131071 Or OcrIndex = -1 Then
                OcrIndex = 100000000
            Else
                OcrIndex = CInt(Math.Abs(OcrIndex / 2) + 1)
            End If
            Rslt = VirIndexFromOCRIndex(OcrIndex)
            'if it is before region (as in a footnote annotation) use the first visible note after it. If there is none use the previous word
            For i = nIndex To .GetNumNotes
                ln = .GetNoteText(i)
                If Not AllWhiteSpace(ln) Then
                    wordID = CShort(-.GetNoteIdent(i))
                    For l = 1 To Rslt
                        If vWords(l).WordID = wordID Then
                            VirGetFirstWordOfNote = l
                            If Not after Then VirGetFirstWordOfNote -= 1
                            Exit Function
                        End If
                    Next
                End If
            Next i
        End With
        ' Fallback: the mapped position, one less when after is false.
        If Not after Then Rslt -= 1
        VirGetFirstWordOfNote = Rslt
        Exit Function
VirError:
        Assert(False, "VirGetFirstWordOfNote")
        Resume Next

    End Function

    'returns the number of words whose ID is non 0 up to and including Ind
    Public Function OCRIndexFromVirIndex(Ind As Integer) As Integer
        Dim i As Integer

        ' With an invalid model the index passes through unchanged.
        If Not gVirValid Then Return Ind
        OCRIndexFromVirIndex = 0
        ' Past the end, the scan is clamped to all words and the count starts at 1, one beyond the
        ' OCR word total. Example: IDs 3,-2,4,0 with Ind 3 give 2.
        If Ind > nVWords Then
            Ind = nVWords
            OCRIndexFromVirIndex = 1
        End If
        For i = 1 To Ind
            If vWords(i).WordID > 0 Then
                OCRIndexFromVirIndex = OCRIndexFromVirIndex + 1
            End If
        Next i
    End Function

    Public Function VirIndexFromOCRIndex(Ind As Integer, Optional ByRef DocTag As Short = 0) As Integer
        Dim i As Integer
        ' A negative OCR index is treated as its magnitude, and 0 maps to 0.
        If Ind < 0 Then
            Ind = -Ind
        ElseIf Ind = 0 Then
            Return 0
        End If
        VirValidate(Nothing, DocTag, Nothing)
        VirIndexFromOCRIndex = 0
        ' Counts positive IDs until the count reaches Ind and returns that virtual position.
        ' Example: IDs -2,5,-2,6 with Ind 2 stop at 4. With fewer OCR words, i ends at nVWords+1.
        For i = 1 To nVWords
            If (vWords(i).WordID > 0) Then
                VirIndexFromOCRIndex = VirIndexFromOCRIndex + 1
                If (Ind = VirIndexFromOCRIndex) Then Exit For
            End If
        Next
        Return i
    End Function

    Public Function VirGetFirstSecondaryNoteReg(DocTag As Short) As Integer
        ' Negated to match the negative region numbers given to note lines.
        Return -nFirstSecondaryNote
    End Function

    Public Sub VirDebugLines()
        Dim l As Short
        Dim TLoc As VLine
        Dim l2 As Short
        Dim Buf As String

        ' Walks each line's word range and joins the word texts into Buf. It also compares each
        ' line's end with the next line's nFirst, and each word's nLine with its line index.
        For l = 1 To nVLines
            TLoc = vLines(l)
            If l < nVLines Then
                If Not (TLoc.nFirst + TLoc.NWords = vLines(l + 1).nFirst) Then
                End If

            End If
            Buf = "Text:"
            For l2 = CShort(TLoc.nFirst) To CShort(TLoc.nFirst + TLoc.NWords - 1)
                If Not (vWords(l2).nLine = l) Then
                End If

                Buf = Buf & " " & vWords(l2).text
            Next l2
        Next l
    End Sub

End Module
