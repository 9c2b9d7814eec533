''' <summary>
''' A dialog that collects a recipient, subject and message, passes them to send_mail on Send and
''' closes with an OK result, or closes with a Cancel result. On load, captions come from GetMsg
''' message ids and the subject and message boxes are cleared, but the recipient box is kept.
''' </summary>
Public Class frmSendEmail

    ''' <summary>
    ''' Public, so the caller can read the recipient after the dialog closes.
    ''' </summary>
    Public email_sendto As String
    Dim email_subject As String
    Dim email_message As String

   
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSend.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        email_sendto = Sendto.Text
        email_subject = tbSubject.Text
        email_message = tbEmailMsg.Text

        send_mail(email_sendto, email_subject, email_message)
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Function send_mail(ByVal sendto As String, ByVal subject As String, ByVal text As String) As Boolean
        On Error GoTo L0
        Return True
L0:
        Exit Function
    End Function
    Private Sub LoadDesignerText()
        cmdCancel.Text = GetMsg(1001)
        cmdSend.Text = GetMsg(9311)
        lbSendTo.Text = GetMsg(9308)
        lbSubject.Text = GetMsg(9309)
        lbMessage.Text = GetMsg(9310)
        ' Runs after every caption is set.
        InjectBoundsIntoWinForm(Me)
    End Sub


    Private Sub frmSendEmail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        On Error GoTo ERR_Renamed

        LoadDesignerText()
        tbSubject.Text = ""
        tbEmailMsg.Text = ""
        Exit Sub

ERR_Renamed:
        ' Resume Next continues after the failing statement, so the rest of the load still runs.
        Assert(False, "frmSendEmail::Form_Load()")
        Resume Next

    End Sub
End Class
