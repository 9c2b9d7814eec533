Option Strict Off
Option Explicit On

Imports Cydeto.OCR
Imports System.Windows.Forms.Control
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form


    Private Sub SaveReadingTabChanges()

        ' Every temp value below is loaded when the reading tab is initialised. If the tab was
        ' never opened, nothing is written, so unset temps never overwrite the saved preferences.
        If Not bReadingTabInitDone Then GoTo ExitSaveReadTabChanges

        ' Speech is stopped and allowed to finish before the speaker settings are applied, so no
        ' utterance is left running on a speaker that is being replaced.
        ttsModule.TTSshutup()

        ttsModule.TTSFinishSpeaking()

        ' The cached speaker changes are saved first and then applied, so the engine picks up what
        ' was just stored.
        OptCacheSaveSpeakerChanges()
        OptCacheApplySpeakerChanges()


        If ReadingLanguageChanged Then

            ' The speaker is chosen for the new reading language before the language and menu
            ' state change.
            ttsModule.ChangeSpeaker(Language.GetSpeakerForLanguage(tempReadingLanguage), tempReadingLanguage)
            StateModule.ChangeReadingLanguageAndMenu(tempReadingLanguage)

            'UPGRADE_WARNING: Couldn't resolve default property of object tempSpeed. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            tempSpeed = Language.GetSpeedForLanguage(tempReadingLanguage)
            ' Speed is stored per language, so the new language's speed replaces the old one in
            ' both the engine and the toolbar.
            ttsModule.ChangeSpeedInternational(tempSpeed)
            ttsModule.SetSpeedOnToolbar(tempSpeed)

            ' Each flag is cleared once its value has been applied, so a later save does not write
            ' the same preference again.
            ReadingLanguageChanged = False

        End If

        ' Every block below follows one rule: copy the temp value into the global, write it to the
        ' preference file, then clear the flag.
        If SilentWhenMinimizedChanged Then
            gSilentWhenMinimized = tempSilentWhenMinimized
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SilentWhenMinimized", gSilentWhenMinimized)
            SilentWhenMinimizedChanged = False
        End If

        If HighlightSpokenWordChanged Then
            bHighlightWord = tempHighlightSpokenWord
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "WordHighlightOn", bHighlightWord)
            HighlightSpokenWordChanged = False
        End If

        If SkipHFChanged Then
            bSkipHF = tempSkipHF
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SkipHFOn", bSkipHF)
            SkipHFChanged = False
        End If

        If autoReadingRestartEnabledChanged Then
            LastFileReadModule.SetAutoReadingRestart(tempAutoReadingRestartEnabled)
            autoReadingRestartEnabledChanged = False
        End If

        If ScrollByChanged Then
            gScrollMode = tempScrollBy
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ScrollModeCode", gScrollMode)
            ScrollByChanged = False
        End If

        If PauseAtBookmarksChanged Then
            gPauseAtBookmarks = tempPauseAtBookmarks
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "PauseAtBookmarks", gPauseAtBookmarks)
            PauseAtBookmarksChanged = False
        End If

        If PauseAtEmptyNotesChanged Then
            gPauseAtEmptyNotes = tempPauseAtEmptyNotes
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "PauseAtEmptyNotes", gPauseAtEmptyNotes)
            PauseAtEmptyNotesChanged = False
        End If

        If BrowserChanged Then
            gBrowser = tempBrowser
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "Browser", gBrowser)
            BrowserChanged = False
        End If

        ' The flag alone is not enough here. The preference file is written only when the value
        ' really differs from the global.
        If ReadAltTextChanged Then
            If gReadAltText <> tempReadAltText Then
                gReadAltText = tempReadAltText
                PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "ReadAltText", gReadAltText)
            End If
            ReadAltTextChanged = False
        End If

        If ReadFootnoteWhenOpenedChanged Then
            gReadFootnoteWhenOpened = tempReadFootnoteWhenOpened
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadNoteWhenOpened", gReadFootnoteWhenOpened)
            ReadFootnoteWhenOpenedChanged = False
        End If

        If ReadVoiceNotesChanged Then
            gReadVoiceNotes = tempReadVoiceNotes
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadVoiceNote", gReadVoiceNotes)
            ReadVoiceNotesChanged = False
        End If

        If DisableImageScrollingChanged Then
            gNoScroll = tempDisableImageScrolling
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadNoScroll", gNoScroll)
            DisableImageScrollingChanged = False
        End If

        ' Double-click reading has no temp value or flag. The checkbox is compared directly with
        ' the global, and nothing is saved when they match.
        If ((chkReadDoubleClick.CheckState <> System.Windows.Forms.CheckState.Unchecked) = gReadDoubleClick) Then
            GoTo ExitSaveReadTabChanges
        End If
        ' Toggling is the same as copying the checkbox state, because the test above only lets
        ' through a checkbox that differs from the global.
        gReadDoubleClick = Not gReadDoubleClick
        PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadDoubleClick", gReadDoubleClick)




