''' <summary>
''' Asks a localized yes/no question about automatic updating and reports the answer through
''' DialogResult. Captions are filled on Load, and either button first saves the "don't ask"
''' checkbox to the AutoUpdate preference, then closes.
''' </summary>
Public Class frmAutoUpdateQuestion

    Private Sub frmAutoUpdateQuestion_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadDesignerText()
    End Sub

    Private Sub LoadDesignerText()
        lblQuestion.Text = GetMsg(2506)
        Text = GetMsg(2505)
        cmdYes.Text = GetMsg(3031)
        cmdNo.Text = GetMsg(3030)
        chkDontAsk.Text = GetMsg(2507)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub cmdYes_Click(sender As Object, e As EventArgs) Handles cmdYes.Click
        ' The preference is saved before closing, so the checkbox choice is kept whichever button
        ' is pressed.
        UpdateDontAskToPref()
        Me.DialogResult = DialogResult.Yes
        Me.Close()
    End Sub

    Private Sub cmdNo_Click(sender As Object, e As EventArgs) Handles cmdNo.Click
        UpdateDontAskToPref()
        Me.DialogResult = Windows.Forms.DialogResult.No
        Me.Close()
    End Sub

    Private Sub UpdateDontAskToPref()
        ' Checked writes "0"; any other state, including Indeterminate, writes "1".
        If chkDontAsk.CheckState = CheckState.Checked Then
            SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "AutoUpdate", "0", gCommonSettingsFile)
        Else
            SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "AutoUpdate", "1", gCommonSettingsFile)
        End If
    End Sub
End Class
