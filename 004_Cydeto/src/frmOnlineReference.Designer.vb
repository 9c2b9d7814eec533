<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOnlineReference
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
	Public WithEvents cmdSelect As System.Windows.Forms.Button
	Public WithEvents lstSelect As System.Windows.Forms.ListBox
	Public WithEvents comboSite As System.Windows.Forms.ComboBox
	Public WithEvents txtTopic As System.Windows.Forms.TextBox
	Public WithEvents cmdSearch As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblSelect As System.Windows.Forms.Label
	Public WithEvents lblSite As System.Windows.Forms.Label
	Public WithEvents lblTopic As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Public WithEvents OnlineReference As AxONLINEREFERENCELib.AxOnlineReferenceCtrl
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmOnlineReference))
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdSelect = New System.Windows.Forms.Button
		Me.lstSelect = New System.Windows.Forms.ListBox
		Me.comboSite = New System.Windows.Forms.ComboBox
		Me.txtTopic = New System.Windows.Forms.TextBox
		Me.cmdSearch = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.lblSelect = New System.Windows.Forms.Label
		Me.lblSite = New System.Windows.Forms.Label
		Me.lblTopic = New System.Windows.Forms.Label
		Me.OnlineReference = New AxONLINEREFERENCELib.AxOnlineReferenceCtrl
		Me.SuspendLayout()
		Me.ToolTip1.Active = True
		CType(Me.OnlineReference, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Text = "Online Reference Lookup"
		Me.ClientSize = New System.Drawing.Size(553, 253)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.ControlBox = False
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Icon = CType(resources.GetObject("frmOnlineReference.Icon"), System.Drawing.Icon)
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
		Me.Name = "frmOnlineReference"
		Me.cmdHelp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.Location = New System.Drawing.Point(432, 72)
		Me.cmdHelp.TabIndex = 6
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.CausesValidation = True
		Me.cmdHelp.Enabled = True
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.TabStop = True
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdSelect.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdSelect.Text = "Se&lect"
		Me.cmdSelect.Size = New System.Drawing.Size(81, 33)
		Me.cmdSelect.Location = New System.Drawing.Point(144, 72)
		Me.cmdSelect.TabIndex = 9
		Me.cmdSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelect.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelect.CausesValidation = True
		Me.cmdSelect.Enabled = True
		Me.cmdSelect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSelect.TabStop = True
		Me.cmdSelect.Name = "cmdSelect"
		Me.lstSelect.Size = New System.Drawing.Size(537, 103)
		Me.lstSelect.Location = New System.Drawing.Point(8, 144)
		Me.lstSelect.TabIndex = 8
		Me.lstSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lstSelect.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.lstSelect.BackColor = System.Drawing.SystemColors.Window
		Me.lstSelect.CausesValidation = True
		Me.lstSelect.Enabled = True
		Me.lstSelect.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lstSelect.IntegralHeight = True
		Me.lstSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.lstSelect.SelectionMode = System.Windows.Forms.SelectionMode.One
		Me.lstSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lstSelect.Sorted = False
		Me.lstSelect.TabStop = True
		Me.lstSelect.Visible = True
		Me.lstSelect.MultiColumn = False
		Me.lstSelect.Name = "lstSelect"
		Me.comboSite.Size = New System.Drawing.Size(449, 24)
		Me.comboSite.Location = New System.Drawing.Point(96, 8)
		Me.comboSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboSite.TabIndex = 1
		Me.comboSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboSite.BackColor = System.Drawing.SystemColors.Window
		Me.comboSite.CausesValidation = True
		Me.comboSite.Enabled = True
		Me.comboSite.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboSite.IntegralHeight = True
		Me.comboSite.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboSite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboSite.Sorted = False
		Me.comboSite.TabStop = True
		Me.comboSite.Visible = True
		Me.comboSite.Name = "comboSite"
		Me.txtTopic.AutoSize = False
		Me.txtTopic.Size = New System.Drawing.Size(449, 24)
		Me.txtTopic.Location = New System.Drawing.Point(96, 40)
		Me.txtTopic.TabIndex = 3
		Me.txtTopic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTopic.AcceptsReturn = True
		Me.txtTopic.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
		Me.txtTopic.BackColor = System.Drawing.SystemColors.Window
		Me.txtTopic.CausesValidation = True
		Me.txtTopic.Enabled = True
		Me.txtTopic.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTopic.HideSelection = True
		Me.txtTopic.ReadOnly = False
		Me.txtTopic.MaxLength = 0
		Me.txtTopic.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTopic.MultiLine = False
		Me.txtTopic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTopic.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.txtTopic.TabStop = True
		Me.txtTopic.Visible = True
		Me.txtTopic.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.txtTopic.Name = "txtTopic"
		Me.cmdSearch.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.cmdSearch.Text = "&Search"
		Me.AcceptButton = Me.cmdSearch
		Me.cmdSearch.Size = New System.Drawing.Size(81, 33)
		Me.cmdSearch.Location = New System.Drawing.Point(240, 72)
		Me.cmdSearch.TabIndex = 4
		Me.cmdSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSearch.CausesValidation = True
		Me.cmdSearch.Enabled = True
		Me.cmdSearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSearch.TabStop = True
		Me.cmdSearch.Name = "cmdSearch"
		Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.CancelButton = Me.cmdCancel
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.Location = New System.Drawing.Point(336, 72)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.CausesValidation = True
		Me.cmdCancel.Enabled = True
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.TabStop = True
		Me.cmdCancel.Name = "cmdCancel"
		Me.lblSelect.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblSelect.Text = "Please select an entry from the list below and click the ""Se&lect"" button."
		Me.lblSelect.Size = New System.Drawing.Size(537, 17)
		Me.lblSelect.Location = New System.Drawing.Point(8, 120)
		Me.lblSelect.TabIndex = 7
		Me.lblSelect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSelect.BackColor = System.Drawing.SystemColors.Control
		Me.lblSelect.Enabled = True
		Me.lblSelect.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSelect.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSelect.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSelect.UseMnemonic = True
		Me.lblSelect.Visible = True
		Me.lblSelect.AutoSize = False
		Me.lblSelect.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblSelect.Name = "lblSelect"
		Me.lblSite.Text = "Search Si&te:"
		Me.lblSite.Size = New System.Drawing.Size(81, 17)
		Me.lblSite.Location = New System.Drawing.Point(8, 12)
		Me.lblSite.TabIndex = 0
		Me.lblSite.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblSite.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblSite.BackColor = System.Drawing.SystemColors.Control
		Me.lblSite.Enabled = True
		Me.lblSite.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblSite.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblSite.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblSite.UseMnemonic = True
		Me.lblSite.Visible = True
		Me.lblSite.AutoSize = False
		Me.lblSite.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblSite.Name = "lblSite"
		Me.lblTopic.Text = "Search &For:"
		Me.lblTopic.Size = New System.Drawing.Size(81, 17)
		Me.lblTopic.Location = New System.Drawing.Point(8, 44)
		Me.lblTopic.TabIndex = 2
		Me.lblTopic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTopic.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.lblTopic.BackColor = System.Drawing.SystemColors.Control
		Me.lblTopic.Enabled = True
		Me.lblTopic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTopic.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTopic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTopic.UseMnemonic = True
		Me.lblTopic.Visible = True
		Me.lblTopic.AutoSize = False
		Me.lblTopic.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.lblTopic.Name = "lblTopic"
		Me.OnlineReference.OcxState = CType(resources.GetObject("OnlineReference.OcxState"), System.Windows.Forms.AxHost.State)
		Me.OnlineReference.Location = New System.Drawing.Point(8, 72)
		Me.OnlineReference.Name = "OnlineReference"
		Me.Controls.Add(cmdHelp)
		Me.Controls.Add(cmdSelect)
		Me.Controls.Add(lstSelect)
		Me.Controls.Add(comboSite)
		Me.Controls.Add(txtTopic)
		Me.Controls.Add(cmdSearch)
		Me.Controls.Add(cmdCancel)
		Me.Controls.Add(lblSelect)
		Me.Controls.Add(lblSite)
		Me.Controls.Add(lblTopic)
		Me.Controls.Add(OnlineReference)
		CType(Me.OnlineReference, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region 
End Class
