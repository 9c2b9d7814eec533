' Lets the user mark header and footer rectangles on the current page image, shows them as boxes,
' and lets the user select, draw, resize and delete them before saving them back into page and
' document tags. HFEditorOn loads the page's rectangles into the module-level HFs list through
' GetHFs and draws them with DisplayHFs. Mouse and key handlers then change HFSelect, HFAdjust and
' the list. HFEditorOff commits any drawing in progress, writes the list back with PutHFs when
' HFsModified is set, and then HFEditorCleanup resets the state. A single rectangle belongs to one
' page, while a grouped one shares a rectangle kept in HFGroup and the document tag and is
' referenced from each page by group ID, scaled by 0.5 or 2 when shown on the other image version.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module HFEditor
    ''' <summary>
    ''' Tag of the document being edited, or 0 when the editor is off; most routines do nothing
    ''' while it is below 1.
    ''' </summary>
    Friend HFDoc As Short
    ''' <summary>
    ''' 1-based index into HFs of the selected rectangle; 0 means nothing is selected.
    ''' </summary>
    Friend HFSelect As Short
    ''' <summary>
    ''' Index that the next Tab or Shift-Tab jumps to when nothing is selected, set after a delete
    ''' or a finished drawing; 0 means ordinary stepping.
    ''' </summary>
    Friend HFNextSelect As Short
    ''' <summary>
    ''' Set by any change to the rectangle list; HFEditorOff writes the list back only when this is
    ''' True.
    ''' </summary>
    Friend HFsModified As Boolean
    ''' <summary>
    ''' Set after the group list is written or trashed, so the next GetHFs rereads HFGroup from the
    ''' document tag even for the same document.
    ''' </summary>
    Friend HFGroupModified As Boolean

    Friend HFEditorNextPageZoom As Double

    ''' <summary>
    ''' True while the selected rectangle is being drawn or resized; DisplayHFs leaves that
    ''' rectangle out so only the live selection shows.
    ''' </summary>
    Private HFAdjust As Boolean
    ''' <summary>
    ''' Set by HFAdjustFinish and cleared by the next mouse-up, so a click on empty space right
    ''' after a drawing ends keeps the selection.
    ''' </summary>
    Private HFAdjustJustFinished As Boolean

    ''' <summary>
    ''' Number of valid entries in HFs; the array can be longer than this after deletes.
    ''' </summary>
    Private HFCount As Short
    ''' <summary>
    ''' One rectangle in image-control coordinates; groupID 0 marks a single-page rectangle, and any
    ''' other value is the ID of a shared group.
    ''' </summary>
    Public Structure HF
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
        Dim groupID As Short
        Dim color150DPI As Integer 'Init value, -1 is color, 0 is monochrome
        'A value of 0 means we are applying the rect to the mono version of the image, value of -1 means color version of image
    End Structure
    ''' <summary>
    ''' Used from index 1 up; slot 0 is never filled. GetHFs loads single rectangles first and group
    ''' members after them.
    ''' </summary>
    Private HFs() As HF
    Friend HFGroupCount As Short
    ''' <summary>
    ''' Document-wide group rectangles, 1-based with HFGroupCount valid entries, cached for the
    ''' document in HFGroupDocID.
    ''' </summary>
    Friend HFGroup() As HF
    ''' <summary>
    ''' Document index that HFGroup was loaded for; GotHFGroup compares against it, and
    ''' HFGroupCleanup sets it to -1 to force a reload.
    ''' </summary>
    Friend HFGroupDocID As Short

    Private oldTop, oldLeft, oldRight, oldBottom As Integer

    ''' <summary>
    ''' Returns True only when every step up to entering edit mode succeeded; the read-station and
    ''' no-active-document exits leave it False.
    ''' </summary>
    Friend Function HFEditorOn() As Boolean
        'entered UI mode with no other modes (including mouse modes)
        'all we have to do here is get a list of defined HFs

        On Error GoTo ErrHandler
        HFEditorOn = False

        If IsReadStation() Then Exit Function
        HFDoc = ActiveDocumentTag()
        If HFDoc < 1 Then Exit Function

        StopReadingCommand()

        HighlightDisplayForm.HideMagnifier(False)
        WarnIfScanLangDiffers()

        Document(HFDoc).Activate()

        HighlightModeDisable(HFDoc)
        Document(HFDoc).ImageControlRemoveNoteAnnotations() 'bugfix: 7510

        'Call all owners of optional captionbars to refresh themselves
        Document(HFDoc).UpdateEditingDisabledCaption()

        ' Loading must come before the GUI switch so the rectangles are already drawn when edit
        ' mode shows.
        HFsInit()

        ChangeGUIHFEdit(True)
        SetHFEditorUICheck(True)

        HFEditorOn = True

        gDisableImageControlKeystroke = True

        KWSLogDataPoint(Datapoints.ActionIndex.HEADERFOOTEREDITORINVOKED, "")

        Exit Function
' Any error during entry clears the toolbar check so the UI does not claim the editor is on.
ErrHandler:
        SetHFEditorUICheck(False)
    End Function

    Friend Function HFEditorOff() As Short
        'going back to attentive reading
        On Error GoTo ErrHandler

        ' Commits any rectangle still being drawn first, so it counts toward HFsModified and is
        ' saved below.
        HFAdjustFinish()

        ' The result is 6 on every path that returns, including the read-station exit.
        HFEditorOff = 6
        If IsReadStation() Then Exit Function
        If HFDoc > 0 Then Document(HFDoc).ToolTip1.SetToolTip(Document(HFDoc).ImageControl, "")

        If HFDoc > 0 And HFsModified Then
            KWSLogDataPoint(Datapoints.ActionIndex.HEADERFOOTEREDITORCHANGESSAVED, "")
            SetHFEditorUICheck(False) 'make sure 'click=remove' works.

            ' Saves while HFDoc is still set; HFEditorCleanup below zeroes HFDoc, so this order
            ' cannot be swapped.
            HFUpdate()
        End If

        SetHFEditorUICheck(False) 'there's no turning back

        HFEditorCleanup()

        gDisableImageControlKeystroke = False
        KWSLogDataPoint(436, "")
        Exit Function

