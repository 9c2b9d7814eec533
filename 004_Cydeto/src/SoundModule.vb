Option Strict Off
Option Explicit On
Module SoundModule
	
	'---------This file contains all the functions for handling sounds.
	
	'Temp Variable to track Reading of VoiceNote to call the frmWAV.Close
	Private bVoiceNoteReadingComplete As Boolean
	'This is used to keep track of the user preferences configuration
	'settings for play while reading.
	Public bPlayWhileReading As Boolean
	'The following is used to track the file name for the VoiceNote. If OK button
	'Is pressed or this file is an auto kill sound file, then the file deletion is
	'handled by the When/After save FIB is to be saved by UI
	Public sAutoKillFileName As String
	''' <summary>
	''' Stored positions are OCR indices, so the requested virtual position is converted before
	''' comparing. Records with an ident of zero or less are deleted and never match.
	''' </summary>
	Public Function SoundAtPosition(ByVal DocTag As Short, ByVal Position As Integer) As Boolean
		
		Dim idx As Short
		
		SoundAtPosition = False
		If DocTag <= 0 Then Exit Function
		
		'If the HSN file is of version 2, then the position is a virtual position.
		'Get the ocr index of the requested word.
		
		Position = OCRIndexFromVirIndex(Position)
		
		With Document(DocTag)
			For idx = 1 To .GetNumSounds()
				If .GetSoundPosition(idx) = Position And .GetSoundIdent(idx) > 0 Then
					SoundAtPosition = True
					Exit Function
				End If
			Next idx
		End With
	End Function
	''' <summary>
	''' Counts only virtual words with a WordID above zero, up to and including the matched OCR
	''' word. If no word is matched, the result is 0.
	''' </summary>
	Private Function computeSoundNotePosition(ByVal ActiveTag As Short, ByVal X As Integer, ByVal Y As Integer) As Integer
		
		'Called by AddFIBSoundAnnotation and AddFIBNoteAnchor
		'Selection functions, calculate position in note sigma as it exists pre-edit
		
		Dim CurrentPosition As Integer
		
		On Error GoTo ErrHandler
		
		'If one is selected then use its position.
		Dim CurPage As OCRINTERFACELib.PAGE
		CurPage = OcrPage(Document(ActiveTag).NumOcrPage)
		
		'turn y into the same coordinate system FindClosestOCRWord expects
		Y = Y - GetFootnoteAnchorDimension(ActiveTag) \ 2
		Dim CurrentWord As OCRINTERFACELib.word
		
		Dim MakeSelectionMode As Boolean
		Dim WasFlowed As Boolean
		CurrentWord = FindClosestOCRWord(ActiveTag, CurPage, X, Y, WasFlowed, MakeSelectionMode)
		Dim Backwards As Boolean
		Backwards = False
		If CurrentWord Is Nothing Then CurrentWord = FindClosestOCRLineWord(ActiveTag, CurPage, X, Y, WasFlowed, Backwards)
		
		Dim sigmaIndex As Integer = 0
		If CurrentWord IsNot Nothing Then
			Dim ocrIndex As Integer = CurPage.GetIndexOfWord(CurrentWord)
			Dim iWord As Integer
			For iWord = 1 To nVWords
				If vWords(iWord).WordID > 0 Then
					sigmaIndex = sigmaIndex + 1
					If vWords(iWord).WordID = ocrIndex Then Exit For
				End If
			Next iWord
		End If
		
		' In selection mode or backwards line search the count is taken one back. For example, the
		' third counted word gives 2.
		If (MakeSelectionMode Or Backwards) And sigmaIndex > 0 Then
			CurrentPosition = sigmaIndex - 1
		Else
			CurrentPosition = sigmaIndex
		End If
		
		computeSoundNotePosition = CurrentPosition
		
		Exit Function
		
