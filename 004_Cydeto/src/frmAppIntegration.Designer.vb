<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAppIntegration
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
    Public WithEvents _Winsock1_0 As AxMSWinsockLib.AxWinsock
    Public WithEvents Winsock2 As AxMSWinsockLib.AxWinsock
    Public WithEvents AppIntegration1 As AxAPPLICATIONINTERFACELib.AxAppIntegration
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAppIntegration))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._Winsock1_0 = New AxMSWinsockLib.AxWinsock
        Me.Winsock2 = New AxMSWinsockLib.AxWinsock
        Me.AppIntegration1 = New AxAPPLICATIONINTERFACELib.AxAppIntegration
        CType(Me._Winsock1_0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Winsock2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.AppIntegration1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        '_Winsock1_0
        '
        Me._Winsock1_0.Enabled = True
        Me._Winsock1_0.Location = New System.Drawing.Point(176, 16)
        Me._Winsock1_0.Name = "_Winsock1_0"
        Me._Winsock1_0.OcxState = CType(resources.GetObject("_Winsock1_0.OcxState"), System.Windows.Forms.AxHost.State)
        Me._Winsock1_0.Size = New System.Drawing.Size(28, 28)
        Me._Winsock1_0.TabIndex = 0
        '
        'Winsock2
        '
        Me.Winsock2.Enabled = True
        Me.Winsock2.Location = New System.Drawing.Point(176, 80)
        Me.Winsock2.Name = "Winsock2"
        Me.Winsock2.OcxState = CType(resources.GetObject("Winsock2.OcxState"), System.Windows.Forms.AxHost.State)
        Me.Winsock2.Size = New System.Drawing.Size(28, 28)
        Me.Winsock2.TabIndex = 1
        '
        'AppIntegration1
        '
        Me.AppIntegration1.Enabled = True
        Me.AppIntegration1.Location = New System.Drawing.Point(24, 16)
        Me.AppIntegration1.Name = "AppIntegration1"
        Me.AppIntegration1.OcxState = CType(resources.GetObject("AppIntegration1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.AppIntegration1.Size = New System.Drawing.Size(41, 41)
        Me.AppIntegration1.TabIndex = 2
        '
        'frmAppIntegration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(262, 146)
        Me.Controls.Add(Me._Winsock1_0)
        Me.Controls.Add(Me.Winsock2)
        Me.Controls.Add(Me.AppIntegration1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAppIntegration"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "ApplicationIntegration"
        CType(Me._Winsock1_0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Winsock2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.AppIntegration1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
