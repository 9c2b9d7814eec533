Partial Class frmToolbars
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmToolbars))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdSaveButtonSet = New System.Windows.Forms.Button
		Me._txtToolbarName_0 = New System.Windows.Forms.TextBox
		Me._chkVisible_0 = New System.Windows.Forms.CheckBox
		Me._comboSize_0 = New System.Windows.Forms.ComboBox
		Me._cmdClear_0 = New System.Windows.Forms.Button
		Me._cmdDefault_0 = New System.Windows.Forms.Button
		Me._cmdRemove_0 = New System.Windows.Forms.Button
		Me._cmdAdd_0 = New System.Windows.Forms.Button
		Me._comboSize_1 = New System.Windows.Forms.ComboBox
		Me._chkVisible_1 = New System.Windows.Forms.CheckBox
		Me._txtToolbarName_1 = New System.Windows.Forms.TextBox
		Me._cmdAdd_1 = New System.Windows.Forms.Button
		Me._cmdRemove_1 = New System.Windows.Forms.Button
		Me._cmdDefault_1 = New System.Windows.Forms.Button
		Me._cmdClear_1 = New System.Windows.Forms.Button
		Me._cmdClear_2 = New System.Windows.Forms.Button
		Me._cmdDefault_2 = New System.Windows.Forms.Button
		Me._cmdRemove_2 = New System.Windows.Forms.Button
		Me._cmdAdd_2 = New System.Windows.Forms.Button
		Me._txtToolbarName_2 = New System.Windows.Forms.TextBox
		Me._chkVisible_2 = New System.Windows.Forms.CheckBox
		Me._cmdAdd_3 = New System.Windows.Forms.Button
		Me._cmdRemove_3 = New System.Windows.Forms.Button
		Me._cmdDefault_3 = New System.Windows.Forms.Button
		Me._cmdClear_3 = New System.Windows.Forms.Button
		Me._chkVisible_3 = New System.Windows.Forms.CheckBox
		Me._txtToolbarName_3 = New System.Windows.Forms.TextBox
		Me._cmdRight_0 = New System.Windows.Forms.Button
		Me._cmdLeft_0 = New System.Windows.Forms.Button
		Me._cmdRight_1 = New System.Windows.Forms.Button
		Me._cmdLeft_1 = New System.Windows.Forms.Button
		Me._cmdRight_2 = New System.Windows.Forms.Button
		Me._cmdLeft_2 = New System.Windows.Forms.Button
		Me._cmdRight_3 = New System.Windows.Forms.Button
		Me._cmdLeft_3 = New System.Windows.Forms.Button
		Me.comboTBAlign = New System.Windows.Forms.ComboBox
		Me.pbDialogControls = New System.Windows.Forms.Panel
		Me.chkToolbarToggles = New System.Windows.Forms.CheckBox
		Me.pbToolbarSet = New System.Windows.Forms.Panel
		Me.comboView = New System.Windows.Forms.ComboBox
		Me.lblToolbarSet = New System.Windows.Forms.Label
		Me.ilControls = New System.Windows.Forms.ImageList(Me.components)
		Me.tabToolbars = New System.Windows.Forms.TabControl
		Me._tabToolbars_TabPage0 = New System.Windows.Forms.TabPage
		Me._fraDetails_0 = New System.Windows.Forms.GroupBox
		Me._pbDetailControls_0 = New System.Windows.Forms.Panel
		Me._lblSize_0 = New System.Windows.Forms.Label
		Me._lblName_0 = New System.Windows.Forms.Label
		Me._fraInactive_0 = New System.Windows.Forms.GroupBox
		Me._tbInactive_0 = New System.Windows.Forms.ToolStrip
		Me._fraActive_0 = New System.Windows.Forms.GroupBox
		Me._pctTBToggle_0 = New System.Windows.Forms.PictureBox
		Me._pbSep0_0 = New System.Windows.Forms.PictureBox
		Me._tbActiveSmall_0 = New System.Windows.Forms.ToolStrip
		Me._tbActiveLarge_0 = New System.Windows.Forms.ToolStrip
		Me._pbTBAddRemoveControls_0 = New System.Windows.Forms.Panel
		Me._tabToolbars_TabPage1 = New System.Windows.Forms.TabPage
		Me._fraDetails_1 = New System.Windows.Forms.GroupBox
		Me._pbDetailControls_1 = New System.Windows.Forms.Panel
		Me._lblName_1 = New System.Windows.Forms.Label
		Me._lblSize_1 = New System.Windows.Forms.Label
		Me._fraInactive_1 = New System.Windows.Forms.GroupBox
		Me._tbInactive_1 = New System.Windows.Forms.ToolStrip
		Me._pbTBAddRemoveControls_1 = New System.Windows.Forms.Panel
		Me._fraActive_1 = New System.Windows.Forms.GroupBox
		Me._pctTBToggle_1 = New System.Windows.Forms.PictureBox
		Me._pbSep1_0 = New System.Windows.Forms.PictureBox
		Me._tbActiveSmall_1 = New System.Windows.Forms.ToolStrip
		Me._tbActiveLarge_1 = New System.Windows.Forms.ToolStrip
		Me._tabToolbars_TabPage2 = New System.Windows.Forms.TabPage
		Me._pbTBAddRemoveControls_2 = New System.Windows.Forms.Panel
		Me._fraActive_2 = New System.Windows.Forms.GroupBox
		Me._pctTBToggle_2 = New System.Windows.Forms.PictureBox
		Me._tbActive_2 = New System.Windows.Forms.ToolStrip
		Me._fraInactive_2 = New System.Windows.Forms.GroupBox
		Me._tbInactive_2 = New System.Windows.Forms.ToolStrip
		Me._fraDetails_2 = New System.Windows.Forms.GroupBox
		Me._pbDetailControls_2 = New System.Windows.Forms.Panel
		Me._lblName_2 = New System.Windows.Forms.Label
		Me._tabToolbars_TabPage3 = New System.Windows.Forms.TabPage
		Me._fraActive_3 = New System.Windows.Forms.GroupBox
		Me._pctTBToggle_3 = New System.Windows.Forms.PictureBox
		Me._tbActive_3 = New System.Windows.Forms.ToolStrip
		Me._pbTBAddRemoveControls_3 = New System.Windows.Forms.Panel
		Me._fraInactive_3 = New System.Windows.Forms.GroupBox
		Me._tbInactive_3 = New System.Windows.Forms.ToolStrip
		Me._fraDetails_3 = New System.Windows.Forms.GroupBox
		Me._pbDetailControls_3 = New System.Windows.Forms.Panel
		Me._lblName_3 = New System.Windows.Forms.Label
		Me.lblTBAlign = New System.Windows.Forms.Label
		Me.pbDialogControls.SuspendLayout()
		Me.pbToolbarSet.SuspendLayout()
		Me.tabToolbars.SuspendLayout()
		Me._tabToolbars_TabPage0.SuspendLayout()
		Me._fraDetails_0.SuspendLayout()
		Me._pbDetailControls_0.SuspendLayout()
		Me._fraInactive_0.SuspendLayout()
		Me._fraActive_0.SuspendLayout()
		CType(Me._pctTBToggle_0, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._pbSep0_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._pbTBAddRemoveControls_0.SuspendLayout()
		Me._tabToolbars_TabPage1.SuspendLayout()
		Me._fraDetails_1.SuspendLayout()
		Me._pbDetailControls_1.SuspendLayout()
		Me._fraInactive_1.SuspendLayout()
		Me._pbTBAddRemoveControls_1.SuspendLayout()
		Me._fraActive_1.SuspendLayout()
		CType(Me._pctTBToggle_1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me._pbSep1_0, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._tabToolbars_TabPage2.SuspendLayout()
		Me._pbTBAddRemoveControls_2.SuspendLayout()
		Me._fraActive_2.SuspendLayout()
		CType(Me._pctTBToggle_2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._fraInactive_2.SuspendLayout()
		Me._fraDetails_2.SuspendLayout()
		Me._pbDetailControls_2.SuspendLayout()
		Me._tabToolbars_TabPage3.SuspendLayout()
		Me._fraActive_3.SuspendLayout()
		CType(Me._pctTBToggle_3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me._pbTBAddRemoveControls_3.SuspendLayout()
		Me._fraInactive_3.SuspendLayout()
		Me._fraDetails_3.SuspendLayout()
		Me._pbDetailControls_3.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(288, 0)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 36)
		Me.cmdHelp.TabIndex = 70
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(0, 0)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 36)
		Me.cmdOK.TabIndex = 67
		Me.cmdOK.Text = "&OK"
		Me.ToolTip1.SetToolTip(Me.cmdOK, "Save changes and exit")
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'cmdApply
		'
		Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApply.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApply.Location = New System.Drawing.Point(192, 0)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApply.Size = New System.Drawing.Size(81, 36)
		Me.cmdApply.TabIndex = 69
		Me.cmdApply.Text = "A&pply"
		Me.ToolTip1.SetToolTip(Me.cmdApply, "Save changes")
		Me.cmdApply.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(96, 0)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 36)
		Me.cmdCancel.TabIndex = 68
		Me.cmdCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdCancel, "Discard changes and exit")
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdSaveButtonSet
		'
		Me.cmdSaveButtonSet.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSaveButtonSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSaveButtonSet.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSaveButtonSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSaveButtonSet.Location = New System.Drawing.Point(400, 0)
		Me.cmdSaveButtonSet.Name = "cmdSaveButtonSet"
		Me.cmdSaveButtonSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSaveButtonSet.Size = New System.Drawing.Size(81, 24)
		Me.cmdSaveButtonSet.TabIndex = 74
		Me.cmdSaveButtonSet.Text = "&Save View"
		Me.ToolTip1.SetToolTip(Me.cmdSaveButtonSet, "Save toolbar set")
		Me.cmdSaveButtonSet.UseVisualStyleBackColor = True
		'
		'_txtToolbarName_0
		'
		Me._txtToolbarName_0.AcceptsReturn = True
		Me._txtToolbarName_0.BackColor = System.Drawing.SystemColors.Window
		Me._txtToolbarName_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtToolbarName_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtToolbarName_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtToolbarName_0.Location = New System.Drawing.Point(64, 0)
		Me._txtToolbarName_0.MaxLength = 0
		Me._txtToolbarName_0.Name = "_txtToolbarName_0"
		Me._txtToolbarName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtToolbarName_0.Size = New System.Drawing.Size(240, 20)
		Me._txtToolbarName_0.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me._txtToolbarName_0, "Toolbar name")
		'
		'_chkVisible_0
		'
		Me._chkVisible_0.BackColor = System.Drawing.SystemColors.Control
		Me._chkVisible_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkVisible_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkVisible_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkVisible_0.Location = New System.Drawing.Point(560, 4)
		Me._chkVisible_0.Name = "_chkVisible_0"
		Me._chkVisible_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkVisible_0.Size = New System.Drawing.Size(72, 17)
		Me._chkVisible_0.TabIndex = 7
		Me._chkVisible_0.Text = "Visible"
		Me.ToolTip1.SetToolTip(Me._chkVisible_0, "Show/hide toolbar")
		Me._chkVisible_0.UseVisualStyleBackColor = True
		'
		'_comboSize_0
		'
		Me._comboSize_0.BackColor = System.Drawing.SystemColors.Window
		Me._comboSize_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._comboSize_0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._comboSize_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._comboSize_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._comboSize_0.Location = New System.Drawing.Point(384, 0)
		Me._comboSize_0.Name = "_comboSize_0"
		Me._comboSize_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._comboSize_0.Size = New System.Drawing.Size(153, 22)
		Me._comboSize_0.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me._comboSize_0, "Toolbar size")
		'
		'_cmdClear_0
		'
		Me._cmdClear_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClear_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClear_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClear_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdClear_0.Image = CType(resources.GetObject("_cmdClear_0.Image"), System.Drawing.Image)
		Me._cmdClear_0.Location = New System.Drawing.Point(172, 0)
		Me._cmdClear_0.Name = "_cmdClear_0"
		Me._cmdClear_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClear_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdClear_0.TabIndex = 16
		Me._cmdClear_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdClear_0, "Remove all buttons from this toolbar")
		Me._cmdClear_0.UseVisualStyleBackColor = True
		'
		'_cmdDefault_0
		'
		Me._cmdDefault_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdDefault_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdDefault_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdDefault_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdDefault_0.Image = CType(resources.GetObject("_cmdDefault_0.Image"), System.Drawing.Image)
		Me._cmdDefault_0.Location = New System.Drawing.Point(215, 0)
		Me._cmdDefault_0.Name = "_cmdDefault_0"
		Me._cmdDefault_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdDefault_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdDefault_0.TabIndex = 17
		Me._cmdDefault_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdDefault_0, "Load defaults for this toolbar only")
		Me._cmdDefault_0.UseVisualStyleBackColor = True
		'
		'_cmdRemove_0
		'
		Me._cmdRemove_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdRemove_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdRemove_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdRemove_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdRemove_0.Image = CType(resources.GetObject("_cmdRemove_0.Image"), System.Drawing.Image)
		Me._cmdRemove_0.Location = New System.Drawing.Point(43, 0)
		Me._cmdRemove_0.Name = "_cmdRemove_0"
		Me._cmdRemove_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdRemove_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdRemove_0.TabIndex = 13
		Me._cmdRemove_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdRemove_0, "Remove selected button from the toolbar")
		Me._cmdRemove_0.UseVisualStyleBackColor = True
		'
		'_cmdAdd_0
		'
		Me._cmdAdd_0.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAdd_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAdd_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAdd_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdAdd_0.Image = CType(resources.GetObject("_cmdAdd_0.Image"), System.Drawing.Image)
		Me._cmdAdd_0.Location = New System.Drawing.Point(0, 0)
		Me._cmdAdd_0.Name = "_cmdAdd_0"
		Me._cmdAdd_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAdd_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdAdd_0.TabIndex = 12
		Me._cmdAdd_0.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdAdd_0, "Add selected button to the toolbar")
		Me._cmdAdd_0.UseVisualStyleBackColor = True
		'
		'_comboSize_1
		'
		Me._comboSize_1.BackColor = System.Drawing.SystemColors.Window
		Me._comboSize_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._comboSize_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._comboSize_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._comboSize_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._comboSize_1.Location = New System.Drawing.Point(384, 0)
		Me._comboSize_1.Name = "_comboSize_1"
		Me._comboSize_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._comboSize_1.Size = New System.Drawing.Size(153, 22)
		Me._comboSize_1.TabIndex = 23
		Me.ToolTip1.SetToolTip(Me._comboSize_1, "Toolbar size")
		'
		'_chkVisible_1
		'
		Me._chkVisible_1.BackColor = System.Drawing.SystemColors.Control
		Me._chkVisible_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkVisible_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkVisible_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkVisible_1.Location = New System.Drawing.Point(560, 4)
		Me._chkVisible_1.Name = "_chkVisible_1"
		Me._chkVisible_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkVisible_1.Size = New System.Drawing.Size(72, 17)
		Me._chkVisible_1.TabIndex = 24
		Me._chkVisible_1.Text = "Visible"
		Me.ToolTip1.SetToolTip(Me._chkVisible_1, "Show/hide toolbar")
		Me._chkVisible_1.UseVisualStyleBackColor = True
		'
		'_txtToolbarName_1
		'
		Me._txtToolbarName_1.AcceptsReturn = True
		Me._txtToolbarName_1.BackColor = System.Drawing.SystemColors.Window
		Me._txtToolbarName_1.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtToolbarName_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtToolbarName_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtToolbarName_1.Location = New System.Drawing.Point(64, 0)
		Me._txtToolbarName_1.MaxLength = 0
		Me._txtToolbarName_1.Name = "_txtToolbarName_1"
		Me._txtToolbarName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtToolbarName_1.Size = New System.Drawing.Size(240, 20)
		Me._txtToolbarName_1.TabIndex = 21
		Me.ToolTip1.SetToolTip(Me._txtToolbarName_1, "Toolbar name")
		'
		'_cmdAdd_1
		'
		Me._cmdAdd_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAdd_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAdd_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAdd_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdAdd_1.Image = CType(resources.GetObject("_cmdAdd_1.Image"), System.Drawing.Image)
		Me._cmdAdd_1.Location = New System.Drawing.Point(0, 0)
		Me._cmdAdd_1.Name = "_cmdAdd_1"
		Me._cmdAdd_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAdd_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdAdd_1.TabIndex = 29
		Me._cmdAdd_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdAdd_1, "Add selected button to the toolbar")
		Me._cmdAdd_1.UseVisualStyleBackColor = True
		'
		'_cmdRemove_1
		'
		Me._cmdRemove_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdRemove_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdRemove_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdRemove_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdRemove_1.Image = CType(resources.GetObject("_cmdRemove_1.Image"), System.Drawing.Image)
		Me._cmdRemove_1.Location = New System.Drawing.Point(43, 0)
		Me._cmdRemove_1.Name = "_cmdRemove_1"
		Me._cmdRemove_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdRemove_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdRemove_1.TabIndex = 30
		Me._cmdRemove_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdRemove_1, "Remove selected button from the toolbar")
		Me._cmdRemove_1.UseVisualStyleBackColor = True
		'
		'_cmdDefault_1
		'
		Me._cmdDefault_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdDefault_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdDefault_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdDefault_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdDefault_1.Image = CType(resources.GetObject("_cmdDefault_1.Image"), System.Drawing.Image)
		Me._cmdDefault_1.Location = New System.Drawing.Point(215, 0)
		Me._cmdDefault_1.Name = "_cmdDefault_1"
		Me._cmdDefault_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdDefault_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdDefault_1.TabIndex = 34
		Me._cmdDefault_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdDefault_1, "Load defaults for this toolbar only")
		Me._cmdDefault_1.UseVisualStyleBackColor = True
		'
		'_cmdClear_1
		'
		Me._cmdClear_1.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClear_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClear_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClear_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdClear_1.Image = CType(resources.GetObject("_cmdClear_1.Image"), System.Drawing.Image)
		Me._cmdClear_1.Location = New System.Drawing.Point(172, 0)
		Me._cmdClear_1.Name = "_cmdClear_1"
		Me._cmdClear_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClear_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdClear_1.TabIndex = 33
		Me._cmdClear_1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdClear_1, "Remove all buttons from this toolbar")
		Me._cmdClear_1.UseVisualStyleBackColor = True
		'
		'_cmdClear_2
		'
		Me._cmdClear_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClear_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClear_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClear_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdClear_2.Image = CType(resources.GetObject("_cmdClear_2.Image"), System.Drawing.Image)
		Me._cmdClear_2.Location = New System.Drawing.Point(172, 0)
		Me._cmdClear_2.Name = "_cmdClear_2"
		Me._cmdClear_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClear_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdClear_2.TabIndex = 47
		Me._cmdClear_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdClear_2, "Remove all buttons from this toolbar")
		Me._cmdClear_2.UseVisualStyleBackColor = True
		'
		'_cmdDefault_2
		'
		Me._cmdDefault_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdDefault_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdDefault_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdDefault_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdDefault_2.Image = CType(resources.GetObject("_cmdDefault_2.Image"), System.Drawing.Image)
		Me._cmdDefault_2.Location = New System.Drawing.Point(215, 0)
		Me._cmdDefault_2.Name = "_cmdDefault_2"
		Me._cmdDefault_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdDefault_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdDefault_2.TabIndex = 48
		Me._cmdDefault_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdDefault_2, "Load defaults for this toolbar only")
		Me._cmdDefault_2.UseVisualStyleBackColor = True
		'
		'_cmdRemove_2
		'
		Me._cmdRemove_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdRemove_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdRemove_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdRemove_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdRemove_2.Image = CType(resources.GetObject("_cmdRemove_2.Image"), System.Drawing.Image)
		Me._cmdRemove_2.Location = New System.Drawing.Point(43, 0)
		Me._cmdRemove_2.Name = "_cmdRemove_2"
		Me._cmdRemove_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdRemove_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdRemove_2.TabIndex = 44
		Me._cmdRemove_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdRemove_2, "Remove selected button from the toolbar")
		Me._cmdRemove_2.UseVisualStyleBackColor = True
		'
		'_cmdAdd_2
		'
		Me._cmdAdd_2.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAdd_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAdd_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAdd_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdAdd_2.Image = CType(resources.GetObject("_cmdAdd_2.Image"), System.Drawing.Image)
		Me._cmdAdd_2.Location = New System.Drawing.Point(0, 0)
		Me._cmdAdd_2.Name = "_cmdAdd_2"
		Me._cmdAdd_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAdd_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdAdd_2.TabIndex = 43
		Me._cmdAdd_2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdAdd_2, "Add selected button to the toolbar")
		Me._cmdAdd_2.UseVisualStyleBackColor = True
		'
		'_txtToolbarName_2
		'
		Me._txtToolbarName_2.AcceptsReturn = True
		Me._txtToolbarName_2.BackColor = System.Drawing.SystemColors.Window
		Me._txtToolbarName_2.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtToolbarName_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtToolbarName_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtToolbarName_2.Location = New System.Drawing.Point(64, 0)
		Me._txtToolbarName_2.MaxLength = 0
		Me._txtToolbarName_2.Name = "_txtToolbarName_2"
		Me._txtToolbarName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtToolbarName_2.Size = New System.Drawing.Size(240, 20)
		Me._txtToolbarName_2.TabIndex = 38
		Me.ToolTip1.SetToolTip(Me._txtToolbarName_2, "Toolbar name")
		'
		'_chkVisible_2
		'
		Me._chkVisible_2.BackColor = System.Drawing.SystemColors.Control
		Me._chkVisible_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkVisible_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkVisible_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkVisible_2.Location = New System.Drawing.Point(520, 4)
		Me._chkVisible_2.Name = "_chkVisible_2"
		Me._chkVisible_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkVisible_2.Size = New System.Drawing.Size(72, 17)
		Me._chkVisible_2.TabIndex = 39
		Me._chkVisible_2.Text = "Visible"
		Me.ToolTip1.SetToolTip(Me._chkVisible_2, "Show/hide toolbar")
		Me._chkVisible_2.UseVisualStyleBackColor = True
		'
		'_cmdAdd_3
		'
		Me._cmdAdd_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdAdd_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdAdd_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdAdd_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdAdd_3.Image = CType(resources.GetObject("_cmdAdd_3.Image"), System.Drawing.Image)
		Me._cmdAdd_3.Location = New System.Drawing.Point(0, 0)
		Me._cmdAdd_3.Name = "_cmdAdd_3"
		Me._cmdAdd_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdAdd_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdAdd_3.TabIndex = 57
		Me._cmdAdd_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdAdd_3, "Add selected button to the toolbar")
		Me._cmdAdd_3.UseVisualStyleBackColor = True
		'
		'_cmdRemove_3
		'
		Me._cmdRemove_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdRemove_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdRemove_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdRemove_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdRemove_3.Image = CType(resources.GetObject("_cmdRemove_3.Image"), System.Drawing.Image)
		Me._cmdRemove_3.Location = New System.Drawing.Point(43, 0)
		Me._cmdRemove_3.Name = "_cmdRemove_3"
		Me._cmdRemove_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdRemove_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdRemove_3.TabIndex = 58
		Me._cmdRemove_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdRemove_3, "Remove selected button from the toolbar")
		Me._cmdRemove_3.UseVisualStyleBackColor = True
		'
		'_cmdDefault_3
		'
		Me._cmdDefault_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdDefault_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdDefault_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdDefault_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdDefault_3.Image = CType(resources.GetObject("_cmdDefault_3.Image"), System.Drawing.Image)
		Me._cmdDefault_3.Location = New System.Drawing.Point(215, 0)
		Me._cmdDefault_3.Name = "_cmdDefault_3"
		Me._cmdDefault_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdDefault_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdDefault_3.TabIndex = 62
		Me._cmdDefault_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdDefault_3, "Load defaults for this toolbar only")
		Me._cmdDefault_3.UseVisualStyleBackColor = True
		'
		'_cmdClear_3
		'
		Me._cmdClear_3.BackColor = System.Drawing.SystemColors.Control
		Me._cmdClear_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._cmdClear_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._cmdClear_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._cmdClear_3.Image = CType(resources.GetObject("_cmdClear_3.Image"), System.Drawing.Image)
		Me._cmdClear_3.Location = New System.Drawing.Point(172, 0)
		Me._cmdClear_3.Name = "_cmdClear_3"
		Me._cmdClear_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._cmdClear_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdClear_3.TabIndex = 61
		Me._cmdClear_3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.ToolTip1.SetToolTip(Me._cmdClear_3, "Remove all buttons from this toolbar")
		Me._cmdClear_3.UseVisualStyleBackColor = True
		'
		'_chkVisible_3
		'
		Me._chkVisible_3.BackColor = System.Drawing.SystemColors.Control
		Me._chkVisible_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._chkVisible_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chkVisible_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chkVisible_3.Location = New System.Drawing.Point(520, 4)
		Me._chkVisible_3.Name = "_chkVisible_3"
		Me._chkVisible_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chkVisible_3.Size = New System.Drawing.Size(72, 17)
		Me._chkVisible_3.TabIndex = 53
		Me._chkVisible_3.Text = "Visible"
		Me.ToolTip1.SetToolTip(Me._chkVisible_3, "Show/hide toolbar")
		Me._chkVisible_3.UseVisualStyleBackColor = True
		'
		'_txtToolbarName_3
		'
		Me._txtToolbarName_3.AcceptsReturn = True
		Me._txtToolbarName_3.BackColor = System.Drawing.SystemColors.Window
		Me._txtToolbarName_3.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._txtToolbarName_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._txtToolbarName_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._txtToolbarName_3.Location = New System.Drawing.Point(64, 0)
		Me._txtToolbarName_3.MaxLength = 0
		Me._txtToolbarName_3.Name = "_txtToolbarName_3"
		Me._txtToolbarName_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._txtToolbarName_3.Size = New System.Drawing.Size(240, 20)
		Me._txtToolbarName_3.TabIndex = 52
		Me.ToolTip1.SetToolTip(Me._txtToolbarName_3, "Toolbar name")
		'
		'_cmdRight_0
		'
		Me._cmdRight_0.Image = CType(resources.GetObject("_cmdRight_0.Image"), System.Drawing.Image)
		Me._cmdRight_0.Location = New System.Drawing.Point(129, 0)
		Me._cmdRight_0.Name = "_cmdRight_0"
		Me._cmdRight_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdRight_0.TabIndex = 15
		Me.ToolTip1.SetToolTip(Me._cmdRight_0, "Move right")
		Me._cmdRight_0.UseVisualStyleBackColor = True
		'
		'_cmdLeft_0
		'
		Me._cmdLeft_0.Image = CType(resources.GetObject("_cmdLeft_0.Image"), System.Drawing.Image)
		Me._cmdLeft_0.Location = New System.Drawing.Point(86, 0)
		Me._cmdLeft_0.Name = "_cmdLeft_0"
		Me._cmdLeft_0.Size = New System.Drawing.Size(37, 36)
		Me._cmdLeft_0.TabIndex = 14
		Me.ToolTip1.SetToolTip(Me._cmdLeft_0, "Move left")
		Me._cmdLeft_0.UseVisualStyleBackColor = True
		'
		'_cmdRight_1
		'
		Me._cmdRight_1.Image = CType(resources.GetObject("_cmdRight_1.Image"), System.Drawing.Image)
		Me._cmdRight_1.Location = New System.Drawing.Point(129, 0)
		Me._cmdRight_1.Name = "_cmdRight_1"
		Me._cmdRight_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdRight_1.TabIndex = 32
		Me.ToolTip1.SetToolTip(Me._cmdRight_1, "Move right")
		Me._cmdRight_1.UseVisualStyleBackColor = True
		'
		'_cmdLeft_1
		'
		Me._cmdLeft_1.Image = CType(resources.GetObject("_cmdLeft_1.Image"), System.Drawing.Image)
		Me._cmdLeft_1.Location = New System.Drawing.Point(86, 0)
		Me._cmdLeft_1.Name = "_cmdLeft_1"
		Me._cmdLeft_1.Size = New System.Drawing.Size(37, 36)
		Me._cmdLeft_1.TabIndex = 31
		Me.ToolTip1.SetToolTip(Me._cmdLeft_1, "Move left")
		Me._cmdLeft_1.UseVisualStyleBackColor = True
		'
		'_cmdRight_2
		'
		Me._cmdRight_2.Image = CType(resources.GetObject("_cmdRight_2.Image"), System.Drawing.Image)
		Me._cmdRight_2.Location = New System.Drawing.Point(129, 0)
		Me._cmdRight_2.Name = "_cmdRight_2"
		Me._cmdRight_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdRight_2.TabIndex = 46
		Me.ToolTip1.SetToolTip(Me._cmdRight_2, "Move right")
		Me._cmdRight_2.UseVisualStyleBackColor = True
		'
		'_cmdLeft_2
		'
		Me._cmdLeft_2.Image = CType(resources.GetObject("_cmdLeft_2.Image"), System.Drawing.Image)
		Me._cmdLeft_2.Location = New System.Drawing.Point(86, 0)
		Me._cmdLeft_2.Name = "_cmdLeft_2"
		Me._cmdLeft_2.Size = New System.Drawing.Size(37, 36)
		Me._cmdLeft_2.TabIndex = 45
		Me.ToolTip1.SetToolTip(Me._cmdLeft_2, "Move left")
		Me._cmdLeft_2.UseVisualStyleBackColor = True
		'
		'_cmdRight_3
		'
		Me._cmdRight_3.Image = CType(resources.GetObject("_cmdRight_3.Image"), System.Drawing.Image)
		Me._cmdRight_3.Location = New System.Drawing.Point(129, 0)
		Me._cmdRight_3.Name = "_cmdRight_3"
		Me._cmdRight_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdRight_3.TabIndex = 60
		Me.ToolTip1.SetToolTip(Me._cmdRight_3, "Move right")
		Me._cmdRight_3.UseVisualStyleBackColor = True
		'
		'_cmdLeft_3
		'
		Me._cmdLeft_3.Image = CType(resources.GetObject("_cmdLeft_3.Image"), System.Drawing.Image)
		Me._cmdLeft_3.Location = New System.Drawing.Point(86, 0)
		Me._cmdLeft_3.Name = "_cmdLeft_3"
		Me._cmdLeft_3.Size = New System.Drawing.Size(37, 36)
		Me._cmdLeft_3.TabIndex = 59
		Me.ToolTip1.SetToolTip(Me._cmdLeft_3, "Move left")
		Me._cmdLeft_3.UseVisualStyleBackColor = True
		'
		'comboTBAlign
		'
		Me.comboTBAlign.BackColor = System.Drawing.SystemColors.Window
		Me.comboTBAlign.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTBAlign.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTBAlign.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTBAlign.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTBAlign.Location = New System.Drawing.Point(136, 376)
		Me.comboTBAlign.Name = "comboTBAlign"
		Me.comboTBAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTBAlign.Size = New System.Drawing.Size(73, 22)
		Me.comboTBAlign.TabIndex = 65
		'
		'pbDialogControls
		'
		Me.pbDialogControls.BackColor = System.Drawing.SystemColors.Control
		Me.pbDialogControls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pbDialogControls.Controls.Add(Me.cmdHelp)
		Me.pbDialogControls.Controls.Add(Me.cmdOK)
		Me.pbDialogControls.Controls.Add(Me.cmdApply)
		Me.pbDialogControls.Controls.Add(Me.cmdCancel)
		Me.pbDialogControls.Cursor = System.Windows.Forms.Cursors.Default
		Me.pbDialogControls.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbDialogControls.ForeColor = System.Drawing.SystemColors.WindowText
		Me.pbDialogControls.Location = New System.Drawing.Point(408, 360)
		Me.pbDialogControls.Name = "pbDialogControls"
		Me.pbDialogControls.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.pbDialogControls.Size = New System.Drawing.Size(371, 37)
		Me.pbDialogControls.TabIndex = 66
		'
		'chkToolbarToggles
		'
		Me.chkToolbarToggles.BackColor = System.Drawing.SystemColors.Control
		Me.chkToolbarToggles.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkToolbarToggles.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkToolbarToggles.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkToolbarToggles.Location = New System.Drawing.Point(16, 352)
		Me.chkToolbarToggles.Name = "chkToolbarToggles"
		Me.chkToolbarToggles.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkToolbarToggles.Size = New System.Drawing.Size(169, 17)
		Me.chkToolbarToggles.TabIndex = 63
		Me.chkToolbarToggles.Text = "Sho&w Toolbar Toggles"
		Me.chkToolbarToggles.UseVisualStyleBackColor = True
		'
		'pbToolbarSet
		'
		Me.pbToolbarSet.BackColor = System.Drawing.SystemColors.Control
		Me.pbToolbarSet.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.pbToolbarSet.Controls.Add(Me.cmdSaveButtonSet)
		Me.pbToolbarSet.Controls.Add(Me.comboView)
		Me.pbToolbarSet.Controls.Add(Me.lblToolbarSet)
		Me.pbToolbarSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.pbToolbarSet.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbToolbarSet.ForeColor = System.Drawing.SystemColors.WindowText
		Me.pbToolbarSet.Location = New System.Drawing.Point(104, 8)
		Me.pbToolbarSet.Name = "pbToolbarSet"
		Me.pbToolbarSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.pbToolbarSet.Size = New System.Drawing.Size(500, 27)
		Me.pbToolbarSet.TabIndex = 71
		'
		'comboView
		'
		Me.comboView.BackColor = System.Drawing.SystemColors.Window
		Me.comboView.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboView.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboView.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboView.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboView.Location = New System.Drawing.Point(136, 0)
		Me.comboView.Name = "comboView"
		Me.comboView.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboView.Size = New System.Drawing.Size(251, 22)
		Me.comboView.TabIndex = 73
		'
		'lblToolbarSet
		'
		Me.lblToolbarSet.BackColor = System.Drawing.SystemColors.Control
		Me.lblToolbarSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblToolbarSet.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblToolbarSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblToolbarSet.Location = New System.Drawing.Point(0, 4)
		Me.lblToolbarSet.Name = "lblToolbarSet"
		Me.lblToolbarSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblToolbarSet.Size = New System.Drawing.Size(129, 17)
		Me.lblToolbarSet.TabIndex = 72
		Me.lblToolbarSet.Text = "View Toolbar Set:"
		Me.lblToolbarSet.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'ilControls
		'
		Me.ilControls.ImageStream = CType(resources.GetObject("ilControls.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ilControls.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.ilControls.Images.SetKeyName(0, "ReadMode")
		Me.ilControls.Images.SetKeyName(1, "ReadUnit")
		Me.ilControls.Images.SetKeyName(2, "WPM")
		Me.ilControls.Images.SetKeyName(3, "Zoom")
		Me.ilControls.Images.SetKeyName(4, "Page")
		Me.ilControls.Images.SetKeyName(5, "Font")
		Me.ilControls.Images.SetKeyName(6, "FontSize")
		Me.ilControls.Images.SetKeyName(7, "Alignment")
		Me.ilControls.Images.SetKeyName(8, "Spacing")
		Me.ilControls.Images.SetKeyName(9, "Language")
		Me.ilControls.Images.SetKeyName(10, "FontStyle")
		Me.ilControls.Images.SetKeyName(11, "ReadingVoice")
		Me.ilControls.Images.SetKeyName(12, "ReadingButtons")
		Me.ilControls.Images.SetKeyName(13, "WritingButtons")
		Me.ilControls.Images.SetKeyName(14, "WritingView")
		Me.ilControls.Images.SetKeyName(15, "ReadingLanguage")
		'
		'tabToolbars
		'
		Me.tabToolbars.Controls.Add(Me._tabToolbars_TabPage0)
		Me.tabToolbars.Controls.Add(Me._tabToolbars_TabPage1)
		Me.tabToolbars.Controls.Add(Me._tabToolbars_TabPage2)
		Me.tabToolbars.Controls.Add(Me._tabToolbars_TabPage3)
		Me.tabToolbars.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tabToolbars.ItemSize = New System.Drawing.Size(42, 18)
		Me.tabToolbars.Location = New System.Drawing.Point(0, 40)
		Me.tabToolbars.Name = "tabToolbars"
		Me.tabToolbars.SelectedIndex = 0
		Me.tabToolbars.Size = New System.Drawing.Size(790, 310)
		Me.tabToolbars.TabIndex = 0
		'
		'_tabToolbars_TabPage0
		'
		Me._tabToolbars_TabPage0.Controls.Add(Me._fraDetails_0)
		Me._tabToolbars_TabPage0.Controls.Add(Me._fraInactive_0)
		Me._tabToolbars_TabPage0.Controls.Add(Me._fraActive_0)
		Me._tabToolbars_TabPage0.Controls.Add(Me._pbTBAddRemoveControls_0)
		Me._tabToolbars_TabPage0.Location = New System.Drawing.Point(4, 22)
		Me._tabToolbars_TabPage0.Name = "_tabToolbars_TabPage0"
		Me._tabToolbars_TabPage0.Size = New System.Drawing.Size(782, 284)
		Me._tabToolbars_TabPage0.TabIndex = 0
		Me._tabToolbars_TabPage0.Text = "Tab 0"
		'
		'_fraDetails_0
		'
		Me._fraDetails_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraDetails_0.Controls.Add(Me._pbDetailControls_0)
		Me._fraDetails_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDetails_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraDetails_0.Location = New System.Drawing.Point(4, 24)
		Me._fraDetails_0.Name = "_fraDetails_0"
		Me._fraDetails_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDetails_0.Size = New System.Drawing.Size(780, 49)
		Me._fraDetails_0.TabIndex = 1
		Me._fraDetails_0.TabStop = False
		Me._fraDetails_0.Text = "Details"
		'
		'_pbDetailControls_0
		'
		Me._pbDetailControls_0.BackColor = System.Drawing.SystemColors.Control
		Me._pbDetailControls_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbDetailControls_0.Controls.Add(Me._txtToolbarName_0)
		Me._pbDetailControls_0.Controls.Add(Me._chkVisible_0)
		Me._pbDetailControls_0.Controls.Add(Me._comboSize_0)
		Me._pbDetailControls_0.Controls.Add(Me._lblSize_0)
		Me._pbDetailControls_0.Controls.Add(Me._lblName_0)
		Me._pbDetailControls_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbDetailControls_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbDetailControls_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbDetailControls_0.Location = New System.Drawing.Point(77, 16)
		Me._pbDetailControls_0.Name = "_pbDetailControls_0"
		Me._pbDetailControls_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbDetailControls_0.Size = New System.Drawing.Size(640, 30)
		Me._pbDetailControls_0.TabIndex = 2
		'
		'_lblSize_0
		'
		Me._lblSize_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblSize_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblSize_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblSize_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblSize_0.Location = New System.Drawing.Point(336, 4)
		Me._lblSize_0.Name = "_lblSize_0"
		Me._lblSize_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblSize_0.Size = New System.Drawing.Size(41, 17)
		Me._lblSize_0.TabIndex = 5
		Me._lblSize_0.Text = "Size:"
		'
		'_lblName_0
		'
		Me._lblName_0.BackColor = System.Drawing.SystemColors.Control
		Me._lblName_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblName_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblName_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblName_0.Location = New System.Drawing.Point(8, 4)
		Me._lblName_0.Name = "_lblName_0"
		Me._lblName_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblName_0.Size = New System.Drawing.Size(49, 17)
		Me._lblName_0.TabIndex = 3
		Me._lblName_0.Text = "Name:"
		'
		'_fraInactive_0
		'
		Me._fraInactive_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraInactive_0.Controls.Add(Me._tbInactive_0)
		Me._fraInactive_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraInactive_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraInactive_0.Location = New System.Drawing.Point(4, 216)
		Me._fraInactive_0.Name = "_fraInactive_0"
		Me._fraInactive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraInactive_0.Size = New System.Drawing.Size(780, 81)
		Me._fraInactive_0.TabIndex = 16
		Me._fraInactive_0.TabStop = False
		Me._fraInactive_0.Text = "Inactive Buttons"
		'
		'_tbInactive_0
		'
		Me._tbInactive_0.Location = New System.Drawing.Point(3, 16)
		Me._tbInactive_0.Name = "_tbInactive_0"
		Me._tbInactive_0.Size = New System.Drawing.Size(774, 25)
		Me._tbInactive_0.TabIndex = 17
		'
		'_fraActive_0
		'
		Me._fraActive_0.BackColor = System.Drawing.SystemColors.Control
		Me._fraActive_0.Controls.Add(Me._pctTBToggle_0)
		Me._fraActive_0.Controls.Add(Me._pbSep0_0)
		Me._fraActive_0.Controls.Add(Me._tbActiveSmall_0)
		Me._fraActive_0.Controls.Add(Me._tbActiveLarge_0)
		Me._fraActive_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraActive_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraActive_0.Location = New System.Drawing.Point(4, 80)
		Me._fraActive_0.Name = "_fraActive_0"
		Me._fraActive_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraActive_0.Size = New System.Drawing.Size(780, 89)
		Me._fraActive_0.TabIndex = 8
		Me._fraActive_0.TabStop = False
		Me._fraActive_0.Text = "Active Buttons"
		'
		'_pctTBToggle_0
		'
		Me._pctTBToggle_0.BackColor = System.Drawing.SystemColors.Control
		Me._pctTBToggle_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pctTBToggle_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._pctTBToggle_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pctTBToggle_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pctTBToggle_0.Image = CType(resources.GetObject("_pctTBToggle_0.Image"), System.Drawing.Image)
		Me._pctTBToggle_0.Location = New System.Drawing.Point(4, 16)
		Me._pctTBToggle_0.Name = "_pctTBToggle_0"
		Me._pctTBToggle_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pctTBToggle_0.Size = New System.Drawing.Size(8, 54)
		Me._pctTBToggle_0.TabIndex = 81
		Me._pctTBToggle_0.TabStop = False
		Me._pctTBToggle_0.Visible = False
		'
		'_pbSep0_0
		'
		Me._pbSep0_0.BackColor = System.Drawing.SystemColors.Control
		Me._pbSep0_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbSep0_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbSep0_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbSep0_0.Image = CType(resources.GetObject("_pbSep0_0.Image"), System.Drawing.Image)
		Me._pbSep0_0.Location = New System.Drawing.Point(48, 64)
		Me._pbSep0_0.Name = "_pbSep0_0"
		Me._pbSep0_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbSep0_0.Size = New System.Drawing.Size(8, 8)
		Me._pbSep0_0.TabIndex = 75
		Me._pbSep0_0.TabStop = False
		Me._pbSep0_0.Visible = False
		'
		'_tbActiveSmall_0
		'
		Me._tbActiveSmall_0.Location = New System.Drawing.Point(3, 41)
		Me._tbActiveSmall_0.Name = "_tbActiveSmall_0"
		Me._tbActiveSmall_0.Size = New System.Drawing.Size(774, 25)
		Me._tbActiveSmall_0.TabIndex = 10
		'
		'_tbActiveLarge_0
		'
		Me._tbActiveLarge_0.CanOverflow = False
		Me._tbActiveLarge_0.Location = New System.Drawing.Point(3, 16)
		Me._tbActiveLarge_0.Name = "_tbActiveLarge_0"
		Me._tbActiveLarge_0.Size = New System.Drawing.Size(774, 25)
		Me._tbActiveLarge_0.TabIndex = 9
		'
		'_pbTBAddRemoveControls_0
		'
		Me._pbTBAddRemoveControls_0.BackColor = System.Drawing.SystemColors.Control
		Me._pbTBAddRemoveControls_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdRight_0)
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdLeft_0)
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdClear_0)
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdDefault_0)
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdRemove_0)
		Me._pbTBAddRemoveControls_0.Controls.Add(Me._cmdAdd_0)
		Me._pbTBAddRemoveControls_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbTBAddRemoveControls_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbTBAddRemoveControls_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbTBAddRemoveControls_0.Location = New System.Drawing.Point(256, 176)
		Me._pbTBAddRemoveControls_0.Name = "_pbTBAddRemoveControls_0"
		Me._pbTBAddRemoveControls_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbTBAddRemoveControls_0.Size = New System.Drawing.Size(257, 37)
		Me._pbTBAddRemoveControls_0.TabIndex = 11
		'
		'_tabToolbars_TabPage1
		'
		Me._tabToolbars_TabPage1.Controls.Add(Me._fraDetails_1)
		Me._tabToolbars_TabPage1.Controls.Add(Me._fraInactive_1)
		Me._tabToolbars_TabPage1.Controls.Add(Me._pbTBAddRemoveControls_1)
		Me._tabToolbars_TabPage1.Controls.Add(Me._fraActive_1)
		Me._tabToolbars_TabPage1.Location = New System.Drawing.Point(4, 22)
		Me._tabToolbars_TabPage1.Name = "_tabToolbars_TabPage1"
		Me._tabToolbars_TabPage1.Size = New System.Drawing.Size(782, 284)
		Me._tabToolbars_TabPage1.TabIndex = 1
		Me._tabToolbars_TabPage1.Text = "Tab 1"
		'
		'_fraDetails_1
		'
		Me._fraDetails_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraDetails_1.Controls.Add(Me._pbDetailControls_1)
		Me._fraDetails_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDetails_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraDetails_1.Location = New System.Drawing.Point(4, 24)
		Me._fraDetails_1.Name = "_fraDetails_1"
		Me._fraDetails_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDetails_1.Size = New System.Drawing.Size(780, 49)
		Me._fraDetails_1.TabIndex = 18
		Me._fraDetails_1.TabStop = False
		Me._fraDetails_1.Text = "Details"
		'
		'_pbDetailControls_1
		'
		Me._pbDetailControls_1.BackColor = System.Drawing.SystemColors.Control
		Me._pbDetailControls_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbDetailControls_1.Controls.Add(Me._comboSize_1)
		Me._pbDetailControls_1.Controls.Add(Me._chkVisible_1)
		Me._pbDetailControls_1.Controls.Add(Me._txtToolbarName_1)
		Me._pbDetailControls_1.Controls.Add(Me._lblName_1)
		Me._pbDetailControls_1.Controls.Add(Me._lblSize_1)
		Me._pbDetailControls_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbDetailControls_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbDetailControls_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbDetailControls_1.Location = New System.Drawing.Point(77, 16)
		Me._pbDetailControls_1.Name = "_pbDetailControls_1"
		Me._pbDetailControls_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbDetailControls_1.Size = New System.Drawing.Size(640, 30)
		Me._pbDetailControls_1.TabIndex = 19
		'
		'_lblName_1
		'
		Me._lblName_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblName_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblName_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblName_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblName_1.Location = New System.Drawing.Point(8, 4)
		Me._lblName_1.Name = "_lblName_1"
		Me._lblName_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblName_1.Size = New System.Drawing.Size(49, 17)
		Me._lblName_1.TabIndex = 20
		Me._lblName_1.Text = "Name:"
		'
		'_lblSize_1
		'
		Me._lblSize_1.BackColor = System.Drawing.SystemColors.Control
		Me._lblSize_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblSize_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblSize_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblSize_1.Location = New System.Drawing.Point(336, 4)
		Me._lblSize_1.Name = "_lblSize_1"
		Me._lblSize_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblSize_1.Size = New System.Drawing.Size(41, 17)
		Me._lblSize_1.TabIndex = 22
		Me._lblSize_1.Text = "Size:"
		'
		'_fraInactive_1
		'
		Me._fraInactive_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraInactive_1.Controls.Add(Me._tbInactive_1)
		Me._fraInactive_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraInactive_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraInactive_1.Location = New System.Drawing.Point(4, 216)
		Me._fraInactive_1.Name = "_fraInactive_1"
		Me._fraInactive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraInactive_1.Size = New System.Drawing.Size(780, 81)
		Me._fraInactive_1.TabIndex = 33
		Me._fraInactive_1.TabStop = False
		Me._fraInactive_1.Text = "Inactive Buttons"
		'
		'_tbInactive_1
		'
		Me._tbInactive_1.Location = New System.Drawing.Point(3, 16)
		Me._tbInactive_1.Name = "_tbInactive_1"
		Me._tbInactive_1.Size = New System.Drawing.Size(774, 25)
		Me._tbInactive_1.TabIndex = 34
		'
		'_pbTBAddRemoveControls_1
		'
		Me._pbTBAddRemoveControls_1.BackColor = System.Drawing.SystemColors.Control
		Me._pbTBAddRemoveControls_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdRight_1)
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdLeft_1)
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdAdd_1)
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdRemove_1)
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdDefault_1)
		Me._pbTBAddRemoveControls_1.Controls.Add(Me._cmdClear_1)
		Me._pbTBAddRemoveControls_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbTBAddRemoveControls_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbTBAddRemoveControls_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbTBAddRemoveControls_1.Location = New System.Drawing.Point(256, 176)
		Me._pbTBAddRemoveControls_1.Name = "_pbTBAddRemoveControls_1"
		Me._pbTBAddRemoveControls_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbTBAddRemoveControls_1.Size = New System.Drawing.Size(257, 37)
		Me._pbTBAddRemoveControls_1.TabIndex = 28
		'
		'_fraActive_1
		'
		Me._fraActive_1.BackColor = System.Drawing.SystemColors.Control
		Me._fraActive_1.Controls.Add(Me._pctTBToggle_1)
		Me._fraActive_1.Controls.Add(Me._pbSep1_0)
		Me._fraActive_1.Controls.Add(Me._tbActiveSmall_1)
		Me._fraActive_1.Controls.Add(Me._tbActiveLarge_1)
		Me._fraActive_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraActive_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraActive_1.Location = New System.Drawing.Point(4, 80)
		Me._fraActive_1.Name = "_fraActive_1"
		Me._fraActive_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraActive_1.Size = New System.Drawing.Size(780, 89)
		Me._fraActive_1.TabIndex = 25
		Me._fraActive_1.TabStop = False
		Me._fraActive_1.Text = "Active Buttons"
		'
		'_pctTBToggle_1
		'
		Me._pctTBToggle_1.BackColor = System.Drawing.SystemColors.Control
		Me._pctTBToggle_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pctTBToggle_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._pctTBToggle_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pctTBToggle_1.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pctTBToggle_1.Image = CType(resources.GetObject("_pctTBToggle_1.Image"), System.Drawing.Image)
		Me._pctTBToggle_1.Location = New System.Drawing.Point(4, 16)
		Me._pctTBToggle_1.Name = "_pctTBToggle_1"
		Me._pctTBToggle_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pctTBToggle_1.Size = New System.Drawing.Size(8, 54)
		Me._pctTBToggle_1.TabIndex = 82
		Me._pctTBToggle_1.TabStop = False
		Me._pctTBToggle_1.Visible = False
		'
		'_pbSep1_0
		'
		Me._pbSep1_0.BackColor = System.Drawing.SystemColors.Control
		Me._pbSep1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbSep1_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbSep1_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbSep1_0.Image = CType(resources.GetObject("_pbSep1_0.Image"), System.Drawing.Image)
		Me._pbSep1_0.Location = New System.Drawing.Point(48, 64)
		Me._pbSep1_0.Name = "_pbSep1_0"
		Me._pbSep1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbSep1_0.Size = New System.Drawing.Size(8, 8)
		Me._pbSep1_0.TabIndex = 76
		Me._pbSep1_0.TabStop = False
		Me._pbSep1_0.Visible = False
		'
		'_tbActiveSmall_1
		'
		Me._tbActiveSmall_1.Location = New System.Drawing.Point(3, 41)
		Me._tbActiveSmall_1.Name = "_tbActiveSmall_1"
		Me._tbActiveSmall_1.Size = New System.Drawing.Size(774, 25)
		Me._tbActiveSmall_1.TabIndex = 27
		'
		'_tbActiveLarge_1
		'
		Me._tbActiveLarge_1.CanOverflow = False
		Me._tbActiveLarge_1.Location = New System.Drawing.Point(3, 16)
		Me._tbActiveLarge_1.Name = "_tbActiveLarge_1"
		Me._tbActiveLarge_1.Size = New System.Drawing.Size(774, 25)
		Me._tbActiveLarge_1.TabIndex = 26
		'
		'_tabToolbars_TabPage2
		'
		Me._tabToolbars_TabPage2.Controls.Add(Me._pbTBAddRemoveControls_2)
		Me._tabToolbars_TabPage2.Controls.Add(Me._fraActive_2)
		Me._tabToolbars_TabPage2.Controls.Add(Me._fraInactive_2)
		Me._tabToolbars_TabPage2.Controls.Add(Me._fraDetails_2)
		Me._tabToolbars_TabPage2.Location = New System.Drawing.Point(4, 22)
		Me._tabToolbars_TabPage2.Name = "_tabToolbars_TabPage2"
		Me._tabToolbars_TabPage2.Size = New System.Drawing.Size(782, 284)
		Me._tabToolbars_TabPage2.TabIndex = 2
		Me._tabToolbars_TabPage2.Text = "Tab 2"
		'
		'_pbTBAddRemoveControls_2
		'
		Me._pbTBAddRemoveControls_2.BackColor = System.Drawing.SystemColors.Control
		Me._pbTBAddRemoveControls_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdRight_2)
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdLeft_2)
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdClear_2)
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdDefault_2)
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdRemove_2)
		Me._pbTBAddRemoveControls_2.Controls.Add(Me._cmdAdd_2)
		Me._pbTBAddRemoveControls_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbTBAddRemoveControls_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbTBAddRemoveControls_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbTBAddRemoveControls_2.Location = New System.Drawing.Point(256, 176)
		Me._pbTBAddRemoveControls_2.Name = "_pbTBAddRemoveControls_2"
		Me._pbTBAddRemoveControls_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbTBAddRemoveControls_2.Size = New System.Drawing.Size(257, 37)
		Me._pbTBAddRemoveControls_2.TabIndex = 42
		'
		'_fraActive_2
		'
		Me._fraActive_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraActive_2.Controls.Add(Me._pctTBToggle_2)
		Me._fraActive_2.Controls.Add(Me._tbActive_2)
		Me._fraActive_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraActive_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraActive_2.Location = New System.Drawing.Point(4, 80)
		Me._fraActive_2.Name = "_fraActive_2"
		Me._fraActive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraActive_2.Size = New System.Drawing.Size(780, 89)
		Me._fraActive_2.TabIndex = 40
		Me._fraActive_2.TabStop = False
		Me._fraActive_2.Text = "Active Buttons"
		'
		'_pctTBToggle_2
		'
		Me._pctTBToggle_2.BackColor = System.Drawing.SystemColors.Control
		Me._pctTBToggle_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pctTBToggle_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._pctTBToggle_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pctTBToggle_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pctTBToggle_2.Image = CType(resources.GetObject("_pctTBToggle_2.Image"), System.Drawing.Image)
		Me._pctTBToggle_2.Location = New System.Drawing.Point(4, 16)
		Me._pctTBToggle_2.Name = "_pctTBToggle_2"
		Me._pctTBToggle_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pctTBToggle_2.Size = New System.Drawing.Size(8, 29)
		Me._pctTBToggle_2.TabIndex = 83
		Me._pctTBToggle_2.TabStop = False
		Me._pctTBToggle_2.Visible = False
		'
		'_tbActive_2
		'
		Me._tbActive_2.CanOverflow = False
		Me._tbActive_2.ImageList = Me.ilControls
		Me._tbActive_2.Location = New System.Drawing.Point(3, 16)
		Me._tbActive_2.Name = "_tbActive_2"
		Me._tbActive_2.Size = New System.Drawing.Size(774, 25)
		Me._tbActive_2.TabIndex = 41
		'
		'_fraInactive_2
		'
		Me._fraInactive_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraInactive_2.Controls.Add(Me._tbInactive_2)
		Me._fraInactive_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraInactive_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraInactive_2.Location = New System.Drawing.Point(4, 216)
		Me._fraInactive_2.Name = "_fraInactive_2"
		Me._fraInactive_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraInactive_2.Size = New System.Drawing.Size(780, 81)
		Me._fraInactive_2.TabIndex = 47
		Me._fraInactive_2.TabStop = False
		Me._fraInactive_2.Text = "Inactive Buttons"
		'
		'_tbInactive_2
		'
		Me._tbInactive_2.ImageList = Me.ilControls
		Me._tbInactive_2.Location = New System.Drawing.Point(3, 16)
		Me._tbInactive_2.Name = "_tbInactive_2"
		Me._tbInactive_2.Size = New System.Drawing.Size(774, 25)
		Me._tbInactive_2.TabIndex = 48
		'
		'_fraDetails_2
		'
		Me._fraDetails_2.BackColor = System.Drawing.SystemColors.Control
		Me._fraDetails_2.Controls.Add(Me._pbDetailControls_2)
		Me._fraDetails_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDetails_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraDetails_2.Location = New System.Drawing.Point(4, 24)
		Me._fraDetails_2.Name = "_fraDetails_2"
		Me._fraDetails_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDetails_2.Size = New System.Drawing.Size(780, 49)
		Me._fraDetails_2.TabIndex = 35
		Me._fraDetails_2.TabStop = False
		Me._fraDetails_2.Text = "Details"
		'
		'_pbDetailControls_2
		'
		Me._pbDetailControls_2.BackColor = System.Drawing.SystemColors.Control
		Me._pbDetailControls_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbDetailControls_2.Controls.Add(Me._txtToolbarName_2)
		Me._pbDetailControls_2.Controls.Add(Me._chkVisible_2)
		Me._pbDetailControls_2.Controls.Add(Me._lblName_2)
		Me._pbDetailControls_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbDetailControls_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbDetailControls_2.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbDetailControls_2.Location = New System.Drawing.Point(40, 16)
		Me._pbDetailControls_2.Name = "_pbDetailControls_2"
		Me._pbDetailControls_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbDetailControls_2.Size = New System.Drawing.Size(601, 30)
		Me._pbDetailControls_2.TabIndex = 36
		'
		'_lblName_2
		'
		Me._lblName_2.BackColor = System.Drawing.SystemColors.Control
		Me._lblName_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblName_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblName_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblName_2.Location = New System.Drawing.Point(8, 4)
		Me._lblName_2.Name = "_lblName_2"
		Me._lblName_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblName_2.Size = New System.Drawing.Size(49, 17)
		Me._lblName_2.TabIndex = 37
		Me._lblName_2.Text = "Name:"
		'
		'_tabToolbars_TabPage3
		'
		Me._tabToolbars_TabPage3.Controls.Add(Me._fraActive_3)
		Me._tabToolbars_TabPage3.Controls.Add(Me._pbTBAddRemoveControls_3)
		Me._tabToolbars_TabPage3.Controls.Add(Me._fraInactive_3)
		Me._tabToolbars_TabPage3.Controls.Add(Me._fraDetails_3)
		Me._tabToolbars_TabPage3.Location = New System.Drawing.Point(4, 22)
		Me._tabToolbars_TabPage3.Name = "_tabToolbars_TabPage3"
		Me._tabToolbars_TabPage3.Size = New System.Drawing.Size(782, 284)
		Me._tabToolbars_TabPage3.TabIndex = 3
		Me._tabToolbars_TabPage3.Text = "Tab 3"
		'
		'_fraActive_3
		'
		Me._fraActive_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraActive_3.Controls.Add(Me._pctTBToggle_3)
		Me._fraActive_3.Controls.Add(Me._tbActive_3)
		Me._fraActive_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraActive_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraActive_3.Location = New System.Drawing.Point(4, 80)
		Me._fraActive_3.Name = "_fraActive_3"
		Me._fraActive_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraActive_3.Size = New System.Drawing.Size(780, 89)
		Me._fraActive_3.TabIndex = 54
		Me._fraActive_3.TabStop = False
		Me._fraActive_3.Text = "Active Buttons"
		'
		'_pctTBToggle_3
		'
		Me._pctTBToggle_3.BackColor = System.Drawing.SystemColors.Control
		Me._pctTBToggle_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pctTBToggle_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._pctTBToggle_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pctTBToggle_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pctTBToggle_3.Image = CType(resources.GetObject("_pctTBToggle_3.Image"), System.Drawing.Image)
		Me._pctTBToggle_3.Location = New System.Drawing.Point(4, 16)
		Me._pctTBToggle_3.Name = "_pctTBToggle_3"
		Me._pctTBToggle_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pctTBToggle_3.Size = New System.Drawing.Size(8, 29)
		Me._pctTBToggle_3.TabIndex = 84
		Me._pctTBToggle_3.TabStop = False
		Me._pctTBToggle_3.Visible = False
		'
		'_tbActive_3
		'
		Me._tbActive_3.CanOverflow = False
		Me._tbActive_3.ImageList = Me.ilControls
		Me._tbActive_3.Location = New System.Drawing.Point(3, 16)
		Me._tbActive_3.Name = "_tbActive_3"
		Me._tbActive_3.Size = New System.Drawing.Size(774, 25)
		Me._tbActive_3.TabIndex = 55
		'
		'_pbTBAddRemoveControls_3
		'
		Me._pbTBAddRemoveControls_3.BackColor = System.Drawing.SystemColors.Control
		Me._pbTBAddRemoveControls_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdRight_3)
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdLeft_3)
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdAdd_3)
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdRemove_3)
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdDefault_3)
		Me._pbTBAddRemoveControls_3.Controls.Add(Me._cmdClear_3)
		Me._pbTBAddRemoveControls_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbTBAddRemoveControls_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbTBAddRemoveControls_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbTBAddRemoveControls_3.Location = New System.Drawing.Point(256, 176)
		Me._pbTBAddRemoveControls_3.Name = "_pbTBAddRemoveControls_3"
		Me._pbTBAddRemoveControls_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbTBAddRemoveControls_3.Size = New System.Drawing.Size(257, 37)
		Me._pbTBAddRemoveControls_3.TabIndex = 56
		'
		'_fraInactive_3
		'
		Me._fraInactive_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraInactive_3.Controls.Add(Me._tbInactive_3)
		Me._fraInactive_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraInactive_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraInactive_3.Location = New System.Drawing.Point(4, 216)
		Me._fraInactive_3.Name = "_fraInactive_3"
		Me._fraInactive_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraInactive_3.Size = New System.Drawing.Size(780, 81)
		Me._fraInactive_3.TabIndex = 61
		Me._fraInactive_3.TabStop = False
		Me._fraInactive_3.Text = "Inactive Buttons"
		'
		'_tbInactive_3
		'
		Me._tbInactive_3.ImageList = Me.ilControls
		Me._tbInactive_3.Location = New System.Drawing.Point(3, 16)
		Me._tbInactive_3.Name = "_tbInactive_3"
		Me._tbInactive_3.Size = New System.Drawing.Size(774, 25)
		Me._tbInactive_3.TabIndex = 62
		'
		'_fraDetails_3
		'
		Me._fraDetails_3.BackColor = System.Drawing.SystemColors.Control
		Me._fraDetails_3.Controls.Add(Me._pbDetailControls_3)
		Me._fraDetails_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._fraDetails_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._fraDetails_3.Location = New System.Drawing.Point(4, 24)
		Me._fraDetails_3.Name = "_fraDetails_3"
		Me._fraDetails_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._fraDetails_3.Size = New System.Drawing.Size(780, 49)
		Me._fraDetails_3.TabIndex = 49
		Me._fraDetails_3.TabStop = False
		Me._fraDetails_3.Text = "Details"
		'
		'_pbDetailControls_3
		'
		Me._pbDetailControls_3.BackColor = System.Drawing.SystemColors.Control
		Me._pbDetailControls_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._pbDetailControls_3.Controls.Add(Me._chkVisible_3)
		Me._pbDetailControls_3.Controls.Add(Me._txtToolbarName_3)
		Me._pbDetailControls_3.Controls.Add(Me._lblName_3)
		Me._pbDetailControls_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._pbDetailControls_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._pbDetailControls_3.ForeColor = System.Drawing.SystemColors.WindowText
		Me._pbDetailControls_3.Location = New System.Drawing.Point(40, 16)
		Me._pbDetailControls_3.Name = "_pbDetailControls_3"
		Me._pbDetailControls_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._pbDetailControls_3.Size = New System.Drawing.Size(601, 30)
		Me._pbDetailControls_3.TabIndex = 50
		'
		'_lblName_3
		'
		Me._lblName_3.BackColor = System.Drawing.SystemColors.Control
		Me._lblName_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblName_3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._lblName_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblName_3.Location = New System.Drawing.Point(8, 4)
		Me._lblName_3.Name = "_lblName_3"
		Me._lblName_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblName_3.Size = New System.Drawing.Size(49, 17)
		Me._lblName_3.TabIndex = 51
		Me._lblName_3.Text = "Name:"
		'
		'lblTBAlign
		'
		Me.lblTBAlign.BackColor = System.Drawing.SystemColors.Control
		Me.lblTBAlign.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTBAlign.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTBAlign.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTBAlign.Location = New System.Drawing.Point(16, 380)
		Me.lblTBAlign.Name = "lblTBAlign"
		Me.lblTBAlign.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTBAlign.Size = New System.Drawing.Size(113, 17)
		Me.lblTBAlign.TabIndex = 64
		Me.lblTBAlign.Text = "Toolbar Position:"
		'
		'frmToolbars
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(794, 407)
		Me.Controls.Add(Me.comboTBAlign)
		Me.Controls.Add(Me.pbDialogControls)
		Me.Controls.Add(Me.chkToolbarToggles)
		Me.Controls.Add(Me.pbToolbarSet)
		Me.Controls.Add(Me.tabToolbars)
		Me.Controls.Add(Me.lblTBAlign)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmToolbars"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Customize Toolbars"
		Me.pbDialogControls.ResumeLayout(False)
		Me.pbToolbarSet.ResumeLayout(False)
		Me.tabToolbars.ResumeLayout(False)
		Me._tabToolbars_TabPage0.ResumeLayout(False)
		Me._fraDetails_0.ResumeLayout(False)
		Me._pbDetailControls_0.ResumeLayout(False)
		Me._pbDetailControls_0.PerformLayout()
		Me._fraInactive_0.ResumeLayout(False)
		Me._fraInactive_0.PerformLayout()
		Me._fraActive_0.ResumeLayout(False)
		Me._fraActive_0.PerformLayout()
		CType(Me._pctTBToggle_0, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._pbSep0_0, System.ComponentModel.ISupportInitialize).EndInit()
		Me._pbTBAddRemoveControls_0.ResumeLayout(False)
		Me._tabToolbars_TabPage1.ResumeLayout(False)
		Me._fraDetails_1.ResumeLayout(False)
		Me._pbDetailControls_1.ResumeLayout(False)
		Me._pbDetailControls_1.PerformLayout()
		Me._fraInactive_1.ResumeLayout(False)
		Me._fraInactive_1.PerformLayout()
		Me._pbTBAddRemoveControls_1.ResumeLayout(False)
		Me._fraActive_1.ResumeLayout(False)
		Me._fraActive_1.PerformLayout()
		CType(Me._pctTBToggle_1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me._pbSep1_0, System.ComponentModel.ISupportInitialize).EndInit()
		Me._tabToolbars_TabPage2.ResumeLayout(False)
		Me._pbTBAddRemoveControls_2.ResumeLayout(False)
		Me._fraActive_2.ResumeLayout(False)
		Me._fraActive_2.PerformLayout()
		CType(Me._pctTBToggle_2, System.ComponentModel.ISupportInitialize).EndInit()
		Me._fraInactive_2.ResumeLayout(False)
		Me._fraInactive_2.PerformLayout()
		Me._fraDetails_2.ResumeLayout(False)
		Me._pbDetailControls_2.ResumeLayout(False)
		Me._pbDetailControls_2.PerformLayout()
		Me._tabToolbars_TabPage3.ResumeLayout(False)
		Me._fraActive_3.ResumeLayout(False)
		Me._fraActive_3.PerformLayout()
		CType(Me._pctTBToggle_3, System.ComponentModel.ISupportInitialize).EndInit()
		Me._pbTBAddRemoveControls_3.ResumeLayout(False)
		Me._fraInactive_3.ResumeLayout(False)
		Me._fraInactive_3.PerformLayout()
		Me._fraDetails_3.ResumeLayout(False)
		Me._pbDetailControls_3.ResumeLayout(False)
		Me._pbDetailControls_3.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
