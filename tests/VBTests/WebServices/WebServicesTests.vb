' The web-service clients (KWSAccess.K3000Access, LORNETIXClasses.modLORNETIX) against the local
' server stand-in (stubs/WebServices), started on a free loopback port for each test and stopped after.
Imports KWSAccess
Imports KWSClasses
Imports WebServicesStandIn

Namespace WebServices
    ''' <summary>
    ''' Each test gets its own server on its own temporary folder; Dispose stops the server and then
    ''' removes the folder.
    ''' </summary>
    Public NotInheritable Class StandInServer
        Implements IDisposable
        ''' <summary>
        ''' Field initializers run in declaration order, so Folder is set before Server is built
        ''' from it.
        ''' </summary>
        Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "kws-standin-" & Guid.NewGuid().ToString("N"))
        Public ReadOnly Server As New WebServiceServer(Folder, 0)
        Public ReadOnly Client As K3000Access

        Public Sub New()
            Server.Start()
            ' The client is built after Start, from the URL of the running server.
            Client = New K3000Access(Server.KwsUrl)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Server.Stop()
            ' Folder deletion errors are ignored, so a file still held open does not fail a test
            ' that passed.
            Try
                Directory.Delete(Folder, True)
            Catch
            End Try
        End Sub
    End Class

    Public Class WebServicesTests
        <Fact>
        Public Sub AssignmentIsCreatedListedAndFetchedBack()
            Using s As New StandInServer()
                Dim kws = s.Client
                ' The tag "reading" is what FindTags returns at the end.
                Dim task As New KWSTask With {.TaskID = Guid.NewGuid().ToString(), .AuthorID = DataStore.DemoTeacherId,
                    .Title = "Read chapter 3", .Tags = {"reading"}, .State = KWSTaskTypeState.Active}
                Assert.True(kws.SaveTask(task))
                ' The due time is three days ahead and no Status is set.
                Dim assignment As New KWSAssignment With {.AssignmentID = Guid.NewGuid().ToString(), .TaskID = task.TaskID,
                    .StudentID = DataStore.DemoStudent1Id, .ClassID = DataStore.DemoClassId, .DueTime = Date.Today.AddDays(3)}
                Assert.True(kws.SaveAssignment(assignment))

                ' The student's list, as frmStudentAssignmentList fetches it: assignment, its class and its task.
                Dim mine = kws.FindAssignmentsByStudent(New Guid(DataStore.DemoStudent1Id))
                Assert.Single(mine)
                Assert.Equal(assignment.AssignmentID, mine(0).AssignmentID)
                ' The assignment comes back as Future although no Status was set when it was
                ' saved.
                Assert.Equal(KWSAssignmentStatusType.Future, mine(0).Status)
                Assert.Equal("Class 1", kws.FindClass(mine(0).ClassID).Name)
                ' Both demo students are found, one result each.
                Assert.Equal(2, kws.FindUsers(New List(Of String) From {DataStore.DemoStudent1Id, DataStore.DemoStudent2Id}).Length)
                Assert.Equal("Read chapter 3", kws.FindTask(mine(0).TaskID).Title)
                ' Student 2 has no assignments; this call passes the id as a string rather than a
                ' Guid.
                Assert.Empty(kws.FindAssignmentsByStudent(DataStore.DemoStudent2Id))

                ' The teacher's list by task, and the one assignment fetched back after the student submits.
                mine(0).Status = KWSAssignmentStatusType.Submitted
                Assert.True(kws.SaveAssignment(mine(0)))
                Dim back = kws.FindAssignment(assignment.AssignmentID)
                ' The status was saved as Submitted and read back as KWSASSIGNMENT_SUBMITTED;
                ' Equal passes only if both names have the same value.
                Assert.Equal(KWSAssignmentStatusType.KWSASSIGNMENT_SUBMITTED, back.Status)
                Assert.Equal(DataStore.DemoStudent1Id, back.StudentID)
                ' Only the one assignment of this task is found for the teacher.
                Assert.Single(kws.FindAssignments(task.TaskID, New Guid(DataStore.DemoTeacherId), Nothing, Nothing, DateTime.MinValue, DateTime.MinValue))
                ' The tags of the teacher's tasks are returned, here only "reading".
                Assert.Equal({"reading"}, kws.FindTags(DataStore.DemoTeacherId, False, True))
            End Using
        End Sub

        <Fact>
        Public Sub LicenceLoginIsRefused()
            Using s As New StandInServer()
                ' Login with the Scan licence type is refused with error code 204.
                Dim r = s.Client.Login("teacher", "secret", KWSLoginRequestLicenseType.Scan)
                Assert.False(r.Success)
                Assert.Equal(204, r.Errors(0).Code)
                ' With no session from the refused login, KeepSessionAlive fails too.
                Assert.False(s.Client.KeepSessionAlive().Success)
            End Using
        End Sub

        <Fact>
        Public Sub NewAssignmentDialogSavesThroughLornetixAndToolbarSetRoundTrips()
            Using s As New StandInServer()
                ' The local folder is inside the server's folder, so Dispose deletes it along with
                ' the rest.
                Dim tmp = Path.Combine(s.Folder, "local")
                Directory.CreateDirectory(tmp)
                File.WriteAllText(Path.Combine(tmp, "Mine.tbs"), "[ToolbarSet]" & vbCrLf & "ButtonBarOneVisible=True")
                ' The file is stored under the name "Mine"; ReadToolbarSet writes it to a new
                ' path, and the two texts are compared.
                Assert.True(s.Client.CreateToolbarSet(DataStore.DemoTeacherId, "Mine", Path.Combine(tmp, "Mine.tbs")))
                Assert.Equal({"Mine"}, s.Client.ReadToolbarSets(DataStore.DemoTeacherId))
                Assert.True(s.Client.ReadToolbarSet(DataStore.DemoTeacherId, "Mine", Path.Combine(tmp, "Back.tbs")))
                Assert.Equal(File.ReadAllText(Path.Combine(tmp, "Mine.tbs")), File.ReadAllText(Path.Combine(tmp, "Back.tbs")))

                Dim t As New LORNETIXClasses.LORNETIXTask With {.TaskID = Guid.NewGuid().ToString(), .Title = "Essay", .State = LORNETIXClasses.LORNETIXTaskTypeState.Assigned}
                ' The LORNETIX task is passed as a KWSTask to SaveTask, and FindTask's result is
                ' taken back as a LORNETIXTask; the title and the Assigned state must survive.
                Dim k As KWSTask = t
                Assert.True(s.Client.SaveTask(k))
                Dim back As LORNETIXClasses.LORNETIXTask = s.Client.FindTask(t.TaskID)
                Assert.Equal("Essay", back.Title)
                Assert.Equal(LORNETIXClasses.LORNETIXTaskTypeState.Assigned, back.State)
            End Using
        End Sub
    End Class
End Namespace
