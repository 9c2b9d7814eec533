Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.IO
Imports System.Xml.Serialization
Imports Cydeto.OCR
Partial Module Highlight

#Region "Footnotes"

    '---------------------------------------------------------------------
    Public Function FootnoteAnchorAtXY(ActiveTag As Short, TargetX As Integer, TargetY As Integer) As Integer
        ' find footnote anchor at x,y
        ' returns the note index for image point.  returns -1 if no image point is within the anchor.
        On Error GoTo GeneralErrorHandler

        ' The first note whose rectangle contains the point, bounds included, wins. Sticky and
        ' text notes are never matched.
        FootnoteAnchorAtXY = -1
        Dim i As Short, l As Integer, t As Integer, r As Integer, b As Integer, Ann As ACCESSIBLEIMAGELib.annotation
        With Document(ActiveTag)
            For i = 1 To .GetNumNotes()
                If Not .IsStickyOrTextNote(i) Then
                    Ann = .GetNoteObject(i)
                    If Ann IsNot Nothing Then
                        Ann.GetImagePosition(l, t, r, b)
                        If TargetX >= l And TargetX <= r Then
                            If TargetY >= t And TargetY <= b Then FootnoteAnchorAtXY = i : Exit Function
                        End If
                    End If
                End If
            Next i
        End With
        Exit Function

GeneralErrorHandler:
        Assert(False, "Highlight::FootnoteAnchorAtXY()")
        Resume Next
    End Function

    ''' <summary>
    ''' Reads the superscript number that ends the range numStart .. numStart + numLen - 1 by
    ''' scanning backward. On success it moves numStart and numLen onto the digits and returns them
    ''' as a number. It returns -1 if a non-superscript or alphabetic character comes before any
    ''' digit. The selection is changed as a side effect.
    ''' </summary>
    Private Function fnNumberFromSuperscript(ActiveTag As Short, ByRef numStart As Integer, ByRef numLen As Integer) As Short

        On Error GoTo errh:
        fnNumberFromSuperscript = -1
        Dim now As Integer = numStart + numLen - 1
        Dim theChar As Short
        Dim theStr As String
        With Document(ActiveTag).TextBox
            ' The loop stops while now is still above numStart, so the character at numStart is
            ' never examined. A selection whose text is not one character long steps back two
            ' places.
            Do While now > numStart
                .SelLength = 0
                .SelStart = now
                .SelLength = 1
                If .FontSubSup <= 0 Then Exit Function
                theStr = .SelText
                If Len(theStr) = 1 Then
                    theChar = Asc(theStr)
                    If IsANumber(theChar) Then
                        Exit Do
                    ElseIf IsAlpha(theChar) Then
                        Exit Function
                    End If
                Else
                    now -= 1
                End If
                now -= 1
            Loop

            numLen = 0
            Do While now > numStart
                .SelLength = 0
                .SelStart = now
                .SelLength = 1
                If .FontSubSup <= 0 Then Exit Do
                theStr = .SelText
                If Len(theStr) = 1 Then
                    theChar = Asc(theStr)
                Else
                    Exit Do
                End If
                If Not IsANumber(theChar) Then Exit Do
                numLen = numLen + 1
                now -= 1
            Loop
            If numLen > 0 Then
                numStart = now + 1
                .SelLength = 0
                .SelStart = numStart
                .SelLength = numLen
                ' Option Strict is off, so the digit text is converted to Short on return.
                fnNumberFromSuperscript = .SelText
            End If
        End With

        Exit Function
