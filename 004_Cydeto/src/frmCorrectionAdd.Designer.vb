<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCorrectionAdd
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
	Public WithEvents chkCase As System.Windows.Forms.CheckBox
	Public WithEvents txtWith As System.Windows.Forms.TextBox
	Public WithEvents txtReplace As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblWith As System.Windows.Forms.Label
	Public WithEvents lblReplace As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCorrectionAdd))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.chkCase = New System.Windows.Forms.CheckBox()
		Me.txtWith = New System.Windows.Forms.TextBox()
		Me.txtReplace = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lblWith = New System.Windows.Forms.Label()
		Me.lblReplace = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(168, 112)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(73, 33)
		Me.cmdHelp.TabIndex = 7
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'chkCase
		'
		Me.chkCase.BackColor = System.Drawing.SystemColors.Control
		Me.chkCase.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCase.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCase.Location = New System.Drawing.Point(36, 80)
		Me.chkCase.Name = "chkCase"
		Me.chkCase.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCase.Size = New System.Drawing.Size(209, 17)
		Me.chkCase.TabIndex = 4
		Me.chkCase.Text = "Case &Sensitive"
		Me.chkCase.UseVisualStyleBackColor = False
		'
		'txtWith
		'
		Me.txtWith.AcceptsReturn = True
		Me.txtWith.BackColor = System.Drawing.SystemColors.Window
		Me.txtWith.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWith.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWith.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWith.Location = New System.Drawing.Point(88, 44)
		Me.txtWith.MaxLength = 0
		Me.txtWith.Name = "txtWith"
		Me.txtWith.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWith.Size = New System.Drawing.Size(153, 24)
		Me.txtWith.TabIndex = 3
		'
		'txtReplace
		'
		Me.txtReplace.AcceptsReturn = True
		Me.txtReplace.BackColor = System.Drawing.SystemColors.Window
		Me.txtReplace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtReplace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtReplace.Location = New System.Drawing.Point(88, 12)
		Me.txtReplace.MaxLength = 0
		Me.txtReplace.Name = "txtReplace"
		Me.txtReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtReplace.Size = New System.Drawing.Size(153, 25)
		Me.txtReplace.TabIndex = 1
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(88, 112)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 33)
		Me.cmdCancel.TabIndex = 6
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(8, 112)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 33)
		Me.cmdOK.TabIndex = 5
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'lblWith
		'
		Me.lblWith.BackColor = System.Drawing.SystemColors.Control
		Me.lblWith.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWith.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWith.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWith.Location = New System.Drawing.Point(0, 48)
		Me.lblWith.Name = "lblWith"
		Me.lblWith.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWith.Size = New System.Drawing.Size(81, 17)
		Me.lblWith.TabIndex = 2
		Me.lblWith.Text = "&With:"
		Me.lblWith.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblReplace
		'
		Me.lblReplace.BackColor = System.Drawing.SystemColors.Control
		Me.lblReplace.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblReplace.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblReplace.Location = New System.Drawing.Point(0, 16)
		Me.lblReplace.Name = "lblReplace"
		Me.lblReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblReplace.Size = New System.Drawing.Size(81, 17)
		Me.lblReplace.TabIndex = 0
		Me.lblReplace.Text = "&Replace:"
		Me.lblReplace.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmCorrectionAdd
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(249, 154)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.chkCase)
		Me.Controls.Add(Me.txtWith)
		Me.Controls.Add(Me.txtReplace)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblWith)
		Me.Controls.Add(Me.lblReplace)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmCorrectionAdd"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Add Correction"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
