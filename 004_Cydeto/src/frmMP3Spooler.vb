Option Compare Text

Imports VB = Microsoft.VisualBasic
Imports Cydeto.TextBoxModule
Imports Cydeto.HelpModule
Imports Cydeto.fileModule
Imports Cydeto.OCR
Imports Cydeto.ZipFile

''' <summary>
''' Shows the three spool control files as lists. Current and pending jobs come from the pending
''' folder, completed jobs from the completed folder, one row per "|"-separated line. Option Compare
''' Text makes every string comparison in this file ignore case, including the FAILED check and the
''' placeholder checks.
''' </summary>
Friend Class frmMP3Spooler
    Inherits System.Windows.Forms.Form

    Private sPendingPath As String
    Private sCompletedPath As String
    Private sPendingFileName As String
    Private sCurrentFileName As String
    Private sCompletedFileName As String
    Private PendingFileLines() As String
    Private CurrentFileLines() As String
    Private CompletedFileLines() As String
    ''' <summary>
    ''' Fields in the control files are separated by this character. The Split calls and the rebuilt
    ''' entries use the literal "|" directly, so both must stay in step with this value.
    ''' </summary>
    Private Const KMS_FILE_DELIM As String = "|"
    Private Const FILE_TYPE_PENDING As Short = 0
    Private Const FILE_TYPE_CURRENT As Short = 1
    Private Const FILE_TYPE_COMPLETED As Short = 2
    ''' <summary>
    ''' Placeholder shown as the only row when a list has no jobs. The click handlers compare the
    ''' clicked row's text against these values to keep the row buttons off.
    ''' </summary>
    Private NO_CURRENT_TEXT As String = LocaleModule.GetMsg(6523) '"No Jobs in Queueu"
    Private NO_PENDING_TEXT As String = LocaleModule.GetMsg(6523) '"No Jobs in Queueu"
    Private NO_COMPLETED_TEXT As String = LocaleModule.GetMsg(6523) '"No Jobs in Queueu"
    Private Const LIST_TOP As Short = 0
    Private Const LIST_BOTTOM As Short = 1
    Private Const OPEN_REASON_INPUT As Short = 0

    Private Const CWDATE As Short = 66 'width of Date column in ListView
    Private Const CWTIME As Short = 58 'width of Time column in ListView
    Private Const CWFILE As Short = 140 'width of File Name column in ListView

    ''' <summary>
    ''' Holds each non-empty pending line as read (trimmed), in file order. The pending buttons look
    ''' up the focused row's index here, so this list must be cleared and refilled together with
    ''' lvPending.
    ''' </summary>
    Private pendingSpoolFileFullItems As New System.Collections.Generic.List(Of String)

#Region "Button & ListView Handlers"
    Private Sub cmdClearCompleted_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClearCompleted.Click
        On Error GoTo EventErr

        Dim sMsg, sTitle As String
        Dim nFlags, nReturn As Integer
        Dim bSilent As Boolean

        sMsg = LocaleModule.GetMsg(6524) '"Deleting all completed jobs."
        sTitle = LocaleModule.GetMsg(6539) '"Confirm delete"
        nFlags = MB_YESNO
        bSilent = False
        nReturn = ttsModule.DALNELIOBox(sMsg, sTitle, nFlags, MB_ICONQUESTION, bSilent, Me.Handle.ToInt32)

        ' Only No cancels. Any other value goes ahead.
        If nReturn = IDNO Then Exit Sub

        WaitPointers()
        ' Removes the whole completed control file. The display is refreshed only when the delete
        ' succeeds; otherwise a message is shown and the old rows stay.
        If Not TimedFileDelete(sCompletedFileName) Then
            sTitle = LocaleModule.GetMsg(6545) '"File Delete Failed"
            sMsg = "" '"Delete completed job failed."
            nFlags = MB_OK
            ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        Else
            RefreshDisplay()
        End If
        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdClearCompleted_Click()")
        Resume Next
    End Sub

    Private Sub cmdDelCompleted_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelCompleted.Click
        On Error GoTo EventErr

        'Deletes the selected entry in the completed spool control file.
        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

        Dim sEntry As String
        Dim sMsg, sTitle As String
        Dim nFlags, nReturn As Integer
        Dim bSilent As Boolean

        sTitle = LocaleModule.GetMsg(6525) '"Delete Complete Job"
        sMsg = LocaleModule.GetMsg(6540) '"Deleting selected completed job."
        nFlags = MB_YESNO
        bSilent = False
        nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONQUESTION, bSilent, Me.Handle.ToInt32)
        ' Returning here leaves all four row buttons disabled until a row is clicked again. It
        ' also skips WaitPointers, so no ActivePointers is needed.
        If nReturn = IDNO Then Exit Sub

        WaitPointers()
        'Format item to be deleted correctly
        sEntry = lvCompleted.FocusedItem.Text & "|"
        ' The list holds file names without folders (see ParseFileName). The pending and completed
        ' folder paths are put back in front of them to rebuild the stored line that DeleteEntry
        ' has to match.
        sEntry = sEntry & lvCompleted.FocusedItem.SubItems.Item(1).Text & "|"
        sEntry = sEntry & sPendingPath
        sEntry = sEntry & lvCompleted.FocusedItem.SubItems.Item(2).Text & "|"
        sEntry = sEntry & sCompletedPath
        sEntry = sEntry & lvCompleted.FocusedItem.SubItems.Item(3).Text & "|"
        sEntry = sEntry & lvCompleted.FocusedItem.SubItems.Item(4).Text
        If lvCompleted.FocusedItem.SubItems.Item(5).Text <> "" Then
            sEntry = sEntry & "|" & lvCompleted.FocusedItem.SubItems.Item(5).Text
        End If
        'do the deleteing
        DeleteEntry(sCompletedFileName, sEntry)
        'refresh the listview
        RefreshDisplay()
        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdDelCompleted_Click()")
        Resume Next
    End Sub

    Private Sub cmdDelPending_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelPending.Click
        On Error GoTo EventErr

        Dim sEntry As String
        Dim nFileCounter As Integer
        Dim sPhysicalPath As String
        Dim sMsg, sTitle As String
        Dim nFlags, nReturn As Integer
        Dim bSilent As Boolean

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

        sTitle = LocaleModule.GetMsg(6526) '"Delete Pending Job"
        sMsg = LocaleModule.GetMsg(6541) '"Deleting selected pending job."
        nFlags = MB_YESNO
        bSilent = False
        nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONQUESTION, bSilent, Me.Handle.ToInt32)

        ' Returning here leaves the row buttons disabled until a row is clicked again.
        If nReturn = IDNO Then Exit Sub
        WaitPointers()

        'convert the pending disk file into an array of file names
        'Use the array order to find the file name in pendingspoolfileitems collection
        'this file name holds the complete  string of info for this item, as appears in conrtrol file

        nFileCounter = lvPending.FocusedItem.Index
        If nFileCounter < 0 Then
            Exit Sub
        End If

        'Our file names with physical paths
        sEntry = pendingSpoolFileFullItems.Item(nFileCounter)

        'Pending deletions also have associated filenames which needs to be deleted also
        DeleteEntry(sPendingFileName, sEntry)
        ' SubItems(2) is the input file column and holds only the file name, so the pending folder
        ' is added to reach the file on disk. The control file entry was removed first, so the job
        ' leaves the queue even if this file delete fails.
        sPhysicalPath = sPendingPath & lvPending.FocusedItem.SubItems.Item(2).Text

        'pick up the file name and delete the actual file name.
        If Not TimedFileDelete(sPhysicalPath) Then
            sTitle = LocaleModule.GetMsg(6545) '"File Delete Failed"
            sMsg = "" '"Delete completed job failed."
            nFlags = MB_OK
            ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        Else
            RefreshDisplay()
        End If
        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdDelPending_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Removes the line equal to sEntry from sFileName. A failure is reported to the user and not
    ''' raised, so callers carry on afterwards.
    ''' </summary>
    Private Sub DeleteEntry(ByVal sFileName As String, ByVal sEntry As String)
        On Error GoTo EventErr
        Dim bNoErr As Boolean
        Dim cFile As KUtils.KSpoolFileManager

        cFile = New KUtils.KSpoolFileManager
        bNoErr = cFile.DeleteTextEntryFromFile(sFileName, sEntry)
        If Not bNoErr Then
            Dim sMsg, sTitle As String
            Dim nFlags, nReturn As Integer
            Dim bSilent As Boolean
            sTitle = LocaleModule.GetMsg(6545) '"File Delete Failed"
            sMsg = "" '"Delete completed job failed."
            nFlags = MB_OK
            nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONINFORMATION, bSilent, Me.Handle.ToInt32)
        End If

EventExit:
        Exit Sub
EventErr:
        Call Assert(False, "frmMP3Spooler::DeleteEntry()")
        Resume Next
    End Sub

    Private Sub cmdDone_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDone.Click
        On Error GoTo EventErr

        Me.Close()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdDone_Click()")
        Resume Next
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Call HelpTopic("dboxes/file_menu/db_audio_mon")
    End Sub

    Private Sub cmdPendingTop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPendingTop.Click
        On Error GoTo EventErr

        Dim sEntry As String
        Dim nFileCounter As Integer
        Dim sMsg, sTitle As String
        Dim nFlags, nReturn As Integer
        Dim bSilent As Boolean

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

        sTitle = LocaleModule.GetMsg(6528) '"Move Pending Job to Top"
        sMsg = LocaleModule.GetMsg(6543) '"Moving selected pending job to top."
        nFlags = MB_YESNO
        bSilent = False
        nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONQUESTION, bSilent, Me.Handle.ToInt32)

        ' Returning here leaves the row buttons disabled until a row is clicked again.
        If nReturn = IDNO Then Exit Sub
        WaitPointers()

        'Convert the pending disk file into an array of file names
        'Use the array order to find the file name in pendingspoolfileitems collection
        'This file name holds the complete string of info for this item, as appears in control file

        nFileCounter = lvPending.FocusedItem.Index
        If nFileCounter < 0 Then Exit Sub
        'Our file names with physical paths
        sEntry = pendingSpoolFileFullItems.Item(nFileCounter)

        'do the deleteing
        MovePendingJob(sEntry, LIST_TOP)

        'Refresh the listview
        RefreshDisplay()
        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdPendingTop_Click()")
        Resume Next
    End Sub

    Private Sub cmdPendingBottom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPendingBottom.Click
        On Error GoTo EventErr

        Dim sEntry As String
        Dim nFileCounter As Integer
        Dim sMsg, sTitle As String
        Dim nFlags, nReturn As Integer
        Dim bSilent As Boolean

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

        sTitle = LocaleModule.GetMsg(6527) '"Move Pending Job to Bottom"
        sMsg = LocaleModule.GetMsg(6542) '"Moving selected pending job to bottom."
        nFlags = MB_YESNO
        bSilent = False
        nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONQUESTION, bSilent, Me.Handle.ToInt32)

        ' Returning here leaves the row buttons disabled until a row is clicked again.
        If nReturn = IDNO Then Exit Sub
        WaitPointers()

        'Convert the pending disk file into an array of file names
        'Use the array order to find the file name in pendingspoolfileitems collection
        'This file name holds the complete string of info for this item, as appears in control file

        nFileCounter = lvPending.FocusedItem.Index
        If nFileCounter < 0 Then Exit Sub
        'Our filenames with physical paths
        sEntry = pendingSpoolFileFullItems.Item(nFileCounter)

        'do the deleteing
        MovePendingJob(sEntry, LIST_BOTTOM)

        'Refresh the listview
        RefreshDisplay()
        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::cmdPendingBottom_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Any MoveWhere other than LIST_TOP moves the entry to the end of the pending file. A failure
    ''' shows the same message as a failed delete.
    ''' </summary>
    Private Sub MovePendingJob(ByVal sEntry As String, ByVal MoveWhere As Short)
        On Error GoTo EventErr
        Dim bNoErr As Boolean
        Dim cFile As KUtils.KSpoolFileManager

        cFile = New KUtils.KSpoolFileManager
        If MoveWhere = LIST_TOP Then
            bNoErr = cFile.MoveEntryToTopOfFile(sPendingFileName, sEntry)
        Else
            bNoErr = cFile.MoveEntryToEndOfFile(sPendingFileName, sEntry)
        End If
        If Not bNoErr Then
            Dim sMsg, sTitle As String
            Dim nFlags, nReturn As Integer
            Dim bSilent As Boolean
            sTitle = LocaleModule.GetMsg(6545) '"File Delete Failed"
            sMsg = "" '"Delete completed job failed."
            nFlags = MB_OK
            nReturn = ttsModule.DALNELIOBox(sTitle, sMsg, nFlags, MB_ICONINFORMATION, bSilent, Me.Handle.ToInt32)
        End If

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::MovePendingJob()")
        Resume Next
    End Sub

#End Region

#Region "Display handling functions"
    Private Sub RefreshDisplay()
        On Error GoTo EventErr

        Dim lvwItem As System.Windows.Forms.ListViewItem = Nothing
        Dim iLineCount As Integer
        Dim nLines As Integer
        Dim n As Short
        Dim bCompletedJobs As Boolean
        Dim sLineData() As String

        ' Pending Jobs code ------------------------------------------------------------

        lvPending.Items.Clear()

        'List View Control with File info
        pendingSpoolFileFullItems.Clear()

        ' An empty file name skips the whole section, leaving the list with no rows and no
        ' placeholder.
        If sPendingFileName <> "" Then
            'If the pending file name exists, then read the spooled file into array
            If Not FileExists(sPendingFileName) Then
                lvwItem = lvPending.Items.Add(NO_PENDING_TEXT)
            Else
                ReadInFileData(FILE_TYPE_PENDING, sPendingFileName)

                'Get the number of lines in the array
                nLines = SafeUBound(PendingFileLines)

                ' nLines counts only real lines because element 0 is never used. A missing, empty
                ' or unopenable file gives 0 and shows the placeholder.
                If nLines < 1 Then
                    lvwItem = lvPending.Items.Add(NO_PENDING_TEXT)
                Else
                    'Add the pending jobs to the listview
                    For iLineCount = 1 To nLines
                        'Len > 0 indicates a record is present
                        'Not 0 indicates that this file should be '   displayed
                        If PendingFileLines(iLineCount) <> "" Then
                            pendingSpoolFileFullItems.Add(PendingFileLines(iLineCount))
                            sLineData = PendingFileLines(iLineCount).Split("|")

                            ' Pending and current lines need at least four fields (date, time,
                            ' input, output) to produce a row.
                            If VB.UBound(sLineData) >= 3 Then
                                lvwItem = lvPending.Items.Add(sLineData(0))
                                lvwItem.SubItems.Add(sLineData(1))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(2)))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(3)))
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ' The line arrays are only needed while the list is filled. The raw pending lines live on
        ' in pendingSpoolFileFullItems.
        ReDim PendingFileLines(0)

        ' Current Jobs code ------------------------------------------------------------
        lvCurrent.Items.Clear()

        If sCurrentFileName <> "" Then
            'If the Current file name exists, then read the spooled file into array
            If Not FileExists(sCurrentFileName) Then
                lvwItem = lvCurrent.Items.Add(NO_CURRENT_TEXT)
            Else
                ReadInFileData(FILE_TYPE_CURRENT, sCurrentFileName)

                'Get the number of lines in the array
                nLines = SafeUBound(CurrentFileLines)

                If nLines < 1 Then
                    lvwItem = lvCurrent.Items.Add(NO_CURRENT_TEXT)
                Else
                    'Add the Current jobs to the listview
                    For iLineCount = 1 To nLines
                        'Len > 0 indicates a record is present
                        'Not 0 indicates that this file should be displayed
                        If CurrentFileLines(iLineCount) <> "" Then
                            'List View Control with File info
                            sLineData = CurrentFileLines(iLineCount).Split("|")

                            If VB.UBound(sLineData) >= 3 Then
                                lvwItem = lvCurrent.Items.Add(sLineData(0))
                                lvwItem.SubItems.Add(sLineData(1))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(2)))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(3)))
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ReDim CurrentFileLines(0)

        ' Completed Jobs code ------------------------------------------------------------

        bCompletedJobs = False

        lvCompleted.Items.Clear()

        If sCompletedFileName <> "" Then
            'If the completed file name exists, then read the spooled file into array

            If Not FileExists(sCompletedFileName) Then
                lvwItem = lvCompleted.Items.Add(NO_COMPLETED_TEXT)
            Else
                ReadInFileData(FILE_TYPE_COMPLETED, sCompletedFileName)

                'Get the number of lines in the array
                nLines = SafeUBound(CompletedFileLines)

                If nLines < 1 Then
                    lvwItem = lvCompleted.Items.Add(NO_COMPLETED_TEXT)
                Else
                    ' Set once the completed file has any line, even if no line has enough fields
                    ' to show.
                    bCompletedJobs = True

                    'Add the Completed jobs to the listview
                    For iLineCount = 1 To nLines
                        'Len > 0 indicates a record is present
                        'Not 0 indicates that this file should be displayed
                        If CompletedFileLines(iLineCount) <> "" Then
                            sLineData = CompletedFileLines(iLineCount).Split("|")

                            ' Completed lines need at least six fields. Shorter non-empty lines
                            ' produce no row.
                            If VB.UBound(sLineData) >= 5 Then
                                'List View Control with File info
                                lvwItem = lvCompleted.Items.Add(sLineData(0))
                                lvwItem.SubItems.Add(sLineData(1))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(2)))
                                lvwItem.SubItems.Add(ParseFileName(sLineData(3)))

                                ' The finish date and time are read from the end of the line. With
                                ' upper bound u, n = u - 2 is the third field from the end.
                                n = VB.UBound(sLineData) - 2
                                ' The FAILED check needs at least seven fields. If that field
                                ' reads FAILED, both finish columns show "*". Otherwise the last
                                ' two fields are shown: with 6 fields (u = 5, n = 3) these are
                                ' fields 4 and 5, and with 7 fields and no FAILED they are fields
                                ' 5 and 6.
                                If n > 3 AndAlso sLineData(n) = "FAILED" Then 'Not pre500 entry
                                    lvwItem.SubItems.Add("*")
                                    lvwItem.SubItems.Add("*")
                                Else
                                    n = n + 1

                                    'Fix this, for displaying or not displaying, for deleting whether there
                                    'is a file on the harddrive to delete in the MP3 Output directory with
                                    'this data.
                                    'This is the information to ad the text into the listview from file

                                    lvwItem.SubItems.Add(sLineData(n))
                                    lvwItem.SubItems.Add(sLineData(n + 1))
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        End If

        ReDim CompletedFileLines(0)

        ' Enable/disable code ------------------------------------------------------------
        cmdDelPending.Enabled = False
        ' Clearing the lists drops any selection, so the row actions stay off until the user
        ' clicks a row again.
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False
        cmdClearCompleted.Enabled = bCompletedJobs 'Only enable if there are completed jobs to clear.

EventExit:
        Exit Sub
EventErr:
        Call Assert(False, "frmMP3Spooler::RefreshDisplay()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the text after the last backslash, or the input unchanged when it has none. For
    ''' example, "C:\Spool\job.txt" gives "job.txt", and a trailing backslash gives "".
    ''' </summary>
    Private Function ParseFileName(ByVal sFullPathName As String) As String
        On Error GoTo EventErr

        Dim nLastSlash, nNextLoc As Short

        ParseFileName = sFullPathName
        nLastSlash = 0

        nNextLoc = InStr(1, sFullPathName, "\")
        Do While nNextLoc > 0
            nLastSlash = nNextLoc
            nNextLoc = InStr(nLastSlash + 1, sFullPathName, "\")
        Loop

        If nLastSlash > 0 Then
            ParseFileName = VB.Right(sFullPathName, Len(sFullPathName) - nLastSlash)
        End If

EventExit:
        Exit Function
EventErr:
        Assert(False, "frmMP3Spooler::ParseFileName()")
        Resume Next
    End Function
#End Region

#Region "Form Load/Unload Handlers"
    Private Sub LoadDesignerText()
        cmdHelp.Text = LocaleModule.GetMsg(1002) '"&Help"
        cmdDone.Text = LocaleModule.GetMsg(1005) '"&Done"
        cmdClearCompleted.Text = LocaleModule.GetMsg(6531) '"Cl&ear All"
        cmdDelCompleted.Text = LocaleModule.GetMsg(6521) '"Delete"
        cmdPendingBottom.Text = LocaleModule.GetMsg(6520) '"&Bottom"
        cmdPendingTop.Text = LocaleModule.GetMsg(6522) '"Top"
        cmdDelPending.Text = LocaleModule.GetMsg(6534) '"Dele&te"
        fraCurrent.Text = LocaleModule.GetMsg(6533) '"Current Job"
        Me.Text = LocaleModule.GetMsg(6530) '"Audio Spooler Monitor"

        ToolTip1.SetToolTip(cmdHelp, LocaleModule.GetMsg(1012))
        ToolTip1.SetToolTip(cmdDone, LocaleModule.GetMsg(6546)) '"Exit Audio Spooler Monitor"
        ToolTip1.SetToolTip(cmdClearCompleted, LocaleModule.GetMsg(6547)) '"Clear all completed job information"
        ToolTip1.SetToolTip(cmdDelCompleted, LocaleModule.GetMsg(6548)) '"Delete the completed job information"
        ToolTip1.SetToolTip(cmdPendingBottom, LocaleModule.GetMsg(6549)) '"Move job to bottom of list"
        ToolTip1.SetToolTip(cmdPendingTop, LocaleModule.GetMsg(6550)) '"Move job to top of list"
        ToolTip1.SetToolTip(cmdDelPending, LocaleModule.GetMsg(6551)) '"Delete the pending job"
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmMP3Spooler_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Stops further refreshes once the form is closed.
        tmrRefresh.Enabled = False
    End Sub

    Private Sub frmMP3Spooler_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo EventErr

        LoadDesignerText()

        'Get the initial display ready
        tmrRefresh.Enabled = False

        'Load the settings from the INI file to get the paths etc.
        LoadSettings()

        'Set initial group label captions
        fraPending.Text = LocaleModule.GetMsg(6538) & sPendingPath & ")"
        ' The localized prefix is followed by the folder and a closing parenthesis.
        fraCompleted.Text = LocaleModule.GetMsg(6532) & sCompletedPath & ")"

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

        'Add the columns of the Queued Jobs Listview control
        Call InitListView(lvCurrent)
        Call InitListView(lvPending)
        Call InitListView(lvCompleted)

        'read in the spool files and update the display
        Call RefreshDisplay()

        'Now you can start the timer
        tmrRefresh.Interval = 30000
        ' Enabled only after the first RefreshDisplay and after the paths are loaded. The next
        ' read comes 30 seconds later.
        tmrRefresh.Enabled = True
EventExit:
        Exit Sub

EventErr:
        Assert(False, "frmMP3Spooler::Form_Load()")
        Resume Next
        Me.Close()
        End
    End Sub

    Private Sub InitListView(ByVal lvControl As System.Windows.Forms.ListView)
        On Error GoTo EventErr

        'Set default properties for listview controls
        With lvControl
            .FullRowSelect = True
            .HideSelection = False
            .View = System.Windows.Forms.View.Details
            Dim titleDateQueued As String = LocaleModule.GetMsg(6544) '"Date"
            ' Clearing first lets this run again without duplicating columns.
            .Columns.Clear()

            'IMPORTANT: The Order of these created columns is vital and must be retained, but changing the column textfor translation.
            'Queued Date
            .Columns.Add("QD", CWDATE)
            'Queued Time
            .Columns.Add("QT", CWTIME)
            'Input File
            .Columns.Add("IN", CWFILE)
            'Output File
            .Columns.Add("OT", CWFILE)

            ' Only the completed list gets the finish date and time columns, giving 6 columns
            ' against 4. ResizeNameColumns tells the lists apart by that count.
            If lvControl Is lvCompleted Then
                'If this is the completed list then add files completed date and time...
                .Columns.Add("FD", CWDATE)
                .Columns.Add("FT", CWTIME)
            End If
        End With

EventExit:
        Exit Sub

EventErr:
        Assert(False, "frmMP3Spooler::InitListView()")
        Resume Next
    End Sub
#End Region

    ' Reads the information from the spool file off the HDD and into memory.
    Private Sub ReadInFileData(ByVal nFileType As Short, ByVal sFileName As String)
        On Error GoTo EventErr

        Dim nFile As Short
        Dim sLine As String
        Dim idxLine As Integer

        ' Make sure that the array is empty.
        Select Case nFileType
            Case FILE_TYPE_PENDING ' "Pending Jobs"
                ' Every read starts from a one-element array. An early return for a missing or
                ' unopenable file therefore leaves an upper bound of 0.
                ReDim PendingFileLines(0)
            Case FILE_TYPE_CURRENT
                ReDim CurrentFileLines(0)
            Case FILE_TYPE_COMPLETED
                ReDim CompletedFileLines(0)
        End Select

        If Not FileExists(sFileName) Then
            Exit Sub
        End If

        ' Get the next file number available to TurboLib
        nFile = TimedFileOpenForInput(sFileName)

        ' -1 means the open failed. The method returns before WaitPointers, so there is nothing to
        ' restore.
        If nFile = -1 Then
            Call ttsModule.DALNELIOBox(LocaleModule.GetMsg(6545), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32) '"File Open Failed"
            Exit Sub
        End If

        WaitPointers()

        ' Pick up all records in the file
        Do While Not EOF(nFile)
            ' Get the entry
            sLine = LineInput(nFile)

            ' Blank lines are dropped, so the stored lines are numbered 1..n with no gaps. Each
            ' line is trimmed before it is stored.
            If sLine <> "" Then
                ' Locate an empty slot; array element 0 is left unused.
                Select Case nFileType
                    Case FILE_TYPE_PENDING ' pending files
                        idxLine = SafeUBound(PendingFileLines)
                        ' A -1 from SafeUBound is treated as an empty array, so the first line
                        ' still lands at index 1.
                        If idxLine = -1 Then
                            idxLine = 0
                        End If
                        idxLine = idxLine + 1
                        ReDim Preserve PendingFileLines(idxLine)
                        PendingFileLines(idxLine) = VB.Trim(sLine)
                    Case FILE_TYPE_CURRENT ' current files
                        idxLine = SafeUBound(CurrentFileLines)
                        If idxLine = -1 Then
                            idxLine = 0
                        End If
                        idxLine = idxLine + 1
                        ReDim Preserve CurrentFileLines(idxLine)
                        CurrentFileLines(idxLine) = VB.Trim(sLine)
                    Case FILE_TYPE_COMPLETED ' completed files 
                        idxLine = SafeUBound(CompletedFileLines)
                        If idxLine = -1 Then
                            idxLine = 0
                        End If
                        idxLine = idxLine + 1
                        ReDim Preserve CompletedFileLines(idxLine)
                        CompletedFileLines(idxLine) = VB.Trim(sLine)
                End Select
            End If
        Loop
        FileClose(nFile)

        ActivePointers()

EventExit:
        Exit Sub
EventErr:
        Call Assert(False, "frmMP3Spooler::ReadInFileData()")
        Resume Next
    End Sub

    Private Sub lvCompleted_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lvCompleted.Click
        On Error GoTo EventErr

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False

        ' A click on the placeholder row leaves cmdDelCompleted disabled.
        If Me.lvCompleted.SelectedItems(0).Text = NO_COMPLETED_TEXT Then
            Exit Sub
        End If
        cmdDelCompleted.Enabled = True
EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::lvCompleted_Click()")
        Resume Next
    End Sub

    Private Sub lvCurrent_Click(sender As Object, e As EventArgs) Handles lvCurrent.Click
        On Error GoTo EventErr

        cmdDelPending.Enabled = False
        cmdPendingTop.Enabled = False
        cmdPendingBottom.Enabled = False
        cmdDelCompleted.Enabled = False

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::lvCurrent_ItemClick()")
        Resume Next
    End Sub

    Private Sub lvPending_Click(sender As Object, e As EventArgs) Handles lvPending.Click
        On Error GoTo EventErr

        ' Selecting in one list turns off the other list's buttons, so only the clicked list's
        ' actions are live.
        cmdDelCompleted.Enabled = False
        ' A click on the placeholder row leaves the pending buttons disabled.
        If Me.lvPending.SelectedItems(0).Text = NO_PENDING_TEXT Then
            Exit Sub
        End If

        cmdDelPending.Enabled = True
        cmdPendingTop.Enabled = True
        cmdPendingBottom.Enabled = True

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::lvPending_ItemClick()")
        Resume Next
    End Sub

    Private Sub LoadSettings()
        On Error GoTo EventErr

        'Get the MP3 settings
        sPendingPath = MP3Module.GetPendingMP3PathName()
        sCompletedPath = MP3Module.GetCompletedMP3PathName()

        ' The folder values are joined straight to the file names, so they must end with a path
        ' separator. The current and pending control files both live in the pending folder.
        sCurrentFileName = sPendingPath & "CurrentJob.kms"
        sPendingFileName = sPendingPath & "PendingJobs.kms"
        sCompletedFileName = sCompletedPath & "CompletedJobs.kms"

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::LoadSettings()")
        Resume Next
    End Sub

    Private Sub tmrRefresh_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrRefresh.Tick
        On Error GoTo EventErr

        'Refresh Display
        RefreshDisplay()

EventExit:
        Exit Sub
EventErr:
        Assert(False, "frmMP3Spooler::tmrRefresh_Timer()")
        Resume Next
    End Sub

    Private Sub lvCompleted_Resize(sender As Object, e As EventArgs) Handles lvCompleted.Resize
        Call ResizeNameColumns(Me.lvCompleted, sender)
    End Sub

    Private Sub lvCurrent_Resize(sender As Object, e As EventArgs) Handles lvCurrent.Resize
        Call ResizeNameColumns(Me.lvCurrent, sender)
    End Sub

    Private Sub lvPending_Resize(sender As Object, e As EventArgs) Handles lvPending.Resize
        Call ResizeNameColumns(Me.lvPending, sender)
    End Sub

    Private Sub ResizeNameColumns(lvw As System.Windows.Forms.ListView, ctl As System.Windows.Forms.Control)
        Dim nWidth As Short

        'Calculate the already known column widths
        nWidth = ctl.Width - ((System.Windows.Forms.SystemInformation.VerticalScrollBarWidth) + (2 * System.Windows.Forms.SystemInformation.Border3DSize.Width))

        'Remove already calculated 'unknown' column widths
        If lvw.Columns.Count = 4 Then
            ' Four-column lists take off a fixed 127. From 531 that leaves 404, so each file
            ' column gets 202.
            nWidth = nWidth - 127
        ElseIf lvw.Columns.Count = 6 Then
            ' Six-column lists (the completed list) take off a fixed 253 instead.
            nWidth = nWidth - 253
        Else
            ' Any other count leaves the widths alone. This includes 0 when Resize fires before
            ' InitListView has added the columns.
            Exit Sub
        End If

        'Get the width for each of the "known" columns and set them
        nWidth = nWidth / 2
        ' nWidth is a Short, so the halved value is rounded when it is assigned back. For example,
        ' 403 / 2 = 201.5 becomes 202. Only the input and output file columns (2 and 3) are
        ' resized.
        lvw.Columns.Item(2).Width = nWidth
        lvw.Columns.Item(3).Width = nWidth
    End Sub

End Class
