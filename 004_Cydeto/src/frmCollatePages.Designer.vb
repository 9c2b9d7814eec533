<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCollatePages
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents tmrUnload As System.Windows.Forms.Timer
	Public WithEvents lblError As System.Windows.Forms.Label
	Public WithEvents lblMessage As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmCollatePages))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.tmrUnload = New System.Windows.Forms.Timer(components)
		Me.lblError = New System.Windows.Forms.Label
		Me.lblMessage = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Collating Scanned Pages..."
		Me.ClientSize = New System.Drawing.Size(319, 63)
		Me.Location = New System.Drawing.Point(3, 24)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmCollatePages.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmCollatePages"
		Me.tmrUnload.Enabled = False
		Me.tmrUnload.Interval = 100
		Me.lblError.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblError.Text = "ADF skipped one or more pages!"
		Me.lblError.ForeColor = System.Drawing.Color.Red
		Me.lblError.Size = New System.Drawing.Size(321, 17)
		Me.lblError.Location = New System.Drawing.Point(0, 40)
		Me.lblError.TabIndex = 1
		Me.lblError.Visible = False
		Me.lblError.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblError.BackColor = System.Drawing.SystemColors.Control
		Me.lblError.Enabled = True
		Me.lblError.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblError.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblError.UseMnemonic = True
		Me.lblError.AutoSize = False
		Me.lblError.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblError.Name = "lblError"
		Me.lblMessage.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblMessage.Text = "Collating pages from ADF, please wait..."
		Me.lblMessage.Size = New System.Drawing.Size(321, 17)
		Me.lblMessage.Location = New System.Drawing.Point(0, 16)
		Me.lblMessage.TabIndex = 0
		Me.lblMessage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMessage.BackColor = System.Drawing.SystemColors.Control
		Me.lblMessage.Enabled = True
		Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMessage.UseMnemonic = True
		Me.lblMessage.Visible = True
		Me.lblMessage.AutoSize = False
		Me.lblMessage.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblMessage.Name = "lblMessage"
		Me.Controls.Add(lblError)
		Me.Controls.Add(lblMessage)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