ErrHandler: 
		Assert(False, "SoundModule::computeSoundNotePosition")
		Resume Next
	End Function
	
	Public Function AddFIBSoundAnnotation(ByVal ActiveTag As Short, ByVal X As Integer, ByVal Y As Integer) As Boolean
		
		AddFIBSoundAnnotation = False
		If ReadingInProgress Then StopReadingCommand()
		
		Dim NewSelStart As Integer
		
		'Compute a current selection starting position and remember it.
		Dim msg As String
		
		On Error GoTo ErrHandler
		
		' Notes are only placed on the visible image.
		If Not GetImageControlVisible(Document(ActiveTag).ImageControl) Then Exit Function
		
		'Do not add a new sound if we are on the anchor of an existing annotation
		Const Clearance As Short = 25
		Dim tx, bottom, TY, left As Integer
		Dim annBuddy As ACCESSIBLEIMAGELib.annotation
		With Document(ActiveTag)
			Dim nAnns As Short = .GetNumSounds
			For i As Short = 1 To nAnns
				annBuddy = .GetSoundObject(i)
				If annBuddy IsNot Nothing Then
					annBuddy.GetImagePosition(left, TY, tx, bottom)
					If bottom - Clearance < Y And Y < bottom + Clearance Then
						If left - Clearance < X And X < left + Clearance Then Exit Function
					End If
				End If
			Next
		End With
		' Position is computed from the click point before the anchor offsets below shift X and Y.
		NewSelStart = computeSoundNotePosition(ActiveTag, X, Y)
		msg = ""
		
		Y = Y - 10
		X = X + 20
		If GetAnchorSize = 0 Then X = X + 20
		
		Dim h As Short
		With Document(ActiveTag)
			' A return of zero or less means no record was added, for example because a note
			' anchor sits at this position.
			h = AddDALNELIOSoundRecord(ActiveTag, NewSelStart)
			If h <= 0 Then Exit Function
			Dim ID As Integer
			ID = .GetSoundIdent(h)
			' Packs two coordinates into one integer as high part times 32768 plus low part. For
			' example, Y=112 and X=58 store 100*32768+50 = 3276850. The low part must stay within
			' 0 to 32767 or it spills into the high part.
			.SetSoundTopLeft(h, (Y - 12) * 32768 + (X - 8))
			.DrawSoundAnchor(h)
			' soundID must be set before FlushSound, which reads it to pick the page.
			.soundID = ID
		End With
		
		If msg <> "" Then FlushSound(ActiveTag, msg)
		
		' Rewrites the cached HSN data with the new record before marking the document changed.
		Document(ActiveTag).CacheHSN(False)
		Document(ActiveTag).MarkDirty()
		AddFIBSoundAnnotation = True
		Exit Function
		
ErrHandler: 
		Assert(False, "SoundModule::AddFIBSoundAnnotation()")
		Resume Next
	End Function
	
	Public Sub DeleteSoundAnnotation(ByVal ActiveTag As Short, ByVal ID As Short)
		
		Dim sMessage, msg As String
		Dim btn, icon, RTNbbutton As Integer
		
		On Error GoTo ErrHandler
		
		'Check to see if we have a valid DocTag and warn user
		If ActiveTag <= 0 Then Exit Sub
		
		If Not bDeleteNoteWarningDisabled Then
			sMessage = GetMsg(9046)
			msg = GetMsg(9047)
			btn = MB_YESNO
			icon = MB_ICONQUESTION
			' When the warning is enabled, only a Yes answer continues the delete.
			RTNbbutton = DALNELIOBox(sMessage, msg, btn, icon, False, 0)
			If RTNbbutton <> IDYES Then
				Exit Sub
			End If
		End If
		
		CheckNoteStatus(ActiveTag)
		
		With Document(ActiveTag)
			
			'Turn off underlining
			With .TextBox1
				If .Visible = True Then
					If SoundTextAnchorSelect(ActiveTag, ID) Then
						.HTag = 0
						.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
						.FontUnder = MAKE_UNDERLINE(0, 0, 12)
						RemoveSuperScript(ActiveTag)
					End If
				End If
			End With
			
			'Remove image page
			DeleteSoundPage(ActiveTag, ID)
			'Remove DALNELIO record
			RemoveDALNELIOSoundRecord(ActiveTag, ID)
			'Remove annotation
			.CacheHSN(False)
			
			If GetImageControlVisible(.ImageControl) Then
				.ImageControlRemoveSoundAnnotations()
				
				'Restore all anchors
				AnnotateSounds(ActiveTag)
			Else
				.TextBox1.SelLength = 0
			End If
			
			.MarkExtraDirty()
		End With
		
		' Clears the selection before the status is refreshed.
		gSelectedSound = -1
		
		CheckNoteStatus(ActiveTag)
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "DeleteSoundAnnotation")
		Resume Next
	End Sub
	
	''' <summary>
	''' Reports only whether a page exists for the ID, not whether it holds audio. It defaults to
	''' True when the lookup fails.
	''' </summary>
	Public Function VoiceNoteIsEmpty(ByVal Index As Short, ByVal SoundId As Short) As Boolean
		
		VoiceNoteIsEmpty = True
		
		On Error GoTo ErrHandler
		
		Dim Page As Object
		Page = GetPageForSound(Index, SoundId, False)
		
		If Page Is Nothing Then Exit Function
		VoiceNoteIsEmpty = False
		
		Exit Function
		
