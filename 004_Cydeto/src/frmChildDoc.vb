' Declares the controls, fields, constants and Win32 imports that make up the state of a Windows
' Forms window implementing IChildDocument. No methods are defined here, so every value starts at
' its type default (False, 0, Nothing) until other code assigns it. The window hosts several
' AxATX45 ActiveX editors, a BrainStormer diagram, a reader control, a tab control, group boxes,
' panels and context menus, most declared WithEvents so Handles clauses can bind to them. Note,
' highlight, language-tag, sound and bookmark data sit in arrays beside separate count fields,
' with Temp counterparts for some of them. Native User32 and gdi32 declarations cover message
' sending, mouse capture and pen-and-rectangle drawing.
Imports System.ComponentModel
Imports System.Security.Permissions
Imports System.Threading
Imports Cydeto.ModernUI
Imports Cydeto.HelperFunctions

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements Cydeto.ModernUI.IChildDocument

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Not declared WithEvents, so no Handles clause can bind to this tooltip's events; a handler
    ''' would have to be attached with AddHandler.
    ''' </summary>
    Public ToolTip1 As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' WithEvents turns each of these fields into a property: assigning a new control moves every
    ''' Handles-clause handler to the new instance, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents TextBox3 As AxATX45Lib.AxATX45
    Friend WithEvents prChkGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents draftWLTab As System.Windows.Forms.TabControl
    Friend WithEvents ToolTip2 As System.Windows.Forms.ToolTip
    Friend WithEvents colNoteWTPanel As System.Windows.Forms.Panel
    Friend WithEvents noteTextBox As AxATX45Lib.AxATX45
    Friend WithEvents bibliographyNotePanel As System.Windows.Forms.Panel
    Friend WithEvents bibliographyNoteTextBox As AxATX45Lib.AxATX45
    ''' <summary>
    ''' The field shares its name with the BrainStormer.Diagram type, so inside this class a bare
    ''' Diagram means the field, and the type has to stay namespace-qualified.
    ''' </summary>
    Friend WithEvents Diagram As BrainStormer.Diagram
    Friend WithEvents colHeaderCMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdEditColHeaders As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Typed as a Label, so Panel-only members such as AutoScroll are not available through it.
    ''' </summary>
    Friend WithEvents CoverPanel As System.Windows.Forms.Label
    Friend WithEvents dscrTextBox As System.Windows.Forms.TextBox
    Friend WithEvents uncoverSecondColCMS As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents cmdShowSecondCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dscrGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents kEpubReader As KePubReaderControl.ReaderControl

#Region "Form events (unpartialed)"
    Public FullFileName As String
