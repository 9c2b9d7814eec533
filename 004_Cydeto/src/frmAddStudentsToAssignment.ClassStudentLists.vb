Option Strict Off
Option Explicit On

Imports KWSClasses

Partial Public Class frmAddStudentsToAssignment

    ''' <summary>Display name of a student: first and last name, else the display user name, else the login.</summary>
    Friend Shared Function StudentDisplayName(ByVal u As KWSUser) As String
        If u Is Nothing Then Return ""
        ' Trim removes the joining space, so when both names are empty the result is "" and the
        ' next fallback is used; with FirstName "Ana" and LastName "" the name is "Ana".
        Dim name As String = Trim(u.FirstName & " " & u.LastName)
        If name = "" Then name = u.DisplayUsername
        If name = "" Then name = u.Login
        Return name
    End Function

    ''' <summary>Fills the class list with the teacher's classes; the first one is selected.</summary>
    Private Sub frmAddStudentsToAssignment_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        ' Both lists are rebuilt on every load. classListDict, the cbClass items and classInfo are
        ' filled in the same order, so one index refers to the same class in all three.
        classListDict = New List(Of IdName)
        stuListDict = New List(Of IdName)
        cbClass.Items.Clear()
        ' The classes come from the web licence's user, and classInfo keeps them for the student
        ' lookup when the class changes.
        classInfo = KWSA.FindClasses(WebLic.GetWebLicUserID())
        If classInfo IsNot Nothing Then
            For Each c As KWSClass In classInfo
                classListDict.Add(New IdName With {.ID = New Guid(c.ClassID), .Name = c.Name})
                cbClass.Items.Add(c.Name)
            Next
        End If
        If cbClass.Items.Count > 0 Then cbClass.SelectedIndex = 0
        Exit Sub
ErrHandler:
        Assert(False, "frmAddStudentsToAssignment::Load()")
        Resume Next
    End Sub

    ''' <summary>Lists the students of the chosen class, less those already in the assignment.</summary>
    Private Sub cbClass_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
        On Error GoTo ErrHandler
        ' Clearing comes first, so any early Exit Sub below leaves an empty list rather than the
        ' previous class's students.
        lbStudentList.Items.Clear()
        stuListDict = New List(Of IdName)
        Dim idx As Integer = cbClass.SelectedIndex
        ' cbClass.SelectedIndex is used directly as an index into classInfo. This relies on Load
        ' having added the combo items in classInfo order.
        If idx < 0 OrElse classInfo Is Nothing OrElse idx > UBound(classInfo) Then Exit Sub
        Dim ids As String() = classInfo(idx).StudentIDs
        If ids Is Nothing OrElse ids.Length = 0 Then Exit Sub
        studentInfo = KWSFindUsers(ids)
        If studentInfo Is Nothing Then Exit Sub
        For Each u As KWSUser In studentInfo
            If u Is Nothing Then Continue For
            Dim id As New Guid(u.UserID)
            ' Students already in the assignment are left out, so they cannot be offered again.
            If existingStudents IsNot Nothing AndAlso existingStudents.Contains(id) Then Continue For
            Dim name As String = StudentDisplayName(u)
            ' stuListDict and lbStudentList get their entries together, so a list box index also
            ' finds the student's ID.
            stuListDict.Add(New IdName With {.ID = id, .Name = name})
            lbStudentList.Items.Add(name)
        Next
        Exit Sub
ErrHandler:
        Assert(False, "frmAddStudentsToAssignment::cbClass_SelectedIndexChanged()")
        Resume Next
    End Sub

End Class
