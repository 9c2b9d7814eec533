Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.ControlChars
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Drawing.Imaging
Partial Module Highlight

	Function ForeignLangAtCaret(ByVal DocTag As Short) As Short
		'DESCRIPTION:   Return the langid embedded into the
		'               annotation at the caret position.
		On Error GoTo LocalError

		Dim tLangID As Integer
		Dim SaveNTag As Integer
		Dim X As AxATX45Lib.AxATX45

		' The reading language is returned when there is no document, no language tag, or an
		' error.
		ForeignLangAtCaret = gReadingLanguage
		If (DocTag <= 0) Then Exit Function

		With Document(DocTag)
			If .IsDisplayingPicture Then
				If (.NumOcrPage > 0) Then
					If Not OcrPage(.NumOcrPage) Is Nothing Then VirValidate(OcrPage(.NumOcrPage), DocTag, Nothing)
				End If
				ForeignLangAtCaret = ForeignLangAtImagePos(DocTag, .gSelectStartWord)

			Else
				X = .TextBox
				' The tag is read with TagReadSelect set to 0, and the caller's value is put back
				' right after. This leaves the control's selection mode as it was.
				tLangID = X.TagReadSelect
				X.TagReadSelect = 0
				SaveNTag = X.NTag
				X.TagReadSelect = tLangID
				' Only tags from &H50000000 to &H5000FFFF carry a language, and the id is the low
				' 16 bits, so &H50000009 gives 9. Any other tag keeps the reading language.
				If ((SaveNTag >= &H50000000) And (SaveNTag < &H50010000)) Then
					ForeignLangAtCaret = SaveNTag - &H50000000
				End If
			End If
		End With

		Exit Function
