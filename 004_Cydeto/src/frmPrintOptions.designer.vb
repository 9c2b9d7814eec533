<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPrintOptions
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		Initializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Initializing = False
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
	Public WithEvents CheckBW As System.Windows.Forms.CheckBox
	Public WithEvents FitPaper As System.Windows.Forms.CheckBox
	Public WithEvents chkCollate As System.Windows.Forms.CheckBox
	Public WithEvents spnCopies As System.Windows.Forms.NumericUpDown
	Public WithEvents lblCopies As System.Windows.Forms.Label
	Public WithEvents fraPrinterOptions As System.Windows.Forms.GroupBox
	Public WithEvents _optOrient_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optOrient_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optOrient_0 As System.Windows.Forms.RadioButton
	Public WithEvents Frame1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents txtBottomMargin As System.Windows.Forms.TextBox
	Public WithEvents txtTopMargin As System.Windows.Forms.TextBox
	Public WithEvents txtRightMargin As System.Windows.Forms.TextBox
	Public WithEvents txtLeftMargin As System.Windows.Forms.TextBox
	Public WithEvents lblBottom As System.Windows.Forms.Label
	Public WithEvents lblTop As System.Windows.Forms.Label
	Public WithEvents lblRight As System.Windows.Forms.Label
	Public WithEvents lblLeft As System.Windows.Forms.Label
	Public WithEvents FraMargins As System.Windows.Forms.GroupBox
	Public WithEvents TxtTo As System.Windows.Forms.TextBox
	Public WithEvents TxtFrom As System.Windows.Forms.TextBox
	Public WithEvents _optRange_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optRange_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optRange_0 As System.Windows.Forms.RadioButton
	Public WithEvents LblTo As System.Windows.Forms.Label
	Public WithEvents LblFrom As System.Windows.Forms.Label
	Public WithEvents FraRange As System.Windows.Forms.GroupBox
	Public WithEvents txtDevice As System.Windows.Forms.TextBox
	Public WithEvents cmdSelectPrinter As System.Windows.Forms.Button
	Public WithEvents cmdPrintCancel As System.Windows.Forms.Button
	Public WithEvents cmdPrintOK As System.Windows.Forms.Button
	Public WithEvents cmdHighlightSetup As System.Windows.Forms.Button
	Public WithEvents _optPrint_2 As System.Windows.Forms.RadioButton
	Public WithEvents _optPrint_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optPrint_0 As System.Windows.Forms.RadioButton
	Public WithEvents fraPrint As System.Windows.Forms.GroupBox
	Public WithEvents lblDevice As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPrintOptions))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.txtDevice = New System.Windows.Forms.TextBox()
		Me.cmdSelectPrinter = New System.Windows.Forms.Button()
		Me.cmdPrintCancel = New System.Windows.Forms.Button()
		Me.cmdPrintOK = New System.Windows.Forms.Button()
		Me.fraPrint = New System.Windows.Forms.GroupBox()
		Me._optPrint_3 = New System.Windows.Forms.RadioButton()
		Me.cmdHighlightSetup = New System.Windows.Forms.Button()
		Me._optPrint_2 = New System.Windows.Forms.RadioButton()
		Me._optPrint_1 = New System.Windows.Forms.RadioButton()
		Me._optPrint_0 = New System.Windows.Forms.RadioButton()
		Me.CheckBW = New System.Windows.Forms.CheckBox()
		Me.FitPaper = New System.Windows.Forms.CheckBox()
		Me.chkCollate = New System.Windows.Forms.CheckBox()
		Me._optOrient_2 = New System.Windows.Forms.RadioButton()
		Me._optOrient_1 = New System.Windows.Forms.RadioButton()
		Me._optOrient_0 = New System.Windows.Forms.RadioButton()
		Me._optRange_2 = New System.Windows.Forms.RadioButton()
		Me._optRange_1 = New System.Windows.Forms.RadioButton()
		Me._optRange_0 = New System.Windows.Forms.RadioButton()
		Me.fraPrinterOptions = New System.Windows.Forms.GroupBox()
		Me.spnCopies = New System.Windows.Forms.NumericUpDown()
		Me.lblCopies = New System.Windows.Forms.Label()
		Me.Frame1 = New System.Windows.Forms.GroupBox()
		Me.FraMargins = New System.Windows.Forms.GroupBox()
		Me.txtBottomMargin = New System.Windows.Forms.TextBox()
		Me.txtTopMargin = New System.Windows.Forms.TextBox()
		Me.txtRightMargin = New System.Windows.Forms.TextBox()
		Me.txtLeftMargin = New System.Windows.Forms.TextBox()
		Me.lblBottom = New System.Windows.Forms.Label()
		Me.lblTop = New System.Windows.Forms.Label()
		Me.lblRight = New System.Windows.Forms.Label()
		Me.lblLeft = New System.Windows.Forms.Label()
		Me.FraRange = New System.Windows.Forms.GroupBox()
		Me.TxtTo = New System.Windows.Forms.TextBox()
		Me.TxtFrom = New System.Windows.Forms.TextBox()
		Me.LblTo = New System.Windows.Forms.Label()
		Me.LblFrom = New System.Windows.Forms.Label()
		Me.lblDevice = New System.Windows.Forms.Label()
		Me.PrintDocument = New System.Drawing.Printing.PrintDocument()
		Me.cmdPreview = New System.Windows.Forms.Button()
		Me.PPrevDlg = New System.Windows.Forms.PrintPreviewDialog()
		Me.fraPrint.SuspendLayout()
		Me.fraPrinterOptions.SuspendLayout()
		CType(Me.spnCopies, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Frame1.SuspendLayout()
		Me.FraMargins.SuspendLayout()
		Me.FraRange.SuspendLayout()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(430, 350)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(75, 23)
		Me.cmdHelp.TabIndex = 11
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'txtDevice
		'
		Me.txtDevice.AcceptsReturn = True
		Me.txtDevice.BackColor = System.Drawing.SystemColors.Window
		Me.txtDevice.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtDevice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDevice.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtDevice.Location = New System.Drawing.Point(182, 8)
		Me.txtDevice.MaxLength = 0
		Me.txtDevice.Name = "txtDevice"
		Me.txtDevice.ReadOnly = True
		Me.txtDevice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtDevice.Size = New System.Drawing.Size(273, 20)
		Me.txtDevice.TabIndex = 1
		Me.txtDevice.TabStop = False
		Me.ToolTip1.SetToolTip(Me.txtDevice, "Current printer")
		'
		'cmdSelectPrinter
		'
		Me.cmdSelectPrinter.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSelectPrinter.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSelectPrinter.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSelectPrinter.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSelectPrinter.Location = New System.Drawing.Point(264, 350)
		Me.cmdSelectPrinter.Name = "cmdSelectPrinter"
		Me.cmdSelectPrinter.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSelectPrinter.Size = New System.Drawing.Size(75, 23)
		Me.cmdSelectPrinter.TabIndex = 10
		Me.cmdSelectPrinter.Text = "&Setup..."
		Me.ToolTip1.SetToolTip(Me.cmdSelectPrinter, "Change current printer")
		Me.cmdSelectPrinter.UseVisualStyleBackColor = True
		'
		'cmdPrintCancel
		'
		Me.cmdPrintCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrintCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrintCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdPrintCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrintCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrintCancel.Location = New System.Drawing.Point(430, 304)
		Me.cmdPrintCancel.Name = "cmdPrintCancel"
		Me.cmdPrintCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrintCancel.Size = New System.Drawing.Size(75, 23)
		Me.cmdPrintCancel.TabIndex = 9
		Me.cmdPrintCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdPrintCancel, "Cancel printing")
		Me.cmdPrintCancel.UseVisualStyleBackColor = True
		'
		'cmdPrintOK
		'
		Me.cmdPrintOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdPrintOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdPrintOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdPrintOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdPrintOK.Location = New System.Drawing.Point(264, 304)
		Me.cmdPrintOK.Name = "cmdPrintOK"
		Me.cmdPrintOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdPrintOK.Size = New System.Drawing.Size(75, 23)
		Me.cmdPrintOK.TabIndex = 7
		Me.cmdPrintOK.Text = "&Print"
		Me.ToolTip1.SetToolTip(Me.cmdPrintOK, "Start printing")
		Me.cmdPrintOK.UseVisualStyleBackColor = True
		'
		'fraPrint
		'
		Me.fraPrint.BackColor = System.Drawing.SystemColors.Control
		Me.fraPrint.Controls.Add(Me._optPrint_3)
		Me.fraPrint.Controls.Add(Me.cmdHighlightSetup)
		Me.fraPrint.Controls.Add(Me._optPrint_2)
		Me.fraPrint.Controls.Add(Me._optPrint_1)
		Me.fraPrint.Controls.Add(Me._optPrint_0)
		Me.fraPrint.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPrint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPrint.Location = New System.Drawing.Point(8, 40)
		Me.fraPrint.Name = "fraPrint"
		Me.fraPrint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPrint.Size = New System.Drawing.Size(241, 121)
		Me.fraPrint.TabIndex = 2
		Me.fraPrint.TabStop = False
		Me.fraPrint.Text = "Print Items"
		Me.ToolTip1.SetToolTip(Me.fraPrint, "Print Options")
		'
		'_optPrint_3
		'
		Me._optPrint_3.BackColor = System.Drawing.SystemColors.Control
		Me._optPrint_3.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPrint_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPrint_3.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optPrint_3.Location = New System.Drawing.Point(124, 40)
		Me._optPrint_3.Name = "_optPrint_3"
		Me._optPrint_3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPrint_3.Size = New System.Drawing.Size(98, 19)
		Me._optPrint_3.TabIndex = 2
		Me._optPrint_3.TabStop = True
		Me._optPrint_3.Text = "Column Note"
		Me.ToolTip1.SetToolTip(Me._optPrint_3, "Print Column Note Only")
		Me._optPrint_3.UseVisualStyleBackColor = True
		'
		'cmdHighlightSetup
		'
		Me.cmdHighlightSetup.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHighlightSetup.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHighlightSetup.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHighlightSetup.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHighlightSetup.Location = New System.Drawing.Point(40, 84)
		Me.cmdHighlightSetup.Name = "cmdHighlightSetup"
		Me.cmdHighlightSetup.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHighlightSetup.Size = New System.Drawing.Size(145, 24)
		Me.cmdHighlightSetup.TabIndex = 4
		Me.cmdHighlightSetup.Text = "H&ighlight Setup..."
		Me.cmdHighlightSetup.UseVisualStyleBackColor = True
		'
		'_optPrint_2
		'
		Me._optPrint_2.BackColor = System.Drawing.SystemColors.Control
		Me._optPrint_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPrint_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPrint_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optPrint_2.Location = New System.Drawing.Point(16, 60)
		Me._optPrint_2.Name = "_optPrint_2"
		Me._optPrint_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPrint_2.Size = New System.Drawing.Size(201, 19)
		Me._optPrint_2.TabIndex = 3
		Me._optPrint_2.TabStop = True
		Me._optPrint_2.Text = "Highlighted Te&xt"
		Me.ToolTip1.SetToolTip(Me._optPrint_2, "Print highlights only")
		Me._optPrint_2.UseVisualStyleBackColor = True
		'
		'_optPrint_1
		'
		Me._optPrint_1.BackColor = System.Drawing.SystemColors.Control
		Me._optPrint_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPrint_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPrint_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optPrint_1.Location = New System.Drawing.Point(16, 40)
		Me._optPrint_1.Name = "_optPrint_1"
		Me._optPrint_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPrint_1.Size = New System.Drawing.Size(102, 19)
		Me._optPrint_1.TabIndex = 1
		Me._optPrint_1.TabStop = True
		Me._optPrint_1.Text = "&Notes"
		Me.ToolTip1.SetToolTip(Me._optPrint_1, "Print notes only")
		Me._optPrint_1.UseVisualStyleBackColor = True
		'
		'_optPrint_0
		'
		Me._optPrint_0.BackColor = System.Drawing.SystemColors.Control
		Me._optPrint_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optPrint_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optPrint_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optPrint_0.Location = New System.Drawing.Point(16, 20)
		Me._optPrint_0.Name = "_optPrint_0"
		Me._optPrint_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optPrint_0.Size = New System.Drawing.Size(169, 19)
		Me._optPrint_0.TabIndex = 0
		Me._optPrint_0.TabStop = True
		Me._optPrint_0.Text = "&Document"
		Me.ToolTip1.SetToolTip(Me._optPrint_0, "Print Document")
		Me._optPrint_0.UseVisualStyleBackColor = True
		'
		'CheckBW
		'
		Me.CheckBW.BackColor = System.Drawing.SystemColors.Control
		Me.CheckBW.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckBW.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckBW.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckBW.Location = New System.Drawing.Point(16, 64)
		Me.CheckBW.Name = "CheckBW"
		Me.CheckBW.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckBW.Size = New System.Drawing.Size(201, 25)
		Me.CheckBW.TabIndex = 3
		Me.CheckBW.Text = "Force Black and &White"
		Me.ToolTip1.SetToolTip(Me.CheckBW, "Print highlighted or colored text on a black and white printer")
		Me.CheckBW.UseVisualStyleBackColor = True
		'
		'FitPaper
		'
		Me.FitPaper.BackColor = System.Drawing.SystemColors.Control
		Me.FitPaper.Cursor = System.Windows.Forms.Cursors.Default
		Me.FitPaper.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FitPaper.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FitPaper.Location = New System.Drawing.Point(16, 88)
		Me.FitPaper.Name = "FitPaper"
		Me.FitPaper.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FitPaper.Size = New System.Drawing.Size(201, 17)
		Me.FitPaper.TabIndex = 4
		Me.FitPaper.Text = "&Fit to Paper"
		Me.ToolTip1.SetToolTip(Me.FitPaper, "Shrink to fit to paper")
		Me.FitPaper.UseVisualStyleBackColor = True
		'
		'chkCollate
		'
		Me.chkCollate.BackColor = System.Drawing.SystemColors.Control
		Me.chkCollate.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkCollate.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkCollate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkCollate.Location = New System.Drawing.Point(16, 50)
		Me.chkCollate.Name = "chkCollate"
		Me.chkCollate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkCollate.Size = New System.Drawing.Size(201, 17)
		Me.chkCollate.TabIndex = 2
		Me.chkCollate.Text = "Co&llate copies"
		Me.ToolTip1.SetToolTip(Me.chkCollate, "Print copies in page number order")
		Me.chkCollate.UseVisualStyleBackColor = True
		'
		'_optOrient_2
		'
		Me._optOrient_2.BackColor = System.Drawing.SystemColors.Control
		Me._optOrient_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOrient_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOrient_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optOrient_2.Location = New System.Drawing.Point(16, 60)
		Me._optOrient_2.Name = "_optOrient_2"
		Me._optOrient_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOrient_2.Size = New System.Drawing.Size(201, 17)
		Me._optOrient_2.TabIndex = 2
		Me._optOrient_2.TabStop = True
		Me._optOrient_2.Text = "&Landscape"
		Me.ToolTip1.SetToolTip(Me._optOrient_2, "Print all pages in the document in landscape orientation")
		Me._optOrient_2.UseVisualStyleBackColor = True
		'
		'_optOrient_1
		'
		Me._optOrient_1.BackColor = System.Drawing.SystemColors.Control
		Me._optOrient_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOrient_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOrient_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optOrient_1.Location = New System.Drawing.Point(16, 40)
		Me._optOrient_1.Name = "_optOrient_1"
		Me._optOrient_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOrient_1.Size = New System.Drawing.Size(201, 17)
		Me._optOrient_1.TabIndex = 1
		Me._optOrient_1.TabStop = True
		Me._optOrient_1.Text = "P&ortrait"
		Me.ToolTip1.SetToolTip(Me._optOrient_1, "Print all pages in the document in portrait orientation")
		Me._optOrient_1.UseVisualStyleBackColor = True
		'
		'_optOrient_0
		'
		Me._optOrient_0.BackColor = System.Drawing.SystemColors.Control
		Me._optOrient_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optOrient_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optOrient_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optOrient_0.Location = New System.Drawing.Point(16, 20)
		Me._optOrient_0.Name = "_optOrient_0"
		Me._optOrient_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optOrient_0.Size = New System.Drawing.Size(201, 17)
		Me._optOrient_0.TabIndex = 0
		Me._optOrient_0.TabStop = True
		Me._optOrient_0.Text = "Auto&matic"
		Me.ToolTip1.SetToolTip(Me._optOrient_0, "Automatic")
		Me._optOrient_0.UseVisualStyleBackColor = True
		'
		'_optRange_2
		'
		Me._optRange_2.BackColor = System.Drawing.SystemColors.Control
		Me._optRange_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optRange_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optRange_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optRange_2.Location = New System.Drawing.Point(16, 60)
		Me._optRange_2.Name = "_optRange_2"
		Me._optRange_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optRange_2.Size = New System.Drawing.Size(201, 17)
		Me._optRange_2.TabIndex = 2
		Me._optRange_2.TabStop = True
		Me._optRange_2.Text = "Pag&es"
		Me.ToolTip1.SetToolTip(Me._optRange_2, "Print a range of pages")
		Me._optRange_2.UseVisualStyleBackColor = True
		'
		'_optRange_1
		'
		Me._optRange_1.BackColor = System.Drawing.SystemColors.Control
		Me._optRange_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optRange_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optRange_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optRange_1.Location = New System.Drawing.Point(16, 40)
		Me._optRange_1.Name = "_optRange_1"
		Me._optRange_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optRange_1.Size = New System.Drawing.Size(201, 17)
		Me._optRange_1.TabIndex = 1
		Me._optRange_1.TabStop = True
		Me._optRange_1.Text = "Current pa&ge"
		Me.ToolTip1.SetToolTip(Me._optRange_1, "Print the current page")
		Me._optRange_1.UseVisualStyleBackColor = True
		'
		'_optRange_0
		'
		Me._optRange_0.BackColor = System.Drawing.SystemColors.Control
		Me._optRange_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optRange_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optRange_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optRange_0.Location = New System.Drawing.Point(16, 20)
		Me._optRange_0.Name = "_optRange_0"
		Me._optRange_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optRange_0.Size = New System.Drawing.Size(201, 17)
		Me._optRange_0.TabIndex = 0
		Me._optRange_0.TabStop = True
		Me._optRange_0.Text = "&All"
		Me.ToolTip1.SetToolTip(Me._optRange_0, "Print the entire document")
		Me._optRange_0.UseVisualStyleBackColor = True
		'
		'fraPrinterOptions
		'
		Me.fraPrinterOptions.BackColor = System.Drawing.SystemColors.Control
		Me.fraPrinterOptions.Controls.Add(Me.CheckBW)
		Me.fraPrinterOptions.Controls.Add(Me.FitPaper)
		Me.fraPrinterOptions.Controls.Add(Me.chkCollate)
		Me.fraPrinterOptions.Controls.Add(Me.spnCopies)
		Me.fraPrinterOptions.Controls.Add(Me.lblCopies)
		Me.fraPrinterOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraPrinterOptions.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraPrinterOptions.Location = New System.Drawing.Point(8, 168)
		Me.fraPrinterOptions.Name = "fraPrinterOptions"
		Me.fraPrinterOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraPrinterOptions.Size = New System.Drawing.Size(241, 121)
		Me.fraPrinterOptions.TabIndex = 3
		Me.fraPrinterOptions.TabStop = False
		Me.fraPrinterOptions.Text = "Printer Options"
		'
		'spnCopies
		'
		Me.spnCopies.Location = New System.Drawing.Point(143, 22)
		Me.spnCopies.Maximum = New Decimal(New Integer() {99, 0, 0, 0})
		Me.spnCopies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
		Me.spnCopies.Name = "spnCopies"
		Me.spnCopies.Size = New System.Drawing.Size(46, 20)
		Me.spnCopies.TabIndex = 1
		Me.spnCopies.Value = New Decimal(New Integer() {1, 0, 0, 0})
		'
		'lblCopies
		'
		Me.lblCopies.BackColor = System.Drawing.SystemColors.Control
		Me.lblCopies.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblCopies.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblCopies.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblCopies.Location = New System.Drawing.Point(16, 24)
		Me.lblCopies.Name = "lblCopies"
		Me.lblCopies.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblCopies.Size = New System.Drawing.Size(121, 17)
		Me.lblCopies.TabIndex = 0
		Me.lblCopies.Text = "Number of Cop&ies:"
		'
		'Frame1
		'
		Me.Frame1.BackColor = System.Drawing.SystemColors.Control
		Me.Frame1.Controls.Add(Me._optOrient_2)
		Me.Frame1.Controls.Add(Me._optOrient_1)
		Me.Frame1.Controls.Add(Me._optOrient_0)
		Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(8, 296)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(241, 87)
		Me.Frame1.TabIndex = 4
		Me.Frame1.TabStop = False
		Me.Frame1.Text = "Orientation"
		'
		'FraMargins
		'
		Me.FraMargins.BackColor = System.Drawing.SystemColors.Control
		Me.FraMargins.Controls.Add(Me.txtBottomMargin)
		Me.FraMargins.Controls.Add(Me.txtTopMargin)
		Me.FraMargins.Controls.Add(Me.txtRightMargin)
		Me.FraMargins.Controls.Add(Me.txtLeftMargin)
		Me.FraMargins.Controls.Add(Me.lblBottom)
		Me.FraMargins.Controls.Add(Me.lblTop)
		Me.FraMargins.Controls.Add(Me.lblRight)
		Me.FraMargins.Controls.Add(Me.lblLeft)
		Me.FraMargins.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraMargins.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraMargins.Location = New System.Drawing.Point(264, 168)
		Me.FraMargins.Name = "FraMargins"
		Me.FraMargins.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraMargins.Size = New System.Drawing.Size(241, 121)
		Me.FraMargins.TabIndex = 6
		Me.FraMargins.TabStop = False
		Me.FraMargins.Text = "Margins (in inches)"
		'
		'txtBottomMargin
		'
		Me.txtBottomMargin.AcceptsReturn = True
		Me.txtBottomMargin.BackColor = System.Drawing.SystemColors.Window
		Me.txtBottomMargin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtBottomMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtBottomMargin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtBottomMargin.Location = New System.Drawing.Point(176, 72)
		Me.txtBottomMargin.MaxLength = 5
		Me.txtBottomMargin.Name = "txtBottomMargin"
		Me.txtBottomMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtBottomMargin.Size = New System.Drawing.Size(50, 20)
		Me.txtBottomMargin.TabIndex = 7
		'
		'txtTopMargin
		'
		Me.txtTopMargin.AcceptsReturn = True
		Me.txtTopMargin.BackColor = System.Drawing.SystemColors.Window
		Me.txtTopMargin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtTopMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtTopMargin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtTopMargin.Location = New System.Drawing.Point(176, 32)
		Me.txtTopMargin.MaxLength = 5
		Me.txtTopMargin.Name = "txtTopMargin"
		Me.txtTopMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtTopMargin.Size = New System.Drawing.Size(50, 20)
		Me.txtTopMargin.TabIndex = 3
		'
		'txtRightMargin
		'
		Me.txtRightMargin.AcceptsReturn = True
		Me.txtRightMargin.BackColor = System.Drawing.SystemColors.Window
		Me.txtRightMargin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtRightMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtRightMargin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtRightMargin.Location = New System.Drawing.Point(64, 72)
		Me.txtRightMargin.MaxLength = 5
		Me.txtRightMargin.Name = "txtRightMargin"
		Me.txtRightMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtRightMargin.Size = New System.Drawing.Size(50, 20)
		Me.txtRightMargin.TabIndex = 5
		'
		'txtLeftMargin
		'
		Me.txtLeftMargin.AcceptsReturn = True
		Me.txtLeftMargin.BackColor = System.Drawing.SystemColors.Window
		Me.txtLeftMargin.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtLeftMargin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtLeftMargin.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtLeftMargin.Location = New System.Drawing.Point(64, 32)
		Me.txtLeftMargin.MaxLength = 5
		Me.txtLeftMargin.Name = "txtLeftMargin"
		Me.txtLeftMargin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtLeftMargin.Size = New System.Drawing.Size(50, 20)
		Me.txtLeftMargin.TabIndex = 1
		'
		'lblBottom
		'
		Me.lblBottom.BackColor = System.Drawing.SystemColors.Control
		Me.lblBottom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBottom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBottom.Location = New System.Drawing.Point(120, 76)
		Me.lblBottom.Name = "lblBottom"
		Me.lblBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBottom.Size = New System.Drawing.Size(49, 17)
		Me.lblBottom.TabIndex = 6
		Me.lblBottom.Text = "&Bottom:"
		Me.lblBottom.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblTop
		'
		Me.lblTop.BackColor = System.Drawing.SystemColors.Control
		Me.lblTop.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTop.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTop.Location = New System.Drawing.Point(120, 36)
		Me.lblTop.Name = "lblTop"
		Me.lblTop.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTop.Size = New System.Drawing.Size(49, 17)
		Me.lblTop.TabIndex = 2
		Me.lblTop.Text = "&Top:"
		Me.lblTop.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblRight
		'
		Me.lblRight.BackColor = System.Drawing.SystemColors.Control
		Me.lblRight.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblRight.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblRight.Location = New System.Drawing.Point(8, 76)
		Me.lblRight.Name = "lblRight"
		Me.lblRight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblRight.Size = New System.Drawing.Size(49, 17)
		Me.lblRight.TabIndex = 4
		Me.lblRight.Text = "&Right:"
		Me.lblRight.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblLeft
		'
		Me.lblLeft.BackColor = System.Drawing.SystemColors.Control
		Me.lblLeft.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblLeft.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblLeft.Location = New System.Drawing.Point(8, 36)
		Me.lblLeft.Name = "lblLeft"
		Me.lblLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblLeft.Size = New System.Drawing.Size(49, 17)
		Me.lblLeft.TabIndex = 0
		Me.lblLeft.Text = "&Left:"
		Me.lblLeft.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'FraRange
		'
		Me.FraRange.BackColor = System.Drawing.SystemColors.Control
		Me.FraRange.Controls.Add(Me.TxtTo)
		Me.FraRange.Controls.Add(Me.TxtFrom)
		Me.FraRange.Controls.Add(Me._optRange_2)
		Me.FraRange.Controls.Add(Me._optRange_1)
		Me.FraRange.Controls.Add(Me._optRange_0)
		Me.FraRange.Controls.Add(Me.LblTo)
		Me.FraRange.Controls.Add(Me.LblFrom)
		Me.FraRange.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FraRange.ForeColor = System.Drawing.SystemColors.ControlText
		Me.FraRange.Location = New System.Drawing.Point(264, 40)
		Me.FraRange.Name = "FraRange"
		Me.FraRange.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.FraRange.Size = New System.Drawing.Size(241, 121)
		Me.FraRange.TabIndex = 5
		Me.FraRange.TabStop = False
		Me.FraRange.Text = "Print Range"
		'
		'TxtTo
		'
		Me.TxtTo.AcceptsReturn = True
		Me.TxtTo.BackColor = System.Drawing.SystemColors.Window
		Me.TxtTo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtTo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtTo.Location = New System.Drawing.Point(176, 79)
		Me.TxtTo.MaxLength = 0
		Me.TxtTo.Name = "TxtTo"
		Me.TxtTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtTo.Size = New System.Drawing.Size(41, 20)
		Me.TxtTo.TabIndex = 6
		'
		'TxtFrom
		'
		Me.TxtFrom.AcceptsReturn = True
		Me.TxtFrom.BackColor = System.Drawing.SystemColors.Window
		Me.TxtFrom.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TxtFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TxtFrom.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TxtFrom.Location = New System.Drawing.Point(88, 79)
		Me.TxtFrom.MaxLength = 0
		Me.TxtFrom.Name = "TxtFrom"
		Me.TxtFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TxtFrom.Size = New System.Drawing.Size(41, 20)
		Me.TxtFrom.TabIndex = 4
		Me.TxtFrom.Text = "1"
		'
		'LblTo
		'
		Me.LblTo.BackColor = System.Drawing.SystemColors.Control
		Me.LblTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblTo.Location = New System.Drawing.Point(144, 84)
		Me.LblTo.Name = "LblTo"
		Me.LblTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblTo.Size = New System.Drawing.Size(25, 17)
		Me.LblTo.TabIndex = 5
		Me.LblTo.Text = "to:"
		'
		'LblFrom
		'
		Me.LblFrom.BackColor = System.Drawing.SystemColors.Control
		Me.LblFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.LblFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LblFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LblFrom.Location = New System.Drawing.Point(40, 84)
		Me.LblFrom.Name = "LblFrom"
		Me.LblFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LblFrom.Size = New System.Drawing.Size(42, 17)
		Me.LblFrom.TabIndex = 3
		Me.LblFrom.Text = "from:"
		'
		'lblDevice
		'
		Me.lblDevice.BackColor = System.Drawing.SystemColors.Control
		Me.lblDevice.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDevice.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblDevice.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDevice.Location = New System.Drawing.Point(16, 12)
		Me.lblDevice.Name = "lblDevice"
		Me.lblDevice.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDevice.Size = New System.Drawing.Size(159, 17)
		Me.lblDevice.TabIndex = 0
		Me.lblDevice.Text = "Current Printer:"
		Me.lblDevice.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'cmdPreview
		'
		Me.cmdPreview.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.cmdPreview.Location = New System.Drawing.Point(345, 304)
		Me.cmdPreview.Name = "cmdPreview"
		Me.cmdPreview.Size = New System.Drawing.Size(75, 23)
		Me.cmdPreview.TabIndex = 8
		Me.cmdPreview.Text = "Pre&view..."
		Me.cmdPreview.UseVisualStyleBackColor = True
		'
		'PPrevDlg
		'
		Me.PPrevDlg.AutoScrollMargin = New System.Drawing.Size(0, 0)
		Me.PPrevDlg.AutoScrollMinSize = New System.Drawing.Size(0, 0)
		Me.PPrevDlg.ClientSize = New System.Drawing.Size(400, 300)
		Me.PPrevDlg.Enabled = True
		Me.PPrevDlg.Icon = CType(resources.GetObject("PPrevDlg.Icon"), System.Drawing.Icon)
		Me.PPrevDlg.Name = "PPrevDlg"
		Me.PPrevDlg.Visible = False
		'
		'frmPrintOptions
		'
		Me.AcceptButton = Me.cmdPrintOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdPrintCancel
		Me.ClientSize = New System.Drawing.Size(514, 393)
		Me.Controls.Add(Me.cmdPreview)
		Me.Controls.Add(Me.fraPrinterOptions)
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.FraMargins)
		Me.Controls.Add(Me.FraRange)
		Me.Controls.Add(Me.txtDevice)
		Me.Controls.Add(Me.cmdSelectPrinter)
		Me.Controls.Add(Me.cmdPrintCancel)
		Me.Controls.Add(Me.cmdPrintOK)
		Me.Controls.Add(Me.fraPrint)
		Me.Controls.Add(Me.lblDevice)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmPrintOptions"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Print Options"
		Me.fraPrint.ResumeLayout(False)
		Me.fraPrinterOptions.ResumeLayout(False)
		CType(Me.spnCopies, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Frame1.ResumeLayout(False)
		Me.FraMargins.ResumeLayout(False)
		Me.FraMargins.PerformLayout()
		Me.FraRange.ResumeLayout(False)
		Me.FraRange.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents PrintDocument As System.Drawing.Printing.PrintDocument
	Public WithEvents _optPrint_3 As System.Windows.Forms.RadioButton
	Friend WithEvents cmdPreview As System.Windows.Forms.Button
	Friend WithEvents PPrevDlg As System.Windows.Forms.PrintPreviewDialog
#End Region 
End Class
