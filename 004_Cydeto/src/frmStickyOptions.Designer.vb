<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmStickyOptions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		bInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		bInitializing = False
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
	Public WithEvents lblDirections As System.Windows.Forms.Label
	Public WithEvents fraDirections As System.Windows.Forms.Panel
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents chkSaveAsDefault As System.Windows.Forms.CheckBox
	Public WithEvents txtTextWid As System.Windows.Forms.TextBox
	Public WithEvents _optInitTxtWid_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optInitTxtWid_0 As System.Windows.Forms.RadioButton
	Public WithEvents lblTxtWidUnits As System.Windows.Forms.Label
	Public WithEvents fraTextInitWid As System.Windows.Forms.GroupBox
	Public WithEvents comboTextReadingOrder As System.Windows.Forms.ComboBox
	Public WithEvents txtTextSample As System.Windows.Forms.TextBox
	Public WithEvents fraTextSample As System.Windows.Forms.GroupBox
	Public WithEvents comboTextForeColor As System.Windows.Forms.ComboBox
	Public WithEvents comboTextFont As System.Windows.Forms.ComboBox
	Public WithEvents comboTextFontSize As System.Windows.Forms.ComboBox
	Public WithEvents chkTextFontBold As System.Windows.Forms.CheckBox
	Public WithEvents chkTextFontItalic As System.Windows.Forms.CheckBox
	Public WithEvents lblTextReadingOrder As System.Windows.Forms.Label
	Public WithEvents lblTextForeColor As System.Windows.Forms.Label
	Public WithEvents lblTextFont As System.Windows.Forms.Label
	Public WithEvents lblTextFontSize As System.Windows.Forms.Label
	Public WithEvents fraTextNotes As System.Windows.Forms.GroupBox
	Public WithEvents txtStickyWid As System.Windows.Forms.TextBox
	Public WithEvents _optInitStickyWid_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optInitStickyWid_0 As System.Windows.Forms.RadioButton
	Public WithEvents lblStickyWidUnits As System.Windows.Forms.Label
	Public WithEvents fraStickyInitWid As System.Windows.Forms.GroupBox
	Public WithEvents comboStickyReadingOrder As System.Windows.Forms.ComboBox
	Public WithEvents txtStickySample As System.Windows.Forms.TextBox
	Public WithEvents fraStickySample As System.Windows.Forms.GroupBox
	Public WithEvents comboStickyForeColor As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyBackColor As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyFont As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyFontSize As System.Windows.Forms.ComboBox
	Public WithEvents chkStickyFontBold As System.Windows.Forms.CheckBox
	Public WithEvents chkStickyFontItalic As System.Windows.Forms.CheckBox
	Public WithEvents lblStickyOrder As System.Windows.Forms.Label
	Public WithEvents lblStickyForeColor As System.Windows.Forms.Label
	Public WithEvents lbStickylBackColor As System.Windows.Forms.Label
	Public WithEvents lblStickyFont As System.Windows.Forms.Label
	Public WithEvents lblStickyFontSize As System.Windows.Forms.Label
	Public WithEvents fraStickyNotes As System.Windows.Forms.GroupBox
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdApply As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStickyOptions))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.fraDirections = New System.Windows.Forms.Panel
		Me.lblDirections = New System.Windows.Forms.Label
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.chkSaveAsDefault = New System.Windows.Forms.CheckBox
		Me.fraTextNotes = New System.Windows.Forms.GroupBox
		Me.fraTextInitWid = New System.Windows.Forms.GroupBox
		Me.txtTextWid = New System.Windows.Forms.TextBox
		Me._optInitTxtWid_1 = New System.Windows.Forms.RadioButton
		Me._optInitTxtWid_0 = New System.Windows.Forms.RadioButton
		Me.lblTxtWidUnits = New System.Windows.Forms.Label
		Me.comboTextReadingOrder = New System.Windows.Forms.ComboBox
		Me.fraTextSample = New System.Windows.Forms.GroupBox
		Me.txtTextSample = New System.Windows.Forms.TextBox
		Me.comboTextForeColor = New System.Windows.Forms.ComboBox
		Me.comboTextFont = New System.Windows.Forms.ComboBox
		Me.comboTextFontSize = New System.Windows.Forms.ComboBox
		Me.chkTextFontBold = New System.Windows.Forms.CheckBox
		Me.chkTextFontItalic = New System.Windows.Forms.CheckBox
		Me.lblTextReadingOrder = New System.Windows.Forms.Label
		Me.lblTextForeColor = New System.Windows.Forms.Label
		Me.lblTextFont = New System.Windows.Forms.Label
		Me.lblTextFontSize = New System.Windows.Forms.Label
		Me.fraStickyNotes = New System.Windows.Forms.GroupBox
		Me.fraStickyInitWid = New System.Windows.Forms.GroupBox
		Me.txtStickyWid = New System.Windows.Forms.TextBox
		Me._optInitStickyWid_1 = New System.Windows.Forms.RadioButton
		Me._optInitStickyWid_0 = New System.Windows.Forms.RadioButton
		Me.lblStickyWidUnits = New System.Windows.Forms.Label
		Me.comboStickyReadingOrder = New System.Windows.Forms.ComboBox
		Me.fraStickySample = New System.Windows.Forms.GroupBox
		Me.txtStickySample = New System.Windows.Forms.TextBox
		Me.comboStickyForeColor = New System.Windows.Forms.ComboBox
		Me.comboStickyBackColor = New System.Windows.Forms.ComboBox
		Me.comboStickyFont = New System.Windows.Forms.ComboBox
		Me.comboStickyFontSize = New System.Windows.Forms.ComboBox
		Me.chkStickyFontBold = New System.Windows.Forms.CheckBox
		Me.chkStickyFontItalic = New System.Windows.Forms.CheckBox
		Me.lblStickyOrder = New System.Windows.Forms.Label
		Me.lblStickyForeColor = New System.Windows.Forms.Label
		Me.lbStickylBackColor = New System.Windows.Forms.Label
		Me.lblStickyFont = New System.Windows.Forms.Label
		Me.lblStickyFontSize = New System.Windows.Forms.Label
		Me.cmdOK = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.fraDirections.SuspendLayout()
		Me.fraTextNotes.SuspendLayout()
		Me.fraTextInitWid.SuspendLayout()
		Me.fraTextSample.SuspendLayout()
		Me.fraStickyNotes.SuspendLayout()
		Me.fraStickyInitWid.SuspendLayout()
		Me.fraStickySample.SuspendLayout()
		Me.SuspendLayout()
		'
		'fraDirections
		'
		Me.fraDirections.BackColor = System.Drawing.SystemColors.Control
		Me.fraDirections.Controls.Add(Me.lblDirections)
		Me.fraDirections.Cursor = System.Windows.Forms.Cursors.Default
		Me.fraDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraDirections.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraDirections.Location = New System.Drawing.Point(49, 368)
		Me.fraDirections.Name = "fraDirections"
		Me.fraDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraDirections.Size = New System.Drawing.Size(552, 69)
		Me.fraDirections.TabIndex = 43
		'
		'lblDirections
		'
		Me.lblDirections.BackColor = System.Drawing.SystemColors.Control
		Me.lblDirections.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDirections.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDirections.Location = New System.Drawing.Point(0, 8)
		Me.lblDirections.Name = "lblDirections"
		Me.lblDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDirections.Size = New System.Drawing.Size(536, 61)
		Me.lblDirections.TabIndex = 44
		Me.lblDirections.Text = "These settings will be used for documents that do not specify Sticky and Text Not" & _
			"e Settings.  To change the settings for the current document, select ""Properties" & _
			"..."" from the ""File"" menu."
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(542, 443)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.TabIndex = 42
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = False
		'
		'chkSaveAsDefault
		'
		Me.chkSaveAsDefault.BackColor = System.Drawing.SystemColors.Control
		Me.chkSaveAsDefault.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSaveAsDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSaveAsDefault.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSaveAsDefault.Location = New System.Drawing.Point(22, 443)
		Me.chkSaveAsDefault.Name = "chkSaveAsDefault"
		Me.chkSaveAsDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSaveAsDefault.Size = New System.Drawing.Size(193, 33)
		Me.chkSaveAsDefault.TabIndex = 38
		Me.chkSaveAsDefault.Text = "Save settings as my &defaults"
		Me.chkSaveAsDefault.UseVisualStyleBackColor = False
		Me.chkSaveAsDefault.Visible = False
		'
		'fraTextNotes
		'
		Me.fraTextNotes.BackColor = System.Drawing.SystemColors.Control
		Me.fraTextNotes.Controls.Add(Me.fraTextInitWid)
		Me.fraTextNotes.Controls.Add(Me.comboTextReadingOrder)
		Me.fraTextNotes.Controls.Add(Me.fraTextSample)
		Me.fraTextNotes.Controls.Add(Me.comboTextForeColor)
		Me.fraTextNotes.Controls.Add(Me.comboTextFont)
		Me.fraTextNotes.Controls.Add(Me.comboTextFontSize)
		Me.fraTextNotes.Controls.Add(Me.chkTextFontBold)
		Me.fraTextNotes.Controls.Add(Me.chkTextFontItalic)
		Me.fraTextNotes.Controls.Add(Me.lblTextReadingOrder)
		Me.fraTextNotes.Controls.Add(Me.lblTextForeColor)
		Me.fraTextNotes.Controls.Add(Me.lblTextFont)
		Me.fraTextNotes.Controls.Add(Me.lblTextFontSize)
		Me.fraTextNotes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTextNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTextNotes.Location = New System.Drawing.Point(328, 8)
		Me.fraTextNotes.Name = "fraTextNotes"
		Me.fraTextNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTextNotes.Size = New System.Drawing.Size(305, 353)
		Me.fraTextNotes.TabIndex = 20
		Me.fraTextNotes.TabStop = False
		Me.fraTextNotes.Text = "Text Notes"
		'
		'fraTextInitWid
		'
		Me.fraTextInitWid.BackColor = System.Drawing.SystemColors.Control
		Me.fraTextInitWid.Controls.Add(Me.txtTextWid)
		Me.fraTextInitWid.Controls.Add(Me._optInitTxtWid_1)
		Me.fraTextInitWid.Controls.Add(Me._optInitTxtWid_0)
		Me.fraTextInitWid.Controls.Add(Me.lblTxtWidUnits)
		Me.fraTextInitWid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTextInitWid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTextInitWid.Location = New System.Drawing.Point(16, 283)
		Me.fraTextInitWid.Name = "fraTextInitWid"
		Me.fraTextInitWid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTextInitWid.Size = New System.Drawing.Size(273, 61)
		Me.fraTextInitWid.TabIndex = 33
		Me.fraTextInitWid.TabStop = False
		Me.fraTextInitWid.Text = "Initial Width"
		'
		'txtTextWid
		'
		Me.txtTextWid.AcceptsReturn = True
		Me.txtTextWid.BackColor = System.Drawing.SystemColors.Window
		Me.txtTextWid.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTextWid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTextWid.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTextWid.Location = New System.Drawing.Point(112, 32)
		Me.txtTextWid.MaxLength = 0
		Me.txtTextWid.Name = "txtTextWid"
		Me.txtTextWid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTextWid.Size = New System.Drawing.Size(49, 20)
		Me.txtTextWid.TabIndex = 36
		'
		'_optInitTxtWid_1
		'
		Me._optInitTxtWid_1.BackColor = System.Drawing.SystemColors.Control
		Me._optInitTxtWid_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitTxtWid_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitTxtWid_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitTxtWid_1.Location = New System.Drawing.Point(16, 36)
		Me._optInitTxtWid_1.Name = "_optInitTxtWid_1"
		Me._optInitTxtWid_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitTxtWid_1.Size = New System.Drawing.Size(105, 17)
		Me._optInitTxtWid_1.TabIndex = 35
		Me._optInitTxtWid_1.TabStop = True
		Me._optInitTxtWid_1.Text = "&Manual"
		Me._optInitTxtWid_1.UseVisualStyleBackColor = False
		'
		'_optInitTxtWid_0
		'
		Me._optInitTxtWid_0.BackColor = System.Drawing.SystemColors.Control
		Me._optInitTxtWid_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitTxtWid_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitTxtWid_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitTxtWid_0.Location = New System.Drawing.Point(16, 16)
		Me._optInitTxtWid_0.Name = "_optInitTxtWid_0"
		Me._optInitTxtWid_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitTxtWid_0.Size = New System.Drawing.Size(105, 17)
		Me._optInitTxtWid_0.TabIndex = 34
		Me._optInitTxtWid_0.TabStop = True
		Me._optInitTxtWid_0.Text = "A&uto"
		Me._optInitTxtWid_0.UseVisualStyleBackColor = False
		'
		'lblTxtWidUnits
		'
		Me.lblTxtWidUnits.BackColor = System.Drawing.SystemColors.Control
		Me.lblTxtWidUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTxtWidUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTxtWidUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTxtWidUnits.Location = New System.Drawing.Point(168, 36)
		Me.lblTxtWidUnits.Name = "lblTxtWidUnits"
		Me.lblTxtWidUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTxtWidUnits.Size = New System.Drawing.Size(73, 17)
		Me.lblTxtWidUnits.TabIndex = 37
		Me.lblTxtWidUnits.Text = "inches"
		'
		'comboTextReadingOrder
		'
		Me.comboTextReadingOrder.BackColor = System.Drawing.SystemColors.Window
		Me.comboTextReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTextReadingOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTextReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTextReadingOrder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTextReadingOrder.Location = New System.Drawing.Point(16, 248)
		Me.comboTextReadingOrder.Name = "comboTextReadingOrder"
		Me.comboTextReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTextReadingOrder.Size = New System.Drawing.Size(169, 22)
		Me.comboTextReadingOrder.TabIndex = 32
		'
		'fraTextSample
		'
		Me.fraTextSample.BackColor = System.Drawing.SystemColors.Control
		Me.fraTextSample.Controls.Add(Me.txtTextSample)
		Me.fraTextSample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraTextSample.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraTextSample.Location = New System.Drawing.Point(16, 140)
		Me.fraTextSample.Name = "fraTextSample"
		Me.fraTextSample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraTextSample.Size = New System.Drawing.Size(273, 85)
		Me.fraTextSample.TabIndex = 29
		Me.fraTextSample.TabStop = False
		Me.fraTextSample.Text = "Sample"
		'
		'txtTextSample
		'
		Me.txtTextSample.AcceptsReturn = True
		Me.txtTextSample.BackColor = System.Drawing.SystemColors.Window
		Me.txtTextSample.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTextSample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTextSample.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTextSample.Location = New System.Drawing.Point(16, 24)
		Me.txtTextSample.MaxLength = 0
		Me.txtTextSample.Multiline = True
		Me.txtTextSample.Name = "txtTextSample"
		Me.txtTextSample.ReadOnly = True
		Me.txtTextSample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTextSample.Size = New System.Drawing.Size(241, 49)
		Me.txtTextSample.TabIndex = 30
		Me.txtTextSample.TabStop = False
		'
		'comboTextForeColor
		'
		Me.comboTextForeColor.BackColor = System.Drawing.SystemColors.Window
		Me.comboTextForeColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTextForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTextForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTextForeColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTextForeColor.Location = New System.Drawing.Point(16, 107)
		Me.comboTextForeColor.Name = "comboTextForeColor"
		Me.comboTextForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTextForeColor.Size = New System.Drawing.Size(129, 22)
		Me.comboTextForeColor.TabIndex = 28
		'
		'comboTextFont
		'
		Me.comboTextFont.BackColor = System.Drawing.SystemColors.Window
		Me.comboTextFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTextFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTextFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTextFont.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTextFont.Location = New System.Drawing.Point(16, 37)
		Me.comboTextFont.Name = "comboTextFont"
		Me.comboTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTextFont.Size = New System.Drawing.Size(201, 22)
		Me.comboTextFont.TabIndex = 22
		'
		'comboTextFontSize
		'
		Me.comboTextFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.comboTextFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTextFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTextFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTextFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTextFontSize.Location = New System.Drawing.Point(232, 37)
		Me.comboTextFontSize.Name = "comboTextFontSize"
		Me.comboTextFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTextFontSize.Size = New System.Drawing.Size(57, 22)
		Me.comboTextFontSize.TabIndex = 24
		'
		'chkTextFontBold
		'
		Me.chkTextFontBold.BackColor = System.Drawing.SystemColors.Control
		Me.chkTextFontBold.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTextFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTextFontBold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTextFontBold.Location = New System.Drawing.Point(24, 67)
		Me.chkTextFontBold.Name = "chkTextFontBold"
		Me.chkTextFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTextFontBold.Size = New System.Drawing.Size(73, 17)
		Me.chkTextFontBold.TabIndex = 25
		Me.chkTextFontBold.Text = "&Bold"
		Me.chkTextFontBold.UseVisualStyleBackColor = False
		'
		'chkTextFontItalic
		'
		Me.chkTextFontItalic.BackColor = System.Drawing.SystemColors.Control
		Me.chkTextFontItalic.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkTextFontItalic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkTextFontItalic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkTextFontItalic.Location = New System.Drawing.Point(104, 67)
		Me.chkTextFontItalic.Name = "chkTextFontItalic"
		Me.chkTextFontItalic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkTextFontItalic.Size = New System.Drawing.Size(185, 17)
		Me.chkTextFontItalic.TabIndex = 26
		Me.chkTextFontItalic.Text = "&Italic"
		Me.chkTextFontItalic.UseVisualStyleBackColor = False
		'
		'lblTextReadingOrder
		'
		Me.lblTextReadingOrder.BackColor = System.Drawing.SystemColors.Control
		Me.lblTextReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTextReadingOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTextReadingOrder.Location = New System.Drawing.Point(16, 232)
		Me.lblTextReadingOrder.Name = "lblTextReadingOrder"
		Me.lblTextReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTextReadingOrder.Size = New System.Drawing.Size(161, 17)
		Me.lblTextReadingOrder.TabIndex = 31
		Me.lblTextReadingOrder.Text = "&Reading Order:"
		'
		'lblTextForeColor
		'
		Me.lblTextForeColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblTextForeColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTextForeColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTextForeColor.Location = New System.Drawing.Point(16, 90)
		Me.lblTextForeColor.Name = "lblTextForeColor"
		Me.lblTextForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTextForeColor.Size = New System.Drawing.Size(129, 17)
		Me.lblTextForeColor.TabIndex = 27
		Me.lblTextForeColor.Text = "&Text Color:"
		'
		'lblTextFont
		'
		Me.lblTextFont.BackColor = System.Drawing.SystemColors.Control
		Me.lblTextFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTextFont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTextFont.Location = New System.Drawing.Point(16, 20)
		Me.lblTextFont.Name = "lblTextFont"
		Me.lblTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTextFont.Size = New System.Drawing.Size(193, 17)
		Me.lblTextFont.TabIndex = 21
		Me.lblTextFont.Text = "&Font Name:"
		'
		'lblTextFontSize
		'
		Me.lblTextFontSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblTextFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTextFontSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTextFontSize.Location = New System.Drawing.Point(232, 20)
		Me.lblTextFontSize.Name = "lblTextFontSize"
		Me.lblTextFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTextFontSize.Size = New System.Drawing.Size(65, 17)
		Me.lblTextFontSize.TabIndex = 23
		Me.lblTextFontSize.Text = "&Size:"
		'
		'fraStickyNotes
		'
		Me.fraStickyNotes.BackColor = System.Drawing.SystemColors.Control
		Me.fraStickyNotes.Controls.Add(Me.fraStickyInitWid)
		Me.fraStickyNotes.Controls.Add(Me.comboStickyReadingOrder)
		Me.fraStickyNotes.Controls.Add(Me.fraStickySample)
		Me.fraStickyNotes.Controls.Add(Me.comboStickyForeColor)
		Me.fraStickyNotes.Controls.Add(Me.comboStickyBackColor)
		Me.fraStickyNotes.Controls.Add(Me.comboStickyFont)
		Me.fraStickyNotes.Controls.Add(Me.comboStickyFontSize)
		Me.fraStickyNotes.Controls.Add(Me.chkStickyFontBold)
		Me.fraStickyNotes.Controls.Add(Me.chkStickyFontItalic)
		Me.fraStickyNotes.Controls.Add(Me.lblStickyOrder)
		Me.fraStickyNotes.Controls.Add(Me.lblStickyForeColor)
		Me.fraStickyNotes.Controls.Add(Me.lbStickylBackColor)
		Me.fraStickyNotes.Controls.Add(Me.lblStickyFont)
		Me.fraStickyNotes.Controls.Add(Me.lblStickyFontSize)
		Me.fraStickyNotes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraStickyNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraStickyNotes.Location = New System.Drawing.Point(10, 8)
		Me.fraStickyNotes.Name = "fraStickyNotes"
		Me.fraStickyNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraStickyNotes.Size = New System.Drawing.Size(305, 353)
		Me.fraStickyNotes.TabIndex = 0
		Me.fraStickyNotes.TabStop = False
		Me.fraStickyNotes.Text = "Sticky Notes"
		'
		'fraStickyInitWid
		'
		Me.fraStickyInitWid.BackColor = System.Drawing.SystemColors.Control
		Me.fraStickyInitWid.Controls.Add(Me.txtStickyWid)
		Me.fraStickyInitWid.Controls.Add(Me._optInitStickyWid_1)
		Me.fraStickyInitWid.Controls.Add(Me._optInitStickyWid_0)
		Me.fraStickyInitWid.Controls.Add(Me.lblStickyWidUnits)
		Me.fraStickyInitWid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraStickyInitWid.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraStickyInitWid.Location = New System.Drawing.Point(16, 283)
		Me.fraStickyInitWid.Name = "fraStickyInitWid"
		Me.fraStickyInitWid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraStickyInitWid.Size = New System.Drawing.Size(273, 61)
		Me.fraStickyInitWid.TabIndex = 15
		Me.fraStickyInitWid.TabStop = False
		Me.fraStickyInitWid.Text = "Initial Width"
		'
		'txtStickyWid
		'
		Me.txtStickyWid.AcceptsReturn = True
		Me.txtStickyWid.BackColor = System.Drawing.SystemColors.Window
		Me.txtStickyWid.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStickyWid.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStickyWid.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStickyWid.Location = New System.Drawing.Point(112, 32)
		Me.txtStickyWid.MaxLength = 0
		Me.txtStickyWid.Name = "txtStickyWid"
		Me.txtStickyWid.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStickyWid.Size = New System.Drawing.Size(49, 20)
		Me.txtStickyWid.TabIndex = 18
		'
		'_optInitStickyWid_1
		'
		Me._optInitStickyWid_1.BackColor = System.Drawing.SystemColors.Control
		Me._optInitStickyWid_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitStickyWid_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitStickyWid_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitStickyWid_1.Location = New System.Drawing.Point(16, 36)
		Me._optInitStickyWid_1.Name = "_optInitStickyWid_1"
		Me._optInitStickyWid_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitStickyWid_1.Size = New System.Drawing.Size(105, 17)
		Me._optInitStickyWid_1.TabIndex = 17
		Me._optInitStickyWid_1.TabStop = True
		Me._optInitStickyWid_1.Text = "&Manual"
		Me._optInitStickyWid_1.UseVisualStyleBackColor = False
		'
		'_optInitStickyWid_0
		'
		Me._optInitStickyWid_0.BackColor = System.Drawing.SystemColors.Control
		Me._optInitStickyWid_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optInitStickyWid_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optInitStickyWid_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optInitStickyWid_0.Location = New System.Drawing.Point(16, 16)
		Me._optInitStickyWid_0.Name = "_optInitStickyWid_0"
		Me._optInitStickyWid_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optInitStickyWid_0.Size = New System.Drawing.Size(105, 17)
		Me._optInitStickyWid_0.TabIndex = 16
		Me._optInitStickyWid_0.TabStop = True
		Me._optInitStickyWid_0.Text = "A&uto"
		Me._optInitStickyWid_0.UseVisualStyleBackColor = False
		'
		'lblStickyWidUnits
		'
		Me.lblStickyWidUnits.BackColor = System.Drawing.SystemColors.Control
		Me.lblStickyWidUnits.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStickyWidUnits.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStickyWidUnits.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStickyWidUnits.Location = New System.Drawing.Point(168, 36)
		Me.lblStickyWidUnits.Name = "lblStickyWidUnits"
		Me.lblStickyWidUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStickyWidUnits.Size = New System.Drawing.Size(73, 17)
		Me.lblStickyWidUnits.TabIndex = 19
		Me.lblStickyWidUnits.Text = "inches"
		'
		'comboStickyReadingOrder
		'
		Me.comboStickyReadingOrder.BackColor = System.Drawing.SystemColors.Window
		Me.comboStickyReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboStickyReadingOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboStickyReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboStickyReadingOrder.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboStickyReadingOrder.Location = New System.Drawing.Point(16, 248)
		Me.comboStickyReadingOrder.Name = "comboStickyReadingOrder"
		Me.comboStickyReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboStickyReadingOrder.Size = New System.Drawing.Size(169, 22)
		Me.comboStickyReadingOrder.TabIndex = 14
		'
		'fraStickySample
		'
		Me.fraStickySample.BackColor = System.Drawing.SystemColors.Control
		Me.fraStickySample.Controls.Add(Me.txtStickySample)
		Me.fraStickySample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraStickySample.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraStickySample.Location = New System.Drawing.Point(16, 140)
		Me.fraStickySample.Name = "fraStickySample"
		Me.fraStickySample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraStickySample.Size = New System.Drawing.Size(273, 85)
		Me.fraStickySample.TabIndex = 11
		Me.fraStickySample.TabStop = False
		Me.fraStickySample.Text = "Sample"
		'
		'txtStickySample
		'
		Me.txtStickySample.AcceptsReturn = True
		Me.txtStickySample.BackColor = System.Drawing.SystemColors.Window
		Me.txtStickySample.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStickySample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStickySample.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStickySample.Location = New System.Drawing.Point(16, 24)
		Me.txtStickySample.MaxLength = 0
		Me.txtStickySample.Multiline = True
		Me.txtStickySample.Name = "txtStickySample"
		Me.txtStickySample.ReadOnly = True
		Me.txtStickySample.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStickySample.Size = New System.Drawing.Size(241, 49)
		Me.txtStickySample.TabIndex = 12
		Me.txtStickySample.TabStop = False
		'
		'comboStickyForeColor
		'
		Me.comboStickyForeColor.BackColor = System.Drawing.SystemColors.Window
		Me.comboStickyForeColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboStickyForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboStickyForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboStickyForeColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboStickyForeColor.Location = New System.Drawing.Point(16, 107)
		Me.comboStickyForeColor.Name = "comboStickyForeColor"
		Me.comboStickyForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboStickyForeColor.Size = New System.Drawing.Size(129, 22)
		Me.comboStickyForeColor.TabIndex = 8
		'
		'comboStickyBackColor
		'
		Me.comboStickyBackColor.BackColor = System.Drawing.SystemColors.Window
		Me.comboStickyBackColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboStickyBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboStickyBackColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboStickyBackColor.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboStickyBackColor.Location = New System.Drawing.Point(160, 107)
		Me.comboStickyBackColor.Name = "comboStickyBackColor"
		Me.comboStickyBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboStickyBackColor.Size = New System.Drawing.Size(129, 22)
		Me.comboStickyBackColor.TabIndex = 10
		'
		'comboStickyFont
		'
		Me.comboStickyFont.BackColor = System.Drawing.SystemColors.Window
		Me.comboStickyFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboStickyFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboStickyFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboStickyFont.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboStickyFont.Location = New System.Drawing.Point(16, 37)
		Me.comboStickyFont.Name = "comboStickyFont"
		Me.comboStickyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboStickyFont.Size = New System.Drawing.Size(201, 22)
		Me.comboStickyFont.TabIndex = 2
		'
		'comboStickyFontSize
		'
		Me.comboStickyFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.comboStickyFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboStickyFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboStickyFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboStickyFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboStickyFontSize.Location = New System.Drawing.Point(232, 37)
		Me.comboStickyFontSize.Name = "comboStickyFontSize"
		Me.comboStickyFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboStickyFontSize.Size = New System.Drawing.Size(57, 22)
		Me.comboStickyFontSize.TabIndex = 4
		'
		'chkStickyFontBold
		'
		Me.chkStickyFontBold.BackColor = System.Drawing.SystemColors.Control
		Me.chkStickyFontBold.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkStickyFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkStickyFontBold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkStickyFontBold.Location = New System.Drawing.Point(24, 67)
		Me.chkStickyFontBold.Name = "chkStickyFontBold"
		Me.chkStickyFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkStickyFontBold.Size = New System.Drawing.Size(73, 17)
		Me.chkStickyFontBold.TabIndex = 5
		Me.chkStickyFontBold.Text = "&Bold"
		Me.chkStickyFontBold.UseVisualStyleBackColor = False
		'
		'chkStickyFontItalic
		'
		Me.chkStickyFontItalic.BackColor = System.Drawing.SystemColors.Control
		Me.chkStickyFontItalic.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkStickyFontItalic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkStickyFontItalic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkStickyFontItalic.Location = New System.Drawing.Point(104, 67)
		Me.chkStickyFontItalic.Name = "chkStickyFontItalic"
		Me.chkStickyFontItalic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkStickyFontItalic.Size = New System.Drawing.Size(177, 17)
		Me.chkStickyFontItalic.TabIndex = 6
		Me.chkStickyFontItalic.Text = "&Italic"
		Me.chkStickyFontItalic.UseVisualStyleBackColor = False
		'
		'lblStickyOrder
		'
		Me.lblStickyOrder.BackColor = System.Drawing.SystemColors.Control
		Me.lblStickyOrder.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStickyOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStickyOrder.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStickyOrder.Location = New System.Drawing.Point(16, 232)
		Me.lblStickyOrder.Name = "lblStickyOrder"
		Me.lblStickyOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStickyOrder.Size = New System.Drawing.Size(153, 17)
		Me.lblStickyOrder.TabIndex = 13
		Me.lblStickyOrder.Text = "&Reading Order:"
		'
		'lblStickyForeColor
		'
		Me.lblStickyForeColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblStickyForeColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStickyForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStickyForeColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStickyForeColor.Location = New System.Drawing.Point(16, 90)
		Me.lblStickyForeColor.Name = "lblStickyForeColor"
		Me.lblStickyForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStickyForeColor.Size = New System.Drawing.Size(129, 17)
		Me.lblStickyForeColor.TabIndex = 7
		Me.lblStickyForeColor.Text = "&Text Color:"
		'
		'lbStickylBackColor
		'
		Me.lbStickylBackColor.BackColor = System.Drawing.SystemColors.Control
		Me.lbStickylBackColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lbStickylBackColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lbStickylBackColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lbStickylBackColor.Location = New System.Drawing.Point(160, 90)
		Me.lbStickylBackColor.Name = "lbStickylBackColor"
		Me.lbStickylBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lbStickylBackColor.Size = New System.Drawing.Size(129, 17)
		Me.lbStickylBackColor.TabIndex = 9
		Me.lbStickylBackColor.Text = "Bac&kground Color:"
		'
		'lblStickyFont
		'
		Me.lblStickyFont.BackColor = System.Drawing.SystemColors.Control
		Me.lblStickyFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStickyFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStickyFont.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStickyFont.Location = New System.Drawing.Point(16, 20)
		Me.lblStickyFont.Name = "lblStickyFont"
		Me.lblStickyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStickyFont.Size = New System.Drawing.Size(193, 17)
		Me.lblStickyFont.TabIndex = 1
		Me.lblStickyFont.Text = "&Font Name:"
		'
		'lblStickyFontSize
		'
		Me.lblStickyFontSize.BackColor = System.Drawing.SystemColors.Control
		Me.lblStickyFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStickyFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStickyFontSize.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStickyFontSize.Location = New System.Drawing.Point(232, 20)
		Me.lblStickyFontSize.Name = "lblStickyFontSize"
		Me.lblStickyFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStickyFontSize.Size = New System.Drawing.Size(65, 17)
		Me.lblStickyFontSize.TabIndex = 3
		Me.lblStickyFontSize.Text = "&Size:"
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(254, 443)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(81, 33)
		Me.cmdOK.TabIndex = 39
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(350, 443)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdCancel.TabIndex = 40
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdApply
		'
		Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApply.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApply.Location = New System.Drawing.Point(446, 443)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApply.Size = New System.Drawing.Size(81, 33)
		Me.cmdApply.TabIndex = 41
		Me.cmdApply.Text = "&Apply"
		Me.cmdApply.UseVisualStyleBackColor = False
		'
		'frmStickyOptions
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(642, 488)
		Me.Controls.Add(Me.fraDirections)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.chkSaveAsDefault)
		Me.Controls.Add(Me.fraTextNotes)
		Me.Controls.Add(Me.fraStickyNotes)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdApply)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmStickyOptions"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Default Note Options"
		Me.fraDirections.ResumeLayout(False)
		Me.fraTextNotes.ResumeLayout(False)
		Me.fraTextInitWid.ResumeLayout(False)
		Me.fraTextInitWid.PerformLayout()
		Me.fraTextSample.ResumeLayout(False)
		Me.fraTextSample.PerformLayout()
		Me.fraStickyNotes.ResumeLayout(False)
		Me.fraStickyInitWid.ResumeLayout(False)
		Me.fraStickyInitWid.PerformLayout()
		Me.fraStickySample.ResumeLayout(False)
		Me.fraStickySample.PerformLayout()
		Me.ResumeLayout(False)

	End Sub
#End Region 
End Class
