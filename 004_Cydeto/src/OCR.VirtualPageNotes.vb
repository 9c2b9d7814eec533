Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Runtime.InteropServices

Partial Module OCR


    Private Function LineALreadyIncluded(ByVal Line As Object, ByVal nLine As Integer) As Boolean
        '**********************************************************************
        'Desc: See comment above in ChopNote function
        ' Why not just check index of word in page, which is duplicated??????
        '
        'Modification history:
        '
        ' 01/11/11  Created
        '**********************************************************************
        Dim nCount As Integer
        Dim Found As Boolean

        Found = False
        For nCount = 1 To nLine
            If vLines(nCount).vRect.bottom = Line.Rect.bottom And _
                   vLines(nCount).vRect.left = Line.Rect.left And _
                   vLines(nCount).vRect.right = Line.Rect.Right And _
                   vLines(nCount).vRect.top = Line.Rect.top Then
                Found = True
                Exit For
            End If
        Next nCount
        LineALreadyIncluded = Found
    End Function
    Public Function HasZoneSimulateOCR(ByVal Page) As Boolean
        '**********************************************************************
        'Desc: Returns whether zone will be simulating OCR
        '      This means we will create the vWords/vLines data here.
        '
        'Parms: Page - page whose tag is checked
        '
        'Modification history:
        '
        ' 07/19/12  Created
        '**********************************************************************
        Dim OK As Boolean
        OK = False
        If Not Page Is Nothing Then
            ' Option Compare Text makes the "True" match case-insensitive. A missing page returns
            ' False.
            If GetPropValueFromTag(Page.tag, "ZoneSimulateOCR") = "True" Then
                OK = True
            End If
        End If
        HasZoneSimulateOCR = OK
    End Function

    '*****************************************************************
    'Desc: Same as HasZoneSimulateOCR, but uses the document index.
    '      This is useful in cases where we have no Page anymore.
    '      Cannot use CurrentPage, because displayed page number 
    '      differs from displayed page number!
    'Parms: DocIndex - document index
    'Returns: True/False - simulating OCR in a zone
    '
    'Modification history:
    '
    ' 03/01/18  Created
    Public Function HasZoneSimulateOCR2(
                 ByVal DocIndex As Integer) As Boolean
        Const sSUBNAME As String = "HasZoneSimulateOCR2"
        Dim OK As Boolean = False

        ' An index of 0 or below returns False without touching Document.
        If DocIndex > 0 Then
            If GetPropValueFromTag(Document(DocIndex).DALNELIOFile.Tag, "ZoneSimulateOCR") = "True" Then
                OK = True
            End If
        End If

        HasZoneSimulateOCR2 = OK

    End Function


