' Handles the Options dialog's settings for text backup, reading, word prediction, image,
' magnifier, spell-check dialect and OCR speed. Change handlers return at once while
' DefaultingValues is set. Otherwise they raise the tab's Changed flag and, for most settings, a
' per-setting flag, copy the control's state into a temp value and speak feedback through
' OptSpeakButton. The Init routines set DefaultingValues, clear the flags, copy globals into temps
' and controls, then set the tab's InitDone flag and clear DefaultingValues, so loading controls
' never counts as a user edit. SaveWordPredictionTabChanges writes box states back to globals and
' the preference file only after its tab was initialised. Buttons that open another dialog hide
' this form and show it again when the call returns.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Records a user change to automatic text backup. Option Strict Off lets CheckState convert
    ''' implicitly, and the If treats any nonzero state (Checked or Indeterminate) as on.
    ''' </summary>
    Private Sub chkAutoBackupText_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoBackupText.CheckStateChanged
        On Error GoTo ErrHandler

        ' InitTextTab-style loading sets this box while DefaultingValues is True, and returning
        ' here keeps that from marking the Text tab or this setting as changed.
        If DefaultingValues Then Exit Sub

        TextTabChanged = True

        AutoBackupTextChanged = True
        tempAutoBackupText = (chkAutoBackupText.CheckState)

        If tempAutoBackupText Then
            OptSpeakButton(LocaleModule.GetMsg(6990))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6989))
        End If

        ' The interval box can only be edited while backup is on, so turning backup off also locks
        ' the interval.
        txtAutoBackupTextInterval.Enabled = tempAutoBackupText

PROCExit:
        Exit Sub

' On any error the assert reports it and Resume Next continues with the statement after the
' failing one, so the rest of the handler still runs.
ErrHandler:
        Assert(False, "frmOptions::chkAutoBackupText_Click()")
        Resume Next
    End Sub
    ''' <summary>
    ''' On focus it speaks the current state and refreshes the temp value, but raises no Changed
    ''' flag, so tabbing through does not count as an edit.
    ''' </summary>
    Private Sub chkAutoBackupText_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkAutoBackupText.Enter
        On Error GoTo ErrHandler

        tempAutoBackupText = (chkAutoBackupText.CheckState)

        If tempAutoBackupText Then
            OptSpeakButton(LocaleModule.GetMsg(6990))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6989))
        End If
PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::chkAutoBackupText_GotFocus()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Same flow as the backup box but marks the Reading tab, and no error trap is set, so an error
    ''' here is not caught inside this method.
    ''' </summary>
    Private Sub chkReadAltText_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadAltText.CheckStateChanged
        If DefaultingValues Then Exit Sub
        ReadingTabChanged = True
        ReadAltTextChanged = True
        tempReadAltText = (chkReadAltText.CheckState)
        If tempReadAltText Then
            OptSpeakButton(LocaleModule.GetMsg(6973))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6974))
        End If
    End Sub
    Private Sub chkReadAltText_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadAltText.Enter

        tempReadAltText = (chkReadAltText.CheckState)
        If tempReadAltText Then
            OptSpeakButton(LocaleModule.GetMsg(6973))
        Else
            OptSpeakButton(LocaleModule.GetMsg(6974))
        End If
    End Sub

    ''' <summary>
    ''' Only the Reading tab flag is raised; no temp value or per-setting flag is kept for
    ''' double-click reading.
    ''' </summary>
    Private Sub chkReadDoubleClick_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadDoubleClick.CheckStateChanged
        If DefaultingValues Then Exit Sub
        ReadingTabChanged = True
        If (chkReadDoubleClick.CheckState) Then
            OptSpeakButton(LocaleModule.GetMsg(7172))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7053))
        End If
    End Sub

    Private Sub chkReadDoubleClick_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkReadDoubleClick.Enter
        If (chkReadDoubleClick.CheckState) Then
            OptSpeakButton(LocaleModule.GetMsg(7172))
        Else
            OptSpeakButton(LocaleModule.GetMsg(7053))
        End If
    End Sub
    ''' <summary>
    ''' The options form is hidden while the highlight options are shown, and MyBase.Show runs only
    ''' after showHighlightOptions returns.
    ''' </summary>
    Private Sub CmdHighlightOptions_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdHighlightOptions.Click
        On Error GoTo ErrHandler
        OptSpeakButton(StripAmper(CmdHighlightOptions.Text))
        Me.Hide()
        frmExtract.showHighlightOptions(0)
        MyBase.Show()
PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::CmdHighlightOptions_Click()")
        Resume Next
    End Sub
    ''' <summary>
    ''' ShowDialog blocks until the list manager closes, so the wait cursor stays on this form for
    ''' that whole time and is reset before the form reappears.
    ''' </summary>
    Private Sub cmdWPEditList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWPEditList.Click
        On Error GoTo ErrHandler
        OptSpeakButton(StripAmper(cmdWPEditList.Text))
        Me.Hide()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        frmWPListMgr.ShowDialog(gMDIParent)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MyBase.Show()
PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::cmdWPEditListt_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Only CheckState 1 (Checked) counts as on, so an Indeterminate box falls to the Else branch.
    ''' Adding to the spelling dictionary can only be chosen while asking about misspellings is on,
    ''' and the spoken text is the box caption followed by one of two messages chosen by the state.
    ''' </summary>
    Private Sub chkWPAskSpell_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWPAskSpell.CheckStateChanged
        If DefaultingValues Then Exit Sub
        WordPredictionTabChanged = True
        If (chkWPAskSpell.CheckState) = 1 Then
            chkWPAddToSpell.Enabled = True
            OptSpeakButton(chkWPAskSpell.Text & " " & LocaleModule.GetMsg(1031))
        Else
            chkWPAddToSpell.Enabled = False
            OptSpeakButton(chkWPAskSpell.Text & " " & LocaleModule.GetMsg(1032))
        End If


    End Sub
    ''' <summary>
    ''' Marks the word prediction tab only; SaveWordPredictionTabChanges reads this box directly, so
    ''' no temp value is needed.
    ''' </summary>
    Private Sub chkWPAddToSpell_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWPAddToSpell.CheckStateChanged
        If DefaultingValues Then Exit Sub
        WordPredictionTabChanged = True
        If (chkWPAddToSpell.CheckState) = 1 Then
            OptSpeakButton(chkWPAddToSpell.Text & " " & LocaleModule.GetMsg(1031))
        Else
            OptSpeakButton(chkWPAddToSpell.Text & " " & LocaleModule.GetMsg(1032))
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as the other word prediction boxes: flag the tab, then speak caption plus state
    ''' message.
    ''' </summary>
    Private Sub chkWPTrainOnTyping_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWPTrainOnTyping.CheckStateChanged
        If DefaultingValues Then Exit Sub
        WordPredictionTabChanged = True
        If (chkWPTrainOnTyping.CheckState) = 1 Then
            OptSpeakButton(chkWPTrainOnTyping.Text & " " & LocaleModule.GetMsg(1031))
        Else
            OptSpeakButton(chkWPTrainOnTyping.Text & " " & LocaleModule.GetMsg(1032))
        End If
    End Sub
    Private Sub chkWPDictAuto_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWPDictAuto.CheckStateChanged
        If DefaultingValues Then Exit Sub
        WordPredictionTabChanged = True
        If (chkWPDictAuto.CheckState) = 1 Then
            OptSpeakButton(chkWPDictAuto.Text & " " & LocaleModule.GetMsg(1031))
        Else
            OptSpeakButton(chkWPDictAuto.Text & " " & LocaleModule.GetMsg(1032))
        End If
    End Sub
    ''' <summary>
    ''' Changing phonetic spelling here only flags the tab; loading or unloading the phonetic map
    ''' waits until SaveWordPredictionTabChanges.
    ''' </summary>
    Private Sub chkWPPhoneticSpelling_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkWPPhoneticSpelling.CheckStateChanged
        If DefaultingValues Then Exit Sub
        WordPredictionTabChanged = True
        If (chkWPPhoneticSpelling.CheckState) = 1 Then
            OptSpeakButton(chkWPPhoneticSpelling.Text & " " & LocaleModule.GetMsg(1031))
        Else
            OptSpeakButton(chkWPPhoneticSpelling.Text & " " & LocaleModule.GetMsg(1032))
        End If
    End Sub

    ''' <summary>
    ''' Skipping headers and footers, restarting reading where it stopped and automatic updates:
    ''' each is kept in its temp value and flagged for saving with its tab.
    ''' </summary>
    Private Sub chkSkipHF_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSkipHF.CheckStateChanged, autoReadingRestartEnabledCheckBox.CheckStateChanged, chkAutoUpdate.CheckStateChanged
        If DefaultingValues Then Exit Sub
        ' The three boxes share this handler, so the sender's identity decides which temp value
        ' and flags are set; anything that is not one of the first two falls to the automatic
        ' update branch and marks the General tab instead of Reading.
        Dim chk As CheckBox = CType(eventSender, CheckBox)
        If chk Is chkSkipHF Then
            ' Here Indeterminate counts as on, since only Unchecked yields False.
            tempSkipHF = (chk.CheckState <> System.Windows.Forms.CheckState.Unchecked)
            SkipHFChanged = True
            ReadingTabChanged = True
        ElseIf chk Is autoReadingRestartEnabledCheckBox Then
            tempAutoReadingRestartEnabled = (chk.CheckState <> System.Windows.Forms.CheckState.Unchecked)
            autoReadingRestartEnabledChanged = True
            ReadingTabChanged = True
        Else
            tempAutoUpdate = (chk.CheckState <> System.Windows.Forms.CheckState.Unchecked)
            AutoUpdateChanged = True
            GeneralTabChanged = True
        End If
        ' CheckBox.Checked is True for both Checked and Indeterminate, so either state speaks
        ' message 1031, matching the temp values set above.
        OptSpeakButton(StripAmper(chk.Text) & " " & LocaleModule.GetMsg(If(chk.Checked, 1031, 1032)))
    End Sub
    ''' <summary>
    ''' Copies the word prediction boxes into their globals and the preference file. Returning when
    ''' the tab was never initialised means box states that were never loaded from the globals are
    ''' never written back.
    ''' </summary>
    Private Sub SaveWordPredictionTabChanges()
        Dim bUpdateToggle As Boolean
        If Not bWordPredictionTabInitDone Then Exit Sub
        If WordPredictionTabChanged Then
            ' Only Checked counts as on, so an indeterminate box saves as False.
            ' Each setting is written only when it differs from its global.
            bUpdateToggle = (chkWPTrainOnTyping.CheckState = System.Windows.Forms.CheckState.Checked)
            If bUpdateToggle <> gWPTrainOnTyping Then
                gWPTrainOnTyping = bUpdateToggle
                ' All five settings go to the same preference path, each under its own value name,
                ' stored as the string form of the Boolean.
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPTrainOnTyping", CStr(gWPTrainOnTyping))
            End If

            bUpdateToggle = (chkWPDictAuto.CheckState = System.Windows.Forms.CheckState.Checked)
            If bUpdateToggle <> gWPAutoDict Then
                gWPAutoDict = bUpdateToggle
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPAutoDictionary", CStr(gWPAutoDict))
            End If

            bUpdateToggle = (chkWPAskSpell.CheckState = System.Windows.Forms.CheckState.Checked)
            If bUpdateToggle <> gWPAskSpell Then
                gWPAskSpell = bUpdateToggle
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPTrainAskMisspelled", CStr(gWPAskSpell))
            End If

            bUpdateToggle = (chkWPAddToSpell.CheckState = System.Windows.Forms.CheckState.Checked)
            If bUpdateToggle <> gWPAddToSpellDict Then
                gWPAddToSpellDict = bUpdateToggle
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPTrainAddToSpellingDictionary", CStr(gWPAddToSpellDict))
            End If

            bUpdateToggle = (chkWPPhoneticSpelling.CheckState = System.Windows.Forms.CheckState.Checked)
            If bUpdateToggle <> gWPPhoneticSpelling Then
                gWPPhoneticSpelling = bUpdateToggle
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPPhoneticSpelling", CStr(gWPPhoneticSpelling))
                ' A phonetic spelling change also loads or unloads the phonetic map before
                ' anything else uses it. When word prediction mode is active, the word list is
                ' then reset and WPCaretMoved is called with GetLikelyITB(), so predictions are
                ' rebuilt under the new setting.
                If gWPPhoneticSpelling Then
                    WPLoadPhoneticMap()
                Else
                    WPUnloadPhoneticMap()
                End If

                If gWordPredictionMode Then
                    WPResetWords()
                    WPCaretMoved(GetLikelyITB())
                End If
            End If

        End If
    End Sub
    ''' <summary>
    ''' Adds the 22 localised entries only when the combo is empty, so repeat calls never duplicate
    ''' them. The item order is what a SelectedIndex refers to, so inserting or reordering entries
    ''' changes the meaning of stored indexes.
    ''' </summary>
    Private Sub FillColorCombo(ByVal comboColor As System.Windows.Forms.ComboBox)
        On Error GoTo ErrHandler
        With comboColor
            If .Items.Count <= 0 Then
                .Items.Add((LocaleModule.GetMsg(6997)))
                .Items.Add((LocaleModule.GetMsg(7025)))
                .Items.Add((LocaleModule.GetMsg(7027)))
                .Items.Add((LocaleModule.GetMsg(7240)))
                .Items.Add((LocaleModule.GetMsg(7029)))
                .Items.Add((LocaleModule.GetMsg(7028)))
                .Items.Add((LocaleModule.GetMsg(7030)))
                .Items.Add((LocaleModule.GetMsg(7076)))
                .Items.Add((LocaleModule.GetMsg(7026)))
                .Items.Add((LocaleModule.GetMsg(6998)))
                .Items.Add((LocaleModule.GetMsg(7079)))
                .Items.Add((LocaleModule.GetMsg(7116)))
                .Items.Add((LocaleModule.GetMsg(7183)))
                .Items.Add((LocaleModule.GetMsg(7161)))
                .Items.Add((LocaleModule.GetMsg(7265)))
                .Items.Add((LocaleModule.GetMsg(7261)))
                .Items.Add((LocaleModule.GetMsg(7192)))
                .Items.Add((LocaleModule.GetMsg(7160)))
                .Items.Add((LocaleModule.GetMsg(7222)))
                .Items.Add((LocaleModule.GetMsg(7078)))
                .Items.Add((LocaleModule.GetMsg(7223)))
                .Items.Add((LocaleModule.GetMsg(7075)))
            End If
            ' Index 0 is selected on every call, even when the list was already filled, so any
            ' earlier selection is reset.
            .SelectedIndex = 0
        End With

PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::FillColorCombo")
        Resume Next
    End Sub

    ''' <summary>
    ''' Loads the Image tab from the globals. The wait cursor is shown for the whole load and reset
    ''' at PROCExit, which normal flow and Resume Next after an error both reach.
    ''' </summary>
    Private Sub InitImageTab()
        On Error GoTo ErrHandler
        SetPointerState(System.Windows.Forms.Cursors.WaitCursor)

        ' Set before any control is touched, so the CheckState assignments below don't fire
        ' handlers that mark the tab changed.
        DefaultingValues = True

        ImageTabChanged = False
        ImageColorsChanged = False
        ImageSelColorChanged = False
        AnchorSizeChanged = False
        FIBOptionChanged = False
        DefaultFitChanged = False
        BoxHighlightsChanged = False
        LineBreaksChanged = False
        CaretWidthChanged = False
        CaretColorChanged = False

        tempImageColorScheme = gImageColorScheme
        tempImageSelColor = gSelColor
        tempImageBackgroundColor = gImageBackgroundColor
        ' Anchor size and the FIB option come from getter functions rather than directly from
        ' globals.
        tempAnchorSize = GetAnchorSize()
        tempFIBOption = GetFIBOption()
        tempBoxImage = gBoxImage
        If tempBoxImage Then
            chkBoxImage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkBoxImage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tempLineBreaks = gCopyLineBreaks
        If tempLineBreaks Then
            chkLineBreaks.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkLineBreaks.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tempSavedPageZoomOverride = gSavedPageZoomOverride
        If tempSavedPageZoomOverride Then
            chkSavedPageZoomOverride.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSavedPageZoomOverride.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        tempDefaultFit = gDefaultFit

        tempCaretWidth = gCaretWidth
        _caretWidthKSliderControl.SetCurrentValue(tempCaretWidth)
        ' Option Strict Off converts the numeric width to text for the box, and the slider gets
        ' the same value so both controls agree.
        txtCaret.Text = tempCaretWidth
        tempCaretColor = gCaretColor
        tempImageReaderKeepsImage = gImageReaderKeepsImage
        If tempImageReaderKeepsImage Then
            ' The Boolean is shown as two option buttons: the first for keeping the image, the
            ' second otherwise.
            optImageReaderKeepImage1.Checked = True
        Else
            optImageReaderKeepImage2.Checked = True
        End If
        ' Runs after all temps are set and while DefaultingValues is still True, so selection
        ' changes it causes are ignored by handlers that check that flag.
        InitImageCombos()

        SetImageColorsBoxed(tempBoxImage)

        ' InitDone is set before DefaultingValues is cleared, so by the time handlers react to
        ' user edits the tab counts as loaded.
        bImageTabInitDone = True
        DefaultingValues = False
PROCExit:

        SetPointerState(System.Windows.Forms.Cursors.Default)
        Exit Sub

ErrHandler:
        Assert(False, "InitImageTab")
        Resume Next
    End Sub


    ''' <summary>
    ''' Both colour combos are filled from the current temp colours, which InitMagTab sets before
    ''' calling this, then the font list is built.
    ''' </summary>
    Private Sub InitMagCombos()
        AddComboColors(icMagTextColor, tempMagTextColor, False)
        AddComboColors(icMagBackColor, tempMagBackColor, False)

        BuildMagFontList()
    End Sub


    ''' <summary>
    ''' Loads the Magnifier tab the same way as the Image tab: clear flags, copy globals into temps,
    ''' set the image box, fill combos, then mark init done and clear DefaultingValues.
    ''' </summary>
    Private Sub InitMagTab()
        On Error GoTo ErrHandler
        SetPointerState(System.Windows.Forms.Cursors.WaitCursor)

        DefaultingValues = True
        MagnifierTabChanged = False
        MagTextChanged = False
        MagBackChanged = False
        MagFontChanged = False
        MagImageChanged = False

        tempMagTextColor = gMagTextColor
        tempMagBackColor = gMagBackColor
        tempMagFont = gMagFont
        tempMagnifyImage = bMagnifyImage
        If tempMagnifyImage Then
            chkMagImage.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkMagImage.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        InitMagCombos()
        bMagTabInitDone = True
        DefaultingValues = False
PROCExit:

        SetPointerState(System.Windows.Forms.Cursors.Default)
        Exit Sub

ErrHandler:
        Assert(False, "InitMagTab")
        Resume Next
    End Sub


    ''' <summary>
    ''' Loads the Reading tab. OptCacheInit runs first, before any flag is cleared or control set.
    ''' </summary>
    Private Sub InitReadingTab()
        On Error GoTo ErrHandler
        Dim isChrome, isFirefox, isEdge As Boolean
        SetPointerState(System.Windows.Forms.Cursors.WaitCursor)

        DefaultingValues = True

        OptCacheInit()

        SpeakerChanged = False

        SpeedChanged = False
        ReadingTabChanged = False
        SilentWhenMinimizedChanged = False

        HighlightSpokenWordChanged = False
        ScrollByChanged = False
        PauseAtBookmarksChanged = False
        PauseAtEmptyNotesChanged = False
        ReadFootnoteWhenOpenedChanged = False
        ReadVoiceNotesChanged = False
        ReadAltTextChanged = False
        SkipHFChanged = False
        autoReadingRestartEnabledChanged = False

        tempSilentWhenMinimized = gSilentWhenMinimized
        tempHighlightSpokenWord = bHighlightWord
        tempReadFootnoteWhenOpened = gReadFootnoteWhenOpened
        tempReadVoiceNotes = gReadVoiceNotes
        tempScrollBy = gScrollMode
        tempPauseAtBookmarks = gPauseAtBookmarks
        tempPauseAtEmptyNotes = gPauseAtEmptyNotes
        tempBrowser = gBrowser
        tempReadAltText = gReadAltText
        tempSkipHF = bSkipHF
        tempDisableImageScrolling = gNoScroll
        tempAutoReadingRestartEnabled = LastFileReadEnabled
        ' A browser counts as present when its path lookup returns a non-empty string; for a
        ' missing browser, its option is disabled and its install link hidden and disabled.
        isChrome = Not String.IsNullOrEmpty(GetChromePath())
        isFirefox = Not String.IsNullOrEmpty(FirefoxEXEPath())
        isEdge = Not String.IsNullOrEmpty(GetMSEdgePath())

        If tempSilentWhenMinimized Then
            chkSilentWhenMinimized.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSilentWhenMinimized.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempHighlightSpokenWord Then
            chkHighlightSpokenWord.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkHighlightSpokenWord.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If tempSkipHF Then
            chkSkipHF.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkSkipHF.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If tempAutoReadingRestartEnabled Then
            autoReadingRestartEnabledCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            autoReadingRestartEnabledCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If tempPauseAtBookmarks Then
            chkPauseAtBookmarks.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPauseAtBookmarks.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If tempPauseAtEmptyNotes Then
            chkPauseAtEmptyNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkPauseAtEmptyNotes.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If tempReadFootnoteWhenOpened Then
            chkReadNoteWhenOpened.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkReadNoteWhenOpened.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        If tempReadVoiceNotes Then
            chkReadVoiceNotes.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkReadVoiceNotes.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If gReadDoubleClick Then
            chkReadDoubleClick.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkReadDoubleClick.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If


        ' tempBrowser is matched against the exact strings Chrome, Firefox and Edge, so any other
        ' value leaves all three unchecked. A saved browser that is no longer found stays checked
        ' but disabled.
        _optBrowser_0.Checked = (tempBrowser = "Chrome")

        _optBrowser_0.Enabled = isChrome
        _chromeRtwInstallLinkLabel.Enabled = isChrome
        _chromeRtwInstallLinkLabel.Visible = isChrome

        _optBrowser_1.Checked = (tempBrowser = "Firefox")
        _optBrowser_1.Enabled = isFirefox
        _firefoxRtwInstallLinkLabel.Enabled = isFirefox
        _firefoxRtwInstallLinkLabel.Visible = isFirefox

        _optBrowser_2.Checked = (tempBrowser = "Edge")
        _optBrowser_2.Enabled = isEdge
        _edgeRtwInstallLinkLabel.Enabled = isEdge
        _edgeRtwInstallLinkLabel.Visible = isEdge

        ' Reading alt text is offered only when Firefox is selected, and the box is checked only
        ' when the global is on and Firefox is selected.
        chkReadAltText.Enabled = _optBrowser_1.Checked
        If gReadAltText And _optBrowser_1.Checked Then
            chkReadAltText.CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkReadAltText.CheckState = System.Windows.Forms.CheckState.Unchecked
        End If
        ' The box shows the opposite of gNoScroll: it is checked when image scrolling is not
        ' disabled.
        If tempDisableImageScrolling Then
            chkImageScrolling.CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkImageScrolling.CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ' The two scroll entries are added once; tempScrollBy is used directly as the index, so it
        ' must be 0 or 1. Any other value makes SelectedIndex raise an error that the handler
        ' asserts and resumes past.
        With comboScrollBy
            If .Items.Count < 1 Then
                .Items.Add(LocaleModule.GetMsg(7270))
                .Items.Add(LocaleModule.GetMsg(7269))
            End If
        End With
        comboScrollBy.SelectedIndex = tempScrollBy
        ' FalseClick is raised before the speaker and language setup and lowered at PROCExit,
        ' which both normal flow and Resume Next after an error reach, so the count returns to its
        ' earlier value.
        FalseClick = FalseClick + 1
        ' The speaker setup is given gReadingLanguage before InitReadingLanguage copies it into
        ' tempReadingLanguage.
        InitReadingSpeaker(gReadingLanguage)
        InitReadingLanguage()
        SpeechTestReset()


        bReadingTabInitDone = True
        DefaultingValues = False
