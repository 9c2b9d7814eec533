Imports Newtonsoft.Json.Linq
Imports KWSClasses

Namespace KWSAccess
    ''' <summary>
    ''' The program's client of the web service (one per process: GetInstance). Log-in, keep-alive and
    ''' log-out of the web licence; data points; toolbar sets and word lists; and the online classes:
    ''' tasks, assignments, their logs, classes, users, published documents and question maps.
    ''' Every call goes over HTTP to Proxy.ServiceUrl (see KWSProxy). Failures never throw: log-ins
    ''' answer with errors, finds answer Nothing, saves answer False; LastErrors holds the reason.
    ''' </summary>
    Public Class K3000Access
        ''' <summary>
        ''' The one shared client handed out by GetInstance, created on the first request and kept
        ''' for the life of the process. The public constructors can still make more instances, each
        ''' with its own proxy and so its own session.
        ''' </summary>
        Private Shared _instance As K3000Access
        ''' <summary>
        ''' Guards the lazy creation so that two threads asking at once still get the same instance.
        ''' </summary>
        Private Shared ReadOnly _lock As New Object()

        ''' <summary>
        ''' The check and the creation both happen inside the lock, so at most one instance is made.
        ''' The service address is read at that moment through KWSProxy's parameterless constructor.
        ''' </summary>
        Public Shared Function GetInstance() As K3000Access
            SyncLock _lock
                If _instance Is Nothing Then _instance = New K3000Access()
                Return _instance
            End SyncLock
        End Function

        ''' <summary>
        ''' The proxy finds its address itself: registry, then application settings, then its
        ''' default. It reads the address once, here.
        ''' </summary>
        Public Sub New()
            Proxy = New KWSProxy()
        End Sub

        ''' <summary>
        ''' Skips the address lookup entirely and points this client at the given service.
        ''' </summary>
        Public Sub New(serviceUrl As String)
            Proxy = New KWSProxy(serviceUrl)
        End Sub

        ''' <summary>The transport (address, user agent, session); the translator is handed it too.</summary>
        Public Property Proxy As KWSProxy
        ''' <summary>Kept for the callers that switch it around a call; every call here waits for its answer.</summary>
        Public Property WaitForAsync As Boolean = True
        ''' <summary>
        ''' CallOp clears and refills this list after every operation, so it describes only the most
        ''' recent call. A failed find or save leaves its reason here until the next call.
        ''' </summary>
        Public ReadOnly Property LastErrors As New List(Of KWSMessageType)
        Public ReadOnly Property SessionId As String
            Get
                ' The session lives on the proxy, which sends it with every request. LoginAnswer
                ' sets it and Logout empties it.
                Return Proxy.SessionId
            End Get
        End Property

        Public Sub SetProxyUserAgent(userAgent As String)
            ' A null or empty agent is ignored, so the proxy keeps its earlier value instead of
            ' sending an empty header.
            If Not String.IsNullOrEmpty(userAgent) Then Proxy.UserAgent = userAgent
        End Sub

        Public Sub SetProxyProductVersionNumber(major As Integer, minor As Integer)
            ' The numbers are joined as text, e.g. major 3 and minor 1 give "3.1". The proxy sends
            ' this as the product-version header of every later request.
            Proxy.ProductVersion = major & "." & minor
        End Sub

        ''' <summary>
        ''' Every operation goes through here. Invoke turns transport failures into an error answer
        ''' instead of throwing, so the errors are copied once the call returns, whether it worked
        ''' or not.
        ''' </summary>
        Private Function CallOp(op As String, args As Object) As JObject
            Dim answer = Proxy.Invoke(op, args)
            ' The list is cleared only after Invoke returns, so it is replaced each call and never
            ' accumulates errors across calls.
            LastErrors.Clear()
            LastErrors.AddRange(KWSProxy.Errors(answer))
            Return answer
        End Function

        ''' <summary>
        ''' Returns Nothing (the default of T) when the answer is unsuccessful or has no Result.
        ''' Callers of the finds must test for Nothing rather than catch exceptions.
        ''' </summary>
        Private Function Find(Of T)(op As String, args As Object) As T
            Return KWSProxy.Result(Of T)(CallOp(op, args))
        End Function

        ''' <summary>
        ''' Only the Success flag matters here; any Result the service sends back for a save is
        ''' dropped.
        ''' </summary>
        Private Function Save(op As String, args As Object) As Boolean
            Return KWSProxy.IsSuccess(CallOp(op, args))
        End Function

        ''' <summary>
        ''' Turns an ID of any type (string, Guid, number) into its text. Nothing and the empty
        ''' string both become Nothing, so the service receives null. Guid.Empty is not filtered
        ''' here: it becomes "00000000-0000-0000-0000-000000000000".
        ''' </summary>
        Private Shared Function Id(value As Object) As String
            If value Is Nothing Then Return Nothing
            Dim s = value.ToString()
            Return If(s.Length = 0, Nothing, s)
        End Function

        ''' <summary>One ID, or any list of IDs (strings or Guids), as a list of strings.</summary>
        Private Shared Function Ids(value As Object) As List(Of String)
            ' Nothing stays Nothing, so the argument is sent as null rather than as an empty list.
            If value Is Nothing Then Return Nothing
            ' A String is itself enumerable as Chars, so it must be caught before the loop, or
            ' "abc" would become three one-letter IDs. A lone Guid is wrapped the same way.
            If TypeOf value Is String OrElse TypeOf value Is Guid Then Return New List(Of String) From {value.ToString()}
            Dim list As New List(Of String)
            ' Any other value must be enumerable. Nothing entries are skipped, so {a, Nothing, b}
            ' becomes two IDs.
            For Each v In CType(value, IEnumerable)
                If v IsNot Nothing Then list.Add(v.ToString())
            Next
            Return list
        End Function

#Region "Web licence"
        ''' <summary>
        ''' Shared by the three log-in variants. A log-in counts as successful only when the service
        ''' says so and its Result names a user. Only then does the proxy adopt the session id, so
        ''' that later calls carry it.
        ''' </summary>
        Private Function LoginAnswer(op As String, args As Object) As KWSLoginResponse
            Dim answer = CallOp(op, args)
            Dim r As KWSLoginResponse = Nothing
            If KWSProxy.IsSuccess(answer) Then r = KWSProxy.Result(Of KWSLoginResponse)(answer)
            ' An answer without a usable Result still yields a response object, so callers can
            ' always read Success and Errors.
            If r Is Nothing Then r = New KWSLoginResponse()
            r.Success = KWSProxy.IsSuccess(answer) AndAlso r.User IsNot Nothing
            r.Errors = KWSProxy.Errors(answer)
            ' A failed log-in leaves the earlier session id in place.
            If r.Success Then Proxy.SessionId = r.SessionId
            Return r
        End Function

        Public Function Login(userName As String, password As String, licenseType As KWSLoginRequestLicenseType) As KWSLoginResponse
            Return LoginAnswer("Login", New With {.Login = userName, .Password = password, .LicenseType = licenseType})
        End Function

        ''' <summary>Single sign-on through the browser: the service decides; the stand-in refuses.</summary>
        Public Function LoginSSO(licenseType As KWSLoginRequestLicenseType) As KWSLoginResponse
            Return LoginAnswer("LoginSSO", New With {.LicenseType = licenseType})
        End Function

        Public Function LoginDesktopSSO(licenseType As KWSLoginRequestLicenseType, ssoTypeId As Integer, tenantId As String, ssoToken As String, idToken As String) As KWSLoginResponse
            Return LoginAnswer("LoginDesktopSSO", New With {.LicenseType = licenseType, .SsoTypeId = ssoTypeId, .TenantId = tenantId, .SsoToken = ssoToken, .IdToken = idToken})
        End Function

        Public Function KeepSessionAlive() As KWSKeepAliveResponse
            ' Sends the proxy's current session both as an argument and, through the proxy, as a
            ' header. The stored session id is not changed, whatever the answer.
            Dim answer = CallOp("KeepSessionAlive", New With {.SessionId = Proxy.SessionId})
            Return New KWSKeepAliveResponse With {.Success = KWSProxy.IsSuccess(answer), .Errors = KWSProxy.Errors(answer)}
        End Function

        Public Function Logout() As KWSLogoutResponse
            Dim answer = CallOp("Logout", New With {.SessionId = Proxy.SessionId})
            ' The local session is dropped even when the service reports a failure, so later calls
            ' go out without a session.
            Proxy.SessionId = ""
            Return New KWSLogoutResponse With {.Success = KWSProxy.IsSuccess(answer), .Errors = KWSProxy.Errors(answer)}
        End Function
#End Region

#Region "Data points"
        ''' <summary>Records one use of a feature (action number, its arguments) for the reports.</summary>
        Public Function LogDataPoint(actionNum As Integer, arguments As List(Of String), sessionId As String, taskId As String, time As DateTime) As Boolean
            ' The session and task are passed as explicit arguments; the proxy's own session still
            ' goes along as the header.
            Return Save("LogDataPoint", New With {.Action = actionNum, .Arguments = arguments, .SessionId = sessionId, .TaskId = taskId, .Time = time})
        End Function
