Option Strict Off
Option Explicit On
''' <summary>
''' File > Send To > Mail Recipient: a small mail form (to, subject, message, one attachment) that
''' hands the message to the mail system through MapiVB's DALNELIOMapiSendMail. MAPIInit tells at
''' start whether there is a mail system at all (InitSendTo hides Send To when not).
''' </summary>
Friend Class frmMAPI
    Inherits System.Windows.Forms.Form

    Private m_AttachmentPath As String = ""

    ''' <summary>True when the mail system answers; False hides the Send To commands.</summary>
    Public Function MAPIInit() As Boolean
        Try
            Return DALNELIOMapiInit() = SUCCESS_SUCCESS
        Catch ex As Exception
            ' No mail library on this machine.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the mail form filled in with the subject, the text and (when not empty) the file to
    ''' attach; the user adds the recipient and sends. True when the message was sent.
    ''' </summary>
    Public Function SendMail(ByVal subject As String, ByVal noteText As String, Optional ByVal attachmentPath As String = "") As Boolean
        txtSubject.Text = If(subject, "")
        txtMessage.Text = If(noteText, "")
        m_AttachmentPath = If(attachmentPath, "")
        lblAttachmentFile.Text = If(m_AttachmentPath = "", "", System.IO.Path.GetFileName(m_AttachmentPath))
        lblAttachment.Visible = (m_AttachmentPath <> "")
        lblAttachmentFile.Visible = (m_AttachmentPath <> "")
        Return Me.ShowDialog() = System.Windows.Forms.DialogResult.OK
    End Function

    ''' <summary>
    ''' Sends one message to one recipient, with at most one attachment. Returns the MAPI code
    ''' (SUCCESS_SUCCESS when sent). No string handed to the mail library is Nothing.
    ''' </summary>
    Public Shared Function SendMessage(ByVal recipient As String, ByVal subject As String, ByVal noteText As String, ByVal attachmentPath As String) As Integer
        Dim message As New MAPIMessage
        Dim recip As New MapiRecip
        Dim file As New MapiFile

        message.Subject = If(subject, "")
        message.NoteText = If(noteText, "")
        message.MessageType = ""
        message.DateReceived = ""
        message.ConversationID = ""
        message.RecipCount = 1

        recip.RecipClass = MAPI_TO
        recip.Name = If(recipient, "")
        recip.Address = If(recipient, "")

        file.PathName = If(attachmentPath, "")
        file.FileName = If(String.IsNullOrEmpty(attachmentPath), "", System.IO.Path.GetFileName(attachmentPath))
        file.Position = -1
        message.FileCount = If(String.IsNullOrEmpty(attachmentPath), 0, 1)

        Try
            Return DALNELIOMapiSendMail(0, 0, message, recip, file, 0, 0)
        Catch ex As Exception
            Return MAPI_E_FAILURE
        End Try
    End Function

    Private Sub LoadDesignerText()
        Text = GetMsg(11517)
        lblTo.Text = GetMsg(9308)
        lblSubject.Text = GetMsg(9309)
        lblMessage.Text = GetMsg(9310)
        lblAttachment.Text = GetMsg(11516)
        cmdSend.Text = GetMsg(9311)
        cmdCancel.Text = GetMsg(1001)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmMAPI_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error Resume Next
        LoadDesignerText()
        txtTo.Focus()
    End Sub

    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        On Error GoTo ErrHandler
        If Trim(txtTo.Text) = "" Then
            DALNELIOBox(GetMsg(11519), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())
            txtTo.Focus()
            Exit Sub
        End If
        Dim result As Integer = SendMessage(Trim(txtTo.Text), txtSubject.Text, txtMessage.Text, m_AttachmentPath)
        If result <> SUCCESS_SUCCESS Then
            DALNELIOBox(GetMsg(11518), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())
            Exit Sub
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        Exit Sub
ErrHandler:
        Assert(False, "frmMAPI::cmdSend_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSend.Enter, cmdCancel.Enter
        On Error Resume Next
        SpeakButton(CType(sender, System.Windows.Forms.Button).Text.Replace("&", ""))
    End Sub
End Class
