' Handles mouse events for the main TextBox3 editor and the keyboard, mouse and focus events of
' the column-note editor noteTextBox. For TextBox3, pixel positions are scaled to twips, shifted
' by the scroll offsets and mapped to a paragraph and character with XYToCur. They are then looked
' up in conMap to choose the cursor shape and the CursorLocation value. On mouse-up, an outline
' selection is trimmed to the node or note where it began. The noteTextBox handlers first point
' the form's shared TextBox field at noteTextBox and keep notedata and its undo history in step
' with the typed text, then pass most events on to the matching shared TextBox_ handler.
' Mouse-down and mouse-up share gColnotePrevPar, gColnotePrevChar and gColnoteSelecting, so a
' column-note selection is adjusted only after a left-button press has recorded its start.
Imports Cydeto.clsWindow
Imports Cydeto.ModernUI
Imports KwsFileConversion
Imports KwsOcrInterface
Imports Microsoft.VisualBasic

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements IChildDocument

    'GET LAST MOUSE POINTER LOCATION (IN C.S.S.)
    Private Sub TextBox3_MouseMoveEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseMoveEvent) Handles TextBox3.MouseMoveEvent
        ' Picks the cursor shape and CursorLocation for the pointer position. Neither is reset
        ' first, so any branch that assigns nothing leaves the previous cursor and location in
        ' place. This happens for a node with neither children nor note, or for a hidden note
        ' found by noteAt.
        Dim tmpPar, tmpChar, tmpRow, tmpCell As Integer
        Dim TextBox As AxATX45Lib.AxATX45
        Dim cNode As BrainStormer.ConceptNode
        Dim rtn As Int16

        TextBox = TextBox3
        ' Type 3 sub-documents use this branch and never pass the move on to TextBox_MouseMove.
        If IsSubDocument And SubDocumentType = 3 Then
            ' Pixel coordinates are multiplied by gTwipsPerPixel and shifted by the scroll offsets
            ' before XYToCur runs. Its status in rtn is not checked, and the paragraph and
            ' character land in tmpPar and tmpChar.
            rtn = TextBox.XYToCur(eventArgs.x * gTwipsPerPixel + TextBox.ScrollHorz, eventArgs.y * gTwipsPerPixel + TextBox.ScrollVert, tmpPar, tmpChar)
            ' Note paragraphs are tried with noteAt further down, and only when nodeAt finds no
            ' node for this paragraph.
            cNode = conMap.nodeAt(tmpPar)
            If Not cNode Is Nothing Then
                ' Characters 0 to 2 of the node's own paragraph form its prefix area. Within it, a
                ' pointer at or right of the node's Indent shows the node icon for nodes with tree
                ' children; otherwise the note icon test runs.
                If ((cNode.ParNumber = tmpPar) And (tmpChar >= 0) And (tmpChar <= 2)) Then
                    If eventArgs.x * gTwipsPerPixel >= cNode.Indent Then
                        If cNode.HasTreeChildren() Then
                            Me.Cursor = Cursors.Hand
                            CursorLocation = cursorLoc.NODEICON
                        Else
                            If cNode.Note IsNot Nothing Then
                                ' The note icon sits at character PrefixLength - 2 and is
                                ' clickable only while the note is hidden. With PrefixLength 4 the
                                ' icon is character 2, inside the 0 to 2 range handled here. With
                                ' PrefixLength 5 it is character 3, which the Else branch below
                                ' catches.
                                If ((cNode.Note.Visible = False) And (tmpChar = cNode.PrefixLength - 2)) Then
                                    Me.Cursor = Cursors.Hand
                                    CursorLocation = cursorLoc.NOTEICON
                                Else
                                    Me.Cursor = Cursors.Default
                                    CursorLocation = cursorLoc.OTHER
                                End If
                            End If
                        End If
                    Else
                        ' The pointer is left of the node's Indent, in the blank indent area.
                        Me.Cursor = Cursors.Arrow
                        CursorLocation = cursorLoc.INDENT
                    End If
                Else
                    ' This repeats the note icon test for characters beyond the prefix range, so
                    ' icons at character 3 or later are still found.
                    If ((cNode.ParNumber = tmpPar) And (cNode.Note IsNot Nothing)) Then
                        If ((cNode.Note.Visible = False) And (tmpChar = cNode.PrefixLength - 2)) Then
                            Me.Cursor = Cursors.Hand
                            CursorLocation = cursorLoc.NOTEICON
                        Else
                            Me.Cursor = Cursors.Default
                            CursorLocation = cursorLoc.OTHER
                        End If
                    Else
                        Me.Cursor = Cursors.Default
                        CursorLocation = cursorLoc.OTHER
                    End If
                End If
            Else
                'see if mouse is over a note
                cNode = conMap.noteAt(tmpPar)
                If cNode IsNot Nothing Then
                    ' For a note paragraph only character 0 is tested. The hand appears there only
                    ' while the note is visible, the opposite of the hidden-note test above.
                    If (cNode.Note.ParNumber = tmpPar And tmpChar = 0) Then
                        If (eventArgs.x * gTwipsPerPixel >= cNode.Note.Indent) Then
                            If cNode.Note.Visible Then
                                Me.Cursor = Cursors.Hand
                                CursorLocation = cursorLoc.NOTEICON
                            End If
                        Else
                            Me.Cursor = Cursors.Arrow
                            CursorLocation = cursorLoc.INDENT
                        End If
                    Else
                        Me.Cursor = Cursors.Default
                        CursorLocation = cursorLoc.OTHER
                    End If
                End If
            End If
        Else
            ' Outside the type 3 sub-document, hover detection runs only in outline view and only
            ' while no mouse button is held. The pressed-button branches do nothing.
            If GetDocView() = DOCVIEW.outline Then
                ' tmpRow and tmpCell receive the paragraph and character from XYToCur, so the
                ' tests below mirror the sub-document branch.
                rtn = TextBox.XYToCur(eventArgs.x * gTwipsPerPixel + TextBox.ScrollHorz, eventArgs.y * gTwipsPerPixel + TextBox.ScrollVert, tmpRow, tmpCell)
                If eventArgs.button = vbOldSchoolLeftButton Then
                    If gOutlineDraging Then
                    End If
                ElseIf eventArgs.button = vbOldSchoolRightButton Then
                ElseIf eventArgs.button = vbOldSchoolMiddleButton Then
                Else
                    'no mouse button pressed, check if the mouse hovers over a element
                    cNode = conMap.nodeAt(tmpRow)
                    If cNode IsNot Nothing Then
                        If ((cNode.ParNumber = tmpRow) And (tmpCell >= 0) And (tmpCell <= 2)) Then ' Is the mouse hover over the first, second or third cell?
                            If eventArgs.x * gTwipsPerPixel >= cNode.Indent Then ' is there space between the left of the cell and the text
                                If cNode.HasTreeChildren() Then
                                    Me.Cursor = Cursors.Hand
                                    CursorLocation = cursorLoc.NODEICON
                                Else
                                    If cNode.Note IsNot Nothing Then
                                        If ((cNode.Note.Visible = False) And (tmpCell = cNode.PrefixLength - 2)) Then
                                            Me.Cursor = Cursors.Hand
                                            CursorLocation = cursorLoc.NOTEICON
                                        Else
                                            Me.Cursor = Cursors.Default
                                            CursorLocation = cursorLoc.OTHER
                                        End If
                                    End If
                                End If
                            Else
                                Me.Cursor = Cursors.Arrow
                                CursorLocation = cursorLoc.INDENT
                            End If
                        Else
                            If ((cNode.ParNumber = tmpRow) And (cNode.Note IsNot Nothing)) Then
                                If ((cNode.Note.Visible = False) And (tmpCell = cNode.PrefixLength - 2)) Then
                                    Me.Cursor = Cursors.Hand
                                    CursorLocation = cursorLoc.NOTEICON
                                Else
                                    Me.Cursor = Cursors.Default
                                    CursorLocation = cursorLoc.OTHER
                                End If
                            Else
                                Me.Cursor = Cursors.Default
                                CursorLocation = cursorLoc.OTHER
                            End If
                        End If
                    Else
                        'see if mouse is over a note
                        cNode = conMap.noteAt(tmpRow)
                        If cNode IsNot Nothing Then
                            If (cNode.Note.ParNumber = tmpRow And tmpCell = 0) Then
                                If (eventArgs.x * gTwipsPerPixel >= cNode.Note.Indent) Then
                                    If cNode.Note.Visible Then
                                        Me.Cursor = Cursors.Hand
                                        CursorLocation = cursorLoc.NOTEICON
                                    End If
                                Else
                                    Me.Cursor = Cursors.Arrow
                                    CursorLocation = cursorLoc.INDENT
                                End If
                            Else
                                Me.Cursor = Cursors.Default
                                CursorLocation = cursorLoc.OTHER
                            End If
                        End If
                    End If
                End If
            End If
            ' Clears only the local TextBox variable, which shadows the form's TextBox field
            ' inside this method.
            TextBox = Nothing
            ' Only the path outside the type 3 sub-document hands the move to the shared
            ' TextBox_MouseMove.
            TextBox_MouseMove(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
        End If

    End Sub


    ''' <summary>
    ''' Finishes mouse actions on TextBox3. In a type 3 sub-document it applies highlighting and
    ''' reading actions and may close the form. Otherwise it ends outline drags, trims an outline
    ''' selection to the node or note where it began and calls TextBox_MouseUp.
    ''' </summary>
    Private Sub TextBox3_MouseUpEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles TextBox3.MouseUpEvent
        ' CHECK IF READ OUT LOUD AUDIO NEEDS TO BE SHIFTED LEFT OR RIGHT

        If IsSubDocument And SubDocumentType = 3 Then
            If eventArgs.button = vbOldSchoolRightButton Then
                ' A right-button release is recorded in SkipClickEvent, and the reading step below
                ' is skipped for it.
                SkipClickEvent = True
            End If

            '--------------------------------------------------------------------------------
            '     Check if in HIGHLIGHTING MODE and if New LEFT MOUSE able to select
            '--------------------------------------------------------------------------------
            If TextBox3.WriteProtect = ATX45Lib.enumWriteProtect.ATX_DEFAULT_WRITE_PROTECT And gInHighlightMode And TextBox3.SelLength > 0 Then
                ' Highlighting runs only when the box has default write protection, highlight mode
                ' is on and some text is selected.
                Highlight.DoHighlight(CShort(Me.Tag), gHighlightColor, gHighlightType, False)
            End If

            If eventArgs.button <> vbOldSchoolRightButton Then
                Reading.ReadingMouseUp(eventArgs.button, TextBox3.SelLength)
            End If

            ' A Tag that converts to zero or less closes the form. CDbl throws if Tag holds text
            ' that is not numeric.
            If CDbl(Me.Tag) > 0 Then
            Else
                Close()
            End If
        Else
            If GetDocView() = DOCVIEW.outline Then
                Dim TextBox As AxATX45Lib.AxATX45
                Dim tmpRow, tmpCell As Int32
                Dim rtn As Int16

                TextBox = TextBox3
                rtn = TextBox.XYToCur(eventArgs.x * gTwipsPerPixel + TextBox.ScrollHorz, eventArgs.y * gTwipsPerPixel + TextBox.ScrollVert, tmpRow, tmpCell)
                ' Every mouse-up in outline view clears all four drag flags, so no drag state
                ' outlives the button release.
                gOutlineDraging = False
                bTextBox3MouseDown = False
                gDragFromSnippetToOutline = False
                gDragFromFloatingWLToOutline = False

                '--------------------------------------------------------------------------------
                '   If We are in select mode, in an element, then select or deselect the element
                '--------------------------------------------------------------------------------
                If gOutlineSelecting And TextBox.SelLength > 0 Then
                    Dim cNode As BrainStormer.ConceptNode
                    ' gOutlinePrevPar and gOutlinePrevChar mark where the selection started. The
                    ' node owning that paragraph bounds the selection; if no node owns it, the
                    ' note lookup below is used instead.
                    cNode = conMap.nodeAt(gOutlinePrevPar)
                    If cNode IsNot Nothing Then
                        ' If the selection reaches above the node's first paragraph, or into its
                        ' prefix characters on that paragraph, it is rebuilt. It then runs from
                        ' the first character after the prefix to the recorded start point.
                        If TextBox.CurPar < cNode.ParNumber Then
                            TextBox.SelLength = 0
                            TextBox.CurPar = cNode.ParNumber
                            TextBox.CurChar = cNode.PrefixLength
                            TextBox.SelToPar = gOutlinePrevPar
                            TextBox.SelToChar = gOutlinePrevChar
                        ElseIf TextBox.CurPar = cNode.ParNumber And TextBox.CurChar < cNode.PrefixLength Then
                            TextBox.SelLength = 0
                            TextBox.CurPar = cNode.ParNumber
                            TextBox.CurChar = cNode.PrefixLength
                            TextBox.SelToPar = gOutlinePrevPar
                            TextBox.SelToChar = gOutlinePrevChar
                        Else
                            ' Moving SelStart forward by the selection length puts the caret at
                            ' the selection's end, so CurPar then gives the paragraph where the
                            ' selection ends.
                            Dim sl As Int32 = TextBox.SelLength
                            TextBox.SelStart += sl
                            ' Node paragraphs run from ParNumber to ParNumber + ParTotal - 1. With
                            ' ParNumber 10 and ParTotal 3, a selection ending in paragraph 14 is
                            ' rebuilt from the start point to paragraph 12, character 30000. One
                            ' ending in paragraph 11 is restored unchanged.
                            If TextBox.CurPar >= cNode.ParNumber + cNode.ParTotal Then
                                TextBox.SelLength = 0
                                TextBox.CurPar = gOutlinePrevPar
                                TextBox.CurChar = gOutlinePrevChar
                                TextBox.SelToPar = cNode.ParNumber + cNode.ParTotal - 1
                                TextBox.SelToChar = 30000
                            Else
                                ' Moving SelStart back and resetting SelLength returns the
                                ' original selection when it already ends inside the node.
                                TextBox.SelStart -= sl
                                TextBox.SelLength = sl
                            End If
                        End If
                    Else
                        cNode = conMap.noteAt(gOutlinePrevPar)
                        If cNode IsNot Nothing Then
                            ' Notes use the same clamping, with character 2 as the first allowed
                            ' position in place of the node's PrefixLength.
                            If TextBox.CurPar < cNode.Note.ParNumber Then
                                TextBox.SelLength = 0
                                TextBox.CurPar = cNode.Note.ParNumber
                                TextBox.CurChar = 2
                                TextBox.SelToPar = gOutlinePrevPar
                                TextBox.SelToChar = gOutlinePrevChar
                            ElseIf TextBox.CurPar = cNode.Note.ParNumber And TextBox.CurChar < 2 Then
                                TextBox.SelLength = 0
                                TextBox.CurPar = cNode.Note.ParNumber
                                TextBox.CurChar = 2
                                TextBox.SelToPar = gOutlinePrevPar
                                TextBox.SelToChar = gOutlinePrevChar
                            Else
                                Dim sl As Int32 = TextBox.SelLength
                                TextBox.SelStart += sl
                                If TextBox.CurPar >= cNode.Note.ParNumber + cNode.Note.ParTotal Then
                                    TextBox.SelLength = 0
                                    TextBox.CurPar = gOutlinePrevPar
                                    TextBox.CurChar = gOutlinePrevChar
                                    TextBox.SelToPar = cNode.Note.ParNumber + cNode.Note.ParTotal - 1
                                    TextBox.SelToChar = 30000
                                Else
                                    TextBox.SelStart -= sl
                                    TextBox.SelLength = sl
                                End If
                            End If
                        End If
                    End If

                    'check if we are deleting any of the nodes
                    OutPalCheckDeleteStatus(cNode)
                    ' OutPalCheckDeleteStatus above receives the node from either lookup, or
                    ' Nothing when neither matched; selecting then ends.
                    gOutlineSelecting = False
                End If

                ' Write protection returns to the default after every outline mouse-up, whatever
                ' the press or selection left it at.
                TextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_DEFAULT_WRITE_PROTECT
                TextBox = Nothing
            End If
            ' The call is made for outline and other views alike, but not for the type 3
            ' sub-document.
            TextBox_MouseUp(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
        End If
    End Sub


#Region "COLNOTE TEXTBOX"

    ''' <summary>
    ''' Makes noteTextBox the current TextBox for the shared handlers. For a change mask of exactly
    ''' 19 it also rewrites the text of the current table row and marks the document dirty before
    ''' passing the change on.
    ''' </summary>
    Private Sub noteTextBox_ATXChange(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_ATXChangeEvent) Handles noteTextBox.ATXChange
        If Not TextBox Is noteTextBox Then
            TextBox = Me.noteTextBox
        End If
        ' Any other mask value goes straight to the shared handler.
        If eventArgs.changedMask = 19 Then
            Dim newText As String
            Dim tmpChar, tmpRow As Integer
            Dim tmpColChar, tmpParChar, tmpTotalChars As Long

            ' A nonzero status from the cell query exits at once, so the change is then not passed
            ' to TextBox_ATXChange either.
            Dim rtn As Int16 = ATX45API.ATX_GETCURCELLINFO(noteTextBox, tmpChar, tmpRow, tmpColChar, tmpParChar, tmpTotalChars)
            If rtn <> 0 Then Exit Sub
            ' The caret is stored in notedata before SaveStateForUndo, so the undo snapshot
            ' carries it.
            notedata.curChar = noteTextBox.CurChar
            notedata.curPar = noteTextBox.CurPar
            ColumnNoteUndo.SaveStateForUndo(notedata)
            getColumnNote()
            noteTextBox.SelLength = 0
            ' Two ATX_SETCURTABLEROWCELL calls on the same row, first with 0, 0 and then with 1,
            ' 1, leave a selection whose text is removed and inserted again unchanged. Any failing
            ' call exits before MarkDirty.
            rtn = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, tmpRow, 0, 0)
            If rtn <> 0 Then Exit Sub
            rtn = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, tmpRow, 1, 1)
            If rtn <> 0 Then Exit Sub
            newText = noteTextBox.SelText
            noteTextBox.SelText = ""
            noteTextBox.SelText = newText
            noteTextBox.SelLength = 0
            MarkDirty()
        End If
        'copy everything to the rest of the application
        TextBox_ATXChange(eventArgs.changedMask, eventArgs.param1, eventArgs.param2)
    End Sub

    Private Sub noteTextBox_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles noteTextBox.ClickEvent
        Dim tmpRow, tmpCell As Integer
        Dim tmpColChar, tmpParChar As Long
        Dim rtn As Int16

        ' A nonzero status from GetCurTableInfo switches the box to
        ' ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT; a zero status restores the default
        ' protection.
        rtn = Me.noteTextBox.GetCurTableInfo(tmpRow, tmpCell, tmpColChar, tmpParChar)
        If rtn <> 0 Then
            Me.noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT
        Else
            Me.noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_DEFAULT_WRITE_PROTECT
        End If

        ' Reading selections are cleared and the page selection refreshed only when focus comes
        ' from another box, so repeated clicks in the note box keep them.
        If Not TextBox Is noteTextBox Then
            ClearReadingSelections()
            TextBox = noteTextBox
            UpdatePageSelection(CShort(Me.Tag))
        End If

        TextBox_Click()
    End Sub

    Private Sub noteTextBox_DblClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles noteTextBox.DblClick
        If Not TextBox Is noteTextBox Then
            ClearReadingSelections()
            TextBox = noteTextBox
            UpdatePageSelection(CShort(Me.Tag))
        End If

        TextBox_DblClick()
    End Sub

    Private Sub noteTextBox_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles noteTextBox.Enter
        lastFocus = DOCFOCUS.colnote

        ' lastFocus is set before this check, so it changes even when captureModule holds no
        ' document for this Tag and the rest is skipped.
        If captureModule.Document(Me.Tag) Is Nothing Then
            Exit Sub
        End If
        If Not TextBox Is noteTextBox Then
            ClearReadingSelections()
            TextBox = noteTextBox
            UpdatePageSelection(CShort(Me.Tag))
        End If

        ' Entering the column note turns highlight mode off for this document.
        If gInHighlightMode Then
            HighlightModeDisable(CShort(Me.Tag))
        End If

        ' Both flags are cleared again in the Leave handler, and SetFileGUIState is called after
        ' each change.
        gColumnNoteGetFocus = True
        gHideShowThirdCol = True
        SetFileGUIState(Me.Tag, False)
        TextBox_GotFocus()
    End Sub

    ''' <summary>
    ''' VisibleChanged fires on hiding as well as showing; the Select call also needs
    ''' gOpeningColumnNotes set and the form itself visible.
    ''' </summary>
    Private Sub noteTextBox_Show(ByVal sender As Object, ByVal e As System.EventArgs) Handles noteTextBox.VisibleChanged
        'select colnotes textbox after returning from editing textbox
        If gOpeningColumnNotes = True And Me.Visible = True Then
            noteTextBox.Select()
        End If
    End Sub

    Private Sub noteTextBox_GotFocus(sender As Object, e As EventArgs) Handles noteTextBox.GotFocus
        If Not TextBox Is noteTextBox Then
            TextBox = noteTextBox
        End If
        ' The separator header is recoloured and redrawn only when its colour actually changes;
        ' LostFocus below makes the reverse swap.
        If lsColumnNoteSep.Clr = colNoteHeaderInactiveColor Then
            lsColumnNoteSep.Clr = colNoteHeaderActiveColor
            ChangeLineStructVisibility(Me, lsColumnNoteSep, True)
        End If
    End Sub

    Private Sub noteTextBox_LostFocus(sender As Object, e As EventArgs) Handles noteTextBox.LostFocus
        ' The inactive colour comes back only when the column note was the last focused part.
        If lastFocus = DOCFOCUS.colnote Then
            If lsColumnNoteSep.Clr = colNoteHeaderActiveColor Then
                lsColumnNoteSep.Clr = colNoteHeaderInactiveColor
                ChangeLineStructVisibility(Me, lsColumnNoteSep, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Routes key-down in the column note. Tab and Shift+Tab move between table cells with write
    ''' protection relaxed for the move, and are not passed on. Every other key records the caret in
    ''' notedata and goes to TextBox_KeyDown.
    ''' </summary>
    Private Sub noteTextBox_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyDownEvent) Handles noteTextBox.KeyDownEvent
        If Not TextBox Is noteTextBox Then
            TextBox = noteTextBox
        End If

        'allow tabbing in colnote to signify a new table cell
        If eventArgs.keyCode = vbKeyTab Then
            Dim tmpChar, tmpRowC, tmpColC, tmpRow, tmpCell, tmpCol As Int16
            Dim tmpColChar, tmpRowChar, tmpRowTotal, tmpCellChar, tmpParChar, tmpTotalChars As Int32
            ' Uses the same write-protect choice as the click handler. A failing row or cell query
            ' then exits with that protection left in place.
            Dim rtn As Int16 = Me.noteTextBox.GetCurTableInfo(tmpChar, tmpRowC, tmpColC, tmpColChar)
            If rtn <> 0 Then
                Me.noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT
            Else
                Me.noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_DEFAULT_WRITE_PROTECT
            End If

            If Me.noteTextBox.GetCurRowInfo(tmpRow, tmpCol, tmpRowChar, tmpRowTotal) <> 0 Then Exit Sub
            If Me.noteTextBox.GetCurCellInfo(tmpRow, tmpCell, tmpCellChar, tmpParChar, tmpTotalChars) <> 0 Then Exit Sub

            ' The current protection is saved so it can be restored after the cell move.
            Dim readOnly_ As Integer = CInt(Me.noteTextBox.WriteProtect)
            Me.noteTextBox.WriteProtect = ATX45Lib.enumWriteProtect.ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT

            If eventArgs.shift = vbOldSchoolShiftMask And eventArgs.keyCode = vbKeyTab Then 'on shift-tab go to the previous cell.
                ' Zeroing shift and keyCode stops the plain Tab test below from also firing, since
                ' shift is now 0.
                eventArgs.shift = 0
                eventArgs.keyCode = 0
                ' From cell 0 of row 0, Shift+Tab moves nowhere. From the first cell of a later
                ' row, it goes to the last cell, tmpCol - 1, of the row above.
                If tmpCell > 0 Then
                    Me.noteTextBox.SetCurTableRowCell(tmpCell - 1, 0, 0)
                ElseIf tmpRow > 0 Then
                    Me.noteTextBox.SetCurTableRow(tmpRow - 1, 0, 0)
                    Me.noteTextBox.SetCurTableRowCell(tmpCol - 1, 0, 0)
                End If
            End If

            If eventArgs.shift = 0 And eventArgs.keyCode = vbKeyTab Then
                eventArgs.keyCode = 0
                ' Tab moves one cell right. From the last cell, tmpCol - 1, it moves to cell 0 of
                ' the next row, first inserting a row when tmpRow is not below tmpRowC - 1. With
                ' tmpCol 3 and tmpRowC 4, Tab in cell 2 of row 3 inserts a row and lands in row 4,
                ' cell 0.
                If tmpCell < tmpCol - 1 Then
                    Me.noteTextBox.SetCurTableRowCell(tmpCell + 1, 0, 0)
                Else
                    If Not tmpRow < tmpRowC - 1 Then Me.noteTextBox.InsertTableRow()
                    Me.noteTextBox.SetCurTableRow(tmpRow + 1, 0, 0)
                    Me.noteTextBox.SetCurTableRowCell(0, 0, 0)
                End If
            End If

            Me.noteTextBox.WriteProtect = readOnly_
        Else
            ' Delete takes an undo snapshot, with the caret, after getColumnNote runs. The caret
            ' is then recorded again for every key.
            If eventArgs.keyCode = vbKeyDelete Then ' DELETING A WORD
                getColumnNote()
                notedata.curChar = noteTextBox.CurChar
                notedata.curPar = noteTextBox.CurPar
                ColumnNoteUndo.SaveStateForUndo(notedata)
            End If
            notedata.curChar = noteTextBox.CurChar
            notedata.curPar = noteTextBox.CurPar
            TextBox_KeyDown(eventArgs.keyCode, eventArgs.shift)
        End If
    End Sub

    Private Sub noteTextBox_KeyPressEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyPressEvent) Handles noteTextBox.KeyPressEvent
        If Not TextBox Is noteTextBox Then
            TextBox = noteTextBox
        End If
        ' Tab is swallowed here because KeyDown already moved between cells; other characters go
        ' on to TextBox_KeyPress.
        If eventArgs.keyAscii = vbKeyTab Then
            eventArgs.keyAscii = 0
        Else
            TextBox_KeyPress(eventArgs.keyAscii)
        End If
    End Sub

    Private Sub noteTextBox_KeyUpEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyUpEvent) Handles noteTextBox.KeyUpEvent
        Dim tmpPar, tmpRowC, tmpColC, tmpColChar, tmpParChar As Integer

        If Not TextBox Is noteTextBox Then
            TextBox = noteTextBox
        End If

        ' Compares the current cell text with the copy in notedata.contents, indexed by tmpPar and
        ' then tmpRowC. An undo snapshot is saved before the new text is stored, so undo brings
        ' back the old text.
        If Me.noteTextBox.GetCurCellInfo(tmpPar, tmpRowC, tmpColC, tmpColChar, tmpParChar) = 0 Then
            Dim newText As String = Me.GetCellText()
            If notedata.contents.Count > tmpPar Then
                If String.Compare(newText, notedata.contents(tmpPar)(tmpRowC)) <> 0 Then
                    ColumnNoteUndo.SaveStateForUndo(notedata)
                    notedata.contents(tmpPar)(tmpRowC) = newText
                End If
            Else
                ' When contents has no entry for tmpPar, for example Count 3 and tmpPar 3,
                ' non-empty text leads to a snapshot and getColumnNote instead of a direct store.
                If newText.Length <> 0 Then
                    ColumnNoteUndo.SaveStateForUndo(notedata)
                    getColumnNote()
                End If
            End If
        End If
        ' The key-up is passed on even when the cell query fails.
        TextBox_KeyUp(eventArgs.keyCode, eventArgs.shift)
    End Sub

    Private Sub notetakingTextBox_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles noteTextBox.Leave
        ' Reverses the flags set in noteTextBox_Enter, and the spell check on leaving uses the
        ' caret position.
        gColumnNoteGetFocus = False
        gHideShowThirdCol = False
        SetFileGUIState(Me.Tag, False)
        If autoSpellEnabled Then autoSpell.autoSpellWordLostFocus(Me.noteTextBox, (Me.noteTextBox.SelStart))
    End Sub
    Private Sub noteTextBox_MouseDownEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles noteTextBox.MouseDownEvent
        If Not TextBox Is noteTextBox Then
            ClearReadingSelections()
            TextBox = noteTextBox
            UpdatePageSelection(CShort(Me.Tag))
        End If

        'SET COLUMN NOTES HIDE/SHOW MENUITEM TEXTS
        mnuHideShowCol.Text = GetMsg(If(notedata.cNumber = 2, 1242, 1227))
        ' The hide/show item text depends on notedata.cNumber being 2, the cover item text on
        ' gSecondColCovered. GetMsg supplies the text for each message number.
        mnuCoverSecondCol.Text = GetMsg(If(gSecondColCovered, 1241, 1222))

        'Close tooltips in TextBox1
        If TextBox1.SelLength > 0 Then TextBox1.SelLength = 0

        ' Track first point where user clicked in note taking
        ' so start of selecting can be correctly determined
        If eventArgs.button = vbOldSchoolLeftButton Then
            Dim rtn As Short
            With noteTextBox
                ' The left-button start point, scaled and scrolled like the other conversions,
                ' goes to gColnotePrevPar and gColnotePrevChar. gColnoteSelecting then enables the
                ' adjustment in the mouse-up handler.
                rtn = .XYToCur(eventArgs.x * gTwipsPerPixel + noteTextBox.ScrollHorz, eventArgs.y * gTwipsPerPixel + noteTextBox.ScrollVert, gColnotePrevPar, gColnotePrevChar)
                gColnoteSelecting = True
            End With
        End If

        TextBox_MouseDown(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    Private Sub noteTextBox_MouseMoveEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseMoveEvent) Handles noteTextBox.MouseMoveEvent
        ' Passes straight to the shared handler, with no hover logic for the note box.
        TextBox_MouseMove(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

    Private Sub noteTextBox_MouseUpEvent(ByVal eventSender As Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles noteTextBox.MouseUpEvent
        ' Adjusts a drag selection only after a left-button press has set gColnoteSelecting and
        ' only when text ended up selected. The flag is cleared only inside this block.
        If gColnoteSelecting And noteTextBox.SelLength > 0 Then
            Dim tmpChar, tmpRow As Integer
            Dim tmpColChar, tmpParChar, tmpTotalChars As Long
            With noteTextBox
                Dim rtn As Int16 = ATX45API.ATX_GETCURCELLINFO(noteTextBox, tmpChar, tmpRow, tmpColChar, tmpParChar, tmpTotalChars)
                ' The adjustment runs only when the cell query returns a nonzero status. With
                ' protection relaxed, the caret then returns to the recorded start point.
                If rtn <> 0 Then
                    Dim readOnly_ As Integer = CInt(.WriteProtect)
                    .WriteProtect = ATX45Lib.enumWriteProtect.ATX_REMOVE_SELECTION_BREAKS_WRITE_PROTECT

                    ' A start paragraph after the caret means the drag went backwards, and
                    ' ATX_SETCURTABLEROWCELL on the start row gets 0, 1; a forward drag gets 1, 1.
                    If gColnotePrevPar > .CurPar Then ' User is selecting backwards
                        .SelLength = 0
                        .CurPar = gColnotePrevPar
                        .CurChar = gColnotePrevChar
                        rtn = ATX45API.ATX_GETCURCELLINFO(noteTextBox, tmpChar, tmpRow, tmpColChar, tmpParChar, tmpTotalChars)
                        If rtn = 0 Then rtn = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, tmpRow, 0, 1)
                    Else
                        .SelLength = 0
                        .CurPar = gColnotePrevPar
                        .CurChar = gColnotePrevChar
                        rtn = ATX45API.ATX_GETCURCELLINFO(noteTextBox, tmpChar, tmpRow, tmpColChar, tmpParChar, tmpTotalChars)
                        If rtn = 0 Then rtn = ATX45API.ATX_SETCURTABLEROWCELL(noteTextBox, tmpRow, 1, 1)
                    End If
                    ' The saved protection comes back whatever the cell calls returned.
                    .WriteProtect = readOnly_
                End If
            End With
            gColnoteSelecting = False
        End If

        ' Every mouse-up, adjusted or not, reaches TextBox_MouseUp.
        TextBox_MouseUp(eventArgs.button, eventArgs.shift, eventArgs.x, eventArgs.y)
    End Sub

#End Region
End Class
