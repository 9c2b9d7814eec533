<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDocProps
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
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
	Public WithEvents lblDirections As System.Windows.Forms.Label
	Public WithEvents fraDirections As System.Windows.Forms.Panel
	Public WithEvents cmdOptionsHelp As System.Windows.Forms.Button
	Public WithEvents cmdOptionsCancel As System.Windows.Forms.Button
	Public WithEvents cmdOptionsOK As System.Windows.Forms.Button
	Public WithEvents tvCategories As System.Windows.Forms.TreeView
	Public WithEvents CategoryImages As System.Windows.Forms.ImageList
	Public WithEvents chkTextFontItalic As System.Windows.Forms.CheckBox
	Public WithEvents chkTextFontBold As System.Windows.Forms.CheckBox
	Public WithEvents comboTextFontSize As System.Windows.Forms.ComboBox
	Public WithEvents comboTextFont As System.Windows.Forms.ComboBox
	Public WithEvents comboTextForeColor As System.Windows.Forms.ComboBox
	Public WithEvents txtTextSample As System.Windows.Forms.TextBox
	Public WithEvents fraTextSample As System.Windows.Forms.GroupBox
	Public WithEvents comboTextReadingOrder As System.Windows.Forms.ComboBox
	Public WithEvents lblTextFontSize As System.Windows.Forms.Label
	Public WithEvents lblTextFont As System.Windows.Forms.Label
	Public WithEvents lblTextForeColor As System.Windows.Forms.Label
	Public WithEvents lblTextReadingOrder As System.Windows.Forms.Label
	Public WithEvents fraText As System.Windows.Forms.GroupBox
	Public WithEvents chkStickyFontItalic As System.Windows.Forms.CheckBox
	Public WithEvents chkStickyFontBold As System.Windows.Forms.CheckBox
	Public WithEvents comboStickyFontSize As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyFont As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyBackColor As System.Windows.Forms.ComboBox
	Public WithEvents comboStickyForeColor As System.Windows.Forms.ComboBox
	Public WithEvents txtStickySample As System.Windows.Forms.TextBox
	Public WithEvents fraStickySample As System.Windows.Forms.GroupBox
	Public WithEvents comboStickyReadingOrder As System.Windows.Forms.ComboBox
	Public WithEvents lblStickyFontSize As System.Windows.Forms.Label
	Public WithEvents lblStickyFont As System.Windows.Forms.Label
	Public WithEvents lbStickylBackColor As System.Windows.Forms.Label
	Public WithEvents lblStickyForeColor As System.Windows.Forms.Label
	Public WithEvents lblStickyOrder As System.Windows.Forms.Label
	Public WithEvents fraSticky As System.Windows.Forms.GroupBox
	Public WithEvents chkSaveLockFeatures As System.Windows.Forms.CheckBox
	Public WithEvents chkSaveToolbars As System.Windows.Forms.CheckBox
	Public WithEvents chkNoPrint As System.Windows.Forms.CheckBox
	Public WithEvents chkNoCopy As System.Windows.Forms.CheckBox
	Public WithEvents chkNoEdit As System.Windows.Forms.CheckBox
	Public WithEvents fraGeneral As System.Windows.Forms.GroupBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDocProps))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraDirections = New System.Windows.Forms.Panel()
        Me.lblDirections = New System.Windows.Forms.Label()
        Me.cmdOptionsHelp = New System.Windows.Forms.Button()
        Me.cmdOptionsCancel = New System.Windows.Forms.Button()
        Me.cmdOptionsOK = New System.Windows.Forms.Button()
        Me.tvCategories = New System.Windows.Forms.TreeView()
        Me.CategoryImages = New System.Windows.Forms.ImageList(Me.components)
        Me.fraText = New System.Windows.Forms.GroupBox()
        Me.chkTextFontItalic = New System.Windows.Forms.CheckBox()
        Me.chkTextFontBold = New System.Windows.Forms.CheckBox()
        Me.comboTextFontSize = New System.Windows.Forms.ComboBox()
        Me.comboTextFont = New System.Windows.Forms.ComboBox()
        Me.comboTextForeColor = New System.Windows.Forms.ComboBox()
        Me.fraTextSample = New System.Windows.Forms.GroupBox()
        Me.txtTextSample = New System.Windows.Forms.TextBox()
        Me.comboTextReadingOrder = New System.Windows.Forms.ComboBox()
        Me.lblTextFontSize = New System.Windows.Forms.Label()
        Me.lblTextFont = New System.Windows.Forms.Label()
        Me.lblTextForeColor = New System.Windows.Forms.Label()
        Me.lblTextReadingOrder = New System.Windows.Forms.Label()
        Me.tbPassword = New System.Windows.Forms.TextBox()
        Me.fraSticky = New System.Windows.Forms.GroupBox()
        Me.chkStickyFontItalic = New System.Windows.Forms.CheckBox()
        Me.chkStickyFontBold = New System.Windows.Forms.CheckBox()
        Me.comboStickyFontSize = New System.Windows.Forms.ComboBox()
        Me.comboStickyFont = New System.Windows.Forms.ComboBox()
        Me.comboStickyBackColor = New System.Windows.Forms.ComboBox()
        Me.comboStickyForeColor = New System.Windows.Forms.ComboBox()
        Me.fraStickySample = New System.Windows.Forms.GroupBox()
        Me.txtStickySample = New System.Windows.Forms.TextBox()
        Me.comboStickyReadingOrder = New System.Windows.Forms.ComboBox()
        Me.lblStickyFontSize = New System.Windows.Forms.Label()
        Me.lblStickyFont = New System.Windows.Forms.Label()
        Me.lbStickylBackColor = New System.Windows.Forms.Label()
        Me.lblStickyForeColor = New System.Windows.Forms.Label()
        Me.lblStickyOrder = New System.Windows.Forms.Label()
        Me.fraGeneral = New System.Windows.Forms.GroupBox()
        Me.gbxPassword = New System.Windows.Forms.GroupBox()
        Me.chkSaveLockFeatures = New System.Windows.Forms.CheckBox()
        Me.chkSaveToolbars = New System.Windows.Forms.CheckBox()
        Me.chkNoPrint = New System.Windows.Forms.CheckBox()
        Me.chkNoCopy = New System.Windows.Forms.CheckBox()
        Me.chkNoEdit = New System.Windows.Forms.CheckBox()
        Me.fraDirections.SuspendLayout()
        Me.fraText.SuspendLayout()
        Me.fraTextSample.SuspendLayout()
        Me.fraSticky.SuspendLayout()
        Me.fraStickySample.SuspendLayout()
        Me.fraGeneral.SuspendLayout()
        Me.gbxPassword.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraDirections
        '
        Me.fraDirections.BackColor = System.Drawing.SystemColors.Control
        Me.fraDirections.Controls.Add(Me.lblDirections)
        Me.fraDirections.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraDirections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraDirections.Location = New System.Drawing.Point(168, 360)
        Me.fraDirections.Name = "fraDirections"
        Me.fraDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraDirections.Size = New System.Drawing.Size(473, 49)
        Me.fraDirections.TabIndex = 39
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
        Me.lblDirections.Size = New System.Drawing.Size(473, 33)
        Me.lblDirections.TabIndex = 40
        Me.lblDirections.Text = "Settings will be saved in the current document only.  To change your default sett" & _
            "ings, go to the ""Tools"" menu, select ""Note"", then ""Default Note Options...""."
        '
        'cmdOptionsHelp
        '
        Me.cmdOptionsHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsHelp.Location = New System.Drawing.Point(402, 424)
        Me.cmdOptionsHelp.Name = "cmdOptionsHelp"
        Me.cmdOptionsHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsHelp.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsHelp.TabIndex = 38
        Me.cmdOptionsHelp.Text = "&Help"
        Me.cmdOptionsHelp.UseVisualStyleBackColor = True
        '
        'cmdOptionsCancel
        '
        Me.cmdOptionsCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdOptionsCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsCancel.Location = New System.Drawing.Point(282, 424)
        Me.cmdOptionsCancel.Name = "cmdOptionsCancel"
        Me.cmdOptionsCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsCancel.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsCancel.TabIndex = 37
        Me.cmdOptionsCancel.Text = "&Cancel"
        Me.cmdOptionsCancel.UseVisualStyleBackColor = True
        '
        'cmdOptionsOK
        '
        Me.cmdOptionsOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOptionsOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOptionsOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOptionsOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOptionsOK.Location = New System.Drawing.Point(162, 424)
        Me.cmdOptionsOK.Name = "cmdOptionsOK"
        Me.cmdOptionsOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOptionsOK.Size = New System.Drawing.Size(97, 33)
        Me.cmdOptionsOK.TabIndex = 36
        Me.cmdOptionsOK.Text = "&OK"
        Me.cmdOptionsOK.UseVisualStyleBackColor = True
        '
        'tvCategories
        '
        Me.tvCategories.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.tvCategories.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tvCategories.HideSelection = False
        Me.tvCategories.Location = New System.Drawing.Point(8, 8)
        Me.tvCategories.Name = "tvCategories"
        Me.tvCategories.Size = New System.Drawing.Size(145, 353)
        Me.tvCategories.TabIndex = 0
        '
        'CategoryImages
        '
        Me.CategoryImages.ImageStream = CType(resources.GetObject("CategoryImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.CategoryImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CategoryImages.Images.SetKeyName(0, "sticky")
        Me.CategoryImages.Images.SetKeyName(1, "general")
        Me.CategoryImages.Images.SetKeyName(2, "text")
        '
        'fraText
        '
        Me.fraText.BackColor = System.Drawing.SystemColors.Control
        Me.fraText.Controls.Add(Me.chkTextFontItalic)
        Me.fraText.Controls.Add(Me.chkTextFontBold)
        Me.fraText.Controls.Add(Me.comboTextFontSize)
        Me.fraText.Controls.Add(Me.comboTextFont)
        Me.fraText.Controls.Add(Me.comboTextForeColor)
        Me.fraText.Controls.Add(Me.fraTextSample)
        Me.fraText.Controls.Add(Me.comboTextReadingOrder)
        Me.fraText.Controls.Add(Me.lblTextFontSize)
        Me.fraText.Controls.Add(Me.lblTextFont)
        Me.fraText.Controls.Add(Me.lblTextForeColor)
        Me.fraText.Controls.Add(Me.lblTextReadingOrder)
        Me.fraText.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraText.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraText.Location = New System.Drawing.Point(512, 112)
        Me.fraText.Name = "fraText"
        Me.fraText.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraText.Size = New System.Drawing.Size(537, 361)
        Me.fraText.TabIndex = 23
        Me.fraText.TabStop = False
        Me.fraText.Tag = "Document Properties: Text Note Options"
        Me.fraText.Text = "Text Notes"
        Me.fraText.Visible = False
        '
        'chkTextFontItalic
        '
        Me.chkTextFontItalic.BackColor = System.Drawing.SystemColors.Control
        Me.chkTextFontItalic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTextFontItalic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTextFontItalic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTextFontItalic.Location = New System.Drawing.Point(152, 71)
        Me.chkTextFontItalic.Name = "chkTextFontItalic"
        Me.chkTextFontItalic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTextFontItalic.Size = New System.Drawing.Size(185, 17)
        Me.chkTextFontItalic.TabIndex = 29
        Me.chkTextFontItalic.Text = "&Italic"
        Me.chkTextFontItalic.UseVisualStyleBackColor = True
        '
        'chkTextFontBold
        '
        Me.chkTextFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.chkTextFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTextFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTextFontBold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTextFontBold.Location = New System.Drawing.Point(72, 71)
        Me.chkTextFontBold.Name = "chkTextFontBold"
        Me.chkTextFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTextFontBold.Size = New System.Drawing.Size(73, 17)
        Me.chkTextFontBold.TabIndex = 28
        Me.chkTextFontBold.Text = "&Bold"
        Me.chkTextFontBold.UseVisualStyleBackColor = True
        '
        'comboTextFontSize
        '
        Me.comboTextFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextFontSize.Location = New System.Drawing.Point(280, 41)
        Me.comboTextFontSize.Name = "comboTextFontSize"
        Me.comboTextFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextFontSize.Size = New System.Drawing.Size(57, 22)
        Me.comboTextFontSize.TabIndex = 27
        '
        'comboTextFont
        '
        Me.comboTextFont.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextFont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextFont.Location = New System.Drawing.Point(64, 41)
        Me.comboTextFont.Name = "comboTextFont"
        Me.comboTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextFont.Size = New System.Drawing.Size(201, 22)
        Me.comboTextFont.TabIndex = 25
        '
        'comboTextForeColor
        '
        Me.comboTextForeColor.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextForeColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextForeColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextForeColor.Location = New System.Drawing.Point(64, 111)
        Me.comboTextForeColor.Name = "comboTextForeColor"
        Me.comboTextForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextForeColor.Size = New System.Drawing.Size(129, 22)
        Me.comboTextForeColor.TabIndex = 31
        '
        'fraTextSample
        '
        Me.fraTextSample.BackColor = System.Drawing.SystemColors.Control
        Me.fraTextSample.Controls.Add(Me.txtTextSample)
        Me.fraTextSample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTextSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTextSample.Location = New System.Drawing.Point(64, 144)
        Me.fraTextSample.Name = "fraTextSample"
        Me.fraTextSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTextSample.Size = New System.Drawing.Size(273, 85)
        Me.fraTextSample.TabIndex = 32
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
        Me.txtTextSample.TabIndex = 33
        Me.txtTextSample.TabStop = False
        '
        'comboTextReadingOrder
        '
        Me.comboTextReadingOrder.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextReadingOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextReadingOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextReadingOrder.Location = New System.Drawing.Point(64, 252)
        Me.comboTextReadingOrder.Name = "comboTextReadingOrder"
        Me.comboTextReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextReadingOrder.Size = New System.Drawing.Size(169, 22)
        Me.comboTextReadingOrder.TabIndex = 35
        '
        'lblTextFontSize
        '
        Me.lblTextFontSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextFontSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextFontSize.Location = New System.Drawing.Point(280, 24)
        Me.lblTextFontSize.Name = "lblTextFontSize"
        Me.lblTextFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextFontSize.Size = New System.Drawing.Size(65, 17)
        Me.lblTextFontSize.TabIndex = 26
        Me.lblTextFontSize.Text = "&Size:"
        '
        'lblTextFont
        '
        Me.lblTextFont.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextFont.Location = New System.Drawing.Point(64, 24)
        Me.lblTextFont.Name = "lblTextFont"
        Me.lblTextFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextFont.Size = New System.Drawing.Size(193, 17)
        Me.lblTextFont.TabIndex = 24
        Me.lblTextFont.Text = "&Font Name:"
        '
        'lblTextForeColor
        '
        Me.lblTextForeColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextForeColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextForeColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextForeColor.Location = New System.Drawing.Point(64, 94)
        Me.lblTextForeColor.Name = "lblTextForeColor"
        Me.lblTextForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextForeColor.Size = New System.Drawing.Size(129, 17)
        Me.lblTextForeColor.TabIndex = 30
        Me.lblTextForeColor.Text = "&Text Color:"
        '
        'lblTextReadingOrder
        '
        Me.lblTextReadingOrder.BackColor = System.Drawing.SystemColors.Control
        Me.lblTextReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTextReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTextReadingOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTextReadingOrder.Location = New System.Drawing.Point(64, 236)
        Me.lblTextReadingOrder.Name = "lblTextReadingOrder"
        Me.lblTextReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTextReadingOrder.Size = New System.Drawing.Size(161, 17)
        Me.lblTextReadingOrder.TabIndex = 34
        Me.lblTextReadingOrder.Text = "&Reading Order:"
        '
        'tbPassword
        '
        Me.tbPassword.Location = New System.Drawing.Point(9, 18)
        Me.tbPassword.Name = "tbPassword"
        Me.tbPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.tbPassword.Size = New System.Drawing.Size(100, 20)
        Me.tbPassword.TabIndex = 7
        '
        'fraSticky
        '
        Me.fraSticky.BackColor = System.Drawing.SystemColors.Control
        Me.fraSticky.Controls.Add(Me.chkStickyFontItalic)
        Me.fraSticky.Controls.Add(Me.chkStickyFontBold)
        Me.fraSticky.Controls.Add(Me.comboStickyFontSize)
        Me.fraSticky.Controls.Add(Me.comboStickyFont)
        Me.fraSticky.Controls.Add(Me.comboStickyBackColor)
        Me.fraSticky.Controls.Add(Me.comboStickyForeColor)
        Me.fraSticky.Controls.Add(Me.fraStickySample)
        Me.fraSticky.Controls.Add(Me.comboStickyReadingOrder)
        Me.fraSticky.Controls.Add(Me.lblStickyFontSize)
        Me.fraSticky.Controls.Add(Me.lblStickyFont)
        Me.fraSticky.Controls.Add(Me.lbStickylBackColor)
        Me.fraSticky.Controls.Add(Me.lblStickyForeColor)
        Me.fraSticky.Controls.Add(Me.lblStickyOrder)
        Me.fraSticky.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSticky.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSticky.Location = New System.Drawing.Point(512, 96)
        Me.fraSticky.Name = "fraSticky"
        Me.fraSticky.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSticky.Size = New System.Drawing.Size(537, 361)
        Me.fraSticky.TabIndex = 8
        Me.fraSticky.TabStop = False
        Me.fraSticky.Tag = "Document Properties: Sticky Note Options"
        Me.fraSticky.Text = "Sticky Notes"
        Me.fraSticky.Visible = False
        '
        'chkStickyFontItalic
        '
        Me.chkStickyFontItalic.BackColor = System.Drawing.SystemColors.Control
        Me.chkStickyFontItalic.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStickyFontItalic.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStickyFontItalic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStickyFontItalic.Location = New System.Drawing.Point(152, 71)
        Me.chkStickyFontItalic.Name = "chkStickyFontItalic"
        Me.chkStickyFontItalic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStickyFontItalic.Size = New System.Drawing.Size(177, 17)
        Me.chkStickyFontItalic.TabIndex = 14
        Me.chkStickyFontItalic.Text = "&Italic"
        Me.chkStickyFontItalic.UseVisualStyleBackColor = True
        '
        'chkStickyFontBold
        '
        Me.chkStickyFontBold.BackColor = System.Drawing.SystemColors.Control
        Me.chkStickyFontBold.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStickyFontBold.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStickyFontBold.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStickyFontBold.Location = New System.Drawing.Point(72, 71)
        Me.chkStickyFontBold.Name = "chkStickyFontBold"
        Me.chkStickyFontBold.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStickyFontBold.Size = New System.Drawing.Size(73, 17)
        Me.chkStickyFontBold.TabIndex = 13
        Me.chkStickyFontBold.Text = "&Bold"
        Me.chkStickyFontBold.UseVisualStyleBackColor = True
        '
        'comboStickyFontSize
        '
        Me.comboStickyFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.comboStickyFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboStickyFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStickyFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboStickyFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboStickyFontSize.Location = New System.Drawing.Point(280, 41)
        Me.comboStickyFontSize.Name = "comboStickyFontSize"
        Me.comboStickyFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboStickyFontSize.Size = New System.Drawing.Size(57, 22)
        Me.comboStickyFontSize.TabIndex = 12
        '
        'comboStickyFont
        '
        Me.comboStickyFont.BackColor = System.Drawing.SystemColors.Window
        Me.comboStickyFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboStickyFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStickyFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboStickyFont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboStickyFont.Location = New System.Drawing.Point(64, 41)
        Me.comboStickyFont.Name = "comboStickyFont"
        Me.comboStickyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboStickyFont.Size = New System.Drawing.Size(201, 22)
        Me.comboStickyFont.TabIndex = 10
        '
        'comboStickyBackColor
        '
        Me.comboStickyBackColor.BackColor = System.Drawing.SystemColors.Window
        Me.comboStickyBackColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboStickyBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStickyBackColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboStickyBackColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboStickyBackColor.Location = New System.Drawing.Point(208, 111)
        Me.comboStickyBackColor.Name = "comboStickyBackColor"
        Me.comboStickyBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboStickyBackColor.Size = New System.Drawing.Size(129, 22)
        Me.comboStickyBackColor.TabIndex = 18
        '
        'comboStickyForeColor
        '
        Me.comboStickyForeColor.BackColor = System.Drawing.SystemColors.Window
        Me.comboStickyForeColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboStickyForeColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStickyForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboStickyForeColor.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboStickyForeColor.Location = New System.Drawing.Point(64, 111)
        Me.comboStickyForeColor.Name = "comboStickyForeColor"
        Me.comboStickyForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboStickyForeColor.Size = New System.Drawing.Size(129, 22)
        Me.comboStickyForeColor.TabIndex = 16
        '
        'fraStickySample
        '
        Me.fraStickySample.BackColor = System.Drawing.SystemColors.Control
        Me.fraStickySample.Controls.Add(Me.txtStickySample)
        Me.fraStickySample.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraStickySample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraStickySample.Location = New System.Drawing.Point(64, 144)
        Me.fraStickySample.Name = "fraStickySample"
        Me.fraStickySample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraStickySample.Size = New System.Drawing.Size(273, 85)
        Me.fraStickySample.TabIndex = 19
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
        Me.txtStickySample.TabIndex = 20
        Me.txtStickySample.TabStop = False
        '
        'comboStickyReadingOrder
        '
        Me.comboStickyReadingOrder.BackColor = System.Drawing.SystemColors.Window
        Me.comboStickyReadingOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboStickyReadingOrder.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboStickyReadingOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboStickyReadingOrder.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboStickyReadingOrder.Location = New System.Drawing.Point(64, 252)
        Me.comboStickyReadingOrder.Name = "comboStickyReadingOrder"
        Me.comboStickyReadingOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboStickyReadingOrder.Size = New System.Drawing.Size(169, 22)
        Me.comboStickyReadingOrder.TabIndex = 22
        '
        'lblStickyFontSize
        '
        Me.lblStickyFontSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblStickyFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStickyFontSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStickyFontSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStickyFontSize.Location = New System.Drawing.Point(280, 24)
        Me.lblStickyFontSize.Name = "lblStickyFontSize"
        Me.lblStickyFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStickyFontSize.Size = New System.Drawing.Size(65, 17)
        Me.lblStickyFontSize.TabIndex = 11
        Me.lblStickyFontSize.Text = "&Size:"
        '
        'lblStickyFont
        '
        Me.lblStickyFont.BackColor = System.Drawing.SystemColors.Control
        Me.lblStickyFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStickyFont.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStickyFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStickyFont.Location = New System.Drawing.Point(64, 24)
        Me.lblStickyFont.Name = "lblStickyFont"
        Me.lblStickyFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStickyFont.Size = New System.Drawing.Size(193, 17)
        Me.lblStickyFont.TabIndex = 9
        Me.lblStickyFont.Text = "&Font Name:"
        '
        'lbStickylBackColor
        '
        Me.lbStickylBackColor.BackColor = System.Drawing.SystemColors.Control
        Me.lbStickylBackColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lbStickylBackColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbStickylBackColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbStickylBackColor.Location = New System.Drawing.Point(208, 94)
        Me.lbStickylBackColor.Name = "lbStickylBackColor"
        Me.lbStickylBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbStickylBackColor.Size = New System.Drawing.Size(129, 17)
        Me.lbStickylBackColor.TabIndex = 17
        Me.lbStickylBackColor.Text = "Bac&kground Color:"
        '
        'lblStickyForeColor
        '
        Me.lblStickyForeColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblStickyForeColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStickyForeColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStickyForeColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStickyForeColor.Location = New System.Drawing.Point(64, 94)
        Me.lblStickyForeColor.Name = "lblStickyForeColor"
        Me.lblStickyForeColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStickyForeColor.Size = New System.Drawing.Size(129, 17)
        Me.lblStickyForeColor.TabIndex = 15
        Me.lblStickyForeColor.Text = "&Text Color:"
        '
        'lblStickyOrder
        '
        Me.lblStickyOrder.BackColor = System.Drawing.SystemColors.Control
        Me.lblStickyOrder.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblStickyOrder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStickyOrder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblStickyOrder.Location = New System.Drawing.Point(64, 236)
        Me.lblStickyOrder.Name = "lblStickyOrder"
        Me.lblStickyOrder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblStickyOrder.Size = New System.Drawing.Size(153, 17)
        Me.lblStickyOrder.TabIndex = 21
        Me.lblStickyOrder.Text = "&Reading Order:"
        '
        'fraGeneral
        '
        Me.fraGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeneral.Controls.Add(Me.gbxPassword)
        Me.fraGeneral.Controls.Add(Me.chkSaveLockFeatures)
        Me.fraGeneral.Controls.Add(Me.chkSaveToolbars)
        Me.fraGeneral.Controls.Add(Me.chkNoPrint)
        Me.fraGeneral.Controls.Add(Me.chkNoCopy)
        Me.fraGeneral.Controls.Add(Me.chkNoEdit)
        Me.fraGeneral.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeneral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeneral.Location = New System.Drawing.Point(100, 10)
        Me.fraGeneral.Name = "fraGeneral"
        Me.fraGeneral.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGeneral.Size = New System.Drawing.Size(537, 361)
        Me.fraGeneral.TabIndex = 1
        Me.fraGeneral.TabStop = False
        Me.fraGeneral.Tag = "Document Properties: Security Options"
        Me.fraGeneral.Text = "General"
        Me.fraGeneral.Visible = False
        '
        'gbxPassword
        '
        Me.gbxPassword.Controls.Add(Me.tbPassword)
        Me.gbxPassword.Location = New System.Drawing.Point(62, 219)
        Me.gbxPassword.Name = "gbxPassword"
        Me.gbxPassword.Size = New System.Drawing.Size(213, 49)
        Me.gbxPassword.TabIndex = 6
        Me.gbxPassword.TabStop = False
        Me.gbxPassword.Text = "Pass&word for Opening Document"
        '
        'chkSaveLockFeatures
        '
        Me.chkSaveLockFeatures.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveLockFeatures.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaveLockFeatures.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveLockFeatures.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveLockFeatures.Location = New System.Drawing.Point(64, 104)
        Me.chkSaveLockFeatures.Name = "chkSaveLockFeatures"
        Me.chkSaveLockFeatures.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaveLockFeatures.Size = New System.Drawing.Size(259, 17)
        Me.chkSaveLockFeatures.TabIndex = 3
        Me.chkSaveLockFeatures.Text = "Save Feature Locks in Document"
        Me.chkSaveLockFeatures.UseVisualStyleBackColor = True
        '
        'chkSaveToolbars
        '
        Me.chkSaveToolbars.BackColor = System.Drawing.SystemColors.Control
        Me.chkSaveToolbars.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSaveToolbars.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSaveToolbars.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSaveToolbars.Location = New System.Drawing.Point(64, 64)
        Me.chkSaveToolbars.Name = "chkSaveToolbars"
        Me.chkSaveToolbars.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSaveToolbars.Size = New System.Drawing.Size(201, 17)
        Me.chkSaveToolbars.TabIndex = 2
        Me.chkSaveToolbars.Text = "Save Toolbars in Document"
        Me.chkSaveToolbars.UseVisualStyleBackColor = True
        '
        'chkNoPrint
        '
        Me.chkNoPrint.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoPrint.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoPrint.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoPrint.Location = New System.Drawing.Point(64, 184)
        Me.chkNoPrint.Name = "chkNoPrint"
        Me.chkNoPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoPrint.Size = New System.Drawing.Size(259, 25)
        Me.chkNoPrint.TabIndex = 5
        Me.chkNoPrint.Text = "Prevent &Printing Document"
        Me.chkNoPrint.UseVisualStyleBackColor = True
        '
        'chkNoCopy
        '
        Me.chkNoCopy.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoCopy.Location = New System.Drawing.Point(64, 144)
        Me.chkNoCopy.Name = "chkNoCopy"
        Me.chkNoCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoCopy.Size = New System.Drawing.Size(259, 25)
        Me.chkNoCopy.TabIndex = 4
        Me.chkNoCopy.Text = "Prevent &Copying Document Content"
        Me.chkNoCopy.UseVisualStyleBackColor = True
        '
        'chkNoEdit
        '
        Me.chkNoEdit.BackColor = System.Drawing.SystemColors.Control
        Me.chkNoEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkNoEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkNoEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNoEdit.Location = New System.Drawing.Point(64, 272)
        Me.chkNoEdit.Name = "chkNoEdit"
        Me.chkNoEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkNoEdit.Size = New System.Drawing.Size(259, 25)
        Me.chkNoEdit.TabIndex = 6
        Me.chkNoEdit.Text = "Prevent &Editing Document"
        Me.chkNoEdit.UseVisualStyleBackColor = True
        Me.chkNoEdit.Visible = False
        '
        'frmDocProps
        '
        Me.AcceptButton = Me.cmdOptionsOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOptionsCancel
        Me.ClientSize = New System.Drawing.Size(661, 465)
        Me.Controls.Add(Me.fraDirections)
        Me.Controls.Add(Me.cmdOptionsHelp)
        Me.Controls.Add(Me.cmdOptionsCancel)
        Me.Controls.Add(Me.cmdOptionsOK)
        Me.Controls.Add(Me.tvCategories)
        Me.Controls.Add(Me.fraText)
        Me.Controls.Add(Me.fraSticky)
        Me.Controls.Add(Me.fraGeneral)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDocProps"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Document Properties"
        Me.fraDirections.ResumeLayout(False)
        Me.fraText.ResumeLayout(False)
        Me.fraTextSample.ResumeLayout(False)
        Me.fraTextSample.PerformLayout()
        Me.fraSticky.ResumeLayout(False)
        Me.fraStickySample.ResumeLayout(False)
        Me.fraStickySample.PerformLayout()
        Me.fraGeneral.ResumeLayout(False)
        Me.gbxPassword.ResumeLayout(False)
        Me.gbxPassword.PerformLayout()
        Me.ResumeLayout(False)

	End Sub
	Friend WithEvents tbPassword As System.Windows.Forms.TextBox
	Friend WithEvents gbxPassword As System.Windows.Forms.GroupBox
#End Region 
End Class
