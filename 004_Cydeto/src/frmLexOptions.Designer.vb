<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLexOptions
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
	Public WithEvents cmdPicture As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents comboWord As System.Windows.Forms.ComboBox
	Public WithEvents cmdSyllables As System.Windows.Forms.Button
    Public WithEvents cmdSynonyms As System.Windows.Forms.Button
    Public WithEvents cmdDefinition As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblWord As System.Windows.Forms.Label
    ' NOTE: The following procedure is required by the Windows Form Designer
	' It can be modified using the Windows Form Designer. 
	' Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLexOptions))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdPicture = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.cmdSyllables = New System.Windows.Forms.Button
        Me.cmdSynonyms = New System.Windows.Forms.Button
        Me.cmdDefinition = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdPron = New System.Windows.Forms.Button
        Me.comboWord = New System.Windows.Forms.ComboBox
        Me.lblWord = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdPicture
        '
        Me.cmdPicture.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPicture.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPicture.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPicture.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPicture.Location = New System.Drawing.Point(325, 72)
        Me.cmdPicture.Name = "cmdPicture"
        Me.cmdPicture.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPicture.Size = New System.Drawing.Size(89, 41)
        Me.cmdPicture.TabIndex = 5
        Me.cmdPicture.Text = "&Picture"
        Me.ToolTip1.SetToolTip(Me.cmdPicture, "Picture of word")
        Me.cmdPicture.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(325, 124)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(89, 33)
        Me.cmdHelp.TabIndex = 8
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdSyllables
        '
        Me.cmdSyllables.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSyllables.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSyllables.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSyllables.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSyllables.Location = New System.Drawing.Point(221, 72)
        Me.cmdSyllables.Name = "cmdSyllables"
        Me.cmdSyllables.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSyllables.Size = New System.Drawing.Size(89, 41)
        Me.cmdSyllables.TabIndex = 4
        Me.cmdSyllables.Text = "Sy&llables"
        Me.ToolTip1.SetToolTip(Me.cmdSyllables, "Syllables of word")
        Me.cmdSyllables.UseVisualStyleBackColor = True
        '
        'cmdSynonyms
        '
        Me.cmdSynonyms.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSynonyms.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSynonyms.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSynonyms.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSynonyms.Location = New System.Drawing.Point(117, 72)
        Me.cmdSynonyms.Name = "cmdSynonyms"
        Me.cmdSynonyms.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSynonyms.Size = New System.Drawing.Size(89, 41)
        Me.cmdSynonyms.TabIndex = 3
        Me.cmdSynonyms.Text = "&Synonyms"
        Me.ToolTip1.SetToolTip(Me.cmdSynonyms, "Synonyms of word")
        Me.cmdSynonyms.UseVisualStyleBackColor = True
        '
        'cmdDefinition
        '
        Me.cmdDefinition.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefinition.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefinition.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefinition.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefinition.Location = New System.Drawing.Point(13, 72)
        Me.cmdDefinition.Name = "cmdDefinition"
        Me.cmdDefinition.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefinition.Size = New System.Drawing.Size(89, 41)
        Me.cmdDefinition.TabIndex = 2
        Me.cmdDefinition.Text = "&Definition"
        Me.ToolTip1.SetToolTip(Me.cmdDefinition, "Definition of word")
        Me.cmdDefinition.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(221, 124)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(89, 33)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.cmdCancel, "Exit dialog")
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdPron
        '
        Me.cmdPron.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPron.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPron.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPron.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPron.Location = New System.Drawing.Point(11, 124)
        Me.cmdPron.Name = "cmdPron"
        Me.cmdPron.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPron.Size = New System.Drawing.Size(195, 32)
        Me.cmdPron.TabIndex = 6
        Me.cmdPron.Text = "Human &Pronunciation"
        Me.ToolTip1.SetToolTip(Me.cmdPron, "Human pronunciation of word")
        Me.cmdPron.UseVisualStyleBackColor = True
        '
        'comboWord
        '
        Me.comboWord.BackColor = System.Drawing.SystemColors.Window
        Me.comboWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWord.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWord.Location = New System.Drawing.Point(80, 24)
        Me.comboWord.Name = "comboWord"
        Me.comboWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWord.Size = New System.Drawing.Size(337, 22)
        Me.comboWord.TabIndex = 1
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
        Me.lblWord.Size = New System.Drawing.Size(65, 17)
        Me.lblWord.TabIndex = 0
        Me.lblWord.Text = "&Word:"
        Me.lblWord.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'frmLexOptions
        '
        Me.AcceptButton = Me.cmdDefinition
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(427, 168)
        Me.Controls.Add(Me.cmdPron)
        Me.Controls.Add(Me.cmdPicture)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.comboWord)
        Me.Controls.Add(Me.cmdSyllables)
        Me.Controls.Add(Me.cmdSynonyms)
        Me.Controls.Add(Me.cmdDefinition)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblWord)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLexOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dictionary Lookup"
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents cmdPron As System.Windows.Forms.Button
#End Region 
End Class