ErrHandler: 
		Assert(False, "SoundModule::VoiceNoteIsEmpty()")
		Resume Next
	End Function
	
	
	'Attempts to play a sound as soon as it is recorded
	Public Sub PlaySoundWhileReading(ByVal Index As Short, ByVal SoundId As Short)
		
		On Error GoTo ErrHandler
		
		Dim Page As Object 'StillEnsemble.Page
		Page = GetPageForSound(Index, SoundId, False)
		
		Dim msg As String
		If Not Page Is Nothing Then
			msg = Page.UnpackWAVSoundFromPage
			With frmWAV
				' These flags are set before Play so StopPlayingSoundWhileReading knows to close
				' the device and delete the unpacked file.
				bPlayWhileReading = True
				sAutoKillFileName = msg
				bVoiceNoteReadingComplete = False
				With .MMControl1
					' Closing first releases any file still open from an earlier note.
					.Command = "Close"
					.FileName = msg
					.Command = "Open"
					' Notify requests a completion notification for this Play.
					.Notify = True
					.Command = "Play"
				End With
			End With
		End If
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "SoundModule::PlaySoundWhileReading()")
		Resume Next
	End Sub
	Public Sub StopPlayingSoundWhileReading()
		
		On Error GoTo ErrHandler
		
		If bPlayWhileReading Then
			With frmWAV.MMControl1
				' The device is stopped and closed before the temporary file is deleted, so the
				' file is no longer held open.
				.Command = "Stop"
				.Command = "Close"
			End With
			
			frmWAV.Close()
			Application.DoEvents()
			frmWAV.Dispose() ' in case Closing caused the form to get stuck in a hidden state
			
			'Kill the temporary Voice Note PlayBack File if it exists
			SafeKill(sAutoKillFileName)
			sAutoKillFileName = ""
			bPlayWhileReading = False
		End If
		' Marked complete even when nothing was playing.
		bVoiceNoteReadingComplete = True
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "SoundModule::StopPlayingSoundWhileReading()")
		Resume Next
	End Sub
	
	Public Sub SoundReadingFinishedEvent()
		
		On Error GoTo ErrHandler
		
		'For some reason, the MCI VoiceNote Reading End always comes twice.
		'Currently I see no way around this so the bool is set here
		'If one weeds this out, then we will have to relook at this.
		bVoiceNoteReadingComplete = True
		ReadingSoundFinishedEvent()
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "SoundModule::SoundReadingFinishedEvent()")
		Resume Next
	End Sub
	
	Public Sub PlayOrEditSoundAnnotation(ByVal Index As Short, ByVal SoundId As Short)
		
		Dim FileName As String
		Dim Page As Object
		
		'Below we have the three components of a RecORD.
		'The Page is the Byte Array in the DALNELIO File
		'sAnnFileName = FileName on disk
		'Payload = Bytes that are written to the file. (This is just an intermediate buffer)
		
		'Just as a preventitive measure call the stop reading command if we are reading
		On Error GoTo ErrHandler
		
		KWSLogDataPoint(Datapoints.ActionIndex.PLAYVOICENOTE, "")
		
		StopIfReading()
		
		'--- IF USER CLICKS ON SOUND ANCHOR AGAIN, BRING UP VOICE NOTE WINDOW
		Page = GetPageForSound(Index, SoundId, False)
		
		Dim Payload As String
		Dim bInitRecORD As Boolean
		
		bInitRecORD = Not (Page Is Nothing)
		Payload = ""
		
		If bInitRecORD Then
			Payload = Page.UnpackWAVSoundFromPage
		End If
		
		' A page with no unpacked audio is treated as having no recording, and the dialog opens
		' empty.
		If Payload = "" Then
			bInitRecORD = False
			UpdateStatusDisplay(GetMsg(9050))
		End If
		
		frmWAV.Close()
		
		With frmWAV
			If bInitRecORD Then
				.AnnFileName = Payload
				.AutoPlay = True
				.SoundModified = False
			Else
				.AnnFileName = ""
				.AutoPlay = False
				.SoundModified = False
			End If
			
			.CurrentID = SoundId
			.ShowDialog()
			
			If (.SoundModified And .SoundSaved) Then
				' The page is created only once a modified recording has been saved.
				If Page Is Nothing Then
					'Just create a page - CurrentID is the same is the ID in
					Page = GetPageForSound(Index, SoundId, True)
				End If
				
				'Determine the new file name
				FileName = frmWAV.AnnFileName
				
				'Unload the frmWAV form
				frmWAV.Close()
				
				'Try and save the updated information
				Document(Index).soundID = SoundId
				' FlushSound copies the file into the page for Document(Index).soundID, so that ID
				' is assigned just above.
				FlushSound(Index, FileName)
				
				'Delete the temporary file
				SafeKill(FileName)
				Document(Index).MarkExtraDirty()
			Else
				frmWAV.Close()
			End If
		End With
		
		'Delete the temporary file
		If bInitRecORD Then SafeKill(Payload)
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "PlayOrEditSoundAnnotation")
		Resume Next
	End Sub
	Public Sub FlushSound(ByVal Index As Short, ByVal FileName As String)
		
		Dim Page As Object
		
		With Document(Index)
			' IDs below 1 have no page.
			If .soundID < 1 Then Exit Sub
			Page = GetPageForSound(Index, .soundID, True)
			If Not Page Is Nothing Then
				Page.CopyWAVSoundToPage(FileName, True)
			Else
				Assert(False, "FlushSound: no page")
			End If
		End With
	End Sub
	''' <summary>
	''' Looks up "&lt;root&gt;;Sounds;Sound &lt;ID&gt;", for example "Sound 7" under the Sounds
	''' section. A lookup error or Nothing ends in NoPage, which creates the page only when
	''' bAddIfMissing is True.
	''' </summary>
	Public Function GetPageForSound(ByVal Index As Short, ByVal ID As Integer, ByVal bAddIfMissing As Boolean) As Object
		
		Dim S As String
		
		With Document(Index)
			' The Sounds section is created under the current section on first use.
			If .SoundSection Is Nothing Then
				.SoundSection = .CurrentSection.SubSections.Add()
				.SoundSection.Name = "Sounds"
			End If
			S = .DALNELIOFile.RootSection.Name & ";Sounds;Sound " & ID
			On Error GoTo NoPage
			GetPageForSound = .DALNELIOFile.FindPageByFullName(S)
			
			If GetPageForSound Is Nothing Then GoTo NoPage
			
		End With
		
		Exit Function
		
NoPage: 
		If bAddIfMissing Then
			GetPageForSound = Document(Index).SoundSection.Pages.Add()
			GetPageForSound.Name = "Sound " & ID
		Else
			GetPageForSound = Nothing
		End If
	End Function
	Public Sub DeleteSoundPage(ByVal Index As Short, ByVal ID As Integer)
		Dim Page As Object
		Dim N As Short
		
		With Document(Index)
			Page = GetPageForSound(Index, ID, False)
			If Not Page Is Nothing Then
				N = Page.PageNumber
				.SoundSection.Pages.Remove(N)
			End If
		End With
	End Sub
	''' <summary>
	''' Marks only the first matching record with ident -1. The record count is unchanged, so every
	''' reader has to skip idents of zero or less.
	''' </summary>
	Public Sub RemoveDALNELIOSoundRecord(ByVal Index As Short, ByVal ID As Integer)
		
		'We do not remove a sound from the DALNELIO file for DocFor.
		'We may have to do this for FIB if disk space usage becomes excessive.
		'So rather, we zero the associated ID.
		Dim idx As Short
		With Document(Index)
			For idx = 1 To .GetNumSounds
				If .GetSoundIdent(idx) = ID Then
					.SetSoundIdent(idx, -1)
					Exit Sub
				End If
			Next 
		End With
	End Sub
	Public Sub InitSoundSection(ByVal Index As Short)
		
		Dim Section As FILESYSTEMLib.Section
		
		With Document(Index)
			On Error GoTo ErrHandler
			' If the section lookup raises an error, SoundSection and HighestSoundID are left as
			' they were.
			Section = .DALNELIOFile.FindSectionByFullName(.DALNELIOFile.RootSection.Name & ";Sounds")
			.SoundSection = Section
			Call GetHighestSoundID(Index)
		End With
ErrHandler: 
	End Sub
	Private Sub GetHighestSoundID(ByVal Index As Short)
		
		Dim n, cand As Integer
		Dim tmp As Object
		
		On Error GoTo ErrHandler
		
		With Document(Index)
			.HighestSoundID = 0
			
			If .SoundSection Is Nothing Then Exit Sub
			
			' The page count is the floor, and a larger number in any page name raises it.
			.HighestSoundID = .SoundSection.Pages.count
			For n = 1 To .SoundSection.Pages.count
				tmp = .SoundSection.Pages.Item(n).Name
				' Page names are "Sound <ID>", so text from character 6 on is the number. For
				' example, "Sound 12" gives 12.
				cand = CInt(Mid(CStr(tmp), 6))
				If cand > .HighestSoundID Then .HighestSoundID = cand
			Next 
		End With
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "GetHighestSoundID")
		Resume Next
	End Sub
	
	''' <summary>
	''' Returns 0 when no record has the ID.
	''' </summary>
	Public Function GetSoundNumFromID(ByVal Index As Short, ByVal ID As Integer) As Short
		
		Dim n As Short
		
		With Document(Index)
			For n = 1 To .GetNumSounds
				If .GetSoundIdent(n) = ID Then
					GetSoundNumFromID = n
					Exit Function
				End If
			Next 
		End With
	End Function
	Public Function AddDALNELIOSoundRecord(ByVal Index As Short, ByVal Position As Integer) As Short
		
		Dim n As Short
		Dim nOCRIndex As Integer
		
		'OcrPosition refers to position in the file.
		'Add a record in the file for this sound.
		'Similar to annotations: find next annotation number-- in this case 1 greater than that
		'for any other sound non-deleted.
		
		'We return the version 2 virtual position here, but compute OCR index.
		nOCRIndex = OCRIndexFromVirIndex(Position)
		
		With Document(Index)
			AddDALNELIOSoundRecord = -1
			For n = 1 To .GetNumSounds
				' The new ident must exceed every ident in the records as well as the page-derived
				' highest value, so it cannot reuse an existing page.
				If .GetSoundIdent(n) > .HighestSoundID Then .HighestSoundID = .GetSoundIdent(n)
			Next
			
			'Do not attach a sound to a note.
			If NoteAnchorAtPosition(Index, Position) Then Exit Function
			
			'Space for the new anchor
			.SetNumSounds(.GetNumSounds + 1)
			' Storage grows only when the count passes the allocated objects.
			If .GetNumSounds > .GetNumSoundObjects() Then .RedimSounds(.GetNumSounds())
			
			.SetSoundPosition(.GetNumSounds, nOCRIndex)
			.HighestSoundID = .HighestSoundID + 1
			.SetSoundIdent(.GetNumSounds, .HighestSoundID)
			AddDALNELIOSoundRecord = .GetNumSounds
			
			.CacheHSN(False)
		End With
	End Function
	''' <summary>
	''' Returns the ID of the first live sound whose image box contains the point, edges included,
	''' or -1 if none does.
	''' </summary>
	Public Function SoundAtXY(ByVal ActiveTag As Short, ByVal TargetX As Integer, ByVal TargetY As Integer) As Integer
		
		On Error GoTo ErrHandler
		
		SoundAtXY = -1
		
		Dim Bottom, Left, Right, Top As Integer
		Dim soundIdx, soundID As Short
		
		Dim annBuddy As ACCESSIBLEIMAGELib.annotation
		
		With Document(ActiveTag)
			For soundIdx = 1 To .GetNumSounds
				soundID = .GetSoundIdent(soundIdx)
				If soundID > 0 Then
					annBuddy = .GetSoundObject(soundID)
					
					If annBuddy IsNot Nothing Then
						annBuddy.GetImagePosition(Left, Top, Right, Bottom)
						
						If TargetX >= Left And TargetX <= Right Then
							If TargetY >= Top And TargetY <= Bottom Then
								SoundAtXY = soundID
								Exit Function
							End If
						End If
					End If
				End If
			Next 
		End With
		
		Exit Function
		
