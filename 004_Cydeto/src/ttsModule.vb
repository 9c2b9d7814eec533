' Manages the text-to-speech voices. At startup it copies the properties of every installed voice
' from a TTS control into an array indexed from 1. From that array it picks a default or best
' voice per language and activates voices on demand, keeping the current and previous voice so
' that switching back needs no new activation. Normal speech goes through the refereed voice taken
' from the active voice, and speed, volume and voice choices live in preference storage under
' per-language keys. It also shows message boxes that can be spoken aloud, and it rewrites text
' through a per-document and a shared pronunciation list before speaking. TTSInitialize must run
' before anything reads the voice array, and TTSspeak does nothing until ChangeSpeakerCommonCode
' has activated a voice and set the referee.
Option Strict Off
Option Explicit On

Imports AxTTSLib
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.IO
Imports AxSRCHREPLLib
Imports AxONLINEBOOKSLib
Imports K3LocalReadTheWebHost
Imports AxSC_MVCAM1Lib

Module ttsModule
	
	''' <summary>
	''' Snapshot of one installed voice, copied once in TTSInitialize, so lookups by index read
	''' cached values instead of calling into the voice object.
	''' </summary>
	Private Structure VOICEPROPS
		Dim Language As Short
		Dim Manufacturer As String
		Dim SpeakerName As String
		Dim IsSapi5 As Boolean
	End Structure
	
	''' <summary>
	''' Words-per-minute speed used when no speed is stored for a language. GetDefaultVoice also
	''' uses 145 as its fallback.
	''' </summary>
	Public Const DEFAULT_SPEAKER_SPEED As Short = 145
	
	Public Const DIALOG_TYPE_OPEN As Short = 0
	Public Const DIALOG_TYPE_SAVE As Short = 1
	Public Const DIALOG_TYPE_PRINTER As Short = 2
	
	''' <summary>
	''' Result codes of GetNeoSpeechVersion, which returns the matching literals 0 to 3.
	''' </summary>
	Public Const NEO_VER_NONE As Short = 0
	Public Const NEO_VER_LOW As Short = 1
	Public Const NEO_VER_FULL As Short = 2
	Public Const NEO_VER_OLD As Short = 3
	
	''' <summary>
	''' The active voice. ReadingVoiceSpeaker is its 1-based index into arrVoiceProps, or -1 when no
	''' voice has been chosen.
	''' </summary>
	Private ReadingVoice As TTSLib.voice
	Private ReadingVoiceSpeaker As Short
	''' <summary>
	''' Taken from ReadingVoice on every successful activation. TTSspeak, TTSshutup and the speaking
	''' checks all go through it, so speech is silently skipped while it is Nothing.
	''' </summary>
	Private ReadingReferee As TTSLib.RefereedVoice
	
	''' <summary>
	''' The previously active voice, still activated. ChangeSpeakerCommonCode swaps it back into
	''' place without calling Activate again.
	''' </summary>
	Private LastReadingVoice As TTSLib.voice
	Private LastReadingVoiceSpeaker As Short
	
	Private boolSrPronounceOpen As Boolean  ' TRUE if pronunciation file is currently open
	Private strSrPronounceMfgProdName As String    ' tts.Manufacturer & " " & tts.ProductName
	''' <summary>
	''' Language the shared pronunciation list was loaded for. Together with
	''' strSrPronounceMfgProdName it tells InitSrPronounce when the list must be reloaded.
	''' </summary>
	Private intPronounceLang As Short
	''' <summary>
	''' True only while the per-document list loaded from strSrPronounceLocalFile may be applied.
	''' InitSrPronounceLocal clears it before every check.
	''' </summary>
	Private boolSrPronounceLocalEnabled As Boolean
	Private strSrPronounceLocalFile As String
	''' <summary>
	''' Cleared each time TTSspeak hands text to the referee.
	''' </summary>
	Public SpeechStopEventReceived As Boolean
	''' <summary>
	''' Language last warned about in ChangeSpeakerCommonCode, so repeated failures for the same
	''' language show the message only once in a row.
	''' </summary>
	Private WarnedLangID As Short
	''' <summary>
	''' Cached by GetVoiceCanEncodeMP3 and read by CheckVoiceCanEncodeMP3. It is False whenever no
	''' voice is active.
	''' </summary>
	Private bCurrentVoiceCanEncodeMP3 As Boolean
	
	
	''' <summary>
	''' While True, DALNELIOBox shows its message without speaking it.
	''' </summary>
	Public boolFileBeingRead As Boolean
	
	''' <summary>
	''' Added to the style bits so the message box stays above other windows.
	''' </summary>
	Private Const MB_TOPMOST As Integer = &H40000
	

	''' <summary>
	''' Win32 MessageBox from user32. Its return value is compared with the MsgBoxResult codes.
	''' </summary>
	Private Declare Function MessageBox Lib "User32"  Alias "MessageBoxA"(ByVal hWnd As Integer, ByVal lpText As String, ByVal lpCaption As String, ByVal wType As Integer) As Integer
	
	''' <summary>
	''' ReDim arrVoiceProps(n) creates n+1 slots. Slot 0 stays unused so that voice indices run from
	''' 1 to n, matching the TTS control's Voices collection.
	''' </summary>
	Private arrVoiceProps() As VOICEPROPS
	
	''' <summary>
	''' Voice index whose activation failure was last reported, so the same failing voice is not
	''' reported again. The value -1 means none yet.
	''' </summary>
	Private lastSpeakerError As Short = -1
	
	''' <summary>
	''' Stores the chosen voice and speed for that voice's own language, in preferences and in the
	''' per-language state. The live voice speed and the toolbar are only updated when that language
	''' shares a primary language with the reading language. VoiceCode is a 1-based index into
	''' arrVoiceProps. Any error is asserted and execution resumes at the next statement.
	''' </summary>
	Public Sub SetVoiceInfo(ByVal VoiceCode As Short, ByVal Speed As Short)
		On Error GoTo HandleError
		
		' The language comes from the voice itself, so the preference keys below belong to the
		' voice's language and not to the current reading language.
		Dim nLangID As Short = arrVoiceProps(VoiceCode).Language
		
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechManufacturerKey(nLangID), arrVoiceProps(VoiceCode).Manufacturer)
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVoiceKey(nLangID), arrVoiceProps(VoiceCode).SpeakerName)
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechSpeedKey(nLangID), CStr(CInt(Speed)))
		
		SetSpeakerForLanguage(nLangID, VoiceCode)
		SetSpeedForLanguage(nLangID, Speed)
		
		If SamePrimaryLanguage(nLangID, gReadingLanguage) Then
			
			ChangeSpeed(Speed)
			
			SetSpeedOnToolbar(Speed)
			
		End If
		Exit Sub
		
HandleError: 
		Assert(False, "SetVoiceInfo")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Each per-language preference name is the name from GetLangNameFromID followed by a fixed
	''' suffix. GetDefaultVoice reads names such as EnglishReadingVoice directly, and these match
	''' when the language name is English.
	''' </summary>
	Public Function strSpeechManufacturerKey(ByVal nLangID As Short) As String
		strSpeechManufacturerKey = GetLangNameFromID(nLangID) & "VoiceManufacturer"
	End Function
	Public Function strSpeechVoiceKey(ByVal nLangID As Short) As String
		strSpeechVoiceKey = GetLangNameFromID(nLangID) & "ReadingVoice"
	End Function
	Public Function strSpeechSpeedKey(ByVal nLangID As Short) As String
		strSpeechSpeedKey = GetLangNameFromID(nLangID) & "ReadingSpeed"
	End Function
	Public Function strSpeechVolumeKey(ByVal nLangID As Short) As String
		strSpeechVolumeKey = GetLangNameFromID(nLangID) & "ReadingVolume"
	End Function
	
	''' <summary>
	''' Temporarily turns silent reading on or off. While the user-level flag gReallySilentReading
	''' is set, a request to turn silence off is ignored. Reading is stopped and the mode reapplied
	''' only when the state actually changes.
	''' </summary>
	Public Sub TransientSilentReading(ByVal bSilent As Boolean)
		If Not bSilent And gReallySilentReading Then Exit Sub
		If gSilentReading <> bSilent Then
			gSilentReading = bSilent
			Call StopIfReading()
			Call SetSilentReadingMode()
		End If
	End Sub
	
	''' <summary>
	''' Flips the user-level silent flag and forces the transient flag to the same value, so the
	''' toggle overrides any temporary state set by TransientSilentReading.
	''' </summary>
	Public Sub ToggleSilentReading()
		gReallySilentReading = Not gReallySilentReading
		gSilentReading = gReallySilentReading
		Call StopIfReading()
		Call SetSilentReadingMode()
		Call KWSLogDataPoint(Datapoints.ActionIndex.READSILENTLY, CStr(gSilentReading))
	End Sub
	
	''' <summary>
	''' Resolves the stored voice, manufacturer and speed for a language, using GetDefaultVoice's
	''' choice as the fallback. FindBestVoice turns the names into a voice index, which is 0 when no
	''' installed voice has that language.
	''' </summary>
	Public Sub InitVoiceInfo(ByVal nLangID As Short)
		Dim DefName As String
		Dim DefMfgName As String = ""
		Dim Speaker As String
		Dim nSpeed As Short
		' DefMfgName is filled ByRef by GetDefaultVoice.
		DefName = GetDefaultVoice(nLangID, DefMfgName)
		Speaker = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVoiceKey(nLangID), DefName)
		Dim MfgName As String = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechManufacturerKey(nLangID), DefMfgName)
		nSpeed = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechSpeedKey(nLangID), DEFAULT_SPEAKER_SPEED)
		
		Dim BestSpeaker As Short = FindBestVoice(nLangID, Speaker, MfgName)
		Call SetSpeakerForLanguage(nLangID, BestSpeaker)
		Call SetSpeedForLanguage(nLangID, nSpeed)
		
		' Volume falls back to the global gVolume. It is written back afterwards, so the
		' per-language key exists from then on.
		Dim vol As Short = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVolumeKey(nLangID), gVolume)
		Call SetVolumeForLanguage(nLangID, vol)
		Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechVolumeKey(nLangID), CStr(vol))
		
	End Sub
	
	''' <summary>
	''' Scans voices in index order, skipping those whose primary language differs. The result is
	''' the first voice whose manufacturer and name both match; failing that, the last voice with
	''' the requested manufacturer; failing that, the first voice of the language; otherwise 0. A
	''' blank manufacturer or name matches anything. Example: voices 1 (mfr X, name P), 2 (Y, Q), 3
	''' (Y, R), all one language. Requesting Y/Q returns 2, and requesting Y/S returns 3.
	''' Comparisons ignore case through UCase.
	''' </summary>
	Public Function FindBestVoice(ByVal nLangID As Short, _
								  ByVal VoiceName As String, _
								  ByVal SpeechManufacturer As String) As Short
		Dim nReturnValue, iSpeaker As Short
		
		Dim bEnglishVariation As Boolean
		bEnglishVariation = False
		' For LANG_ENGLISH_SYLL, only English-language voices that pass SupportsPhonemes are considered.
		If nLangID = LANG_ENGLISH_SYLL Then
			bEnglishVariation = True
			' After the phoneme flag is set, the syllable variant is searched as plain English.
			nLangID = LANG_ENGLISH
		End If
		
		nReturnValue = 0
		
		For iSpeaker = 1 To TTSSpeakerCount()
			If SamePrimaryLanguage(arrVoiceProps(iSpeaker).Language, nLangID) Then
				' SupportsPhonemes takes the voice index iSpeaker, despite the name of its
				' parameter.
				If (Not bEnglishVariation) OrElse (SupportsPhonemes(iSpeaker)) Then
					If nReturnValue = 0 Then
						nReturnValue = iSpeaker
					End If
					
					If UCase(arrVoiceProps(iSpeaker).Manufacturer) = UCase(SpeechManufacturer) _
					                                                 Or SpeechManufacturer = "" Then
						' A manufacturer match made possible only by a blank manufacturer does not
						' replace the first-language fallback.
						If SpeechManufacturer <> "" Then
							nReturnValue = iSpeaker
						End If
						If UCase(arrVoiceProps(iSpeaker).SpeakerName) = UCase(VoiceName) _
						                                                Or VoiceName = "" Then
							nReturnValue = iSpeaker
							Exit For
						End If
					End If
					
				End If
			End If
		Next 
		
		FindBestVoice = nReturnValue
		
	End Function
	
	''' <summary>
	''' Fills two parallel arrays: display names and the matching 1-based voice indices. A counting
	''' pass sizes the arrays exactly, and a second pass fills them. When no voice matches, both
	''' arrays are set to Nothing.
	''' </summary>
	Public Sub GetVoiceNamesForLang(ByVal langID As Short, _
									ByRef arrNames() As String, _
									ByRef arrIndices() As Short)
		Dim iSpeaker, nSpeakers, idx As Short
		Dim voiceName As String
		
		nSpeakers = TTSSpeakerCount()
		idx = 0
		For iSpeaker = 1 To nSpeakers
			If SamePrimaryLanguage(TTSSpeakerLanguage(iSpeaker), langID) Then
				idx = idx + 1
			End If
		Next 
		If idx = 0 Then
			arrNames = Nothing
			arrIndices = Nothing
			Exit Sub
		End If
		ReDim arrNames(idx - 1)
		ReDim arrIndices(idx - 1)
		idx = 0
		For iSpeaker = 1 To nSpeakers
			If SamePrimaryLanguage(TTSSpeakerLanguage(iSpeaker), langID) Then
				voiceName = TTSSpeakerName(iSpeaker)
				' Names matching this pattern are cut down with Piece on the underscore.
				If voiceName Like "ScanSoft *_Full*" Then
					voiceName = Piece(voiceName, "_", 1)
				End If
				' InStr returns a position, so any nonzero value counts as True. Mid from position
				' 19 drops the first 18 characters, which is the length of the searched text. The
				' first space-separated piece is then kept and a fixed suffix is appended.
				If InStr(voiceName, "Nuance Automotive ") Then
					voiceName = Mid(voiceName, 19)
					voiceName = Piece(voiceName, " ", 1) & " Nuance Vocalizer"
				End If
				arrNames(idx) = voiceName
				arrIndices(idx) = iSpeaker
				idx = idx + 1
			End If
		Next 
	End Sub
	''' <summary>
	''' The parameter is a voice index into arrVoiceProps. Manufacturer patterns are tested in
	''' order: a fixed set returns True, one exact manufacturer returns False, and any other
	''' manufacturer falls back to whether the voice is SAPI 5.
	''' </summary>
	Private Function SupportsPhonemes(ByVal nlangid As Short) As Boolean
		Dim smfg As String = arrVoiceProps(nlangid).Manufacturer
		If smfg Like "FlexTalk*" Then
			SupportsPhonemes = True
		ElseIf smfg Like "L&H*" Then 
			SupportsPhonemes = True
		ElseIf smfg Like "*ViaVoice*" Then 
			SupportsPhonemes = True
		ElseIf smfg Like "*Eloquence*" Then 
			SupportsPhonemes = True
		ElseIf smfg = "SpeechWorks International, Inc." Then 
			SupportsPhonemes = True
		ElseIf smfg Like "*ScanSoft*" Then 
			SupportsPhonemes = True
		ElseIf smfg = "Acapela Group SA" Then  'Bounce if the name is "Acapela".
			SupportsPhonemes = False
		Else
			SupportsPhonemes = arrVoiceProps(nlangid).IsSapi5
		End If
	End Function
	
	''' <summary>
	''' Returns a default voice name for a language and sets sMfgName ByRef. Non-English branches
	''' use fixed candidates; only one language ID checks that its candidates are installed. English
	''' first reads its stored English voice, then the generic stored voice, then two fixed
	''' candidates. Whatever English voice is found this way is written back under the English keys,
	''' so later calls return at the first step. An empty result means no default was found.
	''' </summary>
	Private Function GetDefaultVoice(ByVal nLangID As Short, ByRef sMfgName As String) As String
		Dim EnglishDeviceID As String
		GetDefaultVoice = ""
		
		On Error GoTo HandleError
		
		Dim SAPI5EnglishVoiceManufacturer As String
		Dim SAPI5EnglishVoiceName As String
		Dim SAPI5SpanishVoiceNames As String
		Dim SAPI5SpanishVoiceManufacturer As String
		Dim SAPI4VoiceManufacturer As String
		
		
		If Not LangIsEnglish(nLangID) Then
			
			' This ID is tested before LangIsSpanish, so it never reaches the Spanish branch. If
			' neither candidate is installed, both the result and sMfgName are left unchanged.
			If nLangID = 1022 Then
				SAPI5SpanishVoiceNames = "Reed"
				SAPI5SpanishVoiceManufacturer = "SpeechWorks International, Inc."
				
				SAPI4VoiceManufacturer = "IBM"
				
				If VoiceIsInstalled(SAPI5SpanishVoiceManufacturer, SAPI5SpanishVoiceNames) Then
					
					sMfgName = SAPI5SpanishVoiceManufacturer
					GetDefaultVoice = SAPI5SpanishVoiceNames
				ElseIf VoiceIsInstalled(SAPI4VoiceManufacturer, SAPI5SpanishVoiceNames) Then 
					
					sMfgName = SAPI4VoiceManufacturer
					GetDefaultVoice = SAPI5SpanishVoiceNames
				End If
			ElseIf LangIsSpanish(nLangID) Then 
				
				sMfgName = "Acapela Group SA"
				GetDefaultVoice = "Rosa"
				
			ElseIf LangIsFrench(nLangID) Then 
				
				sMfgName = "Acapela Group SA"
				GetDefaultVoice = "Louise"
				
			Else
				GetDefaultVoice = ""
				sMfgName = ""
			End If
			
			
			
		Else  'English voice
			
			' sMfgName is overwritten here even if the stored voice later turns out to be
			' unusable.
			sMfgName = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "EnglishVoiceManufacturer", "")
			
			GetDefaultVoice = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "EnglishReadingVoice", "")
			' These two stored names are discarded when the voice is not installed, so the
			' fallbacks below get a chance.
			If GetDefaultVoice = "VW Kate" And Not VoiceIsInstalled("Voiceware", "VW Kate") Then
				GetDefaultVoice = ""
			End If
			If GetDefaultVoice = "VW Julie" And Not VoiceIsInstalled("Voiceware", "VW Julie") Then
				GetDefaultVoice = ""
			End If
			
			' Leaving here skips the write-back, since the English keys already hold this voice.
			If Len(GetDefaultVoice) > 0 Then
				Exit Function
				
			Else
				'Use the Default SAPI5 Voice.
				sMfgName = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "VoiceManufacturer", "")
				
				GetDefaultVoice = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadingVoice", "")
				
				' The speed saved with the English keys is the generic stored speed only when a
				' generic voice was found and the speed is numeric. Otherwise it is 145.
				Dim EnglishSpeed As Short = 145
				If Len(GetDefaultVoice) > 0 Then
					Dim tempSpeed As String
					'Preserve this value, it is the latest Welnemex voice to be set
					tempSpeed = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadingSpeed", "")
					If IsNumeric(tempSpeed) Then
						EnglishSpeed = CShort(tempSpeed)
					End If
				End If
				
				If Len(GetDefaultVoice) = 0 Then
					
					'use the default SAPI 5 English voice
					SAPI5EnglishVoiceManufacturer = "Acapela Group SA"
					SAPI5EnglishVoiceName = "Tracy"
					
					SAPI4VoiceManufacturer = "SpeechWorks International, Inc."
					EnglishDeviceID = "Reed"
					
					If VoiceIsInstalled(SAPI5EnglishVoiceManufacturer, SAPI5EnglishVoiceName) Then
						sMfgName = SAPI5EnglishVoiceManufacturer
						GetDefaultVoice = SAPI5EnglishVoiceName
					ElseIf VoiceIsInstalled(SAPI4VoiceManufacturer, EnglishDeviceID) Then 
						sMfgName = SAPI4VoiceManufacturer
						GetDefaultVoice = EnglishDeviceID
					End If
					
				End If
				
				' Saving under the English keys makes the next call take the early exit above.
				If Len(GetDefaultVoice) > 0 Then
					'Mark this to indicate that we've set the voice.
					Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "EnglishReadingVoice", GetDefaultVoice)
					Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "EnglishVoiceManufacturer", sMfgName)
					Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "EnglishReadingSpeed", CStr(EnglishSpeed))
				End If
				
			End If
			
		End If
		
		Exit Function
		
HandleError: 
		Assert(False, "GetDefaultVoice")
		Resume Next
		
	End Function
	
	''' <summary>
	''' Case-insensitive exact match on both manufacturer and voice name, across indices 1 to
	''' TTSSpeakerCount.
	''' </summary>
	Private Function VoiceIsInstalled(ByVal TestManufacturer As String, _
									  ByVal TestVoice As String) As Boolean
		Dim ivoice As Short
		
		VoiceIsInstalled = False
		For ivoice = 1 To TTSSpeakerCount()
			If StrComp(arrVoiceProps(ivoice).Manufacturer, TestManufacturer, CompareMethod.Text) = 0 Then
				If StrComp(arrVoiceProps(ivoice).SpeakerName, TestVoice, CompareMethod.Text) = 0 Then
					VoiceIsInstalled = True
					Exit For
				End If
			End If
		Next 
	End Function
	
	''' <summary>
	''' Inserts vbCr so lines break near 40 characters. Starting at position 40, it moves forward to
	''' the first character with code 32 or below, then replaces that character with vbCr. Example:
	''' a 50-character message whose first space at or after 40 is at 43 gives its first 42
	''' characters plus vbCr, and the last 7 characters follow unchanged. A message of 40 characters
	''' or fewer is returned as is.
	''' </summary>
	Private Function AddCRs(ByVal Message As String) As String
        Const DesiredLineLength As Short = 40
		Dim Copy As Short
		Dim i, NumCRs As Short
		Dim NewMessage As String
		
		NewMessage = ""
		NumCRs = 0
		i = CShort(Len(Message) / DesiredLineLength)
		
		Do While Message <> ""
			
			Copy = DesiredLineLength
			If Copy > Len(Message) Then
				Copy = Len(Message)
				NewMessage = NewMessage & Message
				Message = ""
			Else
				Do While Asc(Mid(Message, Copy, 1)) > 32
					Copy = Copy + 1
					If Copy > Len(Message) Then
						' Padding with a space gives the scan a stopping character once it passes
						' the end of the text.
						Message = Message & " "
					End If
				Loop 
				NewMessage = NewMessage & Left(Message, Copy - 1) & vbCr
				Message = Right(Message, Len(Message) - Copy)
			End If
			
		Loop 
		
		AddCRs = NewMessage
	End Function
	
	''' <summary>
	''' Example: a speed of 145 times 0.9 is 130.5, which assignment to Short rounds half-to-even to
	''' 130. The result is clamped to the voice minimum, shown on the toolbar and stored by
	''' ChangeSpeedInternational. Errors are ignored.
	''' </summary>
	Public Sub ASRDecreaseReadingSpeed()
		Dim newSpeed As Short
		
		' Decrease speed by 10%.
		On Error Resume Next
		newSpeed = GetSpeedForLanguage(gReadingLanguage) * 0.9
		If newSpeed < gSpeakerMinSpeed Then
			newSpeed = gSpeakerMinSpeed
		End If
		
		Call SetSpeedOnToolbar(newSpeed)
		
		Call ChangeSpeedInternational(newSpeed)
		
	End Sub
	
	''' <summary>
	''' Example: 145 times 1.1 is 159.5, which rounds half-to-even to 160, then is clamped to the
	''' voice maximum.
	''' </summary>
	Public Sub ASRIncreaseReadingSpeed()
		Dim newSpeed As Short
		
		' Increase speed by 10%
		On Error Resume Next
		newSpeed = GetSpeedForLanguage(gReadingLanguage) * 1.1
		If newSpeed > gSpeakerMaxSpeed Then
			newSpeed = gSpeakerMaxSpeed
		End If
		
		Call SetSpeedOnToolbar(newSpeed)
		
		Call ChangeSpeedInternational(newSpeed)
	End Sub
	
	''' <summary>
	''' Shows a message box and can speak it. In local read-the-web mode it only logs and returns
	''' Ok. In no-message-box modes it returns a fixed answer for the button set without showing
	''' anything. The ExtraSpeech value "NADANADA" means no extra speech, and an empty string means
	''' message 9185 is used. Message and Buttons are ByRef, so the caller's variables receive the
	''' inserted line breaks and the added icon bits.
	''' </summary>
	Public Function DALNELIOBox(ByRef Message As String, Optional ByRef ExtraSpeech As String = "NADANADA", Optional ByRef Buttons As Integer = 0, Optional ByRef MsgType As Integer = -1, Optional ByRef Silent As Boolean = False, Optional ByVal hWnd As Integer = 0) As Short
		Dim cmdresult As String
		If gLocalReadTheWeb Then
			ForceLogtime(Message)  'log it
			DALNELIOBox = MsgBoxResult.Ok
			Exit Function
		End If
		
		HighlightDisplayForm.HideMagnifier(False)
		If bCPDebug Then
            Logtime("DALNELIOBox: " & Message)
		End If
		
		If MsgType = -1 Then
			' YesNo and YesNoCancel boxes get the question icon.
			If Buttons = MsgBoxStyle.YesNo Or Buttons = MsgBoxStyle.YesNoCancel Then
				MsgType = MsgBoxStyle.Question
			Else
				MsgType = MsgBoxStyle.Information
			End If
		End If
		
        ' Icon and button bits are summed into one style. Example: YesNo 4 plus Question 32 gives
        ' 36, and 36 And &HF gives back 4 for the Select below.
        Buttons = Buttons + MsgType
		
		If CommandNoMsgBox Or (CommandLineASAJob <> "") Then
			' Button sets not listed here leave the result at 0.
			Select Case Buttons And &HF
				Case MsgBoxStyle.OkOnly
					DALNELIOBox = MsgBoxResult.Ok
				Case MsgBoxStyle.OkCancel
					DALNELIOBox = MsgBoxResult.Ok
				Case MsgBoxStyle.YesNo
					DALNELIOBox = MsgBoxResult.No
				Case MsgBoxStyle.YesNoCancel
					DALNELIOBox = MsgBoxResult.No
			End Select
			Exit Function
		End If
		
		' Wrapping is skipped when the caller already supplied line breaks.
		If InStr(Message, vbCr) < 1 Then
			Message = AddCRs(Message)
		End If
		
		If gSpeakMessages And Not boolFileBeingRead And Not Silent Then
			
			TTSshutup()
			
			If ExtraSpeech <> "NADANADA" Then
				If Len(ExtraSpeech) = 0 Then
					ExtraSpeech = GetMsg(9185)
				End If
				
				Dim AnyChars As String = RTrim(Message)
				' A blank message leaves cmdresult as Nothing, so the check below speaks nothing.
				If AnyChars.Length > 0 Then
					' A message ending in a letter is joined to the extra speech with a comma
					' between spaces; any other ending gets a single space.
					If IsAlpha(Asc(Right(AnyChars, 1))) Then
						cmdresult = Message & "  ,     " & ExtraSpeech
					Else
						cmdresult = Message & " " & ExtraSpeech
					End If
				End If
			Else
				cmdresult = Message
			End If
			
			If cmdresult IsNot Nothing Then
				SpeakInUILanguage(cmdresult)
			End If
			
		End If
		
		' Without an explicit owner, the box is owned by the main MDI window when it exists.
		If hWnd = 0 And gMDIParent IsNot Nothing Then hWnd = gMDIParent.Handle.ToInt32
		' The counter covers only the time the modal box is open.
		nMsgBoxesOpen = nMsgBoxesOpen + 1
		If gUseLargeMessageBoxes Then
			' Enlargement is switched on only for the duration of this one call.
			With frmStartupControls1.AccessibleDialog
				.EnableDialogEnlargement = True
				DALNELIOBox = MessageBox(hWnd, Message, AppName, Buttons + MB_TOPMOST)
				.EnableDialogEnlargement = False
			End With
		Else
			DALNELIOBox = MessageBox(hWnd, Message, AppName, Buttons + MB_TOPMOST)
		End If
		nMsgBoxesOpen = nMsgBoxesOpen - 1
		
		' Once the box closes, leftover message speech is stopped unless a document is being read.
		If bFilesRestored Then
			If Not ReadingInProgress() And gSpeakMessages Then
				TTSshutup()
			End If
		End If
	End Function
	
	''' <summary>
	''' Shows a box with speech suppressed twice over: gSpeakMessages is cleared for the call and
	''' Silent is passed as True. The flag is restored afterwards.
	''' </summary>
	Public Function DALNELIOBoxSilent(ByRef Message As String, ByRef Buttons As Integer, ByRef MsgType As Integer) As Short
		Dim SaveSpeakMessages As Boolean
		
		SaveSpeakMessages = gSpeakMessages
		gSpeakMessages = False
		
		DALNELIOBoxSilent = DALNELIOBox(Message, "", Buttons, MsgType, True)
		gSpeakMessages = SaveSpeakMessages
		
	End Function
	
	''' <summary>
	''' Removes every vbCr. Example: "ab" &amp; vbCr &amp; "cd" becomes "abcd".
	''' </summary>
	Private Function RemoveCRs(ByVal Message As String) As String
		Dim temp As Short
		Dim NewMessage As String = ""
		
		Do 
			temp = InStr(Message, vbCr)
			If temp > 0 Then
				NewMessage = NewMessage & Left(Message, temp - 1)
				Message = Right(Message, Len(Message) - temp)
			End If
		Loop While temp > 0
		RemoveCRs = NewMessage & Message
	End Function
	
	''' <summary>
	''' In silent mode the volume drops to 0 only while reading is in progress; otherwise the global
	''' volume is restored. The GUI is updated in both cases.
	''' </summary>
	Public Sub SetSilentReadingMode()
		If gSilentReading Then
			If ReadingInProgress() Then
				ChangeVolume((0))
			End If
		Else
			ChangeVolume(gVolume)
		End If
		ChangeGUIAudibleReading()
	End Sub
	
	''' <summary>
	''' Speaks a control's text in the UI language only when button speech is on and neither reading
	''' nor a speech test is running. If the language switch fails, button speech is turned off for
	''' later calls, but this text is still spoken with the current voice. Errors are swallowed.
	''' </summary>
	Public Sub SpeakButton(ByRef OutputText As String)
		On Error GoTo HandleError
		
		If gAppUnloading Then Exit Sub
		If gSpeakButtons And Not ReadingInProgress() And Not bTestingSpeech Then
			TTSshutup()
			
			Dim langid As Short = gUILanguage
            Dim Force As Boolean = False
            Dim check As Boolean = SwitchSpeakerLanguage(langid, Force)
			
			If Not check Then
				gSpeakButtons = False
			End If
			
			' TTSshutup mutes the voice in silent mode, so the volume is raised again for this
			' utterance.
			If gSilentReading Then
				ChangeVolume(gVolume)
			End If
			
			SpeakingButton = True
			TTSspeak(OutputText)
			
		End If
		Exit Sub
		
