<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileJoin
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
	Public WithEvents cmdBrowseTo As System.Windows.Forms.Button
    Public WithEvents txtFileTo As System.Windows.Forms.TextBox
	Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdJoin As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents NoWarningCheckBox As System.Windows.Forms.CheckBox
    Public WithEvents txtFileFrom As System.Windows.Forms.TextBox
	Public WithEvents cmdBrowseFrom As System.Windows.Forms.Button
	Public WithEvents lblFileTo As System.Windows.Forms.Label
	Public WithEvents lblInstruction As System.Windows.Forms.Label
	Public WithEvents lblFileFom As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileJoin))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdBrowseTo = New System.Windows.Forms.Button()
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.cmdJoin = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdBrowseFrom = New System.Windows.Forms.Button()
		Me.txtFileTo = New System.Windows.Forms.TextBox()
		Me.NoWarningCheckBox = New System.Windows.Forms.CheckBox()
		Me.txtFileFrom = New System.Windows.Forms.TextBox()
		Me.lblFileTo = New System.Windows.Forms.Label()
		Me.lblInstruction = New System.Windows.Forms.Label()
		Me.lblFileFom = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdBrowseTo
		'
		Me.cmdBrowseTo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseTo.Location = New System.Drawing.Point(274, 16)
		Me.cmdBrowseTo.Name = "cmdBrowseTo"
		Me.cmdBrowseTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseTo.Size = New System.Drawing.Size(177, 25)
		Me.cmdBrowseTo.TabIndex = 2
		Me.cmdBrowseTo.Text = "B&rowse for File 1..."
		Me.ToolTip1.SetToolTip(Me.cmdBrowseTo, "Browse for the destination file.")
		Me.cmdBrowseTo.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(320, 128)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(105, 33)
		Me.cmdHelp.TabIndex = 9
		Me.cmdHelp.Text = "&Help"
		Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdJoin
		'
		Me.cmdJoin.BackColor = System.Drawing.SystemColors.Control
		Me.cmdJoin.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdJoin.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdJoin.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdJoin.Location = New System.Drawing.Point(40, 128)
		Me.cmdJoin.Name = "cmdJoin"
		Me.cmdJoin.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdJoin.Size = New System.Drawing.Size(105, 33)
		Me.cmdJoin.TabIndex = 7
		Me.cmdJoin.Text = "&Join"
		Me.ToolTip1.SetToolTip(Me.cmdJoin, "Join File 1 to File 2.")
		Me.cmdJoin.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(176, 128)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(105, 33)
		Me.cmdCancel.TabIndex = 8
		Me.cmdCancel.Text = "&Cancel"
		Me.ToolTip1.SetToolTip(Me.cmdCancel, "Exit dialog")
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdBrowseFrom
		'
		Me.cmdBrowseFrom.BackColor = System.Drawing.SystemColors.Control
		Me.cmdBrowseFrom.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdBrowseFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdBrowseFrom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdBrowseFrom.Location = New System.Drawing.Point(274, 55)
		Me.cmdBrowseFrom.Name = "cmdBrowseFrom"
		Me.cmdBrowseFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdBrowseFrom.Size = New System.Drawing.Size(177, 25)
		Me.cmdBrowseFrom.TabIndex = 5
		Me.cmdBrowseFrom.Text = "&Browse for File 2..."
		Me.ToolTip1.SetToolTip(Me.cmdBrowseFrom, "Browse for the source file.")
		Me.cmdBrowseFrom.UseVisualStyleBackColor = True
		'
		'txtFileTo
		'
		Me.txtFileTo.AcceptsReturn = True
		Me.txtFileTo.BackColor = System.Drawing.SystemColors.Window
		Me.txtFileTo.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFileTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFileTo.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFileTo.Location = New System.Drawing.Point(70, 16)
		Me.txtFileTo.MaxLength = 0
		Me.txtFileTo.Name = "txtFileTo"
		Me.txtFileTo.ReadOnly = True
		Me.txtFileTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFileTo.Size = New System.Drawing.Size(193, 20)
		Me.txtFileTo.TabIndex = 1
		Me.txtFileTo.TabStop = False
		'
		'NoWarningCheckBox
		'
		Me.NoWarningCheckBox.BackColor = System.Drawing.SystemColors.Control
		Me.NoWarningCheckBox.Cursor = System.Windows.Forms.Cursors.Default
		Me.NoWarningCheckBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.NoWarningCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
		Me.NoWarningCheckBox.Location = New System.Drawing.Point(56, 168)
		Me.NoWarningCheckBox.Name = "NoWarningCheckBox"
		Me.NoWarningCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.NoWarningCheckBox.Size = New System.Drawing.Size(413, 29)
		Me.NoWarningCheckBox.TabIndex = 10
		Me.NoWarningCheckBox.Text = "Do not show warning message."
		Me.NoWarningCheckBox.UseVisualStyleBackColor = True
		'
		'txtFileFrom
		'
		Me.txtFileFrom.AcceptsReturn = True
		Me.txtFileFrom.BackColor = System.Drawing.SystemColors.Window
		Me.txtFileFrom.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtFileFrom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtFileFrom.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtFileFrom.Location = New System.Drawing.Point(70, 55)
		Me.txtFileFrom.MaxLength = 0
		Me.txtFileFrom.Name = "txtFileFrom"
		Me.txtFileFrom.ReadOnly = True
		Me.txtFileFrom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtFileFrom.Size = New System.Drawing.Size(193, 20)
		Me.txtFileFrom.TabIndex = 4
		Me.txtFileFrom.TabStop = False
		'
		'lblFileTo
		'
		Me.lblFileTo.BackColor = System.Drawing.SystemColors.Control
		Me.lblFileTo.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFileTo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFileTo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFileTo.Location = New System.Drawing.Point(2, 16)
		Me.lblFileTo.Name = "lblFileTo"
		Me.lblFileTo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFileTo.Size = New System.Drawing.Size(65, 25)
		Me.lblFileTo.TabIndex = 0
		Me.lblFileTo.Text = "File &1:"
		Me.lblFileTo.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'lblInstruction
		'
		Me.lblInstruction.BackColor = System.Drawing.SystemColors.Control
		Me.lblInstruction.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblInstruction.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblInstruction.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblInstruction.Location = New System.Drawing.Point(0, 96)
		Me.lblInstruction.Name = "lblInstruction"
		Me.lblInstruction.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblInstruction.Size = New System.Drawing.Size(473, 17)
		Me.lblInstruction.TabIndex = 6
		Me.lblInstruction.Text = "File 2 will be joined to the end of File 1 with the results in File 1."
		Me.lblInstruction.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblFileFom
		'
		Me.lblFileFom.BackColor = System.Drawing.SystemColors.Control
		Me.lblFileFom.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblFileFom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblFileFom.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblFileFom.Location = New System.Drawing.Point(2, 54)
		Me.lblFileFom.Name = "lblFileFom"
		Me.lblFileFom.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblFileFom.Size = New System.Drawing.Size(65, 25)
		Me.lblFileFom.TabIndex = 3
		Me.lblFileFom.Text = "File &2:"
		Me.lblFileFom.TextAlign = System.Drawing.ContentAlignment.TopRight
		'
		'frmFileJoin
		'
		Me.AcceptButton = Me.cmdJoin
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(474, 200)
		Me.Controls.Add(Me.cmdBrowseTo)
		Me.Controls.Add(Me.txtFileTo)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdJoin)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.NoWarningCheckBox)
		Me.Controls.Add(Me.txtFileFrom)
		Me.Controls.Add(Me.cmdBrowseFrom)
		Me.Controls.Add(Me.lblFileTo)
		Me.Controls.Add(Me.lblInstruction)
		Me.Controls.Add(Me.lblFileFom)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmFileJoin"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "File Join"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region
End Class
