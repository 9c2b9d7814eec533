' Declares the state of the options dialog as one part of a partial class. It holds a
' temp-prefixed field for each setting and, for many of them, a matching Changed flag. The Changed
' flags are grouped by tab, and each group opens with an underscore-prefixed tab-level flag. Each
' tab also has an InitDone flag. The class adds three browser-extension install addresses, the
' default highlight colour indices and the two highlighting-mode values. The arrays and lists
' declared here start as Nothing, so whatever fills them must run before anything reads them.
Imports System.Drawing.Imaging

Imports AxATX45Lib
Imports ACCESSIBLEDIALOGSLib 'so we get ACCESSIBLEDIALOG_TYPE_CUSTOM; review chart needs custom warning, not "Your work not saved" dialog.
Imports Controls.ImageCombo
Imports Google.Apis.Drive.v3.Data
Imports K3LocalReadTheWebHost
Imports WelnemexCustomControls
Imports WelnemexExtensions
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json.Serialization
Imports FontStyle = System.Drawing.FontStyle

Partial Friend Class frmOptions
#Region "Read the Web constants"
    ''' <summary>
    ''' Composite-format string: its {0} slot has to be filled, for example through String.Format
    ''' with a value, before the address is opened. Used unformatted, the literal braces stay in the
    ''' address text.
    ''' </summary>
    Private Const FIREFOX_READ_THE_WEB_INSTALL_URL As String =
        "https://www.vendor.example/news-resources/software-updates/misc-updates_v{0}.html"

    ''' <summary>
    ''' Unlike the first constant, this address and the next one are complete and have no
    ''' placeholder, so they can be used as they stand.
    ''' </summary>
    Private Const CHROME_READ_THE_WEB_INSTALL_URL As String =
        "https://chrome.google.com/webstore/detail/read-the-web/hdgegmlancchhhlkkddoiedlklgocffm"
    Private Const EDGE_READ_THE_WEB_INSTALL_URL As String =
        "https://microsoftedge.microsoft.com/addons/detail/read-the-web/kofgpmehdapadjondblkpknejimjogdo"
#End Region

#Region "Members"

    Private SkipClick As Boolean
    Private bSelectedNewLanguage As Boolean
    Private DontSpeakChanges As Boolean
    Private OrigSpeakButtons As Boolean
    Private OrigSpeakMessages As Boolean

    ''' <summary>
    ''' At class level, Dim declares Private fields, so everything from here down is as private as
    ''' the fields above. In a comma list each name carries its own As clause, so tempRulerUnits and
    ''' tempScrollBy are both Short.
    ''' </summary>
    Dim tempRulerUnits As Short,
        tempScrollBy As Short
    Dim tempLargeMessageBoxes As Boolean
    Dim tempMyZoom As Short
    Dim tempSpeakButtons As Boolean
    Dim tempSpeakMessages As Boolean
    Dim tempAskForUser As Boolean
    Dim tempTipOfTheDay As Boolean
    Dim tempSpeakTypedCharacters As Boolean,
        tempSpeakTypedWords As Boolean,
        tempSpeakTypedSentences As Boolean
    Dim tempRuler As Boolean
    Dim tempStatusBar As Boolean
    Dim tempQuickPicks As Short
    Dim tempMSWordButton As Boolean,
        tempDragDropEnabled As Boolean,
        tempColNoteOpened As Boolean
    Dim tempAutoUpdate As Boolean
    Dim tempSpeed As Short,
        tempSpeaker As Short
    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until ReDim or assignment sizes it. Reading
    ''' VoiceArray(0) before then throws a NullReferenceException.
    ''' </summary>
    Dim VoiceArray() As Short
    Dim tempReadingLanguage As Short      'current setting
    Dim tempSilentWhenMinimized As Boolean
    Dim tempHighlightSpokenWord As Boolean
    Dim tempReadFootnoteWhenOpened As Boolean          'also affects voice notes
    Dim tempReadVoiceNotes As Boolean
    Dim tempPauseAtBookmarks As Boolean
    Dim tempPauseAtEmptyNotes As Boolean
    Dim tempBrowser As String
    Dim tempReadAltText As Boolean
    Dim tempSkipHF As Boolean
    Dim tempAutoReadingRestartEnabled As Boolean
    Dim tempTextColor As Short
    Dim tempBackColor As Short
    Dim tempWordHighlight As Short
    Dim tempSectHighlight As Short
    Dim tempFont As String
    Dim tempFontSize As Short
    Dim tempFontBold As Boolean
    Dim tempFontItalic As Boolean
    Dim tempFontUnderline As Boolean
    Dim tempTextHighlightMode As Short
    Dim tempAutoBackupText As Boolean,
        tempAutoBackupTextInterval As Short
    Dim tempImageColorScheme As Short,
        tempImageSelColor As Short,
        tempImageBackgroundColor As Short
    Dim tempBoxImage As Boolean
    Dim tempImageReaderKeepsImage As Boolean
    Dim tempLineBreaks As Boolean
    Dim tempSavedPageZoomOverride As Boolean
    Dim tempDefaultFit As Short,
        tempCaretWidth As Short,
        tempCaretColor As Short,
        tempAnchorSize As Short
    Dim tempFIBOption As Short
    Dim tempColumns As Boolean
    Dim tempBrightness As Short
    Dim tempSaveBrightness As Boolean
    Dim tempScanOrientation As Short
    Dim tempDisplayNewScan As Boolean
    Dim tempWhiteOnBlack As Boolean
    Dim tempDespeckle As Boolean
    Dim tempDeskew As Boolean
    Dim tempDisableImageScrolling As Boolean
    Dim tempBatchInterval As Short
    Dim tempOCREngine As Short
    Dim tempOCRSpeed As Short
    Dim tempScanLanguages As String    'code supporting possible multiple selections
    Dim tempBlockThreshold As Boolean
    Dim tempTWAINUI As Boolean
    Dim tempScanLanguageFollowsReadingLanguage As Boolean
    Dim tempMyConfidence As Short
    ''' <summary>
    ''' Typed Integer, unlike the Short temp fields around it, so it can hold values beyond 32767
    ''' without overflow.
    ''' </summary>
    Dim tempPDFHandlingMode As Integer
    ''' <summary>
    ''' This change flag sits among the temp values rather than in any of the per-tab flag groups
    ''' below, so no tab-level flag heads it.
    ''' </summary>
    Dim PDFHandlingModeChanged As Boolean
    Dim tempMagTextColor As Short
    Dim tempMagBackColor As Short
    Dim tempMagFont As String
    Dim tempMagnifyImage As Boolean
    Dim tempYellowName As String
    Dim tempGreenName As String
    Dim tempCyanName As String
    Dim tempMagentaName As String
    Dim tempPeachName As String
    Dim tempGrayName As String
    Dim tempRedCircleName As String
    Dim tempBlueCircleName As String
    Dim tempSpellSuggestionsSetting As Short
    Dim tempEnglishSpellCheckDialect As Short

    'Options form Category flags
    Dim _generalTabChanged As Boolean
    ''' <summary>
    ''' The per-setting flags for the general tab follow _generalTabChanged. Every later group keeps
    ''' the same layout: a tab flag first, then that tab's setting flags. The word prediction,
    ''' writing tools, language tagging and key mapping tabs have only their tab flag here.
    ''' </summary>
    Dim ToolbarChanged As Boolean
    Dim ScrollByChanged As Boolean
    Dim RulerUnitsChanged As Boolean
    Dim SpeakButtonsChanged As Boolean
    Dim SpeakMessagesChanged As Boolean
    Dim LargeMessageBoxesChanged As Boolean
    Dim AskForUserChanged As Boolean
    Dim TipOfTheDayChanged As Boolean
    Dim MyZoomChanged As Boolean
    Dim SpeakTypedCharactersChanged As Boolean
    Dim SpeakTypedWordsChanged As Boolean
    Dim SpeakTypedSentencesChanged As Boolean
    Dim RulerChanged As Boolean
    Dim StatusBarChanged As Boolean
    Dim QuickPicksChanged As Boolean
    Dim MSWordChanged As Boolean
    Dim DragDropEnabledChanged As Boolean
    Dim ColNoteOpenedChanged As Boolean
    Dim AutoUpdateChanged As Boolean
    '
    Dim _readingTabChanged As Boolean
    Dim ReadingLanguageChanged As Boolean
    Dim SpeedChanged As Boolean
    Dim SpeakerChanged As Boolean
    Dim SilentWhenMinimizedChanged As Boolean
    Dim HighlightSpokenWordChanged As Boolean
    Dim PauseAtBookmarksChanged As Boolean
    Dim PauseAtEmptyNotesChanged As Boolean
    Dim BrowserChanged As Boolean
    Dim ReadAltTextChanged As Boolean
    Dim ReadFootnoteWhenOpenedChanged As Boolean
    Dim ReadVoiceNotesChanged As Boolean
    Dim SkipHFChanged As Boolean
    Dim autoReadingRestartEnabledChanged As Boolean
    '
    Dim _textTabChanged As Boolean
    Dim TextColorChanged As Boolean
    Dim TextBackColorChanged As Boolean
    Dim TextWordColorChanged As Boolean
    Dim TextSectColorChanged As Boolean
    Dim TextFontChanged As Boolean
    Dim TextFontSizeChanged As Boolean
    Dim TextBoldChanged As Boolean
    Dim TextItalicChanged As Boolean
    Dim TextUnderlineChanged As Boolean
    Dim TextHighlightModeChanged As Boolean
    Dim TextWordSpacingChanged As Boolean
    Dim AutoBackupTextChanged As Boolean
    ''' <summary>
    ''' Typed Short, not Boolean like its neighbours, so it holds a number. Used as a condition, 0
    ''' counts as False and any nonzero value as True.
    ''' </summary>
    Dim AutoBackupTextIntervalChanged As Short

    '
    Dim _imageTabChanged As Boolean
    Dim ImageColorsChanged As Boolean    'was foregroundcolor
    Dim ImageSelColorChanged As Boolean
    Dim ImageBackgroundColorChanged As Boolean
    Dim AnchorSizeChanged As Boolean
    Dim FIBOptionChanged As Boolean
    Dim DefaultFitChanged As Boolean
    Dim BoxHighlightsChanged As Boolean
    Dim ImageReaderKeepsImageChanged As Boolean
    Dim LineBreaksChanged As Boolean
    Dim SavedPageZoomOverrideChanged As Boolean
    Dim CaretWidthChanged As Boolean
    Dim CaretColorChanged As Boolean
    '
    Dim _scanningTabChanged As Boolean
    Dim ColumnsChanged As Boolean
    Dim BrightnessChanged As Boolean
    Dim SaveBrightnessChanged As Boolean
    Dim ScanOrientationChanged As Boolean
    Dim DisplayNewScanChanged As Boolean
    Dim WhiteOnBlackChanged As Boolean
    Dim DespeckleChanged As Boolean
    Dim DeskewChanged As Boolean
    Dim DisableImageScrollingChanged As Boolean
    Dim ScanTwiceChanged As Boolean
    Dim BatchIntervalChanged As Boolean
    Dim OCREngineChanged As Boolean
    Dim OCRSpeedChanged As Boolean
    Dim ScanLanguageChanged As Boolean
    Dim BlockThresholdChanged As Boolean
    ''' <summary>
    ''' Despite the temp prefix, this field and the next are change flags for tempTWAINUI and
    ''' tempScanLanguageFollowsReadingLanguage, not copies of those settings.
    ''' </summary>
    Dim tempTWAINUIChanged As Boolean
    Dim tempScanLanguageFollowsReadingLanguageChanged As Boolean
    Dim MyConfidenceChanged As Boolean
    '
    Dim _magnifierTabChanged As Boolean
    Dim MagTextChanged As Boolean
    Dim MagBackChanged As Boolean
    Dim MagFontChanged As Boolean
    Dim MagImageChanged As Boolean

    '
    Dim _highlightersTabChanged As Boolean
    Dim YellowNameChanged As Boolean
    Dim GreenNameChanged As Boolean
    Dim CyanNameChanged As Boolean
    Dim MagentaNameChanged As Boolean
    Dim PeachNameChanged As Boolean
    Dim GrayNameChanged As Boolean
    Dim RedCircleNameChanged As Boolean
    Dim BlueCircleNameChanged As Boolean
    '
    Dim _spellCheckTabChanged As Boolean
    Dim SpellSuggestionsSettingChanged As Boolean
    Dim EnglishSpellCheckDialectChanged As Boolean
    '
    Dim _wordPredictionTabChanged As Boolean

    '
    Dim _writingToolsTabChanged As Boolean

    '
    Dim _languageTaggingTabChanged As Boolean

    '
    Dim _keyMappingTabChanged As Boolean

    ''' <summary>
    ''' Uses the standard EventHandler signature, taking a sender and an EventArgs. Handlers run
    ''' only when RaiseEvent is called, and RaiseEvent with no subscribers attached does nothing.
    ''' </summary>
    Public Event ApplyChangesEnableChanged As EventHandler

    Dim EVIndex As Short 'indicates English version of Win OS so we know which language label to translate
    Dim FEIndex As Short 'indicates French version of Win OS so we know which language label to translate
    Dim SSIndex As Short 'indicates Spanish version of Win OS so we know which language label to translate
    Dim SkipLostFocusOnError As Boolean
    Dim NoSpeakChangeFocus As Boolean
    Dim strWordTemplateSrc As String
    Dim strWordTemplateDest As String
    Dim nOptSpeakers As Short
    ''' <summary>
    ''' Unbounded like VoiceArray, so both speaker arrays are Nothing until sized. nOptSpeakers is a
    ''' separate Short, and nothing here ties it to their lengths.
    ''' </summary>
    Dim optSpeakerCache() As Short
    Dim optSpeakerSpeed() As Short
    Dim InstallingDALNELIOReader As Boolean
    ''' <summary>
    ''' Every InitDone flag starts False, as every Boolean field does, so each tab counts as not yet
    ''' set up until its flag is set to True. The key-mapping flag drops the b prefix but works the
    ''' same way.
    ''' </summary>
    Dim bGeneralTabInitDone As Boolean
    Dim bReadingTabInitDone As Boolean
    Dim bTextTabInitDone As Boolean
    Dim bImageTabInitDone As Boolean
    Dim bMagTabInitDone As Boolean
    Dim bHighlightersTabInitDone As Boolean
    Dim bSpellCheckTabInitDone As Boolean
    Dim bScanningTabInitDone As Boolean
    Dim bWordPredictionTabInitDone As Boolean
    Dim bWritingToolsTabInitDone As Boolean
    Dim keyMappingTabInitDone As Boolean
    '
    Private Const gTextMaskDefault As Short = 0                             'Masks are for blocks mode; Invert for words mode
    Private Const gBackMaskDefault As Short = 7
    Private Const gWordMaskBlockDefault As Short = 10
    Private Const gWordMaskWordDefault As Short = 11
    Private Const gSectionMaskDefault As Short = 15
    Private Const gTextInvertDefault As Short = 15                    ' White characters
    Private Const gBackInvertDefault As Short = 0                   ' Black Background
    Private Const gWordInvertDefault As Short = 14                  ' Green background
    Private Const gSectionInvertDefault As Short = 10                  ' Dull Gray characters

    ''' <summary>
    ''' Only two highlighting modes are defined, 0 for blocks and 1 for words. They are Short,
    ''' matching the Short temp fields they are compared with or assigned to.
    ''' </summary>
    Private Const MASKMODE_BLOCK As Short = 0                                  'Value assigned to defaultFit if Blocks is current
    Private Const MASKMODE_WORD As Short = 1                                            'value if Words is set as current highlighting mode

    ''' <summary>
    ''' Starts as Nothing, so a New List has to be assigned before Add, Count or a For Each is used.
    ''' HotKeySetting is a type nested in modHotKeyConfiguration.
    ''' </summary>
    Private _keyMappingSettings As List(Of modHotKeyConfiguration.HotKeySetting)
    ''' <summary>
    ''' Holds Object, so each item has to be cast back to its real type when read, and no type check
    ''' happens when one is added.
    ''' </summary>
    Private _availableKeys As List(Of Object)
#End Region
End Class