#Region "Virtual OCR Algorithm"
    Private Sub VirBuildOriginal(ByVal PageOCR As Object, ByVal DocIndex As Integer, _
                                 Optional ByVal temp As Boolean = False, Optional ByVal CurrentPage As Object = Nothing)
        '*******************************************************************
        'Desc: reimplementation of build original due to corrupt OCR Books
        '
        'Parms: page, doc index
        '
        'Return: none
        '
        'Modification history:
        '
        '   02/09/09    Created
        '*******************************************************************
        On Error GoTo CatchAll

        Dim xOcrRegion, xOcrLine, xOcrWord
        Dim lRegion As Long, lLine As Long, lWord As Long
        Dim nwrdCount As Long
        Dim nLinCount As Long
        Dim nwords As Integer
        Dim NLocOnLine() As Short
        Dim nLines As Long

        Logtime("VirBuildOriginal Entry")
        VirReleasePage(PageOCR)
        gVirPage = PageOCR

        '" build the array of words and structure
        nLines = PageOCR.Regions.count
        nwrdCount = 0
        nLinCount = 0
        ' nLines holds the region count here.
        For lRegion = 1 To nLines
            xOcrRegion = PageOCR.Regions(lRegion)

            For lLine = 1 To xOcrRegion.Lines.count
                xOcrLine = xOcrRegion.Lines(lLine)
                nLinCount = nLinCount + 1
                ' Slot 0 of both arrays is unused. Growth adds 32 spare lines or 128 spare words,
                ' so nVLines and nVWords, not UBound, give the counts in use.
                If UBound(vLines) < nLinCount Then
                    ReDim Preserve vLines(nLinCount + 32)
                End If
                nwords = xOcrLine.Words.count

                With vLines(nLinCount)
                    .nRegion = lRegion
                    ' A line with no words still gets nFirst one past the previous word, with
                    ' NWords 0.
                    .nFirst = nwrdCount + 1
                    .NWords = nwords
                    .vRect.top = xOcrLine.Rect.top
                    .vRect.bottom = xOcrLine.Rect.bottom
                    .vRect.left = xOcrLine.Rect.left
                    .vRect.right = xOcrLine.Rect.Right
                    .Zone = lRegion
                End With

                If UBound(vWords) < nwrdCount + nwords Then
                    ReDim Preserve vWords(nwrdCount + nwords + 128)
                End If
                For lWord = 1 To nwords
                    nwrdCount = nwrdCount + 1
                    xOcrWord = xOcrLine.Words(lWord)
                    ' WordID is the word's order on the page; VirSetTextNotePosition matches it
                    ' against GetIndexOfWord.
                    vWords(nwrdCount).WordID = nwrdCount
                    vWords(nwrdCount).nLine = nLinCount
                    With xOcrWord
                        vWords(nwrdCount).text = .text
                        With .Rect
                            vWords(nwrdCount).vRect.top = .top
                            vWords(nwrdCount).vRect.bottom = .bottom
                            vWords(nwrdCount).vRect.left = .left
                            vWords(nwrdCount).vRect.right = .Right
                        End With
                    End With
                Next lWord
            Next lLine
        Next lRegion

        nVWords = nwrdCount
        nVLines = nLinCount

        ' At this point the array of words and structures has been created from the OCR Page 
        ' Now add the Notes 
        If temp Then
            ' ReDim gives slots 0 to count; notes use 1 to count.
            ReDim NLocOnLine(Document(DocIndex).GetNumNotesTemp())
            Highlight.SortNotesTemp(DocIndex)
            ' Temp notes get no position pass, and ReDim fills NLocOnLine with zeros, so every
            ' temp note is merged with LineLoc 0.
            VirMergeNotesTemp(DocIndex, NLocOnLine)
        Else
            ReDim NLocOnLine(Document(DocIndex).GetNumNotes())
            ' Sorting must come first, because VirSetTextNotePosition compares each note with the
            ' note just before it.
            Highlight.SortNotes(DocIndex)
            If CurrentPage Is Nothing Then
                VirComputeNotePositions(DocIndex, NLocOnLine, Document(DocIndex).CurrentPage)
            Else
                VirComputeNotePositions(DocIndex, NLocOnLine, CurrentPage)
            End If
            VirMergeNotes(DocIndex, NLocOnLine)
        End If

        ' At this point the Words, lines and structures has been created from the original OCR Page 
        ' Now recalc this array, removing the duplicates added for Readthew words, adjust for note offset and 
        ' recalc the line boundaries
        VirRecomputeLineRects()

        ' set the valid flag so we know we are done, no need to test just set it
        gVirValid = True
        Exit Sub

