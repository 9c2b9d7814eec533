<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmVocabularySearch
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
    Public WithEvents cmdInsert As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents entryList As AxATX45Lib.AxATX45
    Public WithEvents wordHelp As AxATX45Lib.AxATX45
    Public WithEvents cmdFindNextWord As System.Windows.Forms.Button
    Public WithEvents cmdFindNextFromList As System.Windows.Forms.Button
    Public WithEvents status As System.Windows.Forms.ToolStripStatusLabel
    Public WithEvents StatusBar As System.Windows.Forms.StatusStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmVocabularySearch))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdInsert = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.entryList = New AxATX45Lib.AxATX45()
        Me.wordHelp = New AxATX45Lib.AxATX45()
        Me.cmdFindNextWord = New System.Windows.Forms.Button()
        Me.cmdFindNextFromList = New System.Windows.Forms.Button()
        Me.StatusBar = New System.Windows.Forms.StatusStrip()
        Me.status = New System.Windows.Forms.ToolStripStatusLabel()
        CType(Me.entryList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.wordHelp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdInsert
        '
        Me.cmdInsert.BackColor = System.Drawing.SystemColors.Control
        Me.cmdInsert.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdInsert.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdInsert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdInsert.Location = New System.Drawing.Point(31, 159)
        Me.cmdInsert.Name = "cmdInsert"
        Me.cmdInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdInsert.Size = New System.Drawing.Size(137, 33)
        Me.cmdInsert.TabIndex = 4
        Me.cmdInsert.Text = "Insert"
        Me.cmdInsert.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(179, 159)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(137, 33)
        Me.cmdHelp.TabIndex = 5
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
        Me.cmdCancel.Location = New System.Drawing.Point(327, 159)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(137, 33)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'entryList
        '
        Me.entryList.Location = New System.Drawing.Point(8, 8)
        Me.entryList.Name = "entryList"
        Me.entryList.OcxState = CType(resources.GetObject("entryList.OcxState"), System.Windows.Forms.AxHost.State)
        Me.entryList.Size = New System.Drawing.Size(97, 132)
        Me.entryList.TabIndex = 0
        '
        'wordHelp
        '
        Me.wordHelp.Location = New System.Drawing.Point(112, 8)
        Me.wordHelp.Name = "wordHelp"
        Me.wordHelp.OcxState = CType(resources.GetObject("wordHelp.OcxState"), System.Windows.Forms.AxHost.State)
        Me.wordHelp.Size = New System.Drawing.Size(193, 132)
        Me.wordHelp.TabIndex = 1
        '
        'cmdFindNextWord
        '
        Me.cmdFindNextWord.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNextWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNextWord.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindNextWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNextWord.Location = New System.Drawing.Point(328, 83)
        Me.cmdFindNextWord.Name = "cmdFindNextWord"
        Me.cmdFindNextWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindNextWord.Size = New System.Drawing.Size(161, 57)
        Me.cmdFindNextWord.TabIndex = 3
        Me.cmdFindNextWord.Text = "&Find Next Word"
        Me.cmdFindNextWord.UseVisualStyleBackColor = True
        '
        'cmdFindNextFromList
        '
        Me.cmdFindNextFromList.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNextFromList.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNextFromList.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindNextFromList.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNextFromList.Location = New System.Drawing.Point(328, 8)
        Me.cmdFindNextFromList.Name = "cmdFindNextFromList"
        Me.cmdFindNextFromList.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindNextFromList.Size = New System.Drawing.Size(161, 57)
        Me.cmdFindNextFromList.TabIndex = 2
        Me.cmdFindNextFromList.Text = "Find &Next From List"
        Me.cmdFindNextFromList.UseVisualStyleBackColor = True
        '
        'StatusBar
        '
        Me.StatusBar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status})
        Me.StatusBar.Location = New System.Drawing.Point(0, 188)
        Me.StatusBar.Name = "StatusBar"
        Me.StatusBar.Size = New System.Drawing.Size(495, 25)
        Me.StatusBar.TabIndex = 7
        '
        'status
        '
        Me.status.AutoSize = False
        Me.status.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
            Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.status.BorderStyle = System.Windows.Forms.Border3DStyle.Adjust
        Me.status.Margin = New System.Windows.Forms.Padding(0)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(400, 25)
        Me.status.Text = "Status"
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmVocabularySearch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(495, 213)
        Me.Controls.Add(Me.cmdInsert)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.entryList)
        Me.Controls.Add(Me.wordHelp)
        Me.Controls.Add(Me.cmdFindNextWord)
        Me.Controls.Add(Me.cmdFindNextFromList)
        Me.Controls.Add(Me.StatusBar)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(4, 20)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVocabularySearch"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.Text = "Words"
        CType(Me.entryList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.wordHelp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusBar.ResumeLayout(False)
        Me.StatusBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
