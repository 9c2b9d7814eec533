' Stand-in for the maker's web-service database: the online classes (users, classes, tasks,
' assignments, their logs, published documents, question maps) as JSON files in one folder, and each
' user's files (preferences, word lists, toolbar sets, OCR corrections, pronunciations) under files/.
'   <data>/users.json classes.json tasks.json assignments.json assignmentlogs.json documents.json questionmaps.json
'   <data>/datapoints.log                      one JSON line per logged data point
'   <data>/files/<kind>/<user id>/<name>.dat   e.g. files/wordlist/<guid>/Science.dat
'   <data>/persws-ids.json                     PersWS integer user ids of the user GUIDs
Imports Newtonsoft.Json
Imports KWSClasses

Namespace WebServicesStandIn
    Public Class DataStore
        Public ReadOnly Property Folder As String
        Private ReadOnly _lock As New Object()
        Private Shared ReadOnly Settings As New JsonSerializerSettings With {.Formatting = Formatting.Indented, .DateTimeZoneHandling = DateTimeZoneHandling.RoundtripKind}

        Public Users As List(Of KWSUser)
        Public Classes As List(Of KWSClass)
        Public Tasks As List(Of KWSTask)
        Public Assignments As List(Of KWSAssignment)
        Public AssignmentLogs As List(Of KWSAssignmentLog)
        Public Documents As List(Of KWSDocInfo)
        Public QuestionMaps As List(Of KWSQuestionMap)
        Public PersWSIds As Dictionary(Of String, Integer)

        ''' <summary>The demo accounts a new data folder starts with (IDs carry the member number, see StringExtensions).</summary>
        Public Const DemoTeacherId As String = "00000000-0000-0000-0000-000000000001"
        Public Const DemoStudent1Id As String = "00000000-0000-0000-0000-000000000002"
        Public Const DemoStudent2Id As String = "00000000-0000-0000-0000-000000000003"
        Public Const DemoClassId As String = "00000000-0000-0000-0000-000000000101"

        Public Sub New(folder As String)
            Me.Folder = Path.GetFullPath(folder)
            Directory.CreateDirectory(Me.Folder)
            Users = Load(Of KWSUser)("users.json")
            Classes = Load(Of KWSClass)("classes.json")
            Tasks = Load(Of KWSTask)("tasks.json")
            Assignments = Load(Of KWSAssignment)("assignments.json")
            AssignmentLogs = Load(Of KWSAssignmentLog)("assignmentlogs.json")
            Documents = Load(Of KWSDocInfo)("documents.json")
            QuestionMaps = Load(Of KWSQuestionMap)("questionmaps.json")
            Dim idsFile = Path.Combine(Me.Folder, "persws-ids.json")
            PersWSIds = If(File.Exists(idsFile), JsonConvert.DeserializeObject(Of Dictionary(Of String, Integer))(File.ReadAllText(idsFile)), New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase))
            If Users.Count = 0 AndAlso Classes.Count = 0 Then Seed()
        End Sub

        Private Sub Seed()
            Users.Add(New KWSUser(DemoTeacherId, "teacher", KWSRoleType.Teacher) With {.FirstName = "Terry", .LastName = "Teacher"})
            Users.Add(New KWSUser(DemoStudent1Id, "student1", KWSRoleType.Student) With {.FirstName = "Sam", .LastName = "Student"})
            Users.Add(New KWSUser(DemoStudent2Id, "student2", KWSRoleType.Student) With {.FirstName = "Alex", .LastName = "Learner"})
            Classes.Add(New KWSClass With {.ClassID = DemoClassId, .Name = "Class 1", .TeacherID = DemoTeacherId, .StudentIDs = {DemoStudent1Id, DemoStudent2Id}})
            SaveAll()
        End Sub

        Private Function Load(Of T)(name As String) As List(Of T)
            Dim p = Path.Combine(Folder, name)
            If Not File.Exists(p) Then Return New List(Of T)
            Return If(JsonConvert.DeserializeObject(Of List(Of T))(File.ReadAllText(p), Settings), New List(Of T))
        End Function

        Private Sub Write(name As String, value As Object)
            Dim p = Path.Combine(Folder, name)
            File.WriteAllText(p & ".tmp", JsonConvert.SerializeObject(value, Settings))
            If File.Exists(p) Then File.Delete(p)
            File.Move(p & ".tmp", p)
        End Sub

        ''' <summary>Writes every collection back to its file (called with the lock held, after each change).</summary>
        Public Sub SaveAll()
            Write("users.json", Users)
            Write("classes.json", Classes)
            Write("tasks.json", Tasks)
            Write("assignments.json", Assignments)
            Write("assignmentlogs.json", AssignmentLogs)
            Write("documents.json", Documents)
            Write("questionmaps.json", QuestionMaps)
            Write("persws-ids.json", PersWSIds)
        End Sub

        Public Sub AppendDataPoint(line As String)
            SyncLock _lock
                File.AppendAllText(Path.Combine(Folder, "datapoints.log"), line & Environment.NewLine)
            End SyncLock
        End Sub

#Region "Per-user files"
        Private Shared Function Safe(name As String) As String
            If String.IsNullOrEmpty(name) Then Return "_"
            For Each c In Path.GetInvalidFileNameChars().Concat({"."c})
                name = name.Replace(c, "_"c)
            Next
            Return name
        End Function

        Private Function FileDir(kind As String, userId As String) As String
            Return Path.Combine(Folder, "files", Safe(kind.ToLowerInvariant()), Safe(If(userId, "").ToLowerInvariant()))
        End Function

        ''' <summary>Names of a user's files of one kind, sorted.</summary>
        Public Function FileNames(kind As String, userId As String) As List(Of String)
            SyncLock _lock
                Dim d = FileDir(kind, userId)
                If Not Directory.Exists(d) Then Return New List(Of String)
                Return Directory.GetFiles(d, "*.dat").Select(Function(f) File.ReadAllLines(f & ".name").FirstOrDefault()).
                    Where(Function(n) n IsNot Nothing).OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToList()
            End SyncLock
        End Function

        Public Function ReadFile(kind As String, userId As String, name As String) As Byte()
            SyncLock _lock
                Dim p = Path.Combine(FileDir(kind, userId), Safe(name.ToLowerInvariant()) & ".dat")
                Return If(File.Exists(p), File.ReadAllBytes(p), Nothing)
            End SyncLock
        End Function

        ''' <summary>Each write raises the file's version number (PersWS reads it).</summary>
        Public Sub WriteFile(kind As String, userId As String, name As String, contents As Byte())
            SyncLock _lock
                Dim d = FileDir(kind, userId)
                Directory.CreateDirectory(d)
                Dim p = Path.Combine(d, Safe(name.ToLowerInvariant()) & ".dat")
                File.WriteAllBytes(p, If(contents, New Byte() {}))
                File.WriteAllLines(p & ".name", {name, CStr(FileVersionLocked(p) + 1)})
            End SyncLock
        End Sub

        Public Function DeleteFile(kind As String, userId As String, name As String) As Boolean
            SyncLock _lock
                Dim p = Path.Combine(FileDir(kind, userId), Safe(name.ToLowerInvariant()) & ".dat")
                If Not File.Exists(p) Then Return False
                File.Delete(p)
                File.Delete(p & ".name")
                Return True
            End SyncLock
        End Function

        Public Function FileVersion(kind As String, userId As String, name As String) As Integer
            SyncLock _lock
                Return FileVersionLocked(Path.Combine(FileDir(kind, userId), Safe(name.ToLowerInvariant()) & ".dat"))
            End SyncLock
        End Function

        Private Shared Function FileVersionLocked(p As String) As Integer
            If Not File.Exists(p & ".name") Then Return 0
            Dim lines = File.ReadAllLines(p & ".name")
            Dim v As Integer
            Return If(lines.Length > 1 AndAlso Integer.TryParse(lines(1), v), v, 0)
        End Function
#End Region

#Region "PersWS user numbers"
        ''' <summary>The PersWS integer id of a user GUID (token), given out on first use.</summary>
        Public Function PersWSUserId(userGuid As String) As Integer
            SyncLock _lock
                Dim id As Integer
                If PersWSIds.TryGetValue(userGuid, id) Then Return id
                id = If(PersWSIds.Count = 0, 1, PersWSIds.Values.Max() + 1)
                PersWSIds(userGuid) = id
                SaveAll()
                Return id
            End SyncLock
        End Function

        Public Function PersWSUserGuid(id As Integer) As String
            SyncLock _lock
                Return PersWSIds.Where(Function(kv) kv.Value = id).Select(Function(kv) kv.Key).FirstOrDefault()
            End SyncLock
        End Function
#End Region
    End Class
End Namespace
