Imports System.IO
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports K3LocalReadTheWebHost
Imports K3LocalReadTheWebHost.ReadTheWebMessage
Imports Cydeto.varModule
Imports KWSClasses

''' <summary>
''' Bridges this program and the local read-the-web host: caches user, licence, voice, dictionary
''' and feature-lock data and answers the host's authentication, definition and voice requests.
''' </summary>
Module ReadTheWebInterfaceModule

    ''' <summary>
    ''' Because this is WithEvents, the Handles clauses below follow whichever instance is assigned
    ''' here, so a new accessor replaces the old one's handlers and Nothing detaches them.
    ''' </summary>
    Private WithEvents _rtwAccessor As LocalReadTheWebHostAccessor
    Private Const LOCAL_READ_THE_WEB_KEY As String = "LocalReadTheWeb"
    Private Const DISABLE_LOCAL_READ_THE_WEB As String = "DisableLocalReadTheWeb"
    'store ID of active K3000 process that launched K3LocalReadTheWebHost
    'an answer of 0 means there is no K3000 process currently running that is using read the web
    Private Const K3000_READ_THE_WEB_PROCID As String = "K3RTWProcId"
    Private _getLanguageCodeFromLanguageId As String
    Private _disableRtw As Boolean = False

    Private _runningSpeechRequest As Boolean = False
    Private ReadOnly _speechRequestLock As New Object

#Region " Cache K3000 program data needed by K3LocalReadTheWebHost "
    ''' <summary>
    ''' Stays "NOTSET" until activation, which either clears it to empty or sets a licence kind.
    ''' </summary>
    Private _licenseType As String = "NOTSET"
    Private _userName As String = String.Empty
    Private _voiceData As New Dictionary(Of String, RtwVoiceData)
    Private _defaultVoice As String = String.Empty
    Private _dictionaryList As New List(Of String)
    Private _defaultDictionary As String = String.Empty
    Private _featureLocks As New List(Of String)
#End Region

#Region " Audio Cue Point data parsing"
    ''' <summary>
    ''' One highlighted segment, with a time in milliseconds, a character position and a character
    ''' count.
    ''' </summary>
    Private Class AudioCuePoint
        Public timeMs As Integer
        Public position As Integer
        Public count As Integer
    End Class
    Private m_AudioCuepoints As New List(Of AudioCuePoint)
    Private m_CuePositions As New List(Of Integer)
    Private m_CueCounts As New List(Of Integer)
    Private m_CueTimes As New List(Of Integer)

    ''' <summary>
    ''' Discard any cached audio cue point data
    ''' </summary>
    Public Sub ClearAudioCuepointData()
        m_CueCounts.Clear()
        m_CuePositions.Clear()
        m_CueTimes.Clear()
        m_AudioCuepoints.Clear()
    End Sub
    ''' <summary>
    ''' Associate a position with a cuepoint
    ''' </summary>
    ''' <param name="position"></param>
    ''' <remarks>There is one position for each highlighted segment in the audio data</remarks>
    Public Sub AddCuepointPosition(ByVal position As Integer)
        m_CuePositions.Add(position)
    End Sub
    ''' <summary>
    ''' Associate a count with a cuepoint
    ''' </summary>
    ''' <param name="count"></param>
    ''' <remarks>There is one count for each highlighted segment in the audio data.  A count is the number of characters spoken for the segment, inclusive</remarks>
    Public Sub AddCuepointCount(ByVal count As Integer)
        m_CueCounts.Add(count)
    End Sub
    ''' <summary>
    '''  Associate a time (millisenconds) with a cuepoint
    ''' </summary>
    ''' <param name="timeMs"></param>
    ''' <remarks>There are three times for each highlighted segment in the audio data.   These times are the start of the segment, the beginning of the audio cue, and the end of the segment</remarks>
    Public Sub AddCuepointTime(ByVal timeMs As Integer)
        m_CueTimes.Add(timeMs)
    End Sub
    ''' <summary>
    ''' Gather the data previously set via AddCueTime, AddCuePosition, AddCueCount to assemble structured cuepoint data.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AssembleAudioCuepointData()
        ' With no counts, no cuepoints are built, so the speech response carries none.
        If m_CueCounts.Count = 0 Then Exit Sub
        Log("AssembleAudioCuepointData: Cuepoint counts : QCounts {0}, QPositions {1}, QTimes {2}", m_CueCounts.Count.ToString, m_CuePositions.Count.ToString, m_CueTimes.Count.ToString)
        ' When positions and times are equal in number but there are more counts, a leading cue at
        ' time 0 and position 0 is inserted so each count lines up with a position and a time.
        If m_CuePositions.Count = m_CueTimes.Count And m_CueCounts.Count > m_CuePositions.Count Then
            m_CuePositions.Insert(0, 0)
            m_CueTimes.Insert(0, 0)
        End If
        ' Only indexes present in all three lists become cuepoints, so any surplus entries are
        ' dropped.
        For idx As Integer = 0 To m_CuePositions.Count - 1
            If idx < m_CueCounts.Count And idx < m_CueTimes.Count Then
                AddAudioCuepointData(m_CueTimes(idx), m_CuePositions(idx), m_CueCounts(idx))
            End If
        Next
    End Sub
    ''' <summary>
    ''' Create a single cuepoing structure
    ''' </summary>
    ''' <param name="timeMs"></param>
    ''' <param name="position"></param>
    ''' <param name="count"></param>
    ''' <remarks></remarks>
    Private Sub AddAudioCuepointData(ByVal timeMs As Integer, ByVal position As Integer, ByVal count As Integer)
        Log("AddAudioCuepointData: timeMs {0} position {1} count {2}", timeMs.ToString, position.ToString, count.ToString)
        ' A negative value throws, and during a speech request this surfaces as error 410.
        If timeMs < 0 Or position < 0 Or count < 0 Then
            Throw New ArgumentException(String.Format("AddAudioCuepointData called with invalid data: timeMs = {0} position = {1} count = {2}", timeMs, position, count))
        End If
        Dim cuepoint As New AudioCuePoint
        With cuepoint
            .timeMs = timeMs
            .position = position
            .count = count
        End With
        m_AudioCuepoints.Add(cuepoint)
    End Sub