#End Region

#Region "Toolbar sets and word lists (files kept per user on the service)"
        ''' <summary>
        ''' kind selects which per-user store is listed: "toolbarset", "moduitoolbarset" or
        ''' "wordlist". ReadFile, WriteFile and DeleteFile use the same strings. A failure returns
        ''' Nothing, not an empty list.
        ''' </summary>
        Private Function ReadNames(kind As String, userId As String) As List(Of String)
            Return Find(Of List(Of String))("ReadFileNames", New With {.UserId = userId, .Kind = kind})
        End Function

        ''' <summary>Fetches one file into localPath; False (and the local file untouched) when the service has none.</summary>
        Private Function ReadFile(kind As String, userId As String, name As String, localPath As String) As Boolean
            ' The service sends the file contents as Base64 text.
            Dim b64 = Find(Of String)("ReadFile", New With {.UserId = userId, .Kind = kind, .Name = name})
            If b64 Is Nothing Then Return False
            Dim dir = Path.GetDirectoryName(localPath)
            ' Missing parent folders are created first. A bare file name has no directory part and
            ' is written relative to the current directory.
            If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
            ' Any existing file at localPath is overwritten with the decoded bytes.
            File.WriteAllBytes(localPath, Convert.FromBase64String(b64))
            Return True
        End Function

        Private Function WriteFile(kind As String, userId As String, name As String, localPath As String) As Boolean
            ' A missing local file fails at once without contacting the service, so LastErrors
            ' still holds the previous call's errors.
            If Not File.Exists(localPath) Then Return False
            ' The whole file is read into memory and sent Base64-encoded in a single request.
            Return Save("WriteFile", New With {.UserId = userId, .Kind = kind, .Name = name, .Contents = Convert.ToBase64String(File.ReadAllBytes(localPath))})
        End Function

        Private Function DeleteFile(kind As String, userId As String, name As String) As Boolean
            Return Save("DeleteFile", New With {.UserId = userId, .Kind = kind, .Name = name})
        End Function

        ''' <summary>
        ''' These twelve wrappers only fix the kind string. Toolbar sets, modUI toolbar sets and
        ''' word lists otherwise go through the same four helpers.
        ''' </summary>
        Public Function ReadToolbarSets(userId As String) As List(Of String)
            Return ReadNames("toolbarset", userId)
        End Function
        Public Function ReadToolbarSet(userId As String, setName As String, localPath As String) As Boolean
            Return ReadFile("toolbarset", userId, setName, localPath)
        End Function
        Public Function CreateToolbarSet(userId As String, setName As String, localPath As String) As Boolean
            Return WriteFile("toolbarset", userId, setName, localPath)
        End Function
        Public Function DeleteToolbarSet(userId As String, setName As String) As Boolean
            Return DeleteFile("toolbarset", userId, setName)
        End Function

        Public Function ReadModUIToolbarSets(userId As String) As List(Of String)
            Return ReadNames("moduitoolbarset", userId)
        End Function
        Public Function ReadModUIToolbarSet(userId As String, setName As String, localPath As String) As Boolean
            Return ReadFile("moduitoolbarset", userId, setName, localPath)
        End Function
        Public Function CreateModUIToolbarSet(userId As String, setName As String, localPath As String) As Boolean
            Return WriteFile("moduitoolbarset", userId, setName, localPath)
        End Function
        Public Function DeleteModUIToolbarSet(userId As String, setName As String) As Boolean
            Return DeleteFile("moduitoolbarset", userId, setName)
        End Function

        Public Function ReadWordLists(userId As String) As List(Of String)
            Return ReadNames("wordlist", userId)
        End Function
        Public Function ReadWordList(userId As String, listName As String, localPath As String) As Boolean
            Return ReadFile("wordlist", userId, listName, localPath)
        End Function
        Public Function CreateWordList(userId As String, listName As String, localPath As String) As Boolean
            Return WriteFile("wordlist", userId, listName, localPath)
        End Function
        Public Function DeleteWordList(userId As String, listName As String) As Boolean
            Return DeleteFile("wordlist", userId, listName)
        End Function
