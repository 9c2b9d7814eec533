Option Strict Off
Option Explicit On

Imports KWSClasses

''' <summary>
''' The web service calls of tasks, assignments, published documents and question maps, through
''' the service access object KWSA.
''' </summary>
Partial Module modKWS

    Public Function KWSFindUser(ByVal userId As Object) As KWSUser
        Return KWSA.FindUser(userId)
    End Function

    Public Function KWSFindUsers(ByVal userIds As Object) As KWSUser()
        Return KWSA.FindUsers(userIds)
    End Function

    Public Function KWSFindClass(ByVal classId As Object) As KWSClass
        Return KWSA.FindClass(classId)
    End Function

    Public Function KWSFindTask(ByVal taskId As Object) As KWSTask
        Return KWSA.FindTask(taskId)
    End Function

    Public Function KWSSaveTask(ByVal task As KWSTask) As Boolean
        If task Is Nothing Then Return False
        task.TaskHistory.Touch(gKWSUserId)
        Return KWSA.SaveTask(task)
    End Function

    Public Function KWSFindAssignmentByAssignmentID(ByVal assignmentId As Object) As KWSAssignment
        Return KWSA.FindAssignment(assignmentId)
    End Function

    Public Function KWSFindAssignments(ByVal assignmentIds As Object) As KWSAssignment()
        Return KWSA.FindAssignmentsByIds(assignmentIds)
    End Function

    ''' <summary>Assignments of task(s), by teacher, student and class, begun after / due before; Nothing and MinValue leave a criterion out.</summary>
    Public Function KWSFindAssignments(ByVal taskIds As Object, ByVal teacherId As Object, ByVal studentId As Object, ByVal classId As Object, ByVal beginAfter As DateTime, ByVal dueBefore As DateTime) As KWSAssignment()
        Return KWSA.FindAssignments(taskIds, teacherId, studentId, classId, beginAfter, dueBefore)
    End Function

    Public Function KWSFindAssignmentsByStudent(ByVal studentId As Object) As KWSAssignment()
        Return KWSA.FindAssignmentsByStudent(studentId)
    End Function

    ''' <summary>Tasks of an author (and class); with tags given, only tasks carrying one of them.</summary>
    Public Function KWSFindTasks(ByVal authorId As Object, ByVal classId As Object, ByVal campusId As Object, ByVal districtId As Object, ByVal tags As Object) As KWSTask()
        Dim tasks As KWSTask() = KWSA.FindTasks(authorId, If(IsEmptyId(classId), Nothing, classId))
        If tasks Is Nothing Then Return Nothing
        Dim wanted As New List(Of String)
        If TypeOf tags Is String Then
            Dim arr As String() = Nothing
            KWSPackageTagsFromString(CStr(tags), arr)
            If arr IsNot Nothing Then wanted.AddRange(arr)
        ElseIf TypeOf tags Is IEnumerable(Of String) Then
            wanted.AddRange(CType(tags, IEnumerable(Of String)))
        End If
        If wanted.Count = 0 Then Return tasks
        Return tasks.Where(Function(t) t.Tags IsNot Nothing AndAlso t.Tags.Any(Function(tag) wanted.Contains(tag, StringComparer.OrdinalIgnoreCase))).ToArray()
    End Function

    Private Function IsEmptyId(ByVal id As Object) As Boolean
        If id Is Nothing Then Return True
        If TypeOf id Is Guid Then Return CType(id, Guid) = Guid.Empty
        Return CStr(id) = "" OrElse CStr(id) = Guid.Empty.ToString()
    End Function

    Public Function KWSDeleteTask(ByVal taskId As Object) As Boolean
        Return KWSA.DeleteTask(taskId)
    End Function

    ''' <summary>True when a document the task names is no longer in the library.</summary>
    Public Function IsTaskWithInvalidDocs(ByVal task As KWSTask) As Boolean
        If task Is Nothing OrElse task.DocumentIDs Is Nothing OrElse task.DocumentIDs.Length = 0 Then Return False
        Dim docs As KWSDocInfo() = KWSA.FindDocuments(task.DocumentIDs)
        Dim nFound As Integer = If(docs Is Nothing, 0, docs.Count(Function(d) d IsNot Nothing))
        Return nFound < task.DocumentIDs.Length
    End Function

    Public Function KWSFindTagsByCampus(ByVal campusId As Object, ByVal bForDocs As Boolean, ByVal bForTasks As Boolean) As List(Of String)
        Return KWSFindTagsByTeacher(campusId, bForDocs, bForTasks)
    End Function

    Public Function KWSFindTagsByDistrict(ByVal districtId As Object, ByVal bForDocs As Boolean, ByVal bForTasks As Boolean) As List(Of String)
        Return KWSFindTagsByTeacher(districtId, bForDocs, bForTasks)
    End Function

    ''' <summary>Name of the user's site (district), shown above its campuses.</summary>
    Public Property KWSSiteName As String = ""

    Public Function KWSSaveAssignment(ByVal assignment As KWSAssignment) As Boolean
        If assignment Is Nothing Then Return False
        assignment.AssignmentHistory.Touch(gKWSUserId)
        Return KWSA.SaveAssignment(assignment)
    End Function

    Public Function KWSDeleteAssignments(ByVal assignmentIds As Object) As Boolean
        Return KWSA.DeleteAssignments(assignmentIds)
    End Function

    Public Function KWSFindAssignmentLogByAssignmentID(ByVal assignmentId As Object) As KWSAssignmentLog()
        Return KWSA.FindAssignmentLogs(assignmentId)
    End Function

    Public Function KWSSaveAssignmentLog(ByVal entry As KWSAssignmentLog) As Boolean
        If entry Is Nothing Then Return False
        Return KWSA.SaveAssignmentLog(entry)
    End Function

    ''' <summary>Tags a teacher used on documents and/or tasks, as a list.</summary>
    Public Function KWSFindTagsByTeacher(ByVal teacherId As Object, ByVal bForDocs As Boolean, ByVal bForTasks As Boolean) As List(Of String)
        Dim tags As String() = KWSA.FindTags(teacherId, bForDocs, bForTasks)
        If tags Is Nothing Then Return New List(Of String)
        Return New List(Of String)(tags)
    End Function

    Public Function KWSFindDocumentByID(ByVal documentId As Object) As KWSDocInfo
        Return KWSA.FindDocument(documentId)
    End Function

    Public Function KWSFindDocuments(ByVal documentIds As Object) As KWSDocInfo()
        Return KWSA.FindDocuments(documentIds)
    End Function

    ''' <summary>The documents of the IDs in the IDs' order, one entry per ID (Nothing where an ID is unknown).</summary>
    Public Function KWSFindDocumentsInCorrectOrder(ByVal documentIds As String()) As KWSDocInfo()
        If documentIds Is Nothing Then Return Nothing
        Dim found As KWSDocInfo() = KWSA.FindDocuments(documentIds)
        Dim result(documentIds.Length - 1) As KWSDocInfo
        If found Is Nothing Then Return result
        For i As Integer = 0 To documentIds.Length - 1
            For Each d As KWSDocInfo In found
                If d IsNot Nothing AndAlso String.Compare(d.DocumentID, documentIds(i), True) = 0 Then
                    result(i) = d
                    Exit For
                End If
            Next
        Next
        Return result
    End Function

    Public Function KWSFindDocumentsInThisDir(ByVal folderUrl As String) As KWSDocInfo()
        Return KWSA.FindDocumentsInDir(folderUrl)
    End Function

    ''' <summary>Documents in the folder with the title (exactly or containing it), last changed between dateAfter and dateBefore.</summary>
    Public Function KWSFindDocumentsbyFileNameInThisDir(ByVal folderUrl As String, ByVal title As String, ByVal bExact As Boolean, ByVal dateBefore As Date, ByVal dateAfter As Date) As KWSDocInfo()
        Return FilterByDate(KWSA.FindDocumentsInDir(folderUrl, title, Nothing, bExact), dateBefore, dateAfter)
    End Function

    ''' <summary>Documents in the folder carrying the tags (separated by spaces), last changed between dateAfter and dateBefore.</summary>
    Public Function KWSFindDocumentsbyTagsInThisDir(ByVal folderUrl As String, ByVal tags As String, ByVal bExact As Boolean, ByVal dateBefore As Date, ByVal dateAfter As Date) As KWSDocInfo()
        Dim arrTags As String() = Nothing
        KWSPackageTagsFromString(If(tags, ""), arrTags)
        Return FilterByDate(KWSA.FindDocumentsInDir(folderUrl, Nothing, arrTags, bExact), dateBefore, dateAfter)
    End Function

    ' Keeps documents last changed on or after dateAfter and on or before dateBefore; an unset date
    ' (Date.MinValue) leaves its side open. Nothing when none remain.
    Friend Function FilterByDate(ByVal docs As KWSDocInfo(), ByVal dateBefore As Date, ByVal dateAfter As Date) As KWSDocInfo()
        If docs Is Nothing Then Return Nothing
        Dim kept As New List(Of KWSDocInfo)
        For Each d As KWSDocInfo In docs
            If d Is Nothing Then Continue For
            Dim t As Date = d.DocHistory.LastModifiedTime.Date
            If dateAfter <> Date.MinValue AndAlso t < dateAfter.Date Then Continue For
            If dateBefore <> Date.MinValue AndAlso t > dateBefore.Date Then Continue For
            kept.Add(d)
        Next
        If kept.Count = 0 Then Return Nothing
        Return kept.ToArray()
    End Function

    Public Function KWSSaveDocument(ByVal doc As KWSDocInfo) As Boolean
        If doc Is Nothing Then Return False
        Return KWSA.SaveDocument(doc)
    End Function

    ''' <summary>The document's question map; an empty map (no ID, no questions) when it has none.</summary>
    Public Function KWSFindQuestionMapByDocument(ByVal documentId As Object) As KWSQuestionMap
        Dim qm As KWSQuestionMap = KWSA.FindQuestionMapByDocument(documentId)
        If qm Is Nothing Then qm = New KWSQuestionMap With {.DocumentID = CStr(documentId)}
        Return qm
    End Function

    Public Function KWSFindQuestionMapsByDocuments(ByVal documentIds As Object) As KWSQuestionMap()
        Return KWSA.FindQuestionMapsByDocuments(documentIds)
    End Function

    Public Function KWSSaveQuestionMap(ByVal map As KWSQuestionMap) As Boolean
        If map Is Nothing Then Return False
        Return KWSA.SaveQuestionMap(map)
    End Function

End Module
