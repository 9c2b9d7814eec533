<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOnlStatus
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
	Public WithEvents cmdResearch As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents lvwItems As System.Windows.Forms.ListView
	Public WithEvents txtStatus As System.Windows.Forms.TextBox
	Public WithEvents lblItems As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOnlStatus))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.cmdHelp = New System.Windows.Forms.Button()
		Me.cmdResearch = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.lvwItems = New System.Windows.Forms.ListView()
		Me.txtStatus = New System.Windows.Forms.TextBox()
		Me.lblItems = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'cmdHelp
		'
		Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
		Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdHelp.Location = New System.Drawing.Point(428, 264)
		Me.cmdHelp.Name = "cmdHelp"
		Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdHelp.Size = New System.Drawing.Size(121, 33)
		Me.cmdHelp.TabIndex = 6
		Me.cmdHelp.Text = "&Help"
		Me.cmdHelp.UseVisualStyleBackColor = True
		'
		'cmdResearch
		'
		Me.cmdResearch.BackColor = System.Drawing.SystemColors.Control
		Me.cmdResearch.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdResearch.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdResearch.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdResearch.Location = New System.Drawing.Point(156, 264)
		Me.cmdResearch.Name = "cmdResearch"
		Me.cmdResearch.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdResearch.Size = New System.Drawing.Size(121, 33)
		Me.cmdResearch.TabIndex = 4
		Me.cmdResearch.Text = "Search &Again"
		Me.cmdResearch.UseVisualStyleBackColor = True
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(292, 264)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(121, 33)
		Me.cmdCancel.TabIndex = 5
		Me.cmdCancel.Text = "&Cancel"
		Me.cmdCancel.UseVisualStyleBackColor = True
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(20, 264)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(121, 33)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "&OK"
		Me.cmdOK.UseVisualStyleBackColor = True
		'
		'lvwItems
		'
		Me.lvwItems.BackColor = System.Drawing.SystemColors.Window
		Me.lvwItems.CheckBoxes = True
		Me.lvwItems.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lvwItems.ForeColor = System.Drawing.SystemColors.WindowText
		Me.lvwItems.LabelEdit = True
		Me.lvwItems.Location = New System.Drawing.Point(8, 72)
		Me.lvwItems.Name = "lvwItems"
		Me.lvwItems.Size = New System.Drawing.Size(553, 177)
		Me.lvwItems.TabIndex = 2
		Me.lvwItems.UseCompatibleStateImageBehavior = False
		Me.lvwItems.View = System.Windows.Forms.View.Details
		'
		'txtStatus
		'
		Me.txtStatus.AcceptsReturn = True
		Me.txtStatus.BackColor = System.Drawing.SystemColors.Window
		Me.txtStatus.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStatus.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtStatus.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStatus.Location = New System.Drawing.Point(8, 16)
		Me.txtStatus.MaxLength = 0
		Me.txtStatus.Multiline = True
		Me.txtStatus.Name = "txtStatus"
		Me.txtStatus.ReadOnly = True
		Me.txtStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStatus.Size = New System.Drawing.Size(553, 25)
		Me.txtStatus.TabIndex = 0
		Me.txtStatus.TabStop = False
		'
		'lblItems
		'
		Me.lblItems.BackColor = System.Drawing.SystemColors.Control
		Me.lblItems.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblItems.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblItems.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblItems.Location = New System.Drawing.Point(8, 56)
		Me.lblItems.Name = "lblItems"
		Me.lblItems.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblItems.Size = New System.Drawing.Size(537, 17)
		Me.lblItems.TabIndex = 1
		Me.lblItems.Text = "&Items available for Download"
		'
		'frmOnlStatus
		'
		Me.AcceptButton = Me.cmdOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(569, 304)
		Me.Controls.Add(Me.cmdHelp)
		Me.Controls.Add(Me.cmdResearch)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.lvwItems)
		Me.Controls.Add(Me.txtStatus)
		Me.Controls.Add(Me.lblItems)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 29)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmOnlStatus"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Download Status"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

End Class
