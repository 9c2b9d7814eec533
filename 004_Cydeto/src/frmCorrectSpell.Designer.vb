<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmCorrectSpell
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		IsInitializing = True
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		IsInitializing = False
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
	Public WithEvents WordList As System.Windows.Forms.ListBox
	Public WithEvents DictNewWord As System.Windows.Forms.TextBox
	Public WithEvents DictAddButton As System.Windows.Forms.Button
	Public WithEvents DictRemoveButton As System.Windows.Forms.Button
	Public WithEvents DictReadButton As System.Windows.Forms.Button
	Public WithEvents DictcmdHelp As System.Windows.Forms.Button
	Public WithEvents DictDoneButton As System.Windows.Forms.Button
	Public WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents Label4 As System.Windows.Forms.Label
	Public WithEvents DictionaryFrame As System.Windows.Forms.Panel
	Public WithEvents ChangeAllButton As System.Windows.Forms.Button
	Public WithEvents DoneButton As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents SkipAllButton As System.Windows.Forms.Button
	Public WithEvents AddButton As System.Windows.Forms.Button
	Public WithEvents ReadButton As System.Windows.Forms.Button
	Public WithEvents ChangeButton As System.Windows.Forms.Button
	Public WithEvents IgnoreButton As System.Windows.Forms.Button
	Public WithEvents ReplaceList As System.Windows.Forms.ListBox
	Public WithEvents TextReplace As System.Windows.Forms.TextBox
	Public WithEvents TextOrig As System.Windows.Forms.TextBox
	Public WithEvents DictionaryButton As System.Windows.Forms.Button
	Public WithEvents moreButton As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents CorrectionFrame As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCorrectSpell))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.WordList = New System.Windows.Forms.ListBox()
        Me.DictNewWord = New System.Windows.Forms.TextBox()
        Me.DictAddButton = New System.Windows.Forms.Button()
        Me.DictRemoveButton = New System.Windows.Forms.Button()
        Me.DictReadButton = New System.Windows.Forms.Button()
        Me.DictcmdHelp = New System.Windows.Forms.Button()
        Me.DictDoneButton = New System.Windows.Forms.Button()
        Me.ChangeAllButton = New System.Windows.Forms.Button()
        Me.DoneButton = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.SkipAllButton = New System.Windows.Forms.Button()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.ReadButton = New System.Windows.Forms.Button()
        Me.ChangeButton = New System.Windows.Forms.Button()
        Me.IgnoreButton = New System.Windows.Forms.Button()
        Me.ReplaceList = New System.Windows.Forms.ListBox()
        Me.TextReplace = New System.Windows.Forms.TextBox()
        Me.TextOrig = New System.Windows.Forms.TextBox()
        Me.DictionaryButton = New System.Windows.Forms.Button()
        Me.moreButton = New System.Windows.Forms.Button()
        Me.DictionaryFrame = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CorrectionFrame = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.DictionaryFrame.SuspendLayout()
        Me.CorrectionFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'WordList
        '
        Me.WordList.BackColor = System.Drawing.SystemColors.Window
        Me.WordList.Cursor = System.Windows.Forms.Cursors.Default
        Me.WordList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.WordList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.WordList.ItemHeight = 16
        Me.WordList.Location = New System.Drawing.Point(64, 48)
        Me.WordList.Name = "WordList"
        Me.WordList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.WordList.SelectionMode = System.Windows.Forms.SelectionMode.MultiSimple
        Me.WordList.Size = New System.Drawing.Size(127, 116)
        Me.WordList.Sorted = True
        Me.WordList.TabIndex = 21
        Me.ToolTip1.SetToolTip(Me.WordList, "Words in dictionary")
        '
        'DictNewWord
        '
        Me.DictNewWord.AcceptsReturn = True
        Me.DictNewWord.BackColor = System.Drawing.SystemColors.Window
        Me.DictNewWord.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.DictNewWord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictNewWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.DictNewWord.Location = New System.Drawing.Point(64, 8)
        Me.DictNewWord.MaxLength = 0
        Me.DictNewWord.Name = "DictNewWord"
        Me.DictNewWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictNewWord.Size = New System.Drawing.Size(127, 22)
        Me.DictNewWord.TabIndex = 19
        Me.ToolTip1.SetToolTip(Me.DictNewWord, "Word to add to dictionary")
        '
        'DictAddButton
        '
        Me.DictAddButton.BackColor = System.Drawing.SystemColors.Control
        Me.DictAddButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictAddButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictAddButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictAddButton.Location = New System.Drawing.Point(200, 8)
        Me.DictAddButton.Name = "DictAddButton"
        Me.DictAddButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictAddButton.Size = New System.Drawing.Size(81, 25)
        Me.DictAddButton.TabIndex = 22
        Me.DictAddButton.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.DictAddButton, "Add word to dictionary")
        Me.DictAddButton.UseVisualStyleBackColor = False
        '
        'DictRemoveButton
        '
        Me.DictRemoveButton.BackColor = System.Drawing.SystemColors.Control
        Me.DictRemoveButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictRemoveButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictRemoveButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictRemoveButton.Location = New System.Drawing.Point(200, 48)
        Me.DictRemoveButton.Name = "DictRemoveButton"
        Me.DictRemoveButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictRemoveButton.Size = New System.Drawing.Size(81, 25)
        Me.DictRemoveButton.TabIndex = 23
        Me.DictRemoveButton.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.DictRemoveButton, "Remove selected word(s) from dictionary")
        Me.DictRemoveButton.UseVisualStyleBackColor = False
        '
        'DictReadButton
        '
        Me.DictReadButton.BackColor = System.Drawing.SystemColors.Control
        Me.DictReadButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictReadButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictReadButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictReadButton.Location = New System.Drawing.Point(200, 83)
        Me.DictReadButton.Name = "DictReadButton"
        Me.DictReadButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictReadButton.Size = New System.Drawing.Size(81, 25)
        Me.DictReadButton.TabIndex = 24
        Me.DictReadButton.Text = "&Read"
        Me.ToolTip1.SetToolTip(Me.DictReadButton, "Read word")
        Me.DictReadButton.UseVisualStyleBackColor = False
        '
        'DictcmdHelp
        '
        Me.DictcmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.DictcmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictcmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictcmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictcmdHelp.Location = New System.Drawing.Point(200, 118)
        Me.DictcmdHelp.Name = "DictcmdHelp"
        Me.DictcmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictcmdHelp.Size = New System.Drawing.Size(81, 25)
        Me.DictcmdHelp.TabIndex = 25
        Me.DictcmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.DictcmdHelp, "Help")
        Me.DictcmdHelp.UseVisualStyleBackColor = False
        '
        'DictDoneButton
        '
        Me.DictDoneButton.BackColor = System.Drawing.SystemColors.Control
        Me.DictDoneButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictDoneButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictDoneButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictDoneButton.Location = New System.Drawing.Point(200, 153)
        Me.DictDoneButton.Name = "DictDoneButton"
        Me.DictDoneButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictDoneButton.Size = New System.Drawing.Size(81, 25)
        Me.DictDoneButton.TabIndex = 26
        Me.DictDoneButton.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.DictDoneButton, "Done editing dictionary")
        Me.DictDoneButton.UseVisualStyleBackColor = False
        '
        'ChangeAllButton
        '
        Me.ChangeAllButton.BackColor = System.Drawing.SystemColors.Control
        Me.ChangeAllButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChangeAllButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChangeAllButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChangeAllButton.Location = New System.Drawing.Point(240, 176)
        Me.ChangeAllButton.Name = "ChangeAllButton"
        Me.ChangeAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChangeAllButton.Size = New System.Drawing.Size(97, 25)
        Me.ChangeAllButton.TabIndex = 12
        Me.ChangeAllButton.Text = "Change A&ll"
        Me.ToolTip1.SetToolTip(Me.ChangeAllButton, "Change all occurrences of misspelled word and continue checking")
        Me.ChangeAllButton.UseVisualStyleBackColor = False
        '
        'DoneButton
        '
        Me.DoneButton.BackColor = System.Drawing.SystemColors.Control
        Me.DoneButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DoneButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.DoneButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DoneButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DoneButton.Location = New System.Drawing.Point(136, 248)
        Me.DoneButton.Name = "DoneButton"
        Me.DoneButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DoneButton.Size = New System.Drawing.Size(97, 25)
        Me.DoneButton.TabIndex = 15
        Me.DoneButton.Text = "&Exit"
        Me.ToolTip1.SetToolTip(Me.DoneButton, "Exit spelling correction")
        Me.DoneButton.UseVisualStyleBackColor = False
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(240, 248)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(97, 25)
        Me.cmdHelp.TabIndex = 16
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = False
        '
        'SkipAllButton
        '
        Me.SkipAllButton.BackColor = System.Drawing.SystemColors.Control
        Me.SkipAllButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.SkipAllButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SkipAllButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.SkipAllButton.Location = New System.Drawing.Point(240, 144)
        Me.SkipAllButton.Name = "SkipAllButton"
        Me.SkipAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.SkipAllButton.Size = New System.Drawing.Size(97, 25)
        Me.SkipAllButton.TabIndex = 11
        Me.SkipAllButton.Text = "S&kip All"
        Me.ToolTip1.SetToolTip(Me.SkipAllButton, "Skip this word, but don't add to spelling dictionary.")
        Me.SkipAllButton.UseVisualStyleBackColor = False
        '
        'AddButton
        '
        Me.AddButton.BackColor = System.Drawing.SystemColors.Control
        Me.AddButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.AddButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AddButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.AddButton.Location = New System.Drawing.Point(240, 112)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.AddButton.Size = New System.Drawing.Size(97, 25)
        Me.AddButton.TabIndex = 10
        Me.AddButton.Text = "&Add"
        Me.ToolTip1.SetToolTip(Me.AddButton, "Add the word to your private spelling dictionary")
        Me.AddButton.UseVisualStyleBackColor = False
        '
        'ReadButton
        '
        Me.ReadButton.BackColor = System.Drawing.SystemColors.Control
        Me.ReadButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReadButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReadButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ReadButton.Location = New System.Drawing.Point(240, 80)
        Me.ReadButton.Name = "ReadButton"
        Me.ReadButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReadButton.Size = New System.Drawing.Size(97, 25)
        Me.ReadButton.TabIndex = 9
        Me.ReadButton.Text = "&Read"
        Me.ToolTip1.SetToolTip(Me.ReadButton, "Read the replacement word")
        Me.ReadButton.UseVisualStyleBackColor = False
        '
        'ChangeButton
        '
        Me.ChangeButton.BackColor = System.Drawing.SystemColors.Control
        Me.ChangeButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ChangeButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChangeButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChangeButton.Location = New System.Drawing.Point(240, 48)
        Me.ChangeButton.Name = "ChangeButton"
        Me.ChangeButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ChangeButton.Size = New System.Drawing.Size(97, 25)
        Me.ChangeButton.TabIndex = 8
        Me.ChangeButton.Text = "&Change"
        Me.ToolTip1.SetToolTip(Me.ChangeButton, "Change misspelled word and continue checking")
        Me.ChangeButton.UseVisualStyleBackColor = False
        '
        'IgnoreButton
        '
        Me.IgnoreButton.BackColor = System.Drawing.SystemColors.Control
        Me.IgnoreButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.IgnoreButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.IgnoreButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.IgnoreButton.Location = New System.Drawing.Point(240, 16)
        Me.IgnoreButton.Name = "IgnoreButton"
        Me.IgnoreButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.IgnoreButton.Size = New System.Drawing.Size(97, 25)
        Me.IgnoreButton.TabIndex = 7
        Me.IgnoreButton.Text = "&Skip"
        Me.ToolTip1.SetToolTip(Me.IgnoreButton, "Go to next misspelled word")
        Me.IgnoreButton.UseVisualStyleBackColor = False
        '
        'ReplaceList
        '
        Me.ReplaceList.BackColor = System.Drawing.SystemColors.Window
        Me.ReplaceList.Cursor = System.Windows.Forms.Cursors.Default
        Me.ReplaceList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReplaceList.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ReplaceList.ItemHeight = 16
        Me.ReplaceList.Location = New System.Drawing.Point(112, 88)
        Me.ReplaceList.Name = "ReplaceList"
        Me.ReplaceList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ReplaceList.Size = New System.Drawing.Size(121, 116)
        Me.ReplaceList.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.ReplaceList, "List of suggested replacements")
        '
        'TextReplace
        '
        Me.TextReplace.AcceptsReturn = True
        Me.TextReplace.BackColor = System.Drawing.SystemColors.Window
        Me.TextReplace.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextReplace.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextReplace.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextReplace.Location = New System.Drawing.Point(112, 48)
        Me.TextReplace.MaxLength = 0
        Me.TextReplace.Name = "TextReplace"
        Me.TextReplace.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextReplace.Size = New System.Drawing.Size(121, 22)
        Me.TextReplace.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.TextReplace, "Replacement word")
        '
        'TextOrig
        '
        Me.TextOrig.AcceptsReturn = True
        Me.TextOrig.BackColor = System.Drawing.SystemColors.Window
        Me.TextOrig.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.TextOrig.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextOrig.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextOrig.Location = New System.Drawing.Point(112, 8)
        Me.TextOrig.MaxLength = 0
        Me.TextOrig.Name = "TextOrig"
        Me.TextOrig.ReadOnly = True
        Me.TextOrig.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TextOrig.Size = New System.Drawing.Size(121, 22)
        Me.TextOrig.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.TextOrig, "Misspelled word")
        '
        'DictionaryButton
        '
        Me.DictionaryButton.BackColor = System.Drawing.SystemColors.Control
        Me.DictionaryButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictionaryButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictionaryButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictionaryButton.Location = New System.Drawing.Point(8, 208)
        Me.DictionaryButton.Name = "DictionaryButton"
        Me.DictionaryButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictionaryButton.Size = New System.Drawing.Size(97, 25)
        Me.DictionaryButton.TabIndex = 14
        Me.DictionaryButton.Text = "&Dictionary"
        Me.ToolTip1.SetToolTip(Me.DictionaryButton, "View and edit private spelling dictionary")
        Me.DictionaryButton.UseVisualStyleBackColor = False
        '
        'moreButton
        '
        Me.moreButton.BackColor = System.Drawing.SystemColors.Control
        Me.moreButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.moreButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.moreButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.moreButton.Location = New System.Drawing.Point(8, 136)
        Me.moreButton.Name = "moreButton"
        Me.moreButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.moreButton.Size = New System.Drawing.Size(97, 49)
        Me.moreButton.TabIndex = 13
        Me.moreButton.Text = "More Suggestio&ns"
        Me.ToolTip1.SetToolTip(Me.moreButton, "Show more suggestions")
        Me.moreButton.UseVisualStyleBackColor = False
        '
        'DictionaryFrame
        '
        Me.DictionaryFrame.BackColor = System.Drawing.SystemColors.Control
        Me.DictionaryFrame.Controls.Add(Me.WordList)
        Me.DictionaryFrame.Controls.Add(Me.DictNewWord)
        Me.DictionaryFrame.Controls.Add(Me.DictAddButton)
        Me.DictionaryFrame.Controls.Add(Me.DictRemoveButton)
        Me.DictionaryFrame.Controls.Add(Me.DictReadButton)
        Me.DictionaryFrame.Controls.Add(Me.DictcmdHelp)
        Me.DictionaryFrame.Controls.Add(Me.DictDoneButton)
        Me.DictionaryFrame.Controls.Add(Me.Label5)
        Me.DictionaryFrame.Controls.Add(Me.Label4)
        Me.DictionaryFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.DictionaryFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DictionaryFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DictionaryFrame.Location = New System.Drawing.Point(0, 328)
        Me.DictionaryFrame.Name = "DictionaryFrame"
        Me.DictionaryFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DictionaryFrame.Size = New System.Drawing.Size(292, 203)
        Me.DictionaryFrame.TabIndex = 17
        Me.DictionaryFrame.Text = "Private Dictionary"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(0, 48)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(60, 25)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Word&s"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(0, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(57, 25)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "&Word"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'CorrectionFrame
        '
        Me.CorrectionFrame.BackColor = System.Drawing.SystemColors.Control
        Me.CorrectionFrame.Controls.Add(Me.ChangeAllButton)
        Me.CorrectionFrame.Controls.Add(Me.DoneButton)
        Me.CorrectionFrame.Controls.Add(Me.cmdHelp)
        Me.CorrectionFrame.Controls.Add(Me.SkipAllButton)
        Me.CorrectionFrame.Controls.Add(Me.AddButton)
        Me.CorrectionFrame.Controls.Add(Me.ReadButton)
        Me.CorrectionFrame.Controls.Add(Me.ChangeButton)
        Me.CorrectionFrame.Controls.Add(Me.IgnoreButton)
        Me.CorrectionFrame.Controls.Add(Me.ReplaceList)
        Me.CorrectionFrame.Controls.Add(Me.TextReplace)
        Me.CorrectionFrame.Controls.Add(Me.TextOrig)
        Me.CorrectionFrame.Controls.Add(Me.DictionaryButton)
        Me.CorrectionFrame.Controls.Add(Me.moreButton)
        Me.CorrectionFrame.Controls.Add(Me.Label3)
        Me.CorrectionFrame.Controls.Add(Me.Label2)
        Me.CorrectionFrame.Controls.Add(Me.Label1)
        Me.CorrectionFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.CorrectionFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CorrectionFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CorrectionFrame.Location = New System.Drawing.Point(0, 0)
        Me.CorrectionFrame.Name = "CorrectionFrame"
        Me.CorrectionFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CorrectionFrame.Size = New System.Drawing.Size(345, 285)
        Me.CorrectionFrame.TabIndex = 0
        Me.CorrectionFrame.Text = "Spelling Correction"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(0, 94)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(105, 17)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "S&uggestions"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(0, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(105, 17)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Change &To"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(0, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(105, 17)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Word"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmCorrectSpell
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.DoneButton
        Me.ClientSize = New System.Drawing.Size(343, 593)
        Me.Controls.Add(Me.DictionaryFrame)
        Me.Controls.Add(Me.CorrectionFrame)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCorrectSpell"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Spelling Correction"
        Me.DictionaryFrame.ResumeLayout(False)
        Me.DictionaryFrame.PerformLayout()
        Me.CorrectionFrame.ResumeLayout(False)
        Me.CorrectionFrame.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
