Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports AxTTSLib
Imports Xunit

Namespace EnginesTests

    <Collection("WinForms")>
    Public Class SpeechTests

        Private Shared Function Pump(until As Func(Of Boolean), Optional ms As Integer = 15000) As Boolean
            Dim sw = Stopwatch.StartNew()
            While Not until() AndAlso sw.ElapsedMilliseconds < ms
                Application.DoEvents()
                Threading.Thread.Sleep(5)
            End While
            Return until()
        End Function

        <Fact>
        Public Sub SpeakRaisesWordsAndMarksInOrderAtTheRateThenStops()
            Using tts As New AxTTS()
                Dim v = tts.Voices(1)
                v.Activate()
                v.Speed = 300 ' 200 ms a word
                Dim log As New List(Of String)
                AddHandler tts.WordPosition, Sub(s, e) log.Add("w" & e.position)
                AddHandler tts.BookMark, Sub(s, e) log.Add("m" & e.markNum)
                AddHandler tts.SpeechStopped, Sub(s, e) log.Add("stop")
                Dim referee = v.Referee(TTSLib.REFEREE_TYPES.REFEREE_TYPE_RTG)
                Dim sw = Stopwatch.StartNew()
                referee.Speak("\mrk=0\Hello, \Pau=100\ \mrk=7\big  world.\mrk=18\")
                Assert.True(referee.IsSpeaking())
                Assert.True(Pump(Function() log.Contains("stop")))
                Assert.Equal(New String() {"m0", "w7", "m7", "w31", "w36", "m18", "stop"}, log.ToArray())
                ' Three words at 200 ms and a 100 ms pause.
                Assert.InRange(sw.ElapsedMilliseconds, 650, 5000)
                Assert.False(referee.IsSpeaking())
            End Using
        End Sub

        <Fact>
        Public Sub PauseHoldsSpeechAndShutUpAllEndsItAndReportsItStopped()
            Using tts As New AxTTS()
                Dim v = tts.Voices(1)
                v.Activate()
                Dim words = 0, stops = 0
                AddHandler tts.WordPosition, Sub(s, e) words += 1
                AddHandler tts.SpeechStopped, Sub(s, e) stops += 1
                Dim referee = v.Referee(TTSLib.REFEREE_TYPES.REFEREE_TYPE_RTG)
                referee.Speak("one two three four five six seven eight nine ten")
                Pump(Function() words >= 1)
                referee.Pause()
                Pump(Function() False, 800)
                Assert.Equal(1, words)
                Assert.True(referee.IsSpeaking())
                referee.Resume()
                Assert.True(Pump(Function() words >= 2, 2000))
                referee.ShutUpAll()
                Assert.False(referee.IsSpeaking())
                Pump(Function() stops > 0, 2000)
                Pump(Function() False, 300)
                Assert.Equal(1, stops)
                Assert.InRange(words, 2, 3)
            End Using
        End Sub

        <Fact>
        Public Sub InsertMarksPutsTheOffsetOfEachWordBeforeIt()
            Using im As New AxInsertMarks()
                im.RepeatLimit = 3
                im.FirstMark = 10
                im.FinalBookmark = True
                im.Ctltext = "Hi  a\b ------"
                Assert.Equal("\mrk=10\Hi  \mrk=14\a\b \mrk=18\--- \mrk=24\", im.MarkedText)
                im.DoubleBackslashes = True
                im.FinalBookmark = False
                Assert.Equal("\mrk=10\Hi  \mrk=14\a\\b \mrk=18\---", im.MarkedText)
            End Using
        End Sub

        <Fact>
        Public Sub VoicesAreEspeakNgsAndSpeakingToAFileWritesItsAudio()
            If TTSLibFind("espeak-ng") Is Nothing Then Return
            Using tts As New AxTTS()
                Assert.True(tts.Voices.Count > 1)
                Dim v = tts.Voices(1)
                Assert.Equal(CShort(1033), v.Language)
                v.Activate()
                Dim file = Path.Combine(Path.GetTempPath(), "wtts" & Guid.NewGuid().ToString("N") & ".wav")
                Dim times As New List(Of Integer)
                AddHandler tts.BookMark, Sub(s, e) times.Add(e.voice.EventTime)
                v.FileFormat = TTSLib.FILEFORMATTYPE.FF_WAV
                v.DestinationFile = file
                v.Speak("\mrk=1\Reading \mrk=2\aloud \mrk=3\works.")
                Assert.True(Pump(Function() Not v.IsSpeaking))
                Assert.Equal(3, times.Count)
                Assert.True(times(0) < times(1) AndAlso times(1) < times(2))
                Dim head = IO.File.ReadAllBytes(file).Take(4).ToArray()
                Assert.Equal("RIFF", Text.Encoding.ASCII.GetString(head))
                Assert.True(New FileInfo(file).Length > 10000)
                IO.File.Delete(file)
            End Using
        End Sub

        Friend Shared Function TTSLibFind(exe As String) As String
            For Each d In Environment.GetEnvironmentVariable("PATH").Split(Path.PathSeparator)
                If d <> "" AndAlso File.Exists(Path.Combine(d, exe)) Then Return Path.Combine(d, exe)
            Next
            Return Nothing
        End Function
    End Class

End Namespace
