<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVocabularyListEdit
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
	Friend WithEvents lblWords As System.Windows.Forms.Label
	Friend WithEvents lstWords As System.Windows.Forms.ListBox
	Friend WithEvents lblWord As System.Windows.Forms.Label
	Friend WithEvents txtWord As System.Windows.Forms.TextBox
	Friend WithEvents lblDescription As System.Windows.Forms.Label
	Friend WithEvents txtDescription As System.Windows.Forms.TextBox
	Friend WithEvents lblRelated As System.Windows.Forms.Label
	Friend WithEvents txtRelated As System.Windows.Forms.TextBox
	Friend WithEvents cmdAdd As System.Windows.Forms.Button
	Friend WithEvents cmdRemove As System.Windows.Forms.Button
	Friend WithEvents chkPrediction As System.Windows.Forms.CheckBox
	Friend WithEvents chkSearchMenu As System.Windows.Forms.CheckBox
	Friend WithEvents chkHighlightMenu As System.Windows.Forms.CheckBox
	Friend WithEvents chkHighlightWP As System.Windows.Forms.CheckBox
	Friend WithEvents lblColor As System.Windows.Forms.Label
	Friend WithEvents cboColor As System.Windows.Forms.ComboBox
	Friend WithEvents cmdPrevious As System.Windows.Forms.Button
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblWords = New System.Windows.Forms.Label()
		Me.lstWords = New System.Windows.Forms.ListBox()
		Me.lblWord = New System.Windows.Forms.Label()
		Me.txtWord = New System.Windows.Forms.TextBox()
		Me.lblDescription = New System.Windows.Forms.Label()
		Me.txtDescription = New System.Windows.Forms.TextBox()
		Me.lblRelated = New System.Windows.Forms.Label()
		Me.txtRelated = New System.Windows.Forms.TextBox()
		Me.cmdAdd = New System.Windows.Forms.Button()
		Me.cmdRemove = New System.Windows.Forms.Button()
		Me.chkPrediction = New System.Windows.Forms.CheckBox()
		Me.chkSearchMenu = New System.Windows.Forms.CheckBox()
		Me.chkHighlightMenu = New System.Windows.Forms.CheckBox()
		Me.chkHighlightWP = New System.Windows.Forms.CheckBox()
		Me.lblColor = New System.Windows.Forms.Label()
		Me.cboColor = New System.Windows.Forms.ComboBox()
		Me.cmdPrevious = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.SuspendLayout()
		'
		'lblWords
		'
		Me.lblWords.Location = New System.Drawing.Point(12, 10)
		Me.lblWords.Name = "lblWords"
		Me.lblWords.Size = New System.Drawing.Size(180, 18)
		Me.lblWords.TabIndex = 19
		Me.lblWords.Text = "&Words:"
		'
		'lstWords
		'
		Me.lstWords.IntegralHeight = False
		Me.lstWords.Location = New System.Drawing.Point(12, 30)
		Me.lstWords.Name = "lstWords"
		Me.lstWords.Size = New System.Drawing.Size(180, 262)
		Me.lstWords.Sorted = True
		Me.lstWords.TabIndex = 0
		'
		'lblWord
		'
		Me.lblWord.Location = New System.Drawing.Point(204, 10)
		Me.lblWord.Name = "lblWord"
		Me.lblWord.Size = New System.Drawing.Size(300, 18)
		Me.lblWord.TabIndex = 20
		Me.lblWord.Text = "W&ord:"
		'
		'txtWord
		'
		Me.txtWord.Location = New System.Drawing.Point(204, 30)
		Me.txtWord.Name = "txtWord"
		Me.txtWord.Size = New System.Drawing.Size(300, 20)
		Me.txtWord.TabIndex = 1
		'
		'lblDescription
		'
		Me.lblDescription.Location = New System.Drawing.Point(204, 58)
		Me.lblDescription.Name = "lblDescription"
		Me.lblDescription.Size = New System.Drawing.Size(300, 18)
		Me.lblDescription.TabIndex = 21
		Me.lblDescription.Text = "&Description:"
		'
		'txtDescription
		'
		Me.txtDescription.AcceptsReturn = True
		Me.txtDescription.Location = New System.Drawing.Point(204, 78)
		Me.txtDescription.Multiline = True
		Me.txtDescription.Name = "txtDescription"
		Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDescription.Size = New System.Drawing.Size(300, 110)
		Me.txtDescription.TabIndex = 2
		'
		'lblRelated
		'
		Me.lblRelated.Location = New System.Drawing.Point(204, 196)
		Me.lblRelated.Name = "lblRelated"
		Me.lblRelated.Size = New System.Drawing.Size(300, 18)
		Me.lblRelated.TabIndex = 22
		Me.lblRelated.Text = "&Related words:"
		'
		'txtRelated
		'
		Me.txtRelated.Location = New System.Drawing.Point(204, 216)
		Me.txtRelated.Name = "txtRelated"
		Me.txtRelated.Size = New System.Drawing.Size(300, 20)
		Me.txtRelated.TabIndex = 3
		'
		'cmdAdd
		'
		Me.cmdAdd.Location = New System.Drawing.Point(204, 248)
		Me.cmdAdd.Name = "cmdAdd"
		Me.cmdAdd.Size = New System.Drawing.Size(100, 28)
		Me.cmdAdd.TabIndex = 4
		Me.cmdAdd.Text = "&Add"
		'
		'cmdRemove
		'
		Me.cmdRemove.Location = New System.Drawing.Point(310, 248)
		Me.cmdRemove.Name = "cmdRemove"
		Me.cmdRemove.Size = New System.Drawing.Size(100, 28)
		Me.cmdRemove.TabIndex = 5
		Me.cmdRemove.Text = "&Remove"
		'
		'chkPrediction
		'
		Me.chkPrediction.Location = New System.Drawing.Point(12, 302)
		Me.chkPrediction.Name = "chkPrediction"
		Me.chkPrediction.Size = New System.Drawing.Size(492, 20)
		Me.chkPrediction.TabIndex = 6
		Me.chkPrediction.Text = "Add to word &prediction"
		'
		'chkSearchMenu
		'
		Me.chkSearchMenu.Location = New System.Drawing.Point(12, 324)
		Me.chkSearchMenu.Name = "chkSearchMenu"
		Me.chkSearchMenu.Size = New System.Drawing.Size(492, 20)
		Me.chkSearchMenu.TabIndex = 7
		Me.chkSearchMenu.Text = "Add to the &search menu"
		'
		'chkHighlightMenu
		'
		Me.chkHighlightMenu.Location = New System.Drawing.Point(12, 346)
		Me.chkHighlightMenu.Name = "chkHighlightMenu"
		Me.chkHighlightMenu.Size = New System.Drawing.Size(492, 20)
		Me.chkHighlightMenu.TabIndex = 8
		Me.chkHighlightMenu.Text = "Add to the &highlight menu"
		'
		'chkHighlightWP
		'
		Me.chkHighlightWP.Location = New System.Drawing.Point(12, 368)
		Me.chkHighlightWP.Name = "chkHighlightWP"
		Me.chkHighlightWP.Size = New System.Drawing.Size(492, 20)
		Me.chkHighlightWP.TabIndex = 9
		Me.chkHighlightWP.Text = "Highlight in the word prediction &window"
		'
		'lblColor
		'
		Me.lblColor.Location = New System.Drawing.Point(12, 397)
		Me.lblColor.Name = "lblColor"
		Me.lblColor.Size = New System.Drawing.Size(120, 18)
		Me.lblColor.TabIndex = 23
		Me.lblColor.Text = "Highlight &color:"
		'
		'cboColor
		'
		Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboColor.Location = New System.Drawing.Point(136, 394)
		Me.cboColor.Name = "cboColor"
		Me.cboColor.Size = New System.Drawing.Size(140, 21)
		Me.cboColor.TabIndex = 10
		'
		'cmdPrevious
		'
		Me.cmdPrevious.Location = New System.Drawing.Point(192, 430)
		Me.cmdPrevious.Name = "cmdPrevious"
		Me.cmdPrevious.Size = New System.Drawing.Size(100, 28)
		Me.cmdPrevious.TabIndex = 11
		Me.cmdPrevious.Text = "&Previous"
		Me.cmdPrevious.Visible = False
		'
		'cmdOK
		'
		Me.cmdOK.Location = New System.Drawing.Point(298, 430)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(100, 28)
		Me.cmdOK.TabIndex = 12
		Me.cmdOK.Text = "OK"
		'
		'cmdCancel
		'
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(404, 430)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(100, 28)
		Me.cmdCancel.TabIndex = 13
		Me.cmdCancel.Text = "Cancel"
		'
		'frmVocabularyListEdit
		'
		Me.CancelButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(516, 470)
		Me.Controls.Add(Me.lblWords)
		Me.Controls.Add(Me.lstWords)
		Me.Controls.Add(Me.lblWord)
		Me.Controls.Add(Me.txtWord)
		Me.Controls.Add(Me.lblDescription)
		Me.Controls.Add(Me.txtDescription)
		Me.Controls.Add(Me.lblRelated)
		Me.Controls.Add(Me.txtRelated)
		Me.Controls.Add(Me.cmdAdd)
		Me.Controls.Add(Me.cmdRemove)
		Me.Controls.Add(Me.chkPrediction)
		Me.Controls.Add(Me.chkSearchMenu)
		Me.Controls.Add(Me.chkHighlightMenu)
		Me.Controls.Add(Me.chkHighlightWP)
		Me.Controls.Add(Me.lblColor)
		Me.Controls.Add(Me.cboColor)
		Me.Controls.Add(Me.cmdPrevious)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.cmdCancel)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmVocabularyListEdit"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "Edit Word List"
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
