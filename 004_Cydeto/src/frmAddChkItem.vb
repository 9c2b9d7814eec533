''' <summary>
''' Collects a new checklist item name and description and appends them to frmOptions. On load it
''' sets localized captions and clears both boxes, and activation focuses the item box. OK trims the
''' name and, only when frmOptions.listChkbox does not already contain it, adds it to that list and
''' shows the trimmed description in frmOptions. It also stores an unchecked reviewItem in
''' tempReviewItems at the old item count, so the list index and array slot match, then closes. A
''' duplicate leaves the dialog open, and the reviewItem keeps the untrimmed description.
''' </summary>
Public Class frmAddChkItem
    Private Sub frmAddChkItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        textAddItem.Text = ""
        decriptionTextBox.Text = ""
    End Sub
    Private Sub LoadDesignerText()
        cmdOKAdd.Text = GetMsg(1830)
        cmdCancelAdd.Text = GetMsg(1001)
        Label1.Text = GetMsg(1833)
        Label2.Text = GetMsg(1832)
        Me.Text = GetMsg(1830)
        InjectBoundsIntoWinForm(Me)
    End Sub


    Private Sub frmAddChkItem_Activate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        textAddItem.Focus()
    End Sub

    Private Sub cmdCancelAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancelAdd.Click
        SpeakButton(GetMsg(1011))

        Me.Close()
    End Sub

    Private Sub cmdOKAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOKAdd.Click
        SpeakButton(GetMsg(1830))
        Dim tempInput As String = Trim(textAddItem.Text)

        If frmOptions.listChkbox.Items.Contains(tempInput) Then
        Else

            Dim iCount As Integer
            iCount = frmOptions.listChkbox.Items.Count
            Dim reviewItem As reviewItem
            reviewItem = New reviewItem

            frmOptions.listChkbox.Items.Add(tempInput)
            frmOptions.discriptionTextbox.Text = Trim(decriptionTextBox.Text)
            reviewItem.chkItem = tempInput
            reviewItem.Description = decriptionTextBox.Text
            reviewItem.chk = False

            frmOptions.tempReviewItems(iCount) = reviewItem

            Me.Close()

        End If
    End Sub
End Class
