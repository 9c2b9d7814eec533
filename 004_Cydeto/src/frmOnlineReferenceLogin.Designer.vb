<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOnlineReferenceLogin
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
	Friend WithEvents lblUserName As System.Windows.Forms.Label
	Friend WithEvents txtUserName As System.Windows.Forms.TextBox
	Friend WithEvents lblPassword As System.Windows.Forms.Label
	Friend WithEvents txtPassword As System.Windows.Forms.TextBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblUserName = New System.Windows.Forms.Label()
		Me.txtUserName = New System.Windows.Forms.TextBox()
		Me.lblPassword = New System.Windows.Forms.Label()
		Me.txtPassword = New System.Windows.Forms.TextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblUserName
		'
		Me.lblUserName.Location = New System.Drawing.Point(12, 15)
		Me.lblUserName.Name = "lblUserName"
		Me.lblUserName.Size = New System.Drawing.Size(100, 18)
		Me.lblUserName.TabIndex = 4
		Me.lblUserName.Text = "&Username:"
		'
		'txtUserName
		'
		Me.txtUserName.Location = New System.Drawing.Point(116, 12)
		Me.txtUserName.Name = "txtUserName"
		Me.txtUserName.Size = New System.Drawing.Size(216, 20)
		Me.txtUserName.TabIndex = 0
		'
		'lblPassword
		'
		Me.lblPassword.Location = New System.Drawing.Point(12, 45)
		Me.lblPassword.Name = "lblPassword"
		Me.lblPassword.Size = New System.Drawing.Size(100, 18)
		Me.lblPassword.TabIndex = 5
		Me.lblPassword.Text = "&Password:"
		'
		'txtPassword
		'
		Me.txtPassword.Location = New System.Drawing.Point(116, 42)
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.Size = New System.Drawing.Size(216, 20)
		Me.txtPassword.TabIndex = 1
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(126, 76)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(100, 28)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(232, 76)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 28)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		'
		'frmOnlineReferenceLogin
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(344, 116)
		Me.Controls.Add(Me.lblUserName)
		Me.Controls.Add(Me.txtUserName)
		Me.Controls.Add(Me.lblPassword)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOnlineReferenceLogin"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Log In"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
