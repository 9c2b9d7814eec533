<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRankSpell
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
	Public WithEvents moreButton As System.Windows.Forms.Button
	Public WithEvents DoneButton As System.Windows.Forms.Button
	Public WithEvents ClearButton As System.Windows.Forms.Button
	Public WithEvents cmdContext As System.Windows.Forms.Button
	Public WithEvents TextOrig As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents ChangeAllButton As System.Windows.Forms.Button
	Public WithEvents SkipAllButton As System.Windows.Forms.Button
	Public WithEvents AddButton As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdApply As System.Windows.Forms.Button
	Public WithEvents ReplaceList As System.Windows.Forms.ListBox
	Public WithEvents ReadButton As System.Windows.Forms.Button
	Public WithEvents TextReplace As System.Windows.Forms.TextBox
	Public WithEvents tmrStats As System.Windows.Forms.Timer
	Public WithEvents _lvMisspellings_ColumnHeader_1 As System.Windows.Forms.ColumnHeader
	Public WithEvents _lvMisspellings_ColumnHeader_2 As System.Windows.Forms.ColumnHeader
	Public WithEvents _lvMisspellings_ColumnHeader_3 As System.Windows.Forms.ColumnHeader
	Public WithEvents _lvMisspellings_ColumnHeader_4 As System.Windows.Forms.ColumnHeader
	Public WithEvents lvMisspellings As System.Windows.Forms.ListView
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents lblStatus As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRankSpell))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.moreButton = New System.Windows.Forms.Button
		Me.DoneButton = New System.Windows.Forms.Button
		Me.ClearButton = New System.Windows.Forms.Button
		Me.cmdContext = New System.Windows.Forms.Button
		Me.TextOrig = New System.Windows.Forms.TextBox
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.ChangeAllButton = New System.Windows.Forms.Button
		Me.SkipAllButton = New System.Windows.Forms.Button
		Me.AddButton = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.cmdApply = New System.Windows.Forms.Button
		Me.ReplaceList = New System.Windows.Forms.ListBox
		Me.ReadButton = New System.Windows.Forms.Button
		Me.TextReplace = New System.Windows.Forms.TextBox
		Me.tmrStats = New System.Windows.Forms.Timer(Me.components)
		Me.lvMisspellings = New System.Windows.Forms.ListView
		Me._lvMisspellings_ColumnHeader_1 = New System.Windows.Forms.ColumnHeader
		Me._lvMisspellings_ColumnHeader_2 = New System.Windows.Forms.ColumnHeader
		Me._lvMisspellings_ColumnHeader_3 = New System.Windows.Forms.ColumnHeader
		Me._lvMisspellings_ColumnHeader_4 = New System.Windows.Forms.ColumnHeader
		Me.Label2 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.Label4 = New System.Windows.Forms.Label
		Me.lblStatus = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		'
		'moreButton
		'
		Me.moreButton.BackColor = System.Drawing.SystemColors.Control
		Me.moreButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.moreButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.moreButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.moreButton.Location = New System.Drawing.Point(48, 368)
		Me.moreButton.Name = "moreButton"
		Me.moreButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.moreButton.Size = New System.Drawing.Size(127, 49)
		Me.moreButton.TabIndex = 16
		Me.moreButton.Text = "&More Suggestions"
		Me.ToolTip1.SetToolTip(Me.moreButton, "Show more suggestions")
		Me.moreButton.UseVisualStyleBackColor = True
		'
		'DoneButton
		'
		Me.DoneButton.BackColor = System.Drawing.SystemColors.Control
		Me.DoneButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoneButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DoneButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.DoneButton.Location = New System.Drawing.Point(48, 456)
		Me.DoneButton.Name = "DoneButton"
		Me.DoneButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DoneButton.Size = New System.Drawing.Size(127, 24)
		Me.DoneButton.TabIndex = 15
		Me.DoneButton.Text = "&OK"
		Me.ToolTip1.SetToolTip(Me.DoneButton, "Apply actions and exit ranked spelling.")
		Me.DoneButton.UseVisualStyleBackColor = True
		'
		'ClearButton
		'
		Me.ClearButton.BackColor = System.Drawing.SystemColors.Control
		Me.ClearButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ClearButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ClearButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ClearButton.Location = New System.Drawing.Point(534, 392)
		Me.ClearButton.Name = "ClearButton"
		Me.ClearButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ClearButton.Size = New System.Drawing.Size(115, 25)
		Me.ClearButton.TabIndex = 10
		Me.ClearButton.Text = "Clea&r Action"
		Me.ToolTip1.SetToolTip(Me.ClearButton, "Clear the specified action for the word.")
		Me.ClearButton.UseVisualStyleBackColor = True
		'
		'cmdContext
		'
		Me.cmdContext.BackColor = System.Drawing.SystemColors.Control
		Me.cmdContext.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdContext.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdContext.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdContext.Location = New System.Drawing.Point(534, 264)
		Me.cmdContext.Name = "cmdContext"
		Me.cmdContext.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdContext.Size = New System.Drawing.Size(115, 26)
		Me.cmdContext.TabIndex = 3
		Me.cmdContext.Text = "Co&ntext"
		Me.ToolTip1.SetToolTip(Me.cmdContext, "Go to the next occurrence of the word.")
		Me.cmdContext.UseVisualStyleBackColor = True
		'
		'TextOrig
		'
		Me.TextOrig.AcceptsReturn = True
		Me.TextOrig.BackColor = System.Drawing.SystemColors.Window
		Me.TextOrig.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextOrig.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextOrig.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextOrig.Location = New System.Drawing.Point(233, 261)
		Me.TextOrig.MaxLength = 0
		Me.TextOrig.Name = "TextOrig"
		Me.TextOrig.ReadOnly = True
		Me.TextOrig.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextOrig.Size = New System.Drawing.Size(214, 22)
		Me.TextOrig.TabIndex = 2
		Me.ToolTip1.SetToolTip(Me.TextOrig, "Misspelled word")
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(308, 455)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(139, 25)
		Me.cmdCancel.TabIndex = 12
		Me.cmdCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdCancel, "Cancel and exit ranked spelling.")
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'ChangeAllButton
		'
		Me.ChangeAllButton.BackColor = System.Drawing.SystemColors.Control
		Me.ChangeAllButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ChangeAllButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ChangeAllButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ChangeAllButton.Location = New System.Drawing.Point(534, 296)
		Me.ChangeAllButton.Name = "ChangeAllButton"
		Me.ChangeAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ChangeAllButton.Size = New System.Drawing.Size(115, 25)
		Me.ChangeAllButton.TabIndex = 7
		Me.ChangeAllButton.Text = "Change A&ll"
		Me.ToolTip1.SetToolTip(Me.ChangeAllButton, "Change all occurrences of misspelled word and continue checking")
		Me.ChangeAllButton.UseVisualStyleBackColor = True
		'
		'SkipAllButton
		'
		Me.SkipAllButton.BackColor = System.Drawing.SystemColors.Control
		Me.SkipAllButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.SkipAllButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SkipAllButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SkipAllButton.Location = New System.Drawing.Point(534, 328)
		Me.SkipAllButton.Name = "SkipAllButton"
		Me.SkipAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SkipAllButton.Size = New System.Drawing.Size(115, 26)
		Me.SkipAllButton.TabIndex = 8
		Me.SkipAllButton.Text = "S&kip All"
		Me.ToolTip1.SetToolTip(Me.SkipAllButton, "Skip this word, but don't add to spelling dictionary.")
		Me.SkipAllButton.UseVisualStyleBackColor = True
		'
		'AddButton
		'
		Me.AddButton.BackColor = System.Drawing.SystemColors.Control
		Me.AddButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.AddButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.AddButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.AddButton.Location = New System.Drawing.Point(534, 360)
		Me.AddButton.Name = "AddButton"
		Me.AddButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.AddButton.Size = New System.Drawing.Size(115, 25)
		Me.AddButton.TabIndex = 9
		Me.AddButton.Text = "&Add"
		Me.ToolTip1.SetToolTip(Me.AddButton, "Add the word to your private spelling dictionary")
		Me.AddButton.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(534, 424)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(115, 25)
		Me.cmdHelp.TabIndex = 11
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdApply
		'
		Me.cmdApply.BackColor = System.Drawing.SystemColors.Control
		Me.cmdApply.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdApply.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdApply.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdApply.Location = New System.Drawing.Point(534, 455)
		Me.cmdApply.Name = "cmdApply"
		Me.cmdApply.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdApply.Size = New System.Drawing.Size(115, 26)
		Me.cmdApply.TabIndex = 13
		Me.cmdApply.Text = "A&pply"
		Me.ToolTip1.SetToolTip(Me.cmdApply, "Apply actions.")
		Me.cmdApply.UseVisualStyleBackColor = True
		'
		'ReplaceList
		'
		Me.ReplaceList.BackColor = System.Drawing.SystemColors.Window
		Me.ReplaceList.Cursor = System.Windows.Forms.Cursors.Default
		Me.ReplaceList.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ReplaceList.ForeColor = System.Drawing.SystemColors.WindowText
		Me.ReplaceList.ItemHeight = 16
		Me.ReplaceList.Location = New System.Drawing.Point(233, 333)
		Me.ReplaceList.Name = "ReplaceList"
		Me.ReplaceList.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ReplaceList.Size = New System.Drawing.Size(214, 52)
		Me.ReplaceList.TabIndex = 5
		Me.ToolTip1.SetToolTip(Me.ReplaceList, "List of suggested replacements")
		'
		'ReadButton
		'
		Me.ReadButton.BackColor = System.Drawing.SystemColors.Control
		Me.ReadButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.ReadButton.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.ReadButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ReadButton.Location = New System.Drawing.Point(308, 413)
		Me.ReadButton.Name = "ReadButton"
		Me.ReadButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ReadButton.Size = New System.Drawing.Size(139, 24)
		Me.ReadButton.TabIndex = 6
		Me.ReadButton.Text = "&Read"
		Me.ToolTip1.SetToolTip(Me.ReadButton, "Read the replacement word")
		Me.ReadButton.UseVisualStyleBackColor = True
		'
		'TextReplace
		'
		Me.TextReplace.AcceptsReturn = True
		Me.TextReplace.BackColor = System.Drawing.SystemColors.Window
		Me.TextReplace.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.TextReplace.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TextReplace.ForeColor = System.Drawing.SystemColors.WindowText
		Me.TextReplace.Location = New System.Drawing.Point(233, 293)
		Me.TextReplace.MaxLength = 0
		Me.TextReplace.Name = "TextReplace"
		Me.TextReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TextReplace.Size = New System.Drawing.Size(214, 22)
		Me.TextReplace.TabIndex = 4
		Me.ToolTip1.SetToolTip(Me.TextReplace, "Replacement word")
		'
		'tmrStats
		'
		Me.tmrStats.Interval = 10
		'
		'lvMisspellings
		'
		Me.lvMisspellings.BackColor = System.Drawing.SystemColors.Window
		Me.lvMisspellings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me._lvMisspellings_ColumnHeader_1, Me._lvMisspellings_ColumnHeader_2, Me._lvMisspellings_ColumnHeader_3, Me._lvMisspellings_ColumnHeader_4})
		Me.lvMisspellings.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvMisspellings.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvMisspellings.FullRowSelect = True
		Me.lvMisspellings.HideSelection = False
		Me.lvMisspellings.Location = New System.Drawing.Point(12, 52)
		Me.lvMisspellings.MultiSelect = False
		Me.lvMisspellings.Name = "lvMisspellings"
		Me.lvMisspellings.Size = New System.Drawing.Size(637, 191)
		Me.lvMisspellings.TabIndex = 1
		Me.lvMisspellings.UseCompatibleStateImageBehavior = False
		Me.lvMisspellings.View = System.Windows.Forms.View.Details
		'
		'_lvMisspellings_ColumnHeader_1
		'
		Me._lvMisspellings_ColumnHeader_1.Text = "Word"
		Me._lvMisspellings_ColumnHeader_1.Width = 170
		'
		'_lvMisspellings_ColumnHeader_2
		'
		Me._lvMisspellings_ColumnHeader_2.Text = "Occurrence"
		Me._lvMisspellings_ColumnHeader_2.Width = 170
		'
		'_lvMisspellings_ColumnHeader_3
		'
		Me._lvMisspellings_ColumnHeader_3.Text = "Action"
		Me._lvMisspellings_ColumnHeader_3.Width = 170
		'
		'_lvMisspellings_ColumnHeader_4
		'
		Me._lvMisspellings_ColumnHeader_4.Text = "Change To"
		Me._lvMisspellings_ColumnHeader_4.Width = 170
		'
		'Label2
		'
		Me.Label2.BackColor = System.Drawing.SystemColors.Control
		Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label2.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label2.Location = New System.Drawing.Point(8, 296)
		Me.Label2.Name = "Label2"
		Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label2.Size = New System.Drawing.Size(167, 25)
		Me.Label2.TabIndex = 19
		Me.Label2.Text = "Change &To"
		Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label3
		'
		Me.Label3.BackColor = System.Drawing.SystemColors.Control
		Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label3.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label3.Location = New System.Drawing.Point(8, 332)
		Me.Label3.Name = "Label3"
		Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label3.Size = New System.Drawing.Size(167, 22)
		Me.Label3.TabIndex = 18
		Me.Label3.Text = "S&uggestions"
		Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'Label4
		'
		Me.Label4.BackColor = System.Drawing.SystemColors.Control
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label4.Location = New System.Drawing.Point(8, 264)
		Me.Label4.Name = "Label4"
		Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label4.Size = New System.Drawing.Size(167, 23)
		Me.Label4.TabIndex = 17
		Me.Label4.Text = "Current &Word"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblStatus
		'
		Me.lblStatus.BackColor = System.Drawing.SystemColors.Control
		Me.lblStatus.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblStatus.Font = New System.Drawing.Font("Arial", 9.6!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblStatus.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblStatus.Location = New System.Drawing.Point(8, 16)
		Me.lblStatus.Name = "lblStatus"
		Me.lblStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblStatus.Size = New System.Drawing.Size(393, 33)
		Me.lblStatus.TabIndex = 0
		Me.lblStatus.Text = "status message"
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(24, 80)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(1, 41)
		Me.Label1.TabIndex = 14
		Me.Label1.Text = "Label1"
		'
		'frmRankSpell
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(700, 508)
		Me.Controls.Add(Me.moreButton)
		Me.Controls.Add(Me.DoneButton)
		Me.Controls.Add(Me.ClearButton)
		Me.Controls.Add(Me.cmdContext)
		Me.Controls.Add(Me.TextOrig)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.ChangeAllButton)
		Me.Controls.Add(Me.SkipAllButton)
		Me.Controls.Add(Me.AddButton)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdApply)
		Me.Controls.Add(Me.ReplaceList)
		Me.Controls.Add(Me.ReadButton)
		Me.Controls.Add(Me.TextReplace)
		Me.Controls.Add(Me.lvMisspellings)
		Me.Controls.Add(Me.Label2)
		Me.Controls.Add(Me.Label3)
		Me.Controls.Add(Me.Label4)
		Me.Controls.Add(Me.lblStatus)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmRankSpell"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.Text = "Ranked Spelling"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
