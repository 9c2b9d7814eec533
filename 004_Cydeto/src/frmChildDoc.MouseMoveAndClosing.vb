' Handles mouse dragging of the form's separator lines and the checks made when the form closes.
' MouseMove first shows a resize cursor when the pointer hovers over a separator that is not being
' dragged. Then, for each separator whose moving flag is set, it resizes the panes on both sides
' once the pointer is more than 25 pixels from the last recorded position, moves the line,
' repositions imgClose and stores a size ratio. MouseUp ends every drag by clearing the moving
' flags and last positions, and the flags are set outside these handlers. FormClosing refuses the
' close while any of several busy states or editors hold the document, otherwise lets UnloadForm
' decide, and tears down the reader, helper windows and view state only when the close goes ahead.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Cydeto.ModernUI
Imports VB = Microsoft.VisualBasic
Partial Friend Class frmChildDoc
    Inherits System.Windows.Forms.Form
    Implements IChildDocument

	''' <summary>
	''' Each of the five separators (note, outline, proofreading, column note, bibliography note)
	''' gets a hover block followed by a drag block. The shared Resizing local is reset before each
	''' use, while the column and bibliography notes have their own flags. Errors go to Assert and
	''' Resume Next, so a failing statement is skipped and the rest of the handler still runs.
	''' </summary>
	Private Sub frmChildDoc_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseMove
		' Integer division maps the WinForms flag values to small codes: MouseButtons.Left
		' (&H100000) becomes 1 and Right (&H200000) becomes 2, and Keys.Shift, Control and Alt
		' become 1, 2 and 4.
		Dim Button As Short = eventArgs.Button \ &H100000
		Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		Dim X As Integer = eventArgs.X
		Dim Y As Integer = eventArgs.Y
		Dim Resizing As Boolean
		Dim ColNoteResizing As Boolean
		Dim BibliographyNoteResizing As Boolean

        On Error GoTo ErrHandler

		'move notes separation line
		If Not gMovingNote Then
			' The hover test excludes a strip at the right edge as wide as imgClose, where the
			' pointer gets the default cursor instead.
			If X < ClientRectangle.Width - imgClose.Width Then
				' A hit is any Y within half the line width either side of Y1. For example, with
				' Y1 = 300 and Wid = 6, Y from 297 to 303 shows SizeNS, and an IBeam cursor is
				' left as it is.
				If Y >= lsNoteSep.Y1 - lsNoteSep.Wid / 2 And Y <= lsNoteSep.Y1 + lsNoteSep.Wid / 2 Then
					If Cursor <> System.Windows.Forms.Cursors.IBeam Then Cursor = System.Windows.Forms.Cursors.SizeNS
				End If
			Else
				Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
		If gMovingNote Then
			Resizing = False
			If bEditingUnderlyingText Then
				' While underlying text is being edited, ResizeEditOCRDocument does the resizing
				' and its result decides whether gLastNoteY moves. The threshold test and pane
				' code below are skipped.
				Resizing = ResizeEditOCRDocument(X, Y)
				GoTo ResizeNote
			End If
			' Nothing changes until the pointer is more than 25 pixels from gLastNoteY, so the
			' panes move in steps of at least 26 pixels rather than on every mouse event.
			If (gLastNoteY < Y - 25) Or (gLastNoteY > Y + 25) Then
				If Imaging.GetImageControlVisible(ImageControl) Then
					' The upper pane (the image control when visible, otherwise TextBox1) grows by
					' the drag delta and TextBox2 shrinks by the same amount, and both must stay
					' taller than a tenth of the client height. For example, with client height
					' 600 and a move from 300 to 330, the delta is 30 and both resulting heights
					' must exceed 60.
					If (Imaging.GetImageControlHeight(ImageControl) + (Y - gLastNoteY)) > (ClientRectangle.Height / 10) And (TextBox2.Height - (Y - gLastNoteY)) > (ClientRectangle.Height / 10) Then
						Resizing = True
						Imaging.SetImageControlHeight(ImageControl, Imaging.GetImageControlHeight(ImageControl) + (Y - gLastNoteY))
					End If
				Else
					If (TextBox1.Height + (Y - gLastNoteY)) > (ClientRectangle.Height / 10) And (TextBox2.Height - (Y - gLastNoteY)) > (ClientRectangle.Height / 10) Then
						Resizing = True
						TextBox1.Height = TextBox1.Height + (Y - gLastNoteY)
					End If
				End If
				If Resizing Then
					' TextBox2 moves down and shrinks by the same delta so its bottom edge stays
					' put. The separator and imgClose follow it, and NoteRatio keeps the note
					' pane's share of the client height.
					TextBox2.Top = TextBox2.Top + (Y - gLastNoteY)
					TextBox2.Height = TextBox2.Height - (Y - gLastNoteY)
					MoveLineStruct(Me, lsNoteSep, -1, lsNoteSep.Y1 + (Y - gLastNoteY), -1, lsNoteSep.Y2 + (Y - gLastNoteY))
					With imgClose
						.Top = (lsNoteSep.Y1 - (lsNoteSep.Wid / 2))
						.Left = ClientRectangle.Width - .Width
					End With
					NoteRatio = TextBox2.Height / ClientRectangle.Height
				End If
			End If
