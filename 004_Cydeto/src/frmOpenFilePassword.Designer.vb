<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOpenFilePassword
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtPassword As System.Windows.Forms.TextBox
	Public WithEvents _cancelButton As System.Windows.Forms.Button
	Public WithEvents okButton As System.Windows.Forms.Button
	Public WithEvents lblWarn As System.Windows.Forms.Label
	Public WithEvents lblEnterPW As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOpenFilePassword))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtPassword = New System.Windows.Forms.TextBox
		Me._cancelButton = New System.Windows.Forms.Button
		Me.okButton = New System.Windows.Forms.Button
		Me.lblWarn = New System.Windows.Forms.Label
		Me.lblEnterPW = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'txtPassword
		'
		Me.txtPassword.AcceptsReturn = True
		Me.txtPassword.BackColor = System.Drawing.SystemColors.Window
		Me.txtPassword.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPassword.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPassword.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPassword.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.txtPassword.Location = New System.Drawing.Point(16, 32)
		Me.txtPassword.MaxLength = 0
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.txtPassword.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPassword.Size = New System.Drawing.Size(361, 20)
		Me.txtPassword.TabIndex = 1
		'
		'_cancelButton
		'
		Me._cancelButton.BackColor = System.Drawing.SystemColors.Control
		Me._cancelButton.Cursor = System.Windows.Forms.Cursors.Default
		Me._cancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me._cancelButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cancelButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cancelButton.Location = New System.Drawing.Point(207, 120)
		Me._cancelButton.Name = "_cancelButton"
		Me._cancelButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cancelButton.Size = New System.Drawing.Size(81, 25)
		Me._cancelButton.TabIndex = 4
		Me._cancelButton.Text = "&Cancel"
		Me._cancelButton.UseVisualStyleBackColor = False
		'
		'okButton
		'
		Me.okButton.BackColor = System.Drawing.SystemColors.Control
		Me.okButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.okButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.okButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.okButton.Location = New System.Drawing.Point(103, 120)
		Me.okButton.Name = "okButton"
		Me.okButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.okButton.Size = New System.Drawing.Size(81, 25)
		Me.okButton.TabIndex = 3
		Me.okButton.Text = "&OK"
		Me.okButton.UseVisualStyleBackColor = False
		'
		'lblWarn
		'
		Me.lblWarn.BackColor = System.Drawing.SystemColors.Control
		Me.lblWarn.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWarn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWarn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWarn.Location = New System.Drawing.Point(8, 64)
		Me.lblWarn.Name = "lblWarn"
		Me.lblWarn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWarn.Size = New System.Drawing.Size(377, 49)
		Me.lblWarn.TabIndex = 2
		Me.lblWarn.Text = "CAUTION: If you lose your password it cannot be recovered. (Remember that passwor" & _
			"ds are case sensitive.)"
		Me.lblWarn.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblEnterPW
		'
		Me.lblEnterPW.BackColor = System.Drawing.SystemColors.Control
		Me.lblEnterPW.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblEnterPW.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblEnterPW.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblEnterPW.Location = New System.Drawing.Point(16, 8)
		Me.lblEnterPW.Name = "lblEnterPW"
		Me.lblEnterPW.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblEnterPW.Size = New System.Drawing.Size(361, 17)
		Me.lblEnterPW.TabIndex = 0
		Me.lblEnterPW.Text = "&Reenter password to open file:"
		'
		'frmOpenFilePassword
		'
		Me.AcceptButton = Me.okButton
		Me.CancelButton = Me._cancelButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(390, 152)
		Me.Controls.Add(Me.txtPassword)
		Me.Controls.Add(Me._cancelButton)
		Me.Controls.Add(Me.okButton)
		Me.Controls.Add(Me.lblWarn)
		Me.Controls.Add(Me.lblEnterPW)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(184, 250)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOpenFilePassword"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Confirm Password"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
