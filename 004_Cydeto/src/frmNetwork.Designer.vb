<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNetwork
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
	Public WithEvents tmrLicCheck As System.Windows.Forms.Timer
	Public WithEvents tmrForceExit As System.Windows.Forms.Timer
	Public WithEvents tmrPing As System.Windows.Forms.Timer
	Public WithEvents tmrAck As System.Windows.Forms.Timer
	Public WithEvents tmrInboundMessageQueueCheck As Timer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmNetwork))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.tmrLicCheck = New System.Windows.Forms.Timer(components)
        Me.tmrForceExit = New System.Windows.Forms.Timer(components)
        Me.tmrPing = New System.Windows.Forms.Timer(components)
        Me.tmrAck = New System.Windows.Forms.Timer(components)
        Me.tmrInboundMessageQueueCheck = New System.Windows.Forms.Timer(components)
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'tmrLicCheck
        '
        Me.tmrLicCheck.Enabled = False
        Me.tmrLicCheck.Interval = 60000
        '
        'tmrForceExit
        '
        Me.tmrForceExit.Enabled = False
        Me.tmrForceExit.Interval = 60000
        '
        'tmrPing
        '
        Me.tmrPing.Enabled = False
        Me.tmrPing.Interval = 60000
        '
        'tmrAck
        '
        Me.tmrAck.Enabled = False
        Me.tmrAck.Interval = 100
        '
        'frmNetwork
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Invisible Network Control Form"
        Me.ClientSize = New System.Drawing.Size(181, 29)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.ControlBox = False
        Me.Icon = CType(resources.GetObject("frmNetwork.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultLocation
        Me.Visible = False
        Me.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmNetwork"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
#End Region 
End Class
