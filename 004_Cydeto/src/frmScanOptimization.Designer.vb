<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmScanOptimization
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
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents tmrSwitchEngine As System.Windows.Forms.Timer
	Public WithEvents tmrScanAgain As System.Windows.Forms.Timer
	Public WithEvents cmdExit As System.Windows.Forms.Button
	Public WithEvents cmdGo As System.Windows.Forms.Button
	Public WithEvents chkEngine As System.Windows.Forms.CheckBox
	Public WithEvents chkWOB As System.Windows.Forms.CheckBox
	Public WithEvents chkDespeckle As System.Windows.Forms.CheckBox
	Public WithEvents chkDT As System.Windows.Forms.CheckBox
	Public WithEvents chkBright As System.Windows.Forms.CheckBox
	Public WithEvents Label7 As System.Windows.Forms.Label
	Public WithEvents Label6 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanOptimization))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.tmrSwitchEngine = New System.Windows.Forms.Timer(Me.components)
		Me.tmrScanAgain = New System.Windows.Forms.Timer(Me.components)
		Me.cmdExit = New System.Windows.Forms.Button
		Me.cmdGo = New System.Windows.Forms.Button
		Me.chkEngine = New System.Windows.Forms.CheckBox
		Me.chkWOB = New System.Windows.Forms.CheckBox
		Me.chkDespeckle = New System.Windows.Forms.CheckBox
		Me.chkDT = New System.Windows.Forms.CheckBox
		Me.chkBright = New System.Windows.Forms.CheckBox
		Me.Label7 = New System.Windows.Forms.Label
		Me.Label6 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(408, 168)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.TabIndex = 9
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'tmrSwitchEngine
		'
		Me.tmrSwitchEngine.Interval = 500
		'
		'tmrScanAgain
		'
		Me.tmrScanAgain.Interval = 500
		'
		'cmdExit
		'
		Me.cmdExit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdExit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdExit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdExit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdExit.Location = New System.Drawing.Point(312, 168)
		Me.cmdExit.Name = "cmdExit"
		Me.cmdExit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdExit.Size = New System.Drawing.Size(81, 33)
		Me.cmdExit.TabIndex = 8
		Me.cmdExit.Text = "E&xit"
		Me.cmdExit.UseVisualStyleBackColor = False
		'
		'cmdGo
		'
		Me.cmdGo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdGo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdGo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdGo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdGo.Location = New System.Drawing.Point(216, 168)
		Me.cmdGo.Name = "cmdGo"
		Me.cmdGo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdGo.Size = New System.Drawing.Size(81, 33)
		Me.cmdGo.TabIndex = 7
		Me.cmdGo.Text = "&Go"
		Me.cmdGo.UseVisualStyleBackColor = False
		'
		'chkEngine
		'
		Me.chkEngine.BackColor = System.Drawing.SystemColors.Control
		Me.chkEngine.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkEngine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkEngine.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkEngine.Location = New System.Drawing.Point(88, 136)
		Me.chkEngine.Name = "chkEngine"
		Me.chkEngine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkEngine.Size = New System.Drawing.Size(408, 17)
		Me.chkEngine.TabIndex = 6
		Me.chkEngine.Text = "OCR &Engine (Repeats All Selected Tests 4 Times)"
		Me.chkEngine.UseVisualStyleBackColor = False
		'
		'chkWOB
		'
		Me.chkWOB.BackColor = System.Drawing.SystemColors.Control
		Me.chkWOB.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkWOB.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkWOB.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkWOB.Location = New System.Drawing.Point(8, 168)
		Me.chkWOB.Name = "chkWOB"
		Me.chkWOB.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkWOB.Size = New System.Drawing.Size(320, 17)
		Me.chkWOB.TabIndex = 5
		Me.chkWOB.Text = "&White on Black (Requires 2 Scans)"
		Me.chkWOB.UseVisualStyleBackColor = False
		Me.chkWOB.Visible = False
		'
		'chkDespeckle
		'
		Me.chkDespeckle.BackColor = System.Drawing.SystemColors.Control
		Me.chkDespeckle.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDespeckle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDespeckle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDespeckle.Location = New System.Drawing.Point(90, 112)
		Me.chkDespeckle.Name = "chkDespeckle"
		Me.chkDespeckle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDespeckle.Size = New System.Drawing.Size(408, 17)
		Me.chkDespeckle.TabIndex = 4
		Me.chkDespeckle.Text = "&Despeckle (Requires 2 Scans)"
		Me.chkDespeckle.UseVisualStyleBackColor = False
		'
		'chkDT
		'
		Me.chkDT.BackColor = System.Drawing.SystemColors.Control
		Me.chkDT.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkDT.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkDT.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkDT.Location = New System.Drawing.Point(90, 88)
		Me.chkDT.Name = "chkDT"
		Me.chkDT.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkDT.Size = New System.Drawing.Size(408, 17)
		Me.chkDT.TabIndex = 3
		Me.chkDT.Text = "Dynamic &Thresholding (Requires 2 Scans)"
		Me.chkDT.UseVisualStyleBackColor = False
		'
		'chkBright
		'
		Me.chkBright.BackColor = System.Drawing.SystemColors.Control
		Me.chkBright.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBright.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBright.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBright.Location = New System.Drawing.Point(90, 64)
		Me.chkBright.Name = "chkBright"
		Me.chkBright.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBright.Size = New System.Drawing.Size(408, 17)
		Me.chkBright.TabIndex = 2
		Me.chkBright.Text = "&Brightness (Requires 7 Scans)"
		Me.chkBright.UseVisualStyleBackColor = False
		'
		'Label7
		'
		Me.Label7.BackColor = System.Drawing.SystemColors.Control
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label7.Location = New System.Drawing.Point(8, 32)
		Me.Label7.Name = "Label7"
		Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label7.Size = New System.Drawing.Size(481, 17)
		Me.Label7.TabIndex = 1
		Me.Label7.Text = "Depending on the options you choose, this may take several minutes."
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'Label6
		'
		Me.Label6.BackColor = System.Drawing.SystemColors.Control
		Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label6.Location = New System.Drawing.Point(8, 8)
		Me.Label6.Name = "Label6"
		Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label6.Size = New System.Drawing.Size(481, 17)
		Me.Label6.TabIndex = 0
		Me.Label6.Text = "Select the scanner options you wish to optimize and click the ""&Go"" button."
		Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'frmScanOptimization
		'
		Me.AcceptButton = Me.cmdGo
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdExit
		Me.ClientSize = New System.Drawing.Size(498, 209)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdExit)
		Me.Controls.Add(Me.cmdGo)
		Me.Controls.Add(Me.chkEngine)
		Me.Controls.Add(Me.chkWOB)
		Me.Controls.Add(Me.chkDespeckle)
		Me.Controls.Add(Me.chkDT)
		Me.Controls.Add(Me.chkBright)
		Me.Controls.Add(Me.Label7)
		Me.Controls.Add(Me.Label6)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmScanOptimization"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Scanner Optimization"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