ResizeNote:
			' The last position is updated only after an actual resize, so small movements add up
			' until they pass the threshold.
			If Resizing Then gLastNoteY = Y
		End If

		' The vertical outline separator uses X against X1 in the same way. Here the Else resets
		' the cursor to default whenever this line is being dragged.
		If Not gMovingOutline Then
			If X >= lsOutlineSep.X1 - lsOutlineSep.Wid / 2 And X <= lsOutlineSep.X1 + lsOutlineSep.Wid / 2 Then
				If Cursor <> System.Windows.Forms.Cursors.IBeam Then Cursor = System.Windows.Forms.Cursors.SizeWE
			End If
		Else
			Cursor = System.Windows.Forms.Cursors.Default
		End If
		If gMovingOutline Then
			Resizing = False
			If (gLastOutlineX < X - 25) Or (gLastOutlineX > X + 25) Then

				' The outline pane TextBox3 widens and TextBox1 narrows by the same delta, limited
				' only by both widths staying positive. draftWLTab widens along with TextBox3.
				If TextBox3.Width + (X - gLastOutlineX) > 0 And TextBox1.Width - (X - gLastOutlineX) > 0 Then
					Resizing = True
					TextBox3.Width = TextBox3.Width + (X - gLastOutlineX)
                    ' DocWidth converts the pixel width to twips and subtracts 300. For example, a
                    ' 200-pixel pane at 15 twips per pixel gives 2700.
                    TextBox3.DocWidth = TextBox3.Width * gTwipsPerPixel - 300
					draftWLTab.Width = draftWLTab.Width + (X - gLastOutlineX)
				End If
				If Resizing Then
					TextBox1.Left = TextBox1.Left + (X - gLastOutlineX)
					TextBox1.Width = TextBox1.Width - (X - gLastOutlineX)
                    TextBox1.DocWidth = TextBox1.Width * gTwipsPerPixel - 300
                    MoveLineStruct(Me, lsOutlineSep, lsOutlineSep.X1 + (X - gLastOutlineX), -1, lsOutlineSep.X2 + (X - gLastOutlineX), -1)
					With imgClose
						.Top = 0
						' imgClose goes to the top, just left of a TextBox1-wide strip at the
						' client's right edge. OutlineRatio stores TextBox1's share of the client
						' width.
						.Left = ClientRectangle.Width - TextBox1.Width - .Width
					End With
					OutlineRatio = TextBox1.Width / ClientRectangle.Width
				End If
			End If
			If Resizing Then gLastOutlineX = X
		End If

		If Not gMovingProofreading Then
			If X >= lsProofreadingSep.X1 - lsProofreadingSep.Wid / 2 And X <= lsProofreadingSep.X1 + lsProofreadingSep.Wid / 2 Then
				If Cursor <> System.Windows.Forms.Cursors.IBeam Then Cursor = System.Windows.Forms.Cursors.SizeWE
			End If
		Else
			Cursor = System.Windows.Forms.Cursors.Default
		End If
		If gMovingProofreading Then
			Resizing = False
			If (gLastProofreadingX < X - 25) Or (gLastProofreadingX > X + 25) Then
				' The proofreading separator follows the outline pattern: prChkGroupBox widens
				' while TextBox1 moves right and narrows, with both widths kept positive.
				If prChkGroupBox.Width + (X - gLastProofreadingX) > 0 And TextBox1.Width - (X - gLastProofreadingX) > 0 Then
					Resizing = True
					prChkGroupBox.Width = prChkGroupBox.Width + (X - gLastProofreadingX)
				End If
				If Resizing Then
					TextBox1.Left = TextBox1.Left + (X - gLastProofreadingX)
					TextBox1.Width = TextBox1.Width - (X - gLastProofreadingX)
                    MoveLineStruct(Me, lsProofreadingSep, lsProofreadingSep.X1 + (X - gLastProofreadingX), -1, lsProofreadingSep.X2 + (X - gLastProofreadingX), -1)
					With imgClose
						.Top = 0
						.Left = ClientRectangle.Width - TextBox1.Width - .Width
					End With
					ProofreadingRatio = TextBox1.Width / ClientRectangle.Width
				End If
			End If
			If Resizing Then gLastProofreadingX = X
		End If

		'move column notes separation line
		If Not gMovingColNote Then
			If X < ClientRectangle.Width - imgClose.Width Then
				If Y >= lsColumnNoteSep.Y1 - lsColumnNoteSep.Wid / 2 And Y <= lsColumnNoteSep.Y1 + lsColumnNoteSep.Wid / 2 Then
					If Cursor <> System.Windows.Forms.Cursors.IBeam Then Cursor = System.Windows.Forms.Cursors.SizeNS
				End If
			Else
				Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
		If gMovingColNote Then
			ColNoteResizing = False
			If bEditingUnderlyingText Then
				ColNoteResizing = ResizeEditOCRDocument(X, Y)
				GoTo ResizeColumnNote
			End If
			' The 25-pixel threshold applies as for the note separator. With the image visible,
			' both panes must stay above a tenth of the client height, but in the text case only
			' positive heights are required.
			If (gLastColNoteY < Y - 25) Or (gLastColNoteY > Y + 25) Then
				If Imaging.GetImageControlVisible(ImageControl) Then
					If (Imaging.GetImageControlHeight(ImageControl) + (Y - gLastColNoteY)) > (ClientRectangle.Height / 10) And (colNoteWTPanel.Height - (Y - gLastColNoteY)) > (ClientRectangle.Height / 10) Then
						ColNoteResizing = True
						Imaging.SetImageControlHeight(ImageControl, Imaging.GetImageControlHeight(ImageControl) + (Y - gLastColNoteY))
					End If
				Else
					If (TextBox1.Height + (Y - gLastColNoteY) > 0) And (colNoteWTPanel.Height - (Y - gLastColNoteY)) > 0 Then
						ColNoteResizing = True
						TextBox1.Height = TextBox1.Height + (Y - gLastColNoteY)
					End If
				End If
				If ColNoteResizing Then
					colNoteWTPanel.Top = colNoteWTPanel.Top + (Y - gLastColNoteY)
					colNoteWTPanel.Height = colNoteWTPanel.Height - (Y - gLastColNoteY)
					' noteTextBox stays 20 pixels shorter than its panel. CoverPanel is laid below
					' header label 1, sized from that label and the note box, and brought to the
					' front after each step.
					noteTextBox.Height = colNoteWTPanel.Height - 20
					CoverPanel.Left = colHeaderLabel(1).Left + 2
					CoverPanel.Width = colHeaderLabel(1).Width - 2
					CoverPanel.Top = colHeaderLabel(1).Bottom + 1
					CoverPanel.Height = noteTextBox.Height - 2
					CoverPanel.BringToFront()
					MoveLineStruct(Me, lsColumnNoteSep, -1, lsColumnNoteSep.Y1 + (Y - gLastColNoteY), -1, lsColumnNoteSep.Y2 + (Y - gLastColNoteY))
					With imgClose
						.Top = (colNoteWTPanel.Top - lsColumnNoteSep.Wid)
						.Left = ClientRectangle.Width - .Width
					End With
					' cRatio keeps the panel's share of the client height as a Single; for
					' example, a 150-pixel panel in a 600-pixel client gives 0.25.
					' tableLookIsDirty marks that the layout changed.
					notedata.cRatio = CSng(colNoteWTPanel.Height) / CSng(ClientRectangle.Height)
					tableLookIsDirty = True
				End If
			End If
