Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports ACCESSIBLEIMAGELib
Imports System
Imports System.Collections.Generic
Imports Cydeto.ModernUI

Partial Friend Class frmChildDoc
	Inherits Form
    Implements IChildDocument


    ' Keeps track of the last child document element with the focus (text box, image ctrl)
	' maindoc = image ctrl

    ' List of keys pressed simultaneously (for example CTRL+SHIFT)

    Public Sub DeleteSelectedStickyOrTextNote()
        On Error GoTo ErrHnd

        If objSelectedNote Is Nothing Then Exit Sub

        Dim objNote As annotation
        objNote = objSelectedNote

        If Not bDeleteNoteWarningDisabled Then
            If DALNELIOBox(GetMsg(1223), GetMsg(1236), vbYesNo, vbQuestion, False, 0) <> vbYes Then Exit Sub
        End If
        ExitImageAnimationModes(Tag)

        ClearImageSelection(CShort(Tag))
        ClearReadingSelections()

        Dim nNumNotes As Short
        Dim nLoop As Short
        Dim nDeletedNoteIdent As Short

        'Store the info about texts and sticky notes (in case one of them was edited) before the note gets deleted.
        StoreStickyOrTextNoteStrings()

        nNumNotes = GetNumNotes()

        ' Stays -1 when the selected note is not in the list, and DeleteNotePage is then called
        ' with -1.
        nDeletedNoteIdent = -1

        ' Note slots are 1-based. The ident is read before it is set to -1, because DeleteNotePage
        ' needs the original ident after the note has been marked.
        For nLoop = 1 To nNumNotes
            If NoteAnnotationObjects(nLoop) Is objNote Then
                nDeletedNoteIdent = GetNoteIdent(nLoop)
                SetNoteIdent(nLoop, -1)
                VirInvalidate()
                Exit For
            End If
        Next


        DeleteAllAnnObjects(5)
        DeleteNotePage(CShort(Tag), nDeletedNoteIdent)
        Call CacheHSN(False)
        Call UncacheHSN(False)
        MarkExtraDirty()

        AnnotateNotes(CShort(Tag))
        VirInvalidate()
        CheckNoteStatus(CShort(Tag))
        ' Rebuilding the notes is expected to clear the selection already; the line below clears
        ' it either way.
        Assert(objSelectedNote Is Nothing, "DeleteSelectedStickyOrTextNote objSelectedNote")
        objSelectedNote = Nothing
        Exit Sub
ErrHnd:
        Assert(False, "DeleteSelectedStickyOrTextNote")
        Resume Next
    End Sub
    'Is a sticky or text note (either is the answer if we have something you can talk to)
    Function IsStickyOrTextNote(ByVal nIndex As Short) As Boolean
        On Error GoTo ErrHnd
        IsStickyOrTextNote = False

        If IsStickyNoteAnnotation(nIndex) Then
            IsStickyOrTextNote = True
            Exit Function
        End If

        If IsTextNoteAnnotation(nIndex) Then
            IsStickyOrTextNote = True
            Exit Function
        End If

        Return IsStickyOrTextNote
ErrHnd:
        Assert(False, "IsStickyOrTextNote")
        Resume Next
    End Function


    Function IsStickyNoteAnnotation(ByVal nIndex As Short) As Boolean
        On Error GoTo ErrHnd

        Dim nNoteType As Integer

        IsStickyNoteAnnotation = False

        ' Indexes below 1, such as the -1 from GetNoteIndexNumber, are never sticky notes.
        If nIndex < 1 Then Exit Function

        nNoteType = GetNoteType(nIndex)

        ' Every type other than 1, 2 and 5 counts as sticky, including values not listed here.
        If (nNoteType <> 1) And (nNoteType <> 2) And (nNoteType <> 5) Then
            IsStickyNoteAnnotation = True
        End If

        Exit Function
