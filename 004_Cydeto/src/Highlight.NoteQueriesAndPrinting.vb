Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Linq
Imports K3LocalReadTheWebHost

Partial Module Highlight
#Region "Methods"
    ''' <summary>
    ''' Draw all annotations, Highlights and Notes in Temporary storage.
    ''' </summary>
    Public Function DrawAnnotationsForPrinting(ByVal DocTag As Short, ByVal bContainsColor As Boolean, ByVal bPrintColor As Boolean, ByVal BWOnly As Boolean) As Boolean
        ' Errors are asserted and execution resumes at the next statement, so one bad note or
        ' highlight does not stop the rest from being drawn.
        On Error GoTo SafeExit

        DrawAnnotationsForPrinting = False
        Dim Idx As Integer
        Dim oldhccsetting As Boolean
        Dim Start As Integer
        Dim Stop_Renamed As Integer
        Dim HLType As Short

        With document(DocTag)
            ' True only for black-and-white output of a document that contains colour while colour
            ' printing is off.
            oldhccsetting = BWOnly And bContainsColor And Not bPrintColor

            For Idx = 1 To .GetNumNotesTemp
                ' Notes with an ident of zero or less, and ANNOTATION_NOTES entries, are not drawn
                ' here.
                If .GetNoteIdentTemp(Idx) > 0 Then
                    If .GetNoteTypeTemp(Idx) <> ANNOTATION_NOTES Then
                        '   to avoid complications with page numbering showing in the middle of
                        '   sticky, text and footnotes, internal use ones are invisible at this
                        '   time
                        If .IsInvisibleNoteTemp(CShort(Idx)) Then
                            ' do nuttin
                        Else
                            PrintStickyOrTextNote(DocTag, CShort(Idx), oldhccsetting, .GetNoteTextTemp(Idx))
                        End If
                    End If
                End If
            Next Idx
        End With

        ' Draw highlights/tag colors
        If BWOnly = False Then
            With document(DocTag)
                ' We need the pictureboxes to be set with the highlight colors
                Dim bSavedSetting As Boolean = .bDisplaying150DPIColor

                ' When colour printing is on and the current page has no high-res colour, 150 DPI
                ' colour is forced on so the highlight colours get drawn; the saved value is put
                ' back after the loop.
                If bPrintColor And Not Imaging.GetHighResColor(.CurrentPage, True) Then
                    .bDisplaying150DPIColor = True
                End If

                For Idx = 1 To .GetNumHighlightsTemp()
                    Start = .GetHighlightStartTemp(Idx)
                    ' Stop is one past the last character: start 10 with length 5 gives 15, and 14
                    ' is the last character converted below.
                    Stop_Renamed = Start + .GetHighlightLengthTemp(Idx)   ' Stop is an excluded index

                    ' The length is inclusive, so we need to not include the last character
                    Start = VirIndexFromOCRIndex(Start)
                    ' The last included character is mapped rather than the exclusive end, and the
                    ' length is rebuilt as Stop - Start + 1; if the mapping leaves 10 and 14
                    ' unchanged, the length is 5 again.
                    Stop_Renamed = VirIndexFromOCRIndex(Stop_Renamed - 1)

                    ' Ellipse highlights and all other highlight types pass different style values
                    ' to HighlightImage.
                    If .GetHighlightTypeTemp(Idx) = HighlightType.Ellipse Then
                        HLType = 14
                    Else
                        HLType = 6
                    End If
                    ' The result is True only when at least one highlight is drawn; it stays False
                    ' when BWOnly is set or there are no highlights.
                    DrawAnnotationsForPrinting = True '--- Aug 13, 2013:  By definition, this routine contains a color higlight graphic

                    ' the region of text is defined by start, through start+length
                    Call HighlightImage(DocTag, Start, Stop_Renamed - Start + 1, CShort(.GetHighlightColorTemp(Idx)), HLType, 0, True, 0)
                Next Idx

                ' Restores the caller's setting; because errors resume at the next statement, this
                ' still runs after a failed highlight.
                .bDisplaying150DPIColor = bSavedSetting
            End With
        End If

        Exit Function

SafeExit:
        Assert(False, "DrawAnnotationsForPrinting")
        Resume Next
    End Function

    ''' <summary>
    ''' Sort the notes by their page and position on the page.
    ''' </summary>
    Public Sub SortNotes(ByVal DocIndex As Short)
        On Error GoTo SafeExit

        Dim Idx As Short
        Dim LastIdx As Short
        Dim Swapped As Boolean
        Dim TempInt As Integer
        Dim TempStr As String

        With document(DocIndex)
            LastIdx = .GetNumNotes - 1

            ' Perform a bubble sort.
            Do
                Swapped = False

                For Idx = 1 To LastIdx
                    ' Determine the order of the annotations.
                    If Not CompareNotes(DocIndex, Idx, CShort(Idx + 1)) Then
                        ' They're backwards, so swap them.
                        If .OpenFootnoteIndex = Idx Then
                            .OpenFootnoteIndex = Idx + 1

                        ElseIf Idx + 1 = .OpenFootnoteIndex Then
                            .OpenFootnoteIndex = Idx

                        End If

                        ' Each swap moves every per-note field together; a new per-note field must
                        ' be swapped here too, or it stays attached to the wrong note.
                        TempInt = .GetNotePosition(Idx)
                        .SetNotePosition(Idx, .GetNotePosition(Idx + 1))
                        .SetNotePosition(Idx + 1, TempInt)

                        TempInt = .GetNoteIdent(Idx)
                        .SetNoteIdent(Idx, .GetNoteIdent(Idx + 1))
                        .SetNoteIdent(Idx + 1, TempInt)

                        .SwapObjectsInArray(5, Idx, Idx + 1)

                        TempInt = .GetNoteTopLeft(Idx)
                        .SetNoteTopLeft(Idx, .GetNoteTopLeft(Idx + 1))
                        .SetNoteTopLeft(Idx + 1, TempInt)

                        TempInt = .GetNoteHeightWidth(Idx)
                        .SetNoteHeightWidth(Idx, .GetNoteHeightWidth(Idx + 1))
                        .SetNoteHeightWidth(Idx + 1, TempInt)

                        TempInt = .GetNoteType(Idx)
                        .SetNoteType(Idx, .GetNoteType(Idx + 1))
                        .SetNoteType(Idx + 1, CShort(TempInt))

                        TempStr = .GetNoteText(Idx)
                        .SetNoteText(Idx, .GetNoteText(Idx + 1))
                        .SetNoteText(Idx + 1, TempStr)

                        Swapped = True
                    End If
                Next Idx
            Loop While Swapped
        End With

        Exit Sub

