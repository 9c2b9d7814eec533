Option Compare Text
Option Strict Off
Option Explicit On

Imports RTRWebHost
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form

    'Start Multi-TextBox
    'End Mulit-TextBox

    'Undo stuff for hyperlink insertion. See clsHyperlinkUndo for framework.

#Region "Online Article Format"

#End Region

#Region "Multiple Image Drop"
#End Region

    Private Sub bibliographyNoteTextBox_Enter(eventSender As System.Object, eventArgs As System.EventArgs) Handles bibliographyNoteTextBox.Enter

        ' Events that arrive before the form's document exists are ignored.
        If captureModule.Document(Tag) Is Nothing Then Exit Sub

        ' Stop reading since user is now working on a different part of the viewer window
        If TextBox IsNot bibliographyNoteTextBox Then
            ' Reading selections are cleared before TextBox switches, so they apply to the box
            ' that was active until now.
            ClearReadingSelections()
            TextBox = bibliographyNoteTextBox
        End If

        If gInHighlightMode Then
            HighlightModeDisable(Tag)
        End If

        gBibliographyNoteGotFocus = True
        lastFocus = DOCFOCUS.bibliographyNote
        SetFileGUIState(Tag, False)

        TextBox_GotFocus()
    End Sub

    ' Purpose:  Clean up _Leave event
    '
    ' Inputs:   eventSender
    '           eventArgs
    Private Sub bibliographyNoteTextBox_Leave(eventSender As System.Object, eventArgs As System.EventArgs) Handles bibliographyNoteTextBox.Leave
        gBibliographyNoteGotFocus = False
        SetFileGUIState(Tag, False)
        If bibliographyData IsNot Nothing Then
            ' A value of -1 means no entry is selected, which DeleteBibliographyNote reports to
            ' the user.
            bibliographyData.CurrentSelectedEntryNumber = -1
        End If

    End Sub

    Private Sub bibliographyNoteTextBox_GotFocus(eventSender As System.Object, eventArgs As System.EventArgs) Handles bibliographyNoteTextBox.GotFocus
        lastFocus = DOCFOCUS.bibliographyNote
        If TextBox IsNot bibliographyNoteTextBox Then
            TextBox = bibliographyNoteTextBox
        End If
        ' The header colour changes only from the inactive state, which avoids redrawing when it
        ' is already active.
        If lsBibliographyNoteSep.Clr = bibliographyNoteHeaderInactiveColor Then
            lsBibliographyNoteSep.Clr = bibliographyNoteHeaderActiveColor
            ChangeLineStructVisibility(Me, lsBibliographyNoteSep, True)
        End If
    End Sub

    Private Sub bibliographyNoteTextBox_Show(sender As Object, e As EventArgs) Handles bibliographyNoteTextBox.VisibleChanged
        ' The pane takes focus on becoming visible only while notes are being opened and the form
        ' is shown.
        If gOpeningBibliographyNotes And Me.Visible Then
            bibliographyNoteTextBox.Select()
        End If
    End Sub

    Private Sub bibliographyNoteTextBox_LostFocus(sender As Object, e As EventArgs) Handles bibliographyNoteTextBox.LostFocus
        ' The header is dimmed only when the focus had been in the notes pane.
        If lastFocus = DOCFOCUS.bibliographyNote Then
            If lsBibliographyNoteSep.Clr = bibliographyNoteHeaderActiveColor Then
                lsBibliographyNoteSep.Clr = bibliographyNoteHeaderInactiveColor
                ChangeLineStructVisibility(Me, lsBibliographyNoteSep, True)
            End If
        End If
    End Sub
    Private Sub bibliographyNoteTextBox_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles bibliographyNoteTextBox.MouseDownEvent

        'start 18344
        If TextBox IsNot bibliographyNoteTextBox Then
            ClearReadingSelections()
            TextBox = bibliographyNoteTextBox
        End If

        ' Remove any selections which may exist in the primary reading textbox
        If TextBox1.SelLength > 0 Then
            ' The selection in the reading box is removed so that only one pane holds a selection.
            TextBox1.SelLength = 0
        End If

        ' Start tracking selection in the bibliography notes
        If eventArgs.button = vbOldSchoolLeftButton Then
            ' Only a left press starts tracking. The matching MouseUp updates the selected entry.
            bibliographyNoteSelecting = True
        End If
        TextBox_MouseDown(eventArgs.button, eventArgs.shift, eventArgs.X, eventArgs.Y)
    End Sub

    ' Purpose:  Clean up _MouseUp event
    '
    ' Inputs:   eventSender
    '           eventArgs
    Private Sub bibliographyNoteTextBox_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseUpEvent) Handles bibliographyNoteTextBox.MouseUpEvent
        Dim curEntry As Integer, curListNum As Integer
        Dim curListLevel As Long, curListStart As Long, curListOW As Long
        If bibliographyNoteSelecting Then
            Dim txtBox As AxATX45Lib.AxATX45 = bibliographyNoteTextBox
            ' The previous write protection is saved here. Cell info is then read with the pane
            ' read-only.
            Dim whichEffect As Integer = txtBox.WriteProtect
            txtBox.WriteProtect = ATX45Lib.enumWriteProtect.wpReadOnly

            ' Check if the user has moved to or changed the selection of a new bibliography note
            If ATX45API.ATX_GETCURCELLINFO(bibliographyNoteTextBox, curEntry, curListNum,
                                           curListLevel, curListStart, curListOW) Then
                ' A True result from either API call jumps to ErrExit, which still restores
                ' WriteProtect, clears bibliographyNoteSelecting and runs TextBox_MouseUp.
                GoTo ErrExit
            ElseIf curEntry <> bibliographyData.CurrentSelectedEntryNumber Then
                bibliographyData.CurrentSelectedEntryNumber = curEntry
            End If

            ' Need to reset the read only property becuase ATX_GETCURCELLINFO messes up some of the properties of the text box
            If ATX45API.ATX_SETCURTABLEROWCELL(bibliographyNoteTextBox, 0, 0, 1) Then
                GoTo ErrExit
            End If

