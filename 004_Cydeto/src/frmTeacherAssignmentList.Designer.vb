<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeacherAssignmentList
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
    Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTeacherAssignmentList))
    Me.DGVTeacherAssignmentList = New System.Windows.Forms.DataGridView
    Me.Flag = New System.Windows.Forms.DataGridViewImageColumn
    Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.cmdViewEdit = New System.Windows.Forms.Button
    Me.cmdExit = New System.Windows.Forms.Button
    Me.cmdNew = New System.Windows.Forms.Button
    Me.cmdHelp = New System.Windows.Forms.Button
    Me.tbControl1 = New System.Windows.Forms.TabControl
    Me.tpCurAssignments = New System.Windows.Forms.TabPage
    Me.tpFutAssignments = New System.Windows.Forms.TabPage
    Me.DGVFutureAssignments = New System.Windows.Forms.DataGridView
    Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.tpOldAssignments = New System.Windows.Forms.TabPage
    Me.DGVOldAssignments = New System.Windows.Forms.DataGridView
    Me.Column0 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.cmsTeacherAssignments = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.cmdRequestDetails = New System.Windows.Forms.ToolStripMenuItem
    Me.cmdCloseAssignment = New System.Windows.Forms.ToolStripMenuItem
    Me.cmdDeleteAssignment = New System.Windows.Forms.ToolStripMenuItem
    Me.cmdCreateNew = New System.Windows.Forms.ToolStripMenuItem
    Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
    Me.cmdRefresh = New System.Windows.Forms.Button
    CType(Me.DGVTeacherAssignmentList, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tbControl1.SuspendLayout()
    Me.tpCurAssignments.SuspendLayout()
    Me.tpFutAssignments.SuspendLayout()
    CType(Me.DGVFutureAssignments, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.tpOldAssignments.SuspendLayout()
    CType(Me.DGVOldAssignments, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.cmsTeacherAssignments.SuspendLayout()
    Me.SuspendLayout()
    '
    'DGVTeacherAssignmentList
    '
    Me.DGVTeacherAssignmentList.AllowUserToAddRows = False
    Me.DGVTeacherAssignmentList.AllowUserToDeleteRows = False
    DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVTeacherAssignmentList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
    Me.DGVTeacherAssignmentList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DGVTeacherAssignmentList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Flag, Me.Column1, Me.Column2, Me.Column5, Me.Column3, Me.Column4, Me.Column6, Me.DataGridViewTextBoxColumn3})
    DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DGVTeacherAssignmentList.DefaultCellStyle = DataGridViewCellStyle10
    Me.DGVTeacherAssignmentList.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DGVTeacherAssignmentList.Location = New System.Drawing.Point(3, 3)
    Me.DGVTeacherAssignmentList.MultiSelect = False
    Me.DGVTeacherAssignmentList.Name = "DGVTeacherAssignmentList"
    Me.DGVTeacherAssignmentList.ReadOnly = True
    DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle11.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVTeacherAssignmentList.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
    Me.DGVTeacherAssignmentList.RowHeadersVisible = False
    Me.DGVTeacherAssignmentList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DGVTeacherAssignmentList.Size = New System.Drawing.Size(736, 335)
    Me.DGVTeacherAssignmentList.TabIndex = 1
    '
    'Flag
    '
    Me.Flag.HeaderText = ""
    Me.Flag.Name = "Flag"
    Me.Flag.ReadOnly = True
    Me.Flag.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
    Me.Flag.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
    Me.Flag.Width = 20
    '
    'Column1
    '
    Me.Column1.HeaderText = "Assignment"
    Me.Column1.Name = "Column1"
    Me.Column1.ReadOnly = True
    Me.Column1.Width = 364
    '
    'Column2
    '
    Me.Column2.HeaderText = "Assigned"
    Me.Column2.Name = "Column2"
    Me.Column2.ReadOnly = True
    Me.Column2.Width = 58
    '
    'Column5
    '
    Me.Column5.HeaderText = "Requests"
    Me.Column5.Name = "Column5"
    Me.Column5.ReadOnly = True
    Me.Column5.Width = 58
    '
    'Column3
    '
    Me.Column3.HeaderText = "Started"
    Me.Column3.Name = "Column3"
    Me.Column3.ReadOnly = True
    Me.Column3.Width = 58
    '
    'Column4
    '
    Me.Column4.HeaderText = "In Progress"
    Me.Column4.Name = "Column4"
    Me.Column4.ReadOnly = True
    Me.Column4.Width = 58
    '
    'Column6
    '
    Me.Column6.HeaderText = "Submitted"
    Me.Column6.Name = "Column6"
    Me.Column6.ReadOnly = True
    Me.Column6.Width = 58
    '
    'DataGridViewTextBoxColumn3
    '
    Me.DataGridViewTextBoxColumn3.HeaderText = "Accepted"
    Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
    Me.DataGridViewTextBoxColumn3.ReadOnly = True
    Me.DataGridViewTextBoxColumn3.Width = 58
    '
    'cmdViewEdit
    '
    Me.cmdViewEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
    Me.cmdViewEdit.Location = New System.Drawing.Point(19, 398)
    Me.cmdViewEdit.Name = "cmdViewEdit"
    Me.cmdViewEdit.Size = New System.Drawing.Size(110, 33)
    Me.cmdViewEdit.TabIndex = 2
    Me.cmdViewEdit.Text = "&View/Edit..."
    Me.cmdViewEdit.UseVisualStyleBackColor = True
    '
    'cmdExit
    '
    Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.OK
    Me.cmdExit.Location = New System.Drawing.Point(499, 398)
    Me.cmdExit.Name = "cmdExit"
    Me.cmdExit.Size = New System.Drawing.Size(110, 33)
    Me.cmdExit.TabIndex = 5
    Me.cmdExit.Text = "Done"
    Me.cmdExit.UseVisualStyleBackColor = True
    '
    'cmdNew
    '
    Me.cmdNew.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.cmdNew.Location = New System.Drawing.Point(180, 398)
    Me.cmdNew.Name = "cmdNew"
    Me.cmdNew.Size = New System.Drawing.Size(110, 33)
    Me.cmdNew.TabIndex = 3
    Me.cmdNew.Text = "&New..."
    Me.cmdNew.UseVisualStyleBackColor = True
    '
    'cmdHelp
    '
    Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.cmdHelp.Location = New System.Drawing.Point(659, 398)
    Me.cmdHelp.Name = "cmdHelp"
    Me.cmdHelp.Size = New System.Drawing.Size(110, 33)
    Me.cmdHelp.TabIndex = 6
    Me.cmdHelp.Text = "&Help"
    Me.cmdHelp.UseVisualStyleBackColor = True
    '
    'tbControl1
    '
    Me.tbControl1.Controls.Add(Me.tpCurAssignments)
    Me.tbControl1.Controls.Add(Me.tpFutAssignments)
    Me.tbControl1.Controls.Add(Me.tpOldAssignments)
    Me.tbControl1.Location = New System.Drawing.Point(19, 12)
    Me.tbControl1.Multiline = True
    Me.tbControl1.Name = "tbControl1"
    Me.tbControl1.SelectedIndex = 0
    Me.tbControl1.Size = New System.Drawing.Size(750, 367)
    Me.tbControl1.TabIndex = 0
    '
    'tpCurAssignments
    '
    Me.tpCurAssignments.Controls.Add(Me.DGVTeacherAssignmentList)
    Me.tpCurAssignments.Location = New System.Drawing.Point(4, 22)
    Me.tpCurAssignments.Name = "tpCurAssignments"
    Me.tpCurAssignments.Padding = New System.Windows.Forms.Padding(3)
    Me.tpCurAssignments.Size = New System.Drawing.Size(742, 341)
    Me.tpCurAssignments.TabIndex = 0
    Me.tpCurAssignments.Text = "Current Assignments"
    Me.tpCurAssignments.UseVisualStyleBackColor = True
    '
    'tpFutAssignments
    '
    Me.tpFutAssignments.Controls.Add(Me.DGVFutureAssignments)
    Me.tpFutAssignments.Location = New System.Drawing.Point(4, 22)
    Me.tpFutAssignments.Name = "tpFutAssignments"
    Me.tpFutAssignments.Padding = New System.Windows.Forms.Padding(3)
    Me.tpFutAssignments.Size = New System.Drawing.Size(742, 341)
    Me.tpFutAssignments.TabIndex = 1
    Me.tpFutAssignments.Text = "Future Assignments"
    Me.tpFutAssignments.UseVisualStyleBackColor = True
    '
    'DGVFutureAssignments
    '
    Me.DGVFutureAssignments.AllowUserToAddRows = False
    Me.DGVFutureAssignments.AllowUserToDeleteRows = False
    DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVFutureAssignments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
    Me.DGVFutureAssignments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DGVFutureAssignments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
    DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DGVFutureAssignments.DefaultCellStyle = DataGridViewCellStyle1
    Me.DGVFutureAssignments.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DGVFutureAssignments.Location = New System.Drawing.Point(3, 3)
    Me.DGVFutureAssignments.MultiSelect = False
    Me.DGVFutureAssignments.Name = "DGVFutureAssignments"
    Me.DGVFutureAssignments.ReadOnly = True
    DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVFutureAssignments.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
    Me.DGVFutureAssignments.RowHeadersVisible = False
    Me.DGVFutureAssignments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DGVFutureAssignments.Size = New System.Drawing.Size(736, 335)
    Me.DGVFutureAssignments.TabIndex = 1
    '
    'DataGridViewTextBoxColumn1
    '
    Me.DataGridViewTextBoxColumn1.HeaderText = "Assignment"
    Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
    Me.DataGridViewTextBoxColumn1.ReadOnly = True
    Me.DataGridViewTextBoxColumn1.Width = 528
    '
    'DataGridViewTextBoxColumn2
    '
    Me.DataGridViewTextBoxColumn2.HeaderText = "Last Modified"
    Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
    Me.DataGridViewTextBoxColumn2.ReadOnly = True
    Me.DataGridViewTextBoxColumn2.Width = 205
    '
    'tpOldAssignments
    '
    Me.tpOldAssignments.Controls.Add(Me.DGVOldAssignments)
    Me.tpOldAssignments.Location = New System.Drawing.Point(4, 22)
    Me.tpOldAssignments.Name = "tpOldAssignments"
    Me.tpOldAssignments.Size = New System.Drawing.Size(742, 341)
    Me.tpOldAssignments.TabIndex = 2
    Me.tpOldAssignments.Text = "Past Assignments"
    Me.tpOldAssignments.UseVisualStyleBackColor = True
    '
    'DGVOldAssignments
    '
    Me.DGVOldAssignments.AllowUserToAddRows = False
    Me.DGVOldAssignments.AllowUserToDeleteRows = False
    DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVOldAssignments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle3
    Me.DGVOldAssignments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DGVOldAssignments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column0, Me.Column7})
    DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Window
    DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.ControlText
    DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
    Me.DGVOldAssignments.DefaultCellStyle = DataGridViewCellStyle4
    Me.DGVOldAssignments.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DGVOldAssignments.Location = New System.Drawing.Point(0, 0)
    Me.DGVOldAssignments.MultiSelect = False
    Me.DGVOldAssignments.Name = "DGVOldAssignments"
    Me.DGVOldAssignments.ReadOnly = True
    DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
    DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
    DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
    DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
    DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
    DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
    Me.DGVOldAssignments.RowHeadersDefaultCellStyle = DataGridViewCellStyle5
    Me.DGVOldAssignments.RowHeadersVisible = False
    Me.DGVOldAssignments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
    Me.DGVOldAssignments.Size = New System.Drawing.Size(742, 341)
    Me.DGVOldAssignments.TabIndex = 1
    '
    'Column0
    '
    Me.Column0.HeaderText = "Assignment"
    Me.Column0.Name = "Column0"
    Me.Column0.ReadOnly = True
    Me.Column0.Width = 531
    '
    'Column7
    '
    Me.Column7.HeaderText = "Last Modified"
    Me.Column7.Name = "Column7"
    Me.Column7.ReadOnly = True
    Me.Column7.Width = 208
    '
    'cmsTeacherAssignments
    '
    Me.cmsTeacherAssignments.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdRequestDetails, Me.cmdCloseAssignment, Me.cmdDeleteAssignment, Me.cmdCreateNew})
    Me.cmsTeacherAssignments.Name = "cmtTeacherAssignments"
    Me.cmsTeacherAssignments.Size = New System.Drawing.Size(250, 92)
    '
    'cmdRequestDetails
    '
    Me.cmdRequestDetails.Name = "cmdRequestDetails"
    Me.cmdRequestDetails.Size = New System.Drawing.Size(249, 22)
    Me.cmdRequestDetails.Text = "&Request Details..."
    '
    'cmdCloseAssignment
    '
    Me.cmdCloseAssignment.Name = "cmdCloseAssignment"
    Me.cmdCloseAssignment.Size = New System.Drawing.Size(249, 22)
    Me.cmdCloseAssignment.Text = "&Close Assignment..."
    '
    'cmdDeleteAssignment
    '
    Me.cmdDeleteAssignment.Name = "cmdDeleteAssignment"
    Me.cmdDeleteAssignment.Size = New System.Drawing.Size(249, 22)
    Me.cmdDeleteAssignment.Text = "&Delete Assignment..."
    '
    'cmdCreateNew
    '
    Me.cmdCreateNew.Name = "cmdCreateNew"
    Me.cmdCreateNew.Size = New System.Drawing.Size(249, 22)
    Me.cmdCreateNew.Text = "New &Assignment Based on This..."
    '
    'ImageList1
    '
    Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
    Me.ImageList1.Images.SetKeyName(0, "Flag")
    '
    'cmdRefresh
    '
    Me.cmdRefresh.Anchor = System.Windows.Forms.AnchorStyles.Bottom
    Me.cmdRefresh.Location = New System.Drawing.Point(340, 398)
    Me.cmdRefresh.Name = "cmdRefresh"
    Me.cmdRefresh.Size = New System.Drawing.Size(110, 33)
    Me.cmdRefresh.TabIndex = 4
    Me.cmdRefresh.Text = "&Refresh"
    Me.cmdRefresh.UseVisualStyleBackColor = True
    '
    'frmTeacherAssignmentList
    '
    Me.AcceptButton = Me.cmdViewEdit
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.CancelButton = Me.cmdExit
    Me.ClientSize = New System.Drawing.Size(792, 455)
    Me.ContextMenuStrip = Me.cmsTeacherAssignments
    Me.Controls.Add(Me.cmdRefresh)
    Me.Controls.Add(Me.tbControl1)
    Me.Controls.Add(Me.cmdHelp)
    Me.Controls.Add(Me.cmdViewEdit)
    Me.Controls.Add(Me.cmdExit)
    Me.Controls.Add(Me.cmdNew)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(600, 260)
    Me.Name = "frmTeacherAssignmentList"
    Me.ShowInTaskbar = False
    Me.Text = "My Assignment List"
    CType(Me.DGVTeacherAssignmentList, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tbControl1.ResumeLayout(False)
    Me.tpCurAssignments.ResumeLayout(False)
    Me.tpFutAssignments.ResumeLayout(False)
    CType(Me.DGVFutureAssignments, System.ComponentModel.ISupportInitialize).EndInit()
    Me.tpOldAssignments.ResumeLayout(False)
    CType(Me.DGVOldAssignments, System.ComponentModel.ISupportInitialize).EndInit()
    Me.cmsTeacherAssignments.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents DGVTeacherAssignmentList As System.Windows.Forms.DataGridView
  Friend WithEvents cmdViewEdit As System.Windows.Forms.Button
  Friend WithEvents cmdExit As System.Windows.Forms.Button
  Friend WithEvents cmdNew As System.Windows.Forms.Button
  Friend WithEvents cmdHelp As System.Windows.Forms.Button
  Friend WithEvents tbControl1 As System.Windows.Forms.TabControl
  Friend WithEvents tpCurAssignments As System.Windows.Forms.TabPage
  Friend WithEvents tpFutAssignments As System.Windows.Forms.TabPage
  Friend WithEvents DGVFutureAssignments As System.Windows.Forms.DataGridView
  Friend WithEvents tpOldAssignments As System.Windows.Forms.TabPage
  Friend WithEvents cmsTeacherAssignments As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents cmdRequestDetails As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents cmdCloseAssignment As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents cmdDeleteAssignment As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
  Friend WithEvents cmdCreateNew As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents DGVOldAssignments As System.Windows.Forms.DataGridView
  Friend WithEvents cmdRefresh As System.Windows.Forms.Button
  Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column0 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Flag As System.Windows.Forms.DataGridViewImageColumn
  Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column6 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