HandleError: 
	End Sub
	
	''' <summary>
	''' Stops current speech, switches to a voice for the UI language and speaks. It returns False
	''' when no voice for that language could be activated, but still speaks with whatever voice is
	''' current. The reading voice stays on the UI language until something switches it back.
	''' </summary>
	Public Function SpeakInUILanguage(ByVal strToSpeak As String) As Boolean
		Dim bSuccess As Boolean = True
		
		TTSshutup()        'shut up the other voice
		TTSFinishSpeaking()
		Dim uiLang As Short = gUILanguage
        Dim Force As Boolean = False
        Dim switchSuccess As Boolean = SwitchSpeakerLanguage(uiLang, Force)
		If Not switchSuccess Then
			bSuccess = False
		End If
		
		If gSilentReading Then
            ChangeVolume(gVolume)
		End If
		TTSspeak(strToSpeak)
		
		Return bSuccess
	End Function
	
	''' <summary>
	''' Speaks a message only when message speech is on and no reading or speech test is running. A
	''' failed language switch turns message speech off for good.
	''' </summary>
	Public Sub SpeakMessage(ByRef OutputText As String)
		If gAppUnloading Then Exit Sub
		If gSpeakMessages And Not ReadingInProgress() And Not bTestingSpeech Then
			Dim newText As String = DoubleTheBackslashes(OutputText)
			Dim OK As Boolean = SpeakInUILanguage(newText)
			If Not OK Then
				gSpeakMessages = False 'language not found, so don't attempt it again
			End If
		End If
	End Sub
	
	''' <summary>
	''' Doubles every backslash. Example: "a\b" becomes "a\\b".
	''' </summary>
	Private Function DoubleTheBackslashes(ByVal myString As String) As String
		Dim intCount As Short
		Dim outputstring As String
		Dim TestChar As String
		Dim nLen As Short
		outputstring = ""
		nLen = Len(myString)
		For intCount = 1 To nLen
			TestChar = Mid(myString, intCount, 1)
			If TestChar = "\" Then
				outputstring = outputstring & "\\"
			Else
				outputstring = outputstring & TestChar
			End If
		Next intCount
		
		DoubleTheBackslashes = outputstring
	End Function
	
	''' <summary>
	''' Returns 0 when no voice is active.
	''' </summary>
	Public Function GetSpeed() As Short
		If ReadingVoice Is Nothing Then
			Return 0
		Else
			Return ReadingVoice.Speed
		End If
	End Function
	
	''' <summary>
	''' Optionally logs a server event and always logs a data point, then applies the speed to the
	''' current voice. Afterwards the minimum rate is reset to the vendor's recommendation, except
	''' for one voice name compared case-sensitively, which exits before that step.
	''' </summary>
	Public Sub ChangeSpeed(ByVal newSpeed As Short, Optional ByVal LogEvent As Boolean = True)
		
		If LogEvent Then
			LogServerEvent(MSG_ID_WPMCHANGED, CStr(newSpeed))
		End If
		
		Call KWSLogDataPoint(Datapoints.ActionIndex.READINGSPEEDCHANGED, newSpeed.ToString)
		
		If Not ReadingVoice Is Nothing Then
			With ReadingVoice
				.Speed = newSpeed
				
				'change minimum acceptable rate to the value specified by the vendor
				If StrComp(TTSSpeakerName(ReadingVoiceSpeaker), "ScanSoft Laura_Full_22kHz", CompareMethod.Binary) = 0 Then
					Exit Sub
				End If
				.MinSpeechRate = .RecommendedMinSpeechRate
			End With
		End If
	End Sub
	
	''' <summary>
	''' Without a voice the text comes back unchanged, whereas TTSProofRead returns an empty string
	''' in that case.
	''' </summary>
	Public Function TTSSpell(ByRef strToSpell As String) As String
		If ReadingVoice Is Nothing Then
			TTSSpell = strToSpell
		Else
			TTSSpell = ReadingVoice.Spelling(strToSpell)
		End If
	End Function
	
	Public Function TTSProofRead(ByVal text As String) As String
		Dim outText As String = ""
		If Not ReadingVoice Is Nothing Then
			outText = ReadingVoice.Proofread(text)
		End If
		TTSProofRead = outText
	End Function
	
	''' <summary>
	''' A relative value is added to the reading language's current speed. Either way the result is
	''' clamped to the voice's range. Example: current 145 with a relative +20 gives 165, or the
	''' maximum if that is lower.
	''' </summary>
	Public Sub ChangeToolbarSpeed(ByVal value As Short, ByVal isRelative As Boolean)
		
		On Error GoTo HandleError
		If isRelative Then
			value = value + GetSpeedForLanguage(gReadingLanguage)
		End If
		
		If value < gSpeakerMinSpeed Then
			value = gSpeakerMinSpeed
		End If
		
		If value > gSpeakerMaxSpeed Then
			value = gSpeakerMaxSpeed
		End If
		
		Call SetSpeedOnToolbar(value)
		Call ChangeSpeedInternational(value)
		
		Exit Sub
HandleError: 
		Assert(False, "ChangeToolbarSpeed")
		Resume Next
		
		
	End Sub
	
	''' <summary>
	''' Each call resets both speaker indices to -1, so the next activation treats any requested
	''' index as new and fetches the voice again. The voice array is built only on the first call;
	''' later calls keep the cached properties.
	''' </summary>
	Public Sub TTSInitialize()
        Dim nNumVoices As Integer
		
		ReadingVoiceSpeaker = -1
		LastReadingVoiceSpeaker = -1
		
        ' The voice source depends on gLocalReadTheWeb. ChangeSpeakerCommonCode makes the same
        ' choice, so the indices cached here match the voices it activates.
        If arrVoiceProps Is Nothing Then
            If gLocalReadTheWeb Then
                nNumVoices = frmReadTheWebMain.TTS1.Voices.Count
            Else
                nNumVoices = frmInvisibleControls.TTS1.Voices.Count
            End If

            '. VB array field indices automatically start at 0.
            '. TTS speaker indices here are from 1 to these numbers
            ReDim arrVoiceProps(nNumVoices)

            ' Late-bound access, allowed by Option Strict Off, reads the four properties from each
            ' voice.
            Dim v As Object

            Dim i As Integer
            For i = 1 To nNumVoices
                If gLocalReadTheWeb Then
                    v = frmReadTheWebMain.TTS1.Voices(i)
                Else
                    v = frmInvisibleControls.TTS1.Voices(i)
                End If

                With arrVoiceProps(i)
                    .Language = v.Language
                    .Manufacturer = v.Manufacturer
                    .SpeakerName = v.SpeakerName
                    .IsSapi5 = v.IsSapi5
                End With
            Next

            v = Nothing
        End If

    End Sub
	
	''' <summary>
	''' Length minus 1 because slot 0 is unused. This needs TTSInitialize to have run first, since
	''' Length on a Nothing array raises an exception.
	''' </summary>
	Public Function TTSSpeakerCount() As Short
		TTSSpeakerCount = arrVoiceProps.Length - 1
	End Function
	
	Public Function TTSSpeakerManufacturer(ByVal Index As Short) As String
		TTSSpeakerManufacturer = arrVoiceProps(Index).Manufacturer
	End Function
	
	''' <summary>
	''' An index outside the array is asserted and the function returns Nothing.
	''' </summary>
	Public Function TTSSpeakerName(ByVal Index As Short) As String
		On Error GoTo HandleError
		TTSSpeakerName = arrVoiceProps(Index).SpeakerName
		Exit Function
		
HandleError: 
		Assert(False, "TTSSpeakerName")
		Return TTSSpeakerName
		
	End Function
	
	''' <summary>
	''' An index outside the array is asserted and the function returns 0.
	''' </summary>
	Public Function TTSSpeakerLanguage(ByVal Index As Short) As Short
		On Error GoTo HandleError
		TTSSpeakerLanguage = arrVoiceProps(Index).Language
		
		Exit Function
