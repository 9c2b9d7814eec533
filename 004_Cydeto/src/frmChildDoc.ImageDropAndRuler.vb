' Handles the image side and the ruler of a child document window. It places and removes
' annotation objects on the image control. It reacts to mouse-up, scroll and OLE drag-and-drop
' over the image, drags the margin lines on the ruler, and routes TextBox1 events to shared
' TextBox_ handlers. Annotations are kept in per-kind arrays used from index 1, and the removal
' routines delete the live entries and reset the array to slot 0. Dropping text on an empty area
' of the image adds a note record and then builds its annotation through CreateStickyOrText. Ruler
' dragging runs in three steps: MouseDown picks a margin line, MouseMove moves it within limits,
' and MouseUp commits the new margin to the document.
Option Compare Text
Option Explicit On

Imports System.Runtime.InteropServices
Imports ACCESSIBLEIMAGELib
Imports AxACCESSIBLEIMAGELib
Imports AxATX45Lib
Imports OCRINTERFACELib

Partial Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements ModernUI.IChildDocument

    ''' <summary>
    ''' Creates a bold Arial label annotation at (rleft, rTop) and appends it to
    ''' WordAnnotationObjects, so it is removed together with the other word annotations. Both
    ''' corners are set to the same point, and AutoSize then sizes the label to its text.
    ''' </summary>
    Public Sub ImageControlAddZoneLabel(ByVal rTop As Double, ByVal rleft As Double, ByVal strText As String, Optional ByVal color As Short = 0, Optional ByVal fontSize As Short = 10)
        On Error GoTo ErrHandler

        Dim NewAnn As annotation
        Dim nIndex As Integer

        NewAnn = ImageControl.CreateLabelAnnotation(False)
        NewAnn.Move(CInt(rleft), CInt(rTop), CInt(rleft), CInt(rTop))

        Call SetEditAnnForeColor(NewAnn, GetColor(color))
        Call SetEditAnnFontName(NewAnn, "Arial")
        Call SetEditAnnFontSize(NewAnn, fontSize)
        Call SetEditAnnFontBold(NewAnn, True)
        Call SetEditAnnFontItalic(NewAnn, False)
        NewAnn.AutoSize = True
        NewAnn.Text = strText
        NewAnn.Show(True)

        ' The array is used from index 1. When the next index is 1, the array is created fresh
        ' instead of preserved. Otherwise it grows by one slot; for example, last index 3 becomes
        ' 4 and entries 1 to 3 are kept.
        nIndex = UBObjects(WordAnnotationObjects)
        nIndex = nIndex + 1
        If nIndex = 1 Then
            ReDim WordAnnotationObjects(nIndex)
        Else
            ReDim Preserve WordAnnotationObjects(nIndex)
        End If
        WordAnnotationObjects(nIndex) = NewAnn

        Exit Sub
' Any failure asserts and resumes at the next statement, so a partly set up label can still be
' stored.
ErrHandler:
        Assert(False, "ImageControlAddZoneLabel")
        Resume Next

    End Sub

    ''' <summary>
    ''' Clears every annotation array this form keeps. Print annotations are included, and they are
    ''' deleted from ImageControlPrint rather than ImageControl.
    ''' </summary>
    Public Sub ImageControlRemoveAllAnnotations()
        ' Remove all annotations from the image control
        Call ImageControlRemoveHighlightAnnotations()
        Call ImageControlRemoveWordAnnotations()
        Call ImageControlRemoveLineAnnotations()
        Call ImageControlRemoveSelectAnnotations()
        Call ImageControlRemoveNoteAnnotations()
        Call ImageControlRemovePrintAnnotations()
        Call ImageControlRemoveSoundAnnotations()

        'Delete Bookmark annotations
        Call ImageControlRemoveBookmarkAnnotations()
    End Sub
    Public Sub ImageControlRemoveTempAnnotations()
        ' Removes temporary annotations that are briefly placed on the image in various cases
        Call RemoveImageSelection()

        ' Only word and line annotations are treated as temporary here; highlights, notes, sounds
        ' and bookmarks stay on the image.
        Call ImageControlRemoveWordAnnotations()
        Call ImageControlRemoveLineAnnotations()
    End Sub
    Public Sub ImageControlRemoveHighlightAnnotations()
        ' Remove all highlight annotations from the image control
        Call ImageControlRemoveAnnotations(HighlightAnnotationObjects)
    End Sub
    Public Sub ImageControlRemoveWordAnnotations()
        ' Remove all word annotations from the image control
        Call ImageControlRemoveAnnotations(WordAnnotationObjects)
    End Sub
    Public Sub ImageControlRemoveLineAnnotations()
        ' Remove all line annotations from the image control
        Call ImageControlRemoveAnnotations(LineAnnotationObjects)
    End Sub
    Public Sub ImageControlRemoveSelectAnnotations()
        ' Remove all select annotations from the image control
        Call ImageControlRemoveAnnotations(SelectAnnotationObjects)
    End Sub
    Public Sub ImageControlRemoveNoteAnnotations()
        'make sure no notes get deleted when dragging
        If DraggingInImage Then
            Assert(False, "ImageControlRemoveNoteAnnotations: while dragging")
        End If
        ' The assert only reports the call; the notes are still removed while dragging.
        Call ImageControlRemoveAnnotations(NoteAnnotationObjects)
    End Sub
    Public Sub ImageControlRemovePrintAnnotations()
        Call ImagePrintControlRemoveAnnotations(PrintAnnotationObjects)
    End Sub
    Public Sub ImageControlRemoveSoundAnnotations()
        ' Remove all sound annotations from the image control
        Call ImageControlRemoveAnnotations(SoundAnnotationObjects)
    End Sub

    Sub ImageControlRemoveBookmarkAnnotations()
        Call ImageControlRemoveAnnotations(BookmarkAnnotationObjects)
    End Sub
    ''' <summary>
    ''' Deletes each non-empty entry of the given array from ImageControl, then resets the array to
    ''' a single unused slot 0 so the next add starts again at index 1. The array is passed ByRef so
    ''' the caller's field itself is resized. An array with nothing past slot 0 is left untouched.
    ''' </summary>
    Public Sub ImageControlRemoveAnnotations(ByRef AnnArray() As annotation)
        Dim nIndex, count As Integer
        count = UBObjects(AnnArray)
        If count < 1 Then Exit Sub
        For nIndex = 1 To count
            If Not (AnnArray(nIndex) Is Nothing) Then
                ImageControl.DeleteAnnotation(AnnArray(nIndex))
            End If
        Next nIndex
        ReDim AnnArray(0)
    End Sub

    ''' <summary>
    ''' Same steps as ImageControlRemoveAnnotations, but the entries are deleted from
    ''' ImageControlPrint.
    ''' </summary>
    Public Sub ImagePrintControlRemoveAnnotations(ByRef AnnArray() As annotation)
        Dim nIndex, count As Integer

        count = UBObjects(AnnArray)
        If count < 1 Then Exit Sub


        For nIndex = 1 To count
            If Not (AnnArray(nIndex) Is Nothing) Then
                ImageControlPrint.DeleteAnnotation(AnnArray(nIndex))
            End If
        Next nIndex
        ReDim AnnArray(0)
    End Sub
    ''' <summary>
    ''' The thumbnail check runs only when gShowThumbnail is set, and any image animation mode is
    ''' left before the editors adjust to the new scroll position.
    ''' </summary>
    Private Sub ImageControl_Scroll()
        'When the image is scrolled, check all the editors to see if they need to
        'update their display, then ensure that any item on display is visible
        If gShowThumbnail Then CheckThumbnailDisplay()
        Call ExitImageAnimationModes(Tag)
        Call ZoneEditorScrolled()
        Call HFEditorScrolled()
        Call DecoupledTextReplaceAll(Tag)
    End Sub
    ''' <summary>
    ''' Completes whichever mouse gesture is in progress on the image, in this order of precedence:
    ''' footnote move, colour pick, sound note drag, then zone editor, HF editor, note creation or
    ''' text selection. Afterwards the reading code reacts through ReadingMouseUp.
    ''' </summary>
    Private Sub ImageControl_MouseUpImage(ByVal eventSender As Object, ByVal eventArgs As _IAccessibleImageCtrlEvents_MouseUpImageEvent) Handles ImageControl.MouseUpImage
        On Error GoTo ErrHandler

        ' In state 2 the footnote image is moved to the word where the selection started, and the
        ' handler returns at once, skipping all other mouse-up processing. Any other state is
        ' reset to 0.
        If footOrBubbleNoteAnimState = 2 Then
            Call moveFootnoteImage(Tag, gSelectedFootnoteID, gSelectStartWord)
            footOrBubbleNoteAnimState = 0 ' not in animation state anymore
            gAnimImageState = ANIMSTATE_NONE

            gWithinSelect = False
            ActivePointers()

            ReleaseCapture()

            Exit Sub
        Else
            footOrBubbleNoteAnimState = 0
        End If

        If (bColorPickerMode) Then
            'If dropper tool is selected - select the color under the pointer
            bColorPickerMode = False
            ActivePointers()
        ElseIf (bEditingUnderlyingText) Then
            'Do nothing
        Else
            'set eventArgs.button to the button
            'that we set. It gets changed by dll because we are overwriting
            'third image button with two mouse buttons in Form_MouseUpImage
            eventArgs.button = nLastMousePress

            ' A positive nSelSoundID marks a sound note being dragged. Its new anchor is stored,
            ' and the drag state is cleared to -1 with zero offsets at the end.
            If nSelSoundID > 0 Then
                Dim nAdjust, nAdjust2, nSoundNum, nSnapOcrIndex, nSoundPos, x, y As Integer

                tmrSoundScroll.Enabled = False

                nAdjust = 8
                nAdjust2 = 12

                ' When GetAnchorSize returns 0, the offsets are doubled to 16 and 24 instead of 8
                ' and 12.
                If GetAnchorSize() = 0 Then
                    'If is larger anchor size then adjust anchor for sound note
                    nAdjust = nAdjust * 2
                    nAdjust2 = nAdjust2 * 2
                End If

                nSoundNum = GetSoundNumFromID(Tag, nSelSoundID)
                ' The grab offsets saved at the start of the drag are added to the pointer
                ' position.
                x = eventArgs.x + nSelSoundXOff
                y = eventArgs.y + nSelSoundYOff

                ' With shiftState equal to vbOldSchoolShiftMask, the note snaps to the word where
                ' the selection started. This is skipped when it is already there or another
                ' annotation occupies that position. Without it, the image selection moves to the
                ' note's current position, or a message is shown when that position is not
                ' positive.
                If eventArgs.shiftState = vbOldSchoolShiftMask Then
                    nSnapOcrIndex = OCRIndexFromVirIndex(gSelectStartWord)

                    nSoundPos = GetSoundPosition(nSoundNum)

                    If nSnapOcrIndex <> nSoundPos Then
                        If Not AnnotationAtPosition(nSnapOcrIndex, Tag) Then
                            SetSoundPosition(nSoundNum, nSnapOcrIndex)
                            UpdateStatusDisplay(GetMsg(1217))
                        End If
                    End If
                Else
                    nSoundPos = GetSoundPosition(nSoundNum)
                    If nSoundPos > 0 Then
                        SetImageSelection(Tag, nSoundPos, 0)
                        ClearStatusDisplay()
                    Else
                        UpdateStatusDisplay(GetMsg(1251))
                    End If
                End If

                ' Top and left are packed as top * &H8000 + left. For example, x=100 and y=200
                ' with the small anchor give (200+12)*32768 + (100+16) = 6946932.
                SetSoundTopLeft(nSoundNum, ((y + nAdjust2) * &H8000) + (x + nAdjust * 2))

                ActivePointers()
                Call MarkDirty()
                Call MarkCacheDirty()
                Call CacheHSN(False)

                nSelSoundID = -1
                nSelSoundXOff = 0
                nSelSoundYOff = 0
            End If

            ' Only one branch runs. An arrow-mode left click switches to zoom mode; a positive
            ' ZoneDoc or HFDoc hands the event to its editor; a pending note creation continues.
            ' Otherwise, a left-button selection in progress is finished.
            If gAnimImageState = ANIMSTATE_ARROW And eventArgs.button = vbOldSchoolLeftButton Then
                gAnimImageState = ANIMSTATE_ZOOM_IMAGE
                Call CheckNoteStatus(Tag)
            ElseIf ZoneDoc > 0 Then
                Call ZoneEditorMouseUp(eventArgs.button, eventArgs.shiftState, eventArgs.x, eventArgs.y)
            ElseIf HFDoc > 0 Then
                Call HFEditorMouseUp(eventArgs.button, eventArgs.shiftState, eventArgs.x, eventArgs.y)
            ElseIf varModule.gCreatingNoteType <> CREATENOTE_NONE Then
                'if the user is dragging an existing note or is manipulating
                'a note (resize), ignore mouse-ups that are supposed to complete a new
                'text/sticky note.
                Call ContinueCreateStickyOrTextOrVoiceNote(Tag, eventArgs.x, eventArgs.y)
            Else
                ' Finishing the selection releases mouse capture before the highlight is applied,
                ' so in highlight mode the selected text is highlighted on button release.
                If eventArgs.button = vbOldSchoolLeftButton And gWithinSelect = True Then
                    Call MouseSelection(Tag, MouseSelectionState.Up, eventArgs.shiftState, eventArgs.x, eventArgs.y, False)
                    gWithinSelect = False

                    ReleaseCapture()

                    If gInHighlightMode Then
                        Call DoHighlight(Tag, gHighlightColor, gHighlightType, False)
                    End If
                End If
            End If

            Call ReadingMouseUp(eventArgs.button, gSelectLength)

            If Tag = 0 Then Me.Close() 'this must be done after ReadingMouseUp
        End If

        Exit Sub
ErrHandler:
        Assert(False, "ImageControl:MouseUpImage")
        Resume Next

    End Sub

    ''' <summary>
    ''' Sets up note nNote as type 2 or type 3, stores its position and text, adds the annotation,
    ''' and returns the NoteAnnotationObjects entry at nNote. Any other type asserts and returns
    ''' Nothing.
    ''' </summary>
    Public Function CreateStickyOrText(ByVal NoteType As Short, ByVal nNote As Short, ByVal nLeft As Integer, ByRef nTop As Integer, ByRef strText As String, ByVal bBottomY As Boolean) As annotation
        On Error GoTo ErrHandler

        Dim nOcrPos, nWidth As Integer
        Dim nNoteTypeSet As Short

        ' NoteType decides three things: the type stored on the note record, the value passed on
        ' as nNoteTypeSet, and the initial width.
        If NoteType = 2 Then
            nNoteTypeSet = 9
            Call SetNoteType(nNote, 2)
            nWidth = nTextAnnInitialWidth
        ElseIf NoteType = 3 Then
            nNoteTypeSet = 10
            Call SetNoteType(nNote, 3)
            nWidth = nStickyAnnInitialWidth
        Else
            Assert(False, "CreateStickyOrText: wrong type")
            Return Nothing
        End If

        ' The division yields a Double that is rounded back into the Integer, with halves going to
        ' even; for example, 201 becomes 100.
        If bDisplaying150DPIColor Then
            nWidth = nWidth / 2
        End If

        Call SetNotePosition(nNote, -1) 'Do the current maximum position+1 (it has already been incremented by 1 in 'CreateNewNote')
        Call SetNoteText(nNote, strText)

        ImageControlAddStickyOrTextNote(nTop, nLeft, nWidth, nNote, strText, nNoteTypeSet, bBottomY)
        ' The top-left is stored packed as nTop * &H8000 + nLeft, using the value nTop holds after
        ' the annotation has been added.
        Call SetNoteTopLeft(nNote, (nTop * &H8000) + nLeft)

        CreateStickyOrText = NoteAnnotationObjects(nNote)
        MarkVeryDirty()
        Exit Function
