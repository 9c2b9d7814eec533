<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeacherNoteEdit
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
	Friend WithEvents lblKeyword As System.Windows.Forms.Label
	Friend WithEvents txtKeyword As System.Windows.Forms.TextBox
	Friend WithEvents lblMain As System.Windows.Forms.Label
	Friend WithEvents txtMain As System.Windows.Forms.TextBox
	Friend WithEvents lblAnswer As System.Windows.Forms.Label
	Friend WithEvents txtAnswer As System.Windows.Forms.TextBox
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblKeyword = New System.Windows.Forms.Label()
		Me.txtKeyword = New System.Windows.Forms.TextBox()
		Me.lblMain = New System.Windows.Forms.Label()
		Me.txtMain = New System.Windows.Forms.TextBox()
		Me.lblAnswer = New System.Windows.Forms.Label()
		Me.txtAnswer = New System.Windows.Forms.TextBox()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblKeyword
		'
		Me.lblKeyword.Location = New System.Drawing.Point(12, 15)
		Me.lblKeyword.Name = "lblKeyword"
		Me.lblKeyword.Size = New System.Drawing.Size(90, 18)
		Me.lblKeyword.TabIndex = 5
		Me.lblKeyword.Text = "&Keyword:"
		'
		'txtKeyword
		'
		Me.txtKeyword.Location = New System.Drawing.Point(106, 12)
		Me.txtKeyword.Name = "txtKeyword"
		Me.txtKeyword.Size = New System.Drawing.Size(302, 20)
		Me.txtKeyword.TabIndex = 0
		'
		'lblMain
		'
		Me.lblMain.Location = New System.Drawing.Point(12, 42)
		Me.lblMain.Name = "lblMain"
		Me.lblMain.Size = New System.Drawing.Size(200, 18)
		Me.lblMain.TabIndex = 6
		Me.lblMain.Text = "&Note text:"
		'
		'txtMain
		'
		Me.txtMain.AcceptsReturn = True
		Me.txtMain.Location = New System.Drawing.Point(12, 62)
		Me.txtMain.Multiline = True
		Me.txtMain.Name = "txtMain"
		Me.txtMain.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtMain.Size = New System.Drawing.Size(396, 140)
		Me.txtMain.TabIndex = 1
		'
		'lblAnswer
		'
		Me.lblAnswer.Location = New System.Drawing.Point(12, 215)
		Me.lblAnswer.Name = "lblAnswer"
		Me.lblAnswer.Size = New System.Drawing.Size(90, 18)
		Me.lblAnswer.TabIndex = 7
		Me.lblAnswer.Text = "&Answer:"
		'
		'txtAnswer
		'
		Me.txtAnswer.Location = New System.Drawing.Point(106, 212)
		Me.txtAnswer.Name = "txtAnswer"
		Me.txtAnswer.Size = New System.Drawing.Size(302, 20)
		Me.txtAnswer.TabIndex = 2
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(202, 244)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(100, 28)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.Location = New System.Drawing.Point(308, 244)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 28)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "Cancel"
		'
		'frmTeacherNoteEdit
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(420, 284)
		Me.Controls.Add(Me.lblKeyword)
		Me.Controls.Add(Me.txtKeyword)
		Me.Controls.Add(Me.lblMain)
		Me.Controls.Add(Me.txtMain)
		Me.Controls.Add(Me.lblAnswer)
		Me.Controls.Add(Me.txtAnswer)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmTeacherNoteEdit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "Bubble Note"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