errh:
        fnNumberFromSuperscript = -1
        Assert(False, "fnNumberFromSuperscript")

    End Function

    Private Sub fixFootnoteNumbersText(ActiveTag As Short)

        On Error GoTo errh:

        Dim notePos As Integer, pos As Integer, count As Short
        Dim posOCR As Integer, hlStart As Integer, hlLen As Integer
        Dim fn As Short, noteIndex As Integer, numLock As Integer
        With Document(ActiveTag).TextBox
            ' Write protection and the selection are saved and restored around the renumbering.
            numLock = .WriteProtect
            .WriteProtect = ATX45Lib.enumWriteProtect.enumWriteProtect_Both
            hlLen = .SelLength
            hlStart = .SelStart
            posOCR = 1
            count = 1
            Do
                notePos = NextFootnotePosInText(ActiveTag, posOCR, True, noteIndex, pos, 0)
                ' NextFootnotePosInText returns 1000000000 or more once no anchor is left after
                ' posOCR, which ends the scan.
                If notePos < 1000000000 Then
                    ' The next search start is taken from notePos and pos before
                    ' fnNumberFromSuperscript runs, because that call narrows both ByRef values to
                    ' the digits only.
                    posOCR = notePos + pos + 1
                    ' The anchor value carries the note ID plus 536870912; the offset is removed
                    ' so NoteIndexOfID gets a plain ID.
                    noteIndex -= 536870912
                    noteIndex = NoteIndexOfID(ActiveTag, noteIndex)
                    If noteIndex > -1 Then
                        If Not noteIsBubbleNote(Document(ActiveTag).GetNoteText(noteIndex)) Then
                            ' notePos and pos come back narrowed to the digit run, so the rewrite
                            ' below replaces only the digits and leaves other superscript
                            ' characters in place.
                            fn = fnNumberFromSuperscript(ActiveTag, notePos, pos)
                            If fn > -1 Then
                                If fn <> count Then
                                    .SelLength = 0
                                    .SelStart = notePos
                                    .SelLength = pos
                                    .SelText = count
                                End If
                            End If
                            ' Only non-bubble notes use a number, and each one uses it even when
                            ' no superscript digits were found. This matches AnnotateNotes, which
                            ' draws "@" or "?" for bubble notes. Example: anchors reading 1, 3, 4
                            ' become 1, 2, 3.
                            count += 1
                        End If
                    End If
                Else
                    Exit Do
                End If
            Loop

            .SelStart = hlStart
            .SelLength = hlLen
            .WriteProtect = numLock
        End With
        Exit Sub
errh:
        Assert(False, "fixFootnoteNumbersText")
    End Sub

    Public Sub moveFootnoteImage(ActiveTag As Short, ID As Integer, newLoc As Integer)
        ' moveFootnoteImage.  Ann is the object that is being moved

        ' make sure newLoc is not within the note anchor for another annotaiton
        With Document(ActiveTag)
            ' newPos is an OCR index; when it already equals the note position, nothing is redrawn
            ' or marked dirty.
            Dim index As Short = NoteIndexOfID(ActiveTag, ID)
            Dim newPos As Integer = OCRIndexFromVirIndex(newLoc)
            If .GetNotePosition(index) = newPos Then Exit Sub
            ' A new location inside another annotation is refused, so anchors never overlap.
            If AnnotationAtPosition(newLoc, ActiveTag) Then
                Exit Sub
            End If

            .SetNotePosition(index, newPos)
            .CacheHSN(False)
            .gSelectLength = 0
            .RemoveImageSelection()
            ' All anchors are deleted and redrawn so the numbering follows the new order.
            .DeleteAllAnnObjects(5)
            AnnotateNotes(ActiveTag)
            SelectFootnote(ActiveTag, ID, True)
            .MarkExtraDirty()
        End With
    End Sub

    Public Sub DeleteFootnote(ActiveTag As Short, ID As Integer)
        ' if footnote associated with image, image is pointed to by (PageIndex, NoteIndex) 
        ' if footnote is text, text structure is handled separately by calling procedure.  
        ' In this case user has selected footnote text in footnote window and had done 
        ' Edit/Cut or Delete Note
        On Error GoTo errHandler

        ' ID -1 means no footnote is selected, so there is nothing to delete.
        If ID = -1 Then Exit Sub
        With Document(ActiveTag)
            Dim msg As String, caption As String, prompt As Integer, button As Integer, ret As Integer
            If Not bDeleteNoteWarningDisabled Then
                If noteIsBubbleNote(.GetNoteText(NoteIndexOfID(ActiveTag, ID))) Then
                    If gTTBubbleEditEnabled Then
                        msg = GetMsg(8835)
                        caption = GetMsg(8836)
                        prompt = MB_YESNO
                        button = MB_ICONQUESTION
                        Dim checkboxEnabled As Boolean = False
                        ret = DALNELIOBox(msg, caption, prompt, button, checkboxEnabled, 0)
                    Else
                        ' While bubble editing is disabled, a bubble note cannot be deleted here
                        ' unless the warning is turned off.
                        Beep()
                        Exit Sub
                    End If

                Else
                    caption = GetMsg(8837)
                    msg = GetMsg(8838)
                    button = MB_YESNO 'yes/no
                    prompt = MB_ICONQUESTION 'question mark
                    Dim checkboxEnabled As Boolean = False
                    ret = DALNELIOBox(caption, msg, button, prompt, checkboxEnabled, 0)
                End If
                ' Only Yes goes on to delete; any other answer leaves the note
                ' untouched.
                If ret <> IDYES Then Exit Sub
            End If
            ExitImageAnimationModes(ActiveTag)
            CheckNoteStatus(ActiveTag)
            ' The open footnote is closed first so its text is written back before its record is
            ' marked deleted.
            If FootnoteIsOpen(ActiveTag) Then CloseFootnote(ActiveTag)
            ' remove anchor from textbox if anchor is visible
            With .TextBox1
                If .Visible Then
                    If NoteTextAnchorSelect(ActiveTag, ID) Then
                        ' Clearing the tag, colour, underline and superscript turns the anchor
                        ' back into ordinary text.
                        .HTag = 0
                        .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                        .FontUnder = MAKE_UNDERLINE(0, 0, TextUnderlineConstants.TX_BLACK)
                        RemoveSuperScript(ActiveTag)
                    End If
                End If
            End With
            ' remove anchor from imagecontrol if anchor is visible
            If GetImageControlVisible(.ImageControl) Then
                .DeleteAllAnnObjects(5)
            End If
            MarkNoteForDeletionAndDeleteNotePage(ActiveTag, ID)
            ' The cached highlight and note data is rebuilt after the deletion so the redraw below
            ' no longer includes the deleted note.
            .CacheHSN(False)
            .UncacheHSN(False)
            If GetImageControlVisible(.ImageControl) Then
                AnnotateNotes(ActiveTag)
                VirInvalidate()
            End If
            If .TextBox1.Visible Then
                ' Renumbering runs after the anchor is removed so the remaining footnote numbers
                ' close the gap.
                fixFootnoteNumbersText(ActiveTag) 'new #'s & supersript)
                .TextBox1.SelLength = 0
                .TextBox1.Focus()
            End If
            .MarkExtraDirty()
            ' All three selection and open markers are reset so no later call refers to the
            ' deleted ID.
            .FootnoteID = -1
            .OpenFootnoteIndex = -1
        End With
        gSelectedFootnoteID = -1
        CheckNoteStatus(ActiveTag)
        Exit Sub

