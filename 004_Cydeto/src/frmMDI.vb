' Declares the controls and state fields of a Windows Forms form, as one part of a partial class
' that the Windows Forms Designer marks as generated. The menu items, toolbar buttons and timer
' are declared WithEvents, so Handles clauses in the class can bind procedures to their Click or
' Tick events without calling AddHandler. Alongside the controls are plain fields for reading,
' voice and search state, a set of Short constants that identify a repeating spinner, and a
' ShellExecute import from shell32. None of this part holds executable logic; fields keep their
' .NET default values until other members assign them.
Imports System.Threading
Imports System.Windows
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports Microsoft.Win32
Imports CredentialManagement
Imports K3LocalReadTheWebHost
Imports Newtonsoft.Json.Linq
Imports Google.Apis.Drive.v2.Data


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Unlike the controls below, which are Friend, ToolTip1 is Public, so code outside this
    ''' assembly can also reach it; it is not declared WithEvents, so its events cannot be bound
    ''' with Handles.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Each Friend WithEvents field stays Nothing until it is assigned, and assigning a new
    ''' instance moves every Handles binding to that instance.
    ''' </summary>
    Friend WithEvents mnuSelectScanner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSetScanArea As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanOptimization As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' The fill-colour items form one group of parallel entries, one per colour plus a Pick entry.
    ''' </summary>
    Friend WithEvents mnuImageFillWhite As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillBlack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillGray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillCyan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkCyan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkYellow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkGray As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillPick As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Reading controls: navigation, speed, mode, unit and language entries; a separator field
    ''' counts as a menu entry but raises no Click.
    ''' </summary>
    Friend WithEvents mnuReadBack As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadStartReading As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPauseReading As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadForward As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReadingSpeed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSilentReading As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadUnit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadTheWebSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuReadTheWeb As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadIncreaseReadingSpeed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadDecreaseReadingSpeed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadContinuous As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadSelfPaced As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadWordbyWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadBackMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadBackAfter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadByWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadByPhrase As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadByLine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadBySentence As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadByParagraph As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadByHeading As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbWritingNew2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuExtractList As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractAnnotations As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractToColumnNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractColNoteToOutline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileNewOutline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWritingNewOutline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlTranslate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWritingOutlineBlank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWritingOutlineTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutlineBlank As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileOutlineTemplate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetPronunciation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMyAccount As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handler can touch these
    ''' controls directly without Invoke.
    ''' </summary>
    Friend WithEvents tmrVoiceChange As System.Windows.Forms.Timer
    Friend WithEvents mnuPreviewCam As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractHLToVocab As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageReader As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageReaderKeepImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageReaderConvertToText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwitchToNewUi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWith As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWithPDF2KES As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWithTagKES As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSwitchUILanguage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguageTagging As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAboutSeperator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuExternalSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSupportBrivodor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSupportSelvovex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' Four Public Ruler.lineStruct fields named for the top, left, bottom and right edges; being
    ''' Public, any code holding the form can read or replace them.
    ''' </summary>
    Public lsTNRectTop As Ruler.lineStruct
    Public lsTNRectLeft As Ruler.lineStruct
    Public lsTNRectBot As Ruler.lineStruct
    Public lsTNRectRight As Ruler.lineStruct

    ''' <summary>
    ''' A Boolean field starts as False until it is set.
    ''' </summary>
    Private bComboRecursing As Boolean

    ''' <summary>
    ''' The array is Nothing until it is assigned, so any code that reads it must assign it first;
    ''' VoiceListLangID starts at 0.
    ''' </summary>
    Private LangSpecificVoiceList() As Short
    Private VoiceListLangID As Short

    ''' <summary>
    ''' RepeatingSpinnerID starts at 0, which matches none of the SPINNER_ constants below, not even
    ''' SPINNER_NONE (-1), until it is assigned. bSpinRepeatOnHold starts as False.
    ''' </summary>
    Private RepeatingSpinnerID As Short
    Private bSpinRepeatOnHold As Boolean
    ''' <summary>
    ''' SPINNER_NONE is -1, so it never collides with the positive IDs 1 to 4 given to the WPM
    ''' up/down and zoom in/out spinners.
    ''' </summary>
    Private Const SPINNER_NONE As Short = -1
    Private Const SPINNER_WPM_UP As Short = 1
    Private Const SPINNER_WPM_DOWN As Short = 2
    Private Const SPINNER_ZOOM_IN As Short = 3
    Private Const SPINNER_ZOOM_OUT As Short = 4

    ''' <summary>
    ''' Nothing until the first assignment, so a comparison against it must allow for Nothing.
    ''' </summary>
    Private strLastSearch As String

    ''' <summary>
    ''' Starts as False; it becomes True only where the code sets it.
    ''' </summary>
    Private IsInitializing As Boolean

    ''' <summary>
    ''' The speaker number and name start as 0 and Nothing and are held here between the calls that
    ''' set and read them.
    ''' </summary>
    Private shrtNewSpeaker As Short
    Private strNewSpeakerName As String

#Region " Shell32 API Declarations "
    ''' <summary>
    ''' A Declare statement marshals strings as ANSI by default, which matches the ShellExecuteA
    ''' alias. By the Win32 contract, a return value greater than 32 means success and lower values
    ''' are error codes. nShowCmd takes the standard SW_ show-window values.
    ''' </summary>
    Private Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hWnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer
#End Region
End Class