ErrHandler:
        Assert(False, "HFEditorOff")
        Resume Next
    End Function

    Friend Sub SetHFEditorUICheck(ByVal checked As Boolean)
        ' Keeps the toolbar button and the right-button menu entry in the same checked state.
        CheckFeature(ButtonFeature.HeaderFooterEditor, checked)
        CheckFeature(ButtonFeature.HeaderFooterEditorRMB, checked)
    End Sub

    Private Sub HFsInit()
        'get, display list of defined Header/Footers
        If HFDoc < 1 Then Exit Sub
        ' Rebuilds HFs from the current page, then resets selection and drawing state so nothing
        ' carries over from an earlier session.
        GetHFs(HFDoc)
        HFSelect = 0
        HFNextSelect = 0
        DisplayHFs()
        gWithinSelect = False
        HFsModified = False
        HFAdjust = False
    End Sub

    ''' <summary>
    ''' Leaves the editor without saving: HFEditorCleanup discards the list and nothing calls
    ''' HFUpdate here.
    ''' </summary>
    Friend Sub HFEditorDocChanged()
        HFEditorCleanup()
        SetHFEditorUICheck(False) 'there's no turning back
    End Sub

    Friend Sub HFEditorCleanup()
        'off will cause save
        'viewDoc will lose all edit record info
        On Error GoTo ErrHandler
        Dim tempDocIndex As Short
        Dim tempDoc As frmChildDoc
        If HFDoc > 0 Then
            ' HFDoc is copied because it is set to 0 partway through, while the later steps still
            ' need the document.
            tempDocIndex = HFDoc
            tempDoc = Document(tempDocIndex)

            tempDoc.ImageControlRemoveTempAnnotations()

            'NOTE: there is a possiblitiy this exit will come about as a result of something that the
            'zone editor was trying to do with a mouse button...but the exit canceled that mouse function so it crashed.
            ExitImageAnimationModes(HFDoc)

            HFCount = 0
            ' Discards the in-memory list; any change not already written by HFUpdate is lost
            ' here.
            ReDim HFs(1)
            HFsModified = False
            HFAdjust = False

            ChangeGUIHFEdit(False)

            UpdateZoomDisplay(HFDoc)

            'must be before ActivePointers call which affects AnnotateNotes
            If tempDoc.ShowNoteAnns Then AnnotateNotes(HFDoc)

            HFDoc = 0
            'Highlight and Note annotations get blown away as a result of setpagezoom action
            tempDoc.HighlightImageSelection(0)
            tempDoc.UpdateEditingDisabledCaption()
            ActivePointers()
            tempDoc = Nothing
        End If
        Exit Sub
ErrHandler:
        Assert(False, "HFEditorCleanup")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the list into the page tags, then marks the document so its image and annotations are
    ''' reloaded and reading restarts from the top of the selection.
    ''' </summary>
    Friend Sub HFUpdate()
        On Error GoTo ErrHandler
        Dim D As frmChildDoc
        D = Document(HFDoc)
        PutHFs()

        'force image reloading after changes to OCR sub image, annotation locations
        D.MarkVeryDirty()
        SetImageSelection(HFDoc, 1, 0)
        ResetReadingString(True)
        D = Nothing

        Exit Sub
