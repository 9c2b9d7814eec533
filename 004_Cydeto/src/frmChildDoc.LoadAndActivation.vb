' Prepares a document child window when it loads, resets its per-document state to the values of
' an empty document, and keeps application-wide tool state in step as the window gains and loses
' focus. Load hides the auxiliary controls, lays out the separator lines, calls
' DefaultDocumentData and then copies the global font settings into each rich text box.
' HandleActivation runs on Activated (unless bStillSettingUp is set), refreshes toolbars,
' palettes, zoom and page displays, and records this document's Tag in gReadDocTag. Deactivate
' leaves highlight mode, stops reading and hides the palettes. The overrides track LastActivated
' and align close handling, and MouseDown either starts a separator drag through the gMoving flags
' or records the click position.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Cydeto.ModernUI
Imports AxACCESSIBLEIMAGELib
Imports AxSRCHREPLLib
Imports ACCESSIBLEIMAGELib
Imports OMNI3000APPBAROBJECTSLib
Imports RegClientLib

Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements IChildDocument


    ''' <summary>
    ''' Every failing statement goes to ErrorHandler, which asserts and resumes at the next
    ''' statement, so one failing step does not stop the remaining setup.
    ''' </summary>
    Private Sub frmChildDoc_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo ErrorHandler

        ' The note panels and text boxes are given fixed black text and white backgrounds before
        ' anything else is set up.
        colNoteWTPanel.ForeColor = Color.Black
        noteTextBox.BackColor = Color.White
        bibliographyNotePanel.ForeColor = Color.Black
        bibliographyNoteTextBox.BackColor = Color.White
        TextBox3.BackColor = Color.White


        ' These locals receive the values read by each FontTableGet and are reused for every text
        ' box, so each Put only sees the values from the Get just before it.
        Dim lWeight, lSize, lLanguage, lFontNameEPC, lBold, lItalic, lUnderline, lStrikethrough, lCharSet, lCodepage As Integer

        LoadDesignerText()

        ' Both flags start False for a new window, and Deactivate sets BeingDeactivated to True.
        bUnloading = False
        BeingDeactivated = False
        '---generate a GUID for document (mergetocms)
        childDocGuid = Guid.NewGuid
        CheckAllTextDragDropEnabled()

        ' All auxiliary panels, print controls and edit boxes start hidden, so later code decides
        ' what a given document shows.
        EditOCRTextBox.Hide()
        TextBoxPrint.Hide()
        ImageControlPrint.Hide()
        TextBox1.Hide()
        TextBox2.Hide()
        TextBox3.Hide()
        draftWLTab.Hide()
        prChkGroupBox.Hide()
        colNoteWTPanel.Hide()
        bibliographyNotePanel.Hide()
        EditOCRTextBox.Hide()
        ImageControl.Hide()
        ImageControlPrint.Hide()
        imgClose.Hide()
        TextReplacer1.Hide()
        ThumbnailManager.Hide()

        tmrSoundScroll.Enabled = False

        ' Set up the array containing the lines.
        With arrLines(0)
            ' arrLines(0) and arrLines(1) are short gray vertical lines at x = 33 and x = 667 from
            ' y = 0 to 28, and arrLines(2) is a hidden horizontal line at y = 15 across x = 0 to
            ' 800.
            .X1 = 33 : .X2 = 33
            .Y1 = 0 : .Y2 = 28
            .Clr = System.Drawing.Color.Gray
            .Wid = 1
            .Visible = True
        End With

        With arrLines(1)
            .X1 = 667 : .X2 = 667
            .Y1 = 0 : .Y2 = 28
            .Clr = System.Drawing.Color.Gray
            .Wid = 1
            .Visible = True
        End With

        With arrLines(2)
            .X1 = 0 : .X2 = 800
            .Y1 = 15 : .Y2 = 15
            .Clr = System.Drawing.Color.DarkGray
            .Wid = 1
            .Visible = False
        End With

        ' Set up the NoteSeparator
        With lsNoteSep
            ' The separators all start hidden, and their Wid of 14 sets the hit band in MouseDown,
            ' where a click counts as on the note separator when Y is within Y1 ± 7, that is 121
            ' to 135 for Y1 = 128.
            .X1 = 448 : .X2 = 528
            .Y1 = 128 : .Y2 = 1128
            .Clr = System.Drawing.Color.Blue
            .Wid = 14
            .Visible = False
        End With

        ' Set up the OutlineSeparator
        With lsOutlineSep
            .X1 = 448 : .X2 = 528
            .Y1 = 128 : .Y2 = 128
            .Clr = System.Drawing.Color.Blue
            .Wid = 14
            .Visible = False
        End With

        ' Set up the ProofreadingSeparator
        With lsProofreadingSep
            .X1 = 448 : .X2 = 528
            .Y1 = 128 : .Y2 = 128
            .Clr = System.Drawing.Color.Blue
            .Wid = 14
            .Visible = False
        End With

        ' Set up the colNoteSeparator
        With lsColumnNoteSep
            .X1 = 448 : .X2 = 528
            .Y1 = 128 : .Y2 = 128
            ' The column note and bibliography separators take their color from the header active
            ' colors instead of fixed blue.
            .Clr = colNoteHeaderActiveColor
            .Wid = 14
            .Visible = False
        End With

        ' Set up the bibliographyNoteSeparator
        With lsBibliographyNoteSep
            .X1 = 448 : .X2 = 528
            .Y1 = 128 : .Y2 = 128
            .Clr = bibliographyNoteHeaderActiveColor
            .Wid = 14
            .Visible = False
        End With


        ' Default the Thumbnail Page text
        ThumbnailManager.SetPageText(LocaleModule.GetMsg(1233)) ' Page 



        ' DefaultDocumentData sets bLoaded to False, so the bLoaded = True below must come after
        ' this call.
        DefaultDocumentData()

        ' The ruler, tab stop, selection and note counters are reset here as well, after the
        ' defaults, and nSelSoundID = -1 means no sound is selected.
        NumVertLines = 0
        RulerMarker = 0
        NumTabStops = 0
        nAppSelectionStart = 0
        nAppSelectionLength = 0
        bContainsAppSelection = False
        bReplacingText = False
        objRubberBand = Nothing
        objSelectedNote = Nothing
        nOpenTextOrStickyNotes = 0
        nSelSoundID = -1
        TextBackupFileName = GetTextBackupFileName()
        nTextBackupCount = 0
        ' An interval of 60000 ms fires the text backup timer once a minute, and it runs only when
        ' gAutoBackupText is set.
        With tmrTextBackup
            .Interval = 60000
            .Enabled = gAutoBackupText
        End With
        bLoaded = True

        Dim strFontName As String = ""

        ' FontTableGet reads entry 0 of the box's font table, and FontTablePut writes entry 0 back
        ' with gFontName, gFontSize and the global bold, italic and underline flags, passing the
        ' other values just read.
        ATX45API.FontTableGet(TextBox1, 0, lWeight, lSize, strFontName,
                              lLanguage, lFontNameEPC, lBold, lItalic,
                              lUnderline, lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTablePut(TextBox1, 0, lWeight, lSize, gFontName, gFontSize,
                              lFontNameEPC, CShort(gFontBold), CShort(gFontItalic), CShort(gFontUnderline),
                              lStrikethrough, lCharSet, lCodepage)

        ' TextBox2, TextBox3, noteTextBox and bibliographyNoteTextBox repeat the same
        ' read-then-write pair, so all five boxes start in the global font.
        ATX45API.FontTableGet(TextBox2, 0, lWeight, lSize, strFontName, lLanguage,
                              lFontNameEPC, lBold, lItalic, lUnderline,
                              lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTablePut(TextBox2, 0, lWeight, lSize, gFontName, gFontSize,
                              lFontNameEPC, CShort(gFontBold), CShort(gFontItalic), CShort(gFontUnderline),
                              lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTableGet(TextBox3, 0, lWeight, lSize, strFontName, lLanguage,
                              lFontNameEPC, lBold, lItalic, lUnderline,
                              lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTablePut(TextBox3, 0, lWeight, lSize, gFontName, gFontSize,
                              lFontNameEPC, CShort(gFontBold), CShort(gFontItalic), CShort(gFontUnderline),
                              lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTableGet(noteTextBox, 0, lWeight, lSize, strFontName,
                              lLanguage, lFontNameEPC, lBold, lItalic,
                              lUnderline, lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTablePut(noteTextBox, 0, lWeight, lSize, gFontName,
                              gFontSize, lFontNameEPC, CShort(gFontBold), CShort(gFontItalic),
                              CShort(gFontUnderline), lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTableGet(bibliographyNoteTextBox, 0, lWeight, lSize, strFontName,
                              lLanguage, lFontNameEPC, lBold, lItalic,
                              lUnderline, lStrikethrough, lCharSet, lCodepage)

        ATX45API.FontTablePut(bibliographyNoteTextBox, 0, lWeight, lSize, gFontName,
                              gFontSize, lFontNameEPC, CShort(gFontBold), CShort(gFontItalic),
                              CShort(gFontUnderline), lStrikethrough, lCharSet, lCodepage)

        ' Exit Sub keeps the normal path from falling into the error handler.
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "ChildDoc Load")
        Resume Next

    End Sub

    ''' <summary>
    ''' Resets every per-document field to the state of an untitled, empty, unlocked document, which
    ''' Load uses before it finishes. Some of the names it resets are application-wide globals
    ''' (gColumnNoteOpened, gBibliographyNoteOpened, gSecondColCovered), so calling it changes
    ''' shared state too.
    ''' </summary>
    Public Sub DefaultDocumentData()
        On Error GoTo ErrorHandler
        bUnloading = False
        bLoaded = False
        Text = ""
        FullFileName = ""
        ' TextBox is the active text box reference, and pointing it at TextBox1 makes the main
        ' text the target, while HandleActivation treats TextBox2 as the note case.
        TextBox = TextBox1
        ' These are the pane size fractions for the note, word list, outline and proofreading
        ' areas.
        NoteRatio = 0.25F
        WordListRatio = 0.25F
        OutlineRatio = 0.66F
        ProofreadingRatio = 0.75F
        gColumnNoteOpened = False
        gBibliographyNoteOpened = False
        gSecondColCovered = False
        ' ReDim (0) leaves one empty element, which clears the history while keeping the array
        ' allocated.
        ReDim OnlineRefHistory(0) ' Cache of viewed Online Reference Documents
        DocEditingEnabled = False
        CopyProtected = False
        CopyProtectedLight = False
        NoPrinting = False
        BeingTiled = False
        SkipClickEvent = False
        IsExtractedTextDocument = False
        bThumbView = False
        DALNELIOFile = Nothing
        CurrentSection = Nothing
        CurrentPage = Nothing
        NoteSection = Nothing
        SoundSection = Nothing
        HighestNoteID = 0 ' Start as 0 because we handle the first note as a special case
        HighestSoundID = 0 ' Start as 0 because we handle the first sound as a special case
        ' A value of -1 means no footnote, online reference site or sound is open or selected.
        OpenFootnoteIndex = -1
        OnlineRefSiteNum = -1
        OnlineRefLinkCount = 0
        ShowNoteAnns = True
        ShowSoundAnns = True
        ShowHighlightingAnns = True
        ShowCircleAnns = True
        ShowCrossOutAnns = True
        ShowBookmarkAnns = True
        SaveState = 0
        SaveTop = 0
        SaveLeft = 0
        SaveHeight = 0
        SaveWidth = 0
        IsMasterDocument = False
        IsSubDocument = False
        MasterDocument = 0
        SubDocumentType = 0
        IsDictionaryWindow = False
        ReDim arrAHDImgTags(0)
        numAHDImgTags = 0
        parsingAHDHTML = 0
        FootnoteID = -1
        soundID = -1
        ' Counts and their temporary counterparts go through setters and are all zeroed, so no
        ' annotations carry over from a previous document.
        SetNumNotes(0)
        SetNumNotesTemp(0)
        SetNumSounds(0)
        SetNumSoundsTemp(0)
        SetNumHighlights(0)
        SetNumHighlightsTemp(0)
        SetNumLangTags(0)
        SetNumLangTagsTemp(0)
        SetNumBookmarks(0)
        ' Each annotation array is rebuilt with a single element at index 0 and not set to
        ' Nothing, so code indexing element 0 still finds an array.
        HighlightAnnotationObjects = New annotation(0) {}
        WordAnnotationObjects = New annotation(0) {}
        LineAnnotationObjects = New annotation(0) {}
        SelectAnnotationObjects = New annotation(0) {}
        NoteAnnotationObjects = New annotation(0) {}
        PrintAnnotationObjects = New annotation(0) {}
        SoundAnnotationObjects = New annotation(0) {}
        BookmarkAnnotationObjects = New annotation(0) {}
        HyperlinkAnnotationObjects = New annotation(0) {}
        objRubberBand = Nothing
        objSelectedNote = Nothing
        objPropsAnn = Nothing
        nSelSoundID = -1
        ' The bookmark cache is keyed by this window's Tag, the document index used throughout the
        ' window.
        Highlight.ClearBookmarkCache(CShort(Tag))
        ' Read-only follows OpenAsReadOnly, and every other file-type flag below is cleared.
        FileReadOnly = False
        If OpenAsReadOnly Then
            FileReadOnly = True
        End If
        FormFileIsDALNELIOFile = False
        FormFileIsPicture = False
        FormFileIsIEControl = False
        bDisplayingColor = False
        bDisplaying150DPIColor = False
        FormFileIsASCIIText = False
        FormFileIsHelpFile = False
        FormFileIsTipFile = False
        strOrgSEKFilename = ""
        strFormFile = ""
        strBackupFile = ""
        FileOpenPassword = ""
        FileSavePassword = ""
        FileSaveEncryptionScheme = Nothing
        FileSaveEncryptionKeyLength = 0
        eContentFile = False
        autoSpellEnabled = False
        autoSpellSpellCheckQueued = False
        ' MarkClean clears the dirty state, and the dirty-related flags after it are cleared as
        ' well.
        MarkClean()
        bOCRPageDirty = False
        bIsUntitled = True
        bSaveToUniLib = False
        bZoneEdited = False
        bPreventDirty = False
        bEncryptDirty = False
        bDefragCandidate = False
        ' The % suffix makes 100 an Integer and # makes 1.0 a Double, so all zoom levels start at
        ' 100 percent with a factor of 1.
        DocZoomPercent = 100%
        NoteZoomPercent = 100%
        ColNoteZoomPercent = 100%
        DocZoomFactor = 1.0#
        bFitToTextWidth = False
        bFitToTextHeight = False
        NumOcrPage = 0
        TextPages = 1
        nPageOffset = 0
        ' With BeforeFirstActivation True, the next HandleActivation takes the first-activation
        ' path that may set up the ruler.
        BeforeFirstActivation = True
        LocalPronFile = ""
        ' CopyZoomItemsToGlobals runs after the zoom values above are set, so the globals receive
        ' the reset 100 percent values.
        CopyZoomItemsToGlobals()
        ContainsComplexText = False
        LoadNoteOptionsFromGlobalValues()
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "DefaultDocumentData")
        Resume Next
    End Sub

    Private Sub frmChildDoc_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' While bStillSettingUp is True, activation is ignored, and HandleActivation is Public so
        ' it can also be called directly.
        If bStillSettingUp Then Exit Sub
        HandleActivation()
    End Sub
    ''' <summary>Raises Activated where Mono leaves it out (MainForm.ActivateShownDocument).</summary>
    Public Sub RaiseActivated()
        ' Calling OnActivated goes through the override below, so LastActivated is updated and the
        ' Handles Me.Activated handler runs as for a real activation.
        OnActivated(EventArgs.Empty)
    End Sub
    ''' <summary>The document whose Activated was raised last, which the toolbars show; Nothing once a close cleared them.</summary>
    Friend Shared LastActivated As frmChildDoc
    Protected Overrides Sub OnActivated(e As EventArgs)
        ' LastActivated is set before the base raises Activated, so the handlers already see this
        ' document as the last activated.
        LastActivated = Me
        MyBase.OnActivated(e)
    End Sub
    ''' <summary>This document's FormClosed clears the page and zoom display, whichever document is active.</summary>
    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        MyBase.OnFormClosed(e)
        ' The base runs first so FormClosed handlers still see LastActivated before it is cleared,
        ' and it is cleared even if another document was the last activated.
        LastActivated = Nothing
    End Sub
    ''' <summary>Windows closes a disabled document (OpenFile's, when the open is cancelled or fails); Mono ignores the close of a disabled form.</summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' &H10 is WM_CLOSE, and setting Enabled before the base handles the message lets the close
        ' go through for a disabled document.
        If m.Msg = &H10 Then Enabled = True ' WM_CLOSE
        MyBase.WndProc(m)
    End Sub
    ''' <summary>Windows stops asking the documents at the first that cancels the main window's close; Mono asks the rest, whose FormClosing would clear that Cancel.</summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        ' When an earlier document has already cancelled a close caused by MdiFormClosing, the
        ' base is skipped so this document's FormClosing handlers cannot reset e.Cancel.
        If Not (e.Cancel AndAlso e.CloseReason = CloseReason.MdiFormClosing) Then MyBase.OnFormClosing(e)
    End Sub
    Public Sub HandleActivation()
        On Error GoTo ErrorHandler
        Dim bReadableFile As Boolean
        Dim sCaption As String

        ' A Tag above 0 refers to a slot in Document, and if that slot is already Nothing the
        ' document is gone and activation stops.
        If Me.Tag > 0 Then
            If Document(CInt(Me.Tag)) Is Nothing Then Exit Sub
        End If
        If gAppUnloading Then
            ' As we pause in the middle of child document unloading,
            ' Windows may bring window back to front.
            ' Before allowing other document to activate,
            ' be sure to finish unloading this document
            ' to prevent a crash.
            Exit Sub
        End If

        ' While underlying text is being edited in another document, this one cannot become
        ' active: message 10128 is shown with a line break inserted at {0}, and focus is sent back
        ' to the editing document before any state changes.
        If bEditingUnderlyingText And CDbl(Me.Tag) <> EditingUnderlyingTextDocTag Then
            Dim strMsg As String = String.Format(GetMsg(10128), Environment.NewLine)
            DALNELIOBox(strMsg, 0, MB_ICONINFORMATION, -1, False, 0)
            Document(CInt(EditingUnderlyingTextDocTag)).Activate()
            Exit Sub
        End If

        ' The form was activated (was visable and got focus), do stuff
        '---close the find bar
        ShowFindBar(False)

        ' Turn ON/OFF Privacy Bar
        EnableFeature(ButtonFeature.OnlineReferenceHistory, (CDbl(Me.Tag) = OnlineRefDocTag))

        'Reset the Active Down Caret flag.
        BeingDeactivated = False

        'Set the MousePointer to Pointers if not an Annotation Tool
        ActivePointers()

        'Turn off any movement In progress
        gMovingNote = False
        ' All drag flags and last positions set by MouseDown are cleared, so a separator drag
        ' begun in another window does not continue here.
        gLastNoteY = 0
        gMovingWordList = False
        gLastWordListY = 0
        gMovingOutline = False
        gLastOutlineX = 0
        gMovingProofreading = False
        gLastProofreadingX = 0
        gMovingColNote = False
        gLastColNoteY = 0
        gMovingBibliographyNote = False
        gLastBibliographyNoteY = 0


        ' AndAlso keeps Document(Me.Tag) from being indexed when Tag is not above 0, and an epub
        ' reader view counts as a readable file, which later disables the thumbnail controls.
        bReadableFile = Me.Tag > 0 AndAlso Document(Me.Tag).GetDocView = DOCVIEW.epubReader

        SetFileGUIState(Me.Tag, False)
        CheckEditState(Me.Tag)

        ' When text is displayed and the active box is TextBox2, the note GUI is updated for this
        ' document.
        If IsDisplayingText() And TextBox.Name = TextBox2.Name Then
            ChangeGuiNote(Me.Tag, 1, False)
        End If

        ' The ruler is set up only on the first activation after DefaultDocumentData, since
        ' BeforeFirstActivation is cleared below, and later activations re-mark the document as a
        ' picture when the image control is visible.
        If BeforeFirstActivation Then
            If gShowRuler And Not IsDisplayingPicture() Then
                SetUpRuler()
            End If
        Else
            If Imaging.GetImageControlVisible(ImageControl) Then
                SetIsPicture()
            End If
        End If

        ZoneEditor.ZoneEditorDocChanged()
        HFEditor.HFEditorDocChanged()

        BeforeFirstActivation = False

        ControlPressed = False ' ensure that CONTROL modifier is NOT set when form first activated

        ' A picture gets its image quality and color state back, with color shown only when the
        ' page has color info and bLoadColorAsBlackAndWhite is off, while text is never shown in
        ' color.
        If IsDisplayingPicture() Then
            VirInvalidate()
            SetImageQuality(ImageControl, gImageQuality)
            HighlightImageSelection(0)
            bDisplayingColor = PageContainsColorInfo(CurrentPage) And Not bLoadColorAsBlackAndWhite
        Else
            SetTextCaretWidth(CShort(Tag))
            ' The same change event mask is set on TextBox1 only in text mode, and on TextBox2 and
            ' the two note boxes on every activation.
            TextBox1.ChangeEventMask = CType(304, ATX45Lib.enumChangeEventMask)
            bDisplayingColor = False ' text is not colorized
            bDisplaying150DPIColor = False
        End If

        SizeDocControls()

        TextBox2.ChangeEventMask = CType(304, ATX45Lib.enumChangeEventMask)
        noteTextBox.ChangeEventMask = CType(304, ATX45Lib.enumChangeEventMask)
        bibliographyNoteTextBox.ChangeEventMask = CType(304, ATX45Lib.enumChangeEventMask)

        GetThumbnail(-1)
        CopyZoomItemsToGlobals()

        ' gReadDocTag must be set before the page, zoom and caption steps below, which read it or
        ' this Tag.
        gReadDocTag = Me.Tag

        UpdatePageSelection(CShort(Me.Tag)) ' Displays current page number in GUI

        UpdateZoomDisplay(CShort(Me.Tag))

        'Set the Annotation option values for gui
        UpdateAnnOptions(CShort(Me.Tag))

        ' Any sound or footnote selected in the previous document is cleared.
        gSelectedSound = -1
        gSelectedFootnoteID = -1

        CheckNoteStatus(CShort(Me.Tag))
        ' The scanning GUI is refreshed only for an editable document when a scanner is available
        ' and the product has not expired.
        If IsEditable() And ScannerAvailable() And Not ProductExpired Then
            ChangeGUIScanning(False) 'Update the Scan status
        End If
        ' OCR-done GUI is shown only when OCR is in progress and the current page already has OCR
        ' information.
        If CheckGUIOCRInProgress() Then
            If Not CurrentPage Is Nothing Then
                If CurrentPage.ContainsOCRInfo Then
                    ChangeGUIOcrDone() 'Update the permed area
                End If
            End If
        End If

        If bMagnifierLoaded Then
            HighlightDisplayForm.InvalidateMagPicture() ' Ensure that proper text appears in magnifier
        End If
        ' The page thumbnail needs a current page and a non-epub document, and the thumbnail view
        ' also needs picture display.
        EnablePageThumbnail(Not CurrentPage Is Nothing And Not bReadableFile)
        EnableThumbnailView(IsDisplayingPicture() And Not CurrentPage Is Nothing And Not bReadableFile)
        ' Palettes hidden by Deactivate are shown again only if they are loaded and relevant to
        ' this document (diagram visible, review open, outline view).
        If dgmPalLoaded() Then
            If Diagram.Visible Then
                DgmPalShow()
            End If
        End If
        If bReviewOpen Then
            WTProofreading()
        End If
        If OutPalLoaded() Then
            If GetDocView() = DOCVIEW.outline Then
                OutPalShow()
            End If
        End If

        ' The document context change is logged only when the caption is not empty.
        sCaption = Document(gReadDocTag).GetMyCaptionName()
        If sCaption.Length > 0 Then
            KWSLogDataPoint(Datapoints.ActionIndex.DOCUMENTCONTEXTCHANGED, Document(gReadDocTag).GetMyCaptionName())
        End If

        Exit Sub
ErrorHandler:
        ' The assert message includes the Tag so the failing document can be identified.
        OCR.Assert(False, "ChildDoc Activate: DocTag = " & Me.Tag)
        Resume Next

    End Sub

    Private Sub frmChildDoc_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
        On Error GoTo ErrorHandler
        ' BeingDeactivated stays True until HandleActivation resets it, and the selected sound is
        ' cleared first.
        BeingDeactivated = True
        nSelSoundID = -1
        If gReplaceDialogLoaded Then
            frmReplace.Close()
        End If
        ' The find-and-replace dialog is closed even for a document that is already gone, and this
        ' exit happens only after that.
        If Me.Tag > 0 And Document(Me.Tag) Is Nothing Then
            Exit Sub
        End If
        ' Highlight mode, reading, the blinking cursor and the anchor selection all end when focus
        ' leaves, so none of them runs in a window without focus.
        If gInHighlightMode Then
            Highlight.HighlightModeDisable(CShort(Tag))
        End If
        StopReadingAndClearHighlights()
        TurnOffBlinkingCursor()
        RemoveAnchorSelection(CShort(Me.Tag), True)
        ' The display type is recorded on the way out: a visible image marks a picture, otherwise
        ' visible TextBox1 marks RTF unless the file is an ASCII text file that has a name, so an
        ' untitled ASCII document is still RTF.
        If Imaging.GetImageControlVisible(ImageControl) Then
            SetIsPicture()
        ElseIf Me.TextBox1.Visible Then
            If Not FormFileIsASCIIText Or bIsUntitled Then
                SetIsRTFText()
            Else
                SetIsASCIIText()
            End If
        End If
        ' Diagram and outline palettes are hidden here and shown again by HandleActivation when
        ' they apply.
        If dgmPalLoaded() Then
            If DgmPalVisible() Then
                DgmPalHide()
            End If
        End If
        If OutPalLoaded() Then OutPalHide()
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "ChildDoc Form_Deactivate")
        Resume Next
    End Sub

    Private Sub frmChildDoc_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        ' MouseButtons.Left is &H100000 and Right is &H200000, so integer division by &H100000
        ' turns them into 1 and 2 for comparison with vbOldSchoolRightButton.
        Dim MouseDownButton As Short = eventArgs.Button \ &H100000
        Dim dwControlKeyDown As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Integer = eventArgs.X
        Dim Y As Integer = eventArgs.Y

        ' If clicked on a file sep, return to be handled by _MouseMove then _MouseUp
        If lsNoteSep.Visible Then
            ' Horizontal separators (note, column note, bibliography) are hit-tested on Y against
            ' Y1 ± Wid/2, and vertical ones (outline, proofreading) on X against X1 ± Wid/2. The
            ' first hit starts its drag and exits without recording a click position.
            If Y >= lsNoteSep.Y1 - lsNoteSep.Wid / 2 And Y <= lsNoteSep.Y1 + lsNoteSep.Wid / 2 Then
                gMovingNote = True
                gLastNoteY = Y
                Exit Sub
            End If
        End If
        If lsOutlineSep.Visible Then
            If X >= lsOutlineSep.X1 - lsOutlineSep.Wid / 2 And X <= lsOutlineSep.X1 + lsOutlineSep.Wid / 2 Then
                gMovingOutline = True
                gLastOutlineX = X
                Exit Sub
            End If
        End If
        If lsProofreadingSep.Visible Then
            If X >= lsProofreadingSep.X1 - lsProofreadingSep.Wid / 2 And X <= lsProofreadingSep.X1 + lsProofreadingSep.Wid / 2 Then
                gMovingProofreading = True
                gLastProofreadingX = X
                Exit Sub
            End If
        End If
        If lsColumnNoteSep.Visible Then
            If Y >= lsColumnNoteSep.Y1 - lsColumnNoteSep.Wid / 2 And Y <= lsColumnNoteSep.Y1 + lsColumnNoteSep.Wid / 2 Then
                gMovingColNote = True
                gLastColNoteY = Y
                ' Only the column note drag also calls getColumnNote when it starts.
                getColumnNote()
                Exit Sub
            End If
        End If
        If lsBibliographyNoteSep.Visible Then
            If Y >= lsBibliographyNoteSep.Y1 - lsBibliographyNoteSep.Wid / 2 And Y <= lsBibliographyNoteSep.Y1 + lsBibliographyNoteSep.Wid / 2 Then
                gMovingBibliographyNote = True
                gLastBibliographyNoteY = Y
                Exit Sub
            End If
        End If
        ' Store last right click location


        If eventArgs.Button = System.Windows.Forms.MouseButtons.Right Then
            gRightClickX = X
            gRightClickY = Y
        End If


        If MouseDownButton = vbOldSchoolRightButton Then
            ' Store last right click location
            gRightClickX = X
            gRightClickY = Y
        Else
            ' Store last left click location
            gLeftClickX = X
            gLeftClickY = Y
        End If
    End Sub

End Class
