' Turns menu, toolbar, keyboard and speech-recognition events into actions on the active document
' window and keeps the shared toolbar, combo boxes, status bar and progress bar in step with that
' document's state. Most entry points look up the active tag through ActiveDocumentTag, guard on a
' positive tag or NoActiveDocument, and then call into the frmChildDoc held in the Document array.
' Many of them also store the tag in the shared gReadDocTag, which later helpers such as
' RMBVisibleNZ read, so that assignment must happen before those helpers run. Display preferences
' are written to the preference file as soon as they change. Several routines loop over the
' Document array from index 1 to UBound and skip any slot whose DocState entry is marked Deleted.
Option Strict Off
Option Explicit On

Imports KSliderControl
Imports ImageCombo
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Google.Apis.Drive.v3
Imports System.IO

Module viewerModule

	Const DISCLOSURE_TAB_OPEN As Short = 8
	Const DISCLOSURE_TAB_CLOSED As Short = 24

	Public Const COLOR_BTNFACE As Short = 15 'from includes\win32.h
	''' <summary>
	''' Indices passed to the Win32 GetSystemMetrics call declared below. In this module only
	''' SM_CXVSCROLL and SM_CYHSCROLL are read, both in FitToText, to size the margin placed around
	''' the OCR text.
	''' </summary>
	Public Const SM_CXVSCROLL As Short = 2 'Width of a vertical scroll bar, in pixels.
	Public Const SM_CYHSCROLL As Short = 3 'Height of a horizontal scroll bar, in pixels.
	Public Const SM_CYCAPTION As Short = 4 ' Height of a normal caption area, in pixels.
	Public Const SM_CXBORDER As Short = 5 'Width of a window border, in pixels. This is equivalent to the SM_CXEDGE value for windows with the 3-D look.
	Public Const SM_CYBORDER As Short = 6 'Height of a window border, in pixels.
	Public Const SM_CXFIXEDFRAME As Short = 7 'Thickness of the frame around the perimeter of a window that has a caption but is not sizable, in pixels. SM_CXFIXEDFRAME is the height of the horizontal border and SM_CYFIXEDFRAME is the width of the vertical border.
	Public Const SM_CYMENU As Short = 15 'Height of single-line menu bar, in pixels.
	Public Const SM_CYFRAME As Short = 33 'Thickness of the frame around the perimeter of a window that has a caption and is sizable, in pixels. SM_CXFRAME is the width of the vertical border and SM_CYFRAME is the height of the horizontal border.
	Public Const SM_CXFRAME As Short = 32 '(32) Thickness of the sizing border around the perimeter of a window that can be resized, in pixels. SM_CXFRAME is the width of the horizontal border and SM_CYFRAME is the height of the vertical border.
	Public Const SM_CYHTHUMB As Short = 9 'Height of thumb box in a horizontal scroll bar, in pixels.

	'*****************************data***************************************

	Public Structure KRect
		''' <summary>
		''' Rectangle in image pixels, with Short fields. FitToText treats a rectangle whose four
		''' fields are all zero as a page that has no OCR words.
		''' </summary>
		Dim top As Short
		Dim left As Short
		Dim bottom As Short
		Dim right As Short
	End Structure

	''' <summary>
	''' Created on first use by SttCommand and kept for the life of the module. Its SpeechRecognized
	''' event is attached to InsertSpeechText only while the engine is listening.
	''' </summary>
	Private mSpeechEngine As WelnemexSpeechToText.RecognitionEngine
    '*****************************data***************************************

    Public Declare Function GetSystemMetrics Lib "User32" (ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Stores the thumbnail setting, updates the menu check mark and saves the value to the View
    ''' section of the preferences. It then refreshes the thumbnail for the active document. The
    ''' document's controls are re-laid out only when a document is open, because the thumbnail pane
    ''' changes the space they have.
    ''' </summary>
    Public Sub SetPageThumbnail(ByVal Visible As Boolean)
        Dim DocTag As Short
        gShowThumbnail = Visible
        CheckFeature(ButtonFeature.PageThumbnail, gShowThumbnail)
        PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ShowThumbnail", CStr(gShowThumbnail))
        DocTag = fileModule.ActiveDocumentTag()
        GetThumbnail(DocTag)
        If DocTag > 0 Then Document(DocTag).SizeDocControls()
    End Sub

    ''' <summary>
    ''' Announces the action aloud and then picks a select-all that fits what the active document
    ''' shows. On an image, a selected note gets all of its text selected; otherwise the whole image
    ''' is selected. In text views, the brainstorm diagram, the outline topics and the plain text
    ''' box each have their own select-all. The cut and copy buttons are then re-enabled to match
    ''' the new selection.
    ''' </summary>
    Public Sub SelectAll()
        Dim DocTag As Short
        Dim msg As String
        DocTag = fileModule.ActiveDocumentTag()
        If DocTag > 0 Then
            msg = LocaleModule.GetMsg(5651)
            ttsModule.SpeakButton(msg)
            If Document(DocTag).IsDisplayingPicture Then
                If Document(DocTag).objSelectedNote Is Nothing Then
                    Selection.ImageSelectAll()
                Else
                    Selection.NoteSelectAll()
                End If
            ElseIf Document(DocTag).IsDisplayingText Then
                If Document(DocTag).GetDocView = frmChildDoc.DOCVIEW.brainstorm Then
                    Document(DocTag).Diagram.SelectLevelOrAll(True)
                ElseIf (Document(DocTag).GetDocView = frmChildDoc.DOCVIEW.outline) Then
                    Document(DocTag).OutPalSelectAllTopics()
                Else
                    TextBoxModule.TextBoxSelectAll(DocTag)
                End If
            End If

            SetCutCopyEnabled(DocTag)
        End If
    End Sub


    ''' <summary>
    ''' Puts keyboard focus back in the document's text box. Any runtime error jumps to L0 and ends
    ''' the call without a message, so callers never see a failure from here.
    ''' </summary>
    Public Sub RestoreTextCaret(ByVal DocTag As Short)
        On Error GoTo L0
        'this procedure restores the caret to the textbox without causing the textbox to
        'scroll to the cursor. It avoids the problem in INDENTbox that "focus" will scroll
        'the text in a hidden control to show the caret in some weird position.

        If DocTag <= 0 Then Exit Sub
        With Document(DocTag)
            If .IsDisplayingPicture Then Exit Sub
            If .BeingDeactivated Then Exit Sub
            If .TextBox.Visible Then
                ' Focus is left where it is while the replace dialog or the find dialog is loaded.
                ' Moving it would take focus away from that dialog.
                If Not gReplaceDialogLoaded Then
                    If Not gFindObjectDialogLoaded Then
                        .TextBox.Focus()

                    End If
                End If
            End If

        End With
