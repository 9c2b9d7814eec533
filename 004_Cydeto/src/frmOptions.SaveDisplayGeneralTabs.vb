' Handles the options dialog's reading-language switch, fills its speaker and text-display
' controls, and commits the pending settings of the image, magnifier, text and general tabs. Each
' setting has a temp value and a Changed flag. A Save routine copies the temp value into its
' global, writes it as a string to the preference store, clears the flag and refreshes whatever
' shows that setting. Each Save routine returns at once unless its tab's init-done flag is set, so
' a tab that was never opened writes nothing. DefaultingValues is raised while controls are filled
' by code, so change handlers such as the reading-language one ignore those changes.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports Newtonsoft.Json

Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs when the reading-language combo changes. It caches the old language's speaker and
    ''' speed, then loads the new language's speaker list. It may also reset the scan languages, and
    ''' it relabels the speak button.
    ''' </summary>
    Private Sub ComboReadingLanguage_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ComboReadingLanguage.SelectedIndexChanged

        ' Any error asserts with this handler's name, and Resume Next carries on with the
        ' following statement, so one failing step does not stop the rest.
        On Error GoTo ErrorHandler

        If DefaultingValues Then
            'PURPOSE:  Avoids action when control is set during initializing
            Exit Sub
        End If

        ' A positive FalseClick count suppresses the handler in the same way as DefaultingValues.
        If FalseClick > 0 Then
            Exit Sub
        End If

        Dim n As Short
        n = GetLangIDFromName(ComboReadingLanguage.Text)
        ' Reselecting the current language returns before the cache save, so no Changed flag is
        ' set.
        If (n = tempReadingLanguage) Then  ' no change
            Exit Sub
        End If

        ' need to save the speaker/rate combination for the current language
        Call OptCacheSaveSpeakerChanges()

        ' During the cache save above, tempReadingLanguage still held the old language; it is
        ' switched only here.
        tempReadingLanguage = n
        ReadingLanguageChanged = True

        ReadingTabChanged = True

        ' InitReadingSpeaker sets the slider, text boxes and speaker combo, so DefaultingValues is
        ' raised around it to keep handlers from treating those changes as user edits.
        DefaultingValues = True
        InitReadingSpeaker(tempReadingLanguage)
        DefaultingValues = False

        ' initialize speakers and quick picks
        SetupNewSpeaker()
        Dim LanguageName As String
        ' When scanning follows reading and the current scan set lacks the new language, the whole
        ' set is replaced by the new language's untranslated name alone and the scanning tab is
        ' marked changed. If the set already contains it, the set is left as is.
        If tempScanLanguageFollowsReadingLanguage Then
            ' does the current scanning language set include the language?
            If Not ScanLanguagesContainReadingLanguage(tempScanLanguages, n) Then
                LanguageName = UnTranslateLanguageName(ComboReadingLanguage.Text)
                tempScanLanguages = LanguageName
                GetScanningLanguages(False)
                ScanningTabChanged = True
                ScanLanguageChanged = True
            End If
        End If

        ' change appbar text
        Dim ButtonText As String
        ' The button label is message 7035 followed by the language name as shown in the combo.
        ButtonText = GetMsg(7035) & ComboReadingLanguage.Text
        OptDisplaySpeakButton(ButtonText)
        Exit Sub
ErrorHandler:
        Assert(False, "comboReadingLanguage_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Speaker and speed come from the option cache when OptCacheGetSpeakerChanges returns True for
    ''' this language; otherwise the language's stored speaker and speed are used. The values are
    ''' then pushed into the speed slider, the WPM box, the sample text and the speaker list.
    ''' </summary>
    Private Sub InitReadingSpeaker(ByVal nLangID As Short)

        ' Volume, pitch, voice, language

        If Not OptCacheGetSpeakerChanges(nLangID, tempSpeaker, tempSpeed) Then
            tempSpeaker = GetSpeakerForLanguage(nLangID)
            tempSpeed = GetSpeedForLanguage(nLangID)
        End If

        ' The slider and txtWPM are both set from tempSpeed, so the two displays agree.
        _speakerSpeedKSliderControl.SetCurrentValue(tempSpeed)
        txtWPM.Text = CStr(tempSpeed)
        txtTestSpeech.Text = GetSpeechSampleText(tempSpeaker)
        InitSpeakerList(tempSpeaker, nLangID)

    End Sub

    Private Sub InitSpeakerList(ByVal currentSpeaker As Short, ByVal LangID As Short)
        'PURPOSE: Initializes the speaker list for a given language
        'INPUTS:
        '   currentSpeaker: The current speaker in the language
        '   langId: The Id of the language being inited

        On Error GoTo ErrorHandler

        With comboSpeaker
            .Items.Clear()
            Dim Voices() As String = Nothing
            ' GetVoiceNamesForLang fills Voices with names and VoiceArray with speaker ids, and
            ' both are read below at the same index, so they are expected to run in parallel.
            ttsModule.GetVoiceNamesForLang(LangID, Voices, VoiceArray)
            Dim voiceMax As Short = CShort(Voices.GetUpperBound(0))
            Dim voiceNum As Short

            For voiceNum = 0 To voiceMax
                .Items.Add((Voices(voiceNum)))
                ' Items are added in voice order, so the new item's index is Items.Count - 1. If
                ' several voices match currentSpeaker, the last match stays selected.
                If VoiceArray(voiceNum) = currentSpeaker Then
                    .SelectedIndex = .Items.Count - 1
                End If
            Next

            'if a selected speaker wasn't found set the first speaker in the combo box
            Dim currentItem As Short = 0
            ' When no voice matched currentSpeaker but the list has entries, the first voice is
            ' selected so the combo never shows a blank choice.
            If .SelectedIndex < 0 And .Items.Count > 0 Then
                .SelectedIndex = 0
            End If

        End With 'ComboSpeaker
        Exit Sub
