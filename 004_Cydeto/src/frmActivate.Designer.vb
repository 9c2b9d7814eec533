<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmActivate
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdPhone As System.Windows.Forms.Button
	Public WithEvents cmdOnline As System.Windows.Forms.Button
	Public WithEvents lblCancel As System.Windows.Forms.Label
	Public WithEvents lblPhone As System.Windows.Forms.Label
	Public WithEvents lblOnline As System.Windows.Forms.Label
	Public WithEvents lblDirections As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmActivate))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdPhone = New System.Windows.Forms.Button()
        Me.cmdOnline = New System.Windows.Forms.Button()
        Me.lblCancel = New System.Windows.Forms.Label()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.lblDirections = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(188, 209)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(113, 30)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(16, 161)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(113, 30)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdPhone
        '
        Me.cmdPhone.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPhone.Location = New System.Drawing.Point(16, 112)
        Me.cmdPhone.Name = "cmdPhone"
        Me.cmdPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPhone.Size = New System.Drawing.Size(113, 33)
        Me.cmdPhone.TabIndex = 1
        Me.cmdPhone.Text = "&Phone"
        Me.cmdPhone.UseVisualStyleBackColor = False
        '
        'cmdOnline
        '
        Me.cmdOnline.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOnline.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOnline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOnline.Location = New System.Drawing.Point(16, 56)
        Me.cmdOnline.Name = "cmdOnline"
        Me.cmdOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOnline.Size = New System.Drawing.Size(113, 33)
        Me.cmdOnline.TabIndex = 0
        Me.cmdOnline.Text = "&Online"
        Me.cmdOnline.UseVisualStyleBackColor = False
        '
        'lblCancel
        '
        Me.lblCancel.BackColor = System.Drawing.SystemColors.Control
        Me.lblCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCancel.Location = New System.Drawing.Point(144, 161)
        Me.lblCancel.Name = "lblCancel"
        Me.lblCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCancel.Size = New System.Drawing.Size(329, 46)
        Me.lblCancel.TabIndex = 9
        Me.lblCancel.Text = "Choose this option to exit Product Registration without making any changes to you" & _
    "r system."
        '
        'lblPhone
        '
        Me.lblPhone.BackColor = System.Drawing.SystemColors.Control
        Me.lblPhone.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPhone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPhone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPhone.Location = New System.Drawing.Point(144, 112)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPhone.Size = New System.Drawing.Size(329, 49)
        Me.lblPhone.TabIndex = 8
        Me.lblPhone.Text = "Choose this option if you do not have Internet Access."
        '
        'lblOnline
        '
        Me.lblOnline.BackColor = System.Drawing.SystemColors.Control
        Me.lblOnline.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOnline.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOnline.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOnline.Location = New System.Drawing.Point(144, 56)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOnline.Size = New System.Drawing.Size(329, 49)
        Me.lblOnline.TabIndex = 6
        Me.lblOnline.Text = "Choose this option if you have Internet Access.  This is usually the fastest and " & _
    "easiest option."
        '
        'lblDirections
        '
        Me.lblDirections.BackColor = System.Drawing.SystemColors.Control
        Me.lblDirections.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDirections.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDirections.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDirections.Location = New System.Drawing.Point(8, 16)
        Me.lblDirections.Name = "lblDirections"
        Me.lblDirections.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDirections.Size = New System.Drawing.Size(473, 17)
        Me.lblDirections.TabIndex = 5
        Me.lblDirections.Text = "Please choose one of these options to register your copy of Welnemex 3000:"
        Me.lblDirections.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmActivate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 18.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(489, 252)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdPhone)
        Me.Controls.Add(Me.cmdOnline)
        Me.Controls.Add(Me.lblCancel)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.lblDirections)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 29)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivate"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welnemex 3000 Product Registration"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
