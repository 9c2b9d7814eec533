Namespace KWSClasses
    ''' <summary>A task a teacher sets: title, description, tags, its documents and what the students hand in.</summary>
    <Serializable>
    Public Class KWSTask
        Public Property TaskID As String = Guid.Empty.ToString()
        Public Property AuthorID As String = Guid.Empty.ToString()
        Public Property Title As String = ""
        Public Property Description As String = ""
        Public Property Tags As String()
        ''' <summary>The task's documents (KWSDocInfo.DocumentID), in order.</summary>
        Public Property DocumentIDs As String()
        ''' <summary>The question map the answers go to (KWSQuestionMap.QuestionMapID).</summary>
        Public Property QuestionMapID As String = Guid.Empty.ToString()
        Public Property ExpectedResponseType As KWSTaskTypeExpectedResponseType = KWSTaskTypeExpectedResponseType.None
        Public Property State As KWSTaskTypeState = KWSTaskTypeState.Future
        Public Property TaskHistory As New KWSHistory()

        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class
End Namespace
