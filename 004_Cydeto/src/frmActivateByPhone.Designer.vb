<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivateByPhone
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
	Friend WithEvents lblDirections As System.Windows.Forms.Label
	Friend WithEvents lblMachineCode As System.Windows.Forms.Label
	Friend WithEvents txtMachineCode As System.Windows.Forms.TextBox
	Friend WithEvents lblSerial As System.Windows.Forms.Label
	Friend WithEvents txtSerial As System.Windows.Forms.TextBox
	Friend WithEvents lblActivationCode As System.Windows.Forms.Label
	Friend WithEvents txtActivationCode As System.Windows.Forms.TextBox
	Friend WithEvents cmdActivate As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdHelp As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblDirections = New System.Windows.Forms.Label()
		Me.lblMachineCode = New System.Windows.Forms.Label()
		Me.txtMachineCode = New System.Windows.Forms.TextBox()
		Me.lblSerial = New System.Windows.Forms.Label()
		Me.txtSerial = New System.Windows.Forms.TextBox()
		Me.lblActivationCode = New System.Windows.Forms.Label()
		Me.txtActivationCode = New System.Windows.Forms.TextBox()
		Me.cmdActivate = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblDirections
		'
		Me.lblDirections.Location = New System.Drawing.Point(12, 12)
		Me.lblDirections.Name = "lblDirections"
		Me.lblDirections.Size = New System.Drawing.Size(456, 40)
		Me.lblDirections.TabIndex = 7
		Me.lblDirections.Text = "Call Welnemex Support with your serial number and installation code."
		'
		'lblMachineCode
		'
		Me.lblMachineCode.Location = New System.Drawing.Point(12, 60)
		Me.lblMachineCode.Name = "lblMachineCode"
		Me.lblMachineCode.Size = New System.Drawing.Size(180, 20)
		Me.lblMachineCode.TabIndex = 8
		Me.lblMachineCode.Text = "Installation code:"
		'
		'txtMachineCode
		'
		Me.txtMachineCode.Location = New System.Drawing.Point(200, 58)
		Me.txtMachineCode.Name = "txtMachineCode"
		Me.txtMachineCode.ReadOnly = True
		Me.txtMachineCode.Size = New System.Drawing.Size(268, 20)
		Me.txtMachineCode.TabIndex = 0
		'
		'lblSerial
		'
		Me.lblSerial.Location = New System.Drawing.Point(12, 92)
		Me.lblSerial.Name = "lblSerial"
		Me.lblSerial.Size = New System.Drawing.Size(180, 20)
		Me.lblSerial.TabIndex = 9
		Me.lblSerial.Text = "Serial number:"
		'
		'txtSerial
		'
		Me.txtSerial.Location = New System.Drawing.Point(200, 90)
		Me.txtSerial.MaxLength = 50
		Me.txtSerial.Name = "txtSerial"
		Me.txtSerial.Size = New System.Drawing.Size(268, 20)
		Me.txtSerial.TabIndex = 1
		'
		'lblActivationCode
		'
		Me.lblActivationCode.Location = New System.Drawing.Point(12, 124)
		Me.lblActivationCode.Name = "lblActivationCode"
		Me.lblActivationCode.Size = New System.Drawing.Size(180, 32)
		Me.lblActivationCode.TabIndex = 10
		Me.lblActivationCode.Text = "Activation code:"
		'
		'txtActivationCode
		'
		Me.txtActivationCode.Location = New System.Drawing.Point(200, 122)
		Me.txtActivationCode.MaxLength = 50
		Me.txtActivationCode.Name = "txtActivationCode"
		Me.txtActivationCode.Size = New System.Drawing.Size(268, 20)
		Me.txtActivationCode.TabIndex = 2
		'
		'cmdActivate
		'
		Me.cmdActivate.Location = New System.Drawing.Point(12, 168)
		Me.cmdActivate.Name = "cmdActivate"
		Me.cmdActivate.Size = New System.Drawing.Size(140, 30)
		Me.cmdActivate.TabIndex = 3
		Me.cmdActivate.Text = "&Activate Product"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(170, 168)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(140, 30)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "Cancel"
		'
		'cmdHelp
		'
		Me.cmdHelp.Location = New System.Drawing.Point(328, 168)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Size = New System.Drawing.Size(140, 30)
		Me.cmdHelp.TabIndex = 5
		Me.cmdHelp.Text = "&Help"
		'
		'frmActivateByPhone
		'
		Me.AcceptButton = Me.cmdActivate
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(480, 212)
		Me.Controls.Add(Me.lblDirections)
		Me.Controls.Add(Me.lblMachineCode)
		Me.Controls.Add(Me.txtMachineCode)
		Me.Controls.Add(Me.lblSerial)
		Me.Controls.Add(Me.txtSerial)
		Me.Controls.Add(Me.lblActivationCode)
		Me.Controls.Add(Me.txtActivationCode)
		Me.Controls.Add(Me.cmdActivate)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdHelp)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmActivateByPhone"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Welnemex 3000 Product Registration"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
