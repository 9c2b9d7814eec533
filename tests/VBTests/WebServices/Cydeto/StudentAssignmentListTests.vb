' 004's assignment jobs against the web-service stand-in, beginning behind the web-licence log-in
' (which the stand-in refuses): the session a log-in would leave (gKWSUserId, modKWS.KWSA) is set
' directly.
Imports System.Reflection
Imports System.Windows.Forms
Imports Assert = Xunit.Assert
Imports Cydeto
Imports KWSClasses
Imports WebServicesStandIn

Namespace WebServices
    ''' <summary>
    ''' xUnit runs tests of one collection one at a time; both tests here change module-level state
    ''' (KWSA, gKWS globals) that other tests also use.
    ''' </summary>
    <Collection("WinForms")>
    Public Class StudentAssignmentListTests
        <Fact>
        Public Sub StudentsAssignmentListIsFetchedFromTheStandInAndShown()
            Using s As New StandInServer()
                ' The teacher's side: a task handed to student 1 of Class 1, and an old one completed.
                Dim task As New KWSTask With {.TaskID = Guid.NewGuid().ToString(), .AuthorID = DataStore.DemoTeacherId, .Title = "Read chapter 3", .State = KWSTaskTypeState.Active}
                ' The old task is Past and its assignment COMPLETED, so it should show only in the
                ' old-assignments grid.
                Dim oldTask As New KWSTask With {.TaskID = Guid.NewGuid().ToString(), .AuthorID = DataStore.DemoTeacherId, .Title = "Poem", .State = KWSTaskTypeState.Past}
                ' AndAlso saves the second task only if the first save succeeded.
                Assert.True(s.Client.SaveTask(task) AndAlso s.Client.SaveTask(oldTask))
                Assert.True(s.Client.SaveAssignment(New KWSAssignment With {.AssignmentID = Guid.NewGuid().ToString(), .TaskID = task.TaskID,
                    .StudentID = DataStore.DemoStudent1Id, .ClassID = DataStore.DemoClassId, .Status = KWSAssignmentStatusType.ASSIGNED}))
                Assert.True(s.Client.SaveAssignment(New KWSAssignment With {.AssignmentID = Guid.NewGuid().ToString(), .TaskID = oldTask.TaskID,
                    .StudentID = DataStore.DemoStudent1Id, .ClassID = DataStore.DemoClassId, .Status = KWSAssignmentStatusType.COMPLETED}))

                ' Behind the log-in: student 1's session.
                Dim saved = modKWS.KWSA
                modKWS.KWSA = s.Client
                varModule.gKWSUserId = DataStore.DemoStudent1Id
                ' The flag is cleared so that a value left by an earlier test does not change what
                ' FillInAssignments does.
                varModule.gKWSAlreadyFoundAssignments = False
                Try
                    Using f As New frmStudentAssignmentList()
                        ' Reading Handle creates the form's window without showing it.
                        Dim h = f.Handle
                        ' The column bindings frmStudentAssignmentList_Load makes before it fills the lists.
                        For Each m In {({"ClassName", "sClass"}), ({"Assignment", "sAssignmentName"}), ({"Status", "sStatus"}),
                                       ({"StartsOn", "dStartDate"}), ({"DueBy", "dEndDate"}), ({"TeacherResponse", "bResponse"})}
                            ' Each pair is a grid column name and the AssignmentRow property bound
                            ' to it.
                            f.DGVStudentAssignments.Columns(m(0)).DataPropertyName = m(1)
                        Next
                        For Each m In {({"OldClass", "sClass"}), ({"OldAssignment", "sAssignmentName"}), ({"StatusChangedDate", "dClosedDate"}), ({"TeacherComments", "bResponse"})}
                            f.dgvOldAssignments.Columns(m(0)).DataPropertyName = m(1)
                        Next
                        ' FillInAssignments is private, so it is called through reflection with no
                        ' arguments.
                        GetType(frmStudentAssignmentList).GetMethod("FillInAssignments", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
                        ' Each row's DataBoundItem is cast back to AssignmentRow to check what was
                        ' bound.
                        Dim current = f.DGVStudentAssignments.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, frmStudentAssignmentList.AssignmentRow)).ToList()
                        Dim old = f.dgvOldAssignments.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CType(r.DataBoundItem, frmStudentAssignmentList.AssignmentRow)).ToList()
                        ' Only the ASSIGNED assignment is current; the COMPLETED one goes to the
                        ' old grid.
                        Assert.Single(current)
                        Assert.Equal("Read chapter 3", current(0).sAssignmentName)
                        ' The class name is looked up from DemoClassId on the server, which gives
                        ' "Class 1".
                        Assert.Equal("Class 1", current(0).sClass)
                        ' The grid cell shows the bound value, which confirms the column binding
                        ' set above.
                        Assert.Equal("Read chapter 3", f.DGVStudentAssignments.Rows(0).Cells("Assignment").Value)
                        Assert.Single(old)
                        Assert.Equal("Poem", old(0).sAssignmentName)
                    End Using
                Finally
                    modKWS.KWSA = saved
                End Try
            End Using
        End Sub

        ''' <summary>The first document picked for a task that expects no typed response is not taken for
        ''' the response document.</summary>
        <Fact>
        Public Sub FirstDocumentOfATaskWithoutATypedResponseIsNotTheResponseDocument()
            Using s As New StandInServer()
                ' Two documents, so the one picked is the first of several.
                Dim ids = {Guid.NewGuid().ToString(), Guid.NewGuid().ToString()}
                Assert.True(s.Client.SaveDocument(New KWSDocInfo With {.DocumentID = ids(0), .Title = "Map"}) AndAlso
                            s.Client.SaveDocument(New KWSDocInfo With {.DocumentID = ids(1), .Title = "Poem"}))
                Dim task As New KWSTask With {.TaskID = Guid.NewGuid().ToString(), .AuthorID = DataStore.DemoTeacherId, .Title = "Match",
                    .DocumentIDs = ids, .ExpectedResponseType = KWSTaskTypeExpectedResponseType.KWSAnswerList}
                Assert.True(s.Client.SaveTask(task))
                Dim saved = modKWS.KWSA
                modKWS.KWSA = s.Client
                ' The assignment carries only TaskID; the form fetches the task and its documents
                ' through KWSA.
                varModule.gKWSAssignment = New KWSAssignment With {.TaskID = task.TaskID}
                Try
                    Using f As New frmOpenMultiDocAssignment()
                        f.Show()
                        ' Show and DoEvents let the list fill before an index is selected.
                        Application.DoEvents() ' the rows are drawn
                        f.lbDocuments.SelectedIndex = 0
                        f.cmdGo.PerformClick()
                        ' The first document picked must not be marked as the response document.
                        Assert.False(varModule.gKWSANewResponseDoc)
                    End Using
                Finally
                    modKWS.KWSA = saved
                    ' The shared assignment global is cleared so later tests do not see this task.
                    varModule.gKWSAssignment = Nothing
                End Try
            End Using
        End Sub
    End Class
End Namespace
