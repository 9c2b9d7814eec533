<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRemoteLTGCode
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
	Public WithEvents tmrMain As System.Windows.Forms.Timer
	Public WithEvents txtLTGCode As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblPrevReturn As System.Windows.Forms.Label
	Public WithEvents lblAdministrator As System.Windows.Forms.Label
	Public WithEvents lblDirections As System.Windows.Forms.Label
	Public WithEvents lblVersion As System.Windows.Forms.Label
	Public WithEvents lblSystemCode As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRemoteLTGCode))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.tmrMain = New System.Windows.Forms.Timer(components)
		Me.txtLTGCode = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.lblPrevReturn = New System.Windows.Forms.Label
		Me.lblAdministrator = New System.Windows.Forms.Label
		Me.lblDirections = New System.Windows.Forms.Label
		Me.lblVersion = New System.Windows.Forms.Label
		Me.lblSystemCode = New System.Windows.Forms.Label
		Me.lblCode = New System.Windows.Forms.Label
		Me.SuspendLayout()
		ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "License-to-Go Code"
		Me.ClientSize = New System.Drawing.Size(561, 265)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmRemoteLTGCode.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = True
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmRemoteLTGCode"
		tmrMain.Enabled = False
		tmrMain.Interval = 1000
		txtLTGCode.AutoSize = False
		txtLTGCode.Size = New System.Drawing.Size(529, 25)
		txtLTGCode.Location = New System.Drawing.Point(16, 152)
		txtLTGCode.TabIndex = 3
		txtLTGCode.AcceptsReturn = True
		txtLTGCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		txtLTGCode.BackColor = System.Drawing.SystemColors.Window
		txtLTGCode.CausesValidation = True
		txtLTGCode.Enabled = True
		txtLTGCode.ForeColor = System.Drawing.SystemColors.WindowText
		txtLTGCode.HideSelection = True
		txtLTGCode.ReadOnly = False
		txtLTGCode.MaxLength = 0
		txtLTGCode.Cursor = System.Windows.Forms.Cursors.IBeam
		txtLTGCode.Multiline = False
		txtLTGCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		txtLTGCode.ScrollBars = System.Windows.Forms.ScrollBars.None
		txtLTGCode.TabStop = True
		txtLTGCode.Visible = True
		txtLTGCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		txtLTGCode.Name = "txtLTGCode"
		cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = cmdCancel
		cmdCancel.Text = "&Cancel"
		cmdCancel.Size = New System.Drawing.Size(81, 33)
		cmdCancel.Location = New System.Drawing.Point(456, 192)
		cmdCancel.TabIndex = 5
		cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdCancel.BackColor = System.Drawing.SystemColors.Control
		cmdCancel.CausesValidation = True
		cmdCancel.Enabled = True
		cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdCancel.TabStop = True
		cmdCancel.Name = "cmdCancel"
		cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		cmdOK.Text = "&OK"
		Me.AcceptButton = cmdOK
		cmdOK.Size = New System.Drawing.Size(81, 33)
		cmdOK.Location = New System.Drawing.Point(360, 192)
		cmdOK.TabIndex = 4
		cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		cmdOK.BackColor = System.Drawing.SystemColors.Control
		cmdOK.CausesValidation = True
		cmdOK.Enabled = True
		cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		cmdOK.TabStop = True
		cmdOK.Name = "cmdOK"
		lblPrevReturn.Text = "Your last return code was: "
		lblPrevReturn.Size = New System.Drawing.Size(521, 17)
		lblPrevReturn.Location = New System.Drawing.Point(16, 240)
		lblPrevReturn.TabIndex = 8
		lblPrevReturn.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblPrevReturn.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblPrevReturn.BackColor = System.Drawing.SystemColors.Control
		lblPrevReturn.Enabled = True
		lblPrevReturn.ForeColor = System.Drawing.SystemColors.ControlText
		lblPrevReturn.Cursor = System.Windows.Forms.Cursors.Default
		lblPrevReturn.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblPrevReturn.UseMnemonic = True
		lblPrevReturn.Visible = True
		lblPrevReturn.AutoSize = False
		lblPrevReturn.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblPrevReturn.Name = "lblPrevReturn"
		lblAdministrator.Text = "You must have Administrator privileges for a License-to-Go code to be processed."
		lblAdministrator.Size = New System.Drawing.Size(521, 17)
		lblAdministrator.Location = New System.Drawing.Point(16, 72)
		lblAdministrator.TabIndex = 7
		lblAdministrator.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblAdministrator.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblAdministrator.BackColor = System.Drawing.SystemColors.Control
		lblAdministrator.Enabled = True
		lblAdministrator.ForeColor = System.Drawing.SystemColors.ControlText
		lblAdministrator.Cursor = System.Windows.Forms.Cursors.Default
		lblAdministrator.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblAdministrator.UseMnemonic = True
		lblAdministrator.Visible = True
		lblAdministrator.AutoSize = False
		lblAdministrator.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblAdministrator.Name = "lblAdministrator"
		lblDirections.Text = "If you wish to enter a License-to-Go, write down the System Code and Version numb" & "ers shown below and give them to your Network Administrator.  You will be given" & " a License-to-Go code that you can enter below to activate this copy of Welnemex" & " 3000."
		lblDirections.Size = New System.Drawing.Size(521, 49)
		lblDirections.Location = New System.Drawing.Point(16, 8)
		lblDirections.TabIndex = 6
		lblDirections.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblDirections.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblDirections.BackColor = System.Drawing.SystemColors.Control
		lblDirections.Enabled = True
		lblDirections.ForeColor = System.Drawing.SystemColors.ControlText
		lblDirections.Cursor = System.Windows.Forms.Cursors.Default
		lblDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblDirections.UseMnemonic = True
		lblDirections.Visible = True
		lblDirections.AutoSize = False
		lblDirections.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblDirections.Name = "lblDirections"
		lblVersion.Text = "Version: XX.X"
		lblVersion.Size = New System.Drawing.Size(249, 17)
		lblVersion.Location = New System.Drawing.Point(288, 104)
		lblVersion.TabIndex = 1
		lblVersion.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblVersion.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblVersion.BackColor = System.Drawing.SystemColors.Control
		lblVersion.Enabled = True
		lblVersion.ForeColor = System.Drawing.SystemColors.ControlText
		lblVersion.Cursor = System.Windows.Forms.Cursors.Default
		lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblVersion.UseMnemonic = True
		lblVersion.Visible = True
		lblVersion.AutoSize = False
		lblVersion.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblVersion.Name = "lblVersion"
		lblSystemCode.Text = "System Code: XXXXX-XXXXX"
		lblSystemCode.Size = New System.Drawing.Size(249, 17)
		lblSystemCode.Location = New System.Drawing.Point(16, 104)
		lblSystemCode.TabIndex = 0
		lblSystemCode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblSystemCode.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblSystemCode.BackColor = System.Drawing.SystemColors.Control
		lblSystemCode.Enabled = True
		lblSystemCode.ForeColor = System.Drawing.SystemColors.ControlText
		lblSystemCode.Cursor = System.Windows.Forms.Cursors.Default
		lblSystemCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblSystemCode.UseMnemonic = True
		lblSystemCode.Visible = True
		lblSystemCode.AutoSize = False
		lblSystemCode.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblSystemCode.Name = "lblSystemCode"
		lblCode.Text = "License-to-Go Code:"
		lblCode.Size = New System.Drawing.Size(521, 17)
		lblCode.Location = New System.Drawing.Point(16, 136)
		lblCode.TabIndex = 2
		lblCode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		lblCode.TextAlign = System.Drawing.ContentAlignment.TopLeft
		lblCode.BackColor = System.Drawing.SystemColors.Control
		lblCode.Enabled = True
		lblCode.ForeColor = System.Drawing.SystemColors.ControlText
		lblCode.Cursor = System.Windows.Forms.Cursors.Default
		lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
		lblCode.UseMnemonic = True
		lblCode.Visible = True
		lblCode.AutoSize = False
		lblCode.BorderStyle = System.Windows.Forms.BorderStyle.None
		lblCode.Name = "lblCode"
		Me.Controls.Add(txtLTGCode)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(lblPrevReturn)
		Me.Controls.Add(lblAdministrator)
		Me.Controls.Add(lblDirections)
		Me.Controls.Add(lblVersion)
		Me.Controls.Add(lblSystemCode)
		Me.Controls.Add(lblCode)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
