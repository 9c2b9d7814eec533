<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWPListMgr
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
	Public WithEvents ExportButton As System.Windows.Forms.Button
	Public WithEvents ImportButton As System.Windows.Forms.Button
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents ImportFrame As System.Windows.Forms.GroupBox
	Public WithEvents HelpButton_Renamed As System.Windows.Forms.Button
	Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
	Public WithEvents OKButton As System.Windows.Forms.Button
	Public WithEvents DeleteAllButton As System.Windows.Forms.Button
	Public WithEvents DeleteButton As System.Windows.Forms.Button
	Public WithEvents wordsListBox As System.Windows.Forms.ListBox
	Public WithEvents wordCountLabel As System.Windows.Forms.Label
	Public WithEvents BogusFrame As System.Windows.Forms.GroupBox
	Public WithEvents FactoryInitButton As System.Windows.Forms.Button
	Public WithEvents _listSize_2 As System.Windows.Forms.RadioButton
	Public WithEvents _listSize_1 As System.Windows.Forms.RadioButton
	Public WithEvents _listSize_0 As System.Windows.Forms.RadioButton
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents revertFrame As System.Windows.Forms.GroupBox
	Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWPListMgr))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ImportFrame = New System.Windows.Forms.GroupBox()
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.ImportButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HelpButton_Renamed = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.BogusFrame = New System.Windows.Forms.GroupBox()
        Me.DeleteAllButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.wordsListBox = New System.Windows.Forms.ListBox()
        Me.wordCountLabel = New System.Windows.Forms.Label()
        Me.revertFrame = New System.Windows.Forms.GroupBox()
        Me.FactoryInitButton = New System.Windows.Forms.Button()
        Me._listSize_2 = New System.Windows.Forms.RadioButton()
        Me._listSize_1 = New System.Windows.Forms.RadioButton()
        Me._listSize_0 = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.ImportFrame.SuspendLayout()
        Me.BogusFrame.SuspendLayout()
        Me.revertFrame.SuspendLayout()
        Me.SuspendLayout()
        '
        'ImportFrame
        '
        Me.ImportFrame.BackColor = System.Drawing.SystemColors.Control
        Me.ImportFrame.Controls.Add(Me.ExportButton)
        Me.ImportFrame.Controls.Add(Me.ImportButton)
        Me.ImportFrame.Controls.Add(Me.Label2)
        Me.ImportFrame.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ImportFrame.Location = New System.Drawing.Point(273, 200)
        Me.ImportFrame.Name = "ImportFrame"
        Me.ImportFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportFrame.Size = New System.Drawing.Size(225, 121)
        Me.ImportFrame.TabIndex = 16
        Me.ImportFrame.TabStop = False
        Me.ImportFrame.Text = "Import/Export"
        '
        'ExportButton
        '
        Me.ExportButton.BackColor = System.Drawing.SystemColors.Control
        Me.ExportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportButton.Location = New System.Drawing.Point(128, 80)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportButton.Size = New System.Drawing.Size(81, 33)
        Me.ExportButton.TabIndex = 9
        Me.ExportButton.Text = "&Export..."
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'ImportButton
        '
        Me.ImportButton.BackColor = System.Drawing.SystemColors.Control
        Me.ImportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ImportButton.Location = New System.Drawing.Point(24, 80)
        Me.ImportButton.Name = "ImportButton"
        Me.ImportButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportButton.Size = New System.Drawing.Size(81, 33)
        Me.ImportButton.TabIndex = 8
        Me.ImportButton.Text = "&Import..."
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(8, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(209, 41)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "Load a dictionary from a file, or save your dictionary to a file."
        '
        'HelpButton_Renamed
        '
        Me.HelpButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.HelpButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.HelpButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpButton_Renamed.Location = New System.Drawing.Point(347, 333)
        Me.HelpButton_Renamed.Name = "HelpButton_Renamed"
        Me.HelpButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton_Renamed.Size = New System.Drawing.Size(81, 33)
        Me.HelpButton_Renamed.TabIndex = 12
        Me.HelpButton_Renamed.Text = "&Help"
        Me.HelpButton_Renamed.UseVisualStyleBackColor = True
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(216, 333)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 33)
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
        Me.OKButton.Location = New System.Drawing.Point(85, 333)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 33)
        Me.OKButton.TabIndex = 10
        Me.OKButton.Text = "&OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'BogusFrame
        '
        Me.BogusFrame.BackColor = System.Drawing.SystemColors.Control
        Me.BogusFrame.Controls.Add(Me.DeleteAllButton)
        Me.BogusFrame.Controls.Add(Me.DeleteButton)
        Me.BogusFrame.Controls.Add(Me.wordsListBox)
        Me.BogusFrame.Controls.Add(Me.wordCountLabel)
        Me.BogusFrame.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BogusFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.BogusFrame.Location = New System.Drawing.Point(8, 8)
        Me.BogusFrame.Name = "BogusFrame"
        Me.BogusFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BogusFrame.Size = New System.Drawing.Size(257, 313)
        Me.BogusFrame.TabIndex = 14
        Me.BogusFrame.TabStop = False
        Me.BogusFrame.Text = "Dictionary"
        '
        'DeleteAllButton
        '
        Me.DeleteAllButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteAllButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeleteAllButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteAllButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeleteAllButton.Location = New System.Drawing.Point(160, 64)
        Me.DeleteAllButton.Name = "DeleteAllButton"
        Me.DeleteAllButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeleteAllButton.Size = New System.Drawing.Size(81, 33)
        Me.DeleteAllButton.TabIndex = 3
        Me.DeleteAllButton.Text = "Delete &All"
        Me.DeleteAllButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeleteButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeleteButton.Location = New System.Drawing.Point(160, 24)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeleteButton.Size = New System.Drawing.Size(81, 33)
        Me.DeleteButton.TabIndex = 2
        Me.DeleteButton.Text = "&Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'wordsListBox
        '
        Me.wordsListBox.BackColor = System.Drawing.SystemColors.Window
        Me.wordsListBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.wordsListBox.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wordsListBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.wordsListBox.ItemHeight = 16
        Me.wordsListBox.Location = New System.Drawing.Point(8, 24)
        Me.wordsListBox.Name = "wordsListBox"
        Me.wordsListBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wordsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.wordsListBox.Size = New System.Drawing.Size(145, 260)
        Me.wordsListBox.TabIndex = 1
        '
        'wordCountLabel
        '
        Me.wordCountLabel.BackColor = System.Drawing.SystemColors.Control
        Me.wordCountLabel.Cursor = System.Windows.Forms.Cursors.Default
        Me.wordCountLabel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.wordCountLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.wordCountLabel.Location = New System.Drawing.Point(8, 288)
        Me.wordCountLabel.Name = "wordCountLabel"
        Me.wordCountLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.wordCountLabel.Size = New System.Drawing.Size(145, 17)
        Me.wordCountLabel.TabIndex = 15
        Me.wordCountLabel.Text = "n Words"
        '
        'revertFrame
        '
        Me.revertFrame.BackColor = System.Drawing.SystemColors.Control
        Me.revertFrame.Controls.Add(Me.FactoryInitButton)
        Me.revertFrame.Controls.Add(Me._listSize_2)
        Me.revertFrame.Controls.Add(Me._listSize_1)
        Me.revertFrame.Controls.Add(Me._listSize_0)
        Me.revertFrame.Controls.Add(Me.Label1)
        Me.revertFrame.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.revertFrame.ForeColor = System.Drawing.SystemColors.ControlText
        Me.revertFrame.Location = New System.Drawing.Point(273, 8)
        Me.revertFrame.Name = "revertFrame"
        Me.revertFrame.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.revertFrame.Size = New System.Drawing.Size(225, 185)
        Me.revertFrame.TabIndex = 13
        Me.revertFrame.TabStop = False
        Me.revertFrame.Text = "Initialize"
        '
        'FactoryInitButton
        '
        Me.FactoryInitButton.BackColor = System.Drawing.SystemColors.Control
        Me.FactoryInitButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.FactoryInitButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FactoryInitButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FactoryInitButton.Location = New System.Drawing.Point(128, 144)
        Me.FactoryInitButton.Name = "FactoryInitButton"
        Me.FactoryInitButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.FactoryInitButton.Size = New System.Drawing.Size(81, 33)
        Me.FactoryInitButton.TabIndex = 7
        Me.FactoryInitButton.Text = "&Reload"
        Me.FactoryInitButton.UseVisualStyleBackColor = True
        '
        '_listSize_2
        '
        Me._listSize_2.BackColor = System.Drawing.SystemColors.Control
        Me._listSize_2.Checked = True
        Me._listSize_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._listSize_2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._listSize_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._listSize_2.Location = New System.Drawing.Point(16, 112)
        Me._listSize_2.Name = "_listSize_2"
        Me._listSize_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._listSize_2.Size = New System.Drawing.Size(169, 25)
        Me._listSize_2.TabIndex = 6
        Me._listSize_2.TabStop = True
        Me._listSize_2.Text = "&Large"
        Me._listSize_2.UseVisualStyleBackColor = True
        '
        '_listSize_1
        '
        Me._listSize_1.BackColor = System.Drawing.SystemColors.Control
        Me._listSize_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._listSize_1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._listSize_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._listSize_1.Location = New System.Drawing.Point(16, 88)
        Me._listSize_1.Name = "_listSize_1"
        Me._listSize_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._listSize_1.Size = New System.Drawing.Size(169, 25)
        Me._listSize_1.TabIndex = 5
        Me._listSize_1.Text = "&Medium"
        Me._listSize_1.UseVisualStyleBackColor = True
        '
        '_listSize_0
        '
        Me._listSize_0.BackColor = System.Drawing.SystemColors.Control
        Me._listSize_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._listSize_0.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._listSize_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._listSize_0.Location = New System.Drawing.Point(16, 64)
        Me._listSize_0.Name = "_listSize_0"
        Me._listSize_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._listSize_0.Size = New System.Drawing.Size(169, 25)
        Me._listSize_0.TabIndex = 4
        Me._listSize_0.Text = "&Small"
        Me._listSize_0.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(209, 41)
        Me.Label1.TabIndex = 17
        Me.Label1.Text = "Reload Welnemex 3000 Word Prediction starter list."
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 352)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(506, 22)
        Me.StatusBar1.TabIndex = 0
        '
        'frmWPListMgr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(506, 374)
        Me.Controls.Add(Me.ImportFrame)
        Me.Controls.Add(Me.HelpButton_Renamed)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.BogusFrame)
        Me.Controls.Add(Me.revertFrame)
        Me.Controls.Add(Me.StatusBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(185, 248)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWPListMgr"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Word Prediction Dictionary"
        Me.ImportFrame.ResumeLayout(False)
        Me.BogusFrame.ResumeLayout(False)
        Me.revertFrame.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
