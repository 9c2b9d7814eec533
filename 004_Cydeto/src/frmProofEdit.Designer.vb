<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmProofEdit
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
	Public WithEvents cmdRead As System.Windows.Forms.Button
	Public WithEvents txtProofEditWith As System.Windows.Forms.TextBox
	Public WithEvents cmdProofEditCancel As System.Windows.Forms.Button
	Public WithEvents cmdProofEditOK As System.Windows.Forms.Button
	Public WithEvents lblPron As System.Windows.Forms.Label
	Public WithEvents lblProofEditReplaceText As System.Windows.Forms.Label
	Public WithEvents lblProofEditWith As System.Windows.Forms.Label
	Public WithEvents lblProofEditReplace As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmProofEdit))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.txtProofEditWith = New System.Windows.Forms.TextBox()
        Me.cmdProofEditCancel = New System.Windows.Forms.Button()
        Me.cmdProofEditOK = New System.Windows.Forms.Button()
        Me.lblPron = New System.Windows.Forms.Label()
        Me.lblProofEditReplaceText = New System.Windows.Forms.Label()
        Me.lblProofEditWith = New System.Windows.Forms.Label()
        Me.lblProofEditReplace = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(323, 96)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
        Me.cmdHelp.TabIndex = 8
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdRead
        '
        Me.cmdRead.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRead.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRead.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRead.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRead.Location = New System.Drawing.Point(131, 96)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRead.Size = New System.Drawing.Size(81, 33)
        Me.cmdRead.TabIndex = 6
        Me.cmdRead.Text = "&Read"
        Me.cmdRead.UseVisualStyleBackColor = False
        '
        'txtProofEditWith
        '
        Me.txtProofEditWith.AcceptsReturn = True
        Me.txtProofEditWith.BackColor = System.Drawing.SystemColors.Window
        Me.txtProofEditWith.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtProofEditWith.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtProofEditWith.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtProofEditWith.Location = New System.Drawing.Point(104, 36)
        Me.txtProofEditWith.MaxLength = 0
        Me.txtProofEditWith.Name = "txtProofEditWith"
        Me.txtProofEditWith.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtProofEditWith.Size = New System.Drawing.Size(289, 24)
        Me.txtProofEditWith.TabIndex = 3
        '
        'cmdProofEditCancel
        '
        Me.cmdProofEditCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProofEditCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProofEditCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdProofEditCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProofEditCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProofEditCancel.Location = New System.Drawing.Point(227, 96)
        Me.cmdProofEditCancel.Name = "cmdProofEditCancel"
        Me.cmdProofEditCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProofEditCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdProofEditCancel.TabIndex = 7
        Me.cmdProofEditCancel.Text = "&Cancel"
        Me.cmdProofEditCancel.UseVisualStyleBackColor = False
        '
        'cmdProofEditOK
        '
        Me.cmdProofEditOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdProofEditOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdProofEditOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdProofEditOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdProofEditOK.Location = New System.Drawing.Point(35, 96)
        Me.cmdProofEditOK.Name = "cmdProofEditOK"
        Me.cmdProofEditOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdProofEditOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdProofEditOK.TabIndex = 5
        Me.cmdProofEditOK.Text = "&OK"
        Me.cmdProofEditOK.UseVisualStyleBackColor = False
        '
        'lblPron
        '
        Me.lblPron.BackColor = System.Drawing.SystemColors.Control
        Me.lblPron.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPron.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPron.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPron.Location = New System.Drawing.Point(0, 69)
        Me.lblPron.Name = "lblPron"
        Me.lblPron.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPron.Size = New System.Drawing.Size(440, 17)
        Me.lblPron.TabIndex = 4
        Me.lblPron.Text = "(To change pronunciation, use the Tools-->Pronunciations... command.)"
        Me.lblPron.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblProofEditReplaceText
        '
        Me.lblProofEditReplaceText.BackColor = System.Drawing.SystemColors.Control
        Me.lblProofEditReplaceText.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProofEditReplaceText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProofEditReplaceText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProofEditReplaceText.Location = New System.Drawing.Point(104, 8)
        Me.lblProofEditReplaceText.Name = "lblProofEditReplaceText"
        Me.lblProofEditReplaceText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProofEditReplaceText.Size = New System.Drawing.Size(289, 23)
        Me.lblProofEditReplaceText.TabIndex = 1
        '
        'lblProofEditWith
        '
        Me.lblProofEditWith.BackColor = System.Drawing.SystemColors.Control
        Me.lblProofEditWith.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProofEditWith.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProofEditWith.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProofEditWith.Location = New System.Drawing.Point(40, 40)
        Me.lblProofEditWith.Name = "lblProofEditWith"
        Me.lblProofEditWith.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProofEditWith.Size = New System.Drawing.Size(57, 16)
        Me.lblProofEditWith.TabIndex = 2
        Me.lblProofEditWith.Text = "&With:"
        Me.lblProofEditWith.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblProofEditReplace
        '
        Me.lblProofEditReplace.BackColor = System.Drawing.SystemColors.Control
        Me.lblProofEditReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProofEditReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProofEditReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProofEditReplace.Location = New System.Drawing.Point(8, 8)
        Me.lblProofEditReplace.Name = "lblProofEditReplace"
        Me.lblProofEditReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProofEditReplace.Size = New System.Drawing.Size(89, 23)
        Me.lblProofEditReplace.TabIndex = 0
        Me.lblProofEditReplace.Text = "Replace:"
        Me.lblProofEditReplace.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmProofEdit
        '
        Me.AcceptButton = Me.cmdProofEditOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdProofEditCancel
        Me.ClientSize = New System.Drawing.Size(438, 151)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.txtProofEditWith)
        Me.Controls.Add(Me.cmdProofEditCancel)
        Me.Controls.Add(Me.cmdProofEditOK)
        Me.Controls.Add(Me.lblPron)
        Me.Controls.Add(Me.lblProofEditReplaceText)
        Me.Controls.Add(Me.lblProofEditWith)
        Me.Controls.Add(Me.lblProofEditReplace)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(292, 279)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmProofEdit"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Change Underlying Word"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