ErrHandler:
        Assert(False, "CreateStickyOrText")
        Resume Next
    End Function

    Private Sub ImageControl_OLEDragDrop(ByVal sender As System.Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_OLEDragDropEvent) Handles ImageControl.OLEDragDrop
        ' VB writes the ByRef effect back into e.effect, which is how the drop result reaches the
        ' drag source.
        Call DoImageControlOLEDragDrop(e.data, e.effect, e.button, e.shift, e.x, e.y)
    End Sub

    ''' <summary>
    ''' Turns text dropped on an empty area of the image into a new note. The drop is refused with
    ''' effect 0 when notes are hidden, the document is not editable or drag-drop is disabled. While
    ''' underlying text is edited, it returns without touching effect.
    ''' </summary>
    Private Sub DoImageControlOLEDragDrop(ByVal Data As IVBDataObject, ByRef effect As Integer, ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer)
        On Error GoTo ErrHandler

        Dim NoteType As Short
        Dim curPage As OCRINTERFACELib.PAGE
        Dim word As OCRINTERFACELib.word
        Dim NewAnn As annotation
        Dim nNote As Short
        Dim strChar, strClipboard, strText As String
        Dim n, nLength As Integer

        If bEditingUnderlyingText Then Exit Sub
        If Not ShowNoteAnns Then
            effect = 0
            Exit Sub
        End If
        If Not IsEditable() Then
            effect = 0
            Exit Sub
        End If
        'don't allow a drop while dragging some thumbnails
        If Not bDragDropEnabled Then
            effect = 0
            Exit Sub
        End If

        ' Only data offered in format 1 is handled; any other format falls through and leaves
        ' effect unchanged.
        If Data.GetFormat(1) Then
            curPage = OcrPage(NumOcrPage)
            If curPage Is Nothing Then Exit Sub
            ' The word test uses X and Y after RectReverseScaleInteger, while the note is later
            ' placed at the raw X and Y.
            word = curPage.GetWordXY(RectReverseScaleInteger(Tag, X), RectReverseScaleInteger(Tag, Y))
            'disallow drag-drop over a word. We can't add a sticky note for a word
            If Not word Is Nothing Then
                effect = vbDropEffectNone
                Exit Sub
            End If

            'store the clipboard info
            strClipboard = Data.GetData(1)

            ' The note record is added first, and its number is the one CreateStickyOrText fills
            ' in.
            nNote = AddDALNELIONoteRecord(Tag)
            strText = ""

            'get a copy of the clipboard ready for note
            nLength = Len(strClipboard)
            'convert non breaking spaces to regular spaces
            For n = 1 To nLength
                ' Characters are copied one by one with Chr(160) replaced by a space, so "a" &
                ' Chr(160) & "b" becomes "a b". An empty clipboard string gives an empty note
                ' text.
                strChar = Mid(strClipboard, n, 1)
                If (strChar = Chr(160)) Then strChar = " "
                strText = strText & strChar
            Next

            ' Alt held at drop time gives note type 3; otherwise the note is type 2.
            If ((Shift And vbOldSchoolAltMask) = 0) Then
                NoteType = 2
            Else
                NoteType = 3
            End If
            NewAnn = CreateStickyOrText(NoteType, nNote, X, Y, strText, False)
            Call CacheHSN(False)
            VirInvalidate()

            ' The reported effect is 1 when Ctrl is held or gDragFromImage is set, and 2
            ' otherwise, matching what DoImageControlOLEDragOver reports during the drag.
            If (((Shift And vbOldSchoolCtrlMask) = vbOldSchoolCtrlMask) Or (gDragFromImage = True)) Then
                effect = 1
            Else
                effect = 2
            End If

        End If

        Exit Sub

' There is no Resume here, so after the assert the drop ends and effect keeps whatever value it
' had reached.
ErrHandler:
        Assert(False, "ImageControl: OLEDragDrop")

    End Sub

    Private Sub ImageControl_OLEDragOver(ByVal sender As System.Object, ByVal e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_OLEDragOverEvent) Handles ImageControl.OLEDragOver
        Call DoImageControlOLEDragOver(e.data, e.effect, e.button, e.shift, e.x, e.y, e.state)
    End Sub

    ''' <summary>
    ''' Auto-scrolls the image when the pointer comes within DocWid (40) of an edge, then sets the
    ''' drop effect by the same rules as the drop, plus an in-bounds test. The scroll runs before
    ''' any check, so even a refused drag still scrolls the view.
    ''' </summary>
    Private Sub DoImageControlOLEDragOver(ByVal Data As IVBDataObject, ByRef effect As Integer, ByVal Button As Integer, ByVal Shift As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal state As Integer)
        Dim curPage As OCRINTERFACELib.PAGE
        Dim word As OCRINTERFACELib.word
        Dim newVal As Integer
        Dim DocWid As Integer = 40

        On Error GoTo ErrorHandler
        With ImageControl
            ' Ensure that (X,Y) will be within margin fudge of visible
            ' by scrolling appropriately.
            newVal = CInt(Y * gZoomFactor - GetImageControlYScroll(ImageControl))
            If newVal < DocWid Then
                ' Scroll up
                If newVal < 0 Then newVal = 0
                ' Example: Y=100, zoom 1 and scroll 80 give a distance of 20, so the new scroll is
                ' 80+20-40 = 60, moving the view up by 20. Results below 0 are clamped to 0.
                newVal = (.VerticalScrollPos + newVal) - DocWid
                If newVal < 0 Then newVal = 0
                .VerticalScrollPos = newVal
            Else
                ' Scroll down
                newVal = CInt(GetImageControlHeight(ImageControl) * (GetImageDPI(ImageControl) / 75) - newVal)
                If newVal < DocWid Then
                    If newVal < 0 Then newVal = 0
                    newVal = (.VerticalScrollPos + DocWid) - newVal
                    If newVal > .MaxYScroll Then newVal = .MaxYScroll
                    .VerticalScrollPos = newVal
                End If
            End If
            ' The horizontal axis repeats the same steps with X, HorizontalScrollPos and
            ' MaxXScroll.
            newVal = CInt(X * gZoomFactor - GetImageControlXScroll(ImageControl))
            If newVal < DocWid Then
                ' Scroll left
                If newVal < 0 Then newVal = 0
                newVal = (.HorizontalScrollPos + newVal) - DocWid
                If newVal < 0 Then newVal = 0
                .HorizontalScrollPos = newVal
            Else
                ' Scroll right
                newVal = CInt(GetImageControlWidth(ImageControl) * (GetImageDPI(ImageControl) / 75) - newVal)
                If newVal < DocWid Then
                    If newVal < 0 Then newVal = 0
                    newVal = (.HorizontalScrollPos + DocWid) - newVal
                    If newVal > .MaxXScroll Then newVal = .MaxXScroll
                    .HorizontalScrollPos = newVal
                End If
            End If
        End With

        ' The checks run in this order. Editing underlying text leaves effect untouched. After
        ' that, each of these sets vbDropEffectNone: not editable, drag-drop disabled, hidden
        ' notes, no OCR page, a word under the pointer, or a point past the image size.
        If bEditingUnderlyingText Then Exit Sub
        If Not IsEditable() Then
            effect = vbDropEffectNone
            Exit Sub
        End If
        'don't allow a drop while dragging some thumbnails
        If Not bDragDropEnabled Then
            effect = vbDropEffectNone
            Exit Sub
        End If
        If Not ShowNoteAnns Then
            effect = vbDropEffectNone
            Exit Sub
        End If
        curPage = OcrPage(NumOcrPage)
        If curPage Is Nothing Then
            effect = vbDropEffectNone
            Exit Sub
        End If
        word = curPage.GetWordXY(RectReverseScaleInteger(Tag, X), RectReverseScaleInteger(Tag, Y))
        'allow drop only if not dropping over a word. We can only add sticky notes.
        If Not word Is Nothing Then
            effect = vbDropEffectNone
            Exit Sub
        End If

        'check if in bounds
        If (X > ImageWidth(ImageControl) Or Y > ImageHeight(ImageControl)) Then
            effect = vbDropEffectNone
            Exit Sub
        End If

        If (((Shift And vbOldSchoolCtrlMask) = vbOldSchoolCtrlMask) Or (gDragFromImage = True)) Then
            effect = 1
        Else
            effect = 2
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "ImageControl: OLDDragOver")
        Resume Next

    End Sub

    ''' <summary>
    ''' Refreshes the thumbnail display whenever the origin moves, except while underlying text is
    ''' edited. Unlike the scroll handler, it does not test gShowThumbnail.
    ''' </summary>
    Private Sub ImageControl_OriginChanged(ByVal eventSender As Object, ByVal eventArgs As _IAccessibleImageCtrlEvents_OriginChangedEvent) Handles ImageControl.OriginChanged
        On Error GoTo ErrHandler

        If bEditingUnderlyingText Then Exit Sub


        Call CheckThumbnailDisplay()

        Exit Sub