ErrHandler: 
		Assert(False, "SoundModule::SoundAtXY()")
		Resume Next
	End Function
	
	Public Sub AnnotateSounds(ByVal DocTag As Short)
		
		Dim n, position, AnchorInfo, AnchorX, AnchorY As Integer
		
		With Document(DocTag)
			.DeleteAllAnnObjects(7)
			Dim upper As Integer = .GetNumSounds()
			For n = 1 To upper
				If .GetSoundIdent(n) > 0 Then
					position = .GetSoundPosition(n)
					
					' Get the anchor position from the DALNELIO file
					AnchorInfo = .GetSoundTopLeft(n)
					' Splits the packed value: 3276850 gives 100 from the high part and 50 from
					' the low part.
					AnchorX = AnchorInfo \ 32768
					AnchorY = AnchorInfo And 32767
					
					' If no anchor position in the DALNELIO file (for compatibility), determine
					' a default anchor position relative to the start of the OCR
					If (position > 0) And ((AnchorY <= 0) And (AnchorX <= 0)) Then
						.PositionSoundAnchor(VirIndexFromOCRIndex(position, 0), CShort(n))
					End If
					
					.DrawSoundAnchor(CShort(n))
				End If
			Next 
		End With
	End Sub
	
	Public Sub RedimSoundHandles(ByVal UpperBound As Integer)
		
	End Sub
	Public Function DocumentHasSounds(ByVal Index As Short) As Boolean
		
		Dim Page As Object
		
		On Error GoTo ErrHandler
		
		With Document(Index)
			If .CurrentSection Is Nothing Then Exit Function
			If .CurrentSection.Pages Is Nothing Then Exit Function
			
			For	Each Page In .CurrentSection.Pages
				' Loads each page's HSN data so GetNumSoundsTemp reflects that page, stopping at
				' the first page with sounds. Any error returns False.
				.UncachePageHSN(Page)
				If .GetNumSoundsTemp() > 0 Then
					DocumentHasSounds = True
					Exit Function
				End If
			Next Page
		End With
		
		Exit Function
		
