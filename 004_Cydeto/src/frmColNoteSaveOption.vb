''' <summary>
''' Modal prompt that asks how to save a column note. The caller reads DialogResult: OK means
''' replace, Yes means append and Cancel means cancel. On load, the captions come from GetMsg, and
''' InjectBoundsIntoWinForm is then applied to the form.
''' </summary>
Public Class frmColNoteSaveOption
    Private Sub cmdReplace_Click(sender As System.Object, e As System.EventArgs) Handles cmdReplace.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdAppend_Click(sender As System.Object, e As System.EventArgs) Handles cmdAppend.Click
        ' Append is reported as Yes, not as a custom value, so callers must test for Yes
        ' separately from OK.
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub LoadDesignerText()
        labelSaveOption.Text = GetMsg(MsgIDs.MSG_SAVECOLNOTEOPTION_LABEL)
        cmdReplace.Text = GetMsg(MsgIDs.MSG_SAVECOLNOTEOPTION_REPLACE)
        cmdAppend.Text = GetMsg(MsgIDs.MSG_SAVECOLNOTEOPTION_APPEND)
        cmdCancel.Text = GetMsg(MsgIDs.MSG_CANCEL)
        Me.Text = GetMsg(MsgIDs.MSG_SAVECOLNOTEOPTION_SAVEOPTIONS)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmColNoteSaveOption_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
    End Sub
End Class
