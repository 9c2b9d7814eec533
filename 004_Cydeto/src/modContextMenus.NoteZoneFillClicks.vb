' Routes clicks from the program's right-click menus to commands: notes, the annotation popup, the
' zone and HF editors, and image fills. Most handlers pass straight through to a command routine.
' The annotation popup handlers first confirm there is an active document. They then announce the
' action with SpeakButton, using a localized string from GetMsg, and act on that document's
' selected note. A timer tick opens the annotation popup: it reads the note in objPropsAnn, sets
' the check marks and enabled states, and shows cmsAnn at the cursor. Shared routines take a
' parameter where several items differ only slightly, such as move versus resize, a fill colour
' index or an editor toggle.
Imports Cydeto.CaptureModule
Imports Cydeto.FileModule
Imports Cydeto.LocaleModule
Imports Cydeto.OCR
Imports Cydeto.StateModule
Imports Cydeto.ttsModule
Imports Cydeto.ViewerModule
Imports Cydeto.WPModule

Partial Module modContextMenus
#Region "Context Menus"

    '================================================================================
    Private Sub mnuHFEditorHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFEditorHelp.Click
        HFEditorHelp()
    End Sub
    '================================================================================
    Private Sub mnuHFAdjust_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFAdjust.Click
        HFAdjustStart()
    End Sub
    '================================================================================
    Private Sub mnuHFAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFAdd.Click
        HFAddNew()
    End Sub
    '================================================================================
    Private Sub mnuBrainstorm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuOutlineBrainstorm.Click
        Call DoBrainstormViewClick()
    End Sub
    '================================================================================
    Private Sub mnuSpellWords_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSpellWordsPopup.Click
        Call SpellWordCommand()
    End Sub
    '================================================================================
    Private Sub mnuNote_FOOTNOTE_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBNote.Click
        Call DoFootnoteClick()
    End Sub
    '================================================================================
    Private Sub mnuTeacherNote_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBBubbleNote.Click
        Call DoTeacherNoteClick()
    End Sub
    '================================================================================
    Private Sub mnuStickyNote_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBStickyNote.Click
        Call DoStickyNoteClick()
    End Sub
    '================================================================================
    Private Sub mnuStickyText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBStickyText.Click
        Call DoTextNoteClick()
    End Sub
    '================================================================================
    Private Sub mnuAddSound_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBSound.Click
        DoAddSoundClick()
    End Sub
    '================================================================================
    Private Sub mnuDeleteNote_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBNoteDelete.Click
        DoDeleteNoteClick()
    End Sub
    '================================================================================
    Private Sub mnuRMBWPTrain_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBWPTrain.Click
        ' The spoken cue is issued before RMBTrain runs, so the announcement always comes first.
        SpeakButton(GetMsg(5766)) 'Word Prediction Training
        RMBTrain()
    End Sub
    '================================================================================
    Private Sub mnuRemoveNote_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBNoteClose.Click
        DoCloseNoteClick()
    End Sub
    '================================================================================
    Private Sub mnuReadPausePopUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmDgmRead.Click, tsmDgmPause.Click, mnuReadPausePopup.Click, mnuPauseReadingPopup.Click
        ' Four items share this handler, including the diagram strip's separate Read and Pause
        ' items, so the clicked item makes no difference. The choice between pausing and resuming
        ' is left to PauseOrResumeReadingCommand.
        PauseOrResumeReadingCommand()
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupSticky_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupSticky.Click
        ' The NoActiveDocument guard protects the Document lookup below. The same pattern opens
        ' the other width and type handlers and the cut, copy and paste handlers.
        If NoActiveDocument() Then Return
        Dim strMsg As String = GetMsg(5648) 'Set to sticky note
        SpeakButton(strMsg)
        ' ActiveDocumentTag is called again rather than kept, so the active document must not
        ' change between the guard and this call.
        Document(ActiveDocumentTag()).MakeSelectedNoteSticky()
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupText_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupText.Click
        If NoActiveDocument() Then Return
        Dim strMsg As String = GetMsg(5649) 'Set to text note
        SpeakButton(strMsg)
        Document(ActiveDocumentTag()).MakeSelectedNoteText()
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupFixedWidth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupFixedWidth.Click
        If NoActiveDocument() Then Return
        Dim strMsg As String = GetMsg(5647) 'Set to manual width
        SpeakButton(strMsg)
        ' The Boolean picks the width mode: True here for manual width, False in the auto-width
        ' handler below.
        Document(ActiveDocumentTag()).MakeSelectedNoteManualOrAutoWidth(True)
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupAutoWidth_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupAutoWidth.Click
        If NoActiveDocument() Then Return
        Dim strMsg As String = GetMsg(5650) 'Set to auto width
        SpeakButton(strMsg)
        Document(ActiveDocumentTag()).MakeSelectedNoteManualOrAutoWidth(False)
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupDelete.Click
        ' The tag is kept in a variable so the With block does a single Document lookup. Any tag
        ' of zero or below means no document is active.
        Dim DocTag As Short = ActiveDocumentTag()
        If DocTag <= 0 Then Exit Sub
        With Document(DocTag)
            ' A document that is not editable ends the handler silently, before anything is
            ' spoken.
            If Not .IsEditable() Then Exit Sub
            Dim strMsg As String = GetMsg(5434) 'Delete note
            ' The cue is spoken before the selection test, so "Delete note" is heard even when
            ' nothing ends up being deleted.
            SpeakButton(strMsg)
            ' Deletion happens only when StickyOrTextNoteIsSelected reports True; otherwise the
            ' handler ends with no message.
            If .StickyOrTextNoteIsSelected() Then .DeleteSelectedStickyOrTextNote()
        End With
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupMove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupMove.Click
        ' Move and Size share one routine, and the flag chooses the system command passed on.
        DoAnnPopupMoveOrResize(True)
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupSize_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupSize.Click
        DoAnnPopupMoveOrResize(False)
    End Sub
    '================================================================================
    Private Sub DoAnnPopupMoveOrResize(ByVal bMove As Boolean)
        On Error GoTo EH
        Dim DocTag As Short = ActiveDocumentTag()
        If DocTag <= 0 Then Exit Sub
        Dim wParam As Integer
        ' The note passed to DragAnnotation is the same either way; only this code tells move from
        ' resize.
        If bMove Then
            wParam = &HF010 'SC_MOVE
        Else
            wParam = &HF000 'SC_SIZE
        End If
        With Document(DocTag)
            ' "Is Nothing = False" means a note is selected. Without one, nothing is dragged and
            ' no message is shown, unlike cut, copy and paste, which show the no-active-note box.
            If .objSelectedNote Is Nothing = False Then .ImageControl.DragAnnotation(.objSelectedNote, wParam)
        End With
        Exit Sub