SafeExit:
        Assert(False, "SortNotes")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns whether Note1 is less than Note2
    ''' </summary>
    Private Function CompareNotes(ByVal DocIndex As Short, ByVal N1 As Short, ByVal N2 As Short) As Boolean
        On Error GoTo SafeExit

        ' True is the default result, meaning the pair is already in order and is left alone.
        CompareNotes = True
        Dim e As Integer
        Dim o As Integer

        With document(DocIndex)
            e = .GetNoteType(N1)
            o = .GetNoteType(N2)

            ' Order is ANNOTATION_NOTES first, then text and bubble notes, then all other types;
            ' within a group notes go by absolute position, so positions -40 and 50 sort as 40
            ' before 50.
            If e = ANNOTATION_NOTES Then
                If o = ANNOTATION_NOTES Then
                    CompareNotes = (Math.Abs(.GetNotePosition(N1)) <= Math.Abs(.GetNotePosition(N2)))
                    Exit Function
                Else
                    Exit Function
                End If

            ElseIf e = ANNOTATION_TEXT_NOTE Or e = ANNOTATION_BUBBLE_NOTE Then
                If o = ANNOTATION_NOTES Then
                    GoTo Exit_Function
                ElseIf o = ANNOTATION_TEXT_NOTE Or o = ANNOTATION_BUBBLE_NOTE Then
                    GoTo Normal_Order
                Else
                    Exit Function
                End If

            Else
                If o = ANNOTATION_NOTES Then
                    GoTo Exit_Function
                ElseIf o = ANNOTATION_TEXT_NOTE Or o = ANNOTATION_BUBBLE_NOTE Then
                    GoTo Exit_Function
                Else
                    GoTo Normal_Order
                End If
            End If

Normal_Order:
            ' When order doesn't matter bNotePos will be -1, so treat them as equal.
            ' The relative positions of these annotations don't matter.
            If .GetNotePosition(N1) = -1 Or .GetNotePosition(N2) = -1 Then
                CompareNotes = True
            Else
                CompareNotes = (Math.Abs(.GetNotePosition(N1)) <= Math.Abs(.GetNotePosition(N2)))
            End If
        End With

        Exit Function

Exit_Function:
        CompareNotes = False

        Exit Function

SafeExit:
        Assert(False, "CompareNotes")
        Resume Next
    End Function

    ''' <summary>
    ''' Sort the notes in the temp location by their page and position on the page.
    ''' </summary>
    Public Sub SortNotesTemp(ByVal DocTag As Short)
        On Error GoTo SafeExit

        Dim Idx As Short
        Dim LastIdx As Short
        Dim Swapped As Boolean
        Dim TempInt As Integer
        Dim TempStr As String

        With document(DocTag)
            ' Perform a bubble sort.
            Do
                Swapped = False
                LastIdx = .GetNumNotesTemp - 1

                For Idx = 1 To LastIdx
                    ' Determine the order of the annotations.
                    If Not CompareNotesTemp(DocTag, Idx, CShort(Idx + 1)) Then
                        ' They're backwards, so swap them.
                        TempInt = .GetNotePositionTemp(Idx)
                        .SetNotePositionTemp(Idx, .GetNotePositionTemp(Idx + 1))
                        .SetNotePositionTemp(Idx + 1, TempInt)

                        TempInt = .GetNoteIdentTemp(Idx)
                        .SetNoteIdentTemp(Idx, .GetNoteIdentTemp(Idx + 1))
                        .SetNoteIdentTemp(Idx + 1, TempInt)

                        TempInt = .GetNoteTopLeftTemp(Idx)
                        .SetNoteTopLeftTemp(Idx, .GetNoteTopLeftTemp(Idx + 1))
                        .SetNoteTopLeftTemp(Idx + 1, TempInt)

                        TempInt = .GetNoteHeightWidthTemp(Idx)
                        .SetNoteHeightWidthTemp(Idx, .GetNoteHeightWidthTemp(Idx + 1))
                        .SetNoteHeightWidthTemp(Idx + 1, TempInt)

                        TempInt = .GetNoteTypeTemp(Idx)
                        .SetNoteTypeTemp(Idx, .GetNoteTypeTemp(Idx + 1))
                        .SetNoteTypeTemp(Idx + 1, CShort(TempInt))

                        TempStr = .GetNoteTextTemp(Idx)
                        .SetNoteTextTemp(Idx, .GetNoteTextTemp(Idx + 1))
                        .SetNoteTextTemp(Idx + 1, TempStr)

                        Swapped = True
                    End If
                Next Idx
            Loop While Swapped
        End With

        Exit Sub

