' Stand-in for the maker's KWS web service (what KWSAccess.K3000Access calls): web-licence log-in,
' keep-alive and log-out, data points, per-user toolbar sets and word lists, and the online classes
' (users, classes, tasks, assignments and their logs, published documents, question maps).
' Licence log-ins go to a licence server, which can't be had: this stand-in always refuses them.
' Each call is POST /KWS/<operation> with a JSON object of arguments; the answer is
' {"Success":…,"Errors":[{"Code":…,"Description":…}],"Result":…}.
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports KWSClasses

Namespace WebServicesStandIn
    Public Class KwsService
        Private ReadOnly _store As DataStore
        Private Shared ReadOnly Settings As New JsonSerializerSettings With {.DateTimeZoneHandling = DateTimeZoneHandling.RoundtripKind}
        Private Shared ReadOnly Ser As JsonSerializer = JsonSerializer.Create(Settings)

        ''' <summary>Code 204 is "Your license is not valid for this product." in the program's message map.</summary>
        Public Const LicenceRefusedCode As Integer = 204
        Public Const LicenceRefusedText As String = "Licence refused: the licence server is a local stand-in, which never grants a web licence."

        Public Sub New(store As DataStore)
            _store = store
        End Sub

        Private Shared Function Ok(Optional result As Object = Nothing) As String
            Dim o As New JObject From {{"Success", True}, {"Errors", New JArray()}}
            o("Result") = If(result Is Nothing, JValue.CreateNull(), JToken.FromObject(result, Ser))
            Return o.ToString(Formatting.None)
        End Function

        Private Shared Function Fail(code As Integer, text As String) As String
            Dim o As New JObject From {{"Success", False}, {"Errors", New JArray(New JObject From {{"Code", code}, {"Description", text}})}}
            Return o.ToString(Formatting.None)
        End Function

        Private Shared Function Empty(id As String) As Boolean
            Dim g As Guid
            Return String.IsNullOrEmpty(id) OrElse (Guid.TryParse(id, g) AndAlso g = Guid.Empty)
        End Function

        Private Shared Function Same(a As String, b As String) As Boolean
            Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function NewId(id As String) As String
            Return If(Empty(id), Guid.NewGuid().ToString(), id)
        End Function

        Private Shared Function Ids(a As JObject, name As String) As List(Of String)
            Dim t = a(name)
            If t Is Nothing OrElse t.Type = JTokenType.Null Then Return Nothing
            Return t.ToObject(Of List(Of String))()
        End Function

        Private Shared Function Str(a As JObject, name As String) As String
            Dim t = a(name)
            Return If(t Is Nothing OrElse t.Type = JTokenType.Null, Nothing, t.ToString())
        End Function

        ''' <summary>A teacher "owns" a task he wrote; tasks saved without an author belong to every teacher.</summary>
        Private Shared Function TaskOf(t As KWSTask, teacherId As String) As Boolean
            Return Empty(teacherId) OrElse Same(t.AuthorID, teacherId) OrElse Same(t.TaskHistory?.CreatedAuthorID, teacherId) OrElse
                (Empty(t.AuthorID) AndAlso Empty(t.TaskHistory?.CreatedAuthorID))
        End Function

        Public Function Handle(op As String, body As String) As String
            Dim a = If(String.IsNullOrWhiteSpace(body), New JObject(), JObject.Parse(body))
            Dim s = _store
            SyncLock s
                Select Case op
                    ' ---- web licence: a licence server, always refused ----
                    Case "Login", "LoginSSO", "LoginDesktopSSO"
                        Return Fail(LicenceRefusedCode, LicenceRefusedText)
                    Case "KeepSessionAlive"
                        Return Fail(LicenceRefusedCode, LicenceRefusedText)
                    Case "Logout"
                        Return Ok()

                    Case "LogDataPoint"
                        s.AppendDataPoint(a.ToString(Formatting.None))
                        Return Ok()

                    ' ---- per-user files: toolbar sets, ModernUI toolbar sets, word lists ----
                    Case "ReadFileNames"
                        Return Ok(s.FileNames(Str(a, "Kind"), Str(a, "UserId")))
                    Case "ReadFile"
                        Dim b = s.ReadFile(Str(a, "Kind"), Str(a, "UserId"), Str(a, "Name"))
                        If b Is Nothing Then Return Fail(404, "No such file: " & Str(a, "Name"))
                        Return Ok(Convert.ToBase64String(b))
                    Case "WriteFile"
                        s.WriteFile(Str(a, "Kind"), Str(a, "UserId"), Str(a, "Name"), Convert.FromBase64String(If(Str(a, "Contents"), "")))
                        Return Ok()
                    Case "DeleteFile"
                        s.DeleteFile(Str(a, "Kind"), Str(a, "UserId"), Str(a, "Name"))
                        Return Ok()

                    ' ---- users and classes ----
                    Case "FindUser"
                        Dim id = Str(a, "UserId")
                        Return Ok(s.Users.FirstOrDefault(Function(u) Same(u.UserID, id)))
                    Case "FindUsers"
                        Dim want = If(Ids(a, "UserIds"), New List(Of String))
                        Return Ok(s.Users.Where(Function(u) want.Any(Function(w) Same(w, u.UserID))).ToArray())
                    Case "SaveUser"
                        Dim u = a("User").ToObject(Of KWSUser)(Ser)
                        u.UserID = NewId(u.UserID)
                        u.Password = Nothing
                        s.Users.RemoveAll(Function(x) Same(x.UserID, u.UserID))
                        s.Users.Add(u)
                        s.SaveAll()
                        Return Ok(u.UserID)
                    Case "FindClass"
                        Dim id = Str(a, "ClassId")
                        Return Ok(s.Classes.FirstOrDefault(Function(c) Same(c.ClassID, id)))
                    Case "FindClasses"
                        Dim t = Str(a, "TeacherId"), st = Str(a, "StudentId")
                        Return Ok(s.Classes.Where(Function(c) (Empty(t) OrElse Same(c.TeacherID, t)) AndAlso
                                                       (Empty(st) OrElse (c.StudentIDs IsNot Nothing AndAlso c.StudentIDs.Any(Function(x) Same(x, st))))).ToArray())
                    Case "SaveClass"
                        Dim c = a("Class").ToObject(Of KWSClass)(Ser)
                        c.ClassID = NewId(c.ClassID)
                        s.Classes.RemoveAll(Function(x) Same(x.ClassID, c.ClassID))
                        s.Classes.Add(c)
                        s.SaveAll()
                        Return Ok(c.ClassID)

                    ' ---- tasks ----
                    Case "FindTask"
                        Dim id = Str(a, "TaskId")
                        Return Ok(s.Tasks.FirstOrDefault(Function(t) Same(t.TaskID, id)))
                    Case "FindTasks"
                        Dim teacher = Str(a, "TeacherId"), cls = Str(a, "ClassId")
                        Return Ok(s.Tasks.Where(Function(t) TaskOf(t, teacher) AndAlso
                            (Empty(cls) OrElse s.Assignments.Any(Function(x) Same(x.TaskID, t.TaskID) AndAlso Same(x.ClassID, cls)))).ToArray())
                    Case "SaveTask"
                        Dim t = a("Task").ToObject(Of KWSTask)(Ser)
                        t.TaskID = NewId(t.TaskID)
                        Dim old = s.Tasks.FirstOrDefault(Function(x) Same(x.TaskID, t.TaskID))
                        If t.TaskHistory Is Nothing Then t.TaskHistory = New KWSHistory()
                        If old IsNot Nothing Then
                            t.TaskHistory.CreatedTime = old.TaskHistory.CreatedTime
                            t.TaskHistory.CreatedAuthorID = old.TaskHistory.CreatedAuthorID
                            If Empty(t.AuthorID) Then t.AuthorID = old.AuthorID
                            s.Tasks.Remove(old)
                        Else
                            t.TaskHistory.CreatedTime = DateTime.Now
                            ' A new task belongs to whoever saved it (the dialogs stamp LastModifiedAuthorID).
                            If Empty(t.AuthorID) Then t.AuthorID = t.TaskHistory.LastModifiedAuthorID
                            If Empty(t.TaskHistory.CreatedAuthorID) Then t.TaskHistory.CreatedAuthorID = t.AuthorID
                        End If
                        t.TaskHistory.LastModifiedTime = DateTime.Now
                        s.Tasks.Add(t)
                        s.SaveAll()
                        Return Ok(t.TaskID)
                    Case "DeleteTask"
                        Dim id = Str(a, "TaskId")
                        Dim n = s.Tasks.RemoveAll(Function(t) Same(t.TaskID, id))
                        Dim gone = s.Assignments.Where(Function(x) Same(x.TaskID, id)).Select(Function(x) x.AssignmentID).ToList()
                        s.Assignments.RemoveAll(Function(x) Same(x.TaskID, id))
                        s.AssignmentLogs.RemoveAll(Function(l) gone.Any(Function(g) Same(g, l.AssignmentID)))
                        s.SaveAll()
                        Return If(n > 0, Ok(), Fail(404, "No such task"))

                    ' ---- assignments ----
                    Case "FindAssignment"
                        Dim id = Str(a, "AssignmentId")
                        Return Ok(s.Assignments.FirstOrDefault(Function(x) Same(x.AssignmentID, id)))
                    Case "FindAssignmentsByIds"
                        Dim want = If(Ids(a, "AssignmentIds"), New List(Of String))
                        Return Ok(s.Assignments.Where(Function(x) want.Any(Function(w) Same(w, x.AssignmentID))).ToArray())
                    Case "FindAssignments"
                        Dim tasks = Ids(a, "TaskIds")
                        If tasks IsNot Nothing Then tasks = tasks.Where(Function(t) Not Empty(t)).ToList()
                        Dim teacher = Str(a, "TeacherId"), student = Str(a, "StudentId"), cls = Str(a, "ClassId")
                        Dim after = a.Value(Of DateTime?)("BeginAfter").GetValueOrDefault(DateTime.MinValue)
                        Dim before = a.Value(Of DateTime?)("DueBefore").GetValueOrDefault(DateTime.MinValue)
                        Dim found = s.Assignments.Where(Function(x) _
                            (tasks Is Nothing OrElse tasks.Count = 0 OrElse tasks.Any(Function(t) Same(t, x.TaskID))) AndAlso
                            (Empty(student) OrElse Same(x.StudentID, student)) AndAlso
                            (Empty(cls) OrElse Same(x.ClassID, cls)) AndAlso
                            (after = DateTime.MinValue OrElse x.BeginTime >= after) AndAlso
                            (before = DateTime.MinValue OrElse x.DueTime <= before) AndAlso
                            (Empty(teacher) OrElse s.Tasks.Any(Function(t) Same(t.TaskID, x.TaskID) AndAlso TaskOf(t, teacher))))
                        Return Ok(found.OrderBy(Function(x) x.DueTime).ToArray())
                    Case "SaveAssignment"
                        Dim x = a("Assignment").ToObject(Of KWSAssignment)(Ser)
                        x.AssignmentID = NewId(x.AssignmentID)
                        If Empty(x.TaskID) OrElse Not s.Tasks.Any(Function(t) Same(t.TaskID, x.TaskID)) Then Return Fail(400, "The assignment's task is not on the service")
                        Dim old = s.Assignments.FirstOrDefault(Function(o) Same(o.AssignmentID, x.AssignmentID))
                        If x.AssignmentHistory Is Nothing Then x.AssignmentHistory = New KWSHistory()
                        If old IsNot Nothing Then
                            x.AssignmentHistory.CreatedTime = old.AssignmentHistory.CreatedTime
                            x.AssignmentHistory.CreatedAuthorID = old.AssignmentHistory.CreatedAuthorID
                            x.AssignmentHistory.LogStatus = old.AssignmentHistory.LogStatus
                            If old.Status <> x.Status Then x.AssignmentHistory.StatusChangedTime = DateTime.Now
                            s.Assignments.Remove(old)
                        Else
                            x.AssignmentHistory.CreatedTime = DateTime.Now
                            x.AssignmentHistory.StatusChangedTime = DateTime.Now
                            Dim task = s.Tasks.First(Function(t) Same(t.TaskID, x.TaskID))
                            If Empty(x.AssignmentHistory.CreatedAuthorID) Then x.AssignmentHistory.CreatedAuthorID = task.AuthorID
                        End If
                        x.AssignmentHistory.LastModifiedTime = DateTime.Now
                        s.Assignments.Add(x)
                        s.SaveAll()
                        Return Ok(x.AssignmentID)
                    Case "DeleteAssignments"
                        Dim want = If(Ids(a, "AssignmentIds"), New List(Of String))
                        s.Assignments.RemoveAll(Function(x) want.Any(Function(w) Same(w, x.AssignmentID)))
                        s.AssignmentLogs.RemoveAll(Function(l) want.Any(Function(w) Same(w, l.AssignmentID)))
                        s.SaveAll()
                        Return Ok()
                    Case "FindAssignmentLogs"
                        Dim id = Str(a, "AssignmentId")
                        Return Ok(s.AssignmentLogs.Where(Function(l) Same(l.AssignmentID, id)).OrderBy(Function(l) l.CreatedTime).ToArray())
                    Case "SaveAssignmentLog"
                        Dim l = a("Log").ToObject(Of KWSAssignmentLog)(Ser)
                        l.AssignmentLogID = NewId(l.AssignmentLogID)
                        Dim x = s.Assignments.FirstOrDefault(Function(o) Same(o.AssignmentID, l.AssignmentID))
                        If x Is Nothing Then Return Fail(404, "No such assignment")
                        s.AssignmentLogs.RemoveAll(Function(o) Same(o.AssignmentLogID, l.AssignmentLogID))
                        s.AssignmentLogs.Add(l)
                        ' The student's entry is a request waiting for the teacher; anyone else's answers it.
                        x.AssignmentHistory.LogStatus = If(Same(l.AuthorID, x.StudentID), KWSAssignmentLogStatusType.KWSASSIGNMENTLOG_REQ, KWSAssignmentLogStatusType.LOADED)
                        s.SaveAll()
                        Return Ok(l.AssignmentLogID)

                    Case "FindTags"
                        Dim owner = Str(a, "OwnerId")
                        Dim tags As New List(Of String)
                        If a.Value(Of Boolean)("ForTasks") Then tags.AddRange(s.Tasks.Where(Function(t) TaskOf(t, owner) AndAlso t.Tags IsNot Nothing).SelectMany(Function(t) t.Tags))
                        If a.Value(Of Boolean)("ForDocs") Then tags.AddRange(s.Documents.Where(Function(d) (Empty(owner) OrElse Empty(d.OwnerID) OrElse Same(d.OwnerID, owner)) AndAlso d.Tags IsNot Nothing).SelectMany(Function(d) d.Tags))
                        Return Ok(tags.Distinct(StringComparer.OrdinalIgnoreCase).OrderBy(Function(t) t).ToArray())

                    ' ---- published documents (and documents handed in) and question maps ----
                    Case "FindDocument"
                        Dim id = Str(a, "DocumentId")
                        Return Ok(s.Documents.FirstOrDefault(Function(d) Same(d.DocumentID, id)))
                    Case "FindDocuments"
                        Dim want = If(Ids(a, "DocumentIds"), New List(Of String))
                        Return Ok(want.Select(Function(w) s.Documents.FirstOrDefault(Function(d) Same(d.DocumentID, w))).Where(Function(d) d IsNot Nothing).ToArray())
                    Case "FindDocumentsInDir"
                        Dim folder = If(Str(a, "Folder"), "").TrimEnd("\"c, "/"c)
                        Dim title = Str(a, "Title")
                        Dim tags = Ids(a, "Tags")
                        Dim exact = a.Value(Of Boolean?)("ExactMatch").GetValueOrDefault()
                        Dim found = s.Documents.Where(Function(d) d.Published AndAlso
                            (folder.Length = 0 OrElse (If(d.URL, "").StartsWith(folder & "\", StringComparison.OrdinalIgnoreCase) AndAlso If(d.URL, "").IndexOf("\"c, folder.Length + 1) < 0)) AndAlso
                            (String.IsNullOrEmpty(title) OrElse If(exact, Same(d.Title, title), If(d.Title, "").IndexOf(title, StringComparison.OrdinalIgnoreCase) >= 0)) AndAlso
                            (tags Is Nothing OrElse tags.Count = 0 OrElse (d.Tags IsNot Nothing AndAlso tags.All(Function(t) d.Tags.Any(Function(x) If(exact, Same(x, t), x.IndexOf(t, StringComparison.OrdinalIgnoreCase) >= 0))))))
                        Return Ok(found.ToArray())
                    Case "SaveDocument"
                        Dim d = a("Document").ToObject(Of KWSDocInfo)(Ser)
                        d.DocumentID = NewId(d.DocumentID)
                        If d.DocHistory Is Nothing Then d.DocHistory = New KWSHistory()
                        d.DocHistory.LastModifiedTime = DateTime.Now
                        s.Documents.RemoveAll(Function(x) Same(x.DocumentID, d.DocumentID))
                        s.Documents.Add(d)
                        s.SaveAll()
                        Return Ok(d.DocumentID)
                    Case "FindQuestionMap"
                        Dim id = Str(a, "QuestionMapId")
                        Return Ok(s.QuestionMaps.FirstOrDefault(Function(m) Same(m.QuestionMapID, id)))
                    Case "FindQuestionMapsByDocuments"
                        Dim want = If(Ids(a, "DocumentIds"), New List(Of String))
                        Return Ok(s.QuestionMaps.Where(Function(m) want.Any(Function(w) Same(w, m.DocumentID))).ToArray())
                    Case "SaveQuestionMap"
                        Dim m = a("QuestionMap").ToObject(Of KWSQuestionMap)(Ser)
                        m.QuestionMapID = NewId(m.QuestionMapID)
                        s.QuestionMaps.RemoveAll(Function(x) Same(x.QuestionMapID, m.QuestionMapID))
                        s.QuestionMaps.Add(m)
                        s.SaveAll()
                        Return Ok(m.QuestionMapID)
                    Case Else
                        Return Fail(400, "The web services stand-in has no operation " & op)
                End Select
            End SyncLock
        End Function
    End Class
End Namespace
