Namespace KWSClasses
    ''' <summary>A task handed to one student of a class, with begin and due times and a status.</summary>
    <Serializable>
    Public Class KWSAssignment
        Public Property AssignmentID As String = Guid.Empty.ToString()
        Public Property TaskID As String = Guid.Empty.ToString()
        Public Property StudentID As String = Guid.Empty.ToString()
        Public Property ClassID As String = Guid.Empty.ToString()
        Public Property BeginTime As DateTime = DateTime.Today
        Public Property DueTime As DateTime = DateTime.Today.AddDays(7)
        Public Property Status As KWSAssignmentStatusType = KWSAssignmentStatusType.Future
        ''' <summary>The document the student hands in (KWSDocInfo.DocumentID); Guid.Empty while there is none.</summary>
        Public Property ResponseDocumentID As String = Guid.Empty.ToString()
        Public Property AssignmentHistory As New KWSHistory()
    End Class

    ''' <summary>One entry in an assignment's log: a student's request or the teacher's reply.</summary>
    <Serializable>
    Public Class KWSAssignmentLog
        Public Property AssignmentLogID As String = Guid.Empty.ToString()
        Public Property AssignmentID As String = Guid.Empty.ToString()
        Public Property AuthorID As String = Guid.Empty.ToString()
        Public Property Comments As String = ""
        Public Property CreatedTime As DateTime = DateTime.Now

        Public Sub New()
        End Sub

        Public Sub New(assignmentLogID As String, assignmentID As String, authorID As String, comments As String)
            Me.AssignmentLogID = assignmentLogID
            Me.AssignmentID = assignmentID
            Me.AuthorID = authorID
            Me.Comments = comments
            Me.CreatedTime = DateTime.Now
        End Sub
    End Class
End Namespace
