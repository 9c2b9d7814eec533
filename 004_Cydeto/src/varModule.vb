' Holds the application's process-wide state: user, language, command-line, path, speech, scan,
' view, dialog and drag-tracking values that forms and other modules read and write directly, with
' no accessors and no locking. Next to these mutable fields sit constants: registry key paths and
' the value names stored under them, default values paired by name with the live settings, colour
' indices, file-format codes, zoom bounds and the base numbers of the hypertext flag ranges. The
' Declare statements bind Win32 functions from kernel32, User32, gdi32, advapi32 and shell32 so
' callers can use them without their own declarations; without a charset keyword VB marshals their
' strings as ANSI, which matches the "A" aliases. Nothing here is given a starting value, so every
' field begins at its type's default (False, 0, Nothing) and keeps whatever the first writer
' stores. Every array is declared without bounds and stays Nothing until some code dimensions it.
Option Strict Off
Option Explicit On

Imports CamPrevCap
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.IO
Imports System.Security.Principal
Imports System.Environment

Partial Friend Module varModule

    ''' <summary>
    ''' gAutoUpdate and bAutoUpdate are two separate flags; writing one never changes the other, so
    ''' code that reads one of them sees only what was written to that one.
    ''' </summary>
    Public gAutoUpdate As Boolean
    Public bAutoUpdate As Boolean
    Public bIsRestrictedUser As Boolean
    Public bPendingUpdate As Boolean
    ''' <summary>
    ''' Holds only a registry value name, not a key path; the key it is read from or written to is
    ''' chosen by the code that uses it.
    ''' </summary>
    Public Const strRegInstallKeyAutoUpdate As String = "AutoUpdate"

    ''' <summary>
    ''' A form reference that stays Nothing until some code assigns an instance, so any member
    ''' access before then throws a NullReferenceException.
    ''' </summary>
    Public frmStartupControls1 As frmStartUpControls

    Public AppName As String 'K3000 Rights Product Id
    Public gNumUsers As Short
    ''' <summary>
    ''' Private, so only code inside this module can see it; it has no bounds and is Nothing until
    ''' dimensioned, and gNumUsers is a separate count that nothing here keeps in step with its
    ''' length.
    ''' </summary>
    Private sLocalUserList() As String
    Public gDALNELIOLogonName As String
    Public gUserName As String
    Public gWindowsUserName As String
    Public gDisplayUserName As String
    Public gBrowser As String
    Public gReadAltText As Boolean
    Public gActiveAppID As Integer
    Public gUSBLaunchOK As Boolean
    Public gLanUniLib As Boolean
    Public gLogUserEvents As Boolean
    Public gLogUserDays As Short

    ''' <summary>
    ''' A compile-time constant: every branch that tests RTL is fixed when the program is built, so
    ''' turning right-to-left handling on means changing this line and rebuilding.
    ''' </summary>
    Public Const RTL As Boolean = False
    Public gTransLanguage As String
    Public gProductLanguage As Short
    Public gProductLanguageName As String
    Public gUILanguage As Short
    Public gSwitchUILanguage As String
    Public gFloatingWLOpened As Boolean
    ''' <summary>
    ''' The CommandLine* fields each hold one piece of the command line; until something assigns
    ''' them the strings are Nothing and the Booleans False, so readers cannot tell "not given" from
    ''' "never parsed" by these fields alone.
    ''' </summary>
    Public CommandLine As String
    Public CommandLineInFile As String
    Public CommandLineOutFile As String
    Public CommandLineStatFile As String
    Public CommandLineDeleteFile As Boolean
    Public CommandLineExit As Boolean
    Public CommandLineUserName As String
    Public CommandLinePwd As String
    Public CommandLineNetProductType As Boolean
    Public CmdLineInstall As Boolean
    Public CommandLineSTI As Boolean
    ''' <summary>
    ''' Stays Nothing until assigned, so calling string members such as Length on it before then
    ''' throws.
    ''' </summary>
    Public CommandLineASAJob As String
    Public CommandNoMsgBox As Boolean
    Public CommandlineImageReader As String
    Public K3KLogFile As String
    Public strVersionToStamp As String 'Passed by K3000Updater via Radon

    Public gAutoBackupText As Boolean
    Public gAutoBackupTextInterval As Short
    ''' <summary>
    ''' numLanguages is a count kept apart from nLanguageList and strLanguageList; both arrays are
    ''' Nothing until dimensioned, and no code here ties the count to their lengths.
    ''' </summary>
    Public numLanguages As Short
    Public nLanguageList() As Short
    Public strLanguageList() As String
    ''' <summary>
    ''' Typed as a plain Form, so it can refer to any form; it is Nothing until assigned.
    ''' </summary>
    Public gMDIParent As System.Windows.Forms.Form

    ''' <summary>
    ''' Constant False, so any layout branch on it is decided when the program is built rather than
    ''' at run time.
    ''' </summary>
    Public Const UseVerticalNoteTiling As Boolean = False

    ''' <summary>
    ''' Names and paths come in two numbered pairs, 1 and 2, each name matching the path with the
    ''' same number.
    ''' </summary>
    Public strNameAppButton1 As String
    Public strNameAppButton2 As String
    Public strPathAppButton1 As String
    Public strPathAppButton2 As String

    'Global constants
    Private TLSDepth As Short

    ''' <summary>
    ''' Private Short constants of the same type as GetDeviceCaps' Index parameter, so they pass to
    ''' it without conversion; NUMCOLORS holds 24, the same value as COLOR_Pink, the highest colour
    ''' index below.
    ''' </summary>
    Private Const COLORRES As Short = 108
    Private Const NUMCOLORS As Short = 24

    ''' <summary>
    ''' The SWP_ values are bit flags for SetWindowPos' wFlags and combine with Or; Flags =
    ''' SWP_NOMOVE Or SWP_NOSIZE = 2 Or 1 = 3, so a call that passes it leaves the window's position
    ''' and size alone and changes only its place in the z-order.
    ''' </summary>
    Public Const SWP_NOMOVE As Short = 2
    Public Const SWP_NOSIZE As Short = 1
    Public Const SWP_NOACTIVATE As Short = &H10S
    Public Const SWP_SHOWWINDOW As Short = &H40S
    Public Const Flags As Short = SWP_NOMOVE Or SWP_NOSIZE
    ''' <summary>
    ''' These are the special hWndInsertAfter values for SetWindowPos; -1 puts a window above all
    ''' non-topmost windows and -2 takes it out of that group. They are Short to match the Short
    ''' parameter in the SetWindowPos declaration.
    ''' </summary>
    Public Const HWND_TOPMOST As Short = -1
    Public Const HWND_NOTOPMOST As Short = -2
    Public Const HWND_TOP As Short = 0
    Public Const HWND_BOTTOM As Short = 1

    '
    'Global Constants for controlling app specific features
    '
    Public Const AT_NO_APP As Short = 0
    ''' <summary>
    ''' The application codes run 0 to 4, and AT_MAX_APP is 5, one above the highest real code, so
    ''' it lies outside the range of valid codes.
    ''' </summary>
    Public Const AT_IE30 As Short = 1
    Public Const AT_IE40 As Short = 2
    Public Const AT_IE50 As Short = 3
    Public Const AT_MOZILLA As Short = 4
    Public Const AT_MAX_APP As Short = 5
    '
    'Constants for application integrations
    '
    Public Const APP_INTEGRATION_INTERNET_EXPLORER_ID As String = "IE"
    ''' <summary>
    ''' String identifiers for browser integrations, compared as text wherever they are used;
    ''' changing a value changes every match that relies on it.
    ''' </summary>
    Public Const APP_INTEGRATION_FIREFOX_ID As String = "Firefox"
    Public Const APP_INTEGRATION_CHROME_ID As String = "Chrome"
    Public Const APP_INTEGRATION_EDGE_ID As String = "Edge"


    ' Global constants controlling links between columnNote pages and rich text pages
    Public Const gMaxDocs As Short = 10
    ''' <summary>
    ''' A Boolean that starts False; gMaxDocs next to it is a constant, so the document limit itself
    ''' cannot change while the program runs.
    ''' </summary>
    Public gMaxDocsSuppressed As Boolean

    ''' <summary>
    ''' Link codes run 0 to 6 with gWindowLinkNone at 0, which is also the default of a Short, so
    ''' any unassigned Short field holding one of these codes reads as "no link".
    ''' </summary>
    Public Const gWindowLinkNone As Short = 0
    Public Const gWindowLinkDict As Short = 1
    Public Const gWindowLinkNote As Short = 2
    Public Const gWindowLinkDraft As Short = 3
    Public Const gWindowLinkProofreading As Short = 4
    Public Const gWindowLinkColumnNote As Short = 5
    Public Const gWindowLinkBibliographyNote As Short = 6

    ''' <summary>
    ''' Fixed upper limits for word lists (4), check boxes (10) and note columns (3); as constants
    ''' they are built into any array size or loop bound that uses them.
    ''' </summary>
    Public Const gMaxWordLists As Short = 4
    Public Const gMaxChkboxNum As Short = 10
    Public Const gMaxNoteColumns As Short = 3

    '
    ' Global constants controlling types of extraction
    '
    Public Const gExtractToNewFile As Short = 0
    Public Const gExtractToColNote As Short = 1
    Public Const gExtractToVocab As Short = 2

    ' System Constants
    Public Const MAX_PATH As Short = 260
    ''' <summary>
    ''' Each OS label is a short fixed string, and any match against them is exact text; "Win8.1"
    ''' contains a dot, so splitting on dots would break that label apart.
    ''' </summary>
    Public Const OS_STRING_95 As String = "Win95"
    Public Const OS_STRING_98 As String = "Win98"
    Public Const OS_STRING_ME As String = "WinME"
    Public Const OS_STRING_NT As String = "WinNT"
    Public Const OS_STRING_2K As String = "Win2k"
    Public Const OS_STRING_XP As String = "WinXP"
    Public Const OS_STRING_VISTA As String = "WinVista"
    Public Const OS_STRING_7 As String = "Win7"
    Public Const OS_STRING_8 As String = "Win8"
    Public Const OS_STRING_8_1 As String = "Win8.1"
    Public Const OS_STRING_10 As String = "Win10"
    Public Const OS_STRING_11 As String = "Win11"

    '
    ' Constants for color settings
    '
    Public Const COLOR_Black As Short = 0
    ''' <summary>
    ''' Colour indices run 0 to 24, 25 values in all. COLOR_Black is 0, the default of a Short, so
    ''' every colour field that has not been assigned reads as black.
    ''' </summary>
    Public Const COLOR_DK_Blue As Short = 1
    Public Const COLOR_DK_Green As Short = 2
    Public Const COLOR_DK_Cyan As Short = 3
    Public Const COLOR_DK_Red As Short = 4
    Public Const COLOR_DK_Magenta As Short = 5
    Public Const COLOR_DK_Yellow As Short = 6
    Public Const COLOR_Gray As Short = 7
    Public Const COLOR_DK_Gray As Short = 8
    Public Const COLOR_Blue As Short = 9
    Public Const COLOR_Green As Short = 10
    Public Const COLOR_Cyan As Short = 11
    Public Const COLOR_Red As Short = 12
    Public Const COLOR_Magenta As Short = 13
    Public Const COLOR_Yellow As Short = 14
    Public Const COLOR_White As Short = 15
    Public Const COLOR_Rose As Short = 16
    Public Const COLOR_Peach As Short = 17
    Public Const COLOR_Sky As Short = 18
    Public Const COLOR_Gray208 As Short = 19
    Public Const COLOR_Slate As Short = 20
    Public Const COLOR_Granite As Short = 21
    Public Const COLOR_Empty_Note As Short = 22
    Public Const COLOR_Light_Blue As Short = 23
    Public Const COLOR_Pink As Short = 24
    ''' <summary>
    ''' The colour defaults are aliases of the COLOR_ indices, so renumbering an index also changes
    ''' these: black text on a white background, green word, yellow section, cyan selection, yellow
    ''' highlight.
    ''' </summary>
    Public Const gTextColorDefault As Short = COLOR_Black
    Public Const gBackColorDefault As Short = COLOR_White
    Public Const gWordColorDefault As Short = COLOR_Green
    Public Const gSectionColorDefault As Short = COLOR_Yellow
    Public Const gSelColorDefault As Short = COLOR_Cyan
    Public Const gImageBackgroundColorDefault As Short = COLOR_White
    Public Const gHighlightColorDefault As Short = COLOR_Yellow
    Public Const gMagTextColorDefault As Short = COLOR_Black
    Public Const gMagBackColorDefault As Short = COLOR_White

    Public Const gHelpHypertextColor As Short = COLOR_Blue
    ''' <summary>
    ''' Note the shorter constant &amp;H5000000, which equals 83886080 and is well below
    ''' gHelpHypertextFlag (&amp;H10000000 = 268435456); gAHDImageFlagMax of 1023 is 2^10 - 1.
    ''' </summary>
    Public Const gAHDImageFlag As Integer = &H5000000
    Public Const gAHDImageFlagMax As Short = 1023
    ''' <summary>
    ''' gHelpHypertextMax is 1048575 = &amp;HFFFFF = 2^20 - 1, a 20-bit value, which is far larger
    ''' than the 1023 limit that the footnote, sound and bookmark ranges use.
    ''' </summary>
    Public Const gHelpHypertextFlag As Integer = &H10000000
    Public Const gHelpHypertextMax As Integer = 1048575
    Public Const gHelpHypertextTag As Short = 1023
    Public Const gFootNoteHypertextColor As Short = COLOR_Blue
    ''' <summary>
    ''' gFootNoteHypertextFlagMax is gFootNoteHypertextFlag + &amp;H400, that is the flag plus 1024:
    ''' one more than the flag plus gFootNoteHypertextMax (1023). So values from &amp;H20000000 up
    ''' to &amp;H200003FF sit below the Max constant.
    ''' </summary>
    Public Const gFootNoteHypertextFlag As Integer = &H20000000
    Public Const gFootNoteHypertextMax As Short = 1023
    Public Const gFootNoteHypertextFlagMax As Integer = &H20000400
    Public Const gSoundHypertextColor As Short = COLOR_Red
    ''' <summary>
    ''' The sound range has the same layout as the footnote range: &amp;H30000000 plus up to 1023,
    ''' with the FlagMax at &amp;H30000400 one step above the largest value.
    ''' </summary>
    Public Const gSoundHypertextFlag As Integer = &H30000000
    Public Const gSoundHypertextMax As Short = 1023
    Public Const gSoundHypertextFlagMax As Integer = &H30000400
    Public Const gBookmarkHypertextColor As Short = COLOR_Cyan
    ''' <summary>
    ''' The bookmark range runs from &amp;H40000000 to its FlagMax of &amp;H40000400, well below the
    ''' hyperlink flag &amp;H41000000, so the two ranges never overlap even though both begin with
    ''' hex 4.
    ''' </summary>
    Public Const gBookmarkHypertextFlag As Integer = &H40000000
    Public Const gBookmarkHypertextMax As Short = 1023
    Public Const gBookmarkHypertextFlagMax As Integer = &H40000400
    Public Const gHyperLinkHypertextColor As Short = COLOR_Blue
    ''' <summary>
    ''' The hyperlink range has no separate Max constant; its FlagMax is again the flag plus
    ''' &amp;H400 (1024).
    ''' </summary>
    Public Const gHyperLinkHypertextFlag As Integer = &H41000000
    Public Const gHyperLinkHypertextFlagMax As Integer = &H41000400

    ''' <summary>
    ''' Tag codes 0 to 2; gNoteTag is 0, the default of a Short, so an unassigned tag field reads as
    ''' the note tag.
    ''' </summary>
    Public Const gNoteTag As Short = 0
    Public Const gSoundTag As Short = 1
    Public Const gLangTag As Short = 2
    ''' <summary>
    ''' The language range is wider than the others: &amp;H50010000 - &amp;H50000000 = &amp;H10000 =
    ''' 65536 values.
    ''' </summary>
    Public Const gLanguageHypertextFlag As Integer = &H50000000
    Public Const gLanguageHypertextFlagMax As Integer = &H50010000

    ''' <summary>
    ''' The FlagMax here equals the flag itself, so this range covers no values above the base.
    ''' </summary>
    Public Const gFieldTextHypertextFlag As Integer = &H60000000
    Public Const gFieldTextHypertextFlagMax As Integer = &H60000000

    'Global variables for user Sound controls
    Public gVolume As Short 'set when a book is opened or when volume slider is changed and is closed (or maybe when volume is changed)

    ''' <summary>
    ''' Converts a 0-100 percent to the 0-65535 span of a 16-bit volume channel: 100 * 655.35 =
    ''' 65535 (&amp;HFFFF), and 50 * 655.35 = 32767.5, so the result must be converted to an integer
    ''' type before it goes to the API.
    ''' </summary>
    Public Const gSpeakerVolumeMultiplier As Double = 655.35    ' Convert gVolume from percent value to waveOutSetVolume()

    ' Sets the boundaries for the zoom slider
    ' - removed zoom to fill and re-based all other values to 100%
    '
    Public Const gMinZoomPercent As Short = 25
    ''' <summary>
    ''' Zoom bounds in percent: 25 shows a quarter size and 2000 is twenty times; fit-to modes stop
    ''' at 500, a quarter of the manual maximum.
    ''' </summary>
    Public Const gMaxZoomPercent As Short = 2000
    Public Const gMaxFitToZoomPercent As Short = 500

    ''' <summary>
    ''' Text zoom has its own narrower range, 75 to 720 percent, separate from the image zoom bounds
    ''' above.
    ''' </summary>
    Public Const gMinTextZoomPercent As Short = 75
    Public Const gMaxTextZoomPercent As Short = 720

    '
    ' Other global constants
    '
    Public Const gShrinkWidthMax As Integer = 120  ' Percentage
    ''' <summary>
    ''' Width and height shrink limits are both 120 percent; they are Integer while most
    ''' neighbouring limits are Short.
    ''' </summary>
    Public Const gShrinkHeightMax As Integer = 120   ' Percentage
    ''' <summary>
    ''' Two length limits: 25 characters for the program's user names and 20 for Windows user names.
    ''' </summary>
    Public Const gMaxUserNameLength As Short = 25
    Public Const gMaxWinUserNameLength As Short = 20
    Public Const gMaxTypedWords As Short = 10

    ''' <summary>
    ''' Starts False, so status text is not cleared on a key press until something sets this flag.
    ''' </summary>
    Public gClearStatusOnKey As Boolean

    ''' <summary>
    ''' The KWS fields hold one web session's identifiers and flags; the strings stay Nothing until
    ''' a session assigns them, and the Booleans start False.
    ''' </summary>
    Public gKWSUserId As String
    Public gKWSCampusId As String
    Public gKWSDistrictId As String
    Public gKWSSessionId As String
    Public gKWSGuestLogin As Boolean
    Public gKWSUseWebLicFeatureLocks As Boolean
    ''' <summary>
    ''' A Guid field, which as a structure always holds a value and can never be Nothing.
    ''' </summary>
    Public gKWSLastAssignmentID As System.Guid
    Public gKWSAssignmentIsCurrent As Boolean
    Public gKWSAlreadyFoundAssignments As Boolean


    ' Settings files: Roaming User Settings
    Public Const gSettingsFileName As String = "K3000Settings.k3s"

    ' Settings files: Local User Settings
    Public Const gLocalSettingsFileName As String = "K3000LocalSettings.k3s"
    ''' <summary>
    ''' Private, so only this module's code can set the local settings folder; the file name
    ''' gLocalSettingsFileName above is a separate constant.
    ''' </summary>
    Private mLocalSettingsFolderPath As String

    ' Registry constants
    Public Const strRegApp As String = "SOFTWARE\DALNELIO\Welnemex 3000\"
    ''' <summary>
    ''' strRegApp ends in a backslash while the other key paths are written out in full, so
    ''' strRegApp &amp; "Colors" gives exactly strRegColorsKeyName. Because each path repeats the
    ''' prefix as a literal, moving the root key means editing every one of these strings.
    ''' </summary>
    Public Const WEBLIC_KEY As String = "SOFTWARE\DALNELIO\Welnemex 3000\WebLic"
    Public Const USBLIC_KEY As String = "SOFTWARE\DALNELIO\Welnemex 3000\UsbLic"
    ''' <summary>
    ''' Both flags start False and keep whatever value a load of user preferences assigns.
    ''' </summary>
    Public bUserPrefV11Above As Boolean
    Public bUserPrefColumnNotesConverted As Boolean

    ' Path constants
    '

    Public Const strRegInstallKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Installed"
    ''' <summary>
    ''' Value names stored under strRegInstallKeyName, which itself equals strRegApp &amp;
    ''' strInstallKey; only names are defined here, and the data types stored under them are decided
    ''' by the code that reads them.
    ''' </summary>
    Public Const strRegInstallKeyDalnelioReaderPort As String = "DalnelioReaderPort"
    Public Const strRegInstallKeyDalnelioReaderStartPort As String = "DalnelioReaderStartPort"
    Public Const strRegInstallKeyValueKHPath As String = "WelnemexHelpPath"
    Public Const strRegInstallKeyValueUniversalLib As String = "UniversalLibPath"
    Public Const strRegInstallKeyValueSettingsPath As String = "SettingsPath"
    Public Const strRegInstallKeyValueUserFolderTemplate As String = "UserFolderTemplate"
    Public Const strRegInstallKeyValueFirefoxProfilePath As String = "FirefoxProfilePath"
    Public Const strRegInstallKeyValueSampleDocsLink As String = "SampleDocumentsLink"
    Public Const strRegInstallKeyValueWelcomeFileName As String = "WelcomeFileName"
    Public Const strRegInstallKeyValueHomepageFileName As String = "HomepageFileName"
    Public Const strRegInstallKeyValueCommonFilesPath As String = "CommonFilesPath"
    Public Const strRegInstallKeyValueCommonAppDataFolder As String = "CommonAppDataFolder"
    Public Const strRegInstallKeyValuePatchLevel As String = "PatchLevelVer"
    ''' <summary>
    ''' Serial number, service code and activation code are value names only; the data stays in the
    ''' registry and is read where it is needed.
    ''' </summary>
    Public Const strSerialNumberKeyValue As String = "SerialNumber"
    Public Const strCSCodeKeyValue As String = "CustomerServiceCode"
    Public Const strActivationCodeKeyValue As String = "ActivationCode"
    Public Const strRegInstallKeyAllowDup As String = "AllowDup"

    ''' <summary>
    ''' ImageReader, AddOns and Colors are subkeys of the same root; each path is a separate literal
    ''' rather than being built from strRegApp.
    ''' </summary>
    Public Const strRegImageReaderKeyValue As String = "SOFTWARE\DALNELIO\Welnemex 3000\ImageReader"

    Public Const strRegAddOnKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\AddOns"

    Public Const strRegColorsKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Colors"
    ''' <summary>
    ''' Value names under strRegColorsKeyName; the Default constants above hold the colour indices
    ''' with matching names that pair with them.
    ''' </summary>
    Public Const strRegColorsKeyValueNewColors As String = "NewColors"
    Public Const strRegColorsKeyValueImage As String = "ImageColorSchemeNumber"
    Public Const strRegColorsKeyValueImageBox As String = "BoxesAroundImageHighlights"
    Public Const strRegColorsKeyValueText As String = "TextColorNumber"
    Public Const strRegColorsKeyValueBack As String = "BackgroundColorNumber"
    Public Const strRegColorsKeyValueWord As String = "WordColorNumber"
    Public Const strRegColorsKeyValueSection As String = "SectionColorNumber"
    Public Const strRegColorsKeyValueSel As String = "SelectionColorNumber"
    Public Const strRegColorsKeyValueBackground As String = "ImageBackgroundColor"
    Public Const strRegColorsKeyValueHighLight As String = "HighlightColorNumber"
    Public Const strRegColorsKeyValueCaret As String = "CaretColorNumber"
    Public Const strRegColorsKeyValueTextMode As String = "TextHighlightMode"

    Public Const strRegSpeechKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Speech"
    ''' <summary>
    ''' strRegSpeechKeyValueXManufacturer and strRegSpeechKeyValueManufacturer are both
    ''' "VoiceManufacturer", and the X and plain forms of voice name and speed are equal strings
    ''' too, so writing through either constant changes one registry value.
    ''' </summary>
    Public Const strRegSpeechKeyValueLanguage As String = "ReadingLanguage_v8"
    Public Const strRegSpeechKeyValueXManufacturer As String = "VoiceManufacturer"
    Public Const strRegSpeechKeyValueXVoiceName As String = "ReadingVoice"
    Public Const strRegSpeechKeyValueXSpeed As String = "ReadingSpeed"
    Public Const strRegSpeechKeyValueXVolume As String = "ReadingVolume"
    ''' <summary>
    ''' The English reading voice has its own four value names (manufacturer, voice, speed, volume)
    ''' next to the general set.
    ''' </summary>
    Public Const strRegSpeechKeyValueEnglishManufacturer As String = "EnglishVoiceManufacturer"
    Public Const strRegSpeechKeyValueEnglishVoiceName As String = "EnglishReadingVoice"
    Public Const strRegSpeechKeyValueEnglishSpeed As String = "EnglishReadingSpeed"
    Public Const strRegSpeechKeyValueEnglishVolume As String = "EnglishReadingVolume"
    Public Const strRegSpeechKeyValueManufacturer As String = "VoiceManufacturer"
    Public Const strRegSpeechKeyValueVoiceName As String = "ReadingVoice"
    Public Const strRegSpeechKeyValueSpeed As String = "ReadingSpeed"

    ''' <summary>
    ''' One value name for each of the six dictionary languages, stored under the Dictionary key.
    ''' </summary>
    Public Const strRegDictKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Dictionary"
    Public Const strRegDictKeyValueFrench As String = "FrenchDictionary"
    Public Const strRegDictKeyValueEnglish As String = "EnglishDictionary"
    Public Const strRegDictKeyValueGerman As String = "GermanDictionary"
    Public Const strRegDictKeyValueItalian As String = "ItalianDictionary"
    Public Const strRegDictKeyValueDutch As String = "DutchDictionary"
    Public Const strRegDictKeyValueSpanish As String = "SpanishDictionary"

    ''' <summary>
    ''' The picture dictionary and the indexed picture dictionary each have their own key path, not
    ''' a value name under a shared key.
    ''' </summary>
    Public Const strRegPictDictKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\PictureDictionary"

    Public Const strRegIndexedPictDictKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\IndexedPictureDictionary"

    ''' <summary>
    ''' These reading option names begin with strRegSpeechKeyValue, but the key they are stored
    ''' under is chosen where they are read or written.
    ''' </summary>
    Public Const strRegSpeechKeyValueReadNoteWhenOpened As String = "ReadNoteWhenOpened"
    Public Const strRegSpeechKeyValueReadVoiceNotes As String = "ReadVoiceNote"
    Public Const strRegSpeechKeyValueNoScroll As String = "ReadNoScroll"
    Public Const strRegSpeechKeyValueReadDoubleClick As String = "ReadDoubleClick"
    Public Const strRegSpeechKeyValueUnit As String = "ReadUnit"
    Public Const strRegSpeechKeyValueMode As String = "ReadMode"
    Public Const strRegSpeechKeyValueInstant As String = "InstantReadingOn"
    Public Const strRegSpeechKeyValueInstantEnabled As String = "InstantReadingEnabled"
    Public Const strRegSpeechKeyValueWord As String = "WordHighlightOn"
    Public Const strRegSpeechKeyValueVoice As String = "VoiceCommandsOn"
    Public Const strRegSpeechKeyValueMessages As String = "SpeakMessagesOn"
    Public Const strRegSpeechKeyValueButtons As String = "SpeakButtonsOn"
    Public Const strRegSpeechKeyValueSilentMin As String = "SilentWhenMinimized"
    Public Const strRegSpeechKeyValuePauseAtBookmarks As String = "PauseAtBookmarks"
    Public Const strRegSpeechKeyValuePauseAtEmptyNotes As String = "PauseAtEmptyNotes"
    ''' <summary>
    ''' The stored SkipHFOn value pairs with the bSkipHF field and with the bSkipHFDefault default
    ''' of True.
    ''' </summary>
    Public Const strRegSpeechKeyValueHF As String = "SkipHFOn"
    Public Const strRegSpeechKeyValueMathReadingVerbosity As String = "MathReadingVerbosity"
    Public Const strRegSpeechKeyValueMathReadingStyle As String = "MathReadingStyle"

    ''' <summary>
    ''' Font value names; the font Default constants further down (Arial, size 12, no bold, italic
    ''' or underline) give their starting values.
    ''' </summary>
    Public Const strRegFontKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Fonts"
    Public Const strRegFontKeyValueName As String = "FontName"
    Public Const strRegFontKeyValueSize As String = "FontSize"
    Public Const strRegFontKeyValueBold As String = "FontBold"
    Public Const strRegFontKeyValueItalic As String = "FontItalic"
    Public Const strRegFontKeyValueUnderline As String = "FontUnderline"

    ''' <summary>
    ''' Margin value names under the Printing key; the live values sit in the Double fields
    ''' gPrintLeftMargin through gPrintBottomMargin.
    ''' </summary>
    Public Const strRegPrintingKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Printing"
    Public Const strRegPrintingKeyValueLeftMarg As String = "LeftMargin"
    Public Const strRegPrintingKeyValueRightMarg As String = "RightMargin"
    Public Const strRegPrintingKeyValueTopMarg As String = "TopMargin"
    Public Const strRegPrintingKeyValueBottomMarg As String = "BottomMargin"

    Public Const strRegViewKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\View"
    ''' <summary>
    ''' The fit code stored here pairs with the gDefaultFit codes 0 to 4 declared further down.
    ''' </summary>
    Public Const strRegViewKeyValueFit As String = "ImageDefaultFitCode"
    Public Const strRegViewKeyValueScroll As String = "ScrollModeCode"
    Public Const strRegKeyValueTextWordSpacing As String = "TextWordSpacing"
    Public Const strRegKeyValueSuppress8200Check As String = "SuppressHP8200Check"
    Public Const strRegViewKeyValueMainMenu As String = "MainMenuVisible"
    Public Const strRegViewKeyValueTBAlign As String = "ToolbarAlignment"
    Public Const strRegViewKeyValueStatus As String = "StatusBarOn"
    Public Const strRegViewKeyValueBitonal As String = "BitonalScalingCode"
    ''' <summary>
    ''' Main window geometry value names; the live values sit in gWindowTop, gWindowHeight,
    ''' gWindowLeft and gWindowWidth, with the maximized and minimized flags next to them.
    ''' </summary>
    Public Const strRegViewKeyValueWinTop As String = "MainWindowTop"
    Public Const strRegViewKeyValueWinHeight As String = "MainWindowHeight"
    Public Const strRegViewKeyValueWinLeft As String = "MainWindowLeft"
    Public Const strRegViewKeyValueWinWidth As String = "MainWindowWidth"
    Public Const strRegViewKeyValueWinMax As String = "MainWindowMaximized"
    Public Const strRegViewKeyValueWinMin As String = "MainWindowMinimized"
    Public Const strRegViewKeyValueMyZoom As String = "MyZoomValue"
    Public Const strRegViewKeyValueThumb As String = "ShowThumbnail"
    Public Const strRegViewKeyValueRuler As String = "ShowRuler"
    Public Const strRegViewKeyValueRulerUnits As String = "RulerUnits"
    Public Const strRegViewKeyValueCaretWidth As String = "ImageCaretWidth"
    Public Const strRegViewKeyHighResColor As String = "HighResColor"
    Public Const strRegViewKeyHighResColorPrint As String = "HighResColorPrint"
    Public Const strRegViewLoadColorBW As String = "LoadColorAsBlackAndWhite"
    Public Const strRegViewPrintColorBW As String = "PrintColorAsBlackAndWhite"
    ''' <summary>
    ''' The thumbnail size value name pairs with the gThumbSize field.
    ''' </summary>
    Public Const strRegViewKeyValueThumbSize As String = "ThumbnailSize"

    Public Const strRegUserKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\User"
    ''' <summary>
    ''' The event logging switch and the number of days to keep are separate values; the live copies
    ''' are gLogUserEvents and gLogUserDays.
    ''' </summary>
    Public Const strRegUserLogUserEvents As String = "LogEvents"
    Public Const strRegUserLogDays As String = "LogMaxDays"
    'Sign On: Start User Instantly (0:Always , 1: SignOnMessage)
    Public Const strRegUserKeyValuePrompt As String = "SkipSignOnUser"
    ''' <summary>
    ''' Value names under strRegUserKeyName; the key path and the names are separate constants, so
    ''' one value name can be used under another key.
    ''' </summary>
    Public Const strRegUserKeyDALNELIOUserUnderneath As String = "DALNELIOUserUnderneathWinUser"
    Public Const strRegUserKeyValueLocation As String = "MyDocumentsLocation"
    Public Const strRegUserKeyValueAdvance As String = "StopReadingOnForwardRewind"
    Public Const strRegUserKeyValueMarathon As String = "MarathonModeOn"
    Public Const strRegUserKeyValueCPC As String = "CPCCompressionAvailable"
    Public Const strRegUserKeyValueColorThresh As String = "ColorThreshold"
    Public Const strRegUserKeyValueMsgBox As String = "LargeMessageBoxes"
    Public Const strRegUserKeyValueDict As String = "DictionaryInUse"
    Public Const strRegUserKeyValueDebug As String = "DebugMessagesOn"
    Public Const strRegUserKeyValueDebugBeta As String = "DebugMessagesOnBeta"
    Public Const strRegUserKeyValueSuppressUserNameList As String = "SuppressUserNameList"
    Public Const strRegUserKeyValueDefaultScanner As String = "DefaultScanner"
    Public Const strRegUserKeyValueDefaultScannerType As String = "DefaultScannerType"
    Public Const strRegUserKeyValueActiveScanner As String = "ActiveScanner"
    Public Const strRegUserKeyValueActiveScannerType As String = "ActiveScannerType"
    Public Const strRegUserKeyValueScannerTimeout As String = "ScannerTimeout"
    Public Const strRegUserKeyValueCopyUserFolderTemplate As String = "CopyUserFolderTemplate"
    Public Const strRegUserKeyValueEditing As String = "EnableEditingDefault"
    Public Const strRegUserKeyValueDefaultEditing As String = "DefaultEnableEditingDefault"
    Public Const strRegUserKeyValueTOTD As String = "TipOfTheDay"
    Public Const strRegUserKeyValueLastTOTD As String = "LastTipOfTheDay"
    Public Const strRegUserKeyValueEncartaLanguage As String = "EncartaLanguage_v8"
    Public Const strRegUserKeyValueAlphaBookmarks As String = "BookmarksAlphabetical"
    Public Const strRegUserKeyValueRMBEnabled As String = "RMBEnabled"
    Public Const strRegUserKeyValueLineBreaks As String = "CopyLineBreaks"
    Public Const strRegUserKeyValueSavedPageZoomOverride As String = "SavedPageZoomOverride"
    ''' <summary>
    ''' The encryption scheme and key length are two separate value names.
    ''' </summary>
    Public Const strRegUserKeyValueEncryptionScheme As String = "EncryptionScheme"
    Public Const strRegUserKeyValueEncryptionKeyLength As String = "EncryptionKeyLength"
    Public Const strRegUserKeyValueDragDrop As String = "EnableDragDrop"
    Public Const strRegUserKeyValueColNote As String = "OpenColumnNote"
    Public Const strRegUserKeyValueSCEDialect As String = "SpellCheckEnglishDialect"
    Public Const strRegUserKeyValueAutoBackupText As String = "AutoBackupText"
    Public Const strRegUserKeyValueAutoBackupTextInterval As String = "AutoBackupTextInterval"
    Public Const strRegUserKeyValueBrowser As String = "Browser"
    Public Const strRegUserKeyValueReadAltText As String = "ReadAltText"
    ''' <summary>
    ''' Holds the same string as strRegAppBarKeyName lower down, and strRegAppBarKeyLocation equals
    ''' strRegUserKeyName, so both pairs refer to one registry value.
    ''' </summary>
    Public Const strRegUserKeyValueAppBar As String = "AppBar"
    Public Const strRegUserKeyValueVolume As String = "Volume"

    Public Const strRegUserKeyValueImageRead As String = "KeepsImageOn"
    Public Const strRegGuestCredentials As String = "GuestLogin"

    ''' <summary>
    ''' These three constants start with reg rather than strReg, but they are value names just like
    ''' the others.
    ''' </summary>
    Public Const regUserKeyValueLeftToolbarVisible As String = "LeftToolbarVisible"
    Public Const regUserKeyValueTopToolbarVisible As String = "TopToolbarVisible"
    Public Const regUserKeyValueTopRibbonVisible As String = "TopRibbonVisible"

    ''' <summary>
    ''' Section and key names for an ini file rather than the registry; only the names are defined
    ''' here, and the stored content is read where it is needed.
    ''' </summary>
    Public Const strUSBSectionName As String = "K3000"
    Public Const strUSBHardwareSN As String = "SBSN"
    Public Const strUSBRunCode As String = "SBRN"
    Public Const strUSBRunCount As String = "SBRC"
    Public Const strUSBSoftwareSN As String = "SBRK"
    Public Const strUSBRunFlag As String = "SBRF"
    ''' <summary>
    ''' Folder names for documents and user data; they are single folder names without separators.
    ''' </summary>
    Public Const strUSBDocDir As String = "USB Documents"
    Public Const strUSBUserDataDir As String = "UserData"

    ''' <summary>
    ''' Private ini file names and a key path with its value name; only code inside this module can
    ''' use them.
    ''' </summary>
    Private Const strUSBRegFile As String = "Reg.ini"
    Private Const strUSBEncryptedRegFile As String = "Reg2.ini"
    Private Const REG_TWAININTERFACE_INI As String = "SOFTWARE\DALNELIO\USB"
    Private Const REG_KEY_INIPATH As String = "Path"

    Public Const strRegOnlineKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Online"
    ''' <summary>
    ''' Value names under the Online key: cache age, news date, site info, and three values for an
    ''' external text service.
    ''' </summary>
    Public Const strRegOnlineKeyValueCacheAge As String = "CacheAge"
    Public Const strRegOnlineKeyValueLastNewsDate As String = "LastNewsDate"
    Public Const strRegOnlineKeyValueSites As String = "SiteInfo"
    Public Const strRegOnlineKeyValueMagSites As String = "MagSiteInfo"
    Public Const strRegOnlineKeyAccessTextApiKey As String = "AtnApiKey"
    Public Const strRegOnlineKeyAccessTextSearchUrl As String = "AtnSearchUrl"
    Public Const strRegOnlineKeyAccessTextDownloadLinkUrl As String = "AtnGetDownloadLinkUrl"

    ''' <summary>
    ''' Value names for scan and recognition options under the Scan key.
    ''' </summary>
    Public Const strRegScanKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Scan"
    Public Const strRegScanKeyValueColumn As String = "RecognizeColumnsOn"
    Public Const strRegScanKeyValueOrientation As String = "PageOrientationCode"
    Public Const strRegScanKeyValueAuto As String = "AutoRotateOn"
    Public Const strRegScanKeyValueBeep As String = "BeepWhenScanDone"
    Public Const strRegScanKeyValueColor As String = "ScanInColor"
    Public Const strRegScanKeyValueTwice As String = "ScanTwice"
    Public Const strRegScanKeyValueQuality As String = "ColorImageQuality"
    Public Const strRegScanKeyValueCrease As String = "RemoveCrease"
    Public Const strRegScanKeyValueSolid As String = "SolidBackground"
    Public Const strRegScanKeyValueBrightness As String = "ScanBrightness"
    ''' <summary>
    ''' Whether to save brightness pairs with the gSaveBrightness field, and the brightness level
    ''' with gBrightness.
    ''' </summary>
    Public Const strRegScanKeyValueSaveBrightness As String = "SaveScanBrightness"
    Public Const strRegScanKeyValueWOB As String = "WhiteOnBlack"
    Public Const strRegScanKeyValueBatchInterval As String = "BatchModeInterval"
    Public Const strRegScanKeyValueDespeckle As String = "Despeckle"
    Public Const strRegScanKeyValueDeskew As String = "Deskew"
    Public Const strRegScanKeyValueIllegibleCharacter As String = "IllegibleCharacter"
    Public Const strRegScanKeyValueLanguage As String = "ScanLanguageName"
    ''' <summary>
    ''' A singular and a plural language value name sit next to each other; both are stored under
    ''' the scan key path.
    ''' </summary>
    Public Const strRegScanKeyValueLanguages As String = "ScanLanguageNames"
    Public Const strRegScanLanguageFollowsReadingLanguage As String = "ScanLanguageFollowsReadingLanguage"
    Public Const strRegScanKeyValueEngine As String = "OCREngineCode"
    Public Const strRegScanKeyValueSpeed As String = "OCRSpeedCode"
    Public Const strRegScanKeyValueTWAINUI As String = "ShowTWAINUI"
    Public Const strRegScanKeyValueMyConfidence As String = "MyConfidenceValue"
    ''' <summary>
    ''' The PDF handling value name pairs with the gPDFHandlingMode field.
    ''' </summary>
    Public Const strRegScanKeyValuePDFHandling As String = "PDFHandlingMode"

    ''' <summary>
    ''' Writing tools and saved word lists each have their own key path with no value name constants
    ''' here.
    ''' </summary>
    Public Const strRegWritingToolsKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\WritingTools"

    Public Const strRegSavedWLKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\SavedWordLists"


    ''' <summary>
    ''' Each key path here is a constant, but the value names strRegHLWordsKeyValue and
    ''' strRegSWordKeyValue are variables: they stay Nothing until some code sets them at run time.
    ''' </summary>
    Public Const strRegHLWordsKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\HighlightUsedWords"
    Public strRegHLWordsKeyValue As String
    Public Const strRegSWordKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\SpeakWord"
    Public strRegSWordKeyValue As String
    Public Const strRegMagnifierKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\Magnifier"
    ''' <summary>
    ''' The magnifier text and background value names pair with gMagTextColorDefault (black) and
    ''' gMagBackColorDefault (white) above.
    ''' </summary>
    Public Const strRegMagnifierKeyValueText As String = "MagnifierTextColorNumber"
    Public Const strRegMagnifierKeyValueBack As String = "MagnifierBackgroundColorNumber"
    Public Const strRegMagnifierKeyValueFont As String = "MagnifierFont"
    Public Const strRegMagnifierKeyValueImage As String = "MagnifyImageOn"

    Public Const strRegStudySkillsKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\StudySkills"
    ''' <summary>
    ''' Value names for study tools: highlight colour labels, extraction choices, note and sound
    ''' sizes, and the word prediction options beginning with WP.
    ''' </summary>
    Public Const strRegStudySkillsKeyValueArrangeAnnotationsByPageName As String = "ArrangeAnnotationsByPage"

    Public Const strRegStudySkillsKeyValueYellowName As String = "YellowHighlightName"
    Public Const strRegStudySkillsKeyValueGreenName As String = "GreenHighlightName"
    Public Const strRegStudySkillsKeyValueCyanName As String = "CyanHighlightName"
    Public Const strRegStudySkillsKeyValueMagentaName As String = "MagentaHighlightName"
    Public Const strRegStudySkillsKeyValuePeachName As String = "PeachHighlightName"
    Public Const strRegStudySkillsKeyValueGrayName As String = "GrayHighlightName"
    Public Const strRegStudySkillsKeyValueRedCircleName As String = "RedCircleName"
    Public Const strRegStudySkillsKeyValueBlueCircleName As String = "BlueCircleName"
    Public Const strRegStudySkillsKeyValueHiBlankLinesEnable As String = "HighlightLineBreaksEnable"
    ''' <summary>
    ''' The last extract and last output style names sit next to the three text extraction and four
    ''' annotation extraction switches.
    ''' </summary>
    Public Const strRegStudySkillsKeyValueLastExtract As String = "LastExtract"
    Public Const strRegStudySkillsKeyValueLastOutStyle As String = "LastOutStyle"
    Public Const strRegStudySkillsKeyTextExtractPrimary As String = "ExtractPrimaryText"
    Public Const strRegStudySkillsKeyTextExtractSecondary As String = "ExtractSecondaryText"
    Public Const strRegStudySkillsKeyTextExtractNotes As String = "ExtractNotesText"
    Public Const strRegStudySkillsKeyAnnoExtractBubble As String = "ExtractBubblenotes"
    Public Const strRegStudySkillsKeyAnnoExtractFoot As String = "ExtractFootnotes"
    Public Const strRegStudySkillsKeyAnnoExtractSticky As String = "ExtractStickynotes"
    Public Const strRegStudySkillsKeyAnnoExtractText As String = "ExtractTextnotes"
    Public Const strRegStudySkillsKeyValueAnchorSize As String = "AnchorSize"
    Public Const strRegStudySkillsKeyValueEmptyNoteSize As String = "EmptyNoteSize"
    ''' <summary>
    ''' The maximum sound length value pairs with the Double field gSoundMaxLength.
    ''' </summary>
    Public Const strRegStudySkillsKeyValueSoundLength As String = "MaxSoundLength"
    Public Const strRegStudySkillsKeyValueNumWPChoices As String = "WPNumChoices"
    Public Const strRegStudySkillsKeyValueMaxWPChoices As String = "WPMaxChoices"
    Public Const strRegStudySkillsKeyValueWPAutoDict As String = "WPAutoDictionary"
    Public Const strRegStudySkillsKeyValueWPAskSpell As String = "WPTrainAskMisspelled"
    Public Const strRegStudySkillsKeyValueWPAddToSpellDict As String = "WPTrainAddToSpellingDictionary"
    ''' <summary>
    ''' Word prediction window position and size are stored as four separate value names.
    ''' </summary>
    Public Const strRegStudySkillsKeyValueWPCTRLNumber As String = "WPCTRLNumber"
    Public Const strRegStudySkillsKeyValueWPPhoneticSpelling As String = "WPPhoneticSpelling"
    Public Const strRegStudySkillsKeyValueWPTrackCursor As String = "WPTrackCursor"
    Public Const strRegStudySkillsKeyValueWPTop As String = "WPWindowTop"
    Public Const strRegStudySkillsKeyValueWPLeft As String = "WPWindowLeft"
    Public Const strRegStudySkillsKeyValueWPHeight As String = "WPWindowHeight"
    Public Const strRegStudySkillsKeyValueWPWidth As String = "WPWindowWidth"
    Public Const strRegStudySkillsKeyValueTrainOnTyping As String = "WPTrainOnTyping"
    Public Const strRegStudySkillsKeyValueWPEscapeClosesList As String = "WPEscapeClosesList"
    Public Const strRegStudySkillsKeyValueWPLeftArrowActsLikeEscape As String = "WPLeftArrowActsLikeEscape"
    Public Const strRegStudySkillsKeyValueWPShowWordSelectionHotKey As String = "WPShowWordSelectionHotKey"
    Public Const strRegStudySkillsKeyValueWPUseCtrlDownArrow As String = "WPUseCtrlDownArrow"
    Public Const strRegStudySkillsKeyValueWPBorder As String = "WPBorder"
    Public Const strRegStudySkillsKeyValueWPOpacity As String = "WPOpacity"
    Public Const strRegStudySkillsKeyValueWPPosition As String = "WPPosition"
    Public Const strRegStudySkillsKeyValueWPUnderAfterOffset As String = "WPUnderAfterOffset"
    Public Const strRegStudySkillsKeyValueWPVisibleSuggestions As String = "WPVisibleSuggestions"
    ''' <summary>
    ''' The only value name in this run whose constant name does not begin with strReg.
    ''' </summary>
    Public Const AutoUpdateUserWordPredictionMapsValue As String = "WPAutoUpdateUserMaps"

    ''' <summary>
    ''' Pairs with the Boolean gOldStickyNotesAutoWidth field.
    ''' </summary>
    Public Const strRegStudySkillsKeyValueOldStickyNotesAutoWidth As String = "OldStickyNotesAutoWidth"


    Public Const strRegSpellCheckKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\SpellCheck"
    ''' <summary>
    ''' The spell suggestion limits pair with the gSpellLimitSuggestions and
    ''' gSpellLimitSuggestionsButton fields.
    ''' </summary>
    Public Const strRegSpellLimitSuggestionsName As String = "SpellingLimitSuggestions"
    Public Const strRegSpellLimitSuggestionsButtonName As String = "SpellingLimitSuggestionsButton"

    Public Const strRegTestTakingKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\TestTaking"
    ''' <summary>
    ''' Password and PasswordInUse are value names; the live copies are gTTPassword and
    ''' gTTPasswordInUse, and the feature switch names below each control one tool.
    ''' </summary>
    Public Const strRegTestTakingKeyValuePassword As String = "Password"
    Public Const strRegTestTakingKeyValuePasswordInUse As String = "PasswordInUse"
    Public Const strRegTestTakingKeyValueDictionary As String = "DictionaryEnabled"
    Public Const strRegTestTakingKeyValueSynonyms As String = "SynonymsEnabled"
    Public Const strRegTestTakingKeyValueSyllablesLookup As String = "SyllablesLookup"
    Public Const strRegTestTakingKeyValueSpellCheck As String = "SpellCheckEnabled"
    Public Const strRegTestTakingKeyValueAutoSpell As String = "AutoSpellEnabled"
    Public Const strRegTestTakingKeyValueBrainstorm As String = "BrainstormEnabled"
    Public Const strRegTestTakingKeyValueOutline As String = "OutlineEnabled"
    Public Const strRegTestTakingKeyValueSpeechToText As String = "SpeechToTextEnabled"
    Public Const strRegTestTakingKeyValueWordPrediction As String = "WordPredictionEnabled"
    Public Const strRegTestTakingKeyValueZone As String = "ZoneEditorEnabled"
    Public Const strRegTestTakingKeyValueHF As String = "HFEditorEnabled"
    Public Const strRegTestTakingKeyValueUnderlyingText As String = "UnderlyingTextEditingEnabled"
    Public Const strRegTestTakingKeyValueCustTB As String = "CustomizableToolbarsEnabled"
    Public Const strRegTestTakingKeyValueUsageLogAccess As String = "UsageLogAccess"
    Public Const strRegTestTakingKeyValueEncryption As String = "FileEncryption"
    ''' <summary>
    ''' The reading, online, pronunciation, vocabulary and registration switches continue the same
    ''' run of value names under the TestTaking key.
    ''' </summary>
    Public Const strRegTestTakingKeyValueReading As String = "ReadingEnabled"
    Public Const strRegTestTakingKeyValueOnline As String = "OnlineEnabled"
    Public Const strRegTestTakingKeyValuePron As String = "EditPronEnabled"
    Public Const strRegTestTakingKeyValueVocabularyLists As String = "VocabularyListsEnabled"
    Public Const strRegTestTakingKeyValueReg As String = "RegistrationEnabled"
    Public Const strRegTestTakingKeyValueBubbleEdit As String = "BubbleEditEnabled"
    Public Const strRegTestTakingKeyValueBubbleAudibleRead As String = "BubbleAudibleRead"
    ''' <summary>
    ''' The library open, save and configure switches are separate names, so each one can be set on
    ''' its own.
    ''' </summary>
    Public Const strRegTestTakingKeyValueOpenLib As String = "OpenFromLibraryEnabled"
    Public Const strRegTestTakingKeyValueSaveLib As String = "SaveToLibraryEnabled"
    Public Const strRegTestTakingKeyValueConfigLib As String = "ConfigureLibraryEnabled"
    Public Const strRegTestTakingKeyValueTranslation As String = "TranslationEnabled"
    Public Const strRegTestTakingKeyValueGoogleDrive As String = "GoogleDriveEnabled"
    Public Const strRegTestTakingKeyValueLocalDrive As String = "LocalDriveEnabled"
    Public Const strRegTestTakingKeyValueHelpToy As String = "HelpToyLocks"
    Public Const strRegTestTakingKeyValueMathReader As String = "MathReaderEnabled"

    ''' <summary>
    ''' The right mouse button key path sits next to the bRMBEnabled field.
    ''' </summary>
    Public Const strRegRMBKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\RightMouseButton"

    ''' <summary>
    ''' The key path matches strRegUserKeyName and the value name matches strRegUserKeyValueAppBar,
    ''' so both pairs refer to one registry value.
    ''' </summary>
    Public Const strRegAppBarKeyLocation As String = "SOFTWARE\DALNELIO\Welnemex 3000\User"
    Public Const strRegAppBarKeyName As String = "AppBar"

    ''' <summary>
    ''' Platform registry paths: an AppEvents sound scheme entry and Windows App Paths entries,
    ''' which map an executable name to its installed location.
    ''' </summary>
    Public Const gMenuCommandSoundKey As String = "AppEvents\Schemes\Apps\.Default\MenuCommand\.Current"
    Public Const gMSWordPadKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\WORDPAD.EXE"

    Public Const gFirefoxKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\firefox.exe"
    ''' <summary>
    ''' A vendor key path rather than an App Paths entry, used to look up a browser version.
    ''' </summary>
    Public Const gFirefoxVersionKey As String = "SOFTWARE\Mozilla\Mozilla Firefox"
    Public Const gIEKey As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\IExplore.exe"
    Public Const CHROME_APP_PATH_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\chrome.exe"
    Public Const EDGE_APP_PATH_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\msedge.exe"


    ' Registry keys for determining which version of Internet Explorer is installed
    '
    Public Const strRegInternetExplorerName As String = "SOFTWARE\Microsoft\Internet Explorer"
    ''' <summary>
    ''' The version value name has the same string as strVersionKey.
    ''' </summary>
    Public Const strRegInternetExplorerKeyVersion As String = "Version"

    ''' <summary>
    ''' strThisApp is the same folder name that appears inside strRegApp; strOldThisApp is a
    ''' different name.
    ''' </summary>
    Public Const strOldThisApp As String = "Welnemex Edu Omni 3000"
    Public Const strThisApp As String = "Welnemex 3000"
    Public Const strInstallKey As String = "Installed"
    Public Const strVersionKey As String = "Version"

    ''' <summary>
    ''' Magnify window geometry value names; the Default constants further down give 300, 150, 2325
    ''' and 7700, with a history length of 1.
    ''' </summary>
    Public Const strRegUserKeyValueMagWindowTop As String = "MagnifyWindowTop"
    Public Const strRegUserKeyValueMagWindowLeft As String = "MagnifyWindowLeft"
    Public Const strRegUserKeyValueMagWindowHeight As String = "MagnifyWindowHeight"
    Public Const strRegUserKeyValueMagWindowWidth As String = "MagnifyWindowWidth"
    Public Const strRegUserKeyValueMagWindowHistoryLength As String = "MagnifyWindowHistoryLength"

    ''' <summary>
    ''' A section name and four position and size keys for the brainstorm palette.
    ''' </summary>
    Public Const strPrefBrainStormSect As String = "Brainstorm"
    Public Const strPrefPalLeft As String = "PalLeft"
    Public Const strPrefPalTop As String = "PalTop"
    Public Const strPrefPalWidth As String = "PalWidth"
    Public Const strPrefPalHeight As String = "PalHeight"

    ''' <summary>
    ''' Value names under the HiddenSettings key; several of them pair with fields such as
    ''' bDeleteNoteWarningDisabled and bZoneEditorWarningDisabled.
    ''' </summary>
    Public Const strRegHiddenSettingsKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\HiddenSettings"

    Public Const strRegHiddenKeyValueNoteDeleteWarnDisab As String = "DeleteNoteWarningDisabled"
    Public Const strRegHiddenKeyValueTextEnableOldWordSpacingUI As String = "EnableOldWordSpacingUI"
    Public Const strRegHiddenKeyValueTBDragging As String = "ToolbarDraggingEnabled"
    Public Const strRegHiddenKeyValueEnableHTMLImages As String = "EnableHTMLImages"
    Public Const strRegHiddenKeyValueZoneEdWarnDisab As String = "ZoneEditorWarningDisabled"
    Public Const strRegHiddenKeyValueZoneEdAskToReScanPageOnSave As String = "ZoneEditorRescanAskToReScanPageOnSave"

    ' Pre-Zone Editor document type enumerations
    '
    Public Const PH_NotPDF As Short = 0
    ''' <summary>
    ''' Codes 0 to 2; PH_NotPDF is 0, the same as the default of any numeric field that has not been
    ''' assigned.
    ''' </summary>
    Public Const PH_ExtractText As Short = 1
    Public Const PH_Recognize As Short = 2

    ''' <summary>
    ''' Caret width 3 and zero margins are the starting values; gCaretWidth and the margin fields
    ''' are separate variables.
    ''' </summary>
    Public Const gCaretWidthDefault As Short = 3
    Public Const gLeftMarginDefault As Short = 0
    Public Const gRightMarginDefault As Short = 0
    Public Const gShowRulerDefault As Boolean = False
    Public Const gShowThumbnailDefault As Boolean = False
    ''' <summary>
    ''' A zoom of 100 percent falls inside both the image and text zoom ranges above.
    ''' </summary>
    Public Const gMyZoomDefault As Short = 100
    Public Const gUseLargeMessageBoxesDefault As Boolean = True
    Public Const gVoiceCommandsDefault As Boolean = False
    Public Const gSpeakMessagesDefault As Boolean = False
    Public Const gSpeakButtonsDefault As Boolean = False
    Public Const gHelpZoomDefault As Short = 100
    Public Const gBoxImageDefault As Boolean = False
    Public Const gMagImageDefault As Boolean = False
    ''' <summary>
    ''' A confidence threshold of 95 pairs with the gMyConfidence field.
    ''' </summary>
    Public Const gMyConfidenceThresholdDefault As Short = 95
    Public Const gMagFontDefault As String = "Arial"
    Public Const bHighlightWordDefault As Boolean = True
    ''' <summary>
    ''' A fixed Short default for ScanOrientation; CmdLineScanOrientation is a separate field.
    ''' </summary>
    Public Const ScanOrientationDefault As Short = 4
    Public Const gRecColumnDefault As Boolean = True

    ''' <summary>
    ''' Scroll mode 0 is the default of a Short too, so an unassigned gScrollMode already holds this
    ''' value.
    ''' </summary>
    Public Const gScrollDefault As Short = 0 ' page scroll

    ''' <summary>
    ''' gTTSspeakerDefault and nTTSspeakerDefault are both 1; they are independent constants.
    ''' </summary>
    Public Const gTTSspeakerDefault As Short = 1
    Public Const nTTSspeakerDefault As Short = 1
    Public Const bSkipHFDefault As Boolean = True   ' skip headers and footers when reading
    ''' <summary>
    ''' Reading unit and mode defaults are strings, while the gReadingUnit and gReadingMode fields
    ''' are enum types, so these text values must be converted before they are stored there.
    ''' </summary>
    Public Const strTTSReadUnitDefault As String = "Sentence"
    Public Const strTTSReadModeDefault As String = "Continuous"
    Public Const gDefaultInstantReading As Boolean = False
    Public Const gDefaultInstantReadingEnabled As Boolean = False

    ''' <summary>
    ''' The image colour scheme default is COLOR_Black, index 0.
    ''' </summary>
    Public Const gImageColorSchemeDefault As Short = COLOR_Black
    ''' <summary>
    ''' Fit codes 0 to 4. The default is gDefaultFitTextWidth (3), but the gDefaultFit field starts
    ''' at 0, which is gDefaultFitImageHeight, until something assigns it.
    ''' </summary>
    Public Const gDefaultFitImageHeight As Short = 0
    Public Const gDefaultFitImageWidth As Short = 1
    Public Const gDefaultFitTextHeight As Short = 2
    Public Const gDefaultFitTextWidth As Short = 3
    Public Const gDefaultFitMyZoom As Short = 4
    Public Const gDefaultFitDefault As Short = gDefaultFitTextWidth
    Public gDefaultFit As Short

    ''' <summary>
    ''' Font defaults: Arial at size 12 with no bold, italic or underline; the live values are the
    ''' gFont* fields.
    ''' </summary>
    Public Const strFontNameDefault As String = "Arial"
    Public Const intFontSizeDefault As Short = 12
    Public Const boolFontBoldDefault As Boolean = False
    Public Const boolFontItalicDefault As Boolean = False
    Public Const boolFontUnderlineDefault As Boolean = False

    ''' <summary>
    ''' The window starts at 0, 0, maximized and not minimized, with the status bar showing.
    ''' </summary>
    Public Const gWindowTopDefault As Short = 0
    Public Const gWindowLeftDefault As Short = 0
    Public Const gWindowMaximizeDefault As Boolean = True
    Public Const gWindowMinimizeDefault As Boolean = False
    Public Const gShowStatusBarDefault As Boolean = True


    ''' <summary>
    ''' Pairs with the bAdvanceStopsReading field, which starts False until something assigns it.
    ''' </summary>
    Public Const bAdvanceStopsReadingDefault As Boolean = True

    'Default values for magnify window size and location
    Public Const gMagWindowTopDefault As Short = 300
    ''' <summary>
    ''' The magnify window defaults are Short while the gMagWindow* fields are Integer; the
    ''' assignment widens without loss.
    ''' </summary>
    Public Const gMagWindowLeftDefault As Short = 150
    Public Const gMagWindowHeightDefault As Short = 2325
    Public Const gMagWindowWidthDefault As Short = 7700
    Public Const gMagWindowHistoryLengthDefault As Short = 1


    ''' <summary>
    ''' A fixed limit of three toolbars.
    ''' </summary>
    Public Const gMaxToolbars As Short = 3

    ' Color image quality levels 
    '
    Public Const gColorQualityLow As Short = 0
    ''' <summary>
    ''' Quality levels 0 to 2; gImageQuality starts at 0, the low level, until something assigns it.
    ''' </summary>
    Public Const gColorQualityMedium As Short = 1
    Public Const gColorQualityHigh As Short = 2

    ' DEFINES THE FORMAT TYPES 
    '
    Public Const formatKES As Short = 1          ' K-File 
    ''' <summary>
    ''' Format codes start at 1, so a Short that has not been assigned (0) matches no format.
    ''' </summary>
    Public Const formatASCII As Short = 2        ' Plain ASCII Text file 
    Public Const formatRTF As Short = 3          ' Microsoft Rich Text Format 
    Public Const formatINSO As Short = 4         ' MS WinWord 
    Public Const formatTIFF As Short = 5         ' TIFF file 
    Public Const formatPDF As Short = 6          ' PDF Text 
    Public Const formatDAISY As Short = 7        ' Daisy Book Collection 
    Public Const formatHTM As Short = 8          ' HTM file 
    Public Const formatCN As Short = 9           ' CN file 
    Public Const formatBIBLIOGRAPHY As Short = 10 ' Bibliography file 

    ''' <summary>
    ''' Feature flags that start False and keep whatever value the settings load assigns.
    ''' </summary>
    Public bRMBEnabled As Boolean

    Public gOCREngine As Short
    Public gOCRSpeed As Short
    Public bDragDropEnabled As Boolean
    Public bColNoteOpened As Boolean
    Public bSuppress8200Check As Boolean

    ''' <summary>
    ''' A string holding the scan languages, paired with the strRegScanKeyValueLanguages value name.
    ''' </summary>
    Public gScanLanguages As String
    Public bScanLangWarned As Boolean
    Public gScanLanguageFollowsReadingLanguage As Boolean

    Public gOptimizingScan As Boolean
    Public bAudioFileWarned As Boolean
    Public bPrefFileWarned As Boolean


    ''' <summary>
    ''' The help path pairs with the strRegInstallKeyValueKHPath value name.
    ''' </summary>
    Public gWelnemexHelpPath As String
    Public gBookmarksAlphabetical As Boolean
    Public gFindObjectType As Short   ' ;1=Columns, 2=Headings, 3=Figures, 4=Formulas, 5=Tables
    ''' <summary>
    ''' The start-up volume is Integer while gVolume is Short.
    ''' </summary>
    Public gStartUpVolume As Integer
    Public gEncartaLanguage As Short
    Public gReadingLanguage As Short
    Public gImageReaderKeepsImage As Boolean

    ' TextToSpeech SAPI
    Public gUISpeaker As Short
    ''' <summary>
    ''' Speaker and speed fields come per language: each speaker is Short and each speed is Integer,
    ''' with minimum and maximum speed limits shared by all languages.
    ''' </summary>
    Public gSpeakerMinSpeed As Short
    Public gSpeakerMaxSpeed As Short
    Public gSpanishSpeaker As Short
    Public gSpanishSpeed As Integer
    Public gGermanSpeaker As Short
    Public gGermanSpeed As Integer
    Public gFrenchSpeaker As Short
    Public gFrenchSpeed As Integer
    Public gItalianSpeaker As Short
    Public gItalianSpeed As Integer
    Public gDutchSpeaker As Short
    Public gDutchSpeed As Integer
    Public gEnglishSpeaker As Short
    Public gEnglishSpeed As Integer
    ''' <summary>
    ''' English syllable reading has its own speaker and speed, separate from gEnglishSpeaker.
    ''' </summary>
    Public gEnglishSyllablesSpeaker As Short
    Public gEnglishSyllablesSpeed As Integer

    ''' <summary>
    ''' Volumes per language are Integer fields that start at 0 until something assigns them.
    ''' </summary>
    Public gSpanishVolume As Integer
    Public gGermanVolume As Integer
    Public gFrenchVolume As Integer
    Public gItalianVolume As Integer
    Public gDutchVolume As Integer
    Public gEnglishVolume As Integer


    '
    ' Dictionary Declarations
    '
    Public Const DictAHD As Short = 0
    ''' <summary>
    ''' DictAHD is 0, so gDictInUse and the per-language dictionary fields read as that dictionary
    ''' until assigned.
    ''' </summary>
    Public gDictInUse As Short
    Public gDictPath As String
    Public gDictName As String
    ''' <summary>
    ''' gExternalDict is a Boolean, while gDictPath and gDictName stay Nothing until set.
    ''' </summary>
    Public gExternalDict As Boolean
    Public gDictEnglish As Short
    Public gDictFrench As Short
    Public gDictDutch As Short
    Public gDictGerman As Short
    Public gDictItalian As Short
    Public gDictSpanish As Short

    ''' <summary>
    ''' A Double, so it can hold fractional lengths.
    ''' </summary>
    Public gSoundMaxLength As Double
    Public gOldStickyNotesAutoWidth As Boolean
    Public gWPAutoDict As Boolean
    Public gWPAskSpell As Boolean
    Public gWPAddToSpellDict As Boolean
    ''' <summary>
    ''' gWPNumChoices is a Short count, and the other WP fields are Boolean switches.
    ''' </summary>
    Public gWPNumChoices As Short
    Public gWPPhoneticSpelling As Boolean
    Public gWPTrackCursor As Boolean
    Public gWPTrainOnTyping As Boolean

    Public TipOfTheDayLoading As Boolean
    Public gATBClick As Boolean
    Public gSetPasswordDialog As Boolean
    ''' <summary>
    ''' A Short rather than a Boolean, so it can hold more than two states.
    ''' </summary>
    Public gHilightBlankLinesEnable As Short
    ''' <summary>
    ''' The margins are Double, so they can hold fractional values.
    ''' </summary>
    Public gPrintLeftMargin As Double
    Public gPrintRightMargin As Double
    Public gPrintTopMargin As Double
    Public gPrintBottomMargin As Double

    Public gAbortPrinting As Boolean
    Public gAutoReadingRestart As Boolean
    Public gPauseAtBookmarks As Boolean
    Public gPauseAtEmptyNotes As Boolean
    ''' <summary>
    ''' The entered password text and the stored password are separate strings, and a Boolean
    ''' records whether a valid one was entered.
    ''' </summary>
    Public gValidTTPasswordEntered As Boolean
    Public gValidTTPasswordText As String
    Public gTTPassword As String
    Public gTTPasswordInUse As Boolean

    ''' <summary>
    ''' Has no bounds and is Nothing until dimensioned; gMaxTypedWords (10) is a separate constant.
    ''' </summary>
    Public gTypedWords() As String

    ' Global Variables
    Public gFindObjectDialogLoaded As Boolean
    ''' <summary>
    ''' Dialog state flags; they start False and each one is set and cleared by the code that opens
    ''' or closes its dialog.
    ''' </summary>
    Public gReplaceDialogLoaded As Boolean
    Public gReplaceDialog As Boolean
    Public ReplacingAll As Boolean
    Public gReplaceDialogSearching As Boolean
    ''' <summary>
    ''' A Short rather than a Boolean, so an interrupted search can record more than two states.
    ''' </summary>
    Public SearchReplaceInterrupted As Short
    Private bImportDialogLoaded As Boolean        ' Only one import dialog can be loaded at once
    Private bExportDialogLoaded As Boolean        ' Only one export dialog can be loaded at once
    Public gWordPredictionMode As Boolean

    ''' <summary>
    ''' A thumbnail size that starts at 0 until something assigns it.
    ''' </summary>
    Public gThumbSize As Short

    'Added for replace dialog
    Public bPreventGUIUpdates As Boolean   ' Replace dialog needs to prevent status

    '
    ' Dictionary Declarations
    '
    Public nDictionaries As Short      ' # of dictionaries available, not counting DictAHD
    ''' <summary>
    ''' bAHDAvailable is a Boolean, while DictName, DictFile and DictNumber have no bounds and are
    ''' Nothing until dimensioned.
    ''' </summary>
    Public bAHDAvailable As Boolean
    Public DictName() As String
    Public DictFile() As String ' Dictionary file name (no path)
    Public DictNumber() As Short
    ''' <summary>
    ''' A fixed number, 10, kept apart from DictAHD (0).
    ''' </summary>
    Public Const FirstForeignDict As Short = 10

    'Text Global variables
    Public gTextHighlightMode As Short
    ''' <summary>
    ''' gTextWordSpacing is a Short, and gTextOldWordSpacingUI and gEnableHTMLImages pair with value
    ''' names in the HiddenSettings key.
    ''' </summary>
    Public gTextWordSpacing As Short
    Public gTextOldWordSpacingUI As Boolean
    Public gEnableHTMLImages As Boolean

    '
    'Image Global variables
    'used to change caret width from within options - dependent on zoom to fit
    Public gCaretColor As Short
    ''' <summary>
    ''' Image drag and animation state; the Booleans start False and gAnimImageState starts at 0.
    ''' </summary>
    Public DraggingInImage As Boolean
    Public gAnimImageState As Short

    Public gCreatingNoteType As Short

    Public SelectImageMousePointer As Integer ' ;Cursor used by ImgViewDataObj in image view area

    ''' <summary>
    ''' Selection points A and B and the animation point; the four Anim flags each track one axis
    ''' for one point.
    ''' </summary>
    Public cImageSelectionPointA As ImgCoordinates
    Public cImageSelectionPointB As ImgCoordinates
    Public cImageAnimPoint As ImgCoordinates
    Public AnimAX As Boolean
    Public AnimAY As Boolean
    Public AnimBX As Boolean
    Public AnimBY As Boolean
    Public gWelcomeFileName As String
    Public gHomepageFileName As String
    ''' <summary>
    ''' The message text, speech and button fields hold data for one message at a time; the return
    ''' field holds the result after the message closes.
    ''' </summary>
    Public gDALNELIOMessageText As String
    Public gDALNELIOMessageSpeech As String
    Public gDALNELIOMessageButtons As Short
    Public gDALNELIOMessageReturn As Short
    Public gDALNELIOMessageType As Short
    Public gDALNELIOMessageDefault As Short
    Public bScanningBatchMode As Boolean
    ''' <summary>
    ''' Scan settings that start at 0 until something assigns them.
    ''' </summary>
    Public gColorThreshold As Short
    Public gBatchModeInterval As Short
    Public gBatchModeSecondsRemaining As Short
    Public bFilesRestored As Boolean
    Public gSelectedSound As Integer
    Public gSelectedFootnoteID As Integer
    Public gTipOfTheDay As Boolean
    Public gShowTipOfTheDay As Boolean
    Public gDefaultEditingDefault As Boolean
    Public gEditingDefault As Boolean
    Public gWhiteOnBlack As Boolean
    Public gDespeckle As Boolean
    ''' <summary>
    ''' CmdLineDespeckle and CmdLineDeskew are Short, while gDespeckle and gDeskew are Boolean, so
    ''' the command-line forms can hold more than two values.
    ''' </summary>
    Public CmdLineDespeckle As Short
    Public gDeskew As Boolean
    Public CmdLineDeskew As Short
    Public gAppUnloading As Boolean
    Public gAppBarShutdownCommand As Boolean
    Private FilesMoved As Boolean
    ''' <summary>
    ''' Automatic feeder state: single and double-sided flags, a pass number, the page where
    ''' scanning started, a page count, and where the back sides start.
    ''' </summary>
    Public gUseADFSingle As Boolean
    Public gUseADFDouble As Boolean
    Public gDoubleSidedPassNumber As Short
    Public gADFStartedAtPage As Short
    Public gNumADFScannedPages As Short
    Public gBacksidesStartAt As Short
    Public gCaretWidth As Short
    Public gBrightnessDefault As Short

    '
    'Scan Global Variables
    '
    Public gAutoRotateWarned As Boolean
    ''' <summary>
    ''' Scan and highlight settings that start False or 0 until assigned.
    ''' </summary>
    Public gSilentWhenMinimized As Boolean
    Public gInHighlightMode As Boolean
    Public gBrightness As Short
    Public gSaveBrightness As Boolean
    Public gHighlightColor As Short
    ''' <summary>
    ''' An enum field that starts at the enum member with value zero until something assigns it.
    ''' </summary>
    Public gHighlightType As Highlight.HighlightType
    Public gJPEGQuality As Short
    Public bScanningColor As Boolean
    ''' <summary>
    ''' nJPEGQuality is Integer and gJPEGQuality is Short; they are separate fields.
    ''' </summary>
    Public nJPEGQuality As Integer
    Public bHalfSize As Boolean
    Public bRemoveCrease As Boolean
    Public bAssumeSolidBackground As Boolean
    Public bLoadColorAsBlackAndWhite As Boolean
    Public EmptyNoteSize As Short
    ''' <summary>
    ''' The two port fields are Short, so each can hold values up to 32767.
    ''' </summary>
    Public gDalnelioReaderPort As Short
    Public gDalnelioReaderStartPort As Short
    ''' <summary>
    ''' Each moving object has a Boolean drag flag and a last-position field: Y for notes, word
    ''' lists, column notes and bibliography notes, X for outline and proofreading.
    ''' </summary>
    Public gLastNoteY As Integer
    Public gMovingNote As Boolean
    Public gLastWordListY As Integer
    Public gMovingWordList As Boolean
    Public gLastOutlineX As Integer
    Public gMovingOutline As Boolean
    Public gLastProofreadingX As Integer
    Public gMovingProofreading As Boolean
    Public gMovingColNote As Boolean
    Public gLastColNoteY As Integer
    Public colnotePrintOrientChanged As Boolean
    Public gInOptions As Boolean
    Public gInMachineOptions As Boolean
    Public nLastDocPropsPane As Short                      ' Starting tab on document properties
    ''' <summary>
    ''' The last locked-features pane index; it starts at 0 until assigned.
    ''' </summary>
    Public nLastLockFeaturesPane As Short
    Public gMainMenuVisible As Boolean
    Public gTBAlign As Short
    '
    'Ruler Global Variables
    '
    Public gRulerClickX, gRulerClickY As Short
    ''' <summary>
    ''' Margin drag state: a Boolean drag flag and an Integer last position for each margin.
    ''' </summary>
    Public gMovingLeftMargin As Boolean
    Public gLeftMarginLast As Integer
    Public gMovingRightMargin As Boolean
    Public gRightMarginLast As Integer
    Public gMovingThumbnail As Boolean
    ''' <summary>
    ''' In VB both names on a line such as this get the declared type, so gThumbXStart and
    ''' gThumbYStart are both Integer, and the same holds for the rect and last-thumb pairs.
    ''' </summary>
    Public gThumbXStart, gThumbYStart As Integer
    Public gRectXStart, gRectYStart As Integer
    Public gLastThumbX, gLastThumbY As Integer
    ''' <summary>
    ''' gRulerUnits starts at 0, which is UNITS_INCHES, until something assigns it.
    ''' </summary>
    Public gShowRuler As Boolean
    Public gRulerUnits As Short
    Public gRulerUnitsDefault As Short
    Public Const UNITS_INCHES As Short = 0
    Public Const UNITS_CENTIMETERS As Short = 1

    '
    ' Mouse click locations for context menus
    '
    Public gRightClickX, gRightClickY As Integer
    ''' <summary>
    ''' As on the line above, each of the two comma-separated names takes the Integer type, so both
    ''' click coordinates are Integer.
    ''' </summary>
    Public gLeftClickX, gLeftClickY As Integer

    ' Thumbnail parameters
    '
    Public gShowThumbnail As Boolean        ' Thumbnail visible or invisible

    ''' <summary>
    ''' gMyZoom is a Short that starts at 0, below gMinZoomPercent, until something assigns it.
    ''' </summary>
    Public gMyZoom As Short
    Public gSilentReading As Boolean
    Public gReallySilentReading As Boolean
    Public gSearchString As String
    Public gNoScroll As Boolean
    Public CommonDALNELIOFilesLoc As String
    Public gDictLanguageFrom As Short
    Public gDictLanguageTo As Short
    Public gGetWord As String
    Public gUseLargeMessageBoxes As Boolean        ' Intentionally NOT filled from registry and saved
    '                                                   ' The bool has been removed from the options dialog
    Public ProductExpired As Boolean            'Added to track whether or not the main skin should be grayed

    'Array holding names of fonts supported by K3000 - names are stored in lowercase
    Public UsableFonts() As String
    ''' <summary>
    ''' A Short count kept apart from the UsableFonts array, which is Nothing until dimensioned.
    ''' </summary>
    Public NumUsableFonts As Short

    ''' <summary>
    ''' Speech and magnifier switches next to the magnifier colour and font fields.
    ''' </summary>
    Public gSpeakMessages As Boolean
    Public gSpeakButtons As Boolean
    Public gBoxImage As Boolean
    Public gCopyLineBreaks As Boolean     ' Copy line breaks for web addresses & bullets
    Public gSavedPageZoomOverride As Boolean ' Allow to save page zoom overrides
    Public gMagTextColor As Short
    Public gMagBackColor As Short
    Public gMagFont As String
    Public gRotateDone As Boolean

    Public gImageQuality As Short
    ''' <summary>
    ''' FalseClick is a Short, so it holds a count or code rather than a true/false value.
    ''' </summary>
    Public FalseClick As Short
    Public ScanOrientation As Short
    Public CmdLineScanOrientation As Short
    Public gMyConfidence As Short
    ''' <summary>
    ''' An Integer field; the PH_ codes that pair with it by name are Short.
    ''' </summary>
    Public gPDFHandlingMode As Integer

    Public gRecColumns As Boolean


    ''' <summary>
    ''' Eight arrays with no bounds: four lists and four Match lists with the same names. Each stays
    ''' Nothing until dimensioned and filled.
    ''' </summary>
    Public PuncBrkAfter() As String
    Public PuncBrkBefore() As String
    Public Conjunctions() As String
    Public Prepositions() As String
    Public MatchPuncBrkAfter() As String
    Public MatchPuncBrkBefore() As String
    Public MatchConjunctions() As String
    Public MatchPrepositions() As String

    Public gScrollMode As Short
    ''' <summary>
    ''' Version and message strings that stay Nothing until assigned.
    ''' </summary>
    Public gVersionString As String
    Public gRevisionString As String
    Public strNewLine As String
    Public strGrammar As String
    Public strmsgMaxZoomExceed As String
    Public strmsgMinZoomExceed As String
    Public strNoThumbnailBanner As String
    ''' <summary>
    ''' The window size defaults are variables, unlike the top and left defaults, which are
    ''' constants.
    ''' </summary>
    Public gWindowHeightDefault As Integer
    Public gWindowWidthDefault As Integer
    Public gImageLeft As Integer
    Public gImageTop As Integer

    ''' <summary>
    ''' A Double, so it can hold fractional zoom factors, while the percent limits above are whole
    ''' numbers.
    ''' </summary>
    Public gZoomFactor As Double
    Public gViewerItemsEnabled As Boolean
    Public gFullScreen As Boolean
    Public gImageModified As Boolean
    Public gAnnotatePaletteShown As Boolean
    Public gHighlightNext As Boolean
    Public gReadDocTag As Short              ' General doctag for text that's valid when reading or phoneme-tagging
    ''' <summary>
    ''' A doc tag and a list index, both Short.
    ''' </summary>
    Public OnlineRefDocTag As Short
    Public nOnlineReferenceListIndex As Short
    ''' <summary>
    ''' Both enum fields start at the enum member with value zero, not at the string defaults
    ''' strTTSReadModeDefault and strTTSReadUnitDefault.
    ''' </summary>
    Public gReadingMode As READMODE          ' Different reading modes
    Public gReadingUnit As READUNIT          ' What unit of speech to read
    Public gReadFootnoteWhenOpened As Boolean     ' Determines whether note's contents are spoken when note is first opened
    Public gReadVoiceNotes As Boolean
    Public gReadDoubleClick As Boolean
    Private gNewColors As Boolean      ' Whether or not new colors are being used on new Reader
    ''' <summary>
    ''' Live colour and font values that pair by name with the Default constants and the registry
    ''' value names above.
    ''' </summary>
    Public gTextColor As Short
    Public gSectionColor As Short
    Public gWordColor As Short
    Public gBackColor As Short
    Public gFontName As String
    Public gFontSize As Short
    Public gFontBold As Boolean
    Public gFontItalic As Boolean
    Public gFontUnderline As Boolean

    'To store the x,y position and the height and width for the magnify window
    Public gMagWindowTop As Integer
    ''' <summary>
    ''' The magnify window position, size and history length; the Default constants earlier give
    ''' their starting values.
    ''' </summary>
    Public gMagWindowLeft As Integer
    Public gMagWindowHeight As Integer
    Public gMagWindowWidth As Integer
    Public gMagWindowHistoryLength As Short

    ''' <summary>
    ''' Pronunciation and read-back state; gPronounceAutoTest and gClassDialog are Short codes.
    ''' </summary>
    Public gPronWord As String
    Public gPronounceAutoTest As Short
    Public gReadBack As Boolean
    Public gReadBackAfter As Boolean
    Public gClassDialog As Short


    '
    ' Global path variables
    '
    Public gBookmarkImagePath As String
    ''' <summary>
    ''' Image path strings that stay Nothing until assigned.
    ''' </summary>
    Public gSoundImagePath As String
    Public gSelSoundImagePath As String
    Public boolScanCancelled As Boolean
    Public gTraditionalPaths As Boolean
    ''' <summary>
    ''' gMyDocPathExists is a Boolean kept apart from gMyDocPath, so it holds whatever the last
    ''' check stored.
    ''' </summary>
    Public gMyDocPath As String
    Public gMyDocPathExists As Boolean
    Public gDocPath As String
    Public gDownloadPath As String
    Public gDocumentDirectory As String         ' Holds the My Documents directory read in from K3000Locator
    Public gSettingsDirectory As String          'Holds the Settings directory read in from K3000Locator
    Public gAllUserAppData As String         ' Registry key pointing to the detected
    ' All Users App Data folder
    Public gMasterDALNELIOSettingsDir As String
    Public gUserFolderTemplate As String         ' K3000 User Folder template holds the path
    ' to the installation location
    Public gDocParentPath As String
    Public gOpenFilePath As String
    Public gOrigPath As String          ' Windows path before App is started
    Public gStartPath As String          ' App start directory
    Public gProgramPath As String          ' App program (installation) directory
    Public gTempPath As String          ' Temp directory of computer
    Public gDALNELIOSettingsDir As String          ' Directory which holds init/pref/bmk/multi files
    Public gSettingsDir As String          ' Directory which holds init/pref/bmk/multi files
    Public gUserAppDataDir As String          ' Roaming Application Data folder
    Public gLogFileName As String          ' Name of logging file specific to user
    Public DALNELIODocDir As String          ' Directory for current document
    Public bTraditionalDirectories As Boolean ' Whether to use traditional My Documents structure
    Public bfrmWhichDirCancel As Boolean ' Added for keeping track whether user has
    Public boolIsPaused As Boolean ' ; Added for Tracking of Pause to use pause button on talking mouse
    Public bTestingSpeech As Boolean
    ''' <summary>
    ''' The field is Integer while the three draft constants are Short (1 to 3); its starting value
    ''' 0 matches none of them.
    ''' </summary>
    Public bNewDraftOption As Integer ' OUTLINE_DRAFT, TEMPLATE_DRAFT, or BLANK_DRAFT
    Public Const OUTLINE_DRAFT As Short = 1
    Public Const TEMPLATE_DRAFT As Short = 2
    Public Const BLANK_DRAFT As Short = 3
    ''' <summary>
    ''' Word list and dialog state; gHLWords and gSWord pair with the HighlightUsedWords and
    ''' SpeakWord key paths.
    ''' </summary>
    Public savedListNum As Short
    Public gHLWords As Boolean
    Public gSWord As Boolean
    Public gUserCancel As Boolean
    Public bReEnterPassword As Boolean  ' Default is FALSE
    Public nPasswordRequest As Short   ' Default is 0 (null)
    Public gNewUserName As String ' contains the new username for user specified backgrounds
    Public gWithinSelect As Boolean  ' Default is False
    ''' <summary>
    ''' Selection and background colour fields hold COLOR_ indices and start at 0, black.
    ''' </summary>
    Public gSelColor As Short
    Public gImageBackgroundColor As Short
    Public nRemoveOCRPage As Short  ' Page number of last OCR page to be remaved
    ''' <summary>
    ''' Page flags that start False until assigned.
    ''' </summary>
    Public bRotatePage As Boolean
    Public bRecognizePage As Boolean
    Public bDisplayNewScan As Boolean
    Public nUntitledFiles As Short  ' Number of Untitled Files currently open ' If > 1 then disable Under/Over Text
    ''' <summary>
    ''' Page selection and instant reading switches; gInstantReading pairs with
    ''' gDefaultInstantReading.
    ''' </summary>
    Public bPageSelectionEnabled As Boolean
    Public gInstantReading As Boolean

    '
    ' Theme based colors
    '
    Public gImageColorScheme As Short       ' Which color scheme has the user selected
    Public gImageWordColor As Short        ' Values corresponding to gColor... constants
    Public gImageSectionColor As Short     ' For text view use gTextColor & gWordColor above
    ''' <summary>
    ''' A Short font size used for zoom.
    ''' </summary>
    Public gZoomFontSize As Short

    ' Misc settings
    Public gShowStatusBar As Boolean

    '
    'Transform Global Variables
    Public nRotationAmount As Short ' ;+1 Clockwise 90, -1 Counterclockwise 90, +2 Clockwise 180

    ''' <summary>
    ''' The live window position and size are Integer, while the matching Default constants are
    ''' Short.
    ''' </summary>
    Public nCurrentOCRDocTag As Short
    Public gWindowTop As Integer
    Public gWindowHeight As Integer
    Public gWindowLeft As Integer
    Public gWindowWidth As Integer
    Public gWindowMaximize As Boolean
    ''' <summary>
    ''' A Short window state field, kept next to the separate maximize and minimize Booleans.
    ''' </summary>
    Public gRTWWindowState As Short        ' Which state is main window in: maximized, normal, minimized
    Public gWindowMinimize As Boolean
    ''' <summary>
    ''' gDuringInit and gASRInitialized start False and are set by the code that runs the start-up
    ''' and speech set-up steps.
    ''' </summary>
    Public gDuringInit As Boolean    ' TRUE means that we're still in the it phase
    Public gASRInitialized As Boolean ' True if ASR session has been initialized
    '
    ' Edit Mode global variables
    '
    Public gReadOnly As Boolean
    Public gFocusShift As Boolean              ' Becomes true when a doctag loses or
    ' gains focus
    Public gPageBeingEntered As Boolean
    Public gPageSoFar As String
    ''' <summary>
    ''' A Short in milliseconds, the same type as the Short return of the GetCaretBlinkTime
    ''' declaration.
    ''' </summary>
    Public gCursorBlinkRate As Short   ' Milliseconds for cursor blink
    Public gCursorIsBlinking As Boolean
    Public gCursorActiveTag As Short   ' Current doctag that cursor lives in
    Public gCursorIsOn As Boolean      ' defines cursor state (on;true or off;false)

    '
    ' Miscellaneous globals
    '
    Public msgRet As Short
    ''' <summary>
    ''' General flags and codes that start False or 0 until assigned.
    ''' </summary>
    Public gReadingEnabled As Boolean     ' text highlighting during reading
    Public gMenuCommandSound As String  ' Menu command sound
    Public bMarathonMode As Boolean ' PC Powercopier III marathon mode
    Public nShiftState As Short ' Key mask flag for persistent select, edit mode
    Public bCPDebug As Boolean ' for debugging
    Public gOKToLoadfrmInvis As Boolean ' load hidden form during initialization if True
    Public bIsUsingCPC As Boolean ' Is PC Powercopier card in use?
    Public gOpeningHelpFile As Boolean ' not used in open dialog boxes below
    Public gOpenFromQuickPick As Boolean ' default False, set True if RecentFiles box loaded
    Public gSkipCloseWarning As Boolean ' declared here; also used to tell command button what to do
    Public gWhatsThisMode As Boolean ' default False
    ''' <summary>
    ''' Warning and template switches that pair with value names in the User and HiddenSettings
    ''' keys.
    ''' </summary>
    Public bHighlightWord As Boolean
    Public bZoneEditorWarningDisabled As Boolean
    Public bDeleteNoteWarningDisabled As Boolean
    Public nLastTipIncr As Short ' most recently shown index in array
    Public gCopyUserFolderTemplate As Boolean ' Default is True
    Public bSkipHF As Boolean

    ''' <summary>
    ''' Fields used to pass data to and from a password prompt; the comments on the lines describe
    ''' each one.
    ''' </summary>
    Public gPassSite As String ' password site code
    Public strSiteForPassword As String ' password site's name
    Public gPassPWOnly As Boolean ' if True, only password is requested
    Public gPassUserID As String ' the  user id asked for
    Public gPassPassword As String ' the  password asked for
    Public gPassReturn As String ' return value from above two functions
    Public gPassOptional As Boolean ' declare here; needed below

    ''' <summary>
    ''' Three fields use enum types nested in frmOnlSearch, and each starts at that enum's member
    ''' with value zero.
    ''' </summary>
    Public gOnlSearchPrimarySearchType As frmOnlSearch.PrimarySearchType ' type of topic search to do
    Public gOnlSearchPrimarySearchString As String ' strings to pass to Omni search
    Public gOnlSearchAdditionalSearchType As frmOnlSearch.AdditionalSearchType
    Public gOnlSearchAdditionalSearchString As String
    Public gOnlSearchConj As frmOnlSearch.SearchConjectureType
    Public gOnlSearchQuery As String
    Public gOnlSearchType As Short ' topic, browse, publication or date based
    Public gOnlSearchReturn As Short ' not currently used
    Public gOnlStatusReturn As Short ' return value from DispResultTypeDialog
    Public gOnlSearchStartDateMonthIndex As Short 'month as an index (Jan = 1, etc)
    Public gOnlSearchStartDateYear As String ' Year start restriction for search
    Public gOnlSearchEndDateMonthIndex As Short 'month as an index (Jan = 1, etc)
    Public gOnlSearchEndDateYear As String 'Year end restriction for search
    ''' <summary>
    ''' The count and the strOnlineFileFetched array are separate; the array is Nothing until
    ''' dimensioned.
    ''' </summary>
    Public nOnlineFilesFetched As Short ' to record number of files most recently fetched
    Public strOnlineFileFetched() As String
    Public gPageOrientation As Short

    'array of online reading sites
    Public arrOnlSites() As SITE_TYPE
    ''' <summary>
    ''' Both site arrays hold SITE_TYPE items and are Nothing until dimensioned.
    ''' </summary>
    Public arrOnlMagSites() As SITE_TYPE
    ''' <summary>
    ''' The full and major version strings are kept as separate fields.
    ''' </summary>
    Public strVersionNumber As String
    Public strVersionNumberMajor As String
    Public gCacheAge As Short ' maximum age of cached news file(s) - not used

    ''' <summary>
    ''' Each Speaking flag marks one speech source; they start False and each is set and cleared by
    ''' the code that speaks that source.
    ''' </summary>
    Public SpellingWord As Boolean
    Public SyllabifyingWord As Boolean
    Public SpeakingButton As Boolean
    Public SpeakingVocabularyListEntry As Boolean
    Public SpeakingBubbleHelp As Boolean
    Public SpeakingWordPrediction As Boolean
    Public SpeakingPronunciation As Boolean
    Public SpeakingDiagram As Boolean
    Public SpeakingOutline As Boolean
    Public SpeakingWordInformation As Boolean
    Public SpeakingColumnNote As Boolean
    Public SpeakingColNoteDone As Boolean
    Public SpeakingEpubReader As Boolean
    Public SpeakingMathReader As Boolean
    Public gMenuActivated As Short

    '
    'AppBar Global Variables
    '
    'Defines if the option Open when Advance Button is pressed is selected.
    Public bAdvanceStartsReading As Boolean
    ''' <summary>
    ''' The stop flag starts False even though bAdvanceStopsReadingDefault is True, until something
    ''' assigns it.
    ''' </summary>
    Public bAdvanceStopsReading As Boolean
    Public bMagnifyImage As Boolean
    ''' <summary>
    ''' Check box states are stored as Short values rather than Booleans.
    ''' </summary>
    Public PrintBWCheckBox As Short
    Public SizeToPaperCheckBox As Short

    'Editing Underlying Text global variables
    Public bEditingUnderlyingText As Boolean
    ''' <summary>
    ''' A doc tag that holds the tag being edited.
    ''' </summary>
    Public EditingUnderlyingTextDocTag As Short
    Public bRestoringOCREdits As Boolean

    'General global variables
    Public bLockStatusText As Boolean
    ''' <summary>
    ''' A Boolean for colour picker mode that starts False.
    ''' </summary>
    Public bColorPickerMode As Boolean

    'Global variables for various patching tasks'
    Public strPendingPatch As String
    ''' <summary>
    ''' Patch and tutorial state: strings that stay Nothing and a Short that stays 0 until assigned.
    ''' </summary>
    Public strDemoRemover As String
    Public openTutorialDoc As Short
    Public bOldKRWarned As Boolean

    ''' <summary>
    ''' System locale and language are Short codes, and gSystemAsian is a Boolean.
    ''' </summary>
    Public gSystemLocale As Short
    Public gSystemLanguage As Short
    Public gSystemAsian As Boolean
    Public gCopyright As String
    Public gRegistered As String
    Public gTrademark As String

    ''' <summary>
    ''' The replace dialog position is Integer and the spell dialog position is Short, so the two
    ''' kinds of values cover different ranges.
    ''' </summary>
    Public gFrmReplaceTop As Integer
    Public gFrmReplaceLeft As Integer
    Public gFrmSpellTop As Short
    Public gFrmSpellLeft As Short

    ''' <summary>
    ''' Spelling suggestion limits that pair with the SpellCheck value names.
    ''' </summary>
    Public gSpellLimitSuggestions As Boolean
    Public gSpellLimitSuggestionsButton As Boolean

    ' Variables associated with the Book Share feature.
    'Changes to the address book will be stored here.
    Public intBookShareMember As Short
    ''' <summary>
    ''' Member selection indices and the gMemberListArr array, which is Nothing until dimensioned.
    ''' </summary>
    Public intSelectedMember As Short
    Public gMemberListArr() As String
    Public bSuppressMarkDirty As Boolean

    ' Global variable for keeping track of the username list in KWEViewer menubar
    'when user choses to do it
    Public bSuppressUserNameList As Boolean
    ''' <summary>
    ''' The TrueType bit in the pitch-and-family byte of a TEXTMETRIC filled by GetTextMetrics; a
    ''' font is TrueType when (pitch And TMPF_TRUETYPE) &lt;&gt; 0, so a byte of 6 passes the test
    ''' and 2 does not.
    ''' </summary>
    Public Const TMPF_TRUETYPE As Short = 4

    ' Character sets for different languages
    Public Const ANSI_CHARSET As Short = 0
    ''' <summary>
    ''' GDI character set identifiers, as reported by GetTextCharsetInfo and in font structures;
    ''' they are Short while that function returns Integer.
    ''' </summary>
    Public Const CHINESEBIG5_CHARSET As Short = 136
    Public Const DEFAULT_CHARSET As Short = 1
    Public Const HANGEUL_CHARSET As Short = 129
    Public Const OEM_CHARSET As Short = 255
    Public Const SHIFTJIS_CHARSET As Short = 128
    Public Const SYMBOL_CHARSET As Short = 2
    Public Const ARABIC_CHARSET As Short = 178
    Public Const BALTIC_CHARSET As Short = 186
    Public Const EASTEUROPE_CHARSET As Short = 238
    Public Const GREEK_CHARSET As Short = 161
    Public Const HEBREW_CHARSET As Short = 177
    Public Const JOHAB_CHARSET As Short = 130
    Public Const MAC_CHARSET As Short = 77
    Public Const RUSSIAN_CHARSET As Short = 204
    Public Const THAI_CHARSET As Short = 222
    Public Const TURKISH_CHARSET As Short = 162

    'Constants for use in the MultipleDocProps form.
    Public Const VLHighLightToolPrefix As String = "VLHighlight_"
    ''' <summary>
    ''' Each prefix ends in an underscore, so text appended to it stays separated from the prefix.
    ''' </summary>
    Public Const VLSearchToolPrefix As String = "VLSearch_"
    Public Const PictDictToolPrefix As String = "mnuPictDictChoice_"

    'KColumnNote specific globals'
    'To control reading vocabulary words on spell checking'
    'Can't just use gReadVocabularyWordHelp for txt files and WordPrediction for html files because
    'these vary depending on whether the user comes from a voc list item to the doc
    'Basically WordPrediction/or gReadVocabulary.....boolean is saved for general user behavior
    'and gSpellVocabularyWords and gReadVocabularyWordHelp are saved only for temporary behaviors.
    Public gSpellVocabularyWords As Boolean
    ''' <summary>
    ''' Temporary read and spell switches for vocabulary words, plus column note focus and
    ''' third-column flags.
    ''' </summary>
    Public gReadVocabularyWordHelp As Boolean
    Public gWPReadVocabularyWordHelp As Boolean
    Public gColumnNoteGetFocus As Boolean
    Public gHideShowThirdCol As Boolean

    'Global variable to control when user is layering a table change to be undone below
    'Turn on for the table change different from a text insert change to be undone below
    Public gUndoTableChange As Boolean

    'Global variables for when we'd like to open a saved KColumnNote rather than KRW
    'into which we are extracting the marked pages.
    Public gColumnNoteOpenSaveName As String

    ' Global variables associated with Bibliography Note
    Public gBibliographyNoteGotFocus As Boolean
    ''' <summary>
    ''' Bibliography note drag state: a Boolean drag flag and the last Y position.
    ''' </summary>
    Public gMovingBibliographyNote As Boolean
    Public gLastBibliographyNoteY As Integer

    ' Global variable for controlling what extraction causes
    Public gExtractTo As Short

    ''' <summary>
    ''' Partial save settings; the start and end page numbers are Integer and start at 0 until
    ''' assigned.
    ''' </summary>
    Public boolSavePartialOK As Boolean
    Public SaveRangeStartPageNum As Integer
    Public SaveRangeEndPageNum As Integer
    'Declare module level variable to store array of input file names coming from joindialog
    Public strJoinFromFileName As String
    'Declare module level variable to store temp file name to which joinfromstrarray will be joined to to make
    'a master file.  This temp file is what becomes the text of the column note and then gets deleted.
    Public strJoinToFileName As String
    'Dec variable to control the attributes of document to be opened
    Public DaisyDoc As Short

    'Dec variable to flag in movedown/up majorminorproofdoc is at a word level
    Public intWordFlag As Short ' at word level

    '*************************Word Lookup***********************************************'
    Public gSelLengthb4ILBrowsing As Integer 'holds the length of selected text coming into I/L form
    ''' <summary>
    ''' Pairs with gSelLengthb4ILBrowsing: start and length together mark the selection to restore.
    ''' </summary>
    Public gSelStartb4ILBrowsing As Integer 'holds the start of selected text coming into I/L form
    'Global constants for Locking Tools
    Private Const LOCK_TAB_READING As Short = 0
    ''' <summary>
    ''' Tab indices 0 to 2, so the count is 3; adding a tab means giving it index 3 and raising the
    ''' count to 4.
    ''' </summary>
    Public Const PROPS_TAB_COUNT As Short = 3 ' add to end of list
    Public Const PROPS_TAB_GENERAL As Short = 0
    Public Const PROPS_TAB_STICKY As Short = 1
    Public Const PROPS_TAB_TEXT As Short = 2

    ''' <summary>
    ''' 4294967295 is 2^32 - 1, every bit set, the unsigned view of the 32-bit value -1.
    ''' </summary>
    Public Const UINTNEGONE As UInteger = 4294967295UI

    ' Constant for showing an app after its created
    Public Const SW_SHOW As Integer = 1

    ''' <summary>
    ''' A Date field that starts at the Date type's default value; intElapsedTime is a separate
    ''' Integer.
    ''' </summary>
    Public NextTime As Date ' records when the time limit expired
    Public intElapsedTime As Integer ' records the number of minutes/seconds passed
    ''' <summary>
    ''' nSize is in/out: pass the buffer length and a string already filled to that length, such as
    ''' Space(257) with nSize 257. On success the API writes the name into the buffer and nSize
    ''' reports the characters written, including the terminating null.
    ''' </summary>
    Public Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal lpBuffer As String, ByRef nSize As Integer) As Integer

    '
    '   'Global function declarations
    '
    Public Declare Function GetTempPath Lib "kernel32" Alias "GetTempPathA" (ByVal nBufferLength As Integer, ByVal lpBuffer As String) As Integer

    ''' <summary>
    ''' Declared to return Short; the OS value is milliseconds.
    ''' </summary>
    Public Declare Function GetCaretBlinkTime Lib "User32" () As Short
    '****************************************************************************************
    '
    ' Functions to get the active thread locale
    '
    Public Declare Function GetThreadLocale Lib "kernel32" () As Integer

    'Declares related to dll loading for HTML viewer
    Private Declare Function LoadLibrary Lib "kernel32" Alias "LoadLibraryA" (ByVal FileName As String) As Integer
    ''' <summary>
    ''' VB Declare statements set SetLastError, so the runtime saves each call's error code for
    ''' Marshal.GetLastWin32Error; this binding reads the thread's current error value at the moment
    ''' it is called.
    ''' </summary>
    Public Declare Function GetLastError Lib "kernel32.dll" () As Integer

    ''' <summary>
    ''' TlsAlloc returns a slot index or, on failure, a value with every bit set, which reads as -1
    ''' in this Integer return; TlsFree releases a slot by that index.
    ''' </summary>
    Private Declare Function TLSAll Lib "kernel32" Alias "TlsAlloc" () As Integer
    Private Declare Function TLSFre Lib "kernel32" Alias "TlsFree" (ByVal n As Integer) As Integer
    ''' <summary>
    ''' Takes Short for the insert-after handle, position, size and flags, matching the Short HWND_
    ''' and SWP_ constants above.
    ''' </summary>
    Public Declare Function SetWindowPos Lib "User32" (ByVal hWnd As Integer, ByVal hWndInsertAfter As Short, ByVal X As Short, ByVal Y As Short, ByVal cx As Short, ByVal cy As Short, ByVal wFlags As Short) As Short
    ''' <summary>
    ''' ByRef, so the API fills the caller's structure in place.
    ''' </summary>
    Public Declare Sub GlobalMemoryStatus Lib "kernel32" (ByRef lpBuffer As MEMORYSTATUS)
    ''' <summary>
    ''' Fills the structure with the current time in UTC, not local time.
    ''' </summary>
    Public Declare Sub GetSystemTime Lib "kernel32" (ByRef lpSystemTime As SYSTEMTIME)

    ''' <summary>
    ''' Private, so only this module can call it; the COLORRES and NUMCOLORS constants share its
    ''' Short index type.
    ''' </summary>
    Private Declare Function GetDeviceCaps Lib "gdi32.dll" (ByVal hdc As Integer, ByVal Index As Short) As Short
    ''' <summary>
    ''' Returns the charset identifier of the font selected into the device context, one of the
    ''' *_CHARSET values, and fills the FONTSIGNATURE passed by reference.
    ''' </summary>
    Public Declare Function GetTextCharsetInfo Lib "gdi32" (ByVal hdc As Integer, ByRef lpSig As FONTSIGNATURE, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' Fills the TEXTMETRICA passed by reference for the font in the device context; TMPF_TRUETYPE
    ''' is tested against its pitch-and-family field.
    ''' </summary>
    Public Declare Function GetTextMetrics Lib "gdi32" Alias "GetTextMetricsA" (ByVal hdc As Integer, ByRef lpMetrics As TEXTMETRICA) As Integer

    '
    'Misc Global functions
    '
    '******************** Timer APIs ********************
    Public Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)
    ''' <summary>
    ''' Milliseconds since system start; the OS counter wraps after about 49.7 days, and read into a
    ''' signed Integer it turns negative after about 24.8 days.
    ''' </summary>
    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    ''' <summary>
    ''' The caller supplies the buffer: pass a string such as Space(MAX_PATH) and nSize 260; the
    ''' return is the length of the path written, or the size needed if the buffer is too short.
    ''' </summary>
    Public Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    ' Window management imports
    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
    ''' <summary>
    ''' Passing Nothing for the class or the title leaves that part out of the match.
    ''' </summary>
    Public Declare Function FindWindowA Lib "User32" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    ''' <summary>
    ''' Uses IntPtr handles, unlike FindWindowA next to it, which uses Integer; a zero childAfter
    ''' starts the search at the first child.
    ''' </summary>
    Public Declare Function FindWindowExA Lib "User32" (ByVal parentHandle As IntPtr, ByVal childAfter As IntPtr, ByVal className As String, ByVal windowTitle As String) As IntPtr
    ''' <summary>
    ''' PostMessageA queues the message and returns at once, while SendMessageA waits until the
    ''' target window has handled it and returns its result.
    ''' </summary>
    Public Declare Function PostMessageA Lib "User32" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Public Declare Function SendMessageA Lib "User32" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    ''' <summary>
    ''' Sends ANSI text to an attached debugger; with no debugger attached, nothing is shown.
    ''' </summary>
    Public Declare Sub OutputDebugString Lib "kernel32" Alias "OutputDebugStringA" (ByVal lpOutputString As String)
    ''' <summary>
    ''' The usual pattern is two calls: first with tokenInformation zero and length zero to get the
    ''' size needed in returnLength, then with a buffer of that size.
    ''' </summary>
    Private Declare Function GetTokenInformation Lib "advapi32.dll" (ByVal tokenHandle As System.IntPtr, ByVal tokenInformationClass As TOKEN_INFORMATION_CLASS, ByVal tokenInformation As IntPtr, ByVal tokenInformationLength As UInteger, ByRef returnLength As UInteger) As Boolean

End Module