#End Region

#Region " Static methods "
    Private Function GetLanguageCodeFromLanguageId(ByVal lang As Short) As String
        Dim result As String = String.Empty
        Select Case Language.GetPrimaryLangFromID(lang)
            Case Language.LANG_ENGLISH
                result = "en-us"
            Case Language.LANG_SPANISH
                result = "es-mx"
            Case Language.LANG_FRENCH
                result = "fr-fr"
            Case Else
                ' Any other primary language is reported as "en-us".
                result = "en-us"
        End Select
        Return result
    End Function
    Public Function GetActiveReadTheWebK3000ProcessId() As Integer

        ' Returns 0 when nothing is stored, which means no process is using read the web.
        Return PrefFileModule.GetIntFromNamedPrefFile(LOCAL_READ_THE_WEB_KEY, K3000_READ_THE_WEB_PROCID, 0, SpecialFolder.gCommonSettingsFile)

    End Function
    Private Sub SetActiveReadTheWebK3000ProcessId()
        Dim currentProc = Process.GetCurrentProcess
        Dim processId = currentProc.Id
        PrefFileModule.SaveToNamedPrefFile(LOCAL_READ_THE_WEB_KEY, K3000_READ_THE_WEB_PROCID, processId.ToString, SpecialFolder.gCommonSettingsFile)
    End Sub
    Public Sub ClearActiveReadTheWebK3000ProcessId()
        Log("ClearActiveReadTheWebK3000ProcessId called.")
        PrefFileModule.SaveToNamedPrefFile(LOCAL_READ_THE_WEB_KEY, K3000_READ_THE_WEB_PROCID, "0", SpecialFolder.gCommonSettingsFile)
    End Sub