L0:
    End Sub

    Public Function CheckAlreadyWaiting() As Boolean
        ' Compares object references against the shared wait cursor, so the result is True only
        ' while that exact Cursors.WaitCursor instance is set on the MDI parent.
        Return (gMDIParent.Cursor Is Cursors.WaitCursor)
    End Function

    ''' <summary>
    ''' Zooms to fit the OCR text vertically and makes the document remember this fit mode. If the
    ''' resulting zoom falls outside 25 to 2000 percent, the image control's own fit-to-height
    ''' command takes over instead.
    ''' </summary>
    Public Sub FitToTextHeight(ByVal DocIndex As Short)
        FitToText(True, DocIndex)
        StickToTextHeight(DocIndex)
        If Document(DocIndex).DocZoomPercent > 2000 Or Document(DocIndex).DocZoomPercent < 25 Then
            ImgControlFitToCommand(True, DocIndex)
        End If
    End Sub
    ''' <summary>
    ''' Mirror of FitToTextHeight for width. The text fit is applied and remembered, and the plain
    ''' image fit is used instead when the zoom ends up below 25 or above 2000 percent.
    ''' </summary>
    Public Sub FitToTextWidth(ByVal DocIndex As Short)
        FitToText(False, DocIndex)
        StickToTextWidth(DocIndex)
        If Document(DocIndex).DocZoomPercent > 2000 Or Document(DocIndex).DocZoomPercent < 25 Then
            ImgControlFitToCommand(False, DocIndex)
        End If

    End Sub


    '******************************************************************************
    '*
    '* FUNCTION NAME:   FitToText()
    '*
    '* DESCRIPTION:     Fit the current OCR block region to the viewport.
    '*
    '******************************************************************************

    Public Sub FitToText(ByRef bToHeight As Boolean, ByVal DocIndex As Short)
        ' The bounds returned by GetTextDimensions, later widened by a margin and clipped to the
        ' image edges.
        Dim TextArea As viewerModule.KRect 'Text Area in ImageControl pixels

        Dim nBorderSizeX As Short
        Dim nBorderSizeY As Short
        Dim nBorderSize As Short

        Dim lWidth As Integer
        Dim lHeight As Integer
        Dim nScrollXo As Integer
        Dim nScrollYo As Integer
        Dim nImageDPI As Double
        Dim f As frmChildDoc
        ' Stored in the shared tag before anything else, because the fit and zoom helpers called
        ' below may read gReadDocTag.
        gReadDocTag = DocIndex
        If Document(DocIndex).IsDisplayingText Then
            'we don't need to zoom in text window
            Exit Sub
        End If
        'get dimensions of OCR text area in 'High resolution MODI' pixels
        TextArea = GetTextDimensions(DocIndex)
        ' No OCR words were found, so the fit falls back to fitting the whole page to the viewport
        ' height or width.
        If TextArea.top = 0 And TextArea.left = 0 And TextArea.bottom = 0 And TextArea.right = 0 Then
            'no OCR words
            If bToHeight Then
                FitToHeightCommand()
            Else
                FitToWidthCommand()
            End If
            Exit Sub
        End If

        'get DPI to figure out a couple of extra pixels to add around the text
        f = Document(DocIndex)
        ' Scales the margin to the image resolution by dividing by 75. For example, a 300 DPI
        ' image gives a factor of 4, and a 75 DPI image gives a factor of 1.
        nImageDPI = GetImageDPI(f.ImageControl) / 75 'may be a little more than 1 for some scanners
        'Define a border around the region
        'make it at least the size of a scrollbar
        nBorderSizeX = (GetSystemMetrics(SM_CYHSCROLL) + 16) * nImageDPI 'without the "+ 16", a zoom is done twice,at least in CSelect, so 16 is added here.
        nBorderSizeY = (GetSystemMetrics(SM_CXVSCROLL) + 4) * nImageDPI
        If nBorderSizeX > nBorderSizeY Then
            nBorderSize = nBorderSizeX
        Else
            nBorderSize = nBorderSizeY
        End If
        ' Grows the rectangle by the border on every side and clamps each edge to the image, so
        ' the scroll offsets computed below never start before 0 or run past the image size.
        TextArea.left = TextArea.left - nBorderSize
        If TextArea.left < 0 Then TextArea.left = 0
        TextArea.right = TextArea.right + nBorderSize
        If TextArea.right > ImageWidth(f.ImageControl) Then TextArea.right = ImageWidth(f.ImageControl)
        TextArea.top = TextArea.top - nBorderSize
        If TextArea.top < 0 Then TextArea.top = 0
        TextArea.bottom = TextArea.bottom + nBorderSize
        If TextArea.bottom > ImageHeight(f.ImageControl) Then TextArea.bottom = ImageHeight(f.ImageControl)
        'compute the zoom factor and autoscroll offsets
        lHeight = GetViewportHeight(f.ImageControl) * 0.96
        lWidth = GetViewportWidth(f.ImageControl) * 0.96
        If bToHeight Then
            ' With lHeight = 960 and a padded text height of 1920 pixels, the zoom factor is 0.5.
            ' A zero-height area cannot reach this line, because that case exited earlier. A
            ' one-row area, however, would give a very large factor, which the clamp below then
            ' caps.
            gZoomFactor = lHeight / (TextArea.bottom - TextArea.top)
        Else
            gZoomFactor = lWidth / (TextArea.right - TextArea.left)
        End If

        ' Limits the zoom to 25 through 500 percent. The check compares the factor rounded to
        ' whole percent, so a factor of 0.2449 rounds to 24 and is raised to 0.25.
        If CInt(gZoomFactor * 100) < 25 Then
            gZoomFactor = 0.25
        ElseIf CInt(gZoomFactor * 100) > 500 Then
            gZoomFactor = 5
        End If
        Call ImgControlSetZoom(DocIndex, gZoomFactor)
        ' The zoom is applied first, and the scroll offsets are then placed in zoomed pixels. With
        ' a text top of 400 and a zoom of 0.5, the view scrolls to y = 200, so the padded text
        ' area starts at the top-left of the viewport.
        nScrollYo = CInt(TextArea.top * gZoomFactor)

        SetImageControlYScroll(f.ImageControl, nScrollYo)
        nScrollXo = CInt(TextArea.left * gZoomFactor)
        SetImageControlXScroll(f.ImageControl, nScrollXo)
        UpdateZoomDisplay(DocIndex)
    End Sub
    ''' <summary>
    ''' Pages the image down by one viewport height. It does nothing when the thumbnail pane is
    ''' hidden, when no document is open, or when the document is showing text. The three methods
    ''' that follow work the same way for left, right and up, adding or subtracting one viewport
    ''' width or height from the current scroll offset.
    ''' </summary>
    Public Sub ScrollThumbnailDown()
        If Not gShowThumbnail Then Return
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            ImgControlScrollToY(gReadDocTag, .ImageControl, GetImageControlYScroll(.ImageControl) + GetViewportHeight(.ImageControl))
        End With
    End Sub
    Public Sub ScrollThumbnailLeft()
        If Not gShowThumbnail Then Return
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            ImgControlScrollToX(gReadDocTag, .ImageControl, GetImageControlXScroll(.ImageControl) - GetViewportWidth(.ImageControl))
        End With
    End Sub
    Public Sub ScrollThumbnailRight()
        If Not gShowThumbnail Then Return
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            ImgControlScrollToX(gReadDocTag, .ImageControl, GetImageControlXScroll(.ImageControl) + GetViewportWidth(.ImageControl))
        End With
    End Sub
    Public Sub ScrollThumbnailUp()
        If Not gShowThumbnail Then Return
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingText Then Exit Sub
            ImgControlScrollToY(gReadDocTag, .ImageControl, GetImageControlYScroll(.ImageControl) - GetViewportHeight(.ImageControl))
        End With
    End Sub

    'Parameter: MasterDoc:the tag of the main doc in which all the rest subdocs are located
    Public Sub UnTileDocs(ByVal MasterDoc As Short)
        ' Ends tiled display for the master document. Only sub-document types 2, 3, 5 and 6 are
        ' reset. A master of any other type keeps its sub-document state, but still gets its
        ' thumbnail rechecked below.
        Dim tempobj As frmChildDoc
        tempobj = Document(MasterDoc)
        With tempobj
            'main doc becomes the only one in view after seeing the group is untiled
            If .IsSubDocument = True And (.SubDocumentType = 2 Or .SubDocumentType = 5 Or .SubDocumentType = 3 Or .SubDocumentType = 6) Then
                .IsSubDocument = False
                .SubDocumentType = 0
                ' If the image control is visible, the document is switched back to picture mode
                ' and the reading string is reset, so reading starts again from the picture's
                ' content.
                If GetImageControlVisible(.ImageControl) Then
                    .SetIsPicture()
                    ResetReadingString(True)
                End If
                .SizeDocControls()
                ' Hides the note separator line and the bibliography note separator line that the
                ' tiled layout used, along with the close button.
                ChangeLineStructVisibility(Document(MasterDoc), .lsNoteSep, False)
                ChangeLineStructVisibility(Document(MasterDoc), .lsBibliographyNoteSep, False)

                .imgClose.Visible = False
            End If

            If gShowThumbnail Then .CheckThumbnailDisplay()
        End With
    End Sub
    Public Sub UpdateImageQuality(ByVal Enhance As Short)
    End Sub

    Public Sub UpdateImageBackgroundColor(ByVal color As Short)
        Dim d As Integer
        Dim TotalDocs As Short
        Dim iDoc As Short
        ' Stores and saves the color number, then converts it through GetColor into an OLE color
        ' integer. ColorTranslator.FromOle turns that integer into a Color for each image control.
        gImageBackgroundColor = color
        PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Colors", "ImageBackgroundColor", CStr(gImageBackgroundColor))
        d = viewerModule.GetColor(color)
        ' From here on, any error jumps to L0, which skips the remaining documents and the
        ' highlight refresh. Because this handler is enabled only after the preference is saved,
        ' the saved value survives a failure.
        On Error GoTo L0
        TotalDocs = UBound(Document)
        ' Slot 0 is never visited, and slots marked deleted are skipped. Documents showing text
        ' are left alone, since only the image control's background changes.
        For iDoc = 1 To TotalDocs
            If DocState(iDoc).Deleted = False Then
                With Document(iDoc)
                    If .IsDisplayingPicture Then
                        Call SetImageControlBackColor(.ImageControl, ColorTranslator.FromOle(d))
                    End If
                End With
            End If
        Next iDoc
        ' Highlights and notes are redrawn afterwards on the active document only, so they sit
        ' correctly on the new background.
        RefreshImageHighlightsAndNotes(fileModule.ActiveDocumentTag)
L0:
        On Error Resume Next
    End Sub


    Public Sub UpdateDocDisplay(ByVal OutputText As String)
    End Sub
    'TTS
    Public Sub ClearStatusDisplay()
        ' Passes a local empty string because UpdateStatusDisplay takes its argument ByRef.
        Dim t As String = ""
        UpdateStatusDisplay(t)
    End Sub
    'TTS
    Public Sub UpdateStatusDisplay(ByRef StatusText As String)
        ' While bLockStatusText is set, new status text is dropped and the current text stays on
        ' screen.
        If Not bLockStatusText Then
            SetText(TextFeature.Status_Main, StatusText)
        Else
        End If
    End Sub
    ''' <summary>
    ''' Shows the progress bar for recognizing a range of pages and, if requested, the suspend
    ''' button. The minimum is set one below the start page, so the bar already shows one step
    ''' filled on the first page. For example, with start 3, end 10 and nothing done yet, the bar
    ''' has minimum 2, maximum 10 and value 3.
    ''' </summary>
    Public Sub ShowMultiPageRecDisplay(ByVal nStartPage As Short, _
        ByVal nDonePage As Short, _
        ByVal nEndpage As Short, _
        ByVal bShowCancel As Boolean)

        Dim sbBar As ToolStripProgressBar
        sbBar = GetProgressBar()
        ' GetProgressBar may return Nothing, in which case only the suspend button is handled.
        If sbBar IsNot Nothing Then
            With sbBar
                .Visible = True
                .Enabled = True
                .Minimum = nStartPage - 1
                .Maximum = nEndpage
                .Value = Math.Max(nStartPage, nDonePage)
            End With
        End If

        If bShowCancel Then
            EnableFeature(ButtonFeature.SuspendRecognition, True)
            ShowFeature(ButtonFeature.SuspendRecognition, True)
        End If
    End Sub
    Public Sub UpdateMultiPageRecDisplay(ByVal nDonePage As Short)
        'TTS
        Dim sbBar As ToolStripProgressBar
        sbBar = GetProgressBar()
        If sbBar IsNot Nothing Then
            ' Values below the bar's minimum are raised to the minimum, because a
            ' ToolStripProgressBar raises an error when Value is set outside its Minimum to
            ' Maximum range.
            sbBar.Value = Math.Max(nDonePage, sbBar.Minimum)
        End If

    End Sub
    Public Sub HideMultiPageRecDisplay()
        'TTS

        Dim p As ToolStripProgressBar
        ' Hides the bar and the suspend button. The bar's range and value stay as they are until
        ' the next ShowMultiPageRecDisplay resets them.
        p = GetProgressBar()
        If p IsNot Nothing Then
            p.Visible = False
        End If
        ShowFeature(ButtonFeature.SuspendRecognition, False)
    End Sub

    ''' <summary>
    ''' Turns off all zoom controls until a document enables them, and fills the zoom list with the
    ''' image-file choices.
    ''' </summary>
    Public Sub InitZoom()
        EnableFeature(ButtonFeature.ZoomIn, False)
        EnableFeature(ButtonFeature.ZoomOut, False)
        EnableFeature(ButtonFeature.Zoom100, False)
        EnableFeature(ButtonFeature.ZoomMyZoom, False)
        EnableFeature(ComboFeature.Zoom, False)

        SetZoomChoices(True)
    End Sub
    'TTS
    Public Sub SetZoomChoices(ByVal ImageFileOpen As Boolean)
        Dim strZoom As String
        strZoom = GetFeatureText(ComboFeature.Zoom)
        Dim ZoomChoices As New List(Of String)
        'width
        If ImageFileOpen Then
            ZoomChoices.Add(GetMsg(7244))
            'height
            ZoomChoices.Add(GetMsg(7246))
            'fit to page
            ZoomChoices.Add(GetMsg(5485))
            '1:1 ratio
            ZoomChoices.Add(GetMsg(5777))
        End If
        ZoomChoices.Add(GetMsg(7129))
        If ImageFileOpen Then
            ZoomChoices.Add("25%")
            ZoomChoices.Add("50%")
            ZoomChoices.Add("75%")
        Else
            ZoomChoices.Add("80%")
        End If
        ZoomChoices.Add("100%")
        ZoomChoices.Add("150%")
        ZoomChoices.Add("200%")
        ZoomChoices.Add("300%")
        ZoomChoices.Add("400%")
        ZoomChoices.Add("500%")

        SetComboList(ComboFeature.Zoom, ZoomChoices)
        SetComboText(ComboFeature.Zoom, strZoom)
    End Sub
    'TTS
    Public Sub ZoomAndFocus(ByVal NewZoom As Short, ByVal XPos As Integer, ByVal YPos As Integer)
        Dim scrollX As Short
        Dim scrollY As Short
        Dim scale As Double
        Dim nRet As Short
        Dim TxRow As Integer
        Dim TxCol As Short

        ' A runtime error reports an assertion and then resumes at the next statement, so the rest
        ' of the zoom steps still run.
        On Error GoTo L0
        If NoActiveDocument() Then
            Exit Sub
        End If

        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .lastFocus = frmChildDoc.DOCFOCUS.maindoc Then
                If .IsDisplayingPicture Then
                    ' Converts the click into a content position at the new scale. For example,
                    ' going from 100 to 200 percent with XPos 50 and a scroll offset of 100 gives
                    ' (50 + 100) * 2 = 300.
                    scale = CDbl(NewZoom) / CDbl(.GetCurrentZoomPercent())
                    scrollX = CShort((XPos + GetImageControlXScroll(.ImageControl)) * scale)
                    scrollY = CShort((YPos + GetImageControlYScroll(.ImageControl)) * scale)
                    .ZoomDocument(NewZoom, False)
                    ' Subtracting half the viewport places the clicked point in the middle. With a
                    ' 400-pixel-wide viewport, the scroll offset becomes 300 - 200 = 100. The
                    ' viewport size is read after ZoomDocument has run.
                    scrollX = CShort(scrollX - (GetViewportWidth(.ImageControl) / 2))
                    scrollY = CShort(scrollY - (GetViewportHeight(.ImageControl) / 2))
                    SetImageControlXScroll(.ImageControl, scrollX)
                    SetImageControlYScroll(.ImageControl, scrollY)
                    If gShowThumbnail Then .CheckThumbnailDisplay()
                    UpdateZoomDisplay(gReadDocTag)
                    Exit Sub
                End If
            End If

            If Not (.TextBox Is Nothing) Then
                ' Converts the click position into a paragraph and character position. The text
                ' box's vertical scroll is added first, so a click in a scrolled view maps to the
                ' right line.
                nRet = ATX45API.ATX_XYTOCUR(.TextBox, XPos, YPos + .TextBox.ScrollVert, TxRow, TxCol)
                .TextBox.CurPar = TxRow
                .TextBox.CurChar = TxCol
                .ZoomDocument(NewZoom, False)
                ' Sets a one-character selection and then clears it at the new caret position
                ' before refreshing.
                .TextBox.SelLength = 1
                .TextBox.SelLength = 0
                .Refresh()
                UpdateZoomDisplay(gReadDocTag)
            End If
        End With
        Exit Sub
L0:
        Call Assert(False, "ZoomAndFocus")
        Resume Next
    End Sub
    Public Sub RotateRightCommand()
        ' Rotates the active page by 90 degrees clockwise. RotateLeftCommand and Rotate180Command
        ' pass 270 and 180 to the same helper.
        RotateCommon(90)
    End Sub
    Public Sub RotateLeftCommand()
        RotateCommon(270)
    End Sub
    Public Sub Rotate180Command()
        RotateCommon(180)
    End Sub
    ''' <summary>
    ''' Does nothing when no document is active. Otherwise it passes the clockwise angle to the
    ''' document's own rotation routine.
    ''' </summary>
    Private Sub RotateCommon(ByRef nClockwiseDegrees As Integer)
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).RotatePage(nClockwiseDegrees)
    End Sub
    ''' <summary>
    ''' Returns True when no live document other than DocTag remains, for example while DocTag is
    ''' being closed. With slots 1 and 2 live and DocTag = 2, the scan finds slot 1 and returns
    ''' False. With only slot 2 live, it returns True.
    ''' </summary>
    Public Function NoMoreOpenDocuments(ByVal DocTag As Short) As Boolean
        Dim i As Short
        Dim A As Boolean 'this is still true if we find no active document that's not doctag
        A = True
        ' When NoActiveDocument reports no documents, the scan is skipped and the result stays
        ' True.
        If Not NoActiveDocument() Then
            For i = 1 To UBound(Document)
                If DocState(i).Deleted = False Then
                    If DocTag <> i Then
                        A = False
                        Exit For
                    End If
                End If

            Next i
        End If
        NoMoreOpenDocuments = A

    End Function
    Public Sub PrintCommand()
        If NoActiveDocument() Then
            msgRet = DALNELIOBox(GetMsg(2108), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
            Exit Sub
        End If
        ' Errors raised while printing are ignored, so a failed print returns to the caller
        ' without a message from this routine.
        On Error Resume Next
        Document(ActiveDocumentTag()).PrintFile()

    End Sub

    ''' <summary>
    ''' Turns speech-to-text on or off. The shared flag is set first, and the engine is created on
    ''' first use. Each branch checks the engine's listening state, so repeated calls with the same
    ''' value neither attach the handler twice nor stop the engine twice.
    ''' </summary>
    Public Sub SttCommand(ByVal enable As Boolean)
        SetSpeechToText(enable)

        If mSpeechEngine Is Nothing Then mSpeechEngine = New WelnemexSpeechToText.RecognitionEngine
        If mSpeechEngine.IsListening AndAlso enable = False Then
            Try
                ' The handler is removed before stopping, so results the engine raises while
                ' shutting down no longer reach InsertSpeechText.
                RemoveHandler mSpeechEngine.SpeechRecognized, AddressOf InsertSpeechText
                mSpeechEngine.Stop()
            Catch ex As Exception
                ' If stopping fails, the feature flag is still cleared and the user sees a
                ' message. The exception itself is not rethrown.
                SetSpeechToText(False)
                DALNELIOBox(GetMsg(10651), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0)
            End Try
        End If
        If mSpeechEngine.IsListening = False AndAlso enable = True Then
            Try
                mSpeechEngine.Start()
                ' The handler is attached only after Start succeeds, so a failed start leaves no
                ' handler behind. In that case the flag is cleared and a message is shown.
                AddHandler mSpeechEngine.SpeechRecognized, AddressOf InsertSpeechText
                KWSLogDataPoint(Datapoints.ActionIndex.SPEECHTOTEXTINVOKED, "")
            Catch ex As Exception
                SetSpeechToText(False)
                DALNELIOBox(GetMsg(10651), String.Empty, MB_OK, MB_ICONEXCLAMATION, False, 0)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles a recognized phrase by typing it into whichever text box of the active document has
    ''' focus. Phrases are ignored when no document is open, when the file is read-only, or while
    ''' text is being read aloud.
    ''' </summary>
    Public Sub InsertSpeechText(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechRecognizedEventArgs)
        If ActiveDocumentTag() > 0 AndAlso _
            Document(ActiveDocumentTag()).FileReadOnly = False AndAlso _
            Not ReadingInProgress() Then

            Dim engine As WelnemexSpeechToText.RecognitionEngine = TryCast(sender, WelnemexSpeechToText.RecognitionEngine)
            If engine Is Nothing Then
                Throw New System.ArgumentException("The sender is not a RecognitionEngine type.")
            End If

            Dim focusedText As AxATX45Lib.AxATX45 = GetFocusedTextBox(ActiveDocumentTag())
            If focusedText IsNot Nothing Then
                Dim selStart As Integer = focusedText.SelStart
                Dim selLength As Integer = focusedText.SelLength
                Dim existingText As String = focusedText.Text

                ' Splits the text at the selection, so the engine can format the phrase for its
                ' neighbors on both sides. For example, with "Hello world", SelStart 5 and
                ' SelLength 0, before is "Hello" and after is " world".
                Dim before As String = existingText.Substring(0, selStart)
                Dim after As String = existingText.Substring(selStart + selLength)
                Dim added As String = engine.FormatAddedText(before, after, e.Result.Text)
                ' The caret goes right after the inserted text. If added is 6 characters long in
                ' the example above, the new caret position is 5 + 6 = 11.
                Dim newSelEnd As Integer = before.Length + added.Length


                ' Writing SelText replaces the selected characters, so any selected text is
                ' overwritten by the phrase.
                focusedText.SelText = added
                focusedText.SelStart = newSelEnd
                focusedText.Refresh()

                ' The document is marked changed. When the column-note box received the text, its
                ' state is also saved for undo.
                Document(ActiveDocumentTag()).MarkDirty()
                If focusedText Is Document(ActiveDocumentTag()).noteTextBox Then
                    Document(ActiveDocumentTag()).SaveColumnNoteStateForUndo()
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Checks six specific text boxes of the document and returns the one that has focus, or
    ''' Nothing if none does. If more than one reported focus, the last in the list would win,
    ''' because the loop does not stop early.
    ''' </summary>
    Private Function GetFocusedTextBox(ByVal documentTag As Short) As AxATX45Lib.AxATX45
        Dim focusedBox As AxATX45Lib.AxATX45 = Nothing

        Dim textBoxes As New List(Of AxATX45Lib.AxATX45)
        textBoxes.Add(Document(documentTag).TextBox1)
        textBoxes.Add(Document(documentTag).TextBox2)
        textBoxes.Add(Document(documentTag).TextBox3)
        textBoxes.Add(Document(documentTag).TextBoxPrint)
        textBoxes.Add(Document(documentTag).EditOCRTextBox)
        textBoxes.Add(Document(documentTag).noteTextBox)

        For Each axTextBox As AxATX45Lib.AxATX45 In textBoxes
            If axTextBox.Focused Then
                focusedBox = axTextBox
            End If
        Next

        Return focusedBox
    End Function

    '-TTS
    Public Sub RightButtonPopUp()
        On Error GoTo L1
        Dim bInZoneEditMode As Boolean
        Dim bInHFEditMode As Boolean
        Dim bInReadMode As Boolean
        Dim bIsDisplayingColor As Boolean
        Dim c As Short
        Dim bControl As Boolean
        'TTS
        If WordPredictionSuggestionControlActive() Then
            Exit Sub
        End If
        gReadDocTag = ActiveDocumentTag()
        If FeatureLocks.gTTAutoSpellEnabled Then
            If gAutoSpell = True Then
                If gReadDocTag > 0 Then
                    ' Spell correction applies only when a text surface is in use: the image is
                    ' hidden, or the footnote box or the column-note box has focus. If the word
                    ' under the cursor is misspelled, the corrections menu is shown instead of the
                    ' general menu.
                    bControl = Not Document(gReadDocTag).ImageControl.Visible Or Document(gReadDocTag).TextBox2.Focused Or Document(gReadDocTag).noteTextBox.Focused
                    If bControl Then
                        c = -1
                        SpellCheckInit(c)
                        If IsMisSpelledWord() Then
                            cmsCorrections.Show(System.Windows.Forms.Cursor.Position)
                            Exit Sub
                        End If
                    End If
                End If
            End If
        End If
        ' Zone editing and header/footer editing each count only when their editor's document tag
        ' is non-zero and equals the active tag.
        bInZoneEditMode = (gReadDocTag = ZoneDoc And ZoneDoc <> 0)
        bInHFEditMode = (gReadDocTag = HFEditor.HFDoc And HFEditor.HFDoc <> 0)
        bInReadMode = gAnimImageState = 0
        bIsDisplayingColor = Document(gReadDocTag).bDisplaying150DPIColor Or Document(gReadDocTag).bDisplayingColor
        ' In either editor, the menu appears only when reading is idle (gAnimImageState = 0).
        ' Outside the editors, it also needs the right-click menu and reading to be enabled, and
        ' no sticky note or text note may be selected.
        If bInZoneEditMode Or bInHFEditMode Then
            If bInZoneEditMode And Not bInReadMode Then
                Exit Sub
            End If
            If bInHFEditMode And Not bInReadMode Then
                Exit Sub
            End If
        Else
            'not in a ZoneEdit or HeaderFooter mode
            If Not bRMBEnabled Then Exit Sub
            If Not gReadingEnabled Then Exit Sub
            If Document(gReadDocTag).StickyOrTextNoteIsSelected() Then Exit Sub
        End If

        'all checks are false for showing RMB
        ShowTool(mnuZoneAdd, bInZoneEditMode)
        EnableTool(mnuZoneAdd, ZoneEditor.ZoneSelect = 0)
        ShowTool(mnuZoneAdjust, bInZoneEditMode)
        EnableTool(mnuZoneAdjust, ZoneEditor.ZoneSelect > 0)
        ShowTool(mnuZoneProps, bInZoneEditMode)
        EnableTool(mnuZoneProps, (ZoneEditor.ZoneSelect > 0) OrElse (Not ZoneEditor.selectedZones Is Nothing AndAlso ZoneEditor.selectedZones.Count > 0))
        ShowTool(mnuZoneEditorExit, bInZoneEditMode)
        EnableTool(mnuZoneEditorExit, bInZoneEditMode)
        CheckTool(mnuZoneEditorExit, bInZoneEditMode)
        ShowTool(mnuZoneResetPage, bInZoneEditMode)
        EnableTool(mnuZoneResetPage, bInZoneEditMode And (ZoneEditor.ZonesOCRModified Or ZoneEditor.ZonesNoteModified Or ZoneEditor.ZonesNewModified))
        ShowTool(mnuZoneEditorHelp, bInZoneEditMode)

        ShowTool(mnuHFAdd, bInHFEditMode)
        EnableTool(mnuHFAdd, HFEditor.HFSelect = 0)
        ShowTool(mnuHFAdjust, bInHFEditMode)
        EnableTool(mnuHFAdjust, HFEditor.HFSelect > 0)
        ShowTool(mnuHFApplyAll, bInHFEditMode)
        EnableTool(mnuHFApplyAll, HFEditor.HFSelect > 0)
        ShowTool(mnuHFEditorExit, bInHFEditMode)
        EnableTool(mnuHFEditorExit, bInHFEditMode)
        CheckTool(mnuHFEditorExit, bInHFEditMode)
        ShowTool(mnuHFEditorHelp, bInHFEditMode)

        ' The cut item is set twice: once in this block and again in the header/footer block
        ' below, so the second setting is the one that counts. In zone mode, RMBVisibleNZ returns
        ' False, so cut stays hidden either way.
        If bInZoneEditMode Then
            ShowTool(mnuCutPopup, False) '0-because cut, paste, proofread not allowed in zone mode
            ShowTool(mnuDeleteZone, bInZoneEditMode)
            EnableTool(mnuDeleteZone, (ZoneEditor.ZoneSelect > 0 OrElse (Not ZoneEditor.selectedZones Is Nothing AndAlso ZoneEditor.selectedZones.Count > 0)))
        Else
            ShowTool(mnuDeleteZone, False)
            ShowTool(mnuCutPopup, RMBVisibleNZ(CShort(0)))
        End If
        '
        If bInHFEditMode Then
            ShowTool(mnuCutPopup, False) '0-because cut not allowed in HeaderFooter mode
            ShowTool(mnuHFDelete, bInHFEditMode) '"Delete &Zones"
            EnableTool(mnuHFDelete, HFEditor.HFSelect > 0)
        Else
            ShowTool(mnuHFDelete, False)
            ShowTool(mnuCutPopup, RMBVisibleNZ(0))
        End If

        ShowTool(mnuDeleteZoneAll, bInZoneEditMode) '"Delete All Zones"
        ShowTool(mnuHFDeleteAll, bInHFEditMode) '"Delete All Zones"
        ShowTool(mnuCopyPopup, RMBVisibleNZ(1))
        ShowTool(mnuPastePopup, RMBVisibleNZ(2))
        ' The indexes follow the list of Tools > Customize > Right Mouse Button (frmRMBCustomize).
        ShowFeature(ButtonFeature.EditUnderlyingTextRMB, RMBVisibleNZ(3))
        ShowFeature(ButtonFeature.ChangeUnderlyingWordRMB, RMBVisibleNZ(4))
        ShowFeature(ButtonFeature.StartReadingRMB, RMBVisibleNZ(5) And Not ReadingInProgress() And ReadingEnabled())
        ShowFeature(ButtonFeature.GetDefinitionRMB, RMBVisibleNZ(6))
        ShowFeature(ButtonFeature.GetSynonymsRMB, RMBVisibleNZ(7))
        ShowFeature(ButtonFeature.GetSyllablesRMB, RMBVisibleNZ(8) And bAHDAvailable)
        ShowFeature(ButtonFeature.GetPictureRMB, RMBVisibleNZ(9))
        ShowFeature(ButtonFeature.SpellWordRMB, RMBVisibleNZ(10))
        ShowFeature(ButtonFeature.SpellCheckRMB, RMBVisibleNZ(11))
        ShowFeature(ButtonFeature.ZoomRMB, RMBVisible(12) And Not (Document(gReadDocTag).GetDocView = frmChildDoc.DOCVIEW.outline))

        ShowFeature(ButtonFeature.ZoomIn10RMB, RMBVisible(13))
        ShowFeature(ButtonFeature.ZoomOut10RMB, RMBVisible(14))
        ShowFeature(ButtonFeature.ZoomToMyZoomRMB, RMBVisible(15))
        ShowFeature(ButtonFeature.Zoom75RMB, RMBVisible(16))
        ShowFeature(ButtonFeature.Zoom100RMB, RMBVisible(17))
        ShowFeature(ButtonFeature.Zoom200RMB, RMBVisible(18))
        ShowFeature(ButtonFeature.Zoom300RMB, RMBVisible(19))
        ShowFeature(ButtonFeature.Zoom400RMB, RMBVisible(20))
        ShowFeature(ButtonFeature.Zoom500RMB, RMBVisible(21))
        ShowFeature(ButtonFeature.FootnoteRMB, RMBVisibleNZ(22))
        ShowFeature(ButtonFeature.StickyNoteRMB, RMBVisibleNZ(23))
        ShowFeature(ButtonFeature.TextNoteRMB, RMBVisibleNZ(24))
        ShowFeature(ButtonFeature.CloseFootnoteRMB, RMBVisibleNZ(25))
        ShowFeature(ButtonFeature.VoiceNoteRMB, RMBVisibleNZ(26))
        ShowFeature(ButtonFeature.DeleteNoteRMB2, RMBVisibleNZ(27))
        ShowFeature(ButtonFeature.TrainWordPredictionRMB, RMBVisibleNZ(28))
        ShowFeature(ButtonFeature.ZoneEditRMB, RMBVisibleNZ(29))
        ShowFeature(ButtonFeature.ImageSelectorRMB, RMBVisibleNZ(30))
        ShowFeature(ButtonFeature.ImageFillRMB, RMBVisibleNZ(31) And Not RegistrySaysReadStation())
        ShowFeature(ButtonFeature.ImageFillWhiteRMB, RMBVisibleNZ(32))
        ShowFeature(ButtonFeature.ImageFillBlackRMB, RMBVisibleNZ(33))
        ' Fill colors other than white, black and the color picker are offered only when the page
        ' is shown in color.
        ShowFeature(ButtonFeature.ImageFillGrayRMB, RMBVisibleNZ(34) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillBlueRMB, RMBVisibleNZ(35) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillGreenRMB, RMBVisibleNZ(36) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillLightBlueRMB, RMBVisibleNZ(37) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillRedRMB, RMBVisibleNZ(38) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillPinkRMB, RMBVisibleNZ(39) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillYellowRMB, RMBVisibleNZ(40) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkBlueRMB, RMBVisibleNZ(41) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkGreenRMB, RMBVisibleNZ(42) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillTealRMB, RMBVisibleNZ(43) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkRedRMB, RMBVisibleNZ(44) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkPurpleRMB, RMBVisibleNZ(45) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkYellowRMB, RMBVisibleNZ(46) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillDarkGrayRMB, RMBVisibleNZ(47) And bIsDisplayingColor)
        ShowFeature(ButtonFeature.ImageFillColorPickerRMB, RMBVisibleNZ(48))
        ShowFeature(ButtonFeature.HeaderFooterEditorRMB, RMBVisibleNZ(49) And _
                    Document(gReadDocTag).GetDocView = frmChildDoc.DOCVIEW.normal)
        ShowTool(mnuInsertTableRow, gColumnNoteGetFocus) 'insert table row
        ShowTool(mnuDeleteTableRow, gColumnNoteGetFocus) 'delete table row
        ShowTool(mnuHideShowCol, gHideShowThirdCol) 'hide Show second column
        ShowTool(mnuCoverSecondCol, gHideShowThirdCol) 'cover second column
        ShowTool(mnuAddBibliographyRow, gBibliographyNoteGotFocus) 'Add Bibliography Row
        ShowTool(mnuDeleteBibliographyRow, gBibliographyNoteGotFocus) 'Delete Bibliography Row
        Dim showConcept As Boolean
        showConcept = (Document(gReadDocTag).ConceptMapPresent Or Document(gReadDocTag).FileHasConceptMap) And Document(gReadDocTag).GetDocView = frmChildDoc.DOCVIEW.normal
        ShowTool(mnuShowHideOutline, showConcept)
        ShowTool(mnuUndoTableChange, gUndoTableChange) 'undo table change
        ShowTool(mnuEditColumnHeaders, gColumnNoteGetFocus) 'edit column header
        ShowTool(mnuPrintColumnnote, gColumnNoteGetFocus) 'print column note
        ShowTool(mnuExtractToOutlier, gColumnNoteGetFocus) 'extractToOutlier
        ShowTool(mnuColNoteToWord, gColumnNoteGetFocus) 'colnote to word
        ShowTool(mnuColNoteToExcel, gColumnNoteGetFocus) 'colnote to excel

        Dim enableLinks As Boolean = Document(gReadDocTag).GetDocView = frmChildDoc.DOCVIEW.normal
        ' Hyperlinks, bubble notes and bookmarks are offered only in the normal document view.
        ' Hyperlinks and bubble notes are also hidden while a column note has focus, and bubble
        ' notes while the footnote box has focus.
        ShowTool(mnuRMBHyperlink, gReadDocTag >= 0 And RMBVisibleNZ(50) And enableLinks And Not gColumnNoteGetFocus)
        '
        ShowFeature(ButtonFeature.BubbleNoteRMB, gReadDocTag >= 0 And RMBVisibleNZ(51) And enableLinks And Not gColumnNoteGetFocus And Not Document(gReadDocTag).TextBox2.Focused)
        ShowFeature(ButtonFeature.BookmarksRMB, gReadDocTag >= 0 And RMBVisibleNZ(52) And enableLinks)

        Dim showOutline As Boolean = Document(gReadDocTag).GetDocView = frmChildDoc.DOCVIEW.outline
        ShowTool(mnuOutlineTopic, showOutline) 'Outline Topic
        ShowTool(mnuOutlineSubtopic, showOutline) 'Outline Subtopic
        ShowTool(mnuOutlineLeft, showOutline) 'Outline Left
        ShowTool(mnuOutlineRight, showOutline) 'Outline Right
        ShowTool(mnuOutlineCopyAll, showOutline) 'Copy All
        ShowTool(mnuOutlineBrainstorm, showOutline) 'Brainstorm
        ShowTool(mnuOutlineUp, showOutline) 'Outline Up
        ShowTool(mnuOutlineDown, showOutline) 'Outline Down


        ' While scanning, the two underlying-text items stay visible but are disabled.
        If CheckGUIIsScanning() Then
            EnableFeature(ButtonFeature.EditUnderlyingTextRMB, False)
            EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, False)
        End If
        'Edit Underlying Text


        If (Not bInZoneEditMode) And (Not bInHFEditMode) Then
            Dim cm As ContextMenuStrip
            Dim tool As ToolStripItem
            'determine if only one menu available, and if so, just do it
            Dim nItemCount As Short = 0
            Dim usefulI As Short = 0
            Dim i As Short
            cm = cmsGeneral
            Dim ToolCount As Short = cm.Items.Count - 1
            For i = 0 To ToolCount
                tool = cm.Items.Item(i)
                If tool.Available Then
                    nItemCount = nItemCount + 1
                    If nItemCount > 1 Then Exit For
                    usefulI = i
                End If
            Next
            If nItemCount = 1 Then ' only one menu available - so do it
                If cm.Items.Item(usefulI).Name <> "mnuRightButtonZoom" Then
                    'ZOOM DIALOG NOT CALLABLE ON RMB- BUG 0009437
                    TriggerGeneralContextMenuClick(cm.Items(usefulI).Name)
                    Exit Sub
                End If

            End If
        End If
        cmsGeneral.Show(System.Windows.Forms.Cursor.Position)
        Exit Sub
L1:
        Call Assert(False, "RightButtonPopup")
        Resume Next

    End Sub
    'TTS
    Private Function RMBVisibleNZ(ByRef n As Short) As Boolean

        If gReadDocTag = ZoneDoc And ZoneDoc <> 0 Then
            'in zone edit, rmb off if not enabled
            RMBVisibleNZ = False
        ElseIf gReadDocTag = HFEditor.HFDoc And HFEditor.HFDoc <> 0 Then
            'in header/footer edit, rmb off if not enabled
            RMBVisibleNZ = False
        Else
            RMBVisibleNZ = RMBVisible(n)
        End If

    End Function


    ''' <summary>
    ''' Returns the selected length for the active document. For an image this is the document's
    ''' gSelectLength; for text it is the text box's SelLength. The tag is not checked here, so
    ''' callers need an open document.
    ''' </summary>
    Public Function SelectionLength() As Integer
        gReadDocTag = ActiveDocumentTag()
        With Document(gReadDocTag)
            If .IsDisplayingPicture Then
                SelectionLength = .gSelectLength
            Else
                SelectionLength = .TextBox.SelLength
            End If
        End With
    End Function
    ''' <summary>
    ''' Sets the check marks on the six annotation-visibility menu items from the given document's
    ''' flags.
    ''' </summary>
    Public Sub UpdateAnnOptions(ByVal DocTag As Short)
        Dim f As frmChildDoc
        f = Document(DocTag)
        CheckFeature(ButtonFeature.ShowNotes, f.ShowNoteAnns)
        CheckFeature(ButtonFeature.ShowVoiceNotes, f.ShowSoundAnns)
        CheckFeature(ButtonFeature.ShowHighlights, f.ShowHighlightingAnns)
        CheckFeature(ButtonFeature.ShowCircles, f.ShowCircleAnns)
        CheckFeature(ButtonFeature.ShowCrossOut, f.ShowCrossOutAnns)
        CheckFeature(ButtonFeature.ShowBookmarks, f.ShowBookmarkAnns)
    End Sub
    'TTS

    Public Sub UpdateZoomDisplay(ByVal DocTag As Short)
        Dim zoomText As String
        On Error GoTo L0
        If DocTag <= 0 OrElse Document(DocTag) Is Nothing Then
            zoomText = ""
        Else
            zoomText = CStr(Document(DocTag).GetCurrentZoomPercent()) & "%"
        End If
        SetComboText(ComboFeature.Zoom, zoomText)
        If gShowThumbnail AndAlso DocTag > 0 AndAlso Document(DocTag) IsNot Nothing Then
            Document(DocTag).CheckThumbnailDisplay()
        End If
        Exit Sub
L0:
        Call Assert(False, "UpdateZoomDisplay")
        Resume Next
    End Sub
    ''' <summary>
    ''' Zooms the active document out by 10 percentage points. ZoomInCommand adds 10, and
    ''' Zoom100Command sets exactly 100 percent. All three do nothing when no document is active.
    ''' </summary>
    Public Sub ZoomOutCommand()
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).ZoomDocumentDelta(-10)
    End Sub
    Public Sub ZoomInCommand()
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).ZoomDocumentDelta(10)
    End Sub
    Public Sub Zoom100Command()
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).ZoomDocument(100, False)
    End Sub
    ''' <summary>
    ''' Fits the whole page to the viewport width; FitToHeightCommand fits it to the height.
    ''' FitToText also falls back to these when a page has no OCR words.
    ''' </summary>
    Public Sub FitToWidthCommand()
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).FitToHeightOrWidth(False)
    End Sub
    Public Sub FitToHeightCommand()
        Dim iDoc As Short
        iDoc = ActiveDocumentTag()
        If iDoc > 0 Then Document(iDoc).FitToHeightOrWidth(True)
    End Sub

    ''' <summary>
    ''' Cut, copy and paste are ignored while reading aloud. With no open document, each shows its
    ''' own warning message.
    ''' </summary>
    Public Sub EditCutCommand()
        If ReadingInProgress() Then Exit Sub
        If ActiveDocumentTag() > 0 Then
            Document(ActiveDocumentTag()).EditCut()
        Else
            msgRet = DALNELIOBox(GetMsg(2106), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If
    End Sub
    Public Sub EditCopyCommand()
        If ReadingInProgress() Then Exit Sub
        If ActiveDocumentTag() > 0 Then
            Document(ActiveDocumentTag()).EditCopy()
        Else
            msgRet = DALNELIOBox(GetMsg(2105), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If
    End Sub

    Public Sub EditPasteCommand()
        If ReadingInProgress() Then Exit Sub
        If ActiveDocumentTag() > 0 Then
            Document(ActiveDocumentTag()).EditPaste()
        Else
            msgRet = DALNELIOBox(GetMsg(2107), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns an OLE color value, in the form built by RGB. Numbers up to 15 go through QBColor.
    ''' Numbers 16 to 24 use the fixed RGB values below, and any higher number gives white. For
    ''' example, 16 gives RGB(255, 146, 134).
    ''' </summary>
    Public Function GetColor(ByVal ColorNumber As Short) As Integer
        'to avoid confusion -
        '0-15 are qbasic colors- convert using qbcolor()
        'even if we use our own color for 8,9,10 on the color disk
        '16 and up are customized colors
        'background color is not included in our custom color list-
        'but it's prefixed with an 8, so the list allows 2-8 in the same control.
        Dim c As Integer
        c = 0
        If ColorNumber <= 15 Then
            c = QBColor(ColorNumber)
        Else
            Select Case ColorNumber
                Case 16 '(Can this be a background color? Or is it only a annotation/highlight) color
                    'red
                    c = RGB(255, 146, 134)
                Case 17
                    c = RGB(250, 160, 101)
                Case 18
                    'green
                    c = RGB(156, 211, 188)
                Case 19
                    c = RGB(208, 208, 208)
                    'blue
                Case 20
                    c = RGB(150, 160, 170)
                Case 21
                    c = RGB(194, 182, 182)
                Case 22
                    'orange
                    c = VB.RGB(255, 128, 0)
                Case 23
                    ' purple
                    c = VB.RGB(127, 127, 255)
                Case 24
                    'pink
                    c = VB.RGB(255, 127, 127)
                Case Else
                    'same as 15:white
                    c = RGB(255, 255, 255)
            End Select
        End If
        GetColor = c
    End Function


    ''' <summary>
    ''' Returns the browser color name for the numbers listed. Any other number, including custom
    ''' colors 16 and 18, reports an assertion and falls back to "red".
    ''' </summary>
    Public Function BrowserColorName(ByVal ColorNumber As Short) As String
        Select Case ColorNumber
            Case 0
                Return "black"
            Case 9
                Return "blue"
            Case 10
                Return "lime"
            Case 11
                Return "cyan"
            Case 12
                Return "red"
            Case 13
                Return "magenta"
            Case 14
                Return "yellow"
            Case 15
                Return "white"
            Case 19
                Return "gray208"
            Case 17
                Return "peach"
        End Select
        Call Assert(False, "BrowserColorName: unknown")
        Return "red"
    End Function
    'TTS
    Public Sub UpdatePageDisplay(ByVal ThisPage As Short, ByVal TotalPages As Short, ByVal offset As Short)
        'This Sub displays text regarding status of Document Review in the Status line of mdiparent.
        'Jira 1417 4/8/19-handle case where 1 doc is 2 groups
        'if index is overflowing, then this is the second group being tabbed into

        Dim strPage As String
        Dim ePageNum As String
        Dim StatusText As String
        'Message to display from Status Panel at bottom of form
        On Error GoTo L0
        If ThisPage + offset > 0 Then
            strPage = CStr(ThisPage + offset)
        Else
            strPage = "(" & CStr(ThisPage) & ")"
        End If

        ' With no pages, a fixed message is shown. With one page, only the page number is shown.
        ' With several pages, the output depends on the sign of offset.
        If TotalPages = 0 Then
            ePageNum = GetMsg(5570)
        ElseIf TotalPages = 1 Then
            'singular, use (N)
            ePageNum = GetMsg(1105) & strPage
            'Page
        Else
            'plural use 1-N (End Page num)
            If offset = 0 Then
                'Never changes if no offset ie single doc one group, or multiple docs each with 1 group
                'offset is 0 Page#-#total pages. 
                ePageNum = GetMsg(1105) & strPage & GetMsg(9081) & CStr(TotalPages)
                '(page num)
                'start #-end #(total)
            ElseIf offset > 0 Then
                'start#
                '(page num)
                '         #-end #(total)
                ePageNum = "" & GetMsg(1105) & strPage & GetMsg(9081) & CStr(1 + offset) & "-" & CStr(TotalPages + offset)

            Else
                'start#
                '(page num)
                '         #-end #(total)
                Dim PagesBefore As Short
                Dim PagesAfter As Short
                ' For a negative offset, PagesBefore is -offset capped at TotalPages, and the rest
                ' are PagesAfter. Example: offset -2, TotalPages 5 and ThisPage 1 give the page
                ' "(1)", BeforeString "(1-2)", and an after part that ends in "-3".
                If -offset < TotalPages Then PagesBefore = -offset Else PagesBefore = TotalPages
                PagesAfter = TotalPages - PagesBefore
                Dim BeforeString As String
                If PagesBefore = 1 Then
                    BeforeString = "(1)"
                Else
                    BeforeString = "(1-" & PagesBefore & ")"
                End If
                Dim AfterString As String = ""
                If PagesAfter = 1 Then
                    AfterString = GetMsg(2102)
                ElseIf PagesAfter > 1 Then
                    AfterString = GetMsg(2102) & "-" & CStr(TotalPages + offset)
                End If

                ePageNum = "" & GetMsg(1105) & strPage & GetMsg(9081) & BeforeString & AfterString

            End If
        End If
        StatusText = ePageNum
        SetText(TextFeature.Status_Page, StatusText)
        Exit Sub
L0:
        Call Assert(False, "UpdatePageDisplay")
        Resume Next

    End Sub
    ''' <summary>
    ''' Places the viewer rectangle on the page thumbnail. Each fraction is multiplied by the
    ''' thumbnail's size in pixels. For example, a left fraction of 0.25 on a 150-pixel-wide
    ''' thumbnail gives 37.5, which CInt rounds to 38. The window is not moved if any value is
    ''' negative.
    ''' </summary>
    Public Sub UpdateThumbnailDisplay(ByVal LeftFraction As Double, ByVal TopFraction As Double, ByVal WidthFraction As Double, ByVal HeightFraction As Double)
        If Not gShowThumbnail Then Exit Sub
        Dim nViewerLeft As Single
        Dim nViewerTop As Single
        Dim nViewerWidth As Single
        Dim nViewerHeight As Single
        Dim nThumbnailHeight As Short
        Dim nThumbnailWidth As Short
        GetPageThumbnailSize(nThumbnailHeight, nThumbnailWidth)
        nViewerLeft = LeftFraction * nThumbnailWidth
        nViewerTop = TopFraction * nThumbnailHeight
        nViewerWidth = WidthFraction * nThumbnailWidth
        nViewerHeight = HeightFraction * nThumbnailHeight
        If nViewerLeft >= 0 And nViewerTop >= 0 And nViewerWidth >= 0 And nViewerHeight >= 0 Then
            RepositionPageThumbnailWindow(New Rectangle(CInt(nViewerLeft), CInt(nViewerTop), CInt(nViewerWidth), CInt(nViewerHeight)))
        End If
    End Sub
    ''' <summary>
    ''' Shows on the toolbar the reading speed stored for the current reading language.
    ''' </summary>
    Public Sub UpdateSpeedinToolbar()
        Dim rspeed As Short
        rspeed = Language.GetSpeedForLanguage(gReadingLanguage)
        SetSpeedOnToolbar(rspeed)
    End Sub
    ''' <summary>
    ''' Makes the toolbar match the stored reading unit and reading mode. All unit checks are
    ''' cleared first, then the current unit is checked. The phrase button is visible only for an
    ''' English product language. The read-back flags are reset here as well.
    ''' </summary>
    Public Sub InitReadUnitMode()
        Dim i As Short
        ShowFeature(ButtonFeature.ReadUnitPhrase, Language.LangIsEnglish(gProductLanguage))
        CheckFeature(ButtonFeature.ReadUnitWord, False)
        CheckFeature(ButtonFeature.ReadUnitPhrase, False)
        CheckFeature(ButtonFeature.ReadUnitLine, False)
        CheckFeature(ButtonFeature.ReadUnitSentence, False)
        CheckFeature(ButtonFeature.ReadUnitParagraph, False)
        CheckFeature(ButtonFeature.ReadUnitHeading, False)
        CheckFeature(ButtonFeature.ReadUnitHighlight, False)
        Select Case gReadingUnit
            Case READUNIT.ENUMRUNIWord
                CheckFeature(ButtonFeature.ReadUnitWord, True)
                i = 0
            Case READUNIT.ENUMRUNIPhrase
                CheckFeature(ButtonFeature.ReadUnitPhrase, True)
                i = 1
            Case READUNIT.ENUMRUNILine
                CheckFeature(ButtonFeature.ReadUnitLine, True)
                i = 2
            Case READUNIT.ENUMRUNISentence
                CheckFeature(ButtonFeature.ReadUnitSentence, True)
                i = 3
            Case READUNIT.ENUMRUNIParagraph
                CheckFeature(ButtonFeature.ReadUnitParagraph, True)
                i = 4
            Case READUNIT.ENUMRUNIHeading
                CheckFeature(ButtonFeature.ReadUnitHeading, True)
            Case READUNIT.ENUMRUNIHighlight
                CheckFeature(ButtonFeature.ReadUnitHighlight, True)
        End Select
        SetComboIndex(ComboFeature.ReadUnit, ReadByComboIndex(gReadingUnit))
        CheckFeature(ButtonFeature.ReadModeContinuous, False)

        CheckFeature(ButtonFeature.ReadModeSelfPaced, False)
        CheckFeature(ButtonFeature.ReadModeWordByWord, False)

        gReadBack = False
        gReadBackAfter = False

        ' The read-mode combo uses index 0 for continuous, 1 for self-paced and 2 for word by
        ' word, matching GetReadingModeFromIndex. Any other mode is shown as continuous.
        If gReadingMode = READMODE.ENUMREADSelfPaced Then
            'Just want to hightlight the file and paragraph boxes in the appropriate modes, not change them
            SetComboIndex(ComboFeature.ReadMode, 1)
            CheckFeature(ButtonFeature.ReadModeSelfPaced, True)

        ElseIf gReadingMode = READMODE.ENUMREADWordbyWord Then

            SetComboIndex(ComboFeature.ReadMode, 2)
            CheckFeature(ButtonFeature.ReadModeWordByWord, True)
        Else
            SetComboIndex(ComboFeature.ReadMode, 0)
            CheckFeature(ButtonFeature.ReadModeContinuous, True)
        End If

    End Sub
    ''' <summary>
    ''' Fills sortedHLs with the eight custom highlight color ids. Ids whose second column is
    ''' positive go first, in ascending order of that value. The others fill the slots from their
    ''' table position onward, offset by the count found so far. With every second column at -1, as
    ''' in the table below, the output is the ids in table order.
    ''' </summary>
    Private Sub SortCustomizedHighlights(ByRef sortedHLs() As Short)
        Dim CustomHLs(,) As Short = {{16, -1}, _
                                     {17, -1}, _
                                     {18, -1}, _
                                     {19, -1}, _
                                     {41, -1}, _
                                     {42, -1}, _
                                     {43, -1}, _
                                     {44, -1}}
        Dim i As Short = 0
        Dim j As Short = 0
        Dim tmp As Short = 0
        Dim SummaryHLs(7, 1) As Short
        Dim nextI As Short = 0

        For i = 7 To 0 Step -1
            If CustomHLs(i, 1) > 0 Then
                SummaryHLs(nextI, 0) = CustomHLs(i, 0)
                SummaryHLs(nextI, 1) = CustomHLs(i, 1)
                nextI = nextI + 1
            Else
                sortedHLs(i + nextI) = CustomHLs(i, 0)
            End If
        Next i

        If nextI = 1 Then
            sortedHLs(0) = SummaryHLs(0, 0)

        Else
            ' Exchange sort on the second column, ascending. The color id in the first column
            ' moves together with its value.
            For i = 0 To nextI - 2
                For j = i + 1 To nextI - 1
                    If SummaryHLs(i, 1) > SummaryHLs(j, 1) Then
                        tmp = SummaryHLs(i, 0)
                        SummaryHLs(i, 0) = SummaryHLs(j, 0)
                        SummaryHLs(j, 0) = tmp

                        tmp = SummaryHLs(i, 1)
                        SummaryHLs(i, 1) = SummaryHLs(j, 1)
                        SummaryHLs(j, 1) = tmp
                    End If
                Next j
            Next i
            For i = 0 To nextI - 1
                sortedHLs(i) = SummaryHLs(i, 0)
            Next i
        End If
    End Sub
    'TTS
    Public Function GetTranslatedStringFromReadingMode(ByVal rMode As READMODE) As String
        If rMode = READMODE.ENUMREADSelfPaced Then
            GetTranslatedStringFromReadingMode = LocaleModule.GetMsg(5652) '"Self-paced"
        ElseIf rMode = READMODE.ENUMREADWordbyWord Then
            GetTranslatedStringFromReadingMode = LocaleModule.GetMsg(5790) '"Word by word"
        Else
            GetTranslatedStringFromReadingMode = LocaleModule.GetMsg(5401) '"Continuous
        End If
    End Function

    ''' <summary>
    ''' Returns fixed English names that do not depend on the interface language. UpdateReadMode
    ''' saves this form to the preferences, and GetReadingModeFromUntranslatedString reads it back.
    ''' </summary>
    Public Function GetUntranslatedStringFromReadingMode(ByVal rmode As READMODE) As String
        If rmode = READMODE.ENUMREADSelfPaced Then
            GetUntranslatedStringFromReadingMode = "Self-paced"
        ElseIf rmode = READMODE.ENUMREADWordbyWord Then
            GetUntranslatedStringFromReadingMode = "Word by word"
        Else
            GetUntranslatedStringFromReadingMode = "Continuous"
        End If

    End Function

    ''' <summary>
    ''' Compares without regard to case against the translated names. Unrecognized text becomes
    ''' continuous mode.
    ''' </summary>
    Public Function GetReadingModeFromTranslatedString(ByVal strReadingMode As String) As READMODE
        Dim rMode As READMODE
        If String.Compare(strReadingMode, LocaleModule.GetMsg(5652), True) = 0 Then
            rMode = READMODE.ENUMREADSelfPaced '"Self-paced"
        ElseIf String.Compare(strReadingMode, LocaleModule.GetMsg(5790), True) = 0 Then
            rMode = READMODE.ENUMREADWordbyWord '"Word by word"
        Else
            rMode = READMODE.ENUMREADContinuous '"Continuous
        End If
        GetReadingModeFromTranslatedString = rMode
    End Function

    ''' <summary>
    ''' The reverse of GetUntranslatedStringFromReadingMode, also without regard to case. Any other
    ''' string, including an empty one, gives continuous mode.
    ''' </summary>
    Public Function GetReadingModeFromUntranslatedString(ByVal strReadingMode As String) As READMODE
        Dim rMode As READMODE
        If String.Compare(strReadingMode, "Self-paced", True) = 0 Then
            rMode = READMODE.ENUMREADSelfPaced
        ElseIf String.Compare(strReadingMode, "Word by word", True) = 0 Then
            rMode = READMODE.ENUMREADWordbyWord '"Word by word"
        Else
            rMode = READMODE.ENUMREADContinuous '"Continuous
        End If
        GetReadingModeFromUntranslatedString = rMode

    End Function

    ''' <summary>
    ''' Maps a read-mode combo index to a mode. Index 1 is self-paced and 2 is word by word; 0 and
    ''' any other index give continuous.
    ''' </summary>
    Public Function GetReadingModeFromIndex(ByVal idx As Short) As READMODE
        Dim rMode As READMODE
        If idx = 1 Then
            rMode = READMODE.ENUMREADSelfPaced
        ElseIf idx = 2 Then
            rMode = READMODE.ENUMREADWordbyWord
        Else
            rMode = READMODE.ENUMREADContinuous
        End If
        Return rMode
    End Function
    ''' <summary>
    ''' Produces 0 to 4. Unlike GetReadingModeFromIndex, it also has codes for test reading (3) and
    ''' listen-and-read (4).
    ''' </summary>
    Public Function GetIndexFromReadingMode(ByVal readingMode As READMODE) As Short
        'For KWS data point

        If readingMode = READMODE.ENUMREADSelfPaced Then
            GetIndexFromReadingMode = 1
        ElseIf readingMode = READMODE.ENUMREADWordbyWord Then
            GetIndexFromReadingMode = 2
        ElseIf readingMode = READMODE.ENUMREADTestReading Then
            'test reading
            GetIndexFromReadingMode = 3
        ElseIf readingMode = READMODE.ENUMREADListenandRead Then
            'listen and read
            GetIndexFromReadingMode = 4
        Else
            GetIndexFromReadingMode = 0
        End If
    End Function


    ''' <summary>
    ''' Looks up the translated name of a reading unit by message number. Sentence, and any unit not
    ''' listed, uses the sentence message.
    ''' </summary>
    Public Function GetTranslatedStringFromReadingUnit(ByVal rUnit As READUNIT) As String
        Dim msgRetNum As Short
        Select Case rUnit
            Case READUNIT.ENUMRUNIWord
                msgRetNum = 1025 '"Word"
            Case READUNIT.ENUMRUNIPhrase
                msgRetNum = 5575 '"Phrase"
            Case READUNIT.ENUMRUNILine
                msgRetNum = 5528 '"Line"
            Case READUNIT.ENUMRUNIParagraph
                msgRetNum = 5571 '"Paragraph"
            Case READUNIT.ENUMRUNIHeading
                msgRetNum = 5483 '"Heading"
            Case READUNIT.ENUMRUNIHighlight
                msgRetNum = 5499 '"Highlight"
            Case Else
                msgRetNum = 5655 '"Sentence"
        End Select
        GetTranslatedStringFromReadingUnit = LocaleModule.GetMsg(msgRetNum)
    End Function

    ''' <summary>
    ''' Gives the fixed English name of a unit. Sentence is the default for any value not listed.
    ''' </summary>
    Public Function GetUntranslatedStringFromReadingUnit(ByVal rUnit As READUNIT) As String
        Select Case rUnit
            Case READUNIT.ENUMRUNIWord
                GetUntranslatedStringFromReadingUnit = "Word"
            Case READUNIT.ENUMRUNIPhrase
                GetUntranslatedStringFromReadingUnit = "Phrase"
            Case READUNIT.ENUMRUNILine
                GetUntranslatedStringFromReadingUnit = "Line"
            Case READUNIT.ENUMRUNIParagraph
                GetUntranslatedStringFromReadingUnit = "Paragraph"
            Case READUNIT.ENUMRUNIHeading
                GetUntranslatedStringFromReadingUnit = "Heading"
            Case READUNIT.ENUMRUNIHighlight
                GetUntranslatedStringFromReadingUnit = "Highlight"
            Case Else
                GetUntranslatedStringFromReadingUnit = "Sentence"
        End Select
    End Function

    ''' <summary>
    ''' Matches the text exactly against each translated unit name. Text that matches none of them
    ''' becomes the sentence unit.
    ''' </summary>
    Public Function GetReadingUnitFromTranslatedString(ByVal strReadingUnit As String) As READUNIT
        Dim rUnit As READUNIT
        Select Case strReadingUnit
            Case LocaleModule.GetMsg(1025)
                rUnit = READUNIT.ENUMRUNIWord '"Word"
            Case LocaleModule.GetMsg(5575)
                rUnit = READUNIT.ENUMRUNIPhrase '"Phrase"
            Case LocaleModule.GetMsg(5528)
                rUnit = READUNIT.ENUMRUNILine '"Line"
            Case LocaleModule.GetMsg(5571)
                rUnit = READUNIT.ENUMRUNIParagraph '"Paragraph"
            Case LocaleModule.GetMsg(5483)
                rUnit = READUNIT.ENUMRUNIHeading '"Heading"
            Case LocaleModule.GetMsg(5499)
                rUnit = READUNIT.ENUMRUNIHighlight '"Highlight"
            Case Else
                '"Sentence"
                rUnit = READUNIT.ENUMRUNISentence
        End Select
        GetReadingUnitFromTranslatedString = rUnit
    End Function

    ''' <summary>
    ''' The reverse of GetUntranslatedStringFromReadingUnit. Unknown or empty text becomes the
    ''' sentence unit.
    ''' </summary>
    Public Function GetReadingUnitFromUntranslatedString(ByVal strReadingUnit As String) As READUNIT
        Dim rUnit As READUNIT
        Select Case strReadingUnit
            Case "Word"
                rUnit = READUNIT.ENUMRUNIWord
            Case "Phrase"
                rUnit = READUNIT.ENUMRUNIPhrase
            Case "Line"
                rUnit = READUNIT.ENUMRUNILine
            Case "Paragraph"
                rUnit = READUNIT.ENUMRUNIParagraph
            Case "Heading"
                rUnit = READUNIT.ENUMRUNIHeading
            Case "Highlight"
                rUnit = READUNIT.ENUMRUNIHighlight
            Case Else
                rUnit = READUNIT.ENUMRUNISentence
        End Select
        GetReadingUnitFromUntranslatedString = rUnit
    End Function
    ''' <summary>
    ''' Applies a changed gReadingMode. It selects the combo entry, resets the read-back flags, logs
    ''' the change, checks the matching menu item and saves the English name under the Speech
    ''' section of the preferences.
    ''' </summary>
    Public Sub UpdateReadMode()
        Dim n As Integer
        n = GetIndexFromReadingMode(gReadingMode)
        SetComboIndex(ComboFeature.ReadMode, n)

        'TTS
        CheckFeature(ButtonFeature.ReadModeContinuous, False)
        CheckFeature(ButtonFeature.ReadModeWordByWord, False)
        CheckFeature(ButtonFeature.ReadModeSelfPaced, False)

        gReadBack = False
        gReadBackAfter = False
        Dim strReadmode As String = GetUntranslatedStringFromReadingMode(gReadingMode)
        LogServerEvent(MSG_ID_READMODECHANGED, strReadmode)

        ' The data point is recorded only for web-licensed products. The server event above is
        ' logged in every case.
        If WebLic.IsWebLicProduct() Then KWSLogDataPoint(Datapoints.ActionIndex.READMODECHANGED, strReadmode)

        If gReadingMode = READMODE.ENUMREADSelfPaced Then
            CheckFeature(ButtonFeature.ReadModeSelfPaced, True)
        ElseIf gReadingMode = READMODE.ENUMREADWordbyWord Then
            CheckFeature(ButtonFeature.ReadModeWordByWord, True)
        Else
            CheckFeature(ButtonFeature.ReadModeContinuous, True)
        End If

        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadMode", strReadmode)

    End Sub

    ''' <summary>
    ''' Re-applies fonts and colors to every live document. A runtime error jumps to L0 and leaves
    ''' the remaining documents unchanged.
    ''' </summary>
    Public Sub UpdateAllDocumentColorsFonts()
        Dim i As Short
        On Error GoTo L0

        For i = 1 To UBound(Document)
            If DocState(i).Deleted = False Then
                Document(i).CheckFonts()
            End If
        Next i
L0:

    End Sub
    ''' <summary>
    ''' Sets fit-to-text width as the remembered zoom mode. StickToTextHeight and UnstickZoomMode
    ''' set the other flag combinations, so at most one of the two flags is ever True.
    ''' </summary>
    Public Sub StickToTextWidth(ByVal DocIndex As Short)

        If DocIndex > 0 Then
            With Document(DocIndex)
                .bFitToTextWidth = True
                .bFitToTextHeight = False
            End With
        End If
    End Sub
    Public Sub StickToTextHeight(ByVal DocIndex As Short)
        If DocIndex > 0 Then
            With Document(DocIndex)
                .bFitToTextWidth = False
                .bFitToTextHeight = True
            End With
        End If
    End Sub
    Public Sub UnstickZoomMode(ByVal DocIndex As Short)
        If DocIndex > 0 Then
            With Document(DocIndex)
                .bFitToTextWidth = False
                .bFitToTextHeight = False
            End With
        End If
    End Sub

    ''' <summary>
    ''' Activates the next live document after the active one, wrapping around to the start. For
    ''' example, with slots 1 to 4, slot 3 active and slot 4 deleted, slot 1 is activated. If no
    ''' other document is live, nothing changes. Errors are ignored.
    ''' </summary>
    Public Sub SwitchToNextDocument()
        Dim iDoc As Short

        On Error Resume Next
        If NoActiveDocument() Then Exit Sub
        ' A Document array whose upper bound is 1 has only one usable slot, so there is nothing to
        ' switch to.
        If UBound(Document) = 1 Then Exit Sub
        Dim oldTag As Short
        oldTag = ActiveDocumentTag()
        For iDoc = oldTag + 1 To UBound(Document)
            If DocState(iDoc).Deleted = False Then
                Document(iDoc).Activate()
                Exit Sub
            End If
        Next iDoc
        'if we get here, we got to the last doc without .activate()
        'jan'09 true when one doc is highlighted in my docs, F6 doesn't change to it.
        'note if doc is maximized so you can do F6 or alttab on works but not in any other doc state
        For iDoc = 1 To oldTag - 1
            If DocState(iDoc).Deleted = False Then
                Document(iDoc).Activate()
                Exit Sub
            End If
        Next iDoc
    End Sub
    '*****************************THUMBNAILs*********************************
    Public Sub SetThumbSize(ByVal ThumbSize As Short)
        ' Does nothing when the size is unchanged. Otherwise the new size is saved, exactly one of
        ' the six size items is checked, and the active document's thumbnails are rebuilt at the
        ' matching zoom percent. Sizes outside 1 to 6 leave every item unchecked.
        If ThumbSize <> gThumbSize Then

            gThumbSize = ThumbSize
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ThumbnailSize", CStr(gThumbSize))
            CheckFeature(ButtonFeature.ThumbnailSize1, False)
            CheckFeature(ButtonFeature.ThumbnailSize2, False)
            CheckFeature(ButtonFeature.ThumbnailSize3, False)
            CheckFeature(ButtonFeature.ThumbnailSize4, False)
            CheckFeature(ButtonFeature.ThumbnailSize5, False)
            CheckFeature(ButtonFeature.ThumbnailSize6, False)

            Select Case gThumbSize
                Case 1
                    CheckFeature(ButtonFeature.ThumbnailSize1, True)
                Case 2
                    CheckFeature(ButtonFeature.ThumbnailSize2, True)
                Case 3
                    CheckFeature(ButtonFeature.ThumbnailSize3, True)
                Case 4
                    CheckFeature(ButtonFeature.ThumbnailSize4, True)
                Case 5
                    CheckFeature(ButtonFeature.ThumbnailSize5, True)
                Case 6
                    CheckFeature(ButtonFeature.ThumbnailSize6, True)
            End Select

            If Not NoActiveDocument() Then

                With Document(ActiveDocumentTag())
                    ' The page offset is set before DisplayThumbnails, so the thumbnails are
                    ' numbered for the current group of pages.
                    .ThumbnailManager.ZoomPercent = GetThumbnailSize
                    .ThumbnailManager.SetPageOffset(.nPageOffset)
                    .ThumbnailManager.DisplayThumbnails(.CurrentSection.Pages, .CurrentPage.PageNumber)
                End With

            End If
        End If
    End Sub

    Public Sub SetThumbView(ByVal Enabled As Boolean)
        ' Reading is stopped first, then the flag is changed only if the value is different.
        ' Turning thumbnail view on shows the thumbnails; turning it off re-lays out the document
        ' controls. Either way, the file-related buttons are refreshed for the document.
        StopIfReading()
        gReadDocTag = ActiveDocumentTag()
        If gReadDocTag <= 0 Then Exit Sub

        If Document(gReadDocTag).bThumbView = Enabled Then
            'nothing changes if value doesn't change
            Exit Sub
        End If
        Document(gReadDocTag).bThumbView = Enabled

        CheckFeature(ButtonFeature.ThumbnailView, Enabled)

        If Enabled Then
            ShowThumbnails(gReadDocTag)
        Else
            With Document(gReadDocTag)
                .SizeDocControls()
            End With

        End If
        SetFileGUIState(gReadDocTag, False)

    End Sub
    '
    Public Function GetThumbnailSize() As Short
        ' Maps size settings 1 to 6 to thumbnail zoom percents. For example, setting 4 gives 75.
        ' Any other setting gives 50.
        Dim maxx As Short
        maxx = 50

        Select Case gThumbSize
            Case 1
                maxx = 25
            Case 2
                maxx = 37
            Case 3
                maxx = 50
            Case 4
                maxx = 75
            Case 5
                maxx = 100
            Case 6
                maxx = 140

        End Select
        GetThumbnailSize = maxx
    End Function

    '********************************Display utilities************************************************

    Public Function DisplayUnits(ByVal Number As Double) As String
        'use right ruler units variable to decide on convert
        'internal units are always inches
        'convert can be either one or the other
        DisplayUnits = DisplayGivenUnits(Number, gRulerUnits)
    End Function
    ''' <summary>
    ''' Values are stored in inches. When Units is 1 they are converted to centimeters, and the
    ''' "Fixed" format then prints two decimals. For example, 1.5 becomes "3.81", and with any other
    ''' Units value it stays "1.50".
    ''' </summary>
    Public Function DisplayGivenUnits(ByVal Number As Double, ByRef Units As Short) As String
        'use right ruler units variable to decide on convert
        'internal units are always inches
        'convert can be either one or the other
        If Units = 1 Then Number = Number * 2.54
        DisplayGivenUnits = Format(Number, "Fixed")
    End Function

    ''' <summary>
    ''' Toggles the spoken-word magnifier and its check mark. The magnifier form is shown first if
    ''' it is not ready for use. Errors are ignored. The data point records the value of
    ''' bMagnifierLoaded as it stands after the toggle.
    ''' </summary>
    Public Sub ToggleMagnifier()
        On Error Resume Next
        ' fold magnifier window assembly into core client
        If bMagnifierLoaded Then
            HighlightDisplayForm.DeactivateMagnifier()
            CheckFeature(ButtonFeature.MagnifySpokenWord, False)
        Else
            If Not MagnifierReadyForUse Then HighlightDisplayForm.Show()
            HighlightDisplayForm.ShowMagnifier()
            CheckFeature(ButtonFeature.MagnifySpokenWord, True)
        End If
        KWSLogDataPoint(Datapoints.ActionIndex.MAGNIFYSPOKENWORD, CStr(bMagnifierLoaded))
    End Sub

    ''' <summary>
    ''' Handles the Escape key in a fixed order. Word-prediction training gets the key first, and a
    ''' minimized main window ignores it. Otherwise the footnote is closed and editing of underlying
    ''' text ends, except for the extracted-text document, which goes straight to the column-note
    ''' step. Any runtime error ends the handler silently.
    ''' </summary>
    Public Sub ProcessEscKey()
        On Error GoTo L0
        If WPTrainInterrupt() Then Exit Sub

        If gMDIParent.WindowState = FormWindowState.Minimized Then Exit Sub

        Dim DocTag As Short = fileModule.ActiveDocumentTag()

        If DocTag <= 0 Then Exit Sub

        'would be too hard to assert that textbackup isn't empty here, so code it safely without asserts

        If DocTag = ExtractedTextDocumentTag() Then GoTo L1
        If Document(DocTag).TextBox2.Visible Then
            CloseFootnote(DocTag)
        Else
        End If
        If bEditingUnderlyingText Then ExitEditOCRMode()
L1:
        With Document(DocTag)
            ' A column note that has changed is closed only when SaveColumnNoteFileChoices returns
            ' True. An unchanged note closes directly.
            If .noteTextBox.Visible Then
                .getColumnNote()
                If .ColumnNoteIsDirty() Then
                    If SaveColumnNoteFileChoices(DocTag, 3) Then
                        CloseColumnNote(DocTag)
                    End If
                Else
                    CloseColumnNote(DocTag)
                End If
            End If
        End With

        Exit Sub
L0:
    End Sub

    ''' <summary>
    ''' Returns whether a search-and-replace pass is running. If it is, it also sets the flag that
    ''' asks that pass to stop, so a single call both checks and interrupts.
    ''' </summary>
    Public Function SearchReplaceInterrupt() As Boolean
        SearchReplaceInterrupt = gReplaceDialogSearching

        If gReplaceDialogSearching Then
            SearchReplaceInterrupted = 1
        End If
    End Function
    Public Sub CheckRulerStatus()
        Dim idx As Short
        Dim TotalDocs As Short

        ' Turning the ruler on removes the old markers before building the ruler again. Turning it
        ' off hides the ruler in every live document and resizes the text boxes to take back the
        ' space.
        If gShowRuler Then
            RemoveExistingRulerMarkers()
            SetUpRuler()
            TextBoxResize()
        Else
            If NoActiveDocument() Then Exit Sub
            TotalDocs = UBound(Document)
            For idx = 1 To TotalDocs
                If DocState(idx).Deleted = False Then
                    Document(idx).pctRuler.Visible = False
                    TextBoxResize()
                End If
            Next idx

        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Announces the personal zoom level aloud and then applies it to the active document. Errors
    ''' are ignored.
    ''' </summary>
    Public Sub ZoomToMyZoom()
        Dim msg As String
        On Error Resume Next
        If NoActiveDocument() Then Exit Sub
        gReadDocTag = ActiveDocumentTag()


        msg = LocaleModule.GetMsg(2109) & CStr(gMyZoom) & LocaleModule.GetMsg(6967)
        SpeakButton(msg)
        Document(gReadDocTag).ZoomDocument(gMyZoom, False)
    End Sub
End Module