errHandler:
        Assert(False, "DeleteFootnote")
        Resume Next
    End Sub

    Private Sub DeleteAllNotesOnCurrentPageOfImage(Index As Short)
        On Error GoTo errHandler

        ' Closing first lets CloseFootnote save into a record that still exists before the count
        ' drops to 0.
        If FootnoteIsOpen(Index) Then CloseFootnote(Index)
        Dim i As Short, ID As Integer
        With Document(Index)
            For i = 1 To .GetNumNotes()
                ID = .GetNoteIdent(i)
                MarkNoteForDeletionAndDeleteNotePage(Index, ID)
            Next
            ' Marking alone leaves the records in place; setting the count to 0 drops them all.
            .SetNumNotes(0)
            .CacheHSN(False)
        End With
        Exit Sub

errHandler:
        Assert(False, "DeleteAllNotesOnCurrentPageOfImage")
        Resume Next
    End Sub

    ''' <summary>
    ''' Invisible notes are marked deleted but the note count is not reduced, so the redraw skips
    ''' them by their -1 ID.
    ''' </summary>
    Public Sub DeleteInvisibleNotesOnCurrentPageOfImage(Index As Short)
        ' Sometimes OCR output has invisible notes which are sometimes visible annotations in Pads
        ' For purposes of read previous and next paragraph, these invisible notes cause problems
        On Error GoTo errHandler

        Dim i As Short, ID As Integer
        With Document(Index)
            For i = 1 To .GetNumNotes()
                If .IsInvisibleNote(i) Then
                    ID = .GetNoteIdent(i)
                    MarkNoteForDeletionAndDeleteNotePage(Index, ID)
                End If
            Next
            .DeleteAllAnnObjects(5)
            .CacheHSN(False)
            .UncacheHSN(False)
            VirInvalidate()
            AnnotateNotes(Index)
        End With
        Exit Sub

