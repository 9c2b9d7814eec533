<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractToColNote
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
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtractToColNote))
		Me.Label_highlights = New System.Windows.Forms.Label()
		Me.CheckYellow = New System.Windows.Forms.CheckBox()
		Me.LabelYCol = New System.Windows.Forms.Label()
		Me.TextYellowCol = New System.Windows.Forms.TextBox()
		Me.CheckGreen = New System.Windows.Forms.CheckBox()
		Me.TextGreenCol = New System.Windows.Forms.TextBox()
		Me.LabelGCol = New System.Windows.Forms.Label()
		Me.TextCyanCol = New System.Windows.Forms.TextBox()
		Me.LabelCCol = New System.Windows.Forms.Label()
		Me.TextMagentaCol = New System.Windows.Forms.TextBox()
		Me.LabelMCol = New System.Windows.Forms.Label()
		Me.TextPeachCol = New System.Windows.Forms.TextBox()
		Me.LabelPCol = New System.Windows.Forms.Label()
		Me.TextGrayCol = New System.Windows.Forms.TextBox()
		Me.LabelGrayCol = New System.Windows.Forms.Label()
		Me.TextRCol = New System.Windows.Forms.TextBox()
		Me.LabelRCol = New System.Windows.Forms.Label()
		Me.TextBCol = New System.Windows.Forms.TextBox()
		Me.LabelBCol = New System.Windows.Forms.Label()
		Me.CheckCyan = New System.Windows.Forms.CheckBox()
		Me.CheckMagenta = New System.Windows.Forms.CheckBox()
		Me.CheckPeach = New System.Windows.Forms.CheckBox()
		Me.CheckGray = New System.Windows.Forms.CheckBox()
		Me.CheckRedCircle = New System.Windows.Forms.CheckBox()
		Me.CheckBlueCircle = New System.Windows.Forms.CheckBox()
		Me.OKButton = New System.Windows.Forms.Button()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnHelp = New System.Windows.Forms.Button()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.SuspendLayout()
		'
		'Label_highlights
		'
		Me.Label_highlights.AutoSize = True
		Me.Label_highlights.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label_highlights.Location = New System.Drawing.Point(18, 16)
		Me.Label_highlights.Name = "Label_highlights"
		Me.Label_highlights.Size = New System.Drawing.Size(71, 16)
		Me.Label_highlights.TabIndex = 0
		Me.Label_highlights.Text = "Highlights"
		'
		'CheckYellow
		'
		Me.CheckYellow.AutoSize = True
		Me.CheckYellow.Checked = True
		Me.CheckYellow.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckYellow.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckYellow.Location = New System.Drawing.Point(21, 50)
		Me.CheckYellow.Name = "CheckYellow"
		Me.CheckYellow.Size = New System.Drawing.Size(102, 18)
		Me.CheckYellow.TabIndex = 1
		Me.CheckYellow.Text = "Yellow Highlight"
		Me.CheckYellow.UseVisualStyleBackColor = True
		'
		'LabelYCol
		'
		Me.LabelYCol.AutoSize = True
		Me.LabelYCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelYCol.Location = New System.Drawing.Point(187, 50)
		Me.LabelYCol.Name = "LabelYCol"
		Me.LabelYCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelYCol.TabIndex = 2
		Me.LabelYCol.Text = "Column:"
		'
		'TextYellowCol
		'
		Me.TextYellowCol.AcceptsReturn = True
		Me.TextYellowCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextYellowCol.Location = New System.Drawing.Point(238, 48)
		Me.TextYellowCol.MaxLength = 0
		Me.TextYellowCol.Name = "TextYellowCol"
		Me.TextYellowCol.Size = New System.Drawing.Size(51, 20)
		Me.TextYellowCol.TabIndex = 3
		Me.ToolTip1.SetToolTip(Me.TextYellowCol, "Enter column number")
		'
		'CheckGreen
		'
		Me.CheckGreen.AutoSize = True
		Me.CheckGreen.Checked = True
		Me.CheckGreen.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckGreen.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckGreen.Location = New System.Drawing.Point(21, 78)
		Me.CheckGreen.Name = "CheckGreen"
		Me.CheckGreen.Size = New System.Drawing.Size(99, 18)
		Me.CheckGreen.TabIndex = 4
		Me.CheckGreen.Text = "Green Highlight"
		Me.CheckGreen.UseVisualStyleBackColor = True
		'
		'TextGreenCol
		'
		Me.TextGreenCol.AcceptsReturn = True
		Me.TextGreenCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextGreenCol.Location = New System.Drawing.Point(238, 76)
		Me.TextGreenCol.MaxLength = 0
		Me.TextGreenCol.Name = "TextGreenCol"
		Me.TextGreenCol.Size = New System.Drawing.Size(51, 20)
		Me.TextGreenCol.TabIndex = 6
		Me.ToolTip1.SetToolTip(Me.TextGreenCol, "Enter column number")
		'
		'LabelGCol
		'
		Me.LabelGCol.AutoSize = True
		Me.LabelGCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelGCol.Location = New System.Drawing.Point(187, 78)
		Me.LabelGCol.Name = "LabelGCol"
		Me.LabelGCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelGCol.TabIndex = 5
		Me.LabelGCol.Text = "Column:"
		'
		'TextCyanCol
		'
		Me.TextCyanCol.AcceptsReturn = True
		Me.TextCyanCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextCyanCol.Location = New System.Drawing.Point(238, 103)
		Me.TextCyanCol.MaxLength = 0
		Me.TextCyanCol.Name = "TextCyanCol"
		Me.TextCyanCol.Size = New System.Drawing.Size(51, 20)
		Me.TextCyanCol.TabIndex = 9
		Me.ToolTip1.SetToolTip(Me.TextCyanCol, "Enter column number")
		'
		'LabelCCol
		'
		Me.LabelCCol.AutoSize = True
		Me.LabelCCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelCCol.Location = New System.Drawing.Point(187, 105)
		Me.LabelCCol.Name = "LabelCCol"
		Me.LabelCCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelCCol.TabIndex = 8
		Me.LabelCCol.Text = "Column:"
		'
		'TextMagentaCol
		'
		Me.TextMagentaCol.AcceptsReturn = True
		Me.TextMagentaCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextMagentaCol.Location = New System.Drawing.Point(238, 133)
		Me.TextMagentaCol.MaxLength = 0
		Me.TextMagentaCol.Name = "TextMagentaCol"
		Me.TextMagentaCol.Size = New System.Drawing.Size(51, 20)
		Me.TextMagentaCol.TabIndex = 12
		Me.ToolTip1.SetToolTip(Me.TextMagentaCol, "Enter column number")
		'
		'LabelMCol
		'
		Me.LabelMCol.AutoSize = True
		Me.LabelMCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelMCol.Location = New System.Drawing.Point(187, 135)
		Me.LabelMCol.Name = "LabelMCol"
		Me.LabelMCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelMCol.TabIndex = 11
		Me.LabelMCol.Text = "Column:"
		'
		'TextPeachCol
		'
		Me.TextPeachCol.AcceptsReturn = True
		Me.TextPeachCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextPeachCol.Location = New System.Drawing.Point(238, 161)
		Me.TextPeachCol.MaxLength = 0
		Me.TextPeachCol.Name = "TextPeachCol"
		Me.TextPeachCol.Size = New System.Drawing.Size(51, 20)
		Me.TextPeachCol.TabIndex = 15
		Me.ToolTip1.SetToolTip(Me.TextPeachCol, "Enter column number")
		'
		'LabelPCol
		'
		Me.LabelPCol.AutoSize = True
		Me.LabelPCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelPCol.Location = New System.Drawing.Point(187, 163)
		Me.LabelPCol.Name = "LabelPCol"
		Me.LabelPCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelPCol.TabIndex = 14
		Me.LabelPCol.Text = "Column:"
		'
		'TextGrayCol
		'
		Me.TextGrayCol.AcceptsReturn = True
		Me.TextGrayCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextGrayCol.Location = New System.Drawing.Point(238, 188)
		Me.TextGrayCol.MaxLength = 0
		Me.TextGrayCol.Name = "TextGrayCol"
		Me.TextGrayCol.Size = New System.Drawing.Size(51, 20)
		Me.TextGrayCol.TabIndex = 18
		Me.ToolTip1.SetToolTip(Me.TextGrayCol, "Enter column number")
		'
		'LabelGrayCol
		'
		Me.LabelGrayCol.AutoSize = True
		Me.LabelGrayCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelGrayCol.Location = New System.Drawing.Point(187, 190)
		Me.LabelGrayCol.Name = "LabelGrayCol"
		Me.LabelGrayCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelGrayCol.TabIndex = 17
		Me.LabelGrayCol.Text = "Column:"
		'
		'TextRCol
		'
		Me.TextRCol.AcceptsReturn = True
		Me.TextRCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextRCol.Location = New System.Drawing.Point(238, 214)
		Me.TextRCol.MaxLength = 0
		Me.TextRCol.Name = "TextRCol"
		Me.TextRCol.Size = New System.Drawing.Size(51, 20)
		Me.TextRCol.TabIndex = 21
		Me.ToolTip1.SetToolTip(Me.TextRCol, "Enter column number")
		'
		'LabelRCol
		'
		Me.LabelRCol.AutoSize = True
		Me.LabelRCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelRCol.Location = New System.Drawing.Point(187, 216)
		Me.LabelRCol.Name = "LabelRCol"
		Me.LabelRCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelRCol.TabIndex = 20
		Me.LabelRCol.Text = "Column:"
		'
		'TextBCol
		'
		Me.TextBCol.AcceptsReturn = True
		Me.TextBCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.TextBCol.Location = New System.Drawing.Point(238, 241)
		Me.TextBCol.MaxLength = 0
		Me.TextBCol.Name = "TextBCol"
		Me.TextBCol.Size = New System.Drawing.Size(51, 20)
		Me.TextBCol.TabIndex = 24
		Me.ToolTip1.SetToolTip(Me.TextBCol, "Enter column number")
		'
		'LabelBCol
		'
		Me.LabelBCol.AutoSize = True
		Me.LabelBCol.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.LabelBCol.Location = New System.Drawing.Point(187, 243)
		Me.LabelBCol.Name = "LabelBCol"
		Me.LabelBCol.Size = New System.Drawing.Size(45, 14)
		Me.LabelBCol.TabIndex = 23
		Me.LabelBCol.Text = "Column:"
		'
		'CheckCyan
		'
		Me.CheckCyan.AutoSize = True
		Me.CheckCyan.Checked = True
		Me.CheckCyan.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckCyan.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckCyan.Location = New System.Drawing.Point(21, 105)
		Me.CheckCyan.Name = "CheckCyan"
		Me.CheckCyan.Size = New System.Drawing.Size(90, 18)
		Me.CheckCyan.TabIndex = 7
		Me.CheckCyan.Text = "Blue Highlight"
		Me.CheckCyan.UseVisualStyleBackColor = True
		'
		'CheckMagenta
		'
		Me.CheckMagenta.AutoSize = True
		Me.CheckMagenta.Checked = True
		Me.CheckMagenta.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckMagenta.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckMagenta.Location = New System.Drawing.Point(21, 133)
		Me.CheckMagenta.Name = "CheckMagenta"
		Me.CheckMagenta.Size = New System.Drawing.Size(88, 18)
		Me.CheckMagenta.TabIndex = 10
		Me.CheckMagenta.Text = "Pink Highlight"
		Me.CheckMagenta.UseVisualStyleBackColor = True
		'
		'CheckPeach
		'
		Me.CheckPeach.AutoSize = True
		Me.CheckPeach.Checked = True
		Me.CheckPeach.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckPeach.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckPeach.Location = New System.Drawing.Point(21, 162)
		Me.CheckPeach.Name = "CheckPeach"
		Me.CheckPeach.Size = New System.Drawing.Size(99, 18)
		Me.CheckPeach.TabIndex = 13
		Me.CheckPeach.Text = "Peach Highlight"
		Me.CheckPeach.UseVisualStyleBackColor = True
		'
		'CheckGray
		'
		Me.CheckGray.AutoSize = True
		Me.CheckGray.Checked = True
		Me.CheckGray.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckGray.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckGray.Location = New System.Drawing.Point(21, 190)
		Me.CheckGray.Name = "CheckGray"
		Me.CheckGray.Size = New System.Drawing.Size(93, 18)
		Me.CheckGray.TabIndex = 16
		Me.CheckGray.Text = "Gray Highlight"
		Me.CheckGray.UseVisualStyleBackColor = True
		'
		'CheckRedCircle
		'
		Me.CheckRedCircle.AutoSize = True
		Me.CheckRedCircle.Checked = True
		Me.CheckRedCircle.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckRedCircle.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckRedCircle.Location = New System.Drawing.Point(21, 216)
		Me.CheckRedCircle.Name = "CheckRedCircle"
		Me.CheckRedCircle.Size = New System.Drawing.Size(75, 18)
		Me.CheckRedCircle.TabIndex = 19
		Me.CheckRedCircle.Text = "Red Circle"
		Me.CheckRedCircle.UseVisualStyleBackColor = True
		'
		'CheckBlueCircle
		'
		Me.CheckBlueCircle.AutoSize = True
		Me.CheckBlueCircle.Checked = True
		Me.CheckBlueCircle.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CheckBlueCircle.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.CheckBlueCircle.Location = New System.Drawing.Point(21, 243)
		Me.CheckBlueCircle.Name = "CheckBlueCircle"
		Me.CheckBlueCircle.Size = New System.Drawing.Size(77, 18)
		Me.CheckBlueCircle.TabIndex = 22
		Me.CheckBlueCircle.Text = "Blue Circle"
		Me.CheckBlueCircle.UseVisualStyleBackColor = True
		'
		'OKButton
		'
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.OKButton.Location = New System.Drawing.Point(20, 286)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.Size = New System.Drawing.Size(81, 33)
		Me.OKButton.TabIndex = 25
		Me.OKButton.Text = "&OK"
		Me.OKButton.UseVisualStyleBackColor = True
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.btnCancel.Location = New System.Drawing.Point(117, 286)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 33)
		Me.btnCancel.TabIndex = 26
		Me.btnCancel.Text = "&Cancel"
		Me.btnCancel.UseVisualStyleBackColor = True
		'
		'btnHelp
		'
		Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.0!)
		Me.btnHelp.Location = New System.Drawing.Point(213, 286)
		Me.btnHelp.Name = "btnHelp"
		Me.btnHelp.Size = New System.Drawing.Size(81, 33)
		Me.btnHelp.TabIndex = 27
		Me.btnHelp.Text = "&Help"
		Me.btnHelp.UseVisualStyleBackColor = True
		'
		'frmExtractToColNote
		'
		Me.AcceptButton = Me.OKButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(315, 339)
		Me.Controls.Add(Me.btnHelp)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.CheckBlueCircle)
		Me.Controls.Add(Me.CheckRedCircle)
		Me.Controls.Add(Me.CheckGray)
		Me.Controls.Add(Me.CheckPeach)
		Me.Controls.Add(Me.CheckMagenta)
		Me.Controls.Add(Me.CheckCyan)
		Me.Controls.Add(Me.TextBCol)
		Me.Controls.Add(Me.LabelBCol)
		Me.Controls.Add(Me.TextRCol)
		Me.Controls.Add(Me.LabelRCol)
		Me.Controls.Add(Me.TextGrayCol)
		Me.Controls.Add(Me.LabelGrayCol)
		Me.Controls.Add(Me.TextPeachCol)
		Me.Controls.Add(Me.LabelPCol)
		Me.Controls.Add(Me.TextMagentaCol)
		Me.Controls.Add(Me.LabelMCol)
		Me.Controls.Add(Me.TextCyanCol)
		Me.Controls.Add(Me.LabelCCol)
		Me.Controls.Add(Me.TextGreenCol)
		Me.Controls.Add(Me.LabelGCol)
		Me.Controls.Add(Me.CheckGreen)
		Me.Controls.Add(Me.TextYellowCol)
		Me.Controls.Add(Me.LabelYCol)
		Me.Controls.Add(Me.CheckYellow)
		Me.Controls.Add(Me.Label_highlights)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmExtractToColNote"
		Me.ShowInTaskbar = False
		Me.Text = "Extract Highlights to Column Notes"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents Label_highlights As System.Windows.Forms.Label
	Friend WithEvents CheckYellow As System.Windows.Forms.CheckBox
	Friend WithEvents LabelYCol As System.Windows.Forms.Label
	Public WithEvents TextYellowCol As System.Windows.Forms.TextBox
	Friend WithEvents CheckGreen As System.Windows.Forms.CheckBox
	Public WithEvents TextGreenCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelGCol As System.Windows.Forms.Label
	Public WithEvents TextCyanCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelCCol As System.Windows.Forms.Label
	Public WithEvents TextMagentaCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelMCol As System.Windows.Forms.Label
	Public WithEvents TextPeachCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelPCol As System.Windows.Forms.Label
	Public WithEvents TextGrayCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelGrayCol As System.Windows.Forms.Label
	Public WithEvents TextRCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelRCol As System.Windows.Forms.Label
	Public WithEvents TextBCol As System.Windows.Forms.TextBox
	Friend WithEvents LabelBCol As System.Windows.Forms.Label
	Friend WithEvents CheckCyan As System.Windows.Forms.CheckBox
	Friend WithEvents CheckMagenta As System.Windows.Forms.CheckBox
	Friend WithEvents CheckPeach As System.Windows.Forms.CheckBox
	Friend WithEvents CheckGray As System.Windows.Forms.CheckBox
	Friend WithEvents CheckRedCircle As System.Windows.Forms.CheckBox
	Friend WithEvents CheckBlueCircle As System.Windows.Forms.CheckBox
	Friend WithEvents OKButton As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Friend WithEvents btnHelp As System.Windows.Forms.Button
#End Region
End Class
