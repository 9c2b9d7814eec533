Option Compare Text

Imports System.IO
Imports Cydeto.OCR
Imports Microsoft.Win32
Imports System.Security.AccessControl
Imports Newtonsoft.Json
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices
Imports Newtonsoft.Json.Linq

Partial Friend Class frmChildDoc
	Inherits System.Windows.Forms.Form
	Implements ModernUI.IChildDocument
	
	' MODULE: 		frmChildDoc
	' Description:	Handles Mouse and Keyboard Events for Indiv. Docs
	
	'used by undo feature
	
	'Check whether the file is a Econtent file or not
	'Used to check whether the file is a Electronic file or not
	
	'Use this property to check copy protect while poss key pressed in MDIParent
	'Used to check the copy protect status


    'moved from basImaging

    'moved from basImaging

    ' Begin KTCA #3295
    ' End KTCA #3295

    'MZ865 get rid of explicit declaration of bytes
    ' End of MZ#865


    'image scroll in response to mouse near border when left button held down


    ''' <summary>
    ''' Chooses the pointer for the selection rectangle and sets the Anim flags telling MouseMove
    ''' which edges a drag moves. Inside, all four edges move. Within 20 pixels outside, one edge or
    ''' a corner moves. Anywhere else the pointer is the arrow.
    ''' </summary>
    Private Sub DetermineMouseCursor(ByRef X As Integer, ByRef Y As Integer)

        'returning from sub in middle used to skip pointless code
        'but problem due to mouse caputred while old school mode so no mouse move or up
        'so set pointer to arrow before leaving

        Dim bOnCorner As Boolean = False 'nSelectedByCorner
        Dim ar As OCR.Rect 'JAWS app window rect
        Dim L As Integer
        Dim T As Integer
        Dim R As Integer
        Dim B As Integer
        Dim AX As Integer
        Dim BX As Integer
        Dim AY As Integer
        Dim BY As Integer

        With rctImageSelection
            L = .left
            T = .top
            R = .right
            B = .bottom
        End With

        AX = L - X
        BX = X - R
        AY = T - Y
        BY = Y - B

        SelectImageMousePointer = OLDVBARROW 'CURSOR_ARROW */

        ' The inequalities are strict, so a point exactly on an edge is not inside and falls
        ' through to the 20-pixel band test below.
        If AX < 0 And BX < 0 And AY < 0 And BY < 0 Then
            'mouse is inside the selection
            SelectImageMousePointer = OLDVBSIZEALL 'CURSOR_SFCURS */
            AnimAX = True
            AnimAY = True
            AnimBX = True
            AnimBY = True

        Else

            'Find selection border point if the point is within 20 pixels
            If AX <= 20 And BX <= 20 Then
                If AY <= 20 And BY <= 20 Then
                    If Not bOnCorner Then
                        'is there a better way to determine these 4
                        AnimAX = (AX >= 0)
                        ' Each flag marks an edge the drag will move. AnimAX true means the mouse
                        ' is at or left of the left edge. Example with L=100, R=200, T=50, B=150
                        ' and the mouse at (90, 160): AX=10, BX=-110, AY=-110, BY=10, so the left
                        ' and bottom edges move.
                        AnimBX = (BX >= 0)
                        AnimAY = (AY >= 0)
                        AnimBY = (BY >= 0)
                        'Assign mouse pointer cursor
                        If AnimAX Or AnimBX Then SelectImageMousePointer = OLDVBSIZEWE 'CURSOR_SIZEWEP */
                        If AnimAY Or AnimBY Then
                            'CURSOR_SIZENS '*/
                            If SelectImageMousePointer = OLDVBSIZEWE Then

                                'CURSOR_SIZENWSE */
                                'CURSOR_SIZENESW */
                                If AnimBX = AnimAY Then
                                    ' Equal AnimBX and AnimAY means a top-right or bottom-left
                                    ' corner and gets the NE-SW pointer. A top-left or bottom-right
                                    ' corner gets the NW-SE one. The bottom-left example above gives
                                    ' NE-SW.
                                    SelectImageMousePointer = OLDVBSIZENESW
                                Else
                                    SelectImageMousePointer = OLDVBSIZENWSE
                                End If
                            Else
                                SelectImageMousePointer = OLDVBSIZENS
                            End If
                        End If
                    End If
                End If
            End If
        End If

        If SelectImageMousePointer <> OLDVBARROW Then
            ' Copies the normalized rectangle back into the points, making A the top-left and B
            ' the bottom-right corner. The Anim flags set above assume this when MouseMove adds
            ' its deltas.
            ImageControlImgSelPointSet()
        End If

        If bColorPickerMode Then
            'fix 4644 - 2 is crosshairs.
            SetImagePointer(Me.Tag, OLDVBCROSSHAIR, Nothing)
        Else
            SetImagePointer(Me.Tag, SelectImageMousePointer, Nothing)
        End If

    End Sub

    Private Sub ImageControl_MouseDownImage(ByVal eventSender As Object, ByVal eventArgs As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_MouseDownImageEvent) Handles ImageControl.MouseDownImage


        Dim bExists As Boolean
        Dim word As Short
        Dim cLine, loc, nStart, cLen As Integer

        On Error GoTo mouseDownImage_Error

        ' Begin KTCA #3295
        If fClickCount = 2 Then
            ' With two clicks already counted, a press within fClickSize of the first click, in
            ' screen coordinates, is a triple click. Otherwise the count is reset and the click is
            ' handled normally.
            If fClickOwner Is "ImageCtrl" Then
                If (fClickSize.Width > Math.Abs(fClickLocation.X - Control.MousePosition.X) And
                    fClickSize.Height > Math.Abs(fClickLocation.Y - Control.MousePosition.Y)) Then
                    Image_TripleClick()
                    fClickTimer.Stop()
                    fClickCount = 0
                    Exit Sub
                End If
            End If
            fClickTimer.Stop()
            fClickCount = 0
        End If
        ' End KTCA #3295

        footOrBubbleNoteAnimState = 0

        'color picker
        If bColorPickerMode Then
            FinishColorPick(Me.Tag, eventArgs.x, eventArgs.y)
            Exit Sub
        End If

        'check to see if we are correcting OCR
        If bEditingUnderlyingText Then
            word = WordNearXY(Me.Tag, eventArgs.x, eventArgs.y, cLine, nStart, loc, cLen, bExists)
            ' / is floating division and the result is rounded back into a Short with halves going
            ' to even, so 5 gives 2 and 7 gives 4. Zero and negative results pass on unchanged.
            If word > 0 Then word = word / 2
            EditOCRClickedInImage(word)
            Exit Sub
        End If

        SetIsPicture()

        If gMDIParent.ActiveMdiChild IsNot Nothing Then
            If ActiveDocumentTag <> Me.Tag Then
                Me.Activate()
            Else
                SetIsPicture()
                UpdateZoomDisplay(Me.Tag)
            End If

            ' MouseMoveImage reports button 0, so the pressed button is kept here and written back
            ' into that event.
            nLastMousePress = eventArgs.button

            If eventArgs.button = vbOldSchoolRightButton Then
                gRightClickX = eventArgs.x
                gRightClickY = eventArgs.y
            Else
                gLeftClickX = eventArgs.x
                gLeftClickY = eventArgs.y
            End If

            ' A click on a document that is not the reading document only activates it and returns
            ' without selecting.
            If gReadDocTag = CDbl(Me.Tag) Then
                If gAnimImageState = 0 And eventArgs.button = vbOldSchoolLeftButton Then
                    RemoveAnchorSelection(Me.Tag, True)
                    AnnSelectionImage(gLeftClickX, gLeftClickY, False)
                End If

                'Select Image Mode state machine: rubber band
                'zero means nothing, one means firstclick grab a point, two means a drag is happening

                If gAnimImageState > 0 And eventArgs.button = vbOldSchoolLeftButton Then
                    ' On the first click both points start at the click and only B's edges are
                    ' flagged to move, so A stays as the fixed anchor while the drag grows the
                    ' rectangle.
                    If gAnimImageState = 1 Then
                        cImageSelectionPointA.X = eventArgs.x
                        cImageSelectionPointA.Y = eventArgs.y
                        cImageSelectionPointB = cImageSelectionPointA
                        AnimAX = False : AnimAY = False
                        AnimBX = True : AnimBY = True

                        ImageControlRctImageSet(False)

                    Else
                        'Else gAnimImageState is a 2.. check to see if you are near
                        'the outline of the selection so you can set the mouse
                        'cursor to be the right drag handle
                        DetermineMouseCursor(eventArgs.x, eventArgs.y)

                        StopReadingAndClearHighlights()

                        ' The arrow means the click was more than 20 pixels outside the selection.
                        ' Selection mode ends and the click falls through to a normal drag
                        ' selection.
                        If SelectImageMousePointer = OLDVBARROW Then
                            ZoneAdjustFinish()
                            HFAdjustFinish()
                            ExitImageAnimationModes(Me.Tag)
                            gSelectedFootnoteID = -1
                            GoTo Exit_picture_click
                        End If


                    End If

                    ' Both the first-click and handle-grab paths end here. cImageAnimPoint is the
                    ' base for the MouseMove deltas, and exiting skips ImageControlActivated and
                    ' the sound-note drag.
                    gAnimImageState = 2
                    cImageAnimPoint.X = eventArgs.x
                    cImageAnimPoint.Y = eventArgs.y
                    Exit Sub

                Else
                    'a normal click happened

                    'the old code all assumes NoBorders is false
                    If ZoneDoc = 0 And HFDoc = 0 Then
                        ReadingMouseDown(eventArgs.button, gSelectLength)
                    End If

                End If

            Else
                Exit Sub
            End If

Exit_picture_click:

            If ZoneDoc > 0 Or HFDoc > 0 Then
            Else

                'drag selection
                If eventArgs.button = vbOldSchoolLeftButton And gCreatingNoteType = 0 Then
                    gWithinSelect = True

                    ' Captures the mouse so moves and the release still reach the image control
                    ' when the pointer leaves it during the drag.
                    SetCapture(ImageControl.hWnd)
                    MouseSelection(Me.Tag, Selection.MouseSelectionState.Down, eventArgs.shiftState, eventArgs.x, eventArgs.y, False)

                    If gSelectedFootnoteID > 0 Then
                        footOrBubbleNoteAnimState = 1
                        footOrBubbleNoteDragStartX = eventArgs.x
                        footOrBubbleNoteDragStartY = eventArgs.y
                        ' The drag threshold is a quarter of the zoomed anchor size, using integer
                        ' division. An anchor of 16 at zoom 1.5 gives 24 \ 4 = 6 pixels.
                        footOrBubbleNoteDragMin = (GetFootnoteAnchorDimension(Me.Tag) * gZoomFactor) \ 4
                    End If
                ElseIf eventArgs.button = vbOldSchoolRightButton And gCreatingNoteType = 0 And gAnimImageState = 0 Then
                    ' The right-button menu's commands act on the word clicked: outside the
                    ' selection the press selects that word, as a left double-click does.
                    MouseSelection(Me.Tag, Selection.MouseSelectionState.Down, eventArgs.shiftState, eventArgs.x, eventArgs.y, False)
                    MouseSelection(Me.Tag, Selection.MouseSelectionState.DoubleClick, eventArgs.shiftState, eventArgs.x, eventArgs.y, False)
                End If

            End If

Exit_MouseDown:

            ImageControlActivated()

            If nSelSoundID > 0 Then
                SetImagePointer(Me.Tag, OLDVBSIZEALL, Nothing)
                InitSoundDrag()
            End If

        End If

        Exit Sub

mouseDownImage_Error:

        Assert(False, "MouseDownImage")
        Resume Next

    End Sub

    Public Sub ImageControlRctImageSet(ByVal bAutoScroll As Boolean, Optional ByVal XOffset As Short = 0, Optional ByVal YOffset As Short = 0)
        '************************************************************************************
        '*Procedure   - ImageControlRCtImageSet
        '*Description - Sets the rctImageSelection
        '*Output      - none
        '************************************************************************************
        On Error GoTo LocalHandler

        Dim T, B, L, R As Integer
        Dim AY, BY, AX, BX As Boolean

        ' During a drag the direction comes from the sign of the last mouse delta, with zero
        ' counting as forward. Otherwise it comes from the order of the two points.
        If XOffset <> 0 Or YOffset <> 0 Then
            AY = (YOffset >= 0)
            AX = (XOffset >= 0)
        Else
            AY = (cImageSelectionPointA.Y <= cImageSelectionPointB.Y)
            AX = (cImageSelectionPointA.X <= cImageSelectionPointB.X)
        End If


        If cImageSelectionPointA.X < cImageSelectionPointB.X Then
            L = cImageSelectionPointA.X
            R = cImageSelectionPointB.X
        Else
            L = cImageSelectionPointB.X
            R = cImageSelectionPointA.X
        End If

        If cImageSelectionPointA.Y < cImageSelectionPointB.Y Then
            T = cImageSelectionPointA.Y
            B = cImageSelectionPointB.Y
        Else
            T = cImageSelectionPointB.Y
            B = cImageSelectionPointA.Y
        End If

        ' A new annotation is made only while objRubberBand is Nothing; otherwise the existing one
        ' is moved.
        If objRubberBand Is Nothing Then
            objRubberBand = ImageControl.CreateRectangleAnnotation
            objRubberBand.Show(True)
            SetImageFillUI()
        End If

        objRubberBand.Move(L, T, R, B)

        If bAutoScroll Then

            Dim gMove As Integer = 0

            'autoscroll so animationrectangle follows mouse
            If AY Then
                ' Image coordinates times gZoomFactor are compared with view positions, using a
                ' 25-unit margin. Example: B=400 at zoom 2 gives 850. With scroll 300 and viewport
                ' 500 that is past 800, so the view scrolls down 100.
                If (B + 25) * gZoomFactor >= GetImageControlYScroll(ImageControl) + GetViewportHeight(ImageControl) Then
                    gMove = 100
                End If
            Else
                If (T - 25) * gZoomFactor <= GetImageControlYScroll(ImageControl) Then gMove = -100
            End If

            ' A selection at least as tall as the viewport cannot fit, so vertical autoscroll is
            ' cancelled.
            If (B - T) * gZoomFactor >= GetViewportHeight(ImageControl) Then gMove = 0

            If gMove <> 0 Then ImgControlScrollToY(Me.Tag, ImageControl, GetImageControlYScroll(ImageControl) + gMove)

            gMove = 0

            If AX Then
                If (R + 25) * gZoomFactor >= GetImageControlXScroll(ImageControl) + GetViewportWidth(ImageControl) Then
                    gMove = 100
                End If
            Else
                If (L - 25) * gZoomFactor <= GetImageControlXScroll(ImageControl) Then gMove = -100
            End If

            If (R - L) * gZoomFactor >= GetViewportWidth(ImageControl) Then gMove = 0

            If gMove <> 0 Then ImgControlScrollToX(Me.Tag, ImageControl, GetImageControlXScroll(ImageControl) + gMove)

        End If

        ' Stored after any scroll. DetermineMouseCursor and ImageControlImgSelPointSet rely on
        ' this normalized form.
        With rctImageSelection
            .left = L
            .right = R
            .top = T
            .bottom = B
        End With

        Exit Sub

LocalHandler:

        Assert(False, "frmChildDoc::ImageControlRctImageSet()")
        Resume Next

    End Sub


    Public Sub ImageControlImgSelPointSet()

        'copied from Kurdoc
        'while image animation has different point data types for zoom, etc., function seems
        'the same for each.

        'convert rect data type to point data type
        Dim r As OCR.Rect

        ' rctImageSelection is stored normalized, so after this A is always top-left and B
        ' bottom-right.
        With rctImageSelection
            cImageSelectionPointA.X = .left
            cImageSelectionPointA.Y = .top
            cImageSelectionPointB.X = .right
            cImageSelectionPointB.Y = .bottom
        End With

    End Sub


    Private Sub ImageControl_MouseMoveImage(ByVal eventSender As Object, ByVal eventArgs As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_MouseMoveImageEvent) Handles ImageControl.MouseMoveImage

        Dim ImgX, ImgY As Short

        On Error GoTo LocalHandler

        'the button is set to zero when the mouse moves
        eventArgs.button = nLastMousePress

        ' The note drag starts only after the mouse moves more than footOrBubbleNoteDragMin on
        ' either axis, so a plain click does not move the note.
        If footOrBubbleNoteAnimState = 1 Then
            'checking mouse move significant enough to start dragging a note 
            If (Math.Abs(footOrBubbleNoteDragStartX - eventArgs.x) > footOrBubbleNoteDragMin) Or (Math.Abs(footOrBubbleNoteDragStartY - eventArgs.y) > footOrBubbleNoteDragMin) Then
                footOrBubbleNoteAnimState = 2
                'change cursor to palm here
                SetImagePointer(Me.Tag, OLDVBSIZEALL, Nothing)
            End If
        End If

        ' A sound-note drag takes over every move. The position is kept for the tmrSoundScroll
        ' tick and the rest of the handler is skipped.
        If nSelSoundID > 0 Then
            'Record mouse coordinates so they can be used by our timer event
            nSelSoundMouseX = eventArgs.x
            nSelSoundMouseY = eventArgs.y
            tmrSoundScroll.Enabled = True
            Exit Sub
        End If

        If gAnimImageState = 2 Then
            ' Clamped to 0 through image size minus 2 so the rectangle stays on the image. Moves
            ' past the edge add no further delta.
            If eventArgs.x < 0 Then eventArgs.x = 0
            If eventArgs.y < 0 Then eventArgs.y = 0
            If eventArgs.x > ImageWidth(ImageControl) - 2 Then eventArgs.x = ImageWidth(ImageControl) - 2
            If eventArgs.y > ImageHeight(ImageControl) - 2 Then eventArgs.y = ImageHeight(ImageControl) - 2

            ' Deltas are from the previous move, not the press point, because cImageAnimPoint is
            ' updated below each time.
            ImgX = eventArgs.x - cImageAnimPoint.X
            ImgY = eventArgs.y - cImageAnimPoint.Y

            'sets cImageSelectionPointA and cImageSelectionPointB
            If AnimAX Then cImageSelectionPointA.X = cImageSelectionPointA.X + ImgX
            If AnimAY Then cImageSelectionPointA.Y = cImageSelectionPointA.Y + ImgY
            If AnimBX Then cImageSelectionPointB.X = cImageSelectionPointB.X + ImgX
            If AnimBY Then cImageSelectionPointB.Y = cImageSelectionPointB.Y + ImgY
            cImageAnimPoint.X = eventArgs.x
            cImageAnimPoint.Y = eventArgs.y

            'draws out the animation rectangle
            ImageControlRctImageSet(True, ImgX, ImgY)

        Else
            'The conditionals below needed because MouseMove not disabled with shape
            If gAnimImageState = 3 Then

                ' State 3 only updates the pointer shape; the selection is unchanged.
                DetermineMouseCursor(eventArgs.x, eventArgs.y)

            ElseIf ZoneDoc > 0 Or HFDoc > 0 Then

            ElseIf eventArgs.button = vbOldSchoolLeftButton And gWithinSelect = True Then
                'This replaced all those calls to the mouse move selection function from Imaging Module
                If footOrBubbleNoteAnimState = 2 Then
                    ' Once a note drag has started, the selection routine gets Down with the last
                    ' flag True instead of Move.
                    MouseSelection(Me.Tag, Selection.MouseSelectionState.Down, eventArgs.shiftState, eventArgs.x, eventArgs.y, True)
                Else
                    MouseSelection(Me.Tag, Selection.MouseSelectionState.Move, eventArgs.shiftState, eventArgs.x, eventArgs.y, False)
                End If

            End If

        End If

        Exit Sub

LocalHandler:

        Assert(False, "frmChildDoc::ImageControl_MouseMoveImage()")
        Resume Next

    End Sub

    Public Sub HighlightImageSelection(ByVal ScrollType As Short)

        On Error GoTo highlightImageSelection_Error

        gReadDocTag = Me.Tag

        ImageControlRemoveSelectAnnotations()

        Dim nColor As Short = gSelColor
        Dim nStyle As Short = 4

        ' Zero length is a caret, drawn in the caret color and made to blink below.
        If gSelectLength = 0 Then
            nColor = gCaretColor
        End If

        If gInHighlightMode And gHighlightColor <> Highlight.Colors.ReverseColors And gSelectLength > 0 Then
            nColor = gHighlightColor
            If gHighlightType = Highlight.HighlightType.Ellipse Then
                nStyle = 13
            ElseIf gHighlightType = Highlight.HighlightType.CrossOut Then
                nStyle = 19
            End If

        End If

        HighlightImage(Me.Tag, gSelectStartWord, gSelectLength, nColor, nStyle, ScrollType, True, 0)

        gCursorIsBlinking = (gSelectLength = 0)

        With frmInvisibleControls.tmrCursor
            ' Records which document owns the blinking cursor. The timer is always stopped first,
            ' so a selection with length leaves the cursor off.
            gCursorActiveTag = Me.Tag
            .Enabled = False
            If gCursorIsBlinking Then
                gCursorIsOn = True
                .Interval = gCursorBlinkRate
                .Enabled = True
            End If
        End With

        ArrowXPosition = -1

        Exit Sub

highlightImageSelection_Error:

        Assert(False, "HighlightImageSelection")
        Resume Next

    End Sub


    Public Sub RemoveImageSelection()
        ' Another document's blinking caret is left running.
        If gCursorActiveTag = Me.Tag Then
            frmInvisibleControls.tmrCursor.Enabled = False
            gCursorIsBlinking = False
            ImageControlRemoveSelectAnnotations()
        End If
    End Sub

    Public Sub EditCopy()

        On Error GoTo editCopy_Error

        'the gReadDocTag = Me.Tag statement is at the top of the sub
        'This allowed the zooming code to be shared between the CASE block here
        'and the CASE block below
        gReadDocTag = Me.Tag

        ' Check copy protect first and then proceed.
        ' To support copy protect light.
        If (gReadDocTag < 1 Or (CopyProtected = True And CopyProtectedLight = False)) Then Exit Sub

        ' Disable copy paste in reference file(.kes file).
        ' disable copy paste in reference file(.kep file).
        If eContentFile = True Then Exit Sub

        If (IsDisplayingPicture()) Then
            ' The order matters: a selected note wins, then the image region while the rubber band
            ' is active (state above 1), then the OCR text of the selected words.
            If objSelectedNote IsNot Nothing Then
                objSelectedNote.Execute("Copy", 0)
            ElseIf (objRubberBand IsNot Nothing And gAnimImageState > 1) Then
                CopyFromImage(Me.Tag)
                ExitImageAnimationModes(Me.Tag)
                AllowEditPaste(False)
            Else
                Dim strSel As String
                Dim Length As Integer
                strSel = ImageSelString()
                Length = Len(strSel)
                If Length > 0 Then

                    'turned on the clipboard clear here
                    My.Computer.Clipboard.Clear()

                    If Strings.Right(strSel, 1) = " " Then
                        strSel = Strings.Left(strSel, Length - 1)
                    End If

                    My.Computer.Clipboard.SetText(strSel)
                    AllowEditPaste(False)
                End If
            End If
        ElseIf GetDocView() = DOCVIEW.brainstorm Then
            Diagram.Copy(gConceptMapCache)
        ElseIf GetDocView() = DOCVIEW.outline Then
            OutlineCopy() 'IDS_COPY
        Else
            gATBClick = True
            My.Computer.Clipboard.Clear()
            TextBox.ClipboardAction = ATX45Lib.enumClipboardAction.atbCopy
            AllowEditPaste(IsEditable())
        End If

        Exit Sub

editCopy_Error:

        Assert(False, "EditCopy")

    End Sub

    Public Function ImageSelString() As String

        Dim StartWord As Integer
        Dim EndWord As Integer
        Dim CurrentPage As Short

        StartWord = gSelectStartWord
        ' The range is inclusive: start 10 with length 3 gives words 10 to 12. Length 0 gives an
        ' end before the start.
        EndWord = StartWord + gSelectLength - 1

        CurrentPage = CType(Me.CurrentPage.PageNumber, Short)

        ImageSelString = TextFromOCRPage(CurrentPage, Me.Tag, OcrPage(NumOcrPage), StartWord, EndWord, gCopyLineBreaks, True, True, True, False)

    End Function

    Public Sub EditCut()

        Dim Title, Text, TempString, Width, HelpContextID As String
        Dim Style, [Default] As Integer
        Dim cursorancr As Integer

        On Error GoTo editCut_Error

        'Check copy protect first and then proceed.
        If IsEditable() = False Then Exit Sub

        ' Unlike copy, CopyProtectedLight does not allow cut.
        If (CopyProtected = True) Then Exit Sub

        ' Disable copy cut in reference file(.kes file).
        'Disable copy cut in Electronic file(.kep file)
        If eContentFile = True Then Exit Sub

        If (IsDisplayingPicture()) Then

            If objSelectedNote IsNot Nothing Then
                objSelectedNote.Execute("Cut", 0)
            Else

                ' On the image only notes can be cut. Any other selection gets message 1218 and
                ' nothing changes.
                Dim MsgID As Short
                MsgID = 1218
                Title = GetMsg(MsgID)
                Text = "" 'No message needed or wanted on the msg box
                [Default] = 0
                Style = MB_ICONEXCLAMATION

                msgRet = DALNELIOBox(Title, Text, [Default], Style, False, 0)
                Exit Sub

            End If

        ElseIf GetDocView() = DOCVIEW.brainstorm Then
            ' Diagram and outline cuts return here and skip ResetReadingString and MarkDirty.
            Diagram.Cut(gConceptMapCache)
            Exit Sub
        ElseIf GetDocView() = DOCVIEW.outline Then
            OutlineCut()
            Exit Sub
        Else

            'Hyperlink undo code
            If TextBox.UnDoAction = 99 Then
                HLUndo.moveUpTextUndo()
            End If

            gATBClick = True: My.Computer.Clipboard.Clear()
            TextBox.ClipboardAction = ATX45Lib.enumClipboardAction.atbCut

            'AutoSpell code
            If autoSpellEnabled Then autoSpell.autoSpellRecheckWord(TextBox, TextBox.SelStart)
        End If


        ResetReadingString(True)
        MarkDirty()

        AllowEditPaste(True)

        Exit Sub

editCut_Error:
        Assert(False, "EditCut")
        Resume Next

    End Sub

    Public Sub EditPaste()

        Dim RP As String
        Dim lenBefore As Integer
        Dim MsgID As Short
        Dim Title, Text, Width, HelpContextID As String
        Dim Style, [Default] As Integer

        On Error GoTo EditPast_Error

        'Check copy protect first and then proceed.
        If IsEditable() = False Then Exit Sub

        StopReadingCommand()

        If (IsDisplayingPicture()) Then

            If objSelectedNote IsNot Nothing Then
                objSelectedNote.Execute("Paste", 0)
            Else
                ' Pasting onto the page image is refused with message 1219. A focused text box in
                ' the picture view still takes the paste.
                If ImageControl.Focused Then
                    MsgID = 1219
                    Title = GetMsg(MsgID)
                    Text = ""   'No message needed or wanted on the msg box
                    [Default] = 0
                    Style = MB_ICONEXCLAMATION

                    msgRet = DALNELIOBox(Title, Text, [Default], Style, False, 0)
                    Exit Sub
                Else
                    If TextBox IsNot Nothing And TextBox.Focused Then
                        If TextBox.UnDoAction = 99 Then
                            HLUndo.moveUpTextUndo()
                        End If
                        'FIX FOR TASK 3326
                        TextBox.TextFormatted = True
                        lenBefore = TextBox.SelStart
                        TextBox.ClipboardAction = ATX45Lib.enumClipboardAction.atbPaste
                        TextBox.TextFormatted = True

                        If noteTextBox Is TextBox Then
                            ColumnNoteUndo.SaveStateForUndo(notedata)
                        End If

                        If autoSpellEnabled Then
                            autoSpell.autoSpellRecheckRange(TextBox, lenBefore, TextBox.SelStart)
                        End If
                    End If
                End If
            End If

        ElseIf GetDocView() = DOCVIEW.brainstorm Then
            Diagram.Paste(gConceptMapCache)
            Exit Sub
        ElseIf GetDocView() = DOCVIEW.outline Then
            OutlinePaste()
            Exit Sub
        Else
            Dim strTmp As String
            Dim cbImage As Image
            gATBClick = True

            If My.Computer.Clipboard.ContainsImage Then

                'Assume a screen capture has been made
                strTmp = gTempPath

                'Now checking for trailing hypen in call to GetUniqueFileNameInDir()
                'The UNC notation will not work if the call is modified to handle a trailing hypen.
                If Strings.Right(strTmp, 1) = "\" Then strTmp = Strings.Left(strTmp, Len(strTmp) - 1)

                ' The clipboard image is written to a uniquely named BMP in the temp folder,
                ' inserted from that file and deleted right after the OleObject assignment.
                Dim SaveExtension As String = "bmp"
                Dim maxTries As Short = 1
                Dim SaveFileName As String = GetUniqueFileNameInDir(strTmp, "CopyPic", SaveExtension, maxTries)

                'New .NET way of accessing the clipboard
                cbImage = My.Computer.Clipboard.GetImage()
                cbImage.Save(SaveFileName, System.Drawing.Imaging.ImageFormat.Bmp)
                cbImage.Dispose()

                TextBox.OleObject = "atxpic:" & SaveFileName
                SafeKill(SaveFileName)

                ContainsComplexText = True

            Else

                TextBox.TextFormatted = True
                ' The caret position before the paste, together with SelStart after it, bounds the
                ' range rechecked for spelling.
                lenBefore = TextBox.SelStart
                TextBox.ClipboardAction = ATX45Lib.enumClipboardAction.atbPaste
                TextBox.TextFormatted = True

                If noteTextBox Is TextBox Then
                    ColumnNoteUndo.SaveStateForUndo(notedata)
                End If

            End If

            'AutoSpell code
            If autoSpellEnabled Then
                ' Spelling is rechecked only when fewer than 5000 characters were inserted.
                If (TextBox.SelStart - lenBefore) < 5000 Then
                    autoSpell.autoSpellRecheckRange(TextBox, lenBefore, TextBox.SelStart)
                End If

            End If

        End If
        ResetReadingString(True)
        MarkDirty()

        Exit Sub

EditPast_Error:

        Assert(False, "EditPaste")
        Resume Next

    End Sub

    Public Sub FitToHeightOrWidth(ByRef bHeight As Boolean)

        Dim dWidth As Integer
        Dim cWidth As Integer
        Dim dOverC As Single

        ' The picture view fits the image, and the brainstorm diagram is only scaled down to its
        ' width. Other text views are left unchanged.
        If Not IsDisplayingText() Then

            '4814 
            'This code is not run when imported text is the layer in focus
            ImgControlFitToCommand(bHeight, Me.Tag)
            If gShowThumbnail Then CheckThumbnailDisplay()

            UnstickZoomMode(Me.Tag)

        ElseIf GetDocView() = DOCVIEW.brainstorm Then

            'Start by determining what dimension we are using
            'as the base of the fit to comand (Height or Width)

            With Diagram.DgmBounds
                ' With a positive left offset the right edge is used, so the blank margin left of
                ' the diagram counts toward the width.
                If .Left > 0 Then
                    dWidth = .Right
                Else
                    dWidth = .Width
                End If
            End With
            cWidth = Diagram.Width
            ' Example: a 600-pixel control and a 1200-wide diagram give 0.5, which means zoom 50.
            ' A zero diagram width gives infinity, which the clamp below turns into 100.
            dOverC = cWidth / dWidth
            If dOverC > 1 Then dOverC = 1 'Only allow scaling down
            ZoomDocument(dOverC * 100, False) 'Always allow autoscroll

        End If

    End Sub


    Public Function GetSelWord(Optional ByVal SelRequired As Boolean = False) As String

        Dim cTmp As String

        On Error GoTo GetSelWord_Error

        ' Lookup order: the diagram word, then the word being read aloud, then the text selection,
        ' then the selected OCR words on the image.
        If GetDocView() = DOCVIEW.brainstorm Then
            Return Diagram.GetCurrentWord()
        End If

        gReadDocTag = Me.Tag

        cTmp = HighlightedReadingWord()
        If Len(cTmp) > 0 Then
            Return cTmp
        End If

        If IsDisplayingText() Then
            cTmp = FixUnicode(TextBox.SelText)
            ' An empty text selection first selects the word at the caret, unless a selection is
            ' required.
            If Len(cTmp) = 0 And SelRequired = False Then
                CheckForSelectedWord(Me.Tag)
                cTmp = FixUnicode(TextBox.SelText)
            End If
        Else
            If (NumOcrPage <= 0) Then GoTo GetSelWord_Error
            ForceCloseStickyOrTextNoteEdit()

            'Fix a bug where the image selected word
            'was samll by 1 character from the image word
            Dim nPageObj As Object = OcrPage(NumOcrPage)

            Dim word As OCR.VWord = VirGetWordN(Me.Tag, nPageObj, gSelectStartWord)

            cTmp = word.text
            ' Begin Focus issue
            Dim tmpLen As Short, n As Short
            tmpLen = gSelectLength

            ' A caret on a word ending in a hyphen also takes the next word, if the start index is
            ' below the page word count, so a word split across lines is looked up whole.
            If tmpLen = 0 Then
                If SelRequired Then Return ""

                If WordEndsInHyphen(cTmp) Then
                    If gSelectStartWord < VirWordCount(Me.Tag, nPageObj) Then
                        tmpLen = 2
                    End If

                End If

            End If

            For n = 2 To tmpLen
                word = VirGetWordN(Me.Tag, nPageObj, gSelectStartWord + n - 1)


                ' With a removable hyphen, 'exam-' and 'ple' give 'example'; otherwise they give
                ' 'exam-ple'. Words without a trailing hyphen are joined with a space.
                If WordEndsInHyphen(cTmp) Then
                    If HyphenDeservesRemoval(cTmp) Then
                        cTmp = Strings.Left(cTmp, Len(cTmp) - 1) & word.text
                    Else
                        cTmp = cTmp & word.text
                    End If
                Else
                    cTmp = cTmp & " " & word.text
                End If
            Next n
            ' End Focus issue
        End If

        Return cTmp

GetSelWord_Error:

        Return ""


    End Function

    Public Sub PrintFile()

        On Error Resume Next

        ' The magnifier is hidden even when printing is turned off.
        HighlightDisplayForm.HideMagnifier(False)

        If NoPrinting Then
            Exit Sub
        End If

        On Error GoTo prob
        frmPrintOptions.ShowDialog()

prob:

        On Error Resume Next

    End Sub

End Class
