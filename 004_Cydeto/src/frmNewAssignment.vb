' Builds a task from a title, description, tags, an ordered document list and an expected response
' type, then saves it with one LORNETIXAssignment per chosen student when OK is pressed. Documents
' and students are held in docListDict and studentListDict, and updateDocList and
' updateStudentList rebuild the list boxes from them, so list box row i matches list entry i. A
' task can be prefilled from selectedExistingTask through the old-assignment picker or the
' fromTALOldPage flag. On OK the existing task ID is reused only if the same user last modified
' it, nothing changed and it is still unassigned; otherwise a new GUID is used. Results go back to
' the caller through outputTask, and most controls speak their label through SpeakButton when
' entered, hovered or clicked.
Imports LORNETIXClasses

Public Class frmNewAssignment
    ''' <summary>
    ''' Last form size seen by the resize handler; empty until the first SizeChanged event, which
    ''' only records it, and later events lay out controls by the difference from it.
    ''' </summary>
    Dim curSize As Size

    ''' <summary>
    ''' Rebuilt from scratch on each OK click before the form values are copied in.
    ''' </summary>
    Dim taskInfo As LORNETIXTask
    ''' <summary>
    ''' Replaced with a new object for every student in the OK loop, so each outputTask.aInfos entry
    ''' is a separate assignment.
    ''' </summary>
    Dim assignmentInfo As LORNETIXAssignment
    ''' <summary>
    ''' Documents in display order; this order becomes the task's DocumentIDs order. The caller must
    ''' assign it before the form loads, because Load calls Clear on it.
    ''' </summary>
    Public docListDict As List(Of IdName)
    ''' <summary>
    ''' Students in display order; index x here matches list box row x and outputTask.aInfos(x).
    ''' Like docListDict, it must be assigned before Load, which clears it.
    ''' </summary>
    Public studentListDict As List(Of StuAssignInfo)

    'task need to be fill if starting from existing 
    Public selectedExistingTask As LORNETIXTask
    ''' <summary>
    ''' Set True only after the old-assignment picker returns OK, and reset to False on every load;
    ''' cmdOK reuses the task ID only when this is True.
    ''' </summary>
    Private fromExisting As Boolean

    'for tal_old page
    Public fromTALOldPage As Boolean
    ''' <summary>
    ''' Set True on load and set False when OK saves a task that has no students.
    ''' </summary>
    Public isNewCurrentOne As Boolean

    'data structure for holding document id/name
    Public Structure IdName
        Public dId As System.Guid
        Public dName As String
    End Structure

    'data structure for holding studemt assignment variable
    Public Structure StuAssignInfo
        ''' <summary>
        ''' sID is the key used to reject duplicate students; bTime and dTime become the
        ''' assignment's BeginTime and DueTime.
        ''' </summary>
        Public sID As System.Guid
        Public sName As String
        Public cID As System.Guid
        Public cName As String
        Public bTime As DateTime
        Public dTime As DateTime
    End Structure

    ''' <summary>
    ''' Result returned to the caller: tInfo is the saved task and aInfos holds one saved assignment
    ''' per student, in list order.
    ''' </summary>
    Public Structure taskAssignment
        Public tInfo As LORNETIXTask
        Public aInfos() As LORNETIXAssignment
    End Structure

    Public outputTask As taskAssignment
    ''' <summary>
    ''' When True, cmdOK also copies the saved task into outputTask.tInfo, even when no assignments
    ''' are made.
    ''' </summary>
    Public triggeredByTAL As Boolean


    ''' <summary>
    ''' Opens the picker of earlier tasks; if it returns OK, the chosen task is looked up and used
    ''' to prefill this form.
    ''' </summary>
    Private Sub cmdOldAssignment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOldAssignment.Click
        'Start from 
        Dim selectOldAssignment As frmNewAssignmentBasedOnOld

        'speak for the menu
        Dim strButton As String = LocaleModule.GetMsg(9914)
        SpeakButton(strButton)

        selectOldAssignment = New frmNewAssignmentBasedOnOld()


        If selectOldAssignment.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The picker returns only an ID, so the full task is fetched by the string form of
            ' that ID before the form is filled from it.
            selectedExistingTask = modLORNETIX.LORNETIXFindTask(selectOldAssignment.outputTaskID.ToString())
            Me.FillNewFormBasedOnSelected()
            ' Set after the form is filled so cmdOK compares the edited form against this task and
            ' can decide whether to keep its ID.
            fromExisting = True
        End If
    End Sub

    Private Sub cmdAddDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddDoc.Click
        'Add document
        Dim addPublishedDoc As frmAddPublishedDoc
        Dim i As Int32

        'speak for the menu
        Dim strButton As String = LocaleModule.GetMsg(9805)
        SpeakButton(strButton)

        addPublishedDoc = New frmAddPublishedDoc()
        With addPublishedDoc

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                If .outputDocId.Count > 0 Then
                    ' The picker returns IDs and names as parallel lists with the same index;
                    ' AddDocuments skips GUIDs already present, so the list box is rebuilt only
                    ' once, after all additions.
                    For i = 0 To .outputDocId.Count - 1
                        AddDocuments(.outputDocId(i), .outputDocName(i))
                    Next
                    updateDocList()
                End If
            End If

        End With

        'Highligh the first item if any doc selected
        If lboxDocList.Items.Count > 0 Then
            ' Selecting the first row raises SelectedIndexChanged, which sets the up, down and
            ' remove buttons for that selection.
            lboxDocList.SetSelected(0, True)
        End If
    End Sub


    Private Sub cmdRemoveDoc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveDoc.Click
        'remove documents
        Dim i As Short

        'speak for the menu
        Dim strButton As String = LocaleModule.GetMsg(9806)
        SpeakButton(strButton)


        ' Walks the selected indices from last to first because docListDict shrinks as entries are
        ' removed; with rows 1 and 3 selected, removing 3 first keeps index 1 pointing at the
        ' right entry.
        For i = lboxDocList.SelectedItems.Count - 1 To 0 Step -1
            docListDict.RemoveAt(lboxDocList.SelectedIndices(i))
        Next

        updateDocList()


    End Sub

    Private Sub cmdAddStu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddStu.Click
        'add a student
        Dim addStudent As frmAddStudentsToAssignment
        Dim iCtr As Int32
        Dim someStu As StuAssignInfo

        'speak for the menu
        Dim strButton As String = LocaleModule.GetMsg(9808)
        SpeakButton(strButton)
        'this will prevent this frmaddstudenttoassignment to load the students that already in this

        someStu = New StuAssignInfo

        addStudent = New frmAddStudentsToAssignment()


        With addStudent
            ' Passes the IDs of students already listed so the picker can exclude them.
            If Me.studentListDict.Count > 0 Then
                'create a list that holds existing students that've been selected 
                Dim existingTasks As New List(Of System.Guid)
                For iCtr = 0 To studentListDict.Count - 1
                    existingTasks.Add(studentListDict.Item(iCtr).sID)
                Next
                .existingStudents = existingTasks


            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then

                If addStudent.outputStudentId.Count > 0 Then
                    ' The picker's output lists are parallel, so entry iCtr of each belongs to the
                    ' same student; AddStudent drops IDs already present.
                    For iCtr = 0 To addStudent.outputStudentId.Count - 1
                        Me.AddStudent(addStudent.outputStudentName(iCtr), _
                                    addStudent.outputStudentId(iCtr), _
                                    addStudent.outputClassName(iCtr), _
                                    addStudent.outputClassId(iCtr), _
                                    addStudent.outputBDate(iCtr), _
                                    addStudent.outputDDate(iCtr))
                    Next
                    updateStudentList()

                End If
            End If
        End With

    End Sub

    Private Sub cmdRemoveStu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveStu.Click
        'remove a student from the list box 
        'update list box when remove
        Dim i As Int16

        'speak for the menu
        Dim strButton As String = LocaleModule.GetMsg(9809)
        SpeakButton(strButton)

        ' Removes from the highest selected index down, for the same reason as document removal,
        ' so earlier indices stay valid.
        For i = lbStudentList.SelectedItems.Count - 1 To 0 Step -1
            studentListDict.RemoveAt(lbStudentList.SelectedIndices(i))
        Next

        updateStudentList()

    End Sub

    ''' <summary>
    ''' Compares the form with selectedExistingTask and returns True if the title, description,
    ''' tags, document list or response type differs. Every check runs, and any single difference
    ''' sets the result.
    ''' </summary>
    Private Function TaskChanged() As Boolean

        Dim retValue As Boolean = False
        If tbTitle.Text <> selectedExistingTask.Title Then
            retValue = True
        End If


        If tbDescription.Text <> selectedExistingTask.Description Then
            retValue = True
        End If

        'Check the arrays
        Dim tags() As String = Nothing
        Dim existingTagList As New List(Of String)
        Dim newTagList As New List(Of String)

        If selectedExistingTask.Tags IsNot Nothing Then
            existingTagList = selectedExistingTask.Tags.ToList()
        End If

        LORNETIXPackageTagsFromString(tbTags.Text, tags)
        If tags IsNot Nothing Then
            newTagList = tags.ToList()
        End If

        ' Tags are compared as sorted lists, so the order alone does not count: existing {x, y}
        ' and entered {y, x} are equal after sorting.
        If existingTagList.Count <> newTagList.Count Then
            retValue = True
        Else
            existingTagList.Sort()
            newTagList.Sort()
            If existingTagList.SequenceEqual(newTagList) = False Then
                retValue = True
            End If
        End If

        ' Documents are compared position by position, so putting the same documents in a
        ' different order counts as a change; a task with no documents counts as changed once any
        ' document is listed.
        If selectedExistingTask.DocumentIDs IsNot Nothing Then
            If selectedExistingTask.DocumentIDs.Length = docListDict.Count Then
                Dim iCtr As Int16
                For iCtr = 0 To selectedExistingTask.DocumentIDs.Length - 1
                    If selectedExistingTask.DocumentIDs(iCtr) <> docListDict.Item(iCtr).dId.ToString Then
                        retValue = True
                        Exit For
                    End If
                Next
            Else
                retValue = True
            End If
        Else
            If docListDict.Count > 0 Then
                retValue = True
            End If
        End If
        Dim expectedType As LORNETIXTaskTypeExpectedResponseType

        ' Index 0 of cbResType is the empty choice; indices 1 to 3 map to the three enum members
        ' handled here.
        If cbResType.SelectedIndex = 1 Then
            expectedType = LORNETIXTaskTypeExpectedResponseType.NoResponse
        ElseIf cbResType.SelectedIndex = 2 Then
            expectedType = LORNETIXTaskTypeExpectedResponseType.AnswerTypeIncludeAnswers
        ElseIf cbResType.SelectedIndex = 3 Then
            expectedType = LORNETIXTaskTypeExpectedResponseType.AnswerTypeNewDocument
        End If

        ' The empty choice always counts as a change, whatever the stored type.
        If expectedType <> selectedExistingTask.ExpectedResponseType Or cbResType.SelectedIndex = 0 Then
            retValue = True
        End If


        Return retValue
    End Function
    ''' <summary>
    ''' Validates the form, builds taskInfo, saves it, then saves one assignment per student. Each
    ''' validation failure shows a DALNELIOBox message and exits without setting DialogResult, so
    ''' the dialog stays open for correction.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        'OK button cicked
        Dim assignmentID As System.Guid
        Dim targetQMs() As LORNETIXQuestionMap
        Dim x As Int16
        Dim newQMChoice As frmQMPicker
        Dim sameUser As Boolean
        Dim taskModified As Boolean
        Dim docNameList As List(Of String)

        Dim strButton As String = LocaleModule.GetMsg(1010)
        SpeakButton(strButton)


        'handle the situation to check there are enough task change to create NEW task and assignment

        taskModified = False
        sameUser = False 'Check whether the current username is as same as the last modified 
        taskInfo = New LORNETIXTask
        If triggeredByTAL Then
            ' Clears the previous output task first, so a failed attempt does not leave an older
            ' task in outputTask.tInfo.
            outputTask.tInfo = New LORNETIXTask
        End If

        If fromExisting = True Then
            'First check whether the same user 
            If selectedExistingTask.TaskHistory.LastModifiedAuthorID = WebLic.GetWebLicUserID.ToString Then
                sameUser = True 'The same user need to remember what's the change type

            End If
            'then check whether the task changed in this dialog compared with the existing task
            taskModified = TaskChanged()
        Else
            'created new task
            taskModified = True

        End If

        ' The existing ID is reused only when all four conditions hold: from an existing task,
        ' same user, no changes and still Unassigned. If any of them fails, a fresh GUID is used,
        ' so the save is made under a new task ID.
        If fromExisting And sameUser And (taskModified = False) And (selectedExistingTask.State = LORNETIXTaskTypeState.Unassigned) Then

            taskInfo.TaskID = selectedExistingTask.TaskID


        Else
            'If further change on existing just updated
            'else create new ones

            assignmentID = System.Guid.NewGuid
            ' The assignmentID variable is reused here as the source of the new task ID.
            taskInfo.TaskID = assignmentID.ToString

        End If

        taskInfo.Title = Me.tbTitle.Text
        'check the title value

        If taskInfo.Title.Trim.Length = 0 Then

            'Speak Out Title cannot be null
            Dim strSysMsg As String = LocaleModule.GetMsg(9918)
            Dim strHintMessage As String = ""
            Dim iframeX As Integer = MB_OK
            Dim iframeY As Integer = MB_ICONEXCLAMATION

            ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)
            Exit Sub

        Else

            taskInfo.Description = Me.tbDescription.Text
            LORNETIXPackageTagsFromString(Me.tbTags.Text, taskInfo.Tags)

            ' With no documents, DocumentIDs is left as Nothing rather than an empty array; the
            ' include-answers check below tests for both.
            If Me.lboxDocList.Items.Count = 0 Then
                taskInfo.DocumentIDs = Nothing
            Else
                taskInfo.DocumentIDs = GetDocIDList()

            End If

            ' Starts as the empty GUID string; it changes only when a question map is found and
            ' chosen, and the check further down treats the empty value as no map.
            taskInfo.QuestionMapID = System.Guid.Empty.ToString


            If Me.cbResType.SelectedIndex = 0 Then
                'msgbox expected response type cannot be empty

                'Speak Out Expected Response Type cannot be null
                Dim strSysMsg As String = LocaleModule.GetMsg(9922)
                Dim strHintMessage As String = ""
                Dim iframeX As Integer = MB_OK
                Dim iframeY As Integer = MB_ICONEXCLAMATION

                ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)
                Exit Sub



            Else
                ' The stored enum value is the combo index minus one, so index 1 gives 0, index 2
                ' gives 1 and index 3 gives 2.
                taskInfo.ExpectedResponseType = Me.cbResType.SelectedIndex - 1

                ' A task that includes answers needs at least one document and a question map for
                ' one of those documents.
                If taskInfo.ExpectedResponseType = LORNETIXTaskTypeExpectedResponseType.AnswerTypeIncludeAnswers Then
                    If taskInfo.DocumentIDs Is Nothing Then
                        'speak out msg
                        Dim strSysMsg As String = LocaleModule.GetMsg(9917)
                        Dim strHintMessage As String = ""
                        Dim iframeX As Integer = MB_OK
                        Dim iframeY As Integer = MB_ICONEXCLAMATION

                        ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)


                        Exit Sub

                    End If
                    'doc list > 0 but id length = 0, also need check the ID length
                    If taskInfo.DocumentIDs.Count = 0 Then
                        'speak out msg
                        Dim strSysMsg As String = LocaleModule.GetMsg(9917)
                        Dim strHintMessage As String = ""
                        Dim iframeX As Integer = MB_OK
                        Dim iframeY As Integer = MB_ICONEXCLAMATION

                        ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)

                        Exit Sub
                    End If

                    'popup list and let user select for questionmaps
                    'here is the link to the question map
                    targetQMs = LORNETIXFindQuestionMapsByDocuments(taskInfo.DocumentIDs.ToList())

                    ' No maps found shows a message without exiting; QuestionMapID is still empty,
                    ' so the empty-ID check below stops the save.
                    If targetQMs Is Nothing Then
                        'speak out msg
                        Dim strSysMsg As String = LocaleModule.GetMsg(9921)
                        Dim strHintMessage As String = ""
                        Dim iframeX As Integer = MB_OK
                        Dim iframeY As Integer = MB_ICONEXCLAMATION

                        ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)

                    ElseIf targetQMs.Length > 1 Then
                        'pop up the list for selection
                        docNameList = New List(Of String)
                        For Each m As LORNETIXQuestionMap In targetQMs
                            For Each n As IdName In Me.docListDict
                                If m.DocumentID = n.dId.ToString Then
                                    docNameList.Add(item:=n.dName)
                                    Exit For
                                End If

                            Next

                        Next
                        newQMChoice = New frmQMPicker

                        newQMChoice.init(docNameList)

                        ' If the picker is cancelled, QuestionMapID stays empty and the save is
                        ' refused below.
                        If newQMChoice.ShowDialog() = Windows.Forms.DialogResult.OK Then
                            taskInfo.QuestionMapID = targetQMs(newQMChoice.selectedIdx).QuestionMapID
                        End If


                    Else
                        ' A single matching map is used without asking the user.
                        taskInfo.QuestionMapID = targetQMs(0).QuestionMapID
                    End If


                    If taskInfo.QuestionMapID = System.Guid.Empty.ToString Then
                        'speak out msg
                        Dim strSysMsg As String = LocaleModule.GetMsg(9917)
                        Dim strHintMessage As String = ""
                        Dim iframeX As Integer = MB_OK
                        Dim iframeY As Integer = MB_ICONEXCLAMATION

                        ttsModule.DALNELIOBox(strSysMsg, strHintMessage, iframeX, iframeY, False, 0)
                        Exit Sub
                    End If

                End If
            End If
        End If


        ' With no students only the task is saved, marked Unassigned, so a later OK can reuse its
        ' ID through the same-user path.
        If Me.lbStudentList.Items.Count = 0 Then
            'no assignment need to be created
            'new task only

            taskInfo.State = LORNETIXTaskTypeState.Unassigned


            ' create new one if it's not from old page 
            isNewCurrentOne = False
            LORNETIXSaveTask(taskInfo)


            'to make sure the task info is returned in the case when there is no assignment created
            If triggeredByTAL Then
                outputTask.tInfo = taskInfo
            End If
        Else
            'add assignments
            taskInfo.State = LORNETIXTaskTypeState.Assigned
            LORNETIXSaveTask(taskInfo)


            If triggeredByTAL Then
                outputTask.tInfo = taskInfo
            End If

            'add an assignment for each student

            ReDim outputTask.aInfos(Me.lbStudentList.Items.Count() - 1)

            For x = 0 To Me.lbStudentList.Items.Count() - 1

                assignmentInfo = New LORNETIXAssignment

                assignmentID = System.Guid.NewGuid
                assignmentInfo.AssignmentID = assignmentID.ToString
                assignmentInfo.TaskID = taskInfo.TaskID
                assignmentInfo.StudentID = Nothing
                assignmentInfo.StudentID = Me.studentListDict.Item(x).sID.ToString
                assignmentInfo.BeginTime = Me.studentListDict.Item(x).bTime
                assignmentInfo.DueTime = Me.studentListDict.Item(x).dTime
                ' Student, times and class all come from the same studentListDict entry, which was
                ' filled in AddStudent.
                assignmentInfo.ClassID = Me.studentListDict.Item(x).cID.ToString

                ' Every new assignment starts as NotReady.
                assignmentInfo.Status = LORNETIXAssignmentStatusType.NotReady
                LORNETIXSaveAssignment(assignmentInfo)
                outputTask.aInfos(x) = assignmentInfo

            Next

        End If
        ' Setting DialogResult on the modal form closes it and returns OK to the caller, which
        ' then reads outputTask.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' Returns the document GUIDs as strings in list box order. The array is sized from the list
    ''' box count but filled from docListDict, so it relies on the two being kept in step by
    ''' updateDocList.
    ''' </summary>
    Private Function GetDocIDList() As String()
        Dim docList(Me.lboxDocList.Items.Count - 1) As String

        Dim i As Int16

        For i = 0 To Me.lboxDocList.Items.Count - 1
            docList(i) = Me.docListDict.Item(i).dId.ToString

        Next

        GetDocIDList = docList

    End Function

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click

        'Click Help button
        Dim strButton As String = LocaleModule.GetMsg(1012)
        SpeakButton(strButton)

        ' Help topic key passed to HelpTopic.
        Dim strHelpKeyword As String = "dboxes/assignment_menu/db_assignment_new"
        HelpTopic(strHelpKeyword)


    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        'Get just cancel the dialog box
        Dim strButton As String = LocaleModule.GetMsg(1011)
        SpeakButton(strButton)

        ' Closes the modal dialog with Cancel; nothing is saved and outputTask is left unchanged.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' Resets the form at each showing. Either it prefills from selectedExistingTask (TAL old page)
    ''' or it clears the task fields and loads the teacher's tags; the student list and class and
    ''' date controls are cleared in both cases.
    ''' </summary>
    Private Sub frmNewAssignment_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        '(New) frmNewAssignment
        Me.Size = New Size(519, 712)

        isNewCurrentOne = True
        fromExisting = False
        ' An empty placeholder task keeps later reads of selectedExistingTask from working on
        ' Nothing.
        If selectedExistingTask Is Nothing Then
            selectedExistingTask = New LORNETIXTask
        End If

        'this is for the tal oldpage start assignment if it has been reassigned 
        If fromTALOldPage = True Then
            'fill the document list
            FillNewFormBasedOnSelected()
            ' The prefill flag is used once and then cleared, so a later load starts blank unless
            ' the caller sets it again.
            fromTALOldPage = False
        Else

            Dim allTags As List(Of String)
            Dim s As String
            ' Fills the tag drop-down with the current user's tags; a Nothing result leaves it
            ' empty.
            allTags = LORNETIXFindTagsByTeacher(WebLic.GetWebLicUserID, False, True)
            If allTags IsNot Nothing Then
                For Each s In allTags
                    Me.cbTags.Items.Add(item:=s)
                Next
            End If

            Me.tbTags.Text = ""

            Me.tbTitle.Text = ""
            Me.tbDescription.Text = ""
            Me.lboxDocList.Items.Clear()
            ' Index 0 is the empty response-type choice that OK refuses.
            Me.cbResType.SelectedIndex = 0
            Me.docListDict.Clear()
            Me.cmdRemoveDoc.Enabled = False

        End If

        'Set the first doc as the highlighted only for document list is not empty
        If lboxDocList.Items.Count >= 1 Then
            lboxDocList.SetSelected(0, True)
        Else
            cmdUp.Enabled = False
            cmdDown.Enabled = False
        End If

        ' The student list and dates are cleared in both load paths, including the prefilled one.
        Me.lbStudentList.Items.Clear()
        Me.studentListDict.Clear()
        Me.tbClass.Text = ""

        Me.cmdRemoveStu.Enabled = False

        Me.DateTimePicker1.Enabled = False
        Me.DateTimePicker2.Enabled = False

    End Sub

    ''' <summary>
    ''' Sets every label and button caption from localized messages, adds the ":" or "..." suffixes,
    ''' then lets RepositionControls adjust the layout to the new text.
    ''' </summary>
    Private Sub LoadDesignerText()
        'to load designer text
        Me.Text = LocaleModule.GetMsg(9910)
        Me.cmdOK.Text = LocaleModule.GetMsg(1000)
        Me.cmdCancel.Text = LocaleModule.GetMsg(1001)
        Me.cmdHelp.Text = LocaleModule.GetMsg(1002)

        Me.lbStartOptions.Text = LocaleModule.GetMsg(9911) & " "
        Me.cmdOldAssignment.Text = LocaleModule.GetMsg(9912)
        Me.lbAssignmentTitle.Text = LocaleModule.GetMsg(9787) & ":"
        Me.lbAssignmentDescription.Text = LocaleModule.GetMsg(9788) & ":"
        Me.lbTags.Text = LocaleModule.GetMsg(9789) & ":"
        Me.gbDocList.Text = LocaleModule.GetMsg(9913)
        Me.cmdAddDoc.Text = LocaleModule.GetMsg(9791) + "..."
        Me.cmdRemoveDoc.Text = LocaleModule.GetMsg(9792) + "..."
        Me.gbAssignTo.Text = LocaleModule.GetMsg(9793) + "..."
        Me.lbClass.Text = LocaleModule.GetMsg(9624) & ":"
        Me.cmdAddStu.Text = LocaleModule.GetMsg(9798) + "..."
        Me.cmdRemoveStu.Text = LocaleModule.GetMsg(9799) + "..."
        Me.lbResType.Text = LocaleModule.GetMsg(9915) + ":"
        RepositionControls(Me)
    End Sub

    ''' <summary>
    ''' Adding from the drop-down parses the current tag text into an array, adds the chosen tag,
    ''' and writes the joined text back. That write raises tbTags_TextChanged, which speaks the
    ''' result.
    ''' </summary>
    Private Sub cbTags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTags.SelectedIndexChanged
        'add a tag to the text box
        Dim tags() As String = Nothing
        LORNETIXPackageTagsFromString(Me.tbTags.Text, tags)
        LORNETIXAddTag(Me.cbTags.Text, tags)
        Me.tbTags.Text = LORNETIXGetAllTagsAsString(tags)

    End Sub

    ''' <summary>
    ''' The Enter and MouseHover handlers speak the same message IDs as the matching Click handlers,
    ''' so focus, hover and click give the same speech.
    ''' </summary>
    Private Sub cmdOK_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Enter
        Dim strButton As String = LocaleModule.GetMsg(1010)
        SpeakButton(strButton)

    End Sub
    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        Dim strButton As String = LocaleModule.GetMsg(1012)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        Dim strButton As String = LocaleModule.GetMsg(1011)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdAddDoc_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddDoc.Enter
        Dim strButton As String = LocaleModule.GetMsg(9805)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdRemoveDoc_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveDoc.Enter
        Dim strButton As String = LocaleModule.GetMsg(9806)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdAddStu_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddStu.Enter
        Dim strButton As String = LocaleModule.GetMsg(9808)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdRemoveStu_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveStu.Enter
        Dim strButton As String = LocaleModule.GetMsg(9809)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdOldAssignment_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOldAssignment.Enter
        Dim strButton As String = LocaleModule.GetMsg(9914)
        SpeakButton(strButton)
    End Sub

    ''' <summary>
    ''' On focus, the current title is spoken and the same string is written back to the box.
    ''' </summary>
    Private Sub tbTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTitle.Enter
        With Me.tbTitle
            Dim strText As String = .Text
            SpeakButton(strText)
            .Text = strText
        End With
    End Sub

    Private Sub tbDescription_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbDescription.Enter
        With Me.tbDescription
            Dim strText As String = .Text
            SpeakButton(strText)
            .Text = strText
        End With
    End Sub

    ''' <summary>
    ''' Runs on every text change, including typing and tag additions from cbTags, so each change is
    ''' spoken.
    ''' </summary>
    Private Sub tbTags_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTags.TextChanged
        With Me.tbTags
            Dim strText As String = .Text
            SpeakButton(strText)
            .Text = strText
        End With
    End Sub

    Private Sub tbClass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbClass.Enter
        With Me.tbClass
            Dim strText As String = .Text
            SpeakButton(strText)
            .Text = strText
        End With
    End Sub

    ''' <summary>
    ''' Lays out controls by the change in size since the last event. Extra height is split: 1/8 to
    ''' the description, 1/4 to the document group and list, and 5/8 to the student group and list.
    ''' Growing by 80 pixels therefore adds 10, 20 and 50. Fractional results are rounded when
    ''' assigned to integer sizes.
    ''' </summary>
    Private Sub frmNewAssignment_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        'When change size 
        Dim gapHeight As Int32  'height difference
        Dim gapWidth As Int32   'width difference
        Dim gapSpan As Int32

        ' The first event after creation only records the starting size, because there is no
        ' earlier size to take a difference from.
        If Me.curSize.IsEmpty Then
            Me.curSize = Me.Size
            Exit Sub
        End If

        gapHeight = Me.Size.Height - Me.curSize.Height
        gapWidth = Me.Size.Width - Me.curSize.Width


        If (gapHeight = 0) And (gapWidth = 0) Then
            Exit Sub
        End If

        ' Computed from the new width; at the load width of 519 it is (519 - 169) / 2 - 110 = 65,
        ' the gap placed between OK and Cancel.
        gapSpan = CInt((Me.Size.Width - 169) / 2 - 110)

        Me.cmdOldAssignment.Width += gapWidth

        Me.tbTitle.Width += gapWidth

        ' Each control is placed below the bottom of the one above it, so added height pushes all
        ' later controls down in order.
        Me.lbAssignmentDescription.Top = Me.lbAssignmentTitle.Bottom + 17
        Me.tbDescription.Top = Me.lbAssignmentDescription.Bottom + 12
        Me.tbDescription.Height += gapHeight / 8
        Me.tbDescription.Width += gapWidth
        Me.lbTags.Top = Me.tbDescription.Bottom + 19

        Me.tbTags.Top = Me.lbTags.Bottom + 14
        Me.cbTags.Top = Me.tbTags.Top
        ' The tag box takes 3/4 of the width change and the response-type combo takes 1/4, so
        ' together they grow by the full width change; the combo stays right-aligned to the
        ' description box.
        Me.cbTags.Width += gapWidth * 3 / 4
        Me.tbTags.Width = Me.cbTags.Width - 23

        Me.lbResType.Top = Me.lbTags.Top
        Me.cbResType.Top = Me.cbTags.Top
        Me.cbResType.Width += gapWidth / 4
        Me.cbResType.Left = Me.tbDescription.Right - Me.cbResType.Width
        Me.lbResType.Left = Me.cbResType.Left

        Me.gbDocList.Top = Me.cbTags.Bottom + 18
        Me.gbDocList.Height += gapHeight / 4
        Me.gbDocList.Width += gapWidth

        Me.lboxDocList.Height += gapHeight / 4
        Me.lboxDocList.Width += gapWidth * 2 / 3

        Me.cmdUp.Left = Me.lboxDocList.Right + 11
        ' Centers the up and down buttons on the document list: up sits 29 pixels above the
        ' middle, and down sits 37 pixels below up.
        Me.cmdUp.Top = Me.lboxDocList.Top + Me.lboxDocList.Height / 2 - 29
        Me.cmdDown.Left = Me.cmdUp.Left
        Me.cmdDown.Top = Me.cmdUp.Top + 37


        Me.cmdAddDoc.Top = Me.cmdUp.Top
        Me.cmdRemoveDoc.Top = Me.cmdDown.Top

        Me.gbAssignTo.Top = Me.gbDocList.Bottom + 6
        Me.gbAssignTo.Height += gapHeight * 5 / 8
        Me.gbAssignTo.Width += gapWidth

        Me.lbStudentList.Height += gapHeight * 5 / 8
        Me.lbStudentList.Width += gapWidth * 3 / 4

        Me.lbClass.Top = Me.lbStudentList.Top
        ' The class box and date pickers line up to the right of the student list, and both
        ' pickers copy the class box's left edge and width.
        Me.lbClass.Left = Me.lbStudentList.Right + 6
        Me.tbClass.Top = Me.lbClass.Top
        Me.tbClass.Left = Me.lbClass.Right + 30
        Me.tbClass.Width += gapWidth / 4

        Me.lbBegin.Left = Me.lbClass.Left
        Me.lbBegin.Top = Me.lbClass.Bottom + 26
        Me.DateTimePicker1.Top = Me.lbBegin.Top
        Me.DateTimePicker1.Left = Me.tbClass.Left
        Me.DateTimePicker1.Width = Me.tbClass.Width

        Me.lbDue.Left = Me.lbClass.Left
        Me.lbDue.Top = Me.lbBegin.Bottom + 19
        Me.DateTimePicker2.Top = Me.lbDue.Top
        Me.DateTimePicker2.Left = Me.tbClass.Left
        Me.DateTimePicker2.Width = Me.tbClass.Width


        Me.cmdAddStu.Left = Me.tbClass.Right - 116
        Me.cmdRemoveStu.Left = Me.cmdAddStu.Left

        Me.cmdOK.Top = Me.gbAssignTo.Bottom + 16

        Me.cmdCancel.Top = Me.cmdOK.Top
        Me.cmdHelp.Top = Me.cmdOK.Top

        Me.cmdCancel.Left = Me.cmdOK.Right + gapSpan


        ' Recorded so the next event measures its change from this layout.
        Me.curSize = Me.Size

    End Sub

    ''' <summary>
    ''' Adds a document to docListDict unless its GUID is already there; the list box is not
    ''' touched, so callers run updateDocList afterwards.
    ''' </summary>
    Public Sub AddDocuments(ByVal id As System.Guid, ByVal name As String)
        'added document to the document list box and dictionary
        Dim flag As Boolean
        Dim addID As IdName


        flag = False

        For Each addID In Me.docListDict
            If id = addID.dId Then
                flag = True

            End If

        Next


        If flag = False Then
            Dim newId As IdName = New IdName()
            newId.dId = id
            newId.dName = name

            Me.docListDict.Add(item:=newId)
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the document list box from docListDict so row indices match list indices. When the
    ''' list is empty it disables the move and remove buttons; otherwise selecting row 0 lets
    ''' SelectedIndexChanged set those buttons.
    ''' </summary>
    Public Sub updateDocList()
        'update the document list 
        Dim i As Int16
        Dim iLen As Int16 = Me.docListDict.Count
        Me.lboxDocList.Items.Clear()

        'add new items to the listbox
        For i = 0 To iLen - 1
            Me.lboxDocList.Items.Add(item:=Me.docListDict.Item(i).dName)
        Next

        If Me.lboxDocList.Items.Count = 0 Then
            Me.cmdUp.Enabled = False
            Me.cmdDown.Enabled = False
            Me.cmdRemoveDoc.Enabled = False

        End If

        'Set up the selection on the first item
        If lboxDocList.Items.Count > 0 Then
            lboxDocList.SetSelected(0, True)
        End If


    End Sub

    ''' <summary>
    ''' Rebuilds the student list box from studentListDict. Selecting row 0 raises
    ''' lbStudentList_SelectedIndexChanged, which shows that student's class and dates; an empty
    ''' list resets the dates to now and disables the pickers and remove button.
    ''' </summary>
    Public Sub updateStudentList()
        'update the studentlist 
        Dim i As Int16
        Dim iLen As Int16 = Me.studentListDict.Count
        Me.lbStudentList.Items.Clear()

        'add new items to the listbox
        For i = 0 To iLen - 1
            Me.lbStudentList.Items.Add(item:=Me.studentListDict.Item(i).sName)
        Next

        If Me.lbStudentList.Items.Count > 0 Then
            Me.lbStudentList.SetSelected(0, True)
            Me.DateTimePicker1.Enabled = True
            Me.DateTimePicker2.Enabled = True
            ShowDate(0, True)
            ShowDate(0, False)
            Me.cmdRemoveStu.Enabled = True
            Me.DateTimePicker1.Enabled = True
            Me.DateTimePicker2.Enabled = True
        Else

            Me.tbClass.Text = ""
            Me.DateTimePicker1.Value = System.DateTime.Now()
            Me.DateTimePicker2.Value = System.DateTime.Now()
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
            Me.cmdRemoveStu.Enabled = False
            Me.DateTimePicker1.Enabled = False
            Me.DateTimePicker2.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Adds a student to studentListDict unless the student ID is already present; in that case the
    ''' first entry's class and dates are kept and the new values are ignored.
    ''' </summary>
    Public Sub AddStudent(ByVal studentN As String, _
                        ByVal studentID As System.Guid, _
                        ByVal classN As String, _
                        ByVal classID As System.Guid, _
                        ByVal beginD As DateTime, _
                        ByVal dueD As DateTime)
        'Added student to the listBox 
        Dim flagS As Boolean
        Dim tempS As StuAssignInfo

        flagS = False
        'Check for duplicates

        For Each tempS In Me.studentListDict
            If studentID = tempS.sID Then
                flagS = True
            End If

        Next
        'add to studentlist
        If flagS = False Then
            Dim newS As StuAssignInfo = New StuAssignInfo()
            newS.sID = studentID
            newS.sName = studentN
            newS.cName = classN
            newS.cID = classID
            newS.bTime = beginD
            newS.dTime = dueD

            Me.studentListDict.Add(item:=newS)


        End If

    End Sub

    ''' <summary>
    ''' Index 0 speaks message 9923 alone; any other choice speaks message 9916 followed by the
    ''' chosen item's text.
    ''' </summary>
    Private Sub cbResType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbResType.SelectedIndexChanged
        'speak the type of responses selected
        Dim strTemp As String
        Dim msgID As Short

        If cbResType.SelectedIndex <> 0 Then
            msgID = 9916
            strTemp = LocaleModule.GetMsg(msgID) & cbResType.SelectedItem.ToString()
            SpeakButton(strTemp)

        Else
            msgID = 9923
            strTemp = LocaleModule.GetMsg(msgID)
            SpeakButton(strTemp)

        End If

    End Sub

    ''' <summary>
    ''' Speaks on focus using the same rule as the selection handler.
    ''' </summary>
    Private Sub cbResType_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbResType.Enter
        'speak the type of a responses
        Dim strTemp As String
        Dim msgID As Short

        If cbResType.SelectedIndex <> 0 Then
            msgID = 9916
            strTemp = LocaleModule.GetMsg(msgID) & cbResType.SelectedItem.ToString()
            SpeakButton(strTemp)

        Else
            msgID = 9923
            strTemp = LocaleModule.GetMsg(msgID)
            SpeakButton(strTemp)

        End If

    End Sub

    ''' <summary>
    ''' Moves the selected document one place earlier in docListDict, rebuilds the list box from it,
    ''' and selects it at its new position; with the document at index 2 selected, it is removed and
    ''' reinserted at 1, then row 1 is selected.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Dim i As Int16, iCnt As Int16, j As Int16
        Dim docID As IdName
        Dim strButton As String = LocaleModule.GetMsg(9919)
        SpeakButton(strButton)

        iCnt = Me.lboxDocList.Items.Count

        i = Me.lboxDocList.SelectedIndex

        'the current selected item is at the top cannot go up more
        If i < 1 Then
            Exit Sub
        End If

        'swap ordering in dictionary
        docID = docListDict.Item(i)
        docListDict.RemoveAt(i)

        docListDict.Insert(i - 1, docID)

        'redraw the listbox in the order of the original list dictionary
        Me.lboxDocList.Items.Clear()
        ' The count taken before the move stays valid, because a move does not change the number
        ' of documents.
        For j = 0 To iCnt - 1
            'added items to the listbox
            Me.lboxDocList.Items.Add(item:=Me.docListDict.Item(j).dName)
        Next

        'set the selected item back to what's selected before
        Me.lboxDocList.SetSelected(index:=i - 1, value:=True)


    End Sub

    Private Sub cmdUp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Enter
        Dim strButton As String = LocaleModule.GetMsg(9919)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdDown_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Enter
        Dim strButton As String = LocaleModule.GetMsg(9920)
        SpeakButton(strButton)
    End Sub

    ''' <summary>
    ''' Moves the selected document one place later, mirroring cmdUp_Click; with index 1 of 4
    ''' selected, it is reinserted at 2 and row 2 is selected.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Dim i As Int16, iCnt As Int16, j As Int16
        Dim docID As IdName
        Dim strButton As String = LocaleModule.GetMsg(9920)
        SpeakButton(strButton)

        iCnt = Me.lboxDocList.Items.Count

        i = Me.lboxDocList.SelectedIndex

        'the current selected item is at the bottom cannot go down more
        If i = iCnt - 1 Then
            Exit Sub
        End If

        'swap ordering in dictionary
        docID = docListDict.Item(i)
        docListDict.RemoveAt(i)
        docListDict.Insert(index:=i + 1, item:=docID)

        'redraw the listbox in the order of the original list dictionary
        Me.lboxDocList.Items.Clear()
        For j = 0 To iCnt - 1
            'added items to the listbox
            Me.lboxDocList.Items.Add(item:=Me.docListDict.Item(j).dName)
        Next

        'set the selected item back to what's selected before
        Me.lboxDocList.SetSelected(index:=i + 1, value:=True)

    End Sub

    ''' <summary>
    ''' Up and down are enabled only with exactly one row selected and not already at the matching
    ''' end; remove is enabled after any selection change.
    ''' </summary>
    Private Sub lboxDocList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lboxDocList.SelectedIndexChanged
        'the highlight area of the selected listbox item
        'as soon as this index changed highlight a new move up/down button as needed

        If Me.lboxDocList.SelectedItems.Count <> 1 Then
            'if no item or more than one item highlighted doesn't show up or down arrows
            Me.cmdUp.Enabled = False
            Me.cmdDown.Enabled = False
        Else
            If Me.lboxDocList.SelectedIndices(0) = 0 Then
                Me.cmdUp.Enabled = False

            Else
                Me.cmdUp.Enabled = True
            End If

            ' With exactly one row selected, this reads the same index as SelectedIndices(0) and
            ' compares it with the last row.
            If Me.lboxDocList.SelectedIndices(Me.lboxDocList.SelectedItems.Count() - 1) = Me.lboxDocList.Items.Count - 1 Then
                Me.cmdDown.Enabled = False

            Else
                Me.cmdDown.Enabled = True
            End If
        End If

        'always can remove document
        Me.cmdRemoveDoc.Enabled = True

    End Sub

    Private Sub lbStudentList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbStudentList.SelectedIndexChanged

        If Me.lbStudentList.Items.Count > 0 Then
            ' The class box and date pickers show one student's values, so they are blanked and
            ' disabled unless exactly one student is selected.
            If Me.lbStudentList.SelectedItems.Count <> 1 Then
                Me.tbClass.Text = ""
                Me.tbClass.Enabled = False

                Me.DateTimePicker1.Enabled = False
                Me.DateTimePicker2.Enabled = False

            Else
                Me.tbClass.Enabled = True
                ' SelectedIndex is the single selected row, which indexes studentListDict directly
                ' because the list box is built from it in the same order.
                Me.tbClass.Text = ShowClassName(Me.lbStudentList.SelectedIndex)
                Me.DateTimePicker1.Enabled = True
                Me.DateTimePicker1.Value = ShowDate(Me.lbStudentList.SelectedIndex, True)
                Me.DateTimePicker2.Enabled = True
                Me.DateTimePicker2.Value = ShowDate(Me.lbStudentList.SelectedIndex, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the class name stored for the student at the given studentListDict index.
    ''' </summary>
    Private Function ShowClassName(ByVal index As Integer) As String
        'show the class name of the selected student
        Dim re As String
        Dim studentInfo As StuAssignInfo

        studentInfo = studentListDict.Item(index)

        re = studentInfo.cName

        ShowClassName = re
    End Function

    ''' <summary>
    ''' Returns the stored begin time when beginDate is True, and the due time otherwise, for the
    ''' student at that index.
    ''' </summary>
    Private Function ShowDate(ByVal index As Integer, ByVal beginDate As Boolean) As DateTime
        'show the date time details

        Dim studentInfo As StuAssignInfo

        studentInfo = studentListDict.Item(index)

        If beginDate = True Then

            ShowDate = studentInfo.bTime
        Else
            ShowDate = studentInfo.dTime
        End If
    End Function

    ''' <summary>
    ''' Keeps the due date from being in the past or before the begin date. If the begin date is in
    ''' the past, only a past due date is corrected, to now. Otherwise a due date before the begin
    ''' date either pulls the begin date back to it (when the due date is still in the future) or is
    ''' raised to the begin date.
    ''' </summary>
    Private Sub DateTimePicker2_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker2.CloseUp
        If Me.DateTimePicker1.Value < DateTime.Now() Then
            If (Me.DateTimePicker2.Value < DateTime.Now()) Then
                Me.DateTimePicker2.Value = DateTime.Now
            End If
        Else
            If (Me.DateTimePicker2.Value < Me.DateTimePicker1.Value) Then
                If (Me.DateTimePicker2.Value > DateTime.Now()) Then
                    Me.DateTimePicker1.Value = Me.DateTimePicker2.Value
                Else
                    Me.DateTimePicker2.Value = Me.DateTimePicker1.Value
                End If
            End If
        End If
    End Sub

    Private Sub DateTimePicker1_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.CloseUp
        ' A due date earlier than the new begin date is raised to match it, so due is never before
        ' begin after this picker closes.
        If (Me.DateTimePicker2.Value < Me.DateTimePicker1.Value) Then

            Me.DateTimePicker2.Value = Me.DateTimePicker1.Value
        End If
    End Sub

    Private Sub cmdOldAssignment_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOldAssignment.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9914)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdAddDoc_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddDoc.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9805)
        SpeakButton(strButton)

    End Sub

    Private Sub cmdRemoveDoc_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveDoc.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9806)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdAddStu_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddStu.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9808)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdRemoveStu_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRemoveStu.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9809)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(1011)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(1012)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdOK_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(1010)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdUp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9919)
        SpeakButton(strButton)
    End Sub

    Private Sub cmdDown_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.MouseHover
        Dim strButton As String = LocaleModule.GetMsg(9920)
        SpeakButton(strButton)
    End Sub
End Class
