Namespace KWSClasses
    ''' <summary>Where an assignment stands for one student. Several names of the same value are the spellings the callers use.</summary>
    Public Enum KWSAssignmentStatusType
        [Nothing] = 0
        ''' <summary>Handed out, not yet confirmed or opened by the student.</summary>
        ASSIGNED = 1
        Future = 1
        ''' <summary>The student has opened it.</summary>
        STARTED = 2
        [New] = 2
        KWSASSIGNMENT_STARTED = 2
        ''' <summary>Being worked on (or returned by the teacher).</summary>
        InProgress = 3
        KWSASSIGNMENT_INPROGRESS = 3
        KWSAssignmentInProgress = 3
        Submitted = 4
        KWSASSIGNMENT_SUBMITTED = 4
        KWSAssignmentSubmitted = 4
        ''' <summary>Finished and accepted.</summary>
        Completed = 5
        Confirmed = 5
        KWSASSIGNMENT_COMPLETED = 5
        ARCHIVED = 6
    End Enum

    ''' <summary>The log of an assignment: 1 = a request from the student waits for the teacher.</summary>
    Public Enum KWSAssignmentLogStatusType
        None = 0
        KWSASSIGNMENTLOG_REQ = 1
        LOADED = 2
    End Enum

    ''' <summary>Whether a task is in the future, current (active) or old (past).</summary>
    Public Enum KWSTaskTypeState
        Future = 0
        KWSTASK_FUTURE = 0
        Active = 1
        KWSTASK_CURRENT = 1
        Past = 2
        KWSTASK_OLD = 2
    End Enum

    ''' <summary>What a student hands in for a task: 0 nothing, 1 answers to the question map, 2 a new document.</summary>
    Public Enum KWSTaskTypeExpectedResponseType
        None = 0
        _kwskTaskNoResponseExpected = 0
        Answers = 1
        KWSAnswerList = 1
        NewDocument = 2
        TypedResponse = 2
        KWSTextDocument = 2
        KWSErNotes = 3
    End Enum

    Public Enum KWSRoleType
        None = 0
        Student = 1
        Teacher = 2
        Administrator = 3
    End Enum

    ''' <summary>Licence a log-in asks for.</summary>
    Public Enum KWSLoginRequestLicenseType
        Read = 0
        Scan = 1
        Braille = 2
    End Enum

    ''' <summary>Data points a student's assignment work logs.</summary>
    Public Enum KWSStudentDataPointsEnum
        KWSAssignmentOpened = 1000
        KWSAnswersLoaded = 1001
        KWSResponseDocumentCreated = 1002
        KWSSaveInProgress = 1003
        KWSAssignmentCompleted = 1004
    End Enum

    ''' <summary>Whose annotations go with a library document copied to several users.</summary>
    Public Enum KWSCopyToMultipleRequestAnnotationType
        None = 0
        Owner = 1
        LoggedInUser = 2
        Destination = 3
    End Enum
End Namespace