#End Region

#Region " Host Setup "

    Public Sub ActivateReadTheWebAccessor(ByVal valid As Boolean)

        Log("ActivateReadTheWebAccessor called.")
        'If a local preference setting is present then let it control disablement and do not attempt to start LocalReadTheWeb
        If Boolean.TryParse(PrefFileModule.GetFromLocalPrefFile(LOCAL_READ_THE_WEB_KEY, DISABLE_LOCAL_READ_THE_WEB, String.Empty), _disableRtw) Then
            Exit Sub
        End If


        'read the web host may not be running yet, but it will grab authentication
        'from something on a dispatch thread in the K3 pogrgram
        _userName = gUserName

        'if we are not logged on then invalidate the user data
        If gUserCancel Or Not valid Then
            _userName = String.Empty
            _licenseType = String.Empty
            _voiceData.Clear()
            _defaultVoice = String.Empty
            _dictionaryList.Clear()
            _defaultDictionary = String.Empty
            _featureLocks.Clear()
        Else
            'refresh data
            _dictionaryList = GetInstalledDictionaryData()
            GetInstalledVoiceData(_voiceData)
            GetUserFeatureLocks(_featureLocks)

            ' Later checks override earlier ones, so the web licence trial wins over web, and web
            ' wins over network.
            _licenseType = "STANDALONE"
            If NetworkModule.IsNetProduct Then _licenseType = "NETWORK"
            If WebLic.IsWebLicProduct Then _licenseType = "WEB"
            If ProductControlModule.IsWLT Then _licenseType = "WEBLICENSETRIAL"
        End If

        Try
            _rtwAccessor = New LocalReadTheWebHostAccessor
            _rtwAccessor.ConfigureCommunications(ApplicationSettingsHelper.K3ServicePort,
                                                ApplicationSettingsHelper.K3RtwHostPort)

            _rtwAccessor.Start(_userName,
                               _licenseType,
                               _voiceData.Values.ToList,
                               _defaultVoice,
                               _dictionaryList,
                               _defaultDictionary,
                               _featureLocks,
                               gWordColor,
                               gSectionColor,
                               False)
        Catch ex As FileNotFoundException
            'rtw components are not installed.  So disable the capability but let K3 pgm run 
            If ex.Message.Contains("Could not load file or assembly 'K3LocalReadTheWebHost") Then
                ' This must run before _disableRtw is set, because DeactivateReadTheWebAccessor
                ' does nothing once the flag is true.
                DeactivateReadTheWebAccessor()
                _disableRtw = True
            Else
                Throw ex
            End If
        End Try

        'store our process ID, so we can assign a RTW message to it later.
        SetActiveReadTheWebK3000ProcessId()

    End Sub

    Public Sub DeactivateReadTheWebAccessor()
        ' Once disabled, the accessor is never shut down here.
        If _disableRtw Then Exit Sub
        If _rtwAccessor IsNot Nothing Then
            _rtwAccessor.Shutdown()
            _rtwAccessor = Nothing
        End If
    End Sub

    Public Function IsReadTheWebHostProcessRunning() As Boolean
        Dim processName = "K3LocalReadTheWebHost"

        Dim processes = Process.GetProcessesByName(processName)

        ' Zero or several host processes both give False.
        Return processes.Count = 1
    End Function

#End Region