ResizeColumnNote:
			If ColNoteResizing Then gLastColNoteY = Y
		End If

		If Not gMovingBibliographyNote Then
			If X < ClientRectangle.Width - imgClose.Width Then
				If Y >= lsBibliographyNoteSep.Y1 - lsBibliographyNoteSep.Wid / 2 And Y <= lsBibliographyNoteSep.Y1 + lsBibliographyNoteSep.Wid / 2 Then
					If Cursor <> System.Windows.Forms.Cursors.IBeam Then Cursor = System.Windows.Forms.Cursors.SizeNS
				End If
			Else
				Cursor = System.Windows.Forms.Cursors.Default
			End If
		End If
		If gMovingBibliographyNote Then
			BibliographyNoteResizing = False
			If bEditingUnderlyingText Then
				BibliographyNoteResizing = ResizeEditOCRDocument(X, Y)
				GoTo ResizeBibliographyNote
			End If
			If (gLastBibliographyNoteY < Y - 25) Or (gLastBibliographyNoteY > Y + 25) Then
				If Imaging.GetImageControlVisible(ImageControl) Then
					If (Imaging.GetImageControlHeight(ImageControl) + (Y - gLastBibliographyNoteY)) > (ClientRectangle.Height / 10) And (bibliographyNotePanel.Height - (Y - gLastBibliographyNoteY)) > (ClientRectangle.Height / 10) Then
						BibliographyNoteResizing = True
						Imaging.SetImageControlHeight(ImageControl, Imaging.GetImageControlHeight(ImageControl) + (Y - gLastBibliographyNoteY))
					End If
				Else
					If (TextBox1.Height + (Y - gLastBibliographyNoteY) > 0) And (bibliographyNotePanel.Height - (Y - gLastBibliographyNoteY)) > 0 Then
						BibliographyNoteResizing = True
						TextBox1.Height = TextBox1.Height + (Y - gLastBibliographyNoteY)
					End If
				End If
				If BibliographyNoteResizing Then
					' bibliographyNotePanel moves and shrinks like the column note panel, with its
					' text box kept 20 pixels shorter, and bibliographyData.Ratio records its
					' height share.
					bibliographyNotePanel.Top = bibliographyNotePanel.Top + (Y - gLastBibliographyNoteY)
					bibliographyNotePanel.Height = bibliographyNotePanel.Height - (Y - gLastBibliographyNoteY)
					bibliographyNoteTextBox.Height = bibliographyNotePanel.Height - 20
					MoveLineStruct(Me, lsBibliographyNoteSep, -1, lsBibliographyNoteSep.Y1 + (Y - gLastBibliographyNoteY), -1, lsBibliographyNoteSep.Y2 + (Y - gLastBibliographyNoteY))
					With imgClose
						.Top = (bibliographyNotePanel.Top - lsBibliographyNoteSep.Wid)
						.Left = ClientRectangle.Width - .Width
					End With
					bibliographyData.Ratio = CSng(bibliographyNotePanel.Height) / CSng(ClientRectangle.Height)
					tableLookIsDirty = True
				End If
			End If
