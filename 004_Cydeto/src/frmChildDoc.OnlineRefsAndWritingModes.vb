' Option Compare Text makes every plain = string comparison below case-insensitive, including the
' history matching. This part of the document form handles several jobs that share form-level
' fields. A timer scrolls the view while a sound annotation is dragged, using viewport figures
' that InitSoundDrag caches beforehand. A second timer counts ticks toward an automatic text
' backup. Online reference links are kept in six parallel 1-based arrays, and a most-recent-first
' history of visited references is kept alongside them. Other members switch the form between
' writing sub-document modes, route focus, paint separator lines, and build and resize the
' bibliography note table with header labels laid over its columns.
Option Compare Text

Partial Friend Class frmChildDoc
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tick moves the selected sound annotation to the stored mouse point plus the grab
    ''' offset, then scrolls the view one anchor size when the zoomed position comes within
    ''' nSelSoundBTFactor of a viewport edge. All sizes come from the values cached by
    ''' InitSoundDrag.
    ''' </summary>
    Private Sub tmrSoundScroll_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSoundScroll.Tick
        On Error GoTo ErrHandler

        ' An ID of zero or below means nothing is selected, so the timer switches itself off
        ' rather than ticking on.
        If nSelSoundID > 0 Then
        Else
            tmrSoundScroll.Enabled = False
            Exit Sub
        End If

        ' The stored mouse point must lie strictly inside the scaled image; touching or passing
        ' any edge stops the scrolling.
        If nSelSoundMouseX <= 0 Or nSelSoundMouseY <= 0 Or nSelSoundMouseX >= nSelSoundSIWidth Or nSelSoundMouseY >= nSelSoundSIHeight Then
            tmrSoundScroll.Enabled = False
            Exit Sub
        End If

        Dim newImageX As Integer = nSelSoundMouseX + nSelSoundXOff
        Dim newImageY As Integer = nSelSoundMouseY + nSelSoundYOff

        ' Move takes left, top, right and bottom, so the annotation is kept as a square of side
        ' nSelSoundAnchorDim in unzoomed image units.
        CType(SoundAnnotationObjects(nSelSoundID), ACCESSIBLEIMAGELib.IAnnotation).Move(newImageX, newImageY, newImageX + nSelSoundAnchorDim, newImageY + nSelSoundAnchorDim)
        ' Scaling to zoomed units lets the position be compared with scroll and viewport values.
        ' Example: zoom 2, X 300 gives 600; with XScroll 100, VPWidth 500 and BTFactor 20, 620 is
        ' not below 600, so the view scrolls right.
        newImageX = gZoomFactor * newImageX
        newImageY = gZoomFactor * newImageY
        '
        'X-scroll...
        '
        If Not (newImageX + nSelSoundBTFactor < (nSelSoundXScroll + nSelSoundVPWidth)) Then
            'Dragging to the right...
            Call ImgControlScrollToX(CType(Me.Tag, Short), ImageControl, nSelSoundXScroll + nSelSoundAnchorDim)
            ' The stored mouse point advances by the same step, so later ticks keep pushing the
            ' annotation in the drag direction even while the mouse is still.
            nSelSoundMouseX = nSelSoundMouseX + nSelSoundAnchorDim
            ' The scroll position is read back from the control instead of being computed, so the
            ' cache matches whatever position the control applied.
            nSelSoundXScroll = GetImageControlXScroll(ImageControl)
        ElseIf newImageX - nSelSoundBTFactor < nSelSoundXScroll Then
            'Dragging to the left...
            Call ImgControlScrollToX(CType(Me.Tag, Short), ImageControl, nSelSoundXScroll - nSelSoundAnchorDim)
            nSelSoundMouseX = nSelSoundMouseX - nSelSoundAnchorDim
            nSelSoundXScroll = GetImageControlXScroll(ImageControl)
        End If
        '
        'Y-scroll...
        '
        If Not (newImageY + nSelSoundBTFactor < (nSelSoundYScroll + nSelSoundVPHeight)) Then
            'Dragging down...
            Call ImgControlScrollToY(CType(Me.Tag, Short), ImageControl, nSelSoundYScroll + nSelSoundAnchorDim)
            ' This is the vertical counterpart of the horizontal step above: the stored mouse
            ' point and the cached scroll move together.
            nSelSoundMouseY = nSelSoundMouseY + nSelSoundAnchorDim
            nSelSoundYScroll = GetImageControlYScroll(ImageControl)
        ElseIf newImageY - nSelSoundBTFactor < nSelSoundYScroll Then
            'Dragging up...
            Call ImgControlScrollToY(CType(Me.Tag, Short), ImageControl, nSelSoundYScroll - nSelSoundAnchorDim)
            nSelSoundMouseY = nSelSoundMouseY - nSelSoundAnchorDim
            nSelSoundYScroll = GetImageControlYScroll(ImageControl)
        End If

        Exit Sub
