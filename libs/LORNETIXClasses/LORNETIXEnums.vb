Namespace LORNETIXClasses
    ''' <summary>A task's state; the values are those of KWSClasses.KWSTaskTypeState (future, active, past).</summary>
    Public Enum LORNETIXTaskTypeState
        Unassigned = 0
        Assigned = 1
        Past = 2
    End Enum

    ''' <summary>What a student hands in; the values are those of KWSClasses.KWSTaskTypeExpectedResponseType.</summary>
    Public Enum LORNETIXTaskTypeExpectedResponseType
        NoResponse = 0
        AnswerTypeIncludeAnswers = 1
        AnswerTypeNewDocument = 2
    End Enum

    ''' <summary>An assignment's status; the values are those of KWSClasses.KWSAssignmentStatusType.</summary>
    Public Enum LORNETIXAssignmentStatusType
        [Nothing] = 0
        NotReady = 1
        Started = 2
        InProgress = 3
        Submitted = 4
        Completed = 5
        Archived = 6
    End Enum
End Namespace
