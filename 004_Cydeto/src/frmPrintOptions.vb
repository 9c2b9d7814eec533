''' <summary>
''' Collects print choices for the active document and then prints or previews it through the shared
''' PrintDocument. The choices are what to print (the document, its notes, its highlights or its
''' column note), page range, copies, margins, orientation and two checkboxes. Those choices live in
''' varModule globals, so the next Load restores them. cmdPrintOK and cmdPreview validate the range
''' in the same way, set bPrintingImages or bPrintingDiagram, and call the matching helper.
''' PrintDocument_PrintPage and PrintDocument_EndPrint then read those flags to send each page and
''' the end of the job to the image, diagram or text handlers. While Load fills the controls, the
''' Initializing flag silences speech and stops handlers from writing back.
''' </summary>
Friend Class frmPrintOptions
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Copy count passed to the print helpers. Load sets it to 1 and spnCopies updates it;
	''' EnableCollateCheckbox reads it to decide whether collation can be chosen.
	''' </summary>
	Dim nCopies As Short
	''' <summary>
	''' True only while Load sets up the controls. The change and focus handlers test it so that
	''' setup changes are neither spoken nor stored back into globals or range choices.
	''' </summary>
	Dim Initializing As Boolean
	''' <summary>
	''' Set per job by cmdPrintOK or cmdPreview before any page is produced. PrintDocument_PrintPage
	''' and PrintDocument_EndPrint read it to route work to the image handlers.
	''' </summary>
	Dim bPrintingImages As Boolean
	''' <summary>
	''' Set when the active document is in brainstorm view, so PrintPage hands pages to the
	''' document's Diagram. When both flags are False the text handlers are used.
	''' </summary>
	Dim bPrintingDiagram As Boolean
	''' <summary>
	''' Radio buttons in index order, filled in Load so GetObjectIndex can turn an event sender into
	''' a position. The orientation position is stored directly as gPageOrientation.
	''' </summary>
	Dim arrOptOrient(2) As System.Windows.Forms.RadioButton
	''' <summary>
	''' Positions 0 to 3 map to document, notes, highlights and column note in cmdPrintOK and
	''' cmdPreview; position 2 is the branch that falls through to PrintHighlights.
	''' </summary>
	Dim arrOptPrint(3) As System.Windows.Forms.RadioButton
	''' <summary>
	''' Position 0 is the whole document, 1 the current page only, 2 the From/To boxes.
	''' </summary>
	Dim arrOptRange(2) As System.Windows.Forms.RadioButton
	Private Sub CheckBW_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBW.CheckStateChanged
		
		' CShort of the CheckState stores 0, 1 or 2. The print code treats only 1 as set, and Load
		' copies the value back into the checkbox so it carries over to the next opening.
		varModule.PrintBWCheckBox = CShort(CheckBW.CheckState)
		If varModule.PrintBWCheckBox Then
			If Not Initializing Then
				SpeakButton(GetMsg(7650))
			End If
		Else
			If Not Initializing Then
				SpeakButton(GetMsg(7643))
			End If
		End If
		
	End Sub
	
	Private Sub CheckBW_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBW.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7649))
		End If
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/file_menu/db_print")
	End Sub
	
	Private Sub cmdHighlightSetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHighlightSetup.Click
		frmExtract.showHighlightOptions(1)
	End Sub
	
	Private Sub cmdPrintCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintCancel.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7652))
		End If
	End Sub
	
	Private Sub cmdPrintOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintOK.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7669))
		End If
	End Sub
	
	Private Sub cmdSelectPrinter_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPrinter.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7671))
		End If
	End Sub
	
	Private Sub FitPaper_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FitPaper.CheckStateChanged
		
		' Stored the same way as CheckBW. The print paths take SizeToPaperCheckBox = 1 as bFit,
		' while the diagram path passes any nonzero value.
		varModule.SizeToPaperCheckBox = CShort(FitPaper.CheckState)
		If varModule.SizeToPaperCheckBox Then
			If Not Initializing Then
				SpeakButton(GetMsg(7651))
			End If
		Else
			If Not Initializing Then
				SpeakButton(GetMsg(7642))
			End If
		End If
		
	End Sub
	
	Private Sub cmdPrintCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintCancel.Click
		' Raises the shared abort flag before closing; cmdPrintOK and cmdPreview set it back to
		' False at the start of each job.
		extractInterrupt(True)
		varModule.gAbortPrinting = True
		If Not Initializing Then
			SpeakButton(GetMsg(7646))
		End If
		Close()
	End Sub
	
	Private Sub cmdPrintOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrintOK.Click
		On Error Resume Next
		Dim bColor, bFit As Boolean
		Dim nFirst, nLast As Integer
		Dim bCollate As Boolean

		If Not Initializing Then
			SpeakButton(GetMsg(7673))
		End If

		' When the device box holds exactly the text of message 7655, the job stops with an error
		' box; any other device text goes ahead.
		Select Case txtDevice.Text
			Case GetMsg(7655)
				DALNELIOBox(GetMsg(7674), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32())
				Exit Sub

			Case Else
				'-Change printer orientation
				If varModule.gPageOrientation = 1 Then
					' gPageOrientation 1 clears Landscape and 2 sets it; any other value, such as
					' 0, leaves the printer's default page setting untouched.
					PrintDocument.DefaultPageSettings.Landscape = False
				ElseIf varModule.gPageOrientation = 2 Then
					PrintDocument.DefaultPageSettings.Landscape = True
				End If

				' The defaults cover the whole document. 99999999 acts as an open upper bound that
				' is clamped to the page count further down.
				nFirst = 1
				nLast = 99999999
				varModule.gAbortPrinting = False
				Dim nReadDoc As Short
				nReadDoc = ActiveDocumentTag()
				If arrOptRange(1).Checked = True Then
					' Current-page option: first and last are both CurPageNumber, so exactly one
					' page is printed.
					nFirst = CurPageNumber
					nLast = nFirst
				ElseIf arrOptRange(2).Checked = True Then
					Dim pageOffset As Short = Document(nReadDoc).nPageOffset
					' ConvertPageNum fills nFirst from the typed text, given the document's page
					' offset. A False return shows an error and prints nothing.
					If ConvertPageNum(TxtFrom.Text, nFirst, pageOffset) = False Then
						DALNELIOBox(GetMsg(7620), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
						Exit Sub
					End If
					' An empty To box leaves the range open to the end of the document.
					If Len(TxtTo.Text) = 0 Then
						nLast = 99999999
					ElseIf ConvertPageNum(TxtTo.Text, nLast, pageOffset) = False Then
						DALNELIOBox(GetMsg(7621), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
						Exit Sub
					End If
					' Shifts both ends by the document's nPageOffset before checking. For example,
					' converted values 5 and 7 with an offset of 2 become pages 3 to 5.
					nFirst = nFirst - pageOffset
					nLast = nLast - pageOffset
					Dim nMaxPages As Short = GetMaxPages(nReadDoc)
					' Rejects zero or negative ends, reversed ranges and a start past the last
					' page. An nLast of 90000000 or more counts as open-ended and skips the
					' end-past-last test. Example: From 3, empty To, a 20-page document gives 3
					' and 99999999, which passes and is clamped to 20 below.
					If (nFirst <= 0) Or (nLast <= 0) Or (nFirst > nLast) Or (nFirst > nMaxPages) Or ((nLast < 90000000) And (nLast > nMaxPages)) Then
						DALNELIOBox(GetMsg(7622), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
						Exit Sub
					End If
				End If

				' This clamp applies to every range option; the whole-range default on a 20-page
				' document becomes 1 to 20.
				If nFirst < 1 Then nFirst = 1
				Dim nMaxPage As Short = GetMaxPages(nReadDoc)
				If nLast > nMaxPage Then nLast = nMaxPage

				' The Print feature is switched back on in PrintDocument_EndPrint, or at PrintError,
				' based on IsPrintAllowed.
				EnableFeature(ButtonFeature.Print, False)

				' Before this point On Error Resume Next is active, so faults in the range checks
				' are skipped. From here any error hides the form, shows the failure message,
				' switches Print back on and closes the form, then falls into OkExit, so the
				' statistics point is logged on failure as well as on success.
				On Error GoTo PrintError
				' gReadDocTag is the document tag read by the print helpers and by
				' PrintDocument_EndPrint when it re-enables Print.
				varModule.gReadDocTag = ActiveDocumentTag()
				' The document is refreshed only when its image control is hidden, that is, for
				' text and diagram views.
				If Not Imaging.GetImageControlVisible(Document(varModule.gReadDocTag).ImageControl) Then Document(varModule.gReadDocTag).Refresh()
				frmPrintWaitPointers()
				' Only state 1 gives True; an indeterminate state of 2 gives False.
				bColor = varModule.PrintBWCheckBox = 1
				bFit = varModule.SizeToPaperCheckBox = 1
				' Collation needs the box checked and a span of at least three pages: pages 4 to 6
				' give 6 - 4 = 2 > 1 and collate, while pages 4 to 5 do not.
				bCollate = chkCollate.CheckState = System.Windows.Forms.CheckState.Checked And nLast - nFirst > 1
				bPrintingImages = False
				bPrintingDiagram = False
				If arrOptPrint(0).Checked = True Then
					' When the note box is the document's current TextBox, the code switches back
					' to TextBox1 so the document option prints the main text.
					If (Document(varModule.gReadDocTag).TextBox Is Document(varModule.gReadDocTag).noteTextBox) Then
						Document(varModule.gReadDocTag).TextBox = Document(varModule.gReadDocTag).TextBox1
					End If
					If Imaging.GetImageControlVisible(Document(varModule.gReadDocTag).ImageControl) Then
						bPrintingImages = True
						Dim nCurPage As Integer
						' The page shown before printing is saved and restored afterwards.
						' GoToPage is skipped when the saved page equals nLast.
						nCurPage = CurPageNumber
						ImgControlPrintCommand(varModule.gReadDocTag, bColor, bFit, nFirst, nLast, nCopies, bCollate, PrintDocument, False)
						'reset page to original position
						If Not nCurPage = nLast Then
							GoToPage(varModule.gReadDocTag, nCurPage, False, False)
						End If
					ElseIf Document(varModule.gReadDocTag).GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
						bPrintingDiagram = True
						' Only this branch calls PrintDocument.Print here; the other branches pass
						' PrintDocument to their helper along with the range, copies and
						' collation.
						Document(varModule.gReadDocTag).Diagram.PrintDiagram(PrintDocument, varModule.gPageOrientation, (varModule.SizeToPaperCheckBox <> 0))
						PrintDocument.Print()
					Else ' print the text 
						TextBoxPrintFile(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, PrintDocument, False)
					End If
				ElseIf arrOptPrint(1).Checked = True Then
					' The notes, column note and highlights options leave both flags False, so
					' their pages and end of job go through the text handlers.
					PrintAllNotes(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, PrintDocument)
				ElseIf arrOptPrint(3).Checked = True Then
					Document(varModule.gReadDocTag).printColumnNote(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, varModule.gPageOrientation, PrintDocument)
				Else
					PrintHighlights(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, PrintDocument)
				End If
				GoTo OkExit
PrintError:
				Me.Hide()
				DALNELIOBox(GetMsg(7645), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32())
				EnableFeature(ButtonFeature.Print, IsPrintAllowed(varModule.gReadDocTag))
				Me.Close()
OkExit:
				'-Increment statistics.

				KWSLogDataPoint(Datapoints.ActionIndex.FILEPRINTED, "")
		End Select
	End Sub
	
	Private Sub cmdSelectPrinter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSelectPrinter.Click
		Dim Result As Boolean
		Dim bWasLargeMessage As Boolean

		If Not Initializing Then
			SpeakButton(GetMsg(7676))
		End If

		' The button is disabled and wait cursors are shown while the dialog is open, so the
		' dialog cannot be opened twice; both are restored once ShowCommonDialog returns.
		WaitPointers()
		frmPrintSelWaitPointers()
		cmdSelectPrinter.Enabled = False
		With frmInvisibleControls.CommonDialogPrint
			.ShowHelp = True
			.Document = PrintDocument
			HighlightDisplayForm.HideMagnifier(False)
			' Large message boxes are switched off only for the dialog, and the earlier setting is
			' put back whatever the result.
			bWasLargeMessage = varModule.gUseLargeMessageBoxes
			varModule.gUseLargeMessageBoxes = False
			Result = GetFile.ShowCommonDialog(2)
			varModule.gUseLargeMessageBoxes = bWasLargeMessage
		End With
		Refresh()
		frmPrintSelActivePointers()
		ActivePointers()
		cmdSelectPrinter.Enabled = True
		' The device box is refreshed from PrintDocument's printer name, after a 1.5-second pause,
		' only when ShowCommonDialog returns False.
		If Not Result Then
			Sleep(1500)
			txtDevice.Text = PrintDocument.PrinterSettings.PrinterName
		End If
	End Sub
	
	Private Sub FitPaper_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FitPaper.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7647))
		End If
	End Sub
	
	''' <summary>
	''' Sets every caption and tooltip from GetMsg, resets TxtFrom to 1 and then calls
	''' InjectBoundsIntoWinForm on the form. Load calls it before On Error Resume Next, so errors
	''' raised here are not suppressed.
	''' </summary>
	Private Sub LoadDesignerText()
		
		'-> Form
		cmdHelp.Text = GetMsg(1002)
		cmdSelectPrinter.Text = GetMsg(7634)
		cmdPrintCancel.Text = GetMsg(1001)
		cmdPrintOK.Text = GetMsg(7632)
		fraPrint.Text = GetMsg(7666)
		_optPrint_3.Text = GetMsg(7639)
		cmdHighlightSetup.Text = GetMsg(7653)
		_optPrint_2.Text = GetMsg(7654)
		_optPrint_1.Text = GetMsg(7631)
		_optPrint_0.Text = GetMsg(7627)
		fraPrinterOptions.Text = GetMsg(7670)
		CheckBW.Text = GetMsg(7648)
		FitPaper.Text = GetMsg(7628)
		chkCollate.Text = GetMsg(7638)
		lblCopies.Text = GetMsg(7660)
		Frame1.Text = GetMsg(7661)
		_optOrient_2.Text = GetMsg(7629)
		_optOrient_1.Text = GetMsg(7662)
		_optOrient_0.Text = GetMsg(7636)
		lblBottom.Text = GetMsg(7626)
		lblTop.Text = GetMsg(7635)
		lblRight.Text = GetMsg(7633)
		lblLeft.Text = GetMsg(7630)
		FraRange.Text = GetMsg(7668)
		TxtFrom.Text = "1"
		_optRange_2.Text = GetMsg(7663)
		_optRange_1.Text = GetMsg(7641)
		_optRange_0.Text = GetMsg(7625)
		LblTo.Text = GetMsg(7687)
		LblFrom.Text = GetMsg(7683)
		lblDevice.Text = GetMsg(7640)
		cmdPreview.Text = GetMsg(5882)

		Me.Text = GetMsg(7667)
		'*** Properties ***
		ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
		ToolTip1.SetToolTip(txtDevice, GetMsg(7689))
		ToolTip1.SetToolTip(cmdSelectPrinter, GetMsg(7688))
		ToolTip1.SetToolTip(cmdPrintCancel, GetMsg(7690))
		ToolTip1.SetToolTip(cmdPrintOK, GetMsg(7691))
		ToolTip1.SetToolTip(fraPrint, GetMsg(7667))
		ToolTip1.SetToolTip(_optPrint_3, GetMsg(7692))
		ToolTip1.SetToolTip(_optPrint_2, GetMsg(7693))
		ToolTip1.SetToolTip(_optPrint_1, GetMsg(7694))
		ToolTip1.SetToolTip(_optPrint_0, GetMsg(7695))
		ToolTip1.SetToolTip(CheckBW, GetMsg(7696))
		ToolTip1.SetToolTip(FitPaper, GetMsg(7697))
		ToolTip1.SetToolTip(chkCollate, GetMsg(7698))
		ToolTip1.SetToolTip(_optOrient_2, GetMsg(7699))
		ToolTip1.SetToolTip(_optOrient_1, GetMsg(7700))
		ToolTip1.SetToolTip(_optOrient_0, GetMsg(7701))
		ToolTip1.SetToolTip(_optRange_2, GetMsg(7702))
		ToolTip1.SetToolTip(_optRange_1, GetMsg(7703))
		ToolTip1.SetToolTip(_optRange_0, GetMsg(7704))

		InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmPrintOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim nReadDoc As Short

		LoadDesignerText()
		On Error Resume Next
		' Set before any control is changed, so the CheckedChanged and CheckStateChanged events
		' raised below neither speak nor overwrite globals.
		Initializing = True
		arrOptOrient(0) = _optOrient_0
		arrOptOrient(1) = _optOrient_1
		arrOptOrient(2) = _optOrient_2

		arrOptPrint(0) = _optPrint_0
		arrOptPrint(1) = _optPrint_1
		arrOptPrint(2) = _optPrint_2
		arrOptPrint(3) = _optPrint_3

		arrOptRange(0) = _optRange_0
		arrOptRange(1) = _optRange_1
		arrOptRange(2) = _optRange_2

		'-Check for printers
		If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then
			DALNELIOBox(GetMsg(7659), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
			Close()
		Else
			'-Set the default pointers
			frmPrintDefaultPointers()
			txtDevice.Text = PrintDocument.PrinterSettings.PrinterName
			nReadDoc = ActiveDocumentTag()
			' Notes, highlights and column note are offered only when the document has them.
			' Column note is preselected when the note box has focus, otherwise the document
			' option is.
			arrOptPrint(1).Enabled = DocumentHasPrintableNotes(nReadDoc)
			arrOptPrint(2).Enabled = DocumentHasHighlights(nReadDoc)
			arrOptPrint(3).Enabled = Document(nReadDoc).noteTextBox.Visible
			If Document(nReadDoc).noteTextBox.Focused Then
				arrOptPrint(3).Checked = True
			Else
				arrOptPrint(0).Checked = True
			End If
			cmdHighlightSetup.Enabled = False
			arrOptRange(0).Checked = True
			' Restores the last checkbox choices kept in the globals.
			CheckBW.CheckState = varModule.PrintBWCheckBox
			FitPaper.CheckState = varModule.SizeToPaperCheckBox
			nCopies = 1
			spnCopies.Value = CDec(nCopies)
			' Collate starts checked and disabled; EnableCollateCheckbox enables it only after the
			' copy count rises above 1 for an image document.
			chkCollate.CheckState = System.Windows.Forms.CheckState.Checked
			chkCollate.Enabled = False
			EnableInitMargins()
			EnableFitPaperCheckbox()
			EnablePageRangeOptions()
			' gPageOrientation is used as an index, so here it must be 0, 1 or 2. Initializing is
			' still True, so the orientation handler does not store it again.
			arrOptOrient(varModule.gPageOrientation).Checked = True
			Initializing = False
		End If

	End Sub
	''' <summary>
	''' Fit-to-paper is enabled for an image document only when the document option is selected, and
	''' for a brainstorm view whatever option is selected. A tag of zero or less disables it.
	''' </summary>
	Private Sub EnableFitPaperCheckbox()
		
		Dim bEnable As Boolean
		Dim nDoc As Short
		
		nDoc = ActiveDocumentTag()
		bEnable = False
		If nDoc > 0 Then
			With Document(nDoc)
				If Imaging.GetImageControlVisible(.ImageControl) Then
					bEnable = arrOptPrint(0).Checked
				End If
				If .GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
					bEnable = True
				End If
			End With
		End If
		FitPaper.Enabled = bEnable
	End Sub
	''' <summary>
	''' All range controls follow one flag, which is True only when ActiveDocumentTag is greater
	''' than zero.
	''' </summary>
	Private Sub EnablePageRangeOptions()
		
		Dim bEnable As Boolean
		Dim nDoc As Short
		
		nDoc = ActiveDocumentTag()
		bEnable = False
		If nDoc > 0 Then
			bEnable = True
		End If
		FraRange.Enabled = bEnable
		arrOptRange(0).Enabled = bEnable
		arrOptRange(1).Enabled = bEnable
		arrOptRange(2).Enabled = bEnable
		LblTo.Enabled = bEnable
		TxtTo.Enabled = bEnable
		LblFrom.Enabled = bEnable
		TxtFrom.Enabled = bEnable
	End Sub
	''' <summary>
	''' Margins are editable only when the document's image control is hidden. The boxes are
	''' refilled from the global margins through DisplayUnits either way, and the frame caption
	''' depends on whether gRulerUnits is 1.
	''' </summary>
	Private Sub EnableInitMargins()
		
		Dim bEnable As Boolean
		Dim nDoc As Short
		
		nDoc = ActiveDocumentTag()
		bEnable = False
		If nDoc > 0 Then
			bEnable = Not Imaging.GetImageControlVisible(Document(nDoc).ImageControl)
		End If
		FraMargins.Enabled = bEnable
		txtLeftMargin.Enabled = bEnable
		txtRightMargin.Enabled = bEnable
		txtBottomMargin.Enabled = bEnable
		txtTopMargin.Enabled = bEnable
		lblLeft.Enabled = bEnable
		lblRight.Enabled = bEnable
		lblTop.Enabled = bEnable
		lblBottom.Enabled = bEnable
		
		txtLeftMargin.Text = DisplayUnits(varModule.gPrintLeftMargin)
		txtRightMargin.Text = DisplayUnits(varModule.gPrintRightMargin)
		txtTopMargin.Text = DisplayUnits(varModule.gPrintTopMargin)
		txtBottomMargin.Text = DisplayUnits(varModule.gPrintBottomMargin)
		If Not varModule.gRulerUnits = 1 Then
			FraMargins.Text = GetMsg(7658)
		Else
			FraMargins.Text = GetMsg(7657)
		End If
	End Sub
	''' <summary>
	''' Collate becomes editable only for an image document with more than one copy and the document
	''' option selected. Otherwise it is forced back to Checked, which leaves the page-span test in
	''' cmdPrintOK to decide collation.
	''' </summary>
	Private Sub EnableCollateCheckbox()
		Dim bCollate As Boolean
		Dim nDoc As Short
		
		nDoc = ActiveDocumentTag()
		bCollate = False
		If nDoc > 0 Then
			If Imaging.GetImageControlVisible(Document(nDoc).ImageControl) Then
				If nCopies > 1 Then
					If arrOptPrint(0).Checked = True Then
						bCollate = True
					End If
				End If
			End If
		End If
		chkCollate.Enabled = bCollate
		If Not bCollate Then
			chkCollate.CheckState = System.Windows.Forms.CheckState.Checked
		End If
	End Sub
	
	''' <summary>
	''' Stores the checked button's position directly as gPageOrientation. Only the button being
	''' turned on writes, so the event from the one turning off is ignored.
	''' </summary>
	Private Sub optOrient_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optOrient_2.CheckedChanged, _optOrient_1.CheckedChanged, _optOrient_0.CheckedChanged
		Dim Index As Short

		If Not Initializing Then
			Dim Value As Boolean = CBool(eventSender.Checked)
			If Value = True Then
				Index = GetObjectIndex(arrOptOrient, eventSender)
				varModule.gPageOrientation = Index
			End If
		End If
	End Sub
	
	''' <summary>
	''' The spoken message is the common prefix from 7672 plus the option's own text. Only position
	''' 2 enables cmdHighlightSetup. Fit-to-paper and collate are re-evaluated after every change
	''' because both depend on arrOptPrint(0).
	''' </summary>
	Private Sub optPrint_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optPrint_3.CheckedChanged, _optPrint_2.CheckedChanged, _optPrint_1.CheckedChanged, _optPrint_0.CheckedChanged
		Dim Index As Short
		Dim strMsg As String

		If Not Initializing Then
			Dim Value As Boolean = CBool(eventSender.Checked)
			If Value = True Then
				Index = GetObjectIndex(arrOptPrint, eventSender)
				strMsg = GetMsg(7672)
				Select Case Index
					Case 0
						strMsg = strMsg & GetMsg(7682)
						cmdHighlightSetup.Enabled = False
					Case 1
						strMsg = strMsg & GetMsg(7685)
						cmdHighlightSetup.Enabled = False
					Case 2
						strMsg = strMsg & GetMsg(7684)
						cmdHighlightSetup.Enabled = True
					Case 3
						strMsg = strMsg & GetMsg(7680)
						cmdHighlightSetup.Enabled = False
				End Select
				If Not Initializing Then
					SpeakButton(strMsg)
				End If
				EnableFitPaperCheckbox()
				EnableCollateCheckbox()
			End If
		End If
	End Sub
	
	''' <summary>
	''' Speaks the option on focus even when its checked state does not change, using a different
	''' prefix from the change handler.
	''' </summary>
	Private Sub optPrint_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optPrint_3.Enter, _optPrint_2.Enter, _optPrint_1.Enter, _optPrint_0.Enter
		Dim Index As Short
		Dim stMsg As String
		Index = GetObjectIndex(arrOptPrint, eventSender)
		stMsg = GetMsg(7665)
		_optOrient_0.Enabled = True
		Select Case Index
			Case 0
				stMsg = stMsg & GetMsg(7682)
			Case 1
				stMsg = stMsg & GetMsg(7685)
			Case 2
				stMsg = stMsg & GetMsg(7684)
			Case 3
				stMsg = stMsg & GetMsg(7680)
		End Select
		If Not Initializing Then
			SpeakButton(stMsg)
		End If
	End Sub
	
	Private Sub OptRange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optRange_2.CheckedChanged, _optRange_1.CheckedChanged, _optRange_0.CheckedChanged
		Dim Index As Short

		If Not Initializing Then
			Dim Value As Boolean = CBool(eventSender.Checked)
			If Value = True Then
				Index = GetObjectIndex(arrOptRange, eventSender)
				' Only the button turning on is spoken; SpeakRange builds the text.
				SpeakRange(Index)
			End If
		End If
	End Sub
	
	Private Sub optRange_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optRange_2.Enter, _optRange_1.Enter, _optRange_0.Enter
		Dim Index As Short
		Index = GetObjectIndex(arrOptRange, eventSender)
		SpeakRange(Index)
	End Sub

	''' <summary>
	''' Builds the range announcement from the 7665 prefix. For the custom range it reads both From
	''' and To, and says nothing when either box is empty.
	''' </summary>
	Private Sub SpeakRange(ByVal Index As Short)
		Dim stMsg As String
		stMsg = GetMsg(7665)
		Select Case Index
			Case 0
				stMsg = stMsg & GetMsg(7679)
			Case 1
				stMsg = stMsg & GetMsg(7681)
			Case 2
				If Len(TxtFrom.Text) = 0 Or Len(TxtTo.Text) = 0 Then Exit Sub
				stMsg = stMsg & GetMsg(7686) & TxtFrom.Text & GetMsg(7624) & TxtTo.Text
		End Select

		If Not Initializing Then
			SpeakButton(stMsg)
		End If
	End Sub
	Private Sub spnCopies_ValueChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnCopies.ValueChanged
		If Initializing Then Exit Sub

		On Error Resume Next
		' The spinner's Decimal value is converted to Short; On Error Resume Next leaves nCopies
		' unchanged if the conversion fails.
		nCopies = spnCopies.Value
		EnableCollateCheckbox()
	End Sub
	
	Private Sub txtDevice_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDevice.Enter
		
	End Sub
	
	Private Sub TxtFrom_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtFrom.TextChanged
		If Initializing Then Exit Sub
		
		' Typing in From selects the custom range option. If it was not already checked, that also
		' raises OptRange_CheckedChanged and its speech.
		arrOptRange(2).Checked = True
		
	End Sub
	
	Private Sub TxtFrom_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtFrom.Enter
		If Not Initializing And Len(TxtFrom.Text) > 0 Then
			SpeakButton(GetMsg(7677) & TxtFrom.Text)
		End If
		
	End Sub
	
	Private Sub txtLeftMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLeftMargin.TextChanged
		If Initializing Then Exit Sub
		' Each keystroke is validated and, when valid, written straight into the global margin
		' through MarginChange's ByRef parameter.
		MarginChange(txtLeftMargin, varModule.gPrintLeftMargin)
	End Sub
	Private Sub txtRightMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRightMargin.TextChanged
		If Initializing Then Exit Sub
		MarginChange(txtRightMargin, varModule.gPrintRightMargin)
	End Sub
	
	Private Sub TxtTo_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtTo.TextChanged
		If Initializing Then Exit Sub
		
		' Typing in To selects the custom range option, the same as TxtFrom.
		arrOptRange(2).Checked = True
		
	End Sub
	
	Private Sub TxtTo_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TxtTo.Enter
		If Not Initializing And Len(TxtTo.Text) > 0 Then
			SpeakButton(GetMsg(7644) & TxtTo.Text)
		End If
		
	End Sub
	
	Private Sub txtTopMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTopMargin.TextChanged
		If Initializing Then Exit Sub
		MarginChange(txtTopMargin, varModule.gPrintTopMargin)
	End Sub
	Private Sub txtBottomMargin_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBottomMargin.TextChanged
		If Initializing Then Exit Sub
		MarginChange(txtBottomMargin, varModule.gPrintBottomMargin)
	End Sub
	
	''' <summary>
	''' dblMargin is ByRef, so the global passed in is updated in place. With gRulerUnits 0 the
	''' typed value is stored as is; otherwise it is divided by 2.54, so typing 2.54 stores 1. Empty
	''' or invalid text leaves the global unchanged.
	''' </summary>
	Private Sub MarginChange(ByVal Control As System.Windows.Forms.TextBox, ByRef dblMargin As Double)
		If Initializing Then Exit Sub
		
		If ValidMargin(Control) Then
			If varModule.gRulerUnits = 0 Then
				dblMargin = CDbl("0") + CDbl(Control.Text)
			Else
				dblMargin = (CDbl("0") + CDbl(Control.Text)) / 2.54
			End If
		End If
	End Sub
	
	''' <summary>
	''' The limit is 20 when gRulerUnits is 0 and 50 otherwise. Empty text returns False with no
	''' message. Text that CDbl cannot convert raises an error and lands at InvalidInput, as do
	''' values below 0 or above the limit; for example, 25 fails with gRulerUnits 0.
	''' </summary>
	Private Function ValidMargin(ByVal TextControl As System.Windows.Forms.TextBox) As Boolean
		
		On Error GoTo InvalidInput
		
		Dim dblVal, dblMax As Double
		
		If varModule.gRulerUnits = 0 Then
			dblMax = 20
		Else
			dblMax = 50
		End If
		
		If TextControl.Text = "" Then
			'OK, do nothing.
			Exit Function
		ElseIf Not IsNumeric(CDbl("0") + CDbl(TextControl.Text)) Then
			GoTo InvalidInput
		Else
			dblVal = CDbl("0") + CDbl(TextControl.Text)
			If dblVal < 0 Then GoTo InvalidInput
			If dblVal > dblMax Then GoTo InvalidInput
			'All conditions pass...
			ValidMargin = True
			Exit Function
		End If
InvalidInput:
		' Shows 0 and the limit in the error box, then returns focus to the box with all its text
		' selected so it can be retyped.
		On Error Resume Next
		Dim stMsg As String
		stMsg = GetMsg(7664) & "0" & GetMsg(1018) & dblMax
		DALNELIOBox(stMsg, "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32())
		With TextControl
			.Focus()
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		ValidMargin = False
		
	End Function
	
	Private Sub txtLeftMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLeftMargin.Leave
		' On leaving, the box is rewritten from the stored global, so rejected text reverts to the
		' last valid margin.
		txtLeftMargin.Text = DisplayUnits(varModule.gPrintLeftMargin)
	End Sub
	Private Sub txtRightMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRightMargin.Leave
		txtRightMargin.Text = DisplayUnits(varModule.gPrintRightMargin)
	End Sub
	
	Private Sub txtTopMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTopMargin.Leave
		txtTopMargin.Text = DisplayUnits(varModule.gPrintTopMargin)
	End Sub
	Private Sub txtBottomMargin_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBottomMargin.Leave
		txtBottomMargin.Text = DisplayUnits(varModule.gPrintBottomMargin)
	End Sub
	
	Private Sub txtLeftMargin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLeftMargin.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7656))
		End If
		' Selects the whole box so that typing replaces the current margin.
		Margin_GotFocus(txtLeftMargin, GetMsg(7656))
	End Sub
	Private Sub txtRightMargin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRightMargin.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7675))
		End If
		Margin_GotFocus(txtRightMargin, GetMsg(7675))
	End Sub
	
	Private Sub txtTopMargin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtTopMargin.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7678))
		End If
		Margin_GotFocus(txtTopMargin, GetMsg(7678))
	End Sub
	Private Sub txtBottomMargin_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBottomMargin.Enter
		If Not Initializing Then
			SpeakButton(GetMsg(7637))
		End If
		Margin_GotFocus(txtBottomMargin, GetMsg(7637))
	End Sub

	Private Sub Margin_GotFocus(ByVal Control As System.Windows.Forms.TextBox, ByRef Desc As String)
		
		With Control
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
	End Sub
	''' <summary>
	''' Disables every direct child control except Cancel, which keeps an AppStarting cursor and
	''' stays usable while the job runs. Errors on individual controls are skipped.
	''' </summary>
	Private Sub frmPrintWaitPointers()
		
		On Error Resume Next
		
		Dim i As Short
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		For i = 0 To Me.Controls.Count - 1
			If Me.Controls.Item(i) Is cmdPrintCancel Then
				Me.Controls.Item(i).Cursor = System.Windows.Forms.Cursors.AppStarting
			Else
				Me.Controls.Item(i).Cursor = System.Windows.Forms.Cursors.WaitCursor
				Me.Controls.Item(i).Enabled = False
			End If
		Next 
	End Sub
	''' <summary>
	''' Changes cursors only and leaves controls enabled; frmPrintSelActivePointers undoes it after
	''' the printer dialog.
	''' </summary>
	Private Sub frmPrintSelWaitPointers()
		
		On Error Resume Next
		
		Dim i As Short
		
		Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
		For i = 0 To Me.Controls.Count - 1
			Me.Controls.Item(i).Cursor = System.Windows.Forms.Cursors.WaitCursor
		Next 
	End Sub
	Private Sub frmPrintSelActivePointers()
		
		On Error Resume Next
		
		Dim i As Short
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		For i = 0 To Me.Controls.Count - 1
			Me.Controls.Item(i).Cursor = System.Windows.Forms.Cursors.Default
		Next 
	End Sub
	''' <summary>
	''' Resets cursors and re-enables every direct child control; Load relies on this before
	''' applying its per-option enabling.
	''' </summary>
	Private Sub frmPrintDefaultPointers()
		
		On Error Resume Next
		
		Dim i As Short
		
		Me.Cursor = System.Windows.Forms.Cursors.Default
		For i = 0 To Me.Controls.Count - 1
			Me.Controls.Item(i).Cursor = System.Windows.Forms.Cursors.Default
			Me.Controls.Item(i).Enabled = True
		Next 
		
	End Sub
	
	''' <summary>
	''' At each job end, Print is re-enabled only as far as IsPrintAllowed permits. For images, a
	''' True from ImageEndPrintHandler starts the next copy with ImgControlPrintNextCopy and keeps
	''' the form open. Otherwise the form closes; non-image jobs, diagrams included, first go
	''' through TextEndPrintHandler.
	''' </summary>
	Private Sub PrintDocument_EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument.EndPrint
		On Error Resume Next
		Dim bEnable As Boolean = IsPrintAllowed(varModule.gReadDocTag)

		EnableFeature(ButtonFeature.Print, bEnable)

		If bPrintingImages Then
			If (ImageEndPrintHandler()) Then
				ImgControlPrintNextCopy(PrintDocument)
				Return
			End If
		Else
			TextEndPrintHandler()
		End If
		Me.Close()
	End Sub

	''' <summary>
	''' Routes each page by the flags set before the job started; diagram pages come from the active
	''' document's Diagram.
	''' </summary>
	Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument.PrintPage
		If bPrintingImages Then
			ImagePrintPageHandler(sender, e)
		ElseIf bPrintingDiagram Then
			Dim nReadDoc As Short = ActiveDocumentTag()

			With Document(nReadDoc)
				.Diagram.PrintDgmPage(sender, e)
			End With
		Else
			TextPrintPageHandler(sender, e)
		End If
	End Sub


	''' <summary>
	''' Uses the same range validation as cmdPrintOK but without its error handling, wait pointers
	''' or Print-feature toggling. The image and document-text helpers get one copy and True as
	''' their last argument, while the notes, column note and highlights helpers still receive
	''' nCopies. The diagram branch prepares PrintDocument but does not call Print.
	''' </summary>
	Private Sub cmdPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPreview.Click

		'-Change printer orientation
		If varModule.gPageOrientation = 1 Then
			PrintDocument.DefaultPageSettings.Landscape = False
		ElseIf varModule.gPageOrientation = 2 Then
			PrintDocument.DefaultPageSettings.Landscape = True
		End If

		Dim bColor As Boolean = (varModule.PrintBWCheckBox = 1)
		Dim bFit As Boolean = (varModule.SizeToPaperCheckBox = 1)
		Dim nFirst As Integer = 1
		Dim nLast As Integer = 99999999

		varModule.gAbortPrinting = False
		Dim nReadDoc As Short
		nReadDoc = ActiveDocumentTag()
		If arrOptRange(1).Checked = True Then
			nFirst = CurPageNumber
			nLast = nFirst
		ElseIf arrOptRange(2).Checked = True Then
			Dim pageOffset As Short = Document(nReadDoc).nPageOffset
			If ConvertPageNum(TxtFrom.Text, nFirst, pageOffset) = False Then
				DALNELIOBox(GetMsg(7620), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
				Exit Sub
			End If
			If Len(TxtTo.Text) = 0 Then
				nLast = 99999999
			ElseIf ConvertPageNum(TxtTo.Text, nLast, pageOffset) = False Then
				DALNELIOBox(GetMsg(7621), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
				Exit Sub
			End If
			nFirst = nFirst - pageOffset
			nLast = nLast - pageOffset
			Dim nMaxPages As Short = GetMaxPages(nReadDoc)
			If (nFirst <= 0) Or (nLast <= 0) Or (nFirst > nLast) Or (nFirst > nMaxPages) Or ((nLast < 90000000) And (nLast > nMaxPages)) Then
				DALNELIOBox(GetMsg(7622), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32()) 'Print error message...
				Exit Sub
			End If
		End If

		If nFirst < 1 Then nFirst = 1
		Dim nMaxPage As Short = GetMaxPages(nReadDoc)
		If nLast > nMaxPage Then nLast = nMaxPage

		Dim bCollate As Boolean = chkCollate.CheckState = CheckState.Checked And nLast - nFirst > 1

		bPrintingImages = False
		bPrintingDiagram = False
		If arrOptPrint(0).Checked = True Then
			If (Document(varModule.gReadDocTag).TextBox Is Document(varModule.gReadDocTag).noteTextBox) Then
				Document(varModule.gReadDocTag).TextBox = Document(varModule.gReadDocTag).TextBox1
			End If

			If Imaging.GetImageControlVisible(Document(varModule.gReadDocTag).ImageControl) Then
				bPrintingImages = True
				Dim nCurPage As Integer
				nCurPage = CurPageNumber()
				ImgControlPrintCommand(varModule.gReadDocTag, bColor, bFit, nFirst, nLast, 1, bCollate, PrintDocument, True)
				If Not nCurPage = nLast Then
					GoToPage(varModule.gReadDocTag, nCurPage, False, False)
				End If
			ElseIf Document(varModule.gReadDocTag).GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
				bPrintingDiagram = True
				Document(varModule.gReadDocTag).Diagram.PrintDiagram(PrintDocument, varModule.gPageOrientation, (varModule.SizeToPaperCheckBox <> 0))
			Else
				TextBoxPrintFile(varModule.gReadDocTag, bColor, nFirst, nLast, 1, bCollate, PrintDocument, True)
			End If
		ElseIf arrOptPrint(1).Checked = True Then
			PrintAllNotes(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, PrintDocument)
		ElseIf arrOptPrint(3).Checked Then
			Document(varModule.gReadDocTag).printColumnNote(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, varModule.gPageOrientation, PrintDocument)
		Else
			PrintHighlights(varModule.gReadDocTag, bColor, nFirst, nLast, nCopies, bCollate, PrintDocument)
		End If

		PPrevDlg.Document = PrintDocument
		' The page shown before the preview is saved and restored if the preview moved it.
		Dim saveCurrentPage As Integer = CurPageNumber()
		PPrevDlg.ShowDialog()
		If Not saveCurrentPage = CurPageNumber() Then
			GoToPage(varModule.gReadDocTag, saveCurrentPage, False, False)
		End If
		' Setting DialogResult to None keeps this form open if it is being shown modally.
		DialogResult = Windows.Forms.DialogResult.None

	End Sub
End Class
