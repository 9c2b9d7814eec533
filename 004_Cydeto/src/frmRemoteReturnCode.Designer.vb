<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmRemoteReturnCode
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
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtReturnCode As System.Windows.Forms.TextBox
	Public WithEvents tmrMain As System.Windows.Forms.Timer
	Public WithEvents lblCopy As System.Windows.Forms.Label
	Public WithEvents lblCode As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmRemoteReturnCode))
        Me.components = New System.ComponentModel.Container
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.txtReturnCode = New System.Windows.Forms.TextBox
        Me.tmrMain = New System.Windows.Forms.Timer(components)
        Me.lblCopy = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.SuspendLayout()
        Me.ToolTip1.Active = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Generate License-to-Go Return Code"
        Me.ClientSize = New System.Drawing.Size(475, 199)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("frmRemoteReturnCode.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmRemoteReturnCode"
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdCancel.Text = "&Done"
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.Location = New System.Drawing.Point(368, 152)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        Me.txtReturnCode.AutoSize = False
        Me.txtReturnCode.Size = New System.Drawing.Size(441, 25)
        Me.txtReturnCode.Location = New System.Drawing.Point(16, 112)
        Me.txtReturnCode.ReadOnly = True
        Me.txtReturnCode.TabIndex = 1
        Me.txtReturnCode.AcceptsReturn = True
        Me.txtReturnCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtReturnCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtReturnCode.CausesValidation = True
        Me.txtReturnCode.Enabled = True
        Me.txtReturnCode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtReturnCode.HideSelection = True
        Me.txtReturnCode.MaxLength = 0
        Me.txtReturnCode.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtReturnCode.Multiline = False
        Me.txtReturnCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtReturnCode.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.txtReturnCode.TabStop = True
        Me.txtReturnCode.Visible = True
        Me.txtReturnCode.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtReturnCode.Name = "txtReturnCode"
        Me.tmrMain.Enabled = False
        Me.tmrMain.Interval = 1000
        Me.lblCopy.Text = "Write down the code displayed below and give it to your Network Administrator so t" & _
        "his license can be returned to the Welnemex 3000 Network Engine.  You may also c" & _
        "opy the code displayed below by using CTRL+C and then paste it into an e-mail me" & _
        "ssage to your Network Administrator."
        Me.lblCopy.Size = New System.Drawing.Size(433, 65)
        Me.lblCopy.Location = New System.Drawing.Point(16, 16)
        Me.lblCopy.TabIndex = 3
        Me.lblCopy.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCopy.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCopy.BackColor = System.Drawing.SystemColors.Control
        Me.lblCopy.Enabled = True
        Me.lblCopy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCopy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCopy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCopy.UseMnemonic = True
        Me.lblCopy.Visible = True
        Me.lblCopy.AutoSize = False
        Me.lblCopy.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCopy.Name = "lblCopy"
        Me.lblCode.Text = "Return Code:"
        Me.lblCode.Size = New System.Drawing.Size(433, 17)
        Me.lblCode.Location = New System.Drawing.Point(16, 96)
        Me.lblCode.TabIndex = 0
        Me.lblCode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblCode.Enabled = True
        Me.lblCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCode.UseMnemonic = True
        Me.lblCode.Visible = True
        Me.lblCode.AutoSize = False
        Me.lblCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblCode.Name = "lblCode"
        Me.Controls.Add(cmdCancel)
        Me.Controls.Add(txtReturnCode)
        Me.Controls.Add(lblCopy)
        Me.Controls.Add(lblCode)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
