' Builds the virtual page, the vLines and vWords arrays with their counts, from a late-bound OCR
' page object. If the document has no simulate-OCR zones, the work goes to VirBuildOriginal.
' Otherwise every zone is tested against every line of every region. Lines lying inside a zone are
' taken whole, and lines that only partly overlap a zone contribute just the words inside the
' overlap. Each vLine's words sit contiguously in vWords and are reached through nFirst and
' NWords. Notes are then merged in, line rectangles are recomputed and gVirValid is set.
Option Strict Off
Option Explicit On

#Const USEHOURGLASS = True

Imports Google.Apis.Drive.v3
Imports Google.Apis.Drive.v3.Data
Imports KUtils
Imports ModernControls

Imports Translator
Imports VB = Microsoft.VisualBasic

Partial Module OCR

    ''' <summary>
    ''' CurrentPage is read only on the non-temp path, to place notes; when it is Nothing the
    ''' document's own CurrentPage is used.
    ''' </summary>
    Public Sub VirBuild(ByVal PageOCR As Object, ByVal DocIndex As Short, Optional ByVal temp As Boolean = False, Optional ByRef CurrentPage As Object = Nothing)
        '-- Build up the virtual page structures (vLines)
        '   from the ZoneEditor zones or the entire page

        Dim ENLARGEZONE As Short
        ' The module-level flag forces temp mode for this one call; it is cleared again before the
        ' method returns, so it never carries into a later build.
        If ForceTempSettingHackForExtractionProcess Then
            temp = True
        End If

        ' Without zones the original whole-page builder runs with the same temp and page
        ' arguments, and the zone logic below is skipped entirely.
        If HasZoneSimulateOCR2(DocIndex) = False Then
            Call VirBuildOriginal(PageOCR, DocIndex, temp, CurrentPage)
            ForceTempSettingHackForExtractionProcess = False
        Else
            Dim zones() As ZoneEditor.Zone
            Dim outright As Boolean
            Dim overlapFound As Boolean
            Dim docWas As Short
            Dim inlineRect As Rect
            Dim LineA, WordA As Object 'The VB 6 conversion wizard has assigned the As Object type In an
            ''undeclared type situation or where the As type was missing.
            Dim cnt, w As Integer
            Dim ObjPt1 = Nothing, Objpt2 = Nothing 'The VB 6 conversion wizard has assigned the As Object type In an
            ''undeclared type situation or where the As type was missing.
            Dim m As Integer           'Counter for VLines
            Dim n As Integer           'Counter for Vwords
            Dim nTotalRegions As Integer      'total number of regions on page
            Dim nWords As Integer      'number of words in a line
            Dim nz As Integer          'Total number of zones
            Dim zone As Short
            Dim TempNotesArray() As Short
            Dim VWordComp() As VWord
            Dim nw As Integer
            Dim imageScale As Double
            Dim outputScale As Double
            Dim reg As Integer
            Dim line As Integer
            Dim foundZone As Boolean
            Dim wordCnt As Integer

            On Error GoTo bad
            ' ZoneEditor.ZoneDoc is saved and put back after the zone fetch, so the editor's
            ' current document is the same as before VirBuild ran.
            docWas = ZoneEditor.ZoneDoc
            Call ZoneEditor.GetZones_SimulateOCR(zones, outright, DocIndex, PageOCR, temp)
            ZoneEditor.ZoneDoc = docWas

            'Added this new code to make the process more robust (fix KES-6564)
            If temp Then
                ' Temp builds use a fixed scale rather than reading the image DPI.
                imageScale = 4 '600 dpi
            Else
                ' The scale is the image DPI divided by 75, so a 150 dpi image gives 2 and a 300
                ' dpi image gives 4.
                imageScale = Imaging.GetImageDPI(Document(DocIndex).ImageControl) / 75
            End If

            ' Zone coordinates are doubled only when the scale is exactly 2. For example, at 150
            ' dpi a zone left edge of 100 is compared at 200. Every other DPI, and every temp
            ' build, compares at 1. ENLARGEZONE is the same 25-unit tolerance on both branches.
            If imageScale = 2 Then
                outputScale = 2
                ENLARGEZONE = 25
            Else
                ENLARGEZONE = 25
                outputScale = 1
            End If

            ' The previous virtual page is released before gVirPage points at the new OCR page.
            VirReleasePage(PageOCR)
            gVirPage = PageOCR

            nTotalRegions = PageOCR.Regions.count 'We need this number to process overlapping regions
            ''WARNING ALERT!!! We assume that this method was working for overlapped regions with "GAPI-617"

            m = 0 ' assume no vLines
            ' m and n hold the last used index in vLines and vWords. Both arrays are filled from
            ' index 1, and each index is incremented before it is written.
            n = 0 ' assume no vWords

            ' UBound on a zones array that was never filled raises an error; Resume Next turns
            ' that into outright = False, so no lines are built and both counts stay 0.
            On Error Resume Next
            Call Err.Clear()
            nz = UBound(zones)
            If Err.Number <> 0 Then outright = False ' no zones
            On Error GoTo bad

            If outright Then       'use the zone information from the zones

                ' Zones form the outer loop, so each OCR line is examined once per zone and could
                ' match more than one zone.
                For zone = 1 To UBound(zones)
                    For reg = 1 To nTotalRegions
                        Dim region As Object = PageOCR.Regions(reg)
                        For line = 1 To region.Lines.count
                            Dim zLine As Object = region.Lines(line)

                            foundZone = False
                            overlapFound = False

                            With zones(zone)
                                ' A line counts as inside the zone when each edge is within 25 of
                                ' the scaled zone. For example, with zone left 100 and right 600
                                ' at scale 1, a line from 80 to 620 passes, because 80+25 >= 100
                                ' and 620 <= 600+25.
                                If zLine.Rect.left + ENLARGEZONE >= zones(zone).left * outputScale _
                                    And zLine.Rect.Right <= zones(zone).right * outputScale + ENLARGEZONE _
                                    And zLine.Rect.top + ENLARGEZONE >= zones(zone).top * outputScale _
                                    And zLine.Rect.bottom <= zones(zone).bottom * outputScale + ENLARGEZONE Then

                                    ' Zones of type 3 never contribute lines, either whole or
                                    ' partial.
                                    If .type <> 3 Then
                                        ' The line is taken only when LineALreadyIncluded, given
                                        ' the current vLine count m, returns False.
                                        foundZone = LineALreadyIncluded(zLine, m) = False
                                    End If

                                Else
                                    ' For a line not inside the zone, the overlap rectangle is
                                    ' computed; inlineRect keeps it for the word filter below.
                                    overlapFound = False  ' we assume no overlap with zone  'NOTE: FOR BACKWARD MODE THIS IS NOT TRUE SO WE NEED TO CONTINUE CHECKING!!!! GAPI-617

                                    If .type <> 3 Then
                                        Dim zoneRect As Rect
                                        Dim lineRect As Rect


                                        lineRect.left = zLine.Rect.left
                                        lineRect.Right = zLine.Rect.Right
                                        lineRect.top = zLine.Rect.top
                                        lineRect.bottom = zLine.Rect.bottom

                                        zoneRect.left = zones(zone).left * outputScale
                                        zoneRect.Right = zones(zone).right * outputScale
                                        zoneRect.top = zones(zone).top * outputScale
                                        zoneRect.bottom = zones(zone).bottom * outputScale

                                        inlineRect.left = Math.Max(lineRect.left, zoneRect.left)
                                        inlineRect.Right = Math.Min(lineRect.Right, zoneRect.Right)
                                        inlineRect.top = Math.Max(lineRect.top, zoneRect.top)
                                        inlineRect.bottom = Math.Min(lineRect.bottom, zoneRect.bottom)

                                        ' Touching edges count as overlap because of <=. For
                                        ' example, a line spanning 50 to 300 and a zone spanning
                                        ' 200 to 500 give an overlap from 200 to 300.
                                        If inlineRect.left <= inlineRect.Right And inlineRect.top <= inlineRect.bottom Then
                                            overlapFound = True
                                        End If

                                    End If


                                End If
                            End With


                            ' Whole-line case: a new vLine is appended and all its words are
                            ' copied in order.
                            If foundZone Then

                                m = m + 1
                                ' Arrays grow with spare room (32 lines, 128 words), so ReDim
                                ' Preserve runs only occasionally rather than on every append.
                                If UBound(vLines) < m Then
                                    ReDim Preserve vLines(m + 32)
                                End If

                                nWords = zLine.Words.count

                                With vLines(m)
                                    .nRegion = reg
                                    ' nFirst is the vWords index of this line's first word; the
                                    ' next NWords entries belong to it.
                                    .nFirst = n + 1
                                    .NWords = nWords
                                    .vRect.top = zLine.Rect.top
                                    .vRect.bottom = zLine.Rect.bottom
                                    .vRect.left = zLine.Rect.left
                                    .vRect.Right = zLine.Rect.Right
                                    .Zone = zone
                                End With

                                ' Room is made for the whole line before its words are copied.
                                If UBound(vWords) < n + nWords Then
                                    ReDim Preserve vWords(n + nWords + 128)
                                End If

                                For w = 1 To nWords
                                    n = n + 1

                                    Dim word2 As Object = zLine.Words(w)

                                    vWords(n).WordID = n
                                    ' WordID ends up as the word's index in the OCR page, which
                                    ' links the virtual word back to the page.
                                    vWords(n).WordID = PageOCR.GetIndexOfWord(word2)
                                    vWords(n).nLine = m
                                    WordA = word2
                                    vWords(n).text = WordA.text
                                    LineA = WordA.Rect

                                    vWords(n).vRect.top = LineA.top
                                    vWords(n).vRect.bottom = LineA.bottom
                                    vWords(n).vRect.left = LineA.left
                                    vWords(n).vRect.Right = LineA.Right
                                    LineA = Nothing
                                    WordA = Nothing
                                Next w
                            Else
                                ' Partial-overlap case: only the words lying inside the overlap
                                ' rectangle are kept.
                                If overlapFound Then
                                    Dim ok As Boolean
                                    ok = False

                                    Dim nInLineWords As Short

                                    nInLineWords = 0

                                    nWords = zLine.Words.count   'Words in each line
                                    ' cnt restarts for each line, and ReDim Preserve
                                    ' VWordComp(cnt) resizes the array, so after the loop its
                                    ' upper bound equals this line's word count.
                                    cnt = 0
                                    For wordCnt = 1 To nWords
                                        cnt = cnt + 1

                                        Dim word2 As Object = zLine.Words(wordCnt)

                                        ReDim Preserve VWordComp(cnt)
                                        VWordComp(cnt).SaveWordID = False
                                        VWordComp(cnt).WordID = cnt
                                        VWordComp(cnt).WordID = PageOCR.GetIndexOfWord(word2)
                                        VWordComp(cnt).nLine = m
                                        WordA = word2
                                        VWordComp(cnt).text = WordA.text
                                        Objpt2 = WordA.Rect

                                        ' A word is kept when its rectangle is inside inlineRect,
                                        ' using the same 25-unit tolerance as the whole-line test.
                                        If Objpt2.left + ENLARGEZONE >= inlineRect.left _
                                            And Objpt2.Right <= inlineRect.Right + ENLARGEZONE _
                                            And Objpt2.top + ENLARGEZONE >= inlineRect.top _
                                            And Objpt2.bottom <= inlineRect.bottom + ENLARGEZONE Then
                                            VWordComp(cnt).vRect.top = Objpt2.top
                                            VWordComp(cnt).vRect.bottom = Objpt2.bottom
                                            VWordComp(cnt).vRect.left = Objpt2.left
                                            VWordComp(cnt).vRect.Right = Objpt2.Right
                                            VWordComp(cnt).SaveWordID = True
                                            ok = True
                                            nInLineWords = nInLineWords + 1
                                        End If

                                        Objpt2 = Nothing
                                        WordA = Nothing
                                    Next wordCnt


                                    ' A vLine is created only if at least one word was kept. Its
                                    ' NWords is the kept count, not the line's full word count.
                                    If ok Then    'VWordComp =True copy the structure into vWords

                                        m = m + 1
                                        If UBound(vLines) < m Then
                                            ReDim Preserve vLines(m + 32)
                                        End If

                                        With vLines(m)
                                            .nRegion = reg
                                            .nFirst = n + 1
                                            .NWords = nInLineWords
                                            .vRect.top = zLine.Rect.top
                                            .vRect.bottom = zLine.Rect.bottom
                                            .vRect.left = zLine.Rect.left
                                            .vRect.Right = zLine.Rect.Right
                                            .Zone = zone
                                        End With

                                        ' Growing by the full word count always leaves room for
                                        ' the smaller kept subset.
                                        If UBound(vWords) < n + nWords Then
                                            ReDim Preserve vWords(n + nWords + 128)
                                        End If

                                        ' VWordComp positions match the word positions in zLine,
                                        ' so flagged entries are re-read from zLine by the same
                                        ' index nw.
                                        For nw = 1 To UBound(VWordComp)
                                            If VWordComp(nw).SaveWordID = True Then
                                                n = n + 1

                                                Dim word2 As Object = zLine.Words(nw)

                                                vWords(n).WordID = n
                                                vWords(n).WordID = PageOCR.GetIndexOfWord(word2)
                                                vWords(n).nLine = m
                                                WordA = word2
                                                vWords(n).text = WordA.text
                                                ObjPt1 = WordA.Rect

                                                vWords(n).vRect.top = ObjPt1.top
                                                vWords(n).vRect.bottom = ObjPt1.bottom
                                                vWords(n).vRect.left = ObjPt1.left
                                                vWords(n).vRect.Right = ObjPt1.Right
                                                ObjPt1 = Nothing
                                                WordA = Nothing
                                            End If
                                        Next nw

                                    End If  'vWordComp =True copy the structure into vWords

                                End If
                            End If


                        Next line

                    Next reg
                Next zone

            End If

            ' The counts are published even when no zones matched, in which case both are 0.
            nVWords = n
            nVLines = m

            ' Temp builds sort and merge the temporary notes; normal builds first compute note
            ' positions on a page and then merge the regular notes.
            If temp Then
                ReDim TempNotesArray(Document(DocIndex).GetNumNotesTemp)

                Call Highlight.SortNotesTemp(DocIndex)
                Call VirMergeNotesTemp(DocIndex, TempNotesArray)
            Else
                ReDim TempNotesArray(Document(DocIndex).GetNumNotes)

                Call Highlight.SortNotes(DocIndex)
                ' The note array is sized from the document's note count before positions are
                ' computed into it.
                If CurrentPage Is Nothing Then
                    Call VirComputeNotePositions(DocIndex, TempNotesArray, Document(DocIndex).CurrentPage)
                Else
                    Call VirComputeNotePositions(DocIndex, TempNotesArray, CurrentPage)
                End If
                Call VirMergeNotes(DocIndex, TempNotesArray)
            End If

            ' Line rectangles are recomputed only after the notes have been merged into the
            ' virtual structures.
            Call VirRecomputeLineRects()

            gVirValid = True ' gVirPage contains a copy of the OCR page

            GoTo ending

' On error the flag is cleared and an assert is raised. Resume Next then continues at the
' statement after the failing one, so the build goes on with whatever data it has.
bad:
            ForceTempSettingHackForExtractionProcess = False
            Assert(False, "VirBuild")
            Resume Next

ending:
        End If

        ' This line is reached on both branches, so the force flag never outlives the call.
        ForceTempSettingHackForExtractionProcess = False

        ' The timing entry is logged whether the original or the zone-based build ran.
        LogTime("OCR:VirBuild nVRe")
    End Sub


End Module
