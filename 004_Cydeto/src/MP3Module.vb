Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO

Module MP3Module
	
	'*************************************************************************************************
	'  ROUTINE: MP3Module (BAS module)
	'
	'  Creates a separate queue for audiospooler to act on in a shared directory by
	'    writing a command to an mp3 text file.  Allows for automation of audiospooler
	'    to read whole or part of open book and create .mp3/.wav/.daisy2 audio files.
	'*************************************************************************************************
	
	Private vbmArr() As modBookMarks.VBookMark
	''' <summary>
	''' InitBookmarkData and MaybeWriteHeaderMark share this state, so only one DAISY export can be
	''' built at a time. lastLevelDone = -1 means no heading has been written yet.
	''' </summary>
	Private idxVbm As Short
	Private lastLevelDone As Short
	
	'***********************
	'  Private Constants and Types
	
	'  Path and file name constants
	Private Const REG_KEY_MP3 As String = "SOFTWARE\DALNELIO\AudioSpooler"
	Private Const REG_KEY_PATHS As String = "Paths"
	Private Const REG_KEY_PATHS_PENDING As String = "PendingFilePath"
	Private Const REG_KEY_PATHS_COMPLETED As String = "CompletedFilePath"
	Private Const REG_KEY_PATHS_SPOOLER As String = "SpoolerPath"
	Private Const VAL_QUALITY_LOW As Short = 16
	Private Const VAL_QUALITY_MEDIUM As Short = 24
	Private Const VAL_QUALITY_HIGH As Short = 32
	
	Private Const KMD_MARKUP_BLOCK As String = "<kmdTextBlock "
	Private Const KMD_MARKUP_COMMAND As String = """COMMAND"""
	Private Const KMD_MARKUP_MANUF As String = """MANUF"""
	Private Const KMD_MARKUP_PROD As String = """PROD"""
	Private Const KMD_MARKUP_MODE As String = """MODE"""
	Private Const KMD_MARKUP_VOICE As String = """VOICE"""
	Private Const KMD_MARKUP_LANG As String = """LANG"""
	Private Const KMD_MARKUP_SPEED As String = """SPEED"""
	Private Const KMD_MARKUP_QUAL As String = """QUAL"""
	Private Const KMD_MARKUP_PITCH As String = """PITCH"""
	Private Const KMD_MARKUP_VOLUME As String = """VOLUME"""
	Private Const KMD_MARKUP_END As String = ">"

	'  Variables that store user-selected options
	Public bMP3OnHardDr As Boolean
	Public bMP3Setting As Boolean

	''' <summary>
	''' These values are not the format codes in automater job lines, where 0 means MP3.
	''' </summary>
	Public Enum AUDIOFORMAT
		AFMT_WAV
		AFMT_MP3
		AFMT_DAISY2
	End Enum

	'  Public constants here
	Public Const MP3_CURR_FILE_NAME As String = "CurrentJob.kms" 'MDI (File to represent current job being processed)
	Public Const MP3_PENDING_FILE_NAME As String = "PendingJobs.kms" 'MDI (File to represent current queue in process)
	Public Const MP3_COMPLETED_FILE_NAME As String = "CompletedJobs.kms" 'MDI (File to represent all completed jobs)
	
	Public Const MP3_QUALITY_LOW As Short = 0
	Public Const MP3_QUALITY_MED As Short = 1
	Public Const MP3_QUALITY_HIGH As Short = 2
	
	'  The different document ranges they can select...
	
	Public Const MP3_RANGE_DOC As Short = 0
	Public Const MP3_RANGE_PAGES As Short = 1
	Public Const MP3_RANGE_SEL As Short = 2
	Public Const MP3_EPUB_SEL As Short = 3
	
	
	
	'****************************************************************************
	'  Public Routines to help in the creation of queues.
	
	'  ROUTINE: CreateMP3File ()
	'
	'  DESCRIPTION: This routine opens the create mp3 dialog.

	Public Sub CreateMP3File()
		On Error GoTo ErrHandler
		Dim DocTag As Short
		DocTag = ActiveDocumentTag()
		' Does nothing when no document is active (tag 0 or less) or the document is copy
		' protected.
		If DocTag <= 0 Then Exit Sub
		
		' Do not allow copy protected material to be audio spooled
		If Document(DocTag).CopyProtected Then
			Exit Sub
		Else
			frmCreateMP3.ShowDialog()
		End If
		
		Exit Sub
ErrHandler: 
		Assert(False, "MP3Module::CreateMP3File()")
		Resume Next
	End Sub

	Public Sub EnqueueMP3Job(ByVal AutomaterJob As Boolean, ByVal DocTag As Short, ByVal VoiceID As Short, ByVal Speed As Short, ByVal Quality As Short, ByVal SelectionType As Short, ByVal StartPage As Short, ByVal EndPage As Short, ByVal OutFileName As String, ByVal bSkipSecondary As Boolean, ByVal audioFmt As AUDIOFORMAT, _
		Optional ByVal iTunesPlaylist As String = "", Optional ByVal MediaPlayerPlaylist As String = "")
		Dim PendingPathName As String
		Dim CompletedPathName As String
		Dim QueueName As String
		Dim NewFile As String
		Dim SpoolerName As String
		Dim FileName As String
		
		On Error GoTo ErrHandler
		Dim hProcess As Integer
		Dim temp As String
		Dim TmpEndPage As Short
		Dim StartPos As Integer
		Dim EndPos As Integer
		Dim SelStartPage As Short
		Dim Message As String
		Dim Title As String
		Dim Style As Integer
		Dim msgID As Short
		Dim smilFileName As String = ""
		
		'  First, let's display the busy stuff and force an update
		frmMP3Working.Show()
		System.Windows.Forms.Application.DoEvents()
		TextBoxModule.WaitPointers()
		
		'  Get PendingFile and CompletedFile paths.  If we don't have a path, then fail
		PendingPathName = GetPendingMP3PathName
		CompletedPathName = GetCompletedMP3PathName
		SpoolerName = GetRegistrySettingQuiet(REG_KEY_MP3 & "\" & REG_KEY_PATHS, REG_KEY_PATHS_SPOOLER, "", True, True, False)
		' The path getters append "\" even to an empty registry value. An unset path therefore has
		' length 1 and counts as missing here.
		If (Len(PendingPathName) <= 1 Or Len(CompletedPathName) <= 1 Or Len(SpoolerName) <= 1) Then
			frmMP3Working.Close()
			System.Windows.Forms.Application.DoEvents()
			ActivePointers()
			msgID = 8872
			Message = GetMsg(msgID)
			Title = ""
			Style = MsgBoxStyle.OkOnly
			DALNELIOBox(Message, Title, Style, MsgBoxStyle.Information, False, 0)
			Exit Sub
		End If
		QueueName = PendingPathName & MP3_PENDING_FILE_NAME
		
		'  Create file name for PROCESSING file

		' We will export content for DAISY 2 outside of any new epub-related logic
		' and just drop it into an output folder. We won't even look at the "current
		' KMS file path."
		
		If AutomaterJob Then
			NewFile = GetFileNameFromPath(OutFileName)
			FileName = Path.GetFileNameWithoutExtension(NewFile)
			' Left(...) drops the trailing "\" the getter guarantees. The command file goes into
			' the pending folder.
			NewFile = GetUniqueFileNameInDir(Left(PendingPathName, Len(PendingPathName) - 1), FileName, "kmd", 1)
			' Automater jobs write to the caller's full output path, not under the completed
			' folder.
			CompletedPathName = OutFileName
		Else
			If (audioFmt = AUDIOFORMAT.AFMT_DAISY2) Then
				OutFileName = OutFileName.Replace(" "c, "_"c)
			End If
			Dim tName As String = Path.GetFileNameWithoutExtension(OutFileName)
			NewFile = GetUniqueFileNameInDir(Left(PendingPathName, Len(PendingPathName) - 1), tName, "kmd", 1)
			CompletedPathName = CompletedPathName & OutFileName
		End If

		If (audioFmt = AUDIOFORMAT.AFMT_DAISY2) Then
			If Not Directory.Exists(CompletedPathName) Then
				Directory.CreateDirectory(CompletedPathName)
			End If
			' For DAISY 2 the output name is a folder. Audio goes to 00001.MP3 inside it, and the
			' SMIL file uses the same base name, for example Book_One\00001.smil.
			smilFileName = Path.Combine(CompletedPathName, "00001.MP3")
			CompletedPathName = smilFileName
			smilFileName = Path.ChangeExtension(CompletedPathName, ".smil")
		End If

		'  Make sure these files don't exist...
		If FileExists(NewFile) Then Kill(NewFile)
		
		'  Open New File
		Dim Manufacturer As String
		Dim ProductName As String
		Dim ModeName As String
		Dim SpeakerName As String
		Dim Language As String
		With frmInvisibleControls.TTS1.Voices(VoiceID)
			Manufacturer = .Manufacturer
			ProductName = .ProductName
			ModeName = .ModeName
			SpeakerName = .SpeakerName
			Language = .Language
		End With
		Dim FileNum As Short = FreeFile()
		' LockReadWrite keeps other processes out of the command file until FileClose. It is
		' closed before the job is queued.
		FileOpen(FileNum, NewFile, OpenMode.Output, OpenAccess.Default, OpenShare.LockReadWrite)
		
		' Fixed quality issues on automater/multi-book.
		'Sets volume per the settings in Tools->Text-To-Speech->Settings.
		'This was added because after sending the audio spooler command to
		'convert the text to mp3, the ttsModule.VolumeDropped flag was not being reset,
		'causing the program to think that the volume was dropped again on run. Caused the volume
		'to rapidly go down each book that was ran, leaving them commpletely silent.
		
		temp = KMD_MARKUP_BLOCK & KMD_MARKUP_COMMAND & " = ""TEXT"" " & KMD_MARKUP_MANUF & " = """ & Manufacturer & """ " & KMD_MARKUP_PROD & " = """ & ProductName & """ " & KMD_MARKUP_MODE & " = """ & ModeName & """ " & KMD_MARKUP_VOICE & " = """ & SpeakerName & """ " & KMD_MARKUP_LANG & " = """ & Language & """ " & KMD_MARKUP_SPEED & " = """ & CStr(Speed) & """ " & KMD_MARKUP_QUAL & " = """ & CStr(Quality) & """ " & KMD_MARKUP_VOLUME & " = """ & GetReadingVolume() & """" & KMD_MARKUP_END
		PrintLine(FileNum, temp)
		'Loops through the marked up ranges for the specified document or for pages in the
		' specified document and writes the relevant information to the specified command
		' file for AudioSpooler.
		'writes text to FILE specified in NEWFILE variable
		If SelectionType = MP3_EPUB_SEL Then
			' Fixed audio issue: The whole doc was being marked up in MainModule() and in
			' frmChildDoc() instead of marking up the entire selection. The goal is to use
			' the selected chapter instead of the entire text for both. This needs to be done
			' multiple times because it uses various methods of making the selection from the
			' client side to get the chapter names. Hence, It needs to be handled here.
			WriteEpubData(FileNum, DocTag)
		Else
			If SelectionType = MP3_RANGE_SEL Then
				GetSelBounds(DocTag, SelStartPage, StartPos, TmpEndPage, EndPos)
			ElseIf SelectionType = MP3_RANGE_PAGES Then 
				' Page numbers from the dialog include the document's page offset. With an offset
				' of 2, printed page 5 is internal page 3.
				SelStartPage = StartPage - Document(DocTag).nPageOffset
				TmpEndPage = EndPage - Document(DocTag).nPageOffset
				StartPos = 0
				' Integer.MaxValue as the end position means "to the end of the page" in
				' WriteSomeKMDData.
				EndPos = Integer.MaxValue
			Else
				SelStartPage = 1
				TmpEndPage = GetLastPageNum(DocTag)
				StartPos = 0
				EndPos = Integer.MaxValue
			End If

			' InitBookmarkData must run first: it sets idxVbm and lastLevelDone, which
			' MaybeWriteHeaderMark reads. The forced header gives the book a heading at its start.
			If (audioFmt = AUDIOFORMAT.AFMT_DAISY2) Then
				' Prepare to inject bookmarks into the KMD file
				InitBookmarkData(DocTag, SelStartPage, StartPos)
				MaybeWriteHeaderMark(DocTag, FileNum, True, SelStartPage, StartPos)
			End If

			WriteAllKMDData(FileNum, DocTag, audioFmt, bSkipSecondary, SelStartPage, StartPos, TmpEndPage, EndPos)
		End If
		
		FileClose(FileNum)

		If (audioFmt = AUDIOFORMAT.AFMT_DAISY2) Then
			temp = NewFile & "|" & CompletedPathName & "|" & smilFileName
		Else
			' The empty third field keeps both playlists in fourth and fifth place. DAISY lines
			' use that slot for the SMIL name.
			temp = NewFile & "|" & CompletedPathName & "||" & iTunesPlaylist & "|" & MediaPlayerPlaylist
		End If
		' The job line is appended before the NCC line that SetUpNCC queues. A failed append stops
		' here, before the spooler is started.
		If QueueAudioCommand(QueueName, temp) = False Then Exit Sub
		
		'Finally, call the Audio Spooler and whistle dixie!
		If (audioFmt = AUDIOFORMAT.AFMT_DAISY2) Then
			If Not SetUpNCC(QueueName, NewFile, smilFileName) Then
				frmMP3Working.Close()
				ActivePointers()
				Exit Sub
			End If
		End If
		
		'Otherwise, Execute... as Independent Process
		Dim proc As Process = System.Diagnostics.Process.Start(SpoolerName)

		' Nothing for an Integer is 0, so the test below checks for a zero process id.
		hProcess = proc.Id

		'Process hung
		If hProcess = Nothing Then
			frmMP3Working.Close()
			ActivePointers()
			msgID = 8871
			Title = GetMsg(msgID)
			Message = ""
			Style = MsgBoxStyle.OkOnly
			DALNELIOBox(Title, Message, Style, MsgBoxStyle.Information, False, 0)
			Exit Sub
		Else
			ActivePointers()
			frmMP3Working.Close()
		End If
		Exit Sub
		
ErrHandler: 
		' The busy form is hidden while the assert shows and restored afterwards. Resume Next then
		' carries on with the following statement.
		frmMP3Working.Hide()
		Assert(False, "MP3Module::EnqueueMP3Job()")
		frmMP3Working.Show()
		Resume Next
	End Sub
	
	Private Function GetLastPageNum(ByVal docIdx As Short) As Short
		Dim childDoc As frmChildDoc
		Dim lastPageNum As Short
		
		childDoc = Document(docIdx)
		
		If childDoc.FormFileIsDALNELIOFile Or _
		   childDoc.ImageControl.Visible Then
			lastPageNum = childDoc.CurrentSection.Pages.Count
		Else
			' The text box helpers count pages from 0 (see pageNum - 1 above), so +1 gives a count
			' from 1.
			lastPageNum = TextBoxPageAtPos(childDoc.TextBox, childDoc.TextBox.TextLength() - 1) + 1
		End If
			
		childDoc = Nothing
		
		GetLastPageNum = lastPageNum
		
	End Function
	
	Private Sub WriteEpubData(ByVal FileNum As Short, ByVal docIdx As Short)
		Dim childDoc As frmChildDoc
		
		childDoc = Document(docIdx)
		CheckForHeaderConflict(childDoc.SelectedTextForEpubForAudioFileCreation)
		childDoc.SelectedTextForEpubForAudioFileCreation = Replace(childDoc.SelectedTextForEpubForAudioFileCreation, Chr(160), " ")
		PrintLine(FileNum, childDoc.SelectedTextForEpubForAudioFileCreation)
		childDoc = Nothing
	End Sub

	Private Sub WriteSomeKMDData(ByVal FileNum As Short, ByVal docIdx As Short, ByVal audioFmt As AUDIOFORMAT, ByVal bSkipSecondary As Boolean, ByVal pageNum As Short, ByVal stPos As Integer, ByVal ndPos As Integer)
		Dim tmpStr As String
		Dim totPageLength As Integer
		Dim textStart As Integer
		Dim textEnd As Integer
		Dim childDoc As frmChildDoc

		tmpStr = ""
		If audioFmt = AUDIOFORMAT.AFMT_DAISY2 Then
			' A page marker is written only when the range starts at the top of a page, so a
			' selection starting mid-page gets none.
			If stPos = 0 Then WritePageMark(docIdx, FileNum, pageNum)
		End If

		' Load up the string with the requested text
		childDoc = Document(docIdx)
		If childDoc.FormFileIsDALNELIOFile Or _
			childDoc.ImageControl.Visible Then
			' Locate the portion of text we are moving out.
			LoadPageText(docIdx, pageNum)
			If (childDoc.ImageControl.Visible = True) Then
				textStart = 0
				If stPos <> 0 Then
					' In image documents positions are virtual word numbers. CharFromVirWord
					' counts from 1, hence the -1.
					textStart = CharFromVirWord(stPos) - 1
				End If
				If ndPos <> Integer.MaxValue Then
					' Takes the character of the word after ndPos, then steps back two: once to
					' count from 0 and once to stop before that word. A result of 0 or less means
					' there is no following word, so the whole page is taken.
					textEnd = CharFromVirWord(ndPos + 1) - 1
					If textEnd <= 0 Then
						textEnd = FullPageLength - 1
					Else
						textEnd = textEnd - 1
					End If
				Else
					If bSkipSecondary Then
						' With secondary text skipped, the page ends at the major text end. If
						' that is 0 or less, the whole page is used.
						textEnd = GetMajorTextEnd()
						If textEnd <= 0 Then
							textEnd = Len(FullPageStr) - 1
						End If
					Else
						textEnd = Len(FullPageStr) - 1
					End If
				End If
			Else
				textStart = stPos
				If ndPos = Integer.MaxValue Then
					textEnd = FullPageLength - 1
				Else
					textEnd = ndPos
				End If
			End If
			If textEnd >= textStart Then
				tmpStr = FullPageStr.Substring(textStart, textEnd - textStart + 1)
			End If
		Else
			' Despite its name, totPageLength is the offset where the page starts. Text box pages
			' are passed here counted from 0, hence pageNum - 1.
			totPageLength = TextBoxPageStart(childDoc.TextBox, CShort(pageNum - 1))
			If ndPos = Integer.MaxValue Then
				' The next page's start minus one ends this page; -1 means there is no next page.
				' For a page at 1000 with the next at 1500, ndPos becomes 499 and textEnd 1499.
				ndPos = TextBoxPageStart(childDoc.TextBox, pageNum)
				If ndPos = -1 Then
					ndPos = childDoc.TextBox.TextLength() - 1
				Else
					ndPos = ndPos - 1
				End If
				ndPos = ndPos - totPageLength
			End If
			textEnd = totPageLength + ndPos
			textStart = totPageLength + stPos
			If textEnd >= textStart Then
				' The text is read through the text box selection, so this moves the document's
				' visible selection.
				childDoc.TextBox.SelLength = 0
				childDoc.TextBox.SelStart = textStart
				childDoc.TextBox.SelLength = textEnd - textStart + 1
				tmpStr = childDoc.TextBox.SelText
			End If
		End If
		childDoc = Nothing

		tmpStr = ChangePronunciation(tmpStr, False, False)

		'   Write this bad boy out!
		CheckForHeaderConflict(tmpStr)
		' Non-breaking spaces (Chr(160)) become plain spaces, after the pronunciation changes and
		' the header escape.
		tmpStr = Replace(tmpStr, Chr(160), " ")
		PrintLine(FileNum, tmpStr)
	End Sub
	
	'
	'  Routine: CheckForHeaderConflict (string)
	'
	'  Description: Due to possible match of MP3 header fields with actual
	'   characters in the file to convert to MP3, ensure that the actual characters
	'   are not interpreted as a MP3/KMD header.
	'
	Public Sub CheckForHeaderConflict(ByRef sString As String)
		
		Dim iIndexOfHeader As Integer
		
		On Error GoTo ErrHandler
		
		iIndexOfHeader = InStr(1, sString, KMD_MARKUP_BLOCK, CompareMethod.Text)
		
		Do While iIndexOfHeader > 0
			
			' Each "<kmdTextBlock " in the text gets a second "<" in front, case-insensitively, so
			' "a<kmdTextBlock x" becomes "a<<kmdTextBlock x".
			sString = Left(sString, iIndexOfHeader - 1) & "<" & Right(sString, Len(sString) - iIndexOfHeader + 1)
			
			' After the insert the match starts one character later, so restarting at the old
			' index plus the marker length (14) begins past the match's start. The same occurrence
			' is never found again and the loop ends.
			iIndexOfHeader = InStr(iIndexOfHeader + Len(KMD_MARKUP_BLOCK), sString, KMD_MARKUP_BLOCK, CompareMethod.Text)
			
		Loop 
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "MP3Module::CheckForHeaderConflict()")
		Resume Next
	End Sub
	
	
	Public Function GetPendingMP3PathName() As String
		Dim temp As String
		On Error GoTo ErrHandler
		
		temp = GetRegistrySettingQuiet(REG_KEY_MP3 & "\" & REG_KEY_PATHS, REG_KEY_PATHS_PENDING, "", True, True, False)
		' The path is always stored and returned with a trailing "\", so callers append file names
		' directly.
		If Right(temp, 1) <> "\" Then
			temp = temp & "\"
		End If

		If Not DirExists(temp) Then
			CreateDirectory(temp)
		End If

		GetPendingMP3PathName = temp
		Exit Function
		
ErrHandler: 
		Assert(False, "MP3Module::GetPendingMP3PathName()")
		Resume Next
	End Function
	
	
	Public Sub SetPendingMP3PathName(ByVal NewPath As String)
		On Error GoTo ErrHandler
		If Right(NewPath, 1) <> "\" Then
			NewPath = NewPath & "\"
		End If
		SaveRegistrySettingQuiet(REG_KEY_MP3 & "\" & REG_KEY_PATHS, REG_KEY_PATHS_PENDING, NewPath, False)
		Exit Sub
		
ErrHandler: 
		Assert(False, "MP3Module::SetPendingMP3PathName()")
		Resume Next
	End Sub
	
	
	Public Function GetCompletedMP3PathName() As String
		Dim temp As String
		On Error GoTo ErrHandler
		
		temp = ""
		temp = GetRegistrySettingQuiet(REG_KEY_MP3 & "\" & REG_KEY_PATHS, REG_KEY_PATHS_COMPLETED, "", True, False, False)
		If Right(temp, 1) <> "\" Then
			temp = temp & "\"
		End If

		If Not DirExists(temp) Then
			CreateDirectory(temp)
		End If

		GetCompletedMP3PathName = temp
		Exit Function
		
ErrHandler: 
		Assert(False, "MP3Module::GetCompletedMP3PathName()")
		Resume Next
	End Function
	
	
	Public Sub SetCompletedMP3PathName(ByVal NewPath As String)
		On Error GoTo ErrHandler
		If Right(NewPath, 1) <> "\" Then
			NewPath = NewPath & "\"
		End If
		SaveRegistrySettingQuiet(REG_KEY_MP3 & "\" & REG_KEY_PATHS, REG_KEY_PATHS_COMPLETED, NewPath, False)
		Exit Sub
		
ErrHandler: 
		Assert(False, "MP3Module::SetCompletedMP3PathName()")
		Resume Next
	End Sub
	
	
	'
	' ROUTINE:  LoadPageText
	' Function:  Converting the next page to full text while
	' reading in the entire document.
	'  Loads page into fullpagestr using gotopage
	Private Sub LoadPageText(ByVal DocIndex As Short, ByVal nPage As Short)
		On Error GoTo ErrHandler
		' Pass the HC flags so it does not fiddle with them
		GoToPage(DocIndex, nPage, False, False)
		' GoToPage moves the document to the page, and DoEvents lets it update before the reading
		' string is built.
		System.Windows.Forms.Application.DoEvents()
		
		' Cleared so SetupReadingString does not treat the previous page's reading string as
		' current.
		ReadingStringUpToDate = False
		SetupReadingString(DocIndex, False)
		Exit Sub
		
ErrHandler: 
		Assert(False, "MP3Module::LoadPageText()")
		Resume Next
	End Sub
	
	
	'****************************************************************************
	'  Public Routines to Parse ASA Automater jobs...
	
	
	
	
	' This routine is run from the MDI timer with a one second interval time.
	'   Note that you want to make sure you run this in synch with the automater
	'   THis code will delete the file once it has been read.
	Public Sub ProcessAudioSpoolerAutomaterJob(ByVal ASAJobFileName As String)
		On Error GoTo ErrHandler
		Dim TestSingle As String
		Dim asaFileChannel As Short
		Dim PendFileName As String
		Dim OutFileName As String
		Dim TestVoice As String
		Dim TestManuf As String
		Dim VoiceID As Short
		Dim Speed As Short
		Dim Quality As Short
		Dim bWholeDoc As Boolean
		Dim StartPage As Short
		Dim EndPage As Short
		Dim audioFormatCode As Short
		Dim iTunesPlaylist As String
		Dim DevicePlayerPlaylist As String
		Dim audioFmt As AUDIOFORMAT
		
		
		If Not FileExists(ASAJobFileName) Then Exit Sub
		
		'  Read command string into TestSingle
		asaFileChannel = TimedFileOpenForInput(ASAJobFileName)
		If asaFileChannel = -1 Then Exit Sub
		TestSingle = LineInput(asaFileChannel)
		FileClose(asaFileChannel)
		
		'  Remove trailing/leading spaces
		TestSingle = Trim(TestSingle)
		
		' Job line fields: pending doc|output|voice|manufacturer|speed|whole
		' doc|format|quality|iTunes playlist|player playlist.
		PendFileName = Piece(TestSingle, "|", 1)
		OutFileName = Piece(TestSingle, "|", 2)
		TestVoice = Piece(TestSingle, "|", 3)
		TestManuf = Piece(TestSingle, "|", 4)
		Speed = CShort(Piece(TestSingle, "|", 5))
		bWholeDoc = CBool(Piece(TestSingle, "|", 6))
		audioFormatCode = CShort(Piece(TestSingle, "|", 7))
		Quality = CShort(Piece(TestSingle, "|", 8))
		iTunesPlaylist = Piece(TestSingle, "|", 9)
		DevicePlayerPlaylist = Piece(TestSingle, "|", 10)
		StartPage = 0
		EndPage = 0
		VoiceID = GetVoiceID(TestVoice, TestManuf)
		
		' Format code 0 means MP3 and any other value means WAV, unlike the AUDIOFORMAT values;
		' automater jobs never produce DAISY 2.
		If audioFormatCode = 0 Then audioFmt = AUDIOFORMAT.AFMT_MP3 Else audioFmt = AUDIOFORMAT.AFMT_WAV
		' If the document will not open, the job file is kept and read again on a later timer
		' tick.
		If (OpenFile(PendFileName, False, "", False, False, False, False, False, False, "") < 1) Then
			Exit Sub
		End If
		
		EnqueueMP3Job(True, ActiveDocumentTag, VoiceID, Speed, Quality, MP3_RANGE_DOC, StartPage, EndPage, OutFileName, Not bWholeDoc, audioFmt, iTunesPlaylist, DevicePlayerPlaylist)
		CloseFile()
		
		' The job file is deleted only after the job has been queued.
		SafeKill(ASAJobFileName)
		
		Exit Sub
		
ErrHandler: 
		Call Assert(False, "MP3Module::ProcessAudioSpoolerAutomaterJob()")
		Resume Next
	End Sub
	
	Private Function GetVoiceID(ByVal SpeakerName As String, ByVal SpeakerManufacturer As String) As Short
		Dim tempVoiceID As Short
		Dim i As Integer
		On Error GoTo ErrHandler
		
		'  Set tempVoiceID to 1 in the worst case scenario
		tempVoiceID = 1
		
		' Voices count from 1. Name and manufacturer must both match, without regard to case under
		' Option Compare Text; otherwise voice 1 is used.
		For i = 1 To TTSSpeakerCount()
			If TTSSpeakerName(CShort(i)) = SpeakerName And TTSSpeakerManufacturer(CShort(i)) = SpeakerManufacturer Then
				tempVoiceID = CShort(i)
				GetVoiceID = tempVoiceID
				Exit Function
			End If
		Next 
		

		GetVoiceID = tempVoiceID
		Exit Function
		
ErrHandler: 
		Assert(False, "MP3Module::GetVoiceID()")
		Resume Next
	End Function
	
	'****************************************************************************
	' Initialize the bookmark data that we are going to need as we create
	' the DAISY 2 output from this export.
	' That way, as we process text, we will see that the next
	'  bookmark begins before our current position, and we write a bookmark to the KMD file
	'  to mark the appropriate heading location.
	Private Sub InitBookmarkData(ByVal docIdx As Short, ByVal stPageNum As Short, ByVal stPos As Integer)
		
		' Initialize the heading tag stack tracking level
		lastLevelDone = -1
		
		' Get the bookmark array for this document
		vbmArr = modBookMarks.GetVBookMarksForDoc(docIdx)
		
		' If there are no headings in this document, get out of here
		If (vbmArr Is Nothing) Then
			Exit Sub
		End If
		
		' Look for the first heading tag we need to deal with from here
		For idxVbm = 0 To vbmArr.Length - 1
			' If we found a heading on a later page, break out of the loop now.
			' idxVbm points us to where we can begin next time to look on *this*
			' page for a heading that we missed writing.
			If vbmArr(idxVbm).pageNum > stPageNum Then
				' The bookmarks must be in page-then-position order. idxVbm is left on the first
				' bookmark at or after the start. If every bookmark is earlier, the For loop
				' leaves it at vbmArr.Length, so MaybeWriteHeaderMark emits none.
				Exit Sub
			End If
			
			' If we found a heading on this page, but at a later place in the
			' page, break out of the loop now. idxVbm points us to the place
			' where we can begin next time to look on *this* page for a heading.
			If (vbmArr(idxVbm).pageNum = stPageNum) And (vbmArr(idxVbm).Position >= stPos) Then
				Exit Sub
			End If
		Next 
	End Sub
	
	
	'****************************************************************************
	' If we have a heading tag appropriate to insert here, write it out now.  To
	'  do this, we must see if there are one or more bookmarks of equal or greater
	'  hierarchical level than the last bookmark we injected into the KMD file (or
	'  which we supposed we would if no bookmark existed at a given heading level.)
	'  The "forceHeader" boolean tells us whether we must write a heading to the
	'  KMD file to serve as document start.
	Private Sub MaybeWriteHeaderMark(ByRef docIdx As Short, ByRef intKMDFile As Short, ByRef boolForceHeader As Boolean, ByRef intPageNum As Short, ByRef lngPos As Integer)

		Dim strHeadText, strMarkupHeader, strMarkupMarker As String
		Dim intCurLevel, intTempLevel As Short
		Dim strLevelPrefix, strMarkupLevel As String
		Dim bEmittedHeader As Boolean
		' Vx Pos Pos Vy Pos Pos H:Page Vx/H:Paragraph
		Const strQt As String = """"

		bEmittedHeader = False

		If vbmArr Is Nothing = False Then
			' If there are no headings in this document, get out of here
			' Look for the next heading tag we need to deal with from here
			Do While idxVbm <= vbmArr.Length - 1
				' If we found a heading on a later page, break out of the loop now.
				' idxVbm points us to where we can begin next time to look on *this*
				' page for a heading that we missed writing.
				If vbmArr(idxVbm).pageNum > intPageNum Then
					Exit Do
				End If

				' If we found a heading on this page, but at a later place in the
				' page, break out of the loop now. idxVbm points us to the place
				' where we can begin next time to look on *this* page for a heading.
				If (vbmArr(idxVbm).pageNum = intPageNum) Then
					' Image documents count positions from 1 and text documents from 0. lngPos is
					' ByRef, so for an image document a 0 start becomes 1 in the caller too;
					' EnqueueMP3Job then passes that StartPos on to WriteAllKMDData.
					If lngPos = 0 Then
						If Document(docIdx).ImageControl.Visible Then
							lngPos = 1 ' vs. 0, for the text version
						End If
					End If
					If (vbmArr(idxVbm).Position > lngPos) Then
						Exit Do
					End If

					' We must emit a header for this bookmark.
					strHeadText = vbmArr(idxVbm).description
					intCurLevel = vbmArr(idxVbm).level
					' A heading may go at most one level deeper than the last one written. Missing
					' levels are filled with copies of this heading's text.
					If intCurLevel > lastLevelDone + 1 Then
						intTempLevel = lastLevelDone + 1
					Else
						intTempLevel = intCurLevel
					End If

					Do
						' Markup levels are the bookmark level plus one. With lastLevelDone = 0
						' and a level-3 bookmark "Intro", this writes \mrk="2:Intro"\, then
						' \mrk="3:Intro"\, then \mrk="4:Intro"\.
						strLevelPrefix = (intTempLevel + 1).ToString() & ":"
						strMarkupLevel = strLevelPrefix
						strMarkupHeader = _
								"\mrk=" & strQt & strMarkupLevel & _
					  strHeadText & strQt & "\"

						PrintLine(intKMDFile, strMarkupHeader)
						If (intTempLevel = intCurLevel) Then
							Exit Do
						Else
							intTempLevel = intTempLevel + 1
						End If
					Loop

					lastLevelDone = intCurLevel
					bEmittedHeader = True
				End If
				idxVbm = idxVbm + 1
			Loop
		End If

		' If we must write a generic header, write one to the KMD file
		If boolForceHeader And (bEmittedHeader = False) Then
			Dim intActualPage As Short
			Dim strActualPage As String
			intActualPage = intPageNum + Document(docIdx).nPageOffset
			strActualPage = intActualPage.ToString()
			' The generic header goes one level below the last one written, and its prefix stops
			' at "6:". Starting at -1 on page 3, with offset 0 and position 0, it writes
			' \mrk="1:HDR P3 C0"\ and lastLevelDone becomes 0.
			If lastLevelDone <> 5 Then
				strLevelPrefix = (lastLevelDone + 2).ToString() & ":"
				lastLevelDone = lastLevelDone + 1
			Else
				strLevelPrefix = (lastLevelDone + 1).ToString() & ":"
			End If
			strHeadText = "HDR P" & strActualPage & " C" & lngPos.ToString()
			strMarkupHeader = "\mrk=" & strQt & strLevelPrefix & _
			  strHeadText & strQt & "\"
			PrintLine(intKMDFile, strMarkupHeader)
		End If
	End Sub

	'****************************************************************************
	Private Sub WritePageMark(ByVal docIdx As Short, ByVal KMDFile As Short, ByVal PageNum As Short)
		Dim strHeadText, strMarkupHeader As String
		Dim strSpecPage As String
		Dim intActualPage As Short
		Dim strActualPage As String
		Const strQt As String = """"
		' Vx Pos Pos Vy Pos Pos H:Page Vx/H:Paragraph

		intActualPage = PageNum + Document(docIdx).nPageOffset
		strActualPage = intActualPage.ToString()

		strHeadText = strActualPage
		strMarkupHeader = _
			"\pg=" & strQt & strHeadText & strQt & "\"

		PrintLine(KMDFile, strMarkupHeader)
	End Sub 'WritePageMark

	'******************************************************************************************
	'  Routine: SetUpNCC (String, String, String) As Boolean
	'
	'  Description:  Creates the NCC.KMD file required by the DAISY 2 standard. Creates its
	'   MP3 header and then packages it into the pending KMS file, so that the MDI routine
	'   "FileRead2" can handle it.
	'
	Private Function SetUpNCC(ByVal strPendingFile As String, ByVal strKMDNameHead As String, ByVal strSMILNameHead As String) As Boolean
		Dim intKMDFile As Short
		Dim strNCCName, strCommand As String
		Dim strMP3Head As String
		Dim strDocName As String
		Dim strDirName As String
		Dim sQt As String
		
		strMP3Head = ""
		strDocName = ""
		strDirName = ""
		
		On Error GoTo ErrorExit

		' By default, we return False
		SetUpNCC = False

		' Pick up the directory we saved our KMD file in
		strDirName = System.IO.Path.GetDirectoryName(strKMDNameHead)
		' Set up the name of our final document
		strDocName = Path.GetFileNameWithoutExtension(strKMDNameHead)
		' Create the NCC.KMD file
		strNCCName = GetUniqueFileNameInDir(strDirName, "NCC", "kmd", 1)
		intKMDFile = FreeFile()
		FileOpen(intKMDFile, strNCCName, OpenMode.Output)

		' Write the MP3 text header
		strDirName = Path.GetDirectoryName(strSMILNameHead)

		sQt = """"
		' The NCC header carries the KMD base name as the document title and names the SMIL file
		' on the next line.
		strMP3Head = KMD_MARKUP_BLOCK & _
		sQt & "COMMAND" & sQt & " = " & sQt & "DAISY2" & sQt & " " & _
		sQt & "DOCTITLE" & sQt & " = " & sQt & strDocName & sQt & " >"

		PrintLine(intKMDFile, strMP3Head)

		' Write the SMIL item.
		PrintLine(intKMDFile, strSMILNameHead)

		' Close off the NCC.KMD file.
		FileClose(intKMDFile)

		' Fill in the command that will turn this into an NCC.html file
		strCommand = strNCCName & "|" & strDirName & "\ncc.html"
		' The NCC job writes ncc.html into the same folder as the SMIL file. Any error returns
		' False with no message.
		If QueueAudioCommand(strPendingFile, strCommand) Then
			SetUpNCC = True
		End If
		Exit Function

ErrorExit: 
		Exit Function
	End Function

	'**********************************************************************************
	'  Routine: QueueAudioCommand (String, String)
	'
	'  Description: Queues up a command needed to be processed by AudioSpooler.
	'
	Private Function QueueAudioCommand(ByVal strPendingFile As String, ByVal strCommand As String) As Boolean
		Dim intFreeFile As Integer
		Dim sTemp As String
		Dim lCurrentTime As Integer
		Dim bFileOpen As Boolean
		Dim iQueueTime As Integer

		bFileOpen = False

		intFreeFile = FreeFile()

		lCurrentTime = CInt(DateAndTime.Timer)
		bFileOpen = False
		iQueueTime = 0

		' Check for midnight... If after midnight, then set currenttime to time...
		If lCurrentTime > 86389 Then
			' Timer counts seconds since midnight and wraps to 0. A start within the last 11
			' seconds of the day is reset to 0.
			lCurrentTime = 0
		End If
		Do While bFileOpen = False And iQueueTime = 0

			' Retries the locked open until it succeeds or more than 10 seconds pass. Err.Number 0
			' means the open worked.
			On Error Resume Next
			Err().Clear()

			FileOpen(intFreeFile, strPendingFile, OpenMode.Append, OpenAccess.Default, OpenShare.LockReadWrite)

			If Err().Number = 0 Then
				bFileOpen = True
			End If

			' To exit loop after approx. 10 seconds of not being able to get
			'  at the Queue file (which is real bad...)
			If bFileOpen = False Then
				If CInt(DateAndTime.Timer) - lCurrentTime > 10 Then
					iQueueTime = 1
				End If
			End If

		Loop
		If iQueueTime = 1 Then
			'  If exited because of timeout...
			frmMP3Working.Close()
			ActivePointers()
			Dim msgID As Short = 8870
			Dim Message As String = GetMsg(msgID)
			Dim Title As String = ""
			Dim Style As Integer = MsgBoxStyle.OkOnly
			Call DALNELIOBox(Message, Title, Style, MsgBoxStyle.Information, False, 0)
			Return False
		Else
			' Now we know that it is open... So write.
			Dim sDate As String
			sDate = ""
			' Each queue line is date|time|command. The date is dd/MM/yyyy, or DateString with "-"
			' turned into "/".
			If Not UseAmericanDateFormats() Then
				sDate = Now.ToString("dd/MM/yyyy")
			Else
				sDate = DateString.Replace("-", "/")
			End If

			sTemp = sDate & "|" & TimeString & "|" & strCommand

			PrintLine(intFreeFile, sTemp)

			FileClose(intFreeFile)
			QueueAudioCommand = True
		End If
	End Function
End Module
