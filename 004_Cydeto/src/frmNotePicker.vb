''' <summary>
''' Lets the user choose between a blank table and an existing table for the active document. OK
''' stores the choice in that document's blankTablePicked flag, and Cancel closes without changing
''' it.
''' </summary>
Public Class frmNotePicker

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim tag As Short = ActiveDocumentTag()
        ' Any state other than the blank option being checked, including the existing-table
        ' option, stores False.
        If RadioBlankTable.Checked Then
            Document(tag).blankTablePicked = True
        Else
            Document(tag).blankTablePicked = False
        End If
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub
    Private Sub LoadDesignerText()

        ' Captions come from numbered messages, so the form follows the message table's language.
        RadioBlankTable.Text = GetMsg(6703)
        RadioExistingTable.Text = GetMsg(6704)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        Me.Text = GetMsg(6702)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmNotePicker_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        LoadDesignerText()
    End Sub

End Class