HandleError: 
		Assert(False, "TTSSpeakerLanguage")
		
	End Function
	
	''' <summary>
	''' Returns -1 when no voice is active. InitSrPronounce uses this value as part of its reload
	''' key.
	''' </summary>
	Public Function TTSLanguage() As Short
		If ReadingVoice Is Nothing Then
			TTSLanguage = -1
		Else
			TTSLanguage = ReadingVoice.Language
		End If
	End Function
	
	Public Function TTSProductName() As String
		Dim ProductName As String = ""
		If Not ReadingVoice Is Nothing Then
			ProductName = ReadingVoice.ProductName
		End If
		TTSProductName = ProductName
	End Function
	Public Function TTSManufacturerName() As String
		Dim Name As String = ""
		If Not ReadingVoice Is Nothing Then
			Name = ReadingVoice.Manufacturer
		End If
		TTSManufacturerName = Name
	End Function
	
	''' <summary>
	''' Joins manufacturer and product with a space unless the two are equal. Example: "X" and "Y"
	''' give "X Y", while "X" and "X" give "X". With no voice the result is "". This string names
	''' the pronunciation files and detects voice changes in InitSrPronounce.
	''' </summary>
	Public Function TTSMfgAndProductName() As String
		Dim retval As String = TTSManufacturerName()
		Dim ProductName As String = TTSProductName()
		If retval <> ProductName Then
			retval = retval & " " & ProductName
		End If
		TTSMfgAndProductName = retval
	End Function
	
	Public Function TTSMfgAndProductAndLanguageName() As String
		TTSMfgAndProductAndLanguageName = TTSMfgAndProductName() & ", " & LanguageDisplayName(TTSLanguage())
	End Function
	
	''' <summary>
	''' These checks test the active voice's product name, not the cached manufacturer used by
	''' SupportsPhonemes. Exit Function returns the default False when no voice is active.
	''' </summary>
	Public Function TTSIsFlexTalk() As Boolean
		If ReadingVoice Is Nothing Then Exit Function
		TTSIsFlexTalk = (TTSProductName() Like "FlexTalk*")
	End Function
	
	Public Function TTSIsLandH() As Boolean
		If ReadingVoice Is Nothing Then Exit Function
		Dim s As String = TTSProductName()
		TTSIsLandH = (s Like "L&H*") Or (s Like "*Scansoft*")
	End Function
	
	Public Function TTSIsDEC() As Boolean
		If ReadingVoice Is Nothing Then Exit Function
		TTSIsDEC = (TTSProductName() Like "DEC*")
	End Function
	
	Public Function TTSIsScanSoft() As Boolean
        If ReadingVoice Is Nothing Then
            TTSIsScanSoft = False
        Else
            TTSIsScanSoft = (TTSProductName() Like "*ScanSoft*")
        End If
    End Function
	
	Public Function TTSIsViaVoice() As Boolean
		
		If ReadingVoice Is Nothing Then
            TTSIsViaVoice = False
        Else
            TTSIsViaVoice = (TTSProductName() Like "*ViaVoice*")
        End If

    End Function
	
	Public Function TTSIsEloquence() As Boolean
		If ReadingVoice Is Nothing Then
            TTSIsEloquence = False
        Else
            TTSIsEloquence = (TTSProductName() Like "*Eloquence*")
        End If

    End Function
	
	''' <summary>
	''' Any nonzero value reported by the voice counts as support.
	''' </summary>
	Public Function TTSSupportsPhoTag() As Boolean
		If ReadingVoice Is Nothing Then
			TTSSupportsPhoTag = False
		Else
			TTSSupportsPhoTag = (ReadingVoice.SupportsPhoTag <> 0)
		End If
	End Function
	
	''' <summary>
	''' Text goes through the referee, not straight to the voice. With no referee the call returns
	''' without speaking, and any error is swallowed.
	''' </summary>
	Public Sub TTSspeak(ByVal SpeakText As String)
        On Error GoTo HandleError

		If ReadingReferee Is Nothing Then Exit Sub
		ReadingReferee.Speak(SpeakText)
        SpeechStopEventReceived = False

        Exit Sub
