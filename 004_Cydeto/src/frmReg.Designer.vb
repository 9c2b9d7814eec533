<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmReg
	Inherits System.Windows.Forms.Form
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
	Public WithEvents RegClient As AxRegClient.AxRegistrationClient
	Public WithEvents Gatekeeper As AxGATEKEEPERLib.AxGatekeeperControl
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
      Me.components = New System.ComponentModel.Container()
      Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmReg))
      Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
      Me.RegClient = New AxRegClient.AxRegistrationClient()
      Me.Gatekeeper = New AxGATEKEEPERLib.AxGatekeeperControl()
      CType(Me.RegClient, System.ComponentModel.ISupportInitialize).BeginInit()
      CType(Me.Gatekeeper, System.ComponentModel.ISupportInitialize).BeginInit()
      Me.SuspendLayout()
      '
      'RegClient
      '
      Me.RegClient.Enabled = True
      Me.RegClient.Location = New System.Drawing.Point(264, 16)
      Me.RegClient.Name = "RegClient"
      Me.RegClient.OcxState = CType(resources.GetObject("RegClient.OcxState"), System.Windows.Forms.AxHost.State)
      Me.RegClient.Size = New System.Drawing.Size(25, 25)
      Me.RegClient.TabIndex = 0
      '
      'Gatekeeper
      '
      Me.Gatekeeper.Enabled = True
      Me.Gatekeeper.Location = New System.Drawing.Point(88, 16)
      Me.Gatekeeper.Name = "Gatekeeper"
      Me.Gatekeeper.OcxState = CType(resources.GetObject("Gatekeeper.OcxState"), System.Windows.Forms.AxHost.State)
      Me.Gatekeeper.Size = New System.Drawing.Size(25, 25)
      Me.Gatekeeper.TabIndex = 3
      '
      'frmReg
      '
      Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
      Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
      Me.BackColor = System.Drawing.SystemColors.Control
      Me.ClientSize = New System.Drawing.Size(357, 59)
      Me.ControlBox = False
      Me.Controls.Add(Me.RegClient)
      Me.Controls.Add(Me.Gatekeeper)
      Me.Cursor = System.Windows.Forms.Cursors.Default
      Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
      Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
      Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
      Me.Location = New System.Drawing.Point(3, 22)
      Me.MaximizeBox = False
      Me.MinimizeBox = False
      Me.Name = "frmReg"
      Me.RightToLeft = System.Windows.Forms.RightToLeft.No
      Me.ShowInTaskbar = False
      Me.Text = "Registry"
      CType(Me.RegClient, System.ComponentModel.ISupportInitialize).EndInit()
      CType(Me.Gatekeeper, System.ComponentModel.ISupportInitialize).EndInit()
      Me.ResumeLayout(False)

   End Sub
#End Region
End Class