#End Region

#Region "Online classes: users and classes"
        Public Function FindUser(userId As Object) As KWSUser
            ' The ID may be any object; Id converts it, so a Guid and its string form work alike.
            Return Find(Of KWSUser)("FindUser", New With {.UserId = Id(userId)})
        End Function
        Public Function FindUsers(userIds As Object) As KWSUser()
            ' Accepts a single ID as well as a list, since Ids wraps a lone string or Guid.
            Return Find(Of KWSUser())("FindUsers", New With {.UserIds = Ids(userIds)})
        End Function
        Public Function SaveUser(user As KWSUser) As Boolean
            Return Save("SaveUser", New With {.User = user})
        End Function
        Public Function FindClass(classId As Object) As KWSClass
            Return Find(Of KWSClass)("FindClass", New With {.ClassId = Id(classId)})
        End Function
        ''' <summary>The classes a teacher holds (teacherId) or a student sits in (studentId); either may be Nothing.</summary>
        Public Function FindClasses(teacherId As Object, Optional studentId As Object = Nothing) As KWSClass()
            ' Both criteria are always sent; an absent one goes as null.
            Return Find(Of KWSClass())("FindClasses", New With {.TeacherId = Id(teacherId), .StudentId = Id(studentId)})
        End Function
        Public Function SaveClass(theClass As KWSClass) As Boolean
            Return Save("SaveClass", New With {.Class = theClass})
        End Function
#End Region

#Region "Online classes: tasks and assignments"
        Public Function FindTask(taskId As Object) As KWSTask
            Return Find(Of KWSTask)("FindTask", New With {.TaskId = Id(taskId)})
        End Function
        ''' <summary>The tasks of a teacher, optionally only those handed to one class.</summary>
        Public Function FindTasks(teacherId As Object, Optional classId As Object = Nothing) As KWSTask()
            Dim cid = Id(classId)
            ' Unlike the other finds, an empty Guid (as Id renders it) is turned into null here.
            ' The request then asks for all of the teacher's tasks.
            If cid = Guid.Empty.ToString() Then cid = Nothing
            Return Find(Of KWSTask())("FindTasks", New With {.TeacherId = Id(teacherId), .ClassId = cid})
        End Function
        Public Function SaveTask(task As KWSTask) As Boolean
            Return Save("SaveTask", New With {.Task = task})
        End Function
        Public Function DeleteTask(taskId As Object) As Boolean
            Return Save("DeleteTask", New With {.TaskId = Id(taskId)})
        End Function

        Public Function FindAssignment(assignmentId As Object) As KWSAssignment
            Return Find(Of KWSAssignment)("FindAssignment", New With {.AssignmentId = Id(assignmentId)})
        End Function
        ''' <summary>
        ''' Assignments by any of: task(s), teacher (author of the task), student, class, begun after,
        ''' due before. Nothing, Guid.Empty and DateTime.MinValue leave a criterion out.
        ''' </summary>
        Public Function FindAssignments(taskIds As Object, Optional teacherId As Object = Nothing, Optional studentId As Object = Nothing,
                                        Optional classId As Object = Nothing, Optional beginAfter As DateTime = Nothing, Optional dueBefore As DateTime = Nothing) As KWSAssignment()
            ' The dates are sent as they are. When left out they are DateTime.MinValue, which is
            ' what an Optional DateTime = Nothing holds in Visual Basic. IDs pass through Id and
            ' Ids as elsewhere.
            Return Find(Of KWSAssignment())("FindAssignments", New With {.TaskIds = Ids(taskIds), .TeacherId = Id(teacherId), .StudentId = Id(studentId),
                                            .ClassId = Id(classId), .BeginAfter = beginAfter, .DueBefore = dueBefore})
        End Function
        Public Function FindAssignmentsByIds(assignmentIds As Object) As KWSAssignment()
            Return Find(Of KWSAssignment())("FindAssignmentsByIds", New With {.AssignmentIds = Ids(assignmentIds)})
        End Function
        Public Function FindAssignmentsByStudent(studentId As Object) As KWSAssignment()
            ' Nothing is passed positionally for the tasks and the teacher, so only the student
            ' criterion is set. Both dates stay at DateTime.MinValue.
            Return FindAssignments(Nothing, Nothing, studentId)
        End Function
        Public Function SaveAssignment(assignment As KWSAssignment) As Boolean
            Return Save("SaveAssignment", New With {.Assignment = assignment})
        End Function
        Public Function DeleteAssignments(assignmentIds As Object) As Boolean
            ' Takes one ID or a list and deletes them all in one request.
            Return Save("DeleteAssignments", New With {.AssignmentIds = Ids(assignmentIds)})
        End Function

        Public Function FindAssignmentLogs(assignmentId As Object) As KWSAssignmentLog()
            Return Find(Of KWSAssignmentLog())("FindAssignmentLogs", New With {.AssignmentId = Id(assignmentId)})
        End Function
        ''' <summary>Adds an entry to an assignment's log; an entry by the student marks a waiting request, one by someone else answers it.</summary>
        Public Function SaveAssignmentLog(entry As KWSAssignmentLog) As Boolean
            Return Save("SaveAssignmentLog", New With {.Log = entry})
        End Function

        ''' <summary>The tags used on the documents and/or tasks of a teacher (or a class, campus or district).</summary>
        Public Function FindTags(ownerId As Object, forDocs As Boolean, forTasks As Boolean) As String()
            Return Find(Of String())("FindTags", New With {.OwnerId = Id(ownerId), .ForDocs = forDocs, .ForTasks = forTasks})
        End Function
