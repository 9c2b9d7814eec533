' Sets the enabled and visible state of toolbar buttons, menu items and right-click (RMB) entries
' for several application states: a document open but not being read aloud, no file loaded, zone
' editing, header/footer editing, and leaving zone editing. Each private state routine first reads
' the flags it needs from the active document, global switches such as ProductExpired, or scanner
' checks, then pushes them through EnableFeature and ShowFeature. EnableBookmarks,
' EnableHyperlinks and EnableSpeechToText take the caller's requested value and can only narrow
' it: they force it to False when the active document is not in normal view or its split text box
' 3 has focus. Bookmarks and hyperlinks are also forced off when column notes have focus. Most
' routines run under On Error Resume Next, so one failing step does not stop the remaining
' updates.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module StateModule

    ''' <summary>
    ''' Sets the UI for the not-reading state, with start-reading offered and pause-reading hidden.
    ''' Document flags are collected once up front. Without an active document (tag 0) every flag
    ''' stays False, so document-dependent features end up disabled. Open, new-draft and similar
    ''' features depend only on ProductExpired. A document shown in the KePub reader control is
    ''' handed to SetStateKePubReader instead, and none of the updates below are applied.
    ''' </summary>
    Private Sub SetStateNotReading()

        ' Any error in a single lookup or feature update is skipped, and execution moves on, so
        ' the rest of the button states are still set.
        On Error Resume Next
        Dim bEnable, bHasCurrPage, bPageBreak, bEditable As Boolean
        Dim s As Short
        Dim tmpDocTag As Short
        Dim bScannerAvail As Boolean

        ' Scanner availability is read once and reused for ScannedPageSize and NewImageFile.
        ' ScanOptimization and SelectScanner use the separate SomeScannerAvailable check instead.
        bScannerAvail = ScannerAvailable()
        bHasCurrPage = False
        bPageBreak = False
        bEditable = False
        Dim bCopyAllowed As Boolean = False
        tmpDocTag = ActiveDocumentTag2()
        ' A tag above zero means there is an active document; bEnable carries that fact through
        ' the rest of the routine.
        bEnable = tmpDocTag > 0
        Dim bIsBrainstorm As Boolean

        If bEnable Then
            With Document(tmpDocTag)
                bHasCurrPage = Not .CurrentPage Is Nothing
                bPageBreak = .StickyOrTextNoteIsSelected()
                bEditable = .IsEditable()
                bCopyAllowed = IsCopyAllowed(tmpDocTag)
                ' True only when the document shows text rather than a picture and its view is
                ' brainstorm. A picture document in brainstorm view therefore leaves this False.
                ' It is used only to keep CreateAudioFile off.
                bIsBrainstorm = Not .IsDisplayingPicture AndAlso .GetDocView = frmChildDoc.DOCVIEW.brainstorm
            End With
        End If

        ' The KePub check comes after the flags are gathered but before any feature is changed, so
        ' that state fully replaces this one.
        If tmpDocTag > 0 AndAlso Document(tmpDocTag).IsDisplayingKePubReaderControl() Then
            SetStateKePubReader(tmpDocTag)
            Exit Sub
        End If

        ' Edit state is checked before the feature updates. When a document exists it is checked
        ' again further down, after the edit-related buttons have been set.
        CheckEditState(tmpDocTag)

        EnableFeature(ButtonFeature.ProductRegistration, True)

        ' Select All is offered unless the note text box currently has keyboard focus.
        EnableFeature(ButtonFeature.SelectAll, Not Document(tmpDocTag).noteTextBox.Focused)
        If bEnable Then
            ' The image selector and its RMB twin need both a displayed picture and copy
            ' permission. VB's And evaluates both sides either way.
            EnableFeature(ButtonFeature.ImageSelector, Document(tmpDocTag).IsDisplayingPicture And IsCopyAllowed(tmpDocTag))
            EnableFeature(ButtonFeature.ImageSelectorRMB, Document(tmpDocTag).IsDisplayingPicture And IsCopyAllowed(tmpDocTag))
            EnableFeature(ButtonFeature.EnableEditing, bEditable)
            ' Replace Text needs an editable document that also has a current page.
            EnableFeature(ButtonFeature.ReplaceText, bEditable And bHasCurrPage)
            EnableFeature(ButtonFeature.Undo, Document(tmpDocTag).IsDisplayingText And bEditable)

            CheckEditState(tmpDocTag)
        Else
            ' With no active document, every document-specific editing feature is switched off
            ' explicitly.
            EnableFeature(ButtonFeature.ImageSelector, False)
            EnableFeature(ButtonFeature.ImageSelectorRMB, False)
            EnableFeature(ButtonFeature.EnableEditing, False)
            EnableFeature(ButtonFeature.ReplaceText, False)
            EnableFeature(ButtonFeature.Undo, False)
        End If

        ' bHasCurrPage is False without a document, so these are off then. Print also needs print
        ' permission. Audio-file creation also needs copy permission and a view that is not
        ' brainstorm.
        EnableFeature(ButtonFeature.FindText, bHasCurrPage)
        EnableFeature(ButtonFeature.FindObject, bHasCurrPage)
        EnableFeature(ButtonFeature.Print, bHasCurrPage And IsPrintAllowed(tmpDocTag))
        EnableFeature(ButtonFeature.CreateAudioFile, bHasCurrPage And IsCopyAllowed(tmpDocTag) And Not bIsBrainstorm)

        ' Each lookup pairs a global on/off switch with the presence of a document. The toolbar
        ' item and its RMB twin always receive the same value. Syllable lookup additionally
        ' requires bAHDAvailable.
        EnableFeature(ButtonFeature.GetDefinition, gTTDictEnabled And bEnable)
        EnableFeature(ButtonFeature.GetDefinitionRMB, gTTDictEnabled And bEnable)
        EnableFeature(ButtonFeature.GetPicture, bEnable)
        EnableFeature(ButtonFeature.GetPictureRMB, bEnable)
        EnableFeature(ButtonFeature.GetSynonyms, gTTSynonymsEnabled And bEnable)
        EnableFeature(ButtonFeature.GetSynonymsRMB, gTTSynonymsEnabled And bEnable)
        EnableFeature(ButtonFeature.GetSyllables, gTTSyllablesLookupEnabled And bEnable And bAHDAvailable)
        EnableFeature(ButtonFeature.GetSyllablesRMB, gTTSyllablesLookupEnabled And bEnable And bAHDAvailable)
        ' Reading is not in progress here, so the context menu shows Start Reading, enabled only
        ' when a document exists and ReadingEnabled agrees. Pause Reading is hidden and disabled.
        ShowFeature(ButtonFeature.StartReadingRMB, True)
        EnableFeature(ButtonFeature.StartReadingRMB, bEnable And ReadingEnabled())
        ShowFeature(ButtonFeature.PauseReadingRMB, False)
        EnableFeature(ButtonFeature.PauseReadingRMB, False)

        EnableFeature(ButtonFeature.SpellWord, bEnable)
        EnableFeature(ButtonFeature.SpellWordRMB, bEnable)
        EnableFeature(ButtonFeature.DeleteNoteRMB, bEditable)

        EnableFeature(ButtonFeature.HumanPronunciation, bEnable And AHDPronWavAvailable())

        ' Save needs a current page. Save As is further withheld for eContentFile documents.
        EnableFeature(ButtonFeature.Save, bHasCurrPage)
        EnableFeature(ButtonFeature.SaveToComputer, bHasCurrPage)
        EnableFeature(ButtonFeature.SaveAs, bHasCurrPage And Not Document(tmpDocTag).eContentFile)
        ' Save Page Range needs a current page, copy permission or the CopyProtectedLight flag,
        ' and an active TextBox that is not the note text box. It is also withheld for
        ' eContentFile documents. Example: a CopyProtectedLight document with copying disallowed
        ' still gets this feature while its main text box is active.
        EnableFeature(ButtonFeature.SavePageRange, bHasCurrPage And (bCopyAllowed Or Document(tmpDocTag).CopyProtectedLight) And Not Document(tmpDocTag).TextBox Is Document(tmpDocTag).noteTextBox And Not Document(tmpDocTag).eContentFile)

        '46929e - can share a file that is protected with LDRM
        EnableFeature(ButtonFeature.SendToMailRecipientAsText, bHasCurrPage And Not Document(tmpDocTag).eContentFile)
        ' Both mail options use the same rule: a current page and a document that is not an
        ' eContentFile.
        EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bHasCurrPage And Not Document(tmpDocTag).eContentFile)

        ' These three are off while a sticky or text note is selected. Each helper can still
        ' narrow a True request further by view or focus.
        EnableBookmarks(bHasCurrPage And Not bPageBreak)
        EnableHyperlinks(bHasCurrPage And Not bPageBreak)
        EnableSpeechToText(bHasCurrPage And Not bPageBreak)

        ' Scanner-related options are driven only by scanner availability, not by whether a
        ' document is open.
        EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvail)
        EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
        EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())

        ' Both reading modes are always available in this state.
        EnableFeature(ButtonFeature.AudibleReading, True)
        EnableFeature(ButtonFeature.SilentReading, True)
        EnableFeature(ButtonFeature.SilentReading_MenuItem, True)

        ' The toolbar mirrors the RMB pair: Start Reading is shown and gated by ReadingEnabled,
        ' and Pause Reading is hidden.
        ShowFeature(ButtonFeature.PauseReading, False)
        ShowFeature(ButtonFeature.StartReading, True)
        EnableFeature(ButtonFeature.StartReading, ReadingEnabled())
        ' File-creation and file-opening features depend only on the product not being expired.
        ' Saving to the library and copying to Google Drive also need an active document.
        EnableFeature(ButtonFeature.NewDraft, Not ProductExpired)
        EnableFeature(ButtonFeature.TipOfTheDay, True)

        EnableFeature(ButtonFeature.Open, Not ProductExpired)
        EnableFeature(ButtonFeature.OpenFromComputer, Not ProductExpired)
        EnableFeature(ButtonFeature.OpenFromLibrary, Not ProductExpired)
        EnableFeature(ButtonFeature.SaveToLibrary, (tmpDocTag > 0) And Not ProductExpired)
        ' Google Drive feature state is set through GoogleDriveClient rather than EnableFeature,
        ' using the same condition as SaveToLibrary.
        GoogleDriveClient.EnableGoogleDriveFeatures(tmpDocTag > 0 And Not ProductExpired, ButtonFeature.CopyToGoogleDrive)
        EnableFeature(ButtonFeature.JoinFiles, Not ProductExpired)
        EnableFeature(ButtonFeature.HowToVideos, Not ProductExpired)

        EnableQuickPicks(True)
        EnableFeature(ButtonFeature.NewImageFile, bScannerAvail And Not ProductExpired)

        EnableFeature(ButtonFeature.ReadTheWeb, True)
        EnableFeature(ButtonFeature.ScreenshotReader, True)
        EnableFeature(ButtonFeature.MathReader, MathReaderEnabled())

        ' The app bar button states are set with fixed arguments on every call, whatever the
        ' document state.
        frmStartupControls1.Omni3000AppBar1.ButtonState(2, 1)
        frmStartupControls1.Omni3000AppBar1.ButtonState(1, 12)

        If (bEnable) Then
            With Document(tmpDocTag)
                ' Note status is refreshed only for a text view whose active TextBox has the same
                ' Name as TextBox2. This compares names, not object identity.
                If .IsDisplayingText And (.TextBox.Name = .TextBox2.Name) Then
                    CheckNoteStatus(tmpDocTag)
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Puts the UI into the no-file state and disables nearly every document feature. Zoom, fit,
    ''' page navigation and page menus follow bIsZEEnabled, so they stay usable while the zone
    ''' editor or header/footer editor holds a document. When the product is expired, the whole
    ''' file, notes and scanning block is skipped, and those features keep whatever state they
    ''' already had. The unconditional updates after that block always run.
    ''' </summary>
    Private Sub SetStateNoFile()
        'SetStateNoFile= = file not loading
        '                               and other screens not active
        Dim bIsZEEnabled As Boolean = ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0
        On Error Resume Next
        Dim bScannerAvail As Boolean

        ' Nothing is updated once the application is unloading.
        If gAppUnloading Then Exit Sub
        bScannerAvail = ScannerAvailable()

        ' An OCR run still flagged as in progress is marked done first, so the GUI does not keep
        ' showing it.
        If CheckGUIOCRInProgress() Then ChangeGUIOcrDone()

        GetThumbnail(-1)

        EnableWritingTools(False)
        EnableLanguageTools(False)

        ' Passes tag 0, the value this module uses for "no active document".
        CheckNoteStatus(0)

        SetImageFillUI()

        SetPageControlVisibility(True)

        EnableFeature(ButtonFeature.ExtractAnnotations, False)
        EnableFeature(ButtonFeature.ExtractHighlightsToColumnNotes, False)
        EnableFeature(ButtonFeature.ExtractColumnNotesToOutline, False)
        EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, False)
        EnableFeature(ButtonFeature.ExtractText, False)
        EnableFeature(ButtonFeature.ProductRegistration, True)
        EnableFeature(ButtonFeature.IncreaseWordSpacing, False)
        EnableFeature(ButtonFeature.DecreaseWordSpacing, False)

        ShowFeature(ButtonFeature.PauseReadingRMB, False)
        EnableFeature(ButtonFeature.PauseReadingRMB, False)

        ' Everything in this block runs only for a non-expired product; otherwise these buttons
        ' are left untouched.
        If Not ProductExpired Then
            UpdateDocViewButtons(0)
            EnableFeature(ButtonFeature.NewDraft, True)
            EnableFeature(ButtonFeature.TipOfTheDay, True)
            EnableFeature(ButtonFeature.Open, True)
            EnableFeature(ButtonFeature.OpenFromComputer, True)
            EnableFeature(ButtonFeature.OpenFromLibrary, True)
            ' Saving to the library and copying to Google Drive are off even for a valid product,
            ' because there is no file to save.
            EnableFeature(ButtonFeature.SaveToLibrary, False)
            GoogleDriveClient.EnableGoogleDriveFeatures(False, ButtonFeature.CopyToGoogleDrive)
            EnableFeature(ButtonFeature.JoinFiles, True)
            EnableFeature(ButtonFeature.HowToVideos, True)

            ' Start Reading stays visible but disabled, and Pause Reading is hidden and disabled,
            ' since there is nothing to read.
            ShowFeature(ButtonFeature.StartReading, True)
            EnableFeature(ButtonFeature.StartReading, False)
            ShowFeature(ButtonFeature.PauseReading, False)
            EnableFeature(ButtonFeature.PauseReading, False)

            EnableFeature(ButtonFeature.BrainstormView, False)
            EnableFeature(ButtonFeature.OutlineView, False)
            EnableFeature(ButtonFeature.DraftView, False)
            EnableFeature(ButtonFeature.SplitScreenView, False)
            EnableFeature(ButtonFeature.ReviewView, False)
            EnableFeature(ButtonFeature.FloatingWordLists, False)
            EnableFeature(ButtonFeature.NoteSnippets, False)

            ' Column notes and bibliography notes can be started or opened without a document, so
            ' new and open are enabled. Save, close, join and generate stay disabled.
            EnableFeature(ButtonFeature.ColumnNotes, True)
            EnableFeature(ButtonFeature.NewColumnNotes, True)
            EnableFeature(ButtonFeature.SaveColumnNotes, False)
            EnableFeature(ButtonFeature.SaveColumnNotesAs, False)
            EnableFeature(ButtonFeature.SaveColumnNoteToUL, False)
            EnableFeature(ButtonFeature.SaveColumnNoteToGoogleDrive, False)
            EnableFeature(ButtonFeature.CloseColumnNotes, False)
            EnableFeature(ButtonFeature.JoinColumnNotes, False)
            EnableFeature(ButtonFeature.OpenColumnNotes, True)
            EnableFeature(ButtonFeature.NewColumnNotesFile, True)
            EnableFeature(ButtonFeature.MagnifySpokenWord, True)

            EnableFeature(ButtonFeature.NewBibliographyNotes, True)
            EnableFeature(ButtonFeature.OpenBibliographyNotes, True)
            EnableFeature(ButtonFeature.CloseBibliographyNotes, False)
            EnableFeature(ButtonFeature.SaveBibliographyNotes, False)
            EnableFeature(ButtonFeature.SaveBibliographyNotesAs, False)
            EnableFeature(ButtonFeature.GenerateBibliography, False)

            ' Thumbnail view stays enabled only when an active document still exists and is
            ' already in thumbnail view.
            If NoActiveDocument2() Then
                EnableFeature(ButtonFeature.ThumbnailView, False)
            Else
                If Document(ActiveDocumentTag2()).bThumbView Then
                    EnableFeature(ButtonFeature.ThumbnailView, True)
                Else
                    EnableFeature(ButtonFeature.ThumbnailView, False)
                End If
            End If

            EnablePageThumbnail(True)
            frmStartupControls1.Omni3000AppBar1.ButtonState(1, 6)
            frmStartupControls1.Omni3000AppBar1.ButtonState(2, 1)

            EnableFeature(ButtonFeature.ReadBack, False)
            EnableFeature(ButtonFeature.ReadForward, False)
            EnableFeature(ButtonFeature.Undo, False)
            EnableFeature(ButtonFeature.Options, True)
            EnableFeature(ButtonFeature.ConfigureLibrary, True)

            EnableQuickPicks(True)

            EnableFeature(ButtonFeature.ImageSelector, False)
            EnableFeature(ButtonFeature.ImageSelectorRMB, False)

            ' Scan controls are updated only when this is not a ReadStation and no scan is
            ' running, so a scan in progress keeps its controls. NewImageFile is updated whether
            ' or not a scan is running, but never on a ReadStation.
            If IsReadStation() = False Then
                If CheckGUIIsScanning() = False Then
                    ShowScanningControls(False)
                    EnableFeature(ButtonFeature.UseColor, bScannerAvail)
                    EnableFeature(ButtonFeature.RescanPage, False)
                    EnableFeature(ButtonFeature.RerecognizePage, False)
                    EnableFeature(ButtonFeature.ZoneEdit, False)
                    EnableFeature(ButtonFeature.ZoneEditRMB, False)
                    EnableFeature(ButtonFeature.InsertScannedPage, False)
                    EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                    EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
                    EnableFeature(ButtonFeature.InsertImage, False)
                    EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvail)
                    EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
                    EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())
                    EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvail)
                End If
                EnableFeature(ButtonFeature.NewImageFile, bScannerAvail)
            End If

        End If

        ' From here on, the updates run whether or not the product is expired.
        EnableFeature(ButtonFeature.RememberPageView, False)
        EnableFeature(ButtonFeature.ForgetPageView, False)

        EnableFeature(ButtonFeature.Close, False)
        EnableFeature(ButtonFeature.Save, False)
        EnableFeature(ButtonFeature.SaveToComputer, False)
        EnableFeature(ButtonFeature.SaveAs, False)
        EnableFeature(ButtonFeature.SavePageRange, False)
        ShowFeature(ButtonFeature.SendTo, True)

        EnableFeature(ButtonFeature.SendToMailRecipientAsText, False)
        EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, False)

        EnableFeature(ButtonFeature.InsertPicture, False)
        EnableFeature(ButtonFeature.PictureProperties, False)
        EnableFeature(ButtonFeature.Print, False)
        EnableFeature(ButtonFeature.CreateAudioFile, False)
        EnableFeature(ButtonFeature.OnlineReferenceHistory, False)

        EnableCut(False)
        EnableCopy(False)
        EnablePaste(False)
        EnableFeature(ButtonFeature.SelectAll, False)

        EnableFeature(ButtonFeature.InsertPageBreak, False)
        EnableFeature(ButtonFeature.FieldText, False)

        EnableFeature(ButtonFeature.EnableEditing, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
        EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        EnableFeature(ButtonFeature.EditUnderlyingText, False)
        EnableFeature(ButtonFeature.CorrectRecognition, False)
        EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
        EnableFeature(ButtonFeature.TrainWordPredictionRMB, False)
        EnableFeature(ButtonFeature.Find, False)
        EnableFeature(ButtonFeature.FindText, False)
        EnableFeature(ButtonFeature.FindObject, False)
        EnableFeature(ButtonFeature.MoveExistingPage, False)
        ' Zoom and fit follow bIsZEEnabled, so an active zone or header/footer editor can still
        ' zoom its page.
        EnableFeature(ButtonFeature.FitToTextWidth, bIsZEEnabled)
        EnableFeature(ButtonFeature.FitToTextHeight, bIsZEEnabled)
        EnableFeature(ButtonFeature.FitToWidth, bIsZEEnabled)
        EnableFeature(ButtonFeature.FitToHeight, bIsZEEnabled)
        EnableFeature(ButtonFeature.FitToPage, bIsZEEnabled)
        EnableFeature(ButtonFeature.ZoomIn, bIsZEEnabled)
        EnableFeature(ButtonFeature.ZoomOut, bIsZEEnabled)
        EnableFeature(ButtonFeature.Zoom100, bIsZEEnabled)
        EnableFeature(ButtonFeature.ZoomMyZoom, bIsZEEnabled)
        EnableFeature(ButtonFeature.ReplaceText, False)
        EnableFeature(ButtonFeature.DeletePage, False)
        EnableFeature(ButtonFeature.InsertImage, False)

        ' Stops any running word prediction; the WordPrediction button itself is disabled further
        ' down.
        StopWordPrediction()

        EnableFeature(ButtonFeature.RotateViewRight, False)
        EnableFeature(ButtonFeature.RotateViewLeft, False)
        EnableFeature(ButtonFeature.InvertView, False)
        ' Page menus follow the same editor flag as zoom and navigation.
        EnablePageMenus(bIsZEEnabled)

        EnableFeature(ButtonFeature.ShowNotes, False)
        EnableFeature(ButtonFeature.ShowVoiceNotes, False)
        EnableFeature(ButtonFeature.ShowHighlights, False)
        EnableFeature(ButtonFeature.ShowCircles, False)
        EnableFeature(ButtonFeature.ShowCrossOut, False)
        EnableFeature(ButtonFeature.ShowBookmarks, False)

        EnableFeature(ButtonFeature.LineSpacing, False)
        EnableFeature(ButtonFeature.SingleSpacing, False)
        EnableFeature(ButtonFeature.DoubleSpacing, False)
        EnableFeature(ButtonFeature.TripleSpacing, False)

        EnableFeature(ButtonFeature.TextAlign, False)
        EnableFeature(ButtonFeature.TextAlignLeft, False)
        EnableFeature(ButtonFeature.TextAlignRight, False)
        EnableFeature(ButtonFeature.TextAlignCenter, False)

        EnableFeature(ButtonFeature.GetDefinition, False)
        EnableFeature(ButtonFeature.GetPicture, False)
        EnableFeature(ButtonFeature.GetPictureRMB, False)
        EnableFeature(ButtonFeature.GetSynonyms, False)
        EnableFeature(ButtonFeature.GetSynonymsRMB, False)
        EnableFeature(ButtonFeature.SpellWord, False)
        EnableFeature(ButtonFeature.GetSyllables, False)
        EnableFeature(ButtonFeature.GetSyllablesRMB, False)
        EnableFeature(ButtonFeature.HumanPronunciation, False)

        ' RMB zoom is only switched off when no editor is active; otherwise its state is left as
        ' it was.
        If Not bIsZEEnabled Then
            Dim unused = False
            EnableRMBZoom(unused)
        End If

        'SpeedUp1tags
        '46525
        EnableBookmarks(False)
        EnableHyperlinks(False)
        EnableSpeechToText(False)
        ChangeGUIAudibleReading()
        ' Page-number fields, the zoom combo and page navigation follow bIsZEEnabled, using the
        ' TextFeature and ComboFeature forms of EnableFeature.
        EnableFeature(TextFeature.TextPage, bIsZEEnabled)
        EnableFeature(TextFeature.LastPage, bIsZEEnabled)
        EnableFeature(ComboFeature.Zoom, bIsZEEnabled)
        EnableFeature(TextFeature.FirstPage, bIsZEEnabled)
        EnableFeature(ButtonFeature.NextPage, bIsZEEnabled)
        EnableFeature(ButtonFeature.PreviousPage, bIsZEEnabled)
        EnableHighlight(False)
        EnableFeature(ButtonFeature.Footnote, False)
        EnableFeature(ButtonFeature.BubbleNote, False)
        EnableFeature(ButtonFeature.BubbleNoteRMB, False)
        EnableFeature(ButtonFeature.FillInTheBlanks, False)
        EnableFeature(ButtonFeature.CloseFootnote, False)
        EnableFeature(ButtonFeature.DeleteNote, False)
        EnableFeature(ButtonFeature.FootnoteRMB, False)
        EnableFeature(ButtonFeature.StickyNoteRMB, False)
        EnableFeature(ButtonFeature.TextNoteRMB, False)
        EnableFeature(ButtonFeature.CloseFootnoteRMB, False)
        EnableFeature(ButtonFeature.DeleteNoteRMB2, False)
        EnableFeature(ButtonFeature.VoiceNoteRMB, False)
        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellCheckRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)
        EnableFeature(ButtonFeature.WordPrediction, False)
        EnableFeature(ButtonFeature.FileProperties, False)
        EnableFeature(ButtonFeature.StickyNote, False)
        EnableFeature(ButtonFeature.TextNote, False)
        EnableFeature(ButtonFeature.VoiceNote, False)
        End Sub

    ''' <summary>
    ''' Switches the UI into zone editing. The file type is cleared first and any open footnote is
    ''' closed. Zone edit controls are kept unless the product is expired. Scanning, file, options,
    ''' spelling, lookup, online-search and quick-pick features are disabled. SetStateZoneEditingOff
    ''' later calls SetFileGUIState and turns a subset of these back on one by one.
    ''' </summary>
    Private Sub SetStateZoneEditing()
        'SetStateZoneEditing - used by the zone
        '                           editor
        On Error Resume Next
        ' The file-type GUI is reset to NoFileType before individual features are set, so the
        ' settings below are applied on top of it.
        ChangeGUIFileType(ActiveDocumentTag2(), NoFileType, False)

        ' A footnote left open on the active document is closed before editing begins.
        If FootnoteIsOpen(ActiveDocumentTag2) Then CloseFootnote(ActiveDocumentTag2)
        ' The global reading flag is set True on entry to this state.
        gReadingEnabled = True
        EnableFeature(ButtonFeature.ZoneEdit, Not ProductExpired)
        EnableFeature(ButtonFeature.ZoneEditRMB, Not ProductExpired)
        EnableFeature(ButtonFeature.ProductRegistration, False)
        EnableFeature(ButtonFeature.StartScan, False)
        EnableFeature(ButtonFeature.StartColorScan, False)
        EnableFeature(ButtonFeature.PreviewScan, False)
        EnableFeature(ButtonFeature.ScanRepeatedly, False)
        EnableFeature(ButtonFeature.NewImageFile, False)

        EnableFeature(ButtonFeature.OpenWithEditor, False)
        EnableFeature(ButtonFeature.Options, False)
        EnableFeature(ButtonFeature.ConfigureLibrary, False)

        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellCheckRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)

        StopWordPrediction()
        EnableFeature(ButtonFeature.WordPrediction, False)

        EnableFeature(ButtonFeature.MagnifySpokenWord, False)

        EnableFeature(ButtonFeature.LookupWordIType, False)

        EnableFeature(ButtonFeature.OnlineReferenceLookup, False)

        EnableFeature(ButtonFeature.OnlineMagazineSearch, False)

        EnableFeature(ButtonFeature.OnlineBookSearch, False)

        EnableFeature(ButtonFeature.SpellWord, False)
        EnableFeature(ButtonFeature.SpellWordRMB, False)

        EnableFeature(ButtonFeature.TipOfTheDay, False)

        EnableFeature(ButtonFeature.Close, False)
        EnableFeature(ButtonFeature.NewDraft, False)
        EnableFeature(ButtonFeature.Open, False)
        EnableFeature(ButtonFeature.OpenFromComputer, False)
        EnableFeature(ButtonFeature.OpenFromLibrary, False)
        EnableFeature(ButtonFeature.SaveToLibrary, False)
        GoogleDriveClient.EnableGoogleDriveFeatures(False, ButtonFeature.CopyToGoogleDrive)
        EnableFeature(ButtonFeature.JoinFiles, False)
        EnableFeature(ButtonFeature.HowToVideos, False)

        EnableFeature(ButtonFeature.Pronunciations, False)
        EnableFeature(ButtonFeature.UsageLog, False)
        EnableFeature(ButtonFeature.SetupWordLists, False)

        EnableQuickPicks(False)

        CheckNoteStatus(0)
    End Sub

    ''' <summary>
    ''' Same shape as SetStateZoneEditing, but for the header/footer editor. Its own buttons are
    ''' enabled only for a non-expired product whose active document is in normal view. In any other
    ''' view the editor buttons are disabled, while every other update still runs.
    ''' </summary>
    Private Sub SetStateHFEditing()
        'SetStateHFEditing - used by the
        '                           header footer editor

        On Error Resume Next

        ' DE12057 - make sure document is in normal view or don't enable header/footer editor
        Dim isDocNormalView As Boolean = Document(ActiveDocumentTag()).GetDocView() = frmChildDoc.DOCVIEW.normal

        ' The file type is reset and any open footnote is closed in the same order as for zone
        ' editing, before features are changed.
        ChangeGUIFileType(ActiveDocumentTag2(), NoFileType, False)
        If FootnoteIsOpen(ActiveDocumentTag2) Then CloseFootnote(ActiveDocumentTag2)
        gReadingEnabled = True

        ' DE12057 - make sure document is in normal view or don't enable header/footer editor
        EnableFeature(ButtonFeature.HeaderFooterEditor, Not ProductExpired And isDocNormalView)
        ' The RMB entry uses exactly the same condition as the toolbar button.
        EnableFeature(ButtonFeature.HeaderFooterEditorRMB, Not ProductExpired And isDocNormalView)
        EnableFeature(ButtonFeature.ProductRegistration, False)
        EnableFeature(ButtonFeature.StartScan, False)
        EnableFeature(ButtonFeature.StartColorScan, False)
        EnableFeature(ButtonFeature.ScanRepeatedly, False)
        EnableFeature(ButtonFeature.PreviewScan, False)
        EnableFeature(ButtonFeature.NewImageFile, False)

        EnableFeature(ButtonFeature.OpenWithEditor, False)
        EnableFeature(ButtonFeature.Options, False)
        EnableFeature(ButtonFeature.ConfigureLibrary, False)

        EnableFeature(ButtonFeature.SpellCheck, False)
        EnableFeature(ButtonFeature.SpellCheckRMB, False)
        EnableFeature(ButtonFeature.RankedSpelling, False)

        StopWordPrediction()
        EnableFeature(ButtonFeature.WordPrediction, False)

        EnableFeature(ButtonFeature.MagnifySpokenWord, False)

        EnableFeature(ButtonFeature.LookupWordIType, False)

        EnableFeature(ButtonFeature.OnlineReferenceLookup, False)

        EnableFeature(ButtonFeature.OnlineMagazineSearch, False)

        EnableFeature(ButtonFeature.OnlineBookSearch, False)

        EnableFeature(ButtonFeature.SpellWord, False)
        EnableFeature(ButtonFeature.SpellWordRMB, False)

        EnableFeature(ButtonFeature.TipOfTheDay, False)

        EnableFeature(ButtonFeature.Close, False)
        EnableFeature(ButtonFeature.NewDraft, False)
        EnableFeature(ButtonFeature.Open, False)
        EnableFeature(ButtonFeature.OpenFromComputer, False)
        EnableFeature(ButtonFeature.OpenFromLibrary, False)
        EnableFeature(ButtonFeature.SaveToLibrary, False)
        GoogleDriveClient.EnableGoogleDriveFeatures(False, ButtonFeature.CopyToGoogleDrive)
        EnableFeature(ButtonFeature.JoinFiles, False)
        EnableFeature(ButtonFeature.HowToVideos, False)

        EnableFeature(ButtonFeature.Pronunciations, False)
        EnableFeature(ButtonFeature.UsageLog, False)
        EnableFeature(ButtonFeature.SetupWordLists, False)

        EnableQuickPicks(False)

        CheckNoteStatus(0)
    End Sub

    ''' <summary>
    ''' Leaves zone editing. It rebuilds the file-dependent GUI for the active document, then
    ''' re-enables features that SetStateZoneEditing had turned off. Spell Word is tied to there
    ''' being an active document, and Scan Repeatedly to scanner availability.
    ''' </summary>
    Private Sub SetStateZoneEditingOff()
        On Error Resume Next

        Dim scannerAvail As Boolean
        scannerAvail = ScannerAvailable()

        Dim tmpDocTag As Short = ActiveDocumentTag2()
        ' SetFileGUIState runs before the explicit updates below, so for any feature set in both
        ' places the later call here decides the final state.
        SetFileGUIState(tmpDocTag, False)

        EnableFeature(ButtonFeature.MagnifySpokenWord, True)
        EnableFeature(ButtonFeature.ScanRepeatedly, scannerAvail)
        EnableFeature(ButtonFeature.OpenWithEditor, True)
        EnableFeature(ButtonFeature.LookupWordIType, True)
        EnableFeature(ButtonFeature.OnlineReferenceLookup, True)
        EnableFeature(ButtonFeature.OnlineMagazineSearch, True)
        EnableFeature(ButtonFeature.OnlineBookSearch, True)
        ' Spell Word and its RMB twin come back only when an active document exists.
        EnableFeature(ButtonFeature.SpellWord, Not NoActiveDocument2())
        EnableFeature(ButtonFeature.SpellWordRMB, Not NoActiveDocument2())
        EnableFeature(ButtonFeature.Pronunciations, True)
        EnableFeature(ButtonFeature.UsageLog, True)
        EnableFeature(ButtonFeature.SetupWordLists, True)


        ' Note status is refreshed with tag 0, the same final step as the editing routines.
        CheckNoteStatus(0)
    End Sub

    ''' <summary>
    ''' Updates study-skill features unless bPreventGUIUpdates is set, in which case nothing
    ''' changes. Highlighting needs Enable, a current page, ShowHighlightingAnns and a view that is
    ''' not thumbnail. Bookmarks and hyperlinks ignore Enable and depend on a current page, no
    ''' thumbnail view, no selected note and not editing underlying text. Example: Enable True with
    ''' a page but ShowHighlightingAnns False disables highlighting while bookmarks can still be
    ''' enabled.
    ''' </summary>
    Public Sub EnableStudySkills(ByVal Enable As Boolean)
        On Error Resume Next
        If bPreventGUIUpdates Then Exit Sub

        Dim bHasCurrPage, bIsThumb, bPageBreak, bShowHugHighlighting As Boolean

        bShowHugHighlighting = False
        bPageBreak = False
        bHasCurrPage = False
        bIsThumb = False

        ' Without an active document all four flags stay False, so highlighting, bookmarks and
        ' hyperlinks end up disabled.
        If Not NoActiveDocument2() Then
            With Document(ActiveDocumentTag2)
                bHasCurrPage = Not .CurrentPage Is Nothing
                bIsThumb = .bThumbView
                bPageBreak = .StickyOrTextNoteIsSelected()
                bShowHugHighlighting = .ShowHighlightingAnns
            End With
        End If

        EnableHighlight((Enable And bHasCurrPage) And bShowHugHighlighting And Not (bIsThumb))

        CheckNoteStatus(0)
        EnableBookmarks(bHasCurrPage And Not bIsThumb And Not bPageBreak And Not bEditingUnderlyingText)
        EnableHyperlinks(bHasCurrPage And Not bIsThumb And Not bPageBreak And Not bEditingUnderlyingText)
    End Sub

    ''' <summary>
    ''' Can only narrow the request. A True value becomes False when the active document is not in
    ''' normal view or its split text box 3 has focus. A False request passes through unchanged.
    ''' With no active document (tag 0 or less), True also passes through.
    ''' </summary>
    Public Sub EnableSpeechToText(ByVal enable As Boolean)

        If enable Then
            Dim tmpDocTag = ActiveDocumentTag2()
            If tmpDocTag > 0 Then
                If Document(tmpDocTag).GetDocView() <> frmChildDoc.DOCVIEW.normal Then
                    enable = False
                End If
                If Document(tmpDocTag).bFocusSplitTextbox3 Then
                    enable = False
                End If
            End If
        End If

        EnableFeature(ButtonFeature.SpeechToText, enable)
    End Sub

    ''' <summary>
    ''' Applies the same narrowing as EnableSpeechToText, and additionally turns off a True request
    ''' while column notes have focus. The column-note check only applies when an active document
    ''' exists. The result is sent to both the toolbar item and its RMB twin.
    ''' </summary>
    Public Sub EnableBookmarks(ByVal Enable As Boolean)

        If Enable Then
            Dim tmpDocTag = ActiveDocumentTag2()
            If tmpDocTag > 0 Then
                If Document(tmpDocTag).GetDocView() <> frmChildDoc.DOCVIEW.normal Then
                    Enable = False
                End If
                If Document(tmpDocTag).bFocusSplitTextbox3 Then
                    Enable = False
                End If
                If gColumnNoteGetFocus Then
                    Enable = False
                End If
            End If
        End If

        EnableFeature(ButtonFeature.Bookmarks, Enable)
        EnableFeature(ButtonFeature.BookmarksRMB, Enable)
    End Sub

    ''' <summary>
    ''' Uses the same narrowing rules as EnableBookmarks (view, split text box 3 focus, column-note
    ''' focus), but controls only the add/edit hyperlink feature.
    ''' </summary>
    Public Sub EnableHyperlinks(ByVal Enable As Boolean)

        If Enable Then
            Dim tmpDocTag = ActiveDocumentTag2()
            If tmpDocTag > 0 Then
                If Document(tmpDocTag).GetDocView() <> frmChildDoc.DOCVIEW.normal Then
                    Enable = False
                End If
                If Document(tmpDocTag).bFocusSplitTextbox3 Then
                    Enable = False
                End If
                If gColumnNoteGetFocus Then
                    Enable = False
                End If
            End If
        End If

        '37494 AddEditHyperlink
        EnableFeature(ButtonFeature.AddEditHyperlink, Enable)
    End Sub

End Module
