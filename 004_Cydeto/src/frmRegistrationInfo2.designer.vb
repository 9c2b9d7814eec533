<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRegistrationInfo2
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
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
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents chkSpeak As System.Windows.Forms.CheckBox
	Public WithEvents comboPurchaseType As System.Windows.Forms.ComboBox
	Public WithEvents txtPurchaseYear As System.Windows.Forms.TextBox
	Public WithEvents comboOS As System.Windows.Forms.ComboBox
	Public WithEvents comboPurchaseMonth As System.Windows.Forms.ComboBox
	Public WithEvents txtSerial As System.Windows.Forms.TextBox
	Public WithEvents txtMachine As System.Windows.Forms.TextBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblPurchaseType As System.Windows.Forms.Label
	Public WithEvents lblOS As System.Windows.Forms.Label
	Public WithEvents lblPurchaseYear As System.Windows.Forms.Label
	Public WithEvents lblPurchaseMonth As System.Windows.Forms.Label
	Public WithEvents lblSerial As System.Windows.Forms.Label
	Public WithEvents lblMachine As System.Windows.Forms.Label
	Public WithEvents lblDirections As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRegistrationInfo2))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.chkSpeak = New System.Windows.Forms.CheckBox()
		Me.comboPurchaseType = New System.Windows.Forms.ComboBox()
		Me.txtPurchaseYear = New System.Windows.Forms.TextBox()
		Me.comboOS = New System.Windows.Forms.ComboBox()
		Me.comboPurchaseMonth = New System.Windows.Forms.ComboBox()
		Me.txtSerial = New System.Windows.Forms.TextBox()
		Me.txtMachine = New System.Windows.Forms.TextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.lblPurchaseType = New System.Windows.Forms.Label()
		Me.lblOS = New System.Windows.Forms.Label()
		Me.lblPurchaseYear = New System.Windows.Forms.Label()
		Me.lblPurchaseMonth = New System.Windows.Forms.Label()
		Me.lblSerial = New System.Windows.Forms.Label()
		Me.lblMachine = New System.Windows.Forms.Label()
		Me.lblDirections = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Registration Information (2 of 2)"
		Me.ClientSize = New System.Drawing.Size(553, 201)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmRegistrationInfo2.Icon"), System.Drawing.Icon)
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
		Me.Name = "frmRegistrationInfo2"
		Me.chkSpeak.Text = "Speech enabled"
		Me.chkSpeak.Size = New System.Drawing.Size(249, 17)
		Me.chkSpeak.Location = New System.Drawing.Point(16, 160)
		Me.chkSpeak.TabIndex = 13
		Me.chkSpeak.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSpeak.CheckAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.chkSpeak.FlatStyle = System.Windows.Forms.FlatStyle.Standard
		Me.chkSpeak.BackColor = System.Drawing.SystemColors.Control
		Me.chkSpeak.CausesValidation = True
		Me.chkSpeak.Enabled = True
		Me.chkSpeak.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSpeak.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSpeak.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSpeak.Appearance = System.Windows.Forms.Appearance.Normal
		Me.chkSpeak.TabStop = True
		Me.chkSpeak.CheckState = System.Windows.Forms.CheckState.Unchecked
		Me.chkSpeak.Visible = True
		Me.chkSpeak.Name = "chkSpeak"
		Me.comboPurchaseType.Size = New System.Drawing.Size(129, 24)
		Me.comboPurchaseType.Location = New System.Drawing.Point(400, 80)
		Me.comboPurchaseType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboPurchaseType.TabIndex = 11
		Me.comboPurchaseType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboPurchaseType.BackColor = System.Drawing.SystemColors.Window
		Me.comboPurchaseType.CausesValidation = True
		Me.comboPurchaseType.Enabled = True
		Me.comboPurchaseType.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboPurchaseType.IntegralHeight = True
		Me.comboPurchaseType.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboPurchaseType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboPurchaseType.Sorted = False
		Me.comboPurchaseType.TabStop = True
		Me.comboPurchaseType.Visible = True
		Me.comboPurchaseType.Name = "comboPurchaseType"
		Me.txtPurchaseYear.AutoSize = False
		Me.txtPurchaseYear.Size = New System.Drawing.Size(129, 24)
		Me.txtPurchaseYear.Location = New System.Drawing.Point(136, 48)
		Me.txtPurchaseYear.MaxLength = 4
		Me.txtPurchaseYear.TabIndex = 3
		Me.txtPurchaseYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtPurchaseYear.AcceptsReturn = True
		Me.txtPurchaseYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtPurchaseYear.BackColor = System.Drawing.SystemColors.Window
		Me.txtPurchaseYear.CausesValidation = True
		Me.txtPurchaseYear.Enabled = True
		Me.txtPurchaseYear.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtPurchaseYear.HideSelection = True
		Me.txtPurchaseYear.ReadOnly = False
		Me.txtPurchaseYear.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtPurchaseYear.MultiLine = False
		Me.txtPurchaseYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtPurchaseYear.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtPurchaseYear.TabStop = True
		Me.txtPurchaseYear.Visible = True
		Me.txtPurchaseYear.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtPurchaseYear.Name = "txtPurchaseYear"
		Me.comboOS.Size = New System.Drawing.Size(129, 24)
		Me.comboOS.Location = New System.Drawing.Point(136, 80)
		Me.comboOS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboOS.TabIndex = 5
		Me.comboOS.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboOS.BackColor = System.Drawing.SystemColors.Window
		Me.comboOS.CausesValidation = True
		Me.comboOS.Enabled = True
		Me.comboOS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboOS.IntegralHeight = True
		Me.comboOS.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboOS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboOS.Sorted = False
		Me.comboOS.TabStop = True
		Me.comboOS.Visible = True
		Me.comboOS.Name = "comboOS"
		Me.comboPurchaseMonth.Size = New System.Drawing.Size(129, 24)
		Me.comboPurchaseMonth.Location = New System.Drawing.Point(136, 16)
		Me.comboPurchaseMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboPurchaseMonth.TabIndex = 1
		Me.comboPurchaseMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboPurchaseMonth.BackColor = System.Drawing.SystemColors.Window
		Me.comboPurchaseMonth.CausesValidation = True
		Me.comboPurchaseMonth.Enabled = True
		Me.comboPurchaseMonth.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboPurchaseMonth.IntegralHeight = True
		Me.comboPurchaseMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboPurchaseMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboPurchaseMonth.Sorted = False
		Me.comboPurchaseMonth.TabStop = True
		Me.comboPurchaseMonth.Visible = True
		Me.comboPurchaseMonth.Name = "comboPurchaseMonth"
		Me.txtSerial.AutoSize = False
		Me.txtSerial.Size = New System.Drawing.Size(129, 24)
		Me.txtSerial.Location = New System.Drawing.Point(400, 16)
		Me.txtSerial.TabIndex = 7
		Me.txtSerial.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSerial.AcceptsReturn = True
		Me.txtSerial.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtSerial.BackColor = System.Drawing.SystemColors.Window
		Me.txtSerial.CausesValidation = True
		Me.txtSerial.Enabled = True
		Me.txtSerial.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSerial.HideSelection = True
		Me.txtSerial.ReadOnly = False
		Me.txtSerial.MaxLength = 0
		Me.txtSerial.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSerial.MultiLine = False
		Me.txtSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSerial.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtSerial.TabStop = True
		Me.txtSerial.Visible = True
		Me.txtSerial.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtSerial.Name = "txtSerial"
		Me.txtMachine.AutoSize = False
		Me.txtMachine.Size = New System.Drawing.Size(129, 24)
		Me.txtMachine.Location = New System.Drawing.Point(400, 48)
		Me.txtMachine.ReadOnly = True
		Me.txtMachine.TabIndex = 9
		Me.txtMachine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMachine.AcceptsReturn = True
		Me.txtMachine.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtMachine.BackColor = System.Drawing.SystemColors.Window
		Me.txtMachine.CausesValidation = True
		Me.txtMachine.Enabled = True
		Me.txtMachine.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtMachine.HideSelection = True
		Me.txtMachine.MaxLength = 0
		Me.txtMachine.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtMachine.MultiLine = False
		Me.txtMachine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtMachine.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtMachine.TabStop = True
		Me.txtMachine.Visible = True
		Me.txtMachine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtMachine.Name = "txtMachine"
		Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdOK.Text = "&Register"
		Me.AcceptButton = Me.cmdOK
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.Location = New System.Drawing.Point(360, 152)
		Me.cmdOK.TabIndex = 14
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.CausesValidation = True
		Me.cmdOK.Enabled = True
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.TabStop = True
		Me.cmdOK.Name = "cmdOK"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.cmdCancel
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.Location = New System.Drawing.Point(456, 152)
		Me.cmdCancel.TabIndex = 15
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.lblPurchaseType.Text = "* Purchase Type:"
		Me.lblPurchaseType.ForeColor = System.Drawing.Color.Red
		Me.lblPurchaseType.Size = New System.Drawing.Size(105, 17)
		Me.lblPurchaseType.Location = New System.Drawing.Point(288, 84)
		Me.lblPurchaseType.TabIndex = 10
		Me.lblPurchaseType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPurchaseType.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblPurchaseType.BackColor = System.Drawing.SystemColors.Control
		Me.lblPurchaseType.Enabled = True
		Me.lblPurchaseType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPurchaseType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPurchaseType.UseMnemonic = True
		Me.lblPurchaseType.Visible = True
		Me.lblPurchaseType.AutoSize = False
		Me.lblPurchaseType.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblPurchaseType.Name = "lblPurchaseType"
		Me.lblOS.Text = "* Operating System:"
		Me.lblOS.ForeColor = System.Drawing.Color.Red
		Me.lblOS.Size = New System.Drawing.Size(129, 17)
		Me.lblOS.Location = New System.Drawing.Point(8, 84)
		Me.lblOS.TabIndex = 4
		Me.lblOS.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblOS.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblOS.BackColor = System.Drawing.SystemColors.Control
		Me.lblOS.Enabled = True
		Me.lblOS.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblOS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblOS.UseMnemonic = True
		Me.lblOS.Visible = True
		Me.lblOS.AutoSize = False
		Me.lblOS.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblOS.Name = "lblOS"
		Me.lblPurchaseYear.Text = "* Purchase Year:"
		Me.lblPurchaseYear.ForeColor = System.Drawing.Color.Red
		Me.lblPurchaseYear.Size = New System.Drawing.Size(121, 17)
		Me.lblPurchaseYear.Location = New System.Drawing.Point(8, 52)
		Me.lblPurchaseYear.TabIndex = 2
		Me.lblPurchaseYear.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPurchaseYear.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblPurchaseYear.BackColor = System.Drawing.SystemColors.Control
		Me.lblPurchaseYear.Enabled = True
		Me.lblPurchaseYear.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPurchaseYear.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPurchaseYear.UseMnemonic = True
		Me.lblPurchaseYear.Visible = True
		Me.lblPurchaseYear.AutoSize = False
		Me.lblPurchaseYear.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblPurchaseYear.Name = "lblPurchaseYear"
		Me.lblPurchaseMonth.Text = "* Purchase Month:"
		Me.lblPurchaseMonth.ForeColor = System.Drawing.Color.Red
		Me.lblPurchaseMonth.Size = New System.Drawing.Size(121, 17)
		Me.lblPurchaseMonth.Location = New System.Drawing.Point(8, 20)
		Me.lblPurchaseMonth.TabIndex = 0
		Me.lblPurchaseMonth.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPurchaseMonth.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblPurchaseMonth.BackColor = System.Drawing.SystemColors.Control
		Me.lblPurchaseMonth.Enabled = True
		Me.lblPurchaseMonth.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPurchaseMonth.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPurchaseMonth.UseMnemonic = True
		Me.lblPurchaseMonth.Visible = True
		Me.lblPurchaseMonth.AutoSize = False
		Me.lblPurchaseMonth.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblPurchaseMonth.Name = "lblPurchaseMonth"
		Me.lblSerial.Text = "* Serial Number:"
		Me.lblSerial.ForeColor = System.Drawing.Color.Red
		Me.lblSerial.Size = New System.Drawing.Size(97, 17)
		Me.lblSerial.Location = New System.Drawing.Point(288, 20)
		Me.lblSerial.TabIndex = 6
		Me.lblSerial.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSerial.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblSerial.BackColor = System.Drawing.SystemColors.Control
		Me.lblSerial.Enabled = True
		Me.lblSerial.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSerial.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSerial.UseMnemonic = True
		Me.lblSerial.Visible = True
		Me.lblSerial.AutoSize = False
		Me.lblSerial.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblSerial.Name = "lblSerial"
		Me.lblMachine.Text = "* System Code:"
		Me.lblMachine.ForeColor = System.Drawing.Color.Red
		Me.lblMachine.Size = New System.Drawing.Size(97, 17)
		Me.lblMachine.Location = New System.Drawing.Point(288, 52)
		Me.lblMachine.TabIndex = 8
		Me.lblMachine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMachine.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblMachine.BackColor = System.Drawing.SystemColors.Control
		Me.lblMachine.Enabled = True
		Me.lblMachine.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMachine.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMachine.UseMnemonic = True
		Me.lblMachine.Visible = True
		Me.lblMachine.AutoSize = False
		Me.lblMachine.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblMachine.Name = "lblMachine"
		Me.lblDirections.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDirections.Text = "* Items appearing with an asterisk and in red are required to proceed."
		Me.lblDirections.ForeColor = System.Drawing.Color.Red
		Me.lblDirections.Size = New System.Drawing.Size(537, 17)
		Me.lblDirections.Location = New System.Drawing.Point(8, 120)
		Me.lblDirections.TabIndex = 12
		Me.lblDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDirections.BackColor = System.Drawing.SystemColors.Control
		Me.lblDirections.Enabled = True
		Me.lblDirections.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDirections.UseMnemonic = True
		Me.lblDirections.Visible = True
		Me.lblDirections.AutoSize = False
		Me.lblDirections.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblDirections.Name = "lblDirections"
		Me.Controls.Add(chkSpeak)
		Me.Controls.Add(comboPurchaseType)
		Me.Controls.Add(txtPurchaseYear)
		Me.Controls.Add(comboOS)
		Me.Controls.Add(comboPurchaseMonth)
		Me.Controls.Add(txtSerial)
		Me.Controls.Add(txtMachine)
		Me.Controls.Add(cmdOK)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(lblPurchaseType)
		Me.Controls.Add(lblOS)
		Me.Controls.Add(lblPurchaseYear)
		Me.Controls.Add(lblPurchaseMonth)
		Me.Controls.Add(lblSerial)
		Me.Controls.Add(lblMachine)
		Me.Controls.Add(lblDirections)
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