errHandler:
        Assert(False, "DeleteInvisibleNotesOnCurrentPageOfImage")
        Resume Next
    End Sub

    Private Sub DeleteAllHighlightsOnCurrentPageOfImage(Index As Short)
        ' Deletes all highlights on the current page of the image
        With Document(Index)
            ' Language tags are cleared along with the highlights.
            .SetNumHighlights(0)
            .SetNumLangTags(0)
            .CacheHSN(False)
        End With
    End Sub

    Public Sub DeleteAllHighlightsAndNotesOnCurrentPage(Index As Short)
        ' Deletes all highlights and notes (anchors) on current page of the image
        ' Prerequisite is that the highlights and notes precomputed hsn string has been cached 
        With Document(Index)
            ' Image annotations are removed before the note and highlight records they were drawn
            ' from are cleared.
            .ImageControlRemoveAllAnnotations()
            DeleteAllNotesOnCurrentPageOfImage(Index)
            DeleteAllHighlightsOnCurrentPageOfImage(Index)
        End With
    End Sub

    ''' <summary>
    ''' Returns False only when the column note is dirty and saving it fails, in which case the
    ''' window stays open.
    ''' </summary>
    Public Function CloseColumnNoteWindow(ActiveTag As Short, ChoicesNum As Short) As Boolean

        CloseColumnNoteWindow = True ' assume succeed
        With Document(ActiveTag)
            .getColumnNote()
            If .ColumnNoteIsDirty Then
                If SaveColumnNoteFileChoices(ActiveTag, ChoicesNum) Then
                    KWSLogDataPoint(Datapoints.ActionIndex.CLOSECOLUMNNOTES, "")

                    CloseColumnNote(ActiveTag)
                Else
                    CloseColumnNoteWindow = False
                End If
            Else
                KWSLogDataPoint(Datapoints.ActionIndex.CLOSECOLUMNNOTES, "")

                CloseColumnNote(ActiveTag)
            End If
            ' An untitled text document left with no text and no OLE object is closed without a
            ' save prompt.
            If .IsDisplayingText And .bIsUntitled And Not .TextBox.Text <> "" And Not .TextBox.OleObject <> "" Then
                .MarkClean()
                .Close()
            End If
        End With
    End Function
    '---------------------------------------------------------------------
    Public Sub CloseColumnNote(ByVal ActiveTag As Short)
        On Error GoTo GeneralErrorHandler

        ' Close the column note window.  Resize column note to take up the full window.
        If ActiveTag <= 0 Then Exit Sub
        If ReadingInProgress() Then StopReadingCommand()
        Dim ColNumber As Integer
        With Document(ActiveTag)
            If Not .gColumnNoteOpened Then Exit Sub

            ' GUI updates are held off while the column note text box and its labels are torn
            ' down.
            bPreventGUIUpdates = True
            .TextBox = .noteTextBox
            ClearReadingSelections()
            .CacheHSN(False)

            For ColNumber = 0 To .notedata.cNumber - 1
                If .colNoteWTPanel.Controls.Contains(.colHeaderLabel(ColNumber)) Then
                    ' Handlers are removed before each label is taken off the panel, and only for
                    ' labels still on it.
                    RemoveHandler .colHeaderLabel(ColNumber).MouseDown, AddressOf .headerLabel_MouseDown
                    RemoveHandler .colHeaderLabel(ColNumber).MouseMove, AddressOf .headerLabel_MouseMove
                    RemoveHandler .colHeaderLabel(ColNumber).MouseUp, AddressOf .headerLabel_MouseUp
                    .colNoteWTPanel.Controls.Remove(.colHeaderLabel(ColNumber))
                End If
            Next
            ' A hidden column note has already been untiled by HideColumnNote, so it is not
            ' untiled a second time.
            If .gColumnNoteHidden Then
                .gColumnNoteHidden = False
            Else
                UnTileDocs(ActiveTag)
            End If
            .noteTextBox.ClearAll()
            .notedata = Nothing
            .noteTextContents = Nothing
            .gColumnNoteOpened = False
            .noteFileName = Nothing
            .FileIsColumnNotesFile = False
            ' With gColumnNoteOpened now False, these flags must not later trigger ShowColumnNote.
            .closedByFootnote = False  ' make sure that these flags are all false
            .closedByReview = False
            .closedBySplitDraft = False
            .closedByConceptMap = False
            If GetImageControlVisible(.ImageControl) Then
                ImgControlSetFocus(.ImageControl)
            Else
                If .TextBox1.Visible Then
                    .TextBox = .TextBox1
                    .TextBox.Focus()
                End If
            End If
        End With
        bPreventGUIUpdates = False
        SetFileGUIState(ActiveTag, False)
        EnableStudySkills(True)
        Exit Sub

