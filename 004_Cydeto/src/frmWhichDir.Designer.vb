<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWhichDir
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
	Friend WithEvents optCurrentDir As System.Windows.Forms.RadioButton
	Friend WithEvents lblCurrentDir As System.Windows.Forms.Label
	Friend WithEvents optNewDir As System.Windows.Forms.RadioButton
	Friend WithEvents lblNewDir As System.Windows.Forms.Label
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblDirections = New System.Windows.Forms.Label()
		Me.optCurrentDir = New System.Windows.Forms.RadioButton()
		Me.lblCurrentDir = New System.Windows.Forms.Label()
		Me.optNewDir = New System.Windows.Forms.RadioButton()
		Me.lblNewDir = New System.Windows.Forms.Label()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblDirections
		'
		Me.lblDirections.Location = New System.Drawing.Point(12, 12)
		Me.lblDirections.Name = "lblDirections"
		Me.lblDirections.Size = New System.Drawing.Size(456, 36)
		Me.lblDirections.TabIndex = 4
		Me.lblDirections.Text = "Which folder do you want to keep your documents in?"
		'
		'optCurrentDir
		'
		Me.optCurrentDir.Location = New System.Drawing.Point(12, 54)
		Me.optCurrentDir.Name = "optCurrentDir"
		Me.optCurrentDir.Size = New System.Drawing.Size(456, 20)
		Me.optCurrentDir.TabIndex = 0
		Me.optCurrentDir.TabStop = True
		Me.optCurrentDir.Text = "Keep using the folder I use now:"
		'
		'lblCurrentDir
		'
		Me.lblCurrentDir.AutoEllipsis = True
		Me.lblCurrentDir.Location = New System.Drawing.Point(32, 76)
		Me.lblCurrentDir.Name = "lblCurrentDir"
		Me.lblCurrentDir.Size = New System.Drawing.Size(436, 18)
		Me.lblCurrentDir.TabIndex = 5
		'
		'optNewDir
		'
		Me.optNewDir.Location = New System.Drawing.Point(12, 102)
		Me.optNewDir.Name = "optNewDir"
		Me.optNewDir.Size = New System.Drawing.Size(456, 20)
		Me.optNewDir.TabIndex = 1
		Me.optNewDir.Text = "Use the Welnemex 3000 folder in my documents:"
		'
		'lblNewDir
		'
		Me.lblNewDir.AutoEllipsis = True
		Me.lblNewDir.Location = New System.Drawing.Point(32, 124)
		Me.lblNewDir.Name = "lblNewDir"
		Me.lblNewDir.Size = New System.Drawing.Size(436, 18)
		Me.lblNewDir.TabIndex = 6
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(268, 156)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(96, 28)
		Me.cmdOK.TabIndex = 2
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(372, 156)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(96, 28)
		Me.cmdCancel.TabIndex = 3
		Me.cmdCancel.Text = "Cancel"
		'
		'frmWhichDir
		'
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(480, 196)
		Me.Controls.Add(Me.lblDirections)
		Me.Controls.Add(Me.optCurrentDir)
		Me.Controls.Add(Me.lblCurrentDir)
		Me.Controls.Add(Me.optNewDir)
		Me.Controls.Add(Me.lblNewDir)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmWhichDir"
		Me.ShowInTaskbar = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Documents Folder"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