ErrHandler:
        Assert(False, "HFUpdate")
        Resume Next
    End Sub

    ''' <summary>
    ''' Right button opens the popup; a click while drawing ends the drawing; otherwise the click
    ''' selects the rectangle under the pointer, or clears the selection on empty space.
    ''' </summary>
    Friend Sub HFEditorMouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Integer, ByRef Y As Integer)
        'Mouse activation of Header/ Footers
        Dim tempVal As Boolean
        ' The flag is read and cleared at once so it affects only the first mouse-up after a
        ' drawing ends.
        tempVal = HFAdjustJustFinished
        HFAdjustJustFinished = False

        If Button = vbOldSchoolRightButton Then
            'doing this code at MouseUp so proper focus will return to aside window
            RightButtonPopUp()

        ElseIf HFAdjust Then
            HFAdjustFinish()
            ' Tab then continues with the entry after the one just drawn: finishing entry 2 makes
            ' the next Tab select 3. After a cancelled new entry HFSelect is 0, so the next Tab
            ' selects 1.
            HFNextSelect = HFSelect + 1
            HFSelect = 0

        Else
            Dim tempHF As Short
            tempHF = HFAtXY(X, Y)
            ' A click on empty space right after a drawing ends is ignored, so the finished
            ' rectangle stays selected.
            If tempHF = 0 And tempVal Then Exit Sub
            If tempHF <> HFSelect Then
                HFSelect = tempHF
                HFNextSelect = 0
                ' Redraws only when the selection really changed, so clicking the selected
                ' rectangle again does nothing.
                DisplayHFs()

            End If
        End If
    End Sub

    ''' <summary>
    ''' Selection cycles through 0..HFCount, with 0 meaning none: with 3 entries, 3 goes to 4, which
    ''' wraps to 0, and the next Tab selects 1.
    ''' </summary>
    Private Sub TabToNextHF()
        If HFCount > 0 Then
            If HFSelect < 1 And HFNextSelect > 0 Then
                HFSelect = HFNextSelect
            Else
                HFSelect = HFSelect + 1
            End If
            If HFSelect > HFCount Then HFSelect = 0
            HFNextSelect = 0
            DisplayHFs()
        End If
    End Sub

    ''' <summary>
    ''' Mirror of TabToNextHF: with 3 entries, 0 goes to -1, which wraps to 3.
    ''' </summary>
    Private Sub TabToPrevHF()
        If HFCount > 0 Then
            If HFSelect < 1 And HFNextSelect > 0 Then
                HFSelect = HFNextSelect
            Else
                HFSelect = HFSelect - 1
            End If
            If HFSelect < 0 Then HFSelect = HFCount
            HFNextSelect = 0
            DisplayHFs()
        End If
    End Sub

    ''' <summary>
    ''' Builds HFs for the document's current page: single rectangles from the page's HF tag, then
    ''' group members from its HFGroupID tag using the group rectangles in HFGroup.
    ''' </summary>
    Friend Sub GetHFs(ByVal DocIndex As Short)
        On Error GoTo ErrHandler
        Dim myStr As String
        Dim left, Top, right, bottom As Integer

        If Document(DocIndex) Is Nothing Then Exit Sub
        If Document(DocIndex).CurrentPage Is Nothing Then Exit Sub

        myStr = GetPropValueFromTag(CStr(Document(DocIndex).CurrentPage.Tag), "HF")

        HFCount = 0
        ' The HF tag holds four numbers per rectangle: "10,20,300,60,15,900,300,960" gives two
        ' entries with left, top, right and bottom in that order.
        Do Until myStr = "" 'no more
            left = PopValue(myStr)
            ' PopValue returns -1 once the string is used up, which also ends the loop on a
            ' trailing comma.
            If left < 0 Then Exit Do
            Top = PopValue(myStr)
            right = PopValue(myStr)
            bottom = PopValue(myStr)

            HFCount = HFCount + 1
            ' Grows the array by one per entry and keeps earlier entries; index 0 stays unused.
            ReDim Preserve HFs(HFCount)
            With HFs(HFCount)
                .left = left
                .top = Top
                .right = right
                .bottom = bottom
                .groupID = 0
                .color150DPI = 0
            End With
        Loop

        ' Reloads the group list only when it was loaded for another document or was changed since
        ' loading.
        If Not GotHFGroup(DocIndex) Or HFGroupModified Then
            GetHFGroup(DocIndex)
        End If
        If HFGroupCount = 0 Then Exit Sub

        myStr = GetPropValueFromTag(CStr(Document(DocIndex).CurrentPage.Tag), "HFGroupID")

        ' The HFGroupID tag is a comma list of group IDs; each one becomes an entry that copies
        ' its group's rectangle and color flag.
        Do Until myStr = "" 'no more
            Dim groupID As Short = CShort(PopValue(myStr))
            ' Group IDs from GetUniqueID start at 1, so a value of 0 or less ends the list.
            If groupID <= 0 Then Exit Do

            Dim groupIndex As Short = HFGroupIdx(groupID)
            If groupIndex = -1 Then GoTo ErrHandler

            HFCount = HFCount + 1
            ReDim Preserve HFs(HFCount)
            With HFs(HFCount)
                .left = HFGroup(groupIndex).left
                .top = HFGroup(groupIndex).top
                .right = HFGroup(groupIndex).right
                .bottom = HFGroup(groupIndex).bottom
                .groupID = groupID
                .color150DPI = HFGroup(groupIndex).color150DPI
            End With
        Loop

        Exit Sub
ErrHandler:
        Assert(False, "GetHFs")
        Resume Next
    End Sub

    ''' <summary>
    ''' Serialises HFs into the current page's tags: single rectangles as four numbers each into HF,
    ''' and grouped entries only as their IDs into HFGroupID, because their rectangles live in the
    ''' document's group list.
    ''' </summary>
    Private Sub PutHFs()
        On Error GoTo ErrHandler

        Dim idx As Short
        Dim newTag As String = ""
        Dim groupTag As String = ""

        For idx = 1 To HFCount
            With HFs(idx)
                If .groupID = 0 Then 'single Header/Footer
                    ' An entry whose right and bottom are both 0 is a new rectangle that was never
                    ' drawn, so it is left out of the tag.
                    If .right = 0 And .bottom = 0 Then
                        Assert(False, _
                               "PutHFs: discarding null Header/Footer.")
                    Else
                        If newTag <> "" Then newTag = newTag & ","
                        newTag = newTag & .left & "," & .top & "," & .right & "," & .bottom
                    End If
                Else 'part of a group
                    If groupTag <> "" Then groupTag = groupTag & ","
                    groupTag = groupTag & .groupID
                End If
            End With
        Next
        ' Both tags are rewritten even when empty, so deleted rectangles and groups disappear from
        ' this page.
        SetPageTagValue(Document(HFDoc).CurrentPage, "HF", newTag) 'set new list
        SetPageTagValue(Document(HFDoc).CurrentPage, "HFGroupID", groupTag)
        Exit Sub
ErrHandler:
        Assert(False, _
               "PutHFs")
        Resume Next
    End Sub

    ''' <summary>
    ''' Takes the leading number off a comma list and shortens the list: "10,20,30" returns 10 and
    ''' leaves "20,30"; "30" returns 30 and leaves "". An empty string returns -1 and stays empty.
    ''' </summary>
    Private Function PopValue(ByRef myStr As String) As Integer
        Dim comma As Short
        PopValue = -1
        If Len(myStr) <= 0 Then Exit Function
        PopValue = CInt(Val(myStr))
        comma = InStr(myStr, ",")
        If comma < 1 Then myStr = "" Else myStr = Mid(myStr, comma + 1)
    End Function

    ''' <summary>
    ''' Clears the temporary annotations and redraws every rectangle as a box, with the selection in
    ''' green, then scrolls the selection into view and sets the image tooltip.
    ''' </summary>
    Friend Sub DisplayHFs()

        On Error GoTo ErrHandler
        Dim i As Integer
        Dim c As Integer
        Dim tempVal As Boolean
        Dim doc As frmChildDoc
        Dim heightY As Integer

        tempVal = gBoxImage
        Document(HFDoc).ImageControlRemoveTempAnnotations()
        heightY = -1
        gBoxImage = True 'must be set because AddRectangle only gets called if gBoxImage is on

        For i = 1 To HFCount
            With HFs(i)
                ' The selected rectangle is left out while it is being drawn, because the live
                ' selection already shows it.
                If i <> HFSelect Or Not HFAdjust Then
                    If i = HFSelect Then
                        heightY = .top
                        c = RGB(0, 192, 0)
                    Else
                        c = GetColor(10)
                    End If

                    Dim scalingFactor As Double = 1

                    ' Only grouped rectangles are scaled. One drawn on the mono image (color150DPI
                    ' 0) is halved on the color image, so a top of 400 is drawn at 200; one drawn
                    ' on color (-1) is doubled on mono.
                    If .groupID = 0 Then
                        ' Do not adjust scale since this HF is single
                    ElseIf Document(HFDoc).bDisplaying150DPIColor Then
                        ' Scale Mono Image Selection To Color Image Selection
                        If .color150DPI = 0 Then
                            scalingFactor = 0.5
                        End If
                    Else
                        ' Scale Color Image Selection To Mono Image Selection
                        If .color150DPI = -1 Then
                            scalingFactor = 2.0
                        End If
                    End If

                    Document(HFDoc).ImageControlAddRectangle(.top * scalingFactor,
                                                             .left * scalingFactor,
                                                             .bottom * scalingFactor,
                                                             .right * scalingFactor,
                                                             c, 2)
                End If
            End With
        Next

        ' Restores the caller's setting after the forced True used for drawing.
        gBoxImage = tempVal
        ' Auto-scroll check: with zoom 0.5, selection top 1000, scroll position 0 and viewport
        ' height 300, (1000+100)*0.5 = 550 is past 300, so the view scrolls to (1000-40)*0.5 =
        ' 480.
        doc = Document(HFDoc)
        'auto-scrolling
        If heightY >= 0 And (heightY * gZoomFactor < GetImageControlYScroll(doc.ImageControl) _
              Or (heightY + 100) * gZoomFactor > GetImageControlYScroll(doc.ImageControl) + GetViewportHeight(doc.ImageControl)) _
              Then ImgControlScrollToY(HFDoc, doc.ImageControl, CInt((heightY - 40) * gZoomFactor)) 'scroll to 40 pixels above selection

        ' The tooltip shows a message only while the page has no rectangles.
        If HFCount = 0 Then
            doc.ToolTip1.SetToolTip(doc.ImageControl, GetMsg(8794))
        Else
            doc.ToolTip1.SetToolTip(doc.ImageControl, "")
        End If
        doc = Nothing
        Exit Sub