ErrHnd:
        Assert(False, "IsStickyNoteAnnotation")
        Resume Next
    End Function


    Function IsTextNoteAnnotation(ByVal nIndex As Short) As Boolean
        On Error GoTo ErrHnd

        IsTextNoteAnnotation = False

        If nIndex < 1 Then Exit Function

        Dim nNoteType As Integer
        nNoteType = GetNoteType(nIndex)

        If nNoteType = 2 Then
            IsTextNoteAnnotation = True
        End If

        Exit Function
ErrHnd:
        Assert(False, "IsTextNoteAnnotation")
        Resume Next
    End Function


    Function GetNoteIndexNumber(ByVal ann As annotation) As Short
        On Error GoTo ErrHnd
        Dim i As Integer
        Dim nNumNotes As Short

        ' -1 means either no annotation or one not found among the note objects. The match is by
        ' object reference, not by content.
        GetNoteIndexNumber = -1
        'Sometimes this is called with null ann.
        If ann Is Nothing Then Exit Function

        nNumNotes = GetNumNoteObjects()

        For i = 1 To nNumNotes
            If ann Is NoteAnnotationObjects(i) Then
                GetNoteIndexNumber = CShort(i)
                Exit For
            End If
        Next i

        Exit Function
ErrHnd:
        Assert(False, "ChildDoc::GetNoteIndexNumber")
        Resume Next
    End Function


    Sub SetNoteAnnotationText(ByVal nIndex As Short, ByRef strText As String)
        On Error GoTo ErrHnd

        ' The live annotation is updated only if its slot exists and is filled. SetNoteText runs
        ' regardless, so the stored text always changes.
        If nIndex <= GetNumNoteObjects() Then
            If (NoteAnnotationObjects(nIndex)) IsNot Nothing Then
                NoteAnnotationObjects(nIndex).Text = strText
            End If
        End If

        Call SetNoteText(nIndex, strText)

        Exit Sub
ErrHnd:
        Assert(False, "SetNoteAnnotationText")
        Resume Next
    End Sub

    Private Sub ImageControl_AnnotationDoubleClicked(ByVal sender As Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_AnnotationDoubleClickedEvent) Handles ImageControl.AnnotationDoubleClicked
        DoImageControlAnnotationDoubleClicked(e.ann)
    End Sub
    Private Sub DoImageControlAnnotationDoubleClicked(ByVal ann As IAnnotation)
        On Error GoTo ErrHnd
        ' -- Handle a double-click on an image annotation.
        If gReadDoubleClick Then
            ' Reading happens only when double-click reading is on and the annotation has selected
            ' text.
            If Len(ann.GetProperty("SelText")) > 0 Then ReadOneWord()
        End If
        Exit Sub