PROCExit:

        SetPointerState(System.Windows.Forms.Cursors.Default)
        FalseClick = FalseClick - 1
        Exit Sub

ErrHandler:

        Assert(False, "InitReadingTab")
        Resume Next
    End Sub

    ''' <summary>
    ''' Selects the combo entry for the current reading language. The speaker language list is
    ''' indexed from 1 and the combo from 0, hence i - 1. With three list entries where entry 2
    ''' matches, Index becomes 1, the second row. With no match Index stays 0, the first row; with
    ''' several matches the last one wins.
    ''' </summary>
    Private Sub InitReadingLanguage()
        Dim tryInsert As Boolean
        Dim Index As Short
        Dim currSpeakerLanguageID As Short
        Dim i As Short
        Dim langName As String
        On Error GoTo ErrHandler

        tempReadingLanguage = gReadingLanguage

        With ComboReadingLanguage
            .Visible = True
            .Enabled = True

            ' 0. Fill the combolist is necessary
            tryInsert = (.Items.Count < 1)
            ' Only the primary language part of the reading language is compared with the list's
            ' language IDs.
            currSpeakerLanguageID = GetPrimaryLangFromID(tempReadingLanguage)

            Index = 0
            Dim numberOfItemsInSpeakerLanguageList As Short = SpeakerLanguageListCount()
            For i = 1 To numberOfItemsInSpeakerLanguageList
                langName = sSpeakerLanguageListItem(i)
                ' try to insert this item in the combo box
                ' This assumes that if tryInsert is TRUE the combo
                ' is currently empty.
                If tryInsert Then .Items.Add(TranslateLanguageName(langName))

                ' Set the combo index, if it's the right item
                If nSpeakerLanguageListItem(i) = currSpeakerLanguageID Then
                    Index = i - 1
                End If
            Next

            ' With an empty list and an empty combo, index 0 does not exist and setting it raises
            ' an error that the handler asserts and resumes past. When the combo was already
            ' filled, its order must still match the list order for the index to be right.
            .SelectedIndex = Index

        End With

PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "InitReadingLanguage")
        Resume Next
    End Sub


    ''' <summary>
    ''' Spell checking is initialised with -1 before the private dictionary editor opens, and this
    ''' form stays hidden until EditPrivateDictionary returns.
    ''' </summary>
    Private Sub cmdEditPrivateSpellCheckDictionary_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEditPrivateSpellCheckDictionary.Click
        On Error GoTo ErrHandler
        OptSpeakButton(StripAmper(cmdEditPrivateSpellCheckDictionary.Text))
        SpellCheckInit(-1)
        Me.Hide()
        frmCorrectSpell.EditPrivateDictionary()
        MyBase.Show()
PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::cmdEditPrivateSpellCheckDictionary_Click()")
        Resume Next
    End Sub


    ''' <summary>
    ''' NoSpeakChangeFocus silences one focus entry: if it is set, nothing is spoken, and it is
    ''' cleared either way so the next entry speaks again.
    ''' </summary>
    Private Sub cmdOptionsHelp_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOptionsHelp.Enter
        On Error GoTo ErrHandler
        If Not NoSpeakChangeFocus Then OptSpeakButton(LocaleModule.GetMsg(1012))
        NoSpeakChangeFocus = False
PROCExit:
        Exit Sub

ErrHandler:
        Assert(False, "frmOptions::cmdOptionsHelp_GotFocus()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Stores the selected index as the dialect value; with no selection that index is -1. The
    ''' spoken text is a message joined to the combo text with +, which concatenates because both
    ''' sides are strings.
    ''' </summary>
    Private Sub comboEnglishSpellCheckDialect_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboEnglishSpellCheckDialect.SelectedIndexChanged
        On Error GoTo L0
        If DefaultingValues Then Exit Sub

        SpellCheckTabChanged = True
        EnglishSpellCheckDialectChanged = True

        tempEnglishSpellCheckDialect = comboEnglishSpellCheckDialect.SelectedIndex

        OptDisplaySpeakButton(LocaleModule.GetMsg(7064) + comboEnglishSpellCheckDialect.Text)
PROCExit:
        Exit Sub
L0:
        Assert(False, "frmOptions::comboEnglishSpellCheckDialect_Click()")
        Resume Next
    End Sub

    Private Sub comboEnglishSpellCheckDialect_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboEnglishSpellCheckDialect.Enter
        On Error GoTo L0
        OptDisplaySpeakButton(LocaleModule.GetMsg(7063) + comboEnglishSpellCheckDialect.Text)
PROCExit:
        Exit Sub
L0:
        Assert(False, "frmOptions::comboEnglishSpellCheckDialect_GotFocus()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Stores the index of the chosen FIB option; no error trap is set in this handler.
    ''' </summary>
    Private Sub comboFIBOption_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFIBOption.SelectedIndexChanged
        If DefaultingValues Then Exit Sub
        ImageTabChanged = True
        FIBOptionChanged = True

        tempFIBOption = comboFIBOption.SelectedIndex
        OptSpeakButton(LocaleModule.GetMsg(7069) & comboFIBOption.Text)
    End Sub
    Private Sub comboFIBOption_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboFIBOption.Enter
        OptSpeakButton(LocaleModule.GetMsg(7069) & comboFIBOption.Text)
    End Sub

    ''' <summary>
    ''' OCR speed belongs to the Scanning tab, so that tab's flag is raised together with
    ''' OCRSpeedChanged.
    ''' </summary>
    Private Sub comboOCRSpeed_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOCRSpeed.SelectedIndexChanged
        On Error GoTo L0
        If DefaultingValues Then Exit Sub

        tempOCRSpeed = comboOCRSpeed.SelectedIndex
        ScanningTabChanged = True
        OCRSpeedChanged = True
        OptSpeakButton(LocaleModule.GetMsg(7145) & comboOCRSpeed.Text)
PROCExit:
        Exit Sub
L0:
        Assert(False, "comboOCRSpeed_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' On focus it speaks a message, a space and the current OCR speed, without marking anything
    ''' changed.
    ''' </summary>
    Private Sub comboOCRSpeed_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOCRSpeed.Enter
        OptSpeakButton(LocaleModule.GetMsg(7143) & " " & comboOCRSpeed.Text)
    End Sub


End Class
