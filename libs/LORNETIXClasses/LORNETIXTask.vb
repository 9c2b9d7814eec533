Imports KWSClasses

Namespace LORNETIXClasses
    ''' <summary>A task as the new-assignment dialog builds it. Converts both ways to KWSClasses.KWSTask (same fields).</summary>
    <Serializable>
    Public Class LORNETIXTask
        Public Property TaskID As String = Guid.Empty.ToString()
        Public Property AuthorID As String = Guid.Empty.ToString()
        Public Property Title As String = ""
        Public Property Description As String = ""
        Public Property Tags As String()
        Public Property DocumentIDs As String()
        Public Property QuestionMapID As String = Guid.Empty.ToString()
        ''' <summary>
        ''' Both defaults are 0, the same numbers as KWSTask's defaults (None and Future), so a new
        ''' task converts without changing either value.
        ''' </summary>
        Public Property ExpectedResponseType As LORNETIXTaskTypeExpectedResponseType = LORNETIXTaskTypeExpectedResponseType.NoResponse
        Public Property State As LORNETIXTaskTypeState = LORNETIXTaskTypeState.Unassigned
        Public Property TaskHistory As New KWSHistory()

        ''' <summary>
        ''' Each field is copied. Tags, DocumentIDs and TaskHistory are assigned by reference, so
        ''' both objects share the same arrays and the same history object. A Nothing task converts
        ''' to Nothing.
        ''' </summary>
        Public Shared Widening Operator CType(t As KWSTask) As LORNETIXTask
            If t Is Nothing Then Return Nothing
            ' Enums are converted by integer value, not by name. For example, KWSErNotes (3)
            ' becomes the value 3 of LORNETIXTaskTypeExpectedResponseType, which has no name for
            ' it.
            Return New LORNETIXTask With {.TaskID = t.TaskID, .AuthorID = t.AuthorID, .Title = t.Title, .Description = t.Description,
                .Tags = t.Tags, .DocumentIDs = t.DocumentIDs, .QuestionMapID = t.QuestionMapID,
                .ExpectedResponseType = CType(CInt(t.ExpectedResponseType), LORNETIXTaskTypeExpectedResponseType),
                .State = CType(CInt(t.State), LORNETIXTaskTypeState), .TaskHistory = t.TaskHistory}
        End Operator

        ''' <summary>
        ''' The operator is Widening, so a LORNETIXTask can be assigned to a KWSTask variable
        ''' without a cast, as LORNETIXSaveTask does. The arrays and the history are shared here as
        ''' well.
        ''' </summary>
        Public Shared Widening Operator CType(t As LORNETIXTask) As KWSTask
            If t Is Nothing Then Return Nothing
            Return New KWSTask With {.TaskID = t.TaskID, .AuthorID = t.AuthorID, .Title = t.Title, .Description = t.Description,
                .Tags = t.Tags, .DocumentIDs = t.DocumentIDs, .QuestionMapID = t.QuestionMapID,
                .ExpectedResponseType = CType(CInt(t.ExpectedResponseType), KWSTaskTypeExpectedResponseType),
                .State = CType(CInt(t.State), KWSTaskTypeState), .TaskHistory = t.TaskHistory}
        End Operator

        ''' <summary>
        ''' Like KWSTask, the task shows as its title.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>An assignment as the new-assignment dialog builds it. Converts both ways to KWSClasses.KWSAssignment.</summary>
    <Serializable>
    Public Class LORNETIXAssignment
        Public Property AssignmentID As String = Guid.Empty.ToString()
        Public Property TaskID As String = Guid.Empty.ToString()
        Public Property StudentID As String = Guid.Empty.ToString()
        Public Property ClassID As String = Guid.Empty.ToString()
        Public Property BeginTime As DateTime = DateTime.Today
        Public Property DueTime As DateTime = DateTime.Today.AddDays(7)
        ''' <summary>
        ''' NotReady is 1, the same number as KWSAssignmentStatusType.Future, which is
        ''' KWSAssignment's default.
        ''' </summary>
        Public Property Status As LORNETIXAssignmentStatusType = LORNETIXAssignmentStatusType.NotReady
        Public Property AssignmentHistory As New KWSHistory()

        ''' <summary>
        ''' Every field except ResponseDocumentID is copied, because LORNETIXAssignment has no field
        ''' for it. AssignmentHistory is shared by reference.
        ''' </summary>
        Public Shared Widening Operator CType(a As KWSAssignment) As LORNETIXAssignment
            If a Is Nothing Then Return Nothing
            ' Status maps by number. Future and ASSIGNED (1) become NotReady, and Completed and
            ' Confirmed (5) become Completed.
            Return New LORNETIXAssignment With {.AssignmentID = a.AssignmentID, .TaskID = a.TaskID, .StudentID = a.StudentID, .ClassID = a.ClassID,
                .BeginTime = a.BeginTime, .DueTime = a.DueTime, .Status = CType(CInt(a.Status), LORNETIXAssignmentStatusType), .AssignmentHistory = a.AssignmentHistory}
        End Operator

        ''' <summary>
        ''' The KWSAssignment built here keeps ResponseDocumentID at its default Guid.Empty string,
        ''' so a response document recorded on the original assignment is not carried back.
        ''' </summary>
        Public Shared Widening Operator CType(a As LORNETIXAssignment) As KWSAssignment
            If a Is Nothing Then Return Nothing
            Return New KWSAssignment With {.AssignmentID = a.AssignmentID, .TaskID = a.TaskID, .StudentID = a.StudentID, .ClassID = a.ClassID,
                .BeginTime = a.BeginTime, .DueTime = a.DueTime, .Status = CType(CInt(a.Status), KWSAssignmentStatusType), .AssignmentHistory = a.AssignmentHistory}
        End Operator
    End Class

    ''' <summary>A document's question map (ID and document only; the questions stay in KWSQuestionMap).</summary>
    <Serializable>
    Public Class LORNETIXQuestionMap
        Public Property QuestionMapID As String = Guid.Empty.ToString()
        Public Property DocumentID As String = Guid.Empty.ToString()

        ''' <summary>
        ''' Only the two IDs are copied and the Questions array is dropped. This class converts in
        ''' this direction only.
        ''' </summary>
        Public Shared Widening Operator CType(m As KWSQuestionMap) As LORNETIXQuestionMap
            If m Is Nothing Then Return Nothing
            Return New LORNETIXQuestionMap With {.QuestionMapID = m.QuestionMapID, .DocumentID = m.DocumentID}
        End Operator
    End Class
End Namespace
