' Declares, as a Friend interface visible only inside its own assembly, the commands a main-menu
' host can call on one implementing object, grouped by comments into file, edit, view, note,
' tools, dictionary, help, online and scanning sections. Most members are parameterless Subs.
' Members that open or create a window are Functions that return that Form to the caller.
' InitO3Bridge receives the menu strip by reference. An interface holds no code, so all behaviour
' and any shared state live in the implementing class.
Option Explicit On
Namespace ModernUI
Friend Interface IO3Bridge


    ''' <summary>
    ''' Because mm is ByRef, an implementation may replace the caller's MainMenuStrip variable, not
    ''' just change the strip it points to; the Boolean result is left for the caller to test.
    ''' </summary>
    Function InitO3Bridge(ByRef mm As MainMenuStrip) As Boolean

    'file menu
    Function OpenAnyFile(strPath As String) As Form
    Function OpenAnyFileFromDirectory(startDirectory As String) As Form
    Function OpenFromLibrary() As Form
    Sub StartReading()
    Sub StopReading()
    Sub ReadFastForward()
    Sub ReadingRewind()
    Function CreateBlankDraft() As Form
    Function CreateDraftFromTemplate() As Form
    Function CreateBlankBrainStorm() As Form
    Function CreateBrainStormFromTemplate() As Form
    Function CreateBlankOutline() As Form
    Function CreateOutlineFromTemplate() As Form
    Function CreateNewImage() As Form
    Function CreateNewColumnNotes() As Form
    Function CreateNewBibliographyNotes() As Form
    Sub StartScanning()
    Function IsReadingAudible() As Boolean
    Sub SetReadingAudible(bAudible As Boolean)

    Sub CloseDoc()
    Sub SaveDoc()
    Sub SaveDocAs()
    Sub SaveDocPartial()
    Sub SaveToLibrary()
    Function ExtractNotesAndHighlights() As Form
    Sub ExtractHighlightsToColNotes()
    Sub ExtractColNotesToOutline()
    Function ExtractText() As Form
    Sub ExtractHighlightsToVocab()

    Sub FileJoin()
    ''' <summary>
    ''' Returns a Short, so the document number an implementation reports is limited to the range
    ''' -32768 to 32767.
    ''' </summary>
    Function ActiveDocumentNum() As Short
    Sub OpenWithWordPad()

    Sub OpenWithWord()
    Sub MailAsText()
    Sub MailAsAttachment()
    Sub FilePrint()
    Sub FileProps()
    Sub CreateAudioFile()
    Sub MonitorAudio()
    Sub ShowAccount()
    Sub ChangeUser()
    Sub FileExit()

    'edit menu
    Sub EditUndo()
    Sub EditCut()
    Sub EditCopy()
    Sub EditPaste()
    Sub EditSelectAll()
    Sub SelectImage()
    Sub InsertPageBreak()
    ''' <summary>
    ''' Spacing and alignment arrive as Short codes rather than enums, so the interface itself does
    ''' not restrict which values callers pass.
    ''' </summary>
    Sub ChangeLineSpacing(spacing As Short)
    Sub ChangeAlignment(alignment As Short)
    Sub InsertPicture()
    Sub ShowPictureProps()
    Sub FieldText()
    Sub EnableEditing()
    Sub MoveExistingPage()
    Sub ChangeUnderlyingWord()
    Sub EditUnderlyingText()
    Sub FindObject()
    Sub ReplaceText()
    ''' <summary>
    ''' Takes the two vocabulary menu items as ToolStripMenuItem references, so the implementation
    ''' works on those exact menu objects.
    ''' </summary>
    Sub SetVocabTSItems(tsVocHL As ToolStripMenuItem, tsVocFind As ToolStripMenuItem)

    'view menu
    Sub FitToTextWidth()
    Sub FitToTextHeight()
    Sub FitToWidth()
    Sub FitToHeight()
    Sub FitToPage()
    Sub ZoomIn()
    Sub ZoomOut()
    Sub ZoomTo100()
    Sub ZoomToMyZoom()
    Sub RotateLeft()
    Sub RotateRight()
    Sub Rotate180()
    Sub GoToFirstPage()
    Sub GoToLastPage()
    Sub PageAhead()
    Sub PageBack()
    Sub GoToPage()
    Sub SetPageNumber()
    Sub ThumbNailPage()
    Sub ThumbNailView()
    Sub ThumbNailSize(iSize As Short)
    Sub PageViewRemember()
    Sub PageViewForget()
    Sub AnnotationShowNotes()
    Sub AnnotationShowVoiceNotes()
    Sub AnnotationShowHighlights()
    Sub AnnotationShowCircles()
    Sub AnnotationShowCrossOut()
    Sub AnnotationShowBookmarks()
    Sub MagnifySpokenWord()
    Sub ToggleLeftToolbar()
    Sub ToggleTopToolbar()
    Sub ToggleTopRibbon()
    ''' <summary>
    ''' strText and the Short color come in by value. The Optional ByRef strSpeak defaults to an
    ''' empty string, so callers may omit it or pass a variable that the implementation can
    ''' overwrite.
    ''' </summary>
    Sub HighlightCommonCode(bChecked As Boolean, strText As String, color As Short, type As Highlight.HighlightType, Optional ByRef strSpeak As String = "")

    'note menu
    Function GetMessage(msgID As Short) As String
    Sub AddFootNote()
    Sub AddStickyNote()
    Sub AddBubbleNote()
    Sub AddTextNote()
    Sub CloseFootNote()
    Sub AddVoiceNote()
    Sub DeleteNote()
    Sub HandleBookmarks()
    Sub NoteOptions()

    'tools menu
    Sub CheckSpelling()
    Sub RankedSpelling()
    Sub WordPrediction()
    Sub FloatingWordLists()
    Sub FillInBlanks()
    Sub EditPronunciation()
    Sub ShowUsageLog()
    Function OpenColumnNotes() As Form
    Sub OpenNoteSnippets()
    Sub AddEditHyperLink()
    Sub ShowOptions()
    Sub ShowLockFeatures()
    Sub ShowCustomizeRMB()
    Sub CloseAll(bRefOnly As Boolean)

    'dictionary menu
    Sub GetDefinition()
    Sub GetSynonyms()
    Sub GetSyllables()
    Sub GetWordPicture()
    Sub GetHumanPronunciation()

    Function LookUpTypedWord() As Form
    Sub SpellWord()

    'help menu
    Sub ShowHelpTopics()
    Function TipOfTheDay(increment As Short, tipID As Short) As Form
    Function ShowHelpTutorial() As Form
    Sub ShowK3000About()

    'online menu
    Sub BookSearch()
    Sub MagazineSearch()
    Sub OnlineReferenceLookUp()
    Sub OnlineReferenceHistory()
    Sub TranslateText()
    Sub OnlineUpdate()

    'scanning
    Sub NewScan()
    Sub RescanPage()
    Sub InsertPage()
    Sub PreviewCam()
    Sub InsertImage()
    Sub DeletePage()
    Sub EditCorrections()
    Sub ReRecognizePage()
    Sub ToggleColorScan()
    Sub ToggleDoubleSided()
    Sub ToggleTwoPageMode()
    Sub StartScanrepeatedly()
    Sub SelectScanner()
    Sub SetScannedImageSize()
    Sub OptimizeScan()
    Sub SetImageFillColor(colorCode As Short)
    Sub PickImageFillColor()
    ''' <summary>
    ''' Both Toggle functions take the requested state and hand back a Boolean, so the caller can
    ''' check the outcome instead of assuming the request took effect.
    ''' </summary>
    Function ToggleZoneEditor(bEnable As Boolean) As Boolean
    Function ToggleHeaderFooterEditor(bEnable As Boolean) As Boolean
    Sub DoTagLanguageClick()
    Function OpenExistingBibliographyNotes() As Form
    ''' <summary>
    ''' The (sender As Object, e As EventArgs) signature matches System.EventHandler, so this member
    ''' can be attached to a control event with AddressOf as well as called directly.
    ''' </summary>
    Sub ToggleSpeechToText(sender As Object, e As EventArgs)
    Sub GenerateBibliography()

End Interface
End Namespace
