<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetSearch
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
	Public WithEvents lblWait As System.Windows.Forms.Label
	Public WithEvents lblServerName As System.Windows.Forms.Label
	Public WithEvents lblSearching As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNetSearch))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.lblWait = New System.Windows.Forms.Label()
        Me.lblServerName = New System.Windows.Forms.Label()
        Me.lblSearching = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmNetSearch
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Connecting to Network Engine"
        Me.ClientSize = New System.Drawing.Size(411, 69)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.ControlBox = False
        Me.Icon = CType(resources.GetObject("frmNetSearch.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmNetSearch"
        Me.lblWait.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblWait.Text = "Please Wait..."
        Me.lblWait.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWait.Size = New System.Drawing.Size(417, 25)
        Me.lblWait.Location = New System.Drawing.Point(0, 48)
        Me.lblWait.TabIndex = 2
        Me.lblWait.BackColor = System.Drawing.SystemColors.Control
        Me.lblWait.Enabled = True
        Me.lblWait.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWait.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWait.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWait.UseMnemonic = True
        Me.lblWait.Visible = True
        Me.lblWait.AutoSize = False
        Me.lblWait.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblWait.Name = "lblWait"
        Me.lblServerName.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblServerName.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblServerName.Size = New System.Drawing.Size(377, 25)
        Me.lblServerName.Location = New System.Drawing.Point(0, 24)
        Me.lblServerName.TabIndex = 1
        Me.lblServerName.BackColor = System.Drawing.SystemColors.Control
        Me.lblServerName.Enabled = True
        Me.lblServerName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblServerName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblServerName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblServerName.UseMnemonic = True
        Me.lblServerName.Visible = True
        Me.lblServerName.AutoSize = False
        Me.lblServerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblServerName.Name = "lblServerName"
        Me.lblSearching.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSearching.Text = "Connecting to the Welnemex 3000 Network Engine"
        Me.lblSearching.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearching.Size = New System.Drawing.Size(417, 25)
        Me.lblSearching.Location = New System.Drawing.Point(0, 0)
        Me.lblSearching.TabIndex = 0
        Me.lblSearching.BackColor = System.Drawing.SystemColors.Control
        Me.lblSearching.Enabled = True
        Me.lblSearching.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSearching.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSearching.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSearching.UseMnemonic = True
        Me.lblSearching.Visible = True
        Me.lblSearching.AutoSize = False
        Me.lblSearching.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSearching.Name = "lblSearching"
        Me.Controls.Add(lblWait)
        Me.Controls.Add(lblServerName)
        Me.Controls.Add(lblSearching)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
