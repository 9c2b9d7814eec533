''' <summary>
''' Dialog that renames the selected checklist item on frmOptions and can also replace its
''' description. Load copies the current name and description into the dialog. OK writes them back
''' to both the list box and the tempReviewItems entry at the same index. Cancel closes the dialog
''' without making any change.
''' </summary>
Public Class frmRenameChkItem
    Private Sub LoadDesignerText()
        labelRenameItem.Text = GetMsg(8031)
        cmdOKRename.Text = GetMsg(7188)
        cmdCancelRename.Text = GetMsg(1001)
        Label1.Text = GetMsg(8030) 'Description
        Me.Text = GetMsg(7188)
        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmRenameChkItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        Dim itemIndex As Integer = frmOptions.listChkbox.SelectedIndex
        textRenameItem.Text = CStr(frmOptions.listChkbox.Items(itemIndex))
        ' Selecting all the text lets typing replace the old name at once; the Activated handler
        ' then gives this box focus.
        textRenameItem.SelectAll()
        decriptionTextBox.Text = frmOptions.discriptionTextbox.Text
    End Sub

    Private Sub frmRenameChkItem_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        textRenameItem.Focus()
    End Sub

    Private Sub cmdOKRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOKRename.Click
        Dim tempNewItemName As String = Trim(textRenameItem.Text)
        SpeakButton(GetMsg(7188))
        Me.DialogResult = Windows.Forms.DialogResult.OK
        ' DialogResult is OK even when the trimmed name is blank, but in that case nothing is
        ' renamed.
        If Len(tempNewItemName) > 0 Then renameItem()
        Me.Close()
    End Sub

    Private Sub cmdCancelRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancelRename.Click
        SpeakButton(GetMsg(1011))
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub renameItem()
        Dim itemIndex As Integer = frmOptions.listChkbox.SelectedIndex
        Dim tempNewItemName As String = Trim(textRenameItem.Text)
        ' Inserting and then removing at itemIndex + 1 replaces the entry in place: for index 2
        ' the new name goes to 2, the old one shifts to 3 and is removed.
        frmOptions.listChkbox.Items.Insert(itemIndex, tempNewItemName)
        frmOptions.listChkbox.Items.RemoveAt(itemIndex + 1)
        frmOptions.tempReviewItems(itemIndex).chkItem = tempNewItemName
        ' A blank description leaves the existing one as it is instead of clearing it.
        If decriptionTextBox.Text <> "" Then
            frmOptions.discriptionTextbox.Text = decriptionTextBox.Text
            frmOptions.tempReviewItems(itemIndex).Description = decriptionTextBox.Text
        End If
    End Sub
End Class
