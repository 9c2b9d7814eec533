<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFileJoinColumnNotes
#Region "Windows Form Designer generated code "
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents lblFileTo As System.Windows.Forms.Label
	Friend WithEvents txtFileTo As System.Windows.Forms.TextBox
	Friend WithEvents cmdBrowseTo As System.Windows.Forms.Button
	Friend WithEvents lblInstruction As System.Windows.Forms.Label
	Friend WithEvents cmdJoin As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	Friend WithEvents cmdHelp As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFileJoinColumnNotes))
		Me.lblFileTo = New System.Windows.Forms.Label
		Me.txtFileTo = New System.Windows.Forms.TextBox
		Me.cmdBrowseTo = New System.Windows.Forms.Button
		Me.lblInstruction = New System.Windows.Forms.Label
		Me.cmdJoin = New System.Windows.Forms.Button
		Me.cmdCancel = New System.Windows.Forms.Button
		Me.cmdHelp = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'lblFileTo
		'
		Me.lblFileTo.AutoSize = True
		Me.lblFileTo.Location = New System.Drawing.Point(21, 22)
		Me.lblFileTo.Name = "lblFileTo"
		Me.lblFileTo.Size = New System.Drawing.Size(59, 13)
		Me.lblFileTo.TabIndex = 0
		Me.lblFileTo.Text = "&Result File:"
		'
		'txtFileTo
		'
		Me.txtFileTo.Location = New System.Drawing.Point(90, 19)
		Me.txtFileTo.Name = "txtFileTo"
		Me.txtFileTo.Size = New System.Drawing.Size(192, 20)
		Me.txtFileTo.TabIndex = 1
		'
		'cmdBrowseTo
		'
		Me.cmdBrowseTo.Location = New System.Drawing.Point(288, 16)
		Me.cmdBrowseTo.Name = "cmdBrowseTo"
		Me.cmdBrowseTo.Size = New System.Drawing.Size(159, 24)
		Me.cmdBrowseTo.TabIndex = 2
		Me.cmdBrowseTo.Text = "B&rowse for Result File ..."
		Me.cmdBrowseTo.UseVisualStyleBackColor = True
		'
		'lblInstruction
		'
		Me.lblInstruction.AutoSize = True
		Me.lblInstruction.Location = New System.Drawing.Point(21, 59)
		Me.lblInstruction.Name = "lblInstruction"
		Me.lblInstruction.Size = New System.Drawing.Size(350, 13)
		Me.lblInstruction.TabIndex = 5
		Me.lblInstruction.Text = "The opened column notes will be appended to the end of the Result File."
		Me.lblInstruction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		'
		'cmdJoin
		'
		Me.cmdJoin.Location = New System.Drawing.Point(24, 96)
		Me.cmdJoin.Name = "cmdJoin"
		Me.cmdJoin.Size = New System.Drawing.Size(105, 30)
		Me.cmdJoin.TabIndex = 6
		Me.cmdJoin.Text = "&Join"
		Me.cmdJoin.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(187, 96)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(105, 30)
		Me.cmdCancel.TabIndex = 7
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdHelp
		'
		Me.cmdHelp.Location = New System.Drawing.Point(342, 96)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.Size = New System.Drawing.Size(105, 30)
		Me.cmdHelp.TabIndex = 8
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'frmFileJoinColumnNotes
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(472, 157)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdJoin)
		Me.Controls.Add(Me.lblInstruction)
		Me.Controls.Add(Me.cmdBrowseTo)
		Me.Controls.Add(Me.txtFileTo)
		Me.Controls.Add(Me.lblFileTo)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Name = "frmFileJoinColumnNotes"
		Me.ShowInTaskbar = False
		Me.Text = "Join Column Notes Files"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