ErrHandler:
        Assert(False, "DisplayHFs")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the 1-based index of the rectangle under the mouse point, or 0 when none is hit; the
    ''' point is first converted into image-control coordinates.
    ''' </summary>
    Friend Function HFAtXY(ByVal X As Integer, ByVal Y As Integer) As Short
        Dim d As Integer, i As Short, doc As frmChildDoc

        HFAtXY = 0
        If HFDoc < 1 Then Exit Function

        doc = Document(HFDoc)
        X = doc.MouseToImageControlX(X)
        Y = doc.MouseToImageControlY(Y)

        ' Two passes: first an exact hit test, then one that widens each rectangle by 10 on the
        ' left and right, so an exact hit always wins over a near one.
        For d = 0 To 10 Step 10
            For i = 1 To HFCount
                With HFs(i)
                    Dim scalingFactor As Double = 1

                    If .groupID = 0 Then
                        ' No need to adjust scale
                    ElseIf Document(HFDoc).bDisplaying150DPIColor Then
                        ' Scale Mono Image Selection To Color Image Selection
                        If .color150DPI = 0 Then
                            scalingFactor = 0.5
                        End If
                    Else
                        ' Scale Color Image Selection To Mono Image Selection
                        If .color150DPI = -1 Then
                            scalingFactor = 2.0
                        End If
                    End If

                    ' Uses the same group scaling as DisplayHFs so the hit area matches the drawn
                    ' box; the first matching entry in list order wins.
                    If .top * scalingFactor <= Y Then
                        If Y <= .bottom * scalingFactor Then
                            If .left * scalingFactor - d <= X And X <= .right * scalingFactor + d Then
                                HFAtXY = i
                                Exit Function
                            End If
                        End If
                    End If
                End With
            Next
        Next
        doc = Nothing
    End Function

    ''' <summary>
    ''' Removes the selected entry and shifts later ones down by one; for a grouped entry the user
    ''' is first asked whether to remove the whole group from all pages.
    ''' </summary>
    Friend Sub HFDelete()
        'delete selected list, get next one (move everything down)
        If HFSelect <= 0 Then Exit Sub
        Dim i As Short

        If HFs(HFSelect).groupID <> 0 Then
            ' If the user declines, the entry is still removed from this list, so only the current
            ' page loses the group when the list is saved.
            If ApplyChange(GetMsg(8796)) Then HFApplyDelete()
        End If

        HFsModified = True
        ' Shifting copies each later entry one slot down; the last slot keeps a duplicate that
        ' HFCount no longer counts.
        For i = HFSelect To HFCount - 1
            HFs(i) = HFs(i + 1)
        Next i
        HFCount = HFCount - 1
        ' Tab then selects the entry that moved into the deleted slot.
        HFNextSelect = HFSelect
        HFSelect = 0
        DisplayHFs()
    End Sub

    ''' <summary>
    ''' Clears every rectangle and group from the current section after confirmation; if the
    ''' document already has none, it only reports that.
    ''' </summary>
    Friend Sub HFDeleteAll()
        'questionable because can't be undone
        Dim myStr As String

        ' ZeroHF checks the saved tags, so this message appears only when both the in-memory list
        ' and the stored tags are empty.
        If HFCount = 0 And ZeroHF(HFDoc) Then
            myStr = GetMsg(8791) : UpdateStatusDisplay(myStr)
        Else
            myStr = GetMsg(8790)
            Dim title As String = ""
            Dim image As Integer = tagArgs1.MB_OKCANCEL
            Dim hlPoint As Integer = -1
            Dim bSpeak As Boolean = False

            msgRet = DALNELIOBox(myStr, title, image, hlPoint, bSpeak, 0)

            ' OK is the confirming answer, the same test ApplyChange uses.
            If msgRet <> tagArgs1.IDOK Then Exit Sub

            ' Empties the tags for every page and the group list. HFsModified makes HFEditorOff
            ' write the now-empty list, and HFGroupModified forces the group list to be reread.
            TrashHFEditorInfo(HFDoc) 'remove all the other stuff....
            HFsModified = True
            HFGroupModified = True
            HFSelect = 0
            DisplayHFs()
            myStr = GetMsg(8786)
            UpdateStatusDisplay(myStr)
        End If
    End Sub

    ''' <summary>
    ''' Adds an empty rectangle only when nothing is selected, selects it and starts drawing it.
    ''' </summary>
    Friend Sub HFAddNew()
        If HFSelect <> 0 Then Exit Sub

        HFCount = HFCount + 1
        ReDim Preserve HFs(HFCount)

        With HFs(HFCount)
            .left = 0
            .right = 0
            .top = 0
            .bottom = 0
            .groupID = 0
        End With

        HFSelect = HFCount
        HFAdjustStart()
        ' Overrides the 3 set by HFAdjustStart; HFAdjustFinish treats a state still at 1 as a
        ' cancelled new entry and drops it.
        gAnimImageState = 1
    End Sub

    ''' <summary>
    ''' Puts the selected rectangle into image-selection mode: its corners are scaled like the drawn
    ''' box, converted to mouse coordinates, and stored in the shared selection points that the
    ''' drawing code moves.
    ''' </summary>
    Friend Sub HFAdjustStart()
        Dim doc As frmChildDoc
        If HFDoc <= 0 Or HFSelect <= 0 Then Exit Sub

        doc = Document(HFDoc)
        doc.ImageControlRemoveTempAnnotations()
        ImageAnimationMode(True)

        Dim scalingFactor As Double = 1

        With HFs(HFSelect)
            If .groupID = 0 Then
                ' No need to adjust scale
            ElseIf Document(HFDoc).bDisplaying150DPIColor Then
                ' Scale Mono Image Selection To Color Image Selection
                If .color150DPI = 0 Then
                    scalingFactor = 0.5
                End If
            Else
                ' Scale Color Image Selection To Mono Image Selection
                If .color150DPI = -1 Then
                    scalingFactor = 2.0
                End If
            End If
        End With

        ' Point A is the top-left corner and point B the bottom-right one; HFAdjustFinish reads
        ' them back in the same order.
        cImageSelectionPointA.X = doc.ImageControlToMouseX(CInt(HFs(HFSelect).left * scalingFactor))
        cImageSelectionPointA.Y = doc.ImageControlToMouseY(CInt(HFs(HFSelect).top * scalingFactor))
        cImageSelectionPointB.X = doc.ImageControlToMouseX(CInt(HFs(HFSelect).right * scalingFactor))
        cImageSelectionPointB.Y = doc.ImageControlToMouseY(CInt(HFs(HFSelect).bottom * scalingFactor))

        gAnimImageState = 3
        doc.ImageControlRctImageSet(False, 0, 0)
        ' Set before DisplayHFs so the selected rectangle is left out of the redraw.
        HFAdjust = True
        doc = Nothing
        'highlight status 3
        DisplayHFs()
    End Sub

    ''' <summary>
    ''' Reads the shared selection points back into the selected entry, enforces a minimum size,
    ''' redraws, and for a grouped entry asks whether the change should apply to the whole group.
    ''' </summary>
    Friend Sub HFAdjustFinish()
        'user is finished drawing or redrawing selected adjustable HF
        Dim doc As frmChildDoc
        Dim right, bottom, left, Top As Integer

        On Error GoTo ErrHandler

        If Not HFAdjust Then Exit Sub
        ' Cleared before anything else, so a repeat call returns at once and cannot apply the same
        ' drawing twice.
        HFAdjust = False
        If HFDoc <= 0 Or HFSelect < 1 Then Exit Sub
        If gAnimImageState = 0 Then Exit Sub

        ' A new entry is always the last one, so lowering HFCount removes it.
        If gAnimImageState = 1 Then 'user canceled new HF
            HFCount = HFCount - 1
            HFSelect = 0 'added 8/20/98

        Else
            doc = Document(HFDoc)
            doc.ImageControlImgSelPointSet()
            left = doc.MouseToImageControlX(cImageSelectionPointA.X)
            Top = doc.MouseToImageControlY(cImageSelectionPointA.Y)
            right = doc.MouseToImageControlX(cImageSelectionPointB.X)
            ' Keeps the rectangle at least 4 units wide and tall: a left of 100 and right of 98
            ' become 100 and 104.
            If right < left + 4 Then right = left + 4
            bottom = doc.MouseToImageControlY(cImageSelectionPointB.Y)
            If bottom < Top + 4 Then bottom = Top + 4
            doc = Nothing

            With HFs(HFSelect)
                ' The new coordinates were taken on the image now displayed, so the color flag is
                ' reset to match it; the scaling elsewhere then stays correct.
                If .groupID <> 0 Then
                    If Document(HFDoc).bDisplaying150DPIColor Then
                        .color150DPI = -1
                    Else
                        .color150DPI = 0
                    End If
                End If

                .left = left
                .top = Top
                .right = right
                .bottom = bottom
            End With

            HFsModified = True
        End If

        ExitImageAnimationModes(HFDoc)
        DisplayHFs()
        HFAdjustJustFinished = True

        ' A cancelled new entry leaves nothing selected, so there is no group question to ask.
        If HFSelect = 0 Then
            Exit Sub
        End If

        If HFs(HFSelect).groupID <> 0 Then
            ' OK copies the new rectangle into the group; any other answer detaches this entry
            ' from the group and keeps it on this page only.
            HFApplyAdjust(ApplyChange(GetMsg(8795)))
        End If
        Exit Sub
