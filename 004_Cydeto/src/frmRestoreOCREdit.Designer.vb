Option Strict Off
Option Explicit On
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmRestoreOCREdit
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
	Public WithEvents txtOther As System.Windows.Forms.TextBox
	Public WithEvents cmdUseOther As System.Windows.Forms.Button
	Public WithEvents cmdAllNew As System.Windows.Forms.Button
	Public WithEvents cmdAllOld As System.Windows.Forms.Button
	Public WithEvents cmdUseNew As System.Windows.Forms.Button
	Public WithEvents cmdUseOld As System.Windows.Forms.Button
	Public WithEvents txtNew As System.Windows.Forms.TextBox
	Public WithEvents txtOld As System.Windows.Forms.TextBox
	Public WithEvents lblOther As System.Windows.Forms.Label
	Public WithEvents lblNew As System.Windows.Forms.Label
	Public WithEvents lblOld As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRestoreOCREdit))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.txtOther = New System.Windows.Forms.TextBox
		Me.cmdUseOther = New System.Windows.Forms.Button
		Me.cmdAllNew = New System.Windows.Forms.Button
		Me.cmdAllOld = New System.Windows.Forms.Button
		Me.cmdUseNew = New System.Windows.Forms.Button
		Me.cmdUseOld = New System.Windows.Forms.Button
		Me.txtNew = New System.Windows.Forms.TextBox
		Me.txtOld = New System.Windows.Forms.TextBox
		Me.lblOther = New System.Windows.Forms.Label
		Me.lblNew = New System.Windows.Forms.Label
		Me.lblOld = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Underlying Text Conflict"
		Me.ClientSize = New System.Drawing.Size(424, 129)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", CType(9.75!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmRestoreOCREdit.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.ShowInTaskbar = False
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.Enabled = True
		Me.KeyPreview = False
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton = False
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
		Me.Name = "frmRestoreOCREdit"
		Me.txtOther.AutoSize = False
		Me.txtOther.Size = New System.Drawing.Size(129, 24)
		Me.txtOther.Location = New System.Drawing.Point(136, 68)
		Me.txtOther.TabIndex = 0
		Me.txtOther.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOther.AcceptsReturn = True
		Me.txtOther.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtOther.BackColor = System.Drawing.SystemColors.Window
		Me.txtOther.CausesValidation = True
		Me.txtOther.Enabled = True
		Me.txtOther.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOther.HideSelection = True
		Me.txtOther.ReadOnly = False
		Me.txtOther.MaxLength = 0
		Me.txtOther.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOther.MultiLine = False
		Me.txtOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOther.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtOther.TabStop = True
		Me.txtOther.Visible = True
		Me.txtOther.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtOther.Name = "txtOther"
		Me.cmdUseOther.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdUseOther.Text = "Use O&ther (F3)"
		Me.cmdUseOther.Size = New System.Drawing.Size(137, 24)
		Me.cmdUseOther.Location = New System.Drawing.Point(272, 68)
		Me.cmdUseOther.TabIndex = 3
		Me.cmdUseOther.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUseOther.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUseOther.CausesValidation = True
		Me.cmdUseOther.Enabled = True
		Me.cmdUseOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUseOther.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUseOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUseOther.TabStop = True
		Me.cmdUseOther.Name = "cmdUseOther"
		Me.cmdAllNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdAllNew.Text = "&Keep All New Words (F5)"
		Me.cmdAllNew.Size = New System.Drawing.Size(209, 24)
		Me.cmdAllNew.Location = New System.Drawing.Point(208, 100)
		Me.cmdAllNew.TabIndex = 5
		Me.cmdAllNew.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllNew.CausesValidation = True
		Me.cmdAllNew.Enabled = True
		Me.cmdAllNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllNew.TabStop = True
		Me.cmdAllNew.Name = "cmdAllNew"
		Me.cmdAllOld.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdAllOld.Text = "&Restore All Old Words (F4)"
		Me.cmdAllOld.Size = New System.Drawing.Size(193, 24)
		Me.cmdAllOld.Location = New System.Drawing.Point(8, 100)
		Me.cmdAllOld.TabIndex = 4
		Me.cmdAllOld.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdAllOld.BackColor = System.Drawing.SystemColors.Control
		Me.cmdAllOld.CausesValidation = True
		Me.cmdAllOld.Enabled = True
		Me.cmdAllOld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdAllOld.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdAllOld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdAllOld.TabStop = True
		Me.cmdAllOld.Name = "cmdAllOld"
		Me.cmdUseNew.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdUseNew.Text = "Use &New (F2)"
		Me.cmdUseNew.Size = New System.Drawing.Size(137, 24)
		Me.cmdUseNew.Location = New System.Drawing.Point(272, 36)
		Me.cmdUseNew.TabIndex = 2
		Me.cmdUseNew.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUseNew.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUseNew.CausesValidation = True
		Me.cmdUseNew.Enabled = True
		Me.cmdUseNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUseNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUseNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUseNew.TabStop = True
		Me.cmdUseNew.Name = "cmdUseNew"
		Me.cmdUseOld.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdUseOld.Text = "Use &Old (F1)"
		Me.cmdUseOld.Size = New System.Drawing.Size(137, 24)
		Me.cmdUseOld.Location = New System.Drawing.Point(272, 4)
		Me.cmdUseOld.TabIndex = 1
		Me.cmdUseOld.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdUseOld.BackColor = System.Drawing.SystemColors.Control
		Me.cmdUseOld.CausesValidation = True
		Me.cmdUseOld.Enabled = True
		Me.cmdUseOld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdUseOld.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdUseOld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdUseOld.TabStop = True
		Me.cmdUseOld.Name = "cmdUseOld"
		Me.txtNew.AutoSize = False
		Me.txtNew.Size = New System.Drawing.Size(129, 24)
		Me.txtNew.Location = New System.Drawing.Point(136, 36)
		Me.txtNew.ReadOnly = True
		Me.txtNew.TabIndex = 9
		Me.txtNew.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtNew.AcceptsReturn = True
		Me.txtNew.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtNew.BackColor = System.Drawing.SystemColors.Window
		Me.txtNew.CausesValidation = True
		Me.txtNew.Enabled = True
		Me.txtNew.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtNew.HideSelection = True
		Me.txtNew.MaxLength = 0
		Me.txtNew.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtNew.MultiLine = False
		Me.txtNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtNew.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtNew.TabStop = True
		Me.txtNew.Visible = True
		Me.txtNew.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtNew.Name = "txtNew"
		Me.txtOld.AutoSize = False
		Me.txtOld.Size = New System.Drawing.Size(129, 24)
		Me.txtOld.Location = New System.Drawing.Point(136, 4)
		Me.txtOld.ReadOnly = True
		Me.txtOld.TabIndex = 7
		Me.txtOld.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtOld.AcceptsReturn = True
		Me.txtOld.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtOld.BackColor = System.Drawing.SystemColors.Window
		Me.txtOld.CausesValidation = True
		Me.txtOld.Enabled = True
		Me.txtOld.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtOld.HideSelection = True
		Me.txtOld.MaxLength = 0
		Me.txtOld.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtOld.MultiLine = False
		Me.txtOld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtOld.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtOld.TabStop = True
		Me.txtOld.Visible = True
		Me.txtOld.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtOld.Name = "txtOld"
		Me.lblOther.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOther.Text = "Other:"
		Me.lblOther.Size = New System.Drawing.Size(121, 17)
		Me.lblOther.Location = New System.Drawing.Point(8, 72)
		Me.lblOther.TabIndex = 10
		Me.lblOther.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOther.BackColor = System.Drawing.SystemColors.Control
		Me.lblOther.Enabled = True
		Me.lblOther.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOther.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOther.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOther.UseMnemonic = True
		Me.lblOther.Visible = True
		Me.lblOther.AutoSize = False
		Me.lblOther.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblOther.Name = "lblOther"
		Me.lblNew.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblNew.Text = "Re-Recognized As:"
		Me.lblNew.Size = New System.Drawing.Size(121, 17)
		Me.lblNew.Location = New System.Drawing.Point(8, 40)
		Me.lblNew.TabIndex = 8
		Me.lblNew.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblNew.BackColor = System.Drawing.SystemColors.Control
		Me.lblNew.Enabled = True
		Me.lblNew.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblNew.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblNew.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblNew.UseMnemonic = True
		Me.lblNew.Visible = True
		Me.lblNew.AutoSize = False
		Me.lblNew.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblNew.Name = "lblNew"
		Me.lblOld.TextAlign = System.Drawing.ContentAlignment.TopRight
		Me.lblOld.Text = "Old Word:"
		Me.lblOld.Size = New System.Drawing.Size(121, 17)
		Me.lblOld.Location = New System.Drawing.Point(8, 8)
		Me.lblOld.TabIndex = 6
		Me.lblOld.Font = New System.Drawing.Font("Arial", CType(8!, Single), System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOld.BackColor = System.Drawing.SystemColors.Control
		Me.lblOld.Enabled = True
		Me.lblOld.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblOld.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOld.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOld.UseMnemonic = True
		Me.lblOld.Visible = True
		Me.lblOld.AutoSize = False
		Me.lblOld.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblOld.Name = "lblOld"
		Me.Controls.Add(txtOther)
		Me.Controls.Add(cmdUseOther)
		Me.Controls.Add(cmdAllNew)
		Me.Controls.Add(cmdAllOld)
		Me.Controls.Add(cmdUseNew)
		Me.Controls.Add(cmdUseOld)
		Me.Controls.Add(txtNew)
		Me.Controls.Add(txtOld)
		Me.Controls.Add(lblOther)
		Me.Controls.Add(lblNew)
		Me.Controls.Add(lblOld)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