EH:
        ' Assert(False, ...) always reports, labelled with the routine's name.
        Assert(False, "DoAnnPopupMoveResize")
        Resume Next
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupCut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupCut.Click
        If NoActiveDocument() Then Return
        ' With no selected note, an information box with an OK button is shown instead of a spoken
        ' cue, and no verb is executed.
        If Document(ActiveDocumentTag()).objSelectedNote Is Nothing Then
            DALNELIOBox(GetMsg(5646), "", MB_OK, MB_ICONINFORMATION, False, 0) 'No active note
        Else
            Dim strMsg As String = GetMsg(5418) 'Cut
            SpeakButton(strMsg)
            ' The note carries out the action itself through Execute, given the verb "Cut" and a 0
            ' argument. Copy and paste below differ only in the verb and the spoken message.
            Document(ActiveDocumentTag()).objSelectedNote.Execute("Cut", 0)
        End If
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupCopy.Click
        If NoActiveDocument() Then Return
        ' Copy follows the same rule: without a selected note, only the information box appears.
        If Document(ActiveDocumentTag()).objSelectedNote Is Nothing Then
            DALNELIOBox(GetMsg(5646), "", MB_OK, MB_ICONINFORMATION, False, 0) 'No active note
        Else
            Dim strMsg As String = GetMsg(5402) 'Copy
            SpeakButton(strMsg)
            Document(ActiveDocumentTag()).objSelectedNote.Execute("Copy", 0)
        End If
    End Sub
    '================================================================================
    Private Sub mnuAnnPopupPaste_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnPopupPaste.Click
        If NoActiveDocument() Then Return
        ' Paste also needs a selected note to act on; with none, only the information box appears.
        If Document(ActiveDocumentTag()).objSelectedNote Is Nothing Then
            DALNELIOBox(GetMsg(5646), "", MB_OK, MB_ICONINFORMATION, False, 0) 'No active note
        Else
            Dim strMsg As String = GetMsg(5572) 'Paste
            SpeakButton(strMsg)
            Document(ActiveDocumentTag()).objSelectedNote.Execute("Paste", 0)
        End If
    End Sub
    '================================================================================
    Private Sub tmrAnnPopup_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrAnnPopup.Tick
        ' The timer acts as a one-shot delay. Disabling it first means each start gives at most
        ' one popup, even if the rest of the tick fails.
        On Error GoTo EH
        tmrAnnPopup.Enabled = False
        Dim DocTag As Short = ActiveDocumentTag()
        ' A tag below 1 is the same no-active-document test written as <= 0 elsewhere.
        If DocTag < 1 Then Exit Sub
        Dim n As Short
        Dim iWidth As Integer
        With Document(DocTag)
            ' objPropsAnn is resolved to a note index. -1 means it is not among the document's
            ' notes, and the popup is not shown.
            n = .GetNoteIndexNumber(.objPropsAnn)
            If n = -1 Then Exit Sub
            ' The sign of the width carries the width mode: positive is a manual width, negative
            ' marks auto width, and zero checks neither item. For example, 150 checks Fixed Width
            ' and enables Size, while -1 checks Auto Width and disables Size. Size is therefore
            ' offered only when a manual width exists.
            iWidth = .GetNoteWidth(n)
            ' Sticky and Text are set from the note's own type queries, so the check marks match
            ' the note as stored rather than the last menu choice.
            mnuAnnPopupSticky.Checked = .IsStickyNoteAnnotation(n)
            mnuAnnPopupText.Checked = .IsTextNoteAnnotation(n)
            mnuAnnPopupFixedWidth.Checked = iWidth > 0
            mnuAnnPopupAutoWidth.Checked = iWidth < 0
            mnuAnnPopupSize.Enabled = iWidth > 0
            ' The menu opens at the mouse's screen position only after every mark and enabled
            ' state is set, so it shows this note's state.
            cmsAnn.Show(Cursor.Position)
        End With
        Exit Sub
