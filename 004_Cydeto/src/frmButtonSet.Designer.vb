<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmButtonSet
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
	Public WithEvents comboView As System.Windows.Forms.ComboBox
	Public WithEvents cmdSetOK As System.Windows.Forms.Button
	Public WithEvents cmdSetCancel As System.Windows.Forms.Button
	Public WithEvents lblSet As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmButtonSet))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.comboView = New System.Windows.Forms.ComboBox
		Me.cmdSetOK = New System.Windows.Forms.Button
		Me.cmdSetCancel = New System.Windows.Forms.Button
		Me.lblSet = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Toolbar View"
		Me.ClientSize = New System.Drawing.Size(292, 113)
		Me.Location = New System.Drawing.Point(3, 24)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmButtonSet.Icon"), System.Drawing.Icon)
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
		Me.Name = "frmButtonSet"
		Me.cmdHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.Location = New System.Drawing.Point(200, 72)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.CausesValidation = True
		Me.cmdHelp.Enabled = True
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.TabStop = True
		Me.cmdHelp.Name = "cmdHelp"
		Me.comboView.Size = New System.Drawing.Size(209, 24)
		Me.comboView.Location = New System.Drawing.Point(8, 32)
		Me.comboView.Sorted = True
		Me.comboView.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.comboView, "Current toolbar set")
		Me.comboView.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboView.BackColor = System.Drawing.SystemColors.Window
		Me.comboView.CausesValidation = True
		Me.comboView.Enabled = True
		Me.comboView.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboView.IntegralHeight = True
		Me.comboView.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboView.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
		Me.comboView.TabStop = True
		Me.comboView.Visible = True
		Me.comboView.Name = "comboView"
		Me.cmdSetOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdSetOK.Text = "&OK"
		Me.AcceptButton = Me.cmdSetOK
		Me.cmdSetOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdSetOK.Location = New System.Drawing.Point(8, 72)
		Me.cmdSetOK.TabIndex = 2
		Me.cmdSetOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSetOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetOK.CausesValidation = True
		Me.cmdSetOK.Enabled = True
		Me.cmdSetOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetOK.TabStop = True
		Me.cmdSetOK.Name = "cmdSetOK"
		Me.cmdSetCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.cmdSetCancel
		Me.cmdSetCancel.Text = "&Cancel"
		Me.cmdSetCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdSetCancel.Location = New System.Drawing.Point(104, 72)
		Me.cmdSetCancel.TabIndex = 3
		Me.cmdSetCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSetCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSetCancel.CausesValidation = True
		Me.cmdSetCancel.Enabled = True
		Me.cmdSetCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSetCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSetCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSetCancel.TabStop = True
		Me.cmdSetCancel.Name = "cmdSetCancel"
		Me.lblSet.Text = "&Toolbar View:"
		Me.lblSet.Size = New System.Drawing.Size(89, 17)
		Me.lblSet.Location = New System.Drawing.Point(8, 12)
		Me.lblSet.TabIndex = 0
		Me.lblSet.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSet.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblSet.BackColor = System.Drawing.SystemColors.Control
		Me.lblSet.Enabled = True
		Me.lblSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSet.UseMnemonic = True
		Me.lblSet.Visible = True
		Me.lblSet.AutoSize = False
		Me.lblSet.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblSet.Name = "lblSet"
		Me.Controls.Add(cmdHelp)
		Me.Controls.Add(comboView)
		Me.Controls.Add(cmdSetOK)
		Me.Controls.Add(cmdSetCancel)
		Me.Controls.Add(lblSet)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