ErrExit:
            txtBox.WriteProtect = whichEffect
            txtBox = Nothing
            bibliographyNoteSelecting = False
        End If
        TextBox_MouseUp(eventArgs.button, eventArgs.shift, eventArgs.X, eventArgs.Y)
    End Sub
    Private Sub bibliographyNoteTextBox_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles bibliographyNoteTextBox.DblClick
        AddOrOpenBibliograpyNote(False)
    End Sub

    ' Purpose:  Create a new or edit the current Bibliography Note
    '
    ' Inputs:   forceAdd - force a new record rather than editing an existing records
    Public Sub AddOrOpenBibliograpyNote(Optional forceAdd As Boolean = False)

        ' Make sure the current note can be added or edited
        Dim curEntry As BibliographyEntry = bibliographyData.GetCurrentEntry(forceAdd)
        ' Every resource container must have a type that the entry's format supports. Otherwise
        ' the dialog is not opened.
        If Not TestForSupportedResourceFormats(curEntry.FormatType, curEntry.Containers) Then
            DALNELIOBox(LocaleModule.GetMsg(10557), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        Else
            ' Show the dialog window
            Dim dia As New frmBibliographyEntryDetail(curEntry, bibliographyData.SupportedFormats)
            ' The dialog is modal. The pane is rebuilt from the data after it closes, however it
            ' was closed.
            dia.ShowDialog()
            SetBibliographyNoteFromData()
            dia.Dispose()
            dia = Nothing
        End If
    End Sub

    Private Function TestForSupportedResourceFormats(format As BibliographyEntry.BibliographyFormatType,
                                                    containers As List(Of BibliographyResourceContainer)) As Boolean
        Dim validFormats As List(Of BibliographyEntry.BibliographySourceMaterialType) = bibliographyData.SupportedFormats(format).ResourceFormats
        ' With no containers the loop does not run, so an empty list counts as supported.
        For Each container As BibliographyResourceContainer In containers
            If Not validFormats.Contains(container.ResourceType) Then
                Return False
            End If
        Next
        Return True
    End Function

    ' Purpose:  Delete the current Bibliography Note
    Public Sub DeleteBibliographyNote()
        ' A negative entry number means nothing is selected, so only a message is shown.
        If bibliographyData.CurrentSelectedEntryNumber < 0 Then
            DALNELIOBox(LocaleModule.GetMsg(10558), String.Empty, MB_OK, MB_ICONINFORMATION, False, 0)
        Else
            Dim curEntry As BibliographyEntry = bibliographyData.GetCurrentEntry(False)
            bibliographyData.DeleteBibliographyNote(curEntry)
            SetBibliographyNoteFromData()

        End If
    End Sub
    'DE18248: Update TextPageTag if the document has been edited
    Private Sub TextBox_ATXChange(ByRef ChangedMask As Integer, ByRef Param1 As Integer, ByRef Param2 As Integer)

        ' Resume Next in the handler lets the remaining steps run after a failed one, so one
        ' failure does not drop the repaint or dirty marking.
        On Error GoTo ErrHnd
        ' Mask indicates what actions occured and Param1, Param2 provide extra information
        ' based on the mask.
        ' Be sureyou know what these values actually represent for each Mask action before
        ' changing or adding code here.
        If captureModule.Document(CShort(Tag)) Is Nothing Then Exit Sub

        '  DE18248 update TextPageTag
        If ChangedMask = 19 Then ' Delete performed
            ' If Param1 = Param2 then the user hit the DELETE key
            '    otherwise is a DELETE key stroke or a pair of  back space keys
            '    otherwise it is a pair of BACK space keys
            ResetReadingString(True)

            ' The hyperlink undo list is adjusted only when both undo markers hold 99.
            If TextBox.UnDoAction = 99 And undoIndexB4DragNDrop = 99 Then
                'Start 21205 SID remove paragraph format problem
                HLUndo.moveUpTextUndo()
            End If

            MarkDirty()
            If autoSpellEnabled Then
                autoSpellRecheckRange(TextBox, Param1, Param2)
            End If
        ElseIf ChangedMask = 20 Then ' BackSpace performed
            ' Param1 = Character Pos where backspace operation started from
            ResetReadingString(True)

            If TextBox.UnDoAction = 99 And undoIndexB4DragNDrop = 99 Then
                'Start 21205 SID remove paragraph format problem
                HLUndo.moveUpTextUndo()
            End If
            MarkDirty()
            If autoSpellEnabled Then
                autoSpellRecheckWord(TextBox, Param1)
            End If
        ElseIf ChangedMask = 5 Then 'Caret has changed
            ' The page selection is refreshed only when the last page feature text is a number.
            If IsNumeric(GetFeatureText(TextFeature.LastPage)) Then UpdatePageSelection(Me.Tag)

            ' While text is being read aloud, caret and selection changes do not touch the writing
            ' controls, which avoids fighting the reading highlight.
            If Not ReadingInProgress() Then
                UpdateWritingControls(Me.Tag)
                UpdateLanguageControl(Me.Tag)

                SetTextCaretWidth(Me.Tag)

                If gWordPredictionMode Then WPCaretMoved(GetLikelyITB)
            End If
        ElseIf ChangedMask = 6 Then 'Selection has changed

            If Not ReadingInProgress() Then
                SetCutCopyEnabled(Me.Tag)
                UpdateWritingControls(Me.Tag)
                UpdateLanguageControl(Me.Tag)
            End If
        ElseIf ChangedMask = 9 Then
            If Not ReadingInProgress() Then
                '' handle user entered on Page Number field
                UpdateRulerMarkers()
            End If
        End If

        Dim xxUndoAction As Integer
        If ChangedMask = 18 Then xxUndoAction = TextBox.UnDoAction

        Exit Sub
ErrHnd:
        Assert(False, "TextBox_ATXChange")
        Resume Next
    End Sub
    '=================================================

    Private Sub TextBox_Click()
        On Error Resume Next

        ' SkipClickEvent swallows exactly one click and then resets itself.
        If SkipClickEvent Then
            SkipClickEvent = False
            Exit Sub
        End If

        ' The clicked window is made the active document first, so the caret and link actions
        ' below apply to it.
        If ActiveDocumentTag() <> Tag Then Activate()
        'DE19333 start
        SetTextCaretWidth(Me.Tag)
        'DE19333 end
        RestoreTextCaret(Me.Tag)

        Dim linkTag As Integer = TextBox.HTag
        Dim num As Integer
        Dim msg As String

        ' Online article links take priority over every tag band when any online links are loaded.
        ' They are resolved through GetOnlineLinkNum, not through the band arithmetic.
        If (linkTag > 0) And (OnlineRefLinkCount > 0) Then
            Dim OnlineLinkNum As Integer
            OnlineLinkNum = GetOnlineLinkNum()
            ' The OnlineRef arrays are read with this 1-based number, so only 1 to
            ' OnlineRefLinkCount is used.
            If (OnlineLinkNum > 0) And (OnlineLinkNum <= OnlineRefLinkCount) Then
                If OnlineRefLink(OnlineLinkNum) <> "" Then
                    If OnlineRefIsExternal(OnlineLinkNum) Then
                        Dim shellReturn As Int32
                        ' History is added and the page is read only after the launch succeeds.
                        shellReturn = ShellExecute(0, "", OnlineRefLink(OnlineLinkNum), "", "", AppWinStyle.NormalFocus)
                        If shellReturn <= 32 Then '32 or less indicates an error.
                            Dim strMsg As String
                            strMsg = GetMsg(1249)
                            DALNELIOBox(strMsg, "", MB_OK, MB_ICONINFORMATION, False, 0)
                        Else
                            AddToOnlineRefHistory(OnlineRefSiteNum, OnlineRefLink(OnlineLinkNum), OnlineRefDesc(OnlineLinkNum))
                            RTRWebHost.ReadTheWeb(OnlineRefLink(OnlineLinkNum))
                        End If
                    Else
                        frmOnlineReference.LoadArticleLink(Me.Tag, OnlineRefSiteNum, OnlineRefLink(OnlineLinkNum), OnlineRefDesc(OnlineLinkNum))
                        AddToOnlineRefHistory(OnlineRefSiteNum, OnlineRefLink(OnlineLinkNum), OnlineRefDesc(OnlineLinkNum))
                    End If
                Else
                    ' An empty link text marks a link inside the document. It scrolls only when a
                    ' destination position above zero was recorded.
                    If OnlineRefDestinationPos(OnlineLinkNum) > 0 Then
                        ScrollReadingText(OnlineRefDestinationPos(OnlineLinkNum), OnlineRefDestinationPos(OnlineLinkNum), True)
                    End If
                End If
            End If
        Else 'Only continue if this isn't an online reference link.
            gSelectedSound = -1 'clear highlight on sound selection
            If Not FootnoteIsOpen(Me.Tag) Then
                gSelectedFootnoteID = -1 'clear highlight on last selected footnote, if footnote window is closed
            End If
            msg = ""
            If linkTag <> 0 Then
                ' Link tags are banded by base value, and each test subtracts its base and accepts
                ' only offsets 0 to 1023. A tag from a higher band leaves an offset far above 1023
                ' in a lower test. For example, &H20000005 is footnote ID 5, but at the &H5000000
                ' test its offset is &H1B000005, so that branch is skipped. Sounds are tested
                ' first and exit, because every sound tag is also at or above the footnote base.
                If linkTag >= &H30000000 Then
                    num = linkTag - &H30000000
                    If num >= 0 And num <= 1023 Then
                        SelectSound(Me.Tag, num, True)
                        Exit Sub
                    End If
                End If

                ' This branch does not exit, so control still reaches the image and anchor tests
                ' below.
                If linkTag >= &H20000000 Then
                    num = linkTag - &H20000000
                    If num >= 0 And num <= 1023 Then
                        'if footnote window is open, then open the footnote and scroll to it.
                        If NoteIndexOfID(Me.Tag, num) > -1 Then
                            'reopen the corresponding footnote
                            SelectFootnote(Me.Tag, num, True)
                        Else
                            'Prompt to delete orphaned note anchor.
                            Dim iRet As Integer
                            ' The orphaned anchor is removed only after a Yes answer. Otherwise
                            ' the anchor stays in the text.
                            iRet = DALNELIOBox(GetMsg(1246), GetMsg(1235), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32())
                            If iRet = VB.MsgBoxResult.Yes Then
                                ' The anchor text has to be selected first, because the HTag,
                                ' colour and underline changes below apply to the current
                                ' selection.
                                NoteTextAnchorSelect(Me.Tag, num) 'select the orphaned note anchor text.
                                With TextBox
                                    .HTag = 0 'clear the h-tag**
                                    .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                                    .FontUnder = ATX45API.MAKE_UNDERLINE(0, 0, TextUnderlineConstants.TX_BLACK) '9 is normal **
                                End With
                                RemoveSuperScript(Me.Tag) 'remove the superscript
                                MarkExtraDirty()
                                ' These IDs are reset after the anchor is gone so that no stale
                                ' footnote stays open or highlighted. CheckNoteStatus then
                                ' refreshes from the cleared state.
                                FootnoteID = -1
                                OpenFootnoteIndex = -1
                                gSelectedFootnoteID = -1
                                CheckNoteStatus(Me.Tag)
                            End If
                        End If
                    End If
                End If

                ' The image offset indexes the zero-based arrAHDImgTags, so it must stay below
                ' numAHDImgTags. An offset that is in band but has no stored image gets its HTag
                ' cleared.
                If linkTag >= &H5000000 Then
                    num = linkTag - &H5000000

                    If num >= 0 And num <= 1023 Then
                        If (num < numAHDImgTags) Then
                            TextBox.SelLength = 0
                            openLargeDictImageFile(arrAHDImgTags(num).sImg, arrAHDImgTags(num).sCaption)
                            Exit Sub
                        Else
                            TextBox.HTag = 0
                        End If
                    End If
                End If

                If linkTag >= 2000000 Then
                    ' A zero result means msg now holds the anchor's target.
                    If 0 = ATX45API.GetAnchorByHTag(TextBox, linkTag, msg) Then
                        OpenURL(Me.Tag, msg, True)
                    End If
                End If
            Else
                If gSelectedFootnoteID > 0 Then
                    ' nop
                Else
                    If gSelectedSound > 0 Then
                        gSelectedSound = -1
                    End If
                End If
            End If
            CheckNoteStatus(Me.Tag)
        End If
    End Sub
    Private Sub TextBox_DblClick()
        If gHyperlinkILTargetLocating Then DALNELIOBox("Locating tthe target Mark using single click", "NADANADA", MB_OK, -1, False, 0)
        Dim linkTag As Integer = TextBox.HTag
        Dim num As Integer
        If linkTag <> 0 Then
            ' The bands are tested from the highest base down with ElseIf, so each tag reaches
            ' only one branch. Hyperlink and bookmark numbers are passed on negated.
            If linkTag >= &H41000000 Then
                num = linkTag - &H41000000
                If num >= 0 And num <= &H41001000 Then
                    frmHyperLink.GoToHyperLink(Me.Tag, -num)
                    Exit Sub
                End If
            ElseIf linkTag >= &H40000000 Then
                num = linkTag - &H40000000
                If num >= 0 And num <= 1023 Then
                    ShowBookmarkDialog(Me.Tag, -num)
                    Exit Sub
                End If
            ElseIf linkTag >= &H30000000 Then
                num = linkTag - &H30000000
                If num >= 0 And num <= 1023 Then
                    ' A sound index below 1 is treated as having no recording behind the anchor.
                    If SoundIndex(Me.Tag, num) < 1 Then
                        'Prompt to delete orphaned sound annotation .
                        Dim iRet As Integer
                        iRet = DALNELIOBox(GetMsg(1248), GetMsg(1237), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32())
                        If iRet = VB.MsgBoxResult.Yes Then
                            SoundTextAnchorSelect(Me.Tag, num)
                            With TextBox
                                .HTag = 0
                                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                                .FontUnder = ATX45API.MAKE_UNDERLINE(0, 0, 12)
                            End With
                            RemoveSuperScript(Me.Tag)
                            MarkExtraDirty()
                            soundID = -1
                            gSelectedSound = -1
                            CheckNoteStatus(Me.Tag)
                        Else
                            Exit Sub
                        End If
                    Else
                        PlayOrEditSoundAnnotation(Me.Tag, num)
                    End If

                    Exit Sub
                End If
            ElseIf linkTag >= &H20000000 Then
                num = linkTag - &H20000000
                If num >= 0 And num <= 1023 Then
                    If NoteIndexOfID(Me.Tag, num) < 1 Then
                        'Prompt to delete orphaned note anchor.
                        Dim iRet As Integer
                        iRet = DALNELIOBox(GetMsg(1245), GetMsg(1234), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32())
                        If iRet = VB.MsgBoxResult.Yes Then
                            NoteTextAnchorSelect(Me.Tag, num)
                            With TextBox
                                .HTag = 0
                                .FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                                .FontUnder = ATX45API.MAKE_UNDERLINE(0, 0, TextUnderlineConstants.TX_BLACK)
                            End With
                            RemoveSuperScript(Me.Tag)
                            MarkExtraDirty()
                            FootnoteID = -1
                            OpenFootnoteIndex = -1
                            gSelectedFootnoteID = -1
                            CheckNoteStatus(Me.Tag)
                        Else
                            Exit Sub
                        End If
                    Else
                        OpenFootnote(Me.Tag, num, -1)
                    End If
                    Exit Sub
                End If
            ElseIf linkTag < &H10000000 Then
                ' Tags below &H10000000 jump using the caret position, not a decoded number. Tags
                ' from &H10000000 up to the footnote base do nothing here.
                frmHyperLink.GoToHyperLink(Me.Tag, TextBox.SelStart)
                Exit Sub
            End If
        Else
            ' A double click on plain text selects the word first. Highlighting and reading then
            ' act on that selection.
            TextBoxDoubleClick(Me.Tag)
            If gInHighlightMode And TextBox.SelLength > 0 Then DoHighlight(Me.Tag, gHighlightColor, gHighlightType, False)
            ReadingDoubleClick()
            If Not gInHighlightMode Then
                If gReadDoubleClick Then
                    readOneWord()
                End If
            End If
        End If
    End Sub
    Private Sub TextBox_TripleClick()
        Dim startat, endat As Integer
        ' The new selection covers the sentence around the caret. For example, a start of 11 and
        ' an end of 40 give SelStart 10 and SelLength 29.
        startat = FindBeginOfSentence(TextBox.SelStart, True)
        endat = FindEndOfSentence(TextBox.SelStart)
        ' The selection is collapsed first, so setting SelStart does not extend the old selection.
        TextBox.SelLength = 0
        TextBox.CurChar = 0
        TextBox.SelStart = startat - 1
        TextBox.SelLength = endat - startat
        If gInHighlightMode And TextBox.SelLength > 0 Then DoHighlight(Me.Tag, gHighlightColor, gHighlightType, False)
    End Sub
    Private Sub TextBox_GotFocus()
        'DE12085
        If Not TextBox.Visible Then Exit Sub
        TurnOffBlinkingCursor()
        SetTextType()
        ResetReadingString(False)
        CheckEditState(Me.Tag)
        UpdateZoomDisplay(Me.Tag)
        'DE8404:To disable the study skills.
        If TextBox Is TextBox2 Then
            EnableStudySkills(False)
        End If

    End Sub

    Private Sub TextBox_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo ErrHnd
        ' Both 13 and 10 count as Enter, so Ctrl+Enter is caught as well as a plain Return.
        Dim IsEnterOrReturnKey As Boolean = KeyAscii = 13 Or KeyAscii = 10
        If gClearStatusOnKey Then
            gClearStatusOnKey = False
            ClearStatusDisplay()
        End If
        If ReadingInProgress() Then
            ' Setting KeyAscii to 0 discards the key, so no typing can change the text during
            ' reading.
            KeyAscii = 0
            Exit Sub
        End If


        If KeyAscii = vbKeyEscape Then ' Esc key pressed
            KeyAscii = 0
            Exit Sub
        End If

        ' 5107 and 5364 in high lightmode turn off parafmt for last highlighted area and set in NonHighlighted Area
        If gInHighlightMode Then '
            ' Leaving highlight mode also clears ControlPressed, so a Ctrl state left over from
            ' highlighting cannot swallow this key.
            HighlightModeDisable(Me.Tag)
            ControlPressed = False
        End If
        ' Ctrl+Tab has to be tested before the general Ctrl swallow below, or it would never pass
        ' through.
        If KeyAscii = vbKeyTab And ControlPressed Then '' Allow CTRL-Tab to fall thru
            Exit Sub
        End If
        If (ControlPressed) And (Not IsEnterOrReturnKey) Then
            KeyAscii = 0
            ControlPressed = False
            Exit Sub
        End If

        ' Ctrl+Enter reaches the text only in TextBox1. In every other box it is discarded.
        If ControlPressed And IsEnterOrReturnKey And (Not (TextBox Is TextBox1)) Then
            KeyAscii = 0
            ControlPressed = False
            Exit Sub
        End If

        ' On a disabled box the key is not cleared here. The beep is the only feedback given.
        If TextBox.WriteProtect = ATX45Lib.enumWriteProtect.wpDisable Then
            Beep()
            Exit Sub
        End If

        ' Allow a Backspace Key to Fall through
        If KeyAscii = vbKeyBack And Not FileReadOnly Then
            ' Backspace marks the document dirty and updates the page tag only when the file is
            ' not read-only.
            MarkDirty()
            'DE18248 update TextPageTag
            TextBoxModule.TextPageDeleted(Me.Tag)
            Exit Sub
        End If

        If FileReadOnly Or ReadingInProgress() Then Exit Sub
        ' The accepted characters are printable ASCII 32 to 126, 166 to 255, and Tab, LF and CR.
        ' Other control characters are not marked as edits.
        If KeyAscii = 8 Or KeyAscii = 9 Or KeyAscii = 10 Or KeyAscii = 13 Or
                              (KeyAscii >= 32 And KeyAscii <= 126) Or (KeyAscii >= 166 And KeyAscii <= 255) Then
            ' Allow Backspace, Tab, LineFeeds, CR and all alphanumeric keys
            '    (except control characters such as CTRL-C or CTRL-V) to fall through

            If TextBox.UnDoAction = 99 Then
                'Start 21205 SID remove paragraph format problem
                HLUndo.moveUpTextUndo()
            End If
            MarkDirty()
            ResetReadingString(True)
        End If


        ' handle the pressed keys
        If Not ControlPressed Then PressedKeys.Add(KeyAscii)

        If gWordPredictionMode Then
            WPKeyPressed(GetLikelyITB, KeyAscii)
        End If
        Exit Sub
ErrHnd:
        Assert(False, "TextBox_KeyPress")
        Resume Next
    End Sub

    Private Sub TextBox_KeyUp(ByRef KeyCode As Short, ByRef Shift As Short)
        ' This event is triggered after the user releases any pressed key
        On Error GoTo ErrHnd

        If captureModule.Document(Tag) Is Nothing Then Exit Sub

        If ReadingInProgress() Then
            ' Clearing KeyCode keeps key releases from acting while reading is in progress, in the
            ' same way KeyPress swallows keys.
            KeyCode = 0
            Exit Sub
        End If

        If KeyCode = vbKeyEscape Then ' Esc key pressed
            KeyCode = 0
            Exit Sub
        End If

        ' Fix for issue #1633
        ' Global Autospell options are no longer in the OCR Options dialog
        ' but a user can turn auto correction on and off
        If autoSpellEnabled Then
            'Auto Correct Enabled:
            If KeyCode = 37 Or KeyCode = 39 Or
                                KeyCode = 40 Or KeyCode = 38 Or
                                KeyCode = 36 Or KeyCode = 35 Or
                                KeyCode = 33 Or KeyCode = 34 Then
                ' This is left or right ArrowKey, Home, End, PgUp, PgDn
                'trap arrow keys and pg up and pg down
                ' The location of the cursor should change
                ' so we have to correct the spell check value
                ' when making the error correction dialog box
                ' see GoToSpellError
                autoSpellLocationChanged(TextBox)
            End If
            If KeyCode = vbKeyBack Or KeyCode = vbKeyDelete Then
                ' Deleted or DeleteForword for better Autocorrect
                ' This delete/backspace / is to avoid the
                ' autocorrection when text is listent in a different
                ' case and letter or punctuation delete
                autoSpellKeyUp(TextBox, KeyCode)
            End If
        End If

        ' handle DELETEBackword
        If KeyCode = vbKeyDelete Then
            'DE18248 update TextPageTag
            TextBoxModule.TextPageDeleted(Me.Tag)
            ' Returning here skips the caret width update and the queued key handling for this
            ' release.
            Exit Sub
        End If


        TextBoxModule.SetTextCaretWidth(Me.Tag)


        ' Only the first queued key is spoken and passed to autospell before the queue is cleared.
        ' Keys typed with Ctrl held are never queued.
        If PressedKeys.Count > 0 Then
            Call SpeakTyping.SpeakTypingHook(PressedKeys(0), Nothing)
            ' handle unprinted chars for autospell
            If autoSpellEnabled Then
                'Auto Correct Enabled:
                autoSpellKeyUp(TextBox, PressedKeys(0))
            End If

            ClearPressedKey()
        End If

        Exit Sub
ErrHnd:
        Assert(False, "TextBox_KeyUp")
        Resume Next
    End Sub

    Public Sub OutlineToConMap()
        ' This selects a highlighted character on the concept map screen
        ClearReadingSelections()
        Dim atxPar As Integer, atxChar As Integer, atxFType As Integer, selLen As Integer
        With TextBox3
            atxFType = .SelFType
            ' The format type, caret and selection are saved here and restored after the sync. The
            ' box stays read-only while the concept map reads from it.
            .SelFType = 63
            atxPar = .CurPar
            atxChar = .CurChar
            selLen = .SelLength
            .WriteProtect = ATX45Lib.enumWriteProtect.wpReadOnly
            Dim parChanges As Integer = 0
            ' parChanges is the number of paragraphs added since the map was built. With 12
            ' paragraphs and a ParTotal of 10 it is 2, so a caret in paragraph 7 looks up map
            ' entry 5.
            If .numParagraphs <> conMap.ParTotal Then
                parChanges = .numParagraphs - conMap.ParTotal
            Else : parChanges = 0
            End If
            Dim cn As BrainStormer.ConceptNode = conMap.nodeAt(.CurPar - parChanges)
            If Not cn Is Nothing Then
                setOutLineNode(cn, parChanges)
            Else
                ' Notes are tried only when no node starts at that paragraph. A hidden note is
                ' left untouched.
                cn = conMap.noteAt(.CurPar - parChanges)
                If Not cn Is Nothing Then
                    If cn.Note.Visible Then
                        setOutLineNote(cn, parChanges)
                    End If
                End If
            End If
            ' SelLength is zeroed before the caret moves, so the old selection is rebuilt from the
            ' saved paragraph and character.
            .WriteProtect = ATX45Lib.enumWriteProtect.wpEnable
            .SelLength = 0
            .CurPar = atxPar
            .CurChar = atxChar
            .SelLength = selLen
            .SelFType = atxFType
        End With
    End Sub

    ''' <summary>
    ''' This returns True only when a node sits at the next paragraph and starts after curNParNum.
    ''' </summary>
    Private Function followByNode(ByVal curNParNum As Integer) As Boolean
        Dim cn As BrainStormer.ConceptNode = conMap.nodeAt(TextBox3.CurPar + 1)
        followByNode = False
        If Not cn Is Nothing Then
            If cn.ParNumber > curNParNum Then
                followByNode = True
            End If
        End If

    End Function

    ''' <summary>
    ''' A node must exist at TextBox3.CurPar, because its Note is read directly.
    ''' </summary>
    Private Function followByNote() As Boolean
        Dim cn As BrainStormer.ConceptNode = conMap.nodeAt(TextBox3.CurPar)
        followByNote = False
        If Not cn.Note Is Nothing Then
            If cn.Note.Visible And (cn.Note.ParNumber = TextBox3.CurPar + 1) Then
                followByNote = True
            End If
        End If
    End Function

    Private Sub setOutLineNote(ByVal cn As BrainStormer.ConceptNode, ByVal parChanges As Integer)
        Dim tB As AxATX45Lib.AxATX45 = TextBox3
        Dim atxFType, indentVal As Integer
        Dim cSt As Short
        Dim parSt As Short()
        Dim indentVals As Short
        atxFType = tB.SelFType
        tB.SelFType = 63
        ' Each of the note's paragraphs gets zero indents so its RTF is captured without outline
        ' indentation. The old values are kept in parSt and indentVals.
        tB.WriteProtect = ATX45Lib.enumWriteProtect.wpReadOnly
        cSt = tB.SelStart
        tB.SelLength = 0
        'remeber old indents and top levels
        ReDim parSt((cn.Note.ParTotal + parChanges) - 1)
        ' parSt holds ParTotal + parChanges entries. For example, 3 note paragraphs with no change
        ' fill parSt(0) to parSt(2).
        For indentVal = 0 To (cn.Note.ParTotal + parChanges) - 1
            tB.CurPar = cn.Note.ParNumber + indentVal
            If indentVal = 0 Then
                indentVals = tB.FirstLineIndent
                tB.FirstLineIndent = 0
            End If
            parSt(indentVal) = tB.LeftIndent
            tB.LeftIndent = 0
        Next
        tB.CurChar = 30000
        tB.SelLength = 0
        ' A temporary line break is added at the end of the note so the whole last paragraph can
        ' be selected.
        tB.SelText = vbCrLf
        tB.CurPar = cn.Note.ParNumber
        tB.CurChar = 2
        ' The selection runs from character 2 of the note's first paragraph to the end of its last
        ' paragraph, including the paragraphs added since the map was built.
        tB.SelToPar = cn.Note.ParNumber + cn.Note.ParTotal + parChanges
        tB.SelToChar = 30000
        cn.Note.RTFText = tB.SelFText
        ' When the paragraph count has changed, the outline is rebuilt as a whole and the saved
        ' indents are not put back.
        If parChanges <> 0 Then
            OutPalUpdateOutline()
        Else
            Dim tmpSelLen As Integer = tB.SelLength
            tB.SelLength = 0
            ' This removes the two characters of the temporary line break at the end of the
            ' captured range.
            tB.SelStart = tB.SelStart + tmpSelLen - 2
            tB.SelLength = 2
            tB.SelText = ""
            tB.SelLength = 0
            'reset indents and top levels
            For indentVal = 0 To (cn.Note.ParTotal - 1)
                tB.CurPar = cn.Note.ParNumber + indentVal
                If indentVal = 0 Then
                    tB.FirstLineIndent = indentVals
                End If
                tB.LeftIndent = parSt(indentVal)
            Next
            tB.SelStart = cSt
        End If
        tB.SelLength = 0
        tB.SelFType = atxFType
        tB.WriteProtect = ATX45Lib.enumWriteProtect.wpEnable
        tB = Nothing
    End Sub
End Class