GeneralErrorHandler:
        Assert(False, "CloseColumnNote")
        Resume Next
    End Sub

    ''' <summary>
    ''' Hides the pane but keeps notedata and gColumnNoteOpened, so ShowColumnNote can bring it
    ''' back.
    ''' </summary>
    Public Sub HideColumnNote(ByVal ActiveTag As Short)
        On Error GoTo GeneralErrorHandler

        ' Hide the column note window.  Resize column note to take up the full window.
        If ActiveTag <= 0 Then Exit Sub
        If ReadingInProgress() Then StopReadingCommand()
        With Document(ActiveTag)
            If Not .gColumnNoteOpened Then Exit Sub
            ' gColumnNoteHidden guards against untiling twice.
            If .gColumnNoteHidden Then Exit Sub
            .gColumnNoteHidden = True

            bPreventGUIUpdates = True
            .TextBox = .noteTextBox
            UnTileDocs(ActiveTag)

            If GetImageControlVisible(.ImageControl) Then
                ImgControlSetFocus(.ImageControl)
            Else
                If .TextBox1.Visible Then
                    .TextBox = .TextBox1
                    .TextBox.Focus()
                End If
            End If
        End With
        bPreventGUIUpdates = False
        SetFileGUIState(ActiveTag, False)
        EnableStudySkills(True)

        Exit Sub
GeneralErrorHandler:
        Assert(False, "CloseColumnNote")
        Resume Next
    End Sub

    Public Sub ShowColumnNote(ByVal ActiveTag As Short)
        On Error GoTo GeneralErrorHandler

        ' Show the column note window if hidden.  Resize column note to take up 1/2 of the  window.
        If ActiveTag <= 0 Then Exit Sub
        With Document(ActiveTag)
            If Not .gColumnNoteOpened Then Exit Sub
            .gColumnNoteHidden = False
            ' Showing the pane clears every closedBy flag, so a later close does not try to reopen
            ' it.
            .closedByFootnote = False  ' make sure that these flags are all false
            .closedByReview = False
            .closedBySplitDraft = False
            .closedByConceptMap = False
            .TextBox = .noteTextBox
            TileDocs(5, ActiveTag, 0)
        End With
        bPreventGUIUpdates = False
        SetFileGUIState(ActiveTag, False)
        EnableStudySkills(True)
        Exit Sub
GeneralErrorHandler:
        Assert(False, "ShowColumnNote")
        Resume Next
    End Sub
    '---------------------------------------------------------------------
    Public Sub CloseOutlineWindow(ByVal ActiveTag As Short)
        On Error GoTo GeneralErrorHandler

        ' Close the outline window and restore the column note if it was hidden
        If ActiveTag <= 0 Then Exit Sub
        If ReadingInProgress() Then StopReadingCommand()
        With Document(ActiveTag)
            bPreventGUIUpdates = True
            .TextBox = .TextBox3
            ClearReadingSelections()
            .CacheHSN(False)
            UnTileDocs(ActiveTag)
            .TextBox3.ClearAll()
            If GetImageControlVisible(.ImageControl) Then
                ImgControlSetFocus(.ImageControl)
            Else
                If .TextBox1.Visible Then
                    .TextBox = .TextBox1
                    .TextBox.Focus()
                End If
            End If
        End With
        With Document(ActiveTag)
            ' If a footnote or other pane hid the column note, it is shown again. TextBox is then
            ' set back to the main text box, because ShowColumnNote leaves it on the note box.
            If .gColumnNoteHidden And .gColumnNoteOpened Then
                ShowColumnNote(ActiveTag)
                .TextBox = .TextBox1
            End If
        End With
        bPreventGUIUpdates = False
        SetFileGUIState(ActiveTag, False)
        EnableStudySkills(True)
        Exit Sub