HandleError: 
	End Sub
	
	''' <summary>
	''' Stops all queued speech, then pumps the message loop until the referee reports it is not
	''' speaking, so speech has really ended when this returns. DoEvents lets other UI handlers run
	''' during the wait.
	''' </summary>
	Public Sub TTSReallyShutup()
        If Not ReadingReferee Is Nothing Then
            If ReadingReferee.IsSpeaking() Then
                ReadingReferee.ShutUpAll()
            End If
            While ReadingReferee.IsSpeaking()
                Application.DoEvents()
            End While
        End If
    End Sub
	
	''' <summary>
	''' Mutes first in silent mode, then stops all speech without waiting for it to end.
	''' ReadingSpeechInterrupted runs even when no referee exists.
	''' </summary>
	Public Sub TTSshutup()
        If gSilentReading Then ChangeVolume(0)

        If Not ReadingReferee Is Nothing Then ReadingReferee.ShutUpAll()

        ReadingSpeechInterrupted()
    End Sub
	
	''' <summary>
	''' Unlike TTSshutup, this calls ShutUp rather than ShutUpAll, leaves the volume alone and sends
	''' no interruption notice.
	''' </summary>
	Public Sub TTSshutupIfSpeaking()
        If Not ReadingReferee Is Nothing Then
            If ReadingReferee.IsSpeaking() Then ReadingReferee.ShutUp()
        End If
    End Sub
	
	Public Function TTSIsSpeaking() As Boolean
		TTSIsSpeaking = False
		If Not ReadingReferee Is Nothing Then
            TTSIsSpeaking = ReadingReferee.IsSpeaking()
        End If

    End Function
	
	Public Sub TTSFinishSpeaking()
	End Sub
	
	''' <summary>
	''' Scales the input by 655.35, so 100 gives 65535. Example: 50 gives 32767.5, which CInt rounds
	''' half-to-even to 32768. The toolbar volume control gets the same scaled value.
	''' </summary>
	Public Sub ChangeVolume(ByVal newVolume As Integer)
		If ReadingVoice Is Nothing Then Exit Sub
		newVolume = CInt(newVolume * 655.35)
		If Not frmStartupControls1 Is Nothing Then
			frmStartupControls1.volVolume.Volume = newVolume
		End If
		ReadingVoice.Volume = newVolume
	End Sub

    ''' <summary>
    ''' Returns -1 when no voice exists or it is inactive. Otherwise it returns the raw scaled
    ''' volume that ChangeVolume writes, not the 0 to 100 input.
    ''' </summary>
    Public Function GetReadingVolume() As Integer
        If ReadingVoice Is Nothing Then
            GetReadingVolume = -1
        Else
            If Not ReadingVoice.IsActive Then
                GetReadingVolume = -1
            Else
                GetReadingVolume = ReadingVoice.Volume
            End If
        End If
    End Function

    ''' <summary>
    ''' Activates the voice with its language's stored speed, then refreshes the MP3 capability flag
    ''' and applies the stored volume. Those last two steps run even when activation failed, and
    ''' then act on whichever voice is current.
    ''' </summary>
    Public Function ChangeSpeaker(ByVal newSpeaker As Short, ByVal nLangID As Short) As Boolean

        Dim bCorrect As Boolean = ChangeSpeakerAndSpeed(newSpeaker, nLangID, GetSpeedForLanguage(nLangID))
        GetVoiceCanEncodeMP3()
        Call ChangeVolume(GetVolumeForLanguage(nLangID))
        Return bCorrect
    End Function

    ''' <summary>
    ''' The speed is applied only after a successful activation.
    ''' </summary>
    Public Function ChangeSpeakerAndSpeed(ByVal newSpeaker As Short, ByVal nLangID As Short, ByVal Speed As Short) As Boolean
        Dim bCorrect As Boolean = ChangeSpeakerCommonCode(newSpeaker, True, nLangID)

        If bCorrect Then
            Call ChangeSpeed(Speed)
        End If
        Return bCorrect
    End Function
	
    ''' <summary>
    ''' Makes newSpeaker the current voice and returns True only if it ends up active with a
    ''' referee. An out-of-range index, including the 0 that FindBestVoice returns when nothing
    ''' matches, gives a warning once per language in a row. A request for the previous voice just
    ''' swaps the current and previous voices. Any other index is fetched, activated and checked,
    ''' and the old current voice becomes the previous one. Errors are reported once per failing
    ''' index.
    ''' </summary>
    Private Function ChangeSpeakerCommonCode(ByVal newSpeaker As Short, _
                                             ByVal ErrorMessages As Boolean, _
                                             ByVal LangID As Short) As Boolean
        On Error GoTo HandleError

        ChangeSpeakerCommonCode = False

        Dim tag As Short = ActiveDocumentTag()

        If (newSpeaker < 1) Or (newSpeaker > TTSSpeakerCount()) Then
            If ErrorMessages Then
                If LangID <> WarnedLangID Then
                    Dim s As String = GetMsg(9184) & GetMsg(9180) & CStr(LangID) & ")"
                    ' DALNELIOBoxSilent keeps this warning from being spoken while the voice is
                    ' being changed.
                    msgRet = DALNELIOBoxSilent(s, MB_OK, MsgBoxStyle.Information)
                    WarnedLangID = LangID
                End If
            End If
            Exit Function
        End If

        '"Muffle" the voice before speech
        Call TTSshutup()

        ' Re-requesting the current voice skips straight to refreshing the referee and speed
        ' range.
        If newSpeaker <> ReadingVoiceSpeaker Then

            If newSpeaker = LastReadingVoiceSpeaker Then

                ' Example: current 3 and previous 5, requesting 5 gives current 5 and previous 3.
                ' Requesting 3 again swaps them back, and neither swap calls Activate.
                Dim tmp As TTSLib.voice = ReadingVoice
                Dim tmpi As Short = ReadingVoiceSpeaker
                ReadingVoice = LastReadingVoice
                ReadingVoiceSpeaker = LastReadingVoiceSpeaker
                LastReadingVoice = tmp
                LastReadingVoiceSpeaker = tmpi

            Else
                Dim theReadingVoice As TTSLib.voice

                If gLocalReadTheWeb Then
                    theReadingVoice = frmReadTheWebMain.TTS1.Voices(newSpeaker)
                Else
                    theReadingVoice = frmInvisibleControls.TTS1.Voices(newSpeaker)
                End If

                If theReadingVoice Is Nothing Then
                    GoTo HandleError
                End If

                Dim s As String = GetMsg(9183)
                UpdateStatusDisplay(s)

                If bCPDebug Then
                    s = "Activating voice: " + TTSSpeakerName(newSpeaker)
                    Logtime(s)
                End If

                theReadingVoice.Activate()

                If Not theReadingVoice.IsActive Then
                    ' A voice that fails to activate is released before the error path.
                    ' ReadingVoice is untouched, so the previous voice stays current.
                    ForcedComRelease(theReadingVoice)
                    GoTo HandleError
                End If

                ' The earlier previous-voice reference is replaced here, so at most two activated
                ' voices are held at once.
                LastReadingVoice = ReadingVoice
                LastReadingVoiceSpeaker = ReadingVoiceSpeaker
                ReadingVoice = theReadingVoice
                ReadingVoiceSpeaker = newSpeaker

                s = "Voice Activated"
                Logtime(s)
                ClearStatusDisplay()
            End If
        End If

        If Not ReadingVoice Is Nothing Then
            With ReadingVoice
                If .IsActive Then
                    ' The referee and the speed range are refreshed on every successful call, even
                    ' when the voice did not change.
                    ReadingReferee = .Referee(TTSLib.REFEREE_TYPES.REFEREE_TYPE_RTG)

                    gSpeakerMinSpeed = .MinSpeed
                    gSpeakerMaxSpeed = .MaxSpeed
                    SetAppBarWPMRange()
                    ChangeSpeakerCommonCode = True
                End If
            End With
        End If

        Exit Function

HandleError: 'Error handler
        ' Within the handler, errors are ignored so that reporting a failure cannot raise again.
        ' The return value stays False.
        On Error Resume Next
        If ErrorMessages Then
            If lastSpeakerError <> newSpeaker Then
                Dim s As String = "Error activating voice"
                Logtime(s)
                s = GetMsg(9181) & TTSSpeakerName(newSpeaker)
                msgRet = DALNELIOBoxSilent(s, MB_OK, MsgBoxStyle.Information)
                lastSpeakerError = newSpeaker
            End If
        End If
    End Function
	
	
	''' <summary>
	''' Renders text to a WAV file through ReadingVoice itself, bypassing the referee. It needs an
	''' active voice. Empty text is replaced by a placeholder word spoken at volume 0. The call
	''' blocks, pumping messages, until speaking ends, then clears the destination file and restores
	''' the volume.
	''' </summary>
	Public Sub TTSReadToFile(ByVal text As String, ByVal fileName As String)
		gRtwSpeechRequest = Not gLocalReadTheWeb
		Dim prevVolume As Integer = ReadingVoice.Volume
		If String.IsNullOrEmpty(text) Then
			text = "shhh"
			ReadingVoice.Volume = 0
		End If
		ReadingVoice.DestinationDevice = (-1)
		ReadingVoice.FileFormat = TTSLib.FILEFORMATTYPE.FF_WAV
		ReadingVoice.DestinationFile = fileName
		' Pronunciation replacements are applied with the SAPI flag False, as in
		' TTSspeakCorrected.
		ReadingVoice.Speak(ChangePronunciation(text, False))
		While ReadingVoice.IsSpeaking
			Application.DoEvents()
		End While
		ReadingVoice.DestinationFile = String.Empty
		ReadingVoice.Volume = prevVolume
		gRtwSpeechRequest = False
	End Sub
	
	''' <summary>
	''' Waits for the referee's speech to end before dropping the current voice and its referee.
	''' GetVoiceCanEncodeMP3 then finds no voice and leaves the flag False. The previous voice is
	''' waited on and dropped last.
	''' </summary>
	Public Sub TTSDeactivate()
		If Not ReadingReferee Is Nothing Then
			While ReadingReferee.IsSpeaking()
				Application.DoEvents()
			End While
        End If
		ReadingVoice = Nothing
		ReadingReferee = Nothing
		ReadingVoiceSpeaker = -1
		GetVoiceCanEncodeMP3()
        If Not LastReadingVoice Is Nothing Then
            While LastReadingVoice.IsSpeaking
                Application.DoEvents()
            End While
            LastReadingVoice = Nothing
            LastReadingVoiceSpeaker = -1
        End If
    End Sub
	
	''' <summary>
	''' A negative ID means the current reading language. If the active voice already has the same
	''' primary language and Force is False, nothing changes. Otherwise speech is stopped and the
	''' language's stored voice, speed and volume are applied. The result is the activation result
	''' from ChangeSpeakerAndSpeed.
	''' </summary>
	Public Function SwitchSpeakerLanguage(ByVal nLangID As Short, Optional ByRef Force As Boolean = False) As Boolean
		On Error GoTo HandleError
		
		SwitchSpeakerLanguage = True
		
		If nLangID < 0 Then
			nLangID = gReadingLanguage
		End If
		
		If (Not ReadingVoice Is Nothing) And (Not Force) Then
			If SamePrimaryLanguage(ReadingVoice.Language, nLangID) Then
				SwitchSpeakerLanguage = True
				Exit Function
			End If
		End If
		
		Call TTSshutup()
		TTSFinishSpeaking()
		
		Dim newSpeaker As Short = GetSpeakerForLanguage(nLangID)
		Dim newSpeed As Short = GetSpeedForLanguage(nLangID)
		SwitchSpeakerLanguage = ChangeSpeakerAndSpeed(newSpeaker, nLangID, newSpeed)
		
		Call ChangeVolume(GetVolumeForLanguage(nLangID))
		
		Exit Function