ErrHandler:
        ' After the assert, Resume Next continues at the statement after the failing one, so the
        ' rest of the tick still runs. The other handlers here follow the same pattern.
        Assert(False, "frmChildDoc::tmrSoundScroll_Timer()")
        Resume Next
    End Sub


    ''' <summary>
    ''' Caches the scroll, viewport, scaled image and anchor sizes that tmrSoundScroll_Tick reads,
    ''' so the cache reflects the view as it was when this was last called.
    ''' </summary>
    Private Sub InitSoundDrag()
        On Error GoTo ErrHandler

        nSelSoundXScroll = GetImageControlXScroll(ImageControl)
        nSelSoundYScroll = GetImageControlYScroll(ImageControl)
        nSelSoundVPWidth = GetViewportWidth(ImageControl)
        nSelSoundVPHeight = GetViewportHeight(ImageControl)
        nSelSoundSIWidth = ScaledImageWidth(ImageControl)
        nSelSoundSIHeight = ScaledImageHeight(ImageControl)
        nSelSoundAnchorDim = GetFootnoteAnchorDimension(CType(Me.Tag, Short))
        Dim curZoomFactor As Short = gZoomFactor
        ' The zoom is clamped to at least 1, so the edge margin is never smaller than one anchor.
        ' Example: anchor 12 with zoom 0 gives 12; with zoom 3 it gives 36.
        If curZoomFactor < 1 Then curZoomFactor = 1
        nSelSoundBTFactor = nSelSoundAnchorDim * curZoomFactor

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::InitSoundDrag()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Counts ticks and backs up the text file once every gAutoBackupTextInterval ticks. Example:
    ''' with interval 5, backups fall on ticks 5, 10 and so on. With an interval of 1 or less, every
    ''' tick backs up.
    ''' </summary>
    Private Sub tmrTextBackup_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTextBackup.Tick
        On Error GoTo ErrHandler

        nTextBackupCount = nTextBackupCount + 1
        If nTextBackupCount >= gAutoBackupTextInterval Then
            nTextBackupCount = 0
            AutoBackupTextFile(CType(Me.Tag, Short))
        End If

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::tmrTextBackup_Timer()")
        Resume Next
    End Sub

    Private Sub txtEditOCR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditOCR.KeyDown
        ' In read-only mode, Delete clears the whole box while every other key beeps and is
        ' swallowed. Delete itself is not suppressed, so the box still receives it, now with empty
        ' text.
        If bEditTextReadOnly Then
            If e.KeyCode = Keys.Delete Then
                txtEditOCR.Text = ""
            Else
                Beep()
                e.SuppressKeyPress = True
                e.Handled = True
            End If
        End If
    End Sub


    Private Sub txtEditOCR_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEditOCR.KeyUp
        ' Since = binds tighter than And, this reads as Control And (KeyCode = C). Ctrl+C
        ' therefore asks the separate EditOCRTextBox control to copy.
        If e.Control And e.KeyCode = Keys.C Then EditOCRTextBox.ClipboardAction = ATX45Lib.enumClipboardAction.clipCopy
    End Sub


    Private Sub txtEditOCR_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtEditOCR.TextChanged
        On Error GoTo ErrHandler

        ' Text set while the form is initializing is not passed on as a user edit.
        If IsInitializing Then Exit Sub
        Call Handle_txtEditOCR_Change()
        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::txtEditOCR_Change()")
        Resume Next
    End Sub


    Public Sub ReRecognizeCurrentPage()
        On Error GoTo ErrHandler

        ' The three checks run before anything changes, and any refusal leaves the page untouched.
        ' For hidden notes, any answer other than Yes to message 1244 aborts.
        If NotOKToLoseMarks(CType(Me.Tag, Short)) Then Exit Sub
        If PageHasHiddenNotes(CType(Me.Tag, Short)) Then
            If DALNELIOBox(GetMsg(1244), "", vbYesNo, vbQuestion, False, 0) <> vbYes Then Exit Sub
        End If
        If AskIfOKToLoseLangTags(CType(Me.Tag, Short)) Then
        Else
            Exit Sub
        End If

        ' Current OCR edits are cached before the page is re-read, and the page is marked changed
        ' so the re-recognition counts as unsaved work.
        CacheOCREdits(CType(Me.Tag, Short))
        bOCRPageDirty = True
        CurrentPage.ContainsModifiedOCRInfo = True
        MarkVeryDirty()

        'Update the GUI to indicate processing is going on...
        ChangeGUIOCRInProgress()

        ' Zone editor data is discarded before re-reading, and the image selection is reset
        ' afterwards to 1, 0.
        Call TrashZoneEditorInfo(CType(Me.Tag, Short))
        ReadPageForReRecognize(CType(Me.Tag, Short), CurrentPage)
        SetImageSelection(CType(Me.Tag, Short), 1, 0)

        ResetReadingString(True)

        Exit Sub
ErrHandler:
        Assert(False, "frmChildDoc::ReRecognizeCurrentPage()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears all links to site -1 and a count of 0. The arrays are left with upper bound 0, a
    ''' single unused slot, because links live at indexes 1 and up.
    ''' </summary>
    Public Sub ClearOnlineRefLinks()
        On Error GoTo ErrHandler

        OnlineRefSiteNum = -1
        OnlineRefLinkCount = 0
        ReDim OnlineRefLink(OnlineRefLinkCount)
        ReDim OnlineRefDesc(OnlineRefLinkCount)
        ReDim OnlineRefStartPos(OnlineRefLinkCount)
        ReDim OnlineRefLen(OnlineRefLinkCount)
        ReDim OnlineRefIsExternal(OnlineRefLinkCount)
        ReDim OnlineRefDestinationPos(OnlineRefLinkCount)

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::ClearOnlineRefLinks()")
        Resume Next
    End Sub

    Public Sub SetOnlineRefSiteNum(ByVal SiteNum As Integer)
        On Error GoTo ErrHandler

        OnlineRefSiteNum = SiteNum

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::SetOnlineRefSiteNum()")
        Resume Next
    End Sub

    Public Sub AddOnlineRefLink(ByVal URL As String, ByVal Desc As String, ByVal StartPos As Integer, ByVal Length As Integer, ByVal DestinationPos As Integer, ByVal IsExternal As Boolean)
        On Error GoTo ErrHandler

        Dim nIndex As Integer

        ' The new index comes from the array bound, not from the old count, and a result of -1 is
        ' treated like bound 0. After a clear, the first link lands at 1 and the next at 2.
        nIndex = SafeUBound(OnlineRefLink)
        If nIndex = -1 Then nIndex = 0

        OnlineRefLinkCount = nIndex + 1
        ' For the first link a plain ReDim is enough, since slot 0 holds nothing. Later links need
        ' Preserve so that all six parallel arrays keep their earlier entries at the same index.
        If OnlineRefLinkCount = 1 Then
            ReDim OnlineRefLink(OnlineRefLinkCount)
            ReDim OnlineRefDesc(OnlineRefLinkCount)
            ReDim OnlineRefStartPos(OnlineRefLinkCount)
            ReDim OnlineRefLen(OnlineRefLinkCount)
            ReDim OnlineRefIsExternal(OnlineRefLinkCount)
            ReDim OnlineRefDestinationPos(OnlineRefLinkCount)
        Else
            ReDim Preserve OnlineRefLink(OnlineRefLinkCount)
            ReDim Preserve OnlineRefDesc(OnlineRefLinkCount)
            ReDim Preserve OnlineRefStartPos(OnlineRefLinkCount)
            ReDim Preserve OnlineRefLen(OnlineRefLinkCount)
            ReDim Preserve OnlineRefIsExternal(OnlineRefLinkCount)
            ReDim Preserve OnlineRefDestinationPos(OnlineRefLinkCount)
        End If

        OnlineRefLink(OnlineRefLinkCount) = URL
        OnlineRefDesc(OnlineRefLinkCount) = Desc
        OnlineRefStartPos(OnlineRefLinkCount) = StartPos
        OnlineRefLen(OnlineRefLinkCount) = Length
        OnlineRefIsExternal(OnlineRefLinkCount) = IsExternal
        OnlineRefDestinationPos(OnlineRefLinkCount) = DestinationPos

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::AddOnlineRefLink()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the first stored link, in storage order, whose span start to start+length overlaps
    ''' the selection, with both ends counted. It returns -1 when nothing overlaps or there are no
    ''' links.
    ''' </summary>
    Private Function GetOnlineLinkNum() As Integer
        On Error GoTo ErrHandler

        GetOnlineLinkNum = -1

        Dim strTextSel As String, nTextSelStart As Integer, nTextSelEnd As Integer
        Dim nLinkStart As Integer, nLinkEnd As Integer

        Dim i As Integer, nLink As Short

        strTextSel = TextBox.SelText
        nTextSelStart = TextBox.SelStart
        nTextSelEnd = nTextSelStart + TextBox.SelLength

        For nLink = 1 To OnlineRefLinkCount
            nLinkStart = OnlineRefStartPos(nLink)
            nLinkEnd = nLinkStart + OnlineRefLen(nLink)
            ' Both ends are inclusive. Example: a link at 10 with length 5 covers 10 to 15, so a
            ' caret at 15 with no selection still finds it, but a caret at 16 does not.
            For i = nLinkStart To nLinkEnd
                If i >= nTextSelStart And i <= nTextSelEnd Then
                    GetOnlineLinkNum = nLink
                    Exit Function
                End If
            Next i
        Next nLink

        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetOnlineLinkNum()")
        Resume Next
    End Function

    ''' <summary>
    ''' History is a 1-based list with the most recent entry at index 1 and slot 0 unused. A repeat
    ''' visit moves the existing entry to the front; otherwise a new entry is inserted at the front.
    ''' </summary>
    Public Sub AddToOnlineRefHistory(ByVal SiteNum As Integer, ByVal link As String, ByVal Desc As String)
        On Error GoTo ErrHandler

        Dim MaxIndex As Integer
        ' With no history yet, the search loop is skipped and the array is created with room for
        ' index 1.
        If OnlineRefHistory Is Nothing Then
            MaxIndex = 0
        Else
            MaxIndex = UBound(OnlineRefHistory)
        End If

        Dim TempNode As OnlineRefHistoryNode
        Dim i As Integer, j As Integer

        For i = 1 To MaxIndex
            If OnlineRefHistory(i).SiteIndex = SiteNum Then
                ' A blank link argument matches any stored link with the same site and
                ' description. In that case the stored link is kept as it is when the entry is
                ' moved.
                If OnlineRefHistory(i).link = link Or link = "" Then
                    If OnlineRefHistory(i).Description = Desc Then
                        TempNode = OnlineRefHistory(i)
                        ' Entries above the match shift down one place. Example: re-adding C to
                        ' [A, B, C] gives [C, A, B].
                        For j = i - 1 To 1 Step -1
                            OnlineRefHistory(j + 1) = OnlineRefHistory(j)
                        Next j
                        OnlineRefHistory(1) = TempNode
                        Exit Sub
                    End If
                End If
            End If
        Next i

        MaxIndex = MaxIndex + 1
        If MaxIndex = 1 Then
            ReDim OnlineRefHistory(1)
        Else
            ReDim Preserve OnlineRefHistory(MaxIndex)
        End If
        ' Every existing entry shifts down one place to free index 1 for the new entry.
        If MaxIndex > 1 Then
            For i = MaxIndex - 1 To 1 Step -1
                OnlineRefHistory(i + 1) = OnlineRefHistory(i)
            Next i
        End If
        OnlineRefHistory(1).SiteIndex = SiteNum
        OnlineRefHistory(1).link = link
        OnlineRefHistory(1).Description = Desc

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::AddToOnlineRefHistory()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Appends descriptions in history order without clearing the list first. On an otherwise empty
    ''' list, item k corresponds to history index k+1.
    ''' </summary>
    Public Sub LoadOnlineRefHistory(ByVal listControl As ListBox)
        On Error GoTo ErrHandler

        Dim MaxIndex As Integer
        If OnlineRefHistory Is Nothing Then
            MaxIndex = 0
        Else
            MaxIndex = UBound(OnlineRefHistory)
        End If

        Dim i As Integer
        For i = 1 To MaxIndex
            listControl.Items.Add(OnlineRefHistory(i).Description)
        Next i
        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::LoadOnlineRefHistory()")
        Resume Next
    End Sub

    Public Function GetOnlineRefHistorySite(ByVal IndexNum As Integer) As Short
        On Error GoTo ErrHandler
        ' The index is a 1-based history position. An out-of-range index is caught, and the
        ' function then returns the default value for its type.
        GetOnlineRefHistorySite = OnlineRefHistory(IndexNum).SiteIndex
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetOnlineRefHistorySite()")
        Resume Next
    End Function

    Public Function GetOnlineRefHistoryLink(ByVal IndexNum As Integer) As String
        On Error GoTo ErrHandler
        GetOnlineRefHistoryLink = OnlineRefHistory(IndexNum).link
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetOnlineRefHistoryLink()")
        Resume Next
    End Function

    Public Function GetOnlineRefHistoryDesc(ByVal IndexNum As Integer) As String
        On Error GoTo ErrHandler
        GetOnlineRefHistoryDesc = OnlineRefHistory(IndexNum).Description
        Exit Function