GeneralErrorHandler:
        Assert(False, "CloseOutlineWindow")
        Resume Next
    End Sub
    ' Release the footnote window.  All footnote text is gone forever.
    Public Sub CloseFootnote(ByVal ActiveTag As Short)
        On Error GoTo GeneralErrorHandler

        If ActiveTag <= 0 Then Exit Sub
        If ReadingInProgress() Then StopReadingCommand()
        With Document(ActiveTag)
            ' An index of 0 or less means no footnote pane is open.
            If .OpenFootnoteIndex <= 0 Then Exit Sub
            bPreventGUIUpdates = True ' so we don't process a LostFocus() while the textbox is being destroyed
            .TextBox = .TextBox2
            Dim msg As String
            ' Pane text is saved before FlushFootnote and ClearAll, because ClearAll empties
            ' TextBox2. Only type-1 notes take the text.
            If .GetNoteType(.OpenFootnoteIndex) = 1 Then
                .SetNoteText(.OpenFootnoteIndex, .TextBox.Text)
            Else
                msg = "CloseFootnote: not footnote"
                Assert(False, msg)
            End If
            ClearReadingSelections()
            .CacheHSN(False)
            FlushFootnote(ActiveTag)
            UnTileDocs(ActiveTag)
            .TextBox2.ClearAll()
            .FootnoteID = -1
            CheckNoteStatus(ActiveTag)
            If GetImageControlVisible(.ImageControl) Then
                ImgControlSetFocus(.ImageControl)
            Else
                If .TextBox1.Visible Then
                    .TextBox = .TextBox1
                    .TextBox.Focus()
                End If
            End If
            .OpenFootnoteIndex = -1
        End With
        ' The anchor of the last selected footnote is deselected before the selection ID is
        ' cleared.
        SelectFootnote(ActiveTag, gSelectedFootnoteID, False)
        gSelectedFootnoteID = -1
        bPreventGUIUpdates = False
        SetFileGUIState(ActiveTag, False)
        EnableStudySkills(True)
        With Document(ActiveTag)
            ' closedByFootnote is set when OpenFootnote hid the column note, so the column note
            ' comes back here.
            If .closedByFootnote And .gColumnNoteOpened Then
                ShowColumnNote(ActiveTag)
                .TextBox = .TextBox1
            End If
        End With
        Exit Sub
GeneralErrorHandler:
        Assert(False, "CloseFootnote")
        Resume Next
    End Sub
    '------------------------------------------------------------------------
    '   Purpose:    Open the column note window. Load the column note file (if any)
    '	Inputs:	    ActiveTag	identifies child window to operate on
    '   Returns:    True if user successfully loads column note file 
    '                   or chooses to continue w/o loading a file.  Otherwise returns false.
    '------------------------------------------------------------------------
    Public Function OpenColumnnote(ActiveTag As Short, callFromButton As Boolean) As Boolean

        ' Returns False if the picker or the open-file dialog is cancelled; on those paths the
        ' scroll position and GUI state are left unchanged.
        Dim returnPick As Boolean = False
        With Document(ActiveTag)
            If .notedata Is Nothing Then .notedata = New ColumnnoteFiles.ColumnNoteData  ' ExpandWindowToFullRight() code resulted in Button2_Click() being called which tries to use .notedata to closecolumnotewindows when new table is picked from the colnote!
            .noteTextContents = .notedata.contents  'set noteTextContents to it
            .ColumnNoteUndo.ClearUndo()
        End With

        If frmExtractToColNote.Visible Then
            frmNotePicker.StartPosition = FormStartPosition.Manual
            frmNotePicker.Location = Document(ActiveTag).PointToScreen(New Point(frmExtractToColNote.Right + 20, Document(ActiveTag).TextBox1.Top + 10))
        End If
        If frmNotePicker.ShowDialog = DialogResult.OK Then
            If Document(ActiveTag).blankTablePicked Then  ' create a new file
                KWSLogDataPoint(Datapoints.ActionIndex.NEWCOLUMNNOTES, "")
                CreateColumnNote(ActiveTag)
            Else
                KWSLogDataPoint(Datapoints.ActionIndex.OPENCOLUMNNOTES, "")
                If Not OpenColumnnoteFile(ActiveTag, GetMsg(8834), False, callFromButton) Then ' if they press cancel while in open file dialog
                    returnPick = False
                    GoTo endOfFunction
                End If
            End If
            returnPick = True
        Else
            returnPick = False
            GoTo endOfFunction
        End If

        Document(ActiveTag).noteTextBox.ScrollVert = 0
        SetFileGUIState((ActiveTag), False)

        ' below resets to default table look
        If returnPick Then
            Document(ActiveTag).tableLookIsDirty = False
        End If
        Return returnPick

