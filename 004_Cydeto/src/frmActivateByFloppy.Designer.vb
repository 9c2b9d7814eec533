<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmActivateByFloppy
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdInstall As System.Windows.Forms.Button
	Public WithEvents lblCancel As System.Windows.Forms.Label
	Public WithEvents lblUninstall As System.Windows.Forms.Label
	Public WithEvents lblInstall As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmActivateByFloppy))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdInstall = New System.Windows.Forms.Button()
        Me.lblCancel = New System.Windows.Forms.Label()
        Me.lblUninstall = New System.Windows.Forms.Label()
        Me.lblInstall = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmActivateByFloppy
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Welnemex 3000 Key Disk Activation"
        Me.ClientSize = New System.Drawing.Size(467, 215)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("frmActivateByFloppy.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmActivateByFloppy"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.Size = New System.Drawing.Size(129, 33)
        Me.cmdCancel.Location = New System.Drawing.Point(233, 176)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdInstall
        '
        Me.cmdInstall.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdInstall.Text = "&Activate Product"
        Me.AcceptButton = Me.cmdInstall
        Me.cmdInstall.Size = New System.Drawing.Size(129, 33)
        Me.cmdInstall.Location = New System.Drawing.Point(89, 176)
        Me.cmdInstall.TabIndex = 3
        Me.cmdInstall.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInstall.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInstall.CausesValidation = True
        Me.cmdInstall.Enabled = True
        Me.cmdInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInstall.TabStop = True
        Me.cmdInstall.Name = "cmdInstall"
        '
        'lblCancel
        '
        Me.lblCancel.Text = "     To exit without making any changes, click the ""&Cancel"" button below."
        Me.lblCancel.Size = New System.Drawing.Size(449, 33)
        Me.lblCancel.Location = New System.Drawing.Point(8, 136)
        Me.lblCancel.TabIndex = 2
        Me.lblCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancel.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCancel.BackColor = System.Drawing.SystemColors.Control
        Me.lblCancel.Enabled = True
        Me.lblCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCancel.UseMnemonic = True
        Me.lblCancel.Visible = True
        Me.lblCancel.AutoSize = False
        Me.lblCancel.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCancel.Name = "lblCancel"
        '
        'lblUninstall
        '
        Me.lblUninstall.Text = "     If you would like to return your license back to your Key Disk, you must " & _
            "uninstall Welnemex 3000.  You can do this from the ""Add/Remove Programs"" entry i" & _
            "n the system Control Panel."
        Me.lblUninstall.Size = New System.Drawing.Size(449, 65)
        Me.lblUninstall.Location = New System.Drawing.Point(8, 64)
        Me.lblUninstall.TabIndex = 1
        Me.lblUninstall.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUninstall.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblUninstall.BackColor = System.Drawing.SystemColors.Control
        Me.lblUninstall.Enabled = True
        Me.lblUninstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUninstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUninstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUninstall.UseMnemonic = True
        Me.lblUninstall.Visible = True
        Me.lblUninstall.AutoSize = False
        Me.lblUninstall.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblUninstall.Name = "lblUninstall"
        '
        'lblInstall
        '
        Me.lblInstall.Text = "     If you have purchased Welnemex 3000, insert the Key Disk into your floppy" & _
            " disk drive and click the ""&Activate Product"" button below."
        Me.lblInstall.Size = New System.Drawing.Size(449, 49)
        Me.lblInstall.Location = New System.Drawing.Point(8, 8)
        Me.lblInstall.TabIndex = 0
        Me.lblInstall.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInstall.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblInstall.BackColor = System.Drawing.SystemColors.Control
        Me.lblInstall.Enabled = True
        Me.lblInstall.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInstall.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInstall.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInstall.UseMnemonic = True
        Me.lblInstall.Visible = True
        Me.lblInstall.AutoSize = False
        Me.lblInstall.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblInstall.Name = "lblInstall"
        '
        'frmActivateByFloppy
        '
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(cmdInstall)
        Me.Controls.Add(lblCancel)
        Me.Controls.Add(lblUninstall)
        Me.Controls.Add(lblInstall)
        Me.ResumeLayout(False)
        Me.PerformLayout()
	End Sub
#End Region 
End Class