SafeExit:
        Assert(False, "SortNotesTemp")
        Resume Next
    End Sub

    ''' <summary>
    ''' Determine whether Note1 is less than Note2 in the temp location
    ''' </summary>
    Private Function CompareNotesTemp(ByVal DocIndex As Short, ByVal N1 As Short, ByVal N2 As Short) As Boolean
        On Error GoTo SafeExit

        CompareNotesTemp = True
        Dim e As Integer
        Dim o As Integer

        With document(DocIndex)
            e = .GetNoteTypeTemp(N1)
            o = .GetNoteTypeTemp(N2)

            If e = ANNOTATION_NOTES Then
                If o = ANNOTATION_NOTES Then
                    CompareNotesTemp = (Math.Abs(.GetNotePositionTemp(N1)) <= Math.Abs(.GetNotePositionTemp(N2)))
                    Exit Function
                Else
                    Exit Function
                End If

            ElseIf e = ANNOTATION_TEXT_NOTE Or e = ANNOTATION_BUBBLE_NOTE Then
                If o = ANNOTATION_NOTES Then
                    GoTo Exit_Function
                ElseIf o = ANNOTATION_TEXT_NOTE Or o = ANNOTATION_BUBBLE_NOTE Then
                    GoTo Normal_Order
                Else
                    Exit Function
                End If

            Else
                If o = ANNOTATION_NOTES Then
                    GoTo Exit_Function
                ElseIf o = ANNOTATION_TEXT_NOTE Or o = ANNOTATION_BUBBLE_NOTE Then
                    GoTo Exit_Function
                Else
                    GoTo Normal_Order
                End If
            End If

Normal_Order:
            ' Unlike CompareNotes there is no -1 case here, so a position of -1 sorts as if it
            ' were 1.
            CompareNotesTemp = (Math.Abs(.GetNotePositionTemp(N1)) <= Math.Abs(.GetNotePositionTemp(N2)))
        End With

        Exit Function

Exit_Function:
        CompareNotesTemp = False

        Exit Function

SafeExit:
        Assert(False, "CompareNotesTemp")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the footnote count of all passed pages, not inclusive
    ''' </summary>
    Private Function GetPrevPagesFootNoteCount(ByVal DocTag As Short, ByRef Page As Object) As Short
        Dim iSect As Short
        Dim PageIdx As Short
        Dim Cnt As Short = 0

        On Error GoTo SafeExit
        ' Nothing or a tag below 1 returns 0 before the document array is indexed; Or evaluates
        ' both sides, which is harmless here.
        If Page Is Nothing Or DocTag < 1 Then Return 0

        With document(DocTag)
            ' Only scan up to the pass page.
            For iSect = 1 To Page.PageNumber - 1 Step 1
                .UncachePageHSN(.CurrentSection.Pages(iSect))

                ' Scan all of the notes for footnotes on the page.
                For PageIdx = 1 To .GetNumNotesTemp()
                    If .GetNoteIdentTemp(PageIdx) <= 0 Then Continue For

                    ' Counts ANNOTATION_NOTES entries with an ident above zero whose text is not a
                    ' bubble note.
                    If .GetNoteTypeTemp(PageIdx) = ANNOTATION_NOTES Then
                        If noteIsBubbleNote(.GetNoteTextTemp(PageIdx)) Then
                        Else
                            Cnt = Cnt + 1
                        End If
                    End If
                Next PageIdx
            Next iSect
        End With

        GetPrevPagesFootNoteCount = Cnt
        Exit Function