ErrHandler:
        Assert(False, "HFAdjustFinish")
        Resume Next
    End Sub

    ''' <summary>
    ''' Clears the HF and HFGroupID tags on every page of the current section, as well as the
    ''' document's group list, and marks the document for saving.
    ''' </summary>
    Friend Sub TrashHFEditorInfo(ByVal DocTag As Short)
        Dim pg As Object
        Dim doc As frmChildDoc

        doc = Document(DocTag)
        For Each pg In doc.CurrentSection.Pages
            SetPageTagValue(pg, "HF", "")
            SetPageTagValue(pg, "HFGroupID", "")
        Next

        ' The group list is a property inside the document file's tag, so it is emptied with the
        ' other tag properties left as they are.
        doc.DALNELIOFile.Tag = SetPropValueInTag(doc.DALNELIOFile.Tag, "HFGroup", "")

        doc.MarkVeryDirty()
        doc = Nothing
        HFCount = 0
        HFGroupCount = 0
    End Sub

    ''' <summary>
    ''' Drops a drawing in progress without storing it; the entry keeps its old rectangle, and
    ''' HFsModified is not set.
    ''' </summary>
    Friend Sub HFEditorScrolled()
        'bug 3298: if document scrolled (but not if zoomed) close out
        'any open header/footer selections
        If HFAdjust Then
            HFSelect = 0
            HFAdjust = False
            DisplayHFs()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no rectangle is selected.
    ''' </summary>
    Friend Sub DoHFApplyAll()
        If HFSelect > 0 Then HFApplyAll()
    End Sub

    ''' <summary>
    ''' Turns the selected single rectangle into a new group shared by every page of the current
    ''' section; an already grouped rectangle only gets a status message.
    ''' </summary>
    Friend Sub HFApplyAll()
        'applying deal for selected HF to everything (group APPLIES to same page)
        On Error GoTo ErrHandler

        If HFSelect = 0 Or HFDoc = 0 Then Exit Sub
        Dim left, Top, right, bottom As Integer
        Dim groupID As Short
        Dim myStr As String
        Dim pg As Object

        With HFs(HFSelect)
            left = .left
            Top = .top
            right = .right
            bottom = .bottom
            groupID = .groupID
        End With

        If groupID <> 0 Then
            myStr = GetMsg(8792)
            UpdateStatusDisplay(myStr)
            Exit Sub
        End If

        ' New IDs are one more than the largest existing group ID.
        groupID = GetUniqueID()

        ' The entry becomes a group member, so PutHFs stops writing it to this page's HF tag and
        ' writes only its ID.
        HFs(HFSelect).groupID = groupID
        If Document(HFDoc).bDisplaying150DPIColor Then
            HFs(HFSelect).color150DPI = -1
        Else
            HFs(HFSelect).color150DPI = 0
        End If
        HFsModified = True

        'Just as we are adding to the list of groups, we want to add
        'our new rect to the list.

        HFGroupCount = HFGroupCount + 1
        ReDim Preserve HFGroup(HFGroupCount)

        With HFGroup(HFGroupCount)
            .left = left
            .right = right
            .top = Top
            .bottom = bottom
            .groupID = groupID
            .color150DPI = HFs(HFSelect).color150DPI
        End With

        ' Writes the enlarged group list to the document tag before the pages refer to the new ID.
        PutHFGroup() 'this will also mark for save (this should change HF index numbers!!!)

        ' Appends the ID to every page, including the current one; PutHFs later rewrites the
        ' current page's list from HFs, where the ID appears once.
        For Each pg In Document(HFDoc).CurrentSection.Pages()
            myStr = GetPropValueFromTag(CStr(pg.Tag), "HFGroupID")
            If myStr <> "" Then myStr = myStr & ","
            myStr = myStr & groupID
            SetPageTagValue(pg, "HFGroupID", myStr)
        Next

        Document(HFDoc).MarkVeryDirty()

        myStr = GetMsg(8788)
        UpdateStatusDisplay(myStr)
        Exit Sub
ErrHandler:
        Assert(False, "HFApplyAll")
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes the selected entry's group from the document's group list and its ID from every page
    ''' of the current section.
    ''' </summary>
    Friend Sub HFApplyDelete()
        'remove pages from HF Group (remove from list)
        On Error GoTo ErrHandler
        If HFSelect = 0 Or HFDoc = 0 Then Exit Sub

        Dim kill As Short

        Dim uid As Short = HFs(HFSelect).groupID
        Dim HFIndex As Short = HFGroupIdx(uid)
        Dim myStr As String
        Dim pg As Object
        If HFIndex = -1 Then GoTo ErrHandler
        ' Shifts later groups down over the removed one; the last slot keeps a stale copy beyond
        ' HFGroupCount.
        For kill = HFIndex To HFGroupCount - 1
            HFGroup(kill) = HFGroup(kill + 1)
        Next

        HFGroupCount = HFGroupCount - 1

        PutHFGroup() 'this will also mark for save (this should change HF index numbers!!!)

        For Each pg In Document(HFDoc).CurrentSection.Pages
            myStr = GetPropValueFromTag(CStr(pg.Tag), "HFGroupID")
            Dim ids As New List(Of String)(Split(myStr, ","))
            ' Remove returns True while a copy is still found, so the loop clears every
            ' occurrence: "2,5,2" without 2 becomes "5".
            Do While ids.Remove(CStr(uid)) : Loop
            myStr = Join(ids.ToArray(), ",")
            SetPageTagValue(pg, "HFGroupID", myStr)
        Next

        Document(HFDoc).MarkVeryDirty()

        myStr = GetMsg(8788)
        UpdateStatusDisplay(myStr)
        Exit Sub
ErrHandler:
        Assert(False, "HFApplyAll")
        Resume Next
    End Sub

    ''' <summary>
    ''' With apply True, copies the selected entry's rectangle and color flag into its group; with
    ''' apply False, detaches the entry from its group so it is saved as a single rectangle on this
    ''' page.
    ''' </summary>
    Friend Sub HFApplyAdjust(ByRef apply As Boolean)
        'remove the HF from the group but leave it on all pages
        On Error GoTo ErrHandler

        If HFSelect = 0 Or HFDoc = 0 Then Exit Sub
        Dim left, Top, right, bottom, color150DPI As Integer
        Dim groupID, grpIdx As Short
        Dim scalingFactor As Double
        Dim myStr As String
        With HFs(HFSelect)
            left = .left
            Top = .top
            right = .right
            bottom = .bottom
            groupID = .groupID
            color150DPI = .color150DPI
        End With

        If groupID = 0 Then
            Exit Sub
        ElseIf apply Then 'change value in HFGroup to current
            grpIdx = HFGroupIdx(groupID)
            If grpIdx = -1 Then GoTo ErrHandler

            ' Scales by the same 0.5 and 2 rules as drawing before the rectangle is stored in the
            ' group.
            scalingFactor = 1.0

            If Document(HFDoc).bDisplaying150DPIColor Then
                If color150DPI = 0 Then
                    scalingFactor = 0.5
                End If
            Else
                If color150DPI = -1 Then
                    scalingFactor = 2.0
                End If
            End If

            With HFGroup(grpIdx)
                .left = left * scalingFactor
                .top = Top * scalingFactor
                .right = right * scalingFactor
                .bottom = bottom * scalingFactor
                .color150DPI = color150DPI
            End With
            PutHFGroup()
            myStr = GetMsg(8788)
            UpdateStatusDisplay(myStr)
        Else
            ' The rectangle stays in HFs, so PutHFs writes it to this page's HF tag and leaves its
            ' ID out of HFGroupID.
            HFs(HFSelect).groupID = 0
            HFsModified = True 'remove from group membership
        End If

        Document(HFDoc).MarkVeryDirty()

        Exit Sub
