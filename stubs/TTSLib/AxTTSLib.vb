' Stands in for the ActiveX wrappers of the speech engine (AxTTSLib: AxTTS with its voices and the
' events BookMark, WordPosition and SpeechStopped; AxInsertMarks, which puts a \mrk=n\ tag before
' each word). AxTTS keeps one queue of utterances for all its voices. A WinForms timer walks the
' text of the utterance at the head: WordPosition for each word (its offset in the text given),
' BookMark for each \mrk=n\ tag, a pause for each \Pau=ms\ tag, one word every 60000/Speed ms;
' when the queue runs empty, SpeechStopped. Utterances sent to a file are written by espeak-ng and
' their events follow at once, with EventTime measured against the written audio.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO
Imports System.Text
Imports System.Threading
Imports TTSLib

Namespace AxTTSLib

    Public Class _DTTSEvents_BookMarkEvent
        Public markNum As Integer
        Public voice As voice
        Public Sub New(markNum As Integer, voice As voice)
            Me.markNum = markNum : Me.voice = voice
        End Sub
    End Class

    Public Class _DTTSEvents_WordPositionEvent
        ''' <summary>Character offset of the word in the text given to Speak.</summary>
        Public position As Integer
        Public voice As voice
        Public Sub New(position As Integer, voice As voice)
            Me.position = position : Me.voice = voice
        End Sub
    End Class

    Public Class _DTTSEvents_SpeechStoppedEvent
        Public voice As voice
        Public Sub New(voice As voice)
            Me.voice = voice
        End Sub
    End Class

    Public Delegate Sub _DTTSEvents_BookMarkEventHandler(sender As Object, e As _DTTSEvents_BookMarkEvent)
    Public Delegate Sub _DTTSEvents_WordPositionEventHandler(sender As Object, e As _DTTSEvents_WordPositionEvent)
    Public Delegate Sub _DTTSEvents_SpeechStoppedEventHandler(sender As Object, e As _DTTSEvents_SpeechStoppedEvent)

    ''' <summary>Voices, numbered from 1.</summary>
    Public Class VoiceCollection
        Implements IEnumerable
        Private ReadOnly m_list As List(Of voice)
        Friend Sub New(list As List(Of voice))
            m_list = list
        End Sub
        Public ReadOnly Property Count As Integer
            Get
                Return m_list.Count
            End Get
        End Property
        Default Public ReadOnly Property Item(index As Integer) As voice
            Get
                If index < 1 OrElse index > m_list.Count Then Return Nothing
                Return m_list(index - 1)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

    <DesignerCategory("Code")>
    Public Class AxTTS
        Inherits Control
        Implements ISupportInitialize

        Private Enum StepKind
            Word
            Mark
        End Enum

        Private Structure SpeechStep
            Public Kind As StepKind
            Public Value As Integer
            Public At As Double
        End Structure

        Private Class Utterance
            Public Voice As voice
            Public Steps As New List(Of SpeechStep)
            Public NextStep As Integer
            Public Clock As New Stopwatch()
            Public Started As Boolean
            Public Ssml As New StringBuilder()
            Public EstimatedMs As Double
            Public FileName As String = ""
            Public Format As FILEFORMATTYPE
            Public Writer As Thread
            Public WrittenMs As Double = -1
        End Class

        Private m_voices As VoiceCollection
        Private ReadOnly m_queue As New List(Of Utterance)
        Private ReadOnly m_timer As New System.Windows.Forms.Timer() With {.Interval = 15}
        Private m_stopPending As voice
        Private m_paused As Boolean

        Public Event BookMark As _DTTSEvents_BookMarkEventHandler
        Public Event WordPosition As _DTTSEvents_WordPositionEventHandler
        Public Event SpeechStopped As _DTTSEvents_SpeechStoppedEventHandler

        Public Sub New()
            AddHandler m_timer.Tick, AddressOf Tick
        End Sub

        ''' <summary>
        ''' In this stub OcxState is a plain property that nothing reads, so any state a designer
        ''' assigns to it has no effect. In an ActiveX wrapper derived from AxHost, OcxState carries
        ''' the control's persisted settings.
        ''' </summary>
        Public Property OcxState As AxHost.State
        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub. AxHost uses this pair to hold back
        ''' creating the underlying ActiveX control until initialization ends.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public ReadOnly Property Voices As VoiceCollection
            Get
                If m_voices Is Nothing Then m_voices = New VoiceCollection(Espeak.ListVoices(Me))
                Return m_voices
            End Get
        End Property

        ''' <summary>Pausing holds the clock of the utterance being spoken.</summary>
        Friend Property Paused As Boolean
            Get
                Return m_paused
            End Get
            Set(value As Boolean)
                m_paused = value
                If m_queue.Count > 0 AndAlso m_queue(0).Started Then
                    If value Then m_queue(0).Clock.Stop() Else m_queue(0).Clock.Start()
                End If
            End Set
        End Property

        Friend Function IsSpeaking(v As voice) As Boolean
            Return m_queue.Exists(Function(u) v Is Nothing OrElse u.Voice Is v)
        End Function

        ''' <summary>Stops the head utterance (or all) and, if nothing is left, reports SpeechStopped.</summary>
        Friend Sub StopSpeaking(v As voice, all As Boolean)
            If m_queue.Count = 0 Then Return
            Dim last = m_queue(0).Voice
            If all Then
                m_queue.RemoveAll(Function(u) v Is Nothing OrElse u.Voice Is v)
            ElseIf v Is Nothing OrElse m_queue(0).Voice Is v Then
                m_queue.RemoveAt(0)
            End If
            If m_queue.Count = 0 Then m_stopPending = last
            m_timer.Enabled = True
        End Sub

        Friend Sub Enqueue(v As voice, text As String, fileName As String, format As FILEFORMATTYPE)
            Dim u As New Utterance With {.Voice = v, .FileName = fileName, .Format = format}
            Parse(u, text, v.Speed)
            m_queue.Add(u)
            If u.FileName <> "" Then StartWriter(u)
            m_timer.Enabled = True
        End Sub

        ''' <summary>
        ''' Splits the text into words and control tags. A word is a run of characters other than
        ''' white space that holds a letter or digit; "\\" is a backslash; \mrk=n\ is a bookmark,
        ''' \Pau=ms\ a pause, \Spd=wpm\ a new speed; other tags are passed over.
        ''' </summary>
        Private Shared Sub Parse(u As Utterance, text As String, speed As Integer)
            Dim t As Double = 0, wordMs = 60000.0 / Math.Max(speed, 1)
            Dim i = 0, start = -1, hasAlnum = False
            Dim word As New StringBuilder()
            Dim flush = Sub()
                            If start >= 0 AndAlso hasAlnum Then
                                u.Steps.Add(New SpeechStep With {.Kind = StepKind.Word, .Value = start, .At = t})
                                t += wordMs
                            End If
                            If word.Length > 0 Then u.Ssml.Append(Security.SecurityElement.Escape(word.ToString())).Append(" "c)
                            word.Clear() : start = -1 : hasAlnum = False
                        End Sub
            While i < text.Length
                Dim c = text(i)
                If c = "\"c AndAlso i + 1 < text.Length AndAlso text(i + 1) = "\"c Then
                    If start < 0 Then start = i
                    word.Append(c) : i += 2 : Continue While
                End If
                If c = "\"c Then
                    Dim close = text.IndexOf("\"c, i + 1)
                    If close > i Then
                        flush()
                        Dim tag = text.Substring(i + 1, close - i - 1)
                        Dim eq = tag.IndexOf("="c)
                        Dim name = If(eq < 0, tag, tag.Substring(0, eq)).Trim().ToLowerInvariant()
                        Dim value = If(eq < 0, "", tag.Substring(eq + 1).Trim().Trim(""""c))
                        Dim n As Integer
                        Select Case name
                            Case "mrk"
                                If Integer.TryParse(value, n) Then
                                    u.Steps.Add(New SpeechStep With {.Kind = StepKind.Mark, .Value = n, .At = t})
                                    u.Ssml.Append("<mark name=""").Append(n).Append("""/>")
                                End If
                            Case "pau"
                                If Integer.TryParse(value, n) AndAlso n > 0 Then
                                    t += n
                                    u.Ssml.Append("<break time=""").Append(n).Append("ms""/>")
                                End If
                            Case "spd"
                                If Integer.TryParse(value, n) AndAlso n > 0 Then wordMs = 60000.0 / n
                        End Select
                        i = close + 1 : Continue While
                    End If
                End If
                If Char.IsWhiteSpace(c) Then
                    flush()
                Else
                    If start < 0 Then start = i
                    If Char.IsLetterOrDigit(c) Then hasAlnum = True
                    word.Append(c)
                End If
                i += 1
            End While
            flush()
            u.EstimatedMs = t
        End Sub

        ''' <summary>Writes the utterance with espeak-ng (WAV; MP3 through lame when asked).</summary>
        Private Sub StartWriter(u As Utterance)
            Dim v = u.Voice
            Dim amp = CInt(Math.Round(Math.Max(0, Math.Min(65535, v.Volume)) / 65535.0 * 100))
            Dim args = String.Format("-m -v {0} -s {1} -a {2}", v.ModeName, v.Speed, amp)
            Dim ssml = "<speak>" & u.Ssml.ToString() & "</speak>"
            u.Writer = New Thread(Sub()
                                      Try
                                          If Espeak.Path Is Nothing Then Exit Try
                                          Dim wav = If(u.Format = FILEFORMATTYPE.FF_MP3, u.FileName & ".tmp.wav", u.FileName)
                                          Espeak.Run(Espeak.Path, args & " -w """ & wav & """ --stdin", ssml)
                                          u.WrittenMs = WavMilliseconds(wav)
                                          If wav <> u.FileName Then
                                              Dim lame = Espeak.Find("lame")
                                              If lame IsNot Nothing Then Espeak.Run(lame, "--quiet """ & wav & """ """ & u.FileName & """")
                                              File.Delete(wav)
                                          End If
                                      Catch ex As Exception
                                      End Try
                                  End Sub) With {.IsBackground = True}
            u.Writer.Start()
        End Sub

        Private Shared Function WavMilliseconds(path As String) As Double
            Try
                Dim b = File.ReadAllBytes(path)
                Dim rate = BitConverter.ToInt32(b, 24), bytesPerSec = BitConverter.ToInt32(b, 28)
                If bytesPerSec <= 0 Then Return -1
                Return (b.Length - 44) * 1000.0 / bytesPerSec
            Catch ex As Exception
                Return -1
            End Try
        End Function

        Private Sub Tick(sender As Object, e As EventArgs)
            If m_stopPending IsNot Nothing AndAlso m_queue.Count = 0 Then
                Dim v = m_stopPending
                m_stopPending = Nothing
                RaiseEvent SpeechStopped(Me, New _DTTSEvents_SpeechStoppedEvent(v))
            End If
            m_stopPending = Nothing
            If m_queue.Count = 0 Then
                m_timer.Enabled = False
                Return
            End If
            Dim u = m_queue(0)
            Dim scale = 1.0
            If u.FileName <> "" Then
                If u.Writer.IsAlive Then Return
                If u.WrittenMs > 0 AndAlso u.EstimatedMs > 0 Then scale = u.WrittenMs / u.EstimatedMs
            ElseIf m_paused Then
                Return
            ElseIf Not u.Started Then
                u.Started = True
                u.Clock.Start()
            End If
            While m_queue.Count > 0 AndAlso m_queue(0) Is u AndAlso u.NextStep < u.Steps.Count
                Dim s = u.Steps(u.NextStep)
                If u.FileName = "" AndAlso s.At > u.Clock.Elapsed.TotalMilliseconds Then Return
                u.NextStep += 1
                u.Voice.EventTime = CInt(s.At * scale)
                If s.Kind = StepKind.Word Then
                    RaiseEvent WordPosition(Me, New _DTTSEvents_WordPositionEvent(s.Value, u.Voice))
                Else
                    RaiseEvent BookMark(Me, New _DTTSEvents_BookMarkEvent(s.Value, u.Voice))
                End If
            End While
            If m_queue.Count = 0 OrElse m_queue(0) IsNot u Then Return
            ' The last word is given its time before the utterance ends.
            If u.FileName = "" AndAlso u.Clock.Elapsed.TotalMilliseconds < u.EstimatedMs Then Return
            u.Voice.EventTime = CInt(u.EstimatedMs * scale)
            m_queue.RemoveAt(0)
            If m_queue.Count = 0 Then RaiseEvent SpeechStopped(Me, New _DTTSEvents_SpeechStoppedEvent(u.Voice))
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    ''' <summary>
    ''' Marks the words of Ctltext for speech: MarkedText has "\mrk=n\" before each run of
    ''' characters other than white space, n being FirstMark plus the run's offset in Ctltext, and,
    ''' with FinalBookmark, a last mark at FirstMark plus the text's length. Runs of one repeated
    ''' character that is not a letter or digit are cut to RepeatLimit; DoubleBackslashes writes
    ''' each backslash of the text as "\\" so that it is not read as a tag.
    ''' </summary>
    <DesignerCategory("Code")>
    Public Class AxInsertMarks
        Inherits Control
        Implements ISupportInitialize

        ''' <summary>
        ''' As with AxTTS, OcxState is stored but never read, and BeginInit and EndInit are empty.
        ''' An AxHost-derived wrapper would apply the persisted state and create the control at
        ''' EndInit.
        ''' </summary>
        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property Ctltext As String = ""
        Public Property FirstMark As Integer
        Public Property FinalBookmark As Boolean
        Public Property RepeatLimit As Integer = 1000
        Public Property DoubleBackslashes As Boolean

        Public ReadOnly Property MarkedText As String
            Get
                Dim text = If(Ctltext, "")
                Dim sb As New StringBuilder()
                Dim i = 0
                While i < text.Length
                    Dim c = text(i)
                    If Char.IsWhiteSpace(c) Then
                        sb.Append(c) : i += 1 : Continue While
                    End If
                    sb.Append("\mrk=").Append(FirstMark + i).Append("\")
                    While i < text.Length AndAlso Not Char.IsWhiteSpace(text(i))
                        c = text(i)
                        Dim run = 1
                        While i + run < text.Length AndAlso text(i + run) = c
                            run += 1
                        End While
                        Dim keep = If(Char.IsLetterOrDigit(c) OrElse RepeatLimit <= 0, run, Math.Min(run, RepeatLimit))
                        For k = 1 To keep
                            sb.Append(If(c = "\"c AndAlso DoubleBackslashes, "\\", CStr(c)))
                        Next
                        i += run
                    End While
                End While
                If FinalBookmark Then sb.Append(" \mrk=").Append(FirstMark + text.Length).Append("\")
                Return sb.ToString()
            End Get
        End Property
    End Class

End Namespace
