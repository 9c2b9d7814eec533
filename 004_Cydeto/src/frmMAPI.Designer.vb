<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMAPI
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblTo As System.Windows.Forms.Label
	Friend WithEvents txtTo As System.Windows.Forms.TextBox
	Friend WithEvents lblSubject As System.Windows.Forms.Label
	Friend WithEvents txtSubject As System.Windows.Forms.TextBox
	Friend WithEvents lblAttachment As System.Windows.Forms.Label
	Friend WithEvents lblAttachmentFile As System.Windows.Forms.Label
	Friend WithEvents lblMessage As System.Windows.Forms.Label
	Friend WithEvents txtMessage As System.Windows.Forms.TextBox
	Friend WithEvents cmdSend As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblTo = New System.Windows.Forms.Label()
		Me.txtTo = New System.Windows.Forms.TextBox()
		Me.lblSubject = New System.Windows.Forms.Label()
		Me.txtSubject = New System.Windows.Forms.TextBox()
		Me.lblAttachment = New System.Windows.Forms.Label()
		Me.lblAttachmentFile = New System.Windows.Forms.Label()
		Me.lblMessage = New System.Windows.Forms.Label()
		Me.txtMessage = New System.Windows.Forms.TextBox()
		Me.cmdSend = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblTo
		'
		Me.lblTo.Location = New System.Drawing.Point(12, 15)
		Me.lblTo.Name = "lblTo"
		Me.lblTo.Size = New System.Drawing.Size(80, 18)
		Me.lblTo.TabIndex = 6
		Me.lblTo.Text = "&To:"
		'
		'txtTo
		'
		Me.txtTo.Location = New System.Drawing.Point(96, 12)
		Me.txtTo.Name = "txtTo"
		Me.txtTo.Size = New System.Drawing.Size(372, 20)
		Me.txtTo.TabIndex = 0
		'
		'lblSubject
		'
		Me.lblSubject.Location = New System.Drawing.Point(12, 43)
		Me.lblSubject.Name = "lblSubject"
		Me.lblSubject.Size = New System.Drawing.Size(80, 18)
		Me.lblSubject.TabIndex = 7
		Me.lblSubject.Text = "&Subject:"
		'
		'txtSubject
		'
		Me.txtSubject.Location = New System.Drawing.Point(96, 40)
		Me.txtSubject.Name = "txtSubject"
		Me.txtSubject.Size = New System.Drawing.Size(372, 20)
		Me.txtSubject.TabIndex = 1
		'
		'lblAttachment
		'
		Me.lblAttachment.Location = New System.Drawing.Point(12, 70)
		Me.lblAttachment.Name = "lblAttachment"
		Me.lblAttachment.Size = New System.Drawing.Size(80, 18)
		Me.lblAttachment.TabIndex = 8
		Me.lblAttachment.Text = "Attachment:"
		'
		'lblAttachmentFile
		'
		Me.lblAttachmentFile.AutoEllipsis = True
		Me.lblAttachmentFile.Location = New System.Drawing.Point(96, 70)
		Me.lblAttachmentFile.Name = "lblAttachmentFile"
		Me.lblAttachmentFile.Size = New System.Drawing.Size(372, 18)
		Me.lblAttachmentFile.TabIndex = 9
		'
		'lblMessage
		'
		Me.lblMessage.Location = New System.Drawing.Point(12, 94)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(200, 18)
		Me.lblMessage.TabIndex = 10
		Me.lblMessage.Text = "&Message:"
		'
		'txtMessage
		'
		Me.txtMessage.AcceptsReturn = True
		Me.txtMessage.Location = New System.Drawing.Point(12, 114)
		Me.txtMessage.Multiline = True
		Me.txtMessage.Name = "txtMessage"
		Me.txtMessage.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtMessage.Size = New System.Drawing.Size(456, 180)
		Me.txtMessage.TabIndex = 2
		'
		'cmdSend
		'
		Me.cmdSend.Location = New System.Drawing.Point(262, 304)
		Me.cmdSend.Name = "cmdSend"
		Me.cmdSend.Size = New System.Drawing.Size(100, 28)
		Me.cmdSend.TabIndex = 3
		Me.cmdSend.Text = "&Send"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(368, 304)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 28)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "Cancel"
		'
		'frmMAPI
		'
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(480, 344)
		Me.Controls.Add(Me.lblTo)
		Me.Controls.Add(Me.txtTo)
		Me.Controls.Add(Me.lblSubject)
		Me.Controls.Add(Me.txtSubject)
		Me.Controls.Add(Me.lblAttachment)
		Me.Controls.Add(Me.lblAttachmentFile)
		Me.Controls.Add(Me.lblMessage)
		Me.Controls.Add(Me.txtMessage)
		Me.Controls.Add(Me.cmdSend)
		Me.Controls.Add(Me.cmdCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMAPI"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Send to Mail Recipient"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
