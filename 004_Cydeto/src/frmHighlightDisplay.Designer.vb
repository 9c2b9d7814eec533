<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class frmHighlightDisplay
#Region "Windows Form Designer generated code "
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
	Public ttHistoryLength As System.Windows.Forms.ToolTip
    Public WithEvents sldHistory As System.Windows.Forms.TrackBar
    Public WithEvents pbWord As System.Windows.Forms.PictureBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHighlightDisplay))
		Me.ttHistoryLength = New System.Windows.Forms.ToolTip(components)
		Me.sldHistory = New System.Windows.Forms.TrackBar()
		Me.pbWord = New System.Windows.Forms.PictureBox()
		CType(Me.sldHistory, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbWord, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'sldHistory
		'
		Me.sldHistory.Location = New System.Drawing.Point(464, 0)
		Me.sldHistory.Maximum = 15
		Me.sldHistory.Minimum = 1
		Me.sldHistory.Name = "sldHistory"
		Me.sldHistory.Orientation = System.Windows.Forms.Orientation.Vertical
		Me.sldHistory.Size = New System.Drawing.Size(45, 45)
		Me.sldHistory.TabIndex = 1
		Me.sldHistory.TickStyle = System.Windows.Forms.TickStyle.TopLeft
		Me.sldHistory.Value = 1
		'
		'pbWord
		'
		Me.pbWord.BackColor = System.Drawing.Color.White
		Me.pbWord.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.pbWord.Cursor = System.Windows.Forms.Cursors.Default
		Me.pbWord.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.pbWord.ForeColor = System.Drawing.SystemColors.ControlText
		Me.pbWord.Location = New System.Drawing.Point(0, 8)
		Me.pbWord.Name = "pbWord"
		Me.pbWord.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.pbWord.Size = New System.Drawing.Size(449, 97)
		Me.pbWord.TabIndex = 0
		Me.pbWord.TabStop = False
		'
		'frmHighlightDisplay
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CausesValidation = False
		Me.ClientSize = New System.Drawing.Size(506, 113)
		Me.ControlBox = False
		Me.Controls.Add(sldHistory)
		Me.Controls.Add(pbWord)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.ImeMode = System.Windows.Forms.ImeMode.Disable
		Me.Location = New System.Drawing.Point(9, 357)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(200, 100)
		Me.Name = "frmHighlightDisplay"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Magnify Spoken Word"
		Me.TopMost = True
		CType(Me.sldHistory, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbWord, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
