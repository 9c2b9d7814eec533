<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStudentAssignmentList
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStudentAssignmentList))
        Me.DGVStudentAssignments = New System.Windows.Forms.DataGridView()
        Me.ClassName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Assignment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StartsOn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DueBy = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TeacherResponse = New System.Windows.Forms.DataGridViewImageColumn()
        Me.cmdView = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.cmdReadRespond = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.tbAssignmentList = New System.Windows.Forms.TabControl()
        Me.tpCurrent = New System.Windows.Forms.TabPage()
        Me.tpOld = New System.Windows.Forms.TabPage()
        Me.dgvOldAssignments = New System.Windows.Forms.DataGridView()
        Me.cmsStudentAssignmentContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ViewAssignmentItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReadResponseItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SAImages = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdRefresh = New System.Windows.Forms.Button()
        Me.OldClass = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OldAssignment = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StatusChangedDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TeacherComments = New System.Windows.Forms.DataGridViewImageColumn()
        CType(Me.DGVStudentAssignments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tbAssignmentList.SuspendLayout()
        Me.tpCurrent.SuspendLayout()
        Me.tpOld.SuspendLayout()
        CType(Me.dgvOldAssignments, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsStudentAssignmentContextMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGVStudentAssignments
        '
        Me.DGVStudentAssignments.AllowUserToAddRows = False
        Me.DGVStudentAssignments.AllowUserToDeleteRows = False
        Me.DGVStudentAssignments.AllowUserToResizeRows = False
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.LightGray
        Me.DGVStudentAssignments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle7
        Me.DGVStudentAssignments.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStudentAssignments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.DGVStudentAssignments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVStudentAssignments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ClassName, Me.Assignment, Me.Status, Me.StartsOn, Me.DueBy, Me.TeacherResponse})
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVStudentAssignments.DefaultCellStyle = DataGridViewCellStyle9
        Me.DGVStudentAssignments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGVStudentAssignments.Location = New System.Drawing.Point(3, 3)
        Me.DGVStudentAssignments.MultiSelect = False
        Me.DGVStudentAssignments.Name = "DGVStudentAssignments"
        Me.DGVStudentAssignments.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStudentAssignments.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.DGVStudentAssignments.RowHeadersVisible = False
        Me.DGVStudentAssignments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVStudentAssignments.Size = New System.Drawing.Size(616, 221)
        Me.DGVStudentAssignments.TabIndex = 1
        '
        'ClassName
        '
        Me.ClassName.HeaderText = "Class"
        Me.ClassName.Name = "ClassName"
        Me.ClassName.ReadOnly = True
        Me.ClassName.Width = 102
        '
        'Assignment
        '
        Me.Assignment.HeaderText = "Assignment"
        Me.Assignment.Name = "Assignment"
        Me.Assignment.ReadOnly = True
        Me.Assignment.Width = 102
        '
        'Status
        '
        Me.Status.HeaderText = "Status"
        Me.Status.Name = "Status"
        Me.Status.ReadOnly = True
        Me.Status.Width = 102
        '
        'StartsOn
        '
        Me.StartsOn.HeaderText = "Starts On"
        Me.StartsOn.Name = "StartsOn"
        Me.StartsOn.ReadOnly = True
        Me.StartsOn.Width = 103
        '
        'DueBy
        '
        Me.DueBy.HeaderText = "Due By"
        Me.DueBy.Name = "DueBy"
        Me.DueBy.ReadOnly = True
        Me.DueBy.Width = 103
        '
        'TeacherResponse
        '
        Me.TeacherResponse.HeaderText = "Teacher Response"
        Me.TeacherResponse.Name = "TeacherResponse"
        Me.TeacherResponse.ReadOnly = True
        Me.TeacherResponse.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TeacherResponse.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.TeacherResponse.Width = 102
        '
        'cmdView
        '
        Me.cmdView.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdView.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdView.Location = New System.Drawing.Point(19, 284)
        Me.cmdView.Name = "cmdView"
        Me.cmdView.Size = New System.Drawing.Size(104, 30)
        Me.cmdView.TabIndex = 3
        Me.cmdView.Text = "&View Assignment"
        Me.cmdView.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdExit.Location = New System.Drawing.Point(413, 284)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(104, 30)
        Me.cmdExit.TabIndex = 6
        Me.cmdExit.Text = "&Done"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'cmdReadRespond
        '
        Me.cmdReadRespond.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdReadRespond.Location = New System.Drawing.Point(151, 284)
        Me.cmdReadRespond.Name = "cmdReadRespond"
        Me.cmdReadRespond.Size = New System.Drawing.Size(104, 30)
        Me.cmdReadRespond.TabIndex = 4
        Me.cmdReadRespond.Text = "&Read Response..."
        Me.cmdReadRespond.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdHelp.Location = New System.Drawing.Point(545, 284)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(104, 30)
        Me.cmdHelp.TabIndex = 7
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'tbAssignmentList
        '
        Me.tbAssignmentList.Controls.Add(Me.tpCurrent)
        Me.tbAssignmentList.Controls.Add(Me.tpOld)
        Me.tbAssignmentList.Location = New System.Drawing.Point(19, 12)
        Me.tbAssignmentList.Multiline = True
        Me.tbAssignmentList.Name = "tbAssignmentList"
        Me.tbAssignmentList.SelectedIndex = 0
        Me.tbAssignmentList.Size = New System.Drawing.Size(630, 253)
        Me.tbAssignmentList.TabIndex = 0
        '
        'tpCurrent
        '
        Me.tpCurrent.Controls.Add(Me.DGVStudentAssignments)
        Me.tpCurrent.Location = New System.Drawing.Point(4, 22)
        Me.tpCurrent.Name = "tpCurrent"
        Me.tpCurrent.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCurrent.Size = New System.Drawing.Size(622, 227)
        Me.tpCurrent.TabIndex = 0
        Me.tpCurrent.Text = "Current Assignments"
        Me.tpCurrent.UseVisualStyleBackColor = True
        '
        'tpOld
        '
        Me.tpOld.Controls.Add(Me.dgvOldAssignments)
        Me.tpOld.Location = New System.Drawing.Point(4, 22)
        Me.tpOld.Name = "tpOld"
        Me.tpOld.Padding = New System.Windows.Forms.Padding(3)
        Me.tpOld.Size = New System.Drawing.Size(622, 227)
        Me.tpOld.TabIndex = 1
        Me.tpOld.Text = "Past Assignments"
        Me.tpOld.UseVisualStyleBackColor = True
        '
        'dgvOldAssignments
        '
        Me.dgvOldAssignments.AllowUserToAddRows = False
        Me.dgvOldAssignments.AllowUserToDeleteRows = False
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.LightGray
        Me.dgvOldAssignments.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle11
        Me.dgvOldAssignments.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleVertical
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOldAssignments.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.dgvOldAssignments.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvOldAssignments.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OldClass, Me.OldAssignment, Me.StatusChangedDate, Me.TeacherComments})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvOldAssignments.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvOldAssignments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOldAssignments.Location = New System.Drawing.Point(3, 3)
        Me.dgvOldAssignments.MultiSelect = False
        Me.dgvOldAssignments.Name = "dgvOldAssignments"
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvOldAssignments.RowHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.dgvOldAssignments.RowHeadersVisible = False
        Me.dgvOldAssignments.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOldAssignments.Size = New System.Drawing.Size(616, 221)
        Me.dgvOldAssignments.TabIndex = 2
        '
        'cmsStudentAssignmentContextMenu
        '
        Me.cmsStudentAssignmentContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewAssignmentItem, Me.ReadResponseItem})
        Me.cmsStudentAssignmentContextMenu.Name = "cmsStudentAssignmentContextMenu"
        Me.cmsStudentAssignmentContextMenu.Size = New System.Drawing.Size(79, 48)
        '
        'ViewAssignmentItem
        '
        Me.ViewAssignmentItem.Name = "ViewAssignmentItem"
        Me.ViewAssignmentItem.Size = New System.Drawing.Size(78, 22)
        '
        'ReadResponseItem
        '
        Me.ReadResponseItem.Name = "ReadResponseItem"
        Me.ReadResponseItem.Size = New System.Drawing.Size(78, 22)
        '
        'SAImages
        '
        Me.SAImages.ImageStream = CType(resources.GetObject("SAImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SAImages.TransparentColor = System.Drawing.Color.Transparent
        Me.SAImages.Images.SetKeyName(0, "respond4_16px.png")
        '
        'cmdRefresh
        '
        Me.cmdRefresh.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdRefresh.Location = New System.Drawing.Point(282, 284)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(104, 30)
        Me.cmdRefresh.TabIndex = 5
        Me.cmdRefresh.Text = "&Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = True
        '
        'OldClass
        '
        Me.OldClass.HeaderText = "Class"
        Me.OldClass.Name = "OldClass"
        Me.OldClass.ReadOnly = True
        Me.OldClass.Width = 97
        '
        'OldAssignment
        '
        Me.OldAssignment.HeaderText = "Assignment"
        Me.OldAssignment.Name = "OldAssignment"
        Me.OldAssignment.ReadOnly = True
        Me.OldAssignment.Width = 316
        '
        'StatusChangedDate
        '
        Me.StatusChangedDate.HeaderText = "Status Changed Date"
        Me.StatusChangedDate.Name = "StatusChangedDate"
        Me.StatusChangedDate.ReadOnly = True
        '
        'TeacherComments
        '
        Me.TeacherComments.HeaderText = "Teacher Comments"
        Me.TeacherComments.Name = "TeacherComments"
        Me.TeacherComments.ReadOnly = True
        Me.TeacherComments.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.TeacherComments.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'frmStudentAssignmentList
        '
        Me.AcceptButton = Me.cmdView
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdExit
        Me.ClientSize = New System.Drawing.Size(669, 335)
        Me.Controls.Add(Me.cmdRefresh)
        Me.Controls.Add(Me.tbAssignmentList)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdReadRespond)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.cmdView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(400, 213)
        Me.Name = "frmStudentAssignmentList"
        Me.ShowInTaskbar = False
        Me.Text = "My Assignment List"
        CType(Me.DGVStudentAssignments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tbAssignmentList.ResumeLayout(False)
        Me.tpCurrent.ResumeLayout(False)
        Me.tpOld.ResumeLayout(False)
        CType(Me.dgvOldAssignments, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsStudentAssignmentContextMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVStudentAssignments As System.Windows.Forms.DataGridView
    Friend WithEvents cmdView As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents cmdReadRespond As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents tbAssignmentList As System.Windows.Forms.TabControl
    Friend WithEvents tpCurrent As System.Windows.Forms.TabPage
    Friend WithEvents tpOld As System.Windows.Forms.TabPage
    Friend WithEvents dgvOldAssignments As System.Windows.Forms.DataGridView
    Friend WithEvents cmsStudentAssignmentContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ViewAssignmentItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReadResponseItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SAImages As System.Windows.Forms.ImageList
    Friend WithEvents ClassName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Assignment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StartsOn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DueBy As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TeacherResponse As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents OldClass As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OldAssignment As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents StatusChangedDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TeacherComments As System.Windows.Forms.DataGridViewImageColumn
End Class
