<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmUserName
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
	Public WithEvents cmdUserNameCancel As System.Windows.Forms.Button
	Public WithEvents cmdUserNameOK As System.Windows.Forms.Button
    Public WithEvents txtUserName As System.Windows.Forms.ComboBox
    Public WithEvents lblUserName As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.cmdUserNameCancel = New System.Windows.Forms.Button
		Me.cmdUserNameOK = New System.Windows.Forms.Button
        Me.txtUserName = New System.Windows.Forms.ComboBox
        Me.lblUserName = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdUserNameCancel
        '
        Me.cmdUserNameCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserNameCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserNameCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdUserNameCancel.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserNameCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserNameCancel.Location = New System.Drawing.Point(167, 180)
        Me.cmdUserNameCancel.Name = "cmdUserNameCancel"
        Me.cmdUserNameCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserNameCancel.Size = New System.Drawing.Size(131, 37)
        Me.cmdUserNameCancel.TabIndex = 3
        Me.cmdUserNameCancel.Text = "&Cancel"
        Me.cmdUserNameCancel.UseVisualStyleBackColor = False
        '
        'cmdUserNameOK
        '
        Me.cmdUserNameOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserNameOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserNameOK.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserNameOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserNameOK.Location = New System.Drawing.Point(40, 181)
        Me.cmdUserNameOK.Name = "cmdUserNameOK"
        Me.cmdUserNameOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserNameOK.Size = New System.Drawing.Size(117, 37)
        Me.cmdUserNameOK.TabIndex = 2
        Me.cmdUserNameOK.Text = "&OK"
        Me.cmdUserNameOK.UseVisualStyleBackColor = False
        '
        'txtUserName
        '
        Me.txtUserName.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtUserName.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUserName.Location = New System.Drawing.Point(16, 133)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUserName.Size = New System.Drawing.Size(313, 29)
        Me.txtUserName.Sorted = True
        Me.txtUserName.TabIndex = 1
        '
        'lblUserName
        '
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Location = New System.Drawing.Point(16, 109)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserName.Size = New System.Drawing.Size(313, 25)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "Username:"
        '
        'frmUserName
        '
        Me.AcceptButton = Me.cmdUserNameOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdUserNameCancel
        Me.ClientSize = New System.Drawing.Size(344, 325)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdUserNameCancel)
        Me.Controls.Add(Me.cmdUserNameOK)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblUserName)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Location = New System.Drawing.Point(186, 176)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmUserName"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome to Welnemex 3000"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
