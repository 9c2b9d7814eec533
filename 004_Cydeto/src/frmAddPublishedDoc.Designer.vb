<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddPublishedDoc
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        DataGridViewCellStyle2 = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddPublishedDoc))
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.tcBrowseSearch = New System.Windows.Forms.TabControl
        Me.tpBrowse = New System.Windows.Forms.TabPage
        Me.tvFolder = New System.Windows.Forms.TreeView
        Me.tpSearch = New System.Windows.Forms.TabPage
        Me.cmdClear = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.gbSearch2 = New System.Windows.Forms.GroupBox
        Me.dtpBefore = New System.Windows.Forms.DateTimePicker
        Me.dtpAfter = New System.Windows.Forms.DateTimePicker
        Me.chkModBefore = New System.Windows.Forms.CheckBox
        Me.chkModAfter = New System.Windows.Forms.CheckBox
        Me.gbSearch1 = New System.Windows.Forms.GroupBox
        Me.tbTags = New System.Windows.Forms.TextBox
        Me.cbTags = New System.Windows.Forms.ComboBox
        Me.rbTags = New System.Windows.Forms.RadioButton
        Me.rbName = New System.Windows.Forms.RadioButton
        Me.chkExact = New System.Windows.Forms.CheckBox
        Me.tbTitle = New System.Windows.Forms.TextBox
        Me.dgvFileView = New System.Windows.Forms.DataGridView
        Me.tbTag = New System.Windows.Forms.TextBox
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.tmrListFiles = New System.Windows.Forms.Timer(Me.components)
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.tcBrowseSearch.SuspendLayout()
        Me.tpBrowse.SuspendLayout()
        Me.tpSearch.SuspendLayout()
        Me.gbSearch2.SuspendLayout()
        Me.gbSearch1.SuspendLayout()
        CType(Me.dgvFileView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Location = New System.Drawing.Point(12, 344)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(113, 34)
        Me.cmdAdd.TabIndex = 14
        Me.cmdAdd.Text = "&Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(335, 344)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(113, 34)
        Me.cmdCancel.TabIndex = 15
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 12)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.tcBrowseSearch)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvFileView)
        Me.SplitContainer1.Panel2.Controls.Add(Me.tbTag)
        Me.SplitContainer1.Size = New System.Drawing.Size(754, 302)
        Me.SplitContainer1.SplitterDistance = 293
        Me.SplitContainer1.TabIndex = 3
        '
        'tcBrowseSearch
        '
        Me.tcBrowseSearch.Controls.Add(Me.tpBrowse)
        Me.tcBrowseSearch.Controls.Add(Me.tpSearch)
        Me.tcBrowseSearch.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcBrowseSearch.Location = New System.Drawing.Point(0, 0)
        Me.tcBrowseSearch.Name = "tcBrowseSearch"
        Me.tcBrowseSearch.SelectedIndex = 0
        Me.tcBrowseSearch.Size = New System.Drawing.Size(293, 302)
        Me.tcBrowseSearch.TabIndex = 0
        '
        'tpBrowse
        '
        Me.tpBrowse.Controls.Add(Me.tvFolder)
        Me.tpBrowse.Location = New System.Drawing.Point(4, 22)
        Me.tpBrowse.Name = "tpBrowse"
        Me.tpBrowse.Padding = New System.Windows.Forms.Padding(3)
        Me.tpBrowse.Size = New System.Drawing.Size(285, 276)
        Me.tpBrowse.TabIndex = 0
        Me.tpBrowse.Text = "Browse"
        Me.tpBrowse.UseVisualStyleBackColor = True
        '
        'tvFolder
        '
        Me.tvFolder.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvFolder.HideSelection = False
        Me.tvFolder.Location = New System.Drawing.Point(3, 3)
        Me.tvFolder.Name = "tvFolder"
        Me.tvFolder.Size = New System.Drawing.Size(279, 270)
        Me.tvFolder.TabIndex = 1
        '
        'tpSearch
        '
        Me.tpSearch.Controls.Add(Me.cmdClear)
        Me.tpSearch.Controls.Add(Me.cmdSearch)
        Me.tpSearch.Controls.Add(Me.gbSearch2)
        Me.tpSearch.Controls.Add(Me.gbSearch1)
        Me.tpSearch.Location = New System.Drawing.Point(4, 22)
        Me.tpSearch.Name = "tpSearch"
        Me.tpSearch.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSearch.Size = New System.Drawing.Size(285, 276)
        Me.tpSearch.TabIndex = 1
        Me.tpSearch.Text = "Search"
        Me.tpSearch.UseVisualStyleBackColor = True
        '
        'cmdClear
        '
        Me.cmdClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClear.Location = New System.Drawing.Point(179, 237)
        Me.cmdClear.Name = "cmdClear"
        Me.cmdClear.Size = New System.Drawing.Size(100, 23)
        Me.cmdClear.TabIndex = 12
        Me.cmdClear.Text = "C&lear"
        Me.cmdClear.UseVisualStyleBackColor = True
        '
        'cmdSearch
        '
        Me.cmdSearch.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSearch.Location = New System.Drawing.Point(5, 237)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(100, 23)
        Me.cmdSearch.TabIndex = 11
        Me.cmdSearch.Text = "&Search"
        Me.cmdSearch.UseVisualStyleBackColor = True
        '
        'gbSearch2
        '
        Me.gbSearch2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.gbSearch2.Controls.Add(Me.dtpBefore)
        Me.gbSearch2.Controls.Add(Me.dtpAfter)
        Me.gbSearch2.Controls.Add(Me.chkModBefore)
        Me.gbSearch2.Controls.Add(Me.chkModAfter)
        Me.gbSearch2.Location = New System.Drawing.Point(5, 138)
        Me.gbSearch2.Name = "gbSearch2"
        Me.gbSearch2.Size = New System.Drawing.Size(274, 84)
        Me.gbSearch2.TabIndex = 5
        Me.gbSearch2.TabStop = False
        '
        'dtpBefore
        '
        Me.dtpBefore.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpBefore.Location = New System.Drawing.Point(103, 51)
        Me.dtpBefore.Name = "dtpBefore"
        Me.dtpBefore.Size = New System.Drawing.Size(165, 20)
        Me.dtpBefore.TabIndex = 10
        '
        'dtpAfter
        '
        Me.dtpAfter.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtpAfter.Location = New System.Drawing.Point(103, 19)
        Me.dtpAfter.Name = "dtpAfter"
        Me.dtpAfter.Size = New System.Drawing.Size(165, 20)
        Me.dtpAfter.TabIndex = 8
        '
        'chkModBefore
        '
        Me.chkModBefore.AutoSize = True
        Me.chkModBefore.Location = New System.Drawing.Point(6, 51)
        Me.chkModBefore.Name = "chkModBefore"
        Me.chkModBefore.Size = New System.Drawing.Size(100, 17)
        Me.chkModBefore.TabIndex = 9
        Me.chkModBefore.Text = "Modified Before"
        Me.chkModBefore.UseVisualStyleBackColor = True
        '
        'chkModAfter
        '
        Me.chkModAfter.AutoSize = True
        Me.chkModAfter.Location = New System.Drawing.Point(6, 19)
        Me.chkModAfter.Name = "chkModAfter"
        Me.chkModAfter.Size = New System.Drawing.Size(91, 17)
        Me.chkModAfter.TabIndex = 7
        Me.chkModAfter.Text = "Modified After"
        Me.chkModAfter.UseVisualStyleBackColor = True
        '
        'gbSearch1
        '
        Me.gbSearch1.Controls.Add(Me.tbTags)
        Me.gbSearch1.Controls.Add(Me.cbTags)
        Me.gbSearch1.Controls.Add(Me.rbTags)
        Me.gbSearch1.Controls.Add(Me.rbName)
        Me.gbSearch1.Controls.Add(Me.chkExact)
        Me.gbSearch1.Controls.Add(Me.tbTitle)
        Me.gbSearch1.Location = New System.Drawing.Point(5, 6)
        Me.gbSearch1.Name = "gbSearch1"
        Me.gbSearch1.Size = New System.Drawing.Size(276, 126)
        Me.gbSearch1.TabIndex = 4
        Me.gbSearch1.TabStop = False
        '
        'tbTags
        '
        Me.tbTags.Location = New System.Drawing.Point(80, 59)
        Me.tbTags.Name = "tbTags"
        Me.tbTags.Size = New System.Drawing.Size(166, 20)
        Me.tbTags.TabIndex = 4
        '
        'cbTags
        '
        Me.cbTags.FormattingEnabled = True
        Me.cbTags.Location = New System.Drawing.Point(80, 59)
        Me.cbTags.Name = "cbTags"
        Me.cbTags.Size = New System.Drawing.Size(190, 21)
        Me.cbTags.TabIndex = 5
        '
        'rbTags
        '
        Me.rbTags.AutoSize = True
        Me.rbTags.Location = New System.Drawing.Point(6, 63)
        Me.rbTags.Name = "rbTags"
        Me.rbTags.Size = New System.Drawing.Size(49, 17)
        Me.rbTags.TabIndex = 3
        Me.rbTags.Text = "Tags"
        Me.rbTags.UseVisualStyleBackColor = True
        '
        'rbName
        '
        Me.rbName.AutoSize = True
        Me.rbName.Checked = True
        Me.rbName.Location = New System.Drawing.Point(6, 20)
        Me.rbName.Name = "rbName"
        Me.rbName.Size = New System.Drawing.Size(53, 17)
        Me.rbName.TabIndex = 1
        Me.rbName.TabStop = True
        Me.rbName.Text = "Name"
        Me.rbName.UseVisualStyleBackColor = True
        '
        'chkExact
        '
        Me.chkExact.AutoSize = True
        Me.chkExact.Location = New System.Drawing.Point(6, 96)
        Me.chkExact.Name = "chkExact"
        Me.chkExact.Size = New System.Drawing.Size(86, 17)
        Me.chkExact.TabIndex = 6
        Me.chkExact.Text = "Exact Match"
        Me.chkExact.UseVisualStyleBackColor = True
        '
        'tbTitle
        '
        Me.tbTitle.Location = New System.Drawing.Point(80, 19)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(190, 20)
        Me.tbTitle.TabIndex = 2
        '
        'dgvFileView
        '
        Me.dgvFileView.AllowUserToAddRows = False
        Me.dgvFileView.AllowUserToDeleteRows = False
        Me.dgvFileView.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFileView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvFileView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFileView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column4})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvFileView.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvFileView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvFileView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvFileView.Location = New System.Drawing.Point(0, 0)
        Me.dgvFileView.Name = "dgvFileView"
        Me.dgvFileView.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvFileView.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.dgvFileView.RowHeadersVisible = False
        Me.dgvFileView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvFileView.Size = New System.Drawing.Size(457, 302)
        Me.dgvFileView.TabIndex = 13
        '
        'tbTag
        '
        Me.tbTag.Location = New System.Drawing.Point(-143, 45)
        Me.tbTag.Name = "tbTag"
        Me.tbTag.Size = New System.Drawing.Size(182, 20)
        Me.tbTag.TabIndex = 3
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.cmdHelp.Location = New System.Drawing.Point(652, 344)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(114, 33)
        Me.cmdHelp.TabIndex = 16
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'tmrListFiles
        '
        Me.tmrListFiles.Interval = 250
        '
        'Column1
        '
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle2
        Me.Column1.HeaderText = "Name"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 269
        '
        'Column2
        '
        Me.Column2.HeaderText = "Tags"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 88
        '
        'Column4
        '
        Me.Column4.HeaderText = "Date"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        '
        'frmAddPublishedDoc
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(778, 394)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(340, 182)
        Me.Name = "frmAddPublishedDoc"
        Me.ShowInTaskbar = False
        Me.Text = "Add Published Documents"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.tcBrowseSearch.ResumeLayout(False)
        Me.tpBrowse.ResumeLayout(False)
        Me.tpSearch.ResumeLayout(False)
        Me.gbSearch2.ResumeLayout(False)
        Me.gbSearch2.PerformLayout()
        Me.gbSearch1.ResumeLayout(False)
        Me.gbSearch1.PerformLayout()
        CType(Me.dgvFileView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tvFolder As System.Windows.Forms.TreeView
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents dgvFileView As System.Windows.Forms.DataGridView
    Friend WithEvents tmrListFiles As System.Windows.Forms.Timer
    Friend WithEvents tcBrowseSearch As System.Windows.Forms.TabControl
    Friend WithEvents tpBrowse As System.Windows.Forms.TabPage
    Friend WithEvents tpSearch As System.Windows.Forms.TabPage
    Friend WithEvents tbTag As System.Windows.Forms.TextBox
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox
    Friend WithEvents gbSearch2 As System.Windows.Forms.GroupBox
    Friend WithEvents dtpBefore As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpAfter As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkModBefore As System.Windows.Forms.CheckBox
    Friend WithEvents chkModAfter As System.Windows.Forms.CheckBox
    Friend WithEvents gbSearch1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkExact As System.Windows.Forms.CheckBox
    Friend WithEvents cmdClear As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents rbName As System.Windows.Forms.RadioButton
    Friend WithEvents rbTags As System.Windows.Forms.RadioButton
    Friend WithEvents cbTags As System.Windows.Forms.ComboBox
    Friend WithEvents tbTags As System.Windows.Forms.TextBox
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
