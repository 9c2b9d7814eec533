Option Strict Off
Option Explicit On

Partial Public Class frmAssignmentPal

    ''' <summary>
    ''' Shows the student's response document: the open one, else the library copy of entry Idx, else
    ''' a new blank document that becomes the assignment's response document.
    ''' </summary>
    Private Sub LoadResponseDoc(ByVal Idx As Integer)
        On Error GoTo ErrHandler
        ' Idx must be a valid index into gKWSADocs; otherwise nothing happens.
        If Idx < 0 OrElse gKWSADocs Is Nothing OrElse Idx > UBound(gKWSADocs) Then Exit Sub

        ' A response document that is already open takes priority and is only brought forward.
        Dim nOpen As Integer = OpenResponseDocIndex()
        If nOpen > 0 Then
            Document(nOpen).Activate()
            Document(nOpen).BringToFront()
            Exit Sub
        End If

        ' An entry that already holds a valid document ID is opened from the library instead of a
        ' new document being created.
        If gKWSADocs(Idx) IsNot Nothing AndAlso KWSClasses.KWSUtilities.IsValidId(gKWSADocs(Idx).DocumentID) Then
            OpenIfNotOpenAlready(Idx)
            Exit Sub
        End If

        ' A tag of zero or less means no document could be made.
        Dim tag As Short = NewTextFile()
        If tag <= 0 Then Exit Sub
        Dim aGuid As New Guid(gKWSAssignment.AssignmentID)
        ' The new GUID is the document's ID and also names its response and markup files.
        Dim dGuid As Guid = Guid.NewGuid()
        With Document(tag)
            .bIsStudentResponseDoc = True
            .AssignmentID = aGuid
            .ULDocumentID = dGuid
            .AssignmentDocIndex = Idx
            .ULResponseFileName = NewResponseDocPath(dGuid, aGuid)
            .ULMarkupFileName = MarkupDocPath(dGuid, aGuid)
        End With
        If gKWSADocs(Idx) Is Nothing Then gKWSADocs(Idx) = New KWSClasses.KWSDocInfo
        ' The new ID is stored in the assignment's entry, creating the entry if it is missing.
        gKWSADocs(Idx).DocumentID = dGuid.ToString()
        bResponseDocOpen = True
        KWSLogDataPoint(KWSClasses.KWSStudentDataPointsEnum.KWSResponseDocumentCreated, Document(tag).ULResponseFileName)
        Exit Sub
' There is no Resume here, so an error ends the sub after the assert, even if the document was
' already made.
ErrHandler:
        Assert(False, "frmAssignmentPal::LoadResponseDoc()")
    End Sub

End Class
