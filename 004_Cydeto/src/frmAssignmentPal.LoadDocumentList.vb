Option Explicit On

Partial Public Class frmAssignmentPal

    ''' <summary>
    ''' Attached in New. Loads the captions and fills the document list from ADocTitles, one entry
    ''' per title at the same index; the response document (an empty title) gets the stock name,
    ''' which is what tsbDocList_DropDownItemClicked looks for.
    ''' </summary>
    Private Sub frmAssignmentPal_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error GoTo ErrHandler

        LoadDesignerText()

        ' Without titles from the caller, they come from the assignment's documents; the response
        ' document's title is left empty.
        If ADocTitles Is Nothing AndAlso gKWSADocs IsNot Nothing Then
            Dim titles As New List(Of String)
            For Each aDoc In gKWSADocs
                If titles.Count = gKWSAResponseDocIndex Then
                    titles.Add(String.Empty)
                Else
                    titles.Add(aDoc.Title)
                End If
            Next
            ADocTitles = titles.ToArray()
        End If

        tsbDocList.DropDownItems.Clear()
        If ADocTitles IsNot Nothing Then
            For Each title As String In ADocTitles
                If String.IsNullOrEmpty(title) Then
                    tsbDocList.DropDownItems.Add(GetMsg(MsgNums.ResponseDocumentName))
                Else
                    tsbDocList.DropDownItems.Add(title)
                End If
            Next
        End If

        ' The palette floats over the documents it works on.
        Me.TopMost = True
        Exit Sub

ErrHandler:
        Assert(False, "frmAssignmentPal::frmAssignmentPal_Load()")
        Resume Next
    End Sub

End Class