ErrHnd:
        Assert(False, "ImageControl:AnnotationDoubleClicked")
        Resume Next
    End Sub
    Private Sub ImageControl_AnnotationEvent(ByVal sender As Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_AnnotationEventEvent) Handles ImageControl.AnnotationEvent
        DoImageControlAnnotationEvent(e.ann, e.annEvent, e.argument)
    End Sub
    Private Sub DoImageControlAnnotationEvent(ByVal ann As IAnnotation, ByVal strEventDesc As String, ByVal argument As Object)
        On Error GoTo ErrHnd
        ' code to implement for WordPredict: start
        Assert(Not ann Is Nothing, "ImageControl_AnnotationEvent: null annotation")

        ' While the suggestion control is active, every annotation event is ignored, including
        ' focus changes, so the focus counter and selection are not touched.
        If gWordPredictionMode _
        AndAlso WPModule.WordPredictionSuggestionControlActive() _
        Then
            Exit Sub
        End If

        If gWordPredictionMode Then
            ' this hack is intended to catch annotation events caused by calling something like tb.MoveAnnotationAbs()
            ' during the process of updating the UI in the text box used to display wordprediction suggestions
            ' sigh.
            If WPBailFromAnnotationsEventProcessingDuringUIUpdateHack(strEventDesc) Then Exit Sub

            ' Caret tracking runs before the bEditingUnderlyingText check, so it still happens
            ' while the underlying text is being edited.
            WPCaretMoved(New txtBoxIf.tbAnnotation(ann))
        End If
        ' code to implement for WordPredict: end

        If bEditingUnderlyingText Then
            ' while updating underlying text in PopUpEditWindow (or similar),
            ' ignore certain events. only certain ones need to bail out like this
            Exit Sub
        End If

        Dim nNote As Short
        Dim strText As String

        Select Case strEventDesc

            Case "GotFocus"
                ' code to implement for WordPredict: start
                If gWordPredictionMode Then WPCaretMoved(New txtBoxIf.tbAnnotation(ann))
                ' code to implement for WordPredict: end
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    ' In zone or header/footer editing, focus only counts the open note. No
                    ' selection or menu state changes.
                    nOpenTextOrStickyNotes = nOpenTextOrStickyNotes + 1
                Else
                    objFocusAnn = ann

                    StopReadingAndClearHighlights()

                    If gInHighlightMode Then
                        Call HighlightModeDisable(CShort(Tag))
                        Cursor = Cursors.Default
                    End If

                    ImageControlActivated()
                    ClearImageSelection(CShort(Tag))
                    RemoveImageSelection()

                    ' Set while a note has focus so keys go to the note, not the image. It is
                    ' reset on LostFocus only in the non-unloading path.
                    gDisableImageControlKeystroke = True

                    nNote = GetNoteIndexNumber(ann)
                    Assert(nNote >= 0, "Annotation Event, GotFocus, no Index")
                    Assert(IsStickyOrTextNote(nNote), "Annotation Event, GotFocus, not Sticky or Text")

                    ' Type 2 is the text-note type. It is made transparent while being edited.
                    ' LostFocus restores an opaque box only if the text is all whitespace, so an
                    ' empty note stays visible.
                    If GetNoteType(nNote) = 2 Then
                        Call ann.SetProperty("Transparent", True)
                    End If
                    objSelectedNote = ann

                    ' modify enable/disable state
                    Call CheckNoteStatus(CShort(Tag))

                    ' Copy is allowed under light copy protection even when IsCopyAllowed is
                    ' false. Cut also needs the document to be editable.
                    EnableCopy(IsCopyAllowed(CShort(Tag)) Or Document(CInt(Tag)).CopyProtectedLight)
                    EnableCut(IsCopyAllowed(CShort(Tag)) And IsEditable())
                    nOpenTextOrStickyNotes = nOpenTextOrStickyNotes + 1
                End If

            Case "LostFocus"
                ' code to implement for WordPredict: start
                HideWordPredictionSuggestionControl()
                ' code to implement for WordPredict: end
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    If nOpenTextOrStickyNotes > 0 Then
                        nOpenTextOrStickyNotes = nOpenTextOrStickyNotes - 1
                    Else
                        Assert(False, "ImageControl LostFocus: A")
                    End If

                Else
                    Assert(Not ann Is Nothing, "Annotation Event, Lost Focus, Null ann")
                    Assert(Not objFocusAnn Is Nothing, "Annotation Event, Lost Focus, Null objFocusAnn")
                    Assert(Not objSelectedNote Is Nothing, "Annotation Event, Lost Focus, Null objSelectedNote")

                    Assert(ann Is objFocusAnn, "Annotation Event, Lost Focus, ann Is Not objFocusAnn")
                    Assert(objSelectedNote Is objFocusAnn, "Annotation Event, Lost Focus, objSelectedNote Is Not objFocusAnn")

                    ' The index is passed as -1 here, as it also is for "Changed". DraggingStopped
                    ' passes the real index.
                    UpdateStickyOrTextNoteInfo(ann, -1)
                    If objSelectedNote IsNot ann Then UpdateStickyOrTextNoteInfo(objSelectedNote, -1)

                    VirValidate(Nothing, CShort(Tag), Nothing)

                    ' During unload only the counter is decremented. Note status, selection and
                    ' the keystroke flag are left alone.
                    If bUnloading Then
                        If nOpenTextOrStickyNotes > 0 Then
                            nOpenTextOrStickyNotes = nOpenTextOrStickyNotes - 1
                        Else
                            Assert(False, "ImageControl LostFocus: B")
                        End If

                    Else
                        CheckNoteStatus(CShort(Tag))

                        ClearImageSelection(CShort(Tag))

                        nNote = GetNoteIndexNumber(ann)
                        If GetNoteType(nNote) = 2 Then
                            strText = GetNoteText(nNote)
                            If AllWhiteSpace(strText) Then
                                ann.SetProperty("Transparent", False)
                                Call ann.SetProperty("Border", gBoxImage)
                                SetEditAnnBackColor(ann, GetColor(22))
                            End If
                        End If


                        ' One more attempt to fix the 175 bug
                        gDisableImageControlKeystroke = False

                        SetImageSelFromNoteSel(CShort(Tag))

                        If nOpenTextOrStickyNotes > 0 Then
                            nOpenTextOrStickyNotes = nOpenTextOrStickyNotes - 1
                        Else
                            Assert(False, "ImageControl LostFocus: C")
                        End If

                        ' Outside zone and header/footer editing, losing focus always ends with
                        ' the open-note counter forced back to 0, so a missed GotFocus or an extra
                        ' one cannot leave it off for later events.
                        Assert(nOpenTextOrStickyNotes = 0, "ImageControl: LostFocus, Usage count = " & CStr(nOpenTextOrStickyNotes))
                        nOpenTextOrStickyNotes = 0

                    End If
                End If
                ' Focus and selection references are cleared on every LostFocus, in zone mode too.
                objFocusAnn = Nothing
                objSelectedNote = Nothing

            Case "Changed"
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    'do nothing in zoning mode

                Else
                    UpdateStickyOrTextNoteInfo(ann, -1)
                End If

            Case "KeyDown"
                If argument.KeyCode = Keys.Escape Then
                    ' Press Esc to give focus to the previous control (ESC-shortcut is used on the main form for zones and HF)
                    Activate()
                End If
                ' code to implement for WordPredict: start
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    'do nothing in zoning mode
                Else ' not in zone mode
                    ' The pressed-key list is emptied on each KeyDown, so KeyUp only speaks
                    ' characters typed since the last key went down.
                    ClearPressedKey()
                    If gWordPredictionMode Then
                        Dim shift As Short
                        Dim bSuppress As Boolean
                        shift = argument.Shift
                        bSuppress = WPKeyDown(New txtBoxIf.tbAnnotation(ann), argument.KeyCode, shift)
                        If bSuppress Then
                            ' Setting KeyCode to 0 stops the note from handling the key once word
                            ' prediction has consumed it.
                            argument.KeyCode = 0
                        End If
                    End If
                End If
                ' code to implement for WordPredict: end

            Case "KeyPress"
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    'do nothing in zoning mode
                Else ' not in zone mode
                    ' Backspace is never collected, so it is never passed to the typing hook.
                    If argument <> System.Windows.Forms.Keys.Back Then PressedKeys.Add(argument)
                End If

            Case "KeyUp"
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    'do nothing in zoning mode
                Else ' not in zone mode
                    If PressedKeys.Count > 0 Then
                        ' Only the first character collected is spoken, even if several KeyPress
                        ' events arrived before KeyUp.
                        Call SpeakNoteTypingHook(CShort(Tag), PressedKeys.Item(0), ann)
                        ClearPressedKey()
                    End If
                End If

            Case "SelChange"
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    'only change the cut/copy menu items when not editing a zone or HF
                Else ' not in zone mode
                    Dim nLen As Short
                    nLen = Len(ann.GetProperty("SelText"))
                    ' This rule differs from the one in GotFocus: an empty selection, or a content
                    ' file, disables both cut and copy.
                    EnableCopy(nLen > 0 And Not eContentFile)
                    EnableCut(nLen > 0 And Not eContentFile)

                    RemoveImageSelection()
                    If gWordPredictionMode Then WPCaretMoved(New txtBoxIf.tbAnnotation(ann))
                End If

            Case "ContextMenu"
                If ZoneEditor.ZoneDoc > 0 Or HFEditor.HFDoc > 0 Then
                    ' Do not display context menus in zoning mode
                Else ' not in zone mode
                    objPropsAnn = ann
                    Call CheckStickyOrTextNoteEditOptions(objPropsAnn)
                    ' The popup is deferred to tmrAnnPopup's tick. objPropsAnn stays set so the
                    ' menu acts on this note.
                    tmrAnnPopup.Enabled = True
                End If

        End Select
        Exit Sub