SafeExit:
        Assert(False, "GetPrevPagesFootNoteCount")
        Resume Next
    End Function

    Public Function FootnoteIsOpen(ByVal ActiveTag As Short) As Boolean
        FootnoteIsOpen = False

        If ActiveTag < 1 Then Exit Function
        With document(ActiveTag)
            ' True only for a footnote subdocument with a FootnoteID of 1 or more; a tag below 1
            ' returns False without indexing the document array.
            If .IsSubDocument And .SubDocumentType = SubDocTypes.Footnote And .FootnoteID >= 1 Then
                'UPGRADE_NOTE: Object document(ActiveTag) may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                FootnoteIsOpen = True
            End If
        End With
    End Function

    ''' <summary>
    ''' Denotes whether or not the Index document has notes
    ''' </summary>
    Public Function PageHasNotes(ByVal Index As Short) As Boolean
        Dim AnnotationIdx As Short

        With document(Index)
            PageHasNotes = (.GetNumNotes() > 0)
            If PageHasNotes Then
                For AnnotationIdx = 1 To .GetNumNotes()
                    ' Any note with an ident of zero or more counts, so a page whose notes all
                    ' have negative idents reports False.
                    If .GetNoteIdent(AnnotationIdx) >= 0 Then Exit Function
                Next AnnotationIdx
                PageHasNotes = False
            End If
        End With
    End Function

    ''' <summary>
    ''' Denotes whether or not the Index document has notes
    ''' that are set to be visible.
    ''' </summary>
    Public Function DocumentHasVisibleNotes(ByVal Index As Short) As Boolean
        DocumentHasVisibleNotes = False

        On Error GoTo SafeExit

        With document(Index)
            Dim section As Object

            ' With no current section or no pages the result is False.
            If .CurrentSection Is Nothing Then
                Exit Function
            End If
            If .CurrentSection.Pages Is Nothing Then
                Exit Function
            End If

            ' If there are multiple sections, interate thru , otherwise, consider compound
            For Each section In .CurrentSection.Pages
                .UncachePageHSN(section)

                Dim AnnotationIdx As Short
                For AnnotationIdx = 1 To .GetNumNotesTemp()
                    If Not .IsInvisibleNoteTemp(AnnotationIdx) Then
                        ' found at least one visible note, so return true
                        'UPGRADE_NOTE: Object document() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                        DocumentHasVisibleNotes = True
                        Exit Function
                    End If
                Next AnnotationIdx
            Next
        End With

        Exit Function

SafeExit:
        ' The handler does not resume, so any error ends the function and returns False.
        Assert(False, "DocumentHasVisibleNotes")
    End Function

    '''<summary>
    '''  Determine whether the passed page contains hidden notes
    '''</summary>
    Public Function PageHasHiddenNotes(ByVal Index As Short) As Boolean
        PageHasHiddenNotes = False

        On Error GoTo SafeExit

        With document(Index)
            Dim AnnotationIdx As Short

            ' Reads the page's own notes, not the Temp copy filled by UncachePageHSN.
            For AnnotationIdx = 1 To .GetNumNotes()
                If .IsInvisibleNote(AnnotationIdx) Then
                    'UPGRADE_NOTE: Object document() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    PageHasHiddenNotes = True
                    GoTo Exit_Function
                End If
            Next AnnotationIdx
        End With

