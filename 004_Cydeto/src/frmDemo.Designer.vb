<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDemo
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
	Friend WithEvents lblMessage As System.Windows.Forms.Label
	Friend WithEvents lblActivate As System.Windows.Forms.Label
	Friend WithEvents cmdContinue As System.Windows.Forms.Button
	Friend WithEvents cmdActivate As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblMessage = New System.Windows.Forms.Label()
		Me.lblActivate = New System.Windows.Forms.Label()
		Me.cmdContinue = New System.Windows.Forms.Button()
		Me.cmdActivate = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblMessage
		'
		Me.lblMessage.Font = New System.Drawing.Font("Arial", 11.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage.Location = New System.Drawing.Point(16, 16)
		Me.lblMessage.Name = "lblMessage"
		Me.lblMessage.Size = New System.Drawing.Size(440, 64)
		Me.lblMessage.TabIndex = 2
		Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'lblActivate
		'
		Me.lblActivate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblActivate.Location = New System.Drawing.Point(16, 88)
		Me.lblActivate.Name = "lblActivate"
		Me.lblActivate.Size = New System.Drawing.Size(440, 40)
		Me.lblActivate.TabIndex = 3
		Me.lblActivate.Text = "If you have purchased Welnemex 3000, choose Activate Now."
		'
		'cmdContinue
		'
		Me.cmdContinue.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.cmdContinue.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdContinue.Location = New System.Drawing.Point(96, 140)
		Me.cmdContinue.Name = "cmdContinue"
		Me.cmdContinue.Size = New System.Drawing.Size(130, 32)
		Me.cmdContinue.TabIndex = 0
		Me.cmdContinue.Text = "&Continue"
		'
		'cmdActivate
		'
		Me.cmdActivate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdActivate.Location = New System.Drawing.Point(246, 140)
		Me.cmdActivate.Name = "cmdActivate"
		Me.cmdActivate.Size = New System.Drawing.Size(130, 32)
		Me.cmdActivate.TabIndex = 1
		Me.cmdActivate.Text = "&Activate Now"
		'
		'frmDemo
		'
		Me.AcceptButton = Me.cmdContinue
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(472, 188)
		Me.Controls.Add(Me.lblMessage)
		Me.Controls.Add(Me.lblActivate)
		Me.Controls.Add(Me.cmdContinue)
		Me.Controls.Add(Me.cmdActivate)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmDemo"
		Me.ShowInTaskbar = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Welnemex 3000"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