CatchAll:
        ' Errors are asserted and execution resumes at the next statement, so a failing step does
        ' not end the build.
        Assert(False, "VirBuildOriginal")
        Resume Next
    End Sub

    '*******************************************************************
    ' Desc:		Similar to Highlight.BuildSortNotesArray which only sorts notes
    '           Sorting notes, positions those with x,y coordinates to the beginning of array
    '           notes with postitions header, footer, primary or secondary text to end of array.
    '
    'PARAMS:    DocIndex        - Document Index
    '           LocOnline()     - Left, Right ,Center of line note resides on
    '
    'Returns:	Nothing.
    '
    'Modification history:
    '
    ' 01/30/09  Created
    ' 02/09/09  moved here and renamed from computeNotePositions2()
    '*******************************************************************
    Private Sub VirComputeNotePositions(ByVal DocIndex As Short, _
                                        ByRef LocOnLine() As Short, ByRef CurrentPage As Object)

        On Error GoTo CatchAll
        Dim nCount As Short
        Dim ntype As Integer
        Dim sorttype As String
        Dim NumDocNotes As Short
        Dim LastPrimry As Integer
        Dim LastSecondary As Integer
        Dim FirstOnPage As Short
        Dim nFirstOnPage As Integer

        'Prepare positions into array so we may traverse this array in any order.
        nFirstSecondaryNote = 0
        LastSecondary = 0
        FirstOnPage = ZoneEditor.FirstMinorRegion(DocIndex, CurrentPage)
        nFirstOnPage = VirGetFirstLineOfRegion(FirstOnPage)
        If (nFirstOnPage > 0) Then
            ' nFirst is the page-wide index of the first word of that region's first line, so
            ' LastPrimry counts words, not lines. If the region has no line, it stays 0 and the
            ' primary/secondary cases below store -131071 (end of page).
            LastPrimry = vLines(nFirstOnPage).nFirst
        Else
            LastPrimry = 0
        End If

        With Document(DocIndex)
            ' These carry the previous note's closest word and emptiness into
            ' VirSetTextNotePosition. Clearing them stops the first note linking to state left by
            ' an earlier build.
            objVirLastCloseWord = Nothing
            bLastNoteEmpty = True
            NumDocNotes = (.GetNumNotes)
            For nCount = 1 To NumDocNotes

                'fix a case where the NoteType in sort buffer might be out of date
                ntype = CInt(.GetNoteType(nCount))
                ' Every note starts as LocOnLine 2 (new line), including those skipped below. Only
                ' placement by image position can change it to 0 or 1.
                LocOnLine(nCount) = 2    'assume its always on a new line

                'WHY ARE WE USING PRIMARY EVEN IN CASES WITH ONLY SECONDARY TEXT???????
                ' I wonder if this has any effect at all, as we shouldn't display OCR if it is 
                ' only secondary text????????????
                'problem was that if no notes in the primary region, LastPrimaryIndex will be uninitialized,
                'that is =0.
                'Like the main function of which this is derived, Ocr.Notepositions determines whether primary notes
                'exist or not. If no primary text, add it to the queue.

                If .GetNotePosition(nCount) <= 0 Then

                    ' Reached only for notes whose stored position is zero or negative; positive
                    ' positions are kept. Markers keep their stored position.
                    If ntype = AnnType.Marker Then
                        'always at top of page
                    Else
                        ' Use the note reading order property for notes, check whether it is 
                        ' valid when they change it!!!!!!!!
                        If ntype = AnnType.COMMENT Then
                            sorttype = .sDocTextAnnReadingOrder
                        ElseIf ntype = AnnType.InPlace Then
                            sorttype = "In Place"
                        Else
                            sorttype = .sDocStickyAnnReadingOrder
                        End If
                        '*********************************************************************
                        ' Block below changed to use sorttype to reflect what the preferences reads 
                        ' DE5493 Realistic text should show before secondary text when set as primary text location.
                        '*********************************************************************

                        Select Case sorttype
                            ' Option Compare Text makes these preference matches case-insensitive.
                            Case "Before Primary Text"
                                .SetNotePosition(nCount, 0)
                            Case "After Primary Text"
                                If LastPrimry <= 0 Then
                                    'primary text not exist
                                    .SetNotePosition(nCount, -131071)
                                Else
                                    ' With LastPrimry 5, this stores -9 and "Before Secondary
                                    ' Text" stores -8. VirMergeNotes turns both into 4
                                    ' preceding OCR words.
                                    .SetNotePosition(nCount, -((2 * LastPrimry) - 1))
                                End If

                            Case "Before Secondary Text"
                                ' Keeps the first note read before secondary text. If there is
                                ' none, the first "After Secondary Text" note is used at the end
                                ' of this sub; otherwise the value stays 0.
                                If nFirstSecondaryNote = 0 Then
                                    nFirstSecondaryNote = nCount
                                End If

                                If LastPrimry > 0 Then
                                    .SetNotePosition(nCount, -(2 * (LastPrimry - 1)))
                                Else
                                    .SetNotePosition(nCount, -131071)
                                End If

                            Case "After Secondary Text"
                                If LastSecondary = 0 Then
                                    LastSecondary = nCount
                                End If
                                .SetNotePosition(nCount, -131071)
                            Case "Manual"
                                .SetNotePosition(nCount, -131071) 'SHOULD not get this far, but ..
                            Case "Never Read"
                                .SetNotePosition(nCount, -131069)
                            Case Else
                                ' "In Place" and any preference string not listed above fall
                                ' through to placement by the note's position on the image.
                                VirSetTextNotePosition(DocIndex, nCount, LocOnLine)
                        End Select
                    End If
                End If
            Next
            objVirLastCloseWord = Nothing

        End With

        If nFirstSecondaryNote = 0 Then
            nFirstSecondaryNote = LastSecondary
        End If
        Exit Sub
