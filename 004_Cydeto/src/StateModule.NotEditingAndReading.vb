' Sets which commands are shown, enabled and checked for four non-editing states: the ePub reader
' view, a document that is not being edited, an active scan, and reading aloud. Each routine runs
' a long series of EnableFeature, ShowFeature and CheckFeature calls on ButtonFeature members,
' plus a few on ComboFeature and TextFeature. When the same feature is set twice, the later call
' wins, so the order of steps matters. Documents are reached through Document(tag), and most
' per-document work is guarded by tag > 0. EnableRMBZoom is shared, and UpdateDocViewButtons works
' out the view buttons from the document's current view.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports K3LocalReadTheWebHost
Imports System.IO
Imports System.Security.Principal

Partial Module StateModule
    ''' <summary>
    ''' Sets the commands for a document shown in the ePub reader view and returns at once for any
    ''' other view. Under On Error Resume Next, a failing call skips only its own statement, so the
    ''' remaining features are still set and a partial update is possible.
    ''' </summary>
    Private Sub SetStateKePubReader(ByVal DocTag As Short)
        On Error Resume Next
        ' Returns while the application is unloading, before any form or document is touched.
        If gAppUnloading Then Exit Sub
        If Document(DocTag).GetDocView <> frmChildDoc.DOCVIEW.epubReader Then Exit Sub
        Dim bNormalView As Boolean = (Document(DocTag).GetDocView = frmChildDoc.DOCVIEW.normal)
        ' not editing when docking pane or scanning is visible
        If CheckGUIOCRInProgress() Then ChangeGUIOcrDone()
        Dim bHasFile As Boolean = False
        Dim bHasPages As Boolean = False
        Dim bScanning As Boolean = False
        ' The scanner check runs once here and is reused for ScannedPageSize, ScanRepeatedly and
        ' NewImageFile. ScanOptimization and SelectScanner use the separate SomeScannerAvailable
        ' check instead.
        Dim bScannerAvailable As Boolean = ScannerAvailable()
        Dim bIsSplitTextbox3Focused As Boolean = Document(DocTag).bFocusSplitTextbox3
        ' Editing needs an editable document and an unfocused third split text box. For example,
        ' an editable document with bFocusSplitTextbox3 True gives False, so the writing tools go
        ' off and the note button is disabled.
        Dim bEditingEnabled As Boolean = Document(DocTag).IsEditable() And Not bIsSplitTextbox3Focused
        If bIsSplitTextbox3Focused Then DisableNoteButton(DocTag)
        EnableWritingTools(bEditingEnabled)
        ' Language tools stay on for a dictionary window even when editing is off.
        EnableLanguageTools(bEditingEnabled Or Document(DocTag).IsDictionaryWindow)
        SetZoomChoices(False)
        SetImageFillUI()
        '========================================================================================
        '••• Active only when a document is open and not editing
        If Not ProductExpired Then
            ' allow reading even if no document is open, we can open new image file and read that
            ShowFeature(ButtonFeature.StartReading, True)
            ' Everything from here to the matching End If runs only while the product has not
            ' expired. An expired product leaves these commands in whatever state earlier calls
            ' gave them. StartReading depends on ReadingEnabled, while Pause, ReadBack and
            ' ReadForward are enabled unconditionally.
            EnableFeature(ButtonFeature.StartReading, ReadingEnabled)
            ShowFeature(ButtonFeature.PauseReading, True)
            EnableFeature(ButtonFeature.ReadBack, True)
            EnableFeature(ButtonFeature.ReadForward, True)
            ' 28005 - Mimic F3 and F4 by enabling Stop and Start on RMB
            ShowFeature(ButtonFeature.PauseReadingRMB, True)
            ' The RMB Pause is always enabled here, and the RMB Start mirrors the main Start
            ' button by also following ReadingEnabled.
            EnableFeature(ButtonFeature.PauseReadingRMB, True)
            ShowFeature(ButtonFeature.StartReadingRMB, True)
            EnableFeature(ButtonFeature.StartReadingRMB, ReadingEnabled)
            'silent reading is always off when scanning, otherwise it is on
            frmStartupControls1.Omni3000AppBar1.ButtonState(OMNI3000AppBar.BUTTONS.btnSilentReading, OMNI3000AppBar.BUTTON_STATE.TTS_OFF)
            'audible reading
            frmStartupControls1.Omni3000AppBar1.ButtonState(OMNI3000AppBar.BUTTONS.btnAudibleReading, OMNI3000AppBar.BUTTON_STATE.TTS_EXPECTS_PAUSE)
            ' Thumbnails are hidden and disabled both as a feature and through
            ' EnablePageThumbnail.
            ShowFeature(ButtonFeature.ThumbnailView, False)
            EnableFeature(ButtonFeature.PageThumbnail, False)
            EnableFeature(ButtonFeature.ThumbnailView, False)
            EnablePageThumbnail(False)
            ' In this view only creating, opening and closing files are offered; every save, send
            ' and export command is turned off.
            EnableFeature(ButtonFeature.NewDraft, True)
            EnableFeature(ButtonFeature.Open, True)
            EnableFeature(ButtonFeature.OpenFromComputer, True)
            EnableFeature(ButtonFeature.OpenFromLibrary, True)
            EnableFeature(ButtonFeature.SaveToLibrary, False)
            ' Copying to Google Drive is disabled through the client's own helper rather than
            ' through EnableFeature.
            GoogleDriveClient.EnableGoogleDriveFeatures(False, ButtonFeature.CopyToGoogleDrive)
            EnableFeature(ButtonFeature.Save, False)
            EnableFeature(ButtonFeature.SaveAs, False)
            EnableFeature(ButtonFeature.SaveToComputer, False)
            EnableFeature(ButtonFeature.SavePageRange, False)
            ShowFeature(ButtonFeature.SendTo, False)
            EnableFeature(ButtonFeature.SendToMailRecipientAsText, False)
            EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, False)
            EnableFeature(ButtonFeature.Close, True)
            EnableFeature(ButtonFeature.ExtractAnnotations, False)
            EnableFeature(ButtonFeature.BrainstormView, False)
            EnableFeature(ButtonFeature.OutlineView, False)
            EnableFeature(ButtonFeature.DraftView, False)
            EnableFeature(ButtonFeature.SplitScreenView, False)
            EnableFeature(ButtonFeature.ReviewView, False)
            EnableFeature(ButtonFeature.MagnifySpokenWord, True)
            EnableFeature(ButtonFeature.FloatingWordLists, False)
            EnableFeature(ButtonFeature.TipOfTheDay, True)
            ' Note snippets are offered only when no snippet is already open and the document is
            ' not the tip file.
            EnableFeature(ButtonFeature.NoteSnippets, Not Document(DocTag).gNoteSnippetOpened And Not Document(DocTag).FormFileIsTipFile)
            ShowFeature(ButtonFeature.OpenWithEditor, False)
            ' The following are column notes and bibliography notes object menu Commands, they are always disabled in ePub Reader mode
            Dim bEnableColumnNote As Boolean = False
            ' Both flags are constant False, so opening or creating notes files is never offered
            ' here. Save, close and join instead follow gColumnNoteOpened and
            ' gBibliographyNoteOpened, so a notes file opened earlier can still be saved or
            ' closed.
            Dim bEnableBibliography As Boolean = False
            EnableFeature(ButtonFeature.OpenColumnNotes, bEnableColumnNote)
            ' The ColumnNotes command itself stays enabled regardless of the flags above.
            EnableFeature(ButtonFeature.ColumnNotes, True)
            EnableFeature(ButtonFeature.NewColumnNotesFile, bEnableColumnNote)
            EnableFeature(ButtonFeature.NewColumnNotes, bEnableColumnNote)
            EnableFeature(ButtonFeature.SaveColumnNotes, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.SaveColumnNotesAs, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.SaveColumnNoteToUL, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.SaveColumnNoteToGoogleDrive, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.CloseColumnNotes, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.JoinColumnNotes, Document(DocTag).gColumnNoteOpened)
            EnableFeature(ButtonFeature.NewBibliographyNotes, bEnableBibliography)
            EnableFeature(ButtonFeature.OpenBibliographyNotes, bEnableBibliography)
            EnableFeature(ButtonFeature.CloseBibliographyNotes, Document(DocTag).gBibliographyNoteOpened)
            EnableFeature(ButtonFeature.SaveBibliographyNotes, Document(DocTag).gBibliographyNoteOpened)
            EnableFeature(ButtonFeature.SaveBibliographyNotesAs, Document(DocTag).gBibliographyNoteOpened)
            EnableFeature(ButtonFeature.GenerateBibliography, Document(DocTag).gBibliographyNoteOpened)
            ' The following are File Bar File menu Commands, they are always disabled when a document is read-only
            EnableFeature(ButtonFeature.ExtractHighlightsToColumnNotes, False)
            ' The extraction, join and find commands are all off. Help videos, options and library
            ' configuration remain available.
            EnableFeature(ButtonFeature.ExtractColumnNotesToOutline, False)
            EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, False)
            EnableFeature(ButtonFeature.ExtractText, False)
            EnableFeature(ButtonFeature.JoinFiles, False)
            EnableFeature(ButtonFeature.HowToVideos, True)
            EnableFeature(ButtonFeature.Find, False)
            EnableFeature(ButtonFeature.Options, True)
            EnableFeature(ButtonFeature.ConfigureLibrary, True)
            ' Image selection and Undo are turned off for the reader view; quick picks are turned
            ' on.
            EnableFeature(ButtonFeature.ImageSelector, False)
            EnableFeature(ButtonFeature.ImageSelectorRMB, False)
            EnableFeature(ButtonFeature.Undo, False)
            QuickPicks.EnableQuickPicks(True)
            ' Scanning controls are touched only when no scan is running, so an active scan keeps
            ' the state that SetStateScanning gave it.
            If Not CheckGUIIsScanning() Then
                ShowScanningControls(False)
                EnableFeature(ButtonFeature.RescanPage, False)
                EnableFeature(ButtonFeature.RerecognizePage, False)
                EnableFeature(ButtonFeature.ZoneEdit, False)
                EnableFeature(ButtonFeature.ZoneEditRMB, False)
                EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
                EnableFeature(ButtonFeature.InsertScannedPage, False)
                ' Page size and repeated scanning need ScannerAvailable, while optimization and
                ' scanner selection need only SomeScannerAvailable. The two checks can therefore
                ' differ.
                EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvailable)
                EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
                EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())
                '28005 - allow scan repeatedly if a scanner is available
                EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable)
            End If
            ' A new image file needs a scanner; this line runs inside the non-expired block.
            EnableFeature(ButtonFeature.NewImageFile, (bScannerAvailable) And Not ProductExpired)
        End If
        '========================================================================================
        '••• Inactive commands
        EnableFeature(ButtonFeature.RememberPageView, False)
        ' These commands and the product registration entry below are set whether or not the
        ' product has expired.
        EnableFeature(ButtonFeature.ForgetPageView, False)
        EnableFeature(ButtonFeature.InsertPicture, False)
        EnableFeature(ButtonFeature.PictureProperties, False)
        EnableFeature(ButtonFeature.ProductRegistration, True)
        '========================================================================================
        '••• Clipboard commands
        EnableCopy(False)
        ' Copy and highlight are off, and printing is disabled while audio file creation stays
        ' enabled.
        EnableHighlight(False)
        EnableFeature(ButtonFeature.Print, False)
        EnableFeature(ButtonFeature.CreateAudioFile, True)
        EnableFeature(ButtonFeature.SelectAll, False)
        '=========================================================================================
        '••• document commands
        EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
        ' Word and text correction, find and replace, and page deletion are all unavailable in the
        ' reader view.
        EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        EnableFeature(ButtonFeature.EditUnderlyingText, False)
        EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
        EnableFeature(ButtonFeature.CorrectRecognition, False)
        EnableFeature(ButtonFeature.FindText, False)
        EnableFeature(ButtonFeature.ReplaceText, False)
        EnableFeature(ButtonFeature.FindObject, False)
        EnableFeature(ButtonFeature.DeletePage, False)
        '=========================================================================================
        '••• Active if document is open
        EnableFeature(ButtonFeature.EnableEditing, False)
        ' Fit, rotate and invert modes are disabled, but every zoom control, including the combo,
        ' is enabled. The reader view therefore changes size only through zoom.
        EnableFeature(ButtonFeature.FitToTextWidth, False)
        EnableFeature(ButtonFeature.FitToTextHeight, False)
        EnableFeature(ButtonFeature.FitToWidth, False)
        EnableFeature(ButtonFeature.FitToHeight, False)
        EnableFeature(ButtonFeature.FitToPage, False)
        EnableFeature(ButtonFeature.RotateViewRight, False)
        EnableFeature(ButtonFeature.RotateViewLeft, False)
        EnableFeature(ButtonFeature.InvertView, False)
        EnableFeature(ComboFeature.Zoom, True)
        EnableFeature(ButtonFeature.ZoomIn, True)
        EnableFeature(ButtonFeature.ZoomOut, True)
        EnableFeature(ButtonFeature.Zoom100, True)
        EnableFeature(ButtonFeature.ZoomMyZoom, True)
        ' Turns on the full set of RMB zoom presets listed in EnableRMBZoom.
        EnableRMBZoom(True)
        EnableBarToggleItems(True)
        ' disable these only if a document is actually loaded
        If DocTag > 0 Then
            ' The flag is constant False, so with a document loaded all six presentation toggles
            ' are disabled. With DocTag of 0 or less, they keep their previous state.
            Dim bDisablePresentation As Boolean = False
            EnableFeature(ButtonFeature.ShowNotes, bDisablePresentation)
            EnableFeature(ButtonFeature.ShowVoiceNotes, bDisablePresentation)
            EnableFeature(ButtonFeature.ShowHighlights, bDisablePresentation)
            EnableFeature(ButtonFeature.ShowCircles, bDisablePresentation)
            EnableFeature(ButtonFeature.ShowCrossOut, bDisablePresentation)
            EnableFeature(ButtonFeature.ShowBookmarks, bDisablePresentation)
        End If
        EnableFeature(ButtonFeature.FileProperties, False)
        ' Word lookup tools (definition, picture, synonyms, syllables, spelling) are enabled
        ' together with their RMB forms. Pronunciation, spell check and word prediction stay off.
        EnableFeature(ButtonFeature.GetDefinition, True)
        EnableFeature(ButtonFeature.GetDefinitionRMB, True)
        EnableFeature(ButtonFeature.GetPicture, True)
        EnableFeature(ButtonFeature.GetPictureRMB, True)
        EnableFeature(ButtonFeature.GetSynonyms, True)
        EnableFeature(ButtonFeature.GetSynonymsRMB, True)
        EnableFeature(ButtonFeature.GetSyllables, True)
        EnableFeature(ButtonFeature.GetSyllablesRMB, True)
        EnableFeature(ButtonFeature.SpellWord, True)
        EnableFeature(ButtonFeature.HumanPronunciation, False)
        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellWordRMB, True)
        EnableFeature(ButtonFeature.WordPrediction, False)
        EnableFeature(ButtonFeature.TrainWordPredictionRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)
        EnableFeature(TextFeature.TextPage, False)
        ' The page number box, first/last page, go-to and page numbering are off, but Next and
        ' Previous page stay enabled. SetPageControlVisibility(False) then hides the page control.
        EnableFeature(TextFeature.FirstPage, False)
        EnableFeature(TextFeature.LastPage, False)
        EnableFeature(ButtonFeature.GoToPage, False)
        EnableFeature(ButtonFeature.SetPageNumber, False)
        EnableFeature(ButtonFeature.NextPage, True)
        EnableFeature(ButtonFeature.PreviousPage, True)
        EnableFeature(ButtonFeature.ReadTheWeb, True)
        EnableFeature(ButtonFeature.ScreenshotReader, True)
        ' The math reader follows MathReaderEnabled, unlike the other two readers, which are
        ' always enabled here.
        EnableFeature(ButtonFeature.MathReader, MathReaderEnabled)
        SetPageControlVisibility(False)
        ' This runs last, so any feature it sets takes precedence over the values set above.
        ChangeGUIAudibleReading()
    End Sub
    ''' <summary>
    ''' Works out the current document view and sets the enabled and checked state of the five view
    ''' buttons. With docTag of 0 or less, all flags stay False, so every button ends up disabled
    ''' and unchecked.
    ''' </summary>
    Private Sub UpdateDocViewButtons(ByVal docTag As Short)
        Dim bBrainstorming As Boolean = False
        Dim bOutlining As Boolean = False
        Dim bDraftingOrSplitScreening As Boolean = False
        Dim bSplitScreening As Boolean = False
        Dim bReviewing As Boolean = False
        ' image bag is visible when the returned ImageControl is not nothing
        ' when ImageControls is non-nothing, the visible state varies according to
        ' user selection (Drafting vs. Split Screening)
        Dim bImageVisible As Boolean = False
        Dim bConceptMapLoaded As Boolean
        If (DocTag > 0) Then
            ' Holds True when the image control is hidden; the Draft button can be checked only in
            ' that case.
            bImageVisible = Not Document(DocTag).ImageControl.Visible
            ' Any view other than brainstorm or outline, including normal or reader views, counts
            ' as the drafting family.
            Dim eDocumentView = Document(DocTag).GetDocView()
            If (eDocumentView = frmChildDoc.DOCVIEW.brainstorm) Then
                bBrainstorming = True
            ElseIf (eDocumentView = frmChildDoc.DOCVIEW.outline) Then
                bOutlining = True
            Else
                bDraftingOrSplitScreening = True
            End If
            ' Split screen needs a concept map that is either already present or stored in the
            ' file.
            bConceptMapLoaded = Document(DocTag).ConceptMapPresent() Or Document(DocTag).FileHasConceptMap()
            ' Split screening and reviewing are drafting-family subdocuments told apart by
            ' SubDocumentType. For example, a review subdocument gives bReviewing True and
            ' bSplitScreening False: Draft is enabled but unchecked, and Review is checked and
            ' disabled.
            bSplitScreening = bDraftingOrSplitScreening And Document(DocTag).IsSubDocument And (Document(DocTag).SubDocumentType = SubDocumentType.splitScreenType)
            bReviewing = bDraftingOrSplitScreening And Document(DocTag).IsSubDocument And (Document(DocTag).SubDocumentType = SubDocumentType.ReviewDocument)
        End If
        ' Each view button is enabled only when that view is not already active, the product has
        ' not expired, and a document exists. Its check mark shows the active view.
        EnableFeature(ButtonFeature.BrainstormView, Not bBrainstorming And Not ProductExpired And (docTag > 0))
        CheckFeature(ButtonFeature.BrainstormView, bBrainstorming)
        EnableFeature(ButtonFeature.OutlineView, Not bOutlining And Not ProductExpired And (docTag > 0))
        CheckFeature(ButtonFeature.OutlineView, bOutlining)
        ' Draft is enabled outside the drafting family and also from split screen or review, which
        ' gives a way back to plain drafting.
        EnableFeature(ButtonFeature.DraftView, (Not bDraftingOrSplitScreening Or (bSplitScreening Or bReviewing)) And Not ProductExpired And (DocTag > 0))
        ' Draft is checked only for plain drafting with the image control hidden, never for split
        ' screen or review.
        CheckFeature(ButtonFeature.DraftView, bImageVisible And bDraftingOrSplitScreening And Not bSplitScreening And Not bReviewing)
        EnableFeature(ButtonFeature.SplitScreenView, bConceptMapLoaded And Not bSplitScreening And Not ProductExpired And DocTag > 0)
        CheckFeature(ButtonFeature.SplitScreenView, bSplitScreening)
        ' Review is gated on the drafting family and on a document, but not on ProductExpired.
        EnableFeature(ButtonFeature.ReviewView, (DocTag > 0) And Not bReviewing And bDraftingOrSplitScreening)
        CheckFeature(ButtonFeature.ReviewView, bReviewing)
        If DocTag > 0 Then
            ' For a visible image control, a tip or help file, or a dictionary window, all five
            ' buttons are cleared afterwards, overriding everything set above.
            Dim bDisableIt As Boolean = Document(DocTag).ImageControl.Visible Or Document(DocTag).FormFileIsTipFile Or Document(DocTag).FormFileIsHelpFile Or Document(DocTag).IsDictionaryWindow
            If bDisableIt Then
                EnableFeature(ButtonFeature.DraftView, False)
                CheckFeature(ButtonFeature.DraftView, False)
                EnableFeature(ButtonFeature.SplitScreenView, False)
                CheckFeature(ButtonFeature.SplitScreenView, False)
                EnableFeature(ButtonFeature.BrainstormView, False)
                CheckFeature(ButtonFeature.BrainstormView, False)
                EnableFeature(ButtonFeature.OutlineView, False)
                CheckFeature(ButtonFeature.OutlineView, False)
                EnableFeature(ButtonFeature.ReviewView, False)
                CheckFeature(ButtonFeature.ReviewView, False)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Applies one value to all ten RMB zoom items. Enable is passed ByRef but is only read.
    ''' </summary>
    Public Sub EnableRMBZoom(ByRef Enable As Boolean)
        EnableFeature(ButtonFeature.ZoomRMB, Enable)
        EnableFeature(ButtonFeature.ZoomIn10RMB, Enable)
        EnableFeature(ButtonFeature.ZoomOut10RMB, Enable)
        EnableFeature(ButtonFeature.ZoomToMyZoomRMB, Enable)
        EnableFeature(ButtonFeature.Zoom75RMB, Enable)
        EnableFeature(ButtonFeature.Zoom100RMB, Enable)
        EnableFeature(ButtonFeature.Zoom200RMB, Enable)
        EnableFeature(ButtonFeature.Zoom300RMB, Enable)
        EnableFeature(ButtonFeature.Zoom400RMB, Enable)
        EnableFeature(ButtonFeature.Zoom500RMB, Enable)
    End Sub
    ''' <summary>
    ''' Puts the commands into the read-only state for a document. bPreventGUIUpdates suppresses the
    ''' whole update, and DocTag is passed ByRef but only read.
    ''' </summary>
    Public Sub ChangeGUINotEditing(ByRef DocTag As Short)
        On Error Resume Next
        If bPreventGUIUpdates Then Exit Sub
        ' Clears the preserve-selection bit so a later state change does not keep the old
        ' selection.
        SetGUIBit(GUI_STATE_bits.gPreserveSelection, False)
        If DocTag > 0 Then TextBoxReadOnly(DocTag)
        EnableWritingTools(False)
        ' Language tools stay available only for a dictionary window; with no document they are
        ' left as they were.
        If DocTag > 0 Then EnableLanguageTools(Document(DocTag).IsDictionaryWindow)
        EnableFeature(ButtonFeature.Save, False)
        EnableFeature(ButtonFeature.SaveToComputer, False)
        Dim bSaveAs As Boolean
        Dim bCopy As Boolean
        If DocTag > 0 Then
            ' An eContentFile blocks both copying and Save As, and an IE control blocks Save As.
            ' For example, eContentFile True gives bCopy and bSaveAs False, which disables Save As
            ' and both mail sends.
            bCopy = GUIModule.IsCopyAllowed(DocTag) AndAlso Not Document(DocTag).eContentFile
            bSaveAs = Not Document(DocTag).IsDisplayingIEControl AndAlso Not Document(DocTag).eContentFile
        Else
            bSaveAs = False
            bCopy = False
        End If
        EnableFeature(ButtonFeature.SaveAs, bSaveAs)
        ' Sending by mail follows the same rule as Save As.
        EnableFeature(ButtonFeature.SendToMailRecipientAsText, bSaveAs)
        EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bSaveAs)
        ' With Option Strict Off, any nonzero tag passes this test. The Nothing check then guards
        ' the document access.
        If DocTag Then
            If Document(DocTag) IsNot Nothing Then
                ' Save Page Range is allowed when copying is allowed or the document is only
                ' lightly copy-protected, but never while the note text box is the active text
                ' box. With DocTag 0 it is left untouched.
                EnableFeature(ButtonFeature.SavePageRange, (bCopy Or Document(DocTag).CopyProtectedLight) AndAlso Document(DocTag).TextBox IsNot Document(DocTag).noteTextBox)
            End If
        End If
        EnableFeature(ButtonFeature.IncreaseWordSpacing, False)
        EnableFeature(ButtonFeature.DecreaseWordSpacing, False)

        If DocTag > 0 Then
            With Document(DocTag)
                ' Image selection needs a displayed picture and copy permission.
                EnableFeature(ButtonFeature.ImageSelector, .IsDisplayingPicture() And GUIModule.IsCopyAllowed(DocTag))
                EnableFeature(ButtonFeature.ImageSelectorRMB, .IsDisplayingPicture() And GUIModule.IsCopyAllowed(DocTag))
                ' With TextBox1 visible, an ordinary document shows a disabled ruler, while a help
                ' file or dictionary window hides it. If TextBox1 is hidden, the ruler is left
                ' alone.
                If .TextBox1.Visible Then
                    If Not .FormFileIsHelpFile And Not .IsDictionaryWindow Then
                        Ruler.ShowDisabledRuler(DocTag)
                    Else
                        .pctRuler.Visible = False
                    End If
                End If
                ' For DALNELIO files, the scan commands are disabled outside Read Station. Delete Page
                ' is disabled only when no OCR is running, so a running OCR keeps its own state.
                If .FormFileIsDALNELIOFile Then
                    If Not IsReadStation() Then
                        EnableFeature(ButtonFeature.ScanRepeatedly, False)
                        EnableFeature(ButtonFeature.StartScan, False)
                        EnableFeature(ButtonFeature.StartColorScan, False)
                        EnableFeature(ButtonFeature.RescanPage, False)
                        EnableFeature(ButtonFeature.PreviewScan, False)
                        EnableFeature(ButtonFeature.RerecognizePage, False)
                        EnableFeature(ButtonFeature.ZoneEdit, False)
                        EnableFeature(ButtonFeature.ZoneEditRMB, False)
                        EnableFeature(ButtonFeature.InsertScannedPage, False)
                        EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                        EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
                        EnableFeature(ButtonFeature.InsertImage, False)
                    End If
                    If Not (CheckGUIOCRInProgress()) Then
                        EnableFeature(ButtonFeature.DeletePage, False)
                    End If
                End If
                ' Note editing is re-evaluated after all per-document changes above.
                .CheckNoteEditingEnabled()
            End With
        End If
        '=========================================================================================
        '••• Writing aids commands
        EnableFeature(ButtonFeature.RotateViewRight, False)
        ' View transforms, cut, paste, undo, page breaks, fields, spacing and alignment are all
        ' off while not editing.
        EnableFeature(ButtonFeature.RotateViewLeft, False)
        EnableFeature(ButtonFeature.InvertView, False)
        EnableFeature(ButtonFeature.ReplaceText, False)
        EnableCut(False)
        EnablePaste(False)
        EnableFeature(ButtonFeature.Undo, False)
        EnableFeature(ButtonFeature.InsertPageBreak, False)
        EnableFeature(ButtonFeature.FieldText, False)
        EnableFeature(ButtonFeature.LineSpacing, False)
        EnableFeature(ButtonFeature.SingleSpacing, False)
        EnableFeature(ButtonFeature.DoubleSpacing, False)
        EnableFeature(ButtonFeature.TripleSpacing, False)
        EnableFeature(ButtonFeature.TextAlign, False)
        EnableFeature(ButtonFeature.TextAlignLeft, False)
        EnableFeature(ButtonFeature.TextAlignRight, False)
        EnableFeature(ButtonFeature.TextAlignCenter, False)
        ' Word prediction training is the one writing aid that can stay on here: it needs
        ' gTTPredictEnabled and a document.
        EnableFeature(ButtonFeature.TrainWordPredictionRMB, FeatureLocks.gTTPredictEnabled And DocTag > 0)
        EnableFeature(ButtonFeature.InsertPicture, False)
        EnableFeature(ButtonFeature.PictureProperties, False)
        EnableFeature(ButtonFeature.InsertImage, False)
        EnableFeature(ButtonFeature.MoveExistingPage, False)
        ' A displayed picture further disables scanning outside Read Station, along with word
        ' correction, page-view memory and page deletion.
        If DocTag > 0 Then
            If Document(DocTag).IsDisplayingPicture() Then
                If Not IsReadStation() Then
                    ' these scanning commands require mouse capture in Read Station
                    EnableFeature(ButtonFeature.StartScan, False)
                    EnableFeature(ButtonFeature.StartColorScan, False)
                    EnableFeature(ButtonFeature.RescanPage, False)
                    EnableFeature(ButtonFeature.PreviewScan, False)
                    EnableFeature(ButtonFeature.RerecognizePage, False)
                    EnableFeature(ButtonFeature.ZoneEdit, False)
                    EnableFeature(ButtonFeature.ZoneEditRMB, False)
                    EnableFeature(ButtonFeature.InsertScannedPage, False)
                    EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                    EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
                End If
                ' These correction commands are disabled for a picture whether or not this is Read
                ' Station.
                EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
                EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
                EnableFeature(ButtonFeature.EditUnderlyingText, False)
                EnableFeature(ButtonFeature.CorrectRecognition, False)
                EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
                EnableFeature(ButtonFeature.ReplaceText, False)
                EnableFeature(ButtonFeature.RememberPageView, False)
                EnableFeature(ButtonFeature.ForgetPageView, False)
                EnableFeature(ButtonFeature.DeletePage, False)
            End If
        End If
        '=========================================================================================
        '••• study skills
        EnableStudySkills(False)
        ' Study skills and all spelling and prediction aids are off.
        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellCheckRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)
        EnableFeature(ButtonFeature.WordPrediction, False)
    End Sub
    ''' <summary>
    ''' Locks the interface during a scan and shows the scanning controls. On Error GoTo L0 sends
    ''' any failure to the end label, so every later step, including document activation, is skipped
    ''' silently.
    ''' </summary>
    Private Sub SetStateScanning()
        On Error GoTo L0
        Dim bScannerAvailable As Boolean = ScannerAvailable()
        ' Settings, registration, new files and tips are disabled for the length of the scan.
        EnableFeature(ButtonFeature.ProductRegistration, False)

        EnableFeature(ButtonFeature.Options, False)
        EnableFeature(ButtonFeature.ConfigureLibrary, False)
        EnableFeature(ButtonFeature.NewImageFile, False)
        EnableFeature(ButtonFeature.NewDraft, False)
        EnableFeature(ButtonFeature.TipOfTheDay, False)

        ' Every open, save, close, send, print and audio command is disabled, along with Google
        ' Drive and quick picks.
        EnableFeature(ButtonFeature.Open, False)
        EnableFeature(ButtonFeature.OpenFromComputer, False)
        EnableFeature(ButtonFeature.OpenFromLibrary, False)
        GoogleDriveClient.EnableGoogleDriveFeatures(False, ButtonFeature.CopyToGoogleDrive)
        EnableFeature(ButtonFeature.SaveToLibrary, False)
        EnableFeature(ButtonFeature.Close, False)
        EnableFeature(ButtonFeature.Save, False)
        EnableFeature(ButtonFeature.SaveToComputer, False)
        EnableFeature(ButtonFeature.SaveAs, False)
        EnableFeature(ButtonFeature.SavePageRange, False)
        EnableFeature(ButtonFeature.SendToMailRecipientAsText, False)
        EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, False)
        EnableFeature(ButtonFeature.Print, False)
        EnableFeature(ButtonFeature.CreateAudioFile, False)
        EnableFeature(ButtonFeature.JoinFiles, False)
        EnableFeature(ButtonFeature.HowToVideos, False)
        QuickPicks.EnableQuickPicks(False)
        CheckNoteStatus(0)
        EnableFeature(ButtonFeature.DeleteNoteRMB, False)

        ' Editing, correction, search, page deletion and thumbnails are all disabled.
        EnableCut(False)
        EnableCopy(False)
        EnableFeature(ButtonFeature.SelectAll, False)
        EnablePaste(False)
        EnableFeature(ButtonFeature.InsertPageBreak, False)
        EnableFeature(ButtonFeature.FieldText, False)
        EnableFeature(ButtonFeature.EnableEditing, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        EnableFeature(ButtonFeature.EditUnderlyingText, False)
        EnableFeature(ButtonFeature.CorrectRecognition, False)
        EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
        EnableFeature(ButtonFeature.TrainWordPredictionRMB, False)
        EnableFeature(ButtonFeature.FindText, False)
        EnableFeature(ButtonFeature.FindObject, False)
        EnableFeature(ButtonFeature.ReplaceText, False)
        EnableFeature(ButtonFeature.DeletePage, False)
        EnableFeature(ButtonFeature.ThumbnailView, False)
        On Error Resume Next 'de-activate error handling during Captures

        ' show scanning combos before commands, else enabled commands get disabled
        On Error GoTo L0
        ShowScanningControls(True)
        ' These explicit disables run after ShowScanningControls, so they win over any state it
        ' gave the same commands.
        EnableFeature(ButtonFeature.RescanPage, False)
        EnableFeature(ButtonFeature.RerecognizePage, False)
        EnableFeature(ButtonFeature.ZoneEdit, False)
        EnableFeature(ButtonFeature.ZoneEditRMB, False)
        EnableFeature(ButtonFeature.HeaderFooterEditor, False)
        EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)

        ' Page insertion, repeated scanning and every scan setting, including colour, are locked
        ' during the scan.
        EnableFeature(ButtonFeature.InsertScannedPage, False)
        EnableFeature(ButtonFeature.InsertImage, False)
        EnableFeature(ButtonFeature.ScanRepeatedly, False)
        EnableFeature(ButtonFeature.ScannedPageSize, False)
        EnableFeature(ButtonFeature.ScanOptimization, False)
        EnableFeature(ButtonFeature.SelectScanner, False)
        EnableFeature(ButtonFeature.UseColor, False)
        ' Page navigation controls are disabled for the length of the scan.
        EnablePageControls(False)
        ' Activation and focusing run only when an active document exists; ActiveDocumentTag2 is
        ' looked up separately for each call.
        If Not NoActiveDocument2() Then Document(ActiveDocumentTag2()).Activate()
        ' Mono focuses no control of an activated document: its page would miss Zoom In, the wheel and keys.
        If Not NoActiveDocument2() Then Document(ActiveDocumentTag2()).SetFocusSomewhere()