ErrHandler:
        Assert(False, "frmChildDoc::GetOnlineRefHistoryDesc()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True once navigation has been started. Any error, such as a path that New Uri cannot
    ''' parse as absolute, reaches the handler, which has no Resume, so the result stays False.
    ''' </summary>
    Public Function DisplayFileInIEControl(ByVal strFile As String) As Boolean
        On Error GoTo ErrHandler

        DisplayFileInIEControl = False

        'Do not allow Reading to pick back up at another part of the document...
        ExitReading()

        'Create the HTML "TextBox"
        IEControl = New WebBrowser
        ' Each call creates and adds a new WebBrowser control to the form.
        Me.Controls.Add(IEControl)

        'Set the source of the webpage
        IEControl.Navigate(New Uri(strFile))

        'Set form details...
        strFormFile = strFile
        SetIsIEControl()
        SizeDocControls()
        CheckItems()

        ContainsComplexText = False
        ' The form is marked clean so that displaying the file does not count as an unsaved
        ' change.
        MarkClean() 'clean, not dirty

        DisplayFileInIEControl = True

        Exit Function
ErrHandler:
        Assert(False, "DisplayFileInIEControl")
    End Function

    Public Function IsInvisibleNote(ByVal Subscript As Short) As Boolean
        ' A note counts as invisible exactly when its type code is 5. The Temp variant applies the
        ' same test to GetNoteTypeTemp.
        IsInvisibleNote = (GetNoteType(Subscript) = 5)
    End Function
    Public Function IsInvisibleNoteTemp(ByVal Subscript As Short) As Boolean
        IsInvisibleNoteTemp = (GetNoteTypeTemp(Subscript) = 5)
    End Function

    Private Sub frmChildDoc_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' Each repaint redraws the five separator line structures onto the form surface.
        Call DrawLineStruct(e.Graphics, lsNoteSep)
        Call DrawLineStruct(e.Graphics, lsOutlineSep)
        Call DrawLineStruct(e.Graphics, lsProofreadingSep)
        Call DrawLineStruct(e.Graphics, lsColumnNoteSep)
        Call DrawLineStruct(e.Graphics, lsBibliographyNoteSep)

    End Sub


    Private Sub pctRuler_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctRuler.Paint
        Dim i As Short

        ' arrLines is read without a Nothing check, while arrRulerVert may be Nothing, in which
        ' case only arrLines is drawn.
        For i = 0 To UBound(arrLines)
            Call DrawLineStruct(e.Graphics, arrLines(i))
        Next

        If arrRulerVert Is Nothing Then Exit Sub

        For i = 0 To UBound(arrRulerVert)
            Call DrawLineStruct(e.Graphics, arrRulerVert(i))
        Next

    End Sub

    Private Sub frmChildDoc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        ' Does nothing when the form has a positive Tag whose Document slot is Nothing.
        If Me.Tag > 0 And Document(CType(Me.Tag, Integer)) Is Nothing Then Exit Sub
        SetFocusSomewhere()
        ' With the floating word list open and highlighting on, the old highlight is cleared and
        ' the used-word check runs again.
        If gFloatingWLOpened And gHLWords Then
            My.Forms.frmFloatingWL.ClearWLHighlight()
            triggerUsedWordsCheck()
        End If
    End Sub

    ''' <summary>
    ''' Focus goes to the first visible control in this fixed order. The e-book reader comes last
    ''' and is used only when it exists and is visible; if nothing qualifies, focus stays where it
    ''' is.
    ''' </summary>
    Public Sub SetFocusSomewhere()
        If TextBox2.Visible Then
            TextBox2.Focus()
        ElseIf ImageControl.Visible Then
            ImageControl.Focus()
        ElseIf noteTextBox.Visible Then
            noteTextBox.Focus()
        ElseIf TextBox3.Visible Then
            TextBox3.Focus()
            If GetDocView() = DOCVIEW.outline Then OutPalShow()
        ElseIf TextBox1.Visible Then
            TextBox1.Focus()
        ElseIf Not kEpubReader Is Nothing Then
            If kEpubReader.Visible Then kEpubReader.Focus()
        End If
    End Sub

    Public Sub WTDraft()
        Dim i As Short
        i = ActiveDocumentTag()
        ' The text box is write-protected while the split window, outline, diagram and column note
        ' are torn down, then made writeable again.
        TextBox.WriteProtect = ATX45Lib.enumWriteProtect.writeProtected
        UndoSplitWindow()
        If showingOutline Then
            HideOutline()
        End If
        If ShowingDiagram() Then
            Document(i).HideDiagram()
        End If
        'Hide the Column Note.
        If Document(i).noteTextBox.Visible Then
            ' The flag records that draft mode hid the column note.
            Document(i).closedBySplitDraft = True
            HideColumnNote(i)
        End If
        TextBox.WriteProtect = ATX45Lib.enumWriteProtect.writeable
        IsSubDocument = True
        SubDocumentType = 3
        SizeDocControls()
    End Sub

    Public Sub WTProofreading()
        ' Repeated calls while proofreading mode (type 4) is already on return early, so the GUI
        ' state is not set again.
        If IsSubDocument And SubDocumentType = 4 Then
            Exit Sub
        End If
        IsSubDocument = True
        SubDocumentType = 4
        StateModule.SetFileGUIState(ActiveDocumentTag(), False)
        SizeDocControls()
    End Sub

    Public Sub CloseReview(ByVal DocTag As Short)
        IsSubDocument = False
        prChkGroupBox.Visible = False
        SubDocumentType = 0
        SizeDocControls()
        'Open the Column Note
        If closedByReview And gColumnNoteOpened Then
            ShowColumnNote(DocTag)
            TextBox = TextBox1
        End If
        bReviewOpen = False
        StateModule.SetFileGUIState(DocTag, False)
    End Sub

    Private Function FindWord(ByVal targetText As String, ByVal writtenText As String) As Boolean
        Dim wordStartPos As Integer
        Dim targetLen As Integer
        Dim foundIt As Boolean = False

        ' The length is captured before lowercasing, and it is used as the skip distance when a
        ' hit is rejected.
        targetLen = targetText.Length
        targetText = targetText.ToLower
        wordStartPos = writtenText.IndexOf(targetText)
        If wordStartPos = -1 Then Return False

        ' This is a whole-word search: a hit counts only if no letter or digit touches either end.
        ' Each rejected hit resumes the search past it in the same text, e.g. "cat" in "concat
        ' cat" rejects position 3, then matches at position 7.
        While (Not foundIt) And (Not wordStartPos = -1)
            foundIt = True
            ' A hit at position 0 has no left neighbour, so only its right side is checked.
            If wordStartPos > 0 Then
                If Char.IsLetterOrDigit(writtenText(wordStartPos - 1)) Then
                    foundIt = False
                Else
                    foundIt = True
                End If
            End If

            ' The right-side check applies only when a character follows the hit; a hit at the
            ' very end of the text passes.
            If foundIt And wordStartPos + targetLen < writtenText.Length Then
                If Char.IsLetterOrDigit(writtenText(wordStartPos + targetLen)) Then foundIt = False
            End If

            If Not foundIt Then
                wordStartPos = writtenText.IndexOf(targetText, wordStartPos + targetLen)
            Else
                'Do nothing...
            End If
        End While

        Return foundIt
    End Function

    Private Sub ChkPr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The checkbox's TabIndex doubles as the index into reviewChkState and gReviewItems, so
        ' each box's TabIndex must equal its item's position.
        curPrChkbox = CType(sender, System.Windows.Forms.CheckBox)
        Dim itmIndex As Integer = curPrChkbox.TabIndex
        Dim pikSpk As String
        If curPrChkbox.CheckState = CheckState.Checked Then
            ' The box label is spoken with message 1204 when checked or 1205 when unchecked, and
            ' the checked state is stored.
            pikSpk = curPrChkbox.Text & GetMsg(1204)
            SpeakButton(pikSpk)
            reviewChkState(itmIndex).State = True
        Else
            pikSpk = curPrChkbox.Text & GetMsg(1205)
            SpeakButton(pikSpk)
            reviewChkState(itmIndex).State = False
        End If
    End Sub

    Private Sub ChkPr_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        curPrChkbox = CType(sender, System.Windows.Forms.CheckBox)
        Dim itmIndex As Integer = curPrChkbox.TabIndex
        ' In VB, comparing a String with Nothing is also true for an empty string. Either way the
        ' description box is blanked and nothing is spoken.
        If gReviewItems(itmIndex).Description = Nothing Then
            dscrTextBox.Text = ""
        Else
            dscrTextBox.Text = gReviewItems(itmIndex).Description
            SpeakButton(gReviewItems(itmIndex).Description)
        End If
    End Sub
    Private Sub ChkPr_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        dscrTextBox.Text = ""
    End Sub

    Public Sub BibliographyNoteTaking()
        ' Only the mode is set here; no control resizing follows.
        IsSubDocument = True
        SubDocumentType = 6

    End Sub

    Private Sub InitBibliographyNoteTable()
        ' The table has at least 10 rows, or one per entry if there are more. Example: 4 entries
        ' give 10 rows and 25 give 25.
        Dim totalRow As Integer = 10

        Dim i As Integer
        Dim cellPos As Integer
        Dim TWidth As Integer

        If bibliographyData.Entries.Count > totalRow Then
            totalRow = bibliographyData.Entries.Count
        End If

        With bibliographyNoteTextBox
            .WriteProtect = ATX45Lib.enumWriteProtect.writeProtected
            .ClearAll()
            .TableStatus = 1
            .InsertTable(CType(totalRow, Short), CType(bibliographyData.NumberOfColumns, Short))
            .SetCurTableRow(CType(0, Short), CType(0, Short), CType(0, Short))
            ' Column widths act as cumulative fractions of DocWidth giving each column's right
            ' edge. Example: DocWidth 9000 with fractions 0.4 and 1.0 puts the edges at 3600 and
            ' 9000.
            Dim Width0 As Integer = CType(.DocWidth * bibliographyData.GetColumnWidth(0), Integer)
            Dim Width1 As Integer = CType(.DocWidth * bibliographyData.GetColumnWidth(1), Integer)
            GetBibliographyNoteTableBound(0, Width0, totalRow)
            GetBibliographyNoteTableBound(1, Width1, totalRow)
            .SetCurTableRow(CType(1, Short), CType(0, Short), CType(0, Short))
            For i = 0 To bibliographyData.NumberOfColumns - 1
                .SetCurTableRowCell(CType(i, Short), CType(0, Short), CType(0, Short))
                ' Only the fifth output, the cell width in twips, is used; the first four all land
                ' in cellPos.
                .GetCurCellInfo(cellPos, cellPos, cellPos, cellPos, TWidth)
                bibliographyHeaderLabel(i) = New System.Windows.Forms.Label
                bibliographyHeaderLabel(i).Text = bibliographyData.GetColumnHeader(CType(i, Short))
                ' Twips are converted to pixels. Each label after the first starts at the previous
                ' label's right edge, so the headers tile across in column order.
                bibliographyHeaderLabel(i).Width = TWidth / gTwipsPerPixel
                bibliographyHeaderLabel(i).Height = 20
                bibliographyHeaderLabel(i).Top = 0
                If i = 0 Then
                    bibliographyHeaderLabel(i).Left = bibliographyNoteTextBox.Left + 6
                Else
                    bibliographyHeaderLabel(i).Left = bibliographyHeaderLabel(i - 1).Right
                End If
                bibliographyHeaderLabel(i).BackColor = Color.LightGray
                bibliographyHeaderLabel(i).TextAlign = ContentAlignment.BottomCenter
                bibliographyHeaderLabel(i).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                bibliographyNotePanel.Controls.Add(bibliographyHeaderLabel(i))
            Next
            .SetCurTableRowCell(CType(0, Short), CType(0, Short), CType(0, Short))
            .TableBorder(CType(2, Short))
            ' Write protection, set at the start while the table is built, ends here with the
            ' value -1.
            .WriteProtect = CType(-1, ATX45Lib.enumWriteProtect)
        End With

    End Sub

    Private Sub SizeBibliographyNoteTable()

        Dim cellBottom As Integer, cellRight As Integer
        Dim TBottom As Long, TRight As Long

        With bibliographyNoteTextBox

            ' A True result from GetCurTableInfo leaves the table and labels unchanged.
            If .GetCurTableInfo(cellBottom, cellRight, TRight, TBottom) Then Exit Sub
            .SetCurTable(CType(0, Short), CType(0, Short), CType(0, Short))
            .SetCurTableRow(CType(0, Short), CType(0, Short), CType(0, Short))
            .SetCurTableRowCell(CType(0, Short), CType(0, Short), CType(0, Short))

            ' When the stored width is at least DocWidth, column 1's edge is moved before column
            ' 0's; otherwise column 0 moves first. TableWidth is then set to DocWidth, so the next
            ' call compares against this size.
            If bibliographyData.TableWidth >= .DocWidth Then
                Call GetBibliographyNoteTableBound(1, CType(.DocWidth * bibliographyData.GetColumnWidth(1), Integer), cellRight)
                Call GetBibliographyNoteTableBound(0, CType(.DocWidth * bibliographyData.GetColumnWidth(0), Integer), cellRight)
            Else
                Call GetBibliographyNoteTableBound(0, CType(.DocWidth * bibliographyData.GetColumnWidth(0), Integer), cellRight)
                Call GetBibliographyNoteTableBound(1, CType(.DocWidth * bibliographyData.GetColumnWidth(1), Integer), cellRight)
            End If
            bibliographyData.TableWidth = .DocWidth

            .SetCurTableRow(CType(0, Short), CType(0, Short), CType(0, Short))
            ' Column 1's label width is the gap between the two cumulative fractions. Example:
            ' TableWidth 9000, fractions 0.4 and 1.0, and 15 twips per pixel give 360 pixels.
            bibliographyHeaderLabel(0).Width = bibliographyData.TableWidth * bibliographyData.GetColumnWidth(0) / gTwipsPerPixel
            bibliographyHeaderLabel(1).Left = bibliographyHeaderLabel(0).Right
            bibliographyHeaderLabel(1).Width = bibliographyData.TableWidth * (bibliographyData.GetColumnWidth(1) - bibliographyData.GetColumnWidth(0)) / gTwipsPerPixel
            bibliographyHeaderLabel(0).BringToFront()
            bibliographyHeaderLabel(0).Refresh()
            bibliographyHeaderLabel(1).BringToFront()
            bibliographyHeaderLabel(1).Refresh()

            .WriteProtect = CType(-1, ATX45Lib.enumWriteProtect)
        End With

    End Sub

    ''' <summary>
    ''' Selects the given cell in the first row of the first table. It returns -1 if
    ''' SetCurTableRowCell reports True, otherwise the fifth output of GetCurCellInfo, which
    ''' InitBibliographyNoteTable reads as the cell width.
    ''' </summary>
    Private Function GetBibliographyNoteTableBound(ByVal index As Integer) As Integer
        Dim cellBottom As Short, cellRight As Short, cellLeft As Short
        Dim cellTop As Integer, cellRow As Integer
        With bibliographyNoteTextBox
            .SetCurTable(CType(0, Short), CType(0, Short), CType(0, Short))
            .SetCurTableRow(CType(0, Short), CType(0, Short), CType(0, Short))
            If .SetCurTableRowCell(CType(index, Short), CType(0, Short), CType(0, Short)) Then
                Return -1
            Else
                .GetCurCellInfo(cellBottom, cellRight, cellLeft, cellTop, cellRow)
                Return cellRow
            End If
        End With
    End Function
    ''' <summary>
    ''' As in the one-argument overload, it selects the cell, then passes column index+1 and
    ''' rightPos minus the cell's fourth and fifth outputs to ChangeTableBound. Example: rightPos
    ''' 3600, 100 and 2000 gives 1500. It returns the fifth output read before the change.
    ''' </summary>
    Private Function GetBibliographyNoteTableBound(ByVal index As Integer, ByVal rightPos As Integer, ByVal rows As Integer) As Integer
        Dim cellBottom As Short, cellRight As Short, cellLeft As Short
        Dim leftPos As Integer, cellRow As Integer
        With bibliographyNoteTextBox
            .SetCurTable(CType(0, Short), CType(0, Short), CType(0, Short))
            .SetCurTableRow(CType(0, Short), CType(0, Short), CType(0, Short))
            If .SetCurTableRowCell(CType(index, Short), CType(0, Short), CType(0, Short)) Then
                Return -1
            Else
                .GetCurCellInfo(cellBottom, cellRight, cellLeft, leftPos, cellRow)
                .ChangeTableBound(CType(index + 1, Short), CType(rows, Short), rightPos - leftPos - cellRow)
                Return cellRow
            End If
        End With
    End Function

End Class