ResizeBibliographyNote:
			If BibliographyNoteResizing Then gLastBibliographyNoteY = Y
		End If
		Exit Sub

ErrHandler:
		Assert(False, "ChildDoc MouseMove")
        Resume Next
	End Sub

	''' <summary>
	''' Every moving flag is cleared and its last position reset to 0 whether or not it was set, but
	''' the cursor returns to default only for drags that were active. Ending an outline drag also
	''' recomputes TextBox3's DocWidth, calls OutPalUpdateOutline and write-protects TextBox3.
	''' </summary>
	Private Sub frmChildDoc_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp
		Dim Button As Short = eventArgs.Button \ &H100000

		If gMovingNote Then Cursor = System.Windows.Forms.Cursors.Default
		gMovingNote = False
		gLastNoteY = 0

		If gMovingOutline Then
			Cursor = System.Windows.Forms.Cursors.Default
            TextBox3.DocWidth = TextBox3.Width * gTwipsPerPixel - 300
			OutPalUpdateOutline()
			TextBox3.WriteProtect = True
		End If
		gMovingOutline = False
		gLastOutlineX = 0

		If gMovingProofreading Then Cursor = System.Windows.Forms.Cursors.Default
		gMovingProofreading = False
		gLastProofreadingX = 0

		If gMovingColNote Then Cursor = System.Windows.Forms.Cursors.Default
		gMovingColNote = False
		gLastColNoteY = 0

		If gMovingBibliographyNote Then Cursor = System.Windows.Forms.Cursors.Default
		gMovingBibliographyNote = False
		gLastBibliographyNoteY = 0
	End Sub

    ''' <summary>
    ''' Checks run in order and the first one that applies ends the handler. An optimizing scan
    ''' returns without cancelling, while a positive CloseInterlock, a loading tip of the day, or
    ''' OCR running with no current page cancels the close.
    ''' </summary>
    Private Sub frmChildDoc_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim strText As String
        Dim strCaption As String

        On Error GoTo ErrHandler

        If gOptimizingScan Then Exit Sub
        If CloseInterlock > 0 Then
            eventArgs.Cancel = True
            Exit Sub
        End If

        If TipOfTheDayLoading Then
            eventArgs.Cancel = True
            Exit Sub
        End If

        If (CurrentPage Is Nothing) And (bDoingOCR = True) Then
            eventArgs.Cancel = True
            Exit Sub
        End If

        ' For a web-licence student's response document, the form is marked clean and
        ' gKWSAskedAlready reset before UnloadForm is reached.
        If WebLic.IsWebLicProduct() Then
            If (KWSIsStudent) Then ' do not save docs 
                If bIsStudentResponseDoc Then
                    Dim MsgBoxResultlResponse As MsgBoxResult = MsgBoxResult.Ok
                    If MsgBoxResultlResponse = MsgBoxResult.Cancel Then
                        eventArgs.Cancel = True
                        Exit Sub
                    Else

                        MarkClean()
                        gKWSAskedAlready = False
                    End If
                End If
            End If
        End If

        'If the document is the one on which the part of the zone file is loaded, don't unload it until disconnected
        If CDbl(Me.Tag) = ZoneEditor.ZoneDoc And ZoneEditor.ZoneDoc <> 0 Then
            ' The form's Tag holds its document number. When it matches the zone editor's nonzero
            ' document, a message is shown, ActivePointers is called and the close is refused. The
            ' header/footer editor, a running highlight extraction and a vocabulary highlight
            ' refuse it the same way, each with its own message.
            strText = String.Format(GetMsg(10129), Environment.NewLine)
            strCaption = ""
            Dim boolBeep As Boolean = False
            Dim nbutton As Integer = MB_OK
            Dim dlgResponse As Integer = MB_ICONINFORMATION
            DALNELIOBox(strText, strCaption, nbutton, dlgResponse, boolBeep, 0)
            ActivePointers()
            eventArgs.Cancel = True
            Exit Sub

        ElseIf CDbl(Me.Tag) = HFEditor.HFDoc And HFEditor.HFDoc <> 0 Then
            strText = String.Format(GetMsg(10130), Environment.NewLine)
            strCaption = ""
            Dim boolBeep As Boolean = False
            Dim nbutton As Integer = MB_OK
            Dim dlgResponse As Integer = MB_ICONINFORMATION
            DALNELIOBox(strText, strCaption, nbutton, dlgResponse, boolBeep, 0)
            ActivePointers()
            eventArgs.Cancel = True
            Exit Sub

        ElseIf Highlight.extractInterrupt(False) Then
            strText = String.Format(GetMsg(10131), Environment.NewLine)
            strCaption = ""
            Dim boolBeep As Boolean = False
            Dim nbutton As Integer = MB_OK
            Dim dlgResponse As Integer = MB_ICONINFORMATION
            DALNELIOBox(strText, strCaption, nbutton, dlgResponse, boolBeep, 0)
            eventArgs.Cancel = True
            Exit Sub
        ElseIf frmVocabularyLists.vocabularyHighlightInterrupt(False) Then
            strText = String.Format(GetMsg(10132), Environment.NewLine)
            strCaption = ""
            Dim boolBeep As Boolean = False
            Dim nbutton As Integer = MB_OK
            Dim dlgResponse As Integer = MB_ICONINFORMATION
            DALNELIOBox(strText, strCaption, nbutton, dlgResponse, boolBeep, 0)
            eventArgs.Cancel = True
            Exit Sub
        End If

        ' This point is reached only when none of the blocking conditions above applied.
        spellcheckInterrupt(True)

        ' Editing underlying text refuses the close after showing a message, before UnloadForm is
        ' ever called.
        If bEditingUnderlyingText Then
            strText = String.Format(GetMsg(10128), Environment.NewLine)
            Dim title As String = "0"
            Dim dlgResponse As Integer = MB_ICONINFORMATION

            DALNELIOBox(strText, title, dlgResponse, -1, False, 0)
            eventArgs.Cancel = True
            Exit Sub
        ElseIf FormFileIsDALNELIOFile And (Not IsDictionaryWindow) Then

            Dim pagenum As Short = 0, SectionPages As Short = 0, PNOffset As Short = 0, nWord As Short = 0
            Dim sPNOffset As String = ""
            ' An untitled DALNELIO file is offered under a generated unique name with the "kes"
            ' extension. The result of UnloadForm becomes the cancel flag.
            If Not (DALNELIOFile Is Nothing) AndAlso DALNELIOFile.IsUntitled Then
                eventArgs.Cancel = UnloadForm(IsDirty(), _
                                                bIsUntitled, _
                                                GetUniqueUntitledDocFileName("kes"), CShort(Me.Tag))
            Else
                eventArgs.Cancel = UnloadForm(IsDirty(), _
                                                bIsUntitled, _
                                                GetMyFileName(), CShort(Me.Tag))
            End If
            ' After UnloadForm, whether or not it cancelled, the page position is recorded through
            ' SetCurrentPageToList. It passes the page number, the section's page count, a page
            ' number offset read from the file's tag (0 when that value does not parse as a Short)
            ' and the start word.
            If Not (CurrentPage Is Nothing) Then

                pagenum = CurrentPage.PageNumber
                sPNOffset = GetPropValueFromTag(DALNELIOFile.Tag, "PageNumberOffset")
                If Short.TryParse(sPNOffset, PNOffset) = False Then
                    PNOffset = 0
                End If
                nWord = Document(CInt(Me.Tag)).gSelectStartWord
                ' When no start word is recorded but the selection starts past position 1,
                ' SelStart is used instead; for example, SelStart 42 gives nWord 42.
                If nWord = 0 And Document(CInt(Me.Tag)).TextBox.SelStart > 1 Then
                    ' word number is not specified
                    ' we do not want to set Start of Word to very beginning of the page
                    nWord = Document(CInt(Me.Tag)).TextBox.SelStart
                End If
                If Not (CurrentSection Is Nothing) Then
                    SectionPages = CurrentSection.Pages.count

                    Dim filename As String = ""

                    ' With saving to the library enabled and a path set, strULPath is the key and
                    ' the entry is forced. Otherwise the document's full file name is used without
                    ' forcing.
                    If bSaveToUniLib AndAlso strULPath <> "" Then
                        filename = strULPath

                        Dim bForceSet As Boolean = True
                        SetCurrentPageToList(filename, pagenum, SectionPages, PNOffset, nWord, bForceSet)
                    Else
                        filename = Document(CInt(Me.Tag)).FullFileName
                        SetCurrentPageToList(filename, pagenum, SectionPages, PNOffset, nWord, False)
                    End If
                End If
            End If
        Else
            ' Dictionary windows skip UnloadForm, leaving Cancel as it came in.
            If Not IsDictionaryWindow Then
                eventArgs.Cancel = UnloadForm(IsDirty(), bIsUntitled, GetMyFileName(), CShort(Me.Tag))
            End If
        End If

        ' A cancelled close calls ActivePointers and returns before any teardown below.
        If eventArgs.Cancel Then
            ActivePointers()
            Exit Sub
        End If

        ' This runs only after every check above has let the close go ahead. The reader is then
        ' shut down and unhooked.
        If kEpubReader IsNot Nothing Then
            kEpubReader.ShutDown()
            ' Detaching the three handlers stops reader events from reaching this form's handlers
            ' after it closes.
            RemoveHandler kEpubReader.DiagnosticMessage, AddressOf kEpubReader_DiagnosticMessage
            RemoveHandler kEpubReader.ReadingStopped, AddressOf kEpubReader_ReadingStopped
            RemoveHandler kEpubReader.MagnifyReadWord, AddressOf kEpubReader_MagnifyReadWord
        End If

        'Close the note snippet if it was opened
        If gNoteSnippetOpened Then
            frmNoteSnippet.Close()
            gNoteSnippetOpened = False
        End If

        If gFloatingWLOpened Then
            frmFloatingWL.Close()
            gFloatingWLOpened = False
        End If

        ' In outline view, OutlineToConMap runs before the form is hidden.
        If GetDocView() = frmChildDoc.DOCVIEW.outline Then
            OutlineToConMap()
        End If

        ' When the MDI parent is closing, the form is not hidden here.
        If eventArgs.CloseReason <> System.Windows.Forms.CloseReason.MdiFormClosing Then
            Me.Hide() ' Make the current instance invisible.
        End If

        ' Thumbnail view is switched off and the current zoom percentage is applied again.
        If bThumbView Then
            SetThumbView(False)
            ZoomDocument(GetCurrentZoomPercent(), False)
        End If
        'check if exiting from note mode


        If Not (objSelectedNote Is Nothing) Then
            UpdateAllStickies()
        End If

        CacheHSN(False)

        Exit Sub
' As in MouseMove, Resume Next continues after a failing statement, so later teardown steps still
' run.
ErrHandler:
        Assert(False, "ChildDoc QueryUnload")
        Resume Next
    End Sub

    ''' <summary>
    ''' The name is chosen in this order: the DALNELIO file's name when the form file is a DALNELIO file,
    ''' then strFormFile, then FullFileName. Empty strings fall through to the next choice.
    ''' </summary>
    Public Function GetMyFileName() As String
        ' For example, a DALNELIO form whose file name is empty, with strFormFile set to "a.txt",
        ' returns "a.txt".
        If Me.FormFileIsDALNELIOFile Then
            If Not (Me.DALNELIOFile Is Nothing) Then
                If Me.DALNELIOFile.filename <> "" Then
                    Return Me.DALNELIOFile.filename
                End If
            End If
        End If

        If strFormFile <> "" Then
            Return strFormFile
        End If
        Return FullFileName
    End Function
End Class
