<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWebLicLogon
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Public WithEvents cmdUserNameCancel As System.Windows.Forms.Button
	Public WithEvents cmdUserNameOK As System.Windows.Forms.Button
	Public WithEvents lblUserName As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWebLicLogon))
        Me.cmdUserNameCancel = New System.Windows.Forms.Button()
        Me.cmdUserNameOK = New System.Windows.Forms.Button()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblPwd = New System.Windows.Forms.Label()
        Me.txtUserName = New System.Windows.Forms.TextBox()
        Me.txtPwd = New System.Windows.Forms.TextBox()
        Me.lblOptions = New System.Windows.Forms.Label()
        Me.comboOptions = New System.Windows.Forms.ComboBox()
        Me.lblDontHave = New System.Windows.Forms.LinkLabel()
        Me.comboClasses = New System.Windows.Forms.ComboBox()
        Me.comboNames = New System.Windows.Forms.ComboBox()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdUserNameCancel
        '
        Me.cmdUserNameCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserNameCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserNameCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdUserNameCancel.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserNameCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserNameCancel.Location = New System.Drawing.Point(188, 231)
        Me.cmdUserNameCancel.Name = "cmdUserNameCancel"
        Me.cmdUserNameCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserNameCancel.Size = New System.Drawing.Size(88, 37)
        Me.cmdUserNameCancel.TabIndex = 9
        Me.cmdUserNameCancel.Text = "&Cancel"
        Me.cmdUserNameCancel.UseVisualStyleBackColor = True
        '
        'cmdUserNameOK
        '
        Me.cmdUserNameOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdUserNameOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdUserNameOK.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUserNameOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdUserNameOK.Location = New System.Drawing.Point(52, 231)
        Me.cmdUserNameOK.Name = "cmdUserNameOK"
        Me.cmdUserNameOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdUserNameOK.Size = New System.Drawing.Size(88, 37)
        Me.cmdUserNameOK.TabIndex = 8
        Me.cmdUserNameOK.Text = "&OK"
        Me.cmdUserNameOK.UseVisualStyleBackColor = True
        '
        'lblUserName
        '
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUserName.Location = New System.Drawing.Point(16, 18)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserName.Size = New System.Drawing.Size(311, 25)
        Me.lblUserName.TabIndex = 0
        Me.lblUserName.Text = "Username:"
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(350, 373)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 13
        Me.Image1.TabStop = False
        '
        'lblPwd
        '
        Me.lblPwd.BackColor = System.Drawing.Color.Transparent
        Me.lblPwd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPwd.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPwd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPwd.Location = New System.Drawing.Point(16, 91)
        Me.lblPwd.Name = "lblPwd"
        Me.lblPwd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPwd.Size = New System.Drawing.Size(311, 25)
        Me.lblPwd.TabIndex = 3
        Me.lblPwd.Text = "Password:"
        '
        'txtUserName
        '
        Me.txtUserName.Font = New System.Drawing.Font("Times New Roman", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUserName.Location = New System.Drawing.Point(16, 46)
        Me.txtUserName.Name = "txtUserName"
        Me.txtUserName.Size = New System.Drawing.Size(311, 29)
        Me.txtUserName.TabIndex = 1
        '
        'txtPwd
        '
        Me.txtPwd.Font = New System.Drawing.Font("Times New Roman", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPwd.Location = New System.Drawing.Point(16, 119)
        Me.txtPwd.Name = "txtPwd"
        Me.txtPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd.Size = New System.Drawing.Size(311, 29)
        Me.txtPwd.TabIndex = 4
        '
        'lblOptions
        '
        Me.lblOptions.BackColor = System.Drawing.Color.Transparent
        Me.lblOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOptions.Font = New System.Drawing.Font("Times New Roman", 13.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOptions.Location = New System.Drawing.Point(16, 302)
        Me.lblOptions.Name = "lblOptions"
        Me.lblOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOptions.Size = New System.Drawing.Size(313, 25)
        Me.lblOptions.TabIndex = 11
        Me.lblOptions.Text = "Options:"
        '
        'comboOptions
        '
        Me.comboOptions.BackColor = System.Drawing.SystemColors.Window
        Me.comboOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboOptions.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboOptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboOptions.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboOptions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboOptions.Location = New System.Drawing.Point(14, 330)
        Me.comboOptions.Name = "comboOptions"
        Me.comboOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboOptions.Size = New System.Drawing.Size(313, 27)
        Me.comboOptions.TabIndex = 12
        '
        'lblDontHave
        '
        Me.lblDontHave.ActiveLinkColor = System.Drawing.Color.Black
        Me.lblDontHave.BackColor = System.Drawing.Color.Transparent
        Me.lblDontHave.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDontHave.Font = New System.Drawing.Font("Times New Roman", 9.8!)
        Me.lblDontHave.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDontHave.LinkColor = System.Drawing.Color.Black
        Me.lblDontHave.Location = New System.Drawing.Point(16, 276)
        Me.lblDontHave.Name = "lblDontHave"
        Me.lblDontHave.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDontHave.Size = New System.Drawing.Size(311, 18)
        Me.lblDontHave.TabIndex = 10
        Me.lblDontHave.VisitedLinkColor = System.Drawing.Color.Black
        '
        'comboClasses
        '
        Me.comboClasses.BackColor = System.Drawing.SystemColors.Window
        Me.comboClasses.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboClasses.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboClasses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboClasses.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboClasses.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboClasses.Location = New System.Drawing.Point(16, 46)
        Me.comboClasses.Name = "comboClasses"
        Me.comboClasses.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboClasses.Size = New System.Drawing.Size(313, 27)
        Me.comboClasses.TabIndex = 2
        Me.comboClasses.Visible = False
        '
        'comboNames
        '
        Me.comboNames.BackColor = System.Drawing.SystemColors.Window
        Me.comboNames.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboNames.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.comboNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboNames.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboNames.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboNames.Location = New System.Drawing.Point(16, 119)
        Me.comboNames.Name = "comboNames"
        Me.comboNames.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboNames.Size = New System.Drawing.Size(313, 27)
        Me.comboNames.TabIndex = 5
        Me.comboNames.Visible = False
        '
        'frmWebLicLogon
        '
        Me.AcceptButton = Me.cmdUserNameOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdUserNameCancel
        Me.ClientSize = New System.Drawing.Size(346, 300)
        Me.ControlBox = False
        Me.Controls.Add(Me.comboNames)
        Me.Controls.Add(Me.comboClasses)
        Me.Controls.Add(Me.lblDontHave)
        Me.Controls.Add(Me.comboOptions)
        Me.Controls.Add(Me.lblOptions)
        Me.Controls.Add(Me.txtPwd)
        Me.Controls.Add(Me.txtUserName)
        Me.Controls.Add(Me.lblPwd)
        Me.Controls.Add(Me.cmdUserNameCancel)
        Me.Controls.Add(Me.cmdUserNameOK)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(186, 176)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWebLicLogon"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome to Welnemex 3000"
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblPwd As System.Windows.Forms.Label
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents txtPwd As System.Windows.Forms.TextBox
    Public WithEvents lblOptions As System.Windows.Forms.Label
    Public WithEvents comboOptions As System.Windows.Forms.ComboBox
    Public WithEvents comboClasses As System.Windows.Forms.ComboBox
    Public WithEvents comboNames As System.Windows.Forms.ComboBox
    Public WithEvents lblDontHave As System.Windows.Forms.LinkLabel
#End Region
End Class