ErrHnd:
        Assert(False, "ImageControl_AnnotationEvent")
        Resume Next
    End Sub
    Private Sub ImageControl_DoubleClickImage(ByVal eventSender As Object, ByVal eventArgs As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_DoubleClickImageEvent) Handles ImageControl.DoubleClickImage
        On Error GoTo ErrHnd
        If bEditingUnderlyingText Then
            Exit Sub
        End If

        If (ZoneEditor.ZoneDoc > 0) Or (HFEditor.HFDoc > 0) Then
            Exit Sub
        End If

        RemoveAnchorSelection(CShort(Tag), True)
        ' A True result means the click was taken by an annotation selection, and the double-click
        ' is not processed further.
        If AnnSelectionImage(gLeftClickX, gLeftClickY, True) Then
            Exit Sub
        End If

        ' We don't use the system double-click characteristics because it looks too much like 3 consecutive single clicks.
        ' The semantics of the system double-click time are that a double-click is 2 mouse up/down sequences each of which
        ' lasts no more than the double-click time.

        fClickTimer.Interval = fClickDelay
        fClickOwner = "ImageCtrl"
        ' The click state is recorded for fClickTimer instead of acting at once. The position is
        ' the current mouse position, not the event's.
        fClickLocation = System.Windows.Forms.Control.MousePosition
        fClickTimer.Start()
        fClickCount = 2

        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::ImageControl_DoubleClickImage()")
        Resume Next
    End Sub
    Private Sub Image_dbClick()
        Call MouseSelection(CShort(Tag), Selection.MouseSelectionState.DoubleClick, 0, gLeftClickX, gLeftClickY, False)
        ReadingDoubleClick()
        If (gInHighlightMode) Then
            DoHighlight(CShort(Tag), gHighlightColor, gHighlightType, False)
        Else
            If gReadDoubleClick Then
                If gSelectLength = 1 Then
                    Dim nPage As Integer
                    Dim word As VWord
                    Dim nRegion As Short

                    Dim bDoClick As Boolean
                    bDoClick = False

                    nPage = NumOcrPage
                    ' Without an OCR page there is no hyphen handling and no silent-zone check;
                    ' the word is read directly.
                    If nPage > 0 Then
                        Dim objOcrPage As Object
                        objOcrPage = OcrPage(nPage)
                        word = VirGetWordN(CShort(Tag), objOcrPage, CShort(gSelectStartWord))
                        ' Example: for "infor-" followed by "mation", double-clicking "infor-"
                        ' selects both words starting at it. Double-clicking "mation" selects both
                        ' starting at the previous word, and that word is then used for the region
                        ' lookup.
                        If WordEndsInHyphen(word.text) Then
                            If HyphenDeservesRemoval(word.text) Then
                                Call SetImageSelection(CShort(Tag), gSelectStartWord, 2)
                            End If
                        Else ' Last character of word is not a hyphen
                            ' Word numbers are 1-based, so the first word has no previous word to
                            ' join with.
                            If gSelectStartWord > 1 Then
                                Dim wd As VWord
                                wd = VirGetWordN(CShort(Tag), objOcrPage, CShort(gSelectStartWord - 1))
                                If WordEndsInHyphen(wd.text) Then
                                    If HyphenDeservesRemoval(wd.text) Then
                                        word = wd
                                        Call SetImageSelection(CShort(Tag), gSelectStartWord - 1, 2)
                                    End If
                                End If
                            End If
                        End If

                        Try
                            nRegion = VirGetRegionNumberOfWord(word)
                            ' A word in a silent zone sets bDoClick, which suppresses reading.
                            If nRegion > 0 Then bDoClick = IsSilentZone(Document(CInt(Tag)).CurrentPage, nRegion)
                        Catch ex As Exception
                            Dim sMsg As String
                            sMsg = ex.ToString()
                        End Try

                    End If

                    If Not bDoClick Then
                        ReadOneWord()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub Image_TripleClick()
        Call MouseSelection(CShort(Tag), Selection.MouseSelectionState.TripleClick, 0, gLeftClickX, gLeftClickY, False)
        If (gInHighlightMode) Then
            DoHighlight(Tag, gHighlightColor, gHighlightType, False)
        End If
    End Sub

    Private Sub ImageControl_DraggingStarted(ByVal sender As Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_DraggingStartedEvent) Handles ImageControl.DraggingStarted
        DoImageControlDraggingStarted(e.ann)
    End Sub

    Private Sub DoImageControlDraggingStarted(ByVal ann As IAnnotation)
        On Error GoTo ErrHnd

        If bEditingUnderlyingText Then Exit Sub

        DraggingInImage = True
        ' If reading is in progress, reading is stopped and the image selection is kept. Otherwise
        ' the selection is cleared.
        If ReadingInProgress() Then
            Reading.StopReadingCommand()
        Else
            ClearImageSelection(CShort(Tag))
        End If
        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::ImageControl_DraggingStarted()")
        Resume Next
    End Sub

    Private Sub ImageControl_DraggingStopped(ByVal sender As Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_DraggingStoppedEvent) Handles ImageControl.DraggingStopped
        DoImageControlDraggingStopped(e.ann)
    End Sub

    Private Sub DoImageControlDraggingStopped(ByVal ann As IAnnotation)
        On Error GoTo ErrHnd
        If bEditingUnderlyingText Then
            Exit Sub
        End If

        DraggingInImage = False
        Dim nNote As Short
        nNote = GetNoteIndexNumber(ann)
        ' Only sticky or text notes found in the list get updated, with their real index.
        If nNote <= 0 Then Exit Sub
        If (Not IsStickyOrTextNote(nNote)) Then Exit Sub
        UpdateStickyOrTextNoteInfo(ann, nNote)
        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::ImageControl_DraggingStopped()")
        Resume Next
    End Sub

    Private Sub ImageControl_GotFocus(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImageControl.GotFocus

        lastFocus = DOCFOCUS.maindoc
    End Sub
    Private Sub ImageControl_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImageControl.Enter
        If bEditingUnderlyingText Then Exit Sub
        If Document(CInt(Tag)) Is Nothing Then Exit Sub
        ' The image is activated only when TextBox2 is hidden. The zoom display is updated either
        ' way.
        If (Not TextBox2.Visible) Then
            ImageControlActivated()
        End If
        UpdateZoomDisplay(Tag)
    End Sub

    Sub CheckStickyOrTextNoteEditOptions(ByVal ann As annotation)
        On Error GoTo ErrHnd
        Dim bCopyAllowed As Boolean
        Dim bCanPaste As Boolean
        ' See if it makes any sense to turn on the edit commands while a sticky or text note is in context.


        Dim bEnable As Boolean
        bEnable = IsEditable() And (Not ann Is Nothing)
        EnableFeature(ButtonFeature.DeleteNoteRMB, bEnable)

        EnableTool(modContextMenus.mnuAnnPopupSticky, bEnable)
        EnableTool(mnuAnnPopupText, bEnable)

        EnableTool(mnuAnnPopupFixedWidth, bEnable)
        EnableTool(mnuAnnPopupAutoWidth, bEnable)

        ' With no note, cut, copy and paste are all disabled. The delete and note-type items were
        ' already set to False above.
        If ann Is Nothing Then
            EnableTool(mnuAnnPopupCut, False)
            EnableTool(mnuAnnPopupCopy, False)
            EnableTool(mnuAnnPopupPaste, False)
            Exit Sub
        End If

        bCopyAllowed = IsCopyAllowed(CShort(Tag)) And Not ReadingInProgress() And Not CheckGUIIsScanning()

        ' Copy and cut need selected text in the note.
        If ann.GetProperty("SelText") = "" Then bCopyAllowed = False

        ' Code copied from frmChildDoc.frm (from within function CopyText())
        EnableTool(mnuAnnPopupCut, bCopyAllowed And bEnable)
        EnableTool(mnuAnnPopupCopy, bCopyAllowed)

        ' Paste needs no reading, no scanning, an editable document and a note.
        bCanPaste = Not ReadingInProgress() And Not CheckGUIIsScanning And bEnable

        Dim strClip As String
        strClip = ""

        ' A clipboard failure leaves strClip empty, which disables paste instead of raising the
        ' error.
        On Error Resume Next

        strClip = My.Computer.Clipboard.GetText()
        On Error GoTo ErrHnd

        ' If something goes wrong above, lets attempt 'No text on clipboard' in interpretation.
        If strClip = "" Then bCanPaste = False

        EnableTool(mnuAnnPopupPaste, bCanPaste)

        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::CheckStickyOrTextNoteEditOptions")
        Resume Next
    End Sub

    Private Sub FlushStickyOrTextNote(ByVal noteIndex As Short)
        On Error GoTo ErrHnd
        ' We are getting rid of this note.  Flush its contents if needed.

        '   Part One.  If the note object has no file acessor for the underlying OLE object,
        '   then this note contents has not be converted over to a page file component yet.
        '   To extract an OLE object, we first talk to the note VirControl
        '   (1) get a file name to place the temporary OLE object in using MakeUniqueTempFile
        '   (2) tell the underlying control to write out the OLE object,
        '           using method Save$(filename,TRUE) or VirControl.Save$(path,TRUE)
        '   (3) get a filename to place this file into the Page file, using MakeUniqueTempFile
        '   (4) check out the address in the page file that we will place the note into, using method
        '           pagefile.CheckOutObject$()
        '

        If objSelectedNote Is Nothing Then Exit Sub

        ' Get the page file
        Dim pageFile As Object '  temp file to store RTF
        pageFile = GetPageForNote(CShort(Tag), GetNoteIdent(noteIndex), False)
        If pageFile Is Nothing Then Exit Sub ' Should 233 bug happen to strike again, here is the likely spot for the crash.
        ' Get a local file
        Dim fileName As String '  temp file to save to
        fileName = GetTempFileName() ' This gives a realy big directory listing for my.temp
        ' Turn off highlight and kill active edit
        Call CacheHSN(False)
        ' Text and font come from objSelectedNote. noteIndex only picks the page file, so the two
        ' must refer to the same note.
        With objSelectedNote
            Dim strNewText As String
            ' The font is applied before the text is assigned, so the saved RTF carries this
            ' note's font.
            strNewText = .Text
            ' The print box is cleared before and after, so no text from another note is saved or
            ' left behind.
            TextBoxPrint.ClearAll()
            TextBoxPrint.FontName = .Font.Name
            TextBoxPrint.FontSize = .Font.Size
            TextBoxPrint.FontBold = .Font.Bold
            TextBoxPrint.FontItalic = .Font.Italic
            TextBoxPrint.Text = strNewText
            Call TextBoxSave(TextBoxPrint, fileName, 3)
            pageFile.CopyRTFTextToPage(fileName, True)
            TextBoxPrint.ClearAll()
        End With
        Exit Sub
ErrHnd:
        Assert(False, "frmChildDoc::FlushStickyOrTextNote()")
        Resume Next
    End Sub

    Private Sub ImageControlActivated()
        On Error GoTo ErrHnd

        ZoneEditor.bZoneEditDontEatKeystrokes = False

        If IsDisplayingText() Then ClearReadingSelections()

        SetIsPicture()

        ResetReadingString(True)

        ' Update what buttons should be enabled if necessary
        CheckEditState(CShort(Tag))
        ' The image selection is highlighted only outside zone and header/footer editing, and only
        ' when no note is being created.
        If ZoneEditor.ZoneDoc <= 0 And HFEditor.HFDoc <= 0 And gCreatingNoteType = 0 Then HighlightImageSelection(0)
        Exit Sub
ErrHnd:
        Assert(False, "ImageControlActivated")
        Resume Next
    End Sub

End Class
