' Stands in for the Multimedia MCI ActiveX control (MCI, AxMCI.AxMMControl) and the volume ActiveX
' control (AxVOLUMECONTROLLib.AxVolumeControl). Nothing is played or recorded: MMControl takes the
' string commands (Open, Play, Record, Stop, Prev, Next, Save, Close), reads a WAV file's length on
' Open, moves Position with the clock while playing or recording, raises StatusUpdate every
' UpdateInterval ms and, when play reaches the end with Notify set, Done. Save writes the opened WAV
' again, or once something was recorded a silent WAV of the recorded length. The volume control
' holds its value.
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.IO

Namespace MCI

    Public Enum ModeConstants
        mciModeNotOpen = 524
        mciModeStop = 525
        mciModePlay = 526
        mciModeRecord = 527
        mciModeSeek = 528
        mciModePause = 529
        mciModeReady = 530
    End Enum

    Public Enum FormatConstants
        mciFormatMilliseconds = 0
        mciFormatHms = 1
        mciFormatMsf = 2
        mciFormatFrames = 3
        mciFormatSmpte24 = 4
        mciFormatSmpte25 = 5
        mciFormatSmpte30 = 6
        mciFormatSmpte30Drop = 7
        mciFormatBytes = 8
        mciFormatSamples = 9
        mciFormatTmsf = 10
    End Enum

End Namespace

