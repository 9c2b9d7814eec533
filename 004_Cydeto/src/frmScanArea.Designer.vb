<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Friend Class frmScanArea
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
	Public WithEvents cmdDefaultHeight As System.Windows.Forms.Button
	Public WithEvents cmdDefaultWidth As System.Windows.Forms.Button
	Public WithEvents txtHeight As System.Windows.Forms.TextBox
	Public WithEvents txtWidth As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lblHeightUnits As System.Windows.Forms.Label
	Public WithEvents lblWidthUnits As System.Windows.Forms.Label
	Public WithEvents lblHeight As System.Windows.Forms.Label
	Public WithEvents lblWidth As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmScanArea))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdDefaultHeight = New System.Windows.Forms.Button()
		Me.cmdDefaultWidth = New System.Windows.Forms.Button()
		Me.txtHeight = New System.Windows.Forms.TextBox()
		Me.txtWidth = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.lblHeightUnits = New System.Windows.Forms.Label()
		Me.lblWidthUnits = New System.Windows.Forms.Label()
		Me.lblHeight = New System.Windows.Forms.Label()
		Me.lblWidth = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdDefaultHeight
		'
		Me.cmdDefaultHeight.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDefaultHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDefaultHeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDefaultHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDefaultHeight.Location = New System.Drawing.Point(160, 56)
		Me.cmdDefaultHeight.Name = "cmdDefaultHeight"
		Me.cmdDefaultHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDefaultHeight.Size = New System.Drawing.Size(81, 25)
		Me.cmdDefaultHeight.TabIndex = 5
		Me.cmdDefaultHeight.Text = "&Default"
		Me.ToolTip1.SetToolTip(Me.cmdDefaultHeight, "Default to full scanner height")
		Me.cmdDefaultHeight.UseVisualStyleBackColor = False
		'
		'cmdDefaultWidth
		'
		Me.cmdDefaultWidth.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDefaultWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDefaultWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdDefaultWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDefaultWidth.Location = New System.Drawing.Point(160, 16)
		Me.cmdDefaultWidth.Name = "cmdDefaultWidth"
		Me.cmdDefaultWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDefaultWidth.Size = New System.Drawing.Size(81, 25)
		Me.cmdDefaultWidth.TabIndex = 2
		Me.cmdDefaultWidth.Text = "&Default"
		Me.ToolTip1.SetToolTip(Me.cmdDefaultWidth, "Default to full scanner width")
		Me.cmdDefaultWidth.UseVisualStyleBackColor = False
		'
		'txtHeight
		'
		Me.txtHeight.AcceptsReturn = True
		Me.txtHeight.BackColor = System.Drawing.SystemColors.Window
		Me.txtHeight.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtHeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtHeight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtHeight.Location = New System.Drawing.Point(64, 56)
		Me.txtHeight.MaxLength = 6
		Me.txtHeight.Name = "txtHeight"
		Me.txtHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtHeight.Size = New System.Drawing.Size(49, 23)
		Me.txtHeight.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.txtHeight, "Scanning height")
		'
		'txtWidth
		'
		Me.txtWidth.AcceptsReturn = True
		Me.txtWidth.BackColor = System.Drawing.SystemColors.Window
		Me.txtWidth.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWidth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWidth.Location = New System.Drawing.Point(64, 16)
		Me.txtWidth.MaxLength = 6
		Me.txtWidth.Name = "txtWidth"
		Me.txtWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWidth.Size = New System.Drawing.Size(49, 23)
		Me.txtWidth.TabIndex = 1
		Me.ToolTip1.SetToolTip(Me.txtWidth, "Scanning width")
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(95, 104)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(73, 33)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdCancel, "Forget changes and exit")
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(15, 104)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(73, 33)
		Me.cmdOK.TabIndex = 6
		Me.cmdOK.Text = "&OK"
		Me.ToolTip1.SetToolTip(Me.cmdOK, "Save changes and exit")
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(175, 104)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(73, 33)
		Me.cmdHelp.TabIndex = 8
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'lblHeightUnits
		'
		Me.lblHeightUnits.BackColor = System.Drawing.SystemColors.Control
		Me.lblHeightUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHeightUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHeightUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHeightUnits.Location = New System.Drawing.Point(117, 60)
		Me.lblHeightUnits.Name = "lblHeightUnits"
		Me.lblHeightUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHeightUnits.Size = New System.Drawing.Size(33, 25)
		Me.lblHeightUnits.TabIndex = 10
		'
		'lblWidthUnits
		'
		Me.lblWidthUnits.BackColor = System.Drawing.SystemColors.Control
		Me.lblWidthUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWidthUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWidthUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWidthUnits.Location = New System.Drawing.Point(117, 20)
		Me.lblWidthUnits.Name = "lblWidthUnits"
		Me.lblWidthUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWidthUnits.Size = New System.Drawing.Size(33, 25)
		Me.lblWidthUnits.TabIndex = 9
		'
		'lblHeight
		'
		Me.lblHeight.BackColor = System.Drawing.SystemColors.Control
		Me.lblHeight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblHeight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHeight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblHeight.Location = New System.Drawing.Point(-16, 60)
		Me.lblHeight.Name = "lblHeight"
		Me.lblHeight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblHeight.Size = New System.Drawing.Size(73, 17)
		Me.lblHeight.TabIndex = 3
		Me.lblHeight.Text = "&Height:"
		Me.lblHeight.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblWidth
		'
		Me.lblWidth.BackColor = System.Drawing.SystemColors.Control
		Me.lblWidth.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWidth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWidth.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWidth.Location = New System.Drawing.Point(-16, 20)
		Me.lblWidth.Name = "lblWidth"
		Me.lblWidth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWidth.Size = New System.Drawing.Size(73, 17)
		Me.lblWidth.TabIndex = 0
		Me.lblWidth.Text = "&Width:"
		Me.lblWidth.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmScanArea
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(262, 150)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdDefaultHeight)
		Me.Controls.Add(Me.cmdDefaultWidth)
		Me.Controls.Add(Me.txtHeight)
		Me.Controls.Add(Me.txtWidth)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lblHeightUnits)
		Me.Controls.Add(Me.lblWidthUnits)
		Me.Controls.Add(Me.lblHeight)
		Me.Controls.Add(Me.lblWidth)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmScanArea"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Scanned Page Size"
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
