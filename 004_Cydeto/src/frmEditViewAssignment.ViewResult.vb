Option Strict Off
Option Explicit On

Partial Public Class frmEditViewAssignment

    ''' <summary>
    ''' Opens the selected student's result read-only: the response document when the assignment
    ''' has one, else the task's documents in view-result mode (with that student's answers).
    ''' </summary>
    Private Sub cmdViewResult_Click(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrHandler
        ' The button is spoken before the selection is checked, so it is heard even when no row is
        ' selected.
        Call ttsModule.SpeakButton(LocaleModule.GetMsg(9797))
        If DGVStudentInfo.SelectedRows.Count = 0 Then Exit Sub
        ' Only the first selected row counts; its Tag is read as the StuAssignInfo holding the
        ' assignment ID.
        Dim sInfo As StuAssignInfo = DGVStudentInfo.SelectedRows.Item(0).Tag
        Dim theAssignment As KWSClasses.KWSAssignment = KWSFindAssignmentByAssignmentID(sInfo.aID)
        If theAssignment Is Nothing Then Exit Sub
        Dim student As KWSClasses.KWSUser = KWSFindUser(theAssignment.StudentID)
        ' The user's login when the user is found, else the name held in the row.
        Dim studentName As String = If(student Is Nothing, sInfo.sName, student.Login)

        Dim urls As New List(Of String)
        ' The response document comes first; the task's documents are used only when it yields no
        ' URL (invalid ID, not found, or empty URL).
        If KWSClasses.KWSUtilities.IsValidId(theAssignment.ResponseDocumentID) Then
            Dim d As KWSClasses.KWSDocInfo = KWSFindDocumentByID(theAssignment.ResponseDocumentID)
            If d IsNot Nothing AndAlso d.URL <> "" Then urls.Add(d.URL)
        End If
        If urls.Count = 0 Then
            Dim task As KWSClasses.KWSTask = KWSFindTask(theAssignment.TaskID)
            If task IsNot Nothing AndAlso task.DocumentIDs IsNot Nothing Then
                Dim docs As KWSClasses.KWSDocInfo() = KWSFindDocuments(task.DocumentIDs)
                If docs IsNot Nothing Then
                    For Each d As KWSClasses.KWSDocInfo In docs
                        If d IsNot Nothing AndAlso d.URL <> "" Then urls.Add(d.URL)
                    Next
                End If
            End If
        End If

        For Each url As String In urls
            ' Each URL opens as its own document; after a successful open the active document gets
            ' the assignment, and a tag of 0 or less is skipped.
            If OpenFileFromNetLibrary(url, studentName, True, True, True) Then
                Dim tag As Short = ActiveDocumentTag()
                If tag > 0 Then Document(tag).reviewAssignment = theAssignment
            End If
        Next
        Exit Sub
ErrHandler:
        ' No Resume follows, so after the assert the handler ends the click.
        Assert(False, "frmEditViewAssignment::cmdViewResult_Click()")
    End Sub

End Class