ErrHandler:
        Assert(False, "HFApplyAdjust")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True for keys the editor uses and False for the rest, so other controls can still
    ''' handle those keys.
    ''' </summary>
    Friend Function HFKeyCapHandler(ByVal KeyCode As Short, ByVal Shift As Short) As Boolean
        'key capture is for HotKeys that don't appear on menu bar
        'true=handled key (doesn't get passed on to other Windows controls)

        On Error GoTo ErrHandler
        Dim tempAdjust As Boolean

        If HFDoc <= 0 Or bZoneEditDontEatKeystrokes Or ModalDialogHasFocus(Nothing) Then
            HFKeyCapHandler = False
            Exit Function
        End If

        ' Modifier keys pressed alone are passed on untouched, so they neither end a drawing nor
        ' count as handled.
        If KeyCode = System.Windows.Forms.Keys.ShiftKey Or _
           KeyCode = System.Windows.Forms.Keys.ControlKey Or _
           KeyCode = System.Windows.Forms.Keys.Menu _
            Or KeyCode = System.Windows.Forms.Keys.CapsLock Then
            HFKeyCapHandler = False
            Exit Function 'bug fix 5501
        End If

        HFKeyCapHandler = True
        ' Saved before HFAdjustFinish clears it, so the plus and A keys do not start a new drawing
        ' on the keystroke that just ended one.
        tempAdjust = HFAdjust
        ' Any handled key first ends a drawing in progress and stores it.
        HFAdjustFinish()

        If KeyCode = System.Windows.Forms.Keys.Tab And Shift = 0 Then 'tab
            TabToNextHF()

        ElseIf KeyCode = System.Windows.Forms.Keys.Tab And Shift = vbOldSchoolShiftMask Then 'shift-tab
            TabToPrevHF()

        ElseIf KeyCode = System.Windows.Forms.Keys.PageUp Then 'shift-page up
            If Shift = vbOldSchoolShiftMask Then
                ImgControlScrollLeftCommand(0)
            Else
                ImgControlScrollUpCommand(0)
            End If

        ElseIf KeyCode = System.Windows.Forms.Keys.PageDown Then 'shift-page down
            If Shift = vbOldSchoolShiftMask Then
                ImgControlScrollRightCommand(0)
            Else
                ImgControlScrollDownCommand(0)
            End If

        ElseIf KeyCode = System.Windows.Forms.Keys.Delete And Shift = 0 Then
            'delete current Header/Footer
            HFDelete()

        ElseIf KeyCode = System.Windows.Forms.Keys.Delete And Shift = vbOldSchoolShiftMask Then
            'only if HF selected
            'be sure you want to delete all
            HFDeleteAll()

        ElseIf KeyCode = Asc("P") Then
            DoHFApplyAll()

        ElseIf KeyCode = Asc("H") And Shift = 0 Then
            HFEditorHelp()

        ElseIf KeyCode = 187 And Shift = vbOldSchoolShiftMask Then 'ascii 43=+
            ' Key code 187 with Shift is the plus key.
            If Not tempAdjust Then HFAddNew()

        ElseIf KeyCode = Asc("A") Then
            If Not tempAdjust Then HFAdjustStart()

        Else
            ' Unlisted keys still ended any drawing above but are reported as not handled.
            HFKeyCapHandler = False

        End If
        ' Keeps the selection within range after a key removed entries, such as a cancelled new
        ' rectangle.
        If HFSelect > HFCount Then HFSelect = HFCount
        Exit Function
