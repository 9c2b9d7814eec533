<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmWordPrediction
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Add any initialization after the InitializeComponent() call
		Initialize()
		IsInitializing = False
	End Sub
	'Form overrides dispose to clean up the component list.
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents _NumBut_0 As System.Windows.Forms.Button
	Public WithEvents _WordBox_0 As System.Windows.Forms.TextBox
	Public WithEvents EditButton As System.Windows.Forms.Button
	Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
	Public WithEvents pinOut As System.Windows.Forms.PictureBox
	Public WithEvents pinIn As System.Windows.Forms.PictureBox
	Public WithEvents lblType As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWordPrediction))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.EditButton = New System.Windows.Forms.Button()
		Me._NumBut_0 = New System.Windows.Forms.Button()
		Me._WordBox_0 = New System.Windows.Forms.TextBox()
		Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
		Me.pinOut = New System.Windows.Forms.PictureBox()
		Me.pinIn = New System.Windows.Forms.PictureBox()
		Me.lblType = New System.Windows.Forms.Label()
		CType(Me.pinOut, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pinIn, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'EditButton
		'
		Me.EditButton.BackColor = System.Drawing.SystemColors.Control
		Me.EditButton.Cursor = System.Windows.Forms.Cursors.Default
		Me.EditButton.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.EditButton.ForeColor = System.Drawing.SystemColors.ControlText
		Me.EditButton.Location = New System.Drawing.Point(123, 3)
		Me.EditButton.Name = "EditButton"
		Me.EditButton.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.EditButton.Size = New System.Drawing.Size(64, 27)
		Me.EditButton.TabIndex = 3
		Me.EditButton.Text = "&Train"
		Me.ToolTip1.SetToolTip(Me.EditButton, "Add words to Word Prediction dictionary")
		Me.EditButton.UseVisualStyleBackColor = True
		'
		'_NumBut_0
		'
		Me._NumBut_0.BackColor = System.Drawing.SystemColors.Control
		Me._NumBut_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._NumBut_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._NumBut_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._NumBut_0.Location = New System.Drawing.Point(8, 76)
		Me._NumBut_0.Name = "_NumBut_0"
		Me._NumBut_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._NumBut_0.Size = New System.Drawing.Size(25, 24)
		Me._NumBut_0.TabIndex = 0
		Me._NumBut_0.TabStop = False
		Me._NumBut_0.Text = "1"
		Me._NumBut_0.UseVisualStyleBackColor = True
		'
		'_WordBox_0
		'
		Me._WordBox_0.AcceptsReturn = True
		Me._WordBox_0.BackColor = System.Drawing.SystemColors.Window
		Me._WordBox_0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me._WordBox_0.Cursor = System.Windows.Forms.Cursors.IBeam
		Me._WordBox_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._WordBox_0.ForeColor = System.Drawing.SystemColors.WindowText
		Me._WordBox_0.Location = New System.Drawing.Point(34, 76)
		Me._WordBox_0.MaxLength = 0
		Me._WordBox_0.Name = "_WordBox_0"
		Me._WordBox_0.ReadOnly = True
		Me._WordBox_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._WordBox_0.Size = New System.Drawing.Size(153, 22)
		Me._WordBox_0.TabIndex = 1
		'
		'StatusBar1
		'
		Me.StatusBar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.StatusBar1.Location = New System.Drawing.Point(0, 117)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Size = New System.Drawing.Size(199, 22)
		Me.StatusBar1.TabIndex = 4
		'
		'pinOut
		'
		Me.pinOut.Cursor = System.Windows.Forms.Cursors.Default
		Me.pinOut.Image = CType(resources.GetObject("pinOut.Image"), System.Drawing.Image)
		Me.pinOut.Location = New System.Drawing.Point(2, 3)
		Me.pinOut.Name = "pinOut"
		Me.pinOut.Size = New System.Drawing.Size(16, 16)
		Me.pinOut.TabIndex = 5
		Me.pinOut.TabStop = False
		'
		'pinIn
		'
		Me.pinIn.Cursor = System.Windows.Forms.Cursors.Default
		Me.pinIn.Image = CType(resources.GetObject("pinIn.Image"), System.Drawing.Image)
		Me.pinIn.Location = New System.Drawing.Point(11, 3)
		Me.pinIn.Name = "pinIn"
		Me.pinIn.Size = New System.Drawing.Size(16, 16)
		Me.pinIn.TabIndex = 6
		Me.pinIn.TabStop = False
		'
		'lblType
		'
		Me.lblType.BackColor = System.Drawing.SystemColors.Control
		Me.lblType.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblType.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblType.Location = New System.Drawing.Point(17, 4)
		Me.lblType.Name = "lblType"
		Me.lblType.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblType.Size = New System.Drawing.Size(109, 39)
		Me.lblType.TabIndex = 2
		Me.lblType.Text = "Use keypad or Ctrl-Num"
		'
		'frmWordPrediction
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(199, 139)
		Me.Controls.Add(Me._NumBut_0)
		Me.Controls.Add(Me._WordBox_0)
		Me.Controls.Add(Me.EditButton)
		Me.Controls.Add(Me.StatusBar1)
		Me.Controls.Add(Me.pinOut)
		Me.Controls.Add(Me.pinIn)
		Me.Controls.Add(Me.lblType)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(4, 20)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmWordPrediction"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Word Prediction"
		CType(Me.pinOut, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pinIn, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