ErrHandler: 
		DocumentHasSounds = False
	End Function
	Public Sub SelectSound(ByVal ActiveTag As Short, ByVal selSoundID As Integer, ByVal BeingSelected As Boolean)
		' The selection is recorded before CheckNoteStatus reads it.
		gSelectedSound = selSoundID
		CheckNoteStatus(ActiveTag)
		If Not GetImageControlVisible(Document(ActiveTag).ImageControl) Then Exit Sub
		If Document(ActiveTag).ShowSoundAnns Then ImgControlSelectAnchor((ActiveTag), False, selSoundID, (BeingSelected))
	End Sub
	
	''' <summary>
	''' Returns -1 when no record has the ID.
	''' </summary>
	Public Function SoundIndex(ByVal DocTag As Short, ByVal ID As Short) As Short
		
		Dim idx As Short
		
		With Document(DocTag)
			For idx = 1 To .GetNumSounds
				If .GetSoundIdent(idx) = ID Then
					Return idx
				End If
			Next idx
		End With
		Return -1
	End Function
	Public Function PageHasSounds(ByVal Index As Short) As Boolean
		
		Dim n As Short
		
		With Document(Index)
			PageHasSounds = .GetNumSounds > 0
			If PageHasSounds Then
				For n = 1 To .GetNumSounds
					' Any record with an ident above zero counts as a sound on this page.
					If .GetSoundIdent(n) > 0 Then Exit Function
				Next 
				PageHasSounds = False
			End If
		End With
		
	End Function
	
	Private Function GetSoundColor() As Short
		'Return a good contrast color
		
		If gTextColor = 12 Then
			Return 9
		Else
			Return 12
		End If
		
	End Function
End Module
