Option Compare Text
Option Strict Off
Option Explicit On
Imports AxATX45Lib.AxATX45
Partial Module varModule
	
	' --------------------------------------------------------------
	' Globals
	' --------------------------------------------------------------
	
	' --------------------------------------------------------------
	' ADF Globals
	' --------------------------------------------------------------
	
		
    'Zoom bar thumbnail variable (can handle up to 2 pages deleted (due to OCR))
	
	'Focus Blinking
	
    ''' <summary>
    ''' Resets shared state to start-up defaults. The dictionary check and the English spelling
    ''' dialect run before the flags are cleared. If called again, it resets every flag listed here,
    ''' while gTypedWords keeps its first two entries.
    ''' </summary>
    Public Sub InitParams()
        gAppUnloading = False
        bScanningColor = False
        ' Passes the flag already held instead of a fixed value, so this applies the current
        ' two-page setting rather than choosing a new one.
        OCR.SetTwoPageMode(OCR.bTwoPageMode)
        gOptimizingScan = False
        CheckAvailableDicts()
        SpellCheck.InitSpellCheckEnglishDialect()


        bAudioFileWarned = False
        bPrefFileWarned = False
        TipOfTheDayLoading = False
        gATBClick = False
        gSetPasswordDialog = False
        gValidTTPasswordEntered = False
        gValidTTPasswordText = ""
        ' Sizes the array to exactly two slots, indices 0 and 1. Preserve keeps those entries if
        ' the array already exists and drops any beyond them.
        ReDim Preserve gTypedWords(1)
        gReplaceDialogLoaded = False
        gFindObjectDialogLoaded = False
        SetImportDialogLoaded(False)
        SetExportDialogLoaded(False)
        gWordPredictionMode = False
        bPreventGUIUpdates = False

        gAnimImageState = 0

        bScanningBatchMode = False

        gSelectedSound = -1 'none
        gSelectedFootnoteID = -1 'none
        gShowTipOfTheDay = False

        gUseADFSingle = False
        gUseADFDouble = False

        gBacksidesStartAt = 0
        gDoubleSidedPassNumber = 1   'start with just the fronts
        gADFStartedAtPage = 0        'page number that adf starts scanning at
        gNumADFScannedPages = 0
        gAutoRotateWarned = False

        gInHighlightMode = False

        gLastNoteY = 0
        gMovingNote = False

        gLastWordListY = 0
        gMovingWordList = False

        gLastOutlineX = 0
        gMovingOutline = False

        gLastProofreadingX = 0
        gMovingProofreading = False

        gInOptions = False
        gInMachineOptions = False
        nLastDocPropsPane = 0
        nLastLockFeaturesPane = 0
        gRulerClickX = 0
        gRulerClickY = 0
        gMovingLeftMargin = False
        gLeftMarginLast = 0
        gMovingRightMargin = False
        gRightMarginLast = 0
        gMovingThumbnail = False
        gThumbXStart = 0
        gThumbYStart = 0
        gRectXStart = 0
        gRectYStart = 0
        gLastThumbX = 0
        gLastThumbY = 0
        gRightClickX = 0
        gRightClickY = 0
        gLeftClickX = 0
        gLeftClickY = 0
        gSilentReading = False
        gReallySilentReading = False
        gSearchString = ""
        gNoScroll = False
        gReplaceDialog = False
        gRotateDone = False
        ' This sub sets it to True and never clears it, so it is still True when InitParams
        ' returns.
        gDuringInit = True
        ' 1.0 means the image is shown at its unscaled size.
        gZoomFactor = 1.0#
        gViewerItemsEnabled = True
        gFullScreen = True
        gImageModified = False
        gAnnotatePaletteShown = False

        boolFileBeingRead = False
        boolIsPaused = False
        boolScanCancelled = False
        ' Uses the full bounds of the primary screen with the taskbar included, e.g. 1080 by 1920
        ' on a 1920x1080 primary display. Other monitors are not considered.
        gWindowHeightDefault = Screen.PrimaryScreen.Bounds.Height
        gWindowWidthDefault = Screen.PrimaryScreen.Bounds.Width
        gReadDocTag = 0 'just a default
        OnlineRefDocTag = -1
        nOnlineReferenceListIndex = 0

        FalseClick = 0
        gWithinSelect = False

        bRotatePage = False
        bRecognizePage = True
        nRemoveOCRPage = 0
        nCurrentOCRDocTag = 0
        bDisplayNewScan = True
        nUntitledFiles = 0
        bPageSelectionEnabled = False
        gZoomFontSize = 12
        nRotationAmount = 0
        gASRInitialized = False
        gReadOnly = False
        gFocusShift = False
        gPageBeingEntered = False
        gPageSoFar = ""


        'Focus Blinkng
        gCursorBlinkRate = GetCaretBlinkTime()
        gCursorIsBlinking = False
        gCursorActiveTag = 0
        gCursorIsOn = True

        gReadingEnabled = False

        bMarathonMode = False
        bColorPickerMode = False
        bIsUsingCPC = False


        gOpeningHelpFile = False
        gOpenFromQuickPick = False
            gWhatsThisMode = False
        '*** Speech Resources Temporary Testing Variables
        bTestingSpeech = False
        SpeakingWordInformation = False
        gFrmReplaceTop = -1
        gFrmSpellTop = -1

        strPendingPatch = "" 'only used for prerelease software testing
        strDemoRemover = ""   'only used to turn off demo things not needed in a certain demo program
        bMagnifyImage = False
        bEditingUnderlyingText = False
        bLockStatusText = False
        bRestoringOCREdits = False
        'We are keeping word flag as short, so that each document can be converted using word at
        'different times.  This allows us to convert the document into whatever form, if we change
        'our minds in the middle of convert because of an error.


        intWordFlag = UseWordForConversions() 'This function incorporates the registry vars AND the KESDK14DIR env var
    End Sub
	
	''' <summary>
	''' Reads only gTransLanguage, so that must be set before this runs.
	''' </summary>
	Public Sub GetProductLanguage()
        ' Option Compare Text makes this match case-insensitive, so "spanish" or "SPANISH" also
        ' selects Spanish. Any other value, including an empty or unset string, falls to English.
        If gTransLanguage = "Spanish" Then
            gProductLanguage = LANG_SPANISH
            ' Only the Spanish branch sets gSwitchUILanguage, holding the number as text, e.g.
            ' "10".
            gSwitchUILanguage = CStr(gProductLanguage)
        Else 'assume English
            gProductLanguage = LANG_ENGLISH
            gUILanguage = LANG_ENGLISH
            gRulerUnitsDefault = 0
        End If
        ' gScanLanguages is always overwritten with the product language name, so any earlier
        ' scanner language setting is replaced.
        gProductLanguageName = LanguageName(gProductLanguage)
        gScanLanguages = gProductLanguageName
    End Sub
	
End Module