endOfFunction:
        Return returnPick

    End Function
    ' Create the Footnote window for the given footnote.  Move the given footnote text to the new
    ' window.
    Public Sub OpenFootnote(ActiveTag As Short, ID As Integer, Position As Integer)
        On Error GoTo GeneralErrorHandler

        If ActiveTag <= 0 Then Exit Sub
        bPreventGUIUpdates = True ' stop GUI flashing
        StopIfReading()
        With Document(ActiveTag)
            ' Opening the footnote that is already open toggles it closed.
            If ID = .FootnoteID Then
                bPreventGUIUpdates = False
                CloseFootnote(ActiveTag)
                Exit Sub
            End If
            FlushFootnote(ActiveTag)  ' Will dissociate any footnote currently displayed in the footnote window
            SelectFootnote(ActiveTag, ID, True) ' If note was already highlighted, refresh (redraw) annotation.
        End With
        Dim index As Short
        index = NoteIndexOfID(ActiveTag, ID)  ' save tracking of the footnote object.


        ' 12/23/2020 Bugs 1631 and 1632 -- footnote textboxes show Unable to display text message
        ' when a bubble note is opened with the mouse due to the OCR text being reloaded which reset STATE to not reading
        ' 11/11/2021 Bug 1806 16530--Illegal character replacement happens to document text when Show Notes option is set to "Off". A bubble note hyperlink in the form of ? or @ is displayed in the text.
        ' The illegal characters to display as ? or @ happens right after reloading the OCR text.  Thus, if bubble note
        ' is open then don't call FlushAndLoadOCRText().
        If noteIsBubbleNote(Document(ActiveTag).GetNoteText(index)) Then
            ' Bubble notes open as a popup instead of the footnote pane and return before any
            ' tiling.
            If GetImageControlVisible(Document(ActiveTag).ImageControl) Then
                frmBubbleHelp.popupBubbleHelp(ActiveTag, index, 0, 0)
            Else
                With Document(ActiveTag).TextBox
                    Dim bstart As Integer = .SelStart ' popupBubbleHelp() will fill bstart and bLength as needed for reading text
                    Dim bLength As Integer = .SelLength
                    frmBubbleHelp.popupBubbleHelp(ActiveTag, index, bstart, bLength)
                    ' popupBubbleHelp can change bstart and bLength, so the selection is set from
                    ' them afterwards.
                    .SelLength = bLength
                    .SelStart = bstart
                End With

            End If
            bPreventGUIUpdates = False
            Exit Sub
        End If
        With Document(ActiveTag)
            .UndoSplitWindow()
            ' Hiding the column note and setting closedByFootnote lets CloseFootnote show it
            ' again.
            If .noteTextBox.Visible Then .closedByFootnote = True : HideColumnNote(ActiveTag) ' close colnote; save position where we left off
            .OpenFootnoteIndex = index
            TileDocs(2, ActiveTag, 0)  ' open Footnote window
            If GetImageControlVisible(.ImageControl) Then
                If Document(ActiveTag).GetNoteType(Document(ActiveTag).OpenFootnoteIndex) = 1 Then
                    ' A Position of -1 means no image position was given, so the existing image
                    ' selection is highlighted instead.
                    If Position <> -1 Then
                        SetImageSelectionAndScroll(ActiveTag, Position, 0)
                    Else
                        .HighlightImageSelection(1)
                    End If
                Else
                    ScrollTextOrStickyNote(ActiveTag, Document(ActiveTag).OpenFootnoteIndex)
                End If
            End If
            .FootnoteID = ID
        End With
        DisplayFootnotePage(ActiveTag)
        With Document(ActiveTag)
            If .TextBox1.Visible Then .TextBox1.SelLength = 0
        End With
        autoSpellQueSpellCheck(ActiveTag)
        gSelectedFootnoteID = ID
        bPreventGUIUpdates = False

        If Document(ActiveTag).IsDisplayingText Then
            ChangeGUIFileType(ActiveTag, TextFileType, False)
        Else
            ChangeGUIFileType(ActiveTag, ImageFileType, False)
        End If
        EnableStudySkills(False)
        With Document(ActiveTag)
            .TextBox2.Focus()
            EnablePageMenus(False)
            If gReadFootnoteWhenOpened Then
                ' Pending window messages from tiling and focus are processed before reading
                ' starts in TextBox2.
                System.Windows.Forms.Application.DoEvents()
                .TextBox = .TextBox2
                .TextBox2.Focus()
                StartReadingWithNoWarning() ' assume that FN reading is initiated by AutoRead (seek highest orig doc)
            End If
        End With
        Exit Sub
GeneralErrorHandler:
        Assert(False, "OpenFootnote")
        Resume Next
    End Sub
    ' Add a new record to the DALNELIO structure.  It is essentially a footnote record with 
    ' no footnote text filled in.
    Public Function AddDALNELIONoteRecord(Index As Short) As Short
        ' Appends an empty type-1 note record and returns its index, which is the new note count.
        On Error GoTo GeneralErrorHandler

        Dim i As Short, NoteNumber As Short, NumNotes As Short
        With Document(Index)
            NumNotes = .GetNumNotes()
            For i = 1 To NumNotes ' set highestNoteID to be the largest value, but not less than current value
                If .GetNoteIdent(i) > .HighestNoteID Then .HighestNoteID = .GetNoteIdent(i)
            Next i
            NumNotes = NumNotes + 1 ' Set up record in notes structure
            .SetNumNotes(NumNotes)
            ' HighestNoteID is first raised to the largest existing ID, so the new ID is always
            ' above every current one. Example: IDs 3 and 7 with HighestNoteID 5 give a new ID of
            ' 8.
            .HighestNoteID = .HighestNoteID + 1
            .SetNoteIdent(NumNotes, .HighestNoteID)
            .SetNoteType(NumNotes, 1)
            .SetNoteText(NumNotes, "")
            AddDALNELIONoteRecord = NumNotes
        End With
        Exit Function

