<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmPictureDictionaries
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		Initialize()
		init = False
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
	Public WithEvents cmdDetailsHelp As System.Windows.Forms.Button
	Public WithEvents checkRecursive As System.Windows.Forms.CheckBox
	Public WithEvents nameTextBox As System.Windows.Forms.TextBox
	Public WithEvents pathTextBox As System.Windows.Forms.TextBox
	Public WithEvents cmdDetailsCancel As System.Windows.Forms.Button
	Public WithEvents cmdDetailsOK As System.Windows.Forms.Button
	Public WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents detailFrame As System.Windows.Forms.Panel
	Public WithEvents cmdSample As System.Windows.Forms.Button
	Public WithEvents cmdHelp As System.Windows.Forms.Button
	Public WithEvents cmdMoveDown As System.Windows.Forms.Button
	Public WithEvents cmdMoveUp As System.Windows.Forms.Button
	Public WithEvents _optShowAll_1 As System.Windows.Forms.RadioButton
	Public WithEvents _optShowAll_0 As System.Windows.Forms.RadioButton
	Public WithEvents cmdNew As System.Windows.Forms.Button
	Public WithEvents cmdDetails As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents cmdRemove As System.Windows.Forms.Button
	Public WithEvents listBoxDict As System.Windows.Forms.ListBox
	Public WithEvents listFrame As System.Windows.Forms.Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPictureDictionaries))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.detailFrame = New System.Windows.Forms.Panel()
        Me.lblPictDictLanguage = New System.Windows.Forms.Label()
        Me.comboPictDictLanguage = New System.Windows.Forms.ComboBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdDetailsHelp = New System.Windows.Forms.Button()
        Me.checkRecursive = New System.Windows.Forms.CheckBox()
        Me.nameTextBox = New System.Windows.Forms.TextBox()
        Me.pathTextBox = New System.Windows.Forms.TextBox()
        Me.cmdDetailsCancel = New System.Windows.Forms.Button()
        Me.cmdDetailsOK = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.listFrame = New System.Windows.Forms.Panel()
        Me.cmdK3Pic = New System.Windows.Forms.Button()
        Me.cmdSample = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdMoveDown = New System.Windows.Forms.Button()
        Me.cmdMoveUp = New System.Windows.Forms.Button()
        Me._optShowAll_1 = New System.Windows.Forms.RadioButton()
        Me._optShowAll_0 = New System.Windows.Forms.RadioButton()
        Me.cmdNew = New System.Windows.Forms.Button()
        Me.cmdDetails = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.listBoxDict = New System.Windows.Forms.ListBox()
        Me.detailFrame.SuspendLayout()
        Me.listFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'detailFrame
        '
        Me.detailFrame.BackColor = System.Drawing.SystemColors.Control
        Me.detailFrame.Controls.Add(Me.lblPictDictLanguage)
        Me.detailFrame.Controls.Add(Me.comboPictDictLanguage)
        Me.detailFrame.Controls.Add(Me.cmdBrowse)
        Me.detailFrame.Controls.Add(Me.cmdDetailsHelp)
        Me.detailFrame.Controls.Add(Me.checkRecursive)
        Me.detailFrame.Controls.Add(Me.nameTextBox)
        Me.detailFrame.Controls.Add(Me.pathTextBox)
        Me.detailFrame.Controls.Add(Me.cmdDetailsCancel)
        Me.detailFrame.Controls.Add(Me.cmdDetailsOK)
        Me.detailFrame.Controls.Add(Me.Label3)
        Me.detailFrame.Controls.Add(Me.Label1)
        Me.detailFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.detailFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.detailFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.detailFrame.Location = New System.Drawing.Point(0, 333)
        Me.detailFrame.Name = "detailFrame"
        Me.detailFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.detailFrame.Size = New System.Drawing.Size(401, 205)
        Me.detailFrame.TabIndex = 13
        '
        'lblPictDictLanguage
        '
        Me.lblPictDictLanguage.AutoSize = True
        Me.lblPictDictLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPictDictLanguage.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.lblPictDictLanguage.Location = New System.Drawing.Point(251, 158)
        Me.lblPictDictLanguage.Name = "lblPictDictLanguage"
        Me.lblPictDictLanguage.Size = New System.Drawing.Size(64, 16)
        Me.lblPictDictLanguage.TabIndex = 27
        Me.lblPictDictLanguage.Text = "Language"
        Me.lblPictDictLanguage.Visible = False
        '
        'comboPictDictLanguage
        '
        Me.comboPictDictLanguage.FormattingEnabled = True
        Me.comboPictDictLanguage.Location = New System.Drawing.Point(254, 177)
        Me.comboPictDictLanguage.Name = "comboPictDictLanguage"
        Me.comboPictDictLanguage.Size = New System.Drawing.Size(139, 22)
        Me.comboPictDictLanguage.TabIndex = 26
        Me.comboPictDictLanguage.Visible = False
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(8, 134)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(105, 27)
        Me.cmdBrowse.TabIndex = 25
        Me.cmdBrowse.Text = "&Browse"
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdDetailsHelp
        '
        Me.cmdDetailsHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetailsHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetailsHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetailsHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetailsHelp.Location = New System.Drawing.Point(288, 40)
        Me.cmdDetailsHelp.Name = "cmdDetailsHelp"
        Me.cmdDetailsHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailsHelp.Size = New System.Drawing.Size(105, 27)
        Me.cmdDetailsHelp.TabIndex = 22
        Me.cmdDetailsHelp.Text = "&Help"
        Me.cmdDetailsHelp.UseVisualStyleBackColor = True
        '
        'checkRecursive
        '
        Me.checkRecursive.BackColor = System.Drawing.SystemColors.Control
        Me.checkRecursive.Cursor = System.Windows.Forms.Cursors.Default
        Me.checkRecursive.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.checkRecursive.ForeColor = System.Drawing.SystemColors.ControlText
        Me.checkRecursive.Location = New System.Drawing.Point(264, 104)
        Me.checkRecursive.Name = "checkRecursive"
        Me.checkRecursive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.checkRecursive.Size = New System.Drawing.Size(135, 43)
        Me.checkRecursive.TabIndex = 24
        Me.checkRecursive.Text = "Include subfolders"
        Me.checkRecursive.UseVisualStyleBackColor = True
        '
        'nameTextBox
        '
        Me.nameTextBox.AcceptsReturn = True
        Me.nameTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.nameTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.nameTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.nameTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.nameTextBox.Location = New System.Drawing.Point(8, 24)
        Me.nameTextBox.MaxLength = 0
        Me.nameTextBox.Name = "nameTextBox"
        Me.nameTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.nameTextBox.Size = New System.Drawing.Size(241, 20)
        Me.nameTextBox.TabIndex = 15
        Me.nameTextBox.Text = "Text1"
        '
        'pathTextBox
        '
        Me.pathTextBox.AcceptsReturn = True
        Me.pathTextBox.BackColor = System.Drawing.SystemColors.Window
        Me.pathTextBox.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.pathTextBox.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pathTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pathTextBox.Location = New System.Drawing.Point(8, 80)
        Me.pathTextBox.MaxLength = 0
        Me.pathTextBox.Name = "pathTextBox"
        Me.pathTextBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pathTextBox.Size = New System.Drawing.Size(241, 20)
        Me.pathTextBox.TabIndex = 17
        Me.pathTextBox.Text = "Text1"
        '
        'cmdDetailsCancel
        '
        Me.cmdDetailsCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetailsCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetailsCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetailsCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetailsCancel.Location = New System.Drawing.Point(288, 72)
        Me.cmdDetailsCancel.Name = "cmdDetailsCancel"
        Me.cmdDetailsCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailsCancel.Size = New System.Drawing.Size(105, 27)
        Me.cmdDetailsCancel.TabIndex = 23
        Me.cmdDetailsCancel.Text = "&Cancel"
        Me.cmdDetailsCancel.UseVisualStyleBackColor = True
        '
        'cmdDetailsOK
        '
        Me.cmdDetailsOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetailsOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetailsOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetailsOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetailsOK.Location = New System.Drawing.Point(288, 8)
        Me.cmdDetailsOK.Name = "cmdDetailsOK"
        Me.cmdDetailsOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetailsOK.Size = New System.Drawing.Size(105, 27)
        Me.cmdDetailsOK.TabIndex = 21
        Me.cmdDetailsOK.Text = "&OK"
        Me.cmdDetailsOK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(257, 19)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Name"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(257, 19)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Location"
        '
        'listFrame
        '
        Me.listFrame.BackColor = System.Drawing.SystemColors.Control
        Me.listFrame.Controls.Add(Me.cmdK3Pic)
        Me.listFrame.Controls.Add(Me.cmdSample)
        Me.listFrame.Controls.Add(Me.cmdHelp)
        Me.listFrame.Controls.Add(Me.cmdMoveDown)
        Me.listFrame.Controls.Add(Me.cmdMoveUp)
        Me.listFrame.Controls.Add(Me._optShowAll_1)
        Me.listFrame.Controls.Add(Me._optShowAll_0)
        Me.listFrame.Controls.Add(Me.cmdNew)
        Me.listFrame.Controls.Add(Me.cmdDetails)
        Me.listFrame.Controls.Add(Me.CancelButton_Renamed)
        Me.listFrame.Controls.Add(Me.OKButton)
        Me.listFrame.Controls.Add(Me.cmdRemove)
        Me.listFrame.Controls.Add(Me.listBoxDict)
        Me.listFrame.Cursor = System.Windows.Forms.Cursors.Default
        Me.listFrame.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.listFrame.Location = New System.Drawing.Point(0, 0)
        Me.listFrame.Name = "listFrame"
        Me.listFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listFrame.Size = New System.Drawing.Size(401, 327)
        Me.listFrame.TabIndex = 0
        '
        'cmdK3Pic
        '
        Me.cmdK3Pic.BackColor = System.Drawing.SystemColors.Control
        Me.cmdK3Pic.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdK3Pic.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdK3Pic.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdK3Pic.Location = New System.Drawing.Point(56, 272)
        Me.cmdK3Pic.Name = "cmdK3Pic"
        Me.cmdK3Pic.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdK3Pic.Size = New System.Drawing.Size(281, 33)
        Me.cmdK3Pic.TabIndex = 13
        Me.cmdK3Pic.Text = "Install &K3000 Picture Dictionary"
        Me.cmdK3Pic.UseVisualStyleBackColor = True
        '
        'cmdSample
        '
        Me.cmdSample.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSample.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSample.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSample.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSample.Location = New System.Drawing.Point(56, 232)
        Me.cmdSample.Name = "cmdSample"
        Me.cmdSample.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSample.Size = New System.Drawing.Size(281, 33)
        Me.cmdSample.TabIndex = 12
        Me.cmdSample.Text = "&Install Mayer-Johnson PCS Samples..."
        Me.cmdSample.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(280, 136)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(113, 25)
        Me.cmdHelp.TabIndex = 10
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdMoveDown
        '
        Me.cmdMoveDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMoveDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMoveDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMoveDown.Image = CType(resources.GetObject("cmdMoveDown.Image"), System.Drawing.Image)
        Me.cmdMoveDown.Location = New System.Drawing.Point(216, 80)
        Me.cmdMoveDown.Name = "cmdMoveDown"
        Me.cmdMoveDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMoveDown.Size = New System.Drawing.Size(25, 25)
        Me.cmdMoveDown.TabIndex = 3
        Me.cmdMoveDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdMoveDown.UseVisualStyleBackColor = True
        '
        'cmdMoveUp
        '
        Me.cmdMoveUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMoveUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMoveUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMoveUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMoveUp.Image = CType(resources.GetObject("cmdMoveUp.Image"), System.Drawing.Image)
        Me.cmdMoveUp.Location = New System.Drawing.Point(216, 48)
        Me.cmdMoveUp.Name = "cmdMoveUp"
        Me.cmdMoveUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMoveUp.Size = New System.Drawing.Size(25, 25)
        Me.cmdMoveUp.TabIndex = 2
        Me.cmdMoveUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.cmdMoveUp.UseVisualStyleBackColor = True
        '
        '_optShowAll_1
        '
        Me._optShowAll_1.BackColor = System.Drawing.SystemColors.Control
        Me._optShowAll_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optShowAll_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optShowAll_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optShowAll_1.Location = New System.Drawing.Point(16, 192)
        Me._optShowAll_1.Name = "_optShowAll_1"
        Me._optShowAll_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optShowAll_1.Size = New System.Drawing.Size(265, 33)
        Me._optShowAll_1.TabIndex = 5
        Me._optShowAll_1.TabStop = True
        Me._optShowAll_1.Text = "Stop after first dictionary match"
        Me._optShowAll_1.UseVisualStyleBackColor = True
        '
        '_optShowAll_0
        '
        Me._optShowAll_0.BackColor = System.Drawing.SystemColors.Control
        Me._optShowAll_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optShowAll_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optShowAll_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optShowAll_0.Location = New System.Drawing.Point(16, 152)
        Me._optShowAll_0.Name = "_optShowAll_0"
        Me._optShowAll_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optShowAll_0.Size = New System.Drawing.Size(257, 33)
        Me._optShowAll_0.TabIndex = 4
        Me._optShowAll_0.TabStop = True
        Me._optShowAll_0.Text = "Show all matches from all dictionaries"
        Me._optShowAll_0.UseVisualStyleBackColor = True
        '
        'cmdNew
        '
        Me.cmdNew.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNew.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew.Location = New System.Drawing.Point(280, 40)
        Me.cmdNew.Name = "cmdNew"
        Me.cmdNew.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew.Size = New System.Drawing.Size(113, 25)
        Me.cmdNew.TabIndex = 7
        Me.cmdNew.Text = "&New..."
        Me.cmdNew.UseVisualStyleBackColor = True
        '
        'cmdDetails
        '
        Me.cmdDetails.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDetails.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDetails.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDetails.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDetails.Location = New System.Drawing.Point(280, 8)
        Me.cmdDetails.Name = "cmdDetails"
        Me.cmdDetails.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDetails.Size = New System.Drawing.Size(113, 25)
        Me.cmdDetails.TabIndex = 6
        Me.cmdDetails.Text = "&Properties..."
        Me.cmdDetails.UseVisualStyleBackColor = True
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(280, 168)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(113, 25)
        Me.CancelButton_Renamed.TabIndex = 11
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.CancelButton_Renamed.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(280, 104)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(113, 25)
        Me.OKButton.TabIndex = 9
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.cmdRemove.BackColor = System.Drawing.SystemColors.Control
        Me.cmdRemove.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdRemove.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRemove.Location = New System.Drawing.Point(280, 72)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdRemove.Size = New System.Drawing.Size(113, 25)
        Me.cmdRemove.TabIndex = 8
        Me.cmdRemove.Text = "&Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'listBoxDict
        '
        Me.listBoxDict.BackColor = System.Drawing.SystemColors.Window
        Me.listBoxDict.Cursor = System.Windows.Forms.Cursors.Default
        Me.listBoxDict.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.listBoxDict.ForeColor = System.Drawing.SystemColors.WindowText
        Me.listBoxDict.ItemHeight = 16
        Me.listBoxDict.Location = New System.Drawing.Point(8, 8)
        Me.listBoxDict.Name = "listBoxDict"
        Me.listBoxDict.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.listBoxDict.Size = New System.Drawing.Size(193, 116)
        Me.listBoxDict.TabIndex = 1
        '
        'frmPictureDictionaries
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(405, 544)
        Me.Controls.Add(Me.detailFrame)
        Me.Controls.Add(Me.listFrame)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(184, 250)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPictureDictionaries"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Picture Dictionaries"
        Me.detailFrame.ResumeLayout(False)
        Me.detailFrame.PerformLayout()
        Me.listFrame.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdBrowse As Windows.Forms.Button
    Public WithEvents cmdK3Pic As Windows.Forms.Button
    Friend WithEvents lblPictDictLanguage As System.Windows.Forms.Label
    Friend WithEvents comboPictDictLanguage As System.Windows.Forms.ComboBox
#End Region

End Class
