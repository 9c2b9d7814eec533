''' <summary>
''' Lists students' assignment requests in a grid and lets the user answer the selected one in
''' frmAssignmentLogEntry. Each grid row is expected to carry a studentAssignment in its Tag.
''' Buttons and cells are read aloud through ttsModule when clicked, focused or hovered. The resize
''' handler grows the grid and spreads the width change across its columns.
''' </summary>
Public Class frmRequestDetails
    Structure studentAssignment
        Dim aInfo As KWSClasses.KWSAssignment
        Dim sID As System.Guid                  'Student Internal ID
        Dim sName As String                     'Student Name
    End Structure

    Public inputAssignments() As KWSClasses.KWSAssignment

    Private Sub cmdAnswer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAnswer.Click

        Call ttsModule.SpeakButton(GetMsg(10018))

        If dgvRequests.SelectedRows.Count = 0 Then Exit Sub
        Dim selRow As Int32 = dgvRequests.SelectedRows(0).Index
        ' The row's Tag is read as a studentAssignment, so every row must have been tagged with
        ' one.
        Dim selSAsgn As studentAssignment = dgvRequests.Rows(selRow).Tag

        Dim frmResp As frmAssignmentLogEntry = New frmAssignmentLogEntry

        ' The assignment ID is converted to a Guid for the log entry form, along with the
        ' student's name and internal ID.
        frmResp.SetInputs(New System.Guid(selSAsgn.aInfo.AssignmentID), selSAsgn.sName, selSAsgn.sID, "", True)

        If frmResp.ShowDialog() = Windows.Forms.DialogResult.OK Then

            'Remove row
            If frmResp.outputComments <> "" Then
                ' The request leaves the list only when the response dialog returns OK with
                ' non-empty comments; an OK with blank comments keeps the row.
                dgvRequests.Rows.RemoveAt(selRow)
            End If
        End If
        ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is released
        ' here after its output has been read.
        frmResp.Dispose()


    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Call ttsModule.SpeakButton(GetMsg(9645))

        Me.Close()
    End Sub

    Public Sub GetInputs(ByVal assignmentArr() As KWSClasses.KWSAssignment)
        ReDim inputAssignments(assignmentArr.Length - 1)
        ' The caller's array reference is stored, so later changes to that array's elements show
        ' up here.
        inputAssignments = assignmentArr
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(9786)
        dgvRequests.Columns(0).HeaderText = GetMsg(7562)            'Name
        dgvRequests.Columns(1).HeaderText = GetMsg(9803)            'Request

        Me.cmdAnswer.Text = GetMsg(9796) + "..."                    'Answer Request...
        Me.cmdBack.Text = GetMsg(9643)                              'Back to list

        RepositionControls(Me)
    End Sub

    ''' <summary>
    ''' The last outer window size seen; each resize is measured as a difference from it.
    ''' </summary>
    Private curSize As System.Drawing.Size
    Private Sub frmRequestDetails_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim hDiff As Int32 = Me.Size.Height - curSize.Height
        Dim wDiff As Int32 = Me.Size.Width - curSize.Width

        Me.dgvRequests.Width += wDiff
        Me.dgvRequests.Height += hDiff

        For y As Int16 = 0 To (Me.dgvRequests.Columns.Count - 1)
            ' The width change is split evenly and the result rounded to an integer, e.g. 90
            ' pixels over 3 columns adds 30 to each, and 100 over 3 adds 33 to each.
            Me.dgvRequests.Columns(y).Width += wDiff / Me.dgvRequests.Columns.Count
        Next

        curSize = Me.Size

    End Sub

    Private Sub dgvRequests_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvRequests.CellEnter
        ' Both checks skip empty cells and the moment when no cell is current, so only real text
        ' is spoken.
        If Not dgvRequests.CurrentCell Is Nothing AndAlso Not dgvRequests.CurrentCell.Value Is Nothing Then
            Call ttsModule.SpeakButton(dgvRequests.CurrentCell.Value.ToString)
        End If
    End Sub

    ''' <summary>
    ''' The focus and hover handlers speak the same messages as the clicks, so keyboard and mouse
    ''' users hear each button's action before using it.
    ''' </summary>
    Private Sub cmdAnswer_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnswer.Enter
        Call ttsModule.SpeakButton(GetMsg(10018))
    End Sub

    Private Sub cmdBack_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Enter
        Call ttsModule.SpeakButton(GetMsg(9645))
    End Sub

    Private Sub cmdAnswer_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAnswer.MouseHover
        Call ttsModule.SpeakButton(GetMsg(10018))
    End Sub

    Private Sub cmdBack_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.MouseHover
        Call ttsModule.SpeakButton(GetMsg(9645))
    End Sub
End Class
