' Lets the user view and change the two folders for pending and completed audio jobs. On load, the
' stored paths fill the labels, and the job-file names are built from them. The Change buttons
' check those job files for non-blank lines and warn before a change. They then browse for a
' folder, append a trailing backslash, create the folder if needed and update only the label. OK
' compares the labels with the values captured at load, asks for confirmation if they differ, and
' saves both paths. Option Compare Text makes these comparisons ignore case.
Option Compare Text

Partial Friend Class frmAudioFilePaths
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Paths as read at load; cmdOK_Click compares the labels against these to detect edits.
    ''' </summary>
    Private sPendingPath As String
    Private sCompletedPath As String

    ''' <summary>
    ''' Built once at load from the stored paths, not the labels, so a folder picked in this dialog
    ''' does not change which job files are checked.
    ''' </summary>
    Private sPendingFileName As String
    Private sCurrentFileName As String
    Private sCompletedFileName As String

    Private Const KMS_FILE_DELIM As String = "|"

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click

        On Error GoTo LocalError

        Me.Close()
        Exit Sub
LocalError:
        ' Resume Next continues with the statement after the one that failed, once the assertion
        ' has reported the handler name.
        Assert(False, "frmAudioFilePaths::cmdCancel_Click()")
        Resume Next

    End Sub


    Private Sub cmdChangeCompleted_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangeCompleted.Click

        On Error GoTo LocalError

        Dim sPath As String

        ' Only the completed-jobs file is checked; if it is missing or has only blank lines, there
        ' is no prompt.
        If Me.CompletedJobsExist Then
            ' Answering No leaves the completed path unchanged.
            If DALNELIOBox(GetMsg(1916), GetMsg(1911), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                Exit Sub
            End If
        End If

        sPath = ""
        ' An empty result means the browse was cancelled, so the label keeps its current value.
        sPath = BrowseForPath(Me.Handle.ToInt32)
        If sPath = "" Then Exit Sub
        ' Ensures the path ends in a separator, e.g. "C:\Audio" becomes "C:\Audio\".
        If Microsoft.VisualBasic.Right(sPath, 1) <> "\" Then sPath = sPath & "\"
        If Not DirExists(sPath) Then
            ' If the folder cannot be created, a message is shown, but the label is still set to
            ' the chosen path.
            If Not CreateDirectory(sPath) Then
                DALNELIOBox(String.Format(GetMsg(10164), sPath), "NADANADA", MB_OK, -1, False, Me.Handle.ToInt32)
            End If
        End If
        lblCompletedPath.Text = sPath
        Exit Sub
LocalError:
        Assert(False, "frmAudioFilePaths::cmdChangeCompleted_Click()")
        Resume Next

    End Sub


    Private Sub cmdChangePending_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdChangePending.Click

        On Error GoTo LocalError

        Dim sPath As String

        ' A current job takes precedence, so pending jobs are checked only when there is no
        ' current job, and the user sees at most one warning.
        If CurrentJobExists() Then
            If DALNELIOBox(GetMsg(1918), GetMsg(1912), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                Exit Sub
            End If
        Else
            If PendingJobsExist() Then
                If DALNELIOBox(GetMsg(1917), GetMsg(1912), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                    Exit Sub
                End If
            End If
        End If


        sPath = BrowseForPath(Me.Handle.ToInt32)
        If sPath = "" Then Exit Sub
        If Microsoft.VisualBasic.Right(sPath, 1) <> "\" Then sPath = sPath & "\"
        If Not DirExists(sPath) Then
            If Not CreateDirectory(sPath) Then
                DALNELIOBox(String.Format(GetMsg(10164), sPath), "NADANADA", MB_OK, -1, False, Me.Handle.ToInt32)
            End If
        End If
        lblPendingPath.Text = sPath
        Exit Sub
LocalError:
        Assert(False, "frmAudioFilePaths::cmdChangePending_Click()")
        Resume Next

    End Sub


    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        On Error GoTo LocalError

        Dim sTopic As String
        sTopic = "dboxes/file_menu/db_audio_file_paths"
        HelpTopic(sTopic)
        Exit Sub
LocalError:
        Assert(False, "frmAudioFilePaths::cmdHelp_Click()")
        Resume Next

    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click

        On Error GoTo LocalError

        ' Under Option Compare Text, paths that differ only in case count as unchanged. Answering
        ' No keeps the dialog open with the edits intact.
        If sPendingPath <> lblPendingPath.Text Or sCompletedPath <> lblCompletedPath.Text Then
            If DALNELIOBox(GetMsg(1908), GetMsg(1023), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                Exit Sub
            End If
        End If

        ' The only place the paths are saved; Cancel and the Change buttons never save them.
        SetPendingMP3PathName(lblPendingPath.Text)
        SetCompletedMP3PathName(lblCompletedPath.Text)
        Me.Close()

        Exit Sub
LocalError:
        Assert(False, "frmAudioFilePaths::cmdOK_Click()")
        Resume Next

    End Sub

    Private Sub LoadDesignerText()
        fraCompleted.Text = GetMsg(1909)
        lblCompletedPath.Text = GetMsg(1902)
        fraPending.Text = GetMsg(1910)
        cmdChangePending.Text = GetMsg(1907)
        cmdChangeCompleted.Text = GetMsg(1906)
        lblPendingPath.Text = GetMsg(1903)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        cmdHelp.Text = GetMsg(1002)
        Text = GetMsg(1904)

        InjectBoundsIntoWinForm(Me)
    End Sub


    Private Sub frmAudioFilePaths_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo LocalError

        LoadDesignerText()

        ' Replaces the placeholder captions that LoadDesignerText put in both labels.
        sPendingPath = GetPendingMP3PathName
        lblPendingPath.Text = sPendingPath
        sCompletedPath = GetCompletedMP3PathName
        lblCompletedPath.Text = sCompletedPath

        ' Names are joined to the stored path with no separator added.
        sCurrentFileName = sPendingPath & "CurrentJob.kms"
        sPendingFileName = sPendingPath & "PendingJobs.kms"
        sCompletedFileName = sCompletedPath & "CompletedJobs.kms"
        Exit Sub
LocalError:
        Assert(False, "frmAudioFilePaths::Form_Load()")
        Resume Next

    End Sub

#Region "Job File Checks"
    Private Function CurrentJobExists() As Boolean

        On Error GoTo LocalError


        Dim nFileNum As Short
        Dim sRecord As String


        ' Returns False when the file cannot be opened (-1). Only the first line is read, so a
        ' first line of spaces means no current job, even if later lines have text.
        CurrentJobExists = False
        nFileNum = TimedFileOpenForInput(sCurrentFileName)
        If nFileNum = -1 Then
            Exit Function
        End If

        sRecord = LineInput(nFileNum)
        FileClose(nFileNum)
        If Trim(sRecord) <> "" Then
            CurrentJobExists = True
        End If
        Exit Function

LocalError:
        Assert(False, "frmAudioFilePaths::CurrentJobExists()")
        Resume Next

    End Function


    Private Function PendingJobsExist() As Boolean

        On Error GoTo LocalError

        Dim nFileNum As Short
        Dim sRecord As String


        PendingJobsExist = False
        nFileNum = TimedFileOpenForInput(sPendingFileName)
        If nFileNum = -1 Then Exit Function

        ' Returns True at the first non-blank line and closes the file before leaving. A file of
        ' only blank lines, or an empty file, gives False.
        Do While Not EOF(nFileNum)
            sRecord = LineInput(nFileNum)
            If Trim(sRecord) <> "" Then
                FileClose(nFileNum)
                PendingJobsExist = True
                Exit Function
            End If
        Loop

        FileClose(nFileNum)

        Exit Function

LocalError:

        Assert(False, "frmAudioFilePaths::PendingJobsExist()")
        Resume Next

    End Function


    Private Function CompletedJobsExist() As Boolean

        On Error GoTo LocalError

        Dim nFileNum As Short
        Dim sRecord As String

        CompletedJobsExist = False
        nFileNum = TimedFileOpenForInput(sCompletedFileName)
        If nFileNum = -1 Then Exit Function

        ' Same scan as PendingJobsExist, but on the completed-jobs file built from the completed
        ' path.
        Do While Not EOF(nFileNum)
            sRecord = LineInput(nFileNum)
            If Trim(sRecord) <> "" Then
                FileClose(nFileNum)
                CompletedJobsExist = True
                Exit Function
            End If
        Loop

        FileClose(nFileNum)
        Exit Function
LocalError:
        Assert(False, "frmAudioFilePaths::CompletedJobsExist()")
        Resume Next

    End Function
#End Region
End Class
