<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEditViewAssignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEditViewAssignment))
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tbAssignmentInfo = New System.Windows.Forms.TabControl()
        Me.tpAssignmentInfo = New System.Windows.Forms.TabPage()
        Me.cbResType = New System.Windows.Forms.ComboBox()
        Me.lbResType = New System.Windows.Forms.Label()
        Me.tbTags = New System.Windows.Forms.TextBox()
        Me.cbTags = New System.Windows.Forms.ComboBox()
        Me.lbTags = New System.Windows.Forms.Label()
        Me.tbLastModTime = New System.Windows.Forms.TextBox()
        Me.lbLastModTime = New System.Windows.Forms.Label()
        Me.tbDescription = New System.Windows.Forms.TextBox()
        Me.lbAssignmentDescription = New System.Windows.Forms.Label()
        Me.tbTitle = New System.Windows.Forms.TextBox()
        Me.lbAssignmentTitle = New System.Windows.Forms.Label()
        Me.tpDocList = New System.Windows.Forms.TabPage()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdRemoveDocument = New System.Windows.Forms.Button()
        Me.cmdAddDocument = New System.Windows.Forms.Button()
        Me.lbAssignmentDocList = New System.Windows.Forms.ListBox()
        Me.tpStudentList = New System.Windows.Forms.TabPage()
        Me.cmdReject = New System.Windows.Forms.Button()
        Me.cmdAccept = New System.Windows.Forms.Button()
        Me.DGVStudentInfo = New System.Windows.Forms.DataGridView()
        Me.sp = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.rq = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdViewResult = New System.Windows.Forms.Button()
        Me.cmdRespond = New System.Windows.Forms.Button()
        Me.cmdRemoveStudent = New System.Windows.Forms.Button()
        Me.cmdAddStudent = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.dtPicker = New System.Windows.Forms.DateTimePicker()
        Me.DocImages = New System.Windows.Forms.ImageList(Me.components)
        Me.tbAssignmentInfo.SuspendLayout()
        Me.tpAssignmentInfo.SuspendLayout()
        Me.tpDocList.SuspendLayout()
        Me.tpStudentList.SuspendLayout()
        CType(Me.DGVStudentInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbAssignmentInfo
        '
        Me.tbAssignmentInfo.Controls.Add(Me.tpAssignmentInfo)
        Me.tbAssignmentInfo.Controls.Add(Me.tpDocList)
        Me.tbAssignmentInfo.Controls.Add(Me.tpStudentList)
        Me.tbAssignmentInfo.Location = New System.Drawing.Point(21, 22)
        Me.tbAssignmentInfo.Name = "tbAssignmentInfo"
        Me.tbAssignmentInfo.SelectedIndex = 0
        Me.tbAssignmentInfo.Size = New System.Drawing.Size(588, 404)
        Me.tbAssignmentInfo.TabIndex = 0
        '
        'tpAssignmentInfo
        '
        Me.tpAssignmentInfo.Controls.Add(Me.cbResType)
        Me.tpAssignmentInfo.Controls.Add(Me.lbResType)
        Me.tpAssignmentInfo.Controls.Add(Me.tbTags)
        Me.tpAssignmentInfo.Controls.Add(Me.cbTags)
        Me.tpAssignmentInfo.Controls.Add(Me.lbTags)
        Me.tpAssignmentInfo.Controls.Add(Me.tbLastModTime)
        Me.tpAssignmentInfo.Controls.Add(Me.lbLastModTime)
        Me.tpAssignmentInfo.Controls.Add(Me.tbDescription)
        Me.tpAssignmentInfo.Controls.Add(Me.lbAssignmentDescription)
        Me.tpAssignmentInfo.Controls.Add(Me.tbTitle)
        Me.tpAssignmentInfo.Controls.Add(Me.lbAssignmentTitle)
        Me.tpAssignmentInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpAssignmentInfo.Name = "tpAssignmentInfo"
        Me.tpAssignmentInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAssignmentInfo.Size = New System.Drawing.Size(580, 378)
        Me.tpAssignmentInfo.TabIndex = 0
        Me.tpAssignmentInfo.Text = "Assignment Info"
        Me.tpAssignmentInfo.UseVisualStyleBackColor = True
        '
        'cbResType
        '
        Me.cbResType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbResType.FormattingEnabled = True
        Me.cbResType.Items.AddRange(New Object() {"No Response", "Answers", "New Document"})
        Me.cbResType.Location = New System.Drawing.Point(124, 270)
        Me.cbResType.Name = "cbResType"
        Me.cbResType.Size = New System.Drawing.Size(172, 21)
        Me.cbResType.TabIndex = 9
        '
        'lbResType
        '
        Me.lbResType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbResType.AutoSize = True
        Me.lbResType.Location = New System.Drawing.Point(27, 270)
        Me.lbResType.Name = "lbResType"
        Me.lbResType.Size = New System.Drawing.Size(91, 13)
        Me.lbResType.TabIndex = 8
        Me.lbResType.Text = "Response Type : "
        '
        'tbTags
        '
        Me.tbTags.Location = New System.Drawing.Point(63, 224)
        Me.tbTags.Name = "tbTags"
        Me.tbTags.Size = New System.Drawing.Size(381, 20)
        Me.tbTags.TabIndex = 6
        '
        'cbTags
        '
        Me.cbTags.FormattingEnabled = True
        Me.cbTags.Location = New System.Drawing.Point(61, 223)
        Me.cbTags.Name = "cbTags"
        Me.cbTags.Size = New System.Drawing.Size(446, 21)
        Me.cbTags.TabIndex = 7
        '
        'lbTags
        '
        Me.lbTags.AutoSize = True
        Me.lbTags.Location = New System.Drawing.Point(27, 226)
        Me.lbTags.Name = "lbTags"
        Me.lbTags.Size = New System.Drawing.Size(37, 13)
        Me.lbTags.TabIndex = 5
        Me.lbTags.Text = "Tags: "
        '
        'tbLastModTime
        '
        Me.tbLastModTime.Location = New System.Drawing.Point(124, 310)
        Me.tbLastModTime.Name = "tbLastModTime"
        Me.tbLastModTime.ReadOnly = True
        Me.tbLastModTime.Size = New System.Drawing.Size(172, 20)
        Me.tbLastModTime.TabIndex = 11
        '
        'lbLastModTime
        '
        Me.lbLastModTime.AutoSize = True
        Me.lbLastModTime.Location = New System.Drawing.Point(27, 313)
        Me.lbLastModTime.Name = "lbLastModTime"
        Me.lbLastModTime.Size = New System.Drawing.Size(76, 13)
        Me.lbLastModTime.TabIndex = 10
        Me.lbLastModTime.Text = "Last Modified: "
        '
        'tbDescription
        '
        Me.tbDescription.Location = New System.Drawing.Point(30, 91)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(477, 115)
        Me.tbDescription.TabIndex = 4
        '
        'lbAssignmentDescription
        '
        Me.lbAssignmentDescription.AutoSize = True
        Me.lbAssignmentDescription.Location = New System.Drawing.Point(27, 75)
        Me.lbAssignmentDescription.Name = "lbAssignmentDescription"
        Me.lbAssignmentDescription.Size = New System.Drawing.Size(66, 13)
        Me.lbAssignmentDescription.TabIndex = 3
        Me.lbAssignmentDescription.Text = "Description: "
        '
        'tbTitle
        '
        Me.tbTitle.Location = New System.Drawing.Point(30, 37)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(477, 20)
        Me.tbTitle.TabIndex = 2
        '
        'lbAssignmentTitle
        '
        Me.lbAssignmentTitle.AutoSize = True
        Me.lbAssignmentTitle.Location = New System.Drawing.Point(27, 11)
        Me.lbAssignmentTitle.Name = "lbAssignmentTitle"
        Me.lbAssignmentTitle.Size = New System.Drawing.Size(30, 13)
        Me.lbAssignmentTitle.TabIndex = 1
        Me.lbAssignmentTitle.Text = "Title:"
        '
        'tpDocList
        '
        Me.tpDocList.Controls.Add(Me.cmdDown)
        Me.tpDocList.Controls.Add(Me.cmdUp)
        Me.tpDocList.Controls.Add(Me.cmdRemoveDocument)
        Me.tpDocList.Controls.Add(Me.cmdAddDocument)
        Me.tpDocList.Controls.Add(Me.lbAssignmentDocList)
        Me.tpDocList.Location = New System.Drawing.Point(4, 22)
        Me.tpDocList.Name = "tpDocList"
        Me.tpDocList.Padding = New System.Windows.Forms.Padding(3)
        Me.tpDocList.Size = New System.Drawing.Size(580, 378)
        Me.tpDocList.TabIndex = 1
        Me.tpDocList.Text = "Document Info"
        Me.tpDocList.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(324, 87)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(28, 22)
        Me.cmdDown.TabIndex = 3
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(324, 42)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(28, 22)
        Me.cmdUp.TabIndex = 2
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdRemoveDocument
        '
        Me.cmdRemoveDocument.Location = New System.Drawing.Point(368, 86)
        Me.cmdRemoveDocument.Name = "cmdRemoveDocument"
        Me.cmdRemoveDocument.Size = New System.Drawing.Size(116, 24)
        Me.cmdRemoveDocument.TabIndex = 5
        Me.cmdRemoveDocument.Text = "&Remove Document"
        Me.cmdRemoveDocument.UseVisualStyleBackColor = True
        '
        'cmdAddDocument
        '
        Me.cmdAddDocument.Location = New System.Drawing.Point(368, 40)
        Me.cmdAddDocument.Name = "cmdAddDocument"
        Me.cmdAddDocument.Size = New System.Drawing.Size(116, 24)
        Me.cmdAddDocument.TabIndex = 4
        Me.cmdAddDocument.Text = "&Add Document..."
        Me.cmdAddDocument.UseVisualStyleBackColor = True
        '
        'lbAssignmentDocList
        '
        Me.lbAssignmentDocList.FormattingEnabled = True
        Me.lbAssignmentDocList.Items.AddRange(New Object() {"file 1", "file 2", "file 3", "file 4", "file 5"})
        Me.lbAssignmentDocList.Location = New System.Drawing.Point(40, 30)
        Me.lbAssignmentDocList.MinimumSize = New System.Drawing.Size(4, 20)
        Me.lbAssignmentDocList.Name = "lbAssignmentDocList"
        Me.lbAssignmentDocList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbAssignmentDocList.Size = New System.Drawing.Size(265, 95)
        Me.lbAssignmentDocList.TabIndex = 1
        '
        'tpStudentList
        '
        Me.tpStudentList.Controls.Add(Me.cmdReject)
        Me.tpStudentList.Controls.Add(Me.cmdAccept)
        Me.tpStudentList.Controls.Add(Me.DGVStudentInfo)
        Me.tpStudentList.Controls.Add(Me.cmdViewResult)
        Me.tpStudentList.Controls.Add(Me.cmdRespond)
        Me.tpStudentList.Controls.Add(Me.cmdRemoveStudent)
        Me.tpStudentList.Controls.Add(Me.cmdAddStudent)
        Me.tpStudentList.Location = New System.Drawing.Point(4, 22)
        Me.tpStudentList.Name = "tpStudentList"
        Me.tpStudentList.Size = New System.Drawing.Size(580, 378)
        Me.tpStudentList.TabIndex = 2
        Me.tpStudentList.Text = "Student Info"
        Me.tpStudentList.UseVisualStyleBackColor = True
        '
        'cmdReject
        '
        Me.cmdReject.Location = New System.Drawing.Point(223, 339)
        Me.cmdReject.Name = "cmdReject"
        Me.cmdReject.Size = New System.Drawing.Size(108, 24)
        Me.cmdReject.TabIndex = 7
        Me.cmdReject.Text = "&Reject"
        Me.cmdReject.UseVisualStyleBackColor = True
        '
        'cmdAccept
        '
        Me.cmdAccept.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdAccept.Location = New System.Drawing.Point(223, 309)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(108, 24)
        Me.cmdAccept.TabIndex = 3
        Me.cmdAccept.Text = "&Accept"
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'DGVStudentInfo
        '
        Me.DGVStudentInfo.AllowUserToAddRows = False
        Me.DGVStudentInfo.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStudentInfo.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.DGVStudentInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVStudentInfo.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.sp, Me.Column0, Me.Column1, Me.rq, Me.Column3, Me.Column4, Me.Column5})
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVStudentInfo.DefaultCellStyle = DataGridViewCellStyle5
        Me.DGVStudentInfo.Location = New System.Drawing.Point(3, 3)
        Me.DGVStudentInfo.Name = "DGVStudentInfo"
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVStudentInfo.RowHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.DGVStudentInfo.RowHeadersVisible = False
        Me.DGVStudentInfo.RowHeadersWidth = 20
        Me.DGVStudentInfo.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVStudentInfo.Size = New System.Drawing.Size(574, 300)
        Me.DGVStudentInfo.TabIndex = 1
        '
        'sp
        '
        Me.sp.FillWeight = 20.0!
        Me.sp.HeaderText = ""
        Me.sp.Name = "sp"
        '
        'Column0
        '
        Me.Column0.HeaderText = "Name"
        Me.Column0.Name = "Column0"
        Me.Column0.ReadOnly = True
        '
        'Column1
        '
        Me.Column1.HeaderText = "Class"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        '
        'rq
        '
        Me.rq.HeaderText = "Request"
        Me.rq.Name = "rq"
        Me.rq.ReadOnly = True
        Me.rq.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.rq.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Column3
        '
        Me.Column3.HeaderText = "Status"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        '
        'Column4
        '
        Me.Column4.HeaderText = "Assignment Begins"
        Me.Column4.Name = "Column4"
        Me.Column4.ReadOnly = True
        '
        'Column5
        '
        Me.Column5.HeaderText = "Assignment Due"
        Me.Column5.Name = "Column5"
        Me.Column5.ReadOnly = True
        '
        'cmdViewResult
        '
        Me.cmdViewResult.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdViewResult.Location = New System.Drawing.Point(18, 339)
        Me.cmdViewResult.Name = "cmdViewResult"
        Me.cmdViewResult.Size = New System.Drawing.Size(108, 24)
        Me.cmdViewResult.TabIndex = 5
        Me.cmdViewResult.Text = "&View Result..."
        Me.cmdViewResult.UseVisualStyleBackColor = True
        '
        'cmdRespond
        '
        Me.cmdRespond.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cmdRespond.Location = New System.Drawing.Point(18, 309)
        Me.cmdRespond.Name = "cmdRespond"
        Me.cmdRespond.Size = New System.Drawing.Size(108, 24)
        Me.cmdRespond.TabIndex = 2
        Me.cmdRespond.Text = "Answer Re&quest..."
        Me.cmdRespond.UseVisualStyleBackColor = True
        '
        'cmdRemoveStudent
        '
        Me.cmdRemoveStudent.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveStudent.Location = New System.Drawing.Point(459, 339)
        Me.cmdRemoveStudent.Name = "cmdRemoveStudent"
        Me.cmdRemoveStudent.Size = New System.Drawing.Size(108, 24)
        Me.cmdRemoveStudent.TabIndex = 6
        Me.cmdRemoveStudent.Text = "Re&move Student"
        Me.cmdRemoveStudent.UseVisualStyleBackColor = True
        '
        'cmdAddStudent
        '
        Me.cmdAddStudent.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdAddStudent.Location = New System.Drawing.Point(459, 309)
        Me.cmdAddStudent.Name = "cmdAddStudent"
        Me.cmdAddStudent.Size = New System.Drawing.Size(108, 24)
        Me.cmdAddStudent.TabIndex = 4
        Me.cmdAddStudent.Text = "A&dd Student..."
        Me.cmdAddStudent.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(270, 444)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 30)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(21, 444)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 30)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(499, 444)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(110, 30)
        Me.cmdHelp.TabIndex = 14
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Flag")
        Me.ImageList1.Images.SetKeyName(1, "Request")
        '
        'dtPicker
        '
        Me.dtPicker.Enabled = False
        Me.dtPicker.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.dtPicker.Location = New System.Drawing.Point(0, 0)
        Me.dtPicker.Name = "dtPicker"
        Me.dtPicker.Size = New System.Drawing.Size(118, 20)
        Me.dtPicker.TabIndex = 17
        Me.dtPicker.Visible = False
        '
        'DocImages
        '
        Me.DocImages.ImageStream = CType(resources.GetObject("DocImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DocImages.TransparentColor = System.Drawing.Color.Transparent
        Me.DocImages.Images.SetKeyName(0, "star_16px.png")
        '
        'frmEditViewAssignment
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(631, 495)
        Me.Controls.Add(Me.dtPicker)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tbAssignmentInfo)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(380, 300)
        Me.Name = "frmEditViewAssignment"
        Me.ShowInTaskbar = False
        Me.Text = "View/Edit Assignment"
        Me.tbAssignmentInfo.ResumeLayout(False)
        Me.tpAssignmentInfo.ResumeLayout(False)
        Me.tpAssignmentInfo.PerformLayout()
        Me.tpDocList.ResumeLayout(False)
        Me.tpStudentList.ResumeLayout(False)
        CType(Me.DGVStudentInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tbAssignmentInfo As System.Windows.Forms.TabControl
    Friend WithEvents tpAssignmentInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpDocList As System.Windows.Forms.TabPage
    Friend WithEvents tpStudentList As System.Windows.Forms.TabPage
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents lbAssignmentDescription As System.Windows.Forms.Label
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox
    Friend WithEvents lbAssignmentTitle As System.Windows.Forms.Label
    Friend WithEvents tbLastModTime As System.Windows.Forms.TextBox
    Friend WithEvents lbLastModTime As System.Windows.Forms.Label
    Friend WithEvents cmdRemoveDocument As System.Windows.Forms.Button
    Friend WithEvents cmdAddDocument As System.Windows.Forms.Button
    Friend WithEvents lbAssignmentDocList As System.Windows.Forms.ListBox
    Friend WithEvents cmdViewResult As System.Windows.Forms.Button
    Friend WithEvents cmdRespond As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveStudent As System.Windows.Forms.Button
    Friend WithEvents cmdAddStudent As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents lbTags As System.Windows.Forms.Label
    Friend WithEvents cbTags As System.Windows.Forms.ComboBox
    Friend WithEvents tbTags As System.Windows.Forms.TextBox
    Friend WithEvents DGVStudentInfo As System.Windows.Forms.DataGridView
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents cbResType As System.Windows.Forms.ComboBox
    Friend WithEvents lbResType As System.Windows.Forms.Label
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents dtPicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents sp As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Column0 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents rq As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents cmdReject As System.Windows.Forms.Button
    Friend WithEvents DocImages As System.Windows.Forms.ImageList
End Class