HandleError: 
		Assert(False, "SwitchSpeakerLanguage")
		Resume Next
		
	End Function
	
	''' <summary>
	''' Normalizes the ID: any English variant becomes LANG_ENGLISH, several primary languages map
	''' to one fixed sublanguage each, and the rest stay as given. Stored state changes only when
	''' the primary language differs. No voice is activated here; SwitchSpeakerLanguage called with
	''' a negative ID later picks up gReadingLanguage. Dictionary menus, phrase mode and WPM
	''' controls are refreshed in every case.
	''' </summary>
	Public Sub ChangeReadingLanguage(ByVal nLangID As Short)
		On Error GoTo HandleError
		
		Dim newLang As Short
		If LangIsEnglish(nLangID) Then
			newLang = LANG_ENGLISH
		Else
			Select Case GetPrimaryLangFromID(nLangID)
				Case LANG_FRENCH
					newLang = 1036 'France
				Case LANG_GERMAN
					newLang = 1031 'Germany
				Case LANG_ITALIAN
					newLang = 1040 'Italy
				Case LANG_DUTCH
					newLang = 1043 'Netherlands
				Case LANG_SPANISH
					newLang = 1034 'Spain
				Case LANG_SWEDISH
					newLang = 1053 'Sweden
				Case Else
					newLang = nLangID
			End Select
		End If
		
		TTSshutup()
		TTSFinishSpeaking()
		
		' Because of the normalization above, two variants of the same language produce the same
		' newLang and are skipped here.
		If Not SamePrimaryLanguage(gReadingLanguage, newLang) Then
			
			gReadingLanguage = newLang
			
			bScanLangWarned = False
			
			SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadingLanguage_v8", CStr(gReadingLanguage))
			
			' The scan language is changed only when it is set to follow reading and does not
			' already include the new language.
			If gScanLanguageFollowsReadingLanguage And Not ScanLanguagesContainReadingLanguage(gScanLanguages, gReadingLanguage) Then
				Call ChangeScanLanguage(LanguageName(gReadingLanguage))
			End If
			
			Call UpdateLanguageControl(ActiveDocumentTag())
			
		End If
		
		EnableDictMenus(GetDictForLang(gReadingLanguage), gReadingLanguage)
		
		CheckByPhraseState()
		
		CheckWPMControlsAvailable()
		Exit Sub
		
HandleError: 
		Assert(False, "ChangeReadingLanguage")
	End Sub
	
	''' <summary>
	''' Reading by phrase is allowed only for English. For any other language in phrase mode, it
	''' shows message 9182, switches to reading by sentence and returns True. Otherwise it returns
	''' False.
	''' </summary>
	Public Function CheckByPhraseState() As Boolean
		CheckByPhraseState = False
		
		If LangIsEnglish(gReadingLanguage) Then Exit Function
		
		If gReadingUnit = READUNIT.ENUMRUNIPhrase Then
			
			Dim Message, SourceString As String
			Dim IntegerSource, msgflg As Integer
			Dim blnJunk As Boolean
			
			Message = GetMsg(9182)
			SourceString = ""
			IntegerSource = MB_OK
			msgflg = MsgBoxStyle.Information
			blnJunk = False
			DALNELIOBox(Message, SourceString, IntegerSource, msgflg, blnJunk)
			
			ChangeReadByGUI((READUNIT.ENUMRUNISentence))
			CheckByPhraseState = True
			
		End If
		
	End Function
	
	
	''' <summary>
	''' Errors are ignored, which also covers calls made while no voice is active.
	''' </summary>
	Public Sub SetAppBarWPMRange()
        On Error Resume Next
		If Not frmStartupControls1 Is Nothing Then
			frmStartupControls1.Omni3000AppBar1.SetWPMRange(ReadingVoice.MinSpeed, ReadingVoice.MaxSpeed)
		End If
	End Sub
	
	''' <summary>
	''' Always passes True, so the WPM controls are enabled after every language change.
	''' </summary>
	Private Sub CheckWPMControlsAvailable()
		Dim available As Boolean = True
		
		EnableWPMUI(available)
	End Sub
	
	
	''' <summary>
	''' Unknown names return LANG_ENGLISH, the same as "british".
	''' </summary>
	Public Function LanguageNumber(ByRef sLangName As String) As Short
		
		' Matching ignores case because the name is lower-cased first.
		Select Case LCase(sLangName)
			Case "spanish"
				LanguageNumber = LANG_SPANISH
			Case "german"
				LanguageNumber = LANG_GERMAN
			Case "french"
				LanguageNumber = LANG_FRENCH
			Case "italian"
				LanguageNumber = LANG_ITALIAN
			Case "dutch"
				LanguageNumber = LANG_DUTCH
			Case "british"
				LanguageNumber = LANG_ENGLISH
			Case "finnish"
				LanguageNumber = LANG_FINNISH
			Case "portuguese"
				LanguageNumber = LANG_PORTUGUESE
			Case "swedish"
				LanguageNumber = LANG_SWEDISH
			Case "norwegian"
				LanguageNumber = LANG_NORWEGIAN
			Case Else
                LanguageNumber = LANG_ENGLISH
        End Select

    End Function
	
	Public Function LanguageName(ByVal LangID As Short) As String
		LanguageName = GetLangNameFromID(LangID)
	End Function
	
	Public Function LanguageDisplayName(ByVal LangID As Short) As String
		LanguageDisplayName = GetLangDisplayNameFromID(LangID)
	End Function
	
	''' <summary>
	''' Runs text through two replacement lists in turn: the active document's local list, unless
	''' SkipLocal is set or no document is active, then the shared list. Each pass asks MultiFind
	''' for the next match; the result gives a 0-based offset, a length and a replacement. The text
	''' before the match is copied, the replacement appended, and the search continues on the
	''' remainder. Example: in "abc m. def" (10 chars), a match at offset 4, length 2 leaves 10-6=4
	''' characters, " def", to search next.
	''' </summary>
	Public Function ChangePronunciation(ByVal strText As String, ByRef boolSAPI As Boolean, Optional ByRef SkipLocal As Boolean = False) As String
		On Error GoTo HandleError
		
		Dim inputString, outputString As String
		Dim objLocalChg As Object
		Dim objSrPronChg As Object
		Dim mfrsrch As Object
		Dim nToRightOfFind As Integer
		Dim tag As Short = ActiveDocumentTag()
		
		If Not SkipLocal And tag > 0 Then
			
			Call InitSrPronounceLocal(tag)
			
			' OrElse keeps Count from being read when the local list is disabled.
			If Not boolSrPronounceLocalEnabled OrElse frmInvisibleControls.srPronounceLocal.Count = 0 Then
				GoTo SkipLocalRepl
			End If
			
			inputString = strText
			' strText is rebuilt from the local pass and becomes the input of the shared pass.
			strText = ""
			
            frmInvisibleControls.srPronounceLocal.SAPIString = boolSAPI
            Do
				
                mfrsrch = frmInvisibleControls.srPronounceLocal.MultiFind(inputString)
                If mfrsrch Is Nothing Then
                    strText = strText & inputString
                    Exit Do
                End If
				
                objLocalChg = mfrsrch
				
				If objLocalChg.offset > 0 Then
					strText = strText & Left(inputString, objLocalChg.offset)
				End If
				strText = strText & objLocalChg.Replacement
				nToRightOfFind = Len(inputString) - (objLocalChg.offset + objLocalChg.Length)
				If nToRightOfFind > 0 Then
					inputString = Right(inputString, nToRightOfFind)
				Else
					' When the match ends exactly at the end of the input, nothing is left to
					' copy.
					Exit Do
				End If
                
                objLocalChg = Nothing
                mfrsrch = Nothing
            Loop
		End If
SkipLocalRepl: 
		
		' Reloads the shared list first if the voice or language has changed since it was opened.
		InitSrPronounce(False)
		' With an empty shared list, the local pass's result is returned as is.
		If frmInvisibleControls.srPronounce.Count = 0 Then
            ChangePronunciation = strText
            Return ChangePronunciation
		End If
		
		inputString = strText
		outputString = ""
		
        frmInvisibleControls.srPronounce.SAPIString = boolSAPI
        Do
			
            mfrsrch = frmInvisibleControls.srPronounce.MultiFind(inputString)

            If mfrsrch Is Nothing Then
                outputString = outputString & inputString
                ' Break out of DO - done checking input string
                Exit Do
            End If
			
            objSrPronChg = mfrsrch
			
			If objSrPronChg.offset > 0 Then
				
                'output everything before what we found
                outputString = outputString & Left(inputString, objSrPronChg.offset)
            End If
			
			outputString = outputString & objSrPronChg.replacement
			
			nToRightOfFind = Len(inputString) - (objSrPronChg.offset + objSrPronChg.Length)
			
			If nToRightOfFind > 0 Then
				inputString = Right(inputString, nToRightOfFind)
                objSrPronChg = Nothing
                mfrsrch = Nothing
            Else
                ' Break out of DO - done checking input string
                Exit Do
            End If

        Loop

        ChangePronunciation = outputString
        Exit Function
		
HandleError: 'Error Handling
		Assert(False, "ChangePronunciation")
		Resume Next
		
	End Function
	
	''' <summary>
	''' OCR spacing is restored before pronunciation replacement, so replacement patterns see the
	''' restored text.
	''' </summary>
	Public Sub TTSspeakCorrected(ByVal SpeakText As String)
		SpeakText = RestoreOCRSpaces(SpeakText)
        TTSspeak(ChangePronunciation(SpeakText, False))
    End Sub
	
	''' <summary>
	''' Strips the directory and a trailing ".srp". Example: "Voice English.srp" has 17 characters
	''' and ".srp" starts at 14 = 17-3, giving "Voice English". A name where ".srp" is absent or not
	''' at the end is returned whole.
	''' </summary>
	Private Function nameFromPath(ByVal PathName As String) As String
		Dim Index As Short
		Dim fname As String
		
		nameFromPath = ""
		
		If InStr(PathName, "\") < 1 Then
			fname = PathName
		Else
			fname = GetFileNameFromPath(PathName)
		End If
		
		If Len(fname) > 0 Then
			Index = InStrRev(fname, ".srp")
			If Index = Len(fname) - 3 Then
				nameFromPath = Mid(fname, 1, Index - 1)
			Else
				nameFromPath = fname
			End If
		End If
	End Function
	
	''' <summary>
	''' Keeps the shared pronunciation list matched to the current voice and language. If it is open
	''' for a different key, ExitSrPronounce saves and closes it. The file is located or copied,
	''' refreshed from versioned storage for web-licensed products, and loaded; an empty Spanish or
	''' French list gets one default entry. On failure a message is optionally shown, then the
	''' exception is rethrown, and because the open flag stays False the next call retries.
	''' </summary>
	Public Sub InitSrPronounce(ByVal bShowDialog As Boolean)
		Dim newLang As Short
		Dim RespFile As String = ""
		
		Try
			newLang = TTSLanguage()
			
			If boolSrPronounceOpen Then
				
				If (TTSMfgAndProductName() <> strSrPronounceMfgProdName) _
				Or (newLang <> intPronounceLang) Then
					ExitSrPronounce()
				End If
				
			End If
			
			If Not boolSrPronounceOpen Then
				
				With frmInvisibleControls.srPronounce
					
					RespFile = GetPronounceFile(newLang)
					
					If WebLic.IsWebLicProduct Then
						Dim FComp As New VersionedFile.VFile(RespFile, _
															 VersionedFile.VFile.VFileType.KWS_Pronunciation_File, _
															 WebLic.GetWebLicUserID.ToString, _
															 gKWSSessionId, _
															 gLocalSettingsFolderPath, _
															 nameFromPath(RespFile))
						FComp.GetLatestVersion()
					End If
					LoadPronunciationChangeFile(RespFile, newLang)
					
					' The default entry is added only when the loaded list is empty, so it never
					' overrides entries the user saved.
					If .Count = 0 Then
						If LangIsSpanish(newLang) Then
							.Add("m.", "eme", True)
						ElseIf LangIsFrench(newLang) Then 
							.Add("m.", ", em", True)
						End If
					End If
					
					boolSrPronounceOpen = True
					strSrPronounceMfgProdName = TTSMfgAndProductName()
					intPronounceLang = newLang
				End With
			End If
			
		Catch ex As Exception
            If bShowDialog Then
                Dim Message As String
                Dim Buttons As Integer
                Dim MsgType As Integer
                Dim ExtraSpeech As String
                Dim Silent As Boolean
                Message = InsertAtWildCard(GetMsg(7743), RespFile)
                ExtraSpeech = "NADANADA"
                Buttons = MsgBoxStyle.OkOnly
                MsgType = -1
                Silent = False
                DALNELIOBox(Message, ExtraSpeech, Buttons, MsgType, Silent)
            End If
            Throw
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Loads the list from FName. If that fails, the file is deleted, and because the user copy is
	''' now gone, GetPronounceFile takes its copy branch and the load is retried. A second failure
	''' propagates. FName is ByRef, so the caller sees the path actually used. After a recovery,
	''' web-licensed products mark the versioned file dirty.
	''' </summary>
	Public Sub LoadPronunciationChangeFile(ByRef FName As String, ByRef Lang As Short)
		Dim fOK As Boolean = True
		
		With frmInvisibleControls.srPronounce
			Try
				.CreateReplList(FName, False)
			Catch ex As Exception
				
				fOK = False
			End Try
			
			If Not fOK Then
				'Local file must have been corrupted, ot the user switched to the other version.
				System.IO.File.Delete(FName)
				
				FName = GetPronounceFile(Lang)
				Try
					.CreateReplList(FName, False)
				Catch ex As Exception
					Throw
				End Try
				If WebLic.IsWebLicProduct Then
					Dim FComp As New VersionedFile.VFile(FName, _
														 VersionedFile.VFile.VFileType.KWS_Pronunciation_File, _
														 WebLic.GetWebLicUserID.ToString, _
														 gKWSSessionId, _
														 gLocalSettingsFolderPath)
					FComp.MakeDirty()
				End If
			End If
			
		End With
	End Sub
	
	
	''' <summary>
	''' Loads the active document's own pronunciation file into the local list. The enabled flag is
	''' cleared first, so any early exit leaves local replacement off. If a failure inside
	''' CreateReplList is asserted and execution resumes, the flag and path are still set
	''' afterwards.
	''' </summary>
	Public Sub InitSrPronounceLocal(ByVal DocTag As Short)
		Dim LocalFile As String
		Dim f As frmChildDoc
		
		On Error GoTo HandleError
		
		boolSrPronounceLocalEnabled = False
		
		If DocTag <= 0 Then Exit Sub
		
		f = Document(DocTag)
		LocalFile = f.LocalPronFile
		If Len(LocalFile) = 0 Then Exit Sub
		' strSrPronounceLocalFile holds the path last loaded. The same path reuses the loaded
		' list without reading the file again.
		If strSrPronounceLocalFile = LocalFile Then
			boolSrPronounceLocalEnabled = True
			Exit Sub
		End If
		
		f = Nothing
		
		With frmInvisibleControls.srPronounceLocal
			' Close errors are ignored because the list may not be open yet.
			On Error Resume Next
			.Close()
			On Error GoTo HandleError
			.CreateReplList(LocalFile, False)
		End With
		
		boolSrPronounceLocalEnabled = True
		
		strSrPronounceLocalFile = LocalFile
		Exit Sub
HandleError: 'Error Handler
		Assert(False, "InitSrPronounceLocal")
		Resume Next
	End Sub
	
	''' <summary>
	''' Builds the user copy's path as the voice's manufacturer/product name, a space, the language
	''' name and ".srp". Example: "M P" and "French" give "M P French.srp". If the file is missing,
	''' it is first copied from a fixed older name for one voice family, otherwise from the common
	''' files location. The user path is returned whether or not a file now exists there.
	''' </summary>
	Private Function GetPronounceFile(ByVal Lang As Short) As String
		On Error GoTo HandleError
		
		Dim RespFileIn, RespFileName As String
		
		RespFileName = TTSMfgAndProductName() & " " & LanguageName(Lang) & ".srp"
		RespFileIn = gUserAppDataDir + "\" & RespFileName
		
		If Not FileExists(RespFileIn) Then
			If TTSIsEloquence() Then
				
				Dim gUserAppDataDirOld As String = gUserAppDataDir + "\IBM " _
				                                   & "IBM ViaVoice Text-to-Speech " _
				                                   & LanguageName(Lang) & ".srp"
                If FileExists(gUserAppDataDirOld) Then
                    FileCopy(gUserAppDataDirOld, RespFileIn)
                    Return RespFileIn
                End If


            End If

            If FileExists(CommonDALNELIOFilesLoc + RespFileName) Then
                FileCopy(CommonDALNELIOFilesLoc + RespFileName, RespFileIn)
            End If
        End If

        Return RespFileIn
		
HandleError: 'Error Handler
		Resume Next
		
		Return RespFileIn
		
	End Function
	
	''' <summary>
	''' Same name as GetPronounceFile builds, but under the common files location and without
	''' copying anything.
	''' </summary>
	Public Function GetDefaultPronounceFileName(ByVal Lang As Short) As String
		
		GetDefaultPronounceFileName = CommonDALNELIOFilesLoc + TTSMfgAndProductName() & " " & LanguageName(Lang) & ".srp"
		
	End Function
	
	''' <summary>
	''' Saves the shared list only if it changed, and for web-licensed products marks its versioned
	''' copy dirty. Then it closes the list and clears the open flag. It does nothing when the list
	''' is not open.
	''' </summary>
	Public Sub ExitSrPronounce()
		Dim FileName As String
		Dim VFile As VersionedFile.VFile
        
		On Error GoTo HandleError
		
		If boolSrPronounceOpen Then
			
			If frmInvisibleControls.srPronounce.IsDirty Then
				frmInvisibleControls.srPronounce.Save()
				If WebLic.IsWebLicProduct Then
					FileName = frmInvisibleControls.srPronounce.FileName
					VFile = New VersionedFile.VFile(FileName, VersionedFile.VFile.VFileType.KWS_Pronunciation_File, WebLic.GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath, nameFromPath(FileName))
					
					VFile.MakeDirty()
				End If
			End If
			
			frmInvisibleControls.srPronounce.Close()
			boolSrPronounceOpen = False
		End If
		
		Exit Sub
		
HandleError: 'Error Handler
		Assert(False, "ExitSrPronounce")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Closes the shared list without saving. Errors are ignored.
	''' </summary>
	Public Sub DiscardSrPronounce()
		On Error Resume Next
		With frmInvisibleControls.srPronounce
			If boolSrPronounceOpen Then
				.Close()
				boolSrPronounceOpen = False
			End If
		End With
	End Sub
	
	''' <summary>
	''' Returns Nothing while no voice has been activated.
	''' </summary>
	Public Function GetRefereedVoice() As TTSLib.RefereedVoice
		
		On Error GoTo HandleError
		GetRefereedVoice = ReadingReferee
		
		Exit Function
HandleError: 
		
		Assert(False, "ttsModule::GetRefereedVoice()")
		Resume Next
		
	End Function
	
	''' <summary>
	''' Applies the speed to the current voice, records it for the reading language and saves it. If
	''' the current voice was switched to another language, such as the UI language, that voice
	''' still receives the live change.
	''' </summary>
	Public Sub ChangeSpeedInternational(ByVal Speed As Short)
		On Error GoTo HandleError
		
		Call ChangeSpeed(Speed)
		Call SetSpeedForLanguage(gReadingLanguage, Speed)
		Call SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", strSpeechSpeedKey(gReadingLanguage), CStr(Speed))
		
		Exit Sub
		
HandleError: 'Error Handler
		Assert(False, "ChangeSpeedInternational")
		Resume Next
		
	End Sub
	
    Public Sub SetSpeedOnToolbar(ByVal bNewValue As Short)

        On Error GoTo HandleError

        SetText(TextFeature.WordsPerMinute, bNewValue.ToString())

        Dim DocTag As Short = ActiveDocumentTag()
        frmStartupControls1.Omni3000AppBar1.SetWPM(bNewValue)

        Exit Sub
HandleError: 'Error Handler
        Assert(False, "ttsModule::SetSpeedOnToolbar()")
        Resume Next

    End Sub
	
	
	''' <summary>
	''' Stops speech and waits for it to end, sets the output format to MP3 and asks whether the
	''' voice supports it. A positive answer or -2 leaves the flag False, while 0 or any other
	''' negative sets it True. The output format stays MP3 afterwards; TTSReadToFile sets its own
	''' format before writing.
	''' </summary>
	Public Sub GetVoiceCanEncodeMP3()
		On Error GoTo HandleError
		
		bCurrentVoiceCanEncodeMP3 = False
		
		If ReadingVoice Is Nothing Then
			Exit Sub
		End If
		
		TTSshutup()
		Do While ReadingVoice.IsSpeaking
			Application.DoEvents()
		Loop 
		
		ReadingVoice.FileFormat = TTSLib.FILEFORMATTYPE.FF_MP3
		
		Dim answer As Integer = ReadingVoice.SupportsAudioDestinationFile
		If answer > 0 Or answer = -2 Then
			Exit Sub
		End If
		
		bCurrentVoiceCanEncodeMP3 = True
		Exit Sub
		
HandleError: 'Error Handler
		
		Assert(False, "ttsModule::GetVoiceCanEncodeMP3()")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Returns the value cached by the last GetVoiceCanEncodeMP3 call without querying the voice.
	''' </summary>
	Public Function CheckVoiceCanEncodeMP3() As Boolean
		On Error GoTo HandleError
		
		Return bCurrentVoiceCanEncodeMP3
		
HandleError: 'Error Handler
		
		Assert(False, "ttsModule::CheckVoiceCanEncodeMP3()")
		Resume Next
		
	End Function
	
	''' <summary>
	''' The results map to NEO_VER_FULL, NEO_VER_LOW, NEO_VER_OLD and NEO_VER_NONE. The OLD check
	''' looks in the folder obtained by replacing "Common Files" with "VoiceText" in
	''' CommonDALNELIOFilesLoc.
	''' </summary>
	Public Function GetNeoSpeechVersion() As Short
		On Error GoTo HandleError
		
		Dim retval As Short = 0
		
		' The stored value is compared case-sensitively with the two literal strings.
		Dim version As String = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\VoiceText", "PaulVersion", "", False, False, False)
		If version = "Full" Then 'Full
			retval = 2
		ElseIf version = "128" Then 'Mini
			retval = 1
		Else 'Old version or not installed
            ' Replace from position 1 with count -1 replaces every occurrence. The file name is
            ' appended directly, so the folder text must already end with a separator.
            Dim dir As String = Replace(CommonDALNELIOFilesLoc, "Common Files", "VoiceText", 1, -1)
            If (FileExists(dir & "verification.txt")) Then
                retval = 3
            End If
        End If
        Return retval
HandleError: 'Error Handler
		
		Assert(False, "ttsModule::GetNeoSpeechVersion()")
		Resume Next
		
	End Function
	
	''' <summary>
	''' Compares object identity, so only the very same voice object counts.
	''' </summary>
	Public Function IsReadingVoice(ByVal objVoice As TTSLib.voice) As Boolean
		IsReadingVoice = (objVoice Is ReadingVoice)
	End Function
	
	''' <summary>
	''' Reads the cached flag by 1-based voice index without touching the voice object.
	''' </summary>
	Public Function IsSAPI5Voice(ByVal VoiceCode As Short) As Boolean
		Return arrVoiceProps(VoiceCode).IsSapi5
	End Function
End Module