ErrHandler:
        Assert(False, "ImageControl_OriginChanged")
        Resume Next
    End Sub

    ''' <summary>
    ''' Closes whatever this form is showing: edit mode first, otherwise the matching sub-document
    ''' close routine. Every path ends with SetFileGUIState for the active document.
    ''' </summary>
    Private Sub imgClose_Click(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles imgClose.Click
        On Error GoTo ErrHandler
        Dim nActiveDoc As Short
        ' ActiveDocumentTag is read before any close routine runs, so later calls get the tag
        ' active at the click; the footnote branch uses this form's own Tag instead.
        nActiveDoc = ActiveDocumentTag

        If bEditingUnderlyingText Then

            Call ExitEditOCRMode()

        ElseIf IsSubDocument And (SubDocumentType = SUBDOCTYPE_FOOTNOTE) Then 'If it's a footnote

            Call CloseFootnote(Tag)

        ElseIf IsSubDocument And (SubDocumentType = SUBDOCTYPE_OUTLINE) Then 'If it's an outline
            'pass the correct tag to close outline function
            Call CloseOutlineWindow(nActiveDoc)

        ElseIf IsSubDocument And (SubDocumentType = SUBDOCTYPE_REVIEW) Then 'If it's a review window

            Call CloseReview(nActiveDoc)

        ElseIf IsSubDocument And (SubDocumentType = SUBDOCTYPE_COLUMNNOTE) Then 'If it's a column note

            Call CloseColumnNoteWindow(nActiveDoc, 3)

        ElseIf IsSubDocument And (SubDocumentType = SUBDOCTYPE_BIBNOTE) Then 'If it's a bibliography note

            Call CloseBibliographyNote(nActiveDoc)

        End If

        Call SetFileGUIState(nActiveDoc, False)

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::imgClose_Click()")
        Resume Next

    End Sub


    Private Sub imgClose_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles imgClose.MouseMove
        On Error GoTo ErrHandler
        Dim Button As Short = eventArgs.Button \ &H100000

        ' Resets the pointer to the default cursor while it is over the close image.
        Call SetCursor(OLDVBDEFAULT)

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::imgClose_MouseMove()")
        Resume Next

    End Sub

    Private Sub pctRuler_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles pctRuler.Enter
        On Error GoTo ErrHandler
        ' Focus entering the ruler is passed straight on to the current TextBox, if there is one.
        If TextBox Is Nothing Then Exit Sub
        TextBox.Focus()

        Exit Sub

ErrHandler:
        Assert(False, "frmChildDoc::pctRuler_Enter()")
        Resume Next

    End Sub
    ''' <summary>
    ''' Starts a ruler action. A hit on either margin line starts dragging it; a click elsewhere
    ''' records the point for a possible double click. Both margin tests allow nXBuffer (5) pixels
    ''' on each side, so a left line at X1=X2=50 accepts X from 45 to 55.
    ''' </summary>
    Private Sub pctruler_MouseDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctRuler.MouseDown
        ' MouseButtons divided by &H100000 gives 1 for left, 2 for right and 4 for middle;
        ' ModifierKeys divided by &H10000 gives 1 for Shift, 2 for Ctrl and 4 for Alt.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Integer = eventArgs.X
        Dim y As Integer = eventArgs.Y

        Dim nXBuffer As Short = 5

        If Not IsEditable() Then Exit Sub

        ' A right click returns before the click point is cleared, so the previously stored point
        ' stays.
        If Button = vbOldSchoolRightButton Then
            Exit Sub
        End If

        ' The click point is cleared first. A hit near a margin line that misses its vertical
        ' range therefore leaves it at 0, and a following double click adds no tab.
        gRulerClickX = 0
        gRulerClickY = 0

        'If click is in the area of line for left margin
        If (X >= arrLines(0).X1 - nXBuffer And X <= arrLines(0).X2 + nXBuffer) Then
            If Y >= arrLines(0).Y1 And Y <= arrLines(0).Y2 Then
                gMovingLeftMargin = True
                gLeftMarginLast = X
            End If

            'If click is in the area of line for right margin
        ElseIf (X >= arrLines(1).X1 - nXBuffer And X <= arrLines(1).X1 + arrLines(1).Wid + nXBuffer) Then
            If Y >= arrLines(1).Y1 And Y <= arrLines(1).Y2 Then
                gMovingRightMargin = True
                gRightMarginLast = X
            End If

        Else
            gRulerClickX = X
            gRulerClickY = y
        End If
    End Sub

    ''' <summary>
    ''' Moves the grabbed margin line while the button is held; nothing happens unless MouseDown set
    ''' a moving flag. Moves of 2 pixels or less from the last position are ignored.
    ''' </summary>
    Private Sub pctruler_MouseMove(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctRuler.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Integer = eventArgs.X
        Dim y As Integer = eventArgs.Y

        If Not IsEditable() Then Exit Sub
        If Not gMovingLeftMargin And Not gMovingRightMargin Then
            Exit Sub
        End If

        If gMovingLeftMargin Then
            'Ensure that the mouse has moved at least 2 pixels over the past few moves.
            If (X > gLeftMarginLast + 2) Or (X < gLeftMarginLast - 2) Then
                ' The left line is kept at least 100 pixels left of the right line and no lower
                ' than 4. For example, with the right line at 500, X=450 is held at 400 and X=2 at
                ' 4.
                If X > arrLines(1).X1 - 100 Then
                    'If moving object off the screen to the right, give limit so that object stays on screen
                    Call MoveLineStruct(pctRuler, arrLines(0), arrLines(1).X1 - 100, -1, arrLines(1).X1 - 100, -1)
                Else
                    If X < 4 Then
                        Call MoveLineStruct(pctRuler, arrLines(0), 4, -1, 4, -1)
                    Else
                        Call MoveLineStruct(pctRuler, arrLines(0), X, -1, X, -1)
                        ' The last position updates only when the line follows the pointer
                        ' exactly, so while clamped every further move passes the 2-pixel test
                        ' again.
                        gLeftMarginLast = X
                    End If
                End If
            End If
        Else
            'Ensure that the mouse has moved at least 2 pixels over the past few moves.
            If (X > gRightMarginLast + 2) Or (X < gRightMarginLast - 2) Then
                ' The right line is kept at least 100 pixels right of the left line and no further
                ' than Me.Width - 20.
                If X < arrLines(0).X1 + 100 Then
                    'If moving object off the screen to the left, give limit so that object stays on screen
                    Call MoveLineStruct(pctRuler, arrLines(1), arrLines(0).X1 + 100, -1, arrLines(0).X1 + 100, -1)
                Else
                    If X > Me.Width - 20 Then
                        Call MoveLineStruct(pctRuler, arrLines(1), Me.Width - 20, -1, Me.Width - 20, -1)
                    Else
                        Call MoveLineStruct(pctRuler, arrLines(1), X, -1, X, -1)
                        gRightMarginLast = X
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Commits the drag by clearing the moving flag and handing the line position to the document.
    ''' The wait cursor is shown, and later restored, only when one was not already active.
    ''' </summary>
    Private Sub pctruler_MouseUp(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles pctRuler.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000

        If Not IsEditable() Then Exit Sub
        If Not gMovingLeftMargin And Not gMovingRightMargin Then
            Exit Sub
        End If

        Dim bAlreadyWaiting As Boolean
        bAlreadyWaiting = CheckAlreadyWaiting()
        If Not bAlreadyWaiting Then
            Call WaitPointers()
        End If

        If gMovingLeftMargin Then
            gMovingLeftMargin = False
            gLeftMarginLast = 0
            If Tag > 0 Then
                ' The left margin is the line's X1 in pixels, and it is applied only when Tag is
                ' positive.
                Call SetLeftMargin(Tag, arrLines(0).X1, False)
            End If
        Else
            gMovingRightMargin = False
            gRightMarginLast = 0
            ' The right margin is given as the distance from the document's right edge in pixels:
            ' DocWidth in twips divided by gTwipsPerPixel, minus X1. For example, 9000 twips at 15
            ' per pixel is 600, and X1=550 gives 50. Unlike the left margin, this runs for any
            ' Tag.
            Call SetRightMargin(Tag, CShort((TextBox.DocWidth \ gTwipsPerPixel) - arrLines(1).X1), False)
        End If

        ContainsComplexText = True
        If Not bAlreadyWaiting Then
            Call ActivePointers()
        End If
    End Sub

    ''' <summary>
    ''' A double click on the ruler away from the margin lines sets a tab stop where MouseDown left
    ''' gRulerClickX, and the ruler redraws its tab markers.
    ''' </summary>
    Private Sub pctRuler_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles pctRuler.DoubleClick
        If Not IsEditable() Then Exit Sub
        If gRulerClickX <= 0 Or TextBox Is Nothing Then Exit Sub
        ' gRulerClickX is in pixels and TabAdd takes twips, so 40 pixels at 15 twips per pixel
        ' adds a tab at 600.
        TextBox.TabAdd = CInt(gRulerClickX) * gTwipsPerPixel
        UpdateRulerMarkers()
        ContainsComplexText = True
        MarkDirty()
    End Sub

    Private Sub TextBox1_ATXChange(ByVal eventSender As Object, ByVal eventArgs As _DATX45Events_ATXChangeEvent) Handles TextBox1.ATXChange
        ' Each TextBox1 handler first points TextBox at TextBox1, so the shared TextBox_ routines
        ' act on the control that raised the event.
        If TextBox IsNot TextBox1 Then
            TextBox = TextBox1
        End If
        ' The used-words check runs before the KePub test, so it still happens when the change is
        ' not forwarded.
        If Me.IsDisplayingText And gFloatingWLOpened And gHLWords Then
            triggerUsedWordsCheck()
        End If

        If Me.IsDisplayingKePubReaderControl Then Exit Sub

        Call TextBox_ATXChange(eventArgs.changedMask, eventArgs.param1, eventArgs.param2)
    End Sub
    Private Sub TextBox1_ClickEvent(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.ClickEvent
        ' A click arriving while fClickCount is 2, after a double click, counts as a triple click
        ' only if it comes from textbox1 and the pointer is still within fClickSize of the double
        ' click position. The count is reset and the timer stopped either way.
        If fClickCount = 2 Then

            fClickTimer.Stop()
            fClickCount = 0
            ' check if the TextBox was double clicked or triple clicked
            If fClickOwner Is "textbox1" Then
                ' Both axes must be strictly inside fClickSize; a width of 4 accepts a horizontal
                ' drift of up to 3.
                If fClickSize.Width > Math.Abs(fClickLocation.X - MousePosition.X) And fClickSize.Height > Math.Abs(fClickLocation.Y - MousePosition.Y) Then
                    Call TextBox_TripleClick()
                End If
            End If

        Else

            ' A plain click that switches in from another text box first clears reading selections
            ' and updates the page selection.
            If (TextBox IsNot TextBox1) Then
                Call ClearReadingSelections()
                TextBox = TextBox1
                Call UpdatePageSelection(Tag)
            End If
            Call TextBox_Click()
        End If
    End Sub
    ''' <summary>
    ''' Records the double click so the next ClickEvent can detect a triple click: the owner,
    ''' location and count 2 are set, and the timer starts with fClickDelay.
    ''' </summary>
    Private Sub TextBox1_DblClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.DblClick
        If TextBox IsNot TextBox1 Then
            Call ClearReadingSelections()
            TextBox = TextBox1
            Call UpdatePageSelection(Tag)
        End If
        fClickTimer.Interval = fClickDelay
        fClickOwner = "textbox1"
        fClickLocation = MousePosition
        fClickTimer.Start()
        fClickCount = 2
        Call ReadingDoubleClick() ' its release does not start the reading again; the tick reads the word
    End Sub


    Private Sub TextBox1_GotFocus(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.GotFocus
        Trace.TraceInformation("ChildDoc.TextBox1_GotFocus")
        ' Marks the main document as the part that last had focus.
        lastFocus = DOCFOCUS.MAINDOC
    End Sub
    Private Sub TextBox1_Enter(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.Enter

        ' Nothing is done until this form's document exists in captureModule.
        If captureModule.Document(Tag) Is Nothing Then Exit Sub

        If TextBox IsNot TextBox1 Then
            Call ClearReadingSelections()
            TextBox = TextBox1
            Call UpdatePageSelection(Tag)
        End If

        Call TextBox_GotFocus()
    End Sub
    Private Sub TextBox1_KeyDownEvent(ByVal eventSender As Object, ByVal eventArgs As _DATX45Events_KeyDownEvent) Handles TextBox1.KeyDownEvent
        If TextBox IsNot TextBox1 Then
            TextBox = TextBox1
        End If
        Call TextBox_KeyDown(eventArgs.keyCode, eventArgs.shift)
    End Sub
    Private Sub TextBox1_KeyPressEvent(ByVal eventSender As Object, ByVal eventArgs As _DATX45Events_KeyPressEvent) Handles TextBox1.KeyPressEvent
        If TextBox IsNot TextBox1 Then
            TextBox = TextBox1
        End If
        Call TextBox_KeyPress(eventArgs.keyAscii)
    End Sub

    Private Sub TextBox1_KeyUpEvent(ByVal eventSender As Object, ByVal eventArgs As _DATX45Events_KeyUpEvent) Handles TextBox1.KeyUpEvent
        If TextBox IsNot TextBox1 Then
            TextBox = TextBox1
        End If
        Call TextBox_KeyUp(eventArgs.keyCode, eventArgs.shift)
    End Sub

    Private Sub TextBox1_Leave(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.Leave
        Dim Text, Voice As String
        Dim Shift, KeyCode As Integer
        Dim Delay As Boolean
        ' While a hyperlink target is being located, focus is pulled back to TextBox1 and a
        ' message box is shown. In that case, the auto-spell check and the hiding of word
        ' prediction are skipped.
        If gHyperlinkILTargetLocating Then
            Call TextBox1.Focus()
            Text = "Please locate the target for hyperlink"
            Voice = "NADANADA"
            KeyCode = MB_OK
            Shift = -1
            Delay = False
            Call DALNELIOBox(Text, Voice, KeyCode, Shift, Delay, 0)
            Exit Sub
        End If
        ' Auto-spell checks the word at the caret as focus leaves, but only when it is enabled and
        ' the document exists.
        If autoSpellEnabled And Document(Tag) IsNot Nothing Then
            Call autoSpellWordLostFocus(TextBox1, TextBox1.SelStart)
        End If
        WPModule.HideWordPredictionSuggestionControl()
    End Sub


End Class