CatchAll:
        Assert(False, "VirComputeNotePositions")
        Resume Next
    End Sub

    '*******************************************************************
    ' Desc:		This function changed so as to concentrate only on what x,y
    '           loc on page and line the note should be positioned.  It was
    '           contain conflicting code regarding 'empty' notes.
    '
    ' Parms:   DocIndex     - Document Index
    '          nNote        - Current Note we are evaluating..
    '          LocOnLine()  - Whether note lies on left, right, center or new line
    '
    ' Returns:	Nothing.
    '
    ' Called by:    VirComputeNotePositions
    '
    ' Modification history:
    '
    ' 07/22/08      Moved all 'Empty' not handling from Highlight.vb here
    '               Consided 'Empty' notes as no text notes.
    ' 01/30/09      Moved here and renamed from SetTextNotePosition2
    '*******************************************************************
    Private Sub VirSetTextNotePosition(ByVal DocIndex As Short, ByRef nNote As Short, ByRef LocOnLine() As Short)
        Const sSUBNAME As String = "VirSetNotePosition"
        On Error GoTo EH

        Dim objNote As ACCESSIBLEIMAGELib.annotation
        Dim nLeft As Integer
        Dim nRight As Integer
        Dim nTop As Integer
        Dim nBottom As Integer
        Dim OnLastLine As Boolean   ' whether at last line on note is placed...
        Dim bOnLine As Boolean
        Dim nCenterHeight As Short    'actual height at which we search for OCR text
        Dim nLine As Short
        Dim nLineHeight As Short
        Dim objwordClose As OCRINTERFACELib.word        ' The closest word to a note based on estimated lng and top
        Dim nCount As Integer      ' the number of words from the beginning of a line to the closest word
        Dim nIndex As Integer      ' the index of a word ...
        Dim i As Integer
        Dim bOnValidWord As Boolean
        Dim bThisNoteEmpty As Boolean

        With Document(DocIndex)
            'get the note's coordiates, its line spacing, adjust it for 150dpi scans
            'determine if the note touches the word which has this center y height
            'if it isn't, then the note is always on the next line.  If it does not touch any word
            'then it is a note without text
            If .IsInvisibleNote(nNote) Then
                nTop = .GetNoteTop(nNote)
                nBottom = nTop + .GetNoteHeight(nNote)
                nLeft = .GetNoteLeft(nNote)
                ' Abs keeps the right edge to the right of the left edge when the stored width is
                ' negative.
                nRight = nLeft + System.Math.Abs(.GetNoteWidth(nNote))
                ' An invisible note counts as one line, so its search height is the middle of the
                ' whole note.
                nLine = 1
                bThisNoteEmpty = False
            Else

                objNote = .GetNoteObject(nNote)
                If objNote Is Nothing Then
                    If .GetNotePosition(nNote) < 0 Then
                        .SetNotePosition(nNote, -131071)
                    End If
                    ' With no annotation object, a note being recomputed goes to the end of the
                    ' page. The previous-note state is left unchanged for the next note.
                    Exit Sub
                End If

                objNote.GetImagePosition(nLeft, nTop, nRight, nBottom)
                nLine = CountLines(GetEditAnnText(objNote))
                bThisNoteEmpty = AllWhiteSpace(GetEditAnnText(objNote))
            End If

            ' The search point is the vertical middle of the note's first text line. For example,
            ' top 100 and bottom 160 with 3 lines gives a line height of 20 and a search height of
            ' 110.
            nLineHeight = CShort((nBottom - nTop) / nLine)
            nCenterHeight = CShort(nTop + (nLineHeight / 2))

            objwordClose = Selection.FindClosestOCRWord(DocIndex, gVirPage, nLeft, nCenterHeight, bOnLine, OnLastLine)
            ' if the note center is just above the row of a word, the word below will not figure in the above function
            ' therefore we need to add the next word down.  this should preserve similar behavior to other methods
            ' we will use FindClosestLineWord to do this
            bOnValidWord = False
            If objwordClose Is Nothing Then
                ' This fallback searches from the note's horizontal centre. It is the only call
                ' that can set bOnValidWord.
                objwordClose = Selection.FindClosestOCRLineWord(DocIndex, gVirPage, CInt((nLeft + nRight) / 2), nCenterHeight, bOnLine, bOnValidWord)
            End If

            If .IsInvisibleNote(nNote) Then
                'the invisible notes are usually at the top, make sure they end up there and not at next line
                Dim nScale As Integer = 1
                If Imaging.GetImageDPI(.ImageControl) = 150 Then nScale = 2
                If nLeft * nScale < vWords(1).vRect.left And nTop * nScale < vWords(1).vRect.top Then
                    objwordClose = Nothing
                End If
            End If
            nCount = 0
            'if we found a word from the first method find its index in the document
            If Not objwordClose Is Nothing Then
                ' nIndex is compared with WordID, which VirBuildOriginal set to the word's order
                ' on the page. nCount counts OCR words up to and including the match; with no
                ' match it ends at the number of OCR words.
                nIndex = gVirPage.GetIndexOfWord(objwordClose)
                For i = 1 To nVWords
                    With vWords(i)
                        If .WordID > 0 Then
                            nCount += 1
                            If .WordID = nIndex Then
                                Exit For
                            End If
                        End If
                    End With
                Next
            End If

            'find the x,y position relative to the page for the position of this note
            If (OnLastLine Or bOnValidWord) And nCount > 0 Then

                ' -2(nCount-1) places the note before the closest word, and -2nCount places it
                ' after. For the 7th OCR word these are -12 and -14, merged after word 6 or word
                ' 7.
                .SetNotePosition(nNote, -((2 * (nCount - 1))))
            Else
                .SetNotePosition(nNote, -(2 * nCount))
            End If

            'What is LocOnLine for and is 1 the default in all cases here!!!!!!
            If bOnLine Then
                ' LocOnLine 0 keeps the note on the line of the word before it, 1 puts its first
                ' word on the following line, and 2 starts a new line in VirAddNote.
                If bOnValidWord Then
                    If nNote = 1 Then
                        LocOnLine(nNote) = 1
                    Else
                        'determine if the text and the note are on the same line, this overrides everything

                        'if the previous word an the close found word are the same,
                        'and if the note for this word not blank, then link, i.e. set loc to 0
                        'else leave it set to 1 by default
                        If .GetNotePosition(nNote) = .GetNotePosition(nNote - 1) Then
                            ' This compares object references. The note is joined to the previous
                            ' note only when both share a position and the same closest word
                            ' object, and the previous note had non-blank text.
                            If objVirLastCloseWord Is objwordClose And _
                               bLastNoteEmpty = False Then
                                LocOnLine(nNote) = 0
                            Else
                                LocOnLine(nNote) = 1
                            End If
                        Else
                            LocOnLine(nNote) = 1
                        End If
                    End If
                Else
                    LocOnLine(nNote) = 0
                End If
            Else
                LocOnLine(nNote) = 2
            End If
        End With
        ' This is stored even when nothing was found, so the next note compares against Nothing.
        objVirLastCloseWord = objwordClose
        bLastNoteEmpty = bThisNoteEmpty
        Exit Sub
