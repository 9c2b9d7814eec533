Option Strict Off
Option Explicit On

Imports LORNETIXClasses

Partial Public Class frmNewAssignment

    ''' <summary>Index in cbResType of a task's expected response (0 is the blank choice).</summary>
    Friend Shared Function ResponseTypeComboIndex(ByVal t As LORNETIXTaskTypeExpectedResponseType) As Integer
        ' Any other value, including one outside these three, maps to 0, the blank choice; for
        ' example, AnswerTypeNewDocument gives 3.
        Select Case t
            Case LORNETIXTaskTypeExpectedResponseType.NoResponse : Return 1
            Case LORNETIXTaskTypeExpectedResponseType.AnswerTypeIncludeAnswers : Return 2
            Case LORNETIXTaskTypeExpectedResponseType.AnswerTypeNewDocument : Return 3
        End Select
        Return 0
    End Function

    ''' <summary>Fills title, description, tags, documents and response type from selectedExistingTask.</summary>
    Private Sub FillNewFormBasedOnSelected()
        On Error GoTo ErrHandler
        ' With no task selected, the fields keep what they already show.
        If selectedExistingTask Is Nothing Then Exit Sub
        With selectedExistingTask
            tbTitle.Text = .Title
            tbDescription.Text = .Description
            tbTags.Text = LORNETIXGetAllTagsAsString(.Tags)
            ' The teacher's tags are fetched only while the combo is empty, so later fills reuse
            ' the first list.
            If cbTags.Items.Count = 0 Then
                Dim allTags As List(Of String) = LORNETIXFindTagsByTeacher(WebLic.GetWebLicUserID, False, True)
                If allTags IsNot Nothing Then
                    For Each s As String In allTags
                        cbTags.Items.Add(s)
                    Next
                End If
            End If

            ' Cleared first so that documents from a previously filled task are not kept.
            docListDict.Clear()
            If .DocumentIDs IsNot Nothing AndAlso .DocumentIDs.Length > 0 Then
                Dim docs As KWSClasses.KWSDocInfo() = KWSFindDocumentsInCorrectOrder(.DocumentIDs)
                For i As Integer = 0 To .DocumentIDs.Length - 1
                    Dim name As String = .DocumentIDs(i)
                    ' Titles are paired with IDs by position. Where docs is Nothing, shorter, or
                    ' holds Nothing at i, the ID text itself is used as the name.
                    If docs IsNot Nothing AndAlso i <= UBound(docs) AndAlso docs(i) IsNot Nothing Then name = docs(i).Title
                    AddDocuments(New Guid(.DocumentIDs(i)), name)
                Next
            End If
            ' This runs even when the task has no documents, so the list is refreshed to empty.
            updateDocList()
            cbResType.SelectedIndex = ResponseTypeComboIndex(.ExpectedResponseType)
        End With
        Exit Sub
ErrHandler:
        Assert(False, "frmNewAssignment::FillNewFormBasedOnSelected()")
        ' Resume Next continues after the failing statement; a malformed document ID, for example,
        ' skips only that document.
        Resume Next
    End Sub

End Class