Namespace AxMCI

    Public Class DmciEvents_DoneEvent
        ''' <summary>1 = the command finished successfully.</summary>
        Public notifyCode As Integer
        Public Sub New(notifyCode As Integer)
            Me.notifyCode = notifyCode
        End Sub
    End Class

    Public Delegate Sub DmciEvents_DoneEventHandler(sender As Object, e As DmciEvents_DoneEvent)

    <DesignerCategory("Code")>
    Public Class AxMMControl
        Inherits Control
        Implements ISupportInitialize

        Private ReadOnly m_timer As New System.Windows.Forms.Timer()
        Private ReadOnly m_clock As New Stopwatch()
        Private m_from As Integer
        Private m_mode As MCI.ModeConstants = MCI.ModeConstants.mciModeNotOpen
        Private m_length As Integer
        Private m_opened As String = "" ' the WAV file opened, until something is recorded

        Public Event Done As DmciEvents_DoneEventHandler
        Public Event StatusUpdate As EventHandler

        Public Sub New()
            AddHandler m_timer.Tick, AddressOf Tick
        End Sub

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Property FileName As String = ""
        Public Property DeviceType As String = ""
        ''' <summary>
        ''' In the MCI control, Notify covers only the next command and makes that command raise
        ''' Done when it completes. Here Notify is read only when play reaches the end, so no other
        ''' command raises Done.
        ''' </summary>
        Public Property Notify As Boolean
        Public Property Wait As Boolean
        Public Property Shareable As Boolean
        ''' <summary>
        ''' The MCI control gives Position and Length in the units TimeFormat selects; this stub
        ''' ignores TimeFormat and always gives milliseconds.
        ''' </summary>
        Public Property TimeFormat As MCI.FormatConstants
        Public Property UpdateInterval As Integer = 1000

        Public ReadOnly Property Mode As MCI.ModeConstants
            Get
                Return m_mode
            End Get
        End Property

        ''' <summary>Milliseconds.</summary>
        Public ReadOnly Property Length As Integer
            Get
                If m_mode = MCI.ModeConstants.mciModeRecord Then Return Math.Max(m_length, Position)
                Return m_length
            End Get
        End Property

        Public ReadOnly Property TrackLength As Integer
            Get
                Return Length
            End Get
        End Property

        Public ReadOnly Property Position As Integer
            Get
                Dim p = m_from + CInt(m_clock.ElapsedMilliseconds)
                Return If(m_mode = MCI.ModeConstants.mciModeRecord, p, Math.Min(p, m_length))
            End Get
        End Property

        Private Sub MoveTo(pos As Integer)
            m_clock.Reset()
            m_from = pos
        End Sub

        Public Property Command As String
            Get
                Return ""
            End Get
            Set(value As String)
                ' Back, Step, Seek, Eject and Sound, which the MCI control also accepts, match no
                ' case here and do nothing, as does any unrecognised string.
                Select Case If(value, "").Trim().ToLowerInvariant()
                    Case "open"
                        m_length = If(File.Exists(FileName), WavMilliseconds(FileName), 0)
                        m_opened = If(m_length > 0, FileName, "")
                        MoveTo(0)
                        m_mode = MCI.ModeConstants.mciModeStop
                    Case "close"
                        m_timer.Enabled = False
                        MoveTo(0)
                        m_length = 0
                        m_mode = MCI.ModeConstants.mciModeNotOpen
                    Case "play"
                        If m_mode = MCI.ModeConstants.mciModeNotOpen Then Return
                        If Position >= m_length Then MoveTo(0) Else MoveTo(Position)
                        m_mode = MCI.ModeConstants.mciModePlay
                        Start()
                    Case "record"
                        If m_mode = MCI.ModeConstants.mciModeNotOpen Then Return
                        MoveTo(Position)
                        m_mode = MCI.ModeConstants.mciModeRecord
                        m_opened = ""
                        Start()
                    Case "stop", "pause"
                        If m_mode = MCI.ModeConstants.mciModeRecord Then m_length = Math.Max(m_length, Position)
                        MoveTo(Position)
                        If m_mode <> MCI.ModeConstants.mciModeNotOpen Then m_mode = If(value.Trim().ToLowerInvariant() = "pause", MCI.ModeConstants.mciModePause, MCI.ModeConstants.mciModeStop)
                        m_timer.Enabled = False
                        RaiseEvent StatusUpdate(Me, EventArgs.Empty)
                    Case "prev"
                        MoveTo(0)
                        If m_clock.IsRunning OrElse m_mode = MCI.ModeConstants.mciModePlay OrElse m_mode = MCI.ModeConstants.mciModeRecord Then m_clock.Start()
                    Case "next"
                        MoveTo(m_length)
                    Case "save"
                        If FileName = "" Then Return
                        If File.Exists(m_opened) Then
                            If Path.GetFullPath(m_opened) <> Path.GetFullPath(FileName) Then File.Copy(m_opened, FileName, True)
                        Else
                            WriteSilentWav(FileName, Length)
                        End If
                End Select
            End Set
        End Property

        Private Sub Start()
            m_clock.Start()
            ' The MCI control raises no StatusUpdate when UpdateInterval is 0; here any value
            ' under 10, 0 included, ticks every 10 ms.
            m_timer.Interval = Math.Max(10, UpdateInterval)
            m_timer.Enabled = True
        End Sub

        Private Sub Tick(sender As Object, e As EventArgs)
            If m_mode = MCI.ModeConstants.mciModePlay AndAlso Position >= m_length Then
                m_timer.Enabled = False
                MoveTo(m_length)
                m_mode = MCI.ModeConstants.mciModeStop
                RaiseEvent StatusUpdate(Me, EventArgs.Empty)
                If Notify Then RaiseEvent Done(Me, New DmciEvents_DoneEvent(1))
                Return
            End If
            RaiseEvent StatusUpdate(Me, EventArgs.Empty)
        End Sub

        Private Shared Function WavMilliseconds(path As String) As Integer
            Try
                Dim b = File.ReadAllBytes(path)
                ' Length is the bytes after a fixed 44-byte header divided by the byte rate at
                ' offset 28, where MCI reads the file's chunks. For example, 88,244 bytes at
                ' 88,200 a second gives 1000 ms.
                Dim bytesPerSec = BitConverter.ToInt32(b, 28)
                If bytesPerSec <= 0 Then Return 0
                Return CInt((b.Length - 44) * 1000L \ bytesPerSec)
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>An 8 kHz, 8-bit mono WAV of silence.</summary>
        Private Shared Sub WriteSilentWav(path As String, ms As Integer)
            Dim n = CInt(8000L * Math.Max(0, ms) \ 1000)
            Using w As New BinaryWriter(File.Create(path))
                w.Write("RIFF".ToCharArray()) : w.Write(36 + n) : w.Write("WAVEfmt ".ToCharArray())
                w.Write(16) : w.Write(CShort(1)) : w.Write(CShort(1)) : w.Write(8000) : w.Write(8000) : w.Write(CShort(1)) : w.Write(CShort(8))
                w.Write("data".ToCharArray()) : w.Write(n)
                For i = 1 To n
                    w.Write(CByte(128))
                Next
            End Using
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing Then m_timer.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

End Namespace

Namespace AxVOLUMECONTROLLib

    <DesignerCategory("Code")>
    Public Class AxVolumeControl
        Inherits Control
        Implements ISupportInitialize

        Public Property OcxState As AxHost.State
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>0 to 65535; held.</summary>
        Public Property Volume As Integer = 65535
    End Class

End Namespace
