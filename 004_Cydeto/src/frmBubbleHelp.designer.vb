<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBubbleHelp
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
	Public WithEvents _OptAnswer_0 As System.Windows.Forms.RadioButton
	Public WithEvents _CheckAnswer_0 As System.Windows.Forms.CheckBox
	Public WithEvents _OptAnswer_1 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_2 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_3 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_4 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_5 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_6 As System.Windows.Forms.RadioButton
	Public WithEvents _OptAnswer_7 As System.Windows.Forms.RadioButton
	Public WithEvents _CheckAnswer_1 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_2 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_3 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_4 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_5 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_6 As System.Windows.Forms.CheckBox
	Public WithEvents _CheckAnswer_7 As System.Windows.Forms.CheckBox
	Public WithEvents _OptionCaption_0 As System.Windows.Forms.RichTextBox
	Public WithEvents focusRect As System.Windows.Forms.Label
	Public WithEvents choiceFrame As System.Windows.Forms.Panel
    Public WithEvents speakDialogTimer As System.Windows.Forms.Timer
    Public WithEvents TextAnswer As AxATX45Lib.AxATX45
    Public WithEvents mainHelp As AxATX45Lib.AxATX45
    Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBubbleHelp))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.choiceFrame = New System.Windows.Forms.Panel
        Me._OptAnswer_0 = New System.Windows.Forms.RadioButton
        Me._CheckAnswer_0 = New System.Windows.Forms.CheckBox
        Me._OptAnswer_1 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_2 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_3 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_4 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_5 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_6 = New System.Windows.Forms.RadioButton
        Me._OptAnswer_7 = New System.Windows.Forms.RadioButton
        Me._CheckAnswer_1 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_2 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_3 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_4 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_5 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_6 = New System.Windows.Forms.CheckBox
        Me._CheckAnswer_7 = New System.Windows.Forms.CheckBox
        Me._OptionCaption_0 = New System.Windows.Forms.RichTextBox
        Me.focusRect = New System.Windows.Forms.Label
        Me.speakDialogTimer = New System.Windows.Forms.Timer(Me.components)
        Me.TextAnswer = New AxATX45Lib.AxATX45
        Me.mainHelp = New AxATX45Lib.AxATX45
        Me.btnCancel = New System.Windows.Forms.Button
        Me.OKButton = New System.Windows.Forms.Button
        Me.choiceFrame.SuspendLayout()
        CType(Me.TextAnswer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.mainHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'choiceFrame
        '
        Me.choiceFrame.BackColor = System.Drawing.SystemColors.Info
        Me.choiceFrame.Controls.Add(Me._OptAnswer_0)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_0)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_1)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_2)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_3)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_4)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_5)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_6)
        Me.choiceFrame.Controls.Add(Me._OptAnswer_7)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_1)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_2)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_3)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_4)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_5)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_6)
        Me.choiceFrame.Controls.Add(Me._CheckAnswer_7)
        Me.choiceFrame.Controls.Add(Me._OptionCaption_0)
        Me.choiceFrame.Controls.Add(Me.focusRect)
        Me.choiceFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.choiceFrame.ForeColor = System.Drawing.SystemColors.WindowText
        Me.choiceFrame.Location = New System.Drawing.Point(50, 256)
        Me.choiceFrame.Name = "choiceFrame"
        Me.choiceFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.choiceFrame.Size = New System.Drawing.Size(670, 185)
        Me.choiceFrame.TabIndex = 20
        '
        '_OptAnswer_0
        '
        Me._OptAnswer_0.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_0.Location = New System.Drawing.Point(24, 10)
        Me._OptAnswer_0.Name = "_OptAnswer_0"
        Me._OptAnswer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_0.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_0.TabIndex = 11
        Me._OptAnswer_0.TabStop = True
        Me._OptAnswer_0.Text = "Option1"
        Me._OptAnswer_0.UseVisualStyleBackColor = True
        Me._OptAnswer_0.Visible = False
        '
        '_CheckAnswer_0
        '
        Me._CheckAnswer_0.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_0.Location = New System.Drawing.Point(8, 10)
        Me._CheckAnswer_0.Name = "_CheckAnswer_0"
        Me._CheckAnswer_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_0.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_0.TabIndex = 3
        Me._CheckAnswer_0.Text = "Check1"
        Me._CheckAnswer_0.UseVisualStyleBackColor = True
        Me._CheckAnswer_0.Visible = False
        '
        '_OptAnswer_1
        '
        Me._OptAnswer_1.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_1.Location = New System.Drawing.Point(24, 28)
        Me._OptAnswer_1.Name = "_OptAnswer_1"
        Me._OptAnswer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_1.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_1.TabIndex = 12
        Me._OptAnswer_1.TabStop = True
        Me._OptAnswer_1.Text = "Option1"
        Me._OptAnswer_1.UseVisualStyleBackColor = True
        Me._OptAnswer_1.Visible = False
        '
        '_OptAnswer_2
        '
        Me._OptAnswer_2.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_2.Location = New System.Drawing.Point(24, 46)
        Me._OptAnswer_2.Name = "_OptAnswer_2"
        Me._OptAnswer_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_2.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_2.TabIndex = 13
        Me._OptAnswer_2.TabStop = True
        Me._OptAnswer_2.Text = "Option1"
        Me._OptAnswer_2.UseVisualStyleBackColor = True
        Me._OptAnswer_2.Visible = False
        '
        '_OptAnswer_3
        '
        Me._OptAnswer_3.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_3.Location = New System.Drawing.Point(24, 64)
        Me._OptAnswer_3.Name = "_OptAnswer_3"
        Me._OptAnswer_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_3.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_3.TabIndex = 14
        Me._OptAnswer_3.TabStop = True
        Me._OptAnswer_3.Text = "Option1"
        Me._OptAnswer_3.UseVisualStyleBackColor = True
        Me._OptAnswer_3.Visible = False
        '
        '_OptAnswer_4
        '
        Me._OptAnswer_4.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_4.Location = New System.Drawing.Point(24, 83)
        Me._OptAnswer_4.Name = "_OptAnswer_4"
        Me._OptAnswer_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_4.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_4.TabIndex = 15
        Me._OptAnswer_4.TabStop = True
        Me._OptAnswer_4.Text = "Option1"
        Me._OptAnswer_4.UseVisualStyleBackColor = True
        Me._OptAnswer_4.Visible = False
        '
        '_OptAnswer_5
        '
        Me._OptAnswer_5.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_5.Location = New System.Drawing.Point(24, 101)
        Me._OptAnswer_5.Name = "_OptAnswer_5"
        Me._OptAnswer_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_5.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_5.TabIndex = 16
        Me._OptAnswer_5.TabStop = True
        Me._OptAnswer_5.Text = "Option1"
        Me._OptAnswer_5.UseVisualStyleBackColor = True
        Me._OptAnswer_5.Visible = False
        '
        '_OptAnswer_6
        '
        Me._OptAnswer_6.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_6.Location = New System.Drawing.Point(24, 119)
        Me._OptAnswer_6.Name = "_OptAnswer_6"
        Me._OptAnswer_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_6.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_6.TabIndex = 17
        Me._OptAnswer_6.TabStop = True
        Me._OptAnswer_6.Text = "Option1"
        Me._OptAnswer_6.UseVisualStyleBackColor = True
        Me._OptAnswer_6.Visible = False
        '
        '_OptAnswer_7
        '
        Me._OptAnswer_7.BackColor = System.Drawing.SystemColors.Info
        Me._OptAnswer_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._OptAnswer_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptAnswer_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._OptAnswer_7.Location = New System.Drawing.Point(24, 138)
        Me._OptAnswer_7.Name = "_OptAnswer_7"
        Me._OptAnswer_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._OptAnswer_7.Size = New System.Drawing.Size(15, 17)
        Me._OptAnswer_7.TabIndex = 18
        Me._OptAnswer_7.TabStop = True
        Me._OptAnswer_7.Text = "Option1"
        Me._OptAnswer_7.UseVisualStyleBackColor = True
        Me._OptAnswer_7.Visible = False
        '
        '_CheckAnswer_1
        '
        Me._CheckAnswer_1.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_1.Location = New System.Drawing.Point(8, 28)
        Me._CheckAnswer_1.Name = "_CheckAnswer_1"
        Me._CheckAnswer_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_1.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_1.TabIndex = 4
        Me._CheckAnswer_1.Text = "Check1"
        Me._CheckAnswer_1.UseVisualStyleBackColor = True
        Me._CheckAnswer_1.Visible = False
        '
        '_CheckAnswer_2
        '
        Me._CheckAnswer_2.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_2.Location = New System.Drawing.Point(8, 46)
        Me._CheckAnswer_2.Name = "_CheckAnswer_2"
        Me._CheckAnswer_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_2.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_2.TabIndex = 5
        Me._CheckAnswer_2.Text = "Check1"
        Me._CheckAnswer_2.UseVisualStyleBackColor = True
        Me._CheckAnswer_2.Visible = False
        '
        '_CheckAnswer_3
        '
        Me._CheckAnswer_3.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_3.Location = New System.Drawing.Point(8, 64)
        Me._CheckAnswer_3.Name = "_CheckAnswer_3"
        Me._CheckAnswer_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_3.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_3.TabIndex = 6
        Me._CheckAnswer_3.Text = "Check1"
        Me._CheckAnswer_3.UseVisualStyleBackColor = True
        Me._CheckAnswer_3.Visible = False
        '
        '_CheckAnswer_4
        '
        Me._CheckAnswer_4.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_4.Location = New System.Drawing.Point(8, 83)
        Me._CheckAnswer_4.Name = "_CheckAnswer_4"
        Me._CheckAnswer_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_4.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_4.TabIndex = 7
        Me._CheckAnswer_4.Text = "Check1"
        Me._CheckAnswer_4.UseVisualStyleBackColor = True
        Me._CheckAnswer_4.Visible = False
        '
        '_CheckAnswer_5
        '
        Me._CheckAnswer_5.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_5.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_5.Location = New System.Drawing.Point(8, 101)
        Me._CheckAnswer_5.Name = "_CheckAnswer_5"
        Me._CheckAnswer_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_5.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_5.TabIndex = 8
        Me._CheckAnswer_5.Text = "Check1"
        Me._CheckAnswer_5.UseVisualStyleBackColor = True
        Me._CheckAnswer_5.Visible = False
        '
        '_CheckAnswer_6
        '
        Me._CheckAnswer_6.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_6.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_6.Location = New System.Drawing.Point(8, 119)
        Me._CheckAnswer_6.Name = "_CheckAnswer_6"
        Me._CheckAnswer_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_6.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_6.TabIndex = 9
        Me._CheckAnswer_6.Text = "Check1"
        Me._CheckAnswer_6.UseVisualStyleBackColor = True
        Me._CheckAnswer_6.Visible = False
        '
        '_CheckAnswer_7
        '
        Me._CheckAnswer_7.BackColor = System.Drawing.SystemColors.Info
        Me._CheckAnswer_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._CheckAnswer_7.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._CheckAnswer_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._CheckAnswer_7.Location = New System.Drawing.Point(8, 138)
        Me._CheckAnswer_7.Name = "_CheckAnswer_7"
        Me._CheckAnswer_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._CheckAnswer_7.Size = New System.Drawing.Size(15, 17)
        Me._CheckAnswer_7.TabIndex = 10
        Me._CheckAnswer_7.Text = "Check1"
        Me._CheckAnswer_7.UseVisualStyleBackColor = True
        Me._CheckAnswer_7.Visible = False
        '
        '_OptionCaption_0
        '
        Me._OptionCaption_0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me._OptionCaption_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._OptionCaption_0.Location = New System.Drawing.Point(8, 40)
        Me._OptionCaption_0.Multiline = False
        Me._OptionCaption_0.Name = "_OptionCaption_0"
        Me._OptionCaption_0.ReadOnly = True
        Me._OptionCaption_0.Size = New System.Drawing.Size(285, 20)
        Me._OptionCaption_0.TabIndex = 21
        Me._OptionCaption_0.TabStop = False
        Me._OptionCaption_0.Text = ""
        Me._OptionCaption_0.WordWrap = False
        '
        'focusRect
        '
        Me.focusRect.BackColor = System.Drawing.Color.Transparent
        Me.focusRect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.focusRect.Location = New System.Drawing.Point(24, 160)
        Me.focusRect.Name = "focusRect"
        Me.focusRect.Size = New System.Drawing.Size(285, 22)
        Me.focusRect.TabIndex = 37
        Me.focusRect.Visible = False
        '
        'speakDialogTimer
        '
        Me.speakDialogTimer.Interval = 500
        '
        'TextAnswer
        '
        Me.TextAnswer.Location = New System.Drawing.Point(64, 232)
        Me.TextAnswer.Name = "TextAnswer"
        Me.TextAnswer.OcxState = CType(resources.GetObject("TextAnswer.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TextAnswer.Size = New System.Drawing.Size(305, 27)
        Me.TextAnswer.TabIndex = 2
        '
        'mainHelp
        '
        Me.mainHelp.Location = New System.Drawing.Point(65, 64)
        Me.mainHelp.Name = "mainHelp"
        Me.mainHelp.OcxState = CType(resources.GetObject("mainHelp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.mainHelp.Size = New System.Drawing.Size(640, 163)
        Me.mainHelp.TabIndex = 19
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnCancel.Location = New System.Drawing.Point(621, 444)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnCancel.Size = New System.Drawing.Size(57, 25)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(557, 444)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(57, 25)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'frmBubbleHelp
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(770, 529)
        Me.Controls.Add(Me.choiceFrame)
        Me.Controls.Add(Me.TextAnswer)
        Me.Controls.Add(Me.mainHelp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.OKButton)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Location = New System.Drawing.Point(181, 228)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBubbleHelp"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Bubble Note"
        Me.choiceFrame.ResumeLayout(False)
        CType(Me.TextAnswer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.mainHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
