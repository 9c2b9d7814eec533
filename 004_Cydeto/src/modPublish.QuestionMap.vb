Option Strict Off
Option Explicit On

Imports KWSClasses

Partial Module modPublish

    ''' <summary>
    ''' The question map of a document: one question per scoreable note (bTextToo: text notes and
    ''' open bubble notes too), in page order, each keyed by its packed note position and holding
    ''' the note's answer; the question text is filled in by the teacher.
    ''' </summary>
    Public Function GetQuestionMap(ByVal docTag As Short, ByVal bTextToo As Boolean) As KWSQuestionMap
        Dim qm As New KWSQuestionMap
        Dim questions As New List(Of KWSQuestion)
        On Error GoTo ErrHandler
        Dim thisDoc As frmChildDoc = Document(docTag)
        Dim pageNum As Short
        Dim lastPage As Short = -1
        Dim lastNote As Short = -1
        Do
            Dim noteID As Short = FindNextScoreableNote(docTag, bTextToo, pageNum, lastPage, lastNote, True)
            If noteID <= 0 Then Exit Do
            Dim answer As String = ""
            ' FindNextScoreableNote leaves the found note's page loaded in the temporary note list.
            For idx As Integer = 1 To thisDoc.GetNumNotesTemp()
                If thisDoc.GetNoteIdentTemp(idx) = noteID Then
                    Dim txt As String = thisDoc.GetNoteTextTemp(idx)
                    If thisDoc.GetNoteTypeTemp(idx) = NoteType.BubbleNote Then
                        Dim failure As String = ""
                        Dim bNote As BubbleNote = DecodeBubbleNote(txt, failure)
                        If bNote IsNot Nothing Then answer = bNote.strAnswer
                    Else
                        answer = txt
                    End If
                    Exit For
                End If
            Next
            questions.Add(New KWSQuestion With {.Sequence = PackSequenceFromNote(noteID, pageNum), .Question = "", .Answer = If(answer, "")})
            lastPage = pageNum
            lastNote = noteID
        Loop While questions.Count < 10000
        qm.Questions = questions.ToArray()
        Return qm
ErrHandler:
        Assert(False, "modPublish::GetQuestionMap()")
        qm.Questions = questions.ToArray()
        Return qm
    End Function

    ''' <summary>
    ''' Stamps the published document's record with its owner and authorship: the signed-in user,
    ''' now.
    ''' </summary>
    Public Sub GetCoverageStats(ByVal docInfo As KWSDocInfo, ByVal docTag As Short, ByVal bHasQuestions As Boolean, ByVal bTextToo As Boolean)
        If docInfo Is Nothing Then Exit Sub
        Dim userId As String = If(String.IsNullOrEmpty(gKWSUserId), Guid.Empty.ToString(), gKWSUserId)
        docInfo.OwnerID = userId
        If docInfo.DocHistory Is Nothing Then docInfo.DocHistory = New KWSHistory
        docInfo.DocHistory.CreatedAuthorID = userId
        docInfo.DocHistory.CreatedTime = DateTime.Now
        docInfo.DocHistory.Touch(userId)
    End Sub

End Module