ExitSaveReadTabChanges:
        Exit Sub



    End Sub

    ''' <summary>
    ''' Only settings that report HasChanges are written, and only when the tab was initialised and
    ''' something on it changed.
    ''' </summary>
    Private Sub SaveKeyMappingTabChanges()

        If Not keyMappingTabInitDone Then
            GoTo ExitKeyMappingSaveChanges
        End If

        If Not KeyMappingTabChanged Then
            GoTo ExitKeyMappingSaveChanges
        End If

        ' Save the changes to the Pref File
        For Each s In From setting In _keyMappingSettings Where setting.HasChanges()
            modHotKeyConfiguration.UpdateHotKeyConfigurationAndSaveToPrefFile(s)
        Next

        KeyMappingTabChanged = False
        ' This is cleared so the tab counts as uninitialised while it is rebuilt below.
        keyMappingTabInitDone = False

        'Counter-intuitive, yes.
        ' If the user chnged an attribue of something in the list, then make sure that *those 
        ' changes are visible.
        InitializeKeyMappingTab()

        ' The function combo is refreshed after the rebuild so it lists the saved settings.
        RefreshKeyMappingFunctionSelectionCombo()


ExitKeyMappingSaveChanges:
        Exit Sub


    End Sub

    ''' <summary>
    ''' Applies the magnifier font and colours to the whole preview. Errors are asserted and skipped
    ''' line by line, so one failing property still leaves the rest applied.
    ''' </summary>
    Private Sub UpdateMagDisplay()

        On Error GoTo HandleMinorErrors

        With txtMagPreview
            .SelectionStart = 0
            ' All of the text is selected so the colour below reaches every character.
            .SelectionLength = Len(.Text)
            ' Only the font family changes. The preview keeps its current size and style.
            .Font = New Font(tempMagFont, .Font.Size, .Font.Style)

            'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .SelectionColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempMagTextColor))
            ' The selection is collapsed so the preview does not appear highlighted.
            .SelectionLength = 0

            .BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempMagBackColor))
            .SelectionStart = 0

        End With   'txtMagPreview

        Exit Sub

