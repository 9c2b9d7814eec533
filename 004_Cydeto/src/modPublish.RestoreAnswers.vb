Option Strict Off
Option Explicit On

Partial Module modPublish

    ''' <summary>
    ''' Puts the answers kept in a question map back into the document's scoreable notes (bubble
    ''' notes keep their question and get the answer; text notes get the text), as GetQuestionMap
    ''' read them. Used when publishing is abandoned after answers were cleared.
    ''' </summary>
    Public Sub RestoreAllAnswers(ByVal docTag As Short, ByVal qm As KWSClasses.KWSQuestionMap)
        On Error GoTo ErrHandler
        If docTag <= 0 OrElse qm Is Nothing OrElse qm.Questions Is Nothing Then Exit Sub
        Dim thisDoc As frmChildDoc = Document(docTag)
        For Each q As KWSClasses.KWSQuestion In qm.Questions
            Dim noteID, pageNum As Short
            UnpackSequenceToNote(q.Sequence, noteID, pageNum)
            For idx As Integer = 1 To thisDoc.GetNumNotesTemp()
                If thisDoc.GetNoteIdentTemp(idx) <> noteID Then Continue For
                If thisDoc.GetNoteTypeTemp(idx) = NoteType.BubbleNote Then
                    Dim failure As String = ""
                    Dim bNote As BubbleNote = DecodeBubbleNote(thisDoc.GetNoteTextTemp(idx), failure)
                    If bNote IsNot Nothing Then
                        bNote.strAnswer = If(q.Answer, "")
                        thisDoc.SetNoteTextTemp(idx, EncodeBubbleNote(bNote))
                    End If
                Else
                    thisDoc.SetNoteTextTemp(idx, If(q.Answer, ""))
                End If
                Exit For
            Next
        Next
        thisDoc.MarkDirty()
        Exit Sub
ErrHandler:
        Assert(False, "modPublish::RestoreAllAnswers()")
        Resume Next
    End Sub

End Module