Exit_Function:
        Exit Function

SafeExit:
        Assert(False, "PageHasHiddenNotes")
        Exit Function
    End Function

    ''' <summary>
    ''' Denotes whether or not the Index document has notes that are
    ''' set to be visible and can be printed.
    ''' </summary>
    Public Function DocumentHasPrintableNotes(ByVal Index As Short) As Boolean
        DocumentHasPrintableNotes = False

        On Error GoTo SafeExit

        With document(Index)
            Dim section As Object

            If .CurrentSection Is Nothing Then
                Exit Function
            End If
            If .CurrentSection.Pages Is Nothing Then
                Exit Function
            End If

            ' If there are multiple sections, interate thru , otherwise, consider compound
            For Each section In .CurrentSection.Pages
                .UncachePageHSN(section)

                Dim AnnotationIdx As Short
                Dim t As Short

                For AnnotationIdx = 1 To .GetNumNotesTemp()
                    t = .GetNoteTypeTemp(AnnotationIdx)
                    ' Sticky notes, text notes and ANNOTATION_NOTES count as printable; bubble
                    ' notes and other types do not.
                    If t = ANNOTATION_STICKY_NOTE Or t = ANNOTATION_TEXT_NOTE Or t = ANNOTATION_NOTES Then
                        'UPGRADE_NOTE: Object document() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                        DocumentHasPrintableNotes = True
                        Exit Function
                    End If
                Next AnnotationIdx
            Next
        End With

        Exit Function

SafeExit:
        Assert(False, "DocumentHasPrintableNotes")
        Exit Function
    End Function

    ''' <summary>
    ''' Denotes whether or not the Index document has footnotes.
    ''' </summary>
    Public Function DocumentHasFootNotes(ByVal Index As Short) As Boolean
        DocumentHasFootNotes = False

        On Error GoTo SafeExit

        With document(Index)
            Dim section As Object

            If .CurrentSection Is Nothing Then
                Exit Function
            End If
            If .CurrentSection.Pages Is Nothing Then
                Exit Function
            End If

            ' If there are multiple sections, interate thru , otherwise, consider compound
            For Each section In .CurrentSection.Pages
                .UncachePageHSN(section)

                Dim tmpnum As Integer
                Dim tmpind As Integer

                tmpnum = .GetNumNotesTemp()
                If tmpnum > 0 Then
                    For tmpind = 1 To tmpnum
                        ' Any ANNOTATION_NOTES entry counts here, including those with an ident of
                        ' zero or less and those whose text is a bubble note, unlike the count in
                        ' GetPrevPagesFootNoteCount.
                        If (.GetNoteTypeTemp(tmpind) = ANNOTATION_NOTES) Then
                            Return True
                        End If
                    Next tmpind
                End If
            Next
        End With

        Exit Function

SafeExit:
        Assert(False, "DocumentHasFootNotes")
        Exit Function
    End Function

    ''' <summary>
    ''' Denotes whether or not the Index document has text, or sticky notes (which are printable)
    ''' </summary>
    Public Function DocumentHasTextOrStickyNotes(ByVal Index As Short) As Boolean
        DocumentHasTextOrStickyNotes = False

        On Error GoTo SafeExit

        With document(Index)
            Dim section As Object

            If .CurrentSection Is Nothing Then
                Exit Function
            End If
            If .CurrentSection.Pages Is Nothing Then
                Exit Function
            End If

            ' If there are multiple sections, interate thru , otherwise, consider compound
            For Each section In .CurrentSection.Pages
                .UncachePageHSN(section)

                Dim tmpnum As Integer
                Dim tmpind As Integer
                Dim tmpType As Short

                tmpnum = .GetNumNotesTemp()
                If tmpnum > 0 Then
                    For tmpind = 1 To tmpnum
                        tmpType = .GetNoteTypeTemp(tmpind)
                        If (tmpType = ANNOTATION_TEXT_NOTE) Or (tmpType = ANNOTATION_STICKY_NOTE) Then
                            Return True
                        End If
                    Next tmpind
                End If

            Next
        End With

        Exit Function