HandleMinorErrors:
        'This is probably caused by a user changing the font in the system to a font
        ' that is not supported by this app or a font not supported by RichTextBox.
        OCR.Assert(False, "UpdateMagDisplay")
        Resume Next

    End Sub

    ''' <summary>
    ''' Pushes the pending font choices into the colour preview. After any asserted error the
    ''' handler resumes at the next line, so the control is still returned to read-only.
    ''' </summary>
    Private Sub UpdatePreviewFonts()

        On Error GoTo FatalErrorHandler

        With ATXPreviewColors
            ' The control must be unlocked before it accepts formatting, and it is locked again at
            ' the end.
            .WriteProtect = ATX45Lib.enumWriteProtect.Unlocked
            .SelStart = 0
            .SelLength = Len(.Text)
            .FontName = tempFont
            .FontSize = tempFontSize
            .FontBold = tempFontBold
            .FontItalic = tempFontItalic
            .FontUnder = tempFontUnderline
            ' Convert.ToInt16 rounds a fractional spinner value to the nearest integer, with ties
            ' going to even. For example, 2.5 gives 2 and 3.5 gives 4.
            .SpaceWidthAdjustment = Convert.ToInt16(spnWordSpacing.Value)
            '/***** This was change from CInt(Int(spnWordSpacing.Value)) to the way provided above cause it was not working properly after converting project to vs.net -- *****'

            '      ///// All other app versions appear to do this differently //////////// '
            '      ///// All others set the space width in the WriteProperties for the ATX object.  WriteProperties require Write Protect set to Unlocked so they can't be changed after the initial setup /////////////'
            '      /////  but if you set .SpaceWidthAdjustment =  the value is read on cursor navigation into the control and widths recalculated.  //////////////////////////'

            .SelLength = 0 'has to be changed for ATXDLL3_DOC2DISP() to be triggered, which causes text rich to update the display of the ATXview control already loaded with the sample sentence (requires a change in Write Protect - i.e. a change to .SelLength = 0)
            ' Scrolling is reset so the sample starts in view after re-layout.
            .ScrollHorz = 0
            .ScrollVert = 0


            .WriteProtect = ATX45Lib.enumWriteProtect.ReadOnly
        End With   'ATXPreviewColors

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "UpdatePreviewFonts")
        Resume Next

    End Sub

    ''' <summary>
    ''' Paints the colour preview in layers: base text and background, then the sentence span, then
    ''' the word span. Each layer overwrites the one before it, so this order has to be kept.
    ''' </summary>
    Private Sub UpdatePreviewColors()

        On Error GoTo FatalErrorHandler


        Const DOC_START As Integer = 0


        With ATXPreviewColors
            .WriteProtect = ATX45Lib.enumWriteProtect.Unlocked

            'UPGRADE_WARNING: Couldn't resolve default property of object tempBackColor. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            SetTextBoxBackColor(ATXPreviewColors, tempBackColor)

            ' The whole text gets the base colours first, so earlier highlight colours do not
            ' survive a change.
            .SelStart = DOC_START
            .SelLength = .TextLength()   'Select all the text to change the color

            'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempTextColor))
            'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempBackColor))

            'Reset for sectence hilite color:
            .SelStart = DOC_START
            ' These lengths must stay in step with the localised sample text that InitTextTab
            ' loads for each UI language.
            If LangIsFrench(gUILanguage) Then
                .SelLength = 29
            ElseIf LangIsDutch(gUILanguage) Then
                '/// Users in The Netherlands are not acustomed to hearing the word 'sentence' in their language.
                .SelLength = 28
            Else
                .SelLength = 25
            End If

            ' Highlight mode 0 colours the text itself. Any other mode colours the background
            ' behind it.
            If tempTextHighlightMode = 0 Then

                'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempSectHighlight))


            Else
                'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempSectHighlight))

            End If


            ' The first 8 characters get the word highlight on top of the sentence highlight.
            .SelStart = 0
            .SelLength = 8
            If tempTextHighlightMode = 0 Then
                'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempWordHighlight))

            Else

                'UPGRADE_WARNING: Couldn't resolve default property of object GetColor(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                .FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(tempWordHighlight))

            End If

            .SelLength = 0 'has to be changed for ATXDLL3_DOC2DISP() to be triggered, which causes text rich to update the display of the ATXview control already loaded with the sample sentence (requires a change in Write Protect - i.e. a change to .SelLength = 0)
            .ScrollHorz = 0
            .ScrollVert = 0

            ' The preview is read-only again, so the user cannot edit the sample.
            .WriteProtect = ATX45Lib.enumWriteProtect.ReadOnly
        End With   'ATXPreviewColors

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "UpdatePreviewColors")
        Resume Next

    End Sub

    ''' <summary>
    ''' Loads the text tab from the globals into temp values. The globals stay unchanged until a
    ''' save, so cancelling loses nothing.
    ''' </summary>
    Private Sub InitTextTab()
        On Error GoTo FatalErrorHandler

        SetPointerState(System.Windows.Forms.Cursors.WaitCursor)

        ' While this is True, change handlers such as chkBold_CheckStateChanged exit at once.
        ' Setting the checkboxes below therefore does not mark the tab as changed or speak.
        DefaultingValues = True
        TextTabChanged = False
        'Text Tab settings
        TextColorChanged = False
        TextBackColorChanged = False
        TextWordColorChanged = False
        TextSectColorChanged = False

        TextFontChanged = False
        TextFontSizeChanged = False
        TextBoldChanged = False
        TextItalicChanged = False
        TextUnderlineChanged = False

        TextHighlightModeChanged = False

        AutoBackupTextChanged = False
        AutoBackupTextIntervalChanged = 0

        tempTextColor = gTextColor
        tempBackColor = gBackColor
        tempWordHighlight = gWordColor
        tempSectHighlight = gSectionColor
        tempTextHighlightMode = gTextHighlightMode

        tempAutoBackupText = gAutoBackupText
        tempAutoBackupTextInterval = gAutoBackupTextInterval

        tempFont = gFontName
        tempFontSize = gFontSize
        tempFontBold = gFontBold
        tempFontItalic = gFontItalic
        tempFontUnderline = gFontUnderline

        ' The combos are filled after the temps are set, because they present the temp values.
        InitTextCombos()

        'Make dialog settings match setting article
        If tempFontBold Then
            chkBold.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkBold.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempFontItalic Then
            chkItalic.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkItalic.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        If tempFontUnderline Then
            chkUnderline.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkUnderline.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        'UPGRADE_WARNING: Couldn't resolve default property of object gTextWordSpacing. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        spnWordSpacing.Value = gTextWordSpacing
        '/***** This was changed from CInt(gTextWordSpacing) , see control array 4 for more. *****'



        If tempAutoBackupText Then
            chkAutoBackupText.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkAutoBackupText.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' The interval box is only editable while auto backup is on.
        txtAutoBackupTextInterval.Text = CStr(tempAutoBackupTextInterval)
        txtAutoBackupTextInterval.Enabled = tempAutoBackupText

        With ATXPreviewColors
            .WriteProtect = ATX45Lib.enumWriteProtect.Unlocked

            ' The width is converted from pixels to twips, minus about 20 twips for the border.
            ' For example, 300 pixels at 15 twips per pixel gives 4480.
            .DocWidth = Me.ATXPreviewColors.width * gTwipsPerPixel - 20   'aprox border width etc.
            .Text = AppName & LocaleModule.GetMsg(6963)

            .WriteProtect = ATX45Lib.enumWriteProtect.ReadOnly

            .F2ON = 0
            .F3ON = 0
            .FontFamily = ATX45Lib.enumFontFamily.Values
        End With


        ' The preview needs the sample text above before colours and fonts can be applied to it.
        UpdatePreviewColors()
        UpdatePreviewFonts()

        ' Set last, so the save step only uses temps that were fully loaded.
        bTextTabInitDone = True
        ' Handlers respond to user changes again from here on. Because errors resume at the next
        ' line, this line is still reached after an asserted error.
        DefaultingValues = False
        SetPointerState(System.Windows.Forms.Cursors.Default)

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "InitTextTab")
        Resume Next

    End Sub

    ''' <summary>
    ''' Rebuilds the category tree and clears every tab's changed flag.
    ''' </summary>
    Private Sub InitCategories()

        On Error GoTo FatalErrorHandler


        ' Each node key is the pane id's name, so a selected node maps back to its pane. The image
        ' key is reused as the selected-image key, so the icon does not change on selection.
        With tvCategories

            ' Keeps the selected category visible when focus moves into the pane.
            .HideSelection = False

            .ImageList = CategoryImages
            ' The tree is cleared first, so a repeated call does not add the nodes twice.
            .Nodes.Clear()

            ' Why is the key the same as the name?  We don't know, they did the same thing in the original code.
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_GENERAL.ToString(), LocaleModule.GetMsg(7074), "general", "general")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_READING.ToString(), LocaleModule.GetMsg(7175), "reading", "reading")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_TEXT.ToString(), LocaleModule.GetMsg(7243), "text", "text")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_IMAGE.ToString(), LocaleModule.GetMsg(7095), "image", "image")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_MAGNIFIER.ToString(), LocaleModule.GetMsg(7118), "magnifier", "magnifier")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_HIGHLIGHTER.ToString(), LocaleModule.GetMsg(7094), "highlighters", "highlighters")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_SPELLCHECK.ToString(), LocaleModule.GetMsg(7237), "spellcheck", "spellcheck")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_WORDPREDICTION.ToString(), LocaleModule.GetMsg(7262), "wordprediction", "wordprediction")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_WRITINGTOOLS.ToString(), LocaleModule.GetMsg(7191), "writingtools", "writingtools")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_SCANNING.ToString(), LocaleModule.GetMsg(7200), "scanning", "scanning")
            .Nodes.Add(OptionSettingPaneId.OPT_TAB_KEYMAPPING.ToString(), LocaleModule.GetMsg(10674), "keymapping", "keymapping")

        End With   'tvCategories

        GeneralTabChanged = False
        ReadingTabChanged = False
        TextTabChanged = False
        ImageTabChanged = False
        ScanningTabChanged = False
        MagnifierTabChanged = False
        HighlightersTabChanged = False
        SpellCheckTabChanged = False
        WordPredictionTabChanged = False
        WritingToolsTabChanged = False
        LanguageTaggingTabChanged = False
        KeyMappingTabChanged = False

        ' Read station products get the scanning frame disabled.
        If ProductControlModule.IsReadStation() Then
            fraScanning.Enabled = False
        End If

        Exit Sub


FatalErrorHandler:
        OCR.Assert(False, "frmOptions::InitCategories()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Loads the general tab from the globals into temp values and sets the checkboxes, with change
    ''' handlers muted.
    ''' </summary>
    Private Sub InitGeneralTab()

        On Error GoTo FatalErrorHandler

        SetPointerState(System.Windows.Forms.Cursors.WaitCursor)

        DefaultingValues = True

        'General Tab
        GeneralTabChanged = False
        ToolbarChanged = False
        RulerUnitsChanged = False
        SpeakButtonsChanged = False
        SpeakMessagesChanged = False
        LargeMessageBoxesChanged = False
        AskForUserChanged = False
        TipOfTheDayChanged = False
        MSWordChanged = False
        MyZoomChanged = False
        SpeakTypedCharactersChanged = False
        SpeakTypedWordsChanged = False
        SpeakTypedSentencesChanged = False
        RulerChanged = False
        StatusBarChanged = False
        QuickPicksChanged = False
        DragDropEnabledChanged = False
        ColNoteOpenedChanged = False

        tempRulerUnits = gRulerUnits
        tempLargeMessageBoxes = gUseLargeMessageBoxes
        tempMyZoom = gMyZoom
        tempSpeakTypedCharacters = gSpeakTypedCharacters
        tempSpeakTypedWords = gSpeakTypedWords
        tempSpeakTypedSentences = gSpeakTypedSentences
        tempRuler = gShowRuler
        tempStatusBar = gShowStatusBar
        tempSpeakButtons = gSpeakButtons
        ' The state at dialog opening is kept apart from the temp value, which changes as the user
        ' edits.
        OrigSpeakButtons = gSpeakButtons
        tempSpeakMessages = gSpeakMessages
        OrigSpeakMessages = gSpeakMessages
        ' The quick picks count is read from MaxNumQuickPicks rather than a g-prefixed global.
        tempQuickPicks = MaxNumQuickPicks

        'Make dialog settings match setting article
        If tempSpeakButtons Then
            chkSpeakButtons.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSpeakButtons.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempSpeakMessages Then
            chkSpeakMessages.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSpeakMessages.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempSpeakTypedCharacters Then
            chkSpeakAllCharacters.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSpeakAllCharacters.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempSpeakTypedWords Then
            chkSpeakWholeWords.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSpeakWholeWords.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempSpeakTypedSentences Then
            chkSpeakWholeSentences.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSpeakWholeSentences.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        If tempRuler Then
            chkRuler.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkRuler.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempStatusBar Then
            chkStatusBar.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkStatusBar.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' Initialize and disable chkAskForUser depending on the mode of operation
        tempAskForUser = IsMultiUser()

        ' In network, multi-user or web-licensed modes a user must be picked, so the option is
        ' forced on and locked.
        If IsNetProduct() Or gNumUsers > 1 Or WebLic.IsWebLicProduct Then
            ' Force the use of the User Id Picker in those modes which require a user selection. Then disable the checkbox.
            tempAskForUser = True
            chkAskForUser.CheckState = System.Windows.Forms.CheckState.Checked
            chkAskForUser.Enabled = False
        Else
            ' Display the current state of tempAskForUser which is set to the current preference.
            ' The user is free to change this setting if desired.
            If tempAskForUser Then
                chkAskForUser.CheckState = System.Windows.Forms.CheckState.Checked
            Else
                chkAskForUser.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

        tempTipOfTheDay = gTipOfTheDay

        If tempTipOfTheDay Then
            chkTipOfTheDay.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkTipOfTheDay.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        If tempLargeMessageBoxes Then
            chkLargeMessageBoxes.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkLargeMessageBoxes.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        txtMyZoom.Text = CStr(tempMyZoom)
        txtNumQuickPicks.Text = CStr(tempQuickPicks)

        If MSWordAvailable() Then
            chkMSWord.Enabled = True
        Else
            chkMSWord.Enabled = False
        End If

        ' The Word checkbox reflects whether the template file exists in Word's startup folder,
        ' not a stored preference.
        strWordTemplateDest = gSettingsDirectory & "\Microsoft\Word\STARTUP\K3000.dot"

        If FileExists(strWordTemplateDest) Then
            tempMSWordButton = True
        Else
            tempMSWordButton = False
        End If

        If tempMSWordButton Then
            chkMSWord.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkMSWord.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        tempDragDropEnabled = bDragDropEnabled

        If tempDragDropEnabled Then
            chkDragDrop.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkDragDrop.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        tempColNoteOpened = bColNoteOpened

        If tempColNoteOpened Then
            chkColNoteOpen.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkColNoteOpen.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' /////////////////   Auto Update  //////////////////////////////////////////////

        tempAutoUpdate = bAutoUpdate

        If tempAutoUpdate Then
            chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkAutoUpdate.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' //////////////  End Auto Update /////////////////////////////////////////////

        'InitGeneralCombos() is called from InitGeneralTab to init the drop list
        InitGeneralCombos()

        ' The init-done flag is set before handlers are unmuted.
        bGeneralTabInitDone = True
        DefaultingValues = False

        SetPointerState(System.Windows.Forms.Cursors.Default)

        ' Layout runs after the values are set, once the controls hold their final state.
        FakeFlowInGeneralTab()

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "InitGeneralTab")
        Resume Next

    End Sub

    ''' <summary>
    ''' Re-stacks the general tab controls under Line7, closing the gap left by the hidden
    ''' tip-of-the-day checkbox. Each control is placed from the bottom of the one above it, so the
    ''' order of these steps matters.
    ''' </summary>
    Private Sub FakeFlowInGeneralTab()
        Dim newY As Integer
        Label1.Text = LocaleModule.GetMsg(7448)

        ' Example: with Line7 at Y 100 and height 2, the status bar checkbox goes to Y 109.
        newY = Line7.Location.Y + Line7.Size.Height
        chkStatusBar.Location = New Point(chkStatusBar.Location.X, newY + 7)

        newY = chkStatusBar.Location.Y + chkStatusBar.Size.Height
        chkRuler.Location = New Point(chkRuler.Location.X, newY + 5)

        newY = chkRuler.Location.Y + chkRuler.Size.Height
        ' The label sits 6 pixels lower than its combo so that their text lines up.
        lblRulerUnits.Location = New Point(lblRulerUnits.Location.X, newY + 11)
        comboRulerUnits.Location = New Point(comboRulerUnits.Location.X, newY + 5)

        chkTipOfTheDay.Visible = False
        'UPGRADE_WARNING: Move was upgraded to Control.Location and has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

        newY = chkAskForUser.Location.Y + chkAskForUser.Size.Height
        ' Drag-and-drop follows the ask-for-user checkbox directly, taking the place of the hidden
        ' checkbox.
        chkDragDrop.Location = New Point(chkDragDrop.Location.X, newY + 5)

        newY = chkDragDrop.Location.Y + chkDragDrop.Size.Height
        chkColNoteOpen.Location = New Point(chkColNoteOpen.Location.X, newY + 6)

        newY = chkColNoteOpen.Location.Y + chkColNoteOpen.Size.Height

        'UPGRADE_WARNING: Move was upgraded to Control.Location and has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        chkAutoUpdate.Location = New Point(chkAutoUpdate.Location.X, newY + 7)

        newY = chkAutoUpdate.Location.Y + chkAutoUpdate.Size.Height
        lblMyZoom.Location = New Point(lblMyZoom.Location.X, newY + 7)
        txtMyZoom.Location = New Point(txtMyZoom.Location.X, newY + 4)

    End Sub
    ''' <summary>
    ''' Fills the ruler unit list and selects the pending unit.
    ''' </summary>
    Private Sub InitGeneralCombos()

        With comboRulerUnits

            ' The list is only filled when it is empty, so the tab can be initialised more than
            ' once without adding the items twice.
            If .Items.Count < 1 Then
                'If the box is already filled don't load more items.

                .Items.Add(LocaleModule.GetMsg(7103))

                .Items.Add(LocaleModule.GetMsg(7017))

            End If

        End With 'comboRulerUnits


        'UPGRADE_WARNING: Couldn't resolve default property of object tempRulerUnits. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        comboRulerUnits.SelectedIndex = tempRulerUnits


    End Sub

    'UPGRADE_WARNING: Event chkaskforuser.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkaskforuser_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAskForUser.CheckStateChanged
        ' Skips changes made in code while the tab is being filled.
        If DefaultingValues Then Exit Sub

        ' Unchecked converts to False. Checked and Indeterminate both convert to True.
        tempAskForUser = chkAskForUser.CheckState

        ' If we are in traditional tempPaths then ignore the new setting.

        Dim okay As Short
        Dim Prompt As String
        Dim title As String
        Dim buttons As Integer
        Dim bDontShow As Boolean

        ' Confirmation is only asked for when turning the option on while traditional paths are
        ' off. The prompt shows the current document path.
        If Not gTraditionalPaths And tempAskForUser Then

            Prompt = LocaleModule.GetMsg(6960) & vbCr & vbLf & gDocPath & vbCr & vbLf & LocaleModule.GetMsg(7107)
            title = LocaleModule.GetMsg(7169)
            buttons = vbYesNo
            bDontShow = False

            okay = DALNELIOBox(Prompt, title, buttons, vbQuestion, bDontShow, Me.Handle.ToInt32)
            If okay = vbNo Then
                ' Unchecking the box here raises this handler again with the box unchecked, and
                ' that second call skips the prompt.
                chkAskForUser.CheckState = System.Windows.Forms.CheckState.Unchecked
                tempAskForUser = False
                GoTo ExitChkAskForUser
            End If
        End If

        GeneralTabChanged = True
        AskForUserChanged = True

        If tempAskForUser Then
            OptSpeakButton(LocaleModule.GetMsg(6983))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6982))
        End If


ExitChkAskForUser:
        Exit Sub

    End Sub
    'UPGRADE_WARNING: Event chkaskforuser.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkaskforuser_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAskForUser.Enter

        ' On focus, the current state is spoken without marking the tab as changed.
        tempAskForUser = chkAskForUser.CheckState

        If tempAskForUser Then
            OptSpeakButton(LocaleModule.GetMsg(6983))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6982))
        End If


        Exit Sub

    End Sub

    'UPGRADE_WARNING: Event chkBlockThreshold.CheckStateChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkBlockThreshold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBlockThreshold.CheckStateChanged
        On Error GoTo FatalErrorHandler

        ' Skips changes made in code while the tab is being filled.
        If DefaultingValues Then Exit Sub
        ScanningTabChanged = True
        BlockThresholdChanged = True

        ' Convert from check state to boolean
        tempBlockThreshold = chkBlockThreshold.CheckState

        ' Speak button text
        If tempBlockThreshold Then
            OptSpeakButton(LocaleModule.GetMsg(7061))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7060))
        End If

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "chkBlockThreshold_Click()")
        Resume Next

    End Sub

    'UPGRADE_WARNING: Event chkBlockThreshold.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkBlockThreshold_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBlockThreshold.Enter
        On Error GoTo FatalErrorHandler

        ' Convert from check state to boolean
        tempBlockThreshold = chkBlockThreshold.CheckState

        ' Speak button text
        If tempBlockThreshold Then
            OptSpeakButton(LocaleModule.GetMsg(7061))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7060))
        End If

        Exit Sub

FatalErrorHandler:
        OCR.Assert(False, "chkBlockThreshold_GotFocus()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Marks the text tab as changed, speaks the new state and redraws the font preview.
    ''' </summary>
    Private Sub chkBold_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkBold.CheckStateChanged

        If DefaultingValues Then Exit Sub

        TextTabChanged = True
        TextBoldChanged = True

        ' Convert from check state to boolean
        tempFontBold = chkBold.CheckState

        ' Speak button text
        If tempFontBold Then
            OptSpeakButton(LocaleModule.GetMsg(7004))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7003))
        End If

        ' Only the font preview is redrawn, because bold does not affect the colour layers.
        UpdatePreviewFonts()

        Exit Sub

    End Sub

End Class
