<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReplace
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdReplacePerm As System.Windows.Forms.Button
	Public WithEvents chkWholeWord As System.Windows.Forms.CheckBox
	Public WithEvents cmdTop As System.Windows.Forms.Button
	Public WithEvents comboDirection As System.Windows.Forms.ComboBox
	Public WithEvents chkCase As System.Windows.Forms.CheckBox
	Public WithEvents txtReplace As System.Windows.Forms.TextBox
	Public WithEvents txtSearch As System.Windows.Forms.TextBox
	Public WithEvents cmdReplaceAll As System.Windows.Forms.Button
	Public WithEvents cmdReplace As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdFindNext As System.Windows.Forms.Button
	Public WithEvents lblInterrupt As System.Windows.Forms.Label
	Public WithEvents lblDirection As System.Windows.Forms.Label
	Public WithEvents lblReplace As System.Windows.Forms.Label
	Public WithEvents lblSearch As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReplace))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdReplacePerm = New System.Windows.Forms.Button()
        Me.chkWholeWord = New System.Windows.Forms.CheckBox()
        Me.cmdTop = New System.Windows.Forms.Button()
        Me.comboDirection = New System.Windows.Forms.ComboBox()
        Me.chkCase = New System.Windows.Forms.CheckBox()
        Me.txtReplace = New System.Windows.Forms.TextBox()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.cmdReplaceAll = New System.Windows.Forms.Button()
        Me.cmdReplace = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdFindNext = New System.Windows.Forms.Button()
        Me.lblInterrupt = New System.Windows.Forms.Label()
        Me.lblDirection = New System.Windows.Forms.Label()
        Me.lblReplace = New System.Windows.Forms.Label()
        Me.lblSearch = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(232, 296)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(145, 30)
        Me.cmdHelp.TabIndex = 14
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdReplacePerm
        '
        Me.cmdReplacePerm.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReplacePerm.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplacePerm.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplacePerm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplacePerm.Location = New System.Drawing.Point(232, 264)
        Me.cmdReplacePerm.Name = "cmdReplacePerm"
        Me.cmdReplacePerm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReplacePerm.Size = New System.Drawing.Size(145, 30)
        Me.cmdReplacePerm.TabIndex = 13
        Me.cmdReplacePerm.Text = "Replace &Permanently"
        Me.cmdReplacePerm.UseVisualStyleBackColor = False
        '
        'chkWholeWord
        '
        Me.chkWholeWord.BackColor = System.Drawing.SystemColors.Control
        Me.chkWholeWord.Checked = True
        Me.chkWholeWord.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkWholeWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkWholeWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkWholeWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkWholeWord.Location = New System.Drawing.Point(24, 134)
        Me.chkWholeWord.Name = "chkWholeWord"
        Me.chkWholeWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkWholeWord.Size = New System.Drawing.Size(201, 17)
        Me.chkWholeWord.TabIndex = 5
        Me.chkWholeWord.Text = "&Match Whole Word"
        Me.chkWholeWord.UseVisualStyleBackColor = False
        '
        'cmdTop
        '
        Me.cmdTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTop.Location = New System.Drawing.Point(232, 104)
        Me.cmdTop.Name = "cmdTop"
        Me.cmdTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTop.Size = New System.Drawing.Size(145, 30)
        Me.cmdTop.TabIndex = 8
        Me.cmdTop.Text = "Start at &Top"
        Me.cmdTop.UseVisualStyleBackColor = False
        '
        'comboDirection
        '
        Me.comboDirection.BackColor = System.Drawing.SystemColors.Window
        Me.comboDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDirection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDirection.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboDirection.Location = New System.Drawing.Point(88, 160)
        Me.comboDirection.Name = "comboDirection"
        Me.comboDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboDirection.Size = New System.Drawing.Size(121, 22)
        Me.comboDirection.TabIndex = 7
        '
        'chkCase
        '
        Me.chkCase.BackColor = System.Drawing.SystemColors.Control
        Me.chkCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkCase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCase.Location = New System.Drawing.Point(24, 108)
        Me.chkCase.Name = "chkCase"
        Me.chkCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkCase.Size = New System.Drawing.Size(201, 17)
        Me.chkCase.TabIndex = 4
        Me.chkCase.Text = "Case Sensiti&ve"
        Me.chkCase.UseVisualStyleBackColor = False
        '
        'txtReplace
        '
        Me.txtReplace.AcceptsReturn = True
        Me.txtReplace.BackColor = System.Drawing.SystemColors.Window
        Me.txtReplace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtReplace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReplace.Location = New System.Drawing.Point(8, 71)
        Me.txtReplace.MaxLength = 0
        Me.txtReplace.Name = "txtReplace"
        Me.txtReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReplace.Size = New System.Drawing.Size(369, 20)
        Me.txtReplace.TabIndex = 3
        '
        'txtSearch
        '
        Me.txtSearch.AcceptsReturn = True
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSearch.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSearch.Location = New System.Drawing.Point(8, 24)
        Me.txtSearch.MaxLength = 0
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSearch.Size = New System.Drawing.Size(369, 20)
        Me.txtSearch.TabIndex = 1
        '
        'cmdReplaceAll
        '
        Me.cmdReplaceAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReplaceAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplaceAll.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplaceAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplaceAll.Location = New System.Drawing.Point(232, 232)
        Me.cmdReplaceAll.Name = "cmdReplaceAll"
        Me.cmdReplaceAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReplaceAll.Size = New System.Drawing.Size(145, 30)
        Me.cmdReplaceAll.TabIndex = 12
        Me.cmdReplaceAll.Text = "Replace &All"
        Me.cmdReplaceAll.UseVisualStyleBackColor = False
        '
        'cmdReplace
        '
        Me.cmdReplace.BackColor = System.Drawing.SystemColors.Control
        Me.cmdReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdReplace.Location = New System.Drawing.Point(232, 200)
        Me.cmdReplace.Name = "cmdReplace"
        Me.cmdReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdReplace.Size = New System.Drawing.Size(145, 30)
        Me.cmdReplace.TabIndex = 11
        Me.cmdReplace.Text = "&Replace"
        Me.cmdReplace.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(232, 168)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(145, 30)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdFindNext
        '
        Me.cmdFindNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNext.Location = New System.Drawing.Point(232, 136)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindNext.Size = New System.Drawing.Size(145, 30)
        Me.cmdFindNext.TabIndex = 9
        Me.cmdFindNext.Text = "Find &Next"
        Me.cmdFindNext.UseVisualStyleBackColor = False
        '
        'lblInterrupt
        '
        Me.lblInterrupt.BackColor = System.Drawing.SystemColors.Control
        Me.lblInterrupt.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblInterrupt.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInterrupt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInterrupt.Location = New System.Drawing.Point(32, 196)
        Me.lblInterrupt.Name = "lblInterrupt"
        Me.lblInterrupt.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblInterrupt.Size = New System.Drawing.Size(185, 49)
        Me.lblInterrupt.TabIndex = 15
        Me.lblInterrupt.Text = "Use Cancel button or ESC key to interrupt search."
        Me.lblInterrupt.Visible = False
        '
        'lblDirection
        '
        Me.lblDirection.BackColor = System.Drawing.SystemColors.Control
        Me.lblDirection.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDirection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDirection.Location = New System.Drawing.Point(0, 163)
        Me.lblDirection.Name = "lblDirection"
        Me.lblDirection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDirection.Size = New System.Drawing.Size(83, 17)
        Me.lblDirection.TabIndex = 6
        Me.lblDirection.Text = "&Search:"
        Me.lblDirection.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblReplace
        '
        Me.lblReplace.BackColor = System.Drawing.SystemColors.Control
        Me.lblReplace.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblReplace.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblReplace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblReplace.Location = New System.Drawing.Point(8, 51)
        Me.lblReplace.Name = "lblReplace"
        Me.lblReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblReplace.Size = New System.Drawing.Size(321, 17)
        Me.lblReplace.TabIndex = 2
        Me.lblReplace.Text = "Replace &With:"
        '
        'lblSearch
        '
        Me.lblSearch.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearch.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearch.Location = New System.Drawing.Point(8, 4)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearch.Size = New System.Drawing.Size(297, 17)
        Me.lblSearch.TabIndex = 0
        Me.lblSearch.Text = "&Find:"
        '
        'frmReplace
        '
        Me.AcceptButton = Me.cmdFindNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(386, 334)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdReplacePerm)
        Me.Controls.Add(Me.chkWholeWord)
        Me.Controls.Add(Me.cmdTop)
        Me.Controls.Add(Me.comboDirection)
        Me.Controls.Add(Me.chkCase)
        Me.Controls.Add(Me.txtReplace)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.cmdReplaceAll)
        Me.Controls.Add(Me.cmdReplace)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdFindNext)
        Me.Controls.Add(Me.lblInterrupt)
        Me.Controls.Add(Me.lblDirection)
        Me.Controls.Add(Me.lblReplace)
        Me.Controls.Add(Me.lblSearch)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(193, 164)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmReplace"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Replace"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
