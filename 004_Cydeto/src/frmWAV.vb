' A voice-note dialog that records, plays, opens and saves WAV audio through the MCI multimedia
' control MMControl1, and draws a position ruler in pctIndex. Load runs LoadDesignerText and then
' loadForm, which configures the control and either auto-plays AnnFileName or opens a fresh
' temporary working file. While the device runs, the StatusUpdate handler moves the red index line
' and the black length marker and resets the play and record states when the device stops.
' SetPlayState and SetRecordState keep the button enabling in step with the two state flags. OK
' saves to a working file and hands its name back through AnnFileName and SoundSaved; Cancel
' discards.
Option Strict Off
Option Explicit On
Friend Class frmWAV
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Name of the sound now loaded: the file opened, the file saved, AnnFileName, or
    ''' UntitledFileName when a fresh working file is open.
    ''' </summary>
    Private CurrentFileName As String
    ''' <summary>
    ''' Marker value that UpdateCaption stores after OpenWorkingFile; SaveWAVFile compares against
    ''' it to decide whether to pick a new working name.
    ''' </summary>
    Private UntitledFileName As String = GetMsg(8655)

    Public AutoPlay As Boolean
    ''' <summary>
    ''' Set once the user records or opens a file; Cancel asks for confirmation only when this is
    ''' True.
    ''' </summary>
    Public SoundModified As Boolean
    Public SoundSaved As Boolean
    ''' <summary>
    ''' Input for auto-play (empty means a new note) and, after OK, the saved file name or empty
    ''' when the user accepts an empty note.
    ''' </summary>
    Public AnnFileName As String

    Private MyCaption As String

    ''' <summary>
    ''' Converts seconds to the control's millisecond units, e.g. a gSoundMaxLength of 60 gives a
    ''' limit of 60000.
    ''' </summary>
    Private Const UnitMultiplier As Short = 1000
    ''' <summary>
    ''' Pixels per millisecond across pctIndex; with a width of 400 and a 60 s limit it is
    ''' 400/60000, so position 30000 maps to x = 200.
    ''' </summary>
    Private RelPosMultiplier As Double
    Public CurrentID As Integer
    ''' <summary>
    ''' True when the loaded file is longer than gSoundMaxLength; the ruler then spans the whole
    ''' file and recording stays disabled.
    ''' </summary>
    Private LengthOverride As Boolean

    Private bPlayingSound As Boolean
    Private bRecordingSound As Boolean
    ''' <summary>
    ''' Ruler lines drawn by pctIndex_Paint: horizontal scale, end-of-sound marker, current-position
    ''' index and nine tick marks.
    ''' </summary>
    Private lsScale As Ruler.lineStruct
    Private lsLengthMarker As Ruler.lineStruct
    Private lsIndex As Ruler.lineStruct
    Private lsHash(8) As Ruler.lineStruct
    ''' <summary>
    ''' Indexes into ImageList for the play and record button pictures.
    ''' </summary>
    Private Const PIC_ID_READ As Short = 0
    Private Const PIC_ID_PAUSE As Short = 1
    Private Const PIC_ID_RECORD As Short = 2
    Private Const PIC_ID_STOP As Short = 3


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        ' Unsaved recording: a No answer keeps the dialog open with the sound untouched.
        If SoundModified Then
            If DALNELIOBox(GetMsg(8653), GetMsg(8661), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32()) = MsgBoxResult.No Then
                ' Clearing DialogResult stops the click from closing the dialog.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If
        SoundModified = False
        SoundSaved = False
        AnnFileName = ""
        ClearStatusDisplay()
        ' The device is stopped and closed before the form closes so it stops using the file.
        MMControl1.Command = "Stop"
        MMControl1.Command = "Close"
        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        HelpTopic("dboxes/tools_menu/db_add_voice_note")

    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        ' Saving comes first so that Length and CurrentFileName reflect the written file.
        SaveWAVFile()
        If MMControl1.Length > 0 Then
            SoundSaved = True
            AnnFileName = CurrentFileName
        Else
            SoundSaved = False
            ' Empty sound: a Yes answer still counts as saved but with an empty AnnFileName,
            ' meaning no voice note.
            If DALNELIOBox(GetMsg(8667), GetMsg(8660), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32()) = MsgBoxResult.Yes Then
                SoundSaved = True
                AnnFileName = ""
            End If
        End If
        ClearStatusDisplay()
        MMControl1.Command = "Stop"
        MMControl1.Command = "Close"
        Me.Close()

    End Sub

    Private Sub cmdOpen_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOpen.Click

        OpenWavFile()

    End Sub

    Private Sub cmdPlay_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPlay.Click

        ' One button toggles between play and pause, driven by bPlayingSound.
        If bPlayingSound = True Then
            StopPlayingSound()
        Else
            StartPlayingSound()
        End If

    End Sub
    'Play and stop sound
    Private Sub StartPlayingSound()

        SetPlayState(True)
        With MMControl1
            .Command = "Stop"
            ' At or past the end there is nothing to play, so the control seeks back to the start
            ' first.
            If Not .Position < .TrackLength Then .Command = "Prev"
            .Command = "Play"
        End With

    End Sub

    Private Sub StopPlayingSound()

        SetPlayState(False)
        MMControl1.Command = "Stop"

    End Sub
    'The sub will control the vars when set externally
    Private Sub SetPlayState(ByVal bPlaying As Boolean)
        ' StatusUpdate calls this on every tick, so an unchanged state returns early and leaves
        ' the buttons alone.
        If bPlayingSound = bPlaying Then Exit Sub

        bPlayingSound = bPlaying
        If bPlayingSound = True Then
            'playing mode
            cmdPlay.Image = ImageList.Images.Item(PIC_ID_PAUSE)
            Me.ToolTip1.SetToolTip(Me.cmdPlay, GetMsg(8658))
            ' While playing, only play/pause, OK and Cancel stay usable.
            cmdRecord.Enabled = False
            cmdOpen.Enabled = False
            cmdHelp.Enabled = False
            cmdStart.Enabled = False
            cmdEnd.Enabled = False
        Else
            'paused mode
            cmdPlay.Image = ImageList.Images.Item(PIC_ID_READ)
            ToolTip1.SetToolTip(cmdPlay, GetMsg(8662))
            cmdRecord.Enabled = True
            cmdOpen.Enabled = True
            cmdHelp.Enabled = True
            cmdStart.Enabled = True
            cmdEnd.Enabled = True
        End If

    End Sub

    Private Sub SetRecordState(ByVal bRecording As Boolean)
        If bRecordingSound = bRecording Then Exit Sub

        bRecordingSound = bRecording
        If bRecordingSound = True Then
            'recording mode
            cmdRecord.Image = ImageList.Images.Item(PIC_ID_STOP)
            Me.ToolTip1.SetToolTip(Me.cmdRecord, GetMsg(8664))
            ' While recording, only the record/stop, OK and Cancel buttons stay usable.
            cmdPlay.Enabled = False
            cmdOpen.Enabled = False
            cmdHelp.Enabled = False
            cmdStart.Enabled = False
            cmdEnd.Enabled = False
        Else
            'stop recording mode
            cmdRecord.Image = ImageList.Images.Item(PIC_ID_RECORD)
            Me.ToolTip1.SetToolTip(Me.cmdRecord, GetMsg(8663))
            cmdPlay.Enabled = True
            cmdOpen.Enabled = True
            cmdHelp.Enabled = True
            cmdStart.Enabled = True
            cmdEnd.Enabled = True
        End If

    End Sub

    Private Sub cmdRecord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRecord.Click

        ' Any press of record, start or stop, marks the sound as changed.
        SoundModified = True
        If bRecordingSound = True Then
            StopRecordingSound()
        Else
            StartRecordingSound()
            ' ClearStatusDisplay runs only when recording starts, not when it stops.
            ClearStatusDisplay()
        End If

    End Sub

    Private Sub StartRecordingSound()

        SetRecordState(True)
        With MMControl1
            .Command = "Stop"
            ' Seeking to the end makes the new recording follow whatever sound is already loaded.
            .Command = "Next"
            .Command = "Record"
        End With

    End Sub

    Private Sub StopRecordingSound()

        ' Button state is reset before the stop command; StatusUpdate would reset it again on
        ' seeing the stopped mode.
        SetRecordState(False)

        MMControl1.Command = "Stop"

    End Sub

    Private Sub cmdStart_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdStart.Click

        ' Prev seeks to the start of the sound and Next to its end.
        MMControl1.Command = "Prev"

    End Sub

    Private Sub cmdEnd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEnd.Click

        MMControl1.Command = "Next"

    End Sub

    Private Sub LoadDesignerText()
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        cmdOpen.Text = GetMsg(8656)
        cmdHelp.Text = GetMsg(1002)
        lblEnd.Text = GetMsg(8654)
        Me.Text = GetMsg(5329)
        ToolTip1.SetToolTip(cmdEnd, GetMsg(8668))
        ToolTip1.SetToolTip(cmdStart, GetMsg(8669))
        ToolTip1.SetToolTip(cmdCancel, GetMsg(7652))
        ToolTip1.SetToolTip(cmdOK, GetMsg(8249))
        ToolTip1.SetToolTip(cmdOpen, GetMsg(8431))
        ' InjectBoundsIntoWinForm runs after all texts are set.
        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmWAV_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        loadForm()

    End Sub

    Private Sub frmWAV_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        ' Errors are ignored here because the device may already be closed.
        On Error Resume Next
        MMControl1.Command = "Close"
        AutoPlay = False

    End Sub

    ''' <summary>
    ''' For a note played while reading, completion closes the device, deletes the auto-kill file if
    ''' one is named, fires SoundReadingFinishedEvent and closes this form; otherwise nothing
    ''' happens.
    ''' </summary>
    Private Sub MMControl1_Done(ByVal eventSender As System.Object, ByVal eventArgs As AxMCI.DmciEvents_DoneEvent) Handles MMControl1.Done
        On Error GoTo ErrHandler

        'This code sends control back to the program proper
        If bPlayWhileReading Then
            If sAutoKillFileName <> "" Then
                With MMControl1
                    ' The device is closed first so that it no longer has the file open when
                    ' SafeKill deletes it.
                    .Command = "Close"
                End With
                SafeKill(sAutoKillFileName)
                sAutoKillFileName = ""
            End If
            SoundReadingFinishedEvent()
            bPlayWhileReading = False
            Me.Close()
        End If
        Exit Sub
