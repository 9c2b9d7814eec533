<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpelling
	Inherits System.Windows.Forms.Form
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
	Public WithEvents ATX As AxATX45Lib.AxATX45
	Public WithEvents DoneButton As System.Windows.Forms.Button
	Public WithEvents SpellButton As System.Windows.Forms.Button
	Public WithEvents WordBox As System.Windows.Forms.TextBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpelling))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.ATX = New AxATX45Lib.AxATX45
		Me.DoneButton = New System.Windows.Forms.Button
		Me.SpellButton = New System.Windows.Forms.Button
		Me.WordBox = New System.Windows.Forms.TextBox
		CType(Me.ATX, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(205, 100)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
		Me.cmdHelp.TabIndex = 4
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'ATX
		'
		Me.ATX.Location = New System.Drawing.Point(8, 59)
		Me.ATX.Name = "ATX"
		Me.ATX.OcxState = CType(resources.GetObject("ATX.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ATX.Size = New System.Drawing.Size(281, 28)
		Me.ATX.TabIndex = 1
		'
		'DoneButton
		'
		Me.DoneButton.BackColor = System.Drawing.SystemColors.Control
		Me.DoneButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.DoneButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.DoneButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.DoneButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.DoneButton.Location = New System.Drawing.Point(109, 100)
		Me.DoneButton.Name = "DoneButton"
		Me.DoneButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.DoneButton.Size = New System.Drawing.Size(81, 33)
		Me.DoneButton.TabIndex = 3
		Me.DoneButton.Text = "&Done"
		Me.DoneButton.UseVisualStyleBackColor = True
		'
		'SpellButton
		'
		Me.SpellButton.BackColor = System.Drawing.SystemColors.Control
		Me.SpellButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.SpellButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.SpellButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.SpellButton.Location = New System.Drawing.Point(13, 100)
		Me.SpellButton.Name = "SpellButton"
		Me.SpellButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.SpellButton.Size = New System.Drawing.Size(81, 33)
		Me.SpellButton.TabIndex = 2
		Me.SpellButton.Text = "&Spell"
		Me.SpellButton.UseVisualStyleBackColor = True
		'
		'WordBox
		'
		Me.WordBox.AcceptsReturn = True
		Me.WordBox.BackColor = System.Drawing.SystemColors.Window
		Me.WordBox.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.WordBox.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.WordBox.ForeColor = System.Drawing.SystemColors.WindowText
		Me.WordBox.Location = New System.Drawing.Point(8, 16)
		Me.WordBox.MaxLength = 0
		Me.WordBox.Name = "WordBox"
		Me.WordBox.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.WordBox.Size = New System.Drawing.Size(281, 29)
		Me.WordBox.TabIndex = 0
		'
		'frmSpelling
		'
		Me.AcceptButton = Me.SpellButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.DoneButton
		Me.ClientSize = New System.Drawing.Size(298, 150)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.ATX)
		Me.Controls.Add(Me.DoneButton)
		Me.Controls.Add(Me.SpellButton)
		Me.Controls.Add(Me.WordBox)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmSpelling"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Word Spelling"
		CType(Me.ATX, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
