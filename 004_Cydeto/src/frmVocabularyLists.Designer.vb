<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVocabularyLists
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
            'This call is required by the Windows Form Designer.
            IsInitializing = True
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
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents ApplyButton As System.Windows.Forms.Button
    Public WithEvents CancelButton_Renamed As System.Windows.Forms.Button
    Public WithEvents OKButton As System.Windows.Forms.Button
    Public WithEvents DeleteButton As System.Windows.Forms.Button
    Public WithEvents editButton As System.Windows.Forms.Button
    Public WithEvents newButton As System.Windows.Forms.Button
    Public WithEvents vocabLists As System.Windows.Forms.ListView
    Public WithEvents StatusBar1 As System.Windows.Forms.StatusStrip
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ExportButton = New System.Windows.Forms.Button()
        Me.ImportButton = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.CancelButton_Renamed = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.editButton = New System.Windows.Forms.Button()
        Me.newButton = New System.Windows.Forms.Button()
        Me.vocabLists = New System.Windows.Forms.ListView()
        Me.StatusBar1 = New System.Windows.Forms.StatusStrip()
        Me.RestoreButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ExportButton
        '
        Me.ExportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportButton.BackColor = System.Drawing.SystemColors.Control
        Me.ExportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ExportButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ExportButton.Location = New System.Drawing.Point(264, 168)
        Me.ExportButton.Name = "ExportButton"
        Me.ExportButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ExportButton.Size = New System.Drawing.Size(89, 33)
        Me.ExportButton.TabIndex = 10
        Me.ExportButton.Text = "&Export..."
        Me.ToolTip1.SetToolTip(Me.ExportButton, "Save the currently highlighted word list to a file")
        Me.ExportButton.UseVisualStyleBackColor = True
        '
        'ImportButton
        '
        Me.ImportButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ImportButton.BackColor = System.Drawing.SystemColors.Control
        Me.ImportButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ImportButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImportButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ImportButton.Location = New System.Drawing.Point(264, 128)
        Me.ImportButton.Name = "ImportButton"
        Me.ImportButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ImportButton.Size = New System.Drawing.Size(89, 33)
        Me.ImportButton.TabIndex = 9
        Me.ImportButton.Text = "&Import..."
        Me.ToolTip1.SetToolTip(Me.ImportButton, "Navigate to and load an exported word list")
        Me.ImportButton.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(272, 258)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
        Me.cmdHelp.TabIndex = 8
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Help")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ApplyButton.BackColor = System.Drawing.SystemColors.Control
        Me.ApplyButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.ApplyButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ApplyButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ApplyButton.Location = New System.Drawing.Point(184, 258)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ApplyButton.Size = New System.Drawing.Size(81, 33)
        Me.ApplyButton.TabIndex = 7
        Me.ApplyButton.Text = "&Apply"
        Me.ToolTip1.SetToolTip(Me.ApplyButton, "Save changes")
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CancelButton_Renamed
        '
        Me.CancelButton_Renamed.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.CancelButton_Renamed.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton_Renamed.CausesValidation = False
        Me.CancelButton_Renamed.Cursor = System.Windows.Forms.Cursors.Default
        Me.CancelButton_Renamed.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton_Renamed.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CancelButton_Renamed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CancelButton_Renamed.Location = New System.Drawing.Point(96, 258)
        Me.CancelButton_Renamed.Name = "CancelButton_Renamed"
        Me.CancelButton_Renamed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CancelButton_Renamed.Size = New System.Drawing.Size(81, 33)
        Me.CancelButton_Renamed.TabIndex = 6
        Me.CancelButton_Renamed.Text = "&Cancel"
        Me.ToolTip1.SetToolTip(Me.CancelButton_Renamed, "Discard changes and exit")
        Me.CancelButton_Renamed.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.OKButton.BackColor = System.Drawing.SystemColors.Control
        Me.OKButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.OKButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OKButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.OKButton.Location = New System.Drawing.Point(8, 258)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.OKButton.Size = New System.Drawing.Size(81, 33)
        Me.OKButton.TabIndex = 5
        Me.OKButton.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.OKButton, "Save changes and exit")
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DeleteButton.BackColor = System.Drawing.SystemColors.Control
        Me.DeleteButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.DeleteButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DeleteButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.DeleteButton.Location = New System.Drawing.Point(264, 48)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.DeleteButton.Size = New System.Drawing.Size(89, 33)
        Me.DeleteButton.TabIndex = 3
        Me.DeleteButton.Text = "&Delete"
        Me.ToolTip1.SetToolTip(Me.DeleteButton, "Remove a list ")
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'editButton
        '
        Me.editButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.editButton.BackColor = System.Drawing.SystemColors.Control
        Me.editButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.editButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.editButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.editButton.Location = New System.Drawing.Point(264, 8)
        Me.editButton.Name = "editButton"
        Me.editButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.editButton.Size = New System.Drawing.Size(89, 33)
        Me.editButton.TabIndex = 4
        Me.editButton.Text = "O&ptions..."
        Me.ToolTip1.SetToolTip(Me.editButton, "Edit a word list's options")
        Me.editButton.UseVisualStyleBackColor = True
        '
        'newButton
        '
        Me.newButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.newButton.BackColor = System.Drawing.SystemColors.Control
        Me.newButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.newButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.newButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.newButton.Location = New System.Drawing.Point(264, 88)
        Me.newButton.Name = "newButton"
        Me.newButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.newButton.Size = New System.Drawing.Size(89, 33)
        Me.newButton.TabIndex = 2
        Me.newButton.Text = "&New..."
        Me.ToolTip1.SetToolTip(Me.newButton, "Create a new word list")
        Me.newButton.UseVisualStyleBackColor = True
        '
        'vocabLists
        '
        Me.vocabLists.BackColor = System.Drawing.SystemColors.Window
        Me.vocabLists.CheckBoxes = True
        Me.vocabLists.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.vocabLists.ForeColor = System.Drawing.SystemColors.WindowText
        Me.vocabLists.FullRowSelect = True
        Me.vocabLists.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.vocabLists.HideSelection = False
        Me.vocabLists.LabelEdit = True
        Me.vocabLists.LabelWrap = False
        Me.vocabLists.Location = New System.Drawing.Point(8, 8)
        Me.vocabLists.Name = "vocabLists"
        Me.vocabLists.Size = New System.Drawing.Size(238, 230)
        Me.vocabLists.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.vocabLists.TabIndex = 1
        Me.vocabLists.UseCompatibleStateImageBehavior = False
        Me.vocabLists.View = System.Windows.Forms.View.SmallIcon
        '
        'StatusBar1
        '
        Me.StatusBar1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.StatusBar1.Location = New System.Drawing.Point(0, 281)
        Me.StatusBar1.Name = "StatusBar1"
        Me.StatusBar1.Size = New System.Drawing.Size(358, 22)
        Me.StatusBar1.TabIndex = 0
        '
        'RestoreButton
        '
        Me.RestoreButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.RestoreButton.BackColor = System.Drawing.SystemColors.Control
        Me.RestoreButton.Cursor = System.Windows.Forms.Cursors.Default
        Me.RestoreButton.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RestoreButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RestoreButton.Location = New System.Drawing.Point(264, 207)
        Me.RestoreButton.Name = "RestoreButton"
        Me.RestoreButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.RestoreButton.Size = New System.Drawing.Size(89, 33)
        Me.RestoreButton.TabIndex = 11
        Me.RestoreButton.Text = "&Restore"
        Me.ToolTip1.SetToolTip(Me.RestoreButton, "Restore factory word lists")
        Me.RestoreButton.UseVisualStyleBackColor = True
        '
        'frmVocabularyLists
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.CancelButton_Renamed
        Me.ClientSize = New System.Drawing.Size(358, 303)
        Me.Controls.Add(Me.RestoreButton)
        Me.Controls.Add(Me.ExportButton)
        Me.Controls.Add(Me.ImportButton)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.CancelButton_Renamed)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.editButton)
        Me.Controls.Add(Me.newButton)
        Me.Controls.Add(Me.vocabLists)
        Me.Controls.Add(Me.StatusBar1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Location = New System.Drawing.Point(439, 336)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmVocabularyLists"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Word Lists"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents RestoreButton As System.Windows.Forms.Button
#End Region
End Class
