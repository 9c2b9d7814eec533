<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmSyllables
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents CmdRepeat As System.Windows.Forms.Button
	Public WithEvents CmdNext As System.Windows.Forms.Button
	Public WithEvents ATXKey As AxATX45Lib.AxATX45
	Public WithEvents ATXPhonetics As AxATX45Lib.AxATX45
	Public WithEvents KeyCheckBox As System.Windows.Forms.CheckBox
	Public WithEvents cmdSyllablesCancel As System.Windows.Forms.Button
	Public WithEvents txtSyllables As System.Windows.Forms.TextBox
	Public WithEvents txtWordFirst As System.Windows.Forms.TextBox
	Public WithEvents strDebug As System.Windows.Forms.Label
	Public WithEvents LabDefn As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSyllables))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.CmdRepeat = New System.Windows.Forms.Button()
		Me.CmdNext = New System.Windows.Forms.Button()
		Me.KeyCheckBox = New System.Windows.Forms.CheckBox()
		Me.cmdSyllablesCancel = New System.Windows.Forms.Button()
		Me.ATXKey = New AxATX45Lib.AxATX45()
		Me.ATXPhonetics = New AxATX45Lib.AxATX45()
		Me.txtSyllables = New System.Windows.Forms.TextBox()
		Me.txtWordFirst = New System.Windows.Forms.TextBox()
		Me.strDebug = New System.Windows.Forms.Label()
		Me.LabDefn = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		CType(Me.ATXKey, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.ATXPhonetics, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(285, 152)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.TabIndex = 10
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'CmdRepeat
		'
		Me.CmdRepeat.BackColor = System.Drawing.SystemColors.Control
		Me.CmdRepeat.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdRepeat.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdRepeat.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdRepeat.Location = New System.Drawing.Point(21, 152)
		Me.CmdRepeat.Name = "CmdRepeat"
		Me.CmdRepeat.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdRepeat.Size = New System.Drawing.Size(81, 33)
		Me.CmdRepeat.TabIndex = 7
		Me.CmdRepeat.Text = "&Pronounce"
		Me.ToolTip1.SetToolTip(Me.CmdRepeat, "Pronounce the word syllabically")
		Me.CmdRepeat.UseVisualStyleBackColor = True
		'
		'CmdNext
		'
		Me.CmdNext.BackColor = System.Drawing.SystemColors.Control
		Me.CmdNext.Cursor = System.Windows.Forms.Cursors.Default
		Me.CmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CmdNext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CmdNext.Location = New System.Drawing.Point(109, 152)
		Me.CmdNext.Name = "CmdNext"
		Me.CmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CmdNext.Size = New System.Drawing.Size(81, 33)
		Me.CmdNext.TabIndex = 8
		Me.CmdNext.Text = "&Next"
		Me.ToolTip1.SetToolTip(Me.CmdNext, "Alternate pronunciations")
		Me.CmdNext.UseVisualStyleBackColor = True
		'
		'KeyCheckBox
		'
		Me.KeyCheckBox.BackColor = System.Drawing.SystemColors.Control
		Me.KeyCheckBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyCheckBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.KeyCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.KeyCheckBox.Location = New System.Drawing.Point(104, 192)
		Me.KeyCheckBox.Name = "KeyCheckBox"
		Me.KeyCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.KeyCheckBox.Size = New System.Drawing.Size(237, 29)
		Me.KeyCheckBox.TabIndex = 11
		Me.KeyCheckBox.Text = "  Pronunciation &Key"
		Me.ToolTip1.SetToolTip(Me.KeyCheckBox, "Select to display a list of diacritic marks")
		Me.KeyCheckBox.UseVisualStyleBackColor = True
		'
		'cmdSyllablesCancel
		'
		Me.cmdSyllablesCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdSyllablesCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdSyllablesCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdSyllablesCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdSyllablesCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdSyllablesCancel.Location = New System.Drawing.Point(197, 152)
		Me.cmdSyllablesCancel.Name = "cmdSyllablesCancel"
		Me.cmdSyllablesCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdSyllablesCancel.Size = New System.Drawing.Size(81, 33)
		Me.cmdSyllablesCancel.TabIndex = 9
		Me.cmdSyllablesCancel.Text = "&Done"
		Me.ToolTip1.SetToolTip(Me.cmdSyllablesCancel, "Exit dialog")
		Me.cmdSyllablesCancel.UseVisualStyleBackColor = True
		'
		'ATXKey
		'
		Me.ATXKey.Location = New System.Drawing.Point(8, 224)
		Me.ATXKey.Name = "ATXKey"
		Me.ATXKey.OcxState = CType(resources.GetObject("ATXKey.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ATXKey.Size = New System.Drawing.Size(461, 281)
		Me.ATXKey.TabIndex = 12
		'
		'ATXPhonetics
		'
		Me.ATXPhonetics.Location = New System.Drawing.Point(112, 104)
		Me.ATXPhonetics.Name = "ATXPhonetics"
		Me.ATXPhonetics.OcxState = CType(resources.GetObject("ATXPhonetics.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ATXPhonetics.Size = New System.Drawing.Size(321, 41)
		Me.ATXPhonetics.TabIndex = 6
		'
		'txtSyllables
		'
		Me.txtSyllables.AcceptsReturn = True
		Me.txtSyllables.BackColor = System.Drawing.SystemColors.Window
		Me.txtSyllables.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtSyllables.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtSyllables.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtSyllables.Location = New System.Drawing.Point(112, 48)
		Me.txtSyllables.MaxLength = 0
		Me.txtSyllables.Name = "txtSyllables"
		Me.txtSyllables.ReadOnly = True
		Me.txtSyllables.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtSyllables.Size = New System.Drawing.Size(257, 29)
		Me.txtSyllables.TabIndex = 3
		'
		'txtWordFirst
		'
		Me.txtWordFirst.AcceptsReturn = True
		Me.txtWordFirst.BackColor = System.Drawing.SystemColors.Window
		Me.txtWordFirst.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtWordFirst.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWordFirst.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtWordFirst.Location = New System.Drawing.Point(112, 11)
		Me.txtWordFirst.MaxLength = 0
		Me.txtWordFirst.Name = "txtWordFirst"
		Me.txtWordFirst.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtWordFirst.Size = New System.Drawing.Size(257, 29)
		Me.txtWordFirst.TabIndex = 1
		'
		'strDebug
		'
		Me.strDebug.BackColor = System.Drawing.SystemColors.Control
		Me.strDebug.Cursor = System.Windows.Forms.Cursors.Default
		Me.strDebug.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.strDebug.ForeColor = System.Drawing.SystemColors.ControlText
		Me.strDebug.Location = New System.Drawing.Point(0, 227)
		Me.strDebug.Name = "strDebug"
		Me.strDebug.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.strDebug.Size = New System.Drawing.Size(377, 47)
		Me.strDebug.TabIndex = 13
		'
		'LabDefn
		'
		Me.LabDefn.BackColor = System.Drawing.SystemColors.Control
		Me.LabDefn.Cursor = System.Windows.Forms.Cursors.Default
		Me.LabDefn.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.LabDefn.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabDefn.Location = New System.Drawing.Point(112, 80)
		Me.LabDefn.Name = "LabDefn"
		Me.LabDefn.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.LabDefn.Size = New System.Drawing.Size(273, 17)
		Me.LabDefn.TabIndex = 4
		Me.LabDefn.Text = "Pronunciation N of M."
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(0, 112)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(105, 17)
		Me.Label3.TabIndex = 5
		Me.Label3.Text = "Pronunciation:"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(0, 52)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(105, 17)
		Me.Label2.TabIndex = 2
		Me.Label2.Text = "Syllables:"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(0, 16)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(105, 33)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Selected &Word:"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmSyllables
		'
		Me.AcceptButton = Me.CmdNext
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdSyllablesCancel
		Me.ClientSize = New System.Drawing.Size(387, 462)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.CmdRepeat)
		Me.Controls.Add(Me.CmdNext)
		Me.Controls.Add(Me.ATXKey)
		Me.Controls.Add(Me.ATXPhonetics)
		Me.Controls.Add(Me.KeyCheckBox)
		Me.Controls.Add(Me.cmdSyllablesCancel)
		Me.Controls.Add(Me.txtSyllables)
		Me.Controls.Add(Me.txtWordFirst)
		Me.Controls.Add(Me.strDebug)
		Me.Controls.Add(Me.LabDefn)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(92, 216)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSyllables"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Word Syllables"
		Me.TopMost = True
		CType(Me.ATXKey, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.ATXPhonetics, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
