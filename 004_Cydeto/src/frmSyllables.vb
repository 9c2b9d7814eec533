' Looks up a word's pronunciations, shows each one in a rich-text control with phonetic characters
' in a separate font, and speaks it one syllable at a time through the active speech engine. On
' load the form picks its word (a pending global word, else the active document's selected word),
' and LoadSyllables looks it up; SetPronunciation then renders the chosen pronunciation with
' RenderSyllables and voices it with SpeakSyllables. SpeakSyllables turns the stored phoneme
' string into engine-specific markup through a matching pair of functions, one mapping symbols and
' stress and one inserting \mrk=2\ tags at syllable breaks. SyllabBookmark uses the shared ATXText
' and SyllabNum to highlight one syllable per mark number it receives. DefnLoaded decides whether
' Next and Repeat start a new lookup or move among the pronunciations already loaded.
Option Strict Off
Option Explicit On
Imports stdole
Friend Class frmSyllables
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The text-changed and check-changed handlers return early while this is True, so events
	''' raised while the controls are being set up do not trigger a reload.
	''' </summary>
	Private IsInitializing As Boolean = True
	''' <summary>
	''' Count of syllables highlighted so far. It is reset to 0 before each lookup and before each
	''' utterance so SyllabBookmark starts again from the first syllable.
	''' </summary>
	Private SyllabNum As Short
	''' <summary>
	''' Pronunciation string currently shown in ATXPhonetics. SyllabBookmark scans this same string
	''' for separators, so it must match the rendered text character for character.
	''' </summary>
	Private ATXText As String
	''' <summary>
	''' Holds the key check box state as a number; the form restores the check box from it on load
	''' and SetupKey writes it back.
	''' </summary>
	Private KeyShown As Short 'whether to show the pronunciation key
	''' <summary>
	''' True only after a lookup found at least one pronunciation. While False, Next and Repeat look
	''' up the typed word instead of cycling, and editing the word resets it.
	''' </summary>
	Private DefnLoaded As Boolean
	''' <summary>
	''' Cleared on load when no supported engine is detected; SpeakSyllables then returns at once
	''' and Repeat is disabled.
	''' </summary>
	Private bPhoneticSpeech As Boolean '  true if we are supposed to use phonetic speech
	''' <summary>
	''' One-based index into Pronunciation, kept within 1..NPronunciations by SetPronunciation.
	''' </summary>
	Private CurPronunciation As Short

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpModule.HelpTopic("dboxes/reference_menu/db_get_syllables")
	End Sub

	''' <summary>
	''' Before a lookup this performs one; afterwards it steps to the next pronunciation and wraps,
	''' e.g. with 3 pronunciations and the third shown it goes back to 1.
	''' </summary>
	Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdNext.Click
		If Not DefnLoaded Then
			LoadSyllables(Me.txtWordFirst.Text)
		Else
			If CurPronunciation = NPronunciations Then
				SetPronunciation(1)
			Else
				SetPronunciation(CurPronunciation + 1)
			End If
		End If
	End Sub

	''' <summary>
	''' Re-renders and re-speaks the current pronunciation, or looks up the typed word if nothing is
	''' loaded. Pressing Enter in the word box also comes here.
	''' </summary>
	Private Sub CmdRepeat_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CmdRepeat.Click
		If Not DefnLoaded Then
			LoadSyllables(Me.txtWordFirst.Text)
		Else
			SetPronunciation(CurPronunciation)
		End If
	End Sub

	Private Sub cmdSyllablesCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSyllablesCancel.Click
		Close()
	End Sub

	''' <summary>
	''' Fills the caption, button texts and tooltips from the message table by numeric id, then
	''' applies stored bounds to the form.
	''' </summary>
	Private Sub LoadDesignerText()
		Text = GetMsg(9089)
		Me.cmdHelp.Text = GetMsg(1002)
		Me.CmdRepeat.Text = GetMsg(9082)
		Me.CmdNext.Text = GetMsg(7915)
		Me.KeyCheckBox.Text = GetMsg(9080)
		Me.cmdSyllablesCancel.Text = GetMsg(1005)
		Me.Label3.Text = GetMsg(10410)
		Me.Label2.Text = GetMsg(9088)
		Me.Label1.Text = GetMsg(9087)
		Me.ToolTip1.SetToolTip(Me.cmdHelp, GetMsg(1012))
		Me.ToolTip1.SetToolTip(Me.CmdRepeat, GetMsg(9092))
		Me.ToolTip1.SetToolTip(Me.CmdNext, GetMsg(9093))
		Me.ToolTip1.SetToolTip(Me.KeyCheckBox, GetMsg(9094))
		Me.ToolTip1.SetToolTip(Me.cmdSyllablesCancel, GetMsg(4677))
		InjectBoundsIntoWinForm(Me)
	End Sub

	''' <summary>
	''' Speech is stopped and the key panel sized before the engine check, and the word lookup runs
	''' last so it uses the engine decision made here.
	''' </summary>
	Private Sub frmSyllables_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadDesignerText()
		StopIfReading()
		Me.KeyCheckBox.CheckState = (KeyShown)
		SetupKey()
		SwitchSpeakerLanguage(LANG_ENGLISH_SYLL, False)
		bPhoneticSpeech = True
		' The empty branches are the engines that have their own markup in SpeakSyllables; they
		' leave bPhoneticSpeech True, and any other engine falls through to the assertion and
		' disables phonetic speech.
		If TTSIsViaVoice Then
		ElseIf TTSIsEloquence Then
		ElseIf TTSIsLandH Then
		ElseIf TTSIsFlexTalk Then
		ElseIf TTSSupportsPhoTag Then
		Else
			Assert(False, "SpeakSyllables: unsupported speech engine: " & TTSProductName)
			bPhoneticSpeech = False
		End If
		Me.CmdRepeat.Enabled = bPhoneticSpeech
		GetSyllablesWord()
	End Sub

	''' <summary>
	''' The word comes first from gGetWord, which is cleared so it is used once, then from the
	''' active document's selected word, else it stays empty. Only a non-empty word is logged, and
	''' an empty one leaves LoadSyllables with cleared displays.
	''' </summary>
	Public Sub GetSyllablesWord()

		Dim strWord As String

		If gGetWord <> "" Then
			strWord = gGetWord
			gGetWord = ""
		ElseIf NoActiveDocument() Then
			strWord = ""
		Else
			strWord = Document(ActiveDocumentTag).GetSelWord(False)
		End If

		If strWord <> "" Then
			LogServerEvent(MSG_ID_SYLLABLES, strWord)
			KWSLogDataPoint(Datapoints.ActionIndex.HEARSYLLABLESFORWORD, strWord)
		End If

		' Strip punctuation
		strWord = PrepareForDictionaryLookup(strWord, False)

		LoadSyllables(strWord)
	End Sub

	''' <summary>
	''' Reads the check box into KeyShown and resizes the form, adding the caption height from the
	''' system metrics. With a 20-pixel caption the form is 501 high with the key and 266 without
	''' it.
	''' </summary>
	Private Sub SetupKey()
		On Error GoTo L1
		Dim myheight As Short
		Dim PronKeyLoc As String

		KeyShown = KeyCheckBox.CheckState

		myheight = viewerModule.GetSystemMetrics(SM_CYCAPTION)

		' On a successful load the Exit Sub leaves the key visible at the tall size; a failed load
		' or any runtime error (through On Error) ends at L1, which hides the key and shrinks the
		' form.
		If KeyShown Then
			Me.Height = 481 + myheight
			With ATXKey
				.Visible = True
				.FontTableSize = 0
				.ClearAll()

				PronKeyLoc = CommonDALNELIOFilesLoc & "PronunciationKey.rtf"
				.FileName = PronKeyLoc
				.DataType = enumDataType.atxAutomatic
				.FileLoad = enumFileLoad.atxAppend
				' A negative value read back from FileLoad is treated as a failed load.
				If (.FileLoad < 0) Then
					Assert(False, "File not found: " & PronKeyLoc)
				Else
					Exit Sub
				End If
			End With
		End If
L1:
		With ATXKey
			.Visible = False
			.ClearAll()
		End With
		Me.Height = 246 + myheight
	End Sub

	''' <summary>
	''' Stops any speech and resets highlighting, syllable count and loaded state before the lookup,
	''' so a previous word cannot keep being highlighted. The found pronunciations are read
	''' afterwards through NPronunciations and Pronunciation.
	''' </summary>
	Public Sub LoadSyllables(ByVal strWord As String)

		Dim strPhonetics As String
		Dim DictNum As Short

		strPhonetics = ""

		TTSshutup()
		TTSFinishSpeaking()

		ClearPhoneticColor()
		SyllabNum = 0
		DefnLoaded = False
		Me.LabDefn.Text = ""

		' Syllable marks are stripped so a word typed in syllabified form looks up the same as the
		' plain word.
		strWord = LexicalModule.StripSyllables(strWord)

		If strWord = "" Then Exit Sub

		' Install the Phonetic Font
		InstallPhoneticFont()

		' Load Phonetics
		DictNum = gDictInUse '  save the dictionary that's currently in use

		' Lookups run against dictionary 0 in English; the dictionary that was in use is saved and
		' reselected below only if it changed.
		If gDictInUse <> 0 Then
			SelectDictionary(0, LANG_ENGLISH)
		End If

		Me.txtWordFirst.Text = strWord

		' This test reads gDictInUse after the switch above, so it picks the lookup routine for
		' the dictionary now selected.
		If gDictInUse <= 9 Then
			PronunciationLookup(strWord, strPhonetics)
		Else
			FillPronunciationTable(strWord, strPhonetics)
		End If

		If DictNum <> gDictInUse Then
			' The saved dictionary is restored with the reading language.
			SelectDictionary(DictNum, gReadingLanguage)
		End If

		' The syllabified spelling goes in txtSyllables, while the phonetic form goes in
		' ATXPhonetics.
		Me.txtSyllables.Text = FixSyllables(strPhonetics)

		' With no pronunciation the control shows a bold 14-point not-found message; the first 100
		' characters are selected so the formatting covers the whole message.
		If NPronunciations = 0 Then
			UserLog.logUserEvent(MSG_ID_SYLLABLENOTFOUND, strWord, "")
			With Me.ATXPhonetics
				.Text = GetMsg(9083) ' word not found
				.SelStart = 0
				.SelLength = 100
				.FontName = "Times New Roman"
				.FontBold = True
				.FontSize = 14
			End With
			' An empty ATXText makes SpeakSyllables speak the not-found message instead of
			' phonemes.
			ATXText = ""
			SpeakSyllables(ATXText)
			Me.CmdNext.Enabled = False
		Else
			UserLog.logUserEvent(MSG_ID_SYLLABLELOOKUP, strWord, "")

			DefnLoaded = True

			CurPronunciation = 1
			SetPronunciation(1)
			' Next is useful only when there is more than one pronunciation to cycle through.
			Me.CmdNext.Enabled = NPronunciations > 1
		End If
		' Collapses the selection so no text stays selected after formatting.
		Me.ATXPhonetics.SelLength = 0
	End Sub

	''' <summary>
	''' Stops speech and clears the control first, and leaves it empty when nothing is loaded. The
	''' index is clamped, so 0 becomes 1 and 5 with 3 pronunciations becomes 3.
	''' </summary>
	Private Sub SetPronunciation(ByRef PronNum As Short)

		TTSshutup()

		ATXPhonetics.ClearAll()
		If NPronunciations < 1 Then Exit Sub

		CurPronunciation = PronNum

		If CurPronunciation < 1 Then CurPronunciation = 1
		If CurPronunciation > NPronunciations Then CurPronunciation = NPronunciations

		If NPronunciations > 1 Then
			' With 3 pronunciations and the second shown, the label is message 9085, " 2", message
			' 9081, "3" and a period.
			Me.LabDefn.Text = GetMsg(9085) & " " & CStr(CurPronunciation) & GetMsg(9081) & CStr(NPronunciations) & "."
		Else
			Me.LabDefn.Text = ""
		End If

		ATXText = Pronunciation(CurPronunciation)

		RenderSyllables(ATXPhonetics, ATXText)

		SpeakSyllables(ATXText)

	End Sub

	''' <summary>
	''' Loads the text as 14-point RTF, then walks it in runs of phonetic and non-phonetic
	''' characters and sets the phonetic font or Times New Roman, bold, on each run. Errors from the
	''' control are skipped through On Error Resume Next.
	''' </summary>
	Private Sub RenderSyllables(ByRef atx As AxATX45Lib.AxATX45, ByVal Phonemes As String)
		On Error Resume Next
		Dim i As Short
		Dim CharIndex As Short
		Dim strLen As Short
		Dim BakStr0 As String
		Dim BakStr As String
		Dim RtfPhonemes As String

		RtfPhonemes = LexicalModule.TextToRtf(Phonemes, 14)
		With atx
			SetTextBoxBackColor(atx, gBackColor)
			.ClearAll()
			.FontSize = 14
			.FText = RtfPhonemes
		End With

		' Now set the font to Times New Roman for that Whole Region
		BakStr = ""
		strLen = Len(Phonemes)
		CharIndex = 1
		' For "ab" followed by two phonetic characters and "c", the runs are start 0 length 2
		' (Times), start 2 length 2 (phonetic) and start 4 length 1 (Times). A completed For
		' leaves i at strLen + 1, so the last run reaches the end.
		Do While CharIndex <= strLen
			i = CharIndex + 1
			If IsPhoneticChar(Phonemes, CharIndex) Then
				For i = CharIndex + 1 To strLen
					If Not IsPhoneticChar(Phonemes, i) Then Exit For
				Next i
				BakStr0 = "Inso If1 SILDoulosL"
			Else
				For i = CharIndex + 1 To strLen
					If IsPhoneticChar(Phonemes, i) Then Exit For
				Next i
				BakStr0 = "Times New Roman"
			End If
			' A font is applied only when the run's font differs from the previous run's.
			If BakStr0 <> BakStr Then
				With atx
					.SelLength = 0
					' Mid positions are one-based and SelStart is zero-based, hence the minus one.
					.SelStart = CharIndex - 1
					.SelLength = i - CharIndex
					.FontName = BakStr0
					.FontBold = True
					BakStr = BakStr0
				End With
			End If
			CharIndex = i
		Loop
	End Sub

	''' <summary>
	''' Converts the phoneme string into the markup of the detected engine and speaks it, or speaks
	''' a not-found message when the string is empty. Each engine has its own mapping and
	''' break-insertion pair.
	''' </summary>
	Private Sub SpeakSyllables(ByRef HMPhonemes As String)

		Dim strTTSPhonemes As String
		Dim PhoTagPhonemes As String

		If Not bPhoneticSpeech Then Exit Sub

		If HMPhonemes <> "" Then
			SwitchSpeakerLanguage(LANG_ENGLISH_SYLL, False)
			If TTSIsFlexTalk Then
				strTTSPhonemes = HMtoCecilBet(HMPhonemes)
				strTTSPhonemes = InsertCecilbetPhonemeBreaks(strTTSPhonemes)
				' The converted text sits between \mrk=1\ and \mrk=3\; SyllabBookmark only clears
				' highlighting for mark 3.
				strTTSPhonemes = "\!r1.5 \mrk=1\ \( " & strTTSPhonemes & " \). \mrk=3\"
			ElseIf (TTSIsLandH) Then
				' The same escape sequence brackets the phoneme text here and is repeated around
				' each mark by InsertLandHPhonemeBreaks.
				PhoTagPhonemes = "" & Chr(27) & "/" & "+"
				strTTSPhonemes = HMtoLandHPhonemes(HMPhonemes)
				strTTSPhonemes = InsertLandHPhonemeBreaks(strTTSPhonemes)
				strTTSPhonemes = "\Mrk=1\ " & PhoTagPhonemes & strTTSPhonemes & PhoTagPhonemes
			ElseIf (TTSIsViaVoice) Or (TTSIsEloquence) Then
				strTTSPhonemes = HMtoViaVoice(HMPhonemes)
				strTTSPhonemes = InsertViaVoicePhonemeBreaks(strTTSPhonemes)
			ElseIf TTSSupportsPhoTag Then
				' Only this engine with language 2057 uses the separate British tables; other
				' engines here use the default tables.
				If (TTSIsScanSoft And (TTSLanguage = 2057)) Then
					strTTSPhonemes = HMtoPhoTagsBritish(HMPhonemes) '  Handle differences between Great Britain English and USA English
					strTTSPhonemes = InsertPhoTagPhonemeBreaksBritish(strTTSPhonemes)
				Else
					strTTSPhonemes = HMtoPhoTags(HMPhonemes)
					strTTSPhonemes = InsertPhoTagPhonemeBreaks(strTTSPhonemes)
				End If
			Else
				Assert(False, "SpeakSyllables: unsupported speech engine: " & TTSProductName)
				Exit Sub
			End If

			' if in silent reading mode, give some volume level
			If gSilentReading Then
				' Volume is raised in silent reading mode so the syllables are audible.
				ChangeVolume(gVolume)
			End If

			' SyllabNum is reset just before speaking so the first mark highlights the first
			' syllable.
			SyllabifyingWord = True
			SyllabNum = 0
			TTSspeak(strTTSPhonemes)
		Else
			' *** Special Case ***
			' If Phonetics are not available ...
			SyllabifyingWord = True
			' The not-found message is spoken in the interface language, and the message id
			' depends on whether the reading language is English.
			SwitchSpeakerLanguage((gUILanguage), True)
			If LangIsEnglish(gReadingLanguage) Then
				TTSspeak(GetMsg(9091)) ' word not found
			Else
				TTSspeak(GetMsg(10112)) ' word not found
			End If
		End If
	End Sub

	''' <summary>
	''' Codes above 127 count as phonetic except the five listed below, which stay in Times New
	''' Roman when rendered; any code of 127 or less is non-phonetic. offset is one-based.
	''' </summary>
	Private Function IsPhoneticChar(ByVal myStr As String, ByVal offset As Integer) As Boolean
		Dim asciic As Integer

		asciic = AscW(Mid(myStr, offset, 1))
		IsPhoneticChar = False

		If asciic > 127 Then
			IsPhoneticChar = True
			' except for a, e, i, etc
			Select Case asciic
				Case 226
					IsPhoneticChar = False
				Case 228
					IsPhoneticChar = False
				Case 238
					IsPhoneticChar = False
				Case 244
					IsPhoneticChar = False
				Case 251
					IsPhoneticChar = False
			End Select ' Case asciic
		End If
	End Function

	''' <summary>
	''' Maps each source code to a one-letter code. Two-letter source pairs advance i to consume the
	''' second letter, and characters not listed pass through unchanged. A hyphen records where the
	''' next syllable starts, and a stress code places a stress character there.
	''' </summary>
	Private Function HMtoCecilBet(ByRef HMstr As String) As String

		Dim i As Short
		Dim j As Short
		Dim SkipToIndex As Short
		Dim BreakAtIndex As Short
		Dim CurrentChar As String
		Dim PhoneticChar As String
		Dim StressChar As String
		Dim scbstr As String

		SkipToIndex = 0
		scbstr = ""
		j = Len(HMstr)
		For i = 1 To j
			PhoneticChar = ""
			CurrentChar = Mid(HMstr, i, 1)
			Select Case AscW(CurrentChar)
				Case 182
					PhoneticChar = "E"
				Case 185
					PhoneticChar = "i"
				Case 181
					PhoneticChar = "e"
				Case 178
					PhoneticChar = "a"
				Case 226
					PhoneticChar = "e"
				Case 228
					PhoneticChar = "@"
				Case 188
					PhoneticChar = "o"
				Case 8249
					PhoneticChar = "u"
				Case 8250
					PhoneticChar = "U"
				Case 244
					PhoneticChar = ">"
				Case 189
					PhoneticChar = "O"
				Case 8230
					' Without a following "r" this code maps to "&"; the codes 251 and 238 below
					' map to nothing without an "r" and so pass through unchanged.
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "R"
						i = i + 1
					Else
						PhoneticChar = "&"
					End If
				Case 190
					PhoneticChar = "^"
				Case 251
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "R"
						i = i + 1
					End If
				Case 238
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "Er"
						i = i + 1
					End If
				Case 186
					PhoneticChar = "I"
				Case 111
					If Mid(HMstr, i + 1, 1) = "i" Then
						PhoneticChar = "Y"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "u" Then
						PhoneticChar = "W"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "e" Then
						PhoneticChar = "R"
						i = i + 1
					End If
				Case 179
					PhoneticChar = "A"
				Case 110
					If Mid(HMstr, i + 1, 1) = "g" Then
						PhoneticChar = "N"
						i = i + 1
					End If
				Case 129
					PhoneticChar = "D"
				Case 122
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "Z"
						i = i + 1
					End If
				Case 116
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "T"
						i = i + 1
					End If
				Case 115
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "S"
						i = i + 1
					End If
				Case 106
					PhoneticChar = "J"
				Case 99
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "C"
						i = i + 1
					End If
				Case 104
					If Mid(HMstr, i + 1, 1) = "w" Then
						PhoneticChar = "w"
						i = i + 1
					End If
				' The hyphen itself is still appended, and SkipToIndex points at it.
				Case 45
					SkipToIndex = Len(scbstr) + 1
				Case 8220
					StressChar = """"
					GoTo InsertStress
				Case 8221
					StressChar = "."
					GoTo InsertStress
			End Select
			GoTo NotAPhoneticChar

' The stress character replaces the hyphen at SkipToIndex, or is put at the start when no hyphen
' was seen. "ab-cd" with a primary stress becomes "ab", a double quote, "cd", and then a "-" is
' appended as the next separator unless this was the last source character.
InsertStress:
			If SkipToIndex = 0 Then
				BreakAtIndex = SkipToIndex
			Else
				BreakAtIndex = SkipToIndex - 1
			End If
			scbstr = Microsoft.VisualBasic.Left(scbstr, BreakAtIndex) & StressChar & Microsoft.VisualBasic.Right(scbstr, Len(scbstr) - SkipToIndex)
			SkipToIndex = Len(scbstr) + 1
			If i < j Then
				CurrentChar = "-"
			Else
				CurrentChar = ""
			End If

NotAPhoneticChar:
			If PhoneticChar <> "" Then
				scbstr = scbstr & PhoneticChar
			Else
				scbstr = scbstr & CurrentChar
			End If
		Next

		' A word with no hyphen or stress mark gets primary stress at its start.
		If SkipToIndex = 0 Then
			HMtoCecilBet = """" & scbstr
		Else
			HMtoCecilBet = scbstr
		End If
	End Function

	''' <summary>
	''' Before each double quote, hyphen or period after position 1 it emits a break that holds mark
	''' 2 and a 350 pause. Hyphens are dropped and stress characters kept, so each syllable is
	''' spoken as its own group.
	''' </summary>
	Private Function InsertCecilbetPhonemeBreaks(ByVal myStr As String) As String

		Dim i As Integer
		Dim j As Integer
		Dim PhoChar As String

		InsertCecilbetPhonemeBreaks = ""

		j = Len(myStr)
		For i = 1 To j

			PhoChar = Mid(myStr, i, 1)

			If i > 1 And (PhoChar = """" Or PhoChar = "-" Or PhoChar = ".") Then
				InsertCecilbetPhonemeBreaks = InsertCecilbetPhonemeBreaks & " \) \mrk=2\ \Pau=350\ \!br \( "
			End If

			If PhoChar <> "-" Then
				InsertCecilbetPhonemeBreaks = InsertCecilbetPhonemeBreaks & PhoChar
			End If
		Next i
	End Function

	''' <summary>
	''' Same structure as HMtoCecilBet but with this engine's codes, several of them
	''' multi-character. Hyphens and secondary stress become "." separators.
	''' </summary>
	Private Function HMtoLandHPhonemes(ByRef HMstr As String) As String

		Dim i As Short
		Dim j As Short
		Dim SkipToIndex As Short
		Dim BreakAtIndex As Short
		Dim CurrentChar As String
		Dim PhoneticChar As String
		Dim StressChar As String
		Dim scbstr As String

		SkipToIndex = 0
		scbstr = ""
		j = Len(HMstr)
		For i = 1 To j
			PhoneticChar = ""
			CurrentChar = Mid(HMstr, i, 1)
			Select Case AscW(CurrentChar)
				Case 182 'E
					PhoneticChar = "i"
				Case 185 'i
					PhoneticChar = "I"
				Case 181 'e
					PhoneticChar = "E"
				Case 178 'a
					PhoneticChar = "@"
				Case 226 'a
					PhoneticChar = "E"
				Case 228 'A
					PhoneticChar = "A"
				Case 188 'A
					PhoneticChar = "A"
				Case 8249 'u
					PhoneticChar = "U"
				Case 8250 'U
					PhoneticChar = "u"
				Case 244 'o
					PhoneticChar = "O"
				Case 189 'O
					PhoneticChar = "o&U"
				Case 8230 '&
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "E0R+"
						i = i + 1
					Else
						PhoneticChar = "$" ' operands not working
					End If
				Case 190 '^
					PhoneticChar = "^" ' no stress!!
				Case 251 'R
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "E0R+"
						i = i + 1
					End If
				Case 238 'Er
					If Mid(HMstr, i + 1, 1) = "r" Then
						PhoneticChar = "iR+"
						i = i + 1
					End If
				Case 186 'I
					PhoneticChar = "a&I"
				Case 111 'Y
					If Mid(HMstr, i + 1, 1) = "i" Then
						PhoneticChar = "O&I"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "u" Then
						PhoneticChar = "a&U"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "e" Then
						PhoneticChar = "E0R+"
						i = i + 1
					End If
				Case 179 'A
					PhoneticChar = "e&I"
				Case 110 'N
					If Mid(HMstr, i + 1, 1) = "g" Then
						PhoneticChar = "nK"
						i = i + 1
					End If
				Case 129 'D
					PhoneticChar = "D"
				Case 122 'Z
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "Z"
						i = i + 1
					End If
				Case 116 'T
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "T"
						i = i + 1
					End If
				Case 115 'S
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "S"
						i = i + 1
					End If
				Case 106 'J
					PhoneticChar = "d&Z"
				Case 99 'C
					If Mid(HMstr, i + 1, 1) = "h" Then
						PhoneticChar = "t&S"
						i = i + 1
					End If
				Case 104 'w
					If Mid(HMstr, i + 1, 1) = "w" Then
						PhoneticChar = "w"
						i = i + 1
					End If
				Case 75 'K
					If Mid(HMstr, i + 1, 1) = "H" Then
						PhoneticChar = "k"
						i = i + 1
					End If
				Case 252 'u
					PhoneticChar = "u"
				Case 121 'j
					PhoneticChar = "j"
				Case 114
					PhoneticChar = "R+"
				' SkipToIndex is set before the "." is appended, so it points at that "." and the
				' next syllable starts just after it.
				Case 45
					PhoneticChar = "."
					SkipToIndex = Len(scbstr) + 1
				Case 8221
					PhoneticChar = "."
					SkipToIndex = Len(scbstr) + 1
				' The apostrophe goes after the last "." so it starts the current syllable:
				' "ab.cd" becomes "ab.'cd". Another "." follows unless this was the last source
				' character.
				Case 8220
					StressChar = "'"
					BreakAtIndex = SkipToIndex
					scbstr = Microsoft.VisualBasic.Left(scbstr, BreakAtIndex) & StressChar & Microsoft.VisualBasic.Right(scbstr, Len(scbstr) - SkipToIndex)
					SkipToIndex = Len(scbstr) + 1
					If i < j Then
						CurrentChar = "."
					Else
						CurrentChar = ""
					End If
			End Select
			If PhoneticChar <> "" Then
				scbstr = scbstr & PhoneticChar
			Else
				scbstr = scbstr & CurrentChar
			End If
		Next

		' With no separator or stress seen, primary stress is put at the start.
		If SkipToIndex = 0 Then
			HMtoLandHPhonemes = "'" & scbstr
		Else
			HMtoLandHPhonemes = scbstr
		End If
	End Function

	''' <summary>
	''' Each "." or space becomes the escape sequence, a mark 2 tag, the escape sequence again and a
	''' run of "#" characters; all other characters are copied.
	''' </summary>
	Private Function InsertLandHPhonemeBreaks(ByVal myStr As String) As String
		Dim i As Integer
		Dim j As Integer
		Dim PhoChar As String
		Dim PhoTag As String
		Dim strPhoPhrase As String

		PhoTag = "" & Chr(27) & "/" & "+"
		strPhoPhrase = PhoTag & " \mrk=2\ " & PhoTag & "###############"

		InsertLandHPhonemeBreaks = ""

		j = Len(myStr)
		For i = 1 To j
			PhoChar = Mid(myStr, i, 1)
			If PhoChar = "." Or PhoChar = " " Then
				InsertLandHPhonemeBreaks = InsertLandHPhonemeBreaks & strPhoPhrase
			Else
				InsertLandHPhonemeBreaks = InsertLandHPhonemeBreaks & PhoChar
			End If
		Next i

	End Function

	''' <summary>
	''' Produces space-separated phone codes, turning stress codes into "1" or "2" and spaces into
	''' "-"; "sh" followed by primary stress gives "sh 1". A source hyphen is copied without a
	''' leading space.
	''' </summary>
	Private Function HMtoPhoTags(ByRef HMstr As String) As String
		Dim ASTRstr As String
		Dim i As Short
		Dim j As Short
		Dim CurrentChar As String

		HMtoPhoTags = ""

		j = Len(HMstr)
		For i = 1 To j
			ASTRstr = ""
			CurrentChar = Mid(HMstr, i, 1)
			Select Case AscW(CurrentChar)
				Case 182
					ASTRstr = "iy"
				Case 185
					ASTRstr = "ih"
				Case 181
					ASTRstr = "eh"
				Case 178
					ASTRstr = "ae"
				Case 226
					ASTRstr = "eh"
				Case 228
					ASTRstr = "aa"
				Case 188
					ASTRstr = "ao"
				Case 8249
					ASTRstr = "uh"
				Case 8250
					ASTRstr = "uw"
				Case 244
					ASTRstr = "ao"
				Case 189
					ASTRstr = "ow"
				Case 8230
					ASTRstr = "ax"
				Case 190
					ASTRstr = "ah"
				Case 251
					If Mid(HMstr, i + 1, 1) = "r" Then
						ASTRstr = "er"
						i = i + 1
					End If
				Case 238
					If Mid(HMstr, i + 1, 1) = "r" Then
						ASTRstr = "iy r"
						i = i + 1
					End If
				Case 186
					ASTRstr = "ay"
				Case 111
					If Mid(HMstr, i + 1, 1) = "i" Then
						ASTRstr = "oy"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "u" Then
						ASTRstr = "aw"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "e" Then
						ASTRstr = "er"
						i = i + 1
					End If
				Case 179
					ASTRstr = "ey"
				Case 110
					If Mid(HMstr, i + 1, 1) = "g" Then
						ASTRstr = "ng"
						i = i + 1
					End If
				Case 129
					ASTRstr = "dh"
				Case 122
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "zh"
						i = i + 1
					End If
				Case 116
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "th"
						i = i + 1
					End If
				Case 115
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "sh"
						i = i + 1
					End If
				Case 106
					ASTRstr = "jh"
				Case 99
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "ch"
						i = i + 1
					Else
						ASTRstr = "k"
					End If
				Case 104
					If Mid(HMstr, i + 1, 1) = "w" Then
						ASTRstr = "w"
						i = i + 1
					End If
				Case 75
					If Mid(HMstr, i + 1, 1) = "H" Then
						ASTRstr = "k"
						i = i + 1
					End If
				Case 252
					ASTRstr = "uw"
				Case 8220
					ASTRstr = "1"
				Case 8221
					ASTRstr = "2"
				Case 32
					ASTRstr = "-"
			End Select
			' A space goes before each token except the first and a raw hyphen.
			If HMtoPhoTags <> "" And CurrentChar <> "-" Then
				HMtoPhoTags = HMtoPhoTags & " "
			End If
			If ASTRstr <> "" Then
				HMtoPhoTags = HMtoPhoTags & ASTRstr
			Else
				HMtoPhoTags = HMtoPhoTags & CurrentChar
			End If
		Next
	End Function

	''' <summary>
	''' Uses British codes and joins parts with " + ". Hyphens and spaces become "."; a stress code
	''' replaces the last "." with "S1 " or "S2 " and starts a new "." separator.
	''' </summary>
	Private Function HMtoPhoTagsBritish(ByRef HMstr As String) As String
		Dim SkipToIndex_Renamed As Short
		Dim ASTRstr As String
		Dim i As Short
		Dim j As Short
		Dim CurrentChar As String
		' Changes in British dictionary

		Dim StressString_Renamed As String
		SkipToIndex_Renamed = 0
		HMtoPhoTagsBritish = ""

		j = Len(HMstr)
		For i = 1 To j
			ASTRstr = ""
			CurrentChar = Mid(HMstr, i, 1)
			Select Case AscW(CurrentChar)
				Case 182
					ASTRstr = "i"
				Case 185
					ASTRstr = "ih"
				Case 181
					ASTRstr = "eh"
				Case 178
					ASTRstr = "ae"
				Case 226
					ASTRstr = "eh"
				Case 228
					ASTRstr = "aa"
				Case 188
					ASTRstr = "q"
				Case 8249
					ASTRstr = "uh"
				Case 8250
					ASTRstr = "u"
				Case 244
					ASTRstr = "ao"
				Case 189
					ASTRstr = "o"
				Case 8230
					ASTRstr = "ax"
				Case 190
					ASTRstr = "ah"
				Case 251
					If Mid(HMstr, i + 1, 1) = "r" Then
						ASTRstr = "er"
						i = i + 1
					End If
				Case 238
					If Mid(HMstr, i + 1, 1) = "r" Then
						ASTRstr = "i + ax"
						i = i + 1
					End If
				Case 186
					ASTRstr = "a + ih"
				Case 111
					If Mid(HMstr, i + 1, 1) = "i" Then
						ASTRstr = "ao + ih"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "u" Then
						ASTRstr = "au"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "e" Then
						ASTRstr = "er"
						i = i + 1
					End If
				Case 179
					ASTRstr = "e + ih"
				Case 110
					If Mid(HMstr, i + 1, 1) = "g" Then
						ASTRstr = "ng"
						i = i + 1
					End If
				Case 129
					ASTRstr = "dh"
				Case 122
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "zh"
						i = i + 1
					End If
				Case 116
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "th"
						i = i + 1
					End If
				Case 115
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "sh"
						i = i + 1
					End If
				Case 106
					ASTRstr = "d + zh"
				Case 99
					If Mid(HMstr, i + 1, 1) = "h" Then
						ASTRstr = "t + sh"
						i = i + 1
					Else
						ASTRstr = "k"
					End If
				Case 104
					If Mid(HMstr, i + 1, 1) = "w" Then
						ASTRstr = "w"
						i = i + 1
					End If
				Case 75
					If Mid(HMstr, i + 1, 1) = "H" Then
						ASTRstr = "k"
						i = i + 1
					End If
				Case 252 ' uu
					ASTRstr = "uw"
				Case 45
					ASTRstr = "."
					' Plus 2 because a space is appended before the "."; SkipToIndex therefore
					' points at the "." itself.
					SkipToIndex_Renamed = Len(HMtoPhoTagsBritish) + 2
				Case 8221
					StressString_Renamed = "S2 "
					GoTo InsertStress
				Case 8220
					StressString_Renamed = "S1 "
					GoTo InsertStress
				Case 121
					ASTRstr = "j"
				Case 32
					ASTRstr = "."
			End Select
			GoTo NextCharacter

' With tokens "ih", ".", "k" the text is "ih . k" and SkipToIndex is 4; primary stress gives "ih
' S1 k", and a new " ." follows unless this was the last source character.
InsertStress:
			If SkipToIndex_Renamed = 0 Then
				HMtoPhoTagsBritish = StressString_Renamed & HMtoPhoTagsBritish
			Else
				HMtoPhoTagsBritish = Microsoft.VisualBasic.Left(HMtoPhoTagsBritish, SkipToIndex_Renamed - 2) & " " & StressString_Renamed & LTrim(Microsoft.VisualBasic.Right(HMtoPhoTagsBritish, Len(HMtoPhoTagsBritish) - SkipToIndex_Renamed - 1))
			End If
			If i < j Then
				CurrentChar = "."
				SkipToIndex_Renamed = Len(HMtoPhoTagsBritish) + 2
			Else
				CurrentChar = ""
				SkipToIndex_Renamed = Len(HMtoPhoTagsBritish) + 1
			End If

NextCharacter:
			If HMtoPhoTagsBritish <> "" Then
				HMtoPhoTagsBritish = HMtoPhoTagsBritish & " "
			End If
			If ASTRstr <> "" Then
				HMtoPhoTagsBritish = HMtoPhoTagsBritish & ASTRstr
			Else
				HMtoPhoTagsBritish = HMtoPhoTagsBritish & CurrentChar
			End If
		Next i

		' With no separator or stress seen, the word gets primary stress at its start.
		If SkipToIndex_Renamed = 0 Then HMtoPhoTagsBritish = "S1 " & HMtoPhoTagsBritish
	End Function

	''' <summary>
	''' Wraps the phone codes in a \Pho="..." tag and starts a new tag, after mark 2 and a 350
	''' pause, at each hyphen or stress digit. "sh 1 ax" becomes \mrk=2\ \Pho="sh 1"\ \mrk=2\
	''' \Pau=350\ \Pho="ax"\.
	''' </summary>
	Private Function InsertPhoTagPhonemeBreaks(ByVal myStr As String) As String

		Dim i As Integer
		Dim j As Integer
		Dim PhoChar As String

		InsertPhoTagPhonemeBreaks = ""

		j = Len(myStr)
		For i = 1 To j
			PhoChar = Mid(myStr, i, 1)
			If PhoChar = "-" Then
				InsertPhoTagPhonemeBreaks = RTrim(InsertPhoTagPhonemeBreaks) & """\ \mrk=2\ \Pau=350\ \Pho="""
				' Advancing i skips the space that follows the break in HMtoPhoTags output.
				i = i + 1
			ElseIf PhoChar = "1" Or PhoChar = "2" Then
				' The stress digit stays at the end of the group it closes.
				InsertPhoTagPhonemeBreaks = RTrim(InsertPhoTagPhonemeBreaks & PhoChar) & """\ \mrk=2\ \Pau=350\ \Pho="""
				i = i + 1
			Else
				InsertPhoTagPhonemeBreaks = InsertPhoTagPhonemeBreaks & PhoChar
			End If
		Next i
		InsertPhoTagPhonemeBreaks = "\mrk=2\ \Pho=""" & InsertPhoTagPhonemeBreaks & """\"
	End Function

	''' <summary>
	''' Wraps the British phone codes in \Pho="..." tags, breaking at each "." and at each stress
	''' digit after position 2.
	''' </summary>
	Private Function InsertPhoTagPhonemeBreaksBritish(ByVal myStr As String) As String

		Dim i As Integer
		Dim j As Integer
		Dim PhoChar As String

		InsertPhoTagPhonemeBreaksBritish = ""

		j = Len(myStr)
		For i = 1 To j
			PhoChar = Mid(myStr, i, 1)
			If PhoChar = "." Then
				InsertPhoTagPhonemeBreaksBritish = RTrim(InsertPhoTagPhonemeBreaksBritish) & """\ \mrk=2\ \Pau=350\ \Pho="""
				' Advancing i skips the space after the ".".
				i = i + 1
			ElseIf (PhoChar = "1" Or PhoChar = "2") And i > 2 Then
				InsertPhoTagPhonemeBreaksBritish = Microsoft.VisualBasic.Left(InsertPhoTagPhonemeBreaksBritish, Len(InsertPhoTagPhonemeBreaksBritish) - 1)
				InsertPhoTagPhonemeBreaksBritish = RTrim(InsertPhoTagPhonemeBreaksBritish) & """\ \mrk=2\ \Pau=350\ \Pho=""S" & PhoChar
			Else
				InsertPhoTagPhonemeBreaksBritish = InsertPhoTagPhonemeBreaksBritish & PhoChar
			End If
		Next i
		InsertPhoTagPhonemeBreaksBritish = "\mrk=2\ \Pho=""" & InsertPhoTagPhonemeBreaksBritish & """\"
	End Function

	''' <summary>
	''' Maps each source code to one letter and puts a stress digit at the start of each syllable:
	''' "0" for a hyphen, "1" or "2" for the stress codes, followed by a "." separator unless at the
	''' end. A source "ab" followed by primary stress gives "1ab".
	''' </summary>
	Private Function HMtoViaVoice(ByRef HMstr As String) As String
		Dim SkipToIndex_Renamed As Short
		Dim i As Short
		Dim j As Short
		Dim CurrentChar As String
		Dim vWord As String
		Dim strDig As String

		SkipToIndex_Renamed = 0
		HMtoViaVoice = ""

		j = Len(HMstr)
		For i = 1 To j
			vWord = ""
			CurrentChar = Mid(HMstr, i, 1)
			Select Case AscW(CurrentChar)

				Case 182
					vWord = "i"
				Case 185
					vWord = "I"
				Case 181
					vWord = "E"
				Case 178
					vWord = "A"
				Case 226
					vWord = "E"
				Case 228
					vWord = "a"
				Case 188
					vWord = "c"
				Case 8249
					vWord = "U"
				Case 8250
					vWord = "u"
				Case 244
					vWord = "c"
				Case 189
					vWord = "o"
				Case 8230
					If Mid(HMstr, i + 1, 1) = "r" Then
						vWord = "R"
						i = i + 1
					Else
						vWord = "x"
					End If
				Case 190
					vWord = "H"
				Case 251
					If Mid(HMstr, i + 1, 1) = "r" Then
						vWord = "R"
						i = i + 1
					End If
				Case 238
					If Mid(HMstr, i + 1, 1) = "r" Then
						vWord = "ir"
						i = i + 1
					End If
				Case 186
					vWord = "Y"
				Case 111
					If Mid(HMstr, i + 1, 1) = "i" Then
						vWord = "O"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "u" Then
						vWord = "W"
						i = i + 1
					ElseIf Mid(HMstr, i + 1, 1) = "e" Then
						vWord = "R"
						i = i + 1
					End If

				Case 179
					vWord = "e"
				Case 110
					If Mid(HMstr, i + 1, 1) = "g" Then
						vWord = "G"
						i = i + 1
					End If
					'              Delta
				Case 129
					vWord = "D"
				Case 122
					' z
					If Mid(HMstr, i + 1, 1) = "h" Then
						vWord = "Z"
						i = i + 1
					End If
				Case 116
					' t
					If Mid(HMstr, i + 1, 1) = "h" Then
						vWord = "T"
						i = i + 1
					End If
				Case 115
					' s
					If Mid(HMstr, i + 1, 1) = "h" Then
						vWord = "S"
						i = i + 1
					End If

				Case 106
					vWord = "J"
				Case 99
					If Mid(HMstr, i + 1, 1) = "h" Then
						vWord = "C"
						i = i + 1
					End If
				Case 104
					If Mid(HMstr, i + 1, 1) = "w" Then
						vWord = "w"
						i = i + 1
					End If
				Case 75
					If Mid(HMstr, i + 1, 1) = "H" Then
						vWord = "k"
						i = i + 1
					End If
				Case 252
					vWord = "u"
				Case 121
					vWord = "y"
				Case 114
					vWord = "r"
				Case 45
					strDig = "0"
					GoTo InsertStress
				Case 8220
					strDig = "1"
					GoTo InsertStress
				Case 8221
					strDig = "2"
					GoTo InsertStress
			End Select
			GoTo WriteDelim

' SkipToIndex is zero-based here and marks where the current syllable begins in the output.
InsertStress:
			HMtoViaVoice = Microsoft.VisualBasic.Left(HMtoViaVoice, SkipToIndex_Renamed) & strDig & Microsoft.VisualBasic.Right(HMtoViaVoice, Len(HMtoViaVoice) - SkipToIndex_Renamed)
			SkipToIndex_Renamed = Len(HMtoViaVoice) + 1
			If i < j Then
				CurrentChar = "."
			Else
				CurrentChar = ""
			End If

WriteDelim:
			If vWord <> "" Then
				HMtoViaVoice = HMtoViaVoice & vWord
			Else
				HMtoViaVoice = HMtoViaVoice & CurrentChar
			End If
		Next i

		' A final syllable without its own digit gets "0", or "1" when no separator was seen. This
		' turns "0ab.cd" into "0ab.0cd". The test compares an output position with the output
		' length.
		If SkipToIndex_Renamed < Len(HMtoViaVoice) Then
			If SkipToIndex_Renamed = 0 Then strDig = "1" Else strDig = "0"
			HMtoViaVoice = Microsoft.VisualBasic.Left(HMtoViaVoice, SkipToIndex_Renamed) & strDig & Microsoft.VisualBasic.Right(HMtoViaVoice, Len(HMtoViaVoice) - SkipToIndex_Renamed)
		End If
	End Function

	''' <summary>
	''' Splits on "." or space after position 1 and puts each syllable in `[ ... ], with mark 2 and
	''' a 350 pause between them. "0ab.0cd" becomes
	''' \mrk=2\\xSPR=`[0ab]\\mrk=2\\Pau=350\\xSPR=`[0cd]\.
	''' </summary>
	Private Function InsertViaVoicePhonemeBreaks(ByVal myStr As String) As String

		Dim i As Integer
		Dim j As Integer
		Dim PhoChar As String
		Dim CommandStr As String
		Dim CurrentStr As String

		CommandStr = "\mrk=2\\xSPR=`["
		CurrentStr = ""

		j = Len(myStr)
		For i = 1 To j
			PhoChar = Mid(myStr, i, 1)
			If (PhoChar = "." Or PhoChar = " ") And i > 1 Then
				CommandStr = CommandStr & FixShortViaVoiceSyllables(CurrentStr) & "]\\mrk=2\\Pau=350\\xSPR=`["
				CurrentStr = ""
			Else
				CurrentStr = CurrentStr & PhoChar
			End If
		Next i
		' The last syllable has no trailing separator, so it is closed here.
		InsertViaVoicePhonemeBreaks = CommandStr & FixShortViaVoiceSyllables(CurrentStr) & "]\"
	End Function

	''' <summary>
	''' Replaces only whole syllables that exactly equal one of the listed strings; any other
	''' syllable is returned unchanged.
	''' </summary>
	Private Function FixShortViaVoiceSyllables(ByVal myStr As String) As String
		If myStr = "n" Then
			FixShortViaVoiceSyllables = "N"
		ElseIf myStr = "l" Then
			FixShortViaVoiceSyllables = "xl"
		ElseIf myStr = "0dn" Then
			FixShortViaVoiceSyllables = "0dN"
		ElseIf myStr = "dn" Then
			FixShortViaVoiceSyllables = "dN"
		ElseIf myStr = "0n" Then
			FixShortViaVoiceSyllables = "0N"
		Else
			FixShortViaVoiceSyllables = myStr
		End If
	End Function

	''' <summary>
	''' Stops speech, clears the syllable flag set in SpeakSyllables and restores the reading
	''' language. Errors are ignored so one failing step does not skip the rest.
	''' </summary>
	Private Sub frmSyllables_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
		On Error Resume Next
		TTSshutup()
		SyllabifyingWord = False
		SwitchSpeakerLanguage(gReadingLanguage, True)
	End Sub

	''' <summary>
	''' Ignored while initializing; after that each toggle reloads or hides the key and resizes the
	''' form.
	''' </summary>
	Private Sub KeyCheckBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles KeyCheckBox.CheckStateChanged
		If IsInitializing Then Exit Sub
		SetupKey()
	End Sub

	''' <summary>
	''' Selects all text and resets the color that highlighting changes: the font color in mode 0,
	''' the back color otherwise. The selection is then collapsed.
	''' </summary>
	Private Sub ClearPhoneticColor()
		With ATXPhonetics
			.SelStart = 0
			.SelLength = .TextLength
			If gTextHighlightMode = 0 Then
				.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
			Else
				.FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
			End If
			.SelLength = 0
		End With
	End Sub

	''' <summary>
	''' Mark 3 only clears highlighting. Any other mark advances SyllabNum and colors that syllable,
	''' counting hyphens, the two stress codes and spaces as separators.
	''' </summary>
	Public Sub SyllabBookmark(ByRef markNum As Integer)
		On Error GoTo ExitSub
		Dim i As Short
		Dim CharNum As Short
		Dim startChar As Short
		Dim EndChar As Short
		Dim ThisCharacter As Short

		With ATXPhonetics
			ClearPhoneticColor()
			If markNum = 3 Then Exit Sub
			SyllabNum = SyllabNum + 1

			startChar = 0
			CharNum = 0
			EndChar = Len(ATXText)
			' For "ab-cd-ef", syllable 1 is start 0 length 2 and syllable 2 is start 3 length 2.
			' Syllable 3 has no separator after it, so the loop ends with i at 9 and the span is
			' start 6 length 3.
			For i = 1 To EndChar
				ThisCharacter = AscW(Mid(ATXText, i, 1))
				If ThisCharacter = 45 Or ThisCharacter = 8220 Or ThisCharacter = 8221 Or ThisCharacter = 32 Then
					CharNum = CharNum + 1
					If CharNum = SyllabNum Then
						i = i - 1
						Exit For
					End If
					startChar = i
				End If
			Next
			.SelStart = startChar
			.SelLength = i - startChar

			If gTextHighlightMode = 0 Then
				.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gWordColor))
			Else
				.FontBackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gWordColor))
				' In back-color mode the selection is collapsed so the coloring is not hidden by
				' the selection.
				.SelLength = 0
			End If
		End With
		Exit Sub

' Errors are asserted and execution resumes, so a bad mark does not stop the speech.
ExitSub:
		Assert(False, "SyllabBookmark")
		Resume Next
	End Sub

	''' <summary>
	''' Editing the word after a lookup throws away the loaded pronunciations, so the next button
	''' press looks up the new text.
	''' </summary>
	Private Sub txtWordFirst_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWordFirst.TextChanged
		If IsInitializing Then Exit Sub
		If DefnLoaded Then
			NPronunciations = 0
			Me.txtSyllables.Text = ""
			Me.ATXPhonetics.ClearAll()
			Me.LabDefn.Text = GetMsg(9084) ' Enter a word, then press Pronounce.
			DefnLoaded = False
			Me.CmdNext.Enabled = False
		End If
	End Sub

	Private Sub txtWordFirst_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtWordFirst.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		' Enter acts like Repeat, which looks up the word if none is loaded.
		If KeyAscii = vbKeyReturn Then
			Call CmdRepeat_Click(CmdRepeat, New System.EventArgs())
		End If
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	''' <summary>
	''' Tab moves focus out of the control by hand: with Shift to the syllables box, otherwise to
	''' Repeat. The key code is cleared afterwards so the control does not also act on the Tab.
	''' </summary>
	Private Sub ATXPhonetics_KeyDownEvent(ByVal sender As Object, ByVal e As AxATX45Lib._DATX45Events_KeyDownEvent) Handles ATXPhonetics.KeyDownEvent
		If e.keyCode = System.Windows.Forms.Keys.Tab Then
			If (e.shift And 1) Then
				Me.txtSyllables.Focus()
			Else
				Me.CmdRepeat.Focus()
			End If
			e.keyCode = 0
		End If
	End Sub

	''' <summary>
	''' Same Tab handling for the key control: with Shift to the check box, otherwise to the word
	''' box.
	''' </summary>
	Private Sub ATXKey_KeyDownEvent(ByVal sender As Object, ByVal e As AxATX45Lib._DATX45Events_KeyDownEvent) Handles ATXKey.KeyDownEvent
		If e.keyCode = System.Windows.Forms.Keys.Tab Then
			If (e.shift And 1) Then
				KeyCheckBox.Focus()
			Else
				Me.txtWordFirst.Focus()
			End If
			e.keyCode = 0
		End If
	End Sub

	''' <summary>
	''' Each focus handler speaks the control's caption with the accelerator ampersand stripped.
	''' </summary>
	Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHelp.Enter
		SpeakButton(Reading.StripAmper(cmdHelp.Text))
	End Sub

	Private Sub CmdNext_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CmdNext.Enter
		SpeakButton(Reading.StripAmper(CmdNext.Text))
	End Sub

	Private Sub CmdRepeat_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CmdRepeat.Enter
		SpeakButton(Reading.StripAmper(CmdRepeat.Text))
	End Sub

	Private Sub cmdSyllablesCancel_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSyllablesCancel.Enter
		SpeakButton(Reading.StripAmper(cmdSyllablesCancel.Text))
	End Sub

	Private Sub KeyCheckBox_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles KeyCheckBox.Enter
		SpeakButton(Reading.StripAmper(KeyCheckBox.Text))
	End Sub
End Class
