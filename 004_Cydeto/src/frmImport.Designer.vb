<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmImport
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
	Public WithEvents cmdImportCancel As System.Windows.Forms.Button
	Public WithEvents cmdImportOK As System.Windows.Forms.Button
	Public WithEvents comboInputFormats As System.Windows.Forms.ComboBox
	Public WithEvents lblInputFormat As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImport))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdImportCancel = New System.Windows.Forms.Button
		Me.cmdImportOK = New System.Windows.Forms.Button
		Me.comboInputFormats = New System.Windows.Forms.ComboBox
		Me.lblInputFormat = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(264, 80)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(89, 41)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'cmdImportCancel
		'
		Me.cmdImportCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImportCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImportCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdImportCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdImportCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImportCancel.Location = New System.Drawing.Point(152, 80)
		Me.cmdImportCancel.Name = "cmdImportCancel"
		Me.cmdImportCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImportCancel.Size = New System.Drawing.Size(89, 41)
		Me.cmdImportCancel.TabIndex = 3
		Me.cmdImportCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdImportCancel, "Cancel")
		Me.cmdImportCancel.UseVisualStyleBackColor = False
		'
		'cmdImportOK
		'
		Me.cmdImportOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdImportOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdImportOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdImportOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdImportOK.Location = New System.Drawing.Point(40, 80)
		Me.cmdImportOK.Name = "cmdImportOK"
		Me.cmdImportOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdImportOK.Size = New System.Drawing.Size(89, 41)
		Me.cmdImportOK.TabIndex = 2
		Me.cmdImportOK.Text = "&OK"
		Me.ToolTip1.SetToolTip(Me.cmdImportOK, "OK")
		Me.cmdImportOK.UseVisualStyleBackColor = False
		'
		'comboInputFormats
		'
		Me.comboInputFormats.BackColor = System.Drawing.SystemColors.Window
		Me.comboInputFormats.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboInputFormats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboInputFormats.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboInputFormats.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboInputFormats.Location = New System.Drawing.Point(16, 40)
		Me.comboInputFormats.Name = "comboInputFormats"
		Me.comboInputFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboInputFormats.Size = New System.Drawing.Size(361, 22)
		Me.comboInputFormats.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.comboInputFormats, "Select Import Format")
		'
		'lblInputFormat
		'
		Me.lblInputFormat.BackColor = System.Drawing.SystemColors.Control
		Me.lblInputFormat.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInputFormat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInputFormat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInputFormat.Location = New System.Drawing.Point(16, 16)
		Me.lblInputFormat.Name = "lblInputFormat"
		Me.lblInputFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInputFormat.Size = New System.Drawing.Size(361, 17)
		Me.lblInputFormat.TabIndex = 0
		Me.lblInputFormat.Text = "&Select Import Format:"
		'
		'frmImport
		'
		Me.AcceptButton = Me.cmdImportOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdImportCancel
		Me.ClientSize = New System.Drawing.Size(393, 131)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdImportCancel)
		Me.Controls.Add(Me.cmdImportOK)
		Me.Controls.Add(Me.comboInputFormats)
		Me.Controls.Add(Me.lblInputFormat)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmImport"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Import File"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
