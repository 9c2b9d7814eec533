' Sets the GUI state bits and switches the ribbon, menu and right-button features on or off for a
' document shown as text, so they match its view, selection, permissions and editing state.
' SetStateTextFile lays down text-file defaults. It then hands off to ChangeGUIEditing or
' ChangeGUINotEditing, depending on whether writing tools are enabled. Finally it sets a few
' features again afterwards. A feature set more than once in this chain ends up with the value
' from the last call, so the order of calls decides the final GUI. Everything works through shared
' module state: the GUIState bit field, gReadingEnabled and global flags such as
' gColumnNoteGetFocus and the gTT* lookup switches.
Option Strict Off
Option Explicit On
Partial Module StateModule
    ''' <summary>
    ''' Sets bit 1 and clears bits 2 and 4, leaving any other bits, such as 64, as they were.
    ''' Example: GUIState 6 becomes 7 after the Or, 5 after clearing 2 and 1 after clearing 4.
    ''' </summary>
    Private Sub SetImageFileBit()
            GUIState = GUIState Or 1
            ' Xor is guarded by the And test so it only ever clears the bit; an unguarded Xor
            ' would turn it on when it was off.
            If GUIState And 2 Then
                GUIState = GUIState Xor 2
            End If

            If GUIState And 4 Then
                GUIState = GUIState Xor 4
            End If
            ' Reading is allowed whenever an image or text file bit is set; only SetNoFileBit
            ' turns it off.
            gReadingEnabled = True

    End Sub
    ''' <summary>
    ''' Mirror of SetImageFileBit: bit 2 on, bits 1 and 4 off, so at most one of bits 1 and 2 is set
    ''' after either call.
    ''' </summary>
    Private Sub SetTextFileBit()
            GUIState = GUIState Or 2
            If GUIState And 1 Then
                GUIState = GUIState Xor 1
            End If

            If GUIState And 4 Then
                GUIState = GUIState Xor 4
            End If
            gReadingEnabled = True

    End Sub
    ''' <summary>
    ''' Clears bits 1, 2 and 4 and disables reading; calling it when none are set changes nothing.
    ''' </summary>
    Public Sub SetNoFileBit()
            If GUIState And 2 Then
                GUIState = GUIState Xor 2
            End If
            If GUIState And 1 Then
                GUIState = GUIState Xor 1
            End If

            If GUIState And 4 Then
                GUIState = GUIState Xor 4
            End If
            gReadingEnabled = False

    End Sub
    ''' <summary>
    ''' Applies the editing layout for the document with tag DocTag. It reads its flags once up
    ''' front, then sets each feature from those flags, with separate branches for when TextBox1 is
    ''' visible and when it is not. DocTag is never reassigned here, so the ByRef has no effect on
    ''' the caller.
    ''' </summary>
    Public Sub ChangeGUIEditing(ByRef DocTag As Short)
        'KPD3-283
        'use to be that reading tools, lexical tools and writing tools were changed globally
        'now doing individually during switch and in ChangeGUI...
        'ChildDocGotFocus changes all - do not forget

        'This routine will enable appropriate functions when editing a file
        Const T_ENABLED As Boolean = True
        ' A statement that raises an error is skipped and the routine carries on, so a feature
        ' whose call fails keeps the state it had before.
        On Error Resume Next

        ' Any of these exits leaves every feature as the caller last set it; SetStateTextFile
        ' relies on this, because its defaults then stand.
        If ProductExpired Then Exit Sub
        If bPreventGUIUpdates Then Exit Sub
        If DocTag <= 0 Then Exit Sub

        Dim bDocSelected As Boolean
        Dim bThumbView As Boolean

        Dim bScannerAvailable As Boolean
        Dim bInPicMode As Boolean
        Dim bCopyAllowed As Boolean
        Dim bNormalView As Boolean
        Dim bBSView As Boolean
        Dim bSelected As Boolean
        Dim bCopyProtected As Boolean

        Dim ocDoc As frmChildDoc

        bDocSelected = False
        bThumbView = False
        bScannerAvailable = ScannerAvailable()

        ' The Short tag is widened to Integer to index the Document collection; tags of zero or
        ' less were already rejected above.
        ocDoc = Document(CInt(DocTag))
        bDocSelected = ocDoc.CurrentPage IsNot Nothing
        bThumbView = ocDoc.bThumbView
        bNormalView = (ocDoc.GetDocView() = frmChildDoc.DOCVIEW.normal)
        bBSView = (ocDoc.GetDocView() = frmChildDoc.DOCVIEW.brainstorm)
        ' Bit 64 is turned on here and is not touched by the three file-bit routines above.
        SetGUIBit(64, True)

        Call TextBoxWriteEnabled(DocTag)

        Call CheckFeature(ButtonFeature.EnableEditing, Not bThumbView)

        bInPicMode = ocDoc.IsDisplayingPicture()
        ' Thumbnail view also blocks copying, so cut, copy and mail-as-text or attachment are all
        ' off there. SavePageRange below calls IsCopyAllowed directly and so ignores thumbnail
        ' view.
        bCopyAllowed = IsCopyAllowed(DocTag) And Not bThumbView
        bCopyProtected = Document(CInt(DocTag)).CopyProtectedLight

        ' Writing tools go off while a picture is shown or while a column note has focus; language
        ' tools stay on regardless.
        Call EnableWritingTools(Not bInPicMode And Not gColumnNoteGetFocus)
        Call EnableLanguageTools(True)

        Call EnableFeature(ButtonFeature.ImageSelector, bInPicMode And bCopyAllowed)
        Call EnableFeature(ButtonFeature.ImageSelectorRMB, bInPicMode And bCopyAllowed)

        ' The selection is read from whichever control holds it. In picture mode with the image
        ' focused that is gSelectLength, otherwise TextBox.SelLength. In brainstorm view it is
        ' DgmCutCopyOK, which covers objects with no text.
        If bInPicMode Then
            If ocDoc.ImageControl.Focused Then
                bSelected = ocDoc.gSelectLength > 0
            Else
                If ocDoc.TextBox IsNot Nothing Then
                    bSelected = ocDoc.TextBox.SelLength > 0
                End If
            End If
        Else
            If bBSView Then
                'note that objects can be selectedwithout text (image, diagram, temp image holder)
                bSelected = ocDoc.DgmCutCopyOK
            Else
                If ocDoc.TextBox IsNot Nothing Then
                    bSelected = ocDoc.TextBox.SelLength > 0
                End If
            End If
        End If

        Call EnableFeature(ButtonFeature.RotateViewRight, bInPicMode And Not bThumbView)
        Call EnableFeature(ButtonFeature.RotateViewLeft, bInPicMode And Not bThumbView)
        Call EnableFeature(ButtonFeature.InvertView, bInPicMode And Not bThumbView)

        Call EnableFeature(ButtonFeature.EnableEditing, Not bThumbView)

        ' Cut needs copy permission, a selection and text rather than a picture. Example: with
        ' text selected in picture mode, cut stays off while copy can still be on.
        Call EnableCut(bCopyAllowed And bSelected And Not bInPicMode And Not ocDoc.eContentFile)
        ' Copy is looser than cut: light copy protection also permits it, and a selected image
        ' counts as a selection.
        Call EnableCopy((bCopyAllowed Or bCopyProtected) And (bSelected Or ImageSelected(DocTag)) And Not ocDoc.eContentFile)

        Call EnableFeature(ButtonFeature.Save, T_ENABLED)
        Call EnableFeature(ButtonFeature.SaveToComputer, T_ENABLED)
        ' Save stays on for every document here, but Save As is withheld from eContentFile
        ' documents.
        Call EnableFeature(ButtonFeature.SaveAs, Not ocDoc.eContentFile)

        ' The range save is refused while the active TextBox is the note box, compared by
        ' reference with Is.
        Call EnableFeature(ButtonFeature.SavePageRange, (IsCopyAllowed(DocTag) Or Document(CInt(DocTag)).CopyProtectedLight) And Not (ocDoc.TextBox Is ocDoc.noteTextBox) And Not ocDoc.eContentFile) 'KPD3-299

        Call EnableFeature(ButtonFeature.SendToMailRecipientAsText, bCopyAllowed)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bCopyAllowed)

        ' Word spacing needs text on screen and an editable document.
        Call EnableFeature(ButtonFeature.IncreaseWordSpacing, Not bInPicMode And ocDoc.IsEditable())
        Call EnableFeature(ButtonFeature.DecreaseWordSpacing, Not bInPicMode And ocDoc.IsEditable())

        ' TextBox1 visible is treated as split screen; the branches below only pick the ruler and
        ' Undo state from the view and sub-document type.
        If ocDoc.TextBox1.Visible Then
            'Split Screen
            If bNormalView And ocDoc.IsSubDocument And ocDoc.SubDocumentType = 3 Then

                ocDoc.pctRuler.Visible = False
                Call EnableFeature(ButtonFeature.Undo, Not ocDoc.FileReadOnly And ocDoc.DocEditingEnabled)
            ElseIf bNormalView And ocDoc.IsSubDocument And ocDoc.SubDocumentType = 4 Then

                ocDoc.pctRuler.Visible = False
                Call EnableFeature(ButtonFeature.Undo, Not ocDoc.FileReadOnly And ocDoc.DocEditingEnabled)
            ElseIf bNormalView And Not ocDoc.FormFileIsHelpFile And Not ocDoc.IsDictionaryWindow Then

                ' An ordinary normal-view document gets an active ruler and Undo only when it is
                ' writable and editing is enabled; otherwise it gets a disabled ruler.
                If Not ocDoc.FileReadOnly And ocDoc.DocEditingEnabled Then
                    Call Ruler.ShowEnabledRuler(DocTag)
                    Call EnableFeature(ButtonFeature.Undo, True)
                Else
                    Call Ruler.ShowDisabledRuler(DocTag)
                    Call EnableFeature(ButtonFeature.Undo, False)
                End If

            ElseIf bBSView Then
                ocDoc.pctRuler.Visible = False
                ' In brainstorm view Undo is offered only once the diagram has unsaved changes.
                Call EnableFeature(ButtonFeature.Undo, ocDoc.DiagramIsDirty)
            Else
                ocDoc.pctRuler.Visible = False
                Call EnableFeature(ButtonFeature.Undo, False)
            End If

            ' T_ENABLED is constant True, so these follow bNormalView alone.
            Call EnableFeature(ButtonFeature.InsertPageBreak, T_ENABLED And bNormalView)
            Call EnableFeature(ButtonFeature.FieldText, T_ENABLED And bNormalView)

            Call EnableFeature(ButtonFeature.LineSpacing, bNormalView)
            Call EnableFeature(ButtonFeature.SingleSpacing, bNormalView)
            Call EnableFeature(ButtonFeature.DoubleSpacing, bNormalView)
            Call EnableFeature(ButtonFeature.TripleSpacing, bNormalView)

            Call EnableFeature(ButtonFeature.TextAlign, bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignLeft, bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignRight, bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignCenter, bNormalView)

            Call EnableFeature(ButtonFeature.ReplaceText, bDocSelected And bNormalView)

            ' The underlying-text commands apply to recognised images, so they are off in split
            ' screen.
            Call EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
            Call EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
            Call EnableFeature(ButtonFeature.EditUnderlyingText, False)
            Call EnableFeature(ButtonFeature.CorrectRecognition, False)
            Call EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)

            Call EnableFeature(ButtonFeature.TrainWordPredictionRMB, gTTPredictEnabled And bNormalView)


            Call EnableFeature(ButtonFeature.InsertPicture, Not bInPicMode And bNormalView)

            Call EnableFeature(ButtonFeature.PictureProperties, Not bInPicMode And bNormalView)

            ' A DALNELIO file in split screen keeps the scan commands tied to scanner availability but
            ' always turns zone and header/footer editing off.
            If ocDoc.FormFileIsDALNELIOFile Then
                ' Scan commands are set only outside a read station; at a read station they keep
                ' their earlier state.
                If Not IsReadStation() Then
                    Call EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable)
                    Call EnableFeature(ButtonFeature.StartScan, bScannerAvailable And Not ProductExpired And Not bScanningColor)
                    Call EnableFeature(ButtonFeature.StartColorScan, bScannerAvailable And Not ProductExpired And bScanningColor)
                    Call EnableFeature(ButtonFeature.RescanPage, bScannerAvailable And Not ProductExpired)
                    Call EnableFeature(ButtonFeature.PreviewScan, bScannerAvailable And Not ProductExpired)
                    Call EnableFeature(ButtonFeature.RerecognizePage, Not ProductExpired)

                    Call EnableFeature(ButtonFeature.ZoneEdit, False)
                    Call EnableFeature(ButtonFeature.ZoneEditRMB, False)
                    Call EnableFeature(ButtonFeature.InsertScannedPage, bScannerAvailable And Not ProductExpired)

                    Call EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                    Call EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
                End If

                ' While OCR is running DeletePage is left as it was, instead of being forced
                ' either way.
                If Not CheckGUIOCRInProgress() Then
                    Call EnableFeature(ButtonFeature.DeletePage, True)
                End If

            End If
        Else
            ' Picture-capable layout: most scan and zone commands also need thumbnail view off and
            ' the product not expired.
            If Not IsReadStation() Then
                'KPD3-1024
                Call EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable And Not bThumbView)
                Call EnableFeature(ButtonFeature.StartScan, bScannerAvailable And Not bThumbView And Not ProductExpired And Not bScanningColor)
                Call EnableFeature(ButtonFeature.StartColorScan, bScannerAvailable And Not bThumbView And Not ProductExpired And bScanningColor)
                Call EnableFeature(ButtonFeature.RescanPage, bScannerAvailable And Not bThumbView And Not ProductExpired)
                Call EnableFeature(ButtonFeature.PreviewScan, bScannerAvailable And Not bThumbView)
                Call EnableFeature(ButtonFeature.RerecognizePage, Not bThumbView And Not ProductExpired)

                ' Zone and header/footer editing need a current page shown as a picture;
                ' header/footer editing also needs normal view.
                Call EnableFeature(ButtonFeature.ZoneEdit, bDocSelected And bInPicMode And Not bThumbView And Not ProductExpired)
                Call EnableFeature(ButtonFeature.ZoneEditRMB, bDocSelected And bInPicMode And Not bThumbView And Not ProductExpired)
                Call EnableFeature(ButtonFeature.InsertScannedPage, bScannerAvailable And Not bThumbView And Not ProductExpired)

                Call EnableFeature(ButtonFeature.HeaderFooterEditor, bDocSelected And bInPicMode And Not bThumbView And Not ProductExpired And bNormalView)
                Call EnableFeature(ButtonFeature.HeaderFooterEditorRMB, bDocSelected And bInPicMode And Not bThumbView And Not ProductExpired And bNormalView)

                ' The DALNELIO block below sets InsertImage again for every document, so that later
                ' value is the one that stays.
                Call EnableFeature(ButtonFeature.InsertImage, Not bThumbView And Not ProductExpired)
            End If

            'see if we are in PicMode
            Call EnableFeature(ButtonFeature.InsertPageBreak, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.FieldText, Not bInPicMode And bNormalView)

            Call EnableFeature(ButtonFeature.LineSpacing, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.SingleSpacing, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.DoubleSpacing, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.TripleSpacing, Not bInPicMode And bNormalView)

            Call EnableFeature(ButtonFeature.TextAlign, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignLeft, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignRight, Not bInPicMode And bNormalView)
            Call EnableFeature(ButtonFeature.TextAlignCenter, Not bInPicMode And bNormalView)

            Dim bCWenabled As Boolean
            ' The underlying-word commands need a picture page with no scan or OCR running.
            ' Example: picture mode and page selected, but OCR in progress, gives False for all
            ' five.
            bCWenabled = bInPicMode And bDocSelected And Not bThumbView And Not CheckGUIIsScanning() And Not CheckGUIOCRInProgress()

            Call EnableFeature(ButtonFeature.ChangeUnderlyingWord, bCWenabled)
            Call EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, bCWenabled)
            ' Editing the underlying text is also blocked while the column note box is visible.
            Call EnableFeature(ButtonFeature.EditUnderlyingText, bCWenabled And Document(CInt(DocTag)).noteTextBox.Visible = False)
            Call EnableFeature(ButtonFeature.CorrectRecognition, bCWenabled)
            Call EnableFeature(ButtonFeature.EditUnderlyingTextRMB, bCWenabled And Document(CInt(DocTag)).noteTextBox.Visible = False)

            Call EnableFeature(ButtonFeature.FindText, bDocSelected And Not bThumbView)
            Call EnableFeature(ButtonFeature.FindObject, bDocSelected And Not bThumbView)
            Call EnableFeature(ButtonFeature.ReplaceText, bDocSelected And Not bThumbView And bNormalView)


            Call EnableFeature(ButtonFeature.RememberPageView, bDocSelected And Not bThumbView)
            Call EnableFeature(ButtonFeature.ForgetPageView, bDocSelected And Not bThumbView)
            'to avoid after running ocr on a file which has a delete page button,
            'then change doc views and return to this view
            If Not CheckGUIOCRInProgress() Then
                Call EnableFeature(ButtonFeature.DeletePage, Not bThumbView)
            End If

            Call EnableFeature(ButtonFeature.TrainWordPredictionRMB, gTTPredictEnabled And bDocSelected And Not bThumbView)

            Call EnableFeature(ButtonFeature.EnableEditing, Not bThumbView)

        End If

        ' Moving a page needs at least two pages in the current section. Example: a count of 1
        ' turns it off; a count of 3 enables it unless in thumbnail view.
        If ocDoc.FormFileIsDALNELIOFile Then
            If ocDoc.CurrentSection.Pages.count > 1 Then
                Call EnableFeature(ButtonFeature.MoveExistingPage, Not bThumbView)
            Else
                Call EnableFeature(ButtonFeature.MoveExistingPage, False)
            End If

            Call EnableFeature(ButtonFeature.InsertImage, Not bThumbView)
        Else
            Call EnableFeature(ButtonFeature.MoveExistingPage, False)
            Call EnableFeature(ButtonFeature.InsertImage, False)
        End If

        ' Study skills are left alone during OCR, and otherwise need no open footnote and no
        ' thumbnail view.
        If Not CheckGUIOCRInProgress() Then
            Call EnableStudySkills(Not FootnoteIsOpen(DocTag) And Not bThumbView)
        End If

        ' Spelling and word prediction are set after the branches, so they apply to both split and
        ' non-split layouts.
        Call CheckNoteStatus(0)
        Call EnableFeature(ButtonFeature.SpellCheck, gTTSpellEnabled)
        Call EnableFeature(ButtonFeature.SpellCheckRMB, gTTSpellEnabled)

        Call EnableFeature(ButtonFeature.RankedSpelling, gTTSpellEnabled)

        Call EnableFeature(ButtonFeature.WordPrediction, True)

        ' Highlighting is set only for picture mode or when the active box is TextBox1, matched by
        ' Name; other boxes keep their current highlight state.
        If bInPicMode Or (Not bInPicMode And ocDoc.TextBox.Name = ocDoc.TextBox1.Name) Then
            'normal doc or diagram doc diplayed in textbox
            Call EnableHighlight(bDocSelected And Not ocDoc.bThumbView)
        End If
        ' Runs last, so whatever it sets about note editing is not overwritten by this routine.
        Call ocDoc.CheckNoteEditingEnabled()

        ' Releases the local form reference; the document itself stays in the Document collection.
        ocDoc = Nothing

    End Sub
    ''' <summary>
    ''' Entry point for a document shown as text. It resets the whole feature set from this
    ''' document's flags, then delegates to ChangeGUIEditing or ChangeGUINotEditing. The settings
    ''' after that call are applied last and override those routines.
    ''' </summary>
    Private Sub SetStateTextFile(ByVal DocTag As Short)
        On Error Resume Next
        ' During shutdown the GUI is not updated at all.
        If gAppUnloading Then Exit Sub

        'KPD3-715 It is possible to have an ocr in progress when we are switching documents.
        'Doing so should turn off the ocr in progress gui immediately (no updating for new document)
        'Changing documents when ocr is in progress will set to true if switching to a doc that is doing ocr
        If CheckGUIOCRInProgress() Then ChangeGUIOcrDone()

        Dim bCopyAllowed As Boolean
        Dim bPrintAllowed As Boolean
        Dim bWritingToolsEnabled As Boolean
        Dim bScannerAvailable As Boolean
        Dim bSelected As Boolean
        Dim bBSView As Boolean
        Dim bOutlineView As Boolean
        Dim bNormalView As Boolean
        Dim bSubDocument As Boolean
        Dim bHasConceptMap As Boolean
        Dim bDoubleNoteEditing As Boolean
        Dim bCapSpectagged As Boolean

        bCopyAllowed = IsCopyAllowed(DocTag)
        bPrintAllowed = IsPrintAllowed(DocTag)
        bScannerAvailable = ScannerAvailable()
        bBSView = (Document(CInt(DocTag)).GetDocView() = frmChildDoc.DOCVIEW.brainstorm)
        bOutlineView = (Document(CInt(DocTag)).GetDocView() = frmChildDoc.DOCVIEW.outline)
        bNormalView = (Document(CInt(DocTag)).GetDocView() = frmChildDoc.DOCVIEW.normal)
        ' Sub-document type 4 counts as a sub-document in any view; type 3 only counts as double
        ' note editing in normal view.
        bSubDocument = Document(CInt(DocTag)).IsSubDocument And Document(CInt(DocTag)).SubDocumentType = 4
        ' A concept map counts whether it is currently present or stored in the file.
        bHasConceptMap = Document(CInt(DocTag)).ConceptMapPresent Or Document(CInt(DocTag)).FileHasConceptMap
        bDoubleNoteEditing = bNormalView And Document(CInt(DocTag)).IsSubDocument And Document(CInt(DocTag)).SubDocumentType = 3
        bCapSpectagged = Document(CInt(DocTag)).bFocusSplitTextbox3

        ' With split textbox 3 focused the document is treated as not writable. Example: an
        ' editable file with that focus gives False, so Save, Undo and Insert Picture go off and
        ' ChangeGUINotEditing runs.
        bWritingToolsEnabled = Document(CInt(DocTag)).IsEditable() And Not bCapSpectagged
        If bCapSpectagged Then Call DisableNoteButton(DocTag)
        Dim bDisplayingIEControl As Boolean
        bDisplayingIEControl = Document(CInt(DocTag)).IsDisplayingIEControl()

        Call EnableWritingTools(bWritingToolsEnabled)
        ' The dictionary window keeps language tools even though its writing tools are off.
        Call EnableLanguageTools(bWritingToolsEnabled Or Document(CInt(DocTag)).IsDictionaryWindow)

        Call SetZoomChoices(False)
        Call SetImageFillUI()

        ' With an expired product this block is skipped, so its features keep their previous
        ' state; the section after it still runs.
        If Not ProductExpired Then
            Call ShowFeature(ButtonFeature.StartReading, True)
            ' Reading is offered only when ReadingEnabled allows it and no IE control is showing;
            ' Pause is hidden because nothing is being read yet.
            Call EnableFeature(ButtonFeature.StartReading, ReadingEnabled() And Not bDisplayingIEControl)
            Call ShowFeature(ButtonFeature.PauseReading, False)
            Call EnableFeature(ButtonFeature.ThumbnailView, False)
            Call EnablePageThumbnail(True)

            'enable/disable "read selected text from view" button in the ribbon (KPD3-701)
            Call frmStartupControls1.Omni3000AppBar1.ButtonState(1, 12)
            Call frmStartupControls1.Omni3000AppBar1.ButtonState(2, 1)
            Call EnableFeature(ButtonFeature.NewDraft, True)
            Call EnableFeature(ButtonFeature.TipOfTheDay, True)
            Call EnableFeature(ButtonFeature.Open, True)
            Call EnableFeature(ButtonFeature.OpenFromComputer, True)
            Call EnableFeature(ButtonFeature.OpenFromLibrary, True)
            Call EnableFeature(ButtonFeature.SaveToLibrary, True)
            Call EnableGoogleDriveFeatures(True, ButtonFeature.CopyToGoogleDrive)
            Call EnableFeature(ButtonFeature.ExtractAnnotations, Not bDisplayingIEControl And Not gColumnNoteGetFocus And Not Document(CInt(DocTag)).bFocusSplitTextbox3)

            Dim bDocTypeLocked As Boolean
            ' A visible image control, tip file, help file or dictionary window locks the document
            ' type, blocking brainstorm, outline and review views.
            bDocTypeLocked = Document(CInt(DocTag)).ImageControl.Visible Or Document(CInt(DocTag)).FormFileIsTipFile Or Document(CInt(DocTag)).FormFileIsHelpFile Or Document(CInt(DocTag)).IsDictionaryWindow
            Call EnableFeature(ButtonFeature.BrainstormView, Not bBSView And Not bDocTypeLocked)
            Call EnableFeature(ButtonFeature.OutlineView, Not bOutlineView And Not bDocTypeLocked)
            ' Draft view is offered whenever it would change something: outside normal view, or in
            ' normal view while a sub-document or double-note mode is active.
            Call EnableFeature(ButtonFeature.DraftView, Not bNormalView Or bDoubleNoteEditing Or bSubDocument)
            ' Split screen needs a concept map and is withheld during double note editing.
            Call EnableFeature(ButtonFeature.SplitScreenView, bHasConceptMap And Not bDoubleNoteEditing And Not ProductExpired)

            Call EnableFeature(ButtonFeature.ReviewView, Not bSubDocument And bNormalView And Not bDocTypeLocked)

            Call EnableFeature(ButtonFeature.MagnifySpokenWord, Not bOutlineView)

            ' The floating word lists button goes off once they are open, and stays off in
            ' brainstorm view and for tip files.
            Call EnableFeature(ButtonFeature.FloatingWordLists, gFloatingWLOpened = False And Not bBSView And Not Document(CInt(DocTag)).FormFileIsTipFile)

            Call UpdateDocViewButtons(DocTag)

            Call EnableFeature(ButtonFeature.NoteSnippets, Document(CInt(DocTag)).gNoteSnippetOpened = False And Document(CInt(DocTag)).FormFileIsTipFile = False)
            Dim bShowColNoteOpenButton, bShowBibNoteOpenButton As Boolean
            ' Each note panel's open button shows only while that panel is hidden, in normal view,
            ' for an editable or tip document, without split textbox 3 focus. Example: column
            ' notes already visible gives False for open and new.
            bShowColNoteOpenButton = (Document(CInt(DocTag)).noteTextBox.Visible = False) And (bNormalView And (Document(CInt(DocTag)).IsEditable() Or Document(CInt(DocTag)).FormFileIsTipFile)) And Not Document(CInt(DocTag)).bFocusSplitTextbox3 'KPD3-1327
            bShowBibNoteOpenButton = (Document(CInt(DocTag)).bibliographyNoteTextBox.Visible = False) And (bNormalView And (Document(CInt(DocTag)).IsEditable() Or Document(CInt(DocTag)).FormFileIsTipFile)) And Not Document(CInt(DocTag)).bFocusSplitTextbox3 'KPD3-1327

            Call EnableFeature(ButtonFeature.OpenColumnNotes, bShowColNoteOpenButton)

            ' The column notes group itself is always enabled; only the commands inside it vary.
            Call EnableFeature(ButtonFeature.ColumnNotes, True)
            Call EnableFeature(ButtonFeature.NewColumnNotesFile, bShowColNoteOpenButton)
            Call EnableFeature(ButtonFeature.NewColumnNotes, bShowColNoteOpenButton)

            ' Save, close and join for column notes need a column note to be open for this
            ' document.
            Call EnableFeature(ButtonFeature.SaveColumnNotes, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.SaveColumnNotesAs, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.SaveColumnNoteToUL, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.SaveColumnNoteToGoogleDrive, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.CloseColumnNotes, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.JoinColumnNotes, Document(CInt(DocTag)).gColumnNoteOpened)
            Call EnableFeature(ButtonFeature.NewBibliographyNotes, bShowBibNoteOpenButton)
            Call EnableFeature(ButtonFeature.OpenBibliographyNotes, bShowBibNoteOpenButton)
            Call EnableFeature(ButtonFeature.CloseBibliographyNotes, Document(CInt(DocTag)).gBibliographyNoteOpened)
            Call EnableFeature(ButtonFeature.SaveBibliographyNotes, Document(CInt(DocTag)).gBibliographyNoteOpened)
            Call EnableFeature(ButtonFeature.SaveBibliographyNotesAs, Document(CInt(DocTag)).gBibliographyNoteOpened)

            ' A bibliography is generated only from open bibliography notes.
            Call EnableFeature(ButtonFeature.GenerateBibliography, Document(CInt(DocTag)).gBibliographyNoteOpened)
            Call EnableFeature(ButtonFeature.ExtractHighlightsToColumnNotes, bNormalView And Not Document(CInt(DocTag)).bFocusSplitTextbox3 And Not gColumnNoteGetFocus)
            ' Extracting column notes to an outline needs the note box visible in normal view.
            Call EnableFeature(ButtonFeature.ExtractColumnNotesToOutline, (bNormalView) And (Document(CInt(DocTag)).noteTextBox.Visible))
            ' Vocabulary extraction also needs the dictionary enabled; AndAlso stops at the first
            ' False term.
            Call EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, bNormalView AndAlso Document(CInt(DocTag)).bFocusSplitTextbox3 = False AndAlso gColumnNoteGetFocus = False AndAlso gTTDictEnabled = True)
            Call EnableFeature(ButtonFeature.ExtractText, Not bDisplayingIEControl And Document(CInt(DocTag)).eContentFile = False)
            Call EnableFeature(ButtonFeature.JoinFiles, Not bDisplayingIEControl)
            Call EnableFeature(ButtonFeature.HowToVideos, True)
            Call EnableFeature(ButtonFeature.Find, bNormalView)
            Call EnableQuickPicks(True)

            Call EnableFeature(ButtonFeature.Options, True)
            Call EnableFeature(ButtonFeature.ConfigureLibrary, True)
            Call EnableFeature(ButtonFeature.ReadBack, Not bDisplayingIEControl And Not bBSView)
            Call EnableFeature(ButtonFeature.ReadForward, Not bDisplayingIEControl And Not bBSView)

            ' The image selector is switched off here; ChangeGUIEditing turns it back on for
            ' pictures when copying is allowed.
            Call EnableFeature(ButtonFeature.ImageSelector, False)
            Call EnableFeature(ButtonFeature.ImageSelectorRMB, False)

            ' Undo is offered only when no IE control is shown and split textbox 3 does not have
            ' focus.
            Call EnableFeature(ButtonFeature.Undo, Not bDisplayingIEControl And Not bCapSpectagged)
            If Not IsReadStation() Then
                ' The branch runs for any non-DALNELIO file, or a DALNELIO file with writing tools
                ' enabled. The branches differ only in UseColor, which the else branch leaves
                ' unchanged.
                If (Document(CInt(DocTag)).FormFileIsDALNELIOFile And bWritingToolsEnabled) Or Not Document(CInt(DocTag)).FormFileIsDALNELIOFile Then
                    ' While a scan is running none of these scan controls are touched, so the
                    ' controls the scan set up stay as they are.
                    If Not CheckGUIIsScanning() Then

                        Call ShowScanningControls(False)

                        Call EnableFeature(ButtonFeature.UseColor, bScannerAvailable)

                        Call EnableFeature(ButtonFeature.RescanPage, False)
                        Call EnableFeature(ButtonFeature.RerecognizePage, False)


                        Call EnableFeature(ButtonFeature.ZoneEdit, False)
                        Call EnableFeature(ButtonFeature.ZoneEditRMB, False)

                        Call EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                        Call EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)

                        Call EnableFeature(ButtonFeature.InsertScannedPage, False)

                        Call EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvailable)

                        ' Scan setup is offered if any scanner is present, not just the one that
                        ' ScannerAvailable reports.
                        Call EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
                        Call EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())
                        Call EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable)
                    End If
                Else
                    If Not CheckGUIIsScanning() Then

                        Call ShowScanningControls(False)

                        Call EnableFeature(ButtonFeature.RescanPage, False)
                        Call EnableFeature(ButtonFeature.RerecognizePage, False)

                        Call EnableFeature(ButtonFeature.ZoneEdit, False)
                        Call EnableFeature(ButtonFeature.ZoneEditRMB, False)

                        Call EnableFeature(ButtonFeature.HeaderFooterEditor, False)
                        Call EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)

                        Call EnableFeature(ButtonFeature.InsertScannedPage, False)

                        Call EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvailable)

                        Call EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
                        Call EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())
                        Call EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable)
                    End If
                End If

                ' A new image file needs a scanner and an unexpired product.
                Call EnableFeature(ButtonFeature.NewImageFile, bScannerAvailable And Not ProductExpired)
            End If 'if not isreadstation
        End If 'if not product expired

        ' From here on the settings apply even with an expired product. Several of them, such as
        ' page views, ReplaceText and DeletePage, are defaults that ChangeGUIEditing can turn back
        ' on.
        Call EnableFeature(ButtonFeature.RememberPageView, False)
        Call EnableFeature(ButtonFeature.ForgetPageView, False)
        Call EnableFeature(ButtonFeature.InsertPicture, bWritingToolsEnabled)
        Call EnableFeature(ButtonFeature.PictureProperties, bWritingToolsEnabled)

        Call EnableFeature(ButtonFeature.ProductRegistration, True)
        Call EnableFeature(ButtonFeature.Close, True)
        Call EnableFeature(ButtonFeature.Save, bWritingToolsEnabled)
        Call EnableFeature(ButtonFeature.SaveToComputer, bWritingToolsEnabled)

        Call EnableFeature(ButtonFeature.SaveAs, Not bDisplayingIEControl And Document(CInt(DocTag)).eContentFile = False)

        ' Same rule as in ChangeGUIEditing: allowed under copy permission or light protection, but
        ' not from the note box or an eContentFile.
        Call EnableFeature(ButtonFeature.SavePageRange, (bCopyAllowed Or Document(CInt(DocTag)).CopyProtectedLight) And Not (Document(CInt(DocTag)).TextBox Is Document(CInt(DocTag)).noteTextBox) And Not Document(CInt(DocTag)).eContentFile) 'KPD3-299

        Call ShowFeature(ButtonFeature.SendTo, True)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsText, bCopyAllowed)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bCopyAllowed)

        ' A displayed picture keeps its selection length in gSelectLength; otherwise the active
        ' TextBox's SelLength is used.
        With Document(CInt(DocTag))
            If .IsDisplayingPicture() Then
                bSelected = .gSelectLength > 0
            Else
                bSelected = .TextBox.SelLength > 0
            End If
        End With

        Call EnableCopy((bCopyAllowed Or Document(CInt(DocTag)).CopyProtectedLight) And bSelected And Not Document(CInt(DocTag)).eContentFile) 'KPD3-299

        Call EnableFeature(ButtonFeature.Print, bPrintAllowed)
        Call EnableFeature(ButtonFeature.CreateAudioFile, bCopyAllowed And Not bBSView)
        ' Select All is off while the column note box has focus.
        Call EnableFeature(ButtonFeature.SelectAll, Not bDisplayingIEControl And Document(CInt(DocTag)).noteTextBox.Focused = False) 'KPD3-1275

        ' These underlying-word commands stay off unless ChangeGUIEditing, called below, finds a
        ' recognised picture page.
        Call EnableFeature(ButtonFeature.ChangeUnderlyingWord, False)
        Call EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)

        Call EnableFeature(ButtonFeature.EditUnderlyingText, False)
        Call EnableFeature(ButtonFeature.CorrectRecognition, False)
        Call EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)

        Call EnableFeature(ButtonFeature.FindText, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.FindObject, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.ReplaceText, Not bDisplayingIEControl And bNormalView)

        Call EnableFeature(ButtonFeature.DeletePage, False)

        Call EnableFeature(ButtonFeature.TrainWordPredictionRMB, gTTPredictEnabled)

        ' The editing or non-editing routine runs after the defaults above, so its settings win
        ' over them. Its early exits, for example when updates are prevented, leave these defaults
        ' in place.
        If bWritingToolsEnabled Then
            Call ChangeGUIEditing(DocTag)
        Else
            Call ChangeGUINotEditing(DocTag)
        End If
        ' Set after the delegate call, so this value replaces the Enable Editing state
        ' ChangeGUIEditing chose; the rotate and invert settings below likewise override it.
        Call EnableFeature(ButtonFeature.EnableEditing, bWritingToolsEnabled)
        ' Fit-to-page sizing is switched off for a text file; only zoom in, out, 100% and the
        ' saved zoom remain, and only without an IE control.
        Call EnableFeature(ButtonFeature.FitToTextWidth, False)
        Call EnableFeature(ButtonFeature.FitToTextHeight, False)
        Call EnableFeature(ButtonFeature.FitToWidth, False)
        Call EnableFeature(ButtonFeature.FitToHeight, False)
        Call EnableFeature(ButtonFeature.FitToPage, False)
        Call EnableFeature(ButtonFeature.ZoomIn, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.ZoomOut, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.Zoom100, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.ZoomMyZoom, Not bDisplayingIEControl)

        Call EnableFeature(ButtonFeature.RotateViewRight, False)
        Call EnableFeature(ButtonFeature.RotateViewLeft, False)
        Call EnableFeature(ButtonFeature.InvertView, False)

        Call EnablePageMenus(bNormalView)

        Call EnableBarToggleItems(True)

        Dim bImageControlVisible As Boolean
        ' The show-annotation toggles follow whether the image control is visible, checked only
        ' for a positive tag.
        If DocTag > 0 Then
            bImageControlVisible = GetImageControlVisible(Document(CInt(DocTag)).ImageControl)
            Call EnableFeature(ButtonFeature.ShowNotes, bImageControlVisible)
            Call EnableFeature(ButtonFeature.ShowVoiceNotes, bImageControlVisible)
            Call EnableFeature(ButtonFeature.ShowHighlights, bImageControlVisible)
            Call EnableFeature(ButtonFeature.ShowCircles, bImageControlVisible)
            Call EnableFeature(ButtonFeature.ShowCrossOut, bImageControlVisible)
            Call EnableFeature(ButtonFeature.ShowBookmarks, bImageControlVisible)
        End If

        Call EnableFeature(ButtonFeature.FileProperties, Not bDisplayingIEControl And Document(CInt(DocTag)).FormFileIsDALNELIOFile)
        Call EnableWordLookups(Not bDisplayingIEControl)

        Call ShowFeature(ButtonFeature.PauseReadingRMB, False)
        Call EnableFeature(ButtonFeature.PauseReadingRMB, False)
        Call ShowFeature(ButtonFeature.StartReadingRMB, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.StartReadingRMB, ReadingEnabled() And Not bDisplayingIEControl)
        ' Human pronunciation needs dictionary 0 in use and recorded audio available.
        Call EnableFeature(ButtonFeature.HumanPronunciation, (gDictInUse = 0) And AHDPronWavAvailable() And Not bDisplayingIEControl)

        ' The right-button zoom is off in outline view as well as when an IE control is shown.
        Call EnableRMBZoom(Not bDisplayingIEControl And Not (Document(CInt(DocTag)).GetDocView() = frmChildDoc.DOCVIEW.outline))

        ' The audible-reading state is refreshed after the reading buttons are reset above.
        Call ChangeGUIAudibleReading()

        ' Page navigation and the zoom box are unusable while an IE control is displayed.
        Call EnableFeature(TextFeature.TextPage, Not bDisplayingIEControl)
        Call EnableFeature(TextFeature.LastPage, Not bDisplayingIEControl)
        Call EnableFeature(ComboFeature.Zoom, Not bDisplayingIEControl)
        Call EnableFeature(TextFeature.FirstPage, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.NextPage, Not bDisplayingIEControl)
        Call EnableFeature(ButtonFeature.PreviousPage, Not bDisplayingIEControl)

        ' Runs last so the highlight that ChangeGUIEditing may have enabled is turned off again
        ' while split textbox 3 has focus.
        If bCapSpectagged Then Call EnableHighlight(False)
    End Sub

    ''' <summary>The look-ups of the selected word, in the menus and on the right-button menu.</summary>
    Public Sub EnableWordLookups(ByVal Enable As Boolean)
        ' Each look-up needs Enable plus its own global switch. Picture look-up needs only Enable,
        ' while syllables need both the syllable switch and bAHDAvailable. Example: Enable True
        ' with gTTDictEnabled False leaves the definitions off but the pictures on.
        Call EnableFeature(ButtonFeature.GetDefinition, gTTDictEnabled And Enable)
        Call EnableFeature(ButtonFeature.GetDefinitionRMB, gTTDictEnabled And Enable)
        Call EnableFeature(ButtonFeature.GetPicture, Enable)
        Call EnableFeature(ButtonFeature.GetPictureRMB, Enable)
        Call EnableFeature(ButtonFeature.GetSynonyms, gTTSynonymsEnabled And Enable)
        Call EnableFeature(ButtonFeature.GetSynonymsRMB, gTTSynonymsEnabled And Enable)
        Call EnableFeature(ButtonFeature.GetSyllables, gTTSyllablesLookupEnabled And bAHDAvailable And Enable)
        Call EnableFeature(ButtonFeature.GetSyllablesRMB, gTTSyllablesLookupEnabled And bAHDAvailable And Enable)
        Call EnableFeature(ButtonFeature.SpellWord, bAHDAvailable And Enable)
    End Sub

End Module
