' Shows the audio spooler's state in a small window placed at the bottom-left corner of the MDI
' parent. On load it sets its localized texts and builds the job file paths, then reads the
' current-job and pending-jobs files. After that a timer calls ReadCurrentState again every 2.5
' seconds. The progress bar only cycles to show activity. It does not track job progress. Every
' handler sends errors to Assert and then uses Resume Next, so a failing statement is skipped
' instead of stopping the routine.
Option Compare Text
Friend Class frmAudioSpoolerStatus
    Inherits System.Windows.Forms.Form

    Private sPendingPath As String
    Private sCompletedPath As String
    Private sPendingFileName As String
    Private sCurrentFileName As String
    ''' <summary>
    ''' ReadCurrentState splits the current job record on this delimiter and uses the fourth field
    ''' as the job's file path.
    ''' </summary>
    Private Const KMS_FILE_DELIM As String = "|"
    ''' <summary>
    ''' NO_TEXT is shown when there is no current job file, and ERR_TEXT is shown when a job file
    ''' cannot be opened.
    ''' </summary>
    Private NO_TEXT As String = getMsg(1952)
    Private ERR_TEXT As String = getMsg(1953)

    Private Sub LoadSettings()
        On Error GoTo L0

        sPendingPath = GetPendingMP3PathName
        sCompletedPath = GetCompletedMP3PathName
        ' The file names are appended directly to the pending path, so that path must already end
        ' with a separator.
        sCurrentFileName = sPendingPath & "CurrentJob.kms"
        sPendingFileName = sPendingPath & "PendingJobs.kms"
        Exit Sub

L0:
        Assert(False, "frmAudioSpoolerStatus::LoadSettings()")
        Resume Next
    End Sub

    Private Sub ReadCurrentState()
        On Error GoTo L0

        Dim hPendingFile As Short
        Dim hCurrentFile As Short
        Dim sFileRecord As String
        Dim nPending As Integer

        ' A missing current-job file counts as idle: both labels and the bar are reset, and the
        ' pending file is not read.
        If Not FileExists(sCurrentFileName) Then
            lblCurrent.Text = NO_TEXT
            lblPending.Text = NO_TEXT
            pbCurrent.Value = 0
            Exit Sub
        End If

        hCurrentFile = TimedFileOpenForInput(sCurrentFileName)
        If hCurrentFile = -1 Then
            lblCurrent.Text = ERR_TEXT
            lblPending.Text = ERR_TEXT
            pbCurrent.Value = 0
            Exit Sub
        End If

        'Read current job file
        sFileRecord = LineInput(hCurrentFile)
        FileClose(hCurrentFile)

        ' Only the first line of the current-job file is read, and a blank line leaves lblCurrent
        ' with its previous text.
        If Trim(sFileRecord) <> vbNullString Then
            'Only the base name is displayed
            lblCurrent.Text = GetFileNameFromPath(Piece(sFileRecord, KMS_FILE_DELIM, 4))
        End If

        ' If this open fails, only the pending label shows the error, and the current job label
        ' keeps its value.
        hPendingFile = TimedFileOpenForInput(sPendingFileName)
        If hPendingFile = -1 Then
            lblPending.Text = ERR_TEXT
        Else
            nPending = 0
            ' Count each non-empty record
            Do While Not EOF(hPendingFile)
                sFileRecord = LineInput(hPendingFile)
                If Trim(sFileRecord) <> vbNullString Then
                    nPending = nPending + 1
                End If
            Loop

            FileClose(hPendingFile)
            lblPending.Text = CStr(nPending)
        End If

        ' Each call adds 10 until the value reaches 100, and the next call resets it to 0, so one
        ' sweep takes 11 refreshes (about 27.5 seconds).
        If pbCurrent.Value >= 100 Then
            pbCurrent.Value = 0
        Else
            pbCurrent.Value = pbCurrent.Value + 10
        End If
        Exit Sub

L0:
        Assert(False, "frmAudioSpoolerStatus::ReadCurrentState()")
        Resume Next
    End Sub

    Private Sub cmdAdvanced_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdvanced.Click
        On Error GoTo L0

        ' ShowDialog blocks, so this form stays hidden until the spooler dialog closes and is then
        ' closed itself.
        Me.Hide()
        frmMP3Spooler.ShowDialog()
        Me.Close()

        Exit Sub

L0:
        Assert(False, "frmAudioSpoolerStatus::cmdAdvanced_Click()")
        Resume Next
    End Sub

    Private Sub LoadDesignerText()
        Me.cmdAdvanced.Text = getMsg(1950)
        Me.Label2.Text = getMsg(1956)
        Me.lblCurrent.Text = getMsg(1951)
        Me.Label1.Text = getMsg(1955)
        Me.Text = getMsg(1954) 'Audio Spooler Status
        Me.ToolTip1.SetToolTip(Me.cmdAdvanced, GetMsg(6530))
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmAudioSpoolerStatus_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo L0
        LoadDesignerText()
        ' The timer stays off during setup, so no tick can read files before LoadSettings has set
        ' their paths.
        tmrRefresh.Enabled = False

        ' For example, a parent with Top 0 and Height 800 and this form with Height 150 gives Top
        ' 625, which places the form 25 pixels above the parent's bottom edge.
        Dim lTop As Integer = gMDIParent.Top + gMDIParent.Height - Me.Height - 25

        Me.Top = lTop
        Me.Left = gMDIParent.Left

        LoadSettings()
        ReadCurrentState()

        ' Just before exiting - enable the timer
        tmrRefresh.Interval = 2500
        tmrRefresh.Enabled = True

        Exit Sub

L0:
        Assert(False, "frmAudioSpoolerStatus::Form_Load()")
        Resume Next
    End Sub

    Private Sub tmrRefresh_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRefresh.Tick
        On Error GoTo L0

        ReadCurrentState()

        Exit Sub

L0:
        Assert(False, "frmAudioSpoolerStatus::tmrRefresh_Timer()")
        Resume Next
    End Sub
End Class