' Resume Next continues after the failing line, so the function still returns whatever was set.
LocalError:
		Assert(False, "ForeignLangAtCaret")
		Resume Next
	End Function

	Function AnnotationAtPosition(ByVal Position As Integer, ByVal DocTag As Short) As Boolean
		'PURPOSE:       Return True if the mouse is pointing at any annotation type.
		Dim Iwrd As Short
		Dim Msg As String
		Dim MsgTitle As String
		Dim MsgBtnText As String
		Dim MsgTimeOut As Integer
		Dim MsgStyle As Integer
		Dim MsgNoVoice As Boolean


		On Error GoTo LocalError

		' Checks run in this order. The first match shows its message and returns True, and later
		' types under the same point are not reported.
		AnnotationAtPosition = False
		If (DocTag <= 0) Then Exit Function
		'Bring up message box if user single-clicks on fib

		If PopupNoteAnchorAtPosition(DocTag, Position) Then
			AnnotationAtPosition = True
			Msg = GetMsg(8828)
			MsgTitle = ""
			MsgTimeOut = MB_OK
			MsgStyle = MB_ICONEXCLAMATION
			MsgNoVoice = False
			Call DALNELIOBox(Msg, MsgTitle, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
			Exit Function
		End If

		'Bring up message box if user double-clicks on fib
		If NoteAnchorAtPosition(DocTag, Position) Then
			AnnotationAtPosition = True
			MsgTitle = GetMsg(8829)
			Msg = ""
			MsgTimeOut = MB_OK
			MsgStyle = MB_ICONEXCLAMATION
			MsgNoVoice = False
			Call DALNELIOBox(MsgTitle, Msg, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
			Exit Function
		End If

		If SoundAtPosition(DocTag, Position) Then
			AnnotationAtPosition = True
			Msg = GetMsg(8830)
			MsgTitle = ""
			MsgTimeOut = MB_OK
			MsgStyle = MB_ICONEXCLAMATION
			MsgNoVoice = False
			Call DALNELIOBox(Msg, MsgTitle, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
			Exit Function
		End If

		If BookmarkAtPosition(DocTag, Position) Then
			AnnotationAtPosition = True
			MsgTitle = GetMsg(8827)
			Msg = ""
			MsgTimeOut = MB_OK
			MsgStyle = MB_ICONEXCLAMATION
			MsgNoVoice = False
			Call DALNELIOBox(MsgTitle, Msg, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
			Exit Function
		End If

		If HyperLinkAtPosition(DocTag, Position) Then
			AnnotationAtPosition = True
			Msg = GetMsg(8833)
			MsgTitle = ""
			MsgTimeOut = MB_OK
			MsgStyle = MB_ICONEXCLAMATION
			MsgNoVoice = False
			Call DALNELIOBox(Msg, MsgTitle, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
			Exit Function
		End If

		With Document(DocTag)
			If GetImageControlVisible(.ImageControl) Then
				Iwrd = VirGetWordID((Position))
				' A word id of 0 at position 0 or 1, or any negative id, also counts as an
				' annotation on the image.
				If (Iwrd = 0 And Position <= 1) Then
					AnnotationAtPosition = True
					Msg = GetMsg(8831)
					MsgTitle = ""
					MsgTimeOut = MB_OK
					MsgStyle = MB_ICONEXCLAMATION
					MsgNoVoice = False
					Call DALNELIOBox(Msg, MsgTitle, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
					Exit Function

				ElseIf Iwrd < 0 Then
					AnnotationAtPosition = True
					Msg = GetMsg(8826)
					MsgTitle = ""
					MsgTimeOut = MB_OK
					MsgStyle = MB_ICONEXCLAMATION
					MsgNoVoice = False
					Call DALNELIOBox(Msg, MsgTitle, MsgTimeOut, MsgStyle, MsgNoVoice, 0)
					Exit Function
				End If
			End If
		End With

		Exit Function
LocalError:
		Assert(False, "AnnotationAtPosition")
		Resume Next
	End Function

	Public Sub DrawBookmarkAnchor(ByVal DocTag As Short, ByVal Position As Integer)

		Dim X, Y As Integer
		Dim Iheight As Short
		Dim AnchorX, AnchorY As Short

		On Error GoTo LocalError

		Call TextPositionInImage(DocTag, Position, X, Y)

		'Make calculation independent of DPI setting
		'On new machines the DIP is too close to text and draws on top of
		'the highlighted text. Fix:move it from Y to X & upper left.
		AnchorX = 10
		AnchorY = 10
		Iheight = 15

		With Document(DocTag)
			If GetImageControlVisible(.ImageControl) Then
				' Keep the anchor inside the image. Y is held between 15 and height - 15, and X
				' between 10 and width - 10, so text at Y 5 gets its anchor at top 0. This happens
				' only while the image control is visible.
				If (Y - Iheight) < 0 Then
					Y = Iheight
				ElseIf (Y + Iheight) > Imaging.ImageHeight(.ImageControl) Then
					'mimic textbox behavior
					Y = Imaging.ImageHeight(.ImageControl) - Iheight
				End If
				If (X - AnchorX) < 0 Then
					X = AnchorX
				ElseIf (X + AnchorY) > Imaging.ImageWidth(.ImageControl) Then
					'mimic textbox behavior
					X = Imaging.ImageWidth(.ImageControl) - AnchorY
				End If
			End If

			.ImageControlAddBookmark(.ImageControl, Y - Iheight, X - AnchorX)
		End With
		Exit Sub
LocalError:
		Assert(False, "DrawBookmarkAnchor")
		Resume Next
	End Sub


	Public Sub AnnotateBookmarks(ByVal ActiveTag As Short)
		' DESCRIPTION:  Display current page's bookmark anchors
		On Error GoTo LocalError

		Dim X As Object
		Dim KErrMsg As String
		Dim I, CurPg, IocrIndex As Integer

		With Document(ActiveTag)
			If .CurrentPage Is Nothing Then Exit Sub
			CurPg = .CurrentPage.PageNumber
			UncacheBookmarks(ActiveTag)

			For I = 1 To .GetNumBookmarks
				If .GetBookmarkPage(I) = CurPg Then
					'So long as there is no record of the drawing being done in
					' a list, the drawing will have to be done unconditionally.
					IocrIndex = .GetBookmarkPosition(I)
					' Bookmark positions are stored as OCR indexes and must be converted to viewer
					' indexes before they can be located in the image.
					Call DrawBookmarkAnchor(ActiveTag, VirIndexFromOCRIndex(IocrIndex, 0))
				End If
			Next I
		End With
		Exit Sub
LocalError:
		Assert(False, "AnnotateBookmarks")
		Resume Next
	End Sub

	Public Sub ShowBookmarkDialog(ByVal DocTag As Short, ByVal ID As Integer)
		Dim Dontcare As Boolean
		With Document(DocTag)
			Call .SetClickedBookmark(ID)
			' In text view the annotation text is selected before the dialog opens. The picture
			' view skips this step.
			If Not Imaging.GetImageControlVisible(.ImageControl) Then Call SelectTextForAnnotation(DocTag, "", Dontcare)
		End With

		' ShowDialog is modal, so this returns only after the dialog closes.
		frmBookmarks.ShowDialog()
	End Sub

	Function BookmarkAtXY(ByVal ActiveTag As Short, ByVal TargetX As Integer, ByVal TargetY As Integer) As Integer
		'DESCRIPTION:   Return the bookmark whose IP is closest to the specified XY coords.
		On Error GoTo LocalError

		Dim BmNum As Integer
		Dim ImageX, ImageY As Integer
		Dim IocrIndex As Integer
		Dim AnchorX, AnchorY As Short
		Dim Itop, ILeft, Iright, Ibottom As Integer
		Dim YAdhustForCenter As Boolean
		Dim Width, Height As Integer
		Dim Iheight As Short

		YAdhustForCenter = (Imaging.GetAnchorSize = 0)
		' -1 means no current page or no bookmark under the point.
		BookmarkAtXY = -1
		With Document(ActiveTag)
			If .CurrentPage Is Nothing Then Exit Function

			'Make calculation independent of DPI setting
			'On new machines the DIP is too close to text and draws on top of
			'the highlighted text. Fix:move it from Y to X & upper left.
			AnchorX = 10
			AnchorY = 10
			Iheight = 15
			Height = GetFootnoteAnchorDimension(ActiveTag)
			Width = Height
			IocrIndex = .CurrentPage.PageNumber
			UncacheBookmarks(ActiveTag)
			For BmNum = 1 To Document(ActiveTag).GetNumBookmarks
				If Document(ActiveTag).GetBookmarkPage(BmNum) = IocrIndex Then
					Call TextPositionInImage(ActiveTag, VirIndexFromOCRIndex(Document(ActiveTag).GetBookmarkPosition(BmNum), 0), ImageX, ImageY)

					If GetImageControlVisible(.ImageControl) Then
						If (ImageY - Iheight) < 0 Then
							ImageY = Iheight
						ElseIf (ImageY + Iheight) > Imaging.ImageHeight(.ImageControl) Then
							'mimic textbox behavior
							ImageY = Imaging.ImageHeight(.ImageControl) - Iheight
						End If
						If (ImageX - AnchorX) < 0 Then
							ImageX = AnchorX
						ElseIf (ImageX + AnchorY) > Imaging.ImageWidth(.ImageControl) Then
							'mimic textbox behavior
							ImageX = Imaging.ImageWidth(.ImageControl) - AnchorY
						End If
					End If

					' The hit box starts 15 above and 10 left of the bookmark's text position,
					' kept inside the image as above, matching where the anchor is drawn. It is one
					' footnote-anchor size wide and high. With ImageX 100, ImageY 200 and size 20
					' it spans X 90-110 and Y 185-205.
					Ibottom = ImageY - Iheight
					ILeft = ImageX - AnchorX
					Iright = ILeft + Width
					Itop = Ibottom + Height
					' When the anchor size setting is 0, the box shifts half its size left and up,
					' giving X 80-100 and Y 175-195 in the example above.
					If (YAdhustForCenter) Then
						Ibottom = Ibottom - (Height / 2)
						ILeft = ILeft - (Width / 2)
						Itop = Itop - (Height / 2)
						Iright = Iright - (Width / 2)
					End If

					If (ILeft <= TargetX And TargetX <= (ILeft + Width)) Then
						If (Ibottom <= TargetY And TargetY <= (Ibottom + Height)) Then
							'Bookmark anchor is under cursor.
							BookmarkAtXY = BmNum
							' The first bookmark whose box holds the point wins, even when boxes
							' overlap.
							Exit Function
						End If
					End If
				End If
			Next
		End With
		BookmarkAtXY = -1
		Exit Function
LocalError:
		Assert(False, "BookmarkAtXY")
		Resume Next
	End Function

	Function MarksOnCurPage(ByVal Index As Short) As Boolean

		'DESCRIPTION:   Return True if marks (highlights or bookmarks) exist on the current page.

		MarksOnCurPage = PageHasHighlightsNotesOrSounds(Index)
		If Not MarksOnCurPage Then
			MarksOnCurPage = BookMarksOnCurPage(Index)
		End If
	End Function

	Function BookMarksOnCurPage(ByVal CurDoc As Short) As Boolean

		'DESCRIPTION:   Return True if there are book marks on the current page; otherwise return false.

		Dim i As Short
		Dim BookMarks As Object
		Dim CuruMark As Object
		Dim CountBookMarks As Short

		' True is returned as soon as one bookmark sits on the current page.
		BookMarksOnCurPage = True

		BookMarks = Document(CurDoc).DALNELIOFile.Bookmarks
		CountBookMarks = BookMarks.count
		For i = 1 To CountBookMarks
			CuruMark = BookMarks.Item(i)
			' Pages are compared by object identity, not by page number.
			If CuruMark.Page Is Document(CurDoc).CurrentPage Then Exit Function
		Next i
		'release objects
		BookMarks = Nothing
		Return False
	End Function

	Function NotOKToDistroyMarks(ByVal Index As Short) As Boolean

		'DESCRIPTION:   Return True if marks exist on the current page and user
		'               doesn't want to delete.  This doesn't ask as many questions.

		NotOKToDistroyMarks = False
		If Not MarksOnCurPage(Index) Then Exit Function

		NotOKToDistroyMarks = True
		msgRet = DALNELIOBox(GetMsg(8821), "", MB_OK, -1, False, 0)
	End Function

	Function NotOKToLoseMarks(ByVal Index As Short) As Boolean

		'DESCRIPTION:   Return True if marks exist on the current page and user
		'               doesn't want to delete.  This asks lots of questions.

		With Document(Index)
			NotOKToLoseMarks = False
			If (.GetNumHighlights > 0) OrElse (.GetNumFootnotes > 0) _
					 OrElse PageHasSounds(Index) OrElse BookMarksOnCurPage(Index) Then
				Call DALNELIOBox(GetMsg(8822), "", MB_OK, -1, False, 0)
				NotOKToLoseMarks = True
			End If
		End With
	End Function

	Function AskIfOKToLoseLangTags(ByVal Index As Short) As Boolean

		'DESCRIPTION:   If user is going to reprocess this doc and lose language tags.

		Dim msgRet As Short

		With Document(Index)
			AskIfOKToLoseLangTags = True
			If .GetNumLangTags = 0 Then Exit Function

			' Only Yes returns True and clears the tag count. A document
			' without language tags returns True without asking.
			msgRet = DALNELIOBox(GetMsg(8820), "", MB_YESNO, -1, False, 0)
			AskIfOKToLoseLangTags = (msgRet = vbYes)
			If AskIfOKToLoseLangTags Then
				.SetNumLangTags(0)
			End If
		End With
	End Function


	Private Sub ScrollTextOrStickyNote(ByVal ActiveTag As Short, ByVal noteIndex As Short)
		' DESCRIPTION:  This will scroll a text anno or sticky note into view horizontally and
		'               vertically (but not "top left").
		' PARAMETERS:   ActiveTag - Index to document, noteIndex-Note ID
		Dim MultiFactor As Double
		Dim NoteTop, NoteLeft As Integer
		Dim NoteHeight, NoteWidth As Short
		Dim NoteBottom, NoteRight As Integer
		Dim DPIAdjustedHScrollVal As Short
		Dim DPIAdjustedVScrollVal As Short
		Dim ImageDPIfactor As Double
		Dim width As Integer
		Dim Height As Integer
		Dim DeltaX As Integer
		Dim DeltaY As Integer
		Dim TopThird As Integer
		Dim SRDPIfactor As Double
		Dim CenterAdj As Short
		Dim Bottom As Integer
		Dim WinOffset As Integer

		On Error GoTo LocalError

		If ActiveTag < 1 Then Exit Sub
		With Document(ActiveTag)
			NoteTop = .GetNoteTop(noteIndex)
			NoteLeft = .GetNoteLeft(noteIndex)
			Call .GetNoteAnnHeightWidth(noteIndex, NoteHeight, NoteWidth)
			NoteBottom = NoteTop + NoteHeight
			NoteRight = NoteLeft + NoteWidth

			' In AXCTRLSLib the DPI doesn't always match the
			'   screen resolution, but since there is no
			'   function that tells us the current scale
			'   (only that it is 100% zoom), we have to
			'   multiply the vert scroll bar width by
			'   the DPI override factor.
			ImageDPIfactor = GetImageDPI(.ImageControl) / 75 '75 is default screen resolution
			'UPGRADE_WARNING: GetSystemMetrics has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
			DPIAdjustedHScrollVal = (GetSystemMetrics(SM_CYHSCROLL) + 16) * ImageDPIfactor
			DPIAdjustedVScrollVal = (GetSystemMetrics(SM_CXVSCROLL) + 4) * ImageDPIfactor

			SRDPIfactor = GetImageDPI(.ImageControl) / 75 '75 is default screen resolution

			' The margin is one eighth of the visible height in image units. A note is scrolled to
			' sit that far from the edge.
			TopThird = GetViewportHeight(.ImageControl) / gZoomFactor / 8

			' WinOffset is the first image row (below, column) in view: the scroll position over the zoom.
			WinOffset = GetImageControlYScroll(.ImageControl) / gZoomFactor
			If NoteTop < WinOffset Then
				' Scroll positions are image pixels times the zoom: top 400, margin 100 and zoom
				' 0.25 give (300) * 0.25 = 75.
				ImgControlScrollToY((ActiveTag), .ImageControl, (NoteTop - TopThird) * gZoomFactor)
			ElseIf NoteBottom > (WinOffset - DPIAdjustedVScrollVal + CInt(GetViewportHeight(.ImageControl) / gZoomFactor)) Then
				CenterAdj = (NoteBottom + TopThird) * gZoomFactor - GetViewportHeight(.ImageControl)
				ImgControlScrollToY((ActiveTag), .ImageControl, CenterAdj)
			End If

			WinOffset = GetImageControlXScroll(.ImageControl) / gZoomFactor
			If NoteLeft < WinOffset Then
				ImgControlScrollToX((ActiveTag), .ImageControl, (NoteLeft - TopThird) * gZoomFactor)
			ElseIf NoteRight > (WinOffset - DPIAdjustedHScrollVal + CInt(GetViewportWidth(.ImageControl) / gZoomFactor)) Then
				ImgControlScrollToX((ActiveTag), .ImageControl, (NoteRight + TopThird) * gZoomFactor - GetViewportWidth(.ImageControl))
			End If


			If gSelectedFootnoteID > 0 Then
				SelectFootnote(ActiveTag, gSelectedFootnoteID, True)

			End If
		End With
		Exit Sub
LocalError:
		Assert(False, "ScrollTextOrStickyNote")
		Resume Next
	End Sub

	Sub DebugNotes()
		Dim MyNote As ACCESSIBLEIMAGELib.annotation
		Dim NumNotes, IAnn, ActiveTag As Short


		If NoActiveDocument() Then Exit Sub


		ActiveTag = ActiveDocumentTag()
		With Document(ActiveTag)
			NumNotes = .GetNumNotes()
			For IAnn = 1 To NumNotes


				MyNote = .GetNoteObject(IAnn)

				If MyNote Is Nothing Then
					GoTo NextIAnn
				End If

NextIAnn:
			Next IAnn
		End With
	End Sub

	Sub AddAnswerNotesToTest(ByVal DocTag As Short)
		Dim IAnn As Short
		Dim LineRect As KRect
		Dim TextRect As KRect
		Dim LForbiddenBlocked As Short
		Dim AddNoteSuccess As Boolean
		Dim LI As Short
		Dim Ifib As Short
		Dim IbkgdPictChanged As Boolean
		Dim TempFile As String

		On Error GoTo LocalError

		WaitPointers()
		LI = GetFIBOption
		Ifib = 0

		TextRect = GetTextDimensions(DocTag)
		With Document(DocTag)
			Call .ImageControlRemoveTempAnnotations()
			If Document(DocTag).bDisplayingColor Then
				' The text picture is loaded through a temporary file that is deleted once loaded.
				' The background control is cleared after the analyzer takes its picture.
				TempFile = .CurrentPage.CopyTextPictureFromPage
				frmInvisibleControls.BackgroundImageControl.SetPictureFromFile(TempFile)
				SafeKill(TempFile)
				frmInvisibleControls.FormAnalyzerCtrl1.ComPict = frmInvisibleControls.BackgroundImageControl.ComPict
				'UPGRADE_WARNING: Couldn't resolve default property of object frmInvisibleControls.BackgroundImageControl.Clear(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				frmInvisibleControls.BackgroundImageControl.Clear()

				IbkgdPictChanged = True
			Else
				frmInvisibleControls.FormAnalyzerCtrl1.ComPict = .ImageControl.ComPict
			End If
		End With

		With frmInvisibleControls.FormAnalyzerCtrl1
			With .Lines
				For IAnn = 1 To .count
					LForbiddenBlocked = 0
					With .Item(IAnn)
						LineRect.top = .top
						LineRect.bottom = .bottom
						LineRect.left = .left
						LineRect.right = .right
					End With
					' Lines found on the color background picture are halved to match the image
					' control's coordinates, so a left of 400 becomes 200.
					If IbkgdPictChanged Then
						LineRect.top /= 2
						LineRect.bottom /= 2
						LineRect.left /= 2
						LineRect.right /= 2
					End If

					' Skip a line that is under 75 wide, starts above the text, ends more than 75
					' below it, ends before text left + 150, starts after text right + 150, or has
					' a word on it. Only the remaining lines get an answer note.
					If (((LineRect.right - LineRect.left) < 75)) Then
						LForbiddenBlocked = 1
					ElseIf LineRect.top < TextRect.top Then
						LForbiddenBlocked = 2
					ElseIf (LineRect.bottom > (TextRect.bottom + 75)) Then
						LForbiddenBlocked = 3
					ElseIf LineRect.right < (TextRect.left + 150) Then
						LForbiddenBlocked = 4
					ElseIf LineRect.left > (TextRect.right + 150) Then
						LForbiddenBlocked = 5
					ElseIf WordUnderscore((DocTag), LineRect.top, LineRect.bottom, LineRect.left, LineRect.right) Then
						LForbiddenBlocked = 6
					End If

					If LForbiddenBlocked <> 0 Then
						GoTo NextIAnn
					End If
					' Option 0 is the GetFIBOption default and gives text notes. Any other value
					' gives sound notes.
					If LI = 0 Then    'text note
						' The note goes 5 right of and 5 above the line's start. Only notes that
						' were actually added are counted for the status message.
						AddNoteSuccess = AddFIBTextNote((DocTag), LineRect.left + 5, LineRect.top - 5)
						If AddNoteSuccess Then
							Ifib = Ifib + 1
						End If
					Else        'sound note
						AddNoteSuccess = AddFIBSoundAnnotation((DocTag), LineRect.left + 5, LineRect.top - 5)
						If AddNoteSuccess Then
							Ifib = Ifib + 1
						End If
					End If
NextIAnn:
				Next IAnn
			End With
		End With
		Document(DocTag).CacheHSN(False)
		VirInvalidate()
		viewerModule.UpdateStatusDisplay((Ifib & GetMsg(8805)))

		ActivePointers()
		Document(DocTag).HighlightImageSelection(0)

		Exit Sub
LocalError:
		Assert(False, "AddAnswerNotesToTest")
		Resume Next
	End Sub


	Public Sub SetFIBOption(ByVal nNewValue As Short)
		On Error GoTo LocalError

		Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", GetMsg(8814), nNewValue)
		Exit Sub
LocalError:
		Assert(False, "SoundModule::SetFIBOption()")
		Resume Next
	End Sub

	Public Function GetFIBOption() As Short

		On Error GoTo LocalError

		GetFIBOption = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", GetMsg(8814), CShort(0))
		Exit Function
LocalError:
		Assert(False, "SoundModule::GetFIBOption()")
		Resume Next
	End Function

	Private Function WordUnderscore(ByVal DocTag As Short, ByVal top As Integer, ByVal bottom As Integer, ByVal left As Integer, ByVal right As Integer) As Boolean
		Dim Myword As OCRINTERFACELib.word
		Dim page As OCRINTERFACELib.Page
		On Error GoTo LocalError


		WordUnderscore = False
		page = OcrPage((Document(DocTag).NumOcrPage))

		' Probe a point 20 left of and 20 above the line's right end, then its center. A word
		' found at either point with no page error means text sits on the line.
		Myword = page.GetWordXY(right - 20, top - 20)
		WordUnderscore = Not (Myword Is Nothing) And (page.Error = 0)
		If WordUnderscore = False Then
			Myword = page.GetWordXY(CInt((left + right) / 2), CInt((top + bottom) / 2))

			WordUnderscore = Not (Myword Is Nothing) And (page.Error = 0)
		End If
		If WordUnderscore Then
			' A word containing an underscore does not count as text on the line.
			If (InStr(Myword.Text, "_") > 0) Then WordUnderscore = False
		End If
' On an error, the value found so far is returned.
LocalError:
	End Function

	Public Function GetNoteNumFromID(ByVal Index As Short, ByVal ID As Integer) As Integer
		' ** Return the note associated with ID

		On Error GoTo LocalError

		Dim iAnn As Short

		iAnn = -1
		With Document(Index)
			For iAnn = 1 To .GetNumNotes
				If .GetNoteIdent(iAnn) = ID Then
					' The first note with the ID wins. When none matches, the function returns 0.
					GetNoteNumFromID = iAnn
					Exit Function
				End If
			Next
		End With
		Exit Function
LocalError:
		Assert(False, "Highlight::GetNoteNumFromID()")
		Resume Next
	End Function

	Public Sub DeleteMultipleNotes(ByVal DocTag As Short)
		'    DESCRIPTION: This enables the user to highlight an area
		'                 of the image and have all the notes within
		'                 that area deleted.
		On Error GoTo LocalError

		Dim AnnNum, INote, iSound, IAnn As Short
		Dim NoteType As Short
		Dim vertTopLeft, Iwidth, IlinkVert As Integer
		Dim IToolBarON, ILinkHorz As Integer
		Dim Ibottom, Iright As Integer
		Dim XLoose, XTight As Integer
		Dim YLoose, YTight As Integer
		Dim MessageText, KCaption As String
		Dim MsgFlashes As Short
		Dim KNoteCnt, KFibdCnt, KSoundCnt As Short
		Dim ILooseStamp, ITightStamp, ILooseFib As Integer
		Dim iCount, SoundIdent As Integer
		Dim SoundAnn As ACCESSIBLEIMAGELib.annotation


		With Document(DocTag)
			' Documents that are not editable are left untouched.
			If Not .IsEditable() Then Exit Sub

			XTight = .MouseToImageControlX(cImageSelectionPointA.X)
			YTight = .MouseToImageControlY(cImageSelectionPointA.Y)
			XLoose = .MouseToImageControlX(cImageSelectionPointB.X)
			YLoose = .MouseToImageControlY(cImageSelectionPointB.Y)
			KFibdCnt = 0
			KNoteCnt = 0
			KSoundCnt = 0
			' Pass 1 only counts what lies in the selection and asks for confirmation. Pass 2
			' deletes. The counts are not reset between passes, so pass 2 uses the pass 1 totals
			' to decide which layers to rebuild.
			For AnnNum = 1 To 2
				IAnn = .GetNumNotes
				For INote = 1 To IAnn
					NoteType = .GetNoteType(INote)
					' Types 0 and 1 are never counted or deleted. Type 3 is counted as a text note
					' and every other type as a fib.
					If (NoteType <> 1) And (NoteType <> 0) Then 'we don't do 3Ds yet.

						IToolBarON = .GetNoteTopLeft(INote)
						' The packed value holds the vertical coordinate above bit 15 and the
						' horizontal one in the low 15 bits. For 3 * 32768 + 200 = 98504 the note
						' top is 3 and its left is 200.
						IlinkVert = IToolBarON \ (2 ^ 15) 'upper 16 bits
						Ibottom = IlinkVert + .GetNoteHeight(INote)
						ILinkHorz = (IToolBarON And &H7FFF)
						Iright = ILinkHorz + .GetNoteDisplayWidth(INote)
						'Note mouse top < image control's top
						'Note mouse left < image control's left
						If (YTight <= IlinkVert And Ibottom <= YLoose) And (XTight <= ILinkHorz And Iright <= XLoose) Then
							'delete annotation
							If AnnNum = 2 Then
								Call MarkNoteForDeletionAndDeleteNotePage(DocTag, .GetNoteIdent(INote))
							Else
								If NoteType = 3 Then 'text anno
									KNoteCnt = KNoteCnt + 1
								Else 'fib
									KFibdCnt = KFibdCnt + 1
								End If
							End If
						End If
					End If
				Next
				IAnn = .GetNumSounds()
				For iSound = 1 To IAnn
					SoundIdent = .GetSoundIdent(iSound)
					' Sound entries with an ident of 0 or less are skipped.
					If SoundIdent > 0 Then
						SoundAnn = .GetSoundObject(CShort(SoundIdent))
						If Not SoundAnn Is Nothing Then
							SoundAnn.GetImagePosition(ILooseFib, vertTopLeft, ITightStamp, ILooseStamp)
							If (YTight <= vertTopLeft And ILooseStamp <= YLoose) And (XTight <= ILooseFib And ITightStamp <= XLoose) Then
								If AnnNum = 2 Then
									Call SoundModule.DeleteSoundPage(DocTag, SoundIdent)
									Call SoundModule.RemoveDALNELIOSoundRecord(DocTag, SoundIdent)
								Else
									KSoundCnt = KSoundCnt + 1
								End If
							End If
						End If

					End If
				Next
				If AnnNum = 1 Then
					MessageText = ""
					MsgFlashes = 0
					BuildMsgList(MessageText, MsgFlashes, GetMsg(8811), GetMsg(8808), KSoundCnt)
					BuildMsgList(MessageText, MsgFlashes, GetMsg(8809), GetMsg(8806), KNoteCnt)
					BuildMsgList(MessageText, MsgFlashes, GetMsg(8810), GetMsg(8807), KFibdCnt)
					If MsgFlashes <= 0 Then
						'No annotation in selected Area.
						Call DALNELIOBox(GetMsg(8825), "NADANADA", MB_OK, -1, False, 0)
						Exit Sub
					End If
					' The singular caption is used only when exactly one item of any type was
					' found.
					If (KNoteCnt + KFibdCnt + KSoundCnt) = 1 Then
						KCaption = GetMsg(8824)
					Else
						KCaption = GetMsg(8823)
					End If
					KCaption = InsertAtWildCard(KCaption, MessageText)
					' Anything but Yes leaves every note in place, since deletion happens only in
					' pass 2.
					If DALNELIOBox(KCaption, "", MB_YESNO, -1, False, 0) <> vbYes Then Exit Sub
				Else
					''04_06_2012_Added for readback changes after delete mutiple notes
					If (KNoteCnt + KFibdCnt + KSoundCnt) > 0 Then
						' Remove the drawn annotation objects first, then refresh the caches and
						' mark the document dirty. Only then redraw sounds and notes from what
						' remains.
						If KSoundCnt > 0 Then
							.ImageControlRemoveSoundAnnotations()
						End If
						If (KNoteCnt + KFibdCnt) > 0 Then
							.DeleteAllAnnObjects(5)
						End If

						.CacheHSN(False)
						.UncacheHSN(False)
						.MarkExtraDirty()

						If KSoundCnt > 0 Then
							Call AnnotateSounds(DocTag)
						End If
						If (KNoteCnt + KFibdCnt) > 0 Then
							Call AnnotateNotes(DocTag)
						End If
						VirInvalidate()
						CheckNoteStatus(DocTag)
					End If
				End If
			Next
		End With
		ExitImageAnimationModes(DocTag)
		Exit Sub
LocalError:
		Assert(False, "DeleteMultipleNotes")
		Resume Next
	End Sub

	Private Sub BuildMsgList(ByRef msg As String, ByRef msgCnt As Short, ByRef msgSingular As String, ByRef msgPlural As String, ByRef count As Short)
		' A count of 0 adds nothing and leaves msgCnt unchanged, so msgCnt 0 after all calls means
		' the selection held no annotations.
		If count <= 0 Then Exit Sub
		Dim MsgItem As String

		If count = 1 Then
			MsgItem = msgSingular
		Else
			MsgItem = InsertAtWildCard(msgPlural, LTrim(Str(count)))
		End If
		' Items are prepended. The second item is joined by message 1018, and later ones by ", ".
		' Adding A, B and C in that order gives "C, B" & message 1018 & "A".
		If msgCnt = 0 Then
			msg = MsgItem
		ElseIf msgCnt = 1 Then
			msg = MsgItem & GetMsg(1018) & msg 'and (1018)
		Else
			msg = MsgItem & ", " & msg
		End If
		msgCnt = msgCnt + 1
	End Sub

End Module