SafeExit:
        Assert(False, "DocumentHasTextOrStickyNotes")
        Exit Function
    End Function

    Public Function NextPageWithNotes(ByVal Index As Short, ByVal PageNo As Integer) As Integer
        On Error GoTo SafeExit

        NextPageWithNotes = -1

        Dim Sections As Object = document(Index).CurrentSection
        Dim iMax As Integer = Sections.Pages.count

        ' Pages are searched from PageNo through the last page inclusive; -1 is returned when none
        ' has a Temp note, when PageNo is past the end, or on any error, since the handler does
        ' not resume.
        For i As Integer = PageNo To iMax
            document(Index).UncachePageHSN(Sections.Pages(i))
            If document(Index).GetNumNotesTemp() > 0 Then Return i
        Next

        Exit Function

SafeExit:
        Assert(False, "NextPageWithNotes")
    End Function

    Public Function NextPageWithHighlights(ByVal Index As Short, ByVal PageNo As Integer) As Integer
        On Error GoTo SafeExit

        NextPageWithHighlights = -1

        Dim Sections As Object = document(Index).CurrentSection
        Dim iMax As Integer = Sections.Pages.count

        ' Same scan as NextPageWithNotes, testing the Temp highlight count.
        For i As Integer = PageNo To iMax
            document(Index).UncachePageHSN(Sections.Pages(i))
            If document(Index).GetNumHighlightsTemp() > 0 Then Return i
        Next

        Exit Function

SafeExit:
        Assert(False, "NextPageWithHighlights")
    End Function

    Public Function NextPageWithSounds(ByVal Index As Short, ByVal PageNo As Integer) As Integer
        On Error GoTo SafeExit

        NextPageWithSounds = -1

        Dim Sections As Object = document(Index).CurrentSection
        Dim iMax As Integer = Sections.Pages.count

        ' Same scan as NextPageWithNotes, testing the Temp sound count.
        For i As Integer = PageNo To iMax
            document(Index).UncachePageHSN(Sections.Pages(i))
            If document(Index).GetNumSoundsTemp() > 0 Then Return i
        Next

        Exit Function

