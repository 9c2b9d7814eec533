' Stands in for the speech engine library TTSLib (voice, RefereedVoice, FILEFORMATTYPE, REFEREE_TYPES).
' The voices are those espeak-ng lists. Speaking to the device plays nothing: the owning AxTTS
' control walks the text and raises its events at the pace of the voice's speed. Speaking to a
' file (DestinationFile set) writes the audio through espeak-ng.
Imports System.Diagnostics
Imports System.Globalization
Imports System.IO
Imports System.Text

Namespace TTSLib

    Public Enum FILEFORMATTYPE
        FF_WAV = 0
        FF_MP3 = 1
    End Enum

    Public Enum REFEREE_TYPES
        REFEREE_TYPE_RTG = 1
    End Enum

    ''' <summary>One voice of the engine. Speed is in words per minute, Volume 0 to 65535.</summary>
    Public Class voice
        Friend Owner As AxTTSLib.AxTTS
        Private m_speed As Short = 175

        Friend Sub New(owner As AxTTSLib.AxTTS, code As String, name As String, lcid As Short)
            Me.Owner = owner
            ModeName = code
            SpeakerName = name
            Language = lcid
        End Sub

        Public ReadOnly Property Language As Short
        Public ReadOnly Property SpeakerName As String
        ''' <summary>The espeak-ng voice code, e.g. "en-us".</summary>
        Public ReadOnly Property ModeName As String
        Public ReadOnly Property Manufacturer As String = "eSpeak NG"
        Public ReadOnly Property ProductName As String = "eSpeak NG"
        Public ReadOnly Property IsSapi5 As Boolean = True
        Public ReadOnly Property MinSpeed As Short = 80
        Public ReadOnly Property MaxSpeed As Short = 450
        Public ReadOnly Property RecommendedMinSpeechRate As Short = 80
        Public Property MinSpeechRate As Short = 80
        Public Property Volume As Integer = 65535
        Public ReadOnly Property IsActive As Boolean
        ''' <summary>Milliseconds from the start of the utterance to the event being raised.</summary>
        Public Property EventTime As Integer
        Public Property DestinationDevice As Integer
        Public Property DestinationFile As String = ""
        Public Property FileFormat As FILEFORMATTYPE = FILEFORMATTYPE.FF_WAV
        Public ReadOnly Property SupportsPhoTag As Integer = 0

        Public Property Speed As Short
            Get
                Return m_speed
            End Get
            Set(value As Short)
                m_speed = Math.Max(MinSpeed, Math.Min(MaxSpeed, value))
            End Set
        End Property

        Public Sub Activate()
            _IsActive = True
        End Sub

        ''' <summary>0 when this voice can write the current FileFormat to a file, 1 when not.</summary>
        Public ReadOnly Property SupportsAudioDestinationFile As Integer
            Get
                If Espeak.Path Is Nothing Then Return 1
                If FileFormat = FILEFORMATTYPE.FF_MP3 AndAlso Espeak.Find("lame") Is Nothing Then Return 1
                Return 0
            End Get
        End Property

        Public ReadOnly Property IsSpeaking As Boolean
            Get
                Return Owner.IsSpeaking(Me)
            End Get
        End Property

        Public Sub Speak(text As String)
            Owner.Enqueue(Me, If(text, ""), If(DestinationFile, ""), FileFormat)
        End Sub

        ''' <summary>The letters to be spelled, one word each: "cat" gives "c a t".</summary>
        Public Function Spelling(text As String) As String
            Dim sb As New StringBuilder()
            For Each c In If(text, "")
                If Char.IsWhiteSpace(c) Then Continue For
                If sb.Length > 0 Then sb.Append(" "c)
                sb.Append(c)
            Next
            Return sb.ToString()
        End Function

        Public Function Proofread(text As String) As String
            Return text
        End Function

        Public Function Referee(type As REFEREE_TYPES) As RefereedVoice
            Return New RefereedVoice(Me)
        End Function

        Public Sub ShutUp()
            Owner.StopSpeaking(Me, False)
        End Sub

        Public Sub Pause()
            Owner.Paused = True
        End Sub

        Public Sub [Resume]()
            Owner.Paused = False
        End Sub
    End Class

    ''' <summary>A voice that shares the control's queue: speaking, stopping and pausing act on it.</summary>
    Public Class RefereedVoice
        Private ReadOnly m_voice As voice
        Friend Sub New(v As voice)
            m_voice = v
        End Sub
        Public Sub Speak(text As String)
            m_voice.Speak(text)
        End Sub
        Public Function IsSpeaking() As Boolean
            Return m_voice.Owner.IsSpeaking(Nothing)
        End Function
        ''' <summary>Stops the utterance being spoken; queued ones follow.</summary>
        Public Sub ShutUp()
            m_voice.Owner.StopSpeaking(Nothing, False)
        End Sub
        Public Sub ShutUpAll()
            m_voice.Owner.StopSpeaking(Nothing, True)
        End Sub
        Public Sub Pause()
            m_voice.Owner.Paused = True
        End Sub
        Public Sub [Resume]()
            m_voice.Owner.Paused = False
        End Sub
    End Class

    ''' <summary>Finds and runs espeak-ng.</summary>
    Friend Module Espeak
        Friend ReadOnly Path As String = Find("espeak-ng")

        Friend Function Find(exe As String) As String
            For Each d In If(Environment.GetEnvironmentVariable("PATH"), "/usr/bin:/bin").Split(IO.Path.PathSeparator)
                If d <> "" AndAlso File.Exists(IO.Path.Combine(d, exe)) Then Return IO.Path.Combine(d, exe)
            Next
            Return Nothing
        End Function

        Friend Function Run(exe As String, args As String, Optional stdin As String = Nothing) As String
            Dim psi As New ProcessStartInfo(exe, args) With {.UseShellExecute = False, .RedirectStandardOutput = True,
                .RedirectStandardInput = stdin IsNot Nothing, .CreateNoWindow = True}
            psi.StandardOutputEncoding = Encoding.UTF8
            Using p = Process.Start(psi)
                If stdin IsNot Nothing Then
                    Using w As New StreamWriter(p.StandardInput.BaseStream, New UTF8Encoding(False))
                        w.Write(stdin)
                    End Using
                End If
                Dim out = p.StandardOutput.ReadToEnd()
                p.WaitForExit()
                Return out
            End Using
        End Function

        ''' <summary>Reads "espeak-ng --voices": one voice per language, en-us first.</summary>
        Friend Function ListVoices(owner As AxTTSLib.AxTTS) As List(Of voice)
            Dim list As New List(Of voice)
            If Path IsNot Nothing Then
                Try
                    For Each line In Run(Path, "--voices").Split(ChrW(10)).Skip(1)
                        Dim f = line.Split(New Char() {" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
                        If f.Length < 4 Then Continue For
                        Dim lcid = LcidOf(f(1))
                        If lcid <= 0 Then Continue For
                        Dim v As New voice(owner, f(1), f(3).Replace("_"c, " "c), lcid)
                        If f(1) = "en-us" Then list.Insert(0, v) Else list.Add(v)
                    Next
                Catch ex As Exception
                End Try
            End If
            If list.Count = 0 Then list.Add(New voice(owner, "en-us", "English (America)", 1033))
            Return list
        End Function

        ''' <summary>The Windows language id of a voice code, e.g. "en-gb-x-rp" gives 2057 (en-GB), "de" 1031 (de-DE).</summary>
        Private Function LcidOf(code As String) As Short
            Dim parts = code.Split("-"c)
            For Each c In {code, If(parts.Length > 1, parts(0) & "-" & parts(1), code), parts(0)}
                Try
                    Dim ci = CultureInfo.GetCultureInfo(c)
                    If ci.IsNeutralCulture Then ci = CultureInfo.CreateSpecificCulture(c)
                    Dim id = ci.LCID
                    If id > 0 AndAlso id < 32768 AndAlso id <> 4096 AndAlso id <> 127 Then Return CShort(id)
                Catch ex As Exception
                End Try
            Next
            Return 0
        End Function
    End Module

End Namespace
