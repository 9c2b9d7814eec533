Imports KWSAccess
Imports KWSClasses

Namespace LORNETIXClasses
    ''' <summary>
    ''' The new-assignment dialog's calls: tasks, assignments, question maps and tags saved and found
    ''' through the web service (KWSAccess.K3000Access), and the tag-string helpers.
    ''' </summary>
    Public Module modLORNETIX
        Private ReadOnly Property Service As K3000Access
            Get
                Return K3000Access.GetInstance()
            End Get
        End Property

        Public Function LORNETIXFindTask(taskId As String) As LORNETIXTask
            Return Service.FindTask(taskId)
        End Function

        Public Function LORNETIXSaveTask(task As LORNETIXTask) As Boolean
            If task Is Nothing Then Return False
            Dim k As KWSTask = task
            Return Service.SaveTask(k)
        End Function

        Public Function LORNETIXSaveAssignment(assignment As LORNETIXAssignment) As Boolean
            If assignment Is Nothing Then Return False
            Dim k As KWSAssignment = assignment
            Return Service.SaveAssignment(k)
        End Function

        ''' <summary>The question maps of the documents; Nothing when there are none.</summary>
        Public Function LORNETIXFindQuestionMapsByDocuments(documentIds As List(Of String)) As LORNETIXQuestionMap()
            Dim maps = Service.FindQuestionMapsByDocuments(documentIds)
            If maps Is Nothing OrElse maps.Length = 0 Then Return Nothing
            Return maps.Select(Function(m) CType(m, LORNETIXQuestionMap)).ToArray()
        End Function

        Public Function LORNETIXFindTagsByTeacher(teacherId As Guid, forDocs As Boolean, forTasks As Boolean) As List(Of String)
            Dim tags = Service.FindTags(teacherId, forDocs, forTasks)
            Return If(tags Is Nothing, Nothing, tags.ToList())
        End Function

        ''' <summary>Splits typed tags at white space, keeps letters and digits, and adds each new one to arrRetTags.</summary>
        Public Sub LORNETIXPackageTagsFromString(strTags As String, ByRef arrRetTags As String())
            If strTags Is Nothing Then Exit Sub
            For Each word In strTags.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)
                Dim clean = New String(word.Where(Function(c) Char.IsLetterOrDigit(c)).ToArray())
                If clean.Length > 0 Then LORNETIXAddTag(clean, arrRetTags)
            Next
        End Sub

        ''' <summary>Adds a tag unless it is there already (case ignored).</summary>
        Public Sub LORNETIXAddTag(strTag As String, ByRef strOutTags As String())
            If String.IsNullOrEmpty(strTag) Then Exit Sub
            If strOutTags Is Nothing Then
                strOutTags = New String() {strTag}
                Exit Sub
            End If
            If strOutTags.Any(Function(t) String.Compare(t, strTag, True) = 0) Then Exit Sub
            ReDim Preserve strOutTags(strOutTags.Length)
            strOutTags(strOutTags.Length - 1) = strTag
        End Sub

        Public Function LORNETIXGetAllTagsAsString(strTags As String()) As String
            If strTags Is Nothing Then Return ""
            Return String.Join(" ", strTags)
        End Function
    End Module
End Namespace
