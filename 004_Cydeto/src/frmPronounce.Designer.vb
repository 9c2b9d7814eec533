<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPronounce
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
    Public WithEvents cmdDefaults As System.Windows.Forms.Button
    Public WithEvents cmdAdvanced As System.Windows.Forms.Button
    Public WithEvents cmdDeleteAll As System.Windows.Forms.Button
    Public WithEvents cmdImport As System.Windows.Forms.Button
    Public WithEvents cmdExport As System.Windows.Forms.Button
    Public WithEvents cmdTestAll As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents boxCase As System.Windows.Forms.CheckBox
    Public WithEvents lvwWord As System.Windows.Forms.ListView
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdDelete As System.Windows.Forms.Button
    Public WithEvents cmdTest As System.Windows.Forms.Button
    Public WithEvents txtPronounce As System.Windows.Forms.TextBox
    Public WithEvents srPronounceTemp As AxSRCHREPLLib.AxSrchRepl
	Public WithEvents LabelLangProd As System.Windows.Forms.Label
    Public WithEvents lblPronounce As System.Windows.Forms.Label
    Public WithEvents lblWord As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPronounce))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdDefaults = New System.Windows.Forms.Button
        Me.cmdAdvanced = New System.Windows.Forms.Button
        Me.cmdDeleteAll = New System.Windows.Forms.Button
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdExport = New System.Windows.Forms.Button
        Me.cmdTestAll = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.boxCase = New System.Windows.Forms.CheckBox
        Me.lvwWord = New System.Windows.Forms.ListView
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdTest = New System.Windows.Forms.Button
        Me.txtPronounce = New System.Windows.Forms.TextBox
        Me.srPronounceTemp = New AxSRCHREPLLib.AxSrchRepl
        Me.LabelLangProd = New System.Windows.Forms.Label
        Me.lblPronounce = New System.Windows.Forms.Label
        Me.lblWord = New System.Windows.Forms.Label
        CType(Me.srPronounceTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdDefaults
        '
        Me.cmdDefaults.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaults.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaults.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaults.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaults.Location = New System.Drawing.Point(464, 232)
        Me.cmdDefaults.Name = "cmdDefaults"
        Me.cmdDefaults.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaults.Size = New System.Drawing.Size(97, 25)
        Me.cmdDefaults.TabIndex = 14
        Me.cmdDefaults.Text = "De&faults"
        Me.cmdDefaults.UseVisualStyleBackColor = True
        '
        'cmdAdvanced
        '
        Me.cmdAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAdvanced.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAdvanced.Location = New System.Drawing.Point(464, 104)
        Me.cmdAdvanced.Name = "cmdAdvanced"
        Me.cmdAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAdvanced.Size = New System.Drawing.Size(97, 25)
        Me.cmdAdvanced.TabIndex = 10
        Me.cmdAdvanced.Text = "Ad&vanced >>"
        Me.cmdAdvanced.UseVisualStyleBackColor = True
        '
        'cmdDeleteAll
        '
        Me.cmdDeleteAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDeleteAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDeleteAll.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDeleteAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDeleteAll.Location = New System.Drawing.Point(464, 136)
        Me.cmdDeleteAll.Name = "cmdDeleteAll"
        Me.cmdDeleteAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDeleteAll.Size = New System.Drawing.Size(97, 25)
        Me.cmdDeleteAll.TabIndex = 11
        Me.cmdDeleteAll.Text = "De&lete All"
        Me.cmdDeleteAll.UseVisualStyleBackColor = True
        '
        'cmdImport
        '
        Me.cmdImport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdImport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdImport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdImport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdImport.Location = New System.Drawing.Point(464, 168)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdImport.Size = New System.Drawing.Size(97, 25)
        Me.cmdImport.TabIndex = 12
        Me.cmdImport.Text = "&Import..."
        Me.cmdImport.UseVisualStyleBackColor = True
        '
        'cmdExport
        '
        Me.cmdExport.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExport.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExport.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExport.Location = New System.Drawing.Point(464, 200)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExport.Size = New System.Drawing.Size(97, 25)
        Me.cmdExport.TabIndex = 13
        Me.cmdExport.Text = "&Export..."
        Me.cmdExport.UseVisualStyleBackColor = True
        '
        'cmdTestAll
        '
        Me.cmdTestAll.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestAll.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestAll.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestAll.Location = New System.Drawing.Point(464, 264)
        Me.cmdTestAll.Name = "cmdTestAll"
        Me.cmdTestAll.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestAll.Size = New System.Drawing.Size(97, 25)
        Me.cmdTestAll.TabIndex = 15
        Me.cmdTestAll.Text = "Test &All"
        Me.cmdTestAll.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(352, 264)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(97, 25)
        Me.cmdHelp.TabIndex = 9
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'boxCase
        '
        Me.boxCase.BackColor = System.Drawing.SystemColors.Control
        Me.boxCase.Cursor = System.Windows.Forms.Cursors.Default
        Me.boxCase.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.boxCase.ForeColor = System.Drawing.SystemColors.ControlText
        Me.boxCase.Location = New System.Drawing.Point(352, 64)
        Me.boxCase.Name = "boxCase"
        Me.boxCase.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.boxCase.Size = New System.Drawing.Size(200, 25)
        Me.boxCase.TabIndex = 4
        Me.boxCase.Text = "Case &Sensitive"
        Me.boxCase.UseVisualStyleBackColor = True
        '
        'lvwWord
        '
        Me.lvwWord.BackColor = System.Drawing.SystemColors.Window
        Me.lvwWord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvwWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvwWord.HideSelection = False
        Me.lvwWord.LabelEdit = True
        Me.lvwWord.LabelWrap = False
        Me.lvwWord.Location = New System.Drawing.Point(8, 32)
        Me.lvwWord.Name = "lvwWord"
        Me.lvwWord.Size = New System.Drawing.Size(335, 305)
        Me.lvwWord.TabIndex = 1
        Me.lvwWord.UseCompatibleStateImageBehavior = False
        Me.lvwWord.View = System.Windows.Forms.View.List
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(352, 200)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(97, 25)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(352, 168)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(97, 25)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelete.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelete.Location = New System.Drawing.Point(352, 136)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelete.Size = New System.Drawing.Size(97, 25)
        Me.cmdDelete.TabIndex = 6
        Me.cmdDelete.Text = "&Delete"
        Me.cmdDelete.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTest.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTest.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTest.Location = New System.Drawing.Point(352, 104)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTest.Size = New System.Drawing.Size(97, 25)
        Me.cmdTest.TabIndex = 5
        Me.cmdTest.Text = "&Test"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'txtPronounce
        '
        Me.txtPronounce.AcceptsReturn = True
        Me.txtPronounce.BackColor = System.Drawing.SystemColors.Window
        Me.txtPronounce.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPronounce.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPronounce.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPronounce.Location = New System.Drawing.Point(352, 32)
        Me.txtPronounce.MaxLength = 0
        Me.txtPronounce.Name = "txtPronounce"
        Me.txtPronounce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPronounce.Size = New System.Drawing.Size(209, 22)
        Me.txtPronounce.TabIndex = 3
        '
        'srPronounceTemp
        '
        Me.srPronounceTemp.Enabled = True
        Me.srPronounceTemp.Location = New System.Drawing.Point(480, 312)
        Me.srPronounceTemp.Name = "srPronounceTemp"
        Me.srPronounceTemp.OcxState = CType(resources.GetObject("srPronounceTemp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.srPronounceTemp.Size = New System.Drawing.Size(33, 25)
        Me.srPronounceTemp.TabIndex = 18
        '
        'LabelLangProd
        '
        Me.LabelLangProd.BackColor = System.Drawing.SystemColors.Control
        Me.LabelLangProd.Cursor = System.Windows.Forms.Cursors.Default
        Me.LabelLangProd.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLangProd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLangProd.Location = New System.Drawing.Point(8, 344)
        Me.LabelLangProd.Name = "LabelLangProd"
        Me.LabelLangProd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LabelLangProd.Size = New System.Drawing.Size(521, 20)
        Me.LabelLangProd.TabIndex = 16
        Me.LabelLangProd.Text = "Language: English  Product: Realspeak"
        Me.LabelLangProd.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.LabelLangProd.UseMnemonic = False
        '
        'lblPronounce
        '
        Me.lblPronounce.BackColor = System.Drawing.SystemColors.Control
        Me.lblPronounce.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPronounce.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPronounce.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPronounce.Location = New System.Drawing.Point(360, 8)
        Me.lblPronounce.Name = "lblPronounce"
        Me.lblPronounce.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPronounce.Size = New System.Drawing.Size(161, 25)
        Me.lblPronounce.TabIndex = 2
        Me.lblPronounce.Text = "&Pronunciation:"
        Me.lblPronounce.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lblWord
        '
        Me.lblWord.BackColor = System.Drawing.SystemColors.Control
        Me.lblWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblWord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWord.Location = New System.Drawing.Point(56, 8)
        Me.lblWord.Name = "lblWord"
        Me.lblWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWord.Size = New System.Drawing.Size(241, 25)
        Me.lblWord.TabIndex = 0
        Me.lblWord.Text = "&Word or Phrase to be Spoken:"
        Me.lblWord.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmPronounce
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(569, 363)
        Me.Controls.Add(Me.cmdDefaults)
        Me.Controls.Add(Me.cmdAdvanced)
        Me.Controls.Add(Me.cmdDeleteAll)
        Me.Controls.Add(Me.cmdImport)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.cmdTestAll)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.boxCase)
        Me.Controls.Add(Me.lvwWord)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdDelete)
        Me.Controls.Add(Me.cmdTest)
        Me.Controls.Add(Me.txtPronounce)
        Me.Controls.Add(Me.srPronounceTemp)
        Me.Controls.Add(Me.LabelLangProd)
        Me.Controls.Add(Me.lblPronounce)
        Me.Controls.Add(Me.lblWord)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPronounce"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pronunciations"
        CType(Me.srPronounceTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
#End Region 
End Class
