<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZoneHelp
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
	Friend WithEvents txtHelp As System.Windows.Forms.TextBox
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.txtHelp = New System.Windows.Forms.TextBox()
		Me.cmdClose = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'txtHelp
		'
		Me.txtHelp.BackColor = System.Drawing.SystemColors.Window
		Me.txtHelp.Location = New System.Drawing.Point(12, 12)
		Me.txtHelp.Multiline = True
		Me.txtHelp.Name = "txtHelp"
		Me.txtHelp.ReadOnly = True
		Me.txtHelp.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtHelp.Size = New System.Drawing.Size(456, 300)
		Me.txtHelp.TabIndex = 0
		'
		'cmdClose
		'
		Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdClose.Location = New System.Drawing.Point(368, 322)
		Me.cmdClose.Name = "cmdClose"
		Me.cmdClose.Size = New System.Drawing.Size(100, 28)
		Me.cmdClose.TabIndex = 1
		Me.cmdClose.Text = "Close"
		'
		'frmZoneHelp
		'
		Me.AcceptButton = Me.cmdClose
		Me.CancelButton = Me.cmdClose
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(480, 362)
		Me.Controls.Add(Me.txtHelp)
		Me.Controls.Add(Me.cmdClose)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmZoneHelp"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Zone Editor Help"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
