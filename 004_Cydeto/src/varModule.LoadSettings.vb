' Loads the program's global settings at startup from the per-user preference store and, for some
' values, from the shared common settings file, using a built-in default whenever a value is
' absent. It first runs the lock and quick-pick setup and logs the session start. It then reads
' dictionary, speech, color, window, scanning, magnifier, study-skill and printing settings in
' sequence, calling helpers such as BuildDictMenus, ChangeSpeaker and SetThumbSize on the values
' just read. Several values are range-checked or replaced after reading, and a few flag-guarded
' blocks write settings back, so each runs only until its flag is saved. Any runtime error asserts
' and resumes at the next statement, so one failing setting does not stop the rest from loading.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module varModule
    ''' <summary>
    ''' Reads gUserName, gProductLanguage, gTwipsPerPixel and frmStartupControls1 without setting
    ''' them, so callers must set these first; a zero gTwipsPerPixel makes each window-size division
    ''' fail into the error handler.
    ''' </summary>
    Public Sub LoadSettings()
        'Loads program settings from Registry.  Also sets other global variables.
        On Error GoTo LoadSettings_err
        LoadLockSettingsFromMachine()
        CheckServerForcedLockFeatures()
        InitQuickPicks()
        InitializeLastFileRead()

        ' Both logging preferences are read before the first logUserEvent call below; gLogUserDays
        ' defaults to 5.
        gLogUserEvents = GetBoolFromPrefFile(strRegUserKeyName, strRegUserLogUserEvents, False)
        gLogUserDays = GetIntFromPrefFile(strRegUserKeyName, strRegUserLogDays, 5)

        Dim i As Short

        ' An empty gUserName only triggers the assertion; the session-start event is still logged
        ' to both the user and server logs with that name.
        Assert(Len(gUserName) > 0, "LoadSettings: No user name")
        logUserEvent(KWSEvents.U_V15_SESSION_STARTED, gUserName, "")
        LogServerEvent(KWSEvents.U_V15_SESSION_STARTED, gUserName)
        Dim keyToCheck As String = "v11Above"
        ' The flag is read before True is written, so bUserPrefV11Above is False only on a run
        ' where the key was missing or false. On such a run the image color scheme and scan
        ' orientation further down are reset and saved instead of read; on later runs both are
        ' read from preferences.
        bUserPrefV11Above = CBool(GetFromPrefFile(strRegUserKeyName, keyToCheck, False))
        If Not bUserPrefV11Above Then
            SaveToPrefFile(strRegUserKeyName, keyToCheck, CStr(True))
        End If
        keyToCheck = "ColumnNotesFileConverted"
        ' Same read-then-set pattern: bUserPrefColumnNotesConverted keeps the value from before
        ' this run for the session, while True is stored for the next start.
        bUserPrefColumnNotesConverted = CBool(GetFromPrefFile(strRegUserKeyName, keyToCheck, False))
        If Not bUserPrefColumnNotesConverted Then
            SaveToPrefFile(strRegUserKeyName, keyToCheck, CStr(True))
        End If

        ' Three-step choice. A value from the user key is kept only if DictIsFor accepts it as the
        ' V11_V12_ENGLISH dictionary; otherwise it becomes NONE. That result is then only the
        ' default for the dictionary-key read, so a value stored under the dictionary key always
        ' wins. Example: the user key holds a French engine and the dictionary key is absent, so
        ' gDictEnglish ends as NONE.
        gDictEnglish = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueDict, 0)
        ' This command tests if we have dictionary set to V11_V12_ENGLISH.
        If Not DictIsFor(gDictEnglish, KEngine.LangEngn.V11_V12_ENGLISH) Then gDictEnglish = KEngine.LangEngn.NONE
        'Dictionary usually set based on product language, unless user
        'changed the dictionaries by selecting from a tutorial.
        gDictEnglish = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueEnglish, gDictEnglish)
        ' Each remaining language falls back to its own eLangEngn value when nothing is stored.
        gDictFrench = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueFrench, eLangEngn.FRENCH)
        gDictGerman = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueGerman, eLangEngn.GERMAN)
        gDictItalian = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueItalian, eLangEngn.ITALIAN)
        gDictSpanish = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueSpanish, eLangEngn.SPANISH)
        gDictDutch = GetIntFromPrefFile(strRegDictKeyName, strRegDictKeyValueDutch, eLangEngn.DUTCH)
        gDictInUse = -1 'Tell DictChanged to do each step (to include new dictionary).
        ' BuildDictMenus runs only after all six dictionary globals and gDictInUse have been set.
        BuildDictMenus()
        pictureDictionary.initPictureDictionary(True)
        'Volume normally 70, but 100 for German.
        If LangIsGerman(gProductLanguage) Then
            ' Volume is read from the common settings file rather than the per-user store; only
            ' the default depends on the product language.
            gVolume = GetIntFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueVolume, 100,
                                              SpecialFolder.gCommonSettingsFile)
        Else
            gVolume = GetIntFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueVolume, 70,
                                              SpecialFolder.gCommonSettingsFile)
        End If

        ' Voice info is set up for each of the seven speaker languages before
        ' GetSpeakerForLanguage is consulted below.
        InitVoiceInfo(eSpeakers.English)
        InitVoiceInfo(eSpeakers.French)
        InitVoiceInfo(eSpeakers.Spanish)
        InitVoiceInfo(eSpeakers.German)
        InitVoiceInfo(eSpeakers.Dutch)
        InitVoiceInfo(eSpeakers.Italian)
        InitVoiceInfo(eSpeakers.ChineseMandarin)

        Dim strLang As String = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueLanguage, CStr(gProductLanguage))
        ' Defaults to the product language. A stored language with no speaker (0) that differs
        ' from the product language is replaced by the product language and saved. Example: Dutch
        ' stored on an English product with no Dutch speaker becomes English. If the product
        ' language itself has no speaker, it is kept unchanged.
        gReadingLanguage = GetIntFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueLanguage, gProductLanguage)
        If GetSpeakerForLanguage(gReadingLanguage) = 0 AndAlso gReadingLanguage <> gProductLanguage Then
            gReadingLanguage = gProductLanguage
            SaveToPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueLanguage, gReadingLanguage)
        End If

        ' ChangeReadingLanguage, SwitchSpeakerLanguage and ChangeSpeaker all receive the validated
        ' gReadingLanguage; gUISpeaker is set to the English speaker between the first two calls.
        ChangeReadingLanguage(gReadingLanguage)
        gUISpeaker = gEnglishSpeaker
        SwitchSpeakerLanguage(gReadingLanguage, False)

        ChangeSpeaker(GetSpeakerForLanguage(gReadingLanguage), gReadingLanguage)

        'Speak in UI language when prog first runs.
        SpeakInUILanguage("")
        gDefaultFit = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueFit, 3)
        'Processing Mode set by File menu after file is opened.

        Dim tmp As String
        ' Chage the mode and unit we pass to log functions to the actual strings used
        ' as used in TTS presets
        tmp = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueMode, strTTSReadModeDefault)
        ' The mode is parsed from the stored untranslated preset string, and that same raw string
        ' is what gets logged.
        gReadingMode = GetReadingModeFromUntranslatedString(tmp)
        KWSLogDataPoint(KWSEvents.U_SET_READ_MODE_RESTORED, tmp)

        tmp = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueUnit, strTTSReadUnitDefault)
        gReadingUnit = GetReadingUnitFromUntranslatedString(tmp)


        ' Status Bar defaults to displaying current unit
        ' Some modes (Extract headings (as a mode) and Highlight ) set their own text in order to display
        ' more meaningful text, e.g all the headings, amount of text highlighted
        ' This code is to set a default when the app is opening for
        ' those modes and units which do not set a meaningful status in the status bar

        If (gReadingUnit = READUNIT.ENUMRUNIHeading OrElse gReadingUnit = READUNIT.ENUMRUNIHighlight) Then
            gReadingUnit = READUNIT.ENUMRUNISentence
        End If

        ' The unit is logged after the Heading/Highlight substitution, as a translated string, so
        ' a stored Highlight unit is logged as Sentence; the mode above is logged untranslated.
        KWSLogDataPoint(KWSEvents.U_SET_READ_UNIT_RESTORED, GetTranslatedStringFromReadingUnit(gReadingUnit))

        gReadFootnoteWhenOpened = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueReadNoteWhenOpened, True)
        gReadVoiceNotes = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueReadVoiceNotes, False)
        gNoScroll = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueNoScroll, False)
        gReadDoubleClick = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueReadDoubleClick, True)
        gNewColors = GetBoolFromPrefFile(strRegColorsKeyName, strRegColorsKeyValueNewColors, False)
        ' Each color goes through GetColorSetting with a newColorType fallback and is narrowed
        ' with CShort; a stored value outside the Short range overflows into the error handler and
        ' leaves that global unchanged.
        gTextColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueText, TextBoxModule.newColorType.newBlack))
        gBackColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueBack, TextBoxModule.newColorType.newWhite))
        gWordColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueWord,
                                            TextBoxModule.newColorType.newYellow))
        gSectionColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueSection,
                                               TextBoxModule.newColorType.newRed))
        gSelColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueSel, TextBoxModule.newColorType.newBlue))
        gImageBackgroundColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueBackground,
                                                       TextBoxModule.newColorType.newWhite))
        gHighlightColor = CShort(GetColorSetting(strRegColorsKeyName, strRegColorsKeyValueHighLight,
                                                 TextBoxModule.newColorType.newRed))
        ' The highlight type is always reset at startup, not read from preferences.
        gHighlightType = Highlight.HighlightType.Highlight

        ' Only a stored oldRed is remapped to newRed; every other highlight color is kept.
        If gHighlightColor = TextBoxModule.newColorType.oldRed Then gHighlightColor = TextBoxModule.newColorType.newRed

        ' Handles four saved word-list slots, 0 to 3. Each non-empty entry adds one to
        ' savedListNum. A leading "*" marks the list as required (wlOptional False) and is
        ' stripped from the path; otherwise the whole string is the path and the list is optional.
        ' Example: "*Science.lst" gives path "Science.lst", required; "Maths.lst" is optional; ""
        ' stays empty, optional and uncounted.
        savedListNum = 0
        For i = 0 To 3
            gWordLists(i) = GetFromPrefFile(strRegSavedWLKeyName, strRegSavedWLKeyValueWordLists(i),
                                            gDefaultWordLists(i))
            If gWordLists(i) <> "" Then
                ' The emptiness test must come first, because Substring(0, 1) on an empty string
                ' would throw.
                If gWordLists(i).Substring(0, 1) = "*" Then
                    ' String.Copy stores a distinct string instance in savedInputWLArr rather than
                    ' the one held in gWordLists.
                    savedInputWLArr(i).wlPath = String.Copy(gWordLists(i).Substring(1))
                    savedInputWLArr(i).wlOptional = False
                    savedListNum = savedListNum + 1
                Else
                    savedInputWLArr(i).wlPath = String.Copy(gWordLists(i))
                    savedInputWLArr(i).wlOptional = True
                    savedListNum = savedListNum + 1
                End If
            Else
                savedInputWLArr(i).wlPath = String.Copy(gWordLists(i))
                savedInputWLArr(i).wlOptional = True
            End If
        Next
        gHLWords = GetFromPrefFile(strRegHLWordsKeyName, strRegHLWordsKeyValue, False)
        gSWord = GetFromPrefFile(strRegSWordKeyName, strRegSWordKeyValue, True)
        ' Both loops index entries 0 to 9 of gReviewItems, gReviewDefauldItems and their key-name
        ' arrays, so each must hold at least ten elements. Checklist flags and descriptions are
        ' read separately, each with its own default.
        For i = 0 To 9
            gReviewItems(i).chkItem = GetFromPrefFile(strRegWritingToolsKeyName, strRegWritingToolsKeyValuePrChklists(i),
                                                      gReviewDefauldItems(i).chkItem)
        Next
        For i = 0 To 9
            gReviewItems(i).Description = GetFromPrefFile(strRegWritingToolsKeyName, strRegWritingToolsKeyValuePrChkDscrp(i),
                                                          gReviewDefauldItems(i).Description)
            OverrideOutdatedDefault(gReviewItems(i).Description, 9274, 9292)

        Next
        gMagTextColor = CShort(GetColorSetting(strRegMagnifierKeyName, strRegMagnifierKeyValueText,
                                               TextBoxModule.newColorType.newBlack))
        gMagBackColor = CShort(GetColorSetting(strRegMagnifierKeyName, strRegMagnifierKeyValueBack,
                                               TextBoxModule.newColorType.newWhite))

        ' Runs only while gNewColors is False. If TextColorOK rejects the text color, text and
        ' background both reset to black on white. The text, background, word, section, selection,
        ' highlight and magnifier colors are then written back and NewColors is saved as True, so
        ' the block stops running once that save succeeds.
        If Not gNewColors Then
            If Not TextColorOK(gTextColor) Then
                gTextColor = TextBoxModule.newColorType.newBlack
                gBackColor = TextBoxModule.newColorType.newWhite
            End If
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueText, gTextColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueBack, gBackColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueWord, gWordColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueSection, gSectionColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueSel, gSelColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueHighLight, gHighlightColor)
            SaveToPrefFile(strRegMagnifierKeyName, strRegMagnifierKeyValueText, gMagTextColor)
            SaveToPrefFile(strRegMagnifierKeyName, strRegMagnifierKeyValueBack, gMagBackColor)
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueNewColors, CStr(True))
        End If
        If bUserPrefV11Above Then
            gImageColorScheme = GetIntFromPrefFile(strRegColorsKeyName, strRegColorsKeyValueImage, 0)
        Else
            gImageColorScheme = 0
            SaveToPrefFile(strRegColorsKeyName, strRegColorsKeyValueImage, gImageColorScheme)
        End If
        ' GetImageColors applies whichever scheme number resulted from either branch above.
        GetImageColors(gImageColorScheme)
        gFontName = GetFromPrefFile(strRegFontKeyName, strRegFontKeyValueName, "Arial")
        gFontSize = GetIntFromPrefFile(strRegFontKeyName, strRegFontKeyValueSize, 12)
        gFontBold = GetBoolFromPrefFile(strRegFontKeyName, strRegFontKeyValueBold, False)
        gFontItalic = GetBoolFromPrefFile(strRegFontKeyName, strRegFontKeyValueItalic, False)
        gFontUnderline = GetBoolFromPrefFile(strRegFontKeyName, strRegFontKeyValueUnderline, False)

        ' Instant reading always starts off; it is not restored from preferences.
        gInstantReading = False

        gImageReaderKeepsImage = GetBoolFromPrefFile(strRegImageReaderKeyValue, strRegUserKeyValueImageRead, False)
        gShowStatusBar = GetBoolFromPrefFile(strRegViewKeyName, strRegViewKeyValueStatus, True)
        gWindowMaximize = GetBoolFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinMax, True)
        gWindowMinimize = GetBoolFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinMin, False)
        gRTWWindowState = -1 'Dummy
        ' Window geometry is stored in twips and turned into pixels by integer division by
        ' gTwipsPerPixel; 0S is a Short zero default. Example: if gTwipsPerPixel were 15, a stored
        ' top of 1500 or 1507 both become 100, because the remainder is dropped.
        gWindowTop = CInt(GetFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinTop, 0S)) \ gTwipsPerPixel
        gWindowHeight = CInt(GetFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinHeight, gWindowHeightDefault)) \
                        gTwipsPerPixel
        gWindowLeft = CInt(GetFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinLeft, 0S)) \ gTwipsPerPixel
        gWindowWidth = CInt(GetFromPrefFile(strRegViewKeyName, strRegViewKeyValueWinWidth, gWindowWidthDefault)) \
                       gTwipsPerPixel
        gTextWordSpacing = GetIntFromPrefFile(strRegViewKeyName, strRegKeyValueTextWordSpacing, 0)
        gTextOldWordSpacingUI = GetBoolFromPrefFile(strRegHiddenSettingsKeyName,
                                                    strRegHiddenKeyValueTextEnableOldWordSpacingUI, False)

        gLeftToolbarVisible = GetBoolFromPrefFile(strRegUserKeyName, regUserKeyValueLeftToolbarVisible, True)
        gTopToolbarVisible = GetBoolFromPrefFile(strRegUserKeyName, regUserKeyValueTopToolbarVisible, True)
        gTopRibbonVisible = GetBoolFromPrefFile(strRegUserKeyName, regUserKeyValueTopRibbonVisible, True)

        gEnableHTMLImages = GetBoolFromPrefFile(strRegHiddenSettingsKeyName, strRegHiddenKeyValueEnableHTMLImages, True)

        ' Marathon mode, like the language value after it, is read from the common settings file
        ' rather than the per-user store.
        bMarathonMode = GetBoolFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueMarathon, False,
                                                 SpecialFolder.gCommonSettingsFile)


        'set encarta language
        gEncartaLanguage = GetIntFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueEncartaLanguage, gProductLanguage,
                                                   SpecialFolder.gCommonSettingsFile)
        gBookmarksAlphabetical = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueAlphaBookmarks, True)

        ' Read from the common settings file; values outside 0 to 100 become 65, so -5 and 120
        ' both give 65 while 0 and 100 are kept. LoadBlockThreshold follows immediately.
        gColorThreshold = GetIntFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueColorThresh, 65,
                                                  SpecialFolder.gCommonSettingsFile)
        If gColorThreshold < 0 Or gColorThreshold > 100 Then gColorThreshold = 65
        LoadBlockThreshold()

        bAdvanceStopsReading = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueAdvance, True)
        gScrollMode = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueScroll, 0)
        gRecColumns = GetBoolFromPrefFile(strRegScanKeyName, strRegScanKeyValueColumn, True)
        ' The OCR engine is assigned 1 here rather than read from preferences.
        gOCREngine = 1
        If gOCREngine = 0 Then
            If ExperVisionIsAvailable() = False Then
                gOCREngine = 1
            End If
        End If
        ' Right now the selected engine is not stored in any preferences and does not have type = out any one else given
        ' the OEM info the app was exported with. We need to check that that engine is available for use on this machine
        ' DO NOT COPY THE BELOW FORMATTING DEFAULT - if no engine types are available OR if
        ' ScanSoft is the only Information we have don't reset the values for the engine, etc
        If gOCREngine = 0 Or gOCREngine = 1 Or gOCREngine = 2 Then
        Else ' only migrate automatically to a different engine if the engine is undefined
            If ScanSoftIsAvailable() = True Then
                gOCREngine = 2
            Else
                gOCREngine = 1
            End If
        End If
        ' Only speeds 0 and 1 are accepted; any other stored value, such as 2, becomes 0.
        gOCRSpeed = GetIntFromPrefFile(strRegScanKeyName, strRegScanKeyValueSpeed, 0)
        If gOCRSpeed = 0 Or gOCRSpeed = 1 Then
        Else
            gOCRSpeed = 0
        End If
        ' Same bUserPrefV11Above gate as the image color scheme: without the flag, automatic
        ' rotation is forced and saved.
        If bUserPrefV11Above Then
            ScanOrientation = GetIntFromPrefFile(strRegScanKeyName, strRegScanKeyValueOrientation,
                                                        rotate90automatic)
        Else
            ScanOrientation = rotate90automatic
            SaveToPrefFile(strRegScanKeyName, strRegScanKeyValueOrientation, ScanOrientation)
        End If
        ' Check the orientation in case we need to override it on startup:
        If Not CmdLineScanOrientation < 0 Then ScanOrientation = CmdLineScanOrientation
        ' A non-negative CmdLineScanOrientation has already replaced the stored value. Each fixed
        ' orientation maps to its rotation in degrees with bRotatePage False; rotate90automatic
        ' gives 0 degrees with bRotatePage True. A value matching none of the five cases leaves
        ' nRotationAmount and bRotatePage as they were.
        Select Case ScanOrientation
            Case rotate0
                nRotationAmount = 0
                bRotatePage = False
            Case rotate90
                nRotationAmount = 90
                bRotatePage = False
            Case rotate180
                nRotationAmount = 180
                bRotatePage = False
            Case rotate270
                nRotationAmount = 270
                bRotatePage = False
            Case rotate90automatic
                nRotationAmount = 0
                bRotatePage = True
        End Select

        bHighlightWord = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueWord, True)
        bSkipHF = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueHF, True)
        ' Image quality is fixed at 2 on every start.
        gImageQuality = 2
        ' The plural languages key is tried first; only if it is Nothing or empty is the singular
        ' key read, with the product language name as default.
        gScanLanguages = GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueLanguages, "")
        If gScanLanguages Is Nothing OrElse gScanLanguages.Length = 0 Then
            gScanLanguages = GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueLanguage, gProductLanguageName)
        End If
        ' Tests for unsupported languages, take it out of the scan languages string.

        Dim unsupported As String
        ' The list is "|" separated. Whole entries equal to the unsupported language are dropped,
        ' along with any empty entries, and the rest are joined again. For example,
        ' "English|Latin|French" with Latin unsupported becomes "English|French". String.Contains
        ' and String.Equals compare ordinally, so Option Compare Text does not make this match
        ' case-insensitive.
        For Each unsupported In OCR.UnsupportedScanLanguages
            ' Contains is only a pre-check: a substring hit triggers the rebuild, but only exact
            ' entries are removed, and empty entries from doubled separators are dropped too.
            ' Example: with Latin unsupported, "English||LatinX" becomes "English|LatinX".
            If gScanLanguages.Contains(unsupported) Then
                ' Keep only non-empty entries that are not the unsupported language
                Dim kept As New List(Of String)
                For Each entry As String In gScanLanguages.Split("|"c)
                    If entry.Length > 0 AndAlso Not String.Equals(entry, unsupported) Then kept.Add(entry)
                Next
                gScanLanguages = String.Join("|", kept)
            End If
        Next
        gScanLanguageFollowsReadingLanguage = GetBoolFromPrefFile(strRegScanKeyName, strRegScanLanguageFollowsReadingLanguage, True)

        gMagFont = GetFromPrefFile(strRegMagnifierKeyName, strRegMagnifierKeyValueFont, "Arial")
        bMagnifyImage = GetBoolFromPrefFile(strRegMagnifierKeyName, strRegMagnifierKeyValueImage, False)
        gBoxImage = GetBoolFromPrefFile(strRegColorsKeyName, strRegColorsKeyValueImageBox, False)

        gCopyLineBreaks = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueLineBreaks, False)

        gSavedPageZoomOverride = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueSavedPageZoomOverride, False)

        gSpeakMessages = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueMessages, False)
        gSpeakButtons = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueButtons, False)

        ' Magnifier window defaults are twips (300, 150, 2325, 7700) and are divided by
        ' gTwipsPerPixel like the main window's values.
        gMagWindowTop = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueMagWindowTop,
                                           300) \ gTwipsPerPixel
        gMagWindowLeft = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueMagWindowLeft,
                                            150) \ gTwipsPerPixel
        gMagWindowHeight = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueMagWindowHeight,
                                              2325) \ gTwipsPerPixel
        gMagWindowWidth = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueMagWindowWidth,
                                             7700) \ gTwipsPerPixel
        gMagWindowHistoryLength = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueMagWindowHistoryLength, 1)

        bZoneEditorWarningDisabled = GetBoolFromPrefFile(strRegHiddenSettingsKeyName, strRegHiddenKeyValueZoneEdWarnDisab, False)
        bDeleteNoteWarningDisabled = GetBoolFromPrefFile(strRegHiddenSettingsKeyName, strRegHiddenKeyValueNoteDeleteWarnDisab, False)
        gUseLargeMessageBoxes = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueMsgBox, True)
        gMyZoom = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueMyZoom, 100)
        gShowThumbnail = GetBoolFromPrefFile(strRegViewKeyName, strRegViewKeyValueThumb, False)
        SpeakTypingInit() 'This needs to be after gSoundcardFormat is set (InitTTS)
        gShowRuler = GetBoolFromPrefFile(strRegViewKeyName, strRegViewKeyValueRuler, False)
        gRulerUnits = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueRulerUnits, gRulerUnitsDefault)

        gBatchModeInterval = GetIntFromPrefFile(strRegScanKeyName, strRegScanKeyValueBatchInterval, 15)
        Dim tempCharStr As String = GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueIllegibleCharacter, "")
        ' Both Is Nothing tests are evaluated, and neither can throw, so the illegible character
        ' is set only when a string came back and frmStartupControls1 exists.
        If Not tempCharStr Is Nothing And Not frmStartupControls1 Is Nothing Then _
            frmStartupControls1.ocrControl.IllegibleCharacter = tempCharStr  'ICRCharacter marking illegible text.
        ' JPEG quality is fixed at 2 and passed through SetJPEGQuality rather than read from
        ' preferences.
        gJPEGQuality = 2
        SetJPEGQuality(gJPEGQuality)

        bRemoveCrease = GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueCrease, False)
        bAssumeSolidBackground = GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueSolid, True)
        bLoadColorAsBlackAndWhite = GetFromPrefFile(strRegViewKeyName, strRegViewLoadColorBW, False)
        gSaveBrightness = GetBoolFromPrefFile(strRegScanKeyName, strRegScanKeyValueSaveBrightness, True)
        gBrightness = CShort(GetFromPrefFile(strRegScanKeyName, strRegScanKeyValueBrightness, gBrightnessDefault))
        gSilentWhenMinimized = GetFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValueSilentMin, False)
        gCaretWidth = GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueCaretWidth, 3)
        gWhiteOnBlack = GetBoolFromPrefFile(strRegScanKeyName, strRegScanKeyValueWOB, False)
        gDespeckle = GetBoolFromPrefFile(strRegScanKeyName, strRegScanKeyValueDespeckle, False)
        ' Check the setting in case we need to override it on startup:
        If Not CmdLineDespeckle < 0 Then
            ' A negative CmdLineDespeckle means no override; 1 forces despeckle on, and any other
            ' non-negative value forces it off.
            If CmdLineDespeckle = 1 Then gDespeckle = True Else gDespeckle = False
        End If
        gDeskew = GetBoolFromPrefFile(strRegScanKeyName, strRegScanKeyValueDeskew, True)
        ' Check the setting in case we need to override it on startup:
        If Not CmdLineDeskew < 0 Then
            ' Same rule as despeckle: CmdLineDeskew 0 turns deskew off even though its default is
            ' True.
            If CmdLineDeskew = 1 Then gDeskew = True Else gDeskew = False
        End If

        LoadScannerTWAINUI()
        gMyConfidence = GetIntFromPrefFile(strRegScanKeyName, strRegScanKeyValueMyConfidence, 95)
        gPDFHandlingMode = GetIntFromPrefFile(strRegScanKeyName, strRegScanKeyValuePDFHandling, 1)

        ' This common-settings value only serves as the default for the per-user editing setting,
        ' so a stored user value overrides it.
        gDefaultEditingDefault = GetBoolFromNamedPrefFile(strRegUserKeyName, strRegUserKeyValueDefaultEditing, True,
                                                          SpecialFolder.gCommonSettingsFile)
        gEditingDefault = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueEditing, gDefaultEditingDefault)
        gCacheAge = GetIntFromNamedPrefFile(strRegOnlineKeyName, strRegOnlineKeyValueCacheAge, 7, SpecialFolder.gCommonSettingsFile)
        gTipOfTheDay = GetFromPrefFile(strRegUserKeyName, strRegUserKeyValueTOTD, True)

        UpdateHighlightMenuCaptions()
        ' The loop covers every RMBVisible index up to UBound, so strRegRMBKeyValue and
        ' RMBIsDefault must have at least as many entries.
        For i = 0 To UBound(RMBVisible)
            RMBVisible(i) = GetBoolFromPrefFile(strRegRMBKeyName, strRegRMBKeyValue(i), RMBIsDefault(i))
        Next
        gCaretColor = GetIntFromPrefFile(strRegColorsKeyName, strRegColorsKeyValueCaret,
                                         TextBoxModule.newColorType.newLightBlue)

        gTextHighlightMode = GetIntFromPrefFile(strRegColorsKeyName, strRegColorsKeyValueTextMode, 1)

        SetThumbSize(GetIntFromPrefFile(strRegViewKeyName, strRegViewKeyValueThumbSize, 3))
        updateHelpToyLocks()
        autoSpellLoadSettings()
        bSuppress8200Check = GetBoolFromNamedPrefFile(strRegUserKeyName, strRegKeyValueSuppress8200Check, False,
                                                      SpecialFolder.gCommonSettingsFile)
        gPauseAtBookmarks = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValuePauseAtBookmarks, False)
        gPauseAtEmptyNotes = GetBoolFromPrefFile(strRegSpeechKeyName, strRegSpeechKeyValuePauseAtEmptyNotes, True)

        SetAnchorSize(GetIntFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueAnchorSize, 0)) 'First time, set to Auto-hide.
        EmptyNoteSize = GetIntFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueEmptyNoteSize, 32)
        gHilightBlankLinesEnable = GetIntFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueHiBlankLinesEnable,
                                                      1) 'v10D
        ' Any nonzero stored value is normalized to 1: 5 becomes 1, and 0 stays 0.
        If gHilightBlankLinesEnable <> 0 Then gHilightBlankLinesEnable = 1

        ' Val parses the leading numeric part of the stored text: "1.5in" gives 1.5, and text with
        ' no leading number gives 0.
        gPrintTopMargin = Val(GetFromPrefFile(strRegPrintingKeyName, strRegPrintingKeyValueTopMarg, "1.0"))
        gPrintBottomMargin = Val(GetFromPrefFile(strRegPrintingKeyName, strRegPrintingKeyValueBottomMarg, "1.0"))
        gPrintLeftMargin = Val(GetFromPrefFile(strRegPrintingKeyName, strRegPrintingKeyValueLeftMarg, "1.0"))
        gPrintRightMargin = Val(GetFromPrefFile(strRegPrintingKeyName, strRegPrintingKeyValueRightMarg, "1.0"))
        gSoundMaxLength = GetIntFromNamedPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueSoundLength, 120,
                                                  SpecialFolder.gCommonSettingsFile)
        'Kept for backwards compatibility with v12
        gSpellLimitSuggestions = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegSpellLimitSuggestionsName, False)
        gSpellLimitSuggestionsButton = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegSpellLimitSuggestionsButtonName,
                                                           False)

        gOldStickyNotesAutoWidth = GetBoolFromPrefFile(strRegStudySkillsKeyName,
                                                       strRegStudySkillsKeyValueOldStickyNotesAutoWidth, True)
        gWPAutoDict = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueWPAutoDict, True)
        gWPAskSpell = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueWPAskSpell, False)
        gWPAddToSpellDict = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueWPAddToSpellDict, True)
        ' The choice count comes from the common settings file with default 40, while the
        ' neighbouring WP options are read from the per-user store.
        gWPNumChoices = GetIntFromNamedPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueMaxWPChoices, 40,
                                                SpecialFolder.gCommonSettingsFile)
        gWPPhoneticSpelling = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueWPPhoneticSpelling, True)
        gWPTrackCursor = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueWPTrackCursor, False)
        gWPTrainOnTyping = GetBoolFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueTrainOnTyping, True)

        bRMBEnabled = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueRMBEnabled, True)
        bDragDropEnabled = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueDragDrop, True)
        bColNoteOpened = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueColNote, False)
        SetAnchorSize(GetIntFromPrefFile(strRegStudySkillsKeyName, strRegStudySkillsKeyValueAnchorSize, 0)) 'First time, set to Auto-hide.
        gAutoBackupText = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueAutoBackupText, True)
        gAutoBackupTextInterval = GetIntFromPrefFile(strRegUserKeyName, strRegUserKeyValueAutoBackupTextInterval, 5)

        gBrowser = GetFromPrefFile(strRegUserKeyName, strRegUserKeyValueBrowser, "")
        gReadAltText = GetBoolFromPrefFile(strRegUserKeyName, strRegUserKeyValueReadAltText, False)
        ' Both port numbers come from the install key in the common settings file, defaulting to
        ' 1007 and 5003.
        gDalnelioReaderPort = GetIntFromNamedPrefFile(strRegInstallKeyName, strRegInstallKeyDalnelioReaderPort, 1007,
                                                  SpecialFolder.gCommonSettingsFile)
        gDalnelioReaderStartPort = GetIntFromNamedPrefFile(strRegInstallKeyName, strRegInstallKeyDalnelioReaderStartPort, 5003,
                                                       SpecialFolder.gCommonSettingsFile)
        gWelcomeFileName = GetWelcomeToCydetoRtfFullFilename()
        ' The homepage default is built from gStartPath plus a fixed file name.
        gHomepageFileName = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueHomepageFileName,
                                                    gStartPath & "\Welnemex 3000 Homepage.rtf", False, True, False)

        LoadNoteOptionsFromUserPrefs()

        ' When gLocalReadTheWeb is True, KeyCaptureControl is left untouched and
        ' LoadSettingsFromUserPrefs is skipped. Otherwise an existing KeyCaptureControl is kept,
        ' and only a missing one is taken from frmStartupControls1.
        If Not gLocalReadTheWeb Then
            ' Initialize the HotKeyConfiguration module with the class to use for key capture
            If KeyCaptureControl Is Nothing Then
                KeyCaptureControl = frmStartupControls1.KeyCap
            End If
            LoadSettingsFromUserPrefs()
        End If

        ' This setting uses a literal key name instead of one of the shared key-name variables.
        strClassicLitLoc = GetFromPrefFile(strRegUserKeyName, "ClassicLitLoc", "")


        ' Exit Sub keeps normal completion from falling into the error handler below.
        Exit Sub

LoadSettings_err:
        ' Any runtime error above lands here. Assert is called with the method name, and Resume
        ' Next continues at the statement after the failing one, so a global whose read failed
        ' keeps its earlier value. Example: a stored color too large for CShort leaves that color
        ' unchanged, and loading continues with the next color.
        Assert(False, "LoadSettings")
        Resume Next
    End Sub

End Module