GeneralErrorHandler:
        Assert(False, "AddDALNELIONoteRecord")
        Resume Next
    End Function
    '==================================================================================================
    Private Sub MarkNoteForDeletionAndDeleteNotePage(Index As Short, ID As Integer)
        ' Remove triple word image associated with the note.  Also, remove the note image
        ' if image marker was deleted by the user.
        ' Mark the given note as deleted.  It isn't really deleted until the main doc is saved.

        DeleteNotePage(Index, ID)  ' delete image associated with the note, if image sent to PadWriter

        ' Only the first record with this ID is cleared. The record and the note count stay as
        ' they are; callers rebuild or reset them.
        Dim i As Short
        With Document(Index)
            For i = 1 To .GetNumNotes()
                If .GetNoteIdent(i) = ID Then
                    .SetNoteIdent(i, -1) ' Set the note's ID to nothing.
                    Exit For
                End If
            Next
        End With
    End Sub
    ''' <summary>
    ''' AnnotateNotes 
    ''' draw footnote anchor objects for notes which not invisible or are bubble notes with hyerlink
    ''' </summary>
    ''' <param name="DocTag">int tag or index of the image</param>
    Public Sub AnnotateNotes(DocTag As Short)
        On Error GoTo GeneralErrorHandler
        With Document(DocTag)
            'for pdf files don't proceed if ctr.currpage is nothing which is the case for auto-read
            If .CurrentPage Is Nothing OrElse Not .CurrentPage.ContainsTextPicture Then Exit Sub

            ' Draw the annotations for the footnote anchors
            Dim i As Integer
            Dim notePrevPages As Short
            Dim numNotesSeen As Short
            ' save the text of sticky and note objects to notearraydata() to restore after remarking
            .StoreStickyOrTextNoteStrings()
            ' The sticky and text note strings are stored just above, before their objects are
            ' deleted, so DrawStickyOrText can restore them. Old anchors are removed and notes
            ' sorted even when ShowNoteAnns is off, so hiding notes leaves no stale anchors.
            .DeleteAllAnnObjects(ACCESSIBLEIMAGELib.OCR_REGION_TYPE.OCR_REGION_TEXT_NOTE_PICTURE)
            SortNotes(DocTag)

            If Not .ShowNoteAnns Then Exit Sub

            notePrevPages = GetPrevPagesFootNoteCount(DocTag, .CurrentPage)
            numNotesSeen = 0

            ' For all notes associated with the given page (Index) and having visible marks,
            ' draw annotation.

            For i = 1 To .GetNumNotes()
                ' Notes marked for deletion have ID -1 and are skipped, though their records stay
                ' until the count is reset.
                If .GetNoteIdent(i) > 0 Then
                    If .IsStickyOrTextNote(i) Then
                        DrawStickyOrText(DocTag, i, .GetNoteText(i))
                    Else
                        If Not .IsInvisibleNote(i) Then
                            If noteIsBubbleNote(.GetNoteText(i)) Then
                                If BubbleNoteHasHyperlink(.GetNoteText(i)) Then
                                    DrawFootnoteAnchor(DocTag, .ImageControl, i, "@")
                                Else
                                    DrawFootnoteAnchor(DocTag, .ImageControl, i, "?")
                                End If
                            Else
                                numNotesSeen += 1
                                ' Footnote numbers carry on from earlier pages. Example: with 4
                                ' footnotes on earlier pages, the second footnote here is drawn as
                                ' Str$(6), which is " 6" with a leading space.
                                DrawFootnoteAnchor(DocTag, .ImageControl, i, Str$(notePrevPages + numNotesSeen))
                            End If
                        End If
                    End If
                End If
            Next
        End With

        Exit Sub
GeneralErrorHandler:
        Assert(False, "AnnotateNotes")
        Resume Next
    End Sub

#End Region

End Module
