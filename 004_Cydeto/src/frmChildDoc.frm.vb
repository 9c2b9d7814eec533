' Manages a document window's lifetime, caption, content-kind flags and zoom. FormClosed tears the
' window down in a fixed order: editors and annotations first, then the OCR page and the deleted
' flag, then CloseFileSystemObjects releases the COM file objects and temp files, then master and
' subdocument windows are settled, and the Document slot is cleared last. Zoom requests enter
' through ZoomDocument, which routes by view and focus to ZoomText, ZoomPicture or
' ZoomKePubReader; each of these applies its own limits. SetCaptionInternal appends a localized
' status suffix to the caption, and GetMyCaptionName strips it off again. Option Compare Text
' makes the Like and string comparisons below case-insensitive.
Option Compare Text
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Security.Permissions
Partial Friend Class frmChildDoc
	Inherits System.Windows.Forms.Form
	Implements ModernUI.IChildDocument

	''' <summary>
	''' Each step ends in Resume Next on error, so one failing cleanup call does not stop the rest
	''' of the teardown.
	''' </summary>
	Private Sub frmChildDoc_FormClosed(eventSender As System.Object, eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error GoTo ErrHandler

		Dim i As Short
		Dim bWasOnlineRefDoc As Boolean = False

		Assert(cachedirty = 0, "Unload Child Doc: cachedirty = " & cachedirty)

		' Re-entrancy guard: a second close notification arriving during teardown returns at once.
		If bUnloading Then
			Exit Sub
		End If

		bUnloading = True

		' Remembered locally because the global tag is reset here, but the history feature is only
		' disabled near the end.
		If Tag = Cydeto.OnlineRefDocTag Then
			bWasOnlineRefDoc = True
			OnlineRefDocTag = -1
		End If

		If Tag = openTutorialDoc Then
			openTutorialDoc = 0
		End If

		ForceCloseStickyOrTextNoteEdit()
		ImageControlRemoveAllAnnotations()
		' ReDim to (0) leaves one-element arrays, dropping every annotation object reference held
		' for this document.
		ReDim HighlightAnnotationObjects(0)
		ReDim WordAnnotationObjects(0)
		ReDim LineAnnotationObjects(0)
		ReDim SelectAnnotationObjects(0)
		ReDim NoteAnnotationObjects(0)
		ReDim PrintAnnotationObjects(0)
		ReDim SoundAnnotationObjects(0)
		ReDim BookmarkAnnotationObjects(0)

		objRubberBand = Nothing

		Assert(objSelectedNote Is Nothing, "Childdoc Form Unload")
		objSelectedNote = Nothing

		objPropsAnn = Nothing

		nSelSoundID = -1

		ImageControl.DeleteAnnotations()

		If GetImageControlVisible(ImageControl) Then 'HNDIMG
			ImageControl.Clear()
		End If

		If gReplaceDialogLoaded Then
			frmReplace.Close()
		End If

		If gFindObjectDialogLoaded Then
			frmFindObject.Close()
		End If

		' While this is True, frmChildDoc_Resize ignores resize events raised during teardown; it
		' is cleared again before CheckNoteStatus.
		BeingDeactivated = True

		gCreatingNoteType = 0

		' Dictionary windows are logged under their caption name and other windows under their
		' file name.
		If IsDictionaryWindow Then
			LogServerEvent(MSG_ID_CLOSEFILE, GetMyCaptionName)
			KWSLogDataPoint(Datapoints.ActionIndex.FILECLOSED, GetMyCaptionName)
		Else
			LogServerEvent(MSG_ID_CLOSEFILE, GetMyFileName)
			KWSLogDataPoint(Datapoints.ActionIndex.FILECLOSED, GetMyFileName)
		End If

		If gInHighlightMode Then
			HighlightModeDisable(Tag)
		End If

		SetThumbView(False)
		ZoneEditorDocChanged()
		HFEditorDocChanged()

		ExitImageAnimationModes(Tag)
		If gReadDocTag = Me.Tag Then
			ExitReading()
		End If
		TurnOffBlinkingCursor()

		UpdatePageDisplay(0, 0, 0)

		If (Me.Tag IsNot Nothing) AndAlso NoMoreOpenDocuments(Me.Tag) Then
			If Me.Tag <> 0 Then
				EnablePageSelection(Me.Tag, False, 0, 0)
			End If
		End If

		' A dirty OCR page is saved before ReleaseOCRPage runs; releasing it first would discard
		' the unsaved changes.
		If bOCRPageDirty Then
			SaveCurrentOCRPage(Me.Tag)
		End If
		ReleaseOCRPage(Me.Tag)

		If (Me.Tag IsNot Nothing) Then
			If Me.Tag <> 0 Then
				'must ignore events if we set this - we can't ignore events
				'here because we need to do a lot of work in DocForm_OLE_DragOver when 
				'we are deleted by a subdoc - this isn't quite right, but it shoul dwork fi not ideal and risky
				DocState(Me.Tag).Deleted = True
				If gReadDocTag = Me.Tag Then
					gReadDocTag = 0
				End If
			End If
		End If
		SetComboText(ComboFeature.Zoom, "")

		If NoMoreOpenDocuments(Me.Tag) Then
			NoFileMenus()
		End If

		Dim sFile As String

		' Defragmentation runs before CloseFileSystemObjects, while the file is still named, and
		' only for files with the "kes" extension.
		If bDefragCandidate Then
			sFile = GetMyFileName()
			If ZipFile.ExtensionIs(sFile, "kes") Then
				frmInvisibleControls.PageManager1.DefragmentFile(sFile)
			End If
		End If

		'close system files
		CloseFileSystemObjects()

		HighestNoteID = 0
		HighestSoundID = 0
		OpenFootnoteIndex = -1

		' When removing this last doc, be sure to reset the Magnifier modules
		If bMagnifierLoaded Then
			HighlightDisplayForm.ClearMagnifier()
			HighlightDisplayForm.InvalidateMagPicture()
		End If

		IsExtractedTextDocument = False

		' A closing master closes each live subdocument that points back to it and has a nonzero
		' SubDocumentType. VB's And does not short-circuit, so all three conditions are evaluated.
		If IsMasterDocument Then
			For i = 1 To UBound(Document)
				If DocState(i).Deleted = False Then
					If Document(i).IsSubDocument And Document(i).SubDocumentType <> 0 And Document(i).MasterDocument = Me.Tag Then
						Document(i).Close()
					End If
				End If
			Next i
		End If

		' The master is restored only when no other live subdocument of the same master remains
		' and MasterDocument is positive.
		If IsSubDocument Then
			Dim noMoreSubs As Boolean
			noMoreSubs = True
			For i = 1 To UBound(Document)
				If DocState(i).Deleted = False Then
					If i <> Me.Tag And Document(i).IsSubDocument And Document(i).MasterDocument = MasterDocument Then
						noMoreSubs = False
					End If
				End If
			Next i
			If noMoreSubs And (MasterDocument > 0) Then
				If DocState(MasterDocument).Deleted = False Then
					With Document(MasterDocument)
						' A SaveState of 0 is FormWindowState.Normal, and only then are the saved
						' bounds applied.
						.WindowState = CInt(.SaveState)
						If .SaveState = 0 Then
							.Top = .SaveTop
							.Left = .SaveLeft
							.Height = .SaveHeight
							.Width = .SaveWidth
						End If
						If .MdiParent IsNot Nothing Then
							If TypeOf .MdiParent Is ModernUI.MainForm Then
								With CType(.MdiParent, ModernUI.MainForm)
									' Clearing the active child first makes the next call activate
									' the master again rather than leave activation unchanged.
									.ActivateChild(Nothing)
									.ActivateChild(Document(MasterDocument))
								End With
							End If
						End If
					End With

				End If
			End If
		End If
		BeingDeactivated = False
		CheckNoteStatus(0)

		Call TextBoxModule.UpdateLanguageControl(0) 'val it is Docforms only
		SafeKill(TextBackupFileName)

		If bWasOnlineRefDoc Then
			EnableFeature(ButtonFeature.OnlineReferenceHistory, False)
		End If

		ShowFindBar(False)
		' The diagram palette's position and client size are written to the "Brainstorm"
		' preference section before the palette is closed.
		If dgmPalLoaded() Then
			Dim DgmPalLocation As Point = dgmPalGetLocation()
			Dim DgmPalSize As Size = dgmPalGetClientSize()
			SaveToPrefFile("Brainstorm", "PalLeft", DgmPalLocation.X.ToString())
			SaveToPrefFile("Brainstorm", "PalTop", DgmPalLocation.Y.ToString())
			SaveToPrefFile("Brainstorm", "PalWidth", DgmPalSize.Width.ToString())
			SaveToPrefFile("Brainstorm", "PalHeight", DgmPalSize.Height.ToString())
			dgmPalClose()
		End If

		If OutPalLoaded() Then
			OutPalClose()
		End If

		' Cleared last; frmChildDoc_Resize checks this slot for Nothing to ignore events on a
		' closed document.
		Document(Me.Tag) = Nothing
		Exit Sub
ErrHandler:
		Assert(False, "frmChildDoc Unload")
		Resume Next
	End Sub

	''' <summary>
	''' Releases each COM object with ForcedComRelease and then sets it to Nothing, so a repeated
	''' call skips objects already released. Collections run before and after the releases. Temp
	''' files are deleted only after the second collection.
	''' </summary>
	Sub CloseFileSystemObjects()
		Dim TempFolder As String = ""

		On Error GoTo ErrHandler
		GC.Collect()

		If CurrentPage IsNot Nothing Then
			ForcedComRelease(CurrentPage)
			CurrentPage = Nothing
		End If

		If CurrentSection IsNot Nothing Then
			ForcedComRelease(CurrentSection)
			CurrentSection = Nothing
		End If

		If NoteSection IsNot Nothing Then
			ForcedComRelease(NoteSection)
			NoteSection = Nothing
		End If

		If SoundSection IsNot Nothing Then
			ForcedComRelease(SoundSection)
			SoundSection = Nothing
		End If

		If FileSaveEncryptionScheme IsNot Nothing Then
			ForcedComRelease(FileSaveEncryptionScheme)
			FileSaveEncryptionScheme = Nothing
		End If

		'garbage collect unless we save the file (look only after closing table of contents
		'since when this function is exited all object references will
		'be gone and collection will just close everything itself, no need to gc
		If DALNELIOFile IsNot Nothing Then
			If FormFileIsDaisyFile Or FormFileIsEPUBFile Then
				'don't know tempfile of decypted zipped file
			Else
				' The temp name is read before the release because the object cannot be used
				' afterwards. Daisy and EPUB files leave TempFolder empty, so no temp file is
				' deleted for them.
				TempFolder = CType(DALNELIOFile, FILESYSTEMLib.IKESIFile).TempFileName
			End If
			ForcedComRelease(DALNELIOFile)
			DALNELIOFile = Nothing
		End If

		GC.Collect()
		' Len returns a nonzero count, which converts to True; an empty name skips the delete.
		If Len(TempFolder) Then
			SafeKill(TempFolder)
		End If

		If Len(unZippedFolder) Then
			Call ExterminateDir(unZippedFolder)
		End If

Error_Exit:
		Exit Sub

' There is no Resume here, so an error skips every release and delete after the failing step.
ErrHandler:
		Assert(False, "frmChildDoc:CloseSystemObjects")
	End Sub

	Private Sub frmChildDoc_Resize(eventSender As System.Object, eventArgs As System.EventArgs) Handles Me.Resize
		On Error GoTo ErrHandler

		If IsInitializing Then Exit Sub
		If Cydeto.gAppUnloading Then Exit Sub

		If Me.Tag > 0 And Document(Me.Tag) Is Nothing Then Exit Sub
		If Cydeto.gNewDocBeingShown Then Exit Sub

		' A window that is not active and is not being tiled is marked deactivated, so its resize
		' is dropped by the next test.
		If Me.Tag <> ActiveDocumentTag() And BeingTiled = False Then
			BeingDeactivated = True
		End If

		'ignore Resize events in cases where BeingDeactivated - deactivate causes resizing but we ignore it
		'ditto for MDI children that are forms not associated with files (dictionary windows e.g.)
		'also not being tiled
		'and 'being minimized
		If ((BeingTiled = False And BeingDeactivated = True) Or Me.Tag <= 0) Then
			Exit Sub
		End If

		' Help files are laid out full-window and skip the document control sizing.
		If FormFileIsHelpFile Then
			FullWindowSystemFile()
			Exit Sub
		End If

		If BeforeFirstActivation And Not IsDictionaryWindow Then
			TextBox.Visible = False
		End If

		' Without the ruler, the right margin of the main text is reset to 0; the column note box
		' is left alone.
		If Not BeforeFirstActivation And Not gShowRuler And IsDisplayingText() Then
			If TextBox IsNot noteTextBox Then
				SetRightMargin(Me.Tag, 0, False)
			End If
		End If

		If (BeforeFirstActivation = False) Then
			SizeDocControls()
		End If

		' The thumbnail is refreshed even before first activation.
		CheckThumbnailDisplay()

		Exit Sub

ErrHandler:
		Assert(False, "frmChildDoc Resize")
		Resume Next
	End Sub

	Public Sub UpdateEditingDisabledCaption()
		SetCaptionClean(GetMyCaptionName())
	End Sub

	''' <summary>
	''' Tests the caption against four localized suffix patterns in order, and the first match wins.
	''' It keeps Len(Text) - Len(pattern) + 1 characters. For example, a 20-character caption with a
	''' 12-character pattern keeps 9 characters, dropping the pattern length minus one.
	''' </summary>
	Public Function GetMyCaptionName() As String
		Dim EditingDisabled As String

		EditingDisabled = LocaleModule.GetMsg(1215)
		If Text Like EditingDisabled Then
			Return Strings.Left(Text, Len(Text) - Len(EditingDisabled) + 1)
		End If

		EditingDisabled = LocaleModule.GetMsg(1213)
		If Text Like EditingDisabled Then
			Return Strings.Left(Text, Len(Text) - Len(EditingDisabled) + 1)
		End If

		EditingDisabled = LocaleModule.GetMsg(1216)
		If Text Like EditingDisabled Then
			Return Strings.Left(Text, Len(Text) - Len(EditingDisabled) + 1)
		End If

		EditingDisabled = LocaleModule.GetMsg(1214)
		If Text Like EditingDisabled Then
			Return Strings.Left(Text, Len(Text) - Len(EditingDisabled) + 1)
		End If

		Return Text
	End Function

	''' <summary>
	''' Marks the document dirty only when SetCaptionInternal returns True, which happens only for
	''' an empty name.
	''' </summary>
	Public Sub SetCaption(ByRef NewCaption As String)
		If SetCaptionInternal(NewCaption) Then MarkDirty()
	End Sub

	Public Sub SetCaptionClean(ByRef NewCaption As String)
		SetCaptionInternal(NewCaption)
	End Sub

	''' <summary>
	''' FullFileName keeps the raw name. An empty name increments the untitled counter, formats the
	''' untitled caption, sets bIsUntitled and returns True with no suffix. Otherwise the path's
	''' file name gets at most one suffix: read-only first, then not editable, then the zone or HF
	''' document.
	''' </summary>
	Private Function SetCaptionInternal(ByRef NewCaption As String) As Boolean
		On Error GoTo ErrHandler

		FullFileName = NewCaption
		If Len(NewCaption) = 0 Then
			nUntitledFiles = nUntitledFiles + 1
			Me.Text = System.String.Format(LocaleModule.GetMsg(10134), nUntitledFiles)
			bIsUntitled = True
			Return True
		Else
			Me.Text = GetFileNameFromPath(NewCaption)
		End If

		If FileReadOnly Then
			Me.Text = Me.Text & GetMsg(1202)
		ElseIf Not IsEditable() Then
			Me.Text = Me.Text & GetMsg(1200)
		Else
			If Me.Tag = ZoneDoc And ZoneDoc <> 0 Then
				Me.Text = Me.Text & Cydeto.LocaleModule.GetMsg(1203)
			ElseIf Me.Tag = HFDoc And HFDoc <> 0 Then
				Me.Text = Me.Text & GetMsg(1201)
			End If
		End If

		' bIsUntitled is cleared only for names that neither start with message 1250 nor end in
		' ".kbk"; otherwise it keeps its previous value.
		If InStr(NewCaption, GetMsg(1250)) <> 1 And Strings.Right(NewCaption, 4) <> ".kbk" Then
			bIsUntitled = False
		End If
		Return False
SetAllExit:
		Exit Function

ErrHandler:
		Assert(False, "SetCaptionInternal")
		Resume Next
	End Function

	''' <summary>
	''' The three flags are kept mutually exclusive; RTF text is the state where all three are
	''' False.
	''' </summary>
	Sub SetIsPicture()
		FormFileIsPicture = True
		FormFileIsASCIIText = False
		FormFileIsIEControl = False
	End Sub

	Sub SetIsASCIIText()
		FormFileIsPicture = False
		FormFileIsASCIIText = True
		FormFileIsIEControl = False
	End Sub

	Sub SetIsRTFText()
		FormFileIsPicture = False
		FormFileIsASCIIText = False
		FormFileIsIEControl = False
	End Sub

	Sub SetIsIEControl()
		FormFileIsPicture = False
		FormFileIsASCIIText = False
		FormFileIsIEControl = True
	End Sub

	Function IsDisplayingPicture() As Boolean
		Return FormFileIsPicture
	End Function

	''' <summary>
	''' True for every non-picture kind, including the IE control.
	''' </summary>
	Function IsDisplayingText() As Boolean
		Return Not FormFileIsPicture
	End Function

	Function IsDisplayingIEControl() As Boolean
		Return FormFileIsIEControl
	End Function

	Function IsDisplayingKePubReaderControl() As Boolean
		Return FormFileIsEPUBFile
	End Function

	''' <summary>
	''' The collection is late-bound, and the loop stops at the first page whose ContainsTextPicture
	''' returns True. An empty collection gives False.
	''' </summary>
	Function ContainsImages(ByVal PageCollection) As Boolean

		Dim bContainsImages As Boolean = False

		For Each DocPage As Object In PageCollection
			If DocPage.ContainsTextPicture() Then
				bContainsImages = True
				Exit For
			End If
		Next DocPage

		Return bContainsImages

	End Function

	Private Sub CopyZoomItemsToGlobals()
		gZoomFactor = DocZoomFactor
	End Sub

	''' <summary>
	''' Example: a current zoom of 100 with Delta 10 requests 110, which still passes through
	''' ZoomDocument's limits.
	''' </summary>
	Public Sub ZoomDocumentDelta(Delta As Short)
		ZoomDocument((GetCurrentZoomPercent() + Delta), False)
	End Sub

	''' <summary>
	''' Values outside 10–500 are dropped silently before routing. Brainstorm view is tested first,
	''' then a picture with main-document focus, then the EPUB reader; everything else goes to text.
	''' </summary>
	Public Sub ZoomDocument(ByVal NewZoom As Short, Optional ByVal bResetForTextSave As Boolean = False)

		' Fix Bug #4843

		If boolFileBeingRead Then StopReadingCommand()

		If NewZoom < 10 Or NewZoom > 500 Then
			Exit Sub
		End If

		If GetDocView() = DOCVIEW.brainstorm Then
			ZoomText(NewZoom, False)
		ElseIf lastFocus = DOCFOCUS.maindoc And Me.IsDisplayingPicture Then
			ZoomPicture(NewZoom)
		ElseIf GetDocView = DOCVIEW.epubReader Then
			ZoomKePubReader(NewZoom)
		Else
			ZoomText(NewZoom, bResetForTextSave)
		End If

	End Sub

	''' <summary>
	''' Accepts 25–2000 and stores the value as DocZoomPercent. UnstickZoomMode runs even when no
	''' reader exists.
	''' </summary>
	Private Sub ZoomKePubReader(ByVal newZoom As Short)

		If newZoom > 2000 Or newZoom < 25 Then Exit Sub

		If (kEpubReader IsNot Nothing) Then
			kEpubReader.SetFontSize(newZoom)
			DocZoomPercent = newZoom
			UpdateZoomDisplay(Me.Tag)
		End If

		UnstickZoomMode(Me.Tag)

	End Sub

	''' <summary>
	''' Brainstorm zoom is set as a fraction, so 150 becomes 1.5. Other views are clamped to
	''' GetZoomMinMax with a message. For example, 800 against a maximum of 720 shows the message
	''' and uses 720.
	''' </summary>
	Private Sub ZoomText(ByVal NewZoom As Short, ByVal bResetForTextSave As Boolean)

		Dim mystr As String = ""

		If boolFileBeingRead Then
			StopReadingCommand()
		End If

		' Set on every call, before the view is checked.
		gReadDocTag = Me.Tag

		Dim retval As Short
		Dim zoomMin, ZoomMax As Short

		If GetDocView() = DOCVIEW.brainstorm Then
			Diagram.Zoom = NewZoom / 100
		Else
			'get zoom min and max for the doc type
			GetZoomMinMax(zoomMin, ZoomMax)

			If NewZoom > ZoomMax Or NewZoom < zoomMin Then
				If NewZoom > ZoomMax Then
					mystr = System.String.Format(LocaleModule.GetMsg(10135), ZoomMax)
					NewZoom = ZoomMax
				ElseIf NewZoom < zoomMin Then
					mystr = System.String.Format(LocaleModule.GetMsg(10136), zoomMin)
					NewZoom = zoomMin
				End If
				retval = DALNELIOBox(mystr, "", MB_OK, MB_ICONINFORMATION, False, 0)
				SetComboText(ComboFeature.Zoom, CStr(GetCurrentZoomPercent()) & "%")
			End If

			Dim oldSelStart As Integer
			Dim oldSelLength As Integer

			Dim oldZoom As Short
			Dim boolIsASCII As Boolean
			Dim bUpdateFonts As Boolean
			Dim newSingleRTFZoomPercent As Single
			Dim newSingleASCIIZoomPercent As Short
			Dim oldTextBox As Control

			gMDIParent.Cursor = Cursors.WaitCursor

			oldTextBox = TextBox

			' bResetForTextSave forces the main or outline box even when a note pane has focus.
			If (lastFocus = DOCFOCUS.colnote) And bResetForTextSave = False Then
				TextBox = noteTextBox
				oldZoom = ColNoteZoomPercent
				ColNoteZoomPercent = NewZoom
				bUpdateFonts = True
			ElseIf (lastFocus = DOCFOCUS.footnote) And bResetForTextSave = False Then
				TextBox = TextBox2
				oldZoom = NoteZoomPercent
				NoteZoomPercent = NewZoom
				bUpdateFonts = True
			ElseIf GetDocView() = DOCVIEW.outline Then
				TextBox = TextBox3
				oldZoom = DocZoomPercent
				DocZoomPercent = NewZoom
				bUpdateFonts = FormFileIsASCIIText
			Else
				TextBox = TextBox1
				oldZoom = DocZoomPercent
				DocZoomPercent = NewZoom
				bUpdateFonts = FormFileIsASCIIText
			End If

			' TextBox is temporarily pointed at the target box and restored below, so callers keep
			' their original reference.
			If TextBox.Visible Then

				With TextBox
					oldSelStart = .SelStart
					oldSelLength = .SelLength

					'//START
					'hack for bug 73
					'hack for bug 131
					'hack for bug 158
					If bUpdateFonts Then
						' ASCII text uses an absolute size: gZoomFontSize 12 at 150% gives 18. RTF
						' text is scaled by the ratio of new to old zoom instead, so 100 to 150
						' scales the existing sizes by 1.5.
						newSingleASCIIZoomPercent = gZoomFontSize * (NewZoom / 100)
						ChangeASCIIFontSizes(Me.Tag, newSingleASCIIZoomPercent)
					Else
						newSingleRTFZoomPercent = NewZoom / oldZoom
						ChangeRTFFontSizes(Me.Tag, newSingleRTFZoomPercent)
					End If
					'//END
				End With
			End If

			TextBox = oldTextBox
			gMDIParent.Cursor = Cursors.Default
		End If

		UpdateZoomDisplay(Me.Tag)
		UnstickZoomMode(Me.Tag)

		SetTextCaretWidth(Me.Tag)

	End Sub

	Function GetCurrentZoomPercent() As Short
		If GetDocView() = DOCVIEW.brainstorm Then
			' Diagram.Zoom is a fraction, so it is multiplied by 100 and rounded to a Short.
			GetCurrentZoomPercent = CShort(Diagram.Zoom * 100)
		Else
			If (lastFocus = DOCFOCUS.colnote) Then
				GetCurrentZoomPercent = ColNoteZoomPercent
			ElseIf (lastFocus = DOCFOCUS.footnote) Then
				GetCurrentZoomPercent = NoteZoomPercent
			Else
				GetCurrentZoomPercent = DocZoomPercent
			End If
		End If
	End Function

	''' <summary>
	''' Accepts 25–2000. The image control receives a fraction, so 200 becomes 2.0.
	''' </summary>
	Private Sub ZoomPicture(ByRef NewZoom As Short)
		If NewZoom > 2000 Or NewZoom < 25 Then
			Exit Sub
		End If

		If GetImageControlVisible(ImageControl) Then 'HNDIMG
			Call ImgControlSetZoom(Me.Tag, NewZoom / 100#)
			Call UpdateZoomDisplay(Me.Tag)
		End If

		UnstickZoomMode(Me.Tag)
	End Sub

	''' <summary>
	''' Brainstorm and main-document pictures allow 25–2000; all text panes allow 75–720.
	''' </summary>
	Sub GetZoomMinMax(ByRef zoomMin As Short, ByRef ZoomMax As Short)

		If GetDocView() = DOCVIEW.brainstorm Then
			zoomMin = 25
			ZoomMax = 2000
		ElseIf lastFocus = DOCFOCUS.maindoc And IsDisplayingPicture() Then
			zoomMin = 25
			ZoomMax = 2000
		Else
			zoomMin = 75
			ZoomMax = 720
		End If

	End Sub

	''' <summary>
	''' The selection is captured first and reapplied last, because the refresh calls in between may
	''' move it.
	''' </summary>
	Sub CheckItems()
		Dim oldSelStart, oldSelLength As Integer

		If IsDisplayingText() Then
			oldSelStart = TextBox.SelStart
			oldSelLength = TextBox.SelLength
		End If

		UpdatePageSelection(Me.Tag)
		CheckEditing()

		If IsDisplayingText() Then
			CheckFonts()
		End If

		UpdateZoomDisplay(Me.Tag)

		' Added to fix bug 3521

		If IsDisplayingText() Then
			TextBoxSelect(Me.Tag, oldSelStart, oldSelLength)
		End If

	End Sub

	Sub CheckEditing()

		If IsDisplayingText() Then
			If IsEditable() Then
				Call ChangeGUIEditing(CShort(Me.Tag))
			Else
				Call ChangeGUINotEditing(CShort(Me.Tag))
			End If
		End If

	End Sub

	''' <summary>
	''' All four conditions must hold: editing enabled, not read-only, not a help file and not a
	''' dictionary window.
	''' </summary>
	Function IsEditable() As Boolean
		IsEditable = DocEditingEnabled And (Not FileReadOnly) And (Not FormFileIsHelpFile) And (Not Me.IsDictionaryWindow)
	End Function

	''' <summary>
	''' Turns the image scroll position and view size into fractions of the scaled image for the
	''' thumbnail. Width and height are scaled by DPI/75, so a 600-pixel view at 150 DPI counts as
	''' 1200.
	''' </summary>
	Sub CheckThumbnailDisplay()
		On Error GoTo ErrHandler

		Dim xPercent As Double, yPercent As Double, WidthPercent As Double, HeightPercent As Double
		Dim XScroll As Double, YScroll As Double, Width As Double, Height As Double, TotalWidth As Double, TotalHeight As Double

		If Not gShowThumbnail Then
			Exit Sub
		End If

		If IsDisplayingText() Then
			Exit Sub
		End If

		XScroll = GetImageControlXScroll(ImageControl)
		YScroll = GetImageControlYScroll(ImageControl)
		Width = ((GetImageControlWidth(ImageControl) * (GetImageDPI(ImageControl) / 75)))
		Height = ((GetImageControlHeight(ImageControl) * (GetImageDPI(ImageControl) / 75)))

		TotalWidth = ScaledImageWidth(ImageControl)
		TotalHeight = ScaledImageHeight(ImageControl)

		'screen area display stuff
		If TotalWidth = 0 Then
			xPercent = 0
			WidthPercent = 0
		Else
			xPercent = XScroll / TotalWidth
			WidthPercent = Width / TotalWidth
		End If

		If TotalHeight = 0 Then
			yPercent = 0
			HeightPercent = 0
		Else
			yPercent = YScroll / TotalHeight
			HeightPercent = Height / TotalHeight
		End If

		If xPercent > 1 Then xPercent = 1
		If yPercent > 1 Then yPercent = 1
		If WidthPercent > 1 Then WidthPercent = 1
		If HeightPercent > 1 Then HeightPercent = 1
		' Keeps the view rectangle inside the thumbnail: an x of 0.8 with a width of 0.5 shrinks
		' the width to 0.2.
		If xPercent + WidthPercent > 1 Then WidthPercent = 1 - xPercent
		If yPercent + HeightPercent > 1 Then HeightPercent = 1 - yPercent

		UpdateThumbnailDisplay(xPercent, yPercent, WidthPercent, HeightPercent)

Error_Exit:
		Exit Sub

ErrHandler:
		Assert(False, "frmChildDoc::CheckThumbnailDisplay()")
		Resume Next
	End Sub

	Private Sub ImageControl_AnnotationClicked(sender As Object, e As AxACCESSIBLEIMAGELib._IAccessibleImageCtrlEvents_AnnotationClickedEvent) Handles ImageControl.AnnotationClicked
		DoImageControlAnnotationClicked(e.ann)
	End Sub

	''' <summary>
	''' Ignores clicks while underlying text is edited, while any zone or HF document is open, and
	''' for annotations that are unknown (index -1) or not sticky or text notes. Otherwise all
	''' stickies are refreshed.
	''' </summary>
	Private Sub DoImageControlAnnotationClicked(ann As ACCESSIBLEIMAGELib.IAnnotation)

		Dim annotationIndex As Short

		On Error GoTo ErrHandler

		If bEditingUnderlyingText Then Exit Sub

		If ZoneDoc > 0 Or HFDoc > 0 Then Exit Sub

		annotationIndex = GetNoteIndexNumber(ann)
		If annotationIndex = -1 Then Exit Sub

		If Not IsStickyOrTextNote(annotationIndex) Then Exit Sub

		Call UpdateAllStickies()

Exit_DeSelect:

		Exit Sub

ErrHandler:
		Assert(False, "ImageControl_AnnotationClicked")
		Resume Next
	End Sub

	''' <summary>
	''' A note counts as selected exactly when objSelectedNote holds an object.
	''' </summary>
	Function StickyOrTextNoteIsSelected() As Boolean
		On Error GoTo ErrHandler

		Dim returnval As Boolean = False
		' Note Selected is true if objSelectedNote is non-null
		If objSelectedNote IsNot Nothing Then returnval = True

Error_Exit:
		' Return Value has been set by this point
		Return returnval
ErrHandler:
		Assert(False, "StickyOrTextNoteIsSelected")
		Resume Next
	End Function


End Class