EH:
        Assert(False, sSUBNAME)
        Resume Next
    End Sub

    '*******************************************************************
    'Desc: This sub is called to place the note objects into the text object array
    '      so they will be merged with the text and read. It is used to merge all
    '       visible notes regardless of position on image
    '      It does not read annotations that have coords <0
    'Parms: DocIndex
    'Returns: nothing
    'Modification history
    '
    '   02/09/09    created
    '   02/10/09    modified to use line detail to snap to line
    '********************************************************************
    Private Sub VirMergeNotes(ByVal DocIndex As Short, ByRef LocOnLine() As Short)
        Const sSUBNAME As String = "VirMergeNotes"
        On Error GoTo EH

        Dim nNote As Short, nWord As Integer
        Dim nPos As Integer, nPosWords As Integer

        With Document(DocIndex)
            For nNote = 1 To .GetNumNotes
                nPos = .GetNotePosition(nNote)    'Here position is not absolute value, precent +

                ' Markers and notes coded -131069 ("Never Read") are never added to the word list.
                If Not .GetNoteType(nNote) = AnnType.Marker And Not nPos = -131069 Then
                    ' Both -131071 and -1 append the note after the last word of the page.
                    If nPos = -131071 Or nPos = -1 Then
                        nWord = nVWords
                    Else
                        'get doc pos of the word we are going to insert the note object at
                        nPos = System.Math.Abs(nPos \ 2)
                        nPosWords = 0
                        ' Only words with a positive WordID (OCR words) are counted. Reaching OCR
                        ' word nPos+1 steps nWord back one, so the note lands after any note words
                        ' already in front of that word. With nPos 0 the note goes before the
                        ' first OCR word.
                        For nWord = 1 To nVWords
                            If vWords(nWord).WordID > 0 Then
                                nPosWords = nPosWords + 1
                                If nPosWords > nPos Then
                                    nWord -= 1
                                    Exit For
                                End If
                            End If
                        Next
                        'fix a lastword off by 1
                        If nWord > nVWords Then
                            nWord = nVWords
                        End If
                    End If
                    VirAddNote(DocIndex, nNote, CShort(nWord), LocOnLine(nNote))
                End If
            Next

        End With
        Exit Sub
