''' <summary>
''' Shows one task and its per-student assignments in one of three modes picked by taskType (0
''' active, 1 future, 2 old), which the caller sets along with the matching input task before the
''' form loads. On Load, InitAllTabs fills the title, description and tag fields, the document list
''' box and the student grid, and stores a StuAssignInfo in each grid row's Tag; later handlers read
''' that copy and write changed copies back. In future mode the document order lives in docListDict,
''' which the list box mirrors by index, while ResponseDocID and ResponseDocIndex mark the document
''' drawn bold with an icon when the task expects answers. In active mode, adding, removing,
''' accepting or rejecting a student writes to the KWS store at once; in future mode, edits are
''' gathered in the form and written only when OK runs SaveChanges. outputTask carries the resulting
''' task back to the caller.
''' </summary>
Public Class frmEditViewAssignment
    'Private Variables------------------------------------------------------------------------------------------
    Private curSize As System.Drawing.Size
    Private maxStudentIdx As Integer
    ''' <summary>
    ''' DocumentID of the document whose question map equals the task's QuestionMapID, set in
    ''' InitAllTabs when the task expects answers. It stays Nothing otherwise, and DrawItem then
    ''' marks no item.
    ''' </summary>
    Private ResponseDocID As String
    ''' <summary>
    ''' List position of the marked document. InitAllTabs sets it to the document's position in the
    ''' task's DocumentIDs, and DrawItem resets it to the position of the item whose name matches.
    ''' cmdUp and cmdDown shift it by one when the marked item is the one moved. Handlers skip the
    ''' marking while it is negative.
    ''' </summary>
    Private ResponseDocIndex As Integer
    ''' <summary>
    ''' True when the input task for the current mode has ExpectedResponseType 1. Load then switches
    ''' the document list to owner drawing, and the selection handlers redraw the marked item.
    ''' </summary>
    Private isAnswerType As Boolean
    'When editing r/w status or due time
    Dim editingRowIdx As Int16
    Dim editingColumnIdx As Int16
    Dim editingDataIdx As Int16
    ''' <summary>
    ''' Set once a date cell has been opened. While it is True, the grid's Scroll, Resize and
    ''' ColumnWidthChanged handlers hide or move the picker.
    ''' </summary>
    Dim editingTime As Boolean
    ''' <summary>
    ''' Image placed in flag cells that have no flag, so every image cell holds a bitmap.
    ''' InitAllTabs paints it fully transparent before any row is filled.
    ''' </summary>
    Dim transparentImage As Bitmap

    'Inputs/Outputs (taskType and outputTask only valid when return OK)-----------------------------------------
    Public taskType As Int16 '0: active, 1: future, 2: old
    ''' <summary>
    ''' Only the input matching taskType is read, and Load reads its tInfo at once, so the caller
    ''' must set taskType and that input before showing the form. Active and old modes also read the
    ''' matching aInfos to build the student rows.
    ''' </summary>
    Public inputFutureTask As taskAssignment
    Public inputOldTask As taskAssignment
    Public inputCurTask As taskAssignment
    ''' <summary>
    ''' Result passed back to the caller. SaveTaskChanges and SaveAssignmentsChanges fill it on OK.
    ''' In active mode AddStudent, cmdRemoveStudent and cmdCancel can also set tInfo, so a caller
    ''' may find it filled after Cancel.
    ''' </summary>
    Public outputTask As taskAssignment
    ''' <summary>
    ''' Scratch task rebuilt by each save path before KWSSaveTask; it holds only the fields those
    ''' paths copy in.
    ''' </summary>
    Private taskInfo As KWSClasses.KWSTask
    ''' <summary>
    ''' Most recent assignment built for saving. AddStudent reads its AssignmentID right after
    ''' creating it, so the create and the read must stay in the same call.
    ''' </summary>
    Private assignmentInfo As KWSClasses.KWSAssignment

    'Local variables------------------------------------------------------------------------------
    Public docListDict As System.Collections.Generic.List(Of IdName)
    ''' <summary>
    ''' Document id, as text, and the file name shown for it in the list box.
    ''' </summary>
    Public Structure IdName
        Dim dId As String
        Dim dName As String
    End Structure
    ''' <summary>
    ''' Per-row copy of one student's assignment, stored in the grid row's Tag. Because it is a
    ''' structure, reading Tag gives a copy, so every handler that changes a field writes the whole
    ''' value back to Tag for the change to persist. aID holds Guid.Empty text for students added in
    ''' future mode until OK creates their assignments.
    ''' </summary>
    Public Structure StuAssignInfo
        Dim sID As String
        Dim sName As String
        Dim cID As String
        Dim cName As String
        Dim aID As String
        Dim bTime As Date
        Dim dTime As Date
        Dim requestStatus As KWSClasses.KWSAssignmentLogStatusType
        Dim curStatus As KWSClasses.KWSAssignmentStatusType
        Dim comments As String
    End Structure
    ''' <summary>
    ''' A task with its assignments, as the caller passes them in and receives them back through
    ''' outputTask.
    ''' </summary>
    Public Structure taskAssignment
        Dim tInfo As KWSClasses.KWSTask
        Dim aInfos() As KWSClasses.KWSAssignment
    End Structure

    ''' <summary>
    ''' Besides building the designer controls, wires cmdViewResult.Click here rather than through a
    ''' Handles clause.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        AddHandler cmdViewResult.Click, AddressOf cmdViewResult_Click
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'if OK pressed when we are still editing a date, close the calendar and keep editing date in DGV
        If dtPicker.Visible And dtPicker.Focus Then
            dtPicker.Visible = False
            Exit Sub
        End If
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1010))
        ' Setting DialogResult on a modal form closes it. A failed save therefore sets None after
        ' its message box, so the dialog stays open for editing.
        If SaveChanges() Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            Me.DialogResult = Windows.Forms.DialogResult.None
        End If
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1011))
        ' In active mode, outputTask.tInfo may already be set by AddStudent or cmdRemoveStudent,
        ' which save a changed task state at once, and that value is kept. Otherwise the input
        ' task is handed back, so the caller gets a task from active mode even on Cancel.
        If taskType = 0 And outputTask.tInfo Is Nothing Then
            outputTask.tInfo = inputCurTask.tInfo
        End If
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Draws an item's text with a Graphics from CreateGraphics, so it can run outside a paint
    ''' event, as the selection handlers need. The text rectangle starts ItemHeight + 2 pixels right
    ''' of the item's left edge, leaving the square where DrawItem paints the icon. With ItemHeight
    ''' 16 and an item 200 wide at x 0, the text runs from x 18 with width 182. A bold font is made
    ''' only for the response document and disposed after drawing; the list box's own font is left
    ''' alone.
    ''' </summary>
    Private Sub DrawItemText(ByVal Title As String, ByVal IsResponseDoc As Boolean, ByVal TheBrush As System.Drawing.Brush, ByVal Idx As Integer)
        Dim Mgraphics As System.Drawing.Graphics = Me.lbAssignmentDocList.CreateGraphics
        Dim recF As System.Drawing.Rectangle = Me.lbAssignmentDocList.GetItemRectangle(Idx)
        Dim hgt As Integer = Me.lbAssignmentDocList.ItemHeight
        Dim recF2 As New System.Drawing.RectangleF(recF.Left + (hgt + 2), recF.Top, recF.Width - (hgt + 2), recF.Height)
        Dim TheFont As System.Drawing.Font = Me.lbAssignmentDocList.Font
        If IsResponseDoc Then
            TheFont = New Font(TheFont, FontStyle.Bold)
        End If
        Mgraphics.DrawString(Title, TheFont, TheBrush, recF2)
        If IsResponseDoc Then
            TheFont.Dispose()
        End If
        Mgraphics.Dispose()
    End Sub

    Private Sub frmEditViewAssignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim i As Integer
        Me.Size = New System.Drawing.Size(639, 522)
        'Load form
        If Me.taskType = 0 Then 'View/Edit active
            If inputCurTask.tInfo.ExpectedResponseType = 1 Then 'answers
                isAnswerType = True
            End If
        ElseIf Me.taskType = 1 Then 'Edit future
            If inputFutureTask.tInfo.ExpectedResponseType = 1 Then 'answers
                isAnswerType = True
            End If
        Else 'View old
            If inputOldTask.tInfo.ExpectedResponseType = 1 Then 'answers
                isAnswerType = True
            End If
        End If
        DGVStudentInfo.RowTemplate.MinimumHeight = 20
        docListDict.Clear()
        If isAnswerType Then
            ' Owner drawing is switched on only for answer tasks, so DrawItem, which marks the
            ' response document, runs only then.
            lbAssignmentDocList.DrawMode = DrawMode.OwnerDrawFixed
        End If
        lbAssignmentDocList.Items.Clear()

        'remove exists rows
        Dim maxDataIdx As Integer = DGVStudentInfo.Rows.Count
        If maxDataIdx > 0 Then
            For i = 0 To maxDataIdx - 1
                DGVStudentInfo.Rows.RemoveAt(0)
            Next
        End If

        ' InitAllTabs needs the cleared grid. It adds one row per student and addresses each row
        ' by the loop index, which only matches when rows start at 0.
        InitAllTabs()
        tbAssignmentInfo.SelectedTab = tpAssignmentInfo
        ' The picker stays hidden until a date cell is double-clicked.
        dtPicker.Visible = False
    End Sub

    ''' <summary>
    ''' Tells whether a document is the task's response document. It compares the question map found
    ''' for that document with the QuestionMapID of the input task that tType selects. dInfo is only
    ''' read.
    ''' </summary>
    Private Function IsResponseDoc(ByVal tType As Integer, ByRef dInfo As KWSClasses.KWSDocInfo) As Boolean
        Dim ret As Boolean = False
        If tType = 0 Then 'view/edit active
            If KWSFindQuestionMapByDocument(dInfo.DocumentID).QuestionMapID = inputCurTask.tInfo.QuestionMapID Then
                ret = True
            End If
        ElseIf tType = 1 Then 'Edit future
            If KWSFindQuestionMapByDocument(dInfo.DocumentID).QuestionMapID = inputFutureTask.tInfo.QuestionMapID Then
                ret = True
            End If
        Else 'View old
            If KWSFindQuestionMapByDocument(dInfo.DocumentID).QuestionMapID = inputOldTask.tInfo.QuestionMapID Then
                ret = True
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Fills both tabs for the mode in taskType. Each branch sets the fields' read-only states and
    ''' maps ExpectedResponseType 1 and 2 to combo indexes 1 and 2, anything else to 0. It then
    ''' lists the task's documents in DocumentIDs order, builds student rows where assignments are
    ''' read, and sets the buttons. The Respond button is settled after the branches, from the row
    ''' count.
    ''' </summary>
    Private Sub InitAllTabs()
        Dim tempDInfos As KWSClasses.KWSDocInfo()
        Dim k As Integer
        Dim dNamesL As New List(Of String)
        Dim tf As New IdName
        Dim stuTuple As New StuAssignInfo
        Dim hasRequest As Boolean = False
        Dim isLate As Boolean = False
        Dim hasOldComments As Boolean = False
        Dim toolTipTextStudent As String = ""

        'Draw grid on transparentImage so it is invisible for cells without a flag assigned
        Dim g As Graphics = Graphics.FromImage(transparentImage)
        ' Painting with a transparent brush leaves the bitmap's pixels transparent, so image cells
        ' show nothing for rows without a flag.
        g.FillRectangle(Brushes.Transparent, 0, 0, 10, 10)
        g.Dispose()

        ' The wait cursor and WaitPointers cover the store lookups below. ActivePointers and the
        ' default cursor are restored after the Select, and no branch exits early in between.
        Me.Cursor = Cursors.WaitCursor
        WaitPointers()
        Select Case Me.taskType
            Case 0
                'Init tpAssignmentInfo and tpDocList tab for (0)current tasks
                'viewing the assignment
                Me.tbTitle.ReadOnly = True
                Me.tbTitle.Text = inputCurTask.tInfo.Title
                Me.tbDescription.ReadOnly = True
                Me.tbDescription.Text = inputCurTask.tInfo.Description
                Me.tbTags.Text = KWSGetAllTagsAsString(inputCurTask.tInfo.Tags)
                Me.tbTags.ReadOnly = True
                Me.cbTags.Enabled = False
                Me.tbLastModTime.Text = inputCurTask.tInfo.TaskHistory.LastModifiedTime
                If Me.inputCurTask.tInfo.ExpectedResponseType = 1 Then
                    Me.cbResType.SelectedIndex = 1
                ElseIf Me.inputCurTask.tInfo.ExpectedResponseType = 2 Then
                    Me.cbResType.SelectedIndex = 2
                Else
                    Me.cbResType.SelectedIndex = 0
                End If
                Me.cbResType.Enabled = False
                If Not inputCurTask.tInfo.DocumentIDs Is Nothing Then
                    ' KWSFindDocuments may return documents in any order, so each task id is
                    ' matched against the results to keep the task's order in the list. An id with
                    ' no matching document leaves found False and is skipped.
                    tempDInfos = KWSFindDocuments(inputCurTask.tInfo.DocumentIDs.ToList)
                    If Not tempDInfos Is Nothing Then
                        Dim dArray(tempDInfos.Length - 1) As KWSClasses.KWSDocInfo
                        Dim found As Boolean = False
                        For index2 As Integer = 0 To inputCurTask.tInfo.DocumentIDs.Length - 1
                            found = False
                            For k = 0 To tempDInfos.Length - 1
                                If tempDInfos(k).DocumentID = inputCurTask.tInfo.DocumentIDs(index2) Then
                                    found = True
                                    Exit For
                                End If
                            Next
                            If found Then
                                lbAssignmentDocList.Items.Add(System.IO.Path.GetFileName(tempDInfos(k).URL))
                                If Me.isAnswerType Then 'check if there is a response doc
                                    If Me.IsResponseDoc(taskType, tempDInfos(k)) Then
                                        ResponseDocID = tempDInfos(k).DocumentID
                                        ' index2 counts the task's ids, including skipped ones, so
                                        ' it can differ from the list position. DrawItem resets
                                        ' ResponseDocIndex to the item that actually shows the
                                        ' document's name.
                                        ResponseDocIndex = index2
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
                ' Documents cannot be edited in active mode, and this branch does not fill
                ' docListDict.
                Me.cmdUp.Enabled = False
                Me.cmdDown.Enabled = False
                Me.cmdAddDocument.Enabled = False
                Me.cmdRemoveDocument.Enabled = False

                For index2 As Integer = 0 To Me.inputCurTask.aInfos.Length - 1
                    dNamesL.Add(inputCurTask.aInfos(index2).StudentID)
                Next
                ' The students are fetched in one call and sorted with KWSUser's default
                ' comparison, so rows follow that order rather than the order of aInfos.
                Dim tempUserInfo() As KWSClasses.KWSUser = KWSFindUsers(dNamesL)
                Array.Sort(tempUserInfo)
                For index As Integer = 0 To tempUserInfo.Length - 1
                    hasRequest = False
                    isLate = False
                    hasOldComments = False
                    toolTipTextStudent = ""
                    'find matching assignment to this student
                    For k = 0 To Me.inputCurTask.aInfos.Length - 1
                        If inputCurTask.aInfos(k).StudentID = tempUserInfo(index).UserID Then
                            Exit For
                        End If
                    Next
                    stuTuple.sID = tempUserInfo(index).UserID
                    stuTuple.sName = tempUserInfo(index).FirstName + " " + tempUserInfo(index).LastName
                    stuTuple.cID = Me.inputCurTask.aInfos(k).ClassID
                    stuTuple.cName = KWSFindClass(inputCurTask.aInfos(k).ClassID).Name
                    stuTuple.bTime = inputCurTask.aInfos(k).BeginTime
                    stuTuple.dTime = inputCurTask.aInfos(k).DueTime
                    stuTuple.requestStatus = inputCurTask.aInfos(k).AssignmentHistory.LogStatus
                    stuTuple.curStatus = inputCurTask.aInfos(k).Status
                    stuTuple.comments = ""
                    stuTuple.aID = inputCurTask.aInfos(k).AssignmentID
                    ' Three flags build the tooltip and flag images. Status 3 sets isLate;
                    ' otherwise, a due time already past with a status other than 4 sets
                    ' hasRequest; LogStatus 1 sets hasOldComments. For example, status 2, due
                    ' yesterday and LogStatus 1 give a tooltip of messages 9811 and 9722, image 0
                    ' in sp and image 1 in rq.
                    If inputCurTask.aInfos(k).Status = 3 Then
                        isLate = True
                    ElseIf inputCurTask.aInfos(k).DueTime < Date.Now And Not inputCurTask.aInfos(k).Status = 4 Then
                        hasRequest = True
                    End If

                    If inputCurTask.aInfos(k).AssignmentHistory.LogStatus = 1 Then
                        hasOldComments = True
                    End If
                    If hasOldComments Then
                        toolTipTextStudent &= LocaleModule.GetMsg(9811) & ". "
                    End If
                    If isLate Then
                        toolTipTextStudent &= LocaleModule.GetMsg(9721) & ". "
                    End If
                    If hasRequest Then
                        toolTipTextStudent &= LocaleModule.GetMsg(9722) & "."
                    End If
                    ' Rows.Add appends at the end, and the grid was emptied in Load, so the new
                    ' row's index equals the loop index used below.
                    DGVStudentInfo.Rows.Add()

                    If toolTipTextStudent.Length > 0 Then
                        ' Any flag shows image 0 with the joined messages as its tooltip;
                        ' CellEnter speaks that tooltip when this column is entered.
                        DGVStudentInfo.Rows.Item(index).Cells.Item("sp").Value = ImageList1.Images(0)
                        DGVStudentInfo.Rows.Item(index).Cells.Item("sp").ToolTipText = toolTipTextStudent
                    Else
                        DGVStudentInfo.Rows.Item(index).Cells.Item("sp").Value = transparentImage
                    End If
                    DGVStudentInfo.Item(1, index).Value = stuTuple.sName
                    DGVStudentInfo.Item(2, index).Value = stuTuple.cName
                    If hasOldComments Then
                        DGVStudentInfo.Rows.Item(index).Cells.Item("rq").Value = ImageList1.Images(1)
                    Else
                        DGVStudentInfo.Rows.Item(index).Cells.Item("rq").Value = transparentImage
                    End If
                    DGVStudentInfo.Item(4, index).Value = GetStatusString(inputCurTask.aInfos(k).Status)
                    ' Dates are stored as short-date text here; AddStudent stores Date values in
                    ' the same columns.
                    DGVStudentInfo.Item(5, index).Value = stuTuple.bTime.ToShortDateString()
                    DGVStudentInfo.Item(6, index).Value = stuTuple.dTime.ToShortDateString()
                    'add tuple for student (in row tag)
                    DGVStudentInfo.Rows.Item(index).Tag = stuTuple
                Next
                ' Row 0 is selected and its tuple drives the buttons with the same rules as
                ' SelectionChanged. The Respond label depends on requestStatus 1, Accept and
                ' Reject are enabled only for status 3, and View Result for status 2, 3 or 4 when
                ' the task expects a response.
                If (DGVStudentInfo.Rows.Count > 0) Then
                    DGVStudentInfo.Rows.Item(0).Selected = True
                    stuTuple = DGVStudentInfo.Rows.Item(0).Tag
                    If stuTuple.requestStatus = 1 Then
                        cmdRespond.Text = LocaleModule.GetMsg(9796) + "..."
                    Else
                        cmdRespond.Text = LocaleModule.GetMsg(9813) + "..."
                    End If

                    If stuTuple.curStatus = 3 Then
                        cmdAccept.Enabled = True
                        cmdReject.Enabled = True
                    Else
                        cmdAccept.Enabled = False
                        cmdReject.Enabled = False
                    End If
                    If (stuTuple.curStatus = 2 Or stuTuple.curStatus = 3 Or stuTuple.curStatus = 4) And inputCurTask.tInfo.ExpectedResponseType <> 0 Then
                        cmdViewResult.Enabled = True
                    Else
                        cmdViewResult.Enabled = False
                    End If
                    cmdRemoveStudent.Enabled = True
                End If
            ' Future mode: the text fields and response type are editable, and the tag combo is
            ' filled with the current teacher's tags from KWSFindTagsByTeacher.
            Case 1
                'Init tpADocL tab for (1)future tasks
                Me.tbTitle.Text = inputFutureTask.tInfo.Title
                Me.tbTitle.ReadOnly = False
                Me.tbDescription.Text = inputFutureTask.tInfo.Description
                Me.tbDescription.ReadOnly = False
                Me.tbTags.Text = KWSGetAllTagsAsString(inputFutureTask.tInfo.Tags)
                Me.tbTags.ReadOnly = False
                Dim allTagList As List(Of String) = KWSFindTagsByTeacher(WebLic.GetWebLicUserID, False, True)
                If Not allTagList Is Nothing Then
                    For Each Item As String In allTagList
                        Me.cbTags.Items.Add(Item)
                    Next
                End If
                Me.cbTags.Enabled = True
                Me.tbLastModTime.Text = inputFutureTask.tInfo.TaskHistory.LastModifiedTime
                If Me.inputFutureTask.tInfo.ExpectedResponseType = 1 Then
                    Me.cbResType.SelectedIndex = 1
                ElseIf Me.inputFutureTask.tInfo.ExpectedResponseType = 2 Then
                    Me.cbResType.SelectedIndex = 2
                Else
                    Me.cbResType.SelectedIndex = 0
                End If
                Me.cbResType.Enabled = True
                If Not inputFutureTask.tInfo.DocumentIDs Is Nothing Then
                    tempDInfos = KWSFindDocuments(inputFutureTask.tInfo.DocumentIDs.ToList)
                    If Not tempDInfos Is Nothing Then
                        Dim dArray(tempDInfos.Length - 1) As KWSClasses.KWSDocInfo
                        For index2 As Integer = 0 To inputFutureTask.tInfo.DocumentIDs.Length - 1
                            For k = 0 To tempDInfos.Length - 1
                                If tempDInfos(k).DocumentID = inputFutureTask.tInfo.DocumentIDs(index2) Then
                                    Exit For
                                End If
                            Next
                            ' A VB For loop that ends without Exit For leaves k one past its last
                            ' value, so k equal to tempDInfos.Length means no stored document
                            ' matched. With 3 documents and no match, k is 3 and the id is
                            ' skipped.
                            If k = tempDInfos.Length Then Continue For
                            tf.dId = tempDInfos(k).DocumentID
                            tf.dName = System.IO.Path.GetFileName(tempDInfos(k).URL)
                            ' tf is one reused structure. List.Add stores a copy, so overwriting
                            ' tf on the next pass does not change earlier entries.
                            docListDict.Add(tf)
                            lbAssignmentDocList.Items.Add(tf.dName)
                            If Me.isAnswerType Then 'check if there is a response doc
                                If Me.IsResponseDoc(taskType, tempDInfos(k)) Then
                                    ResponseDocID = tempDInfos(k).DocumentID
                                    ResponseDocIndex = index2
                                End If
                            End If
                        Next
                        ' Up starts disabled, and Down is enabled only with two or more documents.
                        ' Selecting an item later recalculates both in
                        ' lbAssignmentDocList_SelectedIndexChanged.
                        Me.cmdUp.Enabled = False
                        If lbAssignmentDocList.Items.Count <= 1 Then
                            Me.cmdDown.Enabled = False
                        Else
                            Me.cmdDown.Enabled = True
                        End If
                        Me.cmdRemoveDocument.Enabled = True
                    Else
                        Me.cmdUp.Enabled = False
                        Me.cmdDown.Enabled = False
                        Me.cmdRemoveDocument.Enabled = False
                    End If
                Else
                    Me.cmdUp.Enabled = False
                    Me.cmdDown.Enabled = False
                    Me.cmdRemoveDocument.Enabled = False
                End If
                ' Adding documents and students is allowed in future mode. This branch adds no
                ' student rows, so Accept, Reject, View Result and Remove Student start off until
                ' CheckButtons or a selection changes them.
                Me.cmdAddDocument.Enabled = True
                Me.cmdRespond.Text = LocaleModule.GetMsg(9813) + "..."
                Me.cmdAccept.Enabled = False
                Me.cmdReject.Enabled = False
                Me.cmdViewResult.Enabled = False
                Me.cmdAddStudent.Enabled = True
                Me.cmdRemoveStudent.Enabled = False

            ' Any taskType other than 0 or 1 is handled as an old task and shown read-only.
            Case Else
                'Init tpADocL and tpStudentL tab for (2)old tasks
                'view old assignment for (2)old tasks only

                Me.tbTitle.ReadOnly = True
                Me.tbTitle.Text = inputOldTask.tInfo.Title
                Me.tbDescription.ReadOnly = True
                Me.tbDescription.Text = inputOldTask.tInfo.Description
                Me.tbTags.Text = KWSGetAllTagsAsString(inputOldTask.tInfo.Tags)
                Me.tbTags.ReadOnly = True
                Me.cbTags.Enabled = False
                Me.tbLastModTime.Text = inputOldTask.tInfo.TaskHistory.LastModifiedTime
                If Me.inputOldTask.tInfo.ExpectedResponseType = 1 Then
                    Me.cbResType.SelectedIndex = 1
                ElseIf Me.inputOldTask.tInfo.ExpectedResponseType = 2 Then
                    Me.cbResType.SelectedIndex = 2
                Else
                    Me.cbResType.SelectedIndex = 0
                End If
                Me.cbResType.Enabled = False
                If Not inputOldTask.tInfo.DocumentIDs Is Nothing Then
                    tempDInfos = KWSFindDocuments(inputOldTask.tInfo.DocumentIDs.ToList)
                    If Not tempDInfos Is Nothing Then
                        Dim dArray(tempDInfos.Length - 1) As KWSClasses.KWSDocInfo
                        For index2 As Integer = 0 To inputOldTask.tInfo.DocumentIDs.Length - 1
                            For k = 0 To tempDInfos.Length - 1
                                If tempDInfos(k).DocumentID = inputOldTask.tInfo.DocumentIDs(index2) Then
                                    Exit For
                                End If
                            Next
                            ' Same skip rule as the future branch. Here the response check runs
                            ' before the item is added, which does not change the result.
                            If k = tempDInfos.Length Then Continue For
                            If Me.isAnswerType Then 'check if there is a response doc
                                If Me.IsResponseDoc(taskType, tempDInfos(k)) Then
                                    ResponseDocID = tempDInfos(k).DocumentID
                                    ResponseDocIndex = index2
                                End If
                            End If
                            lbAssignmentDocList.Items.Add(System.IO.Path.GetFileName(tempDInfos(k).URL))
                        Next
                    End If
                End If
                Me.cmdUp.Enabled = False
                Me.cmdDown.Enabled = False
                Me.cmdRemoveDocument.Enabled = False
                Me.cmdAddDocument.Enabled = False

                For index2 As Integer = 0 To Me.inputOldTask.aInfos.Length - 1
                    dNamesL.Add(inputOldTask.aInfos(index2).StudentID)
                Next
                Dim tempUserInfo() As KWSClasses.KWSUser = KWSFindUsers(dNamesL)
                ' Unlike the active branch, the users are not sorted and no flags are computed, so
                ' both image cells get transparentImage.
                For index As Integer = 0 To tempUserInfo.Length - 1
                    For k = 0 To Me.inputOldTask.aInfos.Length - 1
                        If inputOldTask.aInfos(k).StudentID = tempUserInfo(index).UserID Then
                            Exit For
                        End If
                    Next
                    stuTuple.sID = tempUserInfo(index).UserID
                    stuTuple.sName = tempUserInfo(index).FirstName + " " + tempUserInfo(index).LastName
                    stuTuple.cID = Me.inputOldTask.aInfos(k).ClassID
                    stuTuple.cName = KWSFindClass(inputOldTask.aInfos(k).ClassID).Name
                    stuTuple.bTime = inputOldTask.aInfos(k).BeginTime
                    stuTuple.dTime = inputOldTask.aInfos(k).DueTime
                    stuTuple.requestStatus = inputOldTask.aInfos(k).AssignmentHistory.LogStatus
                    stuTuple.curStatus = inputOldTask.aInfos(k).Status
                    stuTuple.comments = ""
                    stuTuple.aID = inputOldTask.aInfos(k).AssignmentID

                    DGVStudentInfo.Rows.Add()
                    DGVStudentInfo.Item(0, index).Value = transparentImage
                    DGVStudentInfo.Item(1, index).Value = stuTuple.sName
                    DGVStudentInfo.Item(2, index).Value = stuTuple.cName
                    DGVStudentInfo.Item(3, index).Value = transparentImage
                    DGVStudentInfo.Item(4, index).Value = GetStatusString(inputOldTask.aInfos(k).Status)
                    DGVStudentInfo.Item(5, index).Value = stuTuple.bTime.ToShortDateString()
                    DGVStudentInfo.Item(6, index).Value = stuTuple.dTime.ToShortDateString()
                    'add tuple for student (in row tag)
                    DGVStudentInfo.Rows.Item(index).Tag = stuTuple
                Next
                If (DGVStudentInfo.Rows.Count > 0) Then
                    DGVStudentInfo.Rows.Item(0).Selected = True

                    stuTuple = DGVStudentInfo.Rows.Item(0).Tag
                    ' Only View Result depends on row 0, and only on whether the task expects a
                    ' response.
                    If inputOldTask.tInfo.ExpectedResponseType <> 0 Then
                        cmdViewResult.Enabled = True
                    Else
                        cmdViewResult.Enabled = False
                    End If
                End If
                ' The grid is made read-only and every student action except View Result is turned
                ' off, so old tasks cannot change.
                DGVStudentInfo.ReadOnly = True
                cmdRespond.Text = LocaleModule.GetMsg(9796) + "..."
                cmdRespond.Enabled = False
                cmdAccept.Enabled = False
                cmdReject.Enabled = False
                cmdAddStudent.Enabled = False
                cmdRemoveStudent.Enabled = False
        End Select
        ActivePointers()
        Me.Cursor = Cursors.Default

        'turn off respond button if nobody is assigned
        If DGVStudentInfo.Rows.Count = 0 Then
            cmdRespond.Enabled = False
        Else
            'allow user to respond to the request if assignment is not OV
            If taskType <> 2 Then
                cmdRespond.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets every caption from the locale table by message id. The indexed assignments to cbResType
    ''' and lbAssignmentDocList replace existing items, so those controls must already hold at least
    ''' three and five items when this runs, or the index is out of range.
    ''' VBLMPosition.RepositionControls is called after all texts are set.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(9786) 'Assignment
        Me.cmdOK.Text = LocaleModule.GetMsg(1000) 'OK
        Me.cmdCancel.Text = LocaleModule.GetMsg(1001) 'Cancel
        Me.cmdHelp.Text = LocaleModule.GetMsg(1002) 'Help

        Me.lbAssignmentTitle.Text = LocaleModule.GetMsg(9787) + ":" 'Title
        Me.lbAssignmentDescription.Text = LocaleModule.GetMsg(9788) + ":" 'Description
        Me.lbTags.Text = LocaleModule.GetMsg(9789) + ":" 'Tags
        Me.lbLastModTime.Text = LocaleModule.GetMsg(9790) + ":" 'Last modified

        Me.cmdAddDocument.Text = LocaleModule.GetMsg(9791) + "..." 'Add document
        Me.cmdRemoveDocument.Text = LocaleModule.GetMsg(9792) + "..." 'Remove document

        Me.DGVStudentInfo.Columns(1).HeaderText = LocaleModule.GetMsg(7562) 'Name
        Me.DGVStudentInfo.Columns(3).HeaderText = LocaleModule.GetMsg(9803)
        Me.DGVStudentInfo.Columns(2).HeaderText = LocaleModule.GetMsg(9624) 'Class
        Me.DGVStudentInfo.Columns(4).HeaderText = LocaleModule.GetMsg(9626) 'Status
        Me.DGVStudentInfo.Columns(5).HeaderText = LocaleModule.GetMsg(9794) 'Begin
        Me.DGVStudentInfo.Columns(6).HeaderText = LocaleModule.GetMsg(9795) 'Due

        Me.cmdRespond.Text = LocaleModule.GetMsg(9796) + "..." 'Respond
        Me.cmdAccept.Text = LocaleModule.GetMsg(9804) 'Accept
        Me.cmdReject.Text = LocaleModule.GetMsg(10040) 'Reject
        Me.cmdViewResult.Text = LocaleModule.GetMsg(9797) + "..." 'View Result
        Me.cmdAddStudent.Text = LocaleModule.GetMsg(9798) + "..." 'Add Student
        Me.cmdRemoveStudent.Text = LocaleModule.GetMsg(9799) + "..."  'Remove Student

        Me.tpAssignmentInfo.Text = LocaleModule.GetMsg(9800) 'Assignment
        Me.cbResType.Text = LocaleModule.GetMsg(9801)  'Response Type
        Me.tpStudentList.Text = LocaleModule.GetMsg(9802)  'Students

        Me.lbResType.Text = LocaleModule.GetMsg(9915) + ":" 'Response Type :
        Me.cbResType.Items(0) = LocaleModule.GetMsg(9820) 'No Response
        Me.cbResType.Items(1) = LocaleModule.GetMsg(9821) 'Answers
        Me.cbResType.Items(2) = LocaleModule.GetMsg(9822) 'New Document

        Me.lbAssignmentDocList.Items(0) = LocaleModule.GetMsg(9298) + " 1" 'DocList 1
        Me.lbAssignmentDocList.Items(1) = LocaleModule.GetMsg(9298) + " 2" 'DocList 2
        Me.lbAssignmentDocList.Items(2) = LocaleModule.GetMsg(9298) + " 3" 'DocList 3
        Me.lbAssignmentDocList.Items(3) = LocaleModule.GetMsg(9298) + " 4" 'DocList 4
        Me.lbAssignmentDocList.Items(4) = LocaleModule.GetMsg(9298) + " 5" 'DocList 5

        VBLMPosition.RepositionControls(Me)
    End Sub

    ''' <summary>
    ''' Opens the published-document picker. Each returned id goes through AddDocuments, which drops
    ''' ids already listed, and updateDocList then rebuilds the list box once. outputDocId and
    ''' outputDocName are read by the same index, so they must be parallel.
    ''' </summary>
    Private Sub cmdAddDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDocument.Click
        Dim i As Integer
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9805))
        Dim frmAddPublishedDocToAssignment As New frmAddPublishedDoc
        With frmAddPublishedDocToAssignment
            If .ShowDialog() = DialogResult.OK Then
                If .outputDocId.Count > 0 Then
                    For i = 0 To .outputDocId.Count - 1
                        Call AddDocuments(.outputDocId(i), .outputDocName(i))
                    Next
                    Call updateDocList()
                End If
            End If
        End With
        'Auto select the first item in the list
        If lbAssignmentDocList.Items.Count > 0 Then
            lbAssignmentDocList.SetSelected(0, True)
        End If
    End Sub

    ''' <summary>
    ''' Removes the selected documents from docListDict from the highest selected index down, so
    ''' earlier removals do not shift indexes still to be used. With items 1 and 3 selected, 3 goes
    ''' first, then 1. The list box is rebuilt only afterwards by updateDocList, so its
    ''' SelectedIndices stay fixed during the loop.
    ''' </summary>
    Private Sub cmdRemoveDocument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveDocument.Click
        Dim i As Int16
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9806))
        For i = lbAssignmentDocList.SelectedItems.Count - 1 To 0 Step -1
            docListDict.RemoveAt(lbAssignmentDocList.SelectedIndices(i))
        Next
        Call Me.updateDocList()
    End Sub

    ''' <summary>
    ''' Opens frmAssignmentLogEntry for the selected rows. With several rows it broadcasts, but in
    ''' active mode it refuses while any selected row has requestStatus 1, showing the count and
    ''' returning. With one row it passes that row's ids, name and comments, with the last argument
    ''' True in active mode and False in future mode. After the dialog, active mode reloads
    ''' requestStatus from the store, future mode keeps the typed comments in the tuples, and the
    ''' flag cells are redrawn.
    ''' </summary>
    Private Sub cmdRespond_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRespond.Click
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(10018))
        Dim selectedCount As Int32 = DGVStudentInfo.SelectedRows.Count
        Dim assignments(selectedCount - 1) As KWSClasses.KWSAssignment
        Dim assignmentIDs As New List(Of Guid)
        ' The first selected row is read at once, so the handler expects at least one selected
        ' row.
        Dim aInfoIdx As Integer = DGVStudentInfo.SelectedRows.Item(0).Index
        Dim sInfo As StuAssignInfo = DGVStudentInfo.Rows.Item(aInfoIdx).Tag
        Dim frmAssignmentLogEntry As New frmAssignmentLogEntry
        With frmAssignmentLogEntry
            If (selectedCount > 1) Then
                Call ttsModule.SpeakButton(LocaleModule.GetMsg(9813))
                .isBroadcasting = True
                Dim numNew As Integer = 0
                If taskType = 0 Then 'only give option to reply if were receiving a new request
                    'Find out the number of new requests
                    For i As Integer = 0 To selectedCount - 1
                        sInfo = DGVStudentInfo.SelectedRows.Item(i).Tag
                        assignmentIDs.Add(New Guid(sInfo.aID))
                        If sInfo.requestStatus = 1 Then
                            numNew = numNew + 1
                        End If
                    Next i
                    If numNew > 0 Then
                        ' Assigning the Integer to a String converts it, so the message starts
                        ' with the count: 2 pending requests give "2" followed by message 9815.
                        Dim msg As String = numNew
                        msg = msg + LocaleModule.GetMsg(9815)
                        Dim msg1 As String = ""
                        ttsModule.DALNELIOBox(msg, msg1, MB_OK, MB_ICONEXCLAMATION, False, 0)
                        Exit Sub
                    Else
                        .SetInputs(assignmentIDs, True)
                    End If
                ElseIf taskType = 1 Then
                    ' In future mode, no inputs are passed for a broadcast.
                    .sendRequestNow = False 'student point of viewer will display the end time dialog
                End If
            Else
                .isBroadcasting = False
                sInfo = DGVStudentInfo.SelectedRows.Item(0).Tag
                If sInfo.requestStatus = 1 Then 'respond to request
                    Call ttsModule.SpeakButton(LocaleModule.GetMsg(9796))
                Else 'make comments
                    Call ttsModule.SpeakButton(LocaleModule.GetMsg(9813))
                End If
                If taskType = 0 Then
                    .SetInputs(New Guid(sInfo.aID), sInfo.sName, New Guid(sInfo.sID), sInfo.comments, True)
                ElseIf taskType = 1 Then
                    .SetInputs(New Guid(sInfo.aID), sInfo.sName, New Guid(sInfo.sID), sInfo.comments, False)
                End If
            End If
            ' The ShowDialog result is stored as a number. 1 is DialogResult.OK, so only OK
            ' proceeds in active mode.
            Dim retDlg As Int16 = .ShowDialog()
            If taskType = 0 Then 'only give option to reply if were receiving a new request
                If retDlg = 1 Then
                    If .outputComments.Trim <> "" Then
                        'update table
                        If selectedCount > 1 Then
                            ' For a broadcast, the assignments are reloaded by ID and each is
                            ' matched back to its selected row by aID before its LogStatus is
                            ' copied in, so the store's order need not match the selection order.
                            assignments = KWSFindAssignments(assignmentIDs)
                            Dim index As Integer
                            For i As Integer = 0 To selectedCount - 1
                                For index = 0 To selectedCount - 1
                                    sInfo = DGVStudentInfo.SelectedRows.Item(index).Tag
                                    If assignments(i).AssignmentID = sInfo.aID Then
                                        Exit For
                                    End If
                                Next
                                sInfo.requestStatus = assignments(i).AssignmentHistory.LogStatus
                                DGVStudentInfo.SelectedRows.Item(index).Tag = sInfo
                            Next i
                        Else
                            aInfoIdx = DGVStudentInfo.SelectedRows.Item(0).Index
                            sInfo = DGVStudentInfo.SelectedRows.Item(0).Tag
                            Dim tmp As KWSClasses.KWSAssignment = KWSFindAssignmentByAssignmentID(sInfo.aID)
                            sInfo.requestStatus = tmp.AssignmentHistory.LogStatus
                            DGVStudentInfo.Rows.Item(aInfoIdx).Tag = sInfo
                        End If
                    Else
                        Exit Sub
                    End If
                Else
                    Exit Sub
                End If
            Else 'teacher makes comments already added in frmAssignmentLogEntry
                ' Future mode has no saved assignments yet, so comments stay in the tuples until
                ' SaveAssignmentsChanges writes them as log entries. A broadcast appends the new
                ' text after a line break to any comments already held, and blank text leaves
                ' everything unchanged. A single row's comments are replaced.
                If selectedCount > 1 Then
                    If .outputComments.Trim <> "" Then
                        For tempI As Integer = 0 To selectedCount - 1
                            sInfo = DGVStudentInfo.SelectedRows.Item(tempI).Tag
                            If sInfo.comments = "" Then
                                sInfo.comments = .outputComments
                            Else
                                'append the new comments
                                sInfo.comments = sInfo.comments + vbCrLf + .outputComments
                            End If
                            DGVStudentInfo.SelectedRows.Item(tempI).Tag = sInfo
                        Next
                    Else
                        Exit Sub
                    End If
                Else
                    sInfo = DGVStudentInfo.SelectedRows.Item(0).Tag
                    sInfo.comments = .outputComments
                    DGVStudentInfo.SelectedRows.Item(0).Tag = sInfo
                End If
            End If
        End With

        'update the dgv
        Dim dgviIdx As Integer
        Dim isRespond As Boolean
        Dim isLate As Boolean
        Dim hasOldComments As Boolean
        Dim toolTipTextStudent As String
        ' Refreshes the flag cells for each selected row. rq shows image 1 only for a pending
        ' request with no comment held in the tuple. The sp tooltip uses message 9721 for status
        ' 3, and message 9722 when the due time has passed and the status is not 4; in this
        ' handler, hasOldComments holds that overdue test.
        For i As Integer = 0 To selectedCount - 1
            dgviIdx = DGVStudentInfo.SelectedRows.Item(i).Index
            sInfo = DGVStudentInfo.Rows.Item(dgviIdx).Tag
            isRespond = False
            isLate = False
            hasOldComments = False
            toolTipTextStudent = ""
            If sInfo.requestStatus = 1 And sInfo.comments = "" Then
                isRespond = True
            End If
            If isRespond Then
                DGVStudentInfo.Rows.Item(dgviIdx).Cells.Item("rq").Value = ImageList1.Images(1)
            Else
                DGVStudentInfo.Rows.Item(dgviIdx).Cells.Item("rq").Value = transparentImage
            End If

            If sInfo.curStatus = 3 Then
                isLate = True
            ElseIf sInfo.dTime < Date.Now And Not sInfo.curStatus = 4 Then
                hasOldComments = True
            End If
            If isLate Then
                toolTipTextStudent &= LocaleModule.GetMsg(9721) & ". "
            End If
            If hasOldComments Then
                toolTipTextStudent &= LocaleModule.GetMsg(9722) & "."
            End If
            If toolTipTextStudent.Length > 0 Then
                DGVStudentInfo.Rows.Item(dgviIdx).Cells.Item("sp").Value = ImageList1.Images(0)
                DGVStudentInfo.Rows.Item(dgviIdx).Cells.Item("sp").ToolTipText = toolTipTextStudent
            Else
                DGVStudentInfo.Rows.Item(dgviIdx).Cells.Item("sp").Value = transparentImage
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Passes each existing row's student ID to the picker as existingStudents, then adds every
    ''' chosen student through AddStudent, reading the picker's output lists by the same index.
    ''' Afterwards CheckButtons updates the buttons, and the selection is reset to row 0 alone.
    ''' </summary>
    Private Sub cmdAddStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddStudent.Click
        Dim i As Integer
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9808))
        Dim extStudent As New StuAssignInfo
        Dim frmAddStudent As New frmAddStudentsToAssignment
        With frmAddStudent
            If Me.DGVStudentInfo.Rows.Count > 0 Then
                Dim assignmentIDs As New List(Of Guid)
                For i = 0 To Me.DGVStudentInfo.Rows.Count - 1
                    extStudent = Me.DGVStudentInfo.Rows.Item(i).Tag
                    assignmentIDs.Add(New Guid(extStudent.sID))
                Next
                .existingStudents = assignmentIDs
            End If
            If .ShowDialog() = DialogResult.OK Then
                If .outputStudentId.Count > 0 Then
                    For i = 0 To .outputStudentId.Count - 1
                        Call AddStudent(.outputStudentName.Item(i), .outputStudentId.Item(i), .outputClassName.Item(i), .outputClassId.Item(i), .outputBDate.Item(i), .outputDDate.Item(i))
                    Next
                End If
            End If
        End With
        frmAddStudent = Nothing

        Me.CheckButtons()
        'Auto select the first item in the list
        If Me.DGVStudentInfo.Rows.Count > 0 Then
            For i = 0 To Me.DGVStudentInfo.Rows.Count - 1
                Me.DGVStudentInfo.Rows.Item(i).Selected = False
            Next
            Me.DGVStudentInfo.Rows.Item(0).Selected = True
        End If
    End Sub

    ''' <summary>
    ''' In active mode, a confirmation is asked only if some selected row's status text differs from
    ''' message 9760, the text GetStatusString gives for Future; otherwise the removal counts as
    ''' confirmed. For two selected rows where one shows that text and one does not, count is 1 and
    ''' the box appears.
    ''' </summary>
    Private Sub cmdRemoveStudent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveStudent.Click
        Dim count As Integer = 0
        Dim i As Integer
        Dim dataIdx(Me.DGVStudentInfo.SelectedRows.Count - 1) As Integer
        Dim retDlg As Int16
        Dim sInfo As StuAssignInfo
        Dim aIDs As New List(Of String)
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9809))
        If Me.taskType = 0 Then 'you can only remove student in EA
            For i = 0 To Me.DGVStudentInfo.SelectedRows.Count - 1
                Dim studentStatusStr As String = Me.DGVStudentInfo.SelectedRows.Item(i).Cells.Item(4).Value.ToString
                If Not studentStatusStr = LocaleModule.GetMsg(9760) Then 'need to detect more than two type of confirmation
                    dataIdx(count) = Me.DGVStudentInfo.SelectedRows.Item(i).Index
                    count = count + 1
                End If
            Next
            If count > 0 Then
                retDlg = ttsModule.DALNELIOBox(LocaleModule.GetMsg(9812), "", tagArgs1.MB_OKCANCEL, MB_ICONQUESTION, False, 0)
            Else
                retDlg = tagArgs1.IDOK
            End If
        End If

        ' In the active mode only a confirm result of OK proceeds. In the future mode removal
        ' always proceeds. In the old mode retDlg stays 0, so nothing is removed.
        If retDlg = tagArgs1.IDOK Or Me.taskType = 1 Then
            ' Rows are removed from the last selected entry down. Removing a row drops it from
            ' SelectedRows, so this order keeps the remaining indexes valid. In active mode, each
            ' removed row's aID is kept for deletion.
            For i = Me.DGVStudentInfo.SelectedRows.Count - 1 To 0 Step -1
                If Me.taskType = 0 Then
                    sInfo = Me.DGVStudentInfo.SelectedRows.Item(i).Tag
                    aIDs.Add(sInfo.aID)
                End If
                Me.DGVStudentInfo.Rows.RemoveAt(Me.DGVStudentInfo.SelectedRows.Item(i).Index)
            Next
            If Me.taskType = 0 Then
                ' When the last student is removed in active mode, a copy of the task is saved
                ' with state Future and passed out through outputTask. AddStudent does the
                ' reverse, saving it as Active, when the first student is added back.
                If DGVStudentInfo.Rows.Count = 0 Then
                    taskInfo = New KWSClasses.KWSTask
                    taskInfo.TaskID = inputCurTask.tInfo.TaskID
                    taskInfo.Title = inputCurTask.tInfo.Title
                    taskInfo.Description = inputCurTask.tInfo.Description
                    taskInfo.DocumentIDs = inputCurTask.tInfo.DocumentIDs
                    taskInfo.ExpectedResponseType = inputCurTask.tInfo.ExpectedResponseType
                    taskInfo.QuestionMapID = inputCurTask.tInfo.QuestionMapID
                    taskInfo.Tags = inputCurTask.tInfo.Tags
                    taskInfo.State = KWSClasses.KWSTaskTypeState.Future
                    KWSSaveTask(taskInfo)
                    outputTask.tInfo = taskInfo
                End If
                ' The removed assignments are deleted from the store together, in one call.
                If aIDs.Count > 0 Then
                    KWSDeleteAssignments(aIDs)
                End If

            End If
            ' After removal the selection is moved to row 0, and CheckButtons resets the buttons
            ' for it.
            If Me.DGVStudentInfo.Rows.Count > 0 Then
                Me.DGVStudentInfo.SelectedRows.Item(0).Selected = False
                Me.DGVStudentInfo.Rows.Item(0).Selected = True
            End If
            Call Me.CheckButtons()
        End If
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1012))
        HelpModule.HelpTopic("dboxes/assignment_menu/db_assignment_viewedit")
    End Sub

    ''' <summary>
    ''' Every control is grown or moved by the change since the last call (dh, dw), and curSize is
    ''' updated at the end; the first call only records it. Any new layout line must also be
    ''' relative, or it will drift on each resize.
    ''' </summary>
    Private Sub frmEditViewAssignment_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        Dim i As Int16
        If Me.curSize.IsEmpty Then
            Me.curSize = Me.Size
            Exit Sub
        End If
        Dim dh As Integer = Me.Size.Height - Me.curSize.Height
        Dim dw As Integer = Me.Size.Width - Me.curSize.Width

        If dh = 0 And dw = 0 Then
            Exit Sub
        End If

        Dim x As Integer
        Dim btnSpacing As Integer

        Dim newWidth As Integer = Me.Size.Width
        ' x is the gap between OK and Cancel, computed from the full width rather than from dw.
        ' VB's / gives a Double that is rounded on assignment: a width of 639 gives (639 - 161) /
        ' 2 - 110 = 129.
        x = (newWidth - 161) / 2 - 110 'Spacing between OK and Cancel button

        With Me.tbAssignmentInfo
            .Height = .Height + dh
            .Width = .Width + dw
        End With
        With Me.tpAssignmentInfo
            .Height = .Height + dh
            .Width = .Width + dw
        End With

        With Me.tbTitle
            .Width = .Width + dw
        End With

        With Me.tbDescription
            .Width = .Width + dw
            ' The description takes three fifths of the height change, so dh = 10 grows it by 6.
            ' The tags, response type and last-modified rows are then placed from its Bottom, so
            ' they move down by that share.
            .Height = .Height + (dh * 3 / 5)
        End With
        Me.lbTags.Top = Me.tbDescription.Bottom + 20
        Me.tbTags.Top = Me.lbTags.Top
        Me.cbTags.Top = Me.lbTags.Top
        With Me.cbTags
            .Width = .Width + dw
        End With
        ' tbTags is kept 22 pixels narrower than cbTags after the combo widens.
        Me.tbTags.Width = Me.cbTags.Width - 22
        Me.lbResType.Top = Me.lbTags.Bottom + 31
        Me.cbResType.Top = Me.lbResType.Top
        Me.cbResType.Left = Me.lbResType.Right + 6
        With Me.cbResType
            ' The response type and last-modified boxes grow by a quarter of dw. The Double is
            ' rounded to even on assignment, so with dw = 10 a width of 100 becomes 102.5 and
            ' rounds to 102.
            .Width = .Width + (dw / 4)
        End With
        Me.lbLastModTime.Top = Me.lbResType.Bottom + 30
        Me.tbLastModTime.Top = Me.lbLastModTime.Top
        With Me.tbLastModTime
            .Width = .Width + dw / 4
        End With
        Me.tbLastModTime.Left = Me.cbResType.Left

        With Me.tpDocList
            .Height = .Height + dh
            .Width = .Width + dw
        End With
        With Me.lbAssignmentDocList
            ' The document list takes two thirds of the width change and half of the height
            ' change, and the arrow and add/remove buttons are then placed from its new edges.
            ' With Top 10 and Height 200, cmdUp goes to 80 and cmdDown to 118, around the middle
            ' at 110.
            .Width = .Width + dw * 2 / 3
            .Height = .Height + dh / 2
        End With
        Me.cmdUp.Left = Me.lbAssignmentDocList.Right + 19
        Me.cmdDown.Left = Me.cmdUp.Left
        Me.cmdUp.Top = Me.lbAssignmentDocList.Top + (Me.lbAssignmentDocList.Height / 2) - 30
        Me.cmdDown.Top = Me.lbAssignmentDocList.Top + (Me.lbAssignmentDocList.Height / 2) + 8
        Me.cmdAddDocument.Left = Me.lbAssignmentDocList.Right + 63
        Me.cmdAddDocument.Top = Me.cmdUp.Top
        Me.cmdRemoveDocument.Left = Me.cmdAddDocument.Left
        Me.cmdRemoveDocument.Top = Me.cmdDown.Top

        With Me.DGVStudentInfo
            .Width = .Width + dw
            .Height = .Height + dh
        End With
        ' Columns from index 1 share dw equally, and column 0 keeps its width. With 7 columns and
        ' dw = 60, each of the other 6 grows by 10.
        For i = 1 To DGVStudentInfo.Columns.Count - 1
            With Me.DGVStudentInfo.Columns.Item(i)
                .Width = (Me.DGVStudentInfo.Columns.Item(i).Width + (dw / (Me.DGVStudentInfo.Columns.Count - 1)))
            End With
        Next

        If editingRowIdx < DGVStudentInfo.RowCount Then
            ' editingRowIdx and editingColumnIdx are 0 until a date cell is edited, so this sizes
            ' the picker to cell (0,0) when no cell has been edited. Comparing with RowCount keeps
            ' the row in range.
            dtPicker.Size = DGVStudentInfo.Rows(editingRowIdx).Cells(editingColumnIdx).Size
        End If
        With Me.tpStudentList
            .Width = .Width + dw
            .Height = .Height + dh
        End With

        ' btnSpacing is derived from the page width each time, not from dw. A page 600 wide gives
        ' 461 / 2 - 108 = 122.5, which rounds to 122.
        btnSpacing = (Me.tpStudentList.Width - 139) / 2 - 108 'Spacing between Respond and Accept button
        Me.cmdRespond.Top = Me.DGVStudentInfo.Bottom + 6
        Me.cmdAccept.Top = Me.cmdRespond.Top
        Me.cmdAccept.Left = Me.cmdRespond.Right + btnSpacing
        Me.cmdReject.Top = Me.cmdAccept.Bottom + 6
        Me.cmdReject.Left = Me.cmdAccept.Left
        Me.cmdViewResult.Top = Me.cmdAccept.Bottom + 6
        Me.cmdViewResult.Left = Me.cmdRespond.Left

        Me.cmdAddStudent.Left = Me.cmdAccept.Right + btnSpacing
        Me.cmdAddStudent.Top = Me.cmdRespond.Top
        Me.cmdRemoveStudent.Top = Me.cmdViewResult.Top
        Me.cmdRemoveStudent.Left = Me.cmdAddStudent.Left


        ' Cancel is placed x pixels right of OK; OK itself is not moved here.
        Me.cmdCancel.Left = Me.cmdOK.Right + x

        ' Storing the size last makes the next pass measure its change from this layout.
        Me.curSize = Me.Size
    End Sub

    ''' <summary>
    ''' Each text box speaks its label followed by its current text when it gains focus.
    ''' </summary>
    Private Sub tbTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTitle.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9787) + Me.tbTitle.Text)
    End Sub

    Private Sub tbDescription_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDescription.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9788) + Me.tbDescription.Text)
    End Sub

    Private Sub tbTags_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTags.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9789) + Me.tbTags.Text)
    End Sub

    Private Sub tbLastModTime_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbLastModTime.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9790) + Me.tbLastModTime.Text)
    End Sub

    ''' <summary>
    ''' Sets the selected row's assignment to status 4 in the store first, then mirrors that in the
    ''' tuple and the status cell. Any open document that is a submitted student response for this
    ''' assignment has bSubmittedStatus cleared. The sp cell then shows message 9721 only if
    ''' requestStatus is 1, and Accept and Reject are disabled until another row is selected.
    ''' </summary>
    Private Sub cmdAccept_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Click
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9810))
        Dim aInfoIdx As Integer = DGVStudentInfo.SelectedRows.Item(0).Index
        Dim sInfo As StuAssignInfo = DGVStudentInfo.Rows.Item(aInfoIdx).Tag
        Dim theAssignment As KWSClasses.KWSAssignment = KWSFindAssignmentByAssignmentID(sInfo.aID)
        theAssignment.Status = 4 'confirm
        KWSSaveAssignment(theAssignment)
        sInfo.curStatus = 4
        DGVStudentInfo.Rows.Item(aInfoIdx).Tag = sInfo

        '---set documents to r/w action
        Dim i As Int16
        i = fileModule.ActiveDocumentTag()
        ' captureModule.Document is walked from index 1, so slot 0 is not checked; empty slots are
        ' skipped.
        For i = 1 To UBound(captureModule.Document)
            If captureModule.Document(i) IsNot Nothing Then
                With captureModule.Document(i)
                    If .bIsStudentResponseDoc And .bSubmittedStatus Then 'unlock student response doc
                        If Not .reviewAssignment Is Nothing Then
                            If .reviewAssignment.AssignmentID = theAssignment.AssignmentID Then
                                .bSubmittedStatus = False
                            End If
                        End If
                    End If
                End With
            End If
        Next i
        '---
        DGVStudentInfo.Rows.Item(aInfoIdx).Cells(4).Value = GetStatusString(4)
        Dim isRespond As Boolean = False
        Dim toolTipTextStudent As String = ""
        If sInfo.requestStatus = 1 Then
            isRespond = True
        End If
        If isRespond Then
            toolTipTextStudent &= LocaleModule.GetMsg(9721) & ". "
        End If
        If toolTipTextStudent.Length > 0 Then
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").Value = ImageList1.Images(0)
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").ToolTipText = toolTipTextStudent
        Else
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").Value = transparentImage
        End If
        Me.cmdAccept.Enabled = False
        Me.cmdReject.Enabled = False
    End Sub

    ''' <summary>
    ''' Same sequence as cmdAccept_Click with status 2 in place of 4, including clearing
    ''' bSubmittedStatus on matching response documents.
    ''' </summary>
    Private Sub cmdReject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReject.Click
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9819))
        Dim aInfoIdx As Integer = DGVStudentInfo.SelectedRows.Item(0).Index
        Dim sInfo As StuAssignInfo = DGVStudentInfo.Rows.Item(aInfoIdx).Tag
        Dim theAssignment As KWSClasses.KWSAssignment = KWSFindAssignmentByAssignmentID(sInfo.aID)
        theAssignment.Status = 2 'once rejected, status is returned
        KWSSaveAssignment(theAssignment)
        sInfo.curStatus = 2
        DGVStudentInfo.Rows.Item(aInfoIdx).Tag = sInfo

        '---set documents to r/w action
        Dim i As Int16
        For i = 1 To UBound(captureModule.Document)
            If captureModule.Document(i) IsNot Nothing Then
                With captureModule.Document(i)
                    If .bIsStudentResponseDoc And .bSubmittedStatus Then 'unlock student response doc
                        If Not .reviewAssignment Is Nothing Then
                            If .reviewAssignment.AssignmentID = theAssignment.AssignmentID Then
                                .bSubmittedStatus = False
                            End If
                        End If
                    End If
                End With
            End If
        Next i
        '---
        DGVStudentInfo.Rows.Item(aInfoIdx).Cells(4).Value = GetStatusString(2)
        Dim isRespond As Boolean = False
        Dim toolTipTextStudent As String = ""
        If sInfo.requestStatus = 1 Then
            isRespond = True
        End If
        If isRespond Then
            toolTipTextStudent &= LocaleModule.GetMsg(9721) & ". "
        End If
        If toolTipTextStudent.Length > 0 Then
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").Value = ImageList1.Images(0)
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").ToolTipText = toolTipTextStudent
        Else
            DGVStudentInfo.Rows.Item(aInfoIdx).Cells.Item("sp").Value = transparentImage
        End If
        Me.cmdAccept.Enabled = False
        Me.cmdReject.Enabled = False
    End Sub

    Private Sub tbAssignmentInfo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbAssignmentInfo.SelectedIndexChanged
        ' With no selected document there is nothing to redraw, and the tab name is not spoken
        ' either, since the exit comes first.
        If Me.lbAssignmentDocList.SelectedIndex = ListBox.NoMatches Then Exit Sub
        Dim tab As TabPage = tbAssignmentInfo.SelectedTab
        Dim tabString As String = tab.Text
        ttsModule.SpeakButton(tabString)
        tab.Text = tabString
        ' Redraws the selected document in white, bold when it is the response document, on top of
        ' what DrawItem painted.
        If Me.isAnswerType Then 'check if there is a response doc
            If ResponseDocIndex >= 0 Then
                Dim sel As Boolean = (Me.lbAssignmentDocList.SelectedIndex = ResponseDocIndex)
                DrawItemText(Me.lbAssignmentDocList.SelectedItem.ToString, sel, Brushes.White, Me.lbAssignmentDocList.SelectedIndex)
            End If
        End If
    End Sub

    Private Sub DGVStudentInfo_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStudentInfo.CellEnter
        ' Column 0 holds an image, so its tooltip text is spoken instead of its value; other
        ' columns speak their value's text. Cells with no value are skipped.
        If DGVStudentInfo.CurrentCell Is Nothing Then Exit Sub
        If DGVStudentInfo.CurrentCell.Value Is Nothing Then Exit Sub
        Dim wucText As String
        If DGVStudentInfo.CurrentCell.ColumnIndex <> 0 Then
            wucText = DGVStudentInfo.CurrentCell.Value.ToString()
            ttsModule.SpeakButton(wucText)
        Else
            With DGVStudentInfo.CurrentCell
                wucText = .ToolTipText
                ttsModule.SpeakButton(wucText)
                .ToolTipText = wucText
            End With
        End If
    End Sub

    ''' <summary>
    ''' Each Enter and MouseHover handler speaks a fixed message id per button. For every button
    ''' whose Click handler in this class speaks, it is the same id, so focusing, hovering and
    ''' clicking announce the button alike.
    ''' </summary>
    Private Sub cmdOK_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1010))
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1012))
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1011))
    End Sub

    Private Sub cmdAddDocument_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddDocument.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9805))
    End Sub

    Private Sub cmdRemoveDocument_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveDocument.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9806))
    End Sub

    Private Sub cmdRespond_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRespond.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(10018))
    End Sub

    Private Sub cmdAccept_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAccept.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9810))
    End Sub

    Private Sub cmdViewResult_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewResult.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9807))
    End Sub

    Private Sub cmdAddStudent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddStudent.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9808))
    End Sub

    Private Sub cmdRemoveStudent_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveStudent.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9809))
    End Sub

    ''' <summary>
    ''' Speaks message 9916 followed by the chosen response type. SelectedItem must be set, as it is
    ''' once InitAllTabs picks an index.
    ''' </summary>
    Private Sub cbResType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9916) + Me.cbResType.SelectedItem.ToString)
    End Sub

    Private Sub cbResType_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9916) + Me.cbResType.SelectedItem.ToString)
    End Sub

    ''' <summary>
    ''' Appends a document unless an entry with the same id text is already in docListDict. The list
    ''' box is not touched, so callers follow with updateDocList.
    ''' </summary>
    Sub AddDocuments(ByVal id As Guid, ByVal name As String)
        Dim existed As Boolean = False
        For Each Item As IdName In Me.docListDict
            If id.ToString = Item.dId Then
                existed = True
            End If
        Next
        If existed = False Then
            Dim d As New IdName
            d.dId = id.ToString
            d.dName = name
            Me.docListDict.Add(d)
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from docListDict. Up and Down are switched off here only for an empty
    ''' list; otherwise, selecting item 0 raises SelectedIndexChanged, which sets them for the new
    ''' selection.
    ''' </summary>
    Sub updateDocList()
        Dim i As Int16
        Dim size As Int16 = Me.docListDict.Count
        'update listbox on view/edit assignment form
        Me.lbAssignmentDocList.Items.Clear()
        For i = 0 To size - 1
            Me.lbAssignmentDocList.Items.Add(Me.docListDict.Item(i).dName)
        Next

        If lbAssignmentDocList.Items.Count = 0 Then
            cmdUp.Enabled = False
            cmdDown.Enabled = False
        End If

        'Auto select the first item in the list
        If lbAssignmentDocList.Items.Count > 0 Then
            lbAssignmentDocList.SetSelected(0, True)
        End If
    End Sub

    ''' <summary>
    ''' Resets the buttons to match row 0 after rows are added or removed. It selects row 0, sets
    ''' Respond's label from its requestStatus, applies the status-3 and View Result rules only in
    ''' active mode, and enables Remove Student. With no rows, Respond and Remove Student are turned
    ''' off.
    ''' </summary>
    Public Sub CheckButtons()
        Dim stuTuple As StuAssignInfo
        Dim maxStudentIdx As Integer = Me.DGVStudentInfo.Rows.Count
        If Me.DGVStudentInfo.Rows.Count > 0 Then 'turn on respond button if somebody is assigned
            cmdRespond.Enabled = True
            DGVStudentInfo.Rows.Item(0).Selected = True
            stuTuple = DGVStudentInfo.Rows.Item(0).Tag
            If stuTuple.requestStatus = 1 Then
                cmdRespond.Text = LocaleModule.GetMsg(9796) + "..."
            Else
                cmdRespond.Text = LocaleModule.GetMsg(9813) + "..."
            End If
            If Me.taskType = 0 Then 'current task
                If stuTuple.curStatus = 3 Then
                    cmdAccept.Enabled = True
                Else
                    cmdAccept.Enabled = False
                End If
                If stuTuple.curStatus = 3 Then
                    cmdReject.Enabled = True
                Else
                    cmdReject.Enabled = False
                End If
                If (stuTuple.curStatus = 2 Or stuTuple.curStatus = 3 Or stuTuple.curStatus = 4) And inputCurTask.tInfo.ExpectedResponseType <> 0 Then
                    cmdViewResult.Enabled = True
                Else
                    cmdViewResult.Enabled = False
                End If
            End If
            cmdRemoveStudent.Enabled = True
        Else
            cmdRespond.Enabled = False
            cmdRemoveStudent.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Adds one student row unless a row with the same sID exists, in which case message 9817 is
    ''' shown. In active mode the assignment is created and saved at once with a new ID and status
    ''' Future, and if the grid was empty the task is first saved again as Active. In other modes
    ''' the row gets Guid.Empty text as its aID, and the assignment is created at OK.
    ''' </summary>
    Sub AddStudent(ByVal studentN As String, ByVal studentID As Guid, ByVal classN As String, ByVal classID As Guid, ByVal beginD As Date, ByVal dueD As Date)
        Dim stuInfo As StuAssignInfo
        Dim existed As Boolean = False
        For i As Integer = 0 To Me.DGVStudentInfo.Rows.Count - 1
            stuInfo = Me.DGVStudentInfo.Rows.Item(i).Tag
            If studentID.ToString = stuInfo.sID Then
                existed = True
            End If
        Next
        If Not existed Then
            If Me.taskType = 0 Then
                If Me.DGVStudentInfo.RowCount = 0 Then
                    taskInfo = New KWSClasses.KWSTask
                    taskInfo.TaskID = Me.inputCurTask.tInfo.TaskID
                    taskInfo.Title = Me.inputCurTask.tInfo.Title
                    taskInfo.Description = Me.inputCurTask.tInfo.Description
                    taskInfo.DocumentIDs = Me.inputCurTask.tInfo.DocumentIDs
                    taskInfo.ExpectedResponseType = Me.inputCurTask.tInfo.ExpectedResponseType
                    taskInfo.QuestionMapID = Me.inputCurTask.tInfo.QuestionMapID
                    taskInfo.Tags = Me.inputCurTask.tInfo.Tags
                    taskInfo.State = KWSClasses.KWSTaskTypeState.Active
                    KWSSaveTask(taskInfo)
                    outputTask.tInfo = taskInfo
                End If

                assignmentInfo = New KWSClasses.KWSAssignment
                assignmentInfo.AssignmentID = System.Guid.NewGuid.ToString
                assignmentInfo.TaskID = Me.inputCurTask.tInfo.TaskID
                assignmentInfo.StudentID = studentID.ToString
                assignmentInfo.BeginTime = beginD
                assignmentInfo.DueTime = dueD
                assignmentInfo.ClassID = classID.ToString
                assignmentInfo.Status = KWSClasses.KWSAssignmentStatusType.Future
                KWSSaveAssignment(assignmentInfo)
            End If

            'update the dgv
            Dim newStudent As StuAssignInfo
            ' A structure declared without New is still a zeroed value, so each field the row and
            ' later saves use is set here.
            newStudent.sID = studentID.ToString
            newStudent.sName = studentN
            newStudent.cName = classN
            newStudent.cID = classID.ToString
            newStudent.bTime = beginD
            newStudent.dTime = dueD
            newStudent.curStatus = KWSClasses.KWSAssignmentStatusType.Future
            newStudent.requestStatus = 0
            newStudent.comments = ""
            If Me.taskType = 0 Then
                ' Reads the assignment saved just above in this same call.
                newStudent.aID = assignmentInfo.AssignmentID
            Else
                Dim nullGuid As Guid = Guid.Empty
                newStudent.aID = nullGuid.ToString
            End If
            'add a row in dgv for student
            DGVStudentInfo.Rows.Add()
            Dim currentRowCount As Integer = DGVStudentInfo.Rows.Count
            DGVStudentInfo.Rows.Item(currentRowCount - 1).Cells.Item("sp").ToolTipText = ""
            DGVStudentInfo.Rows.Item(currentRowCount - 1).Cells.Item("sp").Value = transparentImage
            DGVStudentInfo.Item(1, currentRowCount - 1).Value = newStudent.sName
            DGVStudentInfo.Item(2, currentRowCount - 1).Value = newStudent.cName
            DGVStudentInfo.Rows.Item(currentRowCount - 1).Cells.Item("rq").Value = transparentImage
            DGVStudentInfo.Item(4, currentRowCount - 1).Value = GetStatusString(newStudent.curStatus)
            ' Begin and due dates are stored as Date values here, unlike the short-date text
            ' InitAllTabs writes.
            DGVStudentInfo.Item(5, currentRowCount - 1).Value = newStudent.bTime
            DGVStudentInfo.Item(6, currentRowCount - 1).Value = newStudent.dTime
            'add tuple for student (in row tag)
            DGVStudentInfo.Rows.Item(currentRowCount - 1).Tag = newStudent
        Else
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(9817), "", MB_ICONEXCLAMATION, -1, False, 0)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected document one place up in docListDict, rebuilds the list box from it, and
    ''' reselects it at its new place; a selection at 2 moves to 1. idx below 1 covers both the top
    ''' item and no selection (-1). The rebuild uses the list box count, so docListDict must hold
    ''' the same number of entries.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        'refresh the listbox
        Dim i As Int16
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9919))

        Dim size As Int16 = Me.lbAssignmentDocList.Items.Count
        Dim idx As Int16 = Me.lbAssignmentDocList.SelectedIndex
        If idx < 1 Then
            Exit Sub
        End If

        Dim doc As IdName
        doc = Me.docListDict.Item(idx)
        Me.docListDict.RemoveAt(idx)
        Me.docListDict.Insert(idx - 1, doc)

        Me.lbAssignmentDocList.Items.Clear()
        For i = 0 To size - 1
            Me.lbAssignmentDocList.Items.Add(Me.docListDict.Item(i).dName)
        Next
        ' ResponseDocIndex follows the marked document only when that document is the one moved.
        If idx = ResponseDocIndex Then
            ResponseDocIndex = ResponseDocIndex - 1
        End If
        Me.lbAssignmentDocList.SetSelected(idx - 1, True)
    End Sub

    Private Sub cmdUp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9919))
    End Sub

    Private Sub cmdDown_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9920))
    End Sub

    ''' <summary>
    ''' Mirror of cmdUp_Click: it exits for the last item or no selection, otherwise moves the
    ''' selected document after the next one and reselects it one place lower.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        'refresh the listbox
        Dim i As Int16
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9920))

        Dim size As Int16 = Me.lbAssignmentDocList.Items.Count
        Dim idx As Int16 = Me.lbAssignmentDocList.SelectedIndex
        If idx = size - 1 Or idx = ListBox.NoMatches Then
            Exit Sub
        End If

        Dim doc As IdName
        doc = Me.docListDict.Item(idx)
        Me.docListDict.RemoveAt(idx)
        Me.docListDict.Insert(idx + 1, doc)

        Me.lbAssignmentDocList.Items.Clear()
        For i = 0 To size - 1
            Me.lbAssignmentDocList.Items.Add(Me.docListDict.Item(i).dName)
        Next
        If idx = ResponseDocIndex Then
            ResponseDocIndex = ResponseDocIndex + 1
        End If
        Me.lbAssignmentDocList.SetSelected(idx + 1, True)
    End Sub

    ''' <summary>
    ''' In future mode with one selection, Up is off at the top and Down is off at the bottom. With
    ''' several selected, both are off, since the move handlers work on one index. Other modes never
    ''' allow reordering. For answer tasks, the selected item is then redrawn in white.
    ''' </summary>
    Private Sub lbAssignmentDocList_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lbAssignmentDocList.SelectedIndexChanged
        If Me.lbAssignmentDocList.SelectedIndex = ListBox.NoMatches Then Exit Sub
        If Me.taskType = 1 Then 'future task
            If Me.lbAssignmentDocList.SelectedItems.Count > 1 Then
                Me.cmdUp.Enabled = False
                Me.cmdDown.Enabled = False
            Else
                If Me.lbAssignmentDocList.SelectedIndices(0) = 0 Then
                    Me.cmdUp.Enabled = False
                Else
                    Me.cmdUp.Enabled = True
                End If
                If Me.lbAssignmentDocList.SelectedIndices(Me.lbAssignmentDocList.SelectedItems.Count - 1) = Me.lbAssignmentDocList.Items.Count - 1 Then
                    Me.cmdDown.Enabled = False
                Else
                    Me.cmdDown.Enabled = True
                End If
            End If
        Else
            Me.cmdUp.Enabled = False
            Me.cmdDown.Enabled = False
        End If
        If Me.isAnswerType Then 'check if there is a response doc
            If ResponseDocIndex >= 0 Then
                Dim sel As Boolean = (Me.lbAssignmentDocList.SelectedIndex = ResponseDocIndex)
                DrawItemText(Me.lbAssignmentDocList.SelectedItem.ToString, sel, Brushes.White, Me.lbAssignmentDocList.SelectedIndex)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the buttons in step with the selection. With several rows, Respond shows message 9813
    ''' and Accept, Reject and View Result are off. With one row, the label follows requestStatus,
    ''' active mode applies the status rules, and old mode enables View Result only when the task
    ''' expects a response. Future mode leaves the remaining buttons as they are.
    ''' </summary>
    Private Sub DGVStudentInfo_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVStudentInfo.SelectionChanged
        If Me.DGVStudentInfo.Rows.Count > 0 And Me.DGVStudentInfo.SelectedRows.Count > 0 Then
            Dim sInfo As StuAssignInfo
            If Me.DGVStudentInfo.SelectedRows.Count > 1 Then
                cmdRespond.Text = LocaleModule.GetMsg(9813) + "..."
                Me.cmdAccept.Enabled = False
                Me.cmdReject.Enabled = False
                Me.cmdViewResult.Enabled = False
            Else
                Dim aInfoIdx As Integer = Me.DGVStudentInfo.SelectedRows.Item(0).Index
                sInfo = Me.DGVStudentInfo.Rows.Item(aInfoIdx).Tag
                If sInfo.requestStatus = 1 Then
                    cmdRespond.Text = LocaleModule.GetMsg(9796) + "..."
                Else
                    cmdRespond.Text = LocaleModule.GetMsg(9813) + "..."
                End If
                If Me.taskType = 0 Then
                    If sInfo.curStatus = 3 Then
                        Me.cmdAccept.Enabled = True
                    Else
                        Me.cmdAccept.Enabled = False
                    End If
                    If sInfo.curStatus = 3 Then
                        Me.cmdReject.Enabled = True
                    Else
                        Me.cmdReject.Enabled = False
                    End If
                    If (sInfo.curStatus = 2 Or sInfo.curStatus = 3 Or sInfo.curStatus = 4) And inputCurTask.tInfo.ExpectedResponseType <> 0 Then
                        cmdViewResult.Enabled = True
                    Else
                        cmdViewResult.Enabled = False
                    End If
                End If
                If Me.taskType = 2 Then
                    If inputOldTask.tInfo.ExpectedResponseType <> 0 Then
                        cmdViewResult.Enabled = True
                    Else
                        cmdViewResult.Enabled = False
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' SaveTaskChanges returns 0 for invalid input after showing its own message, 1 for unchanged
    ''' and 2 for changed; only 0 blocks closing. Assignments are written only in future mode, and
    ''' only after the task check has passed.
    ''' </summary>
    Private Function SaveChanges() As Boolean
        Dim ret As Boolean

        Dim infoValid As Int16 = SaveTaskChanges()
        ret = True
        If infoValid = 0 Then  'empty title, kwsio msg box pops up
            ret = False
        Else
            If Me.taskType = 1 Then
                SaveAssignmentsChanges()
            End If
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Checks and saves the task for the current mode and reports 0, 1 or 2. Old tasks are never
    ''' written. Active tasks are written only to mark them Past when every row has status 4. Future
    ''' tasks are compared with the input on title, description, tags, document list and response
    ''' type; a question map is chosen when needed, and the task is saved when something changed or
    ''' students exist.
    ''' </summary>
    Private Function SaveTaskChanges() As Int16
        Dim isDocIDsChanged As Boolean = False
        Dim isQMGUIDChanged As Boolean = False
        Dim QMID As Guid = Guid.Empty
        Dim infoValid As Int16 = 1 'valid title
        Dim seperators() As String
        Dim dt As KWSClasses.KWSTaskTypeExpectedResponseType
        Dim dNamesL As New List(Of String)
        Dim qMaps() As KWSClasses.KWSQuestionMap
        If taskType = 2 Then 'view old assignments
            Return infoValid  '1, nothing changed
        Else
            taskInfo = New KWSClasses.KWSTask

            ' In active mode, isLate counts rows with status 4, and only when it equals the row
            ' count is the task saved as Past: 3 of 3 rows saves it, 2 of 3 does not. An empty
            ' grid writes nothing.
            If taskType = 0 Then 'view current assignments
                If DGVStudentInfo.Rows.Count = 0 Then
                Else
                    outputTask.tInfo = inputCurTask.tInfo
                    Dim isLate As Integer = 0
                    Dim totalStud As Integer = DGVStudentInfo.Rows.Count
                    Dim stuInfo As StuAssignInfo
                    For resIdx As Integer = 0 To totalStud - 1
                        stuInfo = DGVStudentInfo.Rows.Item(resIdx).Tag
                        If stuInfo.curStatus = 4 Then
                            isLate = isLate + 1
                        End If
                    Next
                    If isLate = totalStud Then
                        outputTask.tInfo.State = KWSClasses.KWSTaskTypeState.Past
                        KWSSaveTask(outputTask.tInfo)
                    End If
                End If
            Else 'edit future assignments
                'Input data validation 

                Dim title As String = Me.tbTitle.Text.Trim
                ' The trimmed title must not be empty. Returning 0 keeps the dialog open through
                ' SaveChanges and cmdOK_Click.
                If title.Length = 0 Then
                    ttsModule.DALNELIOBox(LocaleModule.GetMsg(9918), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                    Return 0  'the title should not be empty
                Else
                    ' Title and description are compared as typed, without trimming.
                    If Not Me.tbTitle.Text = Me.inputFutureTask.tInfo.Title Then
                        infoValid = 2 'changed
                    End If
                    If Not Me.tbDescription.Text = Me.inputFutureTask.tInfo.Description Then
                        infoValid = 2 'changed
                    End If
                    seperators = Nothing
                    Dim oldTags As New List(Of String)
                    Dim newTags As New List(Of String)
                    If Me.inputFutureTask.tInfo.Tags IsNot Nothing Then
                        oldTags = Me.inputFutureTask.tInfo.Tags.ToList
                    End If
                    ' Tags are parsed from the text box and compared as sorted lists, so order
                    ' alone is no change: stored {x, y} and parsed {y, x} match. A different count
                    ' is a change at once.
                    KWSPackageTagsFromString(Me.tbTags.Text, seperators)
                    If Not seperators Is Nothing Then
                        newTags = seperators.ToList
                    End If
                    If oldTags.Count <> newTags.Count Then
                        infoValid = 2 'changed
                    Else
                        oldTags.Sort()
                        newTags.Sort()
                        If Not oldTags.SequenceEqual(newTags) Then
                            infoValid = 2 'changed
                        End If
                    End If
                    ' Document ids are compared position by position, so a reorder counts as a
                    ' change. With no stored ids, any listed document is a change.
                    If Not Me.inputFutureTask.tInfo.DocumentIDs Is Nothing Then
                        If Me.inputFutureTask.tInfo.DocumentIDs.Length = docListDict.Count Then
                            For i As Int16 = 0 To Me.inputFutureTask.tInfo.DocumentIDs.Length - 1
                                If Not Me.inputFutureTask.tInfo.DocumentIDs(i) = docListDict.Item(i).dId Then
                                    isDocIDsChanged = True
                                    Exit For
                                End If
                            Next
                        Else
                            isDocIDsChanged = True
                        End If
                    Else
                        If docListDict.Count > 0 Then
                            isDocIDsChanged = True
                        End If
                    End If
                    'see if documents have been changed
                    If isDocIDsChanged Then
                        infoValid = 2
                    End If
                    'see if query type has been changed
                    If Me.cbResType.SelectedIndex = 0 Then
                        ' Combo indexes 0, 1 and 2 map to None, Answers and NewDocument; any other
                        ' index also falls to NewDocument.
                        dt = KWSClasses.KWSTaskTypeExpectedResponseType.None
                    ElseIf Me.cbResType.SelectedIndex = 1 Then
                        dt = KWSClasses.KWSTaskTypeExpectedResponseType.Answers
                    Else
                        dt = KWSClasses.KWSTaskTypeExpectedResponseType.NewDocument
                    End If
                    If dt <> Me.inputFutureTask.tInfo.ExpectedResponseType Then
                        isQMGUIDChanged = True
                        infoValid = 2
                    End If
                    'Question Map may be changed only if docs has been changed  --06/26/2014
                    If isDocIDsChanged Or isQMGUIDChanged Then
                        ' A question map is needed only for Answers, and only when the documents
                        ' or response type changed. It requires at least one document and at least
                        ' one map for them. Several maps open frmQMPicker with the names of the
                        ' documents that own them, and closing it without OK leaves QMID empty,
                        ' which returns 0.
                        If dt = KWSClasses.KWSTaskTypeExpectedResponseType.Answers Then
                            If docListDict.Count = 0 Then
                                ttsModule.DALNELIOBox(LocaleModule.GetMsg(9917), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                                Return 0
                            End If
                            For Each Item As IdName In docListDict
                                dNamesL.Add(Item.dId)
                            Next
                            qMaps = KWSFindQuestionMapsByDocuments(dNamesL)
                            If qMaps Is Nothing Then
                                ttsModule.DALNELIOBox(LocaleModule.GetMsg(9921), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                                Return 0
                            Else
                                If qMaps.Length > 1 Then
                                    Dim pList As New List(Of String)
                                    For Each qMapInfo As KWSClasses.KWSQuestionMap In qMaps
                                        ' Names are collected in qMaps order, so the picker's
                                        ' selectedIdx points back into qMaps as long as every
                                        ' map's document is in docListDict.
                                        For Each docIdName As IdName In docListDict
                                            If qMapInfo.DocumentID = docIdName.dId Then
                                                pList.Add(docIdName.dName)
                                                Exit For
                                            End If
                                        Next
                                    Next
                                    Dim frmQMPicker As New frmQMPicker
                                    Dim DL As DialogResult
                                    Call frmQMPicker.init(pList)
                                    DL = frmQMPicker.ShowDialog()
                                    If DL = Windows.Forms.DialogResult.OK Then
                                        QMID = New Guid(qMaps(frmQMPicker.selectedIdx).QuestionMapID)
                                    End If
                                Else
                                    QMID = New Guid(qMaps(0).QuestionMapID)
                                End If
                            End If
                            If QMID = Guid.Empty Then
                                ttsModule.DALNELIOBox(LocaleModule.GetMsg(9917), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
                                Return 0
                            End If
                        End If
                    Else
                        ' With no relevant change, Answers tasks keep the stored QuestionMapID;
                        ' other types leave QMID as Guid.Empty.
                        If dt = KWSClasses.KWSTaskTypeExpectedResponseType.Answers Then
                            QMID = New Guid(Me.inputFutureTask.tInfo.QuestionMapID)
                        End If
                    End If
                    ' On a change, a new task with the same TaskID is saved from the form's
                    ' values; State is 0 with student rows and 1 without.
                    If infoValid = 2 Then
                        taskInfo.TaskID = Me.inputFutureTask.tInfo.TaskID
                        taskInfo.Title = Me.tbTitle.Text
                        taskInfo.Description = Me.tbDescription.Text
                        KWSPackageTagsFromString(Me.tbTags.Text, taskInfo.Tags)
                        ' With no documents, the array is left unallocated and the loop below does
                        ' not run.
                        If docListDict.Count > 0 Then
                            ReDim taskInfo.DocumentIDs(docListDict.Count - 1)
                        End If
                        For i As Int16 = 0 To docListDict.Count - 1
                            taskInfo.DocumentIDs(i) = docListDict.Item(i).dId
                        Next
                        taskInfo.ExpectedResponseType = dt
                        taskInfo.QuestionMapID = QMID.ToString
                        If Me.DGVStudentInfo.Rows.Count > 0 Then
                            taskInfo.State = 0
                        Else
                            taskInfo.State = 1
                        End If

                        KWSSaveTask(taskInfo)
                        outputTask.tInfo = taskInfo
                    Else
                        ' If nothing changed but students exist, a copy of the input task is saved
                        ' as Active. If nothing changed and there are no students, nothing is
                        ' written and the input task is returned.
                        If Me.DGVStudentInfo.RowCount > 0 Then
                            Me.taskInfo.TaskID = Me.inputFutureTask.tInfo.TaskID
                            Me.taskInfo.Title = Me.inputFutureTask.tInfo.Title
                            Me.taskInfo.Description = Me.inputFutureTask.tInfo.Description
                            Me.taskInfo.DocumentIDs = Me.inputFutureTask.tInfo.DocumentIDs
                            Me.taskInfo.ExpectedResponseType = Me.inputFutureTask.tInfo.ExpectedResponseType
                            Me.taskInfo.QuestionMapID = Me.inputFutureTask.tInfo.QuestionMapID
                            Me.taskInfo.Tags = Me.inputFutureTask.tInfo.Tags
                            Me.taskInfo.State = KWSClasses.KWSTaskTypeState.Active
                            KWSSaveTask(taskInfo)
                            outputTask.tInfo = taskInfo
                        Else
                            outputTask.tInfo = Me.inputFutureTask.tInfo
                        End If
                    End If

                End If
            End If
            Return infoValid
        End If
    End Function

    ''' <summary>
    ''' Creates one new assignment per grid row, each with a fresh ID, the row's student, class and
    ''' dates, and status Future. Each is saved and recorded in outputTask.aInfos in row order. A
    ''' row's held comments become one assignment log entry under the current user. With no rows,
    ''' aInfos is left as it was.
    ''' </summary>
    Private Sub SaveAssignmentsChanges()
        Dim theGuid As Guid
        Dim i As Int32
        Dim sInfo As StuAssignInfo
        If DGVStudentInfo.RowCount > 0 Then
            ReDim outputTask.aInfos(DGVStudentInfo.RowCount - 1)
            For i = 0 To DGVStudentInfo.RowCount - 1
                sInfo = DGVStudentInfo.Rows.Item(i).Tag
                Me.assignmentInfo = New KWSClasses.KWSAssignment
                Me.assignmentInfo.AssignmentID = System.Guid.NewGuid.ToString
                Me.assignmentInfo.TaskID = inputFutureTask.tInfo.TaskID
                Me.assignmentInfo.StudentID = sInfo.sID
                Me.assignmentInfo.BeginTime = sInfo.bTime
                Me.assignmentInfo.DueTime = sInfo.dTime
                Me.assignmentInfo.ClassID = sInfo.cID
                Me.assignmentInfo.Status = KWSClasses.KWSAssignmentStatusType.Future
                KWSSaveAssignment(Me.assignmentInfo)
                If sInfo.comments.Length <> 0 Then ' Has updated comments
                    theGuid = Guid.NewGuid()
                    Dim actualComments As New KWSClasses.KWSAssignmentLog(theGuid.ToString, Me.assignmentInfo.AssignmentID, WebLic.GetWebLicUserID.ToString, sInfo.comments)
                    KWSSaveAssignmentLog(actualComments)
                End If
                outputTask.aInfos(i) = Me.assignmentInfo
            Next
        End If
    End Sub

    ''' <summary>
    ''' Opens the date picker over a begin (5) or due (6) cell on the student tab, except for old
    ''' tasks and header clicks. The picker is positioned by adding the cell's rectangle within the
    ''' grid to the grid, tab control and tab page offsets, and it starts at the tuple's date. The
    ''' row and column are kept for the repositioning handlers.
    ''' </summary>
    Private Sub DGVStudentInfo_CellContentDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVStudentInfo.CellContentDoubleClick
        If taskType = 2 Then Exit Sub  'OV assignments can not be edited
        If Me.tbAssignmentInfo.SelectedTab Is Me.tpStudentList Then 'make changes when in tpStudentL
            Dim rIdx As Int16 = e.RowIndex
            Dim cIdx As Int16 = e.ColumnIndex
            If (rIdx = -1) Then Exit Sub
            Dim stuInfo As StuAssignInfo = DGVStudentInfo.Rows.Item(rIdx).Tag
            If cIdx = 6 Or cIdx = 5 Then 'editing due time or r/w status
                editingColumnIdx = cIdx
                editingRowIdx = rIdx
                Dim loc As New Point(tpStudentList.Left, tpStudentList.Top)
                dtPicker.Location = Me.DGVStudentInfo.GetCellDisplayRectangle(cIdx, rIdx, False).Location + DGVStudentInfo.Location + Me.tbAssignmentInfo.Location + loc
                dtPicker.Size = Me.DGVStudentInfo.Rows(rIdx).Cells(cIdx).Size
                dtPicker.Enabled = True
                If cIdx = 5 Then 'beginT
                    dtPicker.Value = stuInfo.bTime
                ElseIf cIdx = 6 Then
                    dtPicker.Value = stuInfo.dTime
                End If
                dtPicker.Visible = True
                dtPicker.Focus()
                dtPicker.BringToFront()
                editingTime = True
            End If
        End If
    End Sub

    Private Sub dtPicker_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtPicker.Leave
        ' Leaving the picker passes the edit on to ValidateDTChanges.
        ValidateDTChanges()
    End Sub

    Private Sub DGVStudentInfo_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles DGVStudentInfo.Scroll
        ' Repositions the open picker with the same offset sum as the double-click handler, hiding
        ' it during the move.
        If editingTime Then 'Editing time now
            'need to set the x, y values accrodingly
            dtPicker.Visible = False
            Dim loc As New Point(tpStudentList.Left, tpStudentList.Top)
            dtPicker.Location = Me.DGVStudentInfo.GetCellDisplayRectangle(editingColumnIdx, editingRowIdx, False).Location + DGVStudentInfo.Location + Me.tbAssignmentInfo.Location + loc
            dtPicker.Size = Me.DGVStudentInfo.Rows(editingRowIdx).Cells(editingColumnIdx).Size
            dtPicker.Visible = True
        End If
    End Sub

    Private Sub DGVStudentInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVStudentInfo.Resize
        ' Same repositioning when the grid itself is resized.
        If editingTime Then 'Editing time now
            'need to set the x, y values accrodingly
            dtPicker.Visible = False
            Dim loc As New Point(tpStudentList.Left, tpStudentList.Top)
            dtPicker.Location = Me.DGVStudentInfo.GetCellDisplayRectangle(editingColumnIdx, editingRowIdx, False).Location + DGVStudentInfo.Location + Me.tbAssignmentInfo.Location + loc
            dtPicker.Size = Me.DGVStudentInfo.Rows(editingRowIdx).Cells(editingColumnIdx).Size
            dtPicker.Visible = True
        End If
    End Sub

    Private Sub DGVStudentInfo_ColumnWidthChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) Handles DGVStudentInfo.ColumnWidthChanged
        ' A column width change only hides the picker; the next scroll or resize shows it again
        ' over its cell.
        If editingTime Then 'Editing time now
            dtPicker.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Parses the current tag text into an array, adds the tag picked in the combo through
    ''' KWSAddTag, and writes the combined tags back, so picking a tag extends the text box rather
    ''' than replacing it.
    ''' </summary>
    Private Sub cbTags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTags.SelectedIndexChanged
        Dim seperators() As String = Nothing 'dummy value to pass in byref
        KWSPackageTagsFromString(Me.tbTags.Text, seperators)
        KWSAddTag(Me.cbTags.Text, seperators)
        Me.tbTags.Text = KWSGetAllTagsAsString(seperators)
    End Sub

    Private Sub frmEditViewAssignment_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Enter while the picker is shown closes it, and Handled stops further processing of the
        ' key.
        If e.KeyChar = vbCr Then
            If dtPicker.Visible And dtPicker.Focus Then
                dtPicker.Visible = False
                e.Handled = True 'no beep --06/19/2014
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hover speaks the same message as focus and click, so mouse users hear the button name as
    ''' well.
    ''' </summary>
    Private Sub cmdOK_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1010))
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1011))
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(1012))
    End Sub

    Private Sub cmdAddDocument_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddDocument.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9805))
    End Sub

    Private Sub cmdRemoveDocument_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveDocument.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9806))
    End Sub

    Private Sub cmdUp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9919))
    End Sub

    Private Sub cmdDown_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9920))
    End Sub

    Private Sub cmdRespond_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRespond.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(10018))
    End Sub

    Private Sub cmdAccept_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAccept.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9810))
    End Sub

    Private Sub cmdViewResult_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdViewResult.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9807))
    End Sub

    Private Sub cmdAddStudent_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddStudent.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9808))
    End Sub

    Private Sub cmdRemoveStudent_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveStudent.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9809))
    End Sub
    ''' <summary>
    ''' Maps a status to its localized label. A value outside the five listed cases returns an empty
    ''' string, which cmdRemoveStudent counts as a status other than Future.
    ''' </summary>
    Private Function GetStatusString(ByVal aStatus As KWSClasses.KWSAssignmentStatusType) As String
        GetStatusString = ""
        Select Case aStatus
            Case KWSClasses.KWSAssignmentStatusType.Future
                GetStatusString = LocaleModule.GetMsg(9760) 'Not confirmed
            Case KWSClasses.KWSAssignmentStatusType.[New]
                GetStatusString = LocaleModule.GetMsg(9702) 'New
            Case KWSClasses.KWSAssignmentStatusType.InProgress
                GetStatusString = LocaleModule.GetMsg(9703) 'Returned
            Case KWSClasses.KWSAssignmentStatusType.Submitted
                GetStatusString = LocaleModule.GetMsg(9705) 'Submitted
            Case KWSClasses.KWSAssignmentStatusType.Confirmed
                GetStatusString = LocaleModule.GetMsg(9712) 'Confirmed
        End Select
    End Function

    Private Sub cmdReject_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.MouseHover
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9819))
    End Sub

    Private Sub cmdReject_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReject.Enter
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9819))
    End Sub

    ''' <summary>
    ''' Paints one document item: the background, then for answer tasks the text in black via
    ''' DrawItemText, then an ItemHeight square icon at the item's left. An item is marked when its
    ''' text equals the file name of ResponseDocID's document, which is looked up on every draw, and
    ''' ResponseDocIndex is reset to it. Any item with the same file name is marked too. Unmarked
    ''' items get a blank bitmap of the same size, so the text stays aligned.
    ''' </summary>
    Private Sub lbAssignmentDocList_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lbAssignmentDocList.DrawItem
        Dim sel As Boolean = False
        e.DrawBackground()
        If e.Index < 0 Then Exit Sub
        If Not (ResponseDocIndex < 0) Then
            If ResponseDocID IsNot Nothing AndAlso Me.lbAssignmentDocList.Items(e.Index).ToString = System.IO.Path.GetFileName(KWSFindDocumentByID(ResponseDocID).URL) Then
                sel = True
                ResponseDocIndex = e.Index
            End If
            DrawItemText(Me.lbAssignmentDocList.Items(e.Index).ToString, sel, Brushes.Black, e.Index)
        End If
        'Draw the star icon
        Dim hgt As Integer = Me.lbAssignmentDocList.ItemHeight
        ' The blank bitmap is created for each draw and disposed at the end; only this bitmap is
        ' disposed, not the image list entry.
        Dim bm As New System.Drawing.Bitmap(hgt, hgt)
        Dim g As System.Drawing.Image = bm
        If sel Then
            g = DocImages.Images.Item(0)
        End If

        e.Graphics.DrawImage(g, e.Bounds.X, e.Bounds.Y, hgt, hgt)
        bm.Dispose()
    End Sub

End Class