#End Region

    Private ResizingNoteWindow As Boolean
    Public BeingTiled As Boolean
    ''' <summary>
    ''' Auto-implemented and bound to IChildDocument.CurrentMode, so callers going through the
    ''' interface and through the form read and write the same hidden backing field.
    ''' </summary>
    Public Property CurrentMode As Cydeto.ModernUI.MainForm.UiMode Implements Cydeto.ModernUI.IChildDocument.CurrentMode
    Public TextBackupFileName As String
    ''' <summary>
    ''' As a Short this value is limited to -32768 through 32767; incrementing past the top raises
    ''' an overflow.
    ''' </summary>
    Private nTextBackupCount As Short
    Private nLastMousePress As Short
    Private bUnloading As Boolean
    Private IsInitializing As Boolean
    Public BeingDeactivated As Boolean
    Private _epubReaderDone As Boolean
    Public IsExtractedTextDocument As Boolean
    Public bThumbView As Boolean
    ''' <summary>
    ''' A COM object held WithEvents, so its events reach any handler declared with Handles
    ''' DALNELIOFile as soon as an instance is assigned here.
    ''' </summary>
    Public WithEvents DALNELIOFile As FILESYSTEMLib.KESIFILE
    ''' <summary>
    ''' Typed as Object, so member access on CurrentSection, CurrentPage, NoteSection and
    ''' SoundSection is late-bound: a wrong member name or argument fails at run time when reached,
    ''' not at compile time.
    ''' </summary>
    Public CurrentSection As Object
    Public CurrentPage As Object
    Public NoteSection As Object
    Public HighestNoteID As Integer
    Public SoundSection As Object
    Public HighestSoundID As Integer
    Public OpenFootnoteIndex As Short
    Public SaveState As Short
    Public SaveTop As Integer
    Public SaveLeft As Integer
    Public SaveHeight As Integer
    Public SaveWidth As Integer
    Public AttachedAppObject As Object
    ''' <summary>
    ''' Not WithEvents, so no Handles clause binds through this reference. It also shares its name
    ''' with the Windows Forms TextBox type, which is why dscrTextBox spells that type out in full.
    ''' </summary>
    Public TextBox As AxATX45Lib.AxATX45
    Public NoteRatio As Single
    Public WordListRatio As Single
    Public OutlineRatio As Single
    Public ProofreadingRatio As Single
    Public ColumnNoteUndo As ColumnnoteFiles.ColumnNoteUndo
    Public HLUndo As HyperlinkUndo
    Public undoIndexB4DragNDrop As Integer
    Public HyperlinkPositionUsed As Integer
    Public FileReadOnly As Boolean
    Public LocalPronFile As String
    Public DocEditingEnabled As Boolean
    Public autoSpellEnabled As Boolean
    Public autoSpellSpellCheckQueued As Boolean
    Public FormFileIsDALNELIOFile As Boolean
    Public FormFileIsDaisyFile As Boolean
    Public FormFileIsEPUBFile As Boolean
    Public FormFileIsPicture As Boolean
    Public FormFileIsASCIIText As Boolean
    Public FormFileIsIEControl As Boolean
    Public FormFileIsHelpFile As Boolean
    Public FormFileIsTipFile As Boolean
    Public FileIsColumnNotesFile As Boolean
    Public FileIsBibliographyNoteFile As Boolean
    Public currentFileFormat As Short
    Public currentFileINSOID As Integer
    Public bDisplayingColor As Boolean
    Public bDisplaying150DPIColor As Boolean
    Public strOrgSEKFilename As String
    Public strFormFile As String
    Public strBackupFile As String
    Public FileOpenPassword As String
    Public FileSavePassword As String
    Public FileSaveEncryptionScheme As Object
    Public FileSaveEncryptionKeyLength As Short
    Public eContentFile As Boolean
    Public boolDirty As Boolean
    Public bHLDirty As Boolean
    Public nDirty As Short
    Public bOCRPageDirty As Boolean
    Public bIsUntitled As Boolean
    Public bSaveToUniLib As Boolean
    Public bZoneEdited As Boolean
    Public bPreventDirty As Boolean
    Public bEncryptDirty As Boolean
    Public bDefragCandidate As Boolean
    Public strULPath As String
    Public CopyProtected As Boolean
    Public NoPrinting As Boolean
    Public CopyProtectedLight As Boolean
    Public DocZoomPercent As Short
    Private NoteZoomPercent As Short
    Private ColNoteZoomPercent As Short
    Public DocZoomFactor As Double
    Public bFitToTextWidth As Boolean
    Public bFitToTextHeight As Boolean
    Public bStillSettingUp As Boolean
    Public NumOcrPage As Short
    Public TextPages As Short
    Public nPageOffset As Short
    Private BeforeFirstActivation As Boolean
    Private ControlPressed As Boolean
    Public NumVertLines As Short
    Public RulerMarker As Single
    Public LeftMargin As Short
    Public RightMargin As Short
    Public NumTabStops As Short
    Public ContainsComplexText As Boolean
    Public gSelectStartWord As Integer
    Public gSelectLength As Integer
    Public childDocGuid As System.Guid
    Public SelectedTextForEpubForAudioFileCreation As String
    Public IsMasterDocument As Boolean
    Public IsSubDocument As Boolean
    Public MasterDocument As Short
    Public SubDocumentType As Short
    Public FootnoteID As Integer
    Public IsDictionaryWindow As Boolean
    Public soundID As Integer
    Public nOpenTextOrStickyNotes As Short
    ''' <summary>
    ''' DOCFOCUS, cursorLoc, reviewState, OnlineRefHistoryNode, HighlightInformation and AHDimgTags
    ''' are nested in frmChildDoc itself, so code outside the form names them with the frmChildDoc
    ''' prefix.
    ''' </summary>
    Public lastFocus As frmChildDoc.DOCFOCUS
    Public arrLines() As Ruler.lineStruct
    ''' <summary>
    ''' Const members are implicitly Shared, so other code can read these as
    ''' frmChildDoc.IDXLNLEFTMARGIN and so on without an instance. arrLines is declared without
    ''' bounds and stays Nothing until something sizes it; indexing it before then, even at 0,
    ''' throws NullReferenceException.
    ''' </summary>
    Public Const IDXLNLEFTMARGIN As Short = 0
    Public Const IDXLNRIGHTMARGIN As Short = 1
    Public Const IDXLNRULERHORIZ As Short = 2
    Public arrRulerVert() As Ruler.lineStruct
    Public lsNoteSep As Ruler.lineStruct
    Public arrRulerLabels() As System.Windows.Forms.Label
    Public arrTabStopLabels() As System.Windows.Forms.Label
    Public lsOutlineSep As Ruler.lineStruct
    Public lsProofreadingSep As Ruler.lineStruct
    Public lsColumnNoteSep As Ruler.lineStruct
    Public noteTextContents As System.Collections.ArrayList
    Public notedata As ColumnnoteFiles.ColumnNoteData
    Public gColumnNoteOpened As Boolean
    Public gSecondColCovered As Boolean
    Public gColumnNoteHidden As Boolean
    Public gNoteSnippetOpened As Boolean
    Public noteFileName As String
    Public snippetFileName As String
    Public curSelectedNode As System.Windows.Forms.TreeNode
    Public closedByFootnote As Boolean
    Public closedByReview As Boolean
    Public closedBySplitDraft As Boolean
    Public closedByConceptMap As Boolean
    Public blankTablePicked As Boolean
    Public bDel3rdCol As Boolean
    Public bibliographyData As BibliographyNoteModule.BibliographyNoteWindowData
    Public gBibliographyNoteOpened As Boolean
    Public gBibliographyNoteHidden As Boolean
    Public lsBibliographyNoteSep As Ruler.lineStruct
    ''' <summary>
    ''' Like every unbounded array here it is Nothing until sized, so UBound or indexing on it
    ''' throws before then.
    ''' </summary>
    Private reviewChkState() As frmChildDoc.reviewState
    Public bReviewOpen As Boolean
    Public curColNum As Integer
    Public noteLength As Integer
    Public currentColWidth() As Integer
    Public tableLookIsDirty As Boolean
    Public dgmPalNew As Cydeto.ModernUI.frmDgmPalNew
    Public outlinePalNew As Cydeto.ModernUI.frmOutlinePalNew
    Public showingOutline As Boolean
    Public gShiftDown As Boolean
    Public entireNodeSelected As Boolean
    Public entireNoteSelected As Boolean
    Public outlineClosedDirty As Boolean
    Public bFocusSplitTextbox3 As Boolean
    Public bTextBox3MouseDown As Boolean
    Public bOpenTemplateAsTemplate As Boolean
    Public newtopicbyenter As Boolean
    Public replaceCtrlEnter As Boolean
    Public unZippedFolder As String
    Private gCheckCursorinOutline As Boolean
    Private myMousedown As String
    Private labelResizeStatus As Integer
    Private Const BORDER1 As Short = 0
    Private Const BORDER2 As Short = 1
    Private allListedFound As Boolean
    Private allOptionalWLs As Boolean
    Private entryColWidth As Short
    Private listName As String
    Private listPath As String
    Private conMap As BrainStormer.ConceptMap
    Public CursorLocation As frmChildDoc.cursorLoc
    Public gOutlineDraging As Boolean
    Public gDragFromSnippetToOutline As Boolean
    Public gDragFromFloatingWLToOutline As Boolean
    Private gOutlineSelecting As Boolean
    Private gColnoteSelecting As Boolean
    Private gColnotePrevSelStart As Integer
    Public gColnotePrevChar As Integer
    Public gColnotePrevPar As Integer
    Public gOutlineDragParnumber As Integer
    Public gOutlineDragNode As BrainStormer.ConceptNode
    Public gOutlineDragPartotal As Integer
    Public gOutlineDragingInvalid As Boolean
    Public goutlinesamenode As Boolean
    Public gOutlineDragup As Boolean
    Public gOutlinePrevChar As Integer
    Public gOutlinePrevPar As Integer
    Public gOutlinePrevStart As Integer
    Private bibliographyNoteSelecting As Boolean
    Public responseTitle As String
    Public bSubmittedStatus As Boolean
    Public ULResponseFileName As String
    Public ULMarkupFileName As String
    Public AssignmentDocIndex As Integer
    Public bIsStudentResponseDoc As Boolean
    Public AssignmentID As Guid
    Public ULDocumentID As Guid
    Public reviewAssignment As KWSClasses.KWSAssignment
    Public nMozillaSocket As Short
    Public AttachedAppID As Integer
    Private curPrChkbox As System.Windows.Forms.CheckBox
    Private prChkboxArr() As System.Windows.Forms.CheckBox
    Public colHeaderLabel() As System.Windows.Forms.Label
    Private threeColWidth() As Integer
    Private twoColWidth() As Integer
    Private scrollVValue As Integer
    Private colNoteHeaderActiveColor As System.Drawing.Color
    Private colNoteHeaderInactiveColor As System.Drawing.Color
    Private bibliographyNoteHeaderActiveColor As System.Drawing.Color
    Private bibliographyNoteHeaderInactiveColor As System.Drawing.Color
    Private bibliographyHeaderLabel() As System.Windows.Forms.Label
    ''' <summary>
    ''' OnlineRefLinkCount is an Integer kept apart from the seven OnlineRef arrays below it, none
    ''' of which is sized here, so the count and the array lengths have to be kept in step by the
    ''' code that fills them.
    ''' </summary>
    Private OnlineRefSiteNum As Integer
    Private OnlineRefLinkCount As Integer
    Private OnlineRefLink() As String
    Private OnlineRefDesc() As String
    Private OnlineRefStartPos() As Integer
    Private OnlineRefLen() As Integer
    Private OnlineRefIsExternal() As Boolean
    Private OnlineRefDestinationPos() As Integer
    Private OnlineRefHistory() As frmChildDoc.OnlineRefHistoryNode
    ''' <summary>
    ''' Nine separate arrays, one per annotation kind, each holding the COM annotation type; none is
    ''' sized here, so each is Nothing until filled.
    ''' </summary>
    Private HighlightAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private WordAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private LineAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private SelectAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private NoteAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private PrintAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private SoundAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private BookmarkAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Private HyperlinkAnnotationObjects() As ACCESSIBLEIMAGELib.annotation
    Public objRubberBand As ACCESSIBLEIMAGELib.annotation
    Public objSelectedNote As ACCESSIBLEIMAGELib.annotation
    Public objPropsAnn As ACCESSIBLEIMAGELib.annotation
    Private objFocusAnn As ACCESSIBLEIMAGELib.annotation
    ''' <summary>
    ''' nSelSoundID is Short, whereas HighestSoundID and the SoundIdent entries are Integer;
    ''' converting a value above 32767 into this field raises OverflowException.
    ''' </summary>
    Private nSelSoundID As Short
    Private nSelSoundXOff As Integer
    Private nSelSoundYOff As Integer
    Private nSelSoundMouseX As Integer
    Private nSelSoundMouseY As Integer
    Private nSelSoundXScroll As Integer
    Private nSelSoundYScroll As Integer
    Private nSelSoundVPWidth As Integer
    Private nSelSoundVPHeight As Integer
    Private nSelSoundSIWidth As Integer
    Private nSelSoundSIHeight As Integer
    Private nSelSoundAnchorDim As Short
    Private nSelSoundBTFactor As Short
    Private footOrBubbleNoteAnimState As Short
    Private footOrBubbleNoteDragStartX As Integer
    Private footOrBubbleNoteDragStartY As Integer
    Private footOrBubbleNoteDragMin As Integer
    ''' <summary>
    ''' 514 is the Win32 message number 0x0202 for WM_LBUTTONUP, the left-button release; the
    ''' SendMessage import below can deliver it to a window handle.
    ''' </summary>
    Private Const WM_LBUTTONUP As Short = 514
    Private SkipClickEvent As Boolean
    Public nAppSelectionStart As Integer
    Public nAppSelectionLength As Integer
    Public bContainsAppSelection As Boolean
    Public CloseInterlock As Short
    Public bReplacingText As Boolean
    Public ShowNoteAnns As Boolean
    Public ShowSoundAnns As Boolean
    Public ShowHighlightingAnns As Boolean
    Public ShowCircleAnns As Boolean
    Public ShowCrossOutAnns As Boolean
    Public ShowBookmarkAnns As Boolean
    Public bLoaded As Boolean
    Public CoverageSize As Integer
    Public Coverage As String
    Private rctImageSelection As OCR.Rect
    ''' <summary>
    ''' Both are 0 but index different Win32 tables: PS_SOLID is the solid pen style passed to
    ''' CreatePen, while WHITE_BRUSH is the stock-object index for GetStockObject, which returns the
    ''' white brush.
    ''' </summary>
    Private Const PS_SOLID As Short = 0
    Private Const WHITE_BRUSH As Short = 0
    Private cachedirty As Short
    ''' <summary>
    ''' nNotes is a separate field from the note arrays below, which are declared without bounds, so
    ''' the count and the array sizes are independent and have to be kept matching by the code that
    ''' fills them.
    ''' </summary>
    Private nNotes As Integer
    Private NotePosition() As Integer
    Private NoteTopLeft() As Integer
    Private NoteHeightWidth() As Integer
    Private NoteIdent() As Integer
    Private NoteText() As String
    Private NoteType() As Short
    Private nHighlights As Integer
    Private HighlightStart() As Integer
    Private HighlightLength() As Integer
    Private HighlightColor() As Integer
    Private HighlightType() As Highlight.HighlightType
    Private nLangTags As Integer
    Private LangTagStart() As Integer
    Private LangTagLength() As Integer
    Private LangTagLanguage() As Integer
    Private nSounds As Integer
    Private SoundIdent() As Integer
    Private SoundPosition() As Integer
    Private SoundTopLeft() As Integer
    ''' <summary>
    ''' Temp counterparts of the note, highlight, language-tag and sound fields. NoteTypeTemp holds
    ''' Integer while NoteType holds Short, so values moved back need a narrowing conversion and
    ''' must lie in -32768 to 32767. Highlights use a List of HighlightInformation here instead of
    ''' four arrays, and it is Nothing until created.
    ''' </summary>
    Private nNotesTemp As Integer
    Private NotePositionTemp() As Integer
    Private NoteIdentTemp() As Integer
    Private NoteHeightWidthTemp() As Integer
    Private NoteTopLeftTemp() As Integer
    Private NoteTextTemp() As String
    Private NoteTypeTemp() As Integer
    Private HighlightInfoTemp As System.Collections.Generic.List(Of frmChildDoc.HighlightInformation)
    Private nLangTagsTemp As Integer
    Private LangTagStartTemp() As Integer
    Private LangTagLengthTemp() As Integer
    Private LangTagLanguageTemp() As Integer
    Private nSoundsTemp As Integer
    Private SoundIdentTemp() As Integer
    Private SoundPositionTemp() As Integer
    ''' <summary>
    ''' Bookmarks have no Temp counterpart, unlike notes, highlights, language tags and sounds.
    ''' </summary>
    Private nBookmarks As Integer
    Private ClickedBookmark As Integer
    Private BookmarkPosition() As Integer
    Private BookmarkPage() As Integer
    Private sDocStickyAnnFontName As String
    Private nDocStickyAnnFontSize As Short
    Private bDocStickyAnnFontBold As Boolean
    Private bDocStickyAnnFontItalic As Boolean
    Private oDocStickyAnnForeColor As Short
    Private oDocStickyAnnBackColor As Short
    Public sDocStickyAnnReadingOrder As String
    Private sDocTextAnnFontName As String
    Private nDocTextAnnFontSize As Short
    Private bDocTextAnnFontBold As Boolean
    Private bDocTextAnnFontItalic As Boolean
    Private oDocTextAnnForeColor As Short
    Public sDocTextAnnReadingOrder As String
    Private arrAHDImgTags() As frmChildDoc.AHDimgTags
    Private numAHDImgTags As Short
    Private parsingAHDHTML As Short
    Private nTTPopupImageX As Integer
    Private nTTPopupImageY As Integer

