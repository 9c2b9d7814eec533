Namespace KWSClasses
    ''' <summary>Who made and last changed a task, assignment or document, and when (TaskHistory, AssignmentHistory, DocHistory).</summary>
    <Serializable>
    Public Class KWSHistory
        Public Property CreatedAuthorID As String = Guid.Empty.ToString()
        Public Property CreatedTime As DateTime = DateTime.Now
        Public Property LastModifiedAuthorID As String = Guid.Empty.ToString()
        Public Property LastModifiedTime As DateTime = DateTime.Now
        Public Property StatusChangedTime As DateTime = DateTime.Now
        ''' <summary>Assignments only: whether a student's request waits in the log.</summary>
        Public Property LogStatus As KWSAssignmentLogStatusType = KWSAssignmentLogStatusType.None

        ''' <summary>Stamps a change by the given author now.</summary>
        Public Sub Touch(authorId As String)
            LastModifiedAuthorID = If(authorId, Guid.Empty.ToString())
            LastModifiedTime = DateTime.Now
        End Sub
    End Class
End Namespace
