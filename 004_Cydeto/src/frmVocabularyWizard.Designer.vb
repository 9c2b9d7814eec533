<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVocabularyWizard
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdNext As System.Windows.Forms.Button
	Public WithEvents cmdPrevious As System.Windows.Forms.Button
    Public WithEvents _topNOption_2 As System.Windows.Forms.RadioButton
    Public WithEvents _topNOption_1 As System.Windows.Forms.RadioButton
    Public WithEvents _topNOption_0 As System.Windows.Forms.RadioButton
    Public WithEvents rmCommonCheckBox As System.Windows.Forms.CheckBox
	Public WithEvents rmMisspellingsCheckBox As System.Windows.Forms.CheckBox
	Public WithEvents cmdPowerRemove As System.Windows.Forms.Button
	Public WithEvents removeOptionsFrame As System.Windows.Forms.GroupBox
	Public WithEvents cmdAddWord As System.Windows.Forms.Button
	Public WithEvents cmdRmWord As System.Windows.Forms.Button
	Public WithEvents removedWordsListBox As System.Windows.Forms.ListBox
    Public WithEvents wordsListBox As System.Windows.Forms.ListBox
    Public WithEvents outWordsLabel As System.Windows.Forms.Label
    Public WithEvents inWordsLabel As System.Windows.Forms.Label
    Public WithEvents nWordsRemovedLabel As System.Windows.Forms.Label
    Public WithEvents wordCountLabel As System.Windows.Forms.Label
    Public WithEvents foundWordsLabel As System.Windows.Forms.Label
    Public WithEvents step3Frame As System.Windows.Forms.Panel
    Public WithEvents _optionextractWhichWords_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optionextractWhichWords_0 As System.Windows.Forms.RadioButton
    Public WithEvents bogusFrame As System.Windows.Forms.Panel
    Public WithEvents docListCombo As System.Windows.Forms.ComboBox
    Public WithEvents _optionCreateHow_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optionCreateHow_0 As System.Windows.Forms.RadioButton
    Public WithEvents lblListFromDocAdvice As System.Windows.Forms.Label
    Public WithEvents step1Label As System.Windows.Forms.Label
    Public WithEvents step1Frame As System.Windows.Forms.Panel
    Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.cmdPrevious = New System.Windows.Forms.Button
        Me.step3Frame = New System.Windows.Forms.Panel
        Me.removeOptionsFrame = New System.Windows.Forms.GroupBox
        Me._topNOption_2 = New System.Windows.Forms.RadioButton
        Me._topNOption_1 = New System.Windows.Forms.RadioButton
        Me._topNOption_0 = New System.Windows.Forms.RadioButton
        Me.rmCommonCheckBox = New System.Windows.Forms.CheckBox
        Me.rmMisspellingsCheckBox = New System.Windows.Forms.CheckBox
        Me.cmdPowerRemove = New System.Windows.Forms.Button
        Me.cmdAddWord = New System.Windows.Forms.Button
        Me.cmdRmWord = New System.Windows.Forms.Button
        Me.removedWordsListBox = New System.Windows.Forms.ListBox
        Me.wordsListBox = New System.Windows.Forms.ListBox
        Me.outWordsLabel = New System.Windows.Forms.Label
        Me.inWordsLabel = New System.Windows.Forms.Label
        Me.nWordsRemovedLabel = New System.Windows.Forms.Label
        Me.wordCountLabel = New System.Windows.Forms.Label
        Me.foundWordsLabel = New System.Windows.Forms.Label
        Me.step1Frame = New System.Windows.Forms.Panel
        Me.bogusFrame = New System.Windows.Forms.Panel
        Me._optionextractWhichWords_1 = New System.Windows.Forms.RadioButton
        Me._optionextractWhichWords_0 = New System.Windows.Forms.RadioButton
        Me.docListCombo = New System.Windows.Forms.ComboBox
        Me._optionCreateHow_1 = New System.Windows.Forms.RadioButton
        Me._optionCreateHow_0 = New System.Windows.Forms.RadioButton
        Me.lblListFromDocAdvice = New System.Windows.Forms.Label
        Me.step1Label = New System.Windows.Forms.Label
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip
        Me.step3Frame.SuspendLayout()
        Me.removeOptionsFrame.SuspendLayout()
        Me.step1Frame.SuspendLayout()
        Me.bogusFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(376, 479)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(89, 33)
        Me.cmdHelp.TabIndex = 17
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(280, 479)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(89, 33)
        Me.cmdCancel.TabIndex = 16
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(184, 479)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(89, 33)
        Me.cmdNext.TabIndex = 15
        Me.cmdNext.Text = "Next >>"
        Me.cmdNext.UseVisualStyleBackColor = True
        '
        'cmdPrevious
        '
        Me.cmdPrevious.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPrevious.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPrevious.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPrevious.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPrevious.Location = New System.Drawing.Point(88, 479)
        Me.cmdPrevious.Name = "cmdPrevious"
        Me.cmdPrevious.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPrevious.Size = New System.Drawing.Size(89, 33)
        Me.cmdPrevious.TabIndex = 14
        Me.cmdPrevious.Text = "<< Previous"
        Me.cmdPrevious.UseVisualStyleBackColor = True
        '
        'step3Frame
        '
        Me.step3Frame.BackColor = System.Drawing.SystemColors.Control
        Me.step3Frame.Controls.Add(Me.removeOptionsFrame)
        Me.step3Frame.Controls.Add(Me.cmdAddWord)
        Me.step3Frame.Controls.Add(Me.cmdRmWord)
        Me.step3Frame.Controls.Add(Me.removedWordsListBox)
        Me.step3Frame.Controls.Add(Me.wordsListBox)
        Me.step3Frame.Controls.Add(Me.outWordsLabel)
        Me.step3Frame.Controls.Add(Me.inWordsLabel)
        Me.step3Frame.Controls.Add(Me.nWordsRemovedLabel)
        Me.step3Frame.Controls.Add(Me.wordCountLabel)
        Me.step3Frame.Controls.Add(Me.foundWordsLabel)
        Me.step3Frame.Cursor = System.Windows.Forms.Cursors.Default
        Me.step3Frame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.step3Frame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.step3Frame.Location = New System.Drawing.Point(480, 0)
        Me.step3Frame.Name = "step3Frame"
        Me.step3Frame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.step3Frame.Size = New System.Drawing.Size(461, 493)
        Me.step3Frame.TabIndex = 20
        Me.step3Frame.Text = "3"
        '
        'removeOptionsFrame
        '
        Me.removeOptionsFrame.BackColor = System.Drawing.SystemColors.Control
        Me.removeOptionsFrame.Controls.Add(Me._topNOption_2)
        Me.removeOptionsFrame.Controls.Add(Me._topNOption_1)
        Me.removeOptionsFrame.Controls.Add(Me._topNOption_0)
        Me.removeOptionsFrame.Controls.Add(Me.rmCommonCheckBox)
        Me.removeOptionsFrame.Controls.Add(Me.rmMisspellingsCheckBox)
        Me.removeOptionsFrame.Controls.Add(Me.cmdPowerRemove)
        Me.removeOptionsFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.removeOptionsFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.removeOptionsFrame.Location = New System.Drawing.Point(254, 291)
        Me.removeOptionsFrame.Name = "removeOptionsFrame"
        Me.removeOptionsFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.removeOptionsFrame.Size = New System.Drawing.Size(201, 174)
        Me.removeOptionsFrame.TabIndex = 24
        Me.removeOptionsFrame.TabStop = False
        Me.removeOptionsFrame.Text = "Remove"
        '
        '_topNOption_2
        '
        Me._topNOption_2.BackColor = System.Drawing.SystemColors.Control
        Me._topNOption_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._topNOption_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._topNOption_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._topNOption_2.Location = New System.Drawing.Point(24, 102)
        Me._topNOption_2.Name = "_topNOption_2"
        Me._topNOption_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._topNOption_2.Size = New System.Drawing.Size(161, 17)
        Me._topNOption_2.TabIndex = 12
        Me._topNOption_2.TabStop = True
        Me._topNOption_2.Text = "2000 most common"
        Me._topNOption_2.UseVisualStyleBackColor = True
        '
        '_topNOption_1
        '
        Me._topNOption_1.BackColor = System.Drawing.SystemColors.Control
        Me._topNOption_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._topNOption_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._topNOption_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._topNOption_1.Location = New System.Drawing.Point(24, 83)
        Me._topNOption_1.Name = "_topNOption_1"
        Me._topNOption_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._topNOption_1.Size = New System.Drawing.Size(161, 17)
        Me._topNOption_1.TabIndex = 11
        Me._topNOption_1.TabStop = True
        Me._topNOption_1.Text = "200 most common"
        Me._topNOption_1.UseVisualStyleBackColor = True
        '
        '_topNOption_0
        '
        Me._topNOption_0.BackColor = System.Drawing.SystemColors.Control
        Me._topNOption_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._topNOption_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._topNOption_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._topNOption_0.Location = New System.Drawing.Point(24, 64)
        Me._topNOption_0.Name = "_topNOption_0"
        Me._topNOption_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._topNOption_0.Size = New System.Drawing.Size(161, 17)
        Me._topNOption_0.TabIndex = 10
        Me._topNOption_0.TabStop = True
        Me._topNOption_0.Text = "100 most common"
        Me._topNOption_0.UseVisualStyleBackColor = True
        '
        'rmCommonCheckBox
        '
        Me.rmCommonCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.rmCommonCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.rmCommonCheckBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rmCommonCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rmCommonCheckBox.Location = New System.Drawing.Point(8, 40)
        Me.rmCommonCheckBox.Name = "rmCommonCheckBox"
        Me.rmCommonCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rmCommonCheckBox.Size = New System.Drawing.Size(177, 25)
        Me.rmCommonCheckBox.TabIndex = 9
        Me.rmCommonCheckBox.Text = "Common English words"
        Me.rmCommonCheckBox.UseVisualStyleBackColor = True
        '
        'rmMisspellingsCheckBox
        '
        Me.rmMisspellingsCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.rmMisspellingsCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.rmMisspellingsCheckBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rmMisspellingsCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.rmMisspellingsCheckBox.Location = New System.Drawing.Point(8, 16)
        Me.rmMisspellingsCheckBox.Name = "rmMisspellingsCheckBox"
        Me.rmMisspellingsCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.rmMisspellingsCheckBox.Size = New System.Drawing.Size(177, 25)
        Me.rmMisspellingsCheckBox.TabIndex = 8
        Me.rmMisspellingsCheckBox.Text = "Misspelled words"
        Me.rmMisspellingsCheckBox.UseVisualStyleBackColor = True
        '
        'cmdPowerRemove
        '
        Me.cmdPowerRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPowerRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPowerRemove.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPowerRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPowerRemove.Location = New System.Drawing.Point(112, 136)
        Me.cmdPowerRemove.Name = "cmdPowerRemove"
        Me.cmdPowerRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPowerRemove.Size = New System.Drawing.Size(73, 25)
        Me.cmdPowerRemove.TabIndex = 13
        Me.cmdPowerRemove.Text = "Remove"
        Me.cmdPowerRemove.UseVisualStyleBackColor = True
        '
        'cmdAddWord
        '
        Me.cmdAddWord.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAddWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAddWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAddWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddWord.Location = New System.Drawing.Point(219, 128)
        Me.cmdAddWord.Name = "cmdAddWord"
        Me.cmdAddWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAddWord.Size = New System.Drawing.Size(25, 25)
        Me.cmdAddWord.TabIndex = 6
        Me.cmdAddWord.Text = "<<"
        Me.cmdAddWord.UseVisualStyleBackColor = True
        '
        'cmdRmWord
        '
        Me.cmdRmWord.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRmWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRmWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRmWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRmWord.Location = New System.Drawing.Point(219, 88)
        Me.cmdRmWord.Name = "cmdRmWord"
        Me.cmdRmWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRmWord.Size = New System.Drawing.Size(25, 25)
        Me.cmdRmWord.TabIndex = 5
        Me.cmdRmWord.Text = ">>"
        Me.cmdRmWord.UseVisualStyleBackColor = True
        '
        'removedWordsListBox
        '
        Me.removedWordsListBox.BackColor = System.Drawing.SystemColors.Window
        Me.removedWordsListBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.removedWordsListBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.removedWordsListBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.removedWordsListBox.ItemHeight = 14
        Me.removedWordsListBox.Location = New System.Drawing.Point(254, 56)
        Me.removedWordsListBox.Name = "removedWordsListBox"
		Me.removedWordsListBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.removedWordsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.removedWordsListBox.Size = New System.Drawing.Size(201, 200)
        Me.removedWordsListBox.Sorted = True
        Me.removedWordsListBox.TabIndex = 7
        '
        'wordsListBox
        '
        Me.wordsListBox.BackColor = System.Drawing.SystemColors.Window
        Me.wordsListBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.wordsListBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wordsListBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wordsListBox.ItemHeight = 14
        Me.wordsListBox.Location = New System.Drawing.Point(8, 56)
        Me.wordsListBox.Name = "wordsListBox"
		Me.wordsListBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wordsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
		Me.wordsListBox.Size = New System.Drawing.Size(201, 396)
        Me.wordsListBox.Sorted = True
        Me.wordsListBox.TabIndex = 4
        '
        'outWordsLabel
        '
        Me.outWordsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.outWordsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.outWordsLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.outWordsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.outWordsLabel.Location = New System.Drawing.Point(244, 40)
        Me.outWordsLabel.Name = "outWordsLabel"
		Me.outWordsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.outWordsLabel.Size = New System.Drawing.Size(210, 17)
        Me.outWordsLabel.TabIndex = 27
        Me.outWordsLabel.Text = "Words removed from list"
        '
        'inWordsLabel
        '
        Me.inWordsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.inWordsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.inWordsLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.inWordsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.inWordsLabel.Location = New System.Drawing.Point(8, 40)
        Me.inWordsLabel.Name = "inWordsLabel"
		Me.inWordsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.inWordsLabel.Size = New System.Drawing.Size(201, 17)
        Me.inWordsLabel.TabIndex = 26
        Me.inWordsLabel.Text = "Words in list"
        '
        'nWordsRemovedLabel
        '
        Me.nWordsRemovedLabel.BackColor = System.Drawing.SystemColors.Control
        Me.nWordsRemovedLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.nWordsRemovedLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nWordsRemovedLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.nWordsRemovedLabel.Location = New System.Drawing.Point(254, 264)
        Me.nWordsRemovedLabel.Name = "nWordsRemovedLabel"
		Me.nWordsRemovedLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.nWordsRemovedLabel.Size = New System.Drawing.Size(137, 17)
        Me.nWordsRemovedLabel.TabIndex = 23
        Me.nWordsRemovedLabel.Text = "n Words removed"
        '
        'wordCountLabel
        '
        Me.wordCountLabel.BackColor = System.Drawing.SystemColors.Control
        Me.wordCountLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.wordCountLabel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wordCountLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wordCountLabel.Location = New System.Drawing.Point(8, 464)
        Me.wordCountLabel.Name = "wordCountLabel"
		Me.wordCountLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.wordCountLabel.Size = New System.Drawing.Size(185, 17)
        Me.wordCountLabel.TabIndex = 22
        Me.wordCountLabel.Text = "n Words"
        '
        'foundWordsLabel
        '
        Me.foundWordsLabel.BackColor = System.Drawing.SystemColors.Control
        Me.foundWordsLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.foundWordsLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.foundWordsLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.foundWordsLabel.Location = New System.Drawing.Point(8, 8)
        Me.foundWordsLabel.Name = "foundWordsLabel"
		Me.foundWordsLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.foundWordsLabel.Size = New System.Drawing.Size(449, 25)
        Me.foundWordsLabel.TabIndex = 21
        Me.foundWordsLabel.Text = "Words"
        '
        'step1Frame
        '
        Me.step1Frame.BackColor = System.Drawing.SystemColors.Control
        Me.step1Frame.Controls.Add(Me.bogusFrame)
        Me.step1Frame.Controls.Add(Me.docListCombo)
        Me.step1Frame.Controls.Add(Me._optionCreateHow_1)
        Me.step1Frame.Controls.Add(Me._optionCreateHow_0)
        Me.step1Frame.Controls.Add(Me.lblListFromDocAdvice)
        Me.step1Frame.Controls.Add(Me.step1Label)
        Me.step1Frame.Cursor = System.Windows.Forms.Cursors.Default
        Me.step1Frame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.step1Frame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.step1Frame.Location = New System.Drawing.Point(8, 0)
        Me.step1Frame.Name = "step1Frame"
        Me.step1Frame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.step1Frame.Size = New System.Drawing.Size(461, 493)
        Me.step1Frame.TabIndex = 0
        Me.step1Frame.Text = "1"
        '
        'bogusFrame
        '
        Me.bogusFrame.BackColor = System.Drawing.SystemColors.Control
        Me.bogusFrame.Controls.Add(Me._optionextractWhichWords_1)
        Me.bogusFrame.Controls.Add(Me._optionextractWhichWords_0)
        Me.bogusFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.bogusFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bogusFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.bogusFrame.Location = New System.Drawing.Point(56, 224)
        Me.bogusFrame.Name = "bogusFrame"
        Me.bogusFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.bogusFrame.Size = New System.Drawing.Size(353, 113)
        Me.bogusFrame.TabIndex = 28
        '
        '_optionextractWhichWords_1
        '
        Me._optionextractWhichWords_1.BackColor = System.Drawing.SystemColors.Control
        Me._optionextractWhichWords_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optionextractWhichWords_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optionextractWhichWords_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optionextractWhichWords_1.Location = New System.Drawing.Point(0, 48)
        Me._optionextractWhichWords_1.Name = "_optionextractWhichWords_1"
        Me._optionextractWhichWords_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optionextractWhichWords_1.Size = New System.Drawing.Size(321, 33)
        Me._optionextractWhichWords_1.TabIndex = 30
        Me._optionextractWhichWords_1.TabStop = True
        Me._optionextractWhichWords_1.Text = "Extract all words"
        Me._optionextractWhichWords_1.UseVisualStyleBackColor = True
        '
        '_optionextractWhichWords_0
        '
        Me._optionextractWhichWords_0.BackColor = System.Drawing.SystemColors.Control
        Me._optionextractWhichWords_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optionextractWhichWords_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optionextractWhichWords_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optionextractWhichWords_0.Location = New System.Drawing.Point(0, 8)
        Me._optionextractWhichWords_0.Name = "_optionextractWhichWords_0"
        Me._optionextractWhichWords_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optionextractWhichWords_0.Size = New System.Drawing.Size(321, 33)
        Me._optionextractWhichWords_0.TabIndex = 29
        Me._optionextractWhichWords_0.TabStop = True
        Me._optionextractWhichWords_0.Text = "Extract Highlighted words only"
        Me._optionextractWhichWords_0.UseVisualStyleBackColor = True
        '
        'docListCombo
        '
        Me.docListCombo.BackColor = System.Drawing.SystemColors.Window
        Me.docListCombo.Cursor = System.Windows.Forms.Cursors.Default
        Me.docListCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.docListCombo.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.docListCombo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.docListCombo.Location = New System.Drawing.Point(248, 184)
        Me.docListCombo.Name = "docListCombo"
        Me.docListCombo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.docListCombo.Size = New System.Drawing.Size(169, 22)
        Me.docListCombo.TabIndex = 3
        '
        '_optionCreateHow_1
        '
        Me._optionCreateHow_1.BackColor = System.Drawing.SystemColors.Control
        Me._optionCreateHow_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optionCreateHow_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optionCreateHow_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optionCreateHow_1.Location = New System.Drawing.Point(32, 176)
        Me._optionCreateHow_1.Name = "_optionCreateHow_1"
        Me._optionCreateHow_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optionCreateHow_1.Size = New System.Drawing.Size(417, 33)
        Me._optionCreateHow_1.TabIndex = 2
        Me._optionCreateHow_1.TabStop = True
        Me._optionCreateHow_1.Text = "Create Word List from:"
        Me._optionCreateHow_1.UseVisualStyleBackColor = True
        '
        '_optionCreateHow_0
        '
        Me._optionCreateHow_0.BackColor = System.Drawing.SystemColors.Control
        Me._optionCreateHow_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optionCreateHow_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optionCreateHow_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optionCreateHow_0.Location = New System.Drawing.Point(32, 136)
        Me._optionCreateHow_0.Name = "_optionCreateHow_0"
        Me._optionCreateHow_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optionCreateHow_0.Size = New System.Drawing.Size(401, 33)
        Me._optionCreateHow_0.TabIndex = 1
        Me._optionCreateHow_0.TabStop = True
        Me._optionCreateHow_0.Text = "Create Word List from what I type"
        Me._optionCreateHow_0.UseVisualStyleBackColor = True
        '
        'lblListFromDocAdvice
        '
        Me.lblListFromDocAdvice.BackColor = System.Drawing.SystemColors.Control
        Me.lblListFromDocAdvice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblListFromDocAdvice.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblListFromDocAdvice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblListFromDocAdvice.Location = New System.Drawing.Point(56, 344)
        Me.lblListFromDocAdvice.Name = "lblListFromDocAdvice"
        Me.lblListFromDocAdvice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblListFromDocAdvice.Size = New System.Drawing.Size(273, 113)
        Me.lblListFromDocAdvice.TabIndex = 19
        Me.lblListFromDocAdvice.Text = "To create a list from an existing document, close the word list dialogs and open " & _
            "a document."
        '
        'step1Label
        '
        Me.step1Label.BackColor = System.Drawing.SystemColors.Control
        Me.step1Label.Cursor = System.Windows.Forms.Cursors.Default
        Me.step1Label.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.step1Label.ForeColor = System.Drawing.SystemColors.ControlText
        Me.step1Label.Location = New System.Drawing.Point(8, 8)
        Me.step1Label.Name = "step1Label"
        Me.step1Label.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.step1Label.Size = New System.Drawing.Size(440, 33)
        Me.step1Label.TabIndex = 18
        Me.step1Label.Text = "Create New Word List"
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 502)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(954, 22)
        Me.StatusBar1.TabIndex = 25
        '
        'frmVocabularyWizard
        '
        Me.AcceptButton = Me.cmdNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(954, 524)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.cmdPrevious)
        Me.Controls.Add(Me.step3Frame)
        Me.Controls.Add(Me.step1Frame)
        Me.Controls.Add(Me.StatusBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(4, 20)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVocabularyWizard"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "New Word List"
        Me.step3Frame.ResumeLayout(False)
        Me.removeOptionsFrame.ResumeLayout(False)
        Me.step1Frame.ResumeLayout(False)
        Me.bogusFrame.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