#Region " Host Communications "

    Private Sub ReadTheWeb_AuthentificationRequested(ByVal msg As K3LocalReadTheWebHost.ReadTheWebMessage) Handles _rtwAccessor.AuthenticationRequestReceived
        ' When disabled, the request is dropped and no response is sent to the host.
        If _disableRtw Then Exit Sub

        Trace.TraceInformation($"Authentification requested ({msg.messageId})")
        PerformAuthentificationRequest(msg)
    End Sub

    Private Sub ReadTheWeb_DefinitionRequested(ByVal msg As K3LocalReadTheWebHost.ReadTheWebMessage) Handles _rtwAccessor.DefinitionRequestReceived
        If _disableRtw Then Exit Sub
        Console.WriteLine($"Definition requested ({msg.messageId})")

        PerformDefinitionRequest(msg)

    End Sub


    Private Sub ReadTheWeb_VoiceRequested(ByVal msg As K3LocalReadTheWebHost.ReadTheWebMessage) Handles _rtwAccessor.VoiceRequestReceived
        If _disableRtw Then Exit Sub
        Console.WriteLine($"Voice requested ({msg.messageId})")

        PerformSpeechRequest(msg)

    End Sub


    Private Sub PerformAuthentificationRequest(ByVal msg As K3LocalReadTheWebHost.ReadTheWebMessage)
        If _disableRtw Or _rtwAccessor Is Nothing Then Exit Sub


        ' Lists emptied by a logged-off activation are rebuilt here, and that also refreshes
        ' _defaultVoice and _defaultDictionary.
        If _dictionaryList.Count = 0 Then _dictionaryList = GetInstalledDictionaryData()
        If _voiceData.Count = 0 Then GetInstalledVoiceData(_voiceData)
        If _featureLocks.Count = 0 Then GetUserFeatureLocks(_featureLocks)

        msg.SetAuthenticationData(_licenseType,
                                  _userName,
                                  _voiceData.Values.ToList,
                                  _defaultVoice,
                                  _dictionaryList,
                                  _defaultDictionary,
                                  _featureLocks,
                                  CType(gWordColor, Integer),
                                  CType(gSectionColor, Integer),
                                  Process.GetCurrentProcess.Id)

        _rtwAccessor.SendRequestResponseToReadTheWebHost(msg)
    End Sub

    Private Sub GetInstalledVoiceData(ByRef voiceData As Dictionary(Of String, RtwVoiceData))

        ' _defaultVoice stays empty when no voice ID matches the current speaker.
        voiceData.Clear()
        Dim voices() As String = Nothing
        Dim voiceIds() As Short = Nothing
        _defaultVoice = String.Empty
        ' Uses the reading language when it is set above zero, otherwise the product language.
        Dim currentSpeakerId As Short = Language.GetSpeakerForLanguage(IIf(gReadingLanguage > 0, gReadingLanguage, gProductLanguage))
        Dim voiceLanguageId As Short = IIf(gReadingLanguage > 0, gReadingLanguage, gProductLanguage)
        ttsModule.GetVoiceNamesForLang(voiceLanguageId, voices, voiceIds)

        If voices IsNot Nothing Then
            For index As Short = 0 To voiceIds.Count - 1
                ' When names repeat, the first ID is kept.
                If voiceData.ContainsKey(voices(index)) Then Continue For
                If voiceIds(index) = currentSpeakerId Then _defaultVoice = voices(index)

                ' Every voice is given the same -10 to 10 rate range.
                voiceData.Add(voices(index), New RtwVoiceData With {.Name = voices(index),
                                                  .Id = voiceIds(index),
                                                  .MinRate = -10,
                                                  .MaxRate = 10,
                                                  .Language = GetLanguageCodeFromLanguageId(voiceLanguageId)})

            Next
        End If


    End Sub

    Private Function GetInstalledDictionaryData() As List(Of String)

        Dim currentDictId As Short = LexicalModule.GetDictForLang(IIf(gReadingLanguage > 0, gReadingLanguage, gProductLanguage))
        _defaultDictionary = DictNumberToName(currentDictId)

        Return ListInstalledDictionaries()

    End Function

    Private Sub GetUserFeatureLocks(ByRef locks As List(Of String))
        locks.Clear()
        ' A locked feature is listed by name, so an empty list means every feature is available.
        If Not FeatureLocks.gTTTranslationEnabled Then locks.Add("translation")
        If Not FeatureLocks.gTTDictEnabled Then locks.Add("dictionary")
    End Sub
    Private Sub PerformDefinitionRequest(ByRef msg As K3LocalReadTheWebHost.ReadTheWebMessage)
        If _disableRtw Or _rtwAccessor Is Nothing Then Exit Sub
        Log("PerformDefinitionRequest - Entry")
        Dim dictionaryName = msg.GetRequestDataField("dictionary").ToString
        Dim dictionaryId = DictNameToNumber(dictionaryName)
        Dim definition As String = String.Empty
        ' A negative number means the name is unknown, and error 300 is returned.
        If dictionaryId < 0 Then
            msg.SetError(300, "Unknown dictionary or index for requested dictionary cannot be found.")
        Else
            Dim word As String = msg.GetRequestDataField("word").ToString

            'for some reason we must first assign the dictionary that was launched by default to be active....
            If frmStartupControls1 Is Nothing Then
                frmStartupControls1 = New frmStartUpControls
                frmStartupControls1.InitFSC()
            End If
            ' The dictionary is applied under English whatever the reading language is.
            LexicalModule.SetDictForLang(Language.LANG_ENGLISH, dictionaryId)
            LexicalModule.SelectDictionary(dictionaryId, Language.LANG_ENGLISH)
            Dim success = False

            ' At most two lookups: the word as sent, then with every character that is neither a
            ' word character nor whitespace removed. Example: "hello!" fails, then "hello" is
            ' tried.
            For index = 0 To 1 'if we do not find a definition, first strip off punctuation and try again
                Log("PerformDefintionRequest - Getting defition of word: '{0}' from dictionary: '{1}'", word, dictionaryName)
                success = LookupWordForReadTheWeb(word, definition, dictionaryId)
                If success Then Exit For
                word = Regex.Replace(word, "[^\w\s]", String.Empty)
            Next

            If success Then
                Log("PeformDefinitionRequest - definition returned")
                ' The reply carries the word as requested, not the stripped form.
                msg.SetData(New With {.word = msg.GetRequestDataField("word").ToString, .definition = definition})
            Else
                Log("PeformDefinitionRequest - ERROR")
                'if definition = nothing then return does not exist
                'else just received an error
                msg.SetError(310, definition)

            End If
        End If

        Log("PerformDefintionRequest - Sending message to K3Host")
        _rtwAccessor.SendRequestResponseToReadTheWebHost(msg)

    End Sub

    Private Sub PerformSpeechRequest(ByRef msg As K3LocalReadTheWebHost.ReadTheWebMessage)
        If _disableRtw Or _rtwAccessor Is Nothing Then Exit Sub

        Log("PerformSpeechRequest - Entry")

        Dim attemptCount As Short = 0
        ' Polls at most 10 x 250 ms = 2.5 seconds, then waits on the lock below until the previous
        ' request has finished.
        Do While _runningSpeechRequest And attemptCount < 10
            Log("PerformSpeechRequest - Waiting on previous request to complete.")
            Thread.Sleep(250)
            attemptCount += 1
        Loop
        Log("PerformSpeechRequest - Start processing request.")

        SyncLock _speechRequestLock
            _runningSpeechRequest = True
            ClearAudioCuepointData()

            ' Named from the time down to milliseconds, for example Rtw134501123.wav.
            Dim saveFile As String = IO.Path.Combine(Application.CommonAppDataPath, String.Format("{0}{1}.{2}", "Rtw", DateTime.Now.ToString("HHmmssfff"), "wav"))

            Dim response As String = String.Empty
            Dim responseMessage As String = String.Empty
            Dim responseErrorCode As Integer = 0

            Dim readableText As Boolean = True

            Dim voice As String = msg.GetRequestDataField("voice").ToString
            Dim text As String = msg.GetRequestDataField("text").ToString
            Dim requestFormat As String = msg.GetRequestDataField("format").ToString
            Dim requestSpeed As String = msg.GetRequestDataField("speed").ToString

            Dim speedMod As Short = 0
            ' A missing or non-numeric speed leaves speedMod at 0, so only the speaker is changed.
            Short.TryParse(requestSpeed, speedMod)


            'check to see if the text has numbers or letters before submitting a speak request...
            'this is to eliminate "." or ";" errors
            Dim numletFilter As New Regex("[A-Z\d]+", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            'strip linebreaks out of checkText
            If numletFilter.Matches(Regex.Replace(text, "\\n", String.Empty)).Count = 0 Then
                readableText = False
                text = String.Empty
            End If

            'add a space after "3." and "34." and "3,000,000,000." and "3.000.000.000,"
            text = Regex.Replace(text, "\d+\b", Function(m) String.Format(" {0}", m.Value))

            'set the speaker and speed
            If _voiceData.ContainsKey(voice) Then

                ' The second argument is the reading language, or the product language when none is
                ' set.
                Dim speakerId As Short = IIf(gReadingLanguage > 0, gReadingLanguage, gProductLanguage)

                If speedMod <> 0 Then

                    Dim defaultSpeed As Short = Language.GetSpeedForLanguage(gProductLanguage)
                    ' Each speed step is 7.5% of the product language's default speed. Example:
                    ' default 200 and speedMod 2 give 0.075 x 2 x 200 = 30, so the speed is 230.
                    ' speedMod -10 gives 50.
                    Dim dSpeed As Decimal = Decimal.Multiply(75 * 0.001D, speedMod) * defaultSpeed

                    defaultSpeed += CShort(dSpeed)
                    ttsModule.ChangeSpeakerAndSpeed(_voiceData(voice).Id, speakerId, defaultSpeed)
                Else
                    ttsModule.ChangeSpeaker(_voiceData(voice).Id, speakerId)
                End If

                Try
                    frmReadTheWebMain.GetSpeechForText(text, saveFile)
                    ' If no file was written, the audio data is sent empty without an error code.
                    If File.Exists(saveFile) Then
                        Dim data As Byte() = File.ReadAllBytes(saveFile)
                        response = System.Convert.ToBase64String(data)
                    End If
                    If readableText = True Then

                        AssembleAudioCuepointData()
                        For Each cp In m_AudioCuepoints
                            msg.AddAudioCuepoint(cp.timeMs, cp.position, cp.count)
                        Next

                    End If
                Catch ex As Exception
                    ' Any failure, including a rejected cuepoint, gives 410, but audio and cuepoints
                    ' already gathered are still sent.
                    responseErrorCode = 410
                    responseMessage = "Failed to convert audio"
                End Try


                msg.SetAudioData(response, requestFormat)
            Else
                ' No audio is set for an unknown voice, only error 400.
                responseErrorCode = 400
                responseMessage = "Unknown voice"
            End If

            'if we return an error response then add error code and description
            If responseErrorCode <> 0 Then
                msg.SetError(responseErrorCode, responseMessage)
            End If

            Log("PerformSpeechRequest - sending data to K3RTWHost.")
            _rtwAccessor.SendRequestResponseToReadTheWebHost(msg)

            ' The file is deleted only after the response is sent, and File.Delete does nothing if the
            ' file was never created.
            File.Delete(saveFile)

            _runningSpeechRequest = False
        End SyncLock
        Log("PerformSpeechRequest - processing complete.")

    End Sub
#End Region
    ''' <summary>
    ''' Diagnostic logging hook, format is a message with up to 3 string substitutions.  ex. "Here is some {0} and {1} text"
    ''' </summary>
    ''' <param name="format"></param>
    ''' <param name="details"></param>
    ''' <remarks>Currently writes nothing</remarks>
    Private Sub Log(ByVal format As String, ByVal ParamArray details() As String)

    End Sub
End Module