EH:
        Assert(False, sSUBNAME)
        Resume Next
    End Sub

    '*******************************************************************
    'Desc: This sub is called to place the Temp note objects 
    '      into the text object array
    '      so they will be merged with the text and read. 
    '
    'Parms: DocIndex
    '
    'Modification history
    '
    '   12/22/12  Created
    '********************************************************************
    Private Sub VirMergeNotesTemp(ByVal DocIndex As Short, ByRef LocOnLine() As Short)
        Const sSUBNAME As String = "VirMergeNotesTemp"
        On Error GoTo EH

        Dim nNote As Short, nWord As Integer
        Dim nPos As Integer, nPosWords As Integer

        With Document(DocIndex)
            For nNote = 1 To .GetNumNotesTemp

                nPos = .GetNotePositionTemp(nNote)    'Here position is not absolute value, precent +

                If Not .GetNoteTypeTemp(nNote) = AnnType.Marker And Not nPos = -131069 Then
                    ' Same position codes and insertion rule as VirMergeNotes.
                    If nPos = -131071 Or nPos = -1 Then
                        nWord = nVWords
                    Else
                        'get doc pos of the word we are going to insert the note object at
                        nPos = System.Math.Abs(nPos \ 2)
                        nPosWords = 0
                        For nWord = 1 To nVWords
                            If vWords(nWord).WordID > 0 Then
                                nPosWords = nPosWords + 1
                                If nPosWords > nPos Then
                                    nWord -= 1
                                    Exit For
                                End If
                            End If
                        Next
                        'fix a lastword off by 1
                        If nWord > nVWords Then
                            nWord = nVWords
                        End If
                    End If
                    VirAddNoteTemp(DocIndex, nNote, CShort(nWord), LocOnLine(nNote))
                End If
            Next

        End With
        Exit Sub