ErrHandler:
        Assert(False, "HFKeyCapHandler")
        Resume Next
    End Function

    Friend Sub HFEditorHelp()
        frmHFHelp.ShowDialog()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Returns True when a word rectangle lies entirely inside any header or footer rectangle of
    ''' the loaded list, using the same group scaling as drawing.
    ''' </summary>
    Friend Function HFAtRect(ByVal DocIndex As Short, ByRef wordRect As Rect) As Boolean
        'checks if the code wants to place a highlight at a location where a header/footer exists

        Dim left, Top, right, bottom As Integer
        Dim HFIndex As Short

        HFAtRect = False

        If HFCount = 0 Then Exit Function

        left = RectLeft(DocIndex, wordRect)
        Top = RectTop(DocIndex, wordRect)
        right = RectRight(DocIndex, wordRect)
        bottom = RectBottom(DocIndex, wordRect)

        For HFIndex = 1 To HFCount
            ' Initialize scaling factor
            Dim scalingFactor As Double = 1

            If HFs(HFIndex).groupID = 0 Then
                ' Don't scale image selection
            ElseIf Document(DocIndex).bDisplaying150DPIColor Then
                ' Scale Mono image selection to color
                If HFs(HFIndex).color150DPI = 0 Then
                    scalingFactor = 0.5
                End If
            Else
                ' Scale color image selection to mono
                If HFs(HFIndex).color150DPI = -1 Then
                    scalingFactor = 2.0
                End If
            End If

            ' Containment test: a word from 50 to 80 across and 10 to 20 down is inside a
            ' rectangle spanning 0 to 100 and 0 to 30.
            If Top >= HFs(HFIndex).top * scalingFactor And _
               bottom <= HFs(HFIndex).bottom * scalingFactor And _
               left >= HFs(HFIndex).left * scalingFactor And _
               right <= HFs(HFIndex).right * scalingFactor Then
                HFAtRect = True
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Parses the document's group list into HFGroup, six numbers per group: ID, left, top, right,
    ''' bottom and an optional color flag.
    ''' </summary>
    Friend Sub GetHFGroup(ByVal DocIndex As Short)
        On Error GoTo ErrHandler
        Dim groupID As Short
        Dim color150DPI As Integer
        Dim myStr As String
        Dim left, Top, right, bottom As Integer

        myStr = GetPropValueFromTag(Document(DocIndex).DALNELIOFile.Tag, "HFGroup")

        HFGroupCount = 0
        Do Until myStr = "" 'no more
            groupID = CShort(PopValue(myStr))
            left = PopValue(myStr)
            If left < 0 Then Exit Do
            Top = PopValue(myStr)
            right = PopValue(myStr)
            bottom = PopValue(myStr)
            ' The color flag is optional: after the bottom value, a next value of 0 or less is the
            ' flag, while a positive one is the next group's ID. "3,10,20,300,60,-1,4,..." gives
            ' group 3 with flag -1; "3,10,20,300,60,4,..." gives flag 0 and starts group 4.
            If myStr <> "" And Val(myStr) <= 0 Then
                color150DPI = PopValue(myStr)
            Else
                color150DPI = 0
            End If

            HFGroupCount = HFGroupCount + 1
            ReDim Preserve HFGroup(HFGroupCount)
            With HFGroup(HFGroupCount)
                .left = left
                .top = Top
                .right = right
                .bottom = bottom
                .groupID = groupID
                .color150DPI = color150DPI
            End With
        Loop

        ' Records which document the cache belongs to and marks it fresh.
        HFGroupDocID = DocIndex
        HFGroupModified = False
        Exit Sub