#End Region

#Region "Online classes: published documents and question maps"
        Public Function FindDocument(documentId As Object) As KWSDocInfo
            Return Find(Of KWSDocInfo)("FindDocument", New With {.DocumentId = Id(documentId)})
        End Function
        ''' <summary>The documents of the given IDs, in the order of the IDs (unknown IDs left out).</summary>
        Public Function FindDocuments(documentIds As Object) As KWSDocInfo()
            ' Takes one ID or a list, wrapped by Ids.
            Return Find(Of KWSDocInfo())("FindDocuments", New With {.DocumentIds = Ids(documentIds)})
        End Function
        ''' <summary>Published documents whose URL lies in the folder (URL prefix); title/tags filter when given.</summary>
        Public Function FindDocumentsInDir(folderUrl As String, Optional title As String = Nothing, Optional tags As String() = Nothing, Optional exactMatch As Boolean = False) As KWSDocInfo()
            ' A null title or tag list is still sent, as null, because the serializer settings
            ' include null values.
            Return Find(Of KWSDocInfo())("FindDocumentsInDir", New With {.Folder = folderUrl, .Title = title, .Tags = tags, .ExactMatch = exactMatch})
        End Function
        Public Function SaveDocument(doc As KWSDocInfo) As Boolean
            Return Save("SaveDocument", New With {.Document = doc})
        End Function

        Public Function FindQuestionMap(questionMapId As Object) As KWSQuestionMap
            Return Find(Of KWSQuestionMap)("FindQuestionMap", New With {.QuestionMapId = Id(questionMapId)})
        End Function
        Public Function FindQuestionMapByDocument(documentId As Object) As KWSQuestionMap
            ' Reuses the batch lookup with a single ID, which Ids wraps into a one-element list.
            ' Returns the first map, or Nothing when the call failed or found none.
            Dim maps = FindQuestionMapsByDocuments(documentId)
            Return If(maps Is Nothing OrElse maps.Length = 0, Nothing, maps(0))
        End Function
        Public Function FindQuestionMapsByDocuments(documentIds As Object) As KWSQuestionMap()
            Return Find(Of KWSQuestionMap())("FindQuestionMapsByDocuments", New With {.DocumentIds = Ids(documentIds)})
        End Function
        Public Function SaveQuestionMap(map As KWSQuestionMap) As Boolean
            Return Save("SaveQuestionMap", New With {.QuestionMap = map})
        End Function
#End Region
    End Class
End Namespace