ErrHandler:
        ' Any error is asserted and execution resumes at the next statement, so the remaining
        ' clean-up still runs.
        Assert(False, "frmWAV::MMControl1_Done()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Runs every UpdateInterval (50 ms) while the device is open and keeps the ruler and button
    ''' states in step with the device mode.
    ''' </summary>
    Private Sub MMControl1_StatusUpdate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MMControl1.StatusUpdate
        Dim iNewPosition As Integer
        With MMControl1
            ' Paused, ready or not open all mean nothing is running, so both play and record
            ' states are cleared.
            If (.Mode = MCI.ModeConstants.mciModePause) Or _
                (.Mode = MCI.ModeConstants.mciModeReady) Or _
                (.Mode = MCI.ModeConstants.mciModeNotOpen) Then
                SetPlayState(False)
                SetRecordState(False)
            Else
                ' While recording, the old end marker is out of date, so it is hidden until the
                ' device stops.
                If (.Mode = MCI.ModeConstants.mciModeRecord) And _
                    lsLengthMarker.Visible = True Then
                    ChangeLineStructVisibility(pctIndex, lsLengthMarker, False)
                End If
                If .Mode = MCI.ModeConstants.mciModeStop Then
                    SetPlayState(False)
                    SetRecordState(False)
                    ' On stop, the end marker moves to the new length, e.g. 45000 ms at 400/60000
                    ' px per ms is x = 300.
                    If .Length > 0 Then
                        iNewPosition = BorderCheck(.Length * RelPosMultiplier)
                        If lsLengthMarker.X1 <> iNewPosition Then
                            MoveLineStruct(pctIndex, lsLengthMarker, iNewPosition, -1, iNewPosition, -1)
                            If lsLengthMarker.Visible = False Then
                                ChangeLineStructVisibility(pctIndex, lsLengthMarker, True)
                            End If
                        End If
                    End If
                End If
                'Check against max length for recording
                If (LengthOverride = False) And (.Position >= gSoundMaxLength * UnitMultiplier) Then
                    SetPlayState(False)
                    SetRecordState(False)
                    .Command = "Stop"
                    cmdRecord.Enabled = False
                End If
                ' The index line follows the position and is clamped by BorderCheck so it stays
                ' visible.
                iNewPosition = .Position * RelPosMultiplier
                iNewPosition = BorderCheck(iNewPosition)
                If lsIndex.X1 <> iNewPosition Then
                    MoveLineStruct(pctIndex, lsIndex, iNewPosition, -1, iNewPosition, -1)
                End If
            End If
        End With 'MMControl1
    End Sub

    Private Sub OpenWavFile()
        On Error GoTo ErrHandler
        Dim MyFileName As String
        Dim DlgTitle As String
        Dim DispBuffer As String
        Dim MyType As Integer
        Dim MyDefault As Integer

        ' Check changes
        If MMControl1.Length > 0 Then
            DlgTitle = GetMsg(8657)
            DispBuffer = ""
            MyType = MB_YESNO
            MyDefault = MB_ICONINFORMATION
            Select Case DALNELIOBox(DlgTitle, DispBuffer, MyType, MyDefault, False, Me.Handle.ToInt32())
                Case MsgBoxResult.No
                    Exit Sub
            End Select
        End If

        'set the dialog box properties
        MyFileName = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, GetMsg(8666), 0, "", CurDir)

        ' if the user selects a file then open
        If MyFileName = "" Then
            Exit Sub
        End If
        'Create a wrap, and see if you can open the resultant file
        If FileExists(MyFileName) Then
            SoundModified = True
            With MMControl1
                ' Scale and recording are reset to the normal limit before opening, so a short
                ' file after a long one uses the standard ruler.
                LengthOverride = False
                lblEnd.Text = CStr(gSoundMaxLength)
                RelPosMultiplier = pctIndex.Width / (gSoundMaxLength * UnitMultiplier)
                cmdRecord.Enabled = True
                .Command = "Close"
                .FileName = MyFileName
                .Command = "Open"
                ' For a file longer than the limit, No reopens a fresh working file; any other
                ' answer rescales the ruler to the file length, e.g. 90000 ms gives an end label
                ' of 90, and disables recording.
                If .Length > gSoundMaxLength * UnitMultiplier Then
                    DlgTitle = GetMsg(8665) & .FileName & GetMsg(8651) & gSoundMaxLength & GetMsg(8650)
                    DispBuffer = ""
                    MyType = MB_YESNO
                    MyDefault = MB_ICONQUESTION
                    Select Case DALNELIOBox(DlgTitle, DispBuffer, MyType, MyDefault, False, Me.Handle.ToInt32())
                        Case MsgBoxResult.No
                            OpenWorkingFile()
                            Exit Sub
                        Case Else
                            LengthOverride = True
                            lblEnd.Text = CStr(CShort(.Length / UnitMultiplier))
                            RelPosMultiplier = pctIndex.Width / .Length
                            cmdRecord.Enabled = False
                    End Select
                End If
            End With
            UpdateCaption(MyFileName)
        End If

        Exit Sub
