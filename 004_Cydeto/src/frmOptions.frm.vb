' Handles the options dialog's controls: each change handler copies the control's value into a
' temp field, sets a per-tab flag and a per-setting flag, and speaks the new state through
' OptSpeakButton, while the matching Enter handler only speaks the current state. Bulk resets
' (colors, fonts, masks) raise DefaultingValues and DontSpeakChanges around their work, so the
' change handlers return early and stay silent. OK and Apply both run SaveNewOptions, which saves
' each flagged tab and then clears its flag. Cancel instead restores the speak settings saved by
' the last save and the reading language's speaker and speed. A speech test disables the speaker
' controls in SpeechTestSetup until SpeechTestReset turns them back on.
Option Strict Off
Option Explicit On

Imports System
Imports System.Resources

Partial Friend Class frmOptions
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Set by SaveNewOptions when the user answers Cancel at the same-color prompt, and reset to
	''' False at the start of each save; cmdOptionsOK_Click reads it to keep the dialog open instead
	''' of closing it.
	''' </summary>
	Private optionsSaveDeclined As Boolean

	'UPGRADE_WARNING: Event chkSpeakWholeSentences.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkSpeakWholeSentences_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakWholeSentences.CheckStateChanged
        ' The early return while DefaultingValues is set stops a bulk reset, such as
        ' cmdDefaultColors_Click, from marking the tab changed or speaking once for every control
        ' it touches.
        If DefaultingValues Then Exit Sub
        ' CheckState goes into the temp field through implicit conversion (Option Strict Off), and
        ' the If below tests it as a Boolean, so Unchecked reads as off and Checked as on.
        tempSpeakTypedSentences = chkSpeakWholeSentences.CheckState
        ' SaveNewOptions tests only the tab flag when it decides whether to call
        ' SaveGeneralTabChanges; the setting flag beside it marks which setting on that tab was
        ' edited.
        GeneralTabChanged = True
        SpeakTypedSentencesChanged = True
        ' The spoken message follows the new state, one message for on and another for off, so the
        ' user hears the result of the toggle.
        If Me.tempSpeakTypedSentences Then
            OptSpeakButton(GetMsg(7235))
        Else
            OptSpeakButton(GetMsg(7137))
        End If
    End Sub

    Private Sub chkSpeakWholeSentences_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakWholeSentences.Enter
        ' Focus alone refreshes the temp field and announces the state, but sets no change flag,
        ' so tabbing through controls never causes a save.
        tempSpeakTypedSentences = chkSpeakWholeSentences.CheckState
        If Me.tempSpeakTypedSentences Then
            OptSpeakButton(GetMsg(7235))
        Else
            OptSpeakButton(GetMsg(7137))
        End If
    End Sub

	'UPGRADE_WARNING: Event chkSpeakWholeWords.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkSpeakWholeWords_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakWholeWords.CheckStateChanged
		If DefaultingValues Then Exit Sub
        tempSpeakTypedWords = chkSpeakWholeWords.CheckState
        GeneralTabChanged = True
        SpeakTypedWordsChanged = True

        If Me.tempSpeakTypedWords Then
            OptSpeakButton(GetMsg(7236))
        Else
            OptSpeakButton(GetMsg(7138))
        End If
    End Sub

    Private Sub chkSpeakWholeWords_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeakWholeWords.Enter

        ' CBool makes the conversion explicit here; the result matches the implicit conversion
        ' used by the other Enter handlers.
        Me.tempSpeakTypedWords = CBool(chkSpeakWholeWords.CheckState)

        If tempSpeakTypedWords Then
            OptSpeakButton(GetMsg(7236))
        Else
            OptSpeakButton(GetMsg(7138))
        End If

    End Sub

	'UPGRADE_WARNING: Event chkStatusBar.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkStatusBar_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStatusBar.CheckStateChanged
		If DefaultingValues Then Exit Sub
        tempStatusBar = chkStatusBar.CheckState
        GeneralTabChanged = True
        StatusBarChanged = True
        If Me.tempStatusBar Then
            OptSpeakButton(GetMsg(7215))
        Else
            OptSpeakButton(GetMsg(7090))
        End If
    End Sub

    Private Sub chkStatusBar_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkStatusBar.Enter
        tempStatusBar = chkStatusBar.CheckState
        If Me.tempStatusBar Then
            OptSpeakButton(GetMsg(7215))
        Else
            OptSpeakButton(GetMsg(7090))
        End If
    End Sub

	'UPGRADE_WARNING: Event chkTipOfTheDay.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkTipOfTheDay_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTipOfTheDay.CheckStateChanged
		If DefaultingValues Then Exit Sub
        tempTipOfTheDay = chkTipOfTheDay.CheckState
        GeneralTabChanged = True
        TipOfTheDayChanged = True
        If Me.tempTipOfTheDay Then
            OptSpeakButton(GetMsg(7210))
        Else
            OptSpeakButton(GetMsg(7056))
        End If
    End Sub

    Private Sub chkTipOfTheDay_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkTipOfTheDay.Enter
        tempTipOfTheDay = chkTipOfTheDay.CheckState
        If Me.tempTipOfTheDay Then
            OptSpeakButton(GetMsg(7210))
        Else
            OptSpeakButton(GetMsg(7056))
        End If
    End Sub

	'UPGRADE_WARNING: Event chkMSWord.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkMSWord_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMSWord.CheckStateChanged
		If DefaultingValues Then Exit Sub
        tempMSWordButton = chkMSWord.CheckState
        GeneralTabChanged = True
        MSWordChanged = True
        If Me.tempMSWordButton Then
            OptSpeakButton(GetMsg(7127))
        Else
            OptSpeakButton(GetMsg(7126))
        End If
    End Sub

    Private Sub chkMSWord_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMSWord.Enter
        tempMSWordButton = chkMSWord.CheckState
        If Me.tempMSWordButton Then
            OptSpeakButton(GetMsg(7127))
        Else
            OptSpeakButton(GetMsg(7126))
        End If
    End Sub

	'UPGRADE_WARNING: Event chkWhiteOnBlack.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub chkWhiteOnBlack_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWhiteOnBlack.CheckStateChanged
		If DefaultingValues Then Exit Sub
        tempWhiteOnBlack = chkWhiteOnBlack.CheckState
        ' Unlike the checkboxes above, this setting belongs to the scanning tab, so
        ' ScanningTabChanged is raised and SaveScanningTabChanges will pick it up.
        ScanningTabChanged = True
        WhiteOnBlackChanged = True
        If Me.tempWhiteOnBlack Then
            OptSpeakButton(GetMsg(7182))
        Else
            OptSpeakButton(GetMsg(7181))
        End If
    End Sub

    Private Sub chkWhiteOnBlack_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWhiteOnBlack.Enter
        tempWhiteOnBlack = chkWhiteOnBlack.CheckState
        If Me.tempWhiteOnBlack Then
            OptSpeakButton(GetMsg(7182))
        Else
            OptSpeakButton(GetMsg(7181))
        End If
    End Sub

	Private Sub cmdCaretDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCaretDefault.Click
		' The default is pushed to the slider and the text box together so the two stay in step;
		' this handler sets no change flag of its own.
		tempCaretWidth = 3
		_caretWidthKSliderControl.SetCurrentValue(tempCaretWidth)
		txtCaret.Text = tempCaretWidth
	End Sub
	
	Private Sub cmdCaretDefault_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCaretDefault.Enter
		OptSpeakButton(GetMsg(7032))
	End Sub
	
	Private Sub cmdDefaultBatchInterval_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultBatchInterval.Click
		OptSpeakButton(GetMsg(7031))
		' The default interval of 10 is written to the slider and the text box in the same way as
		' the caret default.
		tempBatchInterval = 10
		_batchIntervalKSliderControl.SetCurrentValue(tempBatchInterval)
		txtBatchInterval.Text = tempBatchInterval
	End Sub
	
	Private Sub cmdDefaultBatchInterval_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultBatchInterval.Enter
		OptSpeakButton(GetMsg(7031))
	End Sub
	
	Private Sub cmdDefaultBrightness_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultBrightness.Click
		OptSpeakButton((GetMsg(7037)))
		tempBrightness = gBrightnessDefault
		' The slider runs on a scale of (brightness + 1000) / 20. For example, -1000 maps to 0, 0
		' maps to 50 and 1000 maps to 100. CInt rounds halves to even, so 10 gives 50.5, which
		' becomes 50.
		_brightnessKSliderControl.SetCurrentValue(CInt((tempBrightness + 1000) / 20))
		' The text box shows the slider's scaled value, not the raw brightness stored in
		' tempBrightness.
		txtBrightness.Text = _brightnessKSliderControl.CurrentValue
	End Sub
	
	Private Sub cmdDefaultBrightness_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultBrightness.Enter
		OptSpeakButton((GetMsg(7037)))
	End Sub
	
	Private Sub cmdDefaultColors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultColors.Click
		OptSpeakButton((GetMsg(7189)))
        ' Both flags are raised before DefaultColors runs, so the handlers of every control it
        ' resets return early or stay silent, and they stay raised while the highlight combo is
        ' set.
        DontSpeakChanges = True
        DefaultingValues = True
		DefaultColors()
		' Default colors select highlight index 1. The inverse preset selects 0, mask 1 selects 1
		' and mask 2 selects 0.
		comboTextHighlight.SelectedIndex = 1
        DontSpeakChanges = False
        DefaultingValues = False
    End Sub
	
	Private Sub cmdDefaultColors_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultColors.Enter
		OptSpeakButton((GetMsg(7033)))
	End Sub
	
	Private Sub cmdDefaultSpeakerSpeed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultSpeakerSpeed.Click
		tempSpeed = 145
		' The default of 145 is clamped to the slider's range. If the current speaker's maximum
		' were 120, for example, the slider would be set to 120.
		If tempSpeed < _speakerSpeedKSliderControl.MinimimumValue Then tempSpeed = _speakerSpeedKSliderControl.MinimimumValue
		If tempSpeed > _speakerSpeedKSliderControl.MaximumValue Then tempSpeed = _speakerSpeedKSliderControl.MaximumValue
		_speakerSpeedKSliderControl.SetCurrentValue(tempSpeed)

		' The reading tab is flagged only when the displayed speed actually changes; if the box
		' already shows the clamped default, nothing is marked for saving.
		If txtWPM.Text <> CStr(tempSpeed) Then
			txtWPM.Text = CStr(tempSpeed)
			ReadingTabChanged = True
            SpeedChanged = True
		End If
	End Sub
	
	Private Sub cmdDefaultSpeakerSpeed_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultSpeakerSpeed.Enter
		' This handler calls SpeakButton directly, while the other Enter handlers go through
		' OptSpeakButton.
		Call SpeakButton(GetMsg(7036))
	End Sub
	
	Private Sub cmdInverseColors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInverseColors.Click
		OptSpeakButton((GetMsg(6978)))
        DontSpeakChanges = True
        DefaultingValues = True

        ' The same guard pattern as the default colors: both flags are up while InvertingColors
        ' and the highlight combo change.
        InvertingColors()
		comboTextHighlight.SelectedIndex = 0
        DontSpeakChanges = False
        DefaultingValues = False
    End Sub

    Private Sub cmdInverseColors_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInverseColors.Enter
        OptSpeakButton(GetMsg(7106))
    End Sub

	Private Sub cmdMask1Colors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMask1Colors.Click
		OptSpeakButton((GetMsg(6979)))
        DontSpeakChanges = True
        DefaultingValues = True
        ' Here DefaultingValues is cleared before comboTextHighlight is set, while
        ' DontSpeakChanges is still True. The combo's own handler therefore runs with
        ' DefaultingValues False, unlike in the default and inverse color handlers.
        MaskingColors(0)
		DefaultingValues = False
		comboTextHighlight.SelectedIndex = 1
        DontSpeakChanges = False
    End Sub

    Private Sub cmdMask1Colors_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMask1Colors.Enter
        OptSpeakButton(GetMsg(7124))
    End Sub

    Private Sub cmdMask2Colors_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMask2Colors.Click
		OptSpeakButton((GetMsg(6980)))
        DontSpeakChanges = True
        DefaultingValues = True
        ' The second mask preset passes 1 to MaskingColors and follows the same flag order as the
        ' first.
        MaskingColors(1)
		DefaultingValues = False
		comboTextHighlight.SelectedIndex = 0
        DontSpeakChanges = False
    End Sub

    Private Sub cmdMask2Colors_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMask2Colors.Enter
        OptSpeakButton(GetMsg(7125))
    End Sub

	Private Sub cmdFontsDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFontsDefault.Click
		OptSpeakButton((GetMsg(7190)))
        DontSpeakChanges = True
        ' DefaultFonts runs with both flags raised so that the font controls it resets neither
        ' flag their tab nor speak.
        DefaultingValues = True

        DefaultFonts()
        DontSpeakChanges = False
        DefaultingValues = False
    End Sub
	
	Private Sub cmdFontsDefault_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFontsDefault.Enter
		OptSpeakButton((GetMsg(7034)))
	End Sub

	Private Sub cmdOptionsApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsApply.Click
        ' Apply does nothing while the installing flag is set; OK checks the same flag.
        If InstallingDALNELIOReader Then Exit Sub

        NoSpeakChangeFocus = True  'dont speak control focus when in this sub
        Call ClearStatusDisplay()
        ' The Apply announcement is spoken before the wait loop below, so that it is the speech
        ' being waited on.
        OptSpeakButton(GetMsg(7198)) 'Options Apply

		' DoEvents keeps messages pumping until the announcement ends. Without this wait,
		' SaveNewOptions would start with TTSshutup and cut the announcement off.
		Do While TTSIsSpeaking() = True 'True = still speaking
            System.Windows.Forms.Application.DoEvents()
        Loop
        Call SaveNewOptions()
	End Sub
	
	Private Sub cmdOptionsApply_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsApply.Enter
		OptSpeakButton((GetMsg(1013)))
	End Sub
	
	Private Sub cmdOptionsCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsCancel.Click
		
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Cancel options window without saving new options
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error Resume Next
		' With On Error Resume Next, the dialog still closes even if a cleanup step inside
		' OptionsCancel raises an error.
		Call OptionsCancel() 'Call sub to clean up if we need to
		Me.Close() 'Close options window
	End Sub
	
	Private Sub OptionsCancel()
		'::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Cancel options changes and cleanup
		'::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error Resume Next
		' Clearing this flag lets code that checks it treat the key mapping tab as not yet
		' initialized the next time it is needed.
		keyMappingTabInitDone = False
		Call TTSshutup() 
		Call ClearStatusDisplay()
		' WaitOptionsPointers and ActiveOptionsPointers bracket the restore work below, in the
		' same pairing used by SaveNewOptions and SetupNewSpeaker.
		WaitOptionsPointers()
		OptSpeakButton((GetMsg(7014)))
		' The copies held in OrigSpeakButtons and OrigSpeakMessages are the ones SaveNewOptions
		' stores after each save, so this step discards only edits made since the last OK or
		' Apply.
		gSpeakButtons = OrigSpeakButtons 
		gSpeakMessages = OrigSpeakMessages
		Call TTSReallyShutup()
        ' SetupNewSpeaker switches the speaker as soon as the combo changes, so the speaker and
        ' speed are set back to the stored values for gReadingLanguage.
        ChangeSpeaker(Language.GetSpeakerForLanguage(gReadingLanguage), gReadingLanguage)
        ChangeSpeedInternational(Language.GetSpeedForLanguage(gReadingLanguage))
        ActiveOptionsPointers()
	End Sub
	
	Private Sub cmdOptionsCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsCancel.Enter
		OptSpeakButton((GetMsg(1011)))
	End Sub
	
	Private Sub cmdOptionsOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsOK.Click
		
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Save new options by passing the buck by calling sub
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error Resume Next
        If InstallingDALNELIOReader Then Exit Sub
        Call ClearStatusDisplay()
        ' The announcement depends on Apply's state: while Apply is enabled, OK speaks the same
        ' message as Apply; otherwise it speaks a separate message.
        If cmdOptionsApply.Enabled = True Then
            OptSpeakButton(GetMsg(7198))
        Else
            OptSpeakButton(GetMsg(7256)) 'Options OK
        End If
        ' Unlike Apply, OK does not wait for its announcement to finish, so SaveNewOptions
        ' silences it at once.
        Call SaveNewOptions() 'Call sub to actually do the work
        ' When the user declined at the color prompt, the dialog stays open with every change
        ' still pending.
        If optionsSaveDeclined Then Exit Sub
        Me.Close() 'Close options window
    End Sub

    Private Sub cmdOptionsHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsHelp.Click

		':::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Provide context-sensitive options help
		':::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error GoTo eTrap
		
		Call TTSshutup()
		Call SpeakButton(GetMsg(7212))
		' The first active-tab test that passes chooses the help topic. If none passes, no topic
		' opens, although the help button announcement has already been spoken.
		If GeneralOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_options_general")
		ElseIf ReadingOptionsActive = True Then 
			Call HelpTopic("dboxes/tools_menu/db_options_reading")
		ElseIf TextOptionsActive = True Then 
			Call HelpTopic("dboxes/tools_menu/db_options_text")
		ElseIf ImageOptionsActive = True Then 
			Call HelpTopic("dboxes/tools_menu/db_options_image")
		ElseIf MagnifierOptionsActive = True Then 
			Call HelpTopic("dboxes/tools_menu/db_options_magnifier")
		ElseIf HighlightersOptionsActive = True Then 
			Call HelpTopic("dboxes/tools_menu/db_options_study")
		ElseIf SpellCheckOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_options_spell_check")
		ElseIf ScanningOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_optons_scanning")
		ElseIf WordPredictionOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_options_wp")
		ElseIf WritingToolsOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_Review_Options")
		ElseIf KeyMappingOptionsActive = True Then
			Call HelpTopic("dboxes/tools_menu/db_options_keymapping")
		End If
		Exit Sub
		
eTrap: 
		' Any error is reported through Assert, and Resume Next then carries on with the statement
		' after the failing one.
		Call Assert(False, "cmdOptionsHelp_Click()")
		Resume Next
	End Sub
	
	Private Sub SaveNewOptions()
		
		':::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Process and Save new options
		':::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error GoTo eTrap
		
		Dim Response As Short
		optionsSaveDeclined = False
		
		' Speech is stopped and allowed to finish before saving, so no announcement overlaps the
		' speaker changes that the tab save routines may make.
		Call TTSshutup()
		Call TTSFinishSpeaking()
		
		
		'Check for Same Text and Background Color
		If bTextTabInitDone Then
			' This check only runs once the text tab has been initialized. Answering Cancel at the
			' prompt returns before WaitOptionsPointers and before any tab flag is cleared, so
			' nothing is saved and a later Apply checks the same changes again.
			If (tempTextColor = tempBackColor) Then
                ' The prompt offers OK and Cancel; OK goes on and saves even though the text and
                ' background colors are the same.
                Response = DALNELIOBox(GetMsg(7267) & GetMsg(7283), "", tagArgs1.MB_OKCANCEL, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())
                If Response = IDCANCEL Then
                    optionsSaveDeclined = True
                    Exit Sub
                End If
			End If
		End If
		
        ' Everything after the prompt runs between WaitOptionsPointers and ActiveOptionsPointers.
        ' The early Cancel return above happens before this pair, so it never leaves the pair half
        ' done.
        WaitOptionsPointers()

        'Save changes in Options tabs if needed
        FalseClick += 1 'we want to code changes made below, to think they come from coding
		' Each tab's save routine runs only when its flag is set, and the flag is cleared right
		' after, so a second Apply with no new edits saves nothing. The tabs are saved in a fixed
		' order, general first and writing tools last.
		If GeneralTabChanged Then
			SaveGeneralTabChanges()
            GeneralTabChanged = False
        End If

        If ReadingTabChanged Then
            SaveReadingTabChanges()
            ReadingTabChanged = False
        End If

        If TextTabChanged Then
            SaveTextTabChanges()
            TextTabChanged = False
        End If

        If ImageTabChanged Then
            SaveImageTabChanges()
            ImageTabChanged = False
        End If

        If MagnifierTabChanged Then
            SaveMagTabChanges()
            MagnifierTabChanged = False
        End If

        If HighlightersTabChanged Then
            SaveHighlightersTabChanges()
            HighlightersTabChanged = False
        End If

        If SpellCheckTabChanged Then
            SaveSpellCheckTabChanges()
            SpellCheckTabChanged = False
        End If

        If ScanningTabChanged Then
            SaveScanningTabChanges()
            ScanningTabChanged = False
        End If

        If WordPredictionTabChanged Then
            SaveWordPredictionTabChanges()
            WordPredictionTabChanged = False
        End If

        If WritingToolsTabChanged Then
            SaveWritingToolsTabChanges()
            WritingToolsTabChanged = False
        End If

        'KeyMappingTabChanges can be changed on the fly by the user so,
        SaveKeyMappingTabChanges()

        'Save new order speak buttons, speak messages
        OrigSpeakButtons = gSpeakButtons
        ' The current speak settings become the new baseline that OptionsCancel restores, so
        ' Cancel after Apply keeps what was applied.
        OrigSpeakMessages = gSpeakMessages


        ' FalseClick is a counter, not a Boolean, so nested callers can raise it in turn. While it
        ' is above 0, comboSpeaker_SelectedIndexChanged ignores index changes made by the save
        ' code. Because the error trap resumes, this decrement is still reached after an error in
        ' a save routine.
        FalseClick -= 1 'done saving options so no more false click worries
        ActiveOptionsPointers()
		
		Exit Sub
eTrap: 
		Call Assert(False, "SaveNewOptions")
		Resume Next
	End Sub
	
	Private Sub cmdOptionsOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsOK.Enter
		OptSpeakButton((GetMsg(1010)))
	End Sub
	
	Public Sub SpeechTestReset()
		
		' Undoes SpeechTestSetup. It clears bTestingSpeech, makes sure speech has stopped, enables
		' the same controls again and restores the test button's caption. It is Public so that
		' code outside this form can end a test.
		bTestingSpeech = False
        TTSshutup() 'shut up current utterance
        TTSFinishSpeaking() 'make sure the shutup is completed
        comboSpeaker.Enabled = True
        ComboReadingLanguage.Enabled = True
		cmdTestSpeech.Text = GetMsg(7241) 'Test Speech
		_speakerSpeedKSliderControl.Enabled = True
		cmdDefaultSpeakerSpeed.Enabled = True
		txtWPM.Enabled = True
		txtTestSpeech.Enabled = True
	End Sub
	
	Private Sub SpeechTestSetup()
		
        ' While a test runs, the speaker, language, speed and sample-text controls are disabled,
        ' so tempSpeaker, tempReadingLanguage and tempSpeed cannot change while the test phrase is
        ' spoken.
        bTestingSpeech = True
        comboSpeaker.Enabled = False
        ComboReadingLanguage.Enabled = False
		_speakerSpeedKSliderControl.Enabled = False
		cmdDefaultSpeakerSpeed.Enabled = False
		txtWPM.Enabled = False
		txtTestSpeech.Enabled = False
		
	End Sub
	
	Private Sub cmdTestSpeech_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestSpeech.Click
        ' TTSshutup runs before the test check, so a click during a test silences it; that branch
        ' then returns and leaves bTestingSpeech and the disabled controls as they are.
        TTSshutup() 'Shut up the utterance(s) being spoken

        If bTestingSpeech Then

            Exit Sub
        Else
            Call TTSFinishSpeaking()

            'Setup new speaker AND SPEED AT SAME TIME
            '  Reason: Make sure the speaker/speed combo is right before testing
            Call ChangeSpeakerAndSpeed(tempSpeaker, tempReadingLanguage, tempSpeed)

            ' An empty sample box is filled with the generated introduction for the selected
            ' speaker, so the test always has something to speak.
            If Len(txtTestSpeech.Text) = 0 Then 'Get default sample phrase if no sample in text box
                txtTestSpeech.Text = GetSpeechSampleText(tempSpeaker) 'Get speech sample from function
            End If

            ' The controls are locked before speaking begins. The button caption then changes so
            ' the next click reads as a stop.
            Call SpeechTestSetup() 'disable controls
            TTSspeakCorrected(txtTestSpeech.Text) 'Speak phrase in language/tempSpeaker selected
            cmdTestSpeech.Text = GetMsg(7239) 'Button Text="Stop Speech"

            Exit Sub
        End If
	End Sub
	
	Private Sub cmdTestSpeech_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTestSpeech.Enter
		SpeakButton((GetMsg(7242)))
	End Sub
	
	Private Sub comboAnchorSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboAnchorSize.SelectedIndexChanged
		If DefaultingValues Then Exit Sub
        ImageTabChanged = True 'set options changed flag
        AnchorSizeChanged = True 'set control changed flag
		' The combo's index is stored as the anchor size, so the item order in the list must match
		' the values the saved setting expects.
		tempAnchorSize = comboAnchorSize.SelectedIndex
		OptSpeakButton((GetMsg(7140) & comboAnchorSize.Text))
	End Sub
	
	Private Sub comboAnchorSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboAnchorSize.Enter
		OptSpeakButton((GetMsg(7139) & " " & comboAnchorSize.Text))
	End Sub
	
	'UPGRADE_WARNING: Event comboOCREngine.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
	Private Sub comboOCREngine_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOCREngine.SelectedIndexChanged

		Dim tmpOCREngine As Short
		If DefaultingValues Then Exit Sub
		
		' The three engine names in the list map to the values 0, 1 and 2. Text that matches none
		' of them leaves tmpOCREngine at its default of 0. The speed controls are enabled only for
		' engines 1 and 2.
		Select Case comboOCREngine.Text
			Case "ExperVision"
				tmpOCREngine = 0
				lblOCRSpeed.Enabled = False
				comboOCRSpeed.Enabled = False
			Case "FineReader"
				tmpOCREngine = 1
				lblOCRSpeed.Enabled = True
				comboOCRSpeed.Enabled = True
			Case "ScanSoft"
				tmpOCREngine = 2
				lblOCRSpeed.Enabled = True
				comboOCRSpeed.Enabled = True
		End Select
		
		' A real engine change is refused while OCR pages are in use. In that case the handler
		' calls SetOCRIndex and returns before any change flag is set.
		If tmpOCREngine <> tempOCREngine Then
			If AnyOCRPagesInUse = True Then
                DALNELIOBox(GetMsg(7163), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32()) 'Can't change OCR engines while OCR pages are in use.
                SetOCRIndex()
                Exit Sub
            Else
                tempOCREngine = tmpOCREngine
            End If
        End If

        ' In VB the = comparison binds tighter than And, so this reads as (tempOCREngine = 0) And
        ' Not IsReadStation(). For example, engine 1 disables the checkbox, and so does engine 0
        ' on a read station.
        chkWhiteOnBlack.Enabled = tempOCREngine = 0 And Not IsReadStation()
        ScanningTabChanged = True 'set options changed flag
        OCREngineChanged = True 'set control changed flag
        OptSpeakButton(GetMsg(7144) & comboOCREngine.Text) 'OCR Engine:

		' DefaultingValues is always False at this point because of the early return at the top of
		' the handler, so DontSpeakChanges is always raised around GetScanningLanguages and
		' lowered again afterwards.
		If Not DefaultingValues Then DontSpeakChanges = True
		GetScanningLanguages(False)
		If Not DefaultingValues Then DontSpeakChanges = False
	End Sub
	
	Private Sub comboOCREngine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOCREngine.Enter
		OptSpeakButton((GetMsg(7142) & " " & comboOCREngine.Text))
	End Sub
	
	Private Sub comboSpeaker_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboSpeaker.SelectedIndexChanged
		
		':::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Change speaker and language immediately
		':::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error GoTo eTrap
		
		' The change is ignored in four cases: during a save (FalseClick above 0), during a bulk
		' reset, when no item is selected (index -1), and when the reading tab is not active.
		If FalseClick > 0 Then Exit Sub
		If DefaultingValues Then Exit Sub
		If comboSpeaker.SelectedIndex < 0 Then Exit Sub
        If Not ReadingOptionsActive() Then Exit Sub

        TTSshutup() 'Shut up the previously selected speaker
        TTSFinishSpeaking()
        ReadingTabChanged = True 'set options changed flag
        SpeakerChanged = True 'set control changed flag
        ' VoiceArray turns the combo's position into the speaker id, so its order must match the
        ' order of the combo's items.
        tempSpeaker = VoiceArray(comboSpeaker.SelectedIndex)
        SetupNewSpeaker()
		Exit Sub
		
eTrap: 
		Call Assert(False, "comboSpeaker_Click")
		Resume Next
	End Sub
	
	Private Sub SetupNewSpeaker()
		
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Setup most everything when switching to new speaker
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error GoTo eTrap
		
        Dim lowspd, highspd As Short
        Dim statusline As String

        '### GET SPEAKER INFO
        WaitOptionsPointers()
        ' ChangeSpeaker returns True when the switch succeeds. The sample box then shows the new
        ' speaker's introduction, or the speaker-failure message if the switch failed.
        If ChangeSpeaker(tempSpeaker, tempReadingLanguage) = True Then
            txtTestSpeech.Text = GetSpeechSampleText(tempSpeaker) 'Fill in sample text so user can test the speaker to see if it works
        Else
            txtTestSpeech.Text = GetMsg(7065) 'Speaker doesn't work
        End If

        '### ADJUST SPEED RANGE IF NEEDED
        lowspd = gSpeakerMinSpeed
        highspd = gSpeakerMaxSpeed

        ' The speed limits come from gSpeakerMinSpeed and gSpeakerMaxSpeed, which this method
        ' reads after ChangeSpeaker runs, so the speed range follows the newly selected speaker.
        Call SetSpeakerSpeedValues(lowspd, highspd) 'Set min/max speed values of Speaker Speed Text Box

        '### SHOW RESULTANT STATUS IN STATUS BAR
        statusline = TTSMfgAndProductAndLanguageName()
        ' The status bar shows the description returned by TTSMfgAndProductAndLanguageName after
        ' the switch.
        Call UpdateStatusDisplay(statusline)

        ActiveOptionsPointers()

        Exit Sub
eTrap: 
		Call Assert(False, "comboSpeaker_Click")
		Resume Next
	End Sub
	
	Public Function GetSpeechSampleText(ByVal Speaker As Short) As String
		
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'PURPOSE:  Put the words to be read in the Speech Text Box of the option window upon a change of Language
		':::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::::
		'ERROR CHECK:
		
		On Error GoTo GetSpeechSampleTextBail
		
		Dim SampleText As String
		Dim FirstPart As String
		Dim LanguageName As String
        Dim SafariSpeakerInfo As String
        Dim LanguageSuffix As String
        Dim spkr_lang_id As Short
        Dim prim_lang_id As Short
		
        ' The speaker's language id is reduced to its primary language. The case values match the
        ' Windows primary language identifiers named in the comments beside them.
        spkr_lang_id = TTSSpeakerLanguage(Speaker)
        FirstPart = ""
        LanguageSuffix = ""
        prim_lang_id = Language.GetPrimaryLangFromID(spkr_lang_id)
		Select Case prim_lang_id
            Case 12 'French
                FirstPart = "Bonjour, je m'appelle "
                LanguageName = ". Une voix des logiciels de synthèse vocale de "
                SafariSpeakerInfo = "."
                SampleText = "Welnemex 3000 utilise les technologies multimédia les plus récentes pour vous offrir les meilleures performances."
			Case 7 'German
				FirstPart = "Hallo, mein Name ist "
				LanguageName = ". Eine Stimme der "
				SafariSpeakerInfo = " Sprachausgabesoftware."
				SampleText = "Der Welnemex 3000 Leseapparat arbeitet mit der neuesten Multimedia Technologie für allerhöchste Leistungsfähigkeit."
			Case 19 'Dutch
				FirstPart = "Hallo. Mijn naam is "
				LanguageName = ". Een stem van de "
				SafariSpeakerInfo = " spraaksoftware."
				SampleText = "Het Welnemex 3000 Leessysteem benut de laatste multimedia technologie en biedt daarmee de beste prestaties."
			Case 10 'Spanish
				FirstPart = "Hola, mi nombre es "
                LanguageName = " y soy una de las voces del sistema de voz "
				SafariSpeakerInfo = "."
				SampleText = "La máquina de lectura Welnemex 3000 utiliza las últimas tecnologías multimedia para proporcionarle el mayor rendimiento posible."
			Case 16 'Italian
				FirstPart = "Ciao. Il mio nome è "
				LanguageName = ". Provengo dal motore di discorso di "
				SafariSpeakerInfo = "."
				SampleText = "Grazie alle più innovative tecnologie multimediali, Welnemex 3000 garantisce agli utenti le migliori prestazioni nel settore della sintesi vocale basata su riconoscimento ottico."
			Case 9 'English
				FirstPart = "Hello. My name is "
				LanguageName = ". I'm from the "
				SafariSpeakerInfo = " speech engine."
                SampleText = "The Welnemex 3000 reading machine uses the latest multimedia technologies to give you the highest possible performance."
            Case Else
                LanguageSuffix = " " & LanguageDisplayName(spkr_lang_id) & " language"
                FirstPart = "Hello. My name is "
                LanguageName = ". I'm from the "
                SafariSpeakerInfo = " speech engine."
                SampleText = "The Welnemex 3000 reading machine uses the latest multimedia technologies to give you the highest possible performance."

        End Select

        ' Every case sets FirstPart, so the reply is always assembled in this order: greeting,
        ' speaker name, connecting phrase, product name, optional language suffix, closing words,
        ' then the sample sentence.
        If Len(FirstPart) > 0 Then
            Return FirstPart & TTSSpeakerName(Speaker) & LanguageName & TTSProductName() & LanguageSuffix & SafariSpeakerInfo & " " & SampleText
        Else
            Return SampleText
        End If

        Exit Function
		
GetSpeechSampleTextBail: 
		' Any error while building the text, for example from TTSSpeakerLanguage, returns the
		' speaker-failure message that SetupNewSpeaker also uses.
		GetSpeechSampleText = GetMsg(7065) 'Speaker doesn't work
	End Function
	
	Private Sub comboSpeaker_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboSpeaker.Enter
        ' Speech is silenced as the combo gets focus, so the previous speaker is quiet before the
        ' user picks a new one.
        Call TTSshutup() 'shut it up, shut it up!
        Call TTSFinishSpeaking() 'make sure the shutup is completed
    End Sub

	Private Sub comboSpellSuggestions_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboSpellSuggestions.SelectedIndexChanged
		If DefaultingValues Then Exit Sub
        SpellSuggestionsSettingChanged = True 'Set control update flag
        SpellCheckTabChanged = True 'set options changed flag
		tempSpellSuggestionsSetting = comboSpellSuggestions.SelectedIndex
        ' Speech is skipped while DontSpeakChanges is set. The indexes 0 to 2 speak the same
        ' messages as the Enter handler below, and any other index, such as -1, speaks nothing.
        If Not DontSpeakChanges Then
            Select Case tempSpellSuggestionsSetting
                Case 0
                    OptSpeakButton(GetMsg(7414))
                Case 1
                    OptSpeakButton(GetMsg(7430))
                Case 2
                    OptSpeakButton(GetMsg(7413))
            End Select
        End If
    End Sub

	Private Sub comboSpellSuggestions_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboSpellSuggestions.Enter
		Select Case comboSpellSuggestions.SelectedIndex
			Case 0
				OptSpeakButton(GetMsg(7414))
			Case 1
				OptSpeakButton(GetMsg(7430))
			Case 2
				OptSpeakButton(GetMsg(7413))
		End Select
	End Sub

End Class