#Region "Program Accessible Properties (unpartialed)"

#End Region

    ''' <summary>
    ''' Declared without New, so the list is Nothing until created and any Add or Contains before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private PressedKeys As System.Collections.Generic.List(Of Short)
    ''' <summary>
    ''' Point and Size are structures, so fClickLocation and fClickSize start at zero rather than
    ''' Nothing, while fClickOwner, a String, starts as Nothing.
    ''' </summary>
    Private fClickLocation As System.Drawing.Point
    Private fClickCount As Integer
    Private fClickDelay As Integer
    Private fClickOwner As String
    Private fClickDown As Boolean
    Private fClickSize As System.Drawing.Size

    ''' <summary>
    ''' Binds the ANSI entry point SendMessageA. lParam is ByRef, so the address of the caller's
    ''' Integer is passed and the target can write back into it; the call blocks until the target
    ''' window's procedure returns.
    ''' </summary>
    Private Declare Function SendMessage Lib "User32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer
    ''' <summary>
    ''' SetCapture routes mouse input to the given window until ReleaseCapture runs or another
    ''' window takes capture, so each capture taken needs a matching release or mouse input keeps
    ''' going to this window.
    ''' </summary>
    Private Declare Function SetCapture Lib "User32" (ByVal hWnd As Integer) As Integer
    Private Declare Function ReleaseCapture Lib "User32" () As Integer
    ''' <summary>
    ''' CreatePen returns a GDI handle that has to be freed with DeleteObject, and SelectObject
    ''' returns the object it displaced, which should be selected back before the pen is deleted;
    ''' stock objects need no deletion. Rectangle outlines with the selected pen and fills with the
    ''' selected brush: with a width-1 solid pen and the white stock brush, Rectangle(hdc, 10, 10,
    ''' 50, 30) covers pixels 10 to 49 across and 10 to 29 down, excluding the right and bottom
    ''' edges, filled white.
    ''' </summary>
    Private Declare Function CreatePen Lib "gdi32" (ByVal nPenStyle As Integer, ByVal nWidth As Integer, ByVal crColor As Integer) As Integer
    Private Declare Function SelectObject Lib "gdi32" (ByVal hdc As Integer, ByVal hObject As Integer) As Integer
    Private Declare Function GetStockObject Lib "gdi32" (ByVal nIndex As Integer) As Integer
    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer
    Private Declare Function Rectangle Lib "gdi32" (ByVal hdc As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Integer
End Class
