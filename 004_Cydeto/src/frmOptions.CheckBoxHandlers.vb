' Keeps the options form's pending settings in step with its check boxes and option buttons, and
' voices each control's state. Each control has an Enter handler and a change handler. The Enter
' handler copies the control's current state into its temp field and passes the matching localized
' message to OptSpeakButton. The change handler does the same, but it first returns when
' DefaultingValues is set, and it then raises a per-setting changed flag plus the flag for the
' control's tab. The temp fields and flags are shared with the rest of frmOptions; a few change
' handlers also refresh the font preview, toggle dependent controls, update a global at once or
' refuse a change.
Option Strict Off
Option Explicit On

Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form
	' ==========================

	Private Sub chkBold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBold.Enter

		' Testing CheckState against Unchecked treats both Checked and Indeterminate as on.
		' Entering only reads and speaks; no change flag is set.
		tempFontBold = (chkBold.CheckState <> System.Windows.Forms.CheckState.Unchecked)

		' Message 7004 goes with the on state and 7003 with off; every handler below follows the
		' same on/off pairing of two message ids, so a new check box needs both ids.
		If tempFontBold Then
			OptSpeakButton(LocaleModule.GetMsg(7004))
		Else
			OptSpeakButton(LocaleModule.GetMsg(7003))
		End If

    End Sub

	''' <summary>
	''' Underline change: sets the text tab and underline flags, stores the new state, announces it
	''' and refreshes the preview. Any runtime error jumps to err_handler, which asserts and then
	''' resumes at the statement after the failing one, so the remaining steps still run.
	''' </summary>
	Private Sub chkUnderline_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnderline.CheckStateChanged
		'Log changes only
        On Error GoTo err_handler

        ' The guard sits after On Error, so even this early exit is inside the trapped region;
        ' while DefaultingValues is True nothing is flagged, spoken or refreshed.
        If DefaultingValues Then Exit Sub

        TextTabChanged = True
        TextUnderlineChanged = True
        tempFontUnderline = (chkUnderline.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempFontUnderline Then
            OptSpeakButton(LocaleModule.GetMsg(7255))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7254))
        End If

        ' Called last, after tempFontUnderline and both flags already hold the new state, so
        ' anything UpdatePreviewFonts reads from them sees the change.
        UpdatePreviewFonts()
		
		' Without this Exit Sub the normal path would fall through into err_handler and raise the
		' assert on every change.
		Exit Sub
err_handler: 
		Assert(False, "frmOptions::chkUnderline_Click()")
		' Resume Next returns control to the statement after the one that raised the error instead
		' of leaving the method.
		Resume Next 
	End Sub
	
	''' <summary>
	''' Focus handler for underline: it shares the 7255/7254 message pair with the change handler,
	''' but sets no flags and does not refresh the preview.
	''' </summary>
	Private Sub chkUnderline_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkUnderline.Enter
		On Error GoTo err_handler
		
        tempFontUnderline = (chkUnderline.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempFontUnderline Then
            OptSpeakButton(LocaleModule.GetMsg(7255))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7254))
        End If
		
		Exit Sub
err_handler: 
		Assert(False, "frmOptions::chkUnderline_GotFocus()")
		Resume Next 
	End Sub
	
	''' <summary>
	''' Box image change: it flags the image tab and the box highlight setting, then applies the new
	''' state at once through SetImageColorsBoxed, before the message is spoken.
	''' </summary>
	Private Sub chkBoxImage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBoxImage.CheckStateChanged

        If DefaultingValues Then Exit Sub

        ImageTabChanged = True 'Changes
        BoxHighlightsChanged = True 'AutoDo
        tempBoxImage = (chkBoxImage.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        ' Receives the freshly computed Boolean; there is no error trap here, so an exception from
        ' this call would also skip the announcement.
        SetImageColorsBoxed(tempBoxImage)
        If tempBoxImage Then
            OptSpeakButton(LocaleModule.GetMsg(7007))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7006))
        End If
	End Sub
	
	Private Sub chkBoxImage_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBoxImage.Enter
		
        tempBoxImage = (chkBoxImage.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        If tempBoxImage Then
            OptSpeakButton(LocaleModule.GetMsg(7007))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7006))
        End If
	End Sub
	
	''' <summary>
	''' Fires both when this button is selected and when it is deselected; only selection acts.
	''' Moving from button 2 to button 1 raises this handler for button 1, which stores True, while
	''' button 2's unchecking does nothing.
	''' </summary>
	Private Sub optImageReaderKeepImage1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageReaderKeepImage1.CheckedChanged
		If DefaultingValues Then Exit Sub
		
		' sender is typed Object; reading Checked relies on late binding, which Option Strict Off
		' allows.
		If sender.Checked Then
            tempImageReaderKeepsImage = True
            ImageReaderKeepsImageChanged = True
            ImageTabChanged = True
			OptSpeakButton(LocaleModule.GetMsg(5885))
		End If
	End Sub
	
	''' <summary>
	''' Mirror of the first keep-image handler, storing False and using message 5886. Together the
	''' two handlers keep tempImageReaderKeepsImage equal to whichever button is selected.
	''' </summary>
	Private Sub optImageReaderKeepImage2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optImageReaderKeepImage2.CheckedChanged
		If DefaultingValues Then Exit Sub
		
		If sender.Checked Then
            tempImageReaderKeepsImage = False
            ImageReaderKeepsImageChanged = True
            ImageTabChanged = True
			OptSpeakButton(LocaleModule.GetMsg(5886))
		End If
	End Sub

	''' <summary>
	''' Like the image reader buttons: the button being selected stores its PDF mode, 1 or 2.
	''' </summary>
	Private Sub optPDFMode1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optPDFMode1.CheckedChanged, optPDFMode2.CheckedChanged
		If DefaultingValues Then Exit Sub
		If sender.Checked Then
			' An identity test against optPDFMode1 maps that button to 1. The only other control
			' in the Handles clause is optPDFMode2, so any other sender maps to 2.
			tempPDFHandlingMode = If(sender Is optPDFMode1, 1, 2)
			PDFHandlingModeChanged = True
			ScanningTabChanged = True
			' Unlike the image reader buttons, the spoken text here is the button's own caption
			' passed through StripAmper rather than a message id, so relabelling the button
			' changes what is announced.
			OptSpeakButton(StripAmper(sender.Text))
		End If
	End Sub
	
	Private Sub optImageReaderKeepImage1_Enter(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles optImageReaderKeepImage1.Enter
		
        ' Focus on an unselected option button is silent; only the selected button announces its
        ' message.
        If sender.Checked Then
            OptSpeakButton(LocaleModule.GetMsg(5885))
        End If
    End Sub

	Private Sub optImageReaderKeepImage2_Enter(ByVal sender As System.Object, ByVal eventArgs As System.EventArgs) Handles optImageReaderKeepImage2.Enter
		
        If sender.Checked Then
            OptSpeakButton(LocaleModule.GetMsg(5886))
        End If
    End Sub
	
	''' <summary>
	''' Drag-and-drop change flags the general tab and the setting. The temp assignment can come
	''' before the flags because nothing between them reads either value.
	''' </summary>
	Private Sub chkDragDrop_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDragDrop.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempDragDropEnabled = (chkDragDrop.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        GeneralTabChanged = True
        DragDropEnabledChanged = True

        If tempDragDropEnabled Then
            OptSpeakButton(LocaleModule.GetMsg(7058))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7057))
        End If
    End Sub

    Private Sub chkDragDrop_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDragDrop.Enter

        tempDragDropEnabled = (chkDragDrop.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempDragDropEnabled Then
            OptSpeakButton(LocaleModule.GetMsg(7058))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7057))
        End If
    End Sub

	''' <summary>
	''' Change handler for chkColNoteOpen, using 7022 for on and 7135 for off; its Enter counterpart
	''' below is named differently but is wired to the same control.
	''' </summary>
	Private Sub chkColNoteOpen_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkColNoteOpen.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempColNoteOpened = (chkColNoteOpen.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        GeneralTabChanged = True
        ColNoteOpenedChanged = True

        If tempColNoteOpened Then
            OptSpeakButton(LocaleModule.GetMsg(7022))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7135))
        End If
    End Sub

	''' <summary>
	''' Wired to chkColNoteOpen.Enter through its Handles clause despite its name; renaming the
	''' control means updating that clause, not the method name.
	''' </summary>
	Private Sub chkColumnNote_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkColNoteOpen.Enter

        tempColNoteOpened = (chkColNoteOpen.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        If tempColNoteOpened Then
            OptSpeakButton(LocaleModule.GetMsg(7022))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7135))
        End If
    End Sub

	''' <summary>
	''' The line breaks setting counts as an image tab change, so it raises ImageTabChanged
	''' alongside LineBreaksChanged.
	''' </summary>
	Private Sub chkLineBreaks_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLineBreaks.CheckStateChanged

        If DefaultingValues Then Exit Sub

        ImageTabChanged = True
        LineBreaksChanged = True

        tempLineBreaks = (chkLineBreaks.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempLineBreaks Then
            OptSpeakButton(LocaleModule.GetMsg(7024))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7023))
        End If
    End Sub

	Private Sub chkLineBreaks_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLineBreaks.Enter

        tempLineBreaks = (chkLineBreaks.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempLineBreaks Then
            OptSpeakButton(LocaleModule.GetMsg(7024))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7023))
        End If
    End Sub

	''' <summary>
	''' The Enter handler comes before its change handler here; both use 7446 for on and 7445 for
	''' off.
	''' </summary>
	Private Sub chkSavedPageZoomOverride_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavedPageZoomOverride.Enter

        tempSavedPageZoomOverride = (chkSavedPageZoomOverride.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        If tempSavedPageZoomOverride Then
            OptSpeakButton(LocaleModule.GetMsg(7446))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7445))
        End If

    End Sub

    ''' <summary>
    ''' Saved page zoom override change flags the image tab; it is skipped while DefaultingValues is
    ''' True, like the other change handlers.
    ''' </summary>
    Private Sub chkSavedPageZoomOverride_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSavedPageZoomOverride.CheckStateChanged

        If DefaultingValues Then Exit Sub

        ImageTabChanged = True
        SavedPageZoomOverrideChanged = True
        tempSavedPageZoomOverride = (chkSavedPageZoomOverride.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSavedPageZoomOverride Then
            OptSpeakButton(LocaleModule.GetMsg(7446))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7445))
        End If

    End Sub

	''' <summary>
	''' The columns setting belongs to the scanning tab; 7179 is spoken for on and 7178 for off.
	''' </summary>
	Private Sub chkColumns_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkColumns.CheckStateChanged

        If DefaultingValues Then Exit Sub

        ScanningTabChanged = True
        ColumnsChanged = True

        tempColumns = (chkColumns.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempColumns Then
            OptSpeakButton(LocaleModule.GetMsg(7179))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7178))
        End If
    End Sub

	Private Sub chkColumns_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkColumns.Enter

        tempColumns = (chkColumns.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempColumns Then
            OptSpeakButton(LocaleModule.GetMsg(7179))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7178))
        End If
    End Sub

	''' <summary>
	''' Despeckle and deskew both flag the scanning tab and each has its own changed flag, so either
	''' one can be reported on its own.
	''' </summary>
	Private Sub chkDespeckle_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDespeckle.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempDespeckle = (chkDespeckle.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        ScanningTabChanged = True
        DespeckleChanged = True

        If tempDespeckle Then
            OptSpeakButton(LocaleModule.GetMsg(7046))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7045))
        End If
    End Sub

	Private Sub chkDeskew_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDeskew.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempDeskew = (chkDeskew.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        ScanningTabChanged = True
        DeskewChanged = True

        If tempDeskew Then
            OptSpeakButton(LocaleModule.GetMsg(7041))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7040))
        End If
    End Sub

	''' <summary>
	''' Focus handlers for despeckle and deskew reuse their change handlers' message pairs, so focus
	''' and change speak the same text for the same state.
	''' </summary>
	Private Sub chkDespeckle_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDespeckle.Enter

        tempDespeckle = (chkDespeckle.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempDespeckle Then
            OptSpeakButton(LocaleModule.GetMsg(7046))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7045))
        End If
    End Sub

	Private Sub chkDeskew_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDeskew.Enter

        tempDeskew = (chkDeskew.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempDeskew Then
            OptSpeakButton(LocaleModule.GetMsg(7041))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7040))
        End If
    End Sub

	''' <summary>
	''' Display-new-scans change: this is the only handler here that can refuse a change, and the
	''' only one that logs a data point.
	''' </summary>
	Private Sub chkDisplayNewScans_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayNewScans.CheckStateChanged
		
		'LOADING/SCANNING TAB CHANGED
        If DefaultingValues Then Exit Sub

        ScanningTabChanged = True
        DisplayNewScanChanged = True

        ' The value is read before the two-page check, so an attempted uncheck briefly leaves
        ' tempDisplayNewScan False until it is forced back.
        tempDisplayNewScan = (chkDisplayNewScans.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        'Turning this off is not allowed in two-page mode
        If tempDisplayNewScan = False Then
            ' Only the switch to off is checked; turning the box on never consults
            ' OCR.GetTwoPageMode.
            If OCR.GetTwoPageMode() = True Then
                ' Shows the localized explanation with an OK button and the form's window handle
                ' before the box is forced back on.
                Call DALNELIOBox(LocaleModule.GetMsg(6961), "", MB_OK, MsgBoxStyle.Information, False, Handle.ToInt32())
                tempDisplayNewScan = True
                ' Setting CheckState raises CheckStateChanged again. The nested call sees Checked,
                ' keeps the flags set, speaks 7049 and logs True. Trace of an uncheck in two-page
                ' mode: the box goes Unchecked, the message is shown, the box is rechecked, the
                ' nested call logs True, and then this call returns.
                chkDisplayNewScans.CheckState = System.Windows.Forms.CheckState.Checked
                ' Return skips the off announcement and the off log entry, so the nested call's
                ' result is the only one recorded. ScanningTabChanged and DisplayNewScanChanged
                ' stay True even though the value ends up unchanged.
                Return
            End If
        End If

        If tempDisplayNewScan Then
            OptSpeakButton(LocaleModule.GetMsg(7049))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7048))
        End If

        ' CStr turns the Boolean into True or False text for the logged value.
        KWSLogDataPoint(429, CStr(tempDisplayNewScan))
    End Sub

	Private Sub chkDisplayNewScans_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkDisplayNewScans.Enter

        tempDisplayNewScan = (chkDisplayNewScans.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempDisplayNewScan Then
            OptSpeakButton(LocaleModule.GetMsg(7049))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7048))
        End If
    End Sub

	''' <summary>
	''' Highlight-spoken-word change flags the reading tab; 7093 is spoken for on and 7092 for off.
	''' </summary>
	Private Sub chkHighlightSpokenWord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHighlightSpokenWord.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempHighlightSpokenWord = (chkHighlightSpokenWord.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        ReadingTabChanged = True
        HighlightSpokenWordChanged = True
 
        If tempHighlightSpokenWord Then
            OptSpeakButton(LocaleModule.GetMsg(7093))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7092))
        End If
    End Sub

	Private Sub chkHighlightSpokenWord_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkHighlightSpokenWord.Enter

        tempHighlightSpokenWord = (chkHighlightSpokenWord.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempHighlightSpokenWord Then
            OptSpeakButton(LocaleModule.GetMsg(7093))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7092))
        End If
    End Sub

	''' <summary>
	''' Image scrolling change: the stored setting is the inverse of the box.
	''' </summary>
	Private Sub chkImageScrolling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImageScrolling.CheckStateChanged

		' The scroll-by combo is enabled whenever the box is on. This line runs before the
		' DefaultingValues guard, so the combo follows the box even while values are being
		' defaulted.
		comboScrollBy.Enabled = (chkImageScrolling.CheckState <> System.Windows.Forms.CheckState.Unchecked)

		If (DefaultingValues) Then Exit Sub


        ReadingTabChanged = True
        DisableImageScrollingChanged = True
		
		' Inversion: Checked or Indeterminate gives tempDisableImageScrolling False and message
		' 6985; Unchecked gives True and message 6984.
		tempDisableImageScrolling = Not (chkImageScrolling.CheckState <> System.Windows.Forms.CheckState.Unchecked)
		
		If (tempDisableImageScrolling) Then
			OptSpeakButton(LocaleModule.GetMsg(6984))
		Else
			OptSpeakButton(LocaleModule.GetMsg(6985))
		End If
    End Sub

	Private Sub chkImageScrolling_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkImageScrolling.Enter
		
        ' Uses the same inversion as the change handler, so the focus message matches the change
        ' message for the same box state.
        tempDisableImageScrolling = Not (chkImageScrolling.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempDisableImageScrolling Then
            OptSpeakButton(LocaleModule.GetMsg(6984))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6985))
        End If
    End Sub

	''' <summary>
	''' Italic change works like underline: it sets the text tab flags and refreshes the preview
	''' last, but it has no error trap, so an exception here propagates to the caller.
	''' </summary>
	Private Sub chkItalic_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkItalic.CheckStateChanged
		If DefaultingValues Then Exit Sub

        TextTabChanged = True
        TextItalicChanged = True

        tempFontItalic = (chkItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempFontItalic Then
            OptSpeakButton(LocaleModule.GetMsg(7109))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7108))
        End If

        ' Runs after tempFontItalic is updated, so the preview sees the new italic state.
        UpdatePreviewFonts()
    End Sub

	Private Sub chkItalic_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkItalic.Enter

        tempFontItalic = (chkItalic.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempFontItalic Then
            OptSpeakButton(LocaleModule.GetMsg(7109))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7108))
        End If
    End Sub

    ''' <summary>
    ''' The large message boxes setting belongs to the general tab; 7115 is spoken for on and 7114
    ''' for off.
    ''' </summary>
    Private Sub chklargemessageboxes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLargeMessageBoxes.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempLargeMessageBoxes = (chkLargeMessageBoxes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        GeneralTabChanged = True
        LargeMessageBoxesChanged = True

        If tempLargeMessageBoxes Then
            OptSpeakButton(LocaleModule.GetMsg(7115))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7114))
        End If
    End Sub

	Private Sub chklargemessageboxes_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkLargeMessageBoxes.Enter

        tempLargeMessageBoxes = (chkLargeMessageBoxes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempLargeMessageBoxes Then
            OptSpeakButton(LocaleModule.GetMsg(7115))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7114))
        End If
    End Sub

	''' <summary>
	''' Magnifier image change: besides the flags, it enables or disables the magnifier's text
	''' colour, back colour and font controls.
	''' </summary>
	Private Sub chkMagImage_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMagImage.CheckStateChanged

        If DefaultingValues Then Exit Sub

        MagnifierTabChanged = True
        MagImageChanged = True

        tempMagnifyImage = (chkMagImage.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        ' When chkMagImage is on, the three magnifier controls are disabled, and turning it off
        ' enables them again. This happens only on a user change, not on focus and not while
        ' DefaultingValues is True.
        If tempMagnifyImage Then
            icMagTextColor.Enabled = False
            icMagBackColor.Enabled = False
            comboMagFont.Enabled = False
            OptSpeakButton(LocaleModule.GetMsg(7209))
        Else
            icMagTextColor.Enabled = True
            icMagBackColor.Enabled = True
            comboMagFont.Enabled = True
            OptSpeakButton(LocaleModule.GetMsg(7208))
        End If
    End Sub

	Private Sub chkMagImage_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMagImage.Enter

        tempMagnifyImage = (chkMagImage.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempMagnifyImage Then
            OptSpeakButton(LocaleModule.GetMsg(7209))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7208))
        End If
    End Sub

	''' <summary>
	''' The pause settings belong to the reading tab. Bookmarks use 7157 for on and 7054 for off.
	''' </summary>
	Private Sub chkPauseAtBookmarks_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPauseAtBookmarks.CheckStateChanged

        If DefaultingValues Then Exit Sub

        'Reading Tab changed
        ReadingTabChanged = True
        PauseAtBookmarksChanged = True

        tempPauseAtBookmarks = (chkPauseAtBookmarks.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempPauseAtBookmarks Then
            OptSpeakButton(LocaleModule.GetMsg(7157))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7054))
        End If
    End Sub

	''' <summary>
	''' Empty notes use 7159 for on and 7055 for off; otherwise this handler is the same as the
	''' bookmarks handler.
	''' </summary>
	Private Sub chkPauseAtEmptyNotes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPauseAtEmptyNotes.CheckStateChanged

        If DefaultingValues Then Exit Sub

        'Reading Tab changed KWS 1535
        ReadingTabChanged = True
        PauseAtEmptyNotesChanged = True

        tempPauseAtEmptyNotes = (chkPauseAtEmptyNotes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempPauseAtEmptyNotes Then
            OptSpeakButton(LocaleModule.GetMsg(7159))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7055))
        End If
    End Sub

	Private Sub chkPauseAtBookmarks_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPauseAtBookmarks.Enter

        tempPauseAtBookmarks = (chkPauseAtBookmarks.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempPauseAtBookmarks Then
            OptSpeakButton(LocaleModule.GetMsg(7157))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7054))
        End If
    End Sub

	Private Sub chkPauseAtEmptyNotes_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkPauseAtEmptyNotes.Enter

        tempPauseAtEmptyNotes = (chkPauseAtEmptyNotes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempPauseAtEmptyNotes Then
            OptSpeakButton(LocaleModule.GetMsg(7159))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7055))
        End If
    End Sub

	''' <summary>
	''' Read-note-when-opened change: 6992 is spoken for on and 7050 for off, and the reading tab is
	''' flagged.
	''' </summary>
	Private Sub chkReadNoteWhenOpened_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadNoteWhenOpened.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempReadFootnoteWhenOpened = (chkReadNoteWhenOpened.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        ReadingTabChanged = True 'Changes
        ReadFootnoteWhenOpenedChanged = True 'AutoDo

        If tempReadFootnoteWhenOpened Then
            OptSpeakButton(LocaleModule.GetMsg(6992))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7050))
        End If
    End Sub

	Private Sub chkReadNoteWhenOpened_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadNoteWhenOpened.Enter

        tempReadFootnoteWhenOpened = (chkReadNoteWhenOpened.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempReadFootnoteWhenOpened Then
            OptSpeakButton(LocaleModule.GetMsg(6992))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7050))
        End If
    End Sub

	Private Sub chkReadVoiceNotes_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadVoiceNotes.Enter

        tempReadVoiceNotes = (chkReadVoiceNotes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempReadVoiceNotes Then
            OptSpeakButton(LocaleModule.GetMsg(6993))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7051))
        End If
    End Sub

	''' <summary>
	''' Voice notes change: the temp value is stored before the flags are raised, and the same
	''' 6993/7051 pair is used as on focus.
	''' </summary>
	Private Sub chkReadVoiceNotes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadVoiceNotes.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempReadVoiceNotes = (chkReadVoiceNotes.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        ReadingTabChanged = True 'Changes
        ReadVoiceNotesChanged = True 'AutoDo

        If tempReadVoiceNotes Then
            OptSpeakButton(LocaleModule.GetMsg(6993))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7051))
        End If
    End Sub

	''' <summary>
	''' The ruler setting belongs to the general tab; 7213 is spoken for on and 7088 for off.
	''' </summary>
	Private Sub chkRuler_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRuler.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempRuler = (chkRuler.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        GeneralTabChanged = True
        RulerChanged = True

        If tempRuler Then
            OptSpeakButton(LocaleModule.GetMsg(7213))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7088))
        End If
    End Sub

	Private Sub chkRuler_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRuler.Enter

        tempRuler = (chkRuler.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempRuler Then
            OptSpeakButton(LocaleModule.GetMsg(7213))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7088))
        End If
    End Sub

	''' <summary>
	''' Brightness saving is a scanning tab setting. Unlike most pairs here, the lower id, 7009, is
	''' the on message and 7010 is the off message.
	''' </summary>
	Private Sub chkSaveBrite_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaveBrite.CheckStateChanged

        If DefaultingValues Then Exit Sub
        ScanningTabChanged = True
        SaveBrightnessChanged = True

        tempSaveBrightness = (chkSaveBrite.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSaveBrightness Then
            OptSpeakButton(LocaleModule.GetMsg(7009))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7010))
        End If
    End Sub

	Private Sub chkSaveBrite_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSaveBrite.Enter

        tempSaveBrightness = (chkSaveBrite.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSaveBrightness Then
            OptSpeakButton(LocaleModule.GetMsg(7009))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7010))
        End If
    End Sub

	''' <summary>
	''' Silent-when-minimized change flags the reading tab; 7218 is spoken for on and 7217 for off.
	''' </summary>
	Private Sub chkSilentWhenMinimized_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSilentWhenMinimized.CheckStateChanged

        If DefaultingValues Then Exit Sub

        'Reading Tab changed KWS 1535
        ReadingTabChanged = True
        SilentWhenMinimizedChanged = True

        tempSilentWhenMinimized = (chkSilentWhenMinimized.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSilentWhenMinimized Then
            OptSpeakButton(LocaleModule.GetMsg(7218))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7217))
        End If
    End Sub

	Private Sub chkSilentWhenMinimized_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSilentWhenMinimized.Enter

        tempSilentWhenMinimized = (chkSilentWhenMinimized.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSilentWhenMinimized Then
            OptSpeakButton(LocaleModule.GetMsg(7218))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7217))
        End If
    End Sub

	''' <summary>
	''' chkSpeakAllCharacters drives tempSpeakTypedCharacters and SpeakTypedCharactersChanged; the
	''' control name and field name differ.
	''' </summary>
	Private Sub chkSpeakAllCharacters_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakAllCharacters.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempSpeakTypedCharacters = (chkSpeakAllCharacters.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        GeneralTabChanged = True
        SpeakTypedCharactersChanged = True

        If tempSpeakTypedCharacters Then
            OptSpeakButton(LocaleModule.GetMsg(7234))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7136))
        End If
    End Sub

	Private Sub chkSpeakAllCharacters_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakAllCharacters.Enter

        tempSpeakTypedCharacters = (chkSpeakAllCharacters.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSpeakTypedCharacters Then
            OptSpeakButton(LocaleModule.GetMsg(7234))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7136))
        End If
    End Sub

	''' <summary>
	''' Speak-buttons change: the global value is updated at once, not only the pending temp value.
	''' </summary>
	Private Sub chkSpeakButtons_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakButtons.CheckStateChanged

        If DefaultingValues Then Exit Sub

        tempSpeakButtons = (chkSpeakButtons.CheckState <> System.Windows.Forms.CheckState.Unchecked)
        GeneralTabChanged = True
        SpeakButtonsChanged = True

        ' gSpeakButtons takes the new value before the confirmation, so any code reading the
        ' global from here on sees the new state.
        gSpeakButtons = tempSpeakButtons

        If tempSpeakButtons Then
            ' TTSspeak is called directly rather than through OptSpeakButton, which the Enter
            ' handler uses, so the confirmation goes straight to TTSspeak whatever gSpeakButtons
            ' now holds.
            TTSspeak(LocaleModule.GetMsg(7227))
        Else
            TTSspeak(LocaleModule.GetMsg(7226))
        End If
    End Sub

	Private Sub chkSpeakButtons_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakButtons.Enter

        tempSpeakButtons = (chkSpeakButtons.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSpeakButtons Then
            OptSpeakButton(LocaleModule.GetMsg(7227))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7226))
        End If
    End Sub

	''' <summary>
	''' Speak-messages change: gSpeakMessages is updated at once, but the confirmation still goes
	''' through OptSpeakButton, unlike the speak-buttons handler.
	''' </summary>
	Private Sub chkSpeakMessages_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakMessages.CheckStateChanged
        If DefaultingValues Then Exit Sub

        tempSpeakMessages = (chkSpeakMessages.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        gSpeakMessages = tempSpeakMessages
        GeneralTabChanged = True
        SpeakMessagesChanged = True

        If tempSpeakMessages Then
            OptSpeakButton(LocaleModule.GetMsg(7230))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7229))
        End If
    End Sub

	''' <summary>
	''' Focus handler for speak messages; it only reads the box, so gSpeakMessages is left as the
	''' change handler last set it.
	''' </summary>
	Private Sub chkSpeakMessages_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakMessages.Enter

        tempSpeakMessages = (chkSpeakMessages.CheckState <> System.Windows.Forms.CheckState.Unchecked)

        If tempSpeakMessages Then
            OptSpeakButton(LocaleModule.GetMsg(7230))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7229))
        End If
    End Sub

End Class