' Any error in the open falls through to here and is reported; if the device was left closed,
' the working file is reopened.
ErrHandler:
        DALNELIOBox(Err.Description, "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())
        If MMControl1.Mode = MCI.ModeConstants.mciModeNotOpen Then
            OpenWorkingFile()
            SoundModified = False
        End If
    End Sub

    Private Sub SaveWAVFile()
        With MMControl1
            ' Unless a fresh working file is loaded, the sound is saved under a new unused
            ' temporary name instead of over the file that was opened.
            If CurrentFileName <> UntitledFileName Then .FileName = GetWorkingFileName()
            .Command = "Save"
            ' The name actually written is kept so cmdOK can pass it back through AnnFileName.
            CurrentFileName = .FileName
        End With
    End Sub

    ''' <summary>
    ''' Replaces the loaded sound with a new empty file at an unused temporary path and marks it as
    ''' untitled.
    ''' </summary>
    Private Sub OpenWorkingFile()

        With MMControl1
            .Command = "Close"
            .FileName = GetWorkingFileName()
            .Command = "Open"
        End With
        UpdateCaption(UntitledFileName)

    End Sub

    Private Sub UpdateCaption(ByVal FileName As String)

        CurrentFileName = FileName

    End Sub

    ''' <summary>
    ''' Returns the first free temporary name: KESTEMP.WAV, then KESTEMP1.WAV, KESTEMP2.WAV and so
    ''' on.
    ''' </summary>
    Private Function GetWorkingFileName() As String
        Dim TempName As String
        Dim i As Short

        TempName = gTempPath & "\KESTEMP.WAV"
        i = 0
        Do While FileExists(TempName) = True
            i = i + 1
            TempName = gTempPath & "\KESTEMP" & CStr(i) & ".WAV"
        Loop

        GetWorkingFileName = TempName

    End Function
    ''' <summary>
    ''' Clamps an x position to 5 pixels inside each edge of pctIndex; with width 400, 0 gives 5 and
    ''' 398 gives 395.
    ''' </summary>
    Private Function BorderCheck(ByVal Position As Integer) As Integer
        If Position < 5 Then Return 5
        If Position > pctIndex.Width - 5 Then Return pctIndex.Width - 5

        Return Position
    End Function

    Private Sub pctIndex_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pctIndex.Paint
        Dim i As Short

        DrawLineStruct(e.Graphics, lsScale)
        For i = 0 To 8
            DrawLineStruct(e.Graphics, lsHash(i))
        Next
        ' Index and length marker are drawn last so they sit on top of the scale and tick marks.
        DrawLineStruct(e.Graphics, lsIndex)
        DrawLineStruct(e.Graphics, lsLengthMarker)
    End Sub

    ''' <summary>
    ''' Called from the Load handler; resets the states, builds the ruler lines, configures the
    ''' device, then either auto-plays AnnFileName or opens a working file.
    ''' </summary>
    Public Sub loadForm()
        Dim iPageMarker As Integer
        Dim tempHashMark As Integer
        Dim tempHashSpacing As Integer
        Dim tempHashTop As Integer
        Dim tempHashBottom As Integer
        Dim i As Short

        ' Both flags start False and the setters exit early on no change, so these calls leave the
        ' flags and buttons as they are.
        SetPlayState(False)
        SetRecordState(False)

        RelPosMultiplier = pctIndex.Width / (gSoundMaxLength * UnitMultiplier)
        'Build Progress Structure
        With lsIndex
            .Wid = 3
            .Clr = Color.Red
            .X1 = 0
            .X2 = .X1
            .Y1 = 0
            .Y2 = pctIndex.Height
            .Visible = True
        End With

        'Build Length Marker (Used During Recording)
        With lsLengthMarker
            .Wid = 3
            .Clr = Color.Black
            .X1 = 0
            .X2 = .X1
            .Y1 = 0
            .Y2 = pctIndex.Height
            .Visible = False
        End With

        'Build main scale
        With lsScale
            .Wid = 2
            .Clr = Color.Black
            .X1 = 0
            .X2 = pctIndex.Width
            .Y1 = 15
            .Y2 = .Y1
            .Visible = True
        End With

        'Build Hash Array
        'HashSpacing is the space (in X pixels) between each hash.
        tempHashSpacing = pctIndex.Width / 10
        tempHashMark = tempHashSpacing
        tempHashTop = 6
        tempHashBottom = 22
        'Set properties of hash structures
        For i = 0 To 8
            'build structures
            With lsHash(i)
                .Wid = 2
                .Clr = Color.Black
                .X1 = tempHashMark
                .X2 = .X1
                .Y1 = tempHashTop
                .Y2 = tempHashBottom
                .Visible = True
            End With
            tempHashMark = tempHashMark + tempHashSpacing
        Next

        lblEnd.Text = CStr(gSoundMaxLength)
        LengthOverride = False

        ' Wait makes each command finish before the next line runs, which the command sequences in
        ' this form depend on; milliseconds matches UnitMultiplier.
        With MMControl1
            .Notify = False
            .Wait = True
            .Shareable = False
            .DeviceType = "WaveAudio"
            .TimeFormat = MCI.FormatConstants.mciFormatMilliseconds
            .UpdateInterval = 50
        End With

        SoundSaved = False
        SoundModified = False

        'Auto Playing the Voice Note
        ' Note: AnnFileName is either
        'a) a blank string, meaning no voice note exists (it's a new annotation)
        'b) or AnnFileName is the file name of an audio file being read.  This is handled in a hack in the frmMain.frmCl1Popup_Selected sub as well
        'as a kludge here to handle the hack.
        If AutoPlay Then
            MyCaption = GetMsg(8659)
            'Compare the file to null to skip the case where the file name is a blank string
            If (Len(AnnFileName) <> 0) And (FileExists(AnnFileName)) Then
                'Verify Existence of this file
                'CR 9054
                'hide the MMControl
                With MMControl1
                    .Visible = False
                    .Command = "Close"
                    .FileName = AnnFileName
                    .Command = "Open"
                    UpdateCaption(AnnFileName)
                    ' A note longer than the limit gets the same rescaling as in OpenWavFile, but
                    ' recording is not disabled here.
                    If .Length > gSoundMaxLength * UnitMultiplier Then
                        LengthOverride = True
                        lblEnd.Text = CStr(CShort(.Length / UnitMultiplier))
                        RelPosMultiplier = pctIndex.Width / .Length
                    End If
                    ' The end marker is placed at the file length before play starts, and
                    ' SetPlayState switches the button to pause.
                    iPageMarker = BorderCheck(.Length * RelPosMultiplier)
                    lsLengthMarker.X1 = iPageMarker
                    lsLengthMarker.X2 = iPageMarker
                    lsLengthMarker.Visible = True
                    SetPlayState(True)
                    .Command = "Play"
                End With
            Else
                OpenWorkingFile()
            End If
        Else
            lsLengthMarker.Visible = False
            MyCaption = GetMsg(8652)
            OpenWorkingFile()
        End If

    End Sub

End Class
