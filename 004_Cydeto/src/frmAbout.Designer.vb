<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> 
Partial Class frmAbout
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
	Public WithEvents txtThirdParty As System.Windows.Forms.TextBox
	Public WithEvents cmdAboutOK As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents lblNetLicense As System.Windows.Forms.Label
	Public WithEvents lblSN As System.Windows.Forms.Label
	Public WithEvents lblSupport As System.Windows.Forms.Label
	Public WithEvents lblPatents As System.Windows.Forms.Label
	Public WithEvents lblAbout1 As System.Windows.Forms.Label
	Public WithEvents lblAboutVersion As System.Windows.Forms.Label
	Public WithEvents lblAbout2 As System.Windows.Forms.Label
	Public WithEvents lblAbout3a As System.Windows.Forms.Label
	Public WithEvents lblAbout6 As System.Windows.Forms.Label
	Public WithEvents lblAbout14 As System.Windows.Forms.Label
	Public WithEvents lblUserName As System.Windows.Forms.Label
	Public WithEvents lblAbout3b As System.Windows.Forms.Label
	Public WithEvents Image1 As System.Windows.Forms.PictureBox
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAbout))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtThirdParty = New System.Windows.Forms.TextBox()
        Me.cmdAboutOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNetLicense = New System.Windows.Forms.Label()
        Me.lblSN = New System.Windows.Forms.Label()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.lblPatents = New System.Windows.Forms.Label()
        Me.lblAbout1 = New System.Windows.Forms.Label()
        Me.lblAboutVersion = New System.Windows.Forms.Label()
        Me.lblAbout2 = New System.Windows.Forms.Label()
        Me.lblAbout3a = New System.Windows.Forms.Label()
        Me.lblAbout6 = New System.Windows.Forms.Label()
        Me.lblAbout14 = New System.Windows.Forms.Label()
        Me.lblUserName = New System.Windows.Forms.Label()
        Me.lblAbout3b = New System.Windows.Forms.Label()
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblSupport2 = New System.Windows.Forms.Label()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtThirdParty
        '
        Me.txtThirdParty.AcceptsReturn = True
        Me.txtThirdParty.BackColor = System.Drawing.Color.White
        Me.txtThirdParty.CausesValidation = False
        Me.txtThirdParty.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtThirdParty.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtThirdParty.ForeColor = System.Drawing.Color.Black
        Me.txtThirdParty.Location = New System.Drawing.Point(39, 345)
        Me.txtThirdParty.MaxLength = 0
        Me.txtThirdParty.Multiline = True
        Me.txtThirdParty.Name = "txtThirdParty"
        Me.txtThirdParty.ReadOnly = True
        Me.txtThirdParty.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtThirdParty.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtThirdParty.Size = New System.Drawing.Size(409, 57)
        Me.txtThirdParty.TabIndex = 10
        '
        'cmdAboutOK
        '
        Me.cmdAboutOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAboutOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAboutOK.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAboutOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAboutOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAboutOK.Location = New System.Drawing.Point(202, 457)
        Me.cmdAboutOK.Name = "cmdAboutOK"
        Me.cmdAboutOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAboutOK.Size = New System.Drawing.Size(81, 33)
        Me.cmdAboutOK.TabIndex = 11
        Me.cmdAboutOK.Text = "&OK"
        Me.cmdAboutOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(-4, 145)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(493, 17)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "A Pelterel Learning Company"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblNetLicense
        '
        Me.lblNetLicense.BackColor = System.Drawing.Color.Transparent
        Me.lblNetLicense.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblNetLicense.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNetLicense.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblNetLicense.Location = New System.Drawing.Point(-1, 405)
        Me.lblNetLicense.Name = "lblNetLicense"
        Me.lblNetLicense.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblNetLicense.Size = New System.Drawing.Size(493, 17)
        Me.lblNetLicense.TabIndex = 15
        Me.lblNetLicense.Text = "<NETWORK LICENSE EXPIRATION>"
        Me.lblNetLicense.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblNetLicense.Visible = False
        '
        'lblSN
        '
        Me.lblSN.BackColor = System.Drawing.Color.Transparent
        Me.lblSN.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSN.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSN.ForeColor = System.Drawing.Color.Black
        Me.lblSN.Location = New System.Drawing.Point(0, 247)
        Me.lblSN.Name = "lblSN"
        Me.lblSN.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSN.Size = New System.Drawing.Size(493, 17)
        Me.lblSN.TabIndex = 14
        Me.lblSN.Text = "Customer Service Code:"
        Me.lblSN.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblSupport
        '
        Me.lblSupport.BackColor = System.Drawing.Color.Transparent
        Me.lblSupport.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSupport.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport.ForeColor = System.Drawing.Color.Black
        Me.lblSupport.Location = New System.Drawing.Point(0, 213)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSupport.Size = New System.Drawing.Size(493, 17)
        Me.lblSupport.TabIndex = 13
        Me.lblSupport.Text = "Technical Support: support@vendor.example"
        Me.lblSupport.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblPatents
        '
        Me.lblPatents.BackColor = System.Drawing.Color.Transparent
        Me.lblPatents.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPatents.Font = New System.Drawing.Font("Times New Roman", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPatents.ForeColor = System.Drawing.Color.Black
        Me.lblPatents.Location = New System.Drawing.Point(-1, 425)
        Me.lblPatents.Name = "lblPatents"
        Me.lblPatents.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPatents.Size = New System.Drawing.Size(493, 33)
        Me.lblPatents.TabIndex = 12
        Me.lblPatents.Text = "US  Patents 5,875,428  5,999,903  6,014,464  6,033,224 6,052,663 6,068,487 6,137," &
    "906 6,188,779 6,246,791 6,256,610 6,320,982 6,587,583"
        Me.lblPatents.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout1
        '
        Me.lblAbout1.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout1.Font = New System.Drawing.Font("Times New Roman", 13.5!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout1.ForeColor = System.Drawing.Color.Black
        Me.lblAbout1.Location = New System.Drawing.Point(0, 78)
        Me.lblAbout1.Name = "lblAbout1"
        Me.lblAbout1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout1.Size = New System.Drawing.Size(493, 29)
        Me.lblAbout1.TabIndex = 0
        Me.lblAbout1.Text = "Welnemex  3000"
        Me.lblAbout1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAboutVersion
        '
        Me.lblAboutVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblAboutVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAboutVersion.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAboutVersion.ForeColor = System.Drawing.Color.Black
        Me.lblAboutVersion.Location = New System.Drawing.Point(-4, 105)
        Me.lblAboutVersion.Name = "lblAboutVersion"
        Me.lblAboutVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAboutVersion.Size = New System.Drawing.Size(493, 17)
        Me.lblAboutVersion.TabIndex = 1
        Me.lblAboutVersion.Text = "Version vv.vv"
        Me.lblAboutVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout2
        '
        Me.lblAbout2.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout2.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout2.ForeColor = System.Drawing.Color.Black
        Me.lblAbout2.Location = New System.Drawing.Point(-4, 264)
        Me.lblAbout2.Name = "lblAbout2"
        Me.lblAbout2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout2.Size = New System.Drawing.Size(493, 17)
        Me.lblAbout2.TabIndex = 3
        Me.lblAbout2.Text = "Copyright © 1997-2006  All rights reserved"
        Me.lblAbout2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout3a
        '
        Me.lblAbout3a.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout3a.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout3a.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout3a.ForeColor = System.Drawing.Color.Black
        Me.lblAbout3a.Location = New System.Drawing.Point(0, 122)
        Me.lblAbout3a.Name = "lblAbout3a"
        Me.lblAbout3a.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout3a.Size = New System.Drawing.Size(493, 23)
        Me.lblAbout3a.TabIndex = 4
        Me.lblAbout3a.Text = "Welnemex Education Inc."
        Me.lblAbout3a.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout6
        '
        Me.lblAbout6.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout6.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout6.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout6.ForeColor = System.Drawing.Color.Black
        Me.lblAbout6.Location = New System.Drawing.Point(0, 179)
        Me.lblAbout6.Name = "lblAbout6"
        Me.lblAbout6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout6.Size = New System.Drawing.Size(493, 17)
        Me.lblAbout6.TabIndex = 6
        Me.lblAbout6.Text = "All other countries: 555-010-0100"
        Me.lblAbout6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout14
        '
        Me.lblAbout14.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout14.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout14.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout14.ForeColor = System.Drawing.Color.Black
        Me.lblAbout14.Location = New System.Drawing.Point(0, 196)
        Me.lblAbout14.Name = "lblAbout14"
        Me.lblAbout14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout14.Size = New System.Drawing.Size(493, 17)
        Me.lblAbout14.TabIndex = 8
        Me.lblAbout14.Text = " www.vendor.example"
        Me.lblAbout14.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblUserName
        '
        Me.lblUserName.BackColor = System.Drawing.Color.Transparent
        Me.lblUserName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUserName.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUserName.ForeColor = System.Drawing.Color.Black
        Me.lblUserName.Location = New System.Drawing.Point(0, 230)
        Me.lblUserName.Name = "lblUserName"
        Me.lblUserName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUserName.Size = New System.Drawing.Size(493, 17)
        Me.lblUserName.TabIndex = 9
        Me.lblUserName.Text = "You are logged on as"
        Me.lblUserName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblAbout3b
        '
        Me.lblAbout3b.BackColor = System.Drawing.Color.Transparent
        Me.lblAbout3b.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAbout3b.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAbout3b.ForeColor = System.Drawing.Color.Black
        Me.lblAbout3b.Location = New System.Drawing.Point(0, 162)
        Me.lblAbout3b.Name = "lblAbout3b"
        Me.lblAbout3b.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAbout3b.Size = New System.Drawing.Size(493, 17)
        Me.lblAbout3b.TabIndex = 5
        Me.lblAbout3b.Text = "USA or Canada: 1-800-555-0100 "
        Me.lblAbout3b.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(493, 501)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 18
        Me.Image1.TabStop = False
        '
        'lblSupport2
        '
        Me.lblSupport2.BackColor = System.Drawing.Color.Transparent
        Me.lblSupport2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSupport2.Font = New System.Drawing.Font("Times New Roman", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport2.ForeColor = System.Drawing.Color.Black
        Me.lblSupport2.Location = New System.Drawing.Point(0, 281)
        Me.lblSupport2.Name = "lblSupport2"
        Me.lblSupport2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSupport2.Size = New System.Drawing.Size(493, 17)
        Me.lblSupport2.TabIndex = 19
        Me.lblSupport2.Text = "Technical Support: support@vendor.example"
        Me.lblSupport2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSupport2.Visible = False
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdAboutOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdAboutOK
        Me.ClientSize = New System.Drawing.Size(493, 502)
        Me.Controls.Add(Me.lblSupport2)
        Me.Controls.Add(Me.txtThirdParty)
        Me.Controls.Add(Me.cmdAboutOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblNetLicense)
        Me.Controls.Add(Me.lblSN)
        Me.Controls.Add(Me.lblSupport)
        Me.Controls.Add(Me.lblPatents)
        Me.Controls.Add(Me.lblAbout1)
        Me.Controls.Add(Me.lblAboutVersion)
        Me.Controls.Add(Me.lblAbout2)
        Me.Controls.Add(Me.lblAbout3a)
        Me.Controls.Add(Me.lblAbout6)
        Me.Controls.Add(Me.lblAbout14)
        Me.Controls.Add(Me.lblUserName)
        Me.Controls.Add(Me.lblAbout3b)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Times New Roman", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(306, 156)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAbout"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About Welnemex 3000"
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents lblSupport2 As System.Windows.Forms.Label
#End Region 
End Class
