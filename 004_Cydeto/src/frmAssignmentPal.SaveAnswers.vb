Option Strict Off
Option Explicit On

Partial Public Class frmAssignmentPal

    ''' <summary>
    ''' Keeps the student's answers of the response document with the assignment's results: one
    ''' assignment log entry holding each scoreable note's answer, one line per question
    ''' ("page.note: answer").
    ''' </summary>
    Private Sub SaveAnswersToVPORT(ByVal docIndex As Short)
        On Error GoTo ErrorHandler
        If docIndex <= 0 OrElse gKWSAssignment Is Nothing Then Exit Sub
        Dim qm As KWSClasses.KWSQuestionMap = GetQuestionMap(docIndex, True)
        If qm Is Nothing OrElse qm.Questions Is Nothing OrElse qm.Questions.Length = 0 Then Exit Sub
        Dim entry As New KWSClasses.KWSAssignmentLog(Guid.NewGuid().ToString(), gKWSAssignment.AssignmentID, _
                                                     WebLic.GetWebLicUserID.ToString(), AnswersAsText(qm))
        If Not KWSSaveAssignmentLog(entry) Then DALNELIOBox(GetMsg(MsgNums.AdamAssignmentSaveFail), "NADANADA", MB_OK)
        Exit Sub
ErrorHandler:
        Assert(False, "frmAssignmentPal::SaveAnswersToVPORT()")
    End Sub

    ''' <summary>The answers of a question map as lines "page.note: answer", in map order.</summary>
    Friend Shared Function AnswersAsText(ByVal qm As KWSClasses.KWSQuestionMap) As String
        Dim sb As New System.Text.StringBuilder()
        If qm Is Nothing OrElse qm.Questions Is Nothing Then Return ""
        For Each q As KWSClasses.KWSQuestion In qm.Questions
            Dim noteID, pageNum As Short
            UnpackSequenceToNote(q.Sequence, noteID, pageNum)
            sb.Append(pageNum).Append("."c).Append(noteID).Append(": ").Append(If(q.Answer, "").Replace(vbCrLf, " ").Replace(vbLf, " ")).Append(vbCrLf)
        Next
        Return sb.ToString()
    End Function

End Class