ErrorHandler:
        Assert(False, "InitSpeakerList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills the text tab's colour, font and highlight combos from the temp values. When the active
    ''' document shows text, its text box's font settings take precedence. Matching entries are then
    ''' selected and the previews are redrawn.
    ''' </summary>
    Private Sub InitTextCombos()

        ' put values into text controls

        On Error GoTo ErrorHandler

        Dim i As Short
        Dim nTag As Short
        With Me
            ' Back colour passes True as the third argument, while the two highlight combos pass
            ' False.
            AddComboTextColors(icTextColor, tempTextColor)
            AddComboColors(icBackColor, tempBackColor, True)
            AddComboColors(icWordHighlight, tempWordHighlight, False)
            AddComboColors(icSectHighlight, tempSectHighlight, False)

            BuildOptFontList()

            BuildOptFontSizeList()

            ' get font values from the window
            ' if there is one
            nTag = ActiveDocumentTag()
            ' A tag of zero or less means no active document, and the temp font values keep what
            ' they held.
            If nTag > 0 Then
                If Document((nTag)).IsDisplayingText() Then
                    With Document((nTag)).TextBox
                        tempFont = .FontName
                        ' The font name is always copied. Size, bold, italic and underline are
                        ' copied only when they are not -4096, so otherwise the temp value keeps
                        ' its earlier setting.
                        If .FontSize <> -4096 Then
                            tempFontSize = .FontSize
                        End If
                        If .FontBold <> -4096 Then
                            tempFontBold = .FontBold
                        End If
                        If .FontItalic <> -4096 Then
                            tempFontItalic = .FontItalic
                        End If
                        If .FontUnder <> -4096 Then
                            tempFontUnderline = .FontUnder
                        End If
                    End With 'Document(nTag).TextBox
                End If
            End If

            ' The match ignores case, and tempFont takes the list's own spelling. For example,
            ' "arial" becomes "Arial" when the list holds "Arial". With no match, the selection is
            ' left unchanged.
            For i = 0 To (comboFont.Items.Count) - 1
                If StrComp(comboFont.Items.Item(i), tempFont, CompareMethod.Text) = 0 Then
                    comboFont.SelectedIndex = i
                    tempFont = comboFont.Items.Item(i)
                    Exit For
                End If
            Next 'i

            ' The size search starts at index 1, so item 0 is never selected here. Each item's
            ' text is converted with CShort before it is compared.
            For i = 1 To (comboFontSize.Items.Count) - 1
                If CShort(comboFontSize.Items.Item(i)) = tempFontSize Then
                    comboFontSize.SelectedIndex = i
                    Exit For
                End If
            Next 'i

            With comboTextHighlight
                ' The two mode texts are added only on the first fill. SelectedIndex is set
                ' straight from tempTextHighlightMode, so mode 0 shows message 7021 and mode 1
                ' shows message 7020.
                If .Items.Count < 1 Then
                    .Items.Add((GetMsg(7021)))
                    .Items.Add((GetMsg(7020)))
                End If
                comboTextHighlight.SelectedIndex = (tempTextHighlightMode)
            End With 'comboTextHighlight

            ' The previews are redrawn after the combos are set, so they reflect the final temp
            ' values.
            UpdatePreviewFonts()

            UpdatePreviewColors()

        End With 'Me
        Exit Sub
ErrorHandler:
        Assert(False, "InitTextCombos")
        Resume Next
    End Sub

    ''' <summary>
    ''' Commits image-tab settings. Each changed item goes to its global and the preference store,
    ''' and its flag is cleared. Colour scheme, background, box highlights and anchor size also
    ''' refresh what is on screen.
    ''' </summary>
    Private Sub SaveImageTabChanges()

        ' Imaging colors, boxes, lines, zoom

        If Not bImageTabInitDone Then
            Exit Sub
        End If
        If ImageColorsChanged Then
            gImageColorScheme = tempImageColorScheme
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "ImageColorSchemeNumber", CStr(gImageColorScheme))
            ' The scheme number is stored first, then GetImageColors reloads the colours for the
            ' new scheme.
            GetImageColors(gImageColorScheme)
            ImageColorsChanged = False
        End If

        If ImageSelColorChanged Then
            gSelColor = tempImageSelColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "SelectionColorNumber", CStr(gSelColor))

            ImageSelColorChanged = False
        End If

        If ImageBackgroundColorChanged Then
            ' The background goes through UpdateImageBackgroundColor, and BackgroundColorChanged
            ' is then passed the global gBackColor rather than the temp value.
            UpdateImageBackgroundColor(tempImageBackgroundColor)
            ImageBackgroundColorChanged = False
            BackgroundColorChanged(gBackColor)
        End If

        If DefaultFitChanged Then
            gDefaultFit = tempDefaultFit
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ImageDefaultFitCode", CStr(gDefaultFit))
            DefaultFitChanged = False
        End If

        If BoxHighlightsChanged Then
            gBoxImage = tempBoxImage
            ' Highlights on the active document are redrawn with the new box setting before the
            ' value is saved.
            RefreshImageHighlightsAndNotes(ActiveDocumentTag())
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "BoxesAroundImageHighlights", CStr(gBoxImage))
            BoxHighlightsChanged = False
        End If

        If ImageReaderKeepsImageChanged Then
            gImageReaderKeepsImage = tempImageReaderKeepsImage
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\ImageReader", "KeepsImageOn", CStr(gImageReaderKeepsImage))
            ImageReaderKeepsImageChanged = False
        End If

        If LineBreaksChanged Then
            gCopyLineBreaks = tempLineBreaks
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "CopyLineBreaks", CStr(gCopyLineBreaks))
            LineBreaksChanged = False
        End If

        If SavedPageZoomOverrideChanged Then
            gSavedPageZoomOverride = tempSavedPageZoomOverride
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "SavedPageZoomOverride", CStr(gSavedPageZoomOverride))
            SavedPageZoomOverrideChanged = False
        End If

        If CaretWidthChanged Then
            gCaretWidth = tempCaretWidth
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ImageCaretWidth", CStr(gCaretWidth))
            CaretWidthChanged = False
        End If

        If CaretColorChanged Then
            gCaretColor = tempCaretColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "CaretColorNumber", CStr(gCaretColor))
            CaretColorChanged = False
        End If

        If AnchorSizeChanged Then
            ' After the new anchor size is set, every non-deleted document slot from 1 to
            ' NumActiveDocuments has annotation object kinds 5, 7 and 8 removed. Its notes,
            ' bookmarks and sounds are then annotated again, so they are redrawn at the new size.
            SetAnchorSize(tempAnchorSize)
            AnchorSizeChanged = False
            'This declaration goes with the code that fixes the problem
            'whereby highlights appear to be covered by anchors.
            Dim i As Short
            For i = 1 To NumActiveDocuments()
                If Not DocState(i).Deleted Then
                    Document(i).DeleteAllAnnObjects(5)
                    Document(i).DeleteAllAnnObjects(7)
                    Document(i).DeleteAllAnnObjects(8)
                    AnnotateNotes(i)
                    AnnotateBookmarks(i)
                    AnnotateSounds(i)
                End If
            Next i
        End If

        If FIBOptionChanged Then
            ' This value goes to SetFIBOption and is not written to the preference store here.
            SetFIBOption(tempFIBOption)
            FIBOptionChanged = False
        End If

    End Sub


    ''' <summary>
    ''' Commits magnifier text colour, background colour, font and image magnification. The
    ''' highlight display form is then updated when the magnifier is ready for use.
    ''' </summary>
    Private Sub SaveMagTabChanges()

        ' Magnifier colors, font and image

        If Not bMagTabInitDone Then Exit Sub

        If MagTextChanged Then
            gMagTextColor = tempMagTextColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Magnifier", "MagnifierTextColorNumber", CStr(gMagTextColor))
            MagTextChanged = False
        End If

        If MagBackChanged Then
            gMagBackColor = tempMagBackColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Magnifier", "MagnifierBackgroundColorNumber", CStr(gMagBackColor))
            MagBackChanged = False
        End If

        If MagFontChanged Then
            gMagFont = tempMagFont
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Magnifier", "MagnifierFont", gMagFont)
            MagFontChanged = False
        End If

        If MagImageChanged Then
            bMagnifyImage = tempMagnifyImage
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Magnifier", "MagnifyImageOn", CStr(bMagnifyImage))

            ' The buffers are cleared and the magnifier redrawn only while it is loaded, so a
            ' change to image magnification shows at once.
            If bMagnifierLoaded Then
                HighlightDisplayForm.ClearBuffers()
                HighlightDisplayForm.UpdateMagnifier()
            End If

            MagImageChanged = False
        End If

        ' Update the highlight display form, whether or not it's already loaded.
        If MagnifierReadyForUse Then
            ' GetColor results are narrowed with CShort, which throws for values outside -32768 to
            ' 32767, and this method has no On Error handler.
            HighlightDisplayForm.SetColors(CShort(GetColor(gMagTextColor)), CShort(GetColor(gMagBackColor)))
            HighlightDisplayForm.SetFontName(gMagFont)
            DestroyHighlighDisplayForm()
        End If

        Exit Sub

    End Sub

    ''' <summary>
    ''' Commits text-tab settings, then reapplies fonts and colours to the active document's text
    ''' boxes under a wait pointer. It syncs the writing toolbar and finally applies the changes to
    ''' all files.
    ''' </summary>
    Private Sub SaveTextTabChanges()

        ' Text font/colors, playing, highlighting, cursor

        Dim iAX As Short
        Dim lStart, lLen As Integer
        Dim bSelChanged, bFontChanged As Boolean
        Dim inst As frmChildDoc
        Dim saveTextBox As AxATX45Lib.AxATX45

        On Error GoTo ErrorHandler

        If Not bTextTabInitDone Then
            Exit Sub
        End If

        ' The active document tag is read once here and used for the text-box refresh below.
        iAX = ActiveDocumentTag()

        If TextColorChanged Then
            gTextColor = tempTextColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "TextColorNumber", CStr(gTextColor))
            ' The StateModule qualifier is needed because this form has its own TextColorChanged
            ' flag with the same name.
            StateModule.TextColorChanged(gTextColor)
            TextColorChanged = False
        End If

        If TextBackColorChanged Then
            gBackColor = tempBackColor
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "BackgroundColorNumber", CStr(gBackColor))
            TextBackColorChanged = False
            BackgroundColorChanged(gBackColor)
        End If

        If TextWordColorChanged Then
            gWordColor = tempWordHighlight
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "WordColorNumber", CStr(gWordColor))
            TextWordColorChanged = False
        End If

        If TextSectColorChanged Then
            gSectionColor = tempSectHighlight
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "SectionColorNumber", CStr(gSectionColor))
            TextSectColorChanged = False
        End If

        If TextFontChanged Then
            gFontName = tempFont
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontName", gFontName)
            TextFontChanged = False
        End If

        If TextFontSizeChanged Then
            gFontSize = tempFontSize
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontSize", CStr(gFontSize))
            TextFontSizeChanged = False
        End If

        If TextBoldChanged Then
            gFontBold = tempFontBold
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontBold", CStr(gFontBold))
            TextBoldChanged = False
        End If

        If TextItalicChanged Then
            gFontItalic = tempFontItalic
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontItalic", CStr(gFontItalic))
            TextItalicChanged = False
        End If

        If TextUnderlineChanged Then
            gFontUnderline = tempFontUnderline
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Fonts", "FontUnderline", CStr(gFontUnderline))
            TextUnderlineChanged = False
        End If

        If TextHighlightModeChanged Then
            ' Highlights are cleared while gTextHighlightMode still holds the old mode, before the
            ' new mode is stored.
            Call ClearReadingHighlights()
            gTextHighlightMode = tempTextHighlightMode
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "TextHighlightMode", CStr(gTextHighlightMode))
            TextHighlightModeChanged = False
        End If

        If TextWordSpacingChanged Then
            Call ClearReadingHighlights()

            ' Word spacing is read from the spinner's current value rather than from a temp field.
            gTextWordSpacing = CShort(spnWordSpacing.Value)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "TextWordSpacing", CStr(gTextWordSpacing))
            TextWordSpacingChanged = False
        End If

        If AutoBackupTextChanged Then
            gAutoBackupText = tempAutoBackupText
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "AutoBackupText", CStr(gAutoBackupText))
            AutoBackupTextChanged = False
            UpdateAutoBackupTextOptions()
        End If

        If AutoBackupTextIntervalChanged Then
            gAutoBackupTextInterval = tempAutoBackupTextInterval
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "AutoBackupTextInterval", CStr(gAutoBackupTextInterval))
            AutoBackupTextIntervalChanged = 0
            UpdateAutoBackupTextOptions()
        End If

        ' WaitPointers is paired with ActivePointers at the end. The error handler resumes at the
        ' following statement, so ActivePointers is still reached after an error.
        WaitPointers()

        If iAX > 0 Then
            inst = Document(iAX)
            If inst.IsEditable() Then
                ' font change might cause a line reformat
                '
                With inst
                    ' The current TextBox reference is kept and restored at the end of this block,
                    ' because TextBox is switched to TextBox1, TextBox2 and TextBox3 in turn.
                    saveTextBox = .TextBox
                    .TextBox = .TextBox1
                    If .IsDisplayingText() Then
                        bSelChanged = False
                        bFontChanged = False
                        ' For an ASCII text file, fonts are reapplied to TextBox1 only when
                        ' TextBox1 was the active box. For other files, a nonzero selection limits
                        ' the reformat to the selection; otherwise the whole text is reformatted.
                        If .FormFileIsASCIIText Then
                            If Not (saveTextBox Is .TextBox1) Then
                                bFontChanged = True
                            End If
                        Else
                            If .TextBox.SelLength <> 0 Then
                                bSelChanged = True
                            End If
                        End If

                        If Not bFontChanged Then
                            If bSelChanged Then
                                TextBoxCheckFonts((iAX), (.TextBox.SelStart), (.TextBox.SelLength), (gFontName), (gFontSize), (gFontBold), (gFontItalic), (gFontUnderline), (gTextColor))
                            Else
                                ' The selection is saved, fonts are applied from 0 to TextLength,
                                ' and the selection is put back. For example, a caret at 10 with
                                ' length 0 returns to 10.
                                lStart = .TextBox.SelStart
                                lLen = .TextBox.SelLength
                                TextBoxCheckFonts((iAX), 0, .TextBox.TextLength(), (gFontName), (gFontSize), (gFontBold), (gFontItalic), (gFontUnderline), (gTextColor))
                                TextBoxSelect((iAX), (lStart), (lLen))
                            End If
                        End If
                    End If

                    .TextBox = .TextBox2
                    ' TextBox2 gets fonts applied over its own current selection, whether or not
                    ' the document is displaying text.
                    Call TextBoxCheckFonts((iAX), (.TextBox.SelStart), (.TextBox.SelLength), (gFontName), (gFontSize), (gFontBold), (gFontItalic), (gFontUnderline), (gTextColor))

                    .TextBox = .TextBox3
                    ' TextBox3 only gets the new background colour, set through
                    ' captureModule.Document(iAX).TextBox.
                    Call SetTextBoxBackColor(captureModule.Document(iAX).TextBox, gBackColor)
                    .TextBox = saveTextBox
                End With 'inst
            End If
        End If


        ' The writing toolbar's font family, size and style controls are synced with the globals
        ' even when no font flag was set.
        SetComboText(ComboFeature.WritingFontFamily, gFontName)
        SetComboText(ComboFeature.WritingFontSize, gFontSize.ToString())
        UpdateWritingFontStyleUI((gFontBold), gFontItalic, gFontUnderline)

        ApplyTextChangesToAllFiles()

        ActivePointers()
        Exit Sub

ErrorHandler:

        Assert(False, "SaveTextTabChanges")
        Resume Next

    End Sub


    ''' <summary>
    ''' Commits general-tab settings: ruler, message boxes, zoom, speech feedback, sign-on user, tip
    ''' of the day, status bar, Word template, quick picks, drag and drop, column notes and auto
    ''' update.
    ''' </summary>
    Private Sub SaveGeneralTabChanges()
        'Think about main toolbar, QuickPicks, launch bar

        On Error GoTo ErrorHandler

        If Not bGeneralTabInitDone Then
            Exit Sub
        End If

        ' If either the ruler visibility or its units changed, both keys are rewritten and both
        ' flags are cleared together.
        If RulerChanged = True Or RulerUnitsChanged = True Then
            gShowRuler = tempRuler
            gRulerUnits = tempRulerUnits
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ShowRuler", CStr(gShowRuler))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "RulerUnits", CStr(gRulerUnits))
            CheckRulerStatus()
            RulerChanged = False
            RulerUnitsChanged = False
        End If

        If LargeMessageBoxesChanged Then
            gUseLargeMessageBoxes = tempLargeMessageBoxes
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "LargeMessageBoxes", CStr(gUseLargeMessageBoxes))
            LargeMessageBoxesChanged = False

        End If

        If MyZoomChanged Then
            gMyZoom = tempMyZoom
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "MyZoomValue", CStr(gMyZoom))
            MyZoomChanged = False
        End If

        If SpeakButtonsChanged Then
            gSpeakButtons = tempSpeakButtons
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SpeakButtonsOn", CStr(gSpeakButtons))
            SpeakButtonsChanged = False
        End If

        If SpeakMessagesChanged Then
            gSpeakMessages = tempSpeakMessages
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SpeakMessagesOn", CStr(gSpeakMessages))
            SpeakMessagesChanged = False
        End If

        If AskForUserChanged Then
            ' With traditional paths, SkipSignOnUser is written empty when the user is to be
            ' asked, and set to the current user name otherwise. Without them, a different key
            ' holds the Boolean as text. Both go to gCommonSettingsFile through
            ' SaveToNamedPrefFile.
            If gTraditionalPaths Then
                If tempAskForUser Then
                    SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "SkipSignOnUser", "", gCommonSettingsFile)
                Else
                    Assert((gUserName <> ""), "SaveGeneralTabChanges: no user name")
                    SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "SkipSignOnUser", gUserName, gCommonSettingsFile)
                End If
            Else
                SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "DALNELIOUserUnderneathWinUser", CStr(tempAskForUser), gCommonSettingsFile)
            End If
            ' Change User is enabled only when the user is asked at sign-on and ProductExpired is
            ' False.
            EnableFeature(ButtonFeature.ChangeUser, tempAskForUser And Not ProductExpired)
            AskForUserChanged = False
        End If

        If TipOfTheDayChanged Then
            gTipOfTheDay = tempTipOfTheDay
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "TipOfTheDay", CStr(gTipOfTheDay))
            TipOfTheDayChanged = False
        End If

        If SpeakTypedCharactersChanged Then
            gSpeakTypedCharacters = tempSpeakTypedCharacters
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SpeakTypedCharacters", CStr(gSpeakTypedCharacters))
            ' SpeakWhileTypingActivated follows each of the three typing flags, so it runs once
            ' for each changed flag and always after that global has been updated.
            SpeakWhileTypingActivated()
            SpeakTypedCharactersChanged = False
        End If

        If SpeakTypedWordsChanged Then
            gSpeakTypedWords = tempSpeakTypedWords
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SpeakTypedWords", CStr(gSpeakTypedWords))
            SpeakWhileTypingActivated()
            SpeakTypedWordsChanged = False
        End If

        If SpeakTypedSentencesChanged Then
            gSpeakTypedSentences = tempSpeakTypedSentences
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "SpeakTypedSentences", CStr(gSpeakTypedSentences))
            SpeakWhileTypingActivated()
            SpeakTypedSentencesChanged = False
        End If

        If StatusBarChanged Then
            gShowStatusBar = tempStatusBar
            ShowFeature(ButtonFeature.StatusBar, gShowStatusBar)
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "StatusBarOn", CStr(gShowStatusBar))
            StatusBarChanged = False
        End If

        If MSWordChanged Then
            ' When the option is on, the template is copied from the start path to
            ' strWordTemplateDest; when off, the destination is deleted. If either call fails, the
            ' handler asserts and resumes, so MSWordChanged is still cleared.
            strWordTemplateSrc = gStartPath & "\K3000.dot"
            If tempMSWordButton = True Then
                FileCopy(strWordTemplateSrc, strWordTemplateDest)
            Else
                Kill(strWordTemplateDest)
            End If
            MSWordChanged = False
        End If

        If QuickPicksChanged Then
            ' The quick-pick limit is updated in memory only; no preference is written here.
            MaxNumQuickPicks = tempQuickPicks
            QuickPicksChanged = False
        End If

        If DragDropEnabledChanged Then
            bDragDropEnabled = tempDragDropEnabled
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "EnableDragDrop", CStr(bDragDropEnabled))
            DragDropEnabledChanged = False
            Dim i As Short
            ' Each non-deleted document slot rechecks its drag-and-drop state against the new
            ' setting.
            For i = 1 To NumActiveDocuments()
                If Not DocState(i).Deleted Then
                    Document(i).CheckDragDropEnabled()
                End If
            Next i
        End If

        If ColNoteOpenedChanged Then
            bColNoteOpened = tempColNoteOpened
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "OpenColumnNote", CStr(bColNoteOpened))
            ColNoteOpenedChanged = False
        End If

        If AutoUpdateChanged Then
            bAutoUpdate = tempAutoUpdate
            Dim autoupdate As String
            ' AutoUpdate is stored as "1" or "0" rather than as CStr of the Boolean, which would
            ' give "True" or "False".
            autoupdate = "0"
            If bAutoUpdate Then
                autoupdate = "1"
            End If

            SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "AutoUpdate", autoupdate, gCommonSettingsFile)
            AutoUpdateChanged = False
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "SaveGeneralTabChanges")
        Resume Next

    End Sub

End Class
