<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLockFeatures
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
	Friend WithEvents tabFeatures As System.Windows.Forms.TabControl
	Friend WithEvents tabReading As System.Windows.Forms.TabPage
	Friend WithEvents tabWriting As System.Windows.Forms.TabPage
	Friend WithEvents tabFiles As System.Windows.Forms.TabPage
	Friend WithEvents tabPassword As System.Windows.Forms.TabPage
	Friend WithEvents chkPasswordInUse As System.Windows.Forms.CheckBox
	Friend WithEvents cmdSetPassword As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdHelp As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.tabFeatures = New System.Windows.Forms.TabControl()
		Me.tabReading = New System.Windows.Forms.TabPage()
		Me.tabWriting = New System.Windows.Forms.TabPage()
		Me.tabFiles = New System.Windows.Forms.TabPage()
		Me.tabPassword = New System.Windows.Forms.TabPage()
		Me.chkPasswordInUse = New System.Windows.Forms.CheckBox()
		Me.cmdSetPassword = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.tabFeatures.SuspendLayout()
		Me.tabPassword.SuspendLayout()
		Me.SuspendLayout()
		'
		'tabFeatures
		'
		Me.tabFeatures.Controls.Add(Me.tabReading)
		Me.tabFeatures.Controls.Add(Me.tabWriting)
		Me.tabFeatures.Controls.Add(Me.tabFiles)
		Me.tabFeatures.Controls.Add(Me.tabPassword)
		Me.tabFeatures.Location = New System.Drawing.Point(8, 8)
		Me.tabFeatures.Name = "tabFeatures"
		Me.tabFeatures.SelectedIndex = 0
		Me.tabFeatures.Size = New System.Drawing.Size(456, 330)
		Me.tabFeatures.TabIndex = 0
		'
		'tabReading
		'
		Me.tabReading.Name = "tabReading"
		Me.tabReading.TabIndex = 0
		Me.tabReading.Text = "Reading"
		'
		'tabWriting
		'
		Me.tabWriting.Name = "tabWriting"
		Me.tabWriting.TabIndex = 1
		Me.tabWriting.Text = "Writing"
		'
		'tabFiles
		'
		Me.tabFiles.Name = "tabFiles"
		Me.tabFiles.TabIndex = 2
		Me.tabFiles.Text = "Files"
		'
		'tabPassword
		'
		Me.tabPassword.Controls.Add(Me.chkPasswordInUse)
		Me.tabPassword.Controls.Add(Me.cmdSetPassword)
		Me.tabPassword.Name = "tabPassword"
		Me.tabPassword.TabIndex = 3
		Me.tabPassword.Text = "Password"
		'
		'chkPasswordInUse
		'
		Me.chkPasswordInUse.Location = New System.Drawing.Point(20, 20)
		Me.chkPasswordInUse.Name = "chkPasswordInUse"
		Me.chkPasswordInUse.Size = New System.Drawing.Size(410, 22)
		Me.chkPasswordInUse.TabIndex = 0
		Me.chkPasswordInUse.Text = "Require a password to change these settings"
		'
		'cmdSetPassword
		'
		Me.cmdSetPassword.Location = New System.Drawing.Point(20, 52)
		Me.cmdSetPassword.Name = "cmdSetPassword"
		Me.cmdSetPassword.Size = New System.Drawing.Size(150, 28)
		Me.cmdSetPassword.TabIndex = 1
		Me.cmdSetPassword.Text = "Set &Password..."
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(152, 348)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(100, 28)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(258, 348)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 28)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdHelp
		'
		Me.cmdHelp.Location = New System.Drawing.Point(364, 348)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Size = New System.Drawing.Size(100, 28)
		Me.cmdHelp.TabIndex = 3
		Me.cmdHelp.Text = "&Help"
		'
		'frmLockFeatures
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(472, 388)
		Me.Controls.Add(Me.tabFeatures)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdHelp)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmLockFeatures"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Lock Features"
		Me.tabPassword.ResumeLayout(False)
		Me.tabFeatures.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
