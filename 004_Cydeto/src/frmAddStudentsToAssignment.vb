' Dialog that collects a start date, a due date, a class and one or more students, and returns
' them to its caller. The caller must create the six public output lists before Add is clicked,
' because cmdAdd_Click clears and refills them. Both dates are snapped to whole days, starting at
' 00:00:01 and ending at 23:59:59. The CloseUp handlers keep the two pickers consistent while the
' user edits, and Add checks them again. Enter, hover and click handlers pass message numbers to
' SpeakButton.
Imports KWSClasses

Public Class frmAddStudentsToAssignment

    ''' <summary>
    ''' Pairs an ID with its display text. Its list index matches the row index in the matching
    ''' control.
    ''' </summary>
    Public Structure IdName
        Dim ID As Guid
        Dim Name As String
    End Structure


    Private curSize As Size
    Private studentInfo() As KWSClasses.KWSUser
    Private classInfo() As KWSClasses.KWSClass
    Private tID As Guid
    ''' <summary>
    ''' Indexed by cbClass.SelectedIndex when building the output.
    ''' </summary>
    Private classListDict As List(Of IdName)
    ''' <summary>
    ''' Indexed by lbStudentList.SelectedIndices, so its order must match the list box rows.
    ''' </summary>
    Private stuListDict As List(Of IdName)

    'public variables for input and output
    Public existingStudents As List(Of Guid)

    ''' <summary>
    ''' The output lists are parallel: index i in each of them describes the i-th selected student.
    ''' </summary>
    Public outputStudentName As List(Of String)
    Public outputStudentId As List(Of Guid)
    Public outputClassName As List(Of String)
    Public outputClassId As List(Of Guid)
    Public outputBDate As List(Of Date)
    Public outputDDate As List(Of Date)

    Public Sub New()
        InitializeComponent()
        AddHandler cbClass.SelectedIndexChanged, AddressOf cbClass_SelectedIndexChanged
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        SpeakButton(GetMsg(1830))

        Dim iRet As Integer
        Dim iClassSelected As Short
        Dim idx As Short

        iClassSelected = cbClass.SelectedIndex

        idx = lbStudentList.SelectedItems.Count
        outputStudentName.Clear()
        outputStudentId.Clear()
        outputClassName.Clear()
        outputClassId.Clear()
        outputBDate.Clear()
        outputDDate.Clear()

        ' Check for due date issues
        Dim tmpDate As Date = DTPAssignmentDue.Value
        ' Due is snapped to 23:59:59 and begin to 00:00:01 of their days before the check. A due
        ' date on the same day as the start therefore passes.
        DTPAssignmentDue.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 23, 59, 59)
        tmpDate = DTPAssignmentBegin.Value
        DTPAssignmentBegin.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 0, 0, 1)
        ' On failure DialogResult is left unset, so the dialog stays open with the corrected times
        ' shown.
        If DTPAssignmentDue.Value < Date.Now Or DTPAssignmentDue.Value < DTPAssignmentBegin.Value Then
            'This is a simple error, make sure that the due date is correct through out this code
            DALNELIOBox(GetMsg(9816), "", MB_OK, -1, False, 0)
            Exit Sub
        End If

        ' With no students selected the loop is skipped and the dialog still returns OK with empty
        ' lists.
        For i As Short = 0 To idx - 1
            ' SelectedIndices(i) and SelectedItems(i) refer to the same row, so name and ID stay
            ' paired.
            iRet = lbStudentList.SelectedIndices(i)

            outputStudentName.Add(lbStudentList.SelectedItems(i).ToString())
            outputStudentId.Add(stuListDict.Item(iRet).ID)
            outputClassName.Add(cbClass.SelectedItem.ToString())
            outputClassId.Add(classListDict.Item(iClassSelected).ID)
            outputBDate.Add(DTPAssignmentBegin.Value)
            outputDDate.Add(DTPAssignmentDue.Value)

        Next

        ' Setting DialogResult closes a modal form and returns OK to ShowDialog.
        Me.DialogResult = Windows.Forms.DialogResult.OK

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        SpeakButton(GetMsg(1012))
        HelpTopic("dboxes/assignment_menu/db_assignment_add_student")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        SpeakButton(GetMsg(1011))
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub LoadDesignerText()
        Me.Text = GetMsg(9880)
        cmdAdd.Text = GetMsg(1008)
        cmdCancel.Text = GetMsg(1001)
        cmdHelp.Text = GetMsg(1002)
        lbClass.Text = GetMsg(9624) & ":"
        lbAssignmentBegins.Text = GetMsg(9794) & ":"
        lbAssignmentDue.Text = GetMsg(9795) & ":"
        RepositionControls(Me)
    End Sub

    Private Sub frmAddStudentsToAssignment_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim dY As Integer
        Dim dX As Integer
        Dim centerPosition As Integer
        ' curSize holds the size from the previous call, so dY and dX are only the change since
        ' then.
        dY = Size.Height - curSize.Height
        dX = Size.Width - curSize.Width

        If dY = 0 And dX = 0 Then
            Exit Sub
        End If
        'Move buttons and resize student list

        centerPosition = ((Size.Width - 163) / 2) - 114

        With lbStudentList
            .Height = .Height + dY
            .Width = .Width + dX
        End With

        cmdCancel.Left = cmdAdd.Right + centerPosition
        curSize = Size
    End Sub

    Private Sub cbClass_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbClass.Enter
        SpeakButton(GetMsg(9624) & cbClass.Text)
    End Sub

    Private Sub DTPAssignmentBegin_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAssignmentBegin.Enter
        SpeakButton(GetMsg(9794) & DTPAssignmentBegin.Value.ToString)
    End Sub

    Private Sub DTPAssignmentDue_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAssignmentDue.Enter
        SpeakButton(GetMsg(9795) & DTPAssignmentDue.Value.ToString)
    End Sub

    Private Sub cmdAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Enter
        SpeakButton(GetMsg(1830))
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        SpeakButton(GetMsg(1012))
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011))
    End Sub

    Private Sub DTPAssignmentBegin_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAssignmentBegin.CloseUp
        Dim tmpDate As Date = DTPAssignmentBegin.Value
        ' Compares against the unsnapped begin value. For example, begin 10 May 15:00 with due 10
        ' May 12:00 moves due to 10 May 23:59:59.
        If DTPAssignmentDue.Value < DTPAssignmentBegin.Value Then
            DTPAssignmentDue.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 23, 59, 59)
        End If
        DTPAssignmentBegin.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 0, 0, 1)
    End Sub

    Private Sub DTPAssignmentDue_CloseUp(ByVal sender As Object, ByVal e As System.EventArgs) Handles DTPAssignmentDue.CloseUp
        Dim tmpDate As Date = DTPAssignmentDue.Value
        ' A begin date in the past with a due date in the past sets due to the end of today.
        ' Otherwise due keeps the day the user picked.
        If DTPAssignmentBegin.Value < Now() Then
            If DTPAssignmentDue.Value < Now() Then
                tmpDate = Now()
            End If
        ElseIf DTPAssignmentDue.Value < DTPAssignmentBegin.Value Then
            If DTPAssignmentDue.Value > Now() Then
                tmpDate = DTPAssignmentDue.Value
                ' Example: now is 1 June, begin is 5 June, due is picked as 3 June. Begin becomes
                ' 3 June 00:00:01 and due becomes 3 June 23:59:59.
                DTPAssignmentBegin.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 0, 0, 1)
            Else
                tmpDate = DTPAssignmentBegin.Value
            End If
        End If
        ' Every path ends by snapping due to 23:59:59 of the chosen day.
        DTPAssignmentDue.Value = New Date(tmpDate.Year, tmpDate.Month, tmpDate.Day, 23, 59, 59)
    End Sub

    Private Sub cmdAdd_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.MouseHover
        ' Hover passes the same message as focus and click, so each way of reaching the button
        ' gives the same cue.
        SpeakButton(GetMsg(1830))
    End Sub

    Private Sub cmdCancel_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.MouseHover
        SpeakButton(GetMsg(1011))
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        SpeakButton(GetMsg(1012))
    End Sub
End Class
