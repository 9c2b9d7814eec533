Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VersionedFile.VB2MigrationHelper
Imports Cydeto.ModernUI
Partial Friend Class frmChildDoc
	Inherits System.Windows.Forms.Form
	Implements IChildDocument
	''' <summary>
	''' Copies the note's paragraphs from TextBox3 into cn.Note.RTFText. The selection, selection
	''' type and indents are restored afterwards, and protection is left UNPROTECTED.
	''' </summary>
	Private Sub setOutLineNote(ByVal cn As BrainStormer.ConceptNode)
		With TextBox3
			Dim ftype As Integer
			ftype = .SelFType
			.SelFType = 63
			.WriteProtect = ATX45Lib.enumWriteProtect.HIDDEN
			Dim start As Short
			Dim length As Short
			start = .SelStart
			length = .SelLength
			.SelLength = 0
			
			'UPGRADE_WARNING: Lower bound of array LeftIndent was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D6F9-401A-8F8C-7F838554350C"'
			Dim LeftIndent((cn.Note.ParTotal - 1)) As Short
			Dim FLIndent As Short
			Dim i As Integer, par As Integer
			
			' Indents are zeroed for every note paragraph (the first-line indent only on the
			' first) so the captured RTF carries none. The saved values are put back after the
			' capture.
			For i = 0 To (cn.Note.ParTotal - 1)
				par = cn.Note.ParNumber + i
				.CurPar = par
				If i = 0 Then
					FLIndent = .FirstLineIndent
					.FirstLineIndent = 0
				End If
				LeftIndent(i) = .LeftIndent()
				.LeftIndent = 0
			Next i
			.CurChar = 30000
			.SelLength = 0
			' This two-character vbCrLf is only present during the capture and is removed again
			' right after SelFText is read.
			.SelText = vbCrLf
			.CurPar = cn.Note.ParNumber
			.CurChar = 2
			.SelToPar = cn.Note.ParNumber + cn.Note.ParTotal
			.SelToChar = 30000
			
			cn.Note.RTFText = .SelFText()
			Dim selL As Integer
			selL = .SelLength
			.SelLength = 0
			' The last two characters of the captured range are deleted. This balances the
			' two-character vbCrLf written before the capture. Example: SelStart 500 and SelLength
			' 120 delete positions 618 and 619.
			.SelStart = .SelStart + selL - 2
			.SelLength = 2
			.SelText = ""
			.SelLength = 0
			
			For i = 0 To (cn.Note.ParTotal - 1)
				par = cn.Note.ParNumber + i
				.CurPar = par
				If i = 0 Then .FirstLineIndent = FLIndent
				.LeftIndent = LeftIndent(i)
			Next i
			.SelStart = start
			.SelLength = length
			.SelFType = ftype
			.WriteProtect = ATX45Lib.enumWriteProtect.UNPROTECTED
		End With
	End Sub
	''' <summary>
	''' Copies a node's paragraphs, from PrefixLength on, into cn.caption. parChanges widens the
	''' range past cn.ParTotal, or narrows it if negative. Example: ParTotal 3 with parChanges 1
	''' covers 4 paragraphs.
	''' </summary>
	Private Sub setOutLineNode(ByVal cn As BrainStormer.ConceptNode, ByVal parChanges As Integer)
		With TextBox3
			Dim ftype As Integer
			ftype = .SelFType
			.SelFType = 63
			.WriteProtect = ATX45Lib.enumWriteProtect.HIDDEN
			Dim start As Short
			Dim length As Short
			start = .SelStart
			length = .SelLength
			.SelLength = 0
			
			'UPGRADE_WARNING: Lower bound of array LeftIndent was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D6F9-401A-8F8C-7F838554350C"'
			Dim LeftIndent((cn.ParTotal + parChanges - 1)) As Short
			Dim FLIndent As Integer
			Dim i As Integer, par As Integer
			
			For i = 0 To (cn.ParTotal + parChanges - 1)
				par = cn.ParNumber + i
				.CurPar = par
				If i = 0 Then
					FLIndent = .FirstLineIndent
					.FirstLineIndent = 0
				End If
				' Only the first paragraph's first-line indent is zeroed, saved and put back.
				LeftIndent(i) = .LeftIndent()
				.LeftIndent = 0
			Next i
			.CurChar = 30000
			.SelLength = 0
			.SelText = vbCrLf
			.CurPar = cn.ParNumber
			' Starting at PrefixLength keeps the node's prefix out of the caption.
			.CurChar = cn.PrefixLength
			.SelToPar = cn.ParNumber + cn.ParTotal + parChanges
			.SelToChar = 30000
			
			cn.caption = .SelFText
			
			' A changed paragraph count hands the work to OutPalUpdateOutline. Only the Else
			' branch trims the added vbCrLf and restores the indents and SelStart.
			If (parChanges <> 0) Then
				OutPalUpdateOutline()
			Else
				Dim selL As Integer
				selL = .SelLength
				.SelLength = 0
				.SelStart = .SelStart + selL - 2
				.SelLength = 2
				.SelText = ""
				.SelLength = 0
				
				For i = 0 To (cn.ParTotal - 1)
					par = cn.ParNumber + i
					.CurPar = par
					If i = 0 Then
						.FirstLineIndent = FLIndent
					End If
					.LeftIndent = LeftIndent(i)
				Next i
				.SelStart = start
			End If
			.SelLength = length
			.SelFType = ftype
			.WriteProtect = ATX45Lib.enumWriteProtect.UNPROTECTED
		End With
	End Sub
	
	Private Sub TextBox_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
		' Errors are ignored, so a failing step does not stop the remaining steps.
		On Error Resume Next
		'This is an attempt to kill a kluge created to prevent ATX45 from beeping
		'when an NL (right-click NL pane) is invoked on a word.  ATX45 beeps if
		'the right-click is an up event, not a down event.  We were not processing
		'the right-click down event.  OK, now we always skip the click event on
		'up events.  We need to see if the Activate handler works correctly for
		'docs - note that this code looked dubious in a case where a fixed layout
		'doc had selected text.  (But that code still may be working correctly since
		'the SelText is not lost.
		'Note that this code puts the ATX45 in a state where it thinks the right mouse
		'button is down but we don't.  This can require a left click to "reset" the button.
		If Button = vbOldSchoolRightButton Then
			SkipClickEvent = True
		End If
		
		' A right click activates this window and keeps its position in the right-click globals.
		' Other buttons store the left-click position. The window already active is left as it
		' is: Mono would take the focus from its text box (column notes lose their menu).
		If Button = vbOldSchoolRightButton Then
			If MdiParent Is Nothing OrElse MdiParent.ActiveMdiChild IsNot Me Then Activate()
			gRightClickX = X
			gRightClickY = Y
		Else
			gLeftClickX = X
			gLeftClickY = Y
		End If
		If TextBox Is TextBox2 Then RemoveImageSelection()
		' Records the undo position before a possible drag-and-drop, for the two main text boxes
		' only.
		If TextBox Is TextBox2 Or TextBox Is TextBox1 Then undoIndexB4DragNDrop = TextBox.UnDoAction
		ReadingMouseDown(Button, TextBox.SelLength)
	End Sub
	
	Private Sub TextBox_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        If gInHighlightMode Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            If Me.Tag = ActiveDocumentTag() Then
                If TextBox.MousePointer.Equals(System.Windows.Forms.Cursors.UpArrow) Then
                    If TextBox.WriteProtect <> ATX45Lib.enumWriteProtect.UNPROTECTED Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        NoHighlightPointers(Me.Tag)
                    End If
                Else
                    'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    HighlightPointers(Me.Tag)
                End If
            End If
        End If

        Dim short_attrib As Integer
        Dim line_index As Integer

        If IsSubDocument And (SubDocumentType = 3) Then
            With TextBox3
                ' Pixels are converted to twips and shifted by the scroll offsets before the hit
                ' test.
                Dim textX As Integer = gTwipsPerPixel * X + TextBox3.ScrollHorz
                Dim textY As Integer = gTwipsPerPixel * Y + TextBox3.ScrollVert
                Dim nCharOffset As Integer = .XYToCur(textX, textY, line_index, short_attrib)
                Dim textlines() As String = TextBox3.Text.Split(vbCrLf)
                Dim trim_chars() As Char = " " & vbCrLf & vbCrLf & vbTab

                ' The tooltip shows only when XYToCur found a character and the line has text
                ' other than spaces, tabs, CR and LF. Otherwise it is hidden. And evaluates both
                ' sides.
                If (textlines(line_index).Trim(trim_chars).Length <> 0) And (nCharOffset <> -1) Then
                    ToolTip2.SetToolTip(TextBox3, textlines(line_index).Trim(trim_chars))
                Else
                    ToolTip2.Hide(TextBox3)
                End If
            End With
        End If

	End Sub
	
	Private Sub TextBox_MouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        If Button = vbOldSchoolRightButton Then
            SkipClickEvent = True
        End If

        ' Releasing the mouse over a non-empty, unprotected selection in highlight mode applies
        ' the current highlight.
        If TextBox.WriteProtect = ATX45Lib.enumWriteProtect.UNPROTECTED And gInHighlightMode And TextBox.SelLength > 0 Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            DoHighlight(Me.Tag, gHighlightColor, gHighlightType, False)
        End If
        'UPGRADE_WARNING: Could not resolve the default property of object Button. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="2EED02CB-5C0E-4DC1-AE94-4FAA3A30F51A"'
        ReadingMouseUp(Button, TextBox.SelLength)

		
		'-- Don't highlight when reading is active and mouse is down.
		'Moved code to DdoHighlight function.
		'
		'-- With Reading word off, user can select a specific word to play
		'   with a mouse click.
		
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If Me.Tag > 0 Then
			'-- Document - Edit state
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			CheckEditState(Me.Tag)
			
			If TextBox Is TextBox2 Or TextBox Is TextBox1 Then
				If Button = vbOldSchoolLeftButton Then
					undoIndexB4DragNDrop = TextBox.UnDoAction
				End If
			End If
			If autoSpellEnabled Then
				autoSpell.autoSpellLocationChanged(TextBox) ' this will Close it if it is open.
			End If
		Else
			' With a Tag of 0 or less the window closes instead of checking edit state.
			Close()
		End If
	End Sub

	Public Sub InsertPageBreak(ByVal boolAddFF As Boolean)
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		TextPages = TextBoxPages(Me.Tag) + 1
		' The page count is one more than TextBoxPages and is shown as the last page before the
		' text changes.
		SetText(TextFeature.LastPage, CStr(TextPages))
		TextBox.LineNumber = TextBox.LineNumber + 1
		MarkDirty()
		' Only with boolAddFF is a form feed inserted at the selection and the reading string
		' reset. Otherwise only the counts and dirty state change.
		If boolAddFF = True Then
			TextBox.CtlSelect = 0
			TextBox.SelText = vbFormFeed
			TextBox.CtlSelect = 0
			Reading.ResetReadingString(True)
		End If
	End Sub
	
	Public Sub ImageControlAddBookmark(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal rTop As Double, ByVal rleft As Double)
		
		Const ANN_TYPE As Short = 8
		Dim nNoteIndex As Integer
		
		On Error GoTo L0
		
		If ShowBookmarkAnns = False Then
			Exit Sub
		End If
		
		'-- Create a bookmark annotation object
		On Error Resume Next
		' From here failures are skipped instead of leaving the sub. The anchor is always created
		' on ImageControl.
		nNoteIndex = GetFreeBookmarkObjectIndex()
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		BookmarkAnnotationObjects(nNoteIndex) = ImgControlCreateAnchor(Me.Tag, ImageControl, ANN_TYPE, rleft, rTop, "")
		
L0: 
	End Sub
	
	Public Sub PositionSoundAnchor(ByVal Position As Integer, ByVal n As Short)
		Dim left As Integer
		Dim top As Integer
		Call TextPositionInImage(Me.Tag, Position, left, top)
		
		' Note that the left/top of the comment balloon is offset
		' from the left/top of the anchor itself, so we nudge the
		' mouse slightly.
		Dim anchorWidth As Short
		Dim anchorHeight As Short
		Dim smallAnchor As Boolean = (Imaging.GetAnchorSize = 0)
		anchorWidth = 8
		anchorHeight = 12
		' When GetAnchorSize returns 0 the offset doubles to 16 x 24.
		If (smallAnchor) Then
			anchorWidth *= 2
			anchorHeight *= 2
		End If
		
		' Top and left are packed into one Integer as top * 32768 + left, after moving up and left
		' by the anchor size. Example: top 100, left 50 and an 8 x 12 anchor give 88 * 32768 + 42
		' = 2883626. The left part must stay within 0..32767 for DrawSoundAnchor to split it back.
		SetSoundTopLeft(n, ((top - anchorHeight) * 32768) + Math.Max(0, left - anchorWidth))
	End Sub
	
    Public Sub DrawSoundAnchor(ByVal n As Short)
        Dim Top As Integer
        Dim left As Integer
        Dim FinalLeft As Short
        Dim FinalTop As Short

        left = GetSoundTopLeft(n)
        ' This unpacks the value stored by PositionSoundAnchor. Example: 2883626 gives top 88 and
        ' left 42.
        Top = left \ 32768
        left = left And 32767
        ' The limits keep the marker inside the image: at most the width less 16 and the height
        ' less 24.
        FinalLeft = ImageWidth(ImageControl) - 16
        FinalTop = ImageHeight(ImageControl) - 24

        If Top < 0 Then
            Top = 0
        ElseIf Top > FinalTop Then
            Top = FinalTop
        End If

        If left < 0 Then
            left = 0
        ElseIf left > FinalLeft Then
            left = FinalLeft
        End If

        ImageControlAddSoundMarker(ImageControl, Top, left, n)
    End Sub

    Private Sub ImageControlAddSoundMarker(ByVal ImgControl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal rTop As Double, ByVal rleft As Double, ByVal Subscr As Short)

        Const ANN_TYPE As Short = 7

        '-- Create a sound marker annotation object
        Dim nNumSoundObjects As Integer
        Dim SoundIdent As Integer

        On Error GoTo L0
        If ShowSoundAnns = False Then
            Exit Sub
        End If

        nNumSoundObjects = UBObjects(SoundAnnotationObjects)
        ' UBObjects gives a negative upper bound for an empty array. Treating it as 0 keeps the
        ' size check below meaningful.
        If nNumSoundObjects < 0 Then 'Empty array
            nNumSoundObjects = 0
        End If

        On Error GoTo L0
        SoundIdent = GetSoundIdent(Subscr)
        'save the index in the array of the sound marker annotations
        '(should be an automatic thing in GAUS)
        If nNumSoundObjects < SoundIdent Then
            RedimAnnObjectArray(ANN_TYPE, SoundIdent)
        End If

        ' For any control other than the main image, the anchor is still created on the main image
        ' but not stored, and the assert fires.
        If ImgControl Is ImageControl Then
            SoundAnnotationObjects(SoundIdent) = ImgControlCreateAnchor(Me.Tag, ImageControl, ANN_TYPE, rleft, rTop, "")
        Else
            ' all the image annotations go to the main image, so see what is wrong
            Call ImgControlCreateAnchor(Me.Tag, ImageControl, ANN_TYPE, rleft, rTop, "")
            Assert(False, "ImageControlAddSoundMarker: not main image")
        End If

L0:
    End Sub

	''' <summary>
	''' Returns True when a note, sound or hyperlink took the click. A bookmark double-click opens
	''' the dialog but leaves the result False.
	''' </summary>
	Private Function AnnSelectionImage(ByVal X As Single, ByVal Y As Single, ByVal DblClick As Boolean) As Boolean
		AnnSelectionImage = False
		Dim NoteIndex As Integer
		Dim SoundIndex As Integer
		Dim BookmarkIndex As Integer
		Dim HyperlinkIndex As Integer
		Dim subscript As Integer
		Dim bIsNote As Boolean
		
		On Error GoTo Misc_Error
		' if we're in the Zone Editor there's no editing for for the main image
		'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		If ZoneEditor.ZoneDoc = Me.Tag And ZoneEditor.ZoneDoc <> 0 Then
			Exit Function
		End If
		' An editor document of 0 never matches, so a Tag of 0 is not blocked by these checks.
		If HFEditor.HFDoc = Me.Tag And HFEditor.HFDoc <> 0 Then
			Exit Function
		End If
		
		' With no OCR pages there is nothing on the image to hit.
		If NumOcrPage = 0 Then
			Exit Function
		End If
		
		Dim imageX As Integer
		Dim imageY As Integer
		imageX = MouseToImageControlX(X)
		imageY = MouseToImageControlY(Y)
		
		Dim coff As Integer
		
		' Prioritize hit in order - only get hyperlink if nothing else hit.
		coff = WordNearXY(Me.Tag, imageX, imageY, NoteIndex, SoundIndex, BookmarkIndex, HyperlinkIndex, bIsNote)
		If NoteIndex <> -1 Then
			'--  A click has located a note
			subscript = GetNoteIdent(NoteIndex)
			If DblClick = True Then
				' A negative offset is clamped to 0 before it is halved for OpenFootnote.
				If coff < 0 Then
					coff = 0
				End If
				'Open footnote view and jump to text
				OpenFootnote(Me.Tag, subscript, coff / 2)
			Else
				SelectFootnote(Me.Tag, subscript, True)
			End If
			If gCreatingNoteType Then
				LeaveNoteCreateMode()
			End If
			AnnSelectionImage = True
		ElseIf SoundIndex <> -1 Then 
			If DblClick = True Then
				PlayOrEditSoundAnnotation(Me.Tag, SoundIndex)
			Else
				Dim sx As Integer
				Dim sy As Integer
                Dim bwidth, bheight As Integer
				SelectSound(Me.Tag, SoundIndex, True)
				nSelSoundID = SoundIndex
                SoundAnnotationObjects(nSelSoundID).GetImagePosition(sx, sy, bwidth, bheight)
				' Stores the marker position minus the click position. Example: a marker at x 200
				' clicked at x 210 gives -10.
				nSelSoundXOff = sx - X
				nSelSoundYOff = sy - Y
			End If
			If gCreatingNoteType Then
				LeaveNoteCreateMode()
			End If
			AnnSelectionImage = True
		ElseIf DblClick = True And BookmarkIndex <> -1 Then 
			If gCreatingNoteType Then
				LeaveNoteCreateMode()
			End If
			ShowBookmarkDialog(Me.Tag, BookmarkIndex)
		ElseIf DblClick = True And HyperlinkIndex <> -1 Then 
			'Launch the hyperlink
			'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
			frmHyperLink.GoToHyperLink(Me.Tag, HyperlinkIndex)
			AnnSelectionImage = True
		End If
		
		Exit Function
		
Misc_Error: 
		Assert(False, "AnnSelectionImage")
		Exit Function
	End Function
	''' <summary>
	''' These four are identity mappings: image control and mouse coordinates are the same numbers.
	''' </summary>
	Public Function MouseToImageControlX(ByVal X As Integer) As Integer
		MouseToImageControlX = X
	End Function
	Public Function MouseToImageControlY(ByVal Y As Integer) As Integer
		MouseToImageControlY = Y
	End Function
	Public Function ImageControlToMouseX(ByVal X As Integer) As Integer
		ImageControlToMouseX = X
	End Function
	Public Function ImageControlToMouseY(ByVal Y As Integer) As Integer
		ImageControlToMouseY = Y
	End Function
	
    Private Sub TextReplacer1_DecoupledTextReplaceAllEvent(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles TextReplacer1.DecoupledTextReplaceAllEvent
        ForegroundTextReplaceAll()
    End Sub

    Private Sub TextReplacer1_DecoupledTextReplaceEvent(ByVal eventSender As Object, ByVal eventArgs As AxTEXTREPLACERLib._DTextReplacerEvents_DecoupledTextReplaceEvent) Handles TextReplacer1.DecoupledTextReplaceEvent
        ForegroundTextReplace(eventArgs.nStart, eventArgs.nLength)
    End Sub

    Private Sub ThumbnailManager_PageSelected(ByVal eventSender As System.Object, ByVal eventArgs As AxTHUMBNAILMANAGERLib._DThumbnailManagerEvents_PageSelectedEvent) Handles ThumbnailManager.PageSelected
        GoToPage(Me.Tag, eventArgs.nPageNum, False, False)
        SetThumbView(False)
        ' Zoom is reapplied only when no saved page view could be restored.
        If Not RestorePageView(Me.Tag) Then
            ZoomDocument(DocZoomPercent, False)
        End If
        SetFileGUIState(Me.Tag, False)

        If MagnifierReadyForUse Then
            If HighlightDisplayForm.MagnifierActivated Then
                HighlightDisplayForm.ShowMagnifier()
            End If
        End If
    End Sub

    Private Sub ThumbnailManager_CurrentPageChanged(ByVal eventSender As System.Object, ByVal eventArgs As AxTHUMBNAILMANAGERLib._DThumbnailManagerEvents_CurrentPageChangedEvent) Handles ThumbnailManager.CurrentPageChanged
        GoToPage(Me.Tag, eventArgs.nPageNum, False, False)
    End Sub

    Private Sub ThumbnailManager_DeletePage(ByVal eventSender As System.Object, ByVal eventArgs As AxTHUMBNAILMANAGERLib._DThumbnailManagerEvents_DeletePageEvent) Handles ThumbnailManager.DeletePage
        On Error Resume Next
        ' An empty section has nothing to delete. Errors later in this handler are ignored.
        If CurrentSection.Pages.count = 0 Then Exit Sub

        CurrentPage = CurrentSection.Pages(eventArgs.nPageNum)
        DeleteCurrentPage(False)

        ThumbnailManager.DisplayThumbnails(CurrentSection.Pages, CurrentPage.PageNumber)
        FlagPoorOCRPages(Me.Tag)
        ThumbnailManager.Focus()
    End Sub

	Public Sub SavePosition()
		SaveState = WindowState
		SaveTop = Top
		SaveLeft = Left
		SaveHeight = Height
		SaveWidth = Width
	End Sub
	
	Public Sub SaveColumnNoteStateForUndo()
		notedata.curChar = noteTextBox.CurChar
		notedata.curPar = noteTextBox.CurPar
		ColumnNoteUndo.SaveStateForUndo(notedata)
	End Sub
	
	Public Sub MarkDirty()
		MarkDirtyN(1)
	End Sub
	
	''' <summary>A change made to the document's file itself (ModernToolbarSet) needs saving like one made here.</summary>
	Private Sub DALNELIOFile_Dirtied() Handles DALNELIOFile.Dirtied
		MarkDirty()
	End Sub
	
	Public Sub MarkExtraDirty()
		MarkDirtyN(5)
	End Sub
	
	Public Sub MarkVeryDirty()
		MarkDirtyN(100)
	End Sub
	
	''' <summary>
	''' Each call adds a weight to nDirty: 1 from MarkDirty, 5 from MarkExtraDirty, 100 from
	''' MarkVeryDirty. bSuppressMarkDirty stops both the flag and the count.
	''' </summary>
	Private Sub MarkDirtyN(ByRef nHowMuch As Short)
		If bSuppressMarkDirty Then Exit Sub
		Assert(IsEditable(), "MarkDirty and Editing not enabled.")
		boolDirty = True
		EnableFeature(ButtonFeature.Undo, IsDisplayingText() And IsEditable() Or ColumnNoteIsDirty())
		nDirty = nDirty + nHowMuch
	End Sub
	
	Public Sub MarkClean()
		boolDirty = False
		nDirty = 0
		bHLDirty = False
		bPreventDirty = False
		bEncryptDirty = False
		MarkOutLineClean()
	End Sub
	
	Public Function IsDirty() As Boolean
		' nDirty is not consulted. Any one of the five dirty sources makes the document dirty.
		IsDirty = boolDirty Or bHLDirty Or DiagramIsDirty() Or OutLineIsDirty() Or ColumnNoteIsDirty()
	End Function
	
	Public Sub SetTextType()
		' Option Compare Text makes Like case-insensitive, so ".TXT" names are treated as ASCII
		' too. Untitled documents are always RTF.
		If bIsUntitled Or Not GetMyFileName() Like "*.txt" Then
			SetIsRTFText()
		Else
			SetIsASCIIText()
		End If
	End Sub
	
	'Note: This should only affect those annotations that are currently associated with this frmchilddoc
	Public Sub UpdateStickyOrTextNoteFontAndColor()
		On Error GoTo Misc_Error
		Dim n As Integer
		Dim ann As ACCESSIBLEIMAGELib.annotation
		Dim Text As String
		Dim nNumNotes As Integer
		
		nNumNotes = GetNumNoteObjects()
		
		' Note objects run from 1 to the inclusive upper bound, and empty slots are skipped. Text
		' notes get no back color.
		For n = 1 To nNumNotes
			ann = NoteAnnotationObjects(n)
			If Not ann Is Nothing Then
				'UPGRADE_WARNING: Couldn't resolve default property of object Text. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
				Text = GetEditAnnText(ann)
				If IsStickyNoteAnnotation(n) Then
					SetEditAnnFontName(ann, sDocStickyAnnFontName)
					SetEditAnnFontSize(ann, nDocStickyAnnFontSize)
					SetEditAnnFontBold(ann, bDocStickyAnnFontBold)
					SetEditAnnFontItalic(ann, bDocStickyAnnFontItalic)
					SetEditAnnBackColor(ann, GetColor(oDocStickyAnnBackColor))
					SetEditAnnForeColor(ann, GetColor(oDocStickyAnnForeColor))
				ElseIf IsTextNoteAnnotation(n) Then 
					SetEditAnnFontName(ann, sDocTextAnnFontName)
					SetEditAnnFontSize(ann, nDocTextAnnFontSize)
					SetEditAnnFontBold(ann, bDocTextAnnFontBold)
					SetEditAnnFontItalic(ann, bDocTextAnnFontItalic)
					SetEditAnnForeColor(ann, GetColor(oDocTextAnnForeColor))
				End If
			End If
		Next n
		
		Exit Sub
		
Misc_Error: 
		Assert(False, "frmChildDoc::UpdateStickyOrTextNoteFontAndColor")
		' Resume Next continues after the failing statement, so one bad note does not end the
		' loop.
		Resume Next
	End Sub
	Public Sub GetNoteAnnHeightWidth(ByVal noteIndex As Short, ByRef sHeight As Short, ByRef sWidth As Short)
		Dim c_Left As Integer
		Dim c_Top As Integer
		Dim c_Right As Integer
		Dim c_Bottom As Integer
		
		On Error GoTo Misc_Error
		'UPGRADE_WARNING: Couldn't resolve default property of object NoteAnnotationObjects(noteIndex).GetImagePosition. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CType(NoteAnnotationObjects(noteIndex), ACCESSIBLEIMAGELib.IAnnotation).GetImagePosition(c_Left, c_Top, c_Right, c_Bottom)
		sHeight = c_Bottom - c_Top
		sWidth = c_Right - c_Left
		Exit Sub
		
Misc_Error: 
		Assert(False, "ChildDoc::GetNoteAnnHeightWidth")
	End Sub
	
	Public Sub StoreStickyOrTextNoteStrings()
		Dim sType As Short
		Dim n As Integer
		Dim nNumNotes As Integer
		
		On Error GoTo Misc_Error
		nNumNotes = GetNumNoteObjects()
		
		' Only sticky and text notes copy their text back into the note store.
		For n = 1 To nNumNotes
			If Not NoteAnnotationObjects(n) Is Nothing Then
				sType = GetNoteType(n)
				If sType = ACCESSIBLEIMAGELib.NotationType.kNoteSticky Or sType = ACCESSIBLEIMAGELib.NotationType.kNoteText Then
					'UPGRADE_WARNING: Couldn't resolve default property of object NoteAnnotationObjects(n). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
					SetNoteText(n, CType(NoteAnnotationObjects(n), ACCESSIBLEIMAGELib.IAnnotation).Text)
				End If
			End If
		Next n
		
		Exit Sub
		
Misc_Error: 
		Assert(False, "ChildDoc::StoreStickyOrTextNoteStrings")
		Resume Next
	End Sub
	
	Private Sub UpdateAllStickies()
		On Error GoTo Misc_Error
		Dim i As Short
		
		' Nothing is updated while unloading, and footnotes are always skipped.
		If bUnloading Then
			Exit Sub
		End If
		
        For i = 1 To CShort(GetNumNoteObjects())
            If Not NoteAnnotationObjects(i) Is Nothing Then
                If GetNoteType(i) <> ACCESSIBLEIMAGELib.NotationType.kNoteFootnote Then 'Not a footnote
                    UpdateStickyOrTextNoteInfo(NoteAnnotationObjects(i), i)
                End If
            End If
        Next i

		Exit Sub
		
Misc_Error: 
		Assert(False, "ChildDoc::UpdateAllStickies")
		Resume Next
	End Sub
	Public Sub UpdateStickyOrTextNoteInfo(ByVal ann As ACCESSIBLEIMAGELib.annotation, Optional ByVal nIndex As Short = -1)
		Dim left As Integer
		Dim top As Integer
		Dim right As Integer
		Dim bottom As Integer
		Dim nNewTopLeft As Integer
		Dim nNewHeightWidth As Integer
		Dim nOldHeightWidth As Integer
		Dim sChanges As Short
		Dim sType As Short
		Dim bTransparent As Boolean
		
		
		On Error GoTo Misc_Error
		If ann Is Nothing Then
			Exit Sub
		End If
		' The default of -1 means no index was passed, so it is looked up from the annotation.
		If nIndex < 1 Then
			nIndex = GetNoteIndexNumber(ann)
		End If
		' if it's an image annotation we needn't worry about it
		If nIndex > nNotes Or nIndex < 1 Then
			Exit Sub
		End If
		If Not IsStickyOrTextNote(nIndex) Then
			Exit Sub
		End If
		'UPGRADE_WARNING: Couldn't resolve default property of object ann.GetImagePosition. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		CType(ann, ACCESSIBLEIMAGELib.IAnnotation).GetImagePosition(left, top, right, bottom)
		
		' sChanges adds 1 for size, 2 for position and 4 for text. Any nonzero total triggers the
		' flush, repaint, MarkDirty and cache check below.
		sChanges = 0
		
		' Height and width share one Integer as height * 32768 + width. A note whose stored width
		' is negative keeps a negative width here. Example: height 40 and width 120 pack to
		' 1310840.
		If GetNoteWidth(nIndex) < 0 Then
			'A minus number for the width indicates we are going
			'right to left.
			nNewHeightWidth = (bottom - top) * 32768 + (left - right)
		Else
			nNewHeightWidth = (bottom - top) * 32768 + (right - left)
		End If
		nOldHeightWidth = GetNoteHeightWidth(nIndex)
		If nOldHeightWidth <> nNewHeightWidth Then
			SetNoteHeightWidth(nIndex, nNewHeightWidth)
			' Integer division leaves the old height, and a nonzero result counts as True, so a
			' resize adds 1 to sChanges only when the stored height was not 0. Example: an old
			' value of 655380 (height 20, width 20) counts, but an old value of 20 does not.
			If nOldHeightWidth \ 32768 Then
				sChanges = sChanges + 1
			End If
		End If
		
		nNewTopLeft = top * 32768 + left
		If GetNoteTopLeft(nIndex) <> nNewTopLeft Then
			SetNoteTopLeft(nIndex, nNewTopLeft)
			sChanges = sChanges + 2
		End If
		
        ' The explicit binary comparison makes a case-only edit count as a change, which Option
        ' Compare Text would otherwise hide.
        If StrComp(GetNoteText(nIndex), GetEditAnnText(ann), CompareMethod.Binary) <> 0 Then
            SetNoteText(nIndex, GetEditAnnText(ann))
            sChanges = sChanges + 4
            sType = GetNoteType(nIndex)

            ' A text note that is all whitespace and not the selected note gets an opaque
            ' background and the box border. Other text notes go transparent with no border.
            If sType = ACCESSIBLEIMAGELib.NotationType.kNoteText Then
                bTransparent = AllWhiteSpace(GetEditAnnText(ann)) And (ann Is objSelectedNote) = False
                If bTransparent = True Then
                    ann.SetProperty("Transparent", False) 'Keep the rectangle background from merging with the image background color.
                    SetEditAnnBackColor(ann, GetColor(22)) 'In case the annotation is transparent so the background has merged with the image background which will be white.
                    ann.SetProperty("Border", gBoxImage)
                Else
                    ann.SetProperty("Border", False)
                    ann.SetProperty("Transparent", True)
                End If
            End If
        End If

        If autoSpell.gAutoSpell Then SpellCheckOneNote(ann)

        If sChanges Then
            FlushStickyOrTextNote(nIndex)
            Assert(GetNoteType(nIndex) <> ACCESSIBLEIMAGELib.NotationType.kNoteFootnote, "UpdateStickyOrTextNoteInfo: footnote")
            VirInvalidate()
            MarkDirty()
            CacheHSN(False) ' always check for change only.
            'UPGRADE_WARNING: Couldn't resolve default property of object Me.Tag. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            RefreshImageHighlights(Me.Tag) 'update note border
        End If
		Exit Sub
		
Misc_Error: 
		Assert(False, "ChildDoc::UpdateStickyOrTextNoteInfo")
		Resume Next
	End Sub
	
	Public Sub ForceCloseStickyOrTextNoteEdit()
		' Acts only while a text or sticky note editor is open.
		If nOpenTextOrStickyNotes > 0 Then
			ImageControl.CursorPos = -1
		End If
	End Sub
	Public Function GetNoteObject(ByVal nIndex As Short) As ACCESSIBLEIMAGELib.annotation
		Dim nNumNotes As Short
		
		On Error GoTo Misc_Error
		GetNoteObject = Nothing
		nNumNotes = GetNumNoteObjects()
		' An index past the upper bound returns Nothing.
		If nIndex <= nNumNotes Then
			GetNoteObject = NoteAnnotationObjects(nIndex)
		End If
		
		Exit Function
		
Misc_Error: 
		Assert(False, "frmChildDoc::GetNoteObject()")
		Resume Next
	End Function
	
	Public Sub SetNoteObject(ByVal nIndex As Short, ByVal annNew As ACCESSIBLEIMAGELib.annotation)
		Dim nNumNotes As Short
		
		On Error GoTo Misc_Error
		nNumNotes = GetNumNoteObjects()
		
		' An index past the upper bound leaves the array unchanged and asserts.
		If nIndex <= nNumNotes Then
			NoteAnnotationObjects(nIndex) = annNew
		Else
			Assert(False, "SetNoteObject: bounds")
		End If
		
		Exit Sub
		
Misc_Error: 
		Assert(False, "frmChildDoc::SetNoteObject()")
		Resume Next
	End Sub
	Public Function GetNumNotes() As Integer
		GetNumNotes = nNotes
	End Function
	Public Function GetNumFootnotes() As Integer
		Dim c As Integer
		Dim n As Short
		c = 0
		For n = 1 To CShort(nNotes)
			' Only footnotes with a positive ident count, so slots set to -1 by SetNumNotes are
			' excluded.
			If (NoteType(n) = ACCESSIBLEIMAGELib.NotationType.kNoteFootnote And NoteIdent(n) > 0) Then
				c = c + 1
			End If
		Next n
		GetNumFootnotes = c
	End Function
	Public Sub SetNumNotes(ByVal nNewValue As Integer)
		Dim i As Short
		
		On Error GoTo Misc_Error
		' When shrinking, the dropped slots get ident -1 before RedimNotes. The cache is marked
		' dirty only when the count actually changes.
		If nNewValue < nNotes Then
			For i = nNewValue + 1 To CShort(nNotes)
				SetNoteIdent(i, -1)
			Next i
		End If
		
		RedimNotes(nNewValue)
		If nNotes <> nNewValue Then
			MarkCacheDirty()
		End If
		nNotes = nNewValue
		Exit Sub
		
Misc_Error: 
		Assert(False, "frmChildDoc::SetNumNotes()")
		Resume Next
	End Sub
	
	Public Function GetNumNoteObjects() As Integer
		'Returns the highest index (inclusive) of the objects
		
		GetNumNoteObjects = UBObjects(NoteAnnotationObjects)
	End Function
	Public Function GetNoteIdent(ByVal nIndex As Integer) As Integer
		On Error GoTo Misc_Error
		GetNoteIdent = NoteIdent(nIndex)
		Exit Function
		
Misc_Error: 
		Assert(False, "frmChildDoc::GetNoteIdent()")
		' Any error reading the ident returns -1.
		GetNoteIdent = -1
		Exit Function
	End Function
	
	Public Sub SetNoteIdent(ByVal nIndex As Integer, ByVal nNewValue As Integer)
		On Error GoTo Misc_Error
		' The cache is marked dirty only on an actual change, as in SetNoteType.
		If NoteIdent(nIndex) <> nNewValue Then
			MarkCacheDirty()
			NoteIdent(nIndex) = nNewValue
		End If
		Exit Sub
		
Misc_Error: 
		Assert(False, "frmChildDoc::SetNoteIdent()")
		Resume Next
	End Sub
	
	Public Sub SetNoteType(ByVal nIndex As Integer, ByVal nNewValue As Short)
		On Error GoTo Misc_Error
		If NoteType(nIndex) <> nNewValue Then
			MarkCacheDirty()
			NoteType(nIndex) = nNewValue
		End If
		Exit Sub
		
Misc_Error: 
		Assert(False, "frmChildDoc::SetNoteType()")
		Resume Next
	End Sub
	
	Public Function GetNoteType(ByVal nIndex As Integer) As Short
		On Error GoTo Misc_Error
		GetNoteType = NoteType(nIndex)
		Exit Function
		
Misc_Error: 
		Assert(False, "frmChildDoc::GetNoteType()")
	End Function
End Class