ErrHandler:
        Assert(False, "GetHFGroup")
        Resume Next
    End Sub

    ''' <summary>
    ''' True when the cached group list belongs to this document index.
    ''' </summary>
    Private Function GotHFGroup(ByRef DocIndex As Short) As Boolean
        If DocIndex = HFGroupDocID Then GotHFGroup = True Else GotHFGroup = False
    End Function

    ''' <summary>
    ''' Writes HFGroup back into the document file's tag, one six-number group after another,
    ''' leaving out groups whose right and bottom are both 0.
    ''' </summary>
    Friend Sub PutHFGroup()
        On Error GoTo ErrHandler

        Dim idx As Short
        Dim newTag As String = ""

        For idx = 1 To HFGroupCount
            With HFGroup(idx)
                If .right = 0 And .bottom = 0 Then
                    Assert(False, _
                           "PutHFGroup: discarding null Header/Footer.")
                Else
                    If newTag <> "" Then newTag = newTag & ","
                    newTag = newTag & .groupID & "," & .left & "," & .top & "," & .right & "," & .bottom & "," & .color150DPI
                End If
            End With
        Next

        Document(HFDoc).DALNELIOFile.Tag = SetPropValueInTag(Document(HFDoc).DALNELIOFile.Tag, "HFGroup", newTag) 'set new list
        ' Marks the cache as changed so the next GetHFs reloads it from the tag just written.
        HFGroupModified = True
        Exit Sub
ErrHandler:
        Assert(False, _
               "PutHFGroup")
        Resume Next
    End Sub

    ''' <summary>
    ''' Linear search returning the 1-based slot of a group ID in HFGroup, or -1 when it is absent.
    ''' </summary>
    Private Function HFGroupIdx(ByRef intGroupID As Short) As Short
        Dim idxCt As Short

        HFGroupIdx = -1 'default if not found
        For idxCt = 1 To HFGroupCount
            If HFGroup(idxCt).groupID = intGroupID Then
                HFGroupIdx = idxCt
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Returns the largest group ID plus one: IDs 1, 4 and 2 give 5, and an empty list gives 1.
    ''' </summary>
    Friend Function GetUniqueID() As Short
        On Error Resume Next
        Dim idxCt As Short, nextID, uid As Short

        uid = 0
        For idxCt = 1 To HFGroupCount
            nextID = HFGroup(idxCt).groupID
            If nextID > uid Then uid = nextID
        Next
        GetUniqueID = uid + 1
        Exit Function
    End Function

    ''' <summary>
    ''' Empties the cached group list and sets HFGroupDocID to -1, which no document index matches,
    ''' so the next GetHFs reloads it.
    ''' </summary>
    Friend Sub HFGroupCleanup()
        HFGroupCount = 0
        ReDim HFGroup(1)
        HFGroupModified = False
        HFGroupDocID = -1
    End Sub

    ''' <summary>
    ''' Shows an OK/Cancel box built from fixed messages around the given change text and returns
    ''' True only for OK; any other answer also posts a status message.
    ''' </summary>
    Private Function ApplyChange(ByVal change As String) As Boolean
        Dim msg As String = GetMsg(8793) & _
         GetMsg(8789) & _
         change & _
         GetMsg(8785)
        Dim title As String = ""
        Dim image As Integer = tagArgs1.MB_OKCANCEL
        Dim hlPoint As Integer = -1
        Dim bSpeak As Boolean = False

        Dim StandardReturn As Short

        StandardReturn = DALNELIOBox(msg, title, image, hlPoint, bSpeak, 0)
        ' Only the confirming answer, OK, applies the change. Any other answer shows the declined
        ' message.
        ApplyChange = (StandardReturn = tagArgs1.IDOK)
        Dim strMsg As String
        If Not ApplyChange Then strMsg = GetMsg(8787) : UpdateStatusDisplay(strMsg)
    End Function

    ''' <summary>
    ''' Returns True only when no page in the current section has an HF tag value and the document
    ''' has no group list; it does not read the pages' HFGroupID tags.
    ''' </summary>
    Private Function ZeroHF(ByVal DocTag As Short) As Boolean
        Dim pg As Object
        Dim tempVal As String
        Dim doc As frmChildDoc

        ZeroHF = False
        doc = Document(DocTag)
        For Each pg In doc.CurrentSection.Pages
            tempVal = GetPropValueFromTag(CStr(pg.Tag), "HF")
            If tempVal <> "" Then
                Exit Function
            End If
        Next

        tempVal = GetPropValueFromTag(doc.DALNELIOFile.Tag, "HFGroup")
        If tempVal <> "" Then
            Exit Function
        End If

        doc = Nothing

        ZeroHF = True
    End Function

End Module
