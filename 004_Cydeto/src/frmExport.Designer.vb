<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmExport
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
    Public WithEvents cmdExportCancel As System.Windows.Forms.Button
    Public WithEvents cmdExportOK As System.Windows.Forms.Button
    Public WithEvents comboExportFormats As System.Windows.Forms.ComboBox
    Public WithEvents lblExportFormat As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExport))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdExportCancel = New System.Windows.Forms.Button
        Me.cmdExportOK = New System.Windows.Forms.Button
        Me.comboExportFormats = New System.Windows.Forms.ComboBox
        Me.lblExportFormat = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(265, 80)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(89, 41)
        Me.cmdHelp.TabIndex = 3
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdExportCancel
        '
        Me.cmdExportCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExportCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExportCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportCancel.Location = New System.Drawing.Point(153, 80)
        Me.cmdExportCancel.Name = "cmdExportCancel"
        Me.cmdExportCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExportCancel.Size = New System.Drawing.Size(89, 41)
        Me.cmdExportCancel.TabIndex = 2
        Me.cmdExportCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdExportCancel, "Cancel")
        Me.cmdExportCancel.UseVisualStyleBackColor = False
        '
        'cmdExportOK
        '
        Me.cmdExportOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExportOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExportOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExportOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExportOK.Location = New System.Drawing.Point(41, 80)
        Me.cmdExportOK.Name = "cmdExportOK"
        Me.cmdExportOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExportOK.Size = New System.Drawing.Size(89, 41)
        Me.cmdExportOK.TabIndex = 1
        Me.cmdExportOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.cmdExportOK, "OK")
        Me.cmdExportOK.UseVisualStyleBackColor = False
        '
        'comboExportFormats
        '
        Me.comboExportFormats.BackColor = System.Drawing.SystemColors.Window
        Me.comboExportFormats.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboExportFormats.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboExportFormats.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboExportFormats.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboExportFormats.Location = New System.Drawing.Point(16, 40)
        Me.comboExportFormats.Name = "comboExportFormats"
        Me.comboExportFormats.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboExportFormats.Size = New System.Drawing.Size(361, 22)
        Me.comboExportFormats.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.comboExportFormats, "Select Export Format")
        '
        'lblExportFormat
        '
        Me.lblExportFormat.BackColor = System.Drawing.SystemColors.Control
        Me.lblExportFormat.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblExportFormat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblExportFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblExportFormat.Location = New System.Drawing.Point(16, 16)
        Me.lblExportFormat.Name = "lblExportFormat"
        Me.lblExportFormat.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblExportFormat.Size = New System.Drawing.Size(337, 17)
        Me.lblExportFormat.TabIndex = 4
        Me.lblExportFormat.Text = "&Select Export Format:"
        '
        'frmExport
        '
        Me.AcceptButton = Me.cmdExportOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdExportCancel
        Me.ClientSize = New System.Drawing.Size(394, 136)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdExportCancel)
        Me.Controls.Add(Me.cmdExportOK)
        Me.Controls.Add(Me.comboExportFormats)
        Me.Controls.Add(Me.lblExportFormat)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export File"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
