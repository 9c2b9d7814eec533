Namespace KWSClasses
    ''' <summary>A published document (kept in the universal library at URL) that tasks hand out and students hand in.</summary>
    <Serializable>
    Public Class KWSDocInfo
        Public Property DocumentID As String = Guid.Empty.ToString()
        Public Property OwnerID As String = Guid.Empty.ToString()
        Public Property Title As String = ""
        Public Property Description As String = ""
        Public Property URL As String = ""
        Public Property Tags As String()
        Public Property Published As Boolean
        Public Property DocHistory As New KWSHistory()

        Public Overrides Function ToString() As String
            Return Title
        End Function
    End Class

    ''' <summary>The questions of a document, each at a note (Sequence packs page and note).</summary>
    <Serializable>
    Public Class KWSQuestionMap
        Public Property QuestionMapID As String = Guid.Empty.ToString()
        Public Property DocumentID As String = Guid.Empty.ToString()
        Public Property Questions As KWSQuestion() = New KWSQuestion() {}
    End Class

    <Serializable>
    Public Class KWSQuestion
        Public Property Sequence As Integer
        Public Property Question As String = ""
        Public Property Answer As String = ""
    End Class
End Namespace