SafeExit:
        Assert(False, "NextPageWithSounds")
    End Function

    ''' <summary>
    ''' Used to see if a document contains highlights, for tool bar enabling / enablind
    ''' </summary>
    Public Function DocumentHasHighlights(ByVal Index As Short) As Boolean
        Dim iStartPos As Integer, iLen As Integer, iEndPos As Integer
        Dim Section As Object

        ' When the image control is hidden, highlights are detected from colours in the text box;
        ' otherwise from the Temp highlight lists of every page.
        If Imaging.GetImageControlVisible(document(Index).ImageControl) = False Then
            With document(Index)
                'start by saving highlight data.
                iStartPos = .TextBox.SelStart
                iLen = .TextBox.SelLength
                iEndPos = .TextBox.TextLength
                'select all
                TextBoxSelect(Index, 0, iEndPos)
                ' If the whole selection reports the default text colour, the foreground tests are
                ' skipped.
                If .TextBox.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor)) Then
                    'do nothing on this test
                Else
                    ' The same six palette entries are tested for text colour and back colour;
                    ' keep both lists in step.
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(14)) Then GoTo Exit_Function
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(13)) Then GoTo Exit_Function
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(11)) Then GoTo Exit_Function
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(10)) Then GoTo Exit_Function
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(17)) Then GoTo Exit_Function
                    If TextBoxModule.TextColorIsUsed(.TextBox, 0, iEndPos, GetColor(19)) Then GoTo Exit_Function
                End If

                'now do the same for highlighted backcolor
                If .TextBox.FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor)) Then
                    'do nothing
                Else
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(14)) Then GoTo Exit_Function
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(13)) Then GoTo Exit_Function
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(11)) Then GoTo Exit_Function
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(10)) Then GoTo Exit_Function
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(17)) Then GoTo Exit_Function
                    If TextBoxModule.BackColorIsUsed(.TextBox, 0, iEndPos, GetColor(19)) Then GoTo Exit_Function
                End If

                DocumentHasHighlights = False
                GoTo Reset_Selection
Exit_Function:
                DocumentHasHighlights = True

Reset_Selection:

                'return the highlight info to original
                TextBoxSelect(Index, iStartPos, iLen)
            End With
            Exit Function
        End If

        DocumentHasHighlights = False

        ' The handler is set only here, so errors in the text-box branch above reach the caller.
        On Error GoTo SafeExit

        For Each Section In document(Index).CurrentSection.Pages
            document(Index).UncachePageHSN(Section)

            If document(Index).GetNumHighlightsTemp() > 0 Then
                'UPGRADE_NOTE: Object document() may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                DocumentHasHighlights = True
                Exit Function
            End If
        Next Section

        Exit Function

SafeExit:
        Assert(False, "DocumentHasHighlights")
    End Function

    Public Function PageHasLangTags(ByVal Index As Short) As Boolean
        PageHasLangTags = (document(Index).GetNumLangTags > 0)
    End Function

    ''' <summary>
    ''' Denotes whether or not any given page has highlights.
    ''' </summary>
    Public Function PageHasHighlights(ByVal Index As Short) As Boolean
        ' Uses the non-Temp highlight count of the document at Index; a shown text page keeps its
        ' highlights, circles and cross-outs as formats of its text.
        With document(Index)
            PageHasHighlights = (.GetNumHighlights > 0) OrElse (Not Imaging.GetImageControlVisible(.ImageControl) AndAlso
                (DocumentHasHighlights(Index) OrElse .TextBox.FText Like "*\strike*" OrElse .TextBox.FText Like "*\chbrdr*"))
        End With
    End Function

    Public Function PageHasHighlightsNotesOrSounds(ByVal Index As Short) As Boolean
        ' Or does not short-circuit, so all three checks always run.
        PageHasHighlightsNotesOrSounds = PageHasHighlights(Index) Or PageHasNotes(Index) Or PageHasSounds(Index)
    End Function

    Public Sub PrintAllNotes(ByVal ActiveTag As Short, ByRef BWOnly As Boolean, ByVal FirstPage As Integer, ByVal LastPage As Integer, ByRef nCopies As Short, ByRef bCollate As Boolean, ByRef printDoc As PrintDocument)
        On Error GoTo SafeExit

        ' FlushFootnote runs before the print box is cleared and filled.
        Call FlushFootnote(ActiveTag)

        With document(ActiveTag)
            .TextBoxPrint.ClearAll()

            ' Notes of every kind are grouped by page with page numbers; bookmarks and highlights
            ' are left out.
            Dim xArgs = New ExtractAnythingArgs() With {.arrangeAnnotationsByPage = True,
                                             .destinationBox = Nothing,
                                             .sourceTag = ActiveTag,
                                             .extractNotes = True,
                                             .extractBookmarks = False,
                                             .extractHighlights = False,
                                             .usePageNumbers = True,
                                             .extractBubbleNotes = True,
                                             .extractFootNotes = True,
                                             .extractStickyNotes = True,
                                             .extractTextNotes = True}


            ' Inside an object initializer the leading dot refers to the new ExtractAnythingArgs,
            ' not to the document in the With block, so the print box can only be assigned after
            ' construction.
            xArgs.destinationBox = .TextBoxPrint
            ExtractAnything(xArgs)

            Call TextBoxPrintBox(ActiveTag, BWOnly, nCopies, bCollate, printDoc, False, 1, 1)
        End With

        Exit Sub

SafeExit:
        Assert(False, "PrintAllNotes")
        ' Clears the print box so partly extracted text is not left behind after an error.
        document(ActiveTag).TextBoxPrint.ClearAll()
    End Sub
#End Region

End Module
