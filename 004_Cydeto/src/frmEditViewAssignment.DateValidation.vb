Option Strict Off
Option Explicit On

Partial Public Class frmEditViewAssignment

    ''' <summary>
    ''' The date picker over a begin (column 5) or due (column 6) cell was left: the date is taken
    ''' into the student's row when begin stays on or before due, else the row keeps its date.
    ''' </summary>
    Private Sub ValidateDTChanges()
        If Not editingTime Then Exit Sub
        editingTime = False
        dtPicker.Visible = False
        If editingRowIdx < 0 OrElse editingRowIdx >= DGVStudentInfo.Rows.Count Then Exit Sub
        Dim stuInfo As StuAssignInfo = DGVStudentInfo.Rows.Item(editingRowIdx).Tag
        Dim newDate As Date = dtPicker.Value
        If Not AssignmentDatesValid(editingColumnIdx, newDate, stuInfo.bTime, stuInfo.dTime) Then
            Beep()
            Exit Sub
        End If
        If editingColumnIdx = 5 Then
            stuInfo.bTime = newDate
        ElseIf editingColumnIdx = 6 Then
            stuInfo.dTime = newDate
        Else
            Exit Sub
        End If
        DGVStudentInfo.Rows.Item(editingRowIdx).Tag = stuInfo
        DGVStudentInfo.Item(editingColumnIdx, editingRowIdx).Value = newDate.ToShortDateString()
    End Sub

    ''' <summary>A new begin date (column 5) may not fall after the due date, a new due date (column 6) not before the begin date (days compared).</summary>
    Friend Shared Function AssignmentDatesValid(ByVal column As Integer, ByVal newDate As Date, ByVal beginTime As Date, ByVal dueTime As Date) As Boolean
        Select Case column
            Case 5 : Return newDate.Date <= dueTime.Date
            Case 6 : Return newDate.Date >= beginTime.Date
            Case Else : Return False
        End Select
    End Function

End Class
