''' <summary>
''' Shows a teacher's tasks in three grids, split by task state: current, future and old. From these
''' grids the teacher can view or edit, create, close, delete or reuse a task. Load fetches every
''' task for the user into allTasks once and fills the current grid at once. The future and old
''' grids are filled lazily, either the first time their tab is selected or when a task first moves
''' into them, and two flags keep each fill to a single run. Every row's Tag carries its data: an
''' indexedTaskAssignment for current and old rows, and a bare KWSTask for future rows. All handlers
''' share currentPage (the tab index) and currentIndex (the selected row, or -1). Selection, sort
''' and tab handlers keep these two in step, and checkButtons re-derives which buttons are enabled
''' after each change.
''' </summary>
Public Class frmTeacherAssignmentList
  ''' <summary>
  ''' Form size as of the last resize handling. ClientSizeChanged grows the tab control and grid
  ''' columns by the difference from this value, then stores the new size, so each resize applies
  ''' only the change since the previous one.
  ''' </summary>
  Dim curSize As Size
  ''' <summary>
  ''' Every task fetched for the user at load. The grids are built by filtering it on State.
  ''' updateAllTasks replaces entries in place, updateTALFromNew appends to it, and the delete
  ''' handler removes from it, so a lazy fill run later still sees the latest set.
  ''' </summary>
  Dim allTasks() As KWSClasses.KWSTask
  ''' <summary>
  ''' Working counters for one task's assignments. They are form fields shared by every recount, so
  ''' each recount path sets them back to zero before its loop. requestNum counts assignments whose
  ''' history log status is the request value; the other four count by assignment Status; overDueNum
  ''' counts those past due that are neither submitted nor completed.
  ''' </summary>
  Dim requestNum As Int32, startedNum As Int32, inProgressNum As Int32, submittedNum As Int32, completedNum As Int32, overDueNum As Int32
  ''' <summary>
  ''' Set when the matching counter is above zero; each one adds one sentence to the Flag tooltip
  ''' and decides whether the alert icon is shown.
  ''' </summary>
  Dim requestWaiting As Boolean, overduesExist As Boolean, submittedWaiting As Boolean

  ''' <summary>
  ''' Index of the selected tab: 0 current, 1 future, 2 old. It is copied from
  ''' tbControl1.SelectedIndex at the end of the tab change handler and picks which grid and which
  ''' Tag type the buttons use.
  ''' </summary>
  Dim currentPage As Int16
  ''' <summary>
  ''' Row index of the selection in the grid for the active tab, or -1 when nothing is selected.
  ''' Handlers that read a row from it must treat -1 as no selection.
  ''' </summary>
  Dim currentIndex As Int32
  ''' <summary>
  ''' Future tasks in allTasks order, filled once by initTeacherFutureAssignmentData and read by
  ''' position when the future rows are first created.
  ''' </summary>
  Dim futureTaskArr As List(Of KWSClasses.KWSTask)
  ''' <summary>
  ''' Old tasks paired with their assignments, built by initTeacherOldAssignmentData; entry i
  ''' becomes row i before the grid is sorted.
  ''' </summary>
  Dim oldTaskDict As List(Of indexedTaskAssignment)
  ''' <summary>
  ''' Current tasks paired with their assignments, built by initTeacherCurAssignmentData. Load and
  ''' Refresh clear it together with curTaskCount and the grid, because the fill writes rows by the
  ''' same index.
  ''' </summary>
  Dim curTaskDict As List(Of indexedTaskAssignment)
  ''' <summary>
  ''' Row counts for each grid. curTaskCount and futureTaskCount are also loop bounds in the fill
  ''' routines, so they must start at zero when those run. They are raised by one whenever a row is
  ''' appended outside a fill.
  ''' </summary>
  Dim futureTaskCount As Int32, curTaskCount As Int32, oldTaskCount As Int32
  ''' <summary>
  ''' Set to True just before the matching fill routine runs, so a tab visit, a move into that grid
  ''' or a new task triggers that fill at most once per load.
  ''' </summary>
  Dim futureTabInitialized As Boolean, oldTabInitialized As Boolean
  ''' <summary>
  ''' Blank image placed in the Flag cell when a task has nothing to flag. Load paints it
  ''' transparent.
  ''' </summary>
  Dim transparentImage As Bitmap
  ''' <summary>
  ''' Kept as a field rather than a local because updateTALFromNew reads outputTask and
  ''' isNewCurrentOne from the dialog after ShowDialog returns.
  ''' </summary>
  Dim frmNewAssignmentDlg As frmNewAssignment

  ''' <summary>
  ''' A task with its assignments, stored as the Tag of current and old rows. Because it is a
  ''' Structure, DirectCast of a Tag yields a copy, so a changed value reaches the grid only when
  ''' the copy is assigned back to the Tag.
  ''' </summary>
  Structure indexedTaskAssignment
    Dim tInfo As KWSClasses.KWSTask
    Dim aInfos() As KWSClasses.KWSAssignment
  End Structure

  ''' <summary>
  ''' Opens frmEditViewAssignment on the selected row and then reflects the outcome. A current task
  ''' is re-read whenever the dialog returns a task: it stays in place with fresh counts, or moves
  ''' to the future or old grid, according to the returned State. A future task is acted on only
  ''' after OK, and is then updated in place or moved to the current grid. Nothing is read back for
  ''' old tasks.
  ''' </summary>
  Private Sub cmdViewEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdViewEdit.Click
    Dim i As Int32, signal As Short, msg As String, selectedItem As DataGridViewRow,
      bTask As Boolean, selectedTask As KWSClasses.KWSTask, selectedtaskItem As indexedTaskAssignment, errStr As String, aInfo() As KWSClasses.KWSAssignment,
      newTask As KWSClasses.KWSTask, isRequestWaiting As Boolean

    ' The label is spoken first, so it is heard even when no row is selected and the handler
    ' returns at once.
    msg = LocaleModule.GetMsg(&H25F3S)
    ttsModule.SpeakButton(msg)

    selectedTask = New KWSClasses.KWSTask
    selectedtaskItem = Nothing

    ' With no selection there is no row to read; Rows(-1) would throw, so the handler leaves
    ' before touching any grid.
    If currentIndex = -1 Then
      Exit Sub
    End If

    bTask = False
    ' The Tag type depends on the tab: future rows hold a KWSTask, and current and old rows hold
    ' the structure. Only the variable that matches the page is filled, and the dialog input below
    ' follows the same split.
    If currentPage = 0 Then
      selectedItem = DGVTeacherAssignmentList.Rows(currentIndex)
      selectedtaskItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)
      bTask = modKWS.IsTaskWithInvalidDocs(selectedtaskItem.tInfo)
    ElseIf currentPage = 1 Then
      selectedItem = DGVFutureAssignments.Rows(currentIndex)
      selectedTask = DirectCast(selectedItem.Tag, KWSClasses.KWSTask)
      bTask = modKWS.IsTaskWithInvalidDocs(selectedTask)
    Else
      selectedItem = DGVOldAssignments.Rows(currentIndex)
      selectedtaskItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)
      bTask = modKWS.IsTaskWithInvalidDocs(selectedtaskItem.tInfo)
    End If

    ' The warning about invalid documents only informs; the dialog still opens afterwards.
    If bTask Then
      msg = LocaleModule.GetMsg(&H16F6S)
      errStr = ""
      Call ttsModule.DALNELIOBox(msg, errStr, MB_OK, MB_ICONEXCLAMATION, False, 0)
    End If

    Dim frmEditViewAssignmentDlg As New frmEditViewAssignment
    With frmEditViewAssignmentDlg

      ' taskType mirrors currentPage, so the dialog gets its input in the slot for that page and
      ' the result handling below branches the same way.
      .taskType = currentPage
      If .taskType = 0 Then
        .inputCurTask.tInfo = selectedtaskItem.tInfo
        .inputCurTask.aInfos = selectedtaskItem.aInfos
      ElseIf .taskType = 1 Then
        .inputFutureTask.tInfo = selectedTask
      Else
        .inputOldTask.tInfo = selectedtaskItem.tInfo
        .inputOldTask.aInfos = selectedtaskItem.aInfos
      End If

      ' The counters and flags are cleared after the dialog closes, because they hold values from
      ' whichever recount ran last.
      signal = CShort(.ShowDialog())
      msg = ""
      requestNum = 0
      startedNum = 0
      inProgressNum = 0
      submittedNum = 0
      completedNum = 0
      overDueNum = 0
      requestWaiting = False
      overduesExist = False
      submittedWaiting = False

      ' For a current task the result is applied whatever button closed the dialog, as long as an
      ' output task came back.
      If .taskType = 0 Then
        If Not (.outputTask.tInfo Is Nothing) Then
          If .outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_CURRENT Then
            ' The task is fetched again by ID instead of using the dialog's copy, so the grid row
            ' and allTasks both hold what the store now returns.
            newTask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
            selectedtaskItem.tInfo = newTask
            updateAllTasks(newTask)
            aInfo = modKWS.KWSFindAssignments(.outputTask.tInfo.TaskID, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
            selectedtaskItem.aInfos = aInfo
            For i = 0 To aInfo.Length - 1
              If aInfo(i).AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ Then
                requestNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_STARTED Then
                startedNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_INPROGRESS Then
                inProgressNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED Then
                submittedNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED Then
                completedNum += 1
              End If

              ' An assignment can only be overdue while it is neither submitted nor completed. For
              ' example, three assignments due yesterday with statuses started, submitted and
              ' completed give overDueNum 1.
              isRequestWaiting = aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED And aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED
              If aInfo(i).DueTime < System.DateTime.Now And isRequestWaiting Then
                overDueNum += 1
              End If
            Next i

            If requestNum > 0 Then
              requestWaiting = True
            End If
            If overDueNum > 0 Then
              overduesExist = True
            End If
            If submittedNum > 0 Then
              submittedWaiting = True
            End If
            ' The tooltip has up to three sentences, each a count followed by localized text. For
            ' example, requestNum 2, submittedNum 1 and no overdues give "2 <text>. 1 <text>. ".
            ' Any text at all switches the Flag cell to the first ImageList1 image.
            If requestWaiting Then msg &= requestNum & " " & LocaleModule.GetMsg(&H25F8S) & ". "
            If submittedWaiting Then msg &= submittedNum & " " & LocaleModule.GetMsg(&H25F9S) & ". "
            If overduesExist Then msg &= overDueNum & " " & LocaleModule.GetMsg(&H25FAS) & ". "

            If msg.Length > 0 Then
              DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").Value = ImageList1.Images(0)
            Else
              DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").Value = transparentImage
            End If
            ' The tooltip is set even when empty, which clears an alert left from before the edit.
            DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").ToolTipText = msg
            ' Columns 1 to 7 hold title, total assignments, requests, started, in progress,
            ' submitted and completed; the Flag column is addressed by name.
            DGVTeacherAssignmentList.Item(1, currentIndex).Value = newTask.Title
            DGVTeacherAssignmentList.Item(2, currentIndex).Value = aInfo.Length
            DGVTeacherAssignmentList.Item(3, currentIndex).Value = requestNum
            DGVTeacherAssignmentList.Item(4, currentIndex).Value = startedNum
            DGVTeacherAssignmentList.Item(5, currentIndex).Value = inProgressNum
            DGVTeacherAssignmentList.Item(6, currentIndex).Value = submittedNum
            DGVTeacherAssignmentList.Item(7, currentIndex).Value = completedNum
            ' The updated structure copy is written back so later handlers read the new task and
            ' assignments from the Tag.
            DGVTeacherAssignmentList.Rows(currentIndex).Tag = selectedtaskItem
          ' Moved to future. If the future grid was never filled, the fill runs here, before
          ' updateAllTasks, while allTasks still holds the entry as it was before this re-read.
          ' The row for this task is then appended by hand at the bottom.
          ElseIf .outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_FUTURE Then
            DGVTeacherAssignmentList.Rows.RemoveAt(currentIndex)
            If Not futureTabInitialized Then
              futureTabInitialized = True
              Call initTeacherFutureAssignmentData()
            End If
            DGVFutureAssignments.Rows.Add()
            newTask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
            Call updateAllTasks(newTask)
            DGVFutureAssignments.Item(0, DGVFutureAssignments.Rows.Count - 1).Value = newTask.Title
            DGVFutureAssignments.Item(1, DGVFutureAssignments.Rows.Count - 1).Value = newTask.TaskHistory.LastModifiedTime
            DGVFutureAssignments.Rows(DGVFutureAssignments.Rows.Count - 1).Tag = newTask
            ' Kept equal to the future grid's row count.
            futureTaskCount += 1
            Call checkButtons()

          ' Moved to old: handled like the future case, but the Tag gets the structure, with its
          ' earlier assignments and the re-read task.
          ElseIf .outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_OLD Then
            DGVTeacherAssignmentList.Rows.RemoveAt(currentIndex)
            If Not oldTabInitialized Then
              oldTabInitialized = True
              Call initTeacherOldAssignmentData()
            End If
            DGVOldAssignments.Rows.Add()
            newTask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
            Call updateAllTasks(newTask)
            DGVOldAssignments.Item(0, DGVOldAssignments.Rows.Count - 1).Value = newTask.Title
            DGVOldAssignments.Item(1, DGVOldAssignments.Rows.Count - 1).Value = newTask.TaskHistory.LastModifiedTime
            selectedtaskItem.tInfo = newTask
            DGVOldAssignments.Rows(DGVOldAssignments.Rows.Count - 1).Tag = selectedtaskItem
            oldTaskCount += 1
            Call checkButtons()
          End If
        End If
      ' A future task changes only when the dialog returns OK.
      ElseIf .taskType = 1 Then
        If signal = CShort(DialogResult.OK) Then
          If .outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_FUTURE Then
            newTask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
            Call updateAllTasks(newTask)
            DGVFutureAssignments.Item(0, currentIndex).Value = newTask.Title
            DGVFutureAssignments.Item(1, currentIndex).Value = newTask.TaskHistory.LastModifiedTime
            DGVFutureAssignments.Rows(currentIndex).Tag = newTask
          ElseIf .outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_CURRENT Then
            ' Moved to current. The row is appended at the bottom of the current grid and the grid
            ' is not sorted again. selectedtaskItem was never read from a Tag on this page, so
            ' both of its fields are filled here.
            DGVFutureAssignments.Rows.RemoveAt(currentIndex)
            newTask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
            selectedtaskItem.tInfo = newTask
            updateAllTasks(newTask)
            aInfo = modKWS.KWSFindAssignments(.outputTask.tInfo.TaskID, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
            selectedtaskItem.aInfos = aInfo
            ' The new row is the last one, so Rows.Count - 1 addresses it in every write below.
            DGVTeacherAssignmentList.Rows.Add()

            For i = 0 To aInfo.Length - 1
              If aInfo(i).AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ Then
                requestNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_STARTED Then
                startedNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_INPROGRESS Then
                inProgressNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED Then
                submittedNum += 1
              End If
              If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED Then
                completedNum += 1
              End If
              isRequestWaiting = aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED And aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED
              If aInfo(i).DueTime < System.DateTime.Now And isRequestWaiting Then
                overDueNum += 1
              End If
            Next i

            If requestNum > 0 Then
              requestWaiting = True
            End If
            If overDueNum > 0 Then
              overduesExist = True
            End If
            If submittedNum > 0 Then
              submittedWaiting = True
            End If
            If requestWaiting Then msg &= requestNum & " " & LocaleModule.GetMsg(&H25F8S) & ". "
            If submittedWaiting Then msg &= submittedNum & " " & LocaleModule.GetMsg(&H25F9S) & ". "
            If overduesExist Then msg &= overDueNum & " " & LocaleModule.GetMsg(&H25FAS) & ". "

            If msg.Length > 0 Then
              DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").Value = ImageList1.Images(0)
              DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").ToolTipText = msg
            Else
              DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").Value = transparentImage
            End If

            DGVTeacherAssignmentList.Item(1, DGVTeacherAssignmentList.Rows.Count - 1).Value = newTask.Title
            DGVTeacherAssignmentList.Item(2, DGVTeacherAssignmentList.Rows.Count - 1).Value = aInfo.Length
            DGVTeacherAssignmentList.Item(3, DGVTeacherAssignmentList.Rows.Count - 1).Value = requestNum
            DGVTeacherAssignmentList.Item(4, DGVTeacherAssignmentList.Rows.Count - 1).Value = startedNum
            DGVTeacherAssignmentList.Item(5, DGVTeacherAssignmentList.Rows.Count - 1).Value = inProgressNum
            DGVTeacherAssignmentList.Item(6, DGVTeacherAssignmentList.Rows.Count - 1).Value = submittedNum
            DGVTeacherAssignmentList.Item(7, DGVTeacherAssignmentList.Rows.Count - 1).Value = completedNum
            DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Tag = selectedtaskItem
            curTaskCount += 1

            Call checkButtons()
          End If
        End If
      End If
    End With
  End Sub


  ''' <summary>
  ''' Replaces the first entry in allTasks whose TaskID matches. If none matches, nothing changes;
  ''' brand-new tasks are appended in updateTALFromNew instead.
  ''' </summary>
  Private Sub updateAllTasks(ByVal newTask As KWSClasses.KWSTask)
    Dim i As Int32

    For i = 0 To allTasks.Length - 1
      If newTask.TaskID = allTasks(i).TaskID Then
        allTasks(i) = newTask
        Exit For
      End If
    Next i
  End Sub


  ''' <summary>
  ''' Opens the new-assignment dialog marked as opened from this form. After OK, updateTALFromNew
  ''' adds the created task to allTasks and to the proper grid.
  ''' </summary>
  Private Sub cmdNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNew.Click
    Dim msg As String = LocaleModule.GetMsg(&H26B6S)
    ttsModule.SpeakButton(msg)

    frmNewAssignmentDlg = New frmNewAssignment
    frmNewAssignmentDlg.triggeredByTAL = True
    If frmNewAssignmentDlg.ShowDialog() = DialogResult.OK Then
      updateTALFromNew()
    End If
  End Sub


  Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
    Dim msg As String = LocaleModule.GetMsg(&H3F4S)
    ttsModule.SpeakButton(msg)

    Call HelpModule.HelpTopic("dboxes/assignment_menu/db_assignment_list_teacher")
  End Sub


  ''' <summary>
  ''' Setting DialogResult closes the form when it was shown modally, and the caller sees Cancel.
  ''' </summary>
  Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
    Dim msg As String = LocaleModule.GetMsg(&H25FES)
    ttsModule.SpeakButton(msg)

    DialogResult = System.Windows.Forms.DialogResult.Cancel
  End Sub


  ''' <summary>
  ''' Spreads the width change over grid columns and moves the lower buttons. For dX = 70, the
  ''' current grid with eight columns leaves column 0 as it is and adds 10 to each of the other
  ''' seven, while a two-column grid adds 35 to each. CInt rounding can make the total differ
  ''' slightly from dX.
  ''' </summary>
  Private Sub frmTeacherAssignmentList_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ClientSizeChanged
    Dim i As Int16, dY As Int32, dX As Int32, j As Int16, k As Int16, btnSpace As Int32
    dY = Me.Size.Height - curSize.Height
    dX = Me.Size.Width - curSize.Width

    ' The gap between buttons comes from the form width. A width of 800 gives (800 - 160) / 4 -
    ' 110 = 50 pixels, and the buttons are then placed left to right from cmdViewEdit.
    btnSpace = CInt((Me.Size.Width - 160) / 4 - 110)
    With tbControl1
      .Width += dX
      .Height += dY

      For i = 0 To DGVTeacherAssignmentList.Columns.Count - 2
        With DGVTeacherAssignmentList.Columns(i + 1)
          .Width = CInt(.Width + dX / (DGVTeacherAssignmentList.Columns.Count - 1))
        End With
      Next i
      For j = 0 To DGVFutureAssignments.Columns.Count - 1
        With DGVFutureAssignments.Columns(j)
          .Width = CInt(.Width + dX / DGVFutureAssignments.Columns.Count)
        End With
      Next j
      For k = 0 To DGVOldAssignments.Columns.Count - 1
        With DGVOldAssignments.Columns(k)
          .Width = CInt(.Width + dX / DGVOldAssignments.Columns.Count)
        End With
      Next k
      cmdNew.Left = cmdViewEdit.Right + btnSpace
      cmdRefresh.Left = cmdNew.Right + btnSpace
      cmdExit.Left = cmdRefresh.Right + btnSpace

      ' Saved last, so the next resize measures only its own change.
      curSize = Me.Size
    End With
  End Sub


  ''' <summary>
  ''' Sets a fixed size and resets all per-tab state, then fetches the tasks and builds only the
  ''' current grid. The future and old grids stay empty until they are needed.
  ''' </summary>
  Private Sub frmTeacherAssignmentList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    Dim fatherName As String
    Dim trankGraphic As Graphics

    Me.Size = New Size(800, 482) 'convert to pixel

    DGVTeacherAssignmentList.RowTemplate.MinimumHeight = 20
    DGVFutureAssignments.RowTemplate.MinimumHeight = 20
    DGVOldAssignments.RowTemplate.MinimumHeight = 20

    ' The form opens on the current tab, with the buttons for that tab visible.
    tbControl1.SelectedIndex = 0
    cmdRequestDetails.Visible = True
    cmdDeleteAssignment.Visible = True
    cmdCloseAssignment.Visible = True
    cmdCreateNew.Visible = False
    ' Lists, counters and init flags are reset together; the fill routines index rows by position
    ' and rely on starting from zero.
    futureTaskCount = 0
    futureTaskArr.Clear()
    futureTabInitialized = False
    oldTaskCount = 0
    oldTaskDict.Clear()
    oldTabInitialized = False

    curTaskCount = 0
    curTaskDict.Clear()

    currentPage = 0
    currentIndex = 0
    tbControl1.SelectedTab = tpCurAssignments

    ' Paints the 10x10 placeholder transparent; the Graphics object is released as soon as it has
    ' been used.
    trankGraphic = Graphics.FromImage(transparentImage)
    trankGraphic.FillRectangle(Brushes.Transparent, 0, 0, 10, 10)
    trankGraphic.Dispose()

    fatherName = ""

    DGVOldAssignments.Rows.Clear()
    DGVFutureAssignments.Rows.Clear()
    DGVTeacherAssignmentList.Rows.Clear()
    ' Wait cursor and pointers are set before the task fetch and restored after the grid is built.
    Me.Cursor = Cursors.WaitCursor
    Call TextBoxModule.WaitPointers()
    allTasks = modKWS.KWSFindTasks(WebLic.GetWebLicUserID, CType(Nothing, Guid), CType(Nothing, Guid), CType(Nothing, Guid), Nothing)
    ' The current grid is filled only when the fetch returned an array. checkButtons runs either
    ' way, so an empty grid leaves its buttons disabled.
    If Not (allTasks Is Nothing) Then
      Call initTeacherCurAssignmentData()
    End If


    checkButtons()
    Call TextBoxModule.ActivePointers()
    Me.Cursor = Cursors.Default

  End Sub

  ''' <summary>
  ''' Enables buttons for the active tab based only on whether its grid has rows, not on whether a
  ''' row is selected. Visibility is set in the tab change handler. Current tab: the five row
  ''' buttons follow the row count and create-new is hidden. Future tab: view and delete follow the
  ''' row count. Old tab: view and create-new follow the row count.
  ''' </summary>
  Private Sub checkButtons()
    Select Case currentPage
      Case 0
        If DGVTeacherAssignmentList.RowCount = 0 Then
          cmdViewEdit.Enabled = False
          cmdRequestDetails.Enabled = False
          cmdCloseAssignment.Enabled = False
          cmdDeleteAssignment.Enabled = False
          cmdRefresh.Enabled = False
        Else
          cmdViewEdit.Enabled = True
          cmdRequestDetails.Enabled = True
          cmdCloseAssignment.Enabled = True
          cmdDeleteAssignment.Enabled = True
          cmdRefresh.Enabled = True
        End If
        cmdCreateNew.Enabled = False
        cmdCreateNew.Visible = False
      Case 1
        If DGVFutureAssignments.RowCount = 0 Then
          cmdViewEdit.Enabled = False
          cmdDeleteAssignment.Enabled = False
        Else
          cmdViewEdit.Enabled = True
          cmdDeleteAssignment.Enabled = True
        End If
        cmdRequestDetails.Enabled = False
        cmdCloseAssignment.Enabled = False
        cmdCreateNew.Enabled = False
        cmdRefresh.Enabled = False
      Case 2
        If DGVOldAssignments.RowCount = 0 Then
          cmdViewEdit.Enabled = False
          cmdCreateNew.Enabled = False
        Else
          cmdViewEdit.Enabled = True
          cmdCreateNew.Enabled = True
        End If
        cmdRequestDetails.Enabled = False
        cmdCloseAssignment.Enabled = False
        cmdDeleteAssignment.Enabled = False

        cmdRefresh.Enabled = False
    End Select
  End Sub

  ''' <summary>
  ''' Fills captions, tab titles and column headers from localized messages, then calls
  ''' RepositionControls because the text lengths may have changed.
  ''' </summary>
  Private Sub LoadDesignerText()
    Me.Text = LocaleModule.GetMsg(&H2594S)
    cmdViewEdit.Text = LocaleModule.GetMsg(&H25E4S) & "..."
    cmdRequestDetails.Text = LocaleModule.GetMsg(&H25EAS) & "..."
    cmdNew.Text = LocaleModule.GetMsg(&H1492S) & "..."
    cmdCloseAssignment.Text = LocaleModule.GetMsg(&H25F1S) & "..."
    cmdHelp.Text = LocaleModule.GetMsg(&H3EAS)
    cmdRefresh.Text = LocaleModule.GetMsg(&H25FBS)
    cmdExit.Text = LocaleModule.GetMsg(&H3EDS)
    cmdDeleteAssignment.Text = LocaleModule.GetMsg(&H25F2S) & "..."
    cmdCreateNew.Text = LocaleModule.GetMsg(&H25EES) & "..."

    tpCurAssignments.Text = LocaleModule.GetMsg(&H25EBS)
    tpFutAssignments.Text = LocaleModule.GetMsg(&H25ECS)
    tpOldAssignments.Text = LocaleModule.GetMsg(&H25EDS)

    DGVTeacherAssignmentList.Columns(0).HeaderText = LocaleModule.GetMsg(&H2599S)
    DGVTeacherAssignmentList.Columns(1).HeaderText = LocaleModule.GetMsg(&H25E5S)
    DGVTeacherAssignmentList.Columns(2).HeaderText = LocaleModule.GetMsg(&H25E8S)
    DGVTeacherAssignmentList.Columns(3).HeaderText = LocaleModule.GetMsg(&H25E6S)
    DGVTeacherAssignmentList.Columns(4).HeaderText = LocaleModule.GetMsg(&H25E7S)
    DGVTeacherAssignmentList.Columns(5).HeaderText = LocaleModule.GetMsg(&H25E9S)
    DGVTeacherAssignmentList.Columns(6).HeaderText = LocaleModule.GetMsg(&H25F0S)

    DGVFutureAssignments.Columns(0).HeaderText = LocaleModule.GetMsg(&H2599S)
    DGVFutureAssignments.Columns(1).HeaderText = LocaleModule.GetMsg(&H263ES)

    DGVOldAssignments.Columns(0).HeaderText = LocaleModule.GetMsg(&H2599S)
    DGVOldAssignments.Columns(1).HeaderText = LocaleModule.GetMsg(&H25EFS)

    VBLMPosition.RepositionControls(Me)

  End Sub

  ''' <summary>
  ''' Passes the selected current row's assignments to frmRequestDetails. Once it closes, whatever
  ''' the result, the assignments are fetched again and recounted. Only the flag, its tooltip, the
  ''' request column and the Tag are refreshed; the other count columns keep their earlier values.
  ''' </summary>
  Private Sub cmdRequestDetails_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRequestDetails.Click
    Dim msg As String, selectedItem As DataGridViewRow, selecteditaskItem As indexedTaskAssignment, i As Int32, aInfo() As KWSClasses.KWSAssignment, isRequestWaiting As Boolean
    msg = LocaleModule.GetMsg(&H25F4S)
    ttsModule.SpeakButton(msg)
    selectedItem = DGVTeacherAssignmentList.Rows(currentIndex)
    selecteditaskItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)

    'Create an instance of the dialog
    Dim frmRequestDetailsDlg As New frmRequestDetails

    'Set the properties on the dialog as desired
    With frmRequestDetailsDlg
      .GetInputs(selecteditaskItem.aInfos)

      .ShowDialog()

    End With
    ' The assignments are re-read after the dialog so that changes made in it show in the row.
    aInfo = modKWS.KWSFindAssignments(selecteditaskItem.tInfo.TaskID, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
    selecteditaskItem.aInfos = aInfo
    msg = ""
    requestNum = 0
    startedNum = 0
    inProgressNum = 0
    submittedNum = 0
    completedNum = 0
    overDueNum = 0
    requestWaiting = False
    overduesExist = False
    submittedWaiting = False
    For i = 0 To aInfo.Length - 1
      If aInfo(i).AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ Then
        requestNum += 1
      End If
      If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_STARTED Then
        startedNum += 1
      End If
      If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_INPROGRESS Then
        inProgressNum += 1
      End If
      If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED Then
        submittedNum += 1
      End If
      If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED Then
        completedNum += 1
      End If
      isRequestWaiting = aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED And aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED
      If aInfo(i).DueTime < System.DateTime.Now And isRequestWaiting Then
        overDueNum += 1
      End If
    Next i
    If requestNum > 0 Then
      requestWaiting = True
    End If
    If overDueNum > 0 Then
      overduesExist = True
    End If
    If submittedNum > 0 Then
      submittedWaiting = True
    End If

    If requestWaiting Then msg &= requestNum & " " & LocaleModule.GetMsg(&H25F8S) & ". "
    If submittedWaiting Then msg &= submittedNum & " " & LocaleModule.GetMsg(&H25F9S) & ". "
    If overduesExist Then msg &= overDueNum & " " & LocaleModule.GetMsg(&H25FAS) & ". "

    If msg.Length > 0 Then
      DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").Value = ImageList1.Images(0)
    Else
      DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").Value = transparentImage
    End If
    DGVTeacherAssignmentList.Rows(currentIndex).Cells("Flag").ToolTipText = msg
    DGVTeacherAssignmentList.Item(3, currentIndex).Value = requestNum
    DGVTeacherAssignmentList.Rows(currentIndex).Tag = selecteditaskItem
  End Sub

  ''' <summary>
  ''' Marks the selected current task OLD, saves it, updates allTasks and removes the row. If the
  ''' old grid was never filled, its fill runs now and finds the task already marked OLD in
  ''' allTasks, so it appears there. Otherwise the row is appended by hand with the task fetched
  ''' again.
  ''' </summary>
  Private Sub CloseAssignment()
    Dim selectedItem As DataGridViewRow, selecteditaskItem As New indexedTaskAssignment, newTask As KWSClasses.KWSTask

    selectedItem = DGVTeacherAssignmentList.Rows(currentIndex)
    selecteditaskItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)

    ' Changing State on the Tag's task and saving is what moves it; the grids follow from this
    ' state.
    selecteditaskItem.tInfo.State = KWSClasses.KWSTaskTypeState.KWSTASK_OLD

    modKWS.KWSSaveTask(selecteditaskItem.tInfo)
    ' Must run before the old-grid fill below, which filters allTasks by State.
    Call updateAllTasks(selecteditaskItem.tInfo)
    DGVTeacherAssignmentList.Rows.RemoveAt(currentIndex)
    If Not oldTabInitialized Then
      oldTabInitialized = True
      Call initTeacherOldAssignmentData()
    Else

      DGVOldAssignments.Rows.Add()
      newTask = modKWS.KWSFindTask(selecteditaskItem.tInfo.TaskID)
      DGVOldAssignments.Item(0, DGVOldAssignments.Rows.Count - 1).Value = newTask.Title
      DGVOldAssignments.Item(1, DGVOldAssignments.Rows.Count - 1).Value = newTask.TaskHistory.LastModifiedTime
      selecteditaskItem.tInfo = newTask
      DGVOldAssignments.Rows(DGVOldAssignments.Rows.Count - 1).Tag = selecteditaskItem
      ' A row now exists on the old tab, so the button for reusing an old task is shown.
      If Not cmdCreateNew.Visible Then
        cmdCreateNew.Visible = True
      End If
      oldTaskCount += 1
    End If
    Call checkButtons()
  End Sub

  Private Sub cmdCloseAssignment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseAssignment.Click

    Dim msg As String = LocaleModule.GetMsg(&H25F5S)
    ttsModule.SpeakButton(msg)
    Call CloseAssignment()

  End Sub

  ''' <summary>
  ''' Deletes the selected current or future task after the user confirms. For a current task, its
  ''' assignments are deleted first, then the task. The task is then taken out of allTasks and its
  ''' row removed.
  ''' </summary>
  Private Sub cmdDeleteAssignment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteAssignment.Click
    Dim msg As String
    Dim selectedItem As DataGridViewRow, selectedFutureTask As KWSClasses.KWSTask, i As Int32, j As Int32, selectedOldItem As indexedTaskAssignment
    Dim aInfoList As List(Of String), selectedAItem As KWSClasses.KWSAssignment, selectedtaskID As String, gotet As Boolean, nsignal As Int16

    msg = LocaleModule.GetMsg(&H25F6S)
    ttsModule.SpeakButton(msg)

    ' Nothing can be deleted from the old tab; the handler returns after speaking.
    If currentPage = 2 Then Exit Sub

    msg = LocaleModule.GetMsg(&H25FCS)
    nsignal = ttsModule.DALNELIOBox(msg, "", tagArgs1.MB_OKCANCEL, MB_ICONEXCLAMATION, False, 0)

    ' Only OK at the prompt goes on to delete.
    If nsignal = tagArgs1.IDOK Then
      If currentPage = 0 Then
        aInfoList = New List(Of String)
        selectedOldItem = Nothing
        selectedItem = DGVTeacherAssignmentList.Rows(currentIndex)
        selectedOldItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)
        ' The assignment IDs come from the row's Tag, so the list is the set loaded when that row
        ' was last built or refreshed.
        For Each selectedAItem In selectedOldItem.aInfos
          aInfoList.Add(selectedAItem.AssignmentID)
        Next selectedAItem
        modKWS.KWSDeleteAssignments(aInfoList)
        selectedtaskID = selectedOldItem.tInfo.TaskID
      Else
        ' Future rows hold the bare task in their Tag, with no assignments to remove.
        selectedFutureTask = DirectCast(DGVFutureAssignments.Rows(currentIndex).Tag, KWSClasses.KWSTask)
        selectedtaskID = selectedFutureTask.TaskID
      End If
      modKWS.KWSDeleteTask(selectedtaskID)

      gotet = False
      ' Exit For leaves i at the matching index, which is where the shift loop below starts. If
      ' there is no match, gotet stays False and allTasks is left unchanged.
      For i = 0 To allTasks.Length - 1 'remove the one deleted from the allTasks
        If allTasks(i).TaskID = selectedtaskID Then
          gotet = True
          Exit For
        End If
      Next i
      If gotet Then
        ' Shifts later entries down one place, then drops the last slot. With four tasks and a
        ' match at index 1, entries 2 and 3 move to 1 and 2 and the array shrinks to three. With a
        ' single task the ReDim leaves an empty array.
        For j = i To allTasks.Length - 2
          allTasks(j) = allTasks(j + 1)
        Next j

        ReDim Preserve allTasks(allTasks.Length - 2)
      End If

      If currentPage = 0 Then
        DGVTeacherAssignmentList.Rows.RemoveAt(currentIndex)
      Else
        DGVFutureAssignments.Rows.RemoveAt(currentIndex)
      End If
      checkButtons()


    End If
  End Sub

  ''' <summary>
  ''' On every tab switch it speaks the tab name, fills the tab's grid on first visit, re-reads
  ''' currentIndex from that grid's selection, attaches the shared context menu and shows the
  ''' buttons for the tab. currentPage is updated only at the end, so during a fill it still holds
  ''' the previous tab.
  ''' </summary>
  Private Sub tbControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbControl1.SelectedIndexChanged


    'if this is the first time this tab is change to
    ' load everything

    Dim msg As String
    If tbControl1.SelectedTab Is tpCurAssignments Then
      msg = LocaleModule.GetMsg(&H25EBS)
      ttsModule.SpeakButton(msg)
      ' currentIndex is shared by all three grids, so it must be re-read from the grid now
      ' visible.
      If DGVTeacherAssignmentList.Rows.Count > 0 And DGVTeacherAssignmentList.SelectedRows.Count > 0 Then
        currentIndex = DGVTeacherAssignmentList.SelectedRows(0).Index
      Else
        currentIndex = -1
      End If

      Me.ContextMenuStrip = cmsTeacherAssignments
      If Not cmsTeacherAssignments.Enabled Then
        cmsTeacherAssignments.Enabled = True
      End If
      cmdRequestDetails.Visible = True
      cmdDeleteAssignment.Visible = True
      cmdCloseAssignment.Visible = True
      cmdCreateNew.Visible = False

    ElseIf tbControl1.SelectedTab Is tpFutAssignments Then
      msg = LocaleModule.GetMsg(&H25ECS)
      ttsModule.SpeakButton(msg)
      ' The flag is set before the fill so that no later path runs it a second time.
      If Not futureTabInitialized Then
        futureTabInitialized = True
        Me.Cursor = Cursors.WaitCursor
        Call TextBoxModule.WaitPointers()
        Call initTeacherFutureAssignmentData()
        Call TextBoxModule.ActivePointers()
        Me.Cursor = Cursors.Default

      End If


      If DGVFutureAssignments.Rows.Count > 0 And DGVFutureAssignments.SelectedRows.Count > 0 Then
        currentIndex = DGVFutureAssignments.SelectedRows(0).Index
      Else
        currentIndex = -1
      End If

      Me.ContextMenuStrip = cmsTeacherAssignments
      If Not cmsTeacherAssignments.Enabled Then
        cmsTeacherAssignments.Enabled = True
      End If
      ' Only view and delete apply to future tasks; the other row buttons are hidden.
      cmdRequestDetails.Visible = False
      cmdDeleteAssignment.Visible = True
      cmdCloseAssignment.Visible = False
      cmdCreateNew.Visible = False

    Else

      msg = LocaleModule.GetMsg(&H25EDS)
      ttsModule.SpeakButton(msg)
      If Not oldTabInitialized Then
        oldTabInitialized = True
        Me.Cursor = Cursors.WaitCursor
        Call TextBoxModule.WaitPointers()
        Call initTeacherOldAssignmentData()
        Call TextBoxModule.ActivePointers()
        Me.Cursor = Cursors.Default
      End If


      If DGVOldAssignments.Rows.Count > 0 And DGVOldAssignments.SelectedRows.Count > 0 Then
        currentIndex = DGVOldAssignments.SelectedRows(0).Index
      Else
        currentIndex = -1
      End If

      Me.ContextMenuStrip = cmsTeacherAssignments
      If Not cmsTeacherAssignments.Enabled Then
        cmsTeacherAssignments.Enabled = True
      End If
      ' Old tasks can only be viewed or reused as a new assignment, so only create-new is shown.
      cmdRequestDetails.Visible = False
      cmdDeleteAssignment.Visible = False
      cmdCloseAssignment.Visible = False
      cmdCreateNew.Visible = True
    End If
    ' Stored only after the branch above, then used by checkButtons for the tab just shown.
    currentPage = CShort(tbControl1.SelectedIndex)
    Call checkButtons()

  End Sub

  ''' <summary>
  ''' Opens the new-assignment dialog preloaded with the selected old task, so a new assignment can
  ''' be based on it. After OK the result is added the same way as from cmdNew.
  ''' </summary>
  Private Sub cmdCreateNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCreateNew.Click

    'Create an instance of the dialog
    Dim msg As String, selectedItem As DataGridViewRow, selecteditaskItem As indexedTaskAssignment

    msg = LocaleModule.GetMsg(&H25F7S)
    ttsModule.SpeakButton(msg)

    frmNewAssignmentDlg = New frmNewAssignment
    frmNewAssignmentDlg.triggeredByTAL = True
    frmNewAssignmentDlg.fromTALOldPage = True

    If (frmNewAssignmentDlg.selectedExistingTask Is Nothing) Then frmNewAssignmentDlg.selectedExistingTask = New KWSClasses.KWSTask


    selectedItem = DGVOldAssignments.Rows(currentIndex)
    selecteditaskItem = DirectCast(selectedItem.Tag, indexedTaskAssignment)
    ' The selected old task replaces any task already set on the dialog.
    frmNewAssignmentDlg.selectedExistingTask = selecteditaskItem.tInfo

    If frmNewAssignmentDlg.ShowDialog() = DialogResult.OK Then
      updateTALFromNew()
    End If

  End Sub
  ''' <summary>
  ''' Adds the task the new-assignment dialog just saved. It always appends the task to allTasks. If
  ''' the dialog marks it as current, a counted row goes on the current grid. Otherwise a row goes
  ''' on the future grid only when that grid is already filled, and the form switches to the future
  ''' tab.
  ''' </summary>
  Private Sub updateTALFromNew()
    Dim i As Int32, taskItem As New indexedTaskAssignment, aInfo() As KWSClasses.KWSAssignment, bJcount As Boolean, newtask As KWSClasses.KWSTask
    Dim msg As String = ""
    requestNum = 0
    startedNum = 0
    inProgressNum = 0
    submittedNum = 0
    completedNum = 0
    overDueNum = 0
    requestWaiting = False
    overduesExist = False
    submittedWaiting = False

    With frmNewAssignmentDlg
      Dim icount As Integer
      If Not (allTasks Is Nothing) Then
        icount = allTasks.Length
      Else
        icount = 0
      End If

      ' Grows allTasks by one slot for the new task. With five tasks the array becomes six and the
      ' task goes in index 5; when allTasks is Nothing, it becomes a one-element array.
      ReDim Preserve allTasks(icount)
      ' The task is read back by the ID the dialog produced, so the row shows the stored version.
      newtask = modKWS.KWSFindTask(.outputTask.tInfo.TaskID)
      allTasks(icount) = newtask
      If .isNewCurrentOne Then
        taskItem.tInfo = newtask
        aInfo = modKWS.KWSFindAssignments(newtask.TaskID, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
        taskItem.aInfos = aInfo

        DGVTeacherAssignmentList.Rows.Add()
        For i = 0 To aInfo.Length - 1
          If aInfo(i).AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ Then
            requestNum += 1
          End If
          If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_STARTED Then
            startedNum += 1
          End If
          If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_INPROGRESS Then
            inProgressNum += 1
          End If
          If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED Then
            submittedNum += 1
          End If
          If aInfo(i).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED Then
            completedNum += 1
          End If
          bJcount = aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED And aInfo(i).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED
          If aInfo(i).DueTime < System.DateTime.Now And bJcount Then
            overDueNum += 1
          End If
        Next i

        If requestNum > 0 Then
          requestWaiting = True
        End If
        If overDueNum > 0 Then
          overduesExist = True
        End If
        If submittedNum > 0 Then
          submittedWaiting = True
        End If

        If requestWaiting Then msg &= requestNum & " " & LocaleModule.GetMsg(&H25F8S) & ". "
        If submittedWaiting Then msg &= submittedNum & " " & LocaleModule.GetMsg(&H25F9S) & ". "
        If overduesExist Then msg &= overDueNum & " " & LocaleModule.GetMsg(&H25FAS) & ". "

        If msg.Length > 0 Then
          DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").Value = ImageList1.Images(0)
          DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").ToolTipText = msg
        Else
          DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Cells("Flag").Value = transparentImage
        End If

        DGVTeacherAssignmentList.Item(1, DGVTeacherAssignmentList.Rows.Count - 1).Value = newtask.Title
        DGVTeacherAssignmentList.Item(2, DGVTeacherAssignmentList.Rows.Count - 1).Value = aInfo.Length
        DGVTeacherAssignmentList.Item(3, DGVTeacherAssignmentList.Rows.Count - 1).Value = requestNum
        DGVTeacherAssignmentList.Item(4, DGVTeacherAssignmentList.Rows.Count - 1).Value = startedNum
        DGVTeacherAssignmentList.Item(5, DGVTeacherAssignmentList.Rows.Count - 1).Value = inProgressNum
        DGVTeacherAssignmentList.Item(6, DGVTeacherAssignmentList.Rows.Count - 1).Value = submittedNum
        DGVTeacherAssignmentList.Item(7, DGVTeacherAssignmentList.Rows.Count - 1).Value = completedNum
        DGVTeacherAssignmentList.Rows(DGVTeacherAssignmentList.Rows.Count - 1).Tag = taskItem
        curTaskCount += 1
      Else
        ' When the future grid has not been filled yet, no row is added here; its later fill reads
        ' allTasks, which already holds this task.
        If futureTabInitialized Then 'if FutureTab has been visited once
          DGVFutureAssignments.Rows.Add()
          DGVFutureAssignments.Item(0, DGVFutureAssignments.Rows.Count - 1).Value = newtask.Title
          DGVFutureAssignments.Item(1, DGVFutureAssignments.Rows.Count - 1).Value = newtask.TaskHistory.LastModifiedTime
          DGVFutureAssignments.Rows(DGVFutureAssignments.Rows.Count - 1).Tag = newtask
          futureTaskCount += 1
        End If
        ' Selecting tab 1 raises SelectedIndexChanged when the tab changes, which fills the future
        ' grid on first visit and resets currentIndex and the buttons.
        tbControl1.SelectedIndex = 1
      End If

    End With
    Call checkButtons()
  End Sub

  ''' <summary>
  ''' Speaks the entered cell. Column 0 holds an image, so its tooltip text is spoken instead of the
  ''' value.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVTeacherAssignmentList.CellEnter
    Dim msg As String
    If (DGVTeacherAssignmentList.CurrentCell IsNot Nothing) AndAlso (DGVTeacherAssignmentList.CurrentCell.Value IsNot Nothing) Then
      If DGVTeacherAssignmentList.CurrentCell.ColumnIndex <> 0 Then
        msg = DGVTeacherAssignmentList.CurrentCell.Value.ToString()
        ttsModule.SpeakButton(msg)
      Else
        With DGVTeacherAssignmentList.CurrentCell
          msg = .ToolTipText
          ttsModule.SpeakButton(msg)
          .ToolTipText = msg
        End With
      End If
    End If
  End Sub
  Private Sub DGVFutureAssignments_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVFutureAssignments.CellEnter
    Dim msg As String
    If (DGVFutureAssignments.CurrentCell IsNot Nothing) AndAlso (DGVFutureAssignments.CurrentCell.Value IsNot Nothing) Then
      msg = DGVFutureAssignments.CurrentCell.Value.ToString()
      ttsModule.SpeakButton(msg)
    End If
  End Sub
  Private Sub DGVOldAssignments_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVOldAssignments.CellEnter
    Dim msg As String
    If (DGVOldAssignments.CurrentCell IsNot Nothing) AndAlso (DGVOldAssignments.CurrentCell.Value IsNot Nothing) Then
      msg = DGVOldAssignments.CurrentCell.Value.ToString()
      ttsModule.SpeakButton(msg)
    End If
  End Sub

  ''' <summary>
  ''' The Enter and MouseHover handlers from here on speak the same localized label as the matching
  ''' Click handler, so focus, hover and click all announce a button the same way.
  ''' </summary>
  Private Sub cmdViewEdit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewEdit.Enter
    Dim msg As String = LocaleModule.GetMsg(&H25F3S)
    ttsModule.SpeakButton(msg)
  End Sub

  Private Sub cmdNew_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.Enter
    Dim msg As String = LocaleModule.GetMsg(&H26B6S)
    ttsModule.SpeakButton(msg)
  End Sub

  Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
    Dim msg As String = LocaleModule.GetMsg(&H3F4S)
    ttsModule.SpeakButton(msg)
  End Sub


  Private Sub cmdExit_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Enter
    Dim msg As String = LocaleModule.GetMsg(&H25FES)
    ttsModule.SpeakButton(msg)
  End Sub

  Private Sub cmdRequestDetails_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRequestDetails.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25F4S)
    ttsModule.SpeakButton(msg)
  End Sub

  Private Sub cmdCloseAssignment_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCloseAssignment.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25F5S)
    ttsModule.SpeakButton(msg)
  End Sub
  Private Sub cmdDeleteAssignment_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDeleteAssignment.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25F6S)
    ttsModule.SpeakButton(msg)
  End Sub
  Private Sub cmdCreateNew_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCreateNew.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25F7S)
    ttsModule.SpeakButton(msg)
  End Sub

  ''' <summary>
  ''' All three grids write to the same currentIndex, so the last grid to raise the event decides
  ''' it; the tab change handler re-reads it from the visible grid.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVTeacherAssignmentList.SelectionChanged
    If DGVTeacherAssignmentList.Rows.Count > 0 And DGVTeacherAssignmentList.SelectedRows.Count > 0 Then
      currentIndex = DGVTeacherAssignmentList.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub
  Private Sub DGVFutureAssignments_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVFutureAssignments.SelectionChanged

    If DGVFutureAssignments.Rows.Count > 0 And DGVFutureAssignments.SelectedRows.Count > 0 Then
      currentIndex = DGVFutureAssignments.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub
  Private Sub DGVOldAssignments_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVOldAssignments.SelectionChanged

    If DGVOldAssignments.Rows.Count > 0 And DGVOldAssignments.SelectedRows.Count > 0 Then
      currentIndex = DGVOldAssignments.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub

  ''' <summary>
  ''' Builds the current grid from allTasks. It collects the IDs of CURRENT tasks, fetches all their
  ''' assignments in one call and groups them by TaskID into curTaskDict. It then writes one row per
  ''' entry and sorts. Callers must clear the grid, curTaskDict and curTaskCount first, because rows
  ''' are written by the same index i as the list.
  ''' </summary>
  Public Sub initTeacherCurAssignmentData()

    Dim aInfo() As KWSClasses.KWSAssignment, i As Int32, j As Int32, selecteditaskItem As indexedTaskAssignment, task As KWSClasses.KWSTask
    Dim allAssignments As New List(Of KWSClasses.KWSAssignment), allCurTasks As New List(Of String), aTask As KWSClasses.KWSTask
    Dim msg As String, curSortCol As DataGridViewColumn, curSortDirec As System.ComponentModel.ListSortDirection, bJcount As Boolean

    For Each task In Me.allTasks
      If Not task Is Nothing AndAlso task.State = KWSClasses.KWSTaskTypeState.KWSTASK_CURRENT Then
        allCurTasks.Add(task.TaskID)
      End If
    Next task

    aInfo = modKWS.KWSFindAssignments(allCurTasks, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
    ' When the fetch returns nothing, no rows are built and currentIndex and the buttons are left
    ' for the caller to set.
    If aInfo Is Nothing Then Exit Sub


    For Each aTask In allTasks
      If Not aTask Is Nothing AndAlso aTask.State = KWSClasses.KWSTaskTypeState.KWSTASK_CURRENT Then 'redundant, in case it's not updated for the newly added Current Task:(
        ' The same list is reused for each task; ToArray copies it, so clearing it for the next
        ' task leaves stored entries intact.
        allAssignments.Clear()
        For j = 0 To aInfo.Length - 1
          If Not aInfo(j) Is Nothing Then
            If aTask.TaskID = aInfo(j).TaskID Then
              allAssignments.Add(aInfo(j))
            End If
          End If
        Next j

        If allAssignments Is Nothing Then
          Continue For 'says goes to the next iteration in for loop.
        End If
        ' The structure is reset so that no field carries over from the previous task.
        selecteditaskItem = Nothing
        selecteditaskItem.tInfo = aTask
        selecteditaskItem.aInfos = allAssignments.ToArray
        curTaskDict.Add(selecteditaskItem)
        curTaskCount += 1
      End If
    Next aTask

    ' No current tasks: nothing to select, so currentIndex becomes -1 and the buttons are
    ' disabled.
    If curTaskDict.Count = 0 Then
      currentIndex = -1
      Call checkButtons()
      Exit Sub
    Else
      ' One row is added per pass into a grid that started empty, so row i matches curTaskDict(i)
      ' until the sort below.
      For i = 0 To curTaskCount - 1
        msg = ""
        requestNum = 0
        startedNum = 0
        inProgressNum = 0
        submittedNum = 0
        completedNum = 0
        overDueNum = 0
        requestWaiting = False
        overduesExist = False
        submittedWaiting = False

        For j = 0 To curTaskDict(i).aInfos.Length - 1

          If curTaskDict(i).aInfos(j).AssignmentHistory.LogStatus = KWSClasses.KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ Then
            requestNum += 1
          End If
          If curTaskDict(i).aInfos(j).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_STARTED Then
            startedNum += 1
          End If
          If curTaskDict(i).aInfos(j).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_INPROGRESS Then
            inProgressNum += 1
          End If
          If curTaskDict(i).aInfos(j).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED Then
            submittedNum += 1
          End If
          If curTaskDict(i).aInfos(j).Status = KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED Then
            completedNum += 1
          End If
          bJcount = (curTaskDict(i).aInfos(j).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_COMPLETED) And (curTaskDict(i).aInfos(j).Status <> KWSClasses.KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED)
          If curTaskDict(i).aInfos(j).DueTime < System.DateTime.Now And bJcount Then
            overDueNum += 1
          End If
        Next j

        If requestNum > 0 Then
          requestWaiting = True
        End If
        If overDueNum > 0 Then
          overduesExist = True
        End If
        If submittedNum > 0 Then
          submittedWaiting = True
        End If
        ' The row is added before the counts are written, so Rows(i) exists for the writes that
        ' follow.
        DGVTeacherAssignmentList.Rows.Add()

        If requestWaiting Then msg &= requestNum & " " & LocaleModule.GetMsg(&H25F8S) & ". "
        If submittedWaiting Then msg &= submittedNum & " " & LocaleModule.GetMsg(&H25F9S) & ". "
        If overduesExist Then msg &= overDueNum & " " & LocaleModule.GetMsg(&H25FAS) & ". "

        If msg.Length > 0 Then
          DGVTeacherAssignmentList.Rows(i).Cells("Flag").Value = ImageList1.Images(0)
          DGVTeacherAssignmentList.Rows(i).Cells("Flag").ToolTipText = msg
        Else
          DGVTeacherAssignmentList.Rows(i).Cells("Flag").Value = transparentImage
        End If

        DGVTeacherAssignmentList.Item(1, i).Value = curTaskDict(i).tInfo.Title
        DGVTeacherAssignmentList.Item(2, i).Value = curTaskDict(i).aInfos.Length
        DGVTeacherAssignmentList.Item(3, i).Value = requestNum
        DGVTeacherAssignmentList.Item(4, i).Value = startedNum
        DGVTeacherAssignmentList.Item(5, i).Value = inProgressNum
        DGVTeacherAssignmentList.Item(6, i).Value = submittedNum
        DGVTeacherAssignmentList.Item(7, i).Value = completedNum
        ' The Tag carries the data with the row, because the sort below changes row positions and
        ' the row index then no longer matches curTaskDict.
        DGVTeacherAssignmentList.Rows(i).Tag = curTaskDict(i)
      Next i
      'Fix 25834 - sort the table according to first column(name)
      If DGVTeacherAssignmentList.SortedColumn IsNot Nothing Then
        curSortCol = DGVTeacherAssignmentList.SortedColumn
        If (DGVTeacherAssignmentList.SortOrder <> SortOrder.Descending) Then
          curSortDirec = ComponentModel.ListSortDirection.Ascending
        Else
          curSortDirec = ComponentModel.ListSortDirection.Descending
        End If
      Else
        curSortCol = DGVTeacherAssignmentList.Columns(0)
        curSortDirec = ComponentModel.ListSortDirection.Ascending
      End If
      DGVTeacherAssignmentList.Sort(curSortCol, curSortDirec)
    End If
  End Sub

  ''' <summary>
  ''' Builds the future grid from the FUTURE tasks in allTasks. No assignments are fetched, and each
  ''' row's Tag is the task itself. Rows are written by index, which relies on the grid,
  ''' futureTaskArr and futureTaskCount all starting at zero on this single run.
  ''' </summary>
  Private Sub initTeacherFutureAssignmentData()
    Dim i As Int32, curSortCol As DataGridViewColumn, curSortDirec As System.ComponentModel.ListSortDirection
    Dim task As KWSClasses.KWSTask

    'write out future assignment data
    If Not (allTasks Is Nothing) Then
      For Each task In allTasks
        If Not task Is Nothing AndAlso task.State = KWSClasses.KWSTaskTypeState.KWSTASK_FUTURE Then
          futureTaskArr.Add(task)
          futureTaskCount += 1
        End If
      Next task

      For i = 0 To futureTaskCount - 1
        DGVFutureAssignments.Rows.Add()
        DGVFutureAssignments.Item(0, i).Value = futureTaskArr(i).Title
        DGVFutureAssignments.Item(1, i).Value = futureTaskArr(i).TaskHistory.LastModifiedTime
        DGVFutureAssignments.Rows(i).Tag = futureTaskArr(i)
      Next i
    End If

    'Fix 25834
    If DGVFutureAssignments.SortedColumn IsNot Nothing Then
      curSortCol = DGVFutureAssignments.SortedColumn
      If (DGVFutureAssignments.SortOrder <> SortOrder.Descending) Then
        curSortDirec = ComponentModel.ListSortDirection.Ascending
      Else
        curSortDirec = ComponentModel.ListSortDirection.Descending
      End If
    Else
      curSortCol = DGVFutureAssignments.Columns(0)
      curSortDirec = ComponentModel.ListSortDirection.Ascending
    End If
    DGVFutureAssignments.Sort(curSortCol, curSortDirec)
  End Sub


  ''' <summary>
  ''' Builds the old grid. It collects the IDs of OLD tasks, fetches their assignments in one call
  ''' and groups them per task into oldTaskDict; a task with no matching assignments still gets an
  ''' entry with an empty array. One row per entry is then written and sorted. When the fetch
  ''' returns nothing, it leaves before adding rows, changing create-new or sorting.
  ''' </summary>
  Private Sub initTeacherOldAssignmentData()
    Dim aInfo() As KWSClasses.KWSAssignment, j As Int32, i As Int32, selecteditaskItem As indexedTaskAssignment, task As KWSClasses.KWSTask
    Dim allPastAssignments As New List(Of KWSClasses.KWSAssignment), allOldTaskIDs As New List(Of String), aTask As KWSClasses.KWSTask
    Dim curSortCol As DataGridViewColumn, curSortDirec As System.ComponentModel.ListSortDirection

    If Not (allTasks Is Nothing) Then
      For Each task In allTasks
        If Not task Is Nothing AndAlso task.State = KWSClasses.KWSTaskTypeState.KWSTASK_OLD Then
          allOldTaskIDs.Add(task.TaskID)
        End If
      Next task
      aInfo = modKWS.KWSFindAssignments(allOldTaskIDs, WebLic.GetWebLicUserID, Nothing, Nothing, DateTime.MinValue, DateTime.MinValue)
      If aInfo Is Nothing Then
        Exit Sub
      End If

      For Each aTask In allTasks
        If Not aTask Is Nothing AndAlso aTask.State = KWSClasses.KWSTaskTypeState.KWSTASK_OLD Then
          allPastAssignments.Clear()
          For j = 0 To aInfo.Length - 1
            If Not aInfo(j) Is Nothing Then
              If aTask.TaskID = aInfo(j).TaskID Then
                allPastAssignments.Add(aInfo(j))
              End If
            End If
          Next j
          ' Both fields are overwritten on every pass, so the structure needs no reset between
          ' tasks.
          selecteditaskItem.tInfo = aTask
          selecteditaskItem.aInfos = allPastAssignments.ToArray
          oldTaskDict.Add(selecteditaskItem)
          oldTaskCount += 1
        End If
      Next aTask

      For i = 0 To oldTaskCount - 1
        DGVOldAssignments.Rows.Add()
        DGVOldAssignments.Item(0, i).Value = oldTaskDict(i).tInfo.Title
        DGVOldAssignments.Item(1, i).Value = oldTaskDict(i).tInfo.TaskHistory.LastModifiedTime
        DGVOldAssignments.Rows(i).Tag = oldTaskDict(i)
      Next i
    End If
    ' When this is called from the tab change handler, currentPage still holds the previous tab,
    ' so the test is true only for calls made while the old tab is already active.
    If currentPage = 2 And DGVOldAssignments.Rows.Count = 0 Then
      cmdCreateNew.Visible = False
    Else
      cmdCreateNew.Visible = True
    End If
    'Fix 25834 - sort the table according to first column(name)
    If DGVOldAssignments.SortedColumn IsNot Nothing Then
      curSortCol = DGVOldAssignments.SortedColumn
      If (DGVOldAssignments.SortOrder <> SortOrder.Descending) Then
        curSortDirec = ComponentModel.ListSortDirection.Ascending
      Else
        curSortDirec = ComponentModel.ListSortDirection.Descending
      End If
    Else
      curSortCol = DGVOldAssignments.Columns(0)
      curSortDirec = ComponentModel.ListSortDirection.Ascending
    End If
    DGVOldAssignments.Sort(curSortCol, curSortDirec)
  End Sub

  ''' <summary>
  ''' Sorting moves rows, so currentIndex is read again from the selection after each sort.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVTeacherAssignmentList.Sorted
    If DGVTeacherAssignmentList.Rows.Count > 0 And DGVTeacherAssignmentList.SelectedRows.Count > 0 Then
      currentIndex = DGVTeacherAssignmentList.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub

  Private Sub DGVFutureAssignments_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVFutureAssignments.Sorted
    If DGVFutureAssignments.Rows.Count > 0 And DGVFutureAssignments.SelectedRows.Count > 0 Then
      currentIndex = DGVFutureAssignments.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub

  Private Sub DGVOldAssignments_Sorted(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVOldAssignments.Sorted
    If DGVOldAssignments.Rows.Count > 0 And DGVOldAssignments.SelectedRows.Count > 0 Then
      currentIndex = DGVOldAssignments.SelectedRows(0).Index
    Else
      currentIndex = -1
    End If
  End Sub
  ''' <summary>
  ''' A double-click on the header row (index -1) is ignored; a double-click on any other row acts
  ''' like pressing the view/edit button.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVTeacherAssignmentList.CellDoubleClick
    If e.RowIndex = -1 Then Exit Sub
    cmdViewEdit.PerformClick()
  End Sub

  Private Sub DGVFutureAssignments_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVFutureAssignments.CellDoubleClick
    If e.RowIndex = -1 Then Exit Sub
    cmdViewEdit.PerformClick()
  End Sub
  Private Sub DGVOldAssignments_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVOldAssignments.CellDoubleClick
    If e.RowIndex = -1 Then Exit Sub
    cmdViewEdit.PerformClick()
  End Sub

  ''' <summary>
  ''' Rebuilds the current grid only. allTasks is not fetched again, so new assignment data appears,
  ''' but tasks added or changed elsewhere do not.
  ''' </summary>
  Private Sub cmdRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRefresh.Click
    Dim msg As String = LocaleModule.GetMsg(&H25FDS)
    ttsModule.SpeakButton(msg)

    curTaskCount = 0
    curTaskDict.Clear()
    DGVTeacherAssignmentList.Rows.Clear()
    Me.Cursor = Cursors.WaitCursor
    Call TextBoxModule.WaitPointers()
    Call initTeacherCurAssignmentData()
    Call checkButtons()
    Call TextBoxModule.ActivePointers()
    Me.Cursor = Cursors.Default
  End Sub

  ''' <summary>
  ''' A press with any mouse button on an old row selects that row and enables create-new; a press
  ''' on the header disables it.
  ''' </summary>
  Private Sub DGVOldAssignments_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVOldAssignments.CellMouseDown
    If e.RowIndex = -1 Then
      cmdCreateNew.Enabled = False
    Else
      DGVOldAssignments.ClearSelection()
      DGVOldAssignments.Rows(e.RowIndex).Selected = True
      cmdCreateNew.Enabled = True
    End If

  End Sub

  Private Sub cmdRefresh_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.Enter
    Dim msg As String = LocaleModule.GetMsg(&H25FDS)
    ttsModule.SpeakButton(msg)
  End Sub

  Private Sub cmdExit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25FES)
    ttsModule.SpeakButton(msg)

  End Sub
  Private Sub cmdViewEdit_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewEdit.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25F3S)
    ttsModule.SpeakButton(msg)
  End Sub
  Private Sub cmdNew_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNew.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H26B6S)
    ttsModule.SpeakButton(msg)
  End Sub
  Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H3F4S)
    ttsModule.SpeakButton(msg)
  End Sub
  Private Sub cmdRefresh_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRefresh.MouseHover
    Dim msg As String = LocaleModule.GetMsg(&H25FDS)
    ttsModule.SpeakButton(msg)
  End Sub

  ''' <summary>
  ''' Only a right-click selects the row here; a left-click keeps the grid's own selection handling.
  ''' </summary>
  Private Sub DGVFutureAssignments_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVFutureAssignments.CellMouseDown
    If e.Button = Windows.Forms.MouseButtons.Right Then
      If e.RowIndex = -1 Then
        cmdDeleteAssignment.Enabled = False
      Else
        DGVFutureAssignments.ClearSelection()
        DGVFutureAssignments.Rows(e.RowIndex).Selected = True
        cmdDeleteAssignment.Enabled = True
      End If
    End If
  End Sub

  ''' <summary>
  ''' A right-click on a current row selects it and enables the row buttons from the counts shown.
  ''' Close needs the total to equal the completed count: 5 and 5 enables it, 5 and 3 does not.
  ''' Delete needs started, in progress, submitted and completed all to be zero. Request details
  ''' needs more than zero requests.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_CellMouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVTeacherAssignmentList.CellMouseDown
    Dim hit As DataGridView.HitTestInfo = DGVTeacherAssignmentList.HitTest(e.X, e.Y)

    If e.Button = Windows.Forms.MouseButtons.Right Then
      If e.RowIndex = -1 Then
        cmdCloseAssignment.Enabled = False
        cmdDeleteAssignment.Enabled = False
        cmdRequestDetails.Enabled = False
      ElseIf (hit.RowIndex <= DGVTeacherAssignmentList.RowCount - 1) Then
        With DGVTeacherAssignmentList
          .ClearSelection()
          .Rows(e.RowIndex).Selected = True
          Dim selectedRow As DataGridViewRow = .SelectedRows.Item(0)

          ' The cell values are compared as Objects, so the comparison takes the types the row
          ' writes stored there.
          If selectedRow.Cells(2).Value = selectedRow.Cells(7).Value Then
            cmdCloseAssignment.Enabled = True
          Else
            cmdCloseAssignment.Enabled = False
          End If
          If selectedRow.Cells(4).Value = 0 And selectedRow.Cells(5).Value = 0 And selectedRow.Cells(6).Value = 0 And selectedRow.Cells(7).Value = 0 Then
            cmdDeleteAssignment.Enabled = True
          Else
            cmdDeleteAssignment.Enabled = False
          End If
          If selectedRow.Cells(3).Value > 0 Then
            cmdRequestDetails.Enabled = True
          Else
            cmdRequestDetails.Enabled = False
          End If

        End With
      End If

    End If
  End Sub
  ''' <summary>
  ''' Right-clicking empty space in the grid hits no row, and CellMouseDown does not fire there, so
  ''' the row buttons are disabled here instead.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_MouseDown(sender As Object, e As MouseEventArgs) Handles DGVTeacherAssignmentList.MouseDown
    Dim hit As DataGridView.HitTestInfo = DGVTeacherAssignmentList.HitTest(e.X, e.Y)
    If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex = -1 Then
      cmdCloseAssignment.Enabled = False
      cmdDeleteAssignment.Enabled = False
      cmdRequestDetails.Enabled = False
    End If
  End Sub

  Private Sub DGVFutureAssignments_MouseDown(sender As Object, e As MouseEventArgs) Handles DGVFutureAssignments.MouseDown
    Dim hit As DataGridView.HitTestInfo = DGVFutureAssignments.HitTest(e.X, e.Y)
    If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex = -1 Then
      cmdDeleteAssignment.Enabled = False
    End If
  End Sub
  Private Sub DGVOldAssignments_MouseDown(sender As Object, e As MouseEventArgs) Handles DGVOldAssignments.MouseDown
    Dim hit As DataGridView.HitTestInfo = DGVOldAssignments.HitTest(e.X, e.Y)
    If e.Button = Windows.Forms.MouseButtons.Right And hit.RowIndex = -1 Then
      cmdCreateNew.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Only the Flag column is given its own ordering; every other column keeps the grid's default
  ''' comparison.
  ''' </summary>
  Private Sub DGVTeacherAssignmentList_SortCompare(sender As Object, e As DataGridViewSortCompareEventArgs) Handles DGVTeacherAssignmentList.SortCompare
    If e.Column.Name <> "Flag" Then
      e.Handled = False
    Else
      ' Rows in the Flag column are compared by tooltip text, and the negated result reverses that
      ' order. In ascending order, rows with alert text therefore come before rows whose tooltip
      ' is empty.
      e.SortResult = -String.Compare(DGVTeacherAssignmentList.Rows(e.RowIndex1).Cells("Flag").ToolTipText, DGVTeacherAssignmentList.Rows(e.RowIndex2).Cells("Flag").ToolTipText)
      e.Handled = True
    End If

  End Sub
End Class
