' Routes the main window's menu items, toolbar buttons, toolbar pictures, status bar and
' reading-speed spinners to the commands that do the work, most of which live in other modules or
' elsewhere in frmMDI. Many menu handlers follow one pattern: call RemoveMenuGhost, announce the
' command through ttsModule.SpeakButton with a localized message from LocaleModule.GetMsg, then
' run the command. Several handlers list more than one control in their Handles clause, so a menu
' item, its File-menu twin and its toolbar buttons all run the same code. Mouse events are turned
' into VB6-style numbers by integer division of the WinForms flag values before they are passed
' on. The handlers read shared state such as the document arrays (Document, DocState,
' ActiveDocumentTag), speed limits and flags such as nOnlineFilesFetched, bEditingUnderlyingText
' and gReplaceDialog.
Option Strict Off
Option Explicit On

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' The three line-spacing items differ only in their message and the multiple they pass to
	''' TextBoxModule.ChangeLineSpacing: 1 for single, 2 for double and 3 for triple.
	''' </summary>
	Private Sub mnuLineSpacingDouble_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLineSpacingDouble.Click
		' RemoveMenuGhost comes before the spoken announcement here and in the other handlers that
		' use it, so it runs before any command work starts.
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5384))
		Call TextBoxModule.ChangeLineSpacing( 2)
	End Sub

	Private Sub mnuLineSpacingSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLineSpacingSingle.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5385))
		Call TextBoxModule.ChangeLineSpacing( 1)
	End Sub

	Private Sub mnuLineSpacingTriple_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuLineSpacingTriple.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5386))
		Call TextBoxModule.ChangeLineSpacing( 3)
	End Sub

	Private Sub mnuNewImageFile_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuNewImageFile.Click
		DoNewImageFileClick
	End Sub

	''' <summary>
	''' The same blank-draft command is reachable from both the Writing menu and the File menu;
	''' brainstorm and outline items below are paired the same way.
	''' </summary>
	Private Sub mnuNewDraftBlank_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuWritingDraftBlank.Click, mnuFileDraftBlank.Click
		DoBlankDraftClick
	End Sub

	Private Sub mnuDraftFromTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWritingDraftTemplate.Click, mnuFileDraftTemplate.Click
		DoDraftFromTemplateClick
	End Sub

	Private Sub mnuFileBrainstormBlank_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuWritingBrainstormBlank.Click, mnuFileBrainstormBlank.Click
		DoBlankBrainstormClick
	End Sub

	Private Sub mnuBrainstormFromTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWritingBrainstormTemplate.Click, mnuFileBrainstormTemplate.Click
		DoBrainStormFromTemplateClick
	End Sub

	Private Sub mnuNewOutlineBlank_Click(ByVal Sender As Object, ByVal e As System.EventArgs) Handles mnuWritingOutlineBlank.Click, mnuFileOutlineBlank.Click
		DoBlankOutlineClick()
	End Sub

	Private Sub mnuOutlineFromTemplate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWritingOutlineTemplate.Click, mnuFileOutlineTemplate.Click
		DoOutlineFromTemplateClick()
	End Sub

	''' <summary>
	''' The New button of both writing toolbars starts a blank draft, as the new UI's start screen does.
	''' </summary>
	Private Sub tsbWritingNew_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbWritingNew.Click, tsbWritingNew2.Click
		DoBlankDraftClick()
	End Sub

	' The writing views: each menu item and its two toolbar buttons share one command.
	Private Sub mnuBrainstorm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuBrainstorm.Click, tsbBrainStorm.Click, tsbBrainstorm2.Click
		' Calls the same brainstorm-view command whether the click came from the menu or from
		' either of the two writing toolbars.
		DoBrainstormViewClick()
	End Sub

	Private Sub mnuOutliner_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOutliner.Click, tsbOutline.Click, tsbOutline2.Click
		DoOutlineViewClick()
	End Sub

	Private Sub mnuDrafter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDrafter.Click, tsbDraft.Click, tsbDraft2.Click
		DoDraftViewClick()
	End Sub

	Private Sub mnuSplitScreen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSplitScreen.Click, tsbSplit.Click, tsbSplit2.Click
		DoSplitScreenClick()
	End Sub

	''' <summary>
	''' Both the column-notes menu item and its File-menu counterpart create new column notes
	''' through one shared command.
	''' </summary>
	Private Sub mnuNewColumnNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewColumnNotes.Click, mnuNewColumnNotesFile.Click
		DoNewColumnNotes()
	End Sub

	Private Sub mnuOpenColumnNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenColumnNotes.Click
		OpenColumnNotes()
	End Sub

	Private Sub mnuCloseColumnNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCloseColumnNotes.Click
		DoCloseColumnNotes()
	End Sub

	Private Sub mnuColumnNotesSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColumnNotesSave.Click
		DoColumnNotesSave()
	End Sub

	Private Sub mnuColumnNotesSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuColumnNotesSaveAs.Click
		DoColumnNotesSaveAs()
	End Sub

	Private Sub mnuJoinColumnNotes_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuJoinColumnNotes.Click
		DoColumnNotesJoin()
	End Sub

	Private Sub mnuFileJoin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFileJoin.Click
		RemoveMenuGhost()
		' The join command is told False for its single flag; any other behaviour it offers is not
		' used from this menu item.
		DoFileJoin(False)
	End Sub

	Private Sub mnuSavePartial_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSavePartial.Click
		RemoveMenuGhost()
		DoSavePartial()
	End Sub

	Private Sub mnuInsertPic_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuInsertPic.Click
		DoInsertPic()
	End Sub

	Private Sub mnuPictureProps_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPictureProps.Click
		DoPictureProps()
	End Sub

	Private Sub mnuFieldText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFieldText.Click
		ToggleFieldText()
	End Sub

	Private Sub mnuEditPronounce_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditPronounce.Click
		EditPronounceDialog()
	End Sub

	Private Sub mnuGetPronunciation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGetPronunciation.Click
		DoGetPronunciationClick()
	End Sub

	Private Sub mnuEditCorrections_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEditCorrections.Click
		DoEditCorrections()
	End Sub

	Private Sub mnuPreviewCam_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPreviewCam.Click
		DoPreviewCam()
	End Sub

	Private Sub mnuDuplex_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDuplex.Click
		ToggleDuplexScan()
	End Sub

	Private Sub mnuTwoPageMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTwoPageMode.Click
		ToggleTwoPageMode()
	End Sub

	Private Sub mnuImageReader_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImageReader.Click
		LaunchImageReader()
	End Sub

	Private Sub mnuOnlTranslate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOnlTranslate.Click
		DoOnlTranslateClick()
	End Sub

	Private Sub mnuMyAccount_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMyAccount.Click
		DoMyAccountClick()
	End Sub

	''' <summary>
	''' The language picker (006_SwitchUILanguage) is installed beside the program.
	''' </summary>
	Private Sub mnuSwitchUILanguage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSwitchUILanguage.Click
		' The menu text is passed with every "&" removed, so the accelerator marker used for the
		' underlined access key does not show up in the text handed to the launched program.
		LaunchExternalProgram(System.IO.Path.Combine(gStartPath, "SwitchUILanguage.exe"), mnuSwitchUILanguage.Text.Replace("&", ""))
	End Sub

	Private Sub mnuOpenFromGoogleDrive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenFromGoogleDrive.Click
		' The opened document is an MDI child of this window and shows itself.
		GoogleDriveClient.OpenGoogleDriveDocument()
	End Sub

	Private Sub mnuLogoutOfGoogleDrive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogoutOfGoogleDrive.Click
		GoogleDriveClient.Logout()
	End Sub

	''' <summary>
	''' Tags the selection with the language picked in the dialog, as the new UI's Tag Language does.
	''' </summary>
	Private Sub mnuLanguageTagging_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLanguageTagging.Click
		' The Using block disposes the dialog when it ends, so strTagLanguage is read inside the
		' block while the form still exists.
		Using frmTagLanguage1 As New frmTagLanguage()
			' Only OK tags the text; Cancel or closing the dialog leaves the selection unchanged.
			If frmTagLanguage1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
				TagTextWithLanguage(frmTagLanguage1.strTagLanguage)
			End If
		End Using
	End Sub

	''' <summary>
	''' The fill colours are QBColor numbers 0 to 15 in the order of this array, the same numbers the
	''' image context menu uses; Color Picker asks for any other colour.
	''' </summary>
	Private Sub mnuImageFill_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuImageFillBlack.Click, mnuImageFillDarkBlue.Click, mnuImageFillDarkGreen.Click, mnuImageFillDarkCyan.Click, mnuImageFillDarkRed.Click, mnuImageFillDarkMagenta.Click, mnuImageFillDarkYellow.Click, mnuImageFillGray.Click, mnuImageFillDarkGray.Click, mnuImageFillBlue.Click, mnuImageFillGreen.Click, mnuImageFillCyan.Click, mnuImageFillRed.Click, mnuImageFillMagenta.Click, mnuImageFillYellow.Click, mnuImageFillWhite.Click, mnuImageFillPick.Click
		' The array's position is the colour code, so the items must stay in this exact order;
		' mnuImageFillPick is left out on purpose so that it is not given a code.
		Dim colorItems() As ToolStripMenuItem = {mnuImageFillBlack, mnuImageFillDarkBlue, mnuImageFillDarkGreen, mnuImageFillDarkCyan, mnuImageFillDarkRed, mnuImageFillDarkMagenta, mnuImageFillDarkYellow, mnuImageFillGray, mnuImageFillDarkGray, mnuImageFillBlue, mnuImageFillGreen, mnuImageFillCyan, mnuImageFillRed, mnuImageFillMagenta, mnuImageFillYellow, mnuImageFillWhite}
		' Array.IndexOf gives -1 for any sender not in the array, which is how the Color Picker
		' item, the only other handled control, is recognised.
		Dim colorCode As Integer = Array.IndexOf(colorItems, sender)
		If colorCode < 0 Then
			DoImageFillPickColor()
		Else
			' The index becomes the colour code directly: clicking mnuImageFillDarkRed, at
			' position 4, calls DoImageFill(4), and mnuImageFillWhite at position 15 calls
			' DoImageFill(15).
			DoImageFill(CShort(colorCode))
		End If
	End Sub

	Private Sub mnuNextPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNextPage.Click
		RemoveMenuGhost
		' Page movement always acts on whichever document is active at the moment of the click.
		PageAhead(FileModule.ActiveDocumentTag)
	End Sub

	Private Sub mnuNote_FOOTNOTE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNote.Click
		DoFootnoteClick
	End Sub

	Private Sub mnuTeacherNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTeacherNote.Click
		DoTeacherNoteClick
	End Sub

	Private Sub mnuNoteOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStickyOptions.Click
		DoNoteOptionsClick
	End Sub

	Private Sub mnuStickyNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStickyNote.Click
		DoStickyNoteClick
	End Sub

	Private Sub mnuStickyText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransNote.Click
		DoTextNoteClick
	End Sub

	Private Sub mnuAddSound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSound.Click
		DoAddSoundClick
	End Sub

	Private Sub mnuDeleteNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteNote.Click
		DoDeleteNoteClick
	End Sub

	Private Sub mnuRemoveNote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemoveNote.Click
		DoCloseNoteClick
	End Sub

	Private Sub mnuMarkupTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMarkupTest.Click
		DoMarkupTestClick
	End Sub

	Private Sub mnuOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpen.Click
		DoOpenClick
    End Sub
    ''' <summary>
    ''' Opens a document from disk, but first offers the list of fetched online files when there are
    ''' any.
    ''' </summary>
    Private Sub DoOpenClick()
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5560))

        Dim nResult As Short
        ' nOnlineFilesFetched counts files fetched from online storage; the prompt only appears
        ' while that count is above zero.
        If (nOnlineFilesFetched > 0) Then
            ' The answer decides the path: Cancel stops everything and keeps the count, Yes shows
            ' the online file list instead of the open dialog, and any other answer falls through
            ' to the normal open.
            nResult = ttsModule.DALNELIOBox(LocaleModule.GetMsg(5793), "", MB_YESNO, -1, False, 0)
            If nResult = vbCancel Then
                Exit Sub
            ElseIf nResult = vbYes Then
                fileModule.OpenOnlineFileList(Nothing)
                ' The count is reset after showing the list so the next Open does not prompt again
                ' for the same files.
                nOnlineFilesFetched = 0
                Exit Sub
            End If
            ' Declining the online list also resets the count, so the question is asked only once
            ' per batch of fetched files.
            nOnlineFilesFetched = 0
        End If

        ' Both flags are cleared before OpenFile, so a value left set by an earlier column-notes
        ' or bibliography open does not carry over into this plain open.
        gOpeningColumnNotes = False
        gOpeningBibliographyNotes = False

        ' OpenFile returns a value above zero when a document was opened; only then is the newly
        ' active document given its starting view, so cancelling the dialog changes nothing.
        If FileModule.OpenFile("", False, "", False, False, False, False, False, False, "") > 0 Then
            Dim nDocTag As Short = FileModule.ActiveDocumentTag()
            FileModule.PickInitialDocView(ndoctag)
        End If
    End Sub

	Private Sub mnuOpenFromLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenFromLibrary.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5561))
		Call OpenFromUniversalLibrary
	End Sub

	Private Sub mnuSaveToLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveToLibrary.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5631))
        ' gLanUniLib chooses between saving to the library over the local network and saving to
        ' the net library; the net path is given True, 0 and an empty string for its arguments.
        If gLanUniLib Then
            Call FileModule.SaveToLibrary()
        Else
            Call FileModule.SaveToNetLibrary(True, 0, "")
        End If
	End Sub

	Private Sub mnuConfigureLibrary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuConfigureLibrary.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5400))
		Call frmUniversalLibrary.ShowDialog
	End Sub

	Private Sub mnuOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptions.Click
		DoOptionsClick
	End Sub

	Private Sub mnuMachineOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMachineOptions.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5694))
		Call ShowMachineOptions
	End Sub

	Private Sub mnuPageBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageBreak.Click
		RemoveMenuGhost
		Call InsertPageBreak
	End Sub

	Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5573))
		Call EditPasteCommand
	End Sub

	Private Sub mnuPreviousPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPreviousPage.Click
        RemoveMenuGhost()
        FileModule.PageBack(FileModule.ActiveDocumentTag)
	End Sub

	Private Sub mnuReadBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadBack.Click
		RemoveMenuGhost
		Call ReadingRewind
	End Sub

	Private Sub mnuReadByHeading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByHeading.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5593))
		' The Read By items differ only in their message and the READUNIT value passed to
		' SetReadingUnit, which sets how much text each reading step covers.
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNIHeading)
	End Sub

	Private Sub mnuReadByHighlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByHighlight.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5594))
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNIHighlight)
	End Sub

	Private Sub mnuReadByLine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByLine.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5595))
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNILine)
	End Sub

	Private Sub mnuReadByParagraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByParagraph.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5596))
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNIParagraph)
    End Sub

    Private Sub mnuReadByPhrase_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByPhrase.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5597))
        Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNIPhrase)
        ' Only phrase mode calls CheckByPhraseState after the unit is set, so the check sees the
        ' new unit.
        ttsModule.CheckByPhraseState()
    End Sub

    Private Sub mnuReadBySentence_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadBySentence.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5598))
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNISentence)
	End Sub

	Private Sub mnuReadByWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadByWord.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5599))
		Call modTopLevel.SetReadingUnit(READUNIT.ENUMRUNIWord)
    End Sub

    Private Sub mnuReadDecreaseReadingSpeed_Click(sender As System.Object, e As System.EventArgs) Handles mnuReadDecreaseReadingSpeed.Click
        ' While the underlying text is being edited, the menu speed commands do nothing; the guard
        ' sits here and not in DoReadDecreaseReadingSpeed, so other callers of that method are not
        ' blocked.
        If bEditingUnderlyingText Then
            Exit Sub
        End If
        DoReadDecreaseReadingSpeed()
    End Sub
    Private Sub DoReadDecreaseReadingSpeed()
        RemoveMenuGhost()

        ' The speed for the current reading language is compared with the speaker's lower limit;
        ' at or below it, a message is spoken and the speed is left alone.
        If GetSpeedForLanguage(gReadingLanguage) <= gSpeakerMinSpeed Then
            Call ttsModule.SpeakButton(LocaleModule.GetMsg(5606))
        Else
            ' Otherwise the spinner's own Click handler is reused with spnWPMDown as sender, so
            ' the menu and the spinner lower the speed by the same code path through
            ' DecreaseReadingSpeed.
            Call spnWPMDown_Click(spnWPMDown, New System.EventArgs())
        End If
    End Sub
    Private Sub mnuReadForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadForward.Click
		RemoveMenuGhost
		Call ReadingFastForward
	End Sub

    Private Sub mnuReadIncreaseReadingSpeed_Click(sender As System.Object, e As System.EventArgs) Handles mnuReadIncreaseReadingSpeed.Click
        If bEditingUnderlyingText Then
            Exit Sub
        End If
        DoReadIncreaseReadingSpeed()
    End Sub
    Private Sub DoReadIncreaseReadingSpeed()
        RemoveMenuGhost()

        ' Mirror of the decrease path: at or above gSpeakerMaxSpeed for the reading language the
        ' user only hears a message, otherwise the up spinner's handler raises the speed.
        If GetSpeedForLanguage(gReadingLanguage) >= gSpeakerMaxSpeed Then
            Call ttsModule.SpeakButton(LocaleModule.GetMsg(5605))
        Else
            Call spnWPMUp_Click(spnWPMUp, New System.EventArgs())
        End If
    End Sub
    Private Sub mnuReadSelfPaced_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadSelfPaced.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5604))
		' The reading-mode items pass a READMODE value to SetReadingMode; self-paced, continuous,
		' word-by-word, read-back and listen-and-read below follow the same pattern.
		Call modTopLevel.SetReadingMode(READMODE.ENUMREADSelfPaced)
	End Sub

    Private Sub mnuReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReplace.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5697))
        Call modTopLevel.ShowReplaceDialog("", True)
    End Sub

    Private Sub mnuMailRecipText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMailRecipText.Click
		' The two mail items differ only in the Boolean given to mnuMailRecipClick, False here and
		' True for the attachment item.
		Call modTopLevel.mnuMailRecipClick (False)
	End Sub

	Private Sub mnuMailRecipAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMailRecipAttach.Click
		Call modTopLevel.mnuMailRecipClick (True)
	End Sub

	Private Sub mnuPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPrint.Click
		DoPrintClick
	End Sub

	Private Sub mnuCreateMP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCreateMP3.Click
        RemoveMenuGhost()
        DoCreateMP3()
    End Sub

    Private Sub mnuAudioMonitor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAudioMonitor.Click
        ' Any runtime error in this handler is reported through Assert and then Resume Next
        ' continues with the statement after the one that failed, so the user is not shown an
        ' error dialog.
        On Error GoTo Err_Renamed
        RemoveMenuGhost()

        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5365))

        DoAudioMonitor()

        Exit Sub
Err_Renamed:
        Assert(False, "frmMDI::mnuAudioMonitor_Click()")
        Resume Next
    End Sub


    ''' <summary>
    ''' Opens entry Index of the quick-pick list and cleans the list up when the entry cannot be
    ''' opened.
    ''' </summary>
    Public Sub doQuickPick(ByRef Index As Short)
        RemoveMenuGhost()

        Dim rVal As Short
        ' The Open result has three cases: zero, positive or negative, each handled below.
        rVal = GetQuickPick(Index).Open()

        ' A result of zero removes the entry from the quick-pick list, so a stale entry does not
        ' stay in the menu.
        If rVal = 0 Then
            DeleteFromQuickPickList(Index)
            Exit Sub
        End If

        ' A positive result means a document was opened and is now active, so it gets its starting
        ' view; a negative result does nothing further.
        If rVal > 0 Then
            Dim nDocTag As Short = FileModule.ActiveDocumentTag()

            FileModule.PickInitialDocView(nDocTag)
        End If
    End Sub


    Private Sub mnuReadContinuous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadContinuous.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5600))
		Call modTopLevel.SetReadingMode(READMODE.ENUMREADContinuous)
	End Sub

	''' <summary>
	''' Start and Pause share one handler, so the command toggles between pausing and resuming
	''' whichever item was clicked.
	''' </summary>
	Private Sub mnuReadStartReading_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadStartReading.Click, mnuPauseReading.Click
		PauseOrResumeReadingCommand
    End Sub

    Private Sub mnuSilentReading_Click(sender As System.Object, e As System.EventArgs) Handles mnuSilentReading.Click
        ttsModule.ToggleSilentReading()
    End Sub

	Private Sub mnuReadWordbyWord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadWordbyWord.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5613))
		Call modTopLevel.SetReadingMode(READMODE.ENUMREADWordbyWord)
	End Sub

	Private Sub mnuReadBackMode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadBackMode.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5592))
		Call modTopLevel.SetReadingMode(READMODE.ENUMREADTestReading)
	End Sub

	Private Sub mnuReadBackAfter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuReadBackAfter.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5533))
		Call modTopLevel.SetReadingMode(READMODE.ENUMREADListenandRead)
	End Sub

	Private Sub mnuRotate180_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotate180.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5518))
		Call Rotate180Command
	End Sub

	Private Sub mnuRotateLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateLeft.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5621))
		Call RotateLeftCommand
	End Sub

	Private Sub mnuRotateRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRotateRight.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5622))
		Call RotateRightCommand
	End Sub

	Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
		DoSaveClick
	End Sub

	Private Sub mnuSaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveAs.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5628))
		' Reading is stopped before Save As starts, so the save does not run while the document is
		' being read aloud.
		Call Reading.ExitReading
		Call SaveAsCommand
	End Sub

	Private Sub mnuSavePageSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSavePageSettings.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5633))
		Call SavePageView
	End Sub

	Private Sub mnuScanInsertScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanInsertScan.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5517))
		Call DoScanInsertPage
	End Sub

	Private Sub mnuInsertTiff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertTiff.Click
		Call InsertTiff
	End Sub

	Private Sub mnuScanNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanNew.Click, mnuScanNewColor.Click
		DoScanNew
	End Sub
    Private Sub DoScanNew()
        RemoveMenuGhost()
        Call modTopLevel.DoScanNew()

    End Sub

    Private Sub mnuScanReplacePage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanReplacePage.Click
		RemoveMenuGhost
		' If a scan is in progress the handler leaves before the announcement, so the user hears
		' nothing and the page is not replaced.
		If CheckGUIIsScanning Then Exit Sub
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5617))
		Call DoScanReplacePage
	End Sub

	Private Sub mnuSearchObject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearchObject.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5684))
		Call DoSearchObject
	End Sub

	Private Sub mnuSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSearch.Click
		Call ToggleFindBar
	End Sub

	''' <summary>
	''' Shows the find bar, or hides it when it is already shown, so the same menu item both opens
	''' and closes it.
	''' </summary>
	Public Sub ToggleFindBar()
		On Error GoTo Err_Renamed
		If pctFind.Visible Then
            HideFindBar()
			Exit Sub
		End If

		' The find bar is not shown while the replace dialog is open.
		If gReplaceDialog Then Exit Sub

		Dim nDocTag As Short = FileModule.ActiveDocumentTag()
		' A tag below 1 means there is no active document, so there is nothing to search and the
		' bar stays hidden.
		If nDocTag < 1 Then Exit Sub

		' Any open sticky or text note edit in the active document is closed before the find bar
		' takes over.
		Document(nDocTag).ForceCloseStickyOrTextNoteEdit()

		RemoveMenuGhost
		
        ShowFindBar()

        Exit Sub
Err_Renamed:
		Assert(False, "frmMDI::ToggleFindBar()")
		Resume Next
	End Sub

	Private Sub mnuSpellWords_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpellWords.Click
		Call SpellWordCommand
	End Sub

	Private Sub mnuSpecificLexical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpecificLexical.Click
		RemoveMenuGhost
		Call LookUpTypedWord
	End Sub


	Private Sub mnuTileHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTileHorizontal.Click
		On Error GoTo Err_Renamed
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5751))
		' LayoutMdi arranges the child windows first; each document's controls are then resized to
		' fit its new window size.
		Call Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileHorizontal)
		Call Me.UpdateAllDocuments
		Exit Sub
Err_Renamed: 
		Assert(False, "frmMDI::mnuTileHorizontal_Click()")
		Resume Next
	End Sub

	Private Sub mnuTileVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTileVertical.Click
		On Error GoTo Err_Renamed
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5752))
		Call Me.LayoutMdi(System.Windows.Forms.MdiLayout.TileVertical)
		Call Me.UpdateAllDocuments
		Exit Sub
Err_Renamed: 
		Assert(False, "frmMDI::mnuTileHorizontal_Click()")
		Resume Next
	End Sub

	''' <summary>
	''' Resizes the controls of every document that is still open, usually after the child windows
	''' have been rearranged.
	''' </summary>
	Private Sub UpdateAllDocuments()
		On Error GoTo Err_Renamed
		' DoEvents lets pending layout and paint messages run first, so each document sees its new
		' window size before its controls are sized.
		System.Windows.Forms.Application.DoEvents()
		Dim L As Integer
		' The loop starts at 1, so slot 0 of the Document array is never sized, and UBound covers
		' every slot, including ones whose documents were closed.
		For L = 1 To UBound(Document)
			' Slots for closed documents remain in the arrays and are marked Deleted in DocState;
			' they are skipped so no closed document is touched.
			If Not DocState(L).Deleted Then
				Document(L).SizeDocControls()
				' Running DoEvents after each document keeps the window responsive when many
				' documents are open.
				System.Windows.Forms.Application.DoEvents()
			End If
		Next L


		Exit Sub
Err_Renamed:
		Assert(False, "frmMDI::UpdateAllDocuments()")
		Resume Next
	End Sub

	Private Sub mnuViewFitToTextHeight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFitToTextHeight.Click
		RemoveMenuGhost
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5466))
		Call MODTOPLEVEL.DoFitToTextHeight()
	End Sub

	Private Sub mnuViewFitToTextWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFitToTextWidth.Click
		RemoveMenuGhost
		' Fit to width leaves without announcing anything when no document is active; fit to
		' height above has no such check here.
		If NoActiveDocument() Then Exit Sub
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5467))
		Call MODTOPLEVEL.DoFitToTextWidth()
	End Sub

	Private Sub mnuZoom100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoom100.Click
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5817))
		Call Zoom100Command
	End Sub

	Private Sub mnuZoomIn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomIn.Click
		DoZoomIn
	End Sub

	Private Sub mnuZoomOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomOut.Click
		DoZoomOut
	End Sub

	Private Sub mnuZoomToMyZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZoomToMyZoom.Click
		Call ZoomToMyZoom
	End Sub

    ''' <summary>
    ''' The plain and colour cancel items share one handler, as the plain and colour scan items do
    ''' above.
    ''' </summary>
    Private Sub mnuScanCancelScanning_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanCancelScanning.Click, mnuScanCancelScanningColor.Click
        DoScanCancel()
    End Sub
    Private Sub DoScanCancel()
        RemoveMenuGhost()
        Call modTopLevel.DoScanCancel()

    End Sub
    Private Sub mnuScanOptimization_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanOptimization.Click
        RemoveMenuGhost()
		Call ttsModule.SpeakButton(LocaleModule.GetMsg(5699))
		Call DoScanOptimization
	End Sub

	Private Sub mnuThumbnailView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailView.Click
		DoThumbnailViewClick
	End Sub

	Private Sub mnuThumbnailSize1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize1.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5746))
        ' The six thumbnail items pass sizes 1 to 6 to SetThumbSize, each with its own
        ' announcement.
        Call SetThumbSize(1)
    End Sub
    Private Sub mnuThumbnailSize2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize2.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5745))
        Call SetThumbSize(2)
    End Sub
    Private Sub mnuThumbnailSize3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize3.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5744))
        Call SetThumbSize(3)
    End Sub
    Private Sub mnuThumbnailSize4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize4.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5742))
        Call SetThumbSize(4)
    End Sub
    Private Sub mnuThumbnailSize5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize5.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5743))
        Call SetThumbSize(5)
    End Sub
    Private Sub mnuThumbnailSize6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailSize6.Click
        RemoveMenuGhost()
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(5741))
        Call SetThumbSize(6)
    End Sub


    ' Toolbars
    Private Sub pctTB0Large_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB0Large.MouseUp
        ' MouseButtons uses high flag values, Left = &H100000, Right = &H200000, Middle =
        ' &H400000, so integer division by &H100000 gives 1, 2 or 4, the VB6-style button numbers
        ' the rest of this code compares against.
        Dim Button As Short = eventArgs.Button \ &H100000
        On Error GoTo Err_Renamed
        ' A left click on the toolbar picture while toolbar 0 is hidden runs the toggle button's
        ' Click handler to show it again; any other click, including a left click while the
        ' toolbar is shown, goes to ToolbarPopup.
        If Button = vbOldSchoolLeftButton And gTBVisible_0 = False Then
            Call pctTB0LargeToggle_Click(pctTB0LargeToggle, New System.EventArgs())
        Else
            Call ToolbarPopup(Button)
        End If
        Exit Sub
Err_Renamed: 
        Assert(False, "frmMDI::pctTB0Large_MouseUp()")
        Resume Next

	End Sub
    Private Sub ToolbarPopup(ByVal Button As System.Windows.Forms.MouseButtons)
        ' The context menu opens only for the right-button value and only while bRMBEnabled allows
        ' right-click menus; other buttons are ignored.
        If Button = vbOldSchoolRightButton And bRMBEnabled Then
            ' The menu opens at the current screen cursor position, not at the click point the
            ' event carried.
            cmsToolbar.Show(Cursor.Position)
        End If
    End Sub
	Private Sub pctTB0Small_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB0Small.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
        On Error GoTo Err_Renamed
        If Button = vbOldSchoolLeftButton And gTBVisible_0 = False Then
            Call pctTB0SmallToggle_Click(pctTB0SmallToggle, New System.EventArgs())
        Else
            Call ToolbarPopup(Button)

        End If
        Exit Sub
Err_Renamed: 
		Assert(False, "frmMDI::pctTB0Small_MouseUp()")
        Resume Next

    End Sub

    ''' <summary>
    ''' The other toolbar pictures, the status bar and the second-row panels only offer the popup
    ''' menu; they have no left-click toggle.
    ''' </summary>
    Private Sub pctTB2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)
    End Sub

    Private Sub pctTB3_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB3.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)

    End Sub

	Private Sub pctPage2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctPage2.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)
    End Sub

	Private Sub pctTB1Large_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB1Large.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
        On Error GoTo Err_Renamed
        ' Same rule as toolbar 0, but using gTBVisible_1 and the toolbar 1 toggle buttons.
        If Button = vbOldSchoolLeftButton And gTBVisible_1 = False Then
            Call pctTB1LargeToggle_Click(pctTB1LargeToggle, New System.EventArgs())
        Else
            Call ToolbarPopup(Button)
        End If
        Exit Sub
Err_Renamed: 
        Assert(False, "frmMDI::pctTB1Large_MouseUp()")
        Resume Next
    End Sub

	Private Sub pctTB1Small_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctTB1Small.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
        On Error GoTo Err_Renamed
        If Button = vbOldSchoolLeftButton And gTBVisible_1 = False Then
            Call pctTB1SmallToggle_Click(pctTB1SmallToggle, New System.EventArgs())
        Else
            Call ToolbarPopup(Button)
        End If
        Exit Sub
Err_Renamed: 
        Assert(False, "frmMDI::pctTB1Small_MouseUp()")
        Resume Next
    End Sub

    Private Sub pctWPM2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctWPM2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)
    End Sub

    Private Sub pctZoom2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctZoom2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)
    End Sub

    ' Status Bar
    Private Sub sbrStatusBar_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles sbrStatusBar.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Call ToolbarPopup(Button)
    End Sub

    ' Page Up/Down buttons
    Private Sub spnPageDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnPageDown.Click
        ' Both pairs of page spinners share DoPageDown and DoPageUp, so the two toolbar rows page
        ' in the same way.
        Call DoPageDown()

    End Sub
    Private Sub spnPageDown2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnPageDown2.Click
        Call DoPageDown()

    End Sub
    Private Sub spnPageUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnPageUp.Click
        Call DoPageUp()

    End Sub
    Private Sub spnPageUp2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnPageUp2.Click
        Call DoPageUp()

    End Sub

    ''' <summary>
    ''' Both speed-down spinners call DecreaseReadingSpeed on click; the menu command reaches the
    ''' same method by calling this handler.
    ''' </summary>
    Private Sub spnWPMDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWPMDown.Click
        Call DecreaseReadingSpeed()

    End Sub
    Private Sub spnWPMDown_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown.MouseDown
        ' The mouse arguments are converted to the VB6 shape of Button, Shift, X, Y before being
        ' forwarded to the shared WPM routines.
        Dim Button As Short = eventArgs.Button \ &H100000
        ' Keys.Shift, Control and Alt are &H10000, &H20000 and &H40000, so dividing ModifierKeys
        ' by &H10000 gives the VB6 bit mask: Shift gives 1, Ctrl gives 2, and Shift with Ctrl
        ' gives &H30000 \ &H10000 = 3.
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Call WPMDownMouseDown(Button, Shift, X, Y)

	End Sub

	Private Sub spnWPMDown_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		Call WPMDownMouseMove(Button, Shift, X, Y)


	End Sub

	Private Sub spnWPMDown_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		Call WPMDownMouseUp(Button, Shift, X, Y)

	End Sub
    ''' <summary>
    ''' The second-row down spinner forwards to the same routines as spnWPMDown, so both behave the
    ''' same.
    ''' </summary>
    Private Sub spnWPMDown2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWPMDown2.Click
        Call DecreaseReadingSpeed()

    End Sub
    Private Sub spnWPMDown2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown2.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Call WPMDownMouseDown(Button, Shift, X, Y)

    End Sub

    Private Sub spnWPMDown2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown2.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Call WPMDownMouseMove(Button, Shift, X, Y)


    End Sub

    Private Sub spnWPMDown2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMDown2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Call WPMDownMouseUp(Button, Shift, X, Y)

    End Sub

    ''' <summary>
    ''' IncreaseReadingSpeed is reached from this click and from the menu command, which calls this
    ''' handler directly.
    ''' </summary>
    Private Sub spnWPMUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWPMUp.Click
        Call IncreaseReadingSpeed()

    End Sub

    ''' <summary>
    ''' The up spinner's mouse events use the same conversion and are forwarded to the WPMUp
    ''' routines.
    ''' </summary>
    Private Sub spnWPMUp_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        Call WPMUpMouseDown(Button, Shift, X, Y)

	End Sub

	''' <summary>
	''' Mouse moves over the up spinner are forwarded with the same VB6-style arguments as its press
	''' and release.
	''' </summary>
	Private Sub spnWPMUp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y
		Call WPMUpMouseMove(Button, Shift, X, Y)


	End Sub
End Class
