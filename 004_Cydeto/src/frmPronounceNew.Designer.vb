<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPronounceNew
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
	Public WithEvents boxAuto As System.Windows.Forms.CheckBox
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents boxCase As System.Windows.Forms.CheckBox
    Public WithEvents txtPron As System.Windows.Forms.TextBox
    Public WithEvents cmdEdit As System.Windows.Forms.Button
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents txtWord As System.Windows.Forms.TextBox
    Public WithEvents lblProd As System.Windows.Forms.Label
    Public WithEvents lblLang As System.Windows.Forms.Label
    Public WithEvents lblPron As System.Windows.Forms.Label
    Public WithEvents lblWord As System.Windows.Forms.Label
#End Region
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPronounceNew))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.boxAuto = New System.Windows.Forms.CheckBox()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.boxCase = New System.Windows.Forms.CheckBox()
        Me.txtPron = New System.Windows.Forms.TextBox()
        Me.cmdEdit = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.txtWord = New System.Windows.Forms.TextBox()
        Me.lblProd = New System.Windows.Forms.Label()
        Me.lblLang = New System.Windows.Forms.Label()
        Me.lblPron = New System.Windows.Forms.Label()
        Me.lblWord = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'boxAuto
        '
        Me.boxAuto.BackColor = System.Drawing.SystemColors.Control
        Me.boxAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.boxAuto.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boxAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.boxAuto.Location = New System.Drawing.Point(16, 144)
        Me.boxAuto.Name = "boxAuto"
        Me.boxAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.boxAuto.Size = New System.Drawing.Size(233, 25)
        Me.boxAuto.TabIndex = 5
        Me.boxAuto.Text = "Test e&very word"
        Me.boxAuto.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(288, 158)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(105, 25)
        Me.cmdHelp.TabIndex = 10
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'boxCase
        '
        Me.boxCase.BackColor = System.Drawing.SystemColors.Control
        Me.boxCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.boxCase.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boxCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.boxCase.Location = New System.Drawing.Point(16, 120)
        Me.boxCase.Name = "boxCase"
        Me.boxCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.boxCase.Size = New System.Drawing.Size(241, 25)
        Me.boxCase.TabIndex = 4
        Me.boxCase.Text = "Case &Sensitive"
        Me.boxCase.UseVisualStyleBackColor = True
        '
        'txtPron
        '
        Me.txtPron.AcceptsReturn = True
        Me.txtPron.BackColor = System.Drawing.SystemColors.Window
        Me.txtPron.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPron.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPron.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPron.Location = New System.Drawing.Point(16, 88)
        Me.txtPron.MaxLength = 0
        Me.txtPron.Name = "txtPron"
        Me.txtPron.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPron.Size = New System.Drawing.Size(249, 20)
        Me.txtPron.TabIndex = 3
        '
        'cmdEdit
        '
        Me.cmdEdit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit.Location = New System.Drawing.Point(288, 46)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit.Size = New System.Drawing.Size(105, 25)
        Me.cmdEdit.TabIndex = 7
        Me.cmdEdit.Text = "&Edit"
        Me.cmdEdit.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(288, 8)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(105, 25)
        Me.cmdTest.TabIndex = 6
        Me.cmdTest.Text = "&Test"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(288, 120)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(105, 25)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(288, 83)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(105, 25)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtWord
        '
        Me.txtWord.AcceptsReturn = True
        Me.txtWord.BackColor = System.Drawing.SystemColors.Window
        Me.txtWord.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWord.Location = New System.Drawing.Point(16, 32)
        Me.txtWord.MaxLength = 0
        Me.txtWord.Name = "txtWord"
        Me.txtWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWord.Size = New System.Drawing.Size(249, 20)
        Me.txtWord.TabIndex = 1
        '
        'lblProd
        '
        Me.lblProd.BackColor = System.Drawing.SystemColors.Control
        Me.lblProd.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblProd.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblProd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblProd.Location = New System.Drawing.Point(16, 187)
        Me.lblProd.Name = "lblProd"
        Me.lblProd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblProd.Size = New System.Drawing.Size(387, 20)
        Me.lblProd.TabIndex = 12
        Me.lblProd.Text = "Product:"
        Me.lblProd.UseMnemonic = False
        '
        'lblLang
        '
        Me.lblLang.BackColor = System.Drawing.SystemColors.Control
        Me.lblLang.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLang.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLang.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLang.Location = New System.Drawing.Point(16, 168)
        Me.lblLang.Name = "lblLang"
        Me.lblLang.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLang.Size = New System.Drawing.Size(389, 20)
        Me.lblLang.TabIndex = 11
        Me.lblLang.Text = "Language: "
        Me.lblLang.UseMnemonic = False
        '
        'lblPron
        '
        Me.lblPron.BackColor = System.Drawing.SystemColors.Control
        Me.lblPron.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPron.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPron.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPron.Location = New System.Drawing.Point(16, 64)
        Me.lblPron.Name = "lblPron"
        Me.lblPron.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPron.Size = New System.Drawing.Size(241, 17)
        Me.lblPron.TabIndex = 2
        Me.lblPron.Text = "&Pronunciation:"
        '
        'lblWord
        '
        Me.lblWord.BackColor = System.Drawing.SystemColors.Control
        Me.lblWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWord.Location = New System.Drawing.Point(16, 8)
        Me.lblWord.Name = "lblWord"
        Me.lblWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWord.Size = New System.Drawing.Size(241, 17)
        Me.lblWord.TabIndex = 0
        Me.lblWord.Text = "&Word or Phrase to be Spoken:"
        '
        'frmPronounceNew
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(408, 208)
        Me.Controls.Add(Me.boxAuto)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.boxCase)
        Me.Controls.Add(Me.txtPron)
        Me.Controls.Add(Me.cmdEdit)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtWord)
        Me.Controls.Add(Me.lblProd)
        Me.Controls.Add(Me.lblLang)
        Me.Controls.Add(Me.lblPron)
        Me.Controls.Add(Me.lblWord)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPronounceNew"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Pronunciation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