EH:
        ' On an error the label is asserted and execution resumes at the next statement, so the
        ' popup may still open with some marks not updated.
        Assert(False, "tmrAnnPopup_Tick()")
        Resume Next
    End Sub
    '================================================================================
    Private Sub mnuBookmarks_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuRMBBookMarks.Click
        DoBookmarksClick()
    End Sub
    '================================================================================
    Private Sub mnuImageSelector_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageSelectorPopup.Click
        ImageSelectorClick()
    End Sub
    '================================================================================
    Private Sub mnuZoneEditorHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuZoneEditorHelp.Click
        ZoneEditorHelp()
    End Sub
    '================================================================================
    Private Sub mnuZoneResetPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuZoneResetPage.Click
        ZoneResetPage()
    End Sub
    '================================================================================
    Private Sub mnuZoneEditor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuZoneEditorPopup.Click, mnuZoneEditorExit.Click
        ' The popup entry and the exit item share this handler. The sender's Checked state is read
        ' as it stands and inverted: a checked item passes False to DoZoneEditorClick and an
        ' unchecked one passes True.
        Dim mnu As ToolStripMenuItem = CType(eventSender, ToolStripMenuItem)
        ' CType requires the sender to be a ToolStripMenuItem, which both wired items are.
        DoZoneEditorClick(Not mnu.Checked)
    End Sub
    '================================================================================
    Private Sub mnuHFEditor_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFEditorPopup.Click, mnuHFEditorExit.Click
        ' Same toggle rule as the zone editor handler, applied to DoHFEditorClick.
        Dim mnu As ToolStripMenuItem = CType(eventSender, ToolStripMenuItem)
        DoHFEditorClick(Not mnu.Checked)
    End Sub
    '================================================================================
    Private Sub mnuDeleteZone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDeleteZone.Click
        ZoneDelete()
    End Sub
    '================================================================================
    Private Sub mnuDeleteZoneAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDeleteZoneAll.Click
        ZoneDeleteAll()
    End Sub
    '================================================================================
    Private Sub mnuHFDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFDelete.Click
        HFDelete()
    End Sub
    '================================================================================
    Private Sub mnuHFDeleteAll_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHFDeleteAll.Click
        HFDeleteAll()
    End Sub
    '================================================================================
    Private Sub mnuCutPopup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmDgmCut.Click, mnuCutPopup.Click
        ' The diagram strip's Cut and the general popup's Cut both reach EditCutCommand through
        ' this one handler.
        EditCutCommand()
    End Sub
    '================================================================================
    Private Sub mnuCopyPopup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsmDgmCopy.Click, mnuCopyPopup.Click
        ' Copy is shared between the diagram strip and the general popup in the same way.
        EditCopyCommand()
    End Sub
    '================================================================================
    Private Sub mnuImageFillBlack_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillBlackPopup.Click
        ' Each fill handler passes a fixed index from 0 to 15, and the index is the only
        ' difference between them. The menu item names give the colour of each index: for example,
        ' 0 is black, 9 is blue and 15 is white.
        Call DoImageFill(0)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkBlue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkBluePopup.Click
        Call DoImageFill(1)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkGreen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkGreenPopup.Click
        Call DoImageFill(2)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDark_Cyan(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkCyanPopup.Click
        Call DoImageFill(3)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkRed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkRedPopup.Click
        Call DoImageFill(4)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkMagenta_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkMagentaPopup.Click
        Call DoImageFill(5)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkYellow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkYellowPopup.Click
        Call DoImageFill(6)
    End Sub
    '================================================================================
    Private Sub mnuImageFillGray_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillGrayPopup.Click
        ' 7 and 8 are the two grays: 7 for Gray and 8 for Dark Gray. They sit between the dark
        ' tones (1 to 6) and the bright ones (9 to 14).
        Call DoImageFill(7)
    End Sub
    '================================================================================
    Private Sub mnuImageFillDarkGray_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillDarkGrayPopup.Click
        Call DoImageFill(8)
    End Sub
    '================================================================================
    Private Sub mnuImageFillBlue_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillBluePopup.Click
        Call DoImageFill(9)
    End Sub
    '================================================================================
    Private Sub mnuImageFillGreen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillGreenPopup.Click
        Call DoImageFill(10)
    End Sub
    '================================================================================
    Private Sub mnuImageFillCyan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillCyanPopup.Click
        Call DoImageFill(11)
    End Sub
    '================================================================================
    Private Sub mnuImageFillRed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillRedPopup.Click
        Call DoImageFill(12)
    End Sub
    '================================================================================
    Private Sub mnuImageFillMagenta_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillMagentaPopup.Click
        Call DoImageFill(13)
    End Sub
    '================================================================================
    Private Sub mnuImageFillYellow_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillYellowPopup.Click
        Call DoImageFill(14)
    End Sub
    '================================================================================
    Private Sub mnuImageFillWhite_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillWhitePopup.Click
        Call DoImageFill(15)
    End Sub
    '================================================================================
    Private Sub mnuImageFillPick_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuImageFillPickPopup.Click
        ' A custom colour goes through a separate routine rather than a fixed index.
        Call DoImageFillPickColor()
    End Sub
    '================================================================================
    Public Sub TriggerGeneralContextMenuClick(ByVal strMenuName As String)
        ' Lets other code fire an item of cmsGeneral by name. PerformClick raises the item's Click
        ' event, so the same handler runs as for a mouse click.
        Dim mnuItem As ToolStripMenuItem
        mnuItem = GetToolStripByName(strMenuName, cmsGeneral)
        ' When GetToolStripByName returns Nothing, the request is dropped silently with no message
        ' or assertion.
        If mnuItem Is Nothing = False Then
            mnuItem.PerformClick()
        End If
    End Sub
#End Region
End Module
