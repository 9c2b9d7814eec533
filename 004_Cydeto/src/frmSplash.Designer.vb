<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSplash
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
    Public WithEvents Image1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblSplash1 As System.Windows.Forms.Label
    Friend WithEvents lblSplash2 As System.Windows.Forms.Label
    Friend WithEvents progressBar As System.Windows.Forms.ProgressBar
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSplash))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Image1 = New System.Windows.Forms.PictureBox()
        Me.lblSplash1 = New System.Windows.Forms.Label()
        Me.lblSplash2 = New System.Windows.Forms.Label()
        Me.progressBar = New System.Windows.Forms.ProgressBar()
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Image1
        '
        Me.Image1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Image1.Image = CType(resources.GetObject("Image1.Image"), System.Drawing.Image)
        Me.Image1.Location = New System.Drawing.Point(0, 0)
        Me.Image1.Name = "Image1"
        Me.Image1.Size = New System.Drawing.Size(344, 350)
        Me.Image1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Image1.TabIndex = 8
        Me.Image1.TabStop = False
        '
        'lblSplash1
        '
        Me.lblSplash1.AutoSize = True
        Me.lblSplash1.BackColor = System.Drawing.Color.Transparent
        Me.lblSplash1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSplash1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSplash1.Location = New System.Drawing.Point(12, 91)
        Me.lblSplash1.Name = "lblSplash1"
        Me.lblSplash1.Size = New System.Drawing.Size(233, 21)
        Me.lblSplash1.TabIndex = 9
        Me.lblSplash1.Text = "Now Loading Version XX.XX"
        '
        'lblSplash2
        '
        Me.lblSplash2.AutoSize = True
        Me.lblSplash2.BackColor = System.Drawing.Color.Transparent
        Me.lblSplash2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSplash2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSplash2.Location = New System.Drawing.Point(12, 117)
        Me.lblSplash2.Name = "lblSplash2"
        Me.lblSplash2.Size = New System.Drawing.Size(125, 21)
        Me.lblSplash2.TabIndex = 10
        Me.lblSplash2.Text = "Please wait..."
        '
        'progressBar
        '
        Me.progressBar.Location = New System.Drawing.Point(0, 350)
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(344, 8)
        Me.progressBar.TabIndex = 11
        '
        'frmSplash
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(13.0!, 27.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(344, 356)
        Me.ControlBox = False
        Me.Controls.Add(Me.progressBar)
        Me.Controls.Add(Me.lblSplash2)
        Me.Controls.Add(Me.lblSplash1)
        Me.Controls.Add(Me.Image1)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(195, 168)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSplash"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.Image1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
#End Region
End Class
