' Shows a modal speech-bubble or cloud-shaped note beside a word on a page. The note can ask a
' question (radio choices, check boxes, a typed answer, or a matching task answered by drawing
' lines) and can be read aloud with word-by-word highlighting. showBubbleHelp decodes the note,
' sets size and speech flags, and blocks in ShowDialog. frmBubbleHelp_Load then wires the control
' arrays, textSetup sizes and fills the controls, and placeDialog positions the form and the tail;
' dlgRegion turns that geometry into the window region and outline. speakDialog builds one marked
' speech string, and bubbleHelpBookmark receives each spoken mark number, moving highlights
' through keyword, help text, captions and typed answer in that order using shared reading fields.
' OK encodes the answers back into the note, which the caller fetches with GetNewNoteText when
' showBubbleHelp returns True.
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmBubbleHelp
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Two Integers in a row, so bubbleTail has the layout CreatePolygonRgn expects for its point
    ''' list.
    ''' </summary>
    Private Structure Point
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ''' <summary>
    ''' bubbleTail(bubbleTailPoints) has four points, indexes 0 to 3: a triangle whose fourth point
    ''' repeats the first. placeDialog fills it and dlgRegion turns it into a region.
    ''' </summary>
    Private Const bubbleTailPoints As Short = 3
    Private bubbleTail(bubbleTailPoints) As Point
    ''' <summary>
    ''' cloudTail holds three ellipse bounding boxes (indexes 0 to 2) that form the cloud's tail.
    ''' Index 0 is the small one at the form corner and each later one is larger and further toward
    ''' the shape.
    ''' </summary>
    Private Const cloudTailPoints As Short = 2
    Private Structure cloudRect
        Dim left As Integer
        Dim iTop As Integer
        Dim right As Integer
        Dim iBot As Integer
    End Structure
    Private cloudTail(cloudTailPoints) As cloudRect

    ''' <summary>
    ''' Region and brush handles are carried as Integer. Every one created in dlgRegion is released
    ''' with DeleteObject, except a region that SetWindowRgn has accepted.
    ''' </summary>
    Private Declare Function CreateRoundRectRgn Lib "gdi32.dll" ( _
                ByVal nLeftRect As Integer, _
                ByVal nTopRect As Integer, _
                ByVal nRightRect As Integer, _
                ByVal nBottomRect As Integer, _
                 ByVal nWidthEllipse As Integer, _
                ByVal nHeightEllipse As Integer) As Integer

    Private Declare Function CreateEllipticRgn Lib "gdi32.dll" ( _
                ByVal nLeftRect As Integer, _
                ByVal nTopRect As Integer, _
                ByVal nRightRect As Integer, _
                ByVal nBottomRect As Integer) As Integer

    Private Declare Function CreatePolygonRgn Lib "gdi32" (ByRef lpPoint As Point, _
                        ByVal nCount As Integer, _
                        ByVal nPolyFillMode As Integer) As Integer

    Private Declare Function CombineRgn Lib "gdi32" (ByVal hDestRgn As Integer, _
                        ByVal hSrcRgn1 As Integer, _
                        ByVal hSrcRgn2 As Integer, _
                        ByVal nCombineMode As Integer) As Integer

    Private Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer

    Private Declare Function CreateSolidBrush Lib "gdi32" (ByVal crColor As Integer) As Integer

    Private Declare Function FrameRgn Lib "gdi32" (ByVal hdc As Integer, _
                                                    ByVal hrgn As Integer, _
                                                    ByVal hbrush As Integer, _
                                                    ByVal nWidth As Integer, _
                                                    ByVal nHeight As Integer) As Integer

    Private Declare Function FillRgn Lib "gdi32" (ByVal hdc As Integer, _
                                                    ByVal hrgn As Integer, _
                                                    ByVal hbrush As Integer) As Integer

    ''' <summary>
    ''' Once this call succeeds the window owns the region. That is why dlgRegion deletes rgn1 only
    ''' when it was not applied or the call returned 0.
    ''' </summary>
    Private Declare Function SetWindowRgn Lib "user32.dll" (ByVal hWnd As Integer, ByVal hrgn As Integer, ByVal bRedraw As Boolean) As Integer

    Private Const bubbleDefaultFontName As String = "Arial"                                                    ' Default font name and size for these preference controls
    Private Const bubbleDefaultFontSize As Short = 10
    Private Const bubbleDefaultFontBold As Boolean = True

    ''' <summary>
    ''' Window drag state. A mouse-down outside the dlg*Edge rectangle sets dialogDrag and keeps the
    ''' grab point in dragX1/dragY1, so MouseMove can shift the form by the pointer's distance from
    ''' that point.
    ''' </summary>
    Private dialogDrag As Boolean
    Private dragX1 As Short
    Private dragY1 As Short

    ''' <summary>
    ''' Inner rectangle of the shape, 10 pixels inside the rounded rect on every side, computed at
    ''' the end of placeDialog. Presses outside it drag the window; presses inside leave the form
    ''' where it is.
    ''' </summary>
    Private dlgLeftEdge As Short
    Private dlgRightEdge As Short
    Private dlgTopEdge As Short
    Private dlgBottomEdge As Short

    Private balloonColor As Integer
    Private cloudColor As Integer

    ''' <summary>
    ''' True when the note's appearanceFlag is 1. It selects the balloon borders, tail triangle and
    ''' rounded-rect region; otherwise the cloud borders, cup outline and ellipse tail are used.
    ''' </summary>
    Private bubbleShape As Boolean
    ''' <summary>
    ''' Set only by OKButton_Click and returned by showBubbleHelp after ShowDialog ends. newNoteText
    ''' holds an encoded note only when this is True.
    ''' </summary>
    Private okHit As Boolean
    Private newNoteText As String
    Private bblNote As modBubbleNote.BubbleNote

    ''' <summary>
    ''' keyLen and helpLen are the keyword and help-text lengths. They choose the bubble width in
    ''' textSetup and decide which parts speakDialog and the highlight routines read.
    ''' </summary>
    Private keyLen As Integer
    Private helpLen As Integer
    ''' <summary>
    ''' Default height of mainHelp. textSetup also uses it as the cap when the content is taller.
    ''' </summary>
    Private mainHelpDesignHeight As Integer
    Private optionCaptionDesignWidth As Short

    ''' <summary>
    ''' Pixel tolerance for grabbing a match line's free end and for counting the pointer as over
    ''' the right-hand column while dragging.
    ''' </summary>
    Private Const mouseFudge As Short = 8
    ''' <summary>
    ''' currMatchLine is the left-hand index whose line is selected or being dragged, and
    ''' matchRHSHit is the highlighted right-hand index; -1 in either means none. Each handler that
    ''' cancels a match first restores both colours through the highlight routines and then sets
    ''' both to -1.
    ''' </summary>
    Private doMatchDrag As Boolean
    Private currMatchLine As Short
    Private saveMatchLineColor As System.Drawing.Color          ' The original color of the line in a match question before you mucked with it
    Private saveMatchRHSColor As System.Drawing.Color          ' The original color of the matchRHS text caption before you mucked with it
    Private matchRHSHit As Short
    ''' <summary>
    ''' The free end of each match line's short stub, saved by textSetup, so UnsetLineChoice can put
    ''' an unmatched line back there.
    ''' </summary>
    Private origLineX2(8) As Integer
    Private origLineY2(8) As Integer
    ''' <summary>
    ''' For each left-hand caption, the right-hand index it is linked to, or -1. OKButton_Click
    ''' writes these out in left-hand order.
    ''' </summary>
    Private matchAnswers(8) As Short
    Private matchLHSAcceleratorKeys(8) As Short             ' The accelerator key for a LHS
    Private matchRHSAcceleratorKeys(8) As Short             ' The accelerator key for a RHS

    ''' <summary>
    ''' These four hold the word rectangle passed to showBubbleHelp until frmBubbleHelp_Load hands
    ''' it to placeDialog.
    ''' </summary>
    Private intX1 As Integer                                'X1 and Y1 are for timing TTS highlights
    Private intX2 As Integer
    Private intY1 As Integer
    Private intY2 As Integer

    ''' <summary>
    ''' Besides the width allowance, the same 20 pixels are reused as a plain length for tail
    ''' points, match-line stubs and image padding.
    ''' </summary>
    Private Const WIDTHFUDGE As Integer = 20                'we have had to widen the bubble help by this amount of pixels- fudge for a design bug

    ''' <summary>
    ''' Taken from bits of the note's readFlag in showBubbleHelp. silentRead makes speech run at
    ''' volume 0, so only the highlights advance.
    ''' </summary>
    Private speakOnOpen As Boolean
    Private spellKeyword As Boolean
    Private silentRead As Boolean

    ''' <summary>
    ''' Candidate widths and caption metrics, set in showBubbleHelp from the note's font size and
    ''' chosen between in textSetup.
    ''' </summary>
    Private bubbleHalfWidth As Short
    Private bubbleThirdWidth As Short
    Private bubbleQuarterWidth As Short
    Private optionCaptionheight As Short
    Private optionCaptionYOffset As Short
    Private optionCaptionMaxWidth As Short
    ''' <summary>
    ''' Gap between the form edge and the central rounded rect: 10 pixels for the balloon and 30 for
    ''' the cloud. The larger gap leaves room for the cloud's cups and tail, which extend past the
    ''' rect.
    ''' </summary>
    Private topBorder As Integer
    Private leftBorder As Integer
    Private Const topMargin As Short = 10
    Private Const LeftMargin As Short = 10
    ''' <summary>
    ''' Size of the central shape. The form is this size plus two borders in each direction, and
    ''' dlgRegion, placeDialog and the button layout all measure from it.
    ''' </summary>
    Private roundedRectWidth As Integer
    Private roundedRectHeight As Integer

    ''' <summary>
    ''' Colours captured before any highlighting. The highlight routines restore text from them when
    ''' a span is switched off.
    ''' </summary>
    Private SavedFontColor As System.Drawing.Color
    Private SavedFontBackColor As System.Drawing.Color
    Private SavedRTBFontColor As System.Drawing.Color
    Private SavedRTBFontBackColor As System.Drawing.Color

    ''' <summary>
    ''' Character span of the word currently highlighted in whichever control is being read. While
    ''' spelling, the start begins at -1 so the first mark moves it to the first letter.
    ''' </summary>
    Private lastHighlightStart As Integer
    Private lastHighlightLen As Integer
    ''' <summary>
    ''' Offset in mainHelp where the help text begins: keyLen + 5 when there is a keyword, otherwise
    ''' 0. The main-text highlight adds it to each mark number.
    ''' </summary>
    Private definitionTextStart As Integer
    ''' <summary>
    ''' 1-based position in markedTTSStr from which nxtMark searches. Each call moves it past the
    ''' mark just read, so marks are consumed in order.
    ''' </summary>
    Private definitionStrMarkStart As Short
    Private markedTTSStr As String
    ''' <summary>
    ''' At most one reading phase is active at a time. readingOptions is the 1-based number of the
    ''' caption being read and 0 when captions are not being read.
    ''' </summary>
    Private readingWord As Boolean
    Private SpellingWord As Boolean
    Private readingMain As Boolean
    Private readingOptions As Short
    Private readingTextAnswer As Boolean

    ''' <summary>
    ''' Sizes recorded at the end of textSetup. frmBubbleHelp_Layout puts mainHelp and TextAnswer
    ''' back to them whenever a layout pass changes them; zero means not yet recorded.
    ''' </summary>
    Private mainHelpHeightDamnIt As Integer
    Private mainHelpWidthDamnIt As Integer
    Private textAnswerHeightDamnIt As Integer
    Private textAnswerWidthDamnIt As Integer

    ''' <summary>
    ''' Fixed at eight entries, so a note can use at most eight choices. arrOptCaption grows on
    ''' demand and holds choice captions at 0 to nChoices-1 and, for match questions, right-hand
    ''' captions at nChoices to 2*nChoices-1.
    ''' </summary>
    Private arrMatchLines(7) As Ruler.lineStruct
    Private arrCheckAnswer(7) As System.Windows.Forms.CheckBox
    Private arrOptAnswer(7) As System.Windows.Forms.RadioButton
    Private arrOptCaption() As System.Windows.Forms.RichTextBox

	''' <summary>
	''' Returns False at once if the form is already visible, the note does not decode, or its
	''' keyword is a web address (which goes to ReadTheWeb instead). Otherwise it prepares the
	''' fields Load needs, blocks in ShowDialog and returns okHit. The ByRef coordinates are only
	''' read, never changed.
	''' </summary>
	Public Function showBubbleHelp(ByVal NoteText As String, ByRef NotePage As Object, ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer) As Boolean
		' If a note is already showing (should never happen), ignore this request
		If Me.Visible Then Exit Function
		' bblNote must be set before ShowDialog, because frmBubbleHelp_Load and textSetup read its
		' font size, flags and text.
		bblNote = modBubbleNote.DecodeBubbleNote(NoteText, "", NotePage)
		If Not (bblNote Is Nothing) Then

			'  Extract the text from the note
			Dim VerifyText As String = ""
			If modBubbleNote.IsBubbleKeyWordURL(bblNote.strKeyword, VerifyText) Then
				ReadTheWeb(VerifyText)
				Return False
			End If

			' Stored rather than used here, because the form is positioned only after textSetup
			' has fixed its size during Load.
			intX1 = x1
			intX2 = x2
			intY1 = y1
			intY2 = y2

			keyLen = Len(bblNote.strKeyword)
			helpLen = Len(bblNote.strHelp)
			mainHelpDesignHeight = 163
			optionCaptionDesignWidth = 285

			' Font sizes below 14 use the smaller set. For example, size 12 gives half, third and
			' quarter widths of 337, 225 and 167 with 20-pixel captions. Size 14 or more gives
			' 404, 291 and 233 with 26-pixel captions nudged up 4 pixels.
			If bblNote.fontSize < 14 Then
				bubbleHalfWidth = 337
				bubbleThirdWidth = 225
				bubbleQuarterWidth = 167
				optionCaptionheight = 20
				optionCaptionMaxWidth = optionCaptionDesignWidth
				optionCaptionYOffset = 0

			Else
				bubbleHalfWidth = 404
				bubbleThirdWidth = 291
				bubbleQuarterWidth = 233
				optionCaptionheight = 26
				optionCaptionMaxWidth = 448
				optionCaptionYOffset = -4
			End If

			bubbleShape = (bblNote.appearanceFlag = 1)

			' Per-show interaction state is reset, with -1 meaning no selected match line and no
			' right-hand hit.
			dialogDrag = False
			doMatchDrag = False
			currMatchLine = -1
			matchRHSHit = -1

			With mainHelp
				.OleCode = 32
				.ObjectRefreshMethod = 0 ' For Improved Performance
				.ChangeEventMask = 304
				.Modifications = 2
			End With

			' Bit 1 of readFlag speaks the note when it opens and bit 2 spells the keyword letter
			' by letter. Bit 4 counts only for WebLic products and reads silently. For example,
			' readFlag 5 in such a product speaks on open at volume 0.
			speakOnOpen = CBool(bblNote.readFlag And 1)
			spellKeyword = CBool(bblNote.readFlag And 2)
			silentRead = False
			If WebLic.IsWebLicProduct Then
				silentRead = (bblNote.readFlag And 4) <> 0
			End If

			' ShowDialog returns when Cancel, Escape or OK closes the form; only OK sets okHit
			' before that.
			okHit = False
			Me.ShowDialog()

			Return okHit
		End If

	End Function

	Private Sub scaleLoc(ByVal DocTag As Short, ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)
		'  Scale the word locations to the scale of the current child doc.
		Dim imageRes As Integer
		Dim imageBorigin As System.Drawing.Point
		Dim cDoc As frmChildDoc
		'  Convert the locations attribute into window coordinates
		cDoc = Document(DocTag)
		imageRes = Imaging.GetImageDPI(cDoc.imageControl)
		x1 = CInt(x1 * gZoomFactor)
		y1 = CInt(y1 * gZoomFactor)
		x2 = CInt(x2 * gZoomFactor)
		y2 = CInt(y2 * gZoomFactor)    ' adjust for document zoom

		x1 = x1 - Imaging.GetImageControlXScroll(cDoc.imageControl)
		y1 = y1 - Imaging.GetImageControlYScroll(cDoc.imageControl)
		x2 = x2 - Imaging.GetImageControlXScroll(cDoc.imageControl)
		y2 = y2 - Imaging.GetImageControlYScroll(cDoc.imageControl)
		x1 = CInt((x1 * 75) / imageRes)
		y1 = CInt((y1 * 75) / imageRes)
		x2 = CInt((x2 * 75) / imageRes)
		y2 = CInt((y2 * 75) / imageRes)
		imageBorigin = cDoc.imageControl.PointToScreen(cDoc.imageControl.Location)
		x1 = x1 + imageBorigin.X
		y1 = y1 + imageBorigin.Y
		x2 = x2 + imageBorigin.X
		y2 = y2 + imageBorigin.Y

		'  Do sanity checks.
		If x1 <= 0 Or x1 > 30000 Then x1 = 0
		If y1 <= 0 Or y1 > 30000 Then y1 = 0
		If x2 <= 0 Or x2 > 30000 Then x2 = 0
		If y2 <= 0 Or y2 > 30000 Then y2 = 0
	End Sub

	''' <summary>
	''' Stops speech, then pumps messages until SpeakingBubbleHelp turns False before closing.
	''' bubbleHelpSpeechStopped is what clears it during the wait. okHit stays False.
	''' </summary>
	Private Sub btnCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Click
		stopSpeaking()
		Do While SpeakingBubbleHelp
			System.Windows.Forms.Application.DoEvents()
		Loop
		Me.Close()
	End Sub

	''' <summary>
	''' Needs Me.Width and Me.Height from textSetup, so Load calls it after textSetup. It places the
	''' form against the word rectangle, picks which corner carries the tail, and fills bubbleTail
	''' or cloudTail in form coordinates.
	''' </summary>
	Private Sub placeDialog(ByRef locX1 As Integer, ByRef locY1 As Integer, ByRef locX2 As Integer, ByRef locY2 As Integer)
        Dim Hm As Integer
        Dim Hm2, VM2 As Short
        Dim placeTailBelow As Boolean
        Dim placeTailRight As Boolean

        'We want to place the top of the dialog above locY1 if the
        'space is available.  (So that the tail can come from the bottom).
        If (locY1 - Me.Height) > 0 Then
            Me.Top = locY1 - Me.Height
            placeTailBelow = True
        Else
            Me.Top = locY2
            placeTailBelow = False
        End If

        ' We want to place the left of the dialog to the right of locX2
        ' if space is available.
        Hm = My.Computer.Screen.WorkingArea.Width
        ' Example: word right edge 900, form 400 wide, working area 1280 wide. 1300 is not below
        ' 1280, so the form goes left of the word (locX1 - 400) and the tail goes on its right
        ' side.
        If (locX2 + Me.Width) < Hm Then
            Me.Left = locX2
            placeTailRight = True
        Else
            Me.Left = locX1 - Me.Width
            placeTailRight = False
        End If

        Hm2 = Me.Width
        VM2 = Me.Height

        ' Set bubble tail based on best direction
        If bubbleShape Then
            If placeTailBelow Then
                If placeTailRight Then
                    bubbleTail(0).X = 0 : bubbleTail(0).Y = VM2
                    bubbleTail(1).X = WIDTHFUDGE : bubbleTail(1).Y = VM2 - 40
                    bubbleTail(2).X = 40 : bubbleTail(2).Y = VM2 - WIDTHFUDGE
                    bubbleTail(3).X = bubbleTail(0).X : bubbleTail(3).Y = bubbleTail(0).Y
                Else
                    bubbleTail(0).X = Hm2 : bubbleTail(0).Y = VM2
                    bubbleTail(1).X = Hm2 - WIDTHFUDGE : bubbleTail(1).Y = VM2 - 40
                    bubbleTail(2).X = Hm2 - 40 : bubbleTail(2).Y = VM2 - WIDTHFUDGE
                    bubbleTail(3).X = bubbleTail(0).X : bubbleTail(3).Y = bubbleTail(0).Y
                End If
            Else
                If placeTailRight Then
                    bubbleTail(0).X = 0 : bubbleTail(0).Y = 0
                    bubbleTail(1).X = WIDTHFUDGE : bubbleTail(1).Y = 40
                    bubbleTail(2).X = 40 : bubbleTail(2).Y = WIDTHFUDGE
                    bubbleTail(3).X = bubbleTail(0).X : bubbleTail(3).Y = bubbleTail(0).Y
                Else
                    bubbleTail(0).X = Hm2 : bubbleTail(0).Y = 0
                    bubbleTail(1).X = Hm2 - WIDTHFUDGE : bubbleTail(1).Y = 40
                    bubbleTail(2).X = Hm2 - 40 : bubbleTail(2).Y = WIDTHFUDGE
                    bubbleTail(3).X = bubbleTail(0).X : bubbleTail(3).Y = bubbleTail(0).Y
                End If
            End If
        Else
            ' Three ellipses of growing size step from the corner toward the shape. For a tail
            ' below and right they are 12x12 at the corner, then 26x17, then 30x25 further in,
            ' mirrored for the other corners.
            If placeTailBelow Then
                If placeTailRight Then
                    cloudTail(0).left = 0 : cloudTail(0).iTop = VM2 - 12 : cloudTail(0).right = 12 : cloudTail(0).iBot = VM2
                    cloudTail(1).left = 13 : cloudTail(1).iTop = VM2 - WIDTHFUDGE : cloudTail(1).right = 39 : cloudTail(1).iBot = VM2 - 3
                    cloudTail(2).left = 41 : cloudTail(2).iTop = VM2 - 35 : cloudTail(2).right = 71 : cloudTail(2).iBot = VM2 - 10
                Else
                    cloudTail(0).left = Hm2 - 12 : cloudTail(0).iTop = VM2 - 12 : cloudTail(0).right = Hm2 : cloudTail(0).iBot = VM2
                    cloudTail(1).left = Hm2 - 39 : cloudTail(1).iTop = VM2 - WIDTHFUDGE : cloudTail(1).right = Hm2 - 13 : cloudTail(1).iBot = VM2 - 3
                    cloudTail(2).left = Hm2 - 71 : cloudTail(2).iTop = VM2 - 35 : cloudTail(2).right = Hm2 - 41 : cloudTail(2).iBot = VM2 - 10
                End If
            Else
                If placeTailRight Then
                    cloudTail(0).left = 0 : cloudTail(0).iTop = 0 : cloudTail(0).right = 12 : cloudTail(0).iBot = 12
                    cloudTail(1).left = 13 : cloudTail(1).iTop = 3 : cloudTail(1).right = 39 : cloudTail(1).iBot = WIDTHFUDGE
                    cloudTail(2).left = 41 : cloudTail(2).iTop = 10 : cloudTail(2).right = 71 : cloudTail(2).iBot = 35
                Else
                    cloudTail(0).left = Hm2 - 12 : cloudTail(0).iTop = 0 : cloudTail(0).right = Hm2 : cloudTail(0).iBot = 12
                    cloudTail(1).left = Hm2 - 39 : cloudTail(1).iTop = 3 : cloudTail(1).right = Hm2 - 13 : cloudTail(1).iBot = WIDTHFUDGE
                    cloudTail(2).left = Hm2 - 71 : cloudTail(2).iTop = 10 : cloudTail(2).right = Hm2 - 41 : cloudTail(2).iBot = 35
                End If
            End If
        End If

        'Set edge of draggable dialog skin
        dlgLeftEdge = leftBorder + 10
        dlgRightEdge = leftBorder + roundedRectWidth - 10
        dlgTopEdge = topBorder + 10
        dlgBottomEdge = topBorder + roundedRectHeight - 10

    End Sub

    ''' <summary>
    ''' Moving focus to Cancel abandons any half-made match: both highlights return to their saved
    ''' colours and the selection clears.
    ''' </summary>
    Private Sub btnCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCancel.Enter
        If bblNote.questFlag = 5 Then
            matchLHSHighlight(currMatchLine, saveMatchLineColor)
            matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
            currMatchLine = -1
            matchRHSHit = -1
        End If
    End Sub

    Private Sub btnCancel_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles btnCancel.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 moves the Shift, Control and Alt flags down to 1, 2 and 4,
        ' the form generic_KeyDown tests.
        Dim Shift As System.Windows.Forms.Keys = eventArgs.KeyData \ &H10000

        generic_KeyDown(CShort(KeyCode), CShort(Shift))
    End Sub

    ''' <summary>
    ''' The check box draws its own text in the background colour (see textSetup), so the visible
    ''' label is the caption control. focusRect is set one pixel larger than that caption on every
    ''' side and the caption is brought in front of it.
    ''' </summary>
    Private Sub CheckAnswer_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CheckAnswer_0.Enter, _CheckAnswer_1.Enter, _CheckAnswer_2.Enter, _CheckAnswer_3.Enter, _CheckAnswer_4.Enter, _CheckAnswer_5.Enter, _CheckAnswer_6.Enter, _CheckAnswer_7.Enter
        Dim Index As Short = GetObjectIndex(arrCheckAnswer, eventSender)

        focusRect.Top = arrOptCaption(Index).Top - 1
        focusRect.Left = arrOptCaption(Index).Left - 1
        focusRect.Height = arrOptCaption(Index).Height + 2
        focusRect.Width = arrOptCaption(Index).Width + 2
        focusRect.Visible = True
        arrOptCaption(Index).BringToFront()
    End Sub

    Private Sub CheckAnswer_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _CheckAnswer_0.KeyDown, _CheckAnswer_1.KeyDown, _CheckAnswer_2.KeyDown, _CheckAnswer_3.KeyDown, _CheckAnswer_4.KeyDown, _CheckAnswer_5.KeyDown, _CheckAnswer_6.KeyDown, _CheckAnswer_7.KeyDown
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Dim Shift As System.Windows.Forms.Keys = eventArgs.KeyData \ &H10000

        generic_KeyDown(CShort(KeyCode), CShort(Shift))
    End Sub

    Private Sub CheckAnswer_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _CheckAnswer_0.Leave, _CheckAnswer_1.Leave, _CheckAnswer_2.Leave, _CheckAnswer_3.Leave, _CheckAnswer_4.Leave, _CheckAnswer_5.Leave, _CheckAnswer_6.Leave, _CheckAnswer_7.Leave
        focusRect.Visible = False
    End Sub

    ''' <summary>
    ''' Each activation applies the window region without painting. Focus goes to Cancel for plain
    ''' notes and to OK for questions, then the one-shot timer that may start speech is enabled. On
    ''' Error Resume Next lets a failing step pass without stopping the rest.
    ''' </summary>
    Private Sub frmBubbleHelp_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error Resume Next
        dlgRegion(True, False)

        If bblNote.questFlag = 0 Then
            'Set focus to "cancel" button
            btnCancel.Focus()
        Else
            'Set focus to "OK" button
            OKButton.Focus()
        End If
        speakDialogTimer.Enabled = True
    End Sub

    ''' <summary>
    ''' Returns the RTF prefix for mainHelp: a centred keyword, two paragraph breaks, then left
    ''' alignment for the help text. When keyWord is empty only the centring code comes back.
    ''' </summary>
    Private Function SetInitialMainHelpFormat(ByVal keyWord As String) As String
        If String.IsNullOrEmpty(keyWord) Then
            Return "\qc"
        End If

        Return "\qc " & bblNote.strKeyword & " \par \par \ql "
    End Function

    ''' <summary>
    ''' Sizes and fills every control for the current question type and computes roundedRectWidth,
    ''' roundedRectHeight and the form size. It must run after Load has filled the control arrays
    ''' and before placeDialog, which reads the resulting form size.
    ''' </summary>
    Private Sub textSetup()
        Dim k As Integer
        Dim optX As Short
        Dim optY As Short
        Dim captionX As Short
        Dim i As Short
        Dim capt As String
        Dim tmpBonA As Short
        Dim savedSelFType As Short

        ' Balloons get 10-pixel borders and clouds 30, so for the same content a cloud form is 40
        ' pixels larger in each direction.
        If bubbleShape Then
            topBorder = topMargin
            leftBorder = LeftMargin
        Else
            topBorder = 30
            leftBorder = 30
        End If
        mainHelp.Top = topBorder + 10
        mainHelp.Left = leftBorder + 10
        choiceFrame.Left = mainHelp.Left            ' Needed for multichoice background saberizing
        mainHelp.Height = mainHelpDesignHeight

		' Every choice control is hidden first; the question-type sections below show only what
		' they use.
		For i = 0 To arrOptCaption.Count - 1
			arrOptCaption(i).Visible = False
		Next 
		For i = 0 To arrOptAnswer.Count - 1
			arrOptAnswer(i).Visible = False
		Next 
		For i = 0 To arrCheckAnswer.Count - 1
			arrCheckAnswer(i).Visible = False
		Next 
		choiceFrame.Visible = False
		focusRect.Visible = False

        ' balloonColor and cloudColor hold OLE colour integers, converted here for the form,
        ' mainHelp and choiceFrame backgrounds.
        If bubbleShape Then
            k = balloonColor
        Else
            k = cloudColor
        End If

        Me.BackColor = System.Drawing.ColorTranslator.FromOle(k)
        mainHelp.BackColor = System.Drawing.ColorTranslator.FromOle(k)
        choiceFrame.BackColor = System.Drawing.ColorTranslator.FromOle(k)
        SavedFontBackColor = mainHelp.BackColor

		' Radio, check-box and match questions all need one caption per choice, so the captions
		' are built before any widths are known.
		If bblNote.questFlag = 1 Or bblNote.questFlag = 2 Or bblNote.questFlag = 5 Then
			optX = 0
			For i = 0 To bblNote.nChoices - 1
				' A fresh caption control is created for every choice and replaces whatever the
				' slot held, including the designer caption in slot 0.
				CreateOptCaption(i)
				With arrOptCaption(i)
					.Visible = True
					.Height = optionCaptionheight
					' The width is set to four times the maximum so the text does not wrap while
					' GetPositionFromCharIndex measures it below.
					.Width = optionCaptionMaxWidth * 4
					.Clear()
					Dim captionFontStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
					Dim p1 As Boolean = True
					captionFontStyle = System.Drawing.FontStyle.Bold
					' The font is rebuilt only when name, note size or style differ from what the
					' control already has.
					If .Font.Name <> bubbleDefaultFontName Or .Font.Size <> bblNote.fontSize Or .Font.Style <> captionFontStyle Then
						.Font = New System.Drawing.Font(bubbleDefaultFontName, bblNote.fontSize, captionFontStyle)
					End If

					.BackColor = System.Drawing.ColorTranslator.FromOle(k)
					' The first caption's colours are what bbDlgHighlightRTBUnit restores when a
					' highlight is switched off.
					If i = 0 Then
						SavedRTBFontColor = .ForeColor
						SavedRTBFontBackColor = .BackColor
					End If
					' The code treats a positive tmpBonA as the 1-based position of the
					' accelerator letter. That letter is underlined and its lower-case code
					' stored; 0 means no accelerator.
					.Text = removeBblNoteAmpersands(bblNote.strChoiceCaptions(i), tmpBonA)
					If tmpBonA > 0 Then
						.SelectionLength = 0 : .SelectionStart = tmpBonA - 1 : .SelectionLength = 1
						.SelectionFont = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Underline)
						matchLHSAcceleratorKeys(i) = Asc(LCase(.SelectedText))
					Else
						matchLHSAcceleratorKeys(i) = 0
					End If

					' The radio or check control gets the caption text but draws it in the
					' background colour, so only the caption control's text shows.
					If bblNote.questFlag = 1 Then
						arrOptAnswer(i).ForeColor = choiceFrame.BackColor
						arrOptAnswer(i).Text = bblNote.strChoiceCaptions(i)
					ElseIf bblNote.questFlag = 2 Then
						arrCheckAnswer(i).ForeColor = choiceFrame.BackColor
						arrCheckAnswer(i).Text = bblNote.strChoiceCaptions(i)
					End If
					' optX becomes the largest x-position of any caption's last character, i.e.
					' the width of the widest caption text.
					Dim lastWordLoc As System.Drawing.Point = .GetPositionFromCharIndex(.TextLength - 1)
					If lastWordLoc.X > optX Then optX = lastWordLoc.X
					.SelectionLength = 0
					' Left-hand match captions are right-aligned so their text ends next to the
					' line stubs. Only match captions take Tab stops, because for radio and check
					' questions the buttons receive focus.
					If bblNote.questFlag = 5 Then
						.SelectionLength = 0 : .SelectionStart = 0 : .SelectionLength = .TextLength : .SelectionAlignment = HorizontalAlignment.Right
						.TabStop = True
					Else
						.TabStop = False
					End If
					.SelectionLength = 0 : .SelectionStart = 0
				End With
			Next 

			' For match questions the right-hand captions fill slots nChoices onward and are
			' measured into captionX in the same way.
			captionX = 0
			For i = 0 To bblNote.nChoices - 1
				If bblNote.questFlag = 5 Then
					' A control is created only when the slot does not exist yet; otherwise the
					' existing one is reused.
					If arrOptCaption.Count <= i + bblNote.nChoices Then CreateOptCaption(i + bblNote.nChoices)
					With arrOptCaption(i + bblNote.nChoices)
						.Visible = True
						.BorderStyle = BorderStyle.None
						.Height = optionCaptionheight : .Width = optionCaptionMaxWidth * 4 : .Clear()
						Dim captionFontStyle As System.Drawing.FontStyle = System.Drawing.FontStyle.Regular
						Dim p1 As Boolean = True
						captionFontStyle = System.Drawing.FontStyle.Bold
						.Font = New System.Drawing.Font(bubbleDefaultFontName, bblNote.fontSize, captionFontStyle)
						.BackColor = System.Drawing.ColorTranslator.FromOle(k)
						.Text = removeBblNoteAmpersands(bblNote.strMatchRHSCaptions(i), tmpBonA)
						If tmpBonA > 0 Then
							.SelectionLength = 0 : .SelectionStart = tmpBonA - 1 : .SelectionLength = 1
							.SelectionFont = New System.Drawing.Font(.Font, System.Drawing.FontStyle.Underline)
							matchRHSAcceleratorKeys(i) = Asc(LCase(.SelectedText))
						Else
							matchRHSAcceleratorKeys(i) = 0
						End If

						Dim lastWordLoc As System.Drawing.Point = .GetPositionFromCharIndex(.TextLength - 1)
						If lastWordLoc.X > captionX Then captionX = lastWordLoc.X
                        .SelectionStart = 0 : .SelectionLength = 0
                    End With
				End If
			Next 

			' The width is clamped to 2 through optionCaptionMaxWidth and padded by 40. For
			' example, optX 180 gives captions 220 wide, and an empty caption still gets 42.
			If optX < 2 Then optX = 2
			If optX > optionCaptionMaxWidth Then optX = optionCaptionMaxWidth
			For i = 0 To bblNote.nChoices - 1
				arrOptCaption(i).Width = optX + 40
				arrOptCaption(i).ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
			Next 

			' Right-hand captions use a floor of 32, so the narrowest is 72 pixels.
			If bblNote.questFlag = 5 Then
				If captionX < 32 Then captionX = 32
				If captionX > optionCaptionMaxWidth Then captionX = optionCaptionMaxWidth
				For i = 0 To bblNote.nChoices - 1
					arrOptCaption(i + bblNote.nChoices).Width = captionX + 40
					arrOptCaption(i + bblNote.nChoices).ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
				Next 
			End If
		End If

        ' Plain notes with a keyword under 30 characters and help under 50 use the quarter width;
        ' for example keyLen 10 and helpLen 40 give 167 at small fonts. Longer notes get the half
        ' width.
        If bblNote.questFlag = 0 Then
            If keyLen < 30 And helpLen < 50 Then
                roundedRectWidth = bubbleQuarterWidth
            Else
                roundedRectWidth = bubbleHalfWidth
            End If
        ElseIf bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
            roundedRectWidth = bubbleHalfWidth
        ElseIf bblNote.questFlag = 5 Then
            ' Width is both caption columns plus 32 + 55 + 17 of padding and gap. For example,
            ' captions of 190 and 140 give 434.
            roundedRectWidth = arrOptCaption(0).Width + arrOptCaption(bblNote.nChoices).Width + 32 + 55 + 17
        Else
            If keyLen < 30 And helpLen < 40 Then
                roundedRectWidth = bubbleThirdWidth
            Else
                roundedRectWidth = bubbleHalfWidth
            End If

            ' Radio and check questions widen the shape when the first caption plus its 56 pixels
            ' of button indent would not fit.
            If arrOptCaption(0).Width + 56 > roundedRectWidth Then roundedRectWidth = arrOptCaption(0).Width + 56 + 12
        End If

		'  Set width of mainHelp text and multichoice options
		mainHelp.Width = roundedRectWidth - WIDTHFUDGE
		choiceFrame.Width = mainHelp.Width

		'  And set there docWidth accordingly
		mainHelp.ClearAll()
		' WriteProtect goes to 2 while content is written and back afterwards (-1 for mainHelp, 0
		' for the editable TextAnswer). The same pattern wraps every programmatic edit of these
		' controls in this form.
		mainHelp.WriteProtect = 2
		mainHelp.FontName = bubbleDefaultFontName
		mainHelp.FontSize = bblNote.fontSize
		mainHelp.FontBold = True
		savedSelFType = mainHelp.SelFType
		mainHelp.SelFType = 63
		capt = mainHelp.SelFText
		mainHelp.SelFType = savedSelFType

		' For notes backed by an RTF page, the page's RTF is copied to a file, loaded into
		' mainHelp, and the file is deleted again straight after loading. The keyword prefix is
		' then put in front of the loaded text.
		If bblNote.UseRtfNotePage Then
			If bblNote.HasImageCaption Then
				mainHelp.OleCode = 64
			End If

			Dim strFilename As String = bblNote.notePage.CopyRTFTextFromPage()
			TextBoxLoadFile(mainHelp, strFilename, 3)
			fileModule.SafeKill(strFilename)

			mainHelp.SelLength = 0
			mainHelp.SelFText = SetInitialMainHelpFormat(bblNote.strKeyword) & mainHelp.SelFText

			mainHelp.SelLength = 0
			mainHelp.SelStart = mainHelp.TextLength()
		Else
			' Without an RTF page, the help text is typed after the keyword prefix. When there is
			' no help text, only the centred keyword is written.
			If helpLen > 0 Then
				mainHelp.SelFText = SetInitialMainHelpFormat(bblNote.strKeyword)
				mainHelp.SelLength = 0
				mainHelp.SelStart = mainHelp.TextLength()
				mainHelp.SelText = bblNote.strHelp
			Else
				mainHelp.SelFText = "\qc " & bblNote.strKeyword
			End If
		End If

		' Images are measured in twips and converted to pixels. For example, if gTwipsPerPixel is
		' 15, a 6000-twip image is 400 pixels. That exceeds a 317-pixel mainHelp, so mainHelp
		' becomes 420 wide and the shape 440.
		bblNote.LoadImageSizeDataFromControl(mainHelp)
		Dim imageWidth As Integer = CInt(bblNote.GetLargestImageWidth \ gTwipsPerPixel)

		If imageWidth > mainHelp.Width Then
			'  Widen the bubble to accommodate the wide image.
			mainHelp.DocWidth = imageWidth * gTwipsPerPixel
			mainHelp.Width = imageWidth + WIDTHFUDGE
			mainHelp.Height = mainHelp.Height + WIDTHFUDGE
			choiceFrame.Width = mainHelp.Width
			roundedRectWidth = mainHelp.Width + WIDTHFUDGE
			roundedRectHeight += WIDTHFUDGE
		Else
			mainHelp.DocWidth = (mainHelp.Width - WIDTHFUDGE) * gTwipsPerPixel
		End If
		mainHelp.SelLength = 0
		mainHelp.SelStart = 0
		mainHelp.SelLength = 0
		mainHelp.WriteProtect = -1

		' The text height in pixels shrinks mainHelp to fit short text; for example 60 pixels of
		' text gives height 64. Taller text falls back to the 163-pixel design height.
		tmpBonA = CShort(mainHelp.DocHeight \ gTwipsPerPixel)
		If tmpBonA < mainHelp.Height Then
			mainHelp.Height = tmpBonA + 4
		Else
			mainHelp.Height = mainHelpDesignHeight
		End If

		' These recorded sizes are what frmBubbleHelp_Layout enforces from now on.
		mainHelpHeightDamnIt = mainHelp.Height
		mainHelpWidthDamnIt = mainHelp.Width

		mainHelp.ScrollBarV = 0 'None
		mainHelp.ScrollBarH = 0 'None

		' Rows start 11 pixels into choiceFrame and step by caption height + 3; 20-pixel captions
		' sit at 11, 34, 57 and so on. Buttons are at x 30 and captions at x 46. A stored answer
		' above -1 pre-checks the choice.
		If bblNote.questFlag = 1 Then
			choiceFrame.Top = mainHelp.Top + mainHelp.Height
			optY = 11
			For i = 0 To bblNote.nChoices - 1
				arrOptAnswer(i).Visible = True
				arrOptAnswer(i).BackColor = System.Drawing.ColorTranslator.FromOle(k)
				arrOptAnswer(i).Top = optY
				arrOptAnswer(i).Left = 30
				If bblNote.multiChoiceAnswers(i) > -1 Then
					arrOptAnswer(i).Checked = True
				Else
					arrOptAnswer(i).Checked = False
				End If
				arrOptCaption(i).Visible = True
				arrOptCaption(i).Top = optY + optionCaptionYOffset
				arrOptCaption(i).Left = 46
				optY = optY + arrOptCaption(0).Height + 3
			Next 
		End If

		If bblNote.questFlag = 2 Then
			choiceFrame.Top = mainHelp.Top + mainHelp.Height
			optY = 11
			For i = 0 To bblNote.nChoices - 1
				arrCheckAnswer(i).Visible = True
				arrCheckAnswer(i).BackColor = System.Drawing.ColorTranslator.FromOle(k)
				arrCheckAnswer(i).Top = optY
				arrCheckAnswer(i).Left = 30
				If bblNote.multiChoiceAnswers(i) > -1 Then
					arrCheckAnswer(i).CheckState = System.Windows.Forms.CheckState.Checked
				Else
					arrCheckAnswer(i).CheckState = System.Windows.Forms.CheckState.Unchecked
				End If
				arrOptCaption(i).Visible = True
				arrOptCaption(i).Top = optY + optionCaptionYOffset
				arrOptCaption(i).Left = 46
				optY = optY + arrOptCaption(0).Height + 3
			Next 
		End If

		' Match rows put left-hand captions at x 30 and right-hand captions 55 pixels past the
		' left column. Each line starts at the left caption's right edge and its middle row, with
		' a 20-pixel stub whose end is saved for UnsetLineChoice.
		If bblNote.questFlag = 5 Then
			saveMatchRHSColor = arrOptCaption(0).ForeColor
			choiceFrame.Top = mainHelp.Top + mainHelp.Height
			optY = 11
			For i = 0 To bblNote.nChoices - 1
				arrOptCaption(i).Visible = True
				arrOptCaption(i).Top = optY
				arrOptCaption(i).Left = 30
				arrOptCaption(i + bblNote.nChoices).Visible = True
				arrOptCaption(i + bblNote.nChoices).Top = optY
				arrOptCaption(i + bblNote.nChoices).Left = arrOptCaption(0).Left + arrOptCaption(0).Width + 55
				matchAnswers(i) = -1 : arrMatchLines(i).X1 = arrOptCaption(i).Left + arrOptCaption(i).Width : arrMatchLines(i).X2 = arrMatchLines(i).X1 + WIDTHFUDGE
				arrMatchLines(i).Y1 = CInt(arrOptCaption(i).Top + (arrOptCaption(i).Height / 2))
				arrMatchLines(i).Y2 = arrMatchLines(i).Y1
				origLineX2(i) = arrMatchLines(i).X2
				origLineY2(i) = arrMatchLines(i).Y2
				' Lines stay hidden for left-hand captions without text, so they cannot be grabbed
				' or drawn.
				If arrOptCaption(i).TextLength > 0 Then arrMatchLines(i).Visible = True
				optY = optY + arrOptCaption(0).Height + 3
			Next 

			' Previously saved matches are restored by pulling each line's end to 4 pixels left of
			' its right-hand caption's vertical centre.
			For i = 0 To bblNote.nChoices - 1
				If bblNote.multiChoiceAnswers(i) > -1 Then
					matchAnswers(i) = bblNote.multiChoiceAnswers(i)
					arrMatchLines(i).X2 = arrOptCaption(matchAnswers(i) + bblNote.nChoices).Left - 4
					arrMatchLines(i).Y2 = CInt(arrOptCaption(matchAnswers(i) + bblNote.nChoices).Top + (arrOptCaption(matchAnswers(i) + bblNote.nChoices).Height / 2))
				End If
			Next 
		End If

        ' Type 3 is a one-line answer: 24 pixels high, a document 100 times wider than mainHelp so
        ' text scrolls instead of wrapping, and Modifications bit 8 turned on. Type 4 is a
        ' 203-pixel multi-line box with that bit turned off.
        If bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
            With TextAnswer
                .Top = mainHelp.Top + mainHelp.Height + 12
                .Left = mainHelp.Left
                .Width = mainHelp.Width
                If bblNote.questFlag = 3 Then
                    .DocWidth = mainHelp.DocWidth * 100
                    .Height = 24
                    .ScrollBarH = 1
                    .ScrollBarV = 1
                    If (.Modifications And 8) Then
                    Else
                        .Modifications = .Modifications + 8
                    End If
                Else
                    .DocWidth = mainHelp.DocWidth
                    .Height = 203
                    .ScrollBarH = 1
                    .ScrollBarV = 0
                    If (.Modifications And 8) Then
                        .Modifications = .Modifications - 8
                    End If
                End If

                .WriteProtect = 2
                .Visible = True
                .ClearAll()
                .SelText = bblNote.strAnswer
                .FontName = bubbleDefaultFontName
                .FontSize = bblNote.fontSize
                .FontBold = True
                .SelLength = 0
                .SelLength = 0
                .SelStart = 0
                .WriteProtect = 0
            End With
        End If
        textAnswerHeightDamnIt = TextAnswer.Height
        textAnswerWidthDamnIt = TextAnswer.Width

		' The 46 extra pixels leave room below the text for the OK and Cancel row.
		roundedRectHeight = mainHelp.Height + 46

		' Choice frames add nChoices × (caption height + 3) + 13; for example four 20-pixel
		' captions add 105.
		If bblNote.questFlag = 1 Or bblNote.questFlag = 2 Or bblNote.questFlag = 5 Then
			choiceFrame.Height = bblNote.nChoices * (arrOptCaption(0).Height + 3) + 13
			roundedRectHeight = roundedRectHeight + choiceFrame.Height
			choiceFrame.Visible = True
		End If

		' Text answers add their height + 17, so a one-line answer adds 41.
		If bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
			roundedRectHeight = roundedRectHeight + (TextAnswer.Height + 17)
			choiceFrame.Visible = False
		End If

		' Example: a balloon with a 337 × 250 shape gives a 357 × 270 form, while a cloud adds 60
		' in each direction.
		Me.Width = roundedRectWidth + (leftBorder * 2)
		Me.Height = roundedRectHeight + (topBorder * 2)

		' OK sits 145 and Cancel 81 pixels in from the shape's right edge, both 11 pixels above
		' its bottom plus the button height.
		OKButton.Left = leftBorder + roundedRectWidth - 145
		btnCancel.Left = leftBorder + roundedRectWidth - 81
		OKButton.Top = topBorder + roundedRectHeight - (OKButton.Height + 10 + 1)
		btnCancel.Top = OKButton.Top

		' Plain notes show only Cancel, labelled with GetMsg(1000) (the text Load gives OK) and
		' used as the accept button. Questions relabel Cancel and make OK the accept button,
		' except type 4, where Enter must reach the multi-line answer.
		If bblNote.questFlag = 0 Then
			choiceFrame.Visible = False
			OKButton.Visible = False
			btnCancel.Visible = True
			btnCancel.Text = GetMsg(1000)
			Me.AcceptButton = btnCancel
		Else
			btnCancel.Text = GetMsg(1001)
			btnCancel.Visible = True
			OKButton.Visible = True
			If bblNote.questFlag = 4 Then
				Me.AcceptButton = Nothing
			Else
				Me.AcceptButton = OKButton
			End If
		End If
	End Sub

	''' <summary>
	''' Copies the designer caption's look into a new RichTextBox inside choiceFrame. The array
	''' grows with ReDim Preserve only when idx is past its upper bound. Handlers are attached with
	''' AddHandler because the Handles clauses cover only _OptionCaption_0.
	''' </summary>
	Private Sub CreateOptCaption(ByVal idx As Short)
		Dim newOptCaption As New System.Windows.Forms.RichTextBox
		newOptCaption.BorderStyle = Me._OptionCaption_0.BorderStyle
		newOptCaption.Font = CType(Me._OptionCaption_0.Font.Clone(), System.Drawing.Font)
		newOptCaption.Location = Me._OptionCaption_0.Location
		newOptCaption.Multiline = Me._OptionCaption_0.Multiline
		newOptCaption.Name = Me._OptionCaption_0.Name
		newOptCaption.ReadOnly = Me._OptionCaption_0.ReadOnly
		newOptCaption.Size = Me._OptionCaption_0.Size
		newOptCaption.TabStop = False
		newOptCaption.Text = ""
		newOptCaption.WordWrap = Me._OptionCaption_0.WordWrap

		choiceFrame.Controls.Add(newOptCaption)
		If UBound(arrOptCaption) < idx Then ReDim Preserve arrOptCaption(idx)
		arrOptCaption(idx) = newOptCaption
		AddHandler newOptCaption.Enter, AddressOf Me.optionCaption_Enter
		AddHandler newOptCaption.KeyDown, AddressOf Me.optionCaption_KeyDownEvent
		AddHandler newOptCaption.MouseClick, AddressOf Me.optionCaption_ClickEvent
		AddHandler newOptCaption.MouseUp, AddressOf Me.optionCaption_MouseUpEvent
	End Sub

	Private Sub LoadDesignerText()
		OKButton.Text = GetMsg(1000)
		Me.Text = GetMsg(2052)
		InjectBoundsIntoWinForm(Me)
	End Sub

	''' <summary>
	''' Runs inside ShowDialog, after showBubbleHelp has set bblNote and the word rectangle. It
	''' fills the control arrays, sets colours and default match lines, configures the two text
	''' controls, then calls textSetup and placeDialog in that order.
	''' </summary>
	Private Sub frmBubbleHelp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim i As Short
		Dim lineHeight As Integer
		Dim currTop As Integer

		LoadDesignerText()

		arrCheckAnswer(0) = _CheckAnswer_0
		arrCheckAnswer(1) = _CheckAnswer_1
		arrCheckAnswer(2) = _CheckAnswer_2
		arrCheckAnswer(3) = _CheckAnswer_3
		arrCheckAnswer(4) = _CheckAnswer_4
		arrCheckAnswer(5) = _CheckAnswer_5
		arrCheckAnswer(6) = _CheckAnswer_6
		arrCheckAnswer(7) = _CheckAnswer_7

		arrOptAnswer(0) = _OptAnswer_0
		arrOptAnswer(1) = _OptAnswer_1
		arrOptAnswer(2) = _OptAnswer_2
		arrOptAnswer(3) = _OptAnswer_3
		arrOptAnswer(4) = _OptAnswer_4
		arrOptAnswer(5) = _OptAnswer_5
		arrOptAnswer(6) = _OptAnswer_6
		arrOptAnswer(7) = _OptAnswer_7

		' The designer caption seeds slot 0 only on the first load; an existing array is kept.
		If arrOptCaption Is Nothing Then
			ReDim arrOptCaption(0)
			arrOptCaption(0) = _OptionCaption_0
		End If

		' Zeroing the recorded sizes stops frmBubbleHelp_Layout from enforcing old values while
		' textSetup resizes the controls.
		mainHelpHeightDamnIt = 0
		mainHelpWidthDamnIt = 0
		textAnswerHeightDamnIt = 0
		textAnswerWidthDamnIt = 0

		balloonColor = RGB(255, 255, 255)
		cloudColor = RGB(255, 255, 255)

		saveMatchLineColor = System.Drawing.Color.Black

		choiceFrame.BorderStyle = System.Windows.Forms.BorderStyle.None

		' All eight match lines start hidden, black and 2 pixels wide at x 328 to 348, one every
		' 18 pixels from y 18. textSetup moves the ones a match question uses.
		lineHeight = 18 : currTop = lineHeight
		For i = 0 To 7
			With arrMatchLines(i)
				.Clr = System.Drawing.Color.Black
				.Visible = False
				.Wid = 2
				.X1 = 328 : .X2 = 348
				.Y1 = currTop
				.Y2 = currTop : currTop = currTop + lineHeight
			End With
		Next 

		' Attempt some enhancements to the mainHelp ATX
		' things we always use, and which will not change.
		With mainHelp
			' DocWidth is in twips: the control's pixel width minus 20, times gTwipsPerPixel.
			.docwidth = ((mainHelp.Width - WIDTHFUDGE) * gTwipsPerPixel)
			' Adds bit 8 to Modifications only when it is not already set, so repeated loads do
			' not add it twice.
			If (.Modifications And 8) Then
			Else
				.Modifications = .Modifications + 8
			End If
			.ScrollBarH = 1
			.ScrollBarV = 1
			.WriteProtect = -1
			.ClearAll()
			.CaretWidth = 0
			.FontName = bubbleDefaultFontName
			.FontSize = bblNote.fontSize
			.FontBold = True
			.F2ON = False
			.F3ON = False
			SavedFontColor = mainHelp.FontColor
		End With

		' Attempt some enhancements to the TextAnswer ATX
		' things we always use, and which will not change.

		With TextAnswer
			.docwidth = ((TextAnswer.Width - WIDTHFUDGE) * gTwipsPerPixel)
			.ClearAll()
			.FontName = bubbleDefaultFontName
			.FontSize = bblNote.fontSize
			.FontBold = True
			.F2ON = False
			.F3ON = False
			.Modifications = .Modifications + 2
			.Visible = False : .TabStop = True : .TabIndex = 1
		End With

		textSetup()
		placeDialog(intX1, intY1, intX2, intY2)

	End Sub


	''' <summary>
	''' Only match questions react. Any current selection is cleared first, then a press near a
	''' visible line's free end starts dragging that line, marked by a cross cursor and red
	''' highlight.
	''' </summary>
	Private Sub choiceFrame_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles choiceFrame.MouseDown
		Dim X As Integer = e.Location.X
		Dim Y As Integer = e.Location.Y

		Dim idx As Short

		If bblNote.questFlag <> 5 Then Exit Sub

		'  If a match is in process, turn it off.
		matchLHSHighlight(currMatchLine, saveMatchLineColor)
		matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
		currMatchLine = -1
		matchRHSHit = -1

		'  See if click was in the arrOptCaptions() area.
		If X > arrOptCaption(0).Left + arrOptCaption(0).Width And X < arrOptCaption(bblNote.nChoices).Left And Y > arrOptCaption(0).Top And Y < arrOptCaption(bblNote.nChoices - 1).Top + arrOptCaption(bblNote.nChoices - 1).Height Then
			For idx = 0 To bblNote.nChoices - 1
				If arrMatchLines(idx).Visible Then
					' Both axes must be within mouseFudge. For example, a line end at (210,21) and
					' a press at (215,25) differ by 5 and 4, so the line is grabbed.
					If System.Math.Abs(X - arrMatchLines(idx).X2) < mouseFudge And System.Math.Abs(Y - arrMatchLines(idx).Y2) < mouseFudge Then
						doMatchDrag = True
						Me.Cursor = Cursors.Cross
						currMatchLine = idx
						matchLHSHighlight(idx, System.Drawing.Color.Red)
						Exit Sub
					End If
				End If
			Next 
		End If
	End Sub


	Private Sub choiceFrame_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles choiceFrame.MouseMove
		Dim X As Integer = e.Location.X
		Dim Y As Integer = e.Location.Y

		Dim idx As Short

		If doMatchDrag Then
			' While dragging, the line's free end follows the pointer.
			Call MoveLineStruct(choiceFrame, arrMatchLines(currMatchLine), -1, -1, X, Y)

			'  If we are over an RHS, change the color of the LHS option and turn its line red.
			If X >= arrOptCaption(bblNote.nChoices).Left - mouseFudge And X <= arrOptCaption(bblNote.nChoices).Left + arrOptCaption(bblNote.nChoices).Width + mouseFudge Then
				For idx = 0 To bblNote.nChoices - 1
					If Y >= arrOptCaption(idx + bblNote.nChoices).Top And Y <= arrOptCaption(idx + bblNote.nChoices).Top + arrOptCaption(idx + bblNote.nChoices).Height Then
						If arrOptCaption(idx + bblNote.nChoices).TextLength > 0 Then
							If idx = matchRHSHit Then Exit Sub
							If matchRHSHit > -1 Then matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
							matchRHSHit = idx
							matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
							Exit Sub
						End If
					End If
				Next 
			End If

			'  We were not over an RHS, unhighlight any previously highlighted RHS.
			If matchRHSHit > -1 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				matchRHSHit = -1
			End If
			Exit Sub
		End If

		'  If we are not doing match drags, check for changing to the cross cursor
		' when over a start of a line.
		If bblNote.questFlag = 5 Then
			If X > arrOptCaption(0).Left + arrOptCaption(0).Width And X < arrOptCaption(bblNote.nChoices).Left And Y > arrOptCaption(0).Top And Y < arrOptCaption(bblNote.nChoices - 1).Top + arrOptCaption(bblNote.nChoices - 1).Height Then
				For idx = 0 To bblNote.nChoices - 1
					If arrMatchLines(idx).Visible Then
						If System.Math.Abs(X - arrMatchLines(idx).X2) < mouseFudge And System.Math.Abs(Y - arrMatchLines(idx).Y2) < mouseFudge Then
							Me.Cursor = Cursors.Cross
							Exit Sub
						End If
					End If
				Next 
			End If
		End If

		Me.Cursor = Cursors.Default
	End Sub


	''' <summary>
	''' Ending a drag over a right-hand caption records the match and snaps the line to that
	''' caption. Ending it elsewhere clears the match and returns the line to its stub.
	''' </summary>
	Private Sub choiceFrame_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles choiceFrame.MouseUp

		Me.Cursor = Cursors.Default

		If doMatchDrag Then
			matchLHSHighlight(currMatchLine, saveMatchLineColor)
			If matchRHSHit > -1 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				matchAnswers(currMatchLine) = matchRHSHit
				SetLineToChoice(currMatchLine, matchRHSHit)
				matchRHSHit = -1
			Else
				matchAnswers(currMatchLine) = -1
				UnsetLineChoice(currMatchLine)
			End If
			doMatchDrag = False
			currMatchLine = -1
		Else
			dialogDrag = False
		End If
	End Sub

	''' <summary>
	''' Presses on the form itself first cancel any match selection. A press outside the inner
	''' rectangle starts a window drag from that point.
	''' </summary>
	Private Sub frmBubbleHelp_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y

		If bblNote.questFlag = 5 Then
			matchLHSHighlight(currMatchLine, saveMatchLineColor)
			matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
			currMatchLine = -1
			matchRHSHit = -1
		End If

		If X < dlgLeftEdge Or X > dlgRightEdge Or Y < dlgTopEdge Or Y > dlgBottomEdge Then
			dragX1 = CShort(X)
			dragY1 = CShort(Y)
			dialogDrag = True
		End If
	End Sub

	Private Sub frmBubbleHelp_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Single = eventArgs.X
		Dim Y As Single = eventArgs.Y

		If dialogDrag Then
			' Pointer coordinates are relative to the form, so moving the form by the pointer's
			' offset from the grab point keeps that point under the pointer. For example, a grab
			' at (5,5) and a move to (12,9) shifts the form 7 right and 4 down.
			Me.Left = CInt(Me.Left + (X - dragX1))
			Me.Top = CInt(Me.Top + (Y - dragY1))
		Else
			If X < dlgLeftEdge Or X > dlgRightEdge Or Y < dlgTopEdge Or Y > dlgBottomEdge Then
				Me.Cursor = System.Windows.Forms.Cursors.SizeAll
			Else
				Me.Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
	End Sub

	Private Sub frmBubbleHelp_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
		Me.Cursor = System.Windows.Forms.Cursors.Default
		dialogDrag = False

	End Sub

	''' <summary>
	''' Builds the window shape from textSetup's sizes and placeDialog's tail geometry. doSetRgn
	''' applies it as the window region. doPaint draws on a device context taken from
	''' CreateGraphics: a black frame for the balloon, or white-filled, grey-framed lobes for the
	''' cloud.
	''' </summary>
	Private Sub dlgRegion(ByRef doSetRgn As Boolean, ByRef doPaint As Boolean)
		Dim rgn1 As Integer
		Dim rgn2 As Integer
		Dim rgn3 As Integer
		Dim brBlk As Integer
		Dim brWht As Integer
		Dim result As Integer
		Dim aDC As IntPtr                   ' for the API call
		Dim aGr As System.Drawing.Graphics    ' the graphic area on which to draw
		Dim leftP As Integer
		Dim topP As Integer
		Dim cloudLeftP As Integer
		Dim cloudTopP As Integer
		Dim rectWidth As Integer
		Dim rectHeight As Integer
		Dim rrWidth As Integer
		Dim rrHeight As Integer
		Dim cupLeftP As Short
		Dim cupWidth As Short
		Dim cupHeight As Short
		Dim cupHorizOffset As Short
		Dim cupVertOffset As Short
		Dim cupTopP As Short
		Dim cupTopOffset As Short
		Dim cupRightP As Short
		Dim cupBotP As Short
		Dim i As Short
		Dim numWidthCups As Short
		Dim numHeightCups As Short

		' Get a handle to a device context into which we will be drawing
		aGr = Me.CreateGraphics()
		aDC = aGr.GetHdc
		' Define a top left point and width and height.
		leftP = leftBorder
		topP = topBorder
		rectWidth = roundedRectWidth
		rectHeight = roundedRectHeight
		rrWidth = 50
		rrHeight = 50

		If bubbleShape Then
			' The rounded rect uses 50-pixel corner ellipses. The tail triangle sits at the form
			' corner, outside that rect, and joining it extends the region into the tail.
			rgn1 = CreateRoundRectRgn(leftP, topP, rectWidth + leftP, rectHeight + topP, rrWidth, rrHeight)
			rgn2 = CreatePolygonRgn(bubbleTail(0), 4, 2)

			'  Add the bubble tail to the round rect region
			result = CombineRgn(rgn1, rgn1, rgn2, 2)
			Call DeleteObject(rgn2)

			If doPaint Then
				'  Define a solid black brush and draw the unit shape
				brBlk = CreateSolidBrush(RGB(0, 0, 0))
				result = FrameRgn(aDC.ToInt32, rgn1, brBlk, 1, 1)
				Call DeleteObject(brBlk)
			End If

			'  Finally set the unit window region to the boundary of this round rect plus tail poly
			If doSetRgn Then result = SetWindowRgn(Me.Handle.ToInt32, rgn1, True)

			' rgn1 is deleted when it was only used for painting or when the window rejected it; a
			' region the window accepted must not be deleted here.
			If Not doSetRgn OrElse result = 0 Then Call DeleteObject(rgn1)
		Else
			' The cloud's working area extends 15 pixels past the rect on every side, so the cups
			' reach into the 30-pixel border.
			cloudLeftP = leftP - 15
			cloudTopP = topP - 15
			rectWidth = rectWidth + 30
			rectHeight = rectHeight + 30
			' The longer side gets five cups and the other side as many as fit. For example, a 337
			' × 200 rect grows to 367 × 230: cups 61 pixels, 61 apart across, 230 \ 61 = 3 down,
			' spaced (230 - 122) \ 2 = 54 apart.
			If rectWidth >= rectHeight Then
				cupWidth = (rectWidth + 3) \ 6
				cupHeight = cupWidth
				numWidthCups = 5
				cupHorizOffset = cupWidth
				numHeightCups = rectHeight \ cupHeight
				If numHeightCups < 2 Then
					cupVertOffset = 0
				Else
					cupVertOffset = (rectHeight - cupHeight * 2) \ (numHeightCups - 1)
				End If
			Else
				cupHeight = (rectHeight + 3) \ 6
				cupWidth = cupHeight
				numHeightCups = 5
				cupVertOffset = cupHeight
				numWidthCups = rectWidth \ cupWidth
				If numWidthCups < 2 Then
					cupHorizOffset = 0
				Else
					cupHorizOffset = (rectWidth - cupWidth * 2) \ (numWidthCups - 1)
				End If
			End If

			'  Create a central round rectangle to avoid clipping areas that should not be clipped.
			rgn1 = CreateRoundRectRgn(leftP, topP, rectWidth + leftP - 30, rectHeight + topP - 30, 100, 100)
			If doPaint Then
				'  Define some brushes for drawing the "cloud".
				brBlk = CreateSolidBrush(RGB(128, 128, 128))
				brWht = CreateSolidBrush(RGB(255, 255, 255))
			End If
			'  Create some elliptic regions around the perimeter of the rectangle to make the
			' cloud shape.

			'  Get Top row cup coordinates
			cupTopP = cloudTopP
			If (cupHeight * 2) > rectHeight Then
				cupBotP = cupTopP + rectHeight
			Else
				cupBotP = cupTopP + (cupHeight * 2)
			End If
			cupLeftP = cloudLeftP
			cupRightP = (cupLeftP + (cupWidth * 2))

			'  Define all the cups across the top row of the "cloud"
			cupTopOffset = -5
			For i = 0 To numWidthCups - 1
				rgn2 = CreateEllipticRgn(cupLeftP, cupTopP, cupRightP, cupBotP)
				If doPaint Then
					result = FillRgn(aDC.ToInt32, rgn2, brWht)
					result = FrameRgn(aDC.ToInt32, rgn2, brBlk, 1, 1)
				End If
				result = CombineRgn(rgn1, rgn1, rgn2, 2)
				Call DeleteObject(rgn2)

				'  Increment cup position for next cup
				cupTopOffset = 0 - cupTopOffset
                cupLeftP = cupLeftP + cupHorizOffset
                cupRightP = cupRightP + cupHorizOffset
                cupTopP = cupTopP + cupTopOffset
                cupBotP = cupBotP + cupTopOffset
            Next i

			'  Get right column cup coordinates.
			cupTopOffset = -5
			cupTopP = cloudTopP + cupVertOffset
			cupBotP = cupTopP + (cupHeight * 2)
			cupRightP = rectWidth + cloudLeftP + cupTopOffset
			cupLeftP = cupRightP - (cupWidth * 2)

			'  Define all the cups down the right column of the "cloud"
			For i = 1 To numHeightCups - 1

				rgn2 = CreateEllipticRgn(cupLeftP, cupTopP, cupRightP, cupBotP)
				If doPaint Then
					result = FillRgn(aDC.ToInt32, rgn2, brWht)
					result = FrameRgn(aDC.ToInt32, rgn2, brBlk, 1, 1)
				End If
				result = CombineRgn(rgn1, rgn1, rgn2, 2)
				Call DeleteObject(rgn2)
				'  Increment cup position for next cup
				cupTopOffset = 0 - cupTopOffset
				cupRightP = cupRightP + cupTopOffset
				cupLeftP = cupLeftP + cupTopOffset
				cupTopP = cupTopP + cupVertOffset
				cupBotP = cupBotP + cupVertOffset
			Next i

			'  Get bottom row cup coordinates.
			If numHeightCups > 1 Then
				cupTopOffset = -5
				cupBotP = rectHeight + cloudTopP + cupTopOffset
				cupTopP = cupBotP - (cupHeight * 2)
				cupRightP = rectWidth + cloudLeftP - cupHorizOffset
				cupLeftP = cupRightP - (cupWidth * 2)

				'  Define all the cups across the bottom row of the "cloud"
				For i = 1 To numWidthCups - 1
					rgn2 = CreateEllipticRgn(cupLeftP, cupTopP, cupRightP, cupBotP)
					If doPaint Then
						result = FillRgn(aDC.ToInt32, rgn2, brWht)
						result = FrameRgn(aDC.ToInt32, rgn2, brBlk, 1, 1)
					End If
					result = CombineRgn(rgn1, rgn1, rgn2, 2)
					Call DeleteObject(rgn2)
					'  Increment cup position for next cup
					cupTopOffset = 0 - cupTopOffset
                    cupLeftP = cupLeftP - cupHorizOffset
                    cupRightP = cupRightP - cupHorizOffset
                    cupTopP = cupTopP + cupTopOffset
                    cupBotP = cupBotP + cupTopOffset
                Next i
            End If

			'  Get left column cup coordinates.
			cupTopOffset = 5
			cupBotP = rectHeight + cloudTopP - cupVertOffset
			cupTopP = cupBotP - (cupHeight * 2)
            cupLeftP = cloudLeftP + cupTopOffset
            cupRightP = cupLeftP + (cupWidth * 2)

            '  Define all the cups up the left column of the "cloud"
            For i = 2 To numHeightCups - 1
                rgn2 = CreateEllipticRgn(cupLeftP, cupTopP, cupRightP, cupBotP)
                If doPaint Then
                    result = FillRgn(aDC.ToInt32, rgn2, brWht)
                    result = FrameRgn(aDC.ToInt32, rgn2, brBlk, 1, 1)
                End If
                result = CombineRgn(rgn1, rgn1, rgn2, 2)
                Call DeleteObject(rgn2)
                '  Increment cup position for next cup
                cupTopOffset = 0 - cupTopOffset
				cupRightP = cupRightP + cupTopOffset
				cupLeftP = cupLeftP + cupTopOffset
				cupTopP = cupTopP - cupVertOffset
				cupBotP = cupBotP - cupVertOffset
			Next i

			'  Erase the woolly border lines, leaving the core
			If doPaint Then
				rgn2 = CreateRoundRectRgn(leftP, topP, rectWidth + leftP - 30, rectHeight + topP - 30, 80, 80)
				result = FillRgn(aDC.ToInt32, rgn2, brWht)
				Call DeleteObject(rgn2)
			End If

			'  Now put more cups in for the word balloon tail.
			rgn2 = CreateEllipticRgn(cloudTail(0).left, cloudTail(0).iTop, cloudTail(0).right, cloudTail(0).iBot)
			If doPaint Then
				result = FillRgn(aDC.ToInt32, rgn2, brWht)
				result = FrameRgn(aDC.ToInt32, rgn2, brBlk, 1, 1)
			End If
			For i = 1 To cloudTailPoints
				rgn3 = CreateEllipticRgn(cloudTail(i).left, cloudTail(i).iTop, cloudTail(i).right, cloudTail(i).iBot)
				If doPaint Then
					result = FillRgn(aDC.ToInt32, rgn3, brWht)
					result = FrameRgn(aDC.ToInt32, rgn3, brBlk, 1, 1)
				End If
				result = CombineRgn(rgn2, rgn2, rgn3, 2)
				Call DeleteObject(rgn3)
			Next i

			If doPaint Then
				'  Finally delete the brushes we created
				Call DeleteObject(brWht)
				Call DeleteObject(brBlk)
			End If

			If doSetRgn Then
				result = CombineRgn(rgn1, rgn1, rgn2, 2)
				'  Finally set the unit window region to the boundary of this cloud shape
				result = SetWindowRgn(Me.Handle.ToInt32, rgn1, True)
			End If

			Call DeleteObject(rgn2)
			If Not doSetRgn OrElse result = 0 Then Call DeleteObject(rgn1)
		End If

		' Release the handle we got above.
		' Dispose the Graphics object we created above
		aGr.ReleaseHdc(aDC)
		aGr.Dispose()

	End Sub

	''' <summary>
	''' Every repaint redraws only the outline; the region itself is reapplied on Activated.
	''' </summary>
	Private Sub frmBubbleHelp_Paint(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
		dlgRegion(False, True)
	End Sub

	Private Sub frmBubbleHelp_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
		SpeakingBubbleHelp = False
	End Sub

	''' <summary>
	''' Recolours a whole right-hand caption by selecting all its text and setting ForeColor, then
	''' puts the caret back. Indexes outside 0 to nChoices-1 are ignored, so callers may pass -1 for
	''' none.
	''' </summary>
	Private Sub matchRHSHighlight(ByRef i As Short, ByRef clr As System.Drawing.Color)
		Dim pntX1 As Integer

		If i < 0 Or i >= bblNote.nChoices Then Exit Sub
		With arrOptCaption(i + bblNote.nChoices)
			pntX1 = .SelectionStart : .SelectionStart = 0 : .SelectionLength = .TextLength
			.ForeColor = clr : .SelectionLength = 0 : .SelectionStart = pntX1
		End With
	End Sub

	''' <summary>
	''' Same as matchRHSHighlight for a left-hand caption, and also recolours that caption's match
	''' line.
	''' </summary>
	Private Sub matchLHSHighlight(ByRef i As Short, ByRef clr As System.Drawing.Color)
		Dim pntX1 As Integer

		If i < 0 Or i >= bblNote.nChoices Then Exit Sub
		Call ChangeLineStructColor(choiceFrame, arrMatchLines(i), clr)

		With arrOptCaption(i)
			pntX1 = .SelectionStart : .SelectionStart = 0 : .SelectionLength = .TextLength
			.ForeColor = clr : .SelectionLength = 0 : .SelectionStart = pntX1
		End With
	End Sub

	''' <summary>
	''' Shared key handler for every control on the form. Escape closes (after speech stops), key
	''' code 114 toggles speech, and for match questions Alt+letter and the arrow keys make and
	''' break links.
	''' </summary>
	Private Sub generic_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Dim i As Short
		Dim currChar As Short

		On Error GoTo L1
		'  ESC closes the dialog
		If KeyCode = vbKeyEscape Then
			KeyCode = 0
			stopSpeaking()
			Do While SpeakingBubbleHelp
				System.Windows.Forms.Application.DoEvents()
			Loop
			Me.Close()
			Exit Sub
		End If

		'  This code handles function key requests
		If KeyCode = 114 Then
			'  If this is a match question, remove any highlighting from the lhs or rhs matcher objects
			If bblNote.questFlag = 5 Then
				matchLHSHighlight(currMatchLine, saveMatchLineColor)
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				currMatchLine = -1
				matchRHSHit = -1
			End If
			If SpeakingBubbleHelp Then
				stopSpeaking()
			Else
				speakDialog()
			End If
			Exit Sub
		End If

		' Alt with any key other than code 18 on a match question first looks for a left-hand
		' accelerator and focuses that caption. Its Enter handler then selects the line.
		If KeyCode <> 18 And (Shift And vbOldSchoolAltMask) > 0 And bblNote.questFlag = 5 Then
			'  If this is a match question, check for ALT-key combos for lhs and rhs Objects
			currChar = Asc(LCase(Chr(KeyCode)))
			For i = 0 To bblNote.nChoices - 1
				If currChar = matchLHSAcceleratorKeys(i) Then
					arrOptCaption(i).Focus()
					Exit Sub
				End If
			Next 

			' Right-hand accelerators only act when a left-hand line is selected; they link it
			' immediately.
			If currMatchLine >= 0 Then
				For i = 0 To bblNote.nChoices - 1
					If currChar = matchRHSAcceleratorKeys(i) Then
						matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
						matchRHSHit = i
						matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
						'  Match the connecting line
						matchAnswers(currMatchLine) = matchRHSHit
						SetLineToChoice(currMatchLine, matchRHSHit)
						Exit Sub
					End If
				Next 
			End If

		ElseIf (KeyCode = System.Windows.Forms.Keys.Left Or KeyCode = System.Windows.Forms.Keys.Up Or KeyCode = System.Windows.Forms.Keys.Right Or KeyCode = System.Windows.Forms.Keys.Down) And currMatchLine > -1 Then
			' Right links the line to the right-hand caption with the same index when nothing or
			' the first caption is hit.
			If KeyCode = System.Windows.Forms.Keys.Right And matchRHSHit <= 0 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				matchRHSHit = currMatchLine
				matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
				matchAnswers(currMatchLine) = matchRHSHit
				SetLineToChoice(currMatchLine, matchRHSHit)
			ElseIf KeyCode = System.Windows.Forms.Keys.Left And matchRHSHit >= 0 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				matchAnswers(currMatchLine) = -1
				UnsetLineChoice(currMatchLine)
				matchRHSHit = -1
			ElseIf KeyCode = System.Windows.Forms.Keys.Up And matchRHSHit >= 0 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				UnsetLineChoice(currMatchLine)
				If matchRHSHit > 0 Then
					matchRHSHit = matchRHSHit - 1
				Else
					matchRHSHit = bblNote.nChoices - 1
				End If

				matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
				matchAnswers(currMatchLine) = matchRHSHit
				SetLineToChoice(currMatchLine, matchRHSHit)
			ElseIf KeyCode = System.Windows.Forms.Keys.Down And matchRHSHit >= 0 Then
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				UnsetLineChoice(currMatchLine)
				If matchRHSHit < bblNote.nChoices - 1 Then
					matchRHSHit = matchRHSHit + 1
				Else
					matchRHSHit = 0
				End If

				matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
				matchAnswers(currMatchLine) = matchRHSHit
				SetLineToChoice(currMatchLine, matchRHSHit)
			End If
		End If
		Exit Sub
' Any error raises an assertion and execution continues with the statement after the failing one.
L1:
		Assert(False, "frmBubbleHelp: generic_KeyDown")
		Resume Next
	End Sub

	Private Sub mainHelp_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mainHelp.ClickEvent
		' If a match is in process, turn it off.
		If bblNote.questFlag = 5 Then
			matchLHSHighlight(currMatchLine, saveMatchLineColor)
			matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
			currMatchLine = -1
			matchRHSHit = -1
		End If

		If SpeakingBubbleHelp Then
			stopSpeaking()
		Else
			speakDialog()
		End If
	End Sub

	''' <summary>
	''' Key codes 37 and 38 move focus from the help text to the last choice, and 39 and 40 to the
	''' first. Text answers get focus with the caret at the end and the default font; notes without
	''' choices go to OK if visible, else Cancel. Other keys go to generic_KeyDown.
	''' </summary>
	Private Sub mainHelp_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyDownEvent) Handles mainHelp.KeyDownEvent
		On Error GoTo L0
		If eventArgs.keyCode = 37 Or eventArgs.keyCode = 38 Then
			If bblNote.questFlag = 1 Then
				arrOptAnswer(bblNote.nChoices - 1).Focus()
			ElseIf bblNote.questFlag = 2 Then
				arrCheckAnswer(bblNote.nChoices - 1).Focus()
			ElseIf bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
				With TextAnswer
					.WriteProtect = 2
					.SelStart = .TextLength()
					.SelLength = 0
					.FontName = bubbleDefaultFontName
					.FontSize = bblNote.fontSize
					.FontBold = True
					.Focus()
					.WriteProtect = 0
				End With
			Else
				If OKButton.Visible Then
					OKButton.Focus()
				Else
					btnCancel.Focus()
				End If
			End If
		ElseIf eventArgs.keyCode = 39 Or eventArgs.keyCode = 40 Then
			If bblNote.questFlag = 1 Then
				arrOptAnswer(0).Focus()
			ElseIf bblNote.questFlag = 2 Then
				arrCheckAnswer(0).Focus()
			ElseIf bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
				With TextAnswer
					.WriteProtect = 2
					.SelStart = .TextLength()
					.SelLength = 0
					.FontName = bubbleDefaultFontName
					.FontSize = bblNote.fontSize
					.FontBold = True
					.Focus()
					.WriteProtect = 0
				End With
			Else
				If OKButton.Visible Then
					OKButton.Focus()
				Else
					btnCancel.Focus()
				End If
			End If
		Else
			generic_KeyDown(eventArgs.keyCode, eventArgs.shift)
		End If
		Exit Sub
L0:
		Assert(False, "frmBubbleHelp: mainHelp_KeyDown")
		Resume Next
	End Sub

	Private Sub OKButton_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Enter
		If bblNote.questFlag = 5 Then
			matchLHSHighlight(currMatchLine, saveMatchLineColor)
			matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
			currMatchLine = -1
			matchRHSHit = -1
		End If
	End Sub

	Private Sub OKButton_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles OKButton.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Dim Shift As System.Windows.Forms.Keys = eventArgs.KeyData \ &H10000
		generic_KeyDown(CShort(KeyCode), CShort(Shift))
	End Sub

	''' <summary>
	''' Same focus frame as CheckAnswer_Enter, drawn around the caption that labels the radio
	''' button.
	''' </summary>
	Private Sub OptAnswer_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _OptAnswer_0.Enter, _OptAnswer_1.Enter, _OptAnswer_2.Enter, _OptAnswer_3.Enter, _OptAnswer_4.Enter, _OptAnswer_5.Enter, _OptAnswer_6.Enter, _OptAnswer_7.Enter
		Dim Index As Short = GetObjectIndex(arrOptAnswer, eventSender)

		focusRect.Top = arrOptCaption(Index).Top - 1
		focusRect.Left = arrOptCaption(Index).Left - 1
		focusRect.Height = arrOptCaption(Index).Height + 2
		focusRect.Width = arrOptCaption(Index).Width + 2
		focusRect.Visible = True
		arrOptCaption(Index).BringToFront()

	End Sub
	Private Sub OptAnswer_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _OptAnswer_0.KeyDown, _OptAnswer_1.KeyDown, _OptAnswer_2.KeyDown, _OptAnswer_3.KeyDown, _OptAnswer_4.KeyDown, _OptAnswer_5.KeyDown, _OptAnswer_6.KeyDown, _OptAnswer_7.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Dim Shift As System.Windows.Forms.Keys = eventArgs.KeyData \ &H10000
		generic_KeyDown(CShort(KeyCode), CShort(Shift))
	End Sub

	Private Sub OptAnswer_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _OptAnswer_0.Leave, _OptAnswer_1.Leave, _OptAnswer_2.Leave, _OptAnswer_3.Leave, _OptAnswer_4.Leave, _OptAnswer_5.Leave, _OptAnswer_6.Leave, _OptAnswer_7.Leave
		focusRect.Visible = False
	End Sub

	''' <summary>
	''' For radio and check questions, focus is forwarded to the button in the same slot, so Tab and
	''' clicks end on the real control. For match questions, a left-hand caption becomes the
	''' selected line and its current link, if any, is shown in red.
	''' </summary>
	Private Sub optionCaption_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _OptionCaption_0.Enter
		Dim Index As Short = GetObjectIndex(arrOptCaption, eventSender)

		On Error GoTo L0
		If bblNote.questFlag = 1 Then
			arrOptAnswer(Index).Focus()
		ElseIf bblNote.questFlag = 2 Then
			arrCheckAnswer(Index).Focus()
		ElseIf bblNote.questFlag = 5 Then
			If Index < bblNote.nChoices Then
				matchLHSHighlight(currMatchLine, saveMatchLineColor)
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				currMatchLine = Index
				matchLHSHighlight(currMatchLine, System.Drawing.Color.Red)
				If matchAnswers(currMatchLine) > -1 Then
					matchRHSHit = matchAnswers(currMatchLine)
					matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
				Else
					matchRHSHit = -1
				End If
			End If
		End If
		Exit Sub
L0:
		Assert(False, "optionCaption_GotFocus")
		Resume Next
	End Sub

	''' <summary>
	''' Clicking a left-hand caption selects it (no change if already selected). Clicking a
	''' right-hand caption with a line selected unlinks it when already linked there, or re-links
	''' the line to the clicked caption.
	''' </summary>
	Private Sub optionCaption_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _OptionCaption_0.MouseClick
		Dim Index As Short = GetObjectIndex(arrOptCaption, eventSender)
		If bblNote.questFlag = 5 Then
			If Index < bblNote.nChoices Then
				If Index = currMatchLine Then
					Exit Sub
				End If
				matchLHSHighlight(currMatchLine, saveMatchLineColor)
				matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
				currMatchLine = Index
				matchLHSHighlight(currMatchLine, System.Drawing.Color.Red)
				If matchAnswers(currMatchLine) > -1 Then
					matchRHSHit = matchAnswers(currMatchLine)
					matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
				Else
					matchRHSHit = -1
				End If
			Else
				If currMatchLine > -1 Then
					If matchAnswers(currMatchLine) = Index - bblNote.nChoices Then
						' De-Match Currently matched line
						matchRHSHighlight(Index - bblNote.nChoices, saveMatchRHSColor)
						matchAnswers(currMatchLine) = -1
						UnsetLineChoice(currMatchLine)
						matchRHSHit = -1
					Else
						' Set the values for a new match
						matchRHSHighlight(matchRHSHit, saveMatchRHSColor)
						matchAnswers(currMatchLine) = -1
						UnsetLineChoice(currMatchLine)
						matchRHSHit = Index - bblNote.nChoices
						matchLHSHighlight(currMatchLine, System.Drawing.Color.Red)
						matchRHSHighlight(matchRHSHit, System.Drawing.Color.Red)
						matchAnswers(currMatchLine) = matchRHSHit
						SetLineToChoice(currMatchLine, matchRHSHit)
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Clicking a check-box caption flips its box and redraws the focus frame. Radio captions need
	''' nothing here because their Enter handler already focuses the button.
	''' </summary>
	Private Sub optionCaption_MouseUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles _OptionCaption_0.MouseUp
		Dim Index As Short = GetObjectIndex(arrOptCaption, eventSender)
		If bblNote.questFlag = 1 Then
		ElseIf bblNote.questFlag = 2 Then
			If arrCheckAnswer(Index).CheckState = System.Windows.Forms.CheckState.Checked Then
				arrCheckAnswer(Index).CheckState = System.Windows.Forms.CheckState.Unchecked
			Else
				arrCheckAnswer(Index).CheckState = System.Windows.Forms.CheckState.Checked
			End If
			CheckAnswer_Enter(arrCheckAnswer(Index), New System.EventArgs)
		End If
	End Sub

	Private Sub optionCaption_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles _OptionCaption_0.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Dim Shift As Short = CShort(eventArgs.KeyData \ &H10000)
		generic_KeyDown(CShort(KeyCode), Shift)
	End Sub

	Private Sub frmBubbleHelp_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
		Dim Shift As System.Windows.Forms.Keys = eventArgs.KeyData \ &H10000
		generic_KeyDown(CShort(KeyCode), CShort(Shift))
	End Sub

	''' <summary>
	''' Answers are encoded as a comma-terminated index list: the first checked radio ("2,"), every
	''' checked box ("0,2,"), or one right-hand index per left-hand caption with -1 for unlinked
	''' ("1,-1,0,"). Text questions store the raw text.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim answerList As String
		Dim i As Short

		answerList = ""
		If bblNote.questFlag = 1 Then
			For i = 0 To bblNote.nChoices - 1
				If arrOptAnswer(i).Checked Then
					answerList = CStr(i) & ","
					Exit For
				End If
			Next 
		ElseIf bblNote.questFlag = 2 Then
			For i = 0 To bblNote.nChoices - 1
				If arrCheckAnswer(i).CheckState = System.Windows.Forms.CheckState.Checked Then answerList = answerList & CStr(i) & ","
			Next 
		ElseIf bblNote.questFlag = 5 Then
			answerList = ""
			For i = 0 To bblNote.nChoices - 1
				answerList = answerList & CStr(matchAnswers(i)) & ","
			Next 
		ElseIf bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
			answerList = TextAnswer.Text
		End If
		bblNote.strAnswer = answerList
		' newNoteText is built before closing, so GetNewNoteText returns it once showBubbleHelp
		' has returned True.
		newNoteText = modBubbleNote.EncodeBubbleNote(bblNote)

		'Stop reading if user clicks "OK" while it is still reading
		'(Possibly after responding to a multiple-choice question)
		stopSpeaking()
		okHit = True
		Do While SpeakingBubbleHelp
			System.Windows.Forms.Application.DoEvents()
		Loop
		Me.Close()

	End Sub

	Public Function GetNewNoteText() As String
		Return newNoteText
	End Function

	Private Sub TextAnswer_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextAnswer.ClickEvent
		stopSpeaking()
	End Sub

	Private Sub TextAnswer_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_KeyDownEvent) Handles TextAnswer.KeyDownEvent
		generic_KeyDown(eventArgs.keyCode, eventArgs.shift)
	End Sub


	''' <summary>
	''' One-line answers keep their very wide document so typing scrolls instead of wrapping, and
	''' Enter is swallowed by zeroing keyAscii. Multi-line answers get a DocWidth of 6000.
	''' </summary>
	Private Sub TextAnswer_KeyPressEvent(ByVal sender As Object, ByVal e As AxATX45Lib._DATX45Events_KeyPressEvent) Handles TextAnswer.KeyPressEvent
		If bblNote.questFlag = 3 Then
			With TextAnswer
				.DocWidth = (mainHelp.DocWidth * 100)
			End With
		Else
			TextAnswer.DocWidth = 6000
		End If
		If e.keyAscii = vbKeyReturn And bblNote.questFlag = 3 Then
			e.keyAscii = 0
		End If
	End Sub


	''' <summary>
	''' True only when the last character is one of . ? ! , ; :, and False for an empty string.
	''' speakDialog uses it to avoid adding a second full stop.
	''' </summary>
	Private Function endsWithPunct(ByVal myStr As String) As Boolean
		Dim strLen As Short
		Dim i As String

		endsWithPunct = False

		strLen = Len(myStr)
		If strLen <= 0 Then Exit Function

		i = Mid(myStr, strLen, 1)
		If i = "." Or i = "?" Or i = "!" Or i = "," Or i = ";" Or i = ":" Then
			endsWithPunct = True
		End If

	End Function

	''' <summary>
	''' Builds markedTTSStr as keyword, help text, choice captions (both columns for match
	''' questions) or typed answer, with " \mrk=1776\ " between parts. bubbleHelpBookmark treats
	''' that mark as the end of a part. It then starts highlighting at the first part and begins
	''' speech.
	''' </summary>
	Private Sub speakDialog()

		Dim tmpBonA As Short
		Dim tmpStr As String
		Dim speechStr As String
		Dim i As Short


		' All reading state is reset, and nxtMark will search from the start of the new string.
		readingWord = False
		SpellingWord = False
		readingMain = False
		readingOptions = 0
		readingTextAnswer = False

		markedTTSStr = ""
		definitionTextStart = 0
		definitionStrMarkStart = 1

		If Me.Visible Then

			'  First read the word
			If keyLen > 0 Then
				If (spellKeyword) Then
					tmpStr = TTSSpell(bblNote.strKeyword)
					'  Replace all occurances of "," with ", " for wordspeak people.
					Do
						i = InStr(tmpStr, GetMsg(2054))
						If i = 0 Then Exit Do
						tmpStr = Mid(tmpStr, 1, i - 1) & GetMsg(2053) & VB.Right(tmpStr, Len(tmpStr) - i - 21)
					Loop
					frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
					frmInvisibleControls.InsertMarksOCX.FirstMark = 0
					frmInvisibleControls.InsertMarksOCX.FinalBookmark = True
					frmInvisibleControls.InsertMarksOCX.Ctltext = tmpStr
					tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText
					' The spelled form reads as the keyword, mark 1, the letters, then the keyword
					' again. A comma and final full stop are added only when the keyword lacks its
					' own ending punctuation.
					If endsWithPunct(bblNote.strKeyword) = True Then
						markedTTSStr = bblNote.strKeyword & " \mrk=1\ " & tmpStr & " " & bblNote.strKeyword
					Else
						markedTTSStr = bblNote.strKeyword & ", \mrk=1\ " & tmpStr & " " & bblNote.strKeyword & ". "
					End If
				Else
					'  Do repeat of word, with all highlights
					frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
					frmInvisibleControls.InsertMarksOCX.FirstMark = 0
					frmInvisibleControls.InsertMarksOCX.FinalBookmark = False
					frmInvisibleControls.InsertMarksOCX.Ctltext = bblNote.strKeyword
					tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText
					If endsWithPunct(bblNote.strKeyword) = True Then
						markedTTSStr = tmpStr
					Else
						markedTTSStr = tmpStr & ". "
					End If
				End If
			End If

			'  If there is more, say ", <main help string>. <word>"
			If helpLen > 0 Then
				tmpStr = bblNote.strHelp
				If bblNote.HasImageCaption Then
					' With an image caption, the spoken text is taken from the control itself with
					' the keyword's characters removed.
					tmpStr = mainHelp.Text.Remove(0, Len(bblNote.strKeyword)).Trim
				End If

				frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
				frmInvisibleControls.InsertMarksOCX.FirstMark = 0
				frmInvisibleControls.InsertMarksOCX.FinalBookmark = False
				frmInvisibleControls.InsertMarksOCX.Ctltext = tmpStr
				tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText

				If bblNote.HasImageCaption Then
					' Each @ in the marked text is replaced by the image caption, followed by a
					' full stop unless the caption already ends in punctuation.
					tmpStr = tmpStr.Replace("@", $"{bblNote.imageCaption}{If(endsWithPunct(bblNote.imageCaption), String.Empty, ".")}")
				End If

				If Len(markedTTSStr) > 0 Then
					markedTTSStr = markedTTSStr & " \mrk=1776\ "
				End If
				' Example: a 4-letter keyword puts the help text at offset 9 in mainHelp.
				If keyLen > 0 Then
					definitionTextStart = keyLen + 5

					If spellKeyword Then
						'  Special sub case- if we are reading the keyword out as individual letternames
						' then definitionStrMarkStart starts pointing after all the letter marks.
						definitionStrMarkStart = Len(markedTTSStr)
					End If
				End If
				If endsWithPunct(bblNote.strHelp) = True Then
					markedTTSStr = markedTTSStr & tmpStr
				Else
					markedTTSStr = markedTTSStr & tmpStr & ". "
				End If
			End If

			'  if there is more, say ". <answer choice string>"
			If (bblNote.questFlag = 1 Or bblNote.questFlag = 2 Or bblNote.questFlag = 5) And bblNote.nChoices > 0 Then
				For tmpBonA = 0 To bblNote.nChoices - 1

					speechStr = arrOptCaption(tmpBonA).Text
					frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
					frmInvisibleControls.InsertMarksOCX.FirstMark = 0
					frmInvisibleControls.InsertMarksOCX.FinalBookmark = False
					frmInvisibleControls.InsertMarksOCX.Ctltext = speechStr
					tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText

					If Len(markedTTSStr) > 0 Then
						markedTTSStr = markedTTSStr & " \mrk=1776\ "
					End If
					If endsWithPunct(speechStr) = True Then
						markedTTSStr = markedTTSStr & " " & tmpStr
					Else
						markedTTSStr = markedTTSStr & " " & tmpStr & ". "
					End If
				Next tmpBonA

				If bblNote.questFlag = 5 Then
					For tmpBonA = 0 To bblNote.nChoices - 1
						speechStr = arrOptCaption(tmpBonA + bblNote.nChoices).Text
						frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
						frmInvisibleControls.InsertMarksOCX.FirstMark = 0
						frmInvisibleControls.InsertMarksOCX.FinalBookmark = False
						frmInvisibleControls.InsertMarksOCX.Ctltext = speechStr
						tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText
						If Len(markedTTSStr) > 0 Then
							markedTTSStr = markedTTSStr & " \mrk=1776\ "
						End If
						If endsWithPunct(speechStr) = True Then
							markedTTSStr = markedTTSStr & " " & tmpStr
						Else
							markedTTSStr = markedTTSStr & " " & tmpStr & ". "
						End If
					Next tmpBonA
				End If
			ElseIf bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
				If TextAnswer.TextLength() > 0 Then
					frmInvisibleControls.InsertMarksOCX.RepeatLimit = 1000
					frmInvisibleControls.InsertMarksOCX.FirstMark = 0
					frmInvisibleControls.InsertMarksOCX.FinalBookmark = False
					frmInvisibleControls.InsertMarksOCX.Ctltext = TextAnswer.Text
					tmpStr = frmInvisibleControls.InsertMarksOCX.MarkedText
					If Len(markedTTSStr) > 0 Then
						markedTTSStr = markedTTSStr & " \mrk=1776\ "
					End If
					markedTTSStr = markedTTSStr & tmpStr
				End If
			End If

			' Volume goes to 0 when audible bubble reading is not enabled or silentRead is set, so
			' only the highlights run. Otherwise, the saved volume is restored if global silent
			' reading had lowered it.
			If Len(markedTTSStr) > 0 Then
                SwitchSpeakerLanguage(gReadingLanguage, False)

                ' Turn on highlight for Windowed views.
				startReadingHighlightsKeyword()

                If FeatureLocks.gTTBubbleNoteAudibleReading AndAlso Not silentRead Then
                    If gSilentReading Then ChangeVolume(gVolume)
                Else
                    ChangeVolume(0)
                End If
                SpeakingBubbleHelp = True

                ' Start TTSing the notetext.
                TTSspeakCorrected(markedTTSStr)

            End If
		End If
	End Sub

	'  The following are routines for handling timed highlighting of text.
	Private Sub bbDlgHighlightUnit(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByRef st As Integer, ByRef ln As Integer, ByRef highlightOn As Boolean)
		Dim tmp1 As Integer
		Dim tmp2 As Integer
        Dim clr As System.Drawing.Color


        If highlightOn Then
            clr = System.Drawing.ColorTranslator.FromOle(GetColor((gSectionColor)))
        ElseIf gTextHighlightMode = 0 Then
            clr = SavedFontColor
        End If

        ATXCtrl.WriteProtect = 2
        tmp1 = ATXCtrl.SelStart
        tmp2 = ATXCtrl.SelLength
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = st
        ATXCtrl.SelLength = ln
        If gTextHighlightMode = 0 Then
            If highlightOn Then
                ATXCtrl.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor((gSectionColor)))
            Else
                ATXCtrl.FontColor = SavedFontColor
            End If
        Else
            If highlightOn Then
                ATXCtrl.FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor((gSectionColor)))
            Else
                ATXCtrl.FontBackColor = SavedFontBackColor
            End If
        End If
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = tmp1
        ATXCtrl.SelLength = tmp2
        ATXCtrl.WriteProtect = -1

    End Sub

    ''' <summary>
    ''' RichTextBox counterpart of bbDlgHighlightUnit. In modes other than 0 it sets the whole box's
    ''' BackColor and, when switching off, puts the span's text colour back.
    ''' </summary>
    Private Sub bbDlgHighlightRTBUnit(ByRef rtb As System.Windows.Forms.RichTextBox, ByRef st As Integer, ByRef ln As Integer, ByRef highlightOn As Boolean)
        Dim tmp1 As Integer
        Dim tmp2 As Integer
        Dim clr As System.Drawing.Color

        If highlightOn Then
            clr = System.Drawing.ColorTranslator.FromOle(GetColor((gSectionColor)))
        ElseIf gTextHighlightMode = 0 Then
            clr = SavedRTBFontColor
        Else
            clr = SavedRTBFontBackColor
        End If
        tmp1 = rtb.SelectionStart
        tmp2 = rtb.SelectionLength
        rtb.SelectionStart = st
        rtb.SelectionLength = ln
        If gTextHighlightMode = 0 Then
            rtb.SelectionColor = clr
        Else
            rtb.BackColor = clr
        End If
        If (Not highlightOn) And gTextHighlightMode <> 0 Then
            rtb.SelectionColor = SavedRTBFontColor
        End If
        rtb.SelectionStart = tmp1
        rtb.SelectionLength = tmp2

    End Sub

    ''' <summary>
    ''' Colours one word and leaves the caret at its start with no selection. Horizontal scroll is
    ''' reset to 0 so the start of the text stays in view.
    ''' </summary>
    Private Sub bbDlgHighlightWord(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByRef st As Integer, ByRef WLen As Integer, ByRef clr As Integer)

        ATXCtrl.WriteProtect = 2
		ATXCtrl.SelLength = 0
		ATXCtrl.SelStart = st
		ATXCtrl.SelLength = WLen
		If gTextHighlightMode = 0 Then
			ATXCtrl.FontColor = System.Drawing.ColorTranslator.FromOle(clr)
		Else
			ATXCtrl.FontBackColor = System.Drawing.ColorTranslator.FromOle(clr)
		End If
		ATXCtrl.SelLength = 0
		ATXCtrl.SelStart = st
        ATXCtrl.SelLength = 0
        ATXCtrl.ScrollHorz = 0
        ATXCtrl.WriteProtect = -1

	End Sub
    Private Sub bbDlgHighlightRTBWord(ByRef rtb As System.Windows.Forms.RichTextBox, ByRef st As Integer, ByRef WLen As Integer, ByRef clr As Integer)
        rtb.SelectionLength = 0
        rtb.SelectionStart = st
        rtb.SelectionLength = WLen
        rtb.SelectionColor = System.Drawing.ColorTranslator.FromOle(clr)
        rtb.SelectionLength = 0
        rtb.SelectionStart = st
        rtb.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Returns the number in the next "\mrk=n\" at or after definitionStrMarkStart and advances
    ''' that position past it, or returns 0 when none remains. Example: in "ab \mrk=12\ cd" the tag
    ''' is found at 4, the digits run from 9 up to the backslash at 11, and 12 is returned.
    ''' </summary>
    Private Function nxtMark() As Short
        Dim IMrkA As Short
        Dim IMrkZ As Short
        Dim tmp As String

        nxtMark = 0
        IMrkA = InStr(definitionStrMarkStart, markedTTSStr, "\mrk=", CompareMethod.Text)
        If IMrkA > 0 Then
            IMrkA = IMrkA + 5
            definitionStrMarkStart = IMrkA
            IMrkZ = InStr(IMrkA, markedTTSStr, "\", CompareMethod.Text)
            If IMrkZ > 0 Then
                tmp = Mid(markedTTSStr, IMrkA, IMrkZ - IMrkA)
                nxtMark = CShort(tmp)
            End If
        End If
    End Function

	''' <summary>
	''' Spelling highlights the whole keyword and lets each mark step one letter. Otherwise the
	''' first mark gives the first word's length, taken as mark - 1 or the whole keyword when the
	''' mark is 1776 or missing. With no keyword, reading starts at the help text.
	''' </summary>
	Private Sub startReadingHighlightsKeyword()
		Dim tmp1 As Short

		If keyLen > 0 Then
			If spellKeyword Then
				'  See if there is a mark at the start of this word.
				lastHighlightStart = -1
				lastHighlightLen = 1
				bbDlgHighlightUnit(mainHelp, 0, keyLen, True)
				SpellingWord = True
			Else
				' We do not want progressive spelling, let the tts insertmarks return
				' a sequence of marks for us.
				'  Set up highlights for start of word.
				lastHighlightStart = 0
				tmp1 = nxtMark()
				If tmp1 = 1776 Or tmp1 = 0 Then
					lastHighlightLen = keyLen
				Else
					lastHighlightLen = tmp1 - 1
				End If
				bbDlgHighlightUnit(mainHelp, 0, keyLen, True)
				bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
				readingWord = True
			End If
		Else
			startReadingHighlightsMain()
		End If
	End Sub

	''' <summary>
	''' Highlights the help text from definitionTextStart as a section and its first word, then sets
	''' readingMain. With no help text it falls through to the captions.
	''' </summary>
	Private Sub startReadingHighlightsMain()
		Dim tmp1 As Short

		If helpLen > 0 Then
			readingMain = True
			lastHighlightStart = definitionTextStart
			bbDlgHighlightUnit(mainHelp, lastHighlightStart, mainHelp.TextLength() - keyLen, True)
			tmp1 = nxtMark()
			If tmp1 = 1776 Or tmp1 = 0 Then
				lastHighlightLen = mainHelp.TextLength() - lastHighlightStart
			Else
				lastHighlightLen = tmp1 - 1
			End If
			bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
		Else
			startReadingHighlightsOptions()
		End If
	End Sub

    ''' <summary>
    ''' Last stage: highlights the typed answer if there is one. It does not fall through further.
    ''' </summary>
    Private Sub startReadingHighlightsTextAnswer()
        Dim tmp1 As Short

        If bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
            If TextAnswer.TextLength > 0 Then
                bbDlgHighlightUnit(TextAnswer, 0, TextAnswer.TextLength(), True)
                lastHighlightStart = 0
                tmp1 = nxtMark()
                If tmp1 = 1776 Or tmp1 = 0 Then
                    lastHighlightLen = TextAnswer.TextLength() - lastHighlightStart
                Else
                    lastHighlightLen = tmp1 - 1
                End If
                bbDlgHighlightWord(TextAnswer, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
                readingTextAnswer = True
            End If
        End If
    End Sub

	''' <summary>
	''' Starts the caption stage with caption 0 and sets readingOptions to 1; later captions follow
	''' on each 1776 mark. Without choices it falls through to the typed answer.
	''' </summary>
	Private Sub startReadingHighlightsOptions()
		Dim tmp1 As Short

        If (bblNote.questFlag = 1 Or bblNote.questFlag = 2 Or bblNote.questFlag = 5) And bblNote.nChoices > 0 Then
            bbDlgHighlightRTBUnit(arrOptCaption(0), 0, arrOptCaption(0).TextLength, True)
            lastHighlightStart = 0
            tmp1 = nxtMark()
            If tmp1 = 1776 Or tmp1 = 0 Then
                lastHighlightLen = arrOptCaption(0).TextLength - lastHighlightStart
            Else
                lastHighlightLen = tmp1 - 1
            End If
            bbDlgHighlightRTBWord(arrOptCaption(0), lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
            readingOptions = 1
        Else
            startReadingHighlightsTextAnswer()
        End If
    End Sub

	''' <summary>
	''' Receives each spoken mark and advances the active stage. A 1776 mark ends the current part
	''' and starts the next. Any other mark turns the current word back to the section colour and
	''' finds the next word. The code treats mark numbers as 1-based character positions, so a word
	''' at 4 followed by mark 9 is 4 long.
	''' </summary>
	Public Sub bubbleHelpBookmark(ByRef markNum As Integer)
		Dim tmp1 As Short
		Dim tmp2 As Short

		On Error GoTo L0
		If readingWord Then
			If markNum = 1776 Then
				'  If the end of the word is reached, start reading the help.
				readingWord = False
				bbDlgHighlightUnit(mainHelp, 0, keyLen, False)
				startReadingHighlightsMain()
			Else
				'  The end of the word has not yet been reached.
				'  Highlight the current character of the word.
				bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gSectionColor)))
				'  Get the next mark. it should be the end of the next word.
				lastHighlightStart = lastHighlightStart + lastHighlightLen + 1
				tmp1 = nxtMark()
				If tmp1 = 1776 Or tmp1 = 0 Then
					'  If there are no more marks, then that implies that the last mark
					' was the last one in the help text.
					lastHighlightLen = keyLen - lastHighlightStart
				Else
					' Make the length be one character less than the next mark.
					lastHighlightLen = tmp1 - 1 - lastHighlightStart
				End If
				'  highlight the next char
				bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
			End If
		ElseIf SpellingWord Then
			If markNum = 1776 Then
				'  If the end of the word is reached, start reading the help.
				SpellingWord = False
				bbDlgHighlightUnit(mainHelp, 0, keyLen, False)
				startReadingHighlightsMain()
			Else
				'  The end of the word has not yet been reached.
				'  Highlight the current character of the word.
				If lastHighlightStart > -1 Then bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gSectionColor)))
				' Each letter mark moves the highlight one character on; past the keyword's end
				' nothing new is highlighted.
				lastHighlightStart = lastHighlightStart + 1
				If lastHighlightStart < keyLen Then bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
			End If
        ElseIf readingMain Then
            bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gSectionColor)))
            If markNum = 1776 Then
                bbDlgHighlightUnit(mainHelp, 0, mainHelp.TextLength, False)

                readingMain = False
                startReadingHighlightsOptions()
            Else
                lastHighlightStart = lastHighlightStart + lastHighlightLen + 1
                tmp1 = nxtMark()
                If tmp1 = 1776 Or tmp1 = 0 Then
                    lastHighlightLen = mainHelp.TextLength() - lastHighlightStart
                Else
                    ' Main-text marks count from the help text's start, so definitionTextStart is
                    ' added. For example, with offset 9, a word at 13 and next mark 10, the length
                    ' is 10 + 9 - 1 - 13 = 5.
                    lastHighlightLen = tmp1 + definitionTextStart - 1 - lastHighlightStart
                End If
                bbDlgHighlightWord(mainHelp, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
            End If
        ElseIf readingOptions > 0 Then
            If markNum = 1776 Then
                bbDlgHighlightRTBUnit(arrOptCaption(readingOptions - 1), 0, arrOptCaption(readingOptions - 1).TextLength, False)
                If bblNote.questFlag = 5 Then
                    tmp1 = bblNote.nChoices * 2
                Else
                    tmp1 = bblNote.nChoices
                End If

                ' Match questions read both columns, so the limit is 2 × nChoices captions before
                ' moving to the typed answer.
                If readingOptions < tmp1 Then
                    bbDlgHighlightRTBUnit(arrOptCaption(readingOptions), 0, arrOptCaption(readingOptions).TextLength, True)
                    lastHighlightStart = 0
                    tmp2 = nxtMark()
                    If tmp2 = 1776 Or tmp2 = 0 Then
                        lastHighlightLen = arrOptCaption(readingOptions).TextLength - lastHighlightStart
                    Else
                        lastHighlightLen = tmp2 - 1
                    End If
                    bbDlgHighlightRTBWord(arrOptCaption(readingOptions), lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))

                    readingOptions += 1
                Else
                    readingOptions = 0

                    startReadingHighlightsTextAnswer()
                End If
            Else
                bbDlgHighlightRTBWord(arrOptCaption(readingOptions - 1), lastHighlightStart, lastHighlightLen, GetColor((0)))
                lastHighlightStart = lastHighlightStart + lastHighlightLen + 1
                tmp2 = nxtMark()
                If tmp2 = 1776 Or tmp2 = 0 Then
                    lastHighlightLen = arrOptCaption(readingOptions - 1).TextLength - lastHighlightStart
                Else
                    lastHighlightLen = tmp2 - 1 - lastHighlightStart
                End If
                bbDlgHighlightRTBWord(arrOptCaption(readingOptions - 1), lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
            End If
        ElseIf readingTextAnswer Then
            bbDlgHighlightWord(TextAnswer, lastHighlightStart, lastHighlightLen, GetColor((gSectionColor)))
            If markNum = 1776 Then
                bbDlgHighlightUnit(TextAnswer, 0, TextAnswer.TextLength(), False)
                readingTextAnswer = False
            Else
                lastHighlightStart = lastHighlightStart + lastHighlightLen + 1
                tmp2 = nxtMark()
                If tmp2 = 1776 Or tmp2 = 0 Then
                    lastHighlightLen = TextAnswer.TextLength() - lastHighlightStart
                Else
                    lastHighlightLen = tmp2 - 1 - lastHighlightStart
                End If
                bbDlgHighlightWord(TextAnswer, lastHighlightStart, lastHighlightLen, GetColor((gWordColor)))
            End If
        End If
        Exit Sub
L0:
        Assert(False, "bubbleHelpBookmark")
        Resume Next
    End Sub

	''' <summary>
	''' Clears SpeakingBubbleHelp, which ends the wait loops in the close paths. While visible, it
	''' removes all highlighting and gives a text answer focus with the caret at its end.
	''' </summary>
	Public Sub bubbleHelpSpeechStopped()
		Dim i As Short

		On Error GoTo L0
        SpeakingBubbleHelp = False

        If Me.Visible Then
            bbDlgHighlightUnit(mainHelp, 0, mainHelp.TextLength(), False)

            If (bblNote.questFlag = 1 Or bblNote.questFlag = 2) And bblNote.nChoices > 0 Then
                For i = 0 To bblNote.nChoices - 1
                    bbDlgHighlightRTBUnit(arrOptCaption(i), 0, arrOptCaption(i).TextLength, False)
                Next
            End If

            If bblNote.questFlag = 5 And bblNote.nChoices > 0 Then
                For i = 0 To bblNote.nChoices * 2 - 1
                    bbDlgHighlightRTBUnit(arrOptCaption(i), 0, arrOptCaption(i).TextLength, False)
                Next
            End If

            If bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
                bbDlgHighlightUnit(TextAnswer, 0, TextAnswer.TextLength(), False)
            End If

            If bblNote.questFlag = 3 Or bblNote.questFlag = 4 Then
                With TextAnswer
                    .WriteProtect = 2
                    .SelStart = .TextLength()
                    .SelLength = 0
                    .FontName = bubbleDefaultFontName
                    .FontSize = bblNote.fontSize
                    .FontBold = True
                    .Focus()
                    .WriteProtect = 0
                End With
            End If
        End If
        Exit Sub
L0:
        Assert(False, "bubbleHelpSpeechStopped")
        Resume Next
    End Sub

	''' <summary>
	''' Puts the saved volume back in the same cases where speakDialog had set it to 0.
	''' </summary>
	Private Sub stopSpeaking()
		TTSshutup()
        If Not FeatureLocks.gTTBubbleNoteAudibleReading OrElse silentRead Then
            ChangeVolume(gVolume)
        End If
    End Sub

	''' <summary>
	''' One-shot: the timer disables itself on its first tick and, if the note asks for it, starts
	''' speech once the dialog is showing.
	''' </summary>
	Private Sub speakDialogTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles speakDialogTimer.Tick
		If Not Me.Visible Then
			speakDialogTimer.Enabled = False
		Else
			speakDialogTimer.Enabled = False
			If speakOnOpen Then
				speakDialog()
			End If
		End If
	End Sub

	''' <summary>
	''' Moves the line's free end to 4 pixels left of the chosen right-hand caption, at its vertical
	''' centre.
	''' </summary>
	Private Sub SetLineToChoice(ByVal idxLine As Short, ByVal idxChoice As Short)
		Dim X1 As Integer
		Dim Y1 As Integer

		' Get the coordinates of the RHS choice
		X1 = arrOptCaption(idxChoice + bblNote.nChoices).Left - 4
		Y1 = CInt(arrOptCaption(idxChoice + bblNote.nChoices).Top + (arrOptCaption(idxChoice + bblNote.nChoices).Height / 2))

		'  Move the line appropriately
		Call MoveLineStruct(choiceFrame, arrMatchLines(idxLine), -1, -1, X1, Y1)
	End Sub

	Private Sub UnsetLineChoice(ByVal idxLine As Short)
		Call MoveLineStruct(choiceFrame, arrMatchLines(idxLine), -1, -1, origLineX2(idxLine), origLineY2(idxLine))
	End Sub

	''' <summary>
	''' Any layout pass that changes the sizes textSetup recorded is undone here; recorded values of
	''' 0 are ignored.
	''' </summary>
	Private Sub frmBubbleHelp_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
		If mainHelpHeightDamnIt <> 0 And mainHelp.Height <> mainHelpHeightDamnIt Then
			mainHelp.Height = mainHelpHeightDamnIt
		End If

		If mainHelpWidthDamnIt <> 0 And mainHelp.Width <> mainHelpWidthDamnIt Then
			mainHelp.Width = mainHelpWidthDamnIt
		End If

		If textAnswerHeightDamnIt <> 0 And TextAnswer.Height <> textAnswerHeightDamnIt Then
			TextAnswer.Height = textAnswerHeightDamnIt
		End If

		If textAnswerWidthDamnIt <> 0 And TextAnswer.Width <> textAnswerWidthDamnIt Then
			TextAnswer.Width = textAnswerWidthDamnIt
		End If

	End Sub

	''' <summary>
	''' All eight line entries are drawn on every repaint of choiceFrame.
	''' </summary>
	Private Sub choiceFrame_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles choiceFrame.Paint
		Dim idx As Integer
		Dim cnt As Integer = UBound(arrMatchLines)
		For idx = 0 To cnt
			DrawLineStruct(e.Graphics, arrMatchLines(idx))
		Next
	End Sub


End Class
