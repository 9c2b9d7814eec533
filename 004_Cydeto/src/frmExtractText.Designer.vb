<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExtractText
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
	Public WithEvents CheckTextIncludeNotes As System.Windows.Forms.CheckBox
	Public WithEvents CheckTextIncludeSecondary As System.Windows.Forms.CheckBox
	Public WithEvents CheckTextIncludePrimary As System.Windows.Forms.CheckBox
	Public WithEvents HelpButton_Renamed As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExtractText))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.CheckTextIncludeNotes = New System.Windows.Forms.CheckBox
		Me.CheckTextIncludeSecondary = New System.Windows.Forms.CheckBox
		Me.CheckTextIncludePrimary = New System.Windows.Forms.CheckBox
		Me.HelpButton_Renamed = New System.Windows.Forms.Button
		Me.CancelButton_Renamed = New System.Windows.Forms.Button
		Me.OKButton = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.SuspendLayout()
		Me.CheckTextIncludeNotes.BackColor = System.Drawing.SystemColors.Control
		Me.CheckTextIncludeNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckTextIncludeNotes.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckTextIncludeNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckTextIncludeNotes.Location = New System.Drawing.Point(30, 130)
		Me.CheckTextIncludeNotes.Name = "CheckTextIncludeNotes"
		Me.CheckTextIncludeNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckTextIncludeNotes.Size = New System.Drawing.Size(252, 22)
		Me.CheckTextIncludeNotes.TabIndex = 5
		Me.CheckTextIncludeNotes.Text = "&Text Notes"
		Me.CheckTextIncludeNotes.UseVisualStyleBackColor = False
		Me.CheckTextIncludeSecondary.BackColor = System.Drawing.SystemColors.Control
		Me.CheckTextIncludeSecondary.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckTextIncludeSecondary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckTextIncludeSecondary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckTextIncludeSecondary.Location = New System.Drawing.Point(30, 90)
		Me.CheckTextIncludeSecondary.Name = "CheckTextIncludeSecondary"
		Me.CheckTextIncludeSecondary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckTextIncludeSecondary.Size = New System.Drawing.Size(252, 22)
		Me.CheckTextIncludeSecondary.TabIndex = 4
		Me.CheckTextIncludeSecondary.Text = "&Secondary Text"
		Me.CheckTextIncludeSecondary.UseVisualStyleBackColor = False
		Me.CheckTextIncludePrimary.BackColor = System.Drawing.SystemColors.Control
		Me.CheckTextIncludePrimary.Cursor = System.Windows.Forms.Cursors.Default
		Me.CheckTextIncludePrimary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CheckTextIncludePrimary.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CheckTextIncludePrimary.Location = New System.Drawing.Point(30, 50)
		Me.CheckTextIncludePrimary.Name = "CheckTextIncludePrimary"
		Me.CheckTextIncludePrimary.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CheckTextIncludePrimary.Size = New System.Drawing.Size(252, 22)
		Me.CheckTextIncludePrimary.TabIndex = 3
		Me.CheckTextIncludePrimary.Text = "&Primary Text"
		Me.CheckTextIncludePrimary.UseVisualStyleBackColor = False
		Me.HelpButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.HelpButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.HelpButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.HelpButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.HelpButton_Renamed.Location = New System.Drawing.Point(233, 170)
		Me.HelpButton_Renamed.Name = "HelpButton_Renamed"
		Me.HelpButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.HelpButton_Renamed.Size = New System.Drawing.Size(102, 42)
		Me.HelpButton_Renamed.TabIndex = 2
		Me.HelpButton_Renamed.Text = "&Help"
		Me.HelpButton_Renamed.UseVisualStyleBackColor = False
		Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
		Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
		Me.CancelButton_Renamed.Location = New System.Drawing.Point(123, 170)
		Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
		Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.CancelButton_Renamed.Size = New System.Drawing.Size(102, 42)
		Me.CancelButton_Renamed.TabIndex = 1
		Me.CancelButton_Renamed.Text = "&Cancel"
		Me.CancelButton_Renamed.UseVisualStyleBackColor = False
		Me.OKButton.BackColor = System.Drawing.SystemColors.Control
		Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.OKButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.OKButton.Location = New System.Drawing.Point(13, 170)
		Me.OKButton.Name = "OKButton"
		Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.OKButton.Size = New System.Drawing.Size(102, 42)
		Me.OKButton.TabIndex = 0
		Me.OKButton.Text = "&OK"
		Me.OKButton.UseVisualStyleBackColor = False
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(10, 20)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(282, 32)
		Me.Label1.TabIndex = 6
		Me.Label1.Text = "Extract"
		Me.AcceptButton = Me.OKButton
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.CancelButton_Renamed
		Me.ClientSize = New System.Drawing.Size(347, 230)
		Me.Controls.Add(Me.CheckTextIncludeNotes)
		Me.Controls.Add(Me.CheckTextIncludeSecondary)
		Me.Controls.Add(Me.CheckTextIncludePrimary)
		Me.Controls.Add(Me.HelpButton_Renamed)
		Me.Controls.Add(Me.CancelButton_Renamed)
		Me.Controls.Add(Me.OKButton)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 28)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmExtractText"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Extract Text"
		Me.ResumeLayout(False)
	End Sub
#End Region 
End Class
