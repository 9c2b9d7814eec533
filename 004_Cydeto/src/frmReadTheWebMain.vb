' A hidden form that hosts a text-to-speech control and records cue points from its events.
' Bookmark events add a mark position and its event time, and word-position events add a count.
' Activating the form minimizes gMDIParent and hides it from the taskbar. The stored ReadTheWeb
' process id is cleared both when the form closes and when the application exits.
Imports System.Windows.Forms

Friend Class frmReadTheWebMain

    Public Sub New()
        InitializeComponent()
        ' The exit handler clears the same id as FormClosing, so it is cleared on either path.
        AddHandler Application.ApplicationExit, AddressOf OnApplicationExit
    End Sub

    Private Sub ReadTheWebForm_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        gMDIParent.ShowInTaskbar = False ' Want this to start up minimized but not in the Windows taskbar
        gMDIParent.WindowState = FormWindowState.Minimized
    End Sub

    'This is for testing purposes
    Public Sub GetSpeechForText(text As String, fileName As String)
        Dim batchText As String = String.Empty
        Dim prevMark As Integer = 0
        Dim totalCharCount As Integer = text.Length
        ' All properties are set before MarkedText is read. Marks are numbered from 0, and no
        ' final bookmark is added.
        With InsertMarksOCX
            .RepeatLimit = 5
            .DoubleBackslashes = True
            .FirstMark = prevMark
            .FinalBookmark = False
            .Ctltext = text
            batchText = .MarkedText
        End With
        TTSReadToFile(batchText, fileName)
    End Sub

    Private Sub TTS1_BookMark(eventSender As Object, eventArgs As AxTTSLib._DTTSEvents_BookMarkEvent) Handles TTS1.BookMark
        Dim markNum As Integer = eventArgs.markNum
        Dim voice As TTSLib.voice = eventArgs.voice
        Trace.TraceInformation("RTW Bookmark Event mrk {0} et {1}", markNum, voice.EventTime)
        ' Position and time are added together for each bookmark, so the two records grow in step.
        Call AddCuepointPosition(markNum)
        Call AddCuepointTime(voice.EventTime)
    End Sub

    Private Sub TTS1_WordPosition(eventSender As Object, eventArgs As AxTTSLib._DTTSEvents_WordPositionEvent) Handles TTS1.WordPosition
        Dim markNum As Integer = eventArgs.position
        Trace.TraceInformation("RTW WordPosition Event mrk {0}", markNum)
        Call AddCuepointCount(markNum)
    End Sub

    Private Sub OnApplicationExit(sender As Object, e As EventArgs)
        Call ClearActiveReadTheWebK3000ProcessId()
    End Sub

    Private Sub ReadTheWebForm_FormClosing(sender As Object, e As FormClosingEventArgs) _
            Handles Me.FormClosing
        Call ClearActiveReadTheWebK3000ProcessId()
    End Sub


End Class