EH:
        Assert(False, sSUBNAME)
        Resume Next
    End Sub


    '*******************************************************************
    'Desc: This sub inserts annotation into word/line array
    'Parms: DocIndex
    '       nNote
    '       nWord
    '       LineLoc
    'Returns: nothing
    'Modification history
    '
    '   02/11/09    created
    '	02/24/15	25944: Added code to better handle table cell positioning for re-ocr
    '********************************************************************
    Private Sub VirAddNote(ByVal DocIndex As Short, ByVal nNote As Short, ByVal nWord As Short, ByVal LineLoc As Short)
        Const sSUBNAME As String = "VirAddNote"
        Dim sWord As String
        Dim myWord As String
        Dim sChar As String
        Dim nCode As Short
        Dim nChar As Integer
        Dim Length As Integer
        Dim objNote As ACCESSIBLEIMAGELib.annotation
        Dim nLeft As Integer
        Dim nRight As Integer
        Dim nTop As Integer
        Dim nBottom As Integer
        Dim vAnnWrds As ACCESSIBLEIMAGELib.WordCollection = Nothing
        Dim Wrd As ACCESSIBLEIMAGELib.Word
        Dim annWrdCount As Short
        Dim annWrd As Short
        Dim Link As Short
        Dim bLink As Boolean
        Dim CalcChars As Integer
        Dim nLastMidPointY As Integer
        Dim bReset As Boolean
        Dim bInvisible As Boolean

        On Error GoTo EH
        'check if note got deleted (could happen when user selects already deleted note)
        sWord = Document(DocIndex).GetNoteText(nNote)
        If Document(DocIndex).GetNoteIdent(nNote) < 0 Then
            'already deleted.
            Assert(False, "VirAddNote: note already deleted")
            Exit Sub
        End If

        bInvisible = Document(DocIndex).IsInvisibleNote(nNote)
        If Not bInvisible Then
            objNote = Document(DocIndex).GetNoteObject(nNote)
            If objNote Is Nothing Then Exit Sub

            objNote.GetImagePosition(nLeft, nTop, nRight, nBottom)

            vAnnWrds = objNote.GetProperty("Words")
            ' A visible note whose annotation has no words adds nothing, even if its text is not
            ' empty.
            If Not vAnnWrds.Count > 0 Then
                Exit Sub
            End If

            CalcChars = nRight - nLeft
            If CalcChars > 50 Then CalcChars = CalcChars - 50
        End If


        'have a line feed
        If LineLoc = 2 Then
            ' -nNote is passed to every VirCreateLine call for this note; a note not starting on a
            ' new line passes 0.
            Link = -nNote       'can not merged
            bLink = True    ' create a new line
        Else
            Link = 0
            bLink = False
        End If
        annWrdCount = 1
        annWrd = 0
        nChar = 1

        Length = Len(sWord)
        nLastMidPointY = -1
        Do
            If bInvisible Then
                'treat it like a space
                myWord = AddOCRSpaces(sWord)
                ' Moving nChar past the end makes the outer loop run once, so the whole invisible
                ' note becomes a single word.
                nChar = Length + 1
            Else
                'Get a word from the note, any non spaces thing here
                'includes all special characters
                myWord = ""
                Do While nChar <= Length
                    sChar = Mid(sWord, nChar, 1)
                    nChar += 1
                    'check for any control or punctuation char
                    nCode = CShort(Asc(sChar))
                    ' Codes up to 32 (space and control characters) split words, and runs of them
                    ' are skipped. Everything else, including punctuation and Chr(160), stays in
                    ' the word.
                    If nCode > 32 Then
                        myWord = myWord & sChar
                    Else
                        'if it is a space or end have word
                        If Not Len(myWord) = 0 Then
                            Exit Do
                        End If
                    End If
                Loop
            End If

            If Len(myWord) = 0 Then
                Exit Do
            End If
            ' this hack is being done to replace blanks with \u00A0 by unicode text. Here 160 is the asc. value for \u00A0
            If Microsoft.VisualBasic.Right(myWord, 1) = Chr(160) Then
                myWord = Microsoft.VisualBasic.Left(myWord, Len(myWord) - 1)
                If Len(myWord) = 0 Then
                    Exit Do
                End If
            End If

            'WE are there, now deal with the word
            bReset = True   'we have added a note word well reset
            'make a copy of the line it is easier to test changes
            'if we know where it starts
            VirCreateWord(nWord, LineLoc)
            With vWords(nWord + 1)
                If nWord = 0 Then
                    .nLine = 1
                Else
                    ' LineLoc affects only the note's first word. It is cleared below, so later
                    ' words take the line of the note word before them.
                    If LineLoc = 1 Then
                        .nLine = vWords(nWord).nLine + 1
                    Else
                        .nLine = vWords(nWord).nLine
                    End If
                End If
                LineLoc = 0
                ' A negative WordID keeps note words out of every OCR word count, since those
                ' count only WordID > 0.
                .WordID = -Document(DocIndex).GetNoteIdent(nNote)
                .text = myWord

                'determine the x,y values that this word holds
                With .vRect
                    If bInvisible Then
                        '**********************************************************************
                        'Desc: if we don't have an object, then its an invisible note. get its coordinates
                        '**********************************************************************
                        With Document(DocIndex)
                            nTop = .GetNoteTop(nNote)
                            nBottom = nTop + .GetNoteHeight(nNote)
                            nLeft = .GetNoteLeft(nNote)
                            nRight = nLeft + System.Math.Abs(.GetNoteWidth(nNote))
                        End With

                    Else
                        'Update and check whether the word text is same as the text taken from the Annotation
                        annWrd = annWrd + 1
                        ' Note words are matched to the annotation's word list by order, so both
                        ' must split the text the same way.
                        Wrd = vAnnWrds(annWrd)
                        Assert(Wrd.Text = myWord, "VirAddNote Text Mismatch")
                        Wrd.GetRect(1, nLeft, nTop, nRight, nBottom)
                    End If

                    .top = nTop
                    .bottom = nBottom
                    .left = nLeft
                    .right = nRight

                    'our note is 1 annotation and is always the same line, not true for tables
                    'logic here is that we are just looking for a case of a centered word
                    'this can be done with 2 words, or 2 points of a word
                    'nmidPoint is start val unless we have changed it then test and set midpoint
                    'theory here is that the 1st word/point initializes nmidPoint
                    'then any word/point with points that strattle it are found good
                    'set midpoint to the new word so subsequent choices are on the current line

                    If Not nLastMidPointY = -1 Then
                        'if midpoint is above top or bottom of next words the new words is on the next line
                        If nTop >= nLastMidPointY Or nBottom <= nLastMidPointY Then
                            ' For example, after a word spanning 100 to 140 (midpoint 120), a word
                            ' from 110 to 135 stays on the line and a word from 150 to 190 starts
                            ' a new one.
                            bLink = True
                            annWrdCount = annWrdCount + 1  'don't reset these end of this word
                        End If
                    End If
                    'set midpoint to the 1st or newly found word strattle the y access exists within
                    nLastMidPointY = CInt((nBottom + nTop) / 2)

                    ' 531755 | 531513 | Tables are large and may more than 1 line so we must calc hieght per line
                    If Imaging.GetImageDPI(Document(DocIndex).ImageControl) = 150 Then
                        'OCR operates in 300dpi images
                        .top = .top * 2
                        .bottom = .bottom * 2
                        .left = .left * 2
                        .right = .right * 2
                    End If
                End With
            End With

            'the word vWord(..) contains the word and rect of the note object
            ' if this it the advent of a new line then use LineLoc, other wise if it is a space between
            ' words in word annotation then merge the words
            If bLink Then
                If nWord = 0 Then
                    'do we have a line move it to the start of 1st word
                    If Not nVLines > 0 Then
                        VirCreateLine(1, -nNote)
                    Else 'else do a LineFeed
                        VirCreateLine(2, Link)
                    End If
                Else
                    VirCreateLine(nWord + 1, Link)
                End If
                bLink = False
                bReset = False
            End If
            'if we are at the end of the word set the current x,y
            nWord = nWord + 1

            'we are not done until we are done, repeat
        Loop Until nChar > Length
        'we found a note with some text in this first line. setup for the next line
        'if we actually put something in the loop, then this will be true or else it is different
        '583453 we DONT WANT THIS IF WE ARE AT LAST WORD IN PAGE.
        'leads to a double link and delinks note in Create line
        If bReset = True AndAlso annWrdCount > 1 _
            AndAlso nWord < nVWords Then
            ' This runs only if the note broke onto another line, a word was added after the last
            ' break, and words follow the note. It breaks the line at the word after the note.
            VirCreateLine(nWord + 1, Link)
        End If
        Exit Sub
EH:
        Assert(False, sSUBNAME)
        Resume Next
    End Sub
#End Region

End Module