' Error target: a failure anywhere above ends the routine here with nothing reported.
L0:
    End Sub

    ''' <summary>
    ''' Locks the interface while text is being read aloud and swaps the reading buttons so that
    ''' only pausing is offered. Under On Error Resume Next, each failing call is skipped and the
    ''' rest still run.
    ''' </summary>
    Private Sub SetStateReading()
        On Error Resume Next
        ' The active tag is read once at entry and used only to remove the anchor selection.
        Dim iActiveDocTag As Short = ActiveDocumentTag()
        EnableWritingTools(False)

        EnableLanguageTools(False)

        ' Clipboard, editing, correction, search, page and undo commands are all off while
        ' reading.
        EnableCut(False)
        EnableCopy(False)
        EnableFeature(ButtonFeature.SelectAll, False)
        EnableFeature(ButtonFeature.ImageSelector, False)
        EnableFeature(ButtonFeature.ImageSelectorRMB, False)
        EnablePaste(False)
        EnableFeature(ButtonFeature.InsertPageBreak, False)
        EnableFeature(ButtonFeature.FieldText, False)
        EnableFeature(ButtonFeature.FindText, False)
        EnableFeature(ButtonFeature.FindObject, False)
        EnableFeature(ButtonFeature.ReplaceText, False)
        EnableFeature(ButtonFeature.EnableEditing, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        EnableFeature(ButtonFeature.EditUnderlyingText, False)
        EnableFeature(ButtonFeature.CorrectRecognition, False)
        EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
        EnableFeature(ButtonFeature.TrainWordPredictionRMB, False)
        EnableFeature(ButtonFeature.DeletePage, False)
        EnableFeature(ButtonFeature.Undo, False)
        EnableFeature(ButtonFeature.Print, False)
        EnableFeature(ButtonFeature.CreateAudioFile, False)
        ' Every save, send, scan-setting, page-insert, new-file and open command is disabled,
        ' together with quick picks, joining and help videos.
        EnableFeature(ButtonFeature.Save, False)
        EnableFeature(ButtonFeature.SaveToComputer, False)
        EnableFeature(ButtonFeature.SaveAs, False)
        EnableFeature(ButtonFeature.SavePageRange, False)
        EnableFeature(ButtonFeature.SendToMailRecipientAsText, False)
        EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, False)
        EnableFeature(ButtonFeature.DeleteNoteRMB, False)
        EnableFeature(ButtonFeature.ScannedPageSize, False)
        EnableFeature(ButtonFeature.ScanOptimization, False)
        EnableFeature(ButtonFeature.SelectScanner, False)
        EnableFeature(ButtonFeature.MoveExistingPage, False)
        EnableFeature(ButtonFeature.InsertImage, False)
        EnableFeature(ButtonFeature.NewImageFile, False)
        EnableFeature(ButtonFeature.NewDraft, False)
        EnableFeature(ButtonFeature.TipOfTheDay, False)
        EnableFeature(ButtonFeature.Open, False)
        EnableFeature(ButtonFeature.OpenFromComputer, False)
        EnableFeature(ButtonFeature.OpenFromLibrary, False)
        EnableFeature(ButtonFeature.SaveToLibrary, False)
        QuickPicks.EnableQuickPicks(False)
        EnableFeature(ButtonFeature.JoinFiles, False)
        EnableFeature(ButtonFeature.HowToVideos, False)
        ' Clears any anchor selection in the active document before reading continues.
        RemoveAnchorSelection(iActiveDocTag, False)
        '=========================================================================================
        '••• study skills
        EnableFeature(ButtonFeature.HumanPronunciation, False)
        ' Word lookup tools and their RMB forms are disabled here, the reverse of the reader view,
        ' where they are enabled.
        EnableFeature(ButtonFeature.GetDefinition, False)
        EnableFeature(ButtonFeature.GetDefinitionRMB, False)
        EnableFeature(ButtonFeature.GetPicture, False)
        EnableFeature(ButtonFeature.GetPictureRMB, False)
        EnableFeature(ButtonFeature.GetSynonyms, False)
        EnableFeature(ButtonFeature.GetSynonymsRMB, False)
        EnableFeature(ButtonFeature.GetSyllables, False)
        EnableFeature(ButtonFeature.GetSyllablesRMB, False)
        EnableFeature(ButtonFeature.SpellWord, False)
        EnableFeature(ButtonFeature.SpellWordRMB, False)
        ' Start is hidden and disabled while Pause is shown and enabled unless the product has
        ' expired, on both the main and RMB menus.
        ShowFeature(ButtonFeature.StartReadingRMB, False)
        EnableFeature(ButtonFeature.StartReadingRMB, False)
        ShowFeature(ButtonFeature.PauseReadingRMB, True)
        EnableFeature(ButtonFeature.PauseReadingRMB, Not ProductExpired)
        ShowFeature(ButtonFeature.PauseReading, True)
        EnableFeature(ButtonFeature.PauseReading, Not ProductExpired)
        ShowFeature(ButtonFeature.StartReading, False)
        EnableFeature(ButtonFeature.StartReading, False)
        ' Reading-mode toggles, bookmarks, hyperlinks and speech input are disabled while reading.
        EnableFeature(ButtonFeature.SilentReading_MenuItem, False)
        EnableFeature(ButtonFeature.SilentReading, False)
        EnableFeature(ButtonFeature.AudibleReading, False)
        EnableBookmarks(False)
        EnableHyperlinks(False)
        EnableSpeechToText(False)
        '=========================================================================================
        '••• omni bar
        frmStartupControls1.Omni3000AppBar1.ButtonState(OMNI3000AppBar.BUTTONS.btnSilentReading, OMNI3000AppBar.BUTTON_STATE.TTS_EXPECTS_PAUSE)
        frmStartupControls1.Omni3000AppBar1.ButtonState(OMNI3000AppBar.BUTTONS.btnAudibleReading, OMNI3000AppBar.BUTTON_STATE.TTS_OFF)
        ' Note status is checked with tag 0, and highlight and spelling aids are off.
        CheckNoteStatus(0)
        EnableHighlight(False)
        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellCheckRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)
        EnableFeature(ButtonFeature.WordPrediction, False)
        ' All three readers are disabled while reading, whereas the reader view enables Read the
        ' Web and the screenshot reader.
        EnableFeature(ButtonFeature.ReadTheWeb, False)
        EnableFeature(ButtonFeature.ScreenshotReader, False)
        EnableFeature(ButtonFeature.MathReader, False)
    End Sub
End Module
