<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGetWord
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
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents comboWord As System.Windows.Forms.ComboBox
    Public WithEvents cmdWordCancel As System.Windows.Forms.Button
    Public WithEvents cmdWordOK As System.Windows.Forms.Button
    Public WithEvents lblWord As System.Windows.Forms.Label
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGetWord))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.comboWord = New System.Windows.Forms.ComboBox()
        Me.cmdWordCancel = New System.Windows.Forms.Button()
        Me.cmdWordOK = New System.Windows.Forms.Button()
        Me.lblWord = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(239, 64)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(89, 41)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'comboWord
        '
        Me.comboWord.BackColor = System.Drawing.SystemColors.Window
        Me.comboWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWord.Location = New System.Drawing.Point(72, 24)
        Me.comboWord.Name = "comboWord"
        Me.comboWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWord.Size = New System.Drawing.Size(249, 22)
        Me.comboWord.TabIndex = 1
        '
        'cmdWordCancel
        '
        Me.cmdWordCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWordCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWordCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdWordCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWordCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWordCancel.Location = New System.Drawing.Point(127, 64)
        Me.cmdWordCancel.Name = "cmdWordCancel"
        Me.cmdWordCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWordCancel.Size = New System.Drawing.Size(89, 41)
        Me.cmdWordCancel.TabIndex = 3
        Me.cmdWordCancel.Text = "&Cancel"
        Me.cmdWordCancel.UseVisualStyleBackColor = False
        '
        'cmdWordOK
        '
        Me.cmdWordOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdWordOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdWordOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdWordOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdWordOK.Location = New System.Drawing.Point(15, 64)
        Me.cmdWordOK.Name = "cmdWordOK"
        Me.cmdWordOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdWordOK.Size = New System.Drawing.Size(89, 41)
        Me.cmdWordOK.TabIndex = 2
        Me.cmdWordOK.Text = "&OK"
        Me.cmdWordOK.UseVisualStyleBackColor = False
        '
        'lblWord
        '
        Me.lblWord.BackColor = System.Drawing.SystemColors.Control
        Me.lblWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWord.Location = New System.Drawing.Point(8, 28)
        Me.lblWord.Name = "lblWord"
        Me.lblWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWord.Size = New System.Drawing.Size(57, 17)
        Me.lblWord.TabIndex = 0
        Me.lblWord.Text = "&Word:"
        Me.lblWord.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmGetWord
        '
        Me.AcceptButton = Me.cmdWordOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdWordCancel
        Me.ClientSize = New System.Drawing.Size(343, 118)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.comboWord)
        Me.Controls.Add(Me.cmdWordCancel)
        Me.Controls.Add(Me.cmdWordOK)
        Me.Controls.Add(Me.lblWord)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(213, 178)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmGetWord"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Lookup"
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
