<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewAssignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewAssignment))
        Me.tbDescription = New System.Windows.Forms.TextBox
        Me.lbAssignmentDescription = New System.Windows.Forms.Label
        Me.tbTitle = New System.Windows.Forms.TextBox
        Me.lbAssignmentTitle = New System.Windows.Forms.Label
        Me.lboxDocList = New System.Windows.Forms.ListBox
        Me.lbStudentList = New System.Windows.Forms.ListBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lbStartOptions = New System.Windows.Forms.Label
        Me.cmdOldAssignment = New System.Windows.Forms.Button
        Me.lbTags = New System.Windows.Forms.Label
        Me.cbTags = New System.Windows.Forms.ComboBox
        Me.gbDocList = New System.Windows.Forms.GroupBox
        Me.cmdDown = New System.Windows.Forms.Button
        Me.cmdUp = New System.Windows.Forms.Button
        Me.cmdRemoveDoc = New System.Windows.Forms.Button
        Me.cmdAddDoc = New System.Windows.Forms.Button
        Me.cbResType = New System.Windows.Forms.ComboBox
        Me.lbResType = New System.Windows.Forms.Label
        Me.gbAssignTo = New System.Windows.Forms.GroupBox
        Me.lbDue = New System.Windows.Forms.Label
        Me.lbBegin = New System.Windows.Forms.Label
        Me.DateTimePicker2 = New System.Windows.Forms.DateTimePicker
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker
        Me.tbClass = New System.Windows.Forms.TextBox
        Me.lbClass = New System.Windows.Forms.Label
        Me.cmdRemoveStu = New System.Windows.Forms.Button
        Me.cmdAddStu = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.tbTags = New System.Windows.Forms.TextBox
        Me.gbDocList.SuspendLayout()
        Me.gbAssignTo.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbDescription
        '
        Me.tbDescription.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbDescription.Location = New System.Drawing.Point(25, 108)
        Me.tbDescription.MinimumSize = New System.Drawing.Size(200, 20)
        Me.tbDescription.Multiline = True
        Me.tbDescription.Name = "tbDescription"
        Me.tbDescription.Size = New System.Drawing.Size(460, 92)
        Me.tbDescription.TabIndex = 5
        '
        'lbAssignmentDescription
        '
        Me.lbAssignmentDescription.AutoSize = True
        Me.lbAssignmentDescription.Location = New System.Drawing.Point(22, 92)
        Me.lbAssignmentDescription.Name = "lbAssignmentDescription"
        Me.lbAssignmentDescription.Size = New System.Drawing.Size(66, 13)
        Me.lbAssignmentDescription.TabIndex = 4
        Me.lbAssignmentDescription.Text = "Description: "
        '
        'tbTitle
        '
        Me.tbTitle.Location = New System.Drawing.Point(58, 59)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.Size = New System.Drawing.Size(427, 20)
        Me.tbTitle.TabIndex = 3
        '
        'lbAssignmentTitle
        '
        Me.lbAssignmentTitle.AutoSize = True
        Me.lbAssignmentTitle.Location = New System.Drawing.Point(22, 59)
        Me.lbAssignmentTitle.Name = "lbAssignmentTitle"
        Me.lbAssignmentTitle.Size = New System.Drawing.Size(30, 13)
        Me.lbAssignmentTitle.TabIndex = 2
        Me.lbAssignmentTitle.Text = "Title:"
        '
        'lboxDocList
        '
        Me.lboxDocList.FormattingEnabled = True
        Me.lboxDocList.Location = New System.Drawing.Point(15, 25)
        Me.lboxDocList.MinimumSize = New System.Drawing.Size(10, 20)
        Me.lboxDocList.Name = "lboxDocList"
        Me.lboxDocList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lboxDocList.Size = New System.Drawing.Size(247, 69)
        Me.lboxDocList.TabIndex = 12
        '
        'lbStudentList
        '
        Me.lbStudentList.FormattingEnabled = True
        Me.lbStudentList.Location = New System.Drawing.Point(15, 19)
        Me.lbStudentList.MinimumSize = New System.Drawing.Size(100, 80)
        Me.lbStudentList.Name = "lbStudentList"
        Me.lbStudentList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbStudentList.Size = New System.Drawing.Size(206, 160)
        Me.lbStudentList.TabIndex = 18
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(196, 612)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 30)
        Me.cmdCancel.TabIndex = 28
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(25, 612)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(110, 30)
        Me.cmdOK.TabIndex = 27
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lbStartOptions
        '
        Me.lbStartOptions.AutoSize = True
        Me.lbStartOptions.Location = New System.Drawing.Point(22, 21)
        Me.lbStartOptions.Name = "lbStartOptions"
        Me.lbStartOptions.Size = New System.Drawing.Size(265, 13)
        Me.lbStartOptions.TabIndex = 0
        Me.lbStartOptions.Text = "Start an assignment from scratch by filling this form OR "
        '
        'cmdOldAssignment
        '
        Me.cmdOldAssignment.Location = New System.Drawing.Point(309, 11)
        Me.cmdOldAssignment.Name = "cmdOldAssignment"
        Me.cmdOldAssignment.Size = New System.Drawing.Size(176, 33)
        Me.cmdOldAssignment.TabIndex = 1
        Me.cmdOldAssignment.Text = "Start From &Existing Assignment ..."
        Me.cmdOldAssignment.UseVisualStyleBackColor = True
        '
        'lbTags
        '
        Me.lbTags.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbTags.AutoSize = True
        Me.lbTags.Location = New System.Drawing.Point(22, 215)
        Me.lbTags.Name = "lbTags"
        Me.lbTags.Size = New System.Drawing.Size(37, 13)
        Me.lbTags.TabIndex = 6
        Me.lbTags.Text = "Tags: "
        '
        'cbTags
        '
        Me.cbTags.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cbTags.FormattingEnabled = True
        Me.cbTags.Location = New System.Drawing.Point(25, 238)
        Me.cbTags.Name = "cbTags"
        Me.cbTags.Size = New System.Drawing.Size(301, 21)
        Me.cbTags.TabIndex = 8
        '
        'gbDocList
        '
        Me.gbDocList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.gbDocList.Controls.Add(Me.cmdDown)
        Me.gbDocList.Controls.Add(Me.cmdUp)
        Me.gbDocList.Controls.Add(Me.lboxDocList)
        Me.gbDocList.Controls.Add(Me.cmdRemoveDoc)
        Me.gbDocList.Controls.Add(Me.cmdAddDoc)
        Me.gbDocList.Location = New System.Drawing.Point(26, 274)
        Me.gbDocList.MinimumSize = New System.Drawing.Size(300, 90)
        Me.gbDocList.Name = "gbDocList"
        Me.gbDocList.Size = New System.Drawing.Size(460, 110)
        Me.gbDocList.TabIndex = 11
        Me.gbDocList.TabStop = False
        Me.gbDocList.Text = "Document List"
        '
        'cmdDown
        '
        Me.cmdDown.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(273, 68)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(28, 22)
        Me.cmdDown.TabIndex = 16
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(273, 31)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(28, 22)
        Me.cmdUp.TabIndex = 15
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdRemoveDoc
        '
        Me.cmdRemoveDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemoveDoc.Location = New System.Drawing.Point(322, 68)
        Me.cmdRemoveDoc.Name = "cmdRemoveDoc"
        Me.cmdRemoveDoc.Size = New System.Drawing.Size(116, 24)
        Me.cmdRemoveDoc.TabIndex = 14
        Me.cmdRemoveDoc.Text = "&Remove Document"
        Me.cmdRemoveDoc.UseVisualStyleBackColor = True
        '
        'cmdAddDoc
        '
        Me.cmdAddDoc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddDoc.Location = New System.Drawing.Point(322, 29)
        Me.cmdAddDoc.Name = "cmdAddDoc"
        Me.cmdAddDoc.Size = New System.Drawing.Size(116, 24)
        Me.cmdAddDoc.TabIndex = 13
        Me.cmdAddDoc.Text = "&Add Document..."
        Me.cmdAddDoc.UseVisualStyleBackColor = True
        '
        'cbResType
        '
        Me.cbResType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbResType.FormattingEnabled = True
        Me.cbResType.Items.AddRange(New Object() {"", "No Response", "Answers", "New Document"})
        Me.cbResType.Location = New System.Drawing.Point(347, 238)
        Me.cbResType.Name = "cbResType"
        Me.cbResType.Size = New System.Drawing.Size(138, 21)
        Me.cbResType.TabIndex = 10
        '
        'lbResType
        '
        Me.lbResType.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbResType.AutoSize = True
        Me.lbResType.Location = New System.Drawing.Point(344, 215)
        Me.lbResType.Name = "lbResType"
        Me.lbResType.Size = New System.Drawing.Size(88, 13)
        Me.lbResType.TabIndex = 9
        Me.lbResType.Text = "Response Type :"
        '
        'gbAssignTo
        '
        Me.gbAssignTo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.gbAssignTo.Controls.Add(Me.lbDue)
        Me.gbAssignTo.Controls.Add(Me.lbBegin)
        Me.gbAssignTo.Controls.Add(Me.DateTimePicker2)
        Me.gbAssignTo.Controls.Add(Me.DateTimePicker1)
        Me.gbAssignTo.Controls.Add(Me.tbClass)
        Me.gbAssignTo.Controls.Add(Me.lbClass)
        Me.gbAssignTo.Controls.Add(Me.cmdRemoveStu)
        Me.gbAssignTo.Controls.Add(Me.cmdAddStu)
        Me.gbAssignTo.Controls.Add(Me.lbStudentList)
        Me.gbAssignTo.Location = New System.Drawing.Point(26, 402)
        Me.gbAssignTo.Name = "gbAssignTo"
        Me.gbAssignTo.Size = New System.Drawing.Size(460, 191)
        Me.gbAssignTo.TabIndex = 17
        Me.gbAssignTo.TabStop = False
        Me.gbAssignTo.Text = "Assign To"
        '
        'lbDue
        '
        Me.lbDue.AutoSize = True
        Me.lbDue.Location = New System.Drawing.Point(223, 90)
        Me.lbDue.Name = "lbDue"
        Me.lbDue.Size = New System.Drawing.Size(56, 13)
        Me.lbDue.TabIndex = 23
        Me.lbDue.Text = "Due Date:"
        '
        'lbBegin
        '
        Me.lbBegin.AutoSize = True
        Me.lbBegin.Location = New System.Drawing.Point(223, 58)
        Me.lbBegin.Name = "lbBegin"
        Me.lbBegin.Size = New System.Drawing.Size(63, 13)
        Me.lbBegin.TabIndex = 21
        Me.lbBegin.Text = "Begin Date:"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker2.Location = New System.Drawing.Point(292, 83)
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.Size = New System.Drawing.Size(146, 20)
        Me.DateTimePicker2.TabIndex = 24
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(292, 54)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(146, 20)
        Me.DateTimePicker1.TabIndex = 22
        '
        'tbClass
        '
        Me.tbClass.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.tbClass.Location = New System.Drawing.Point(292, 19)
        Me.tbClass.Name = "tbClass"
        Me.tbClass.ReadOnly = True
        Me.tbClass.Size = New System.Drawing.Size(146, 20)
        Me.tbClass.TabIndex = 20
        '
        'lbClass
        '
        Me.lbClass.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbClass.AutoSize = True
        Me.lbClass.Location = New System.Drawing.Point(227, 19)
        Me.lbClass.Name = "lbClass"
        Me.lbClass.Size = New System.Drawing.Size(35, 13)
        Me.lbClass.TabIndex = 19
        Me.lbClass.Text = "Class:"
        '
        'cmdRemoveStu
        '
        Me.cmdRemoveStu.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdRemoveStu.Location = New System.Drawing.Point(322, 155)
        Me.cmdRemoveStu.Name = "cmdRemoveStu"
        Me.cmdRemoveStu.Size = New System.Drawing.Size(116, 24)
        Me.cmdRemoveStu.TabIndex = 26
        Me.cmdRemoveStu.Text = "Re&move Student(s)"
        Me.cmdRemoveStu.UseVisualStyleBackColor = True
        '
        'cmdAddStu
        '
        Me.cmdAddStu.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdAddStu.Location = New System.Drawing.Point(322, 125)
        Me.cmdAddStu.Name = "cmdAddStu"
        Me.cmdAddStu.Size = New System.Drawing.Size(116, 24)
        Me.cmdAddStu.TabIndex = 25
        Me.cmdAddStu.Text = "A&dd Student(s)..."
        Me.cmdAddStu.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(375, 612)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(110, 30)
        Me.cmdHelp.TabIndex = 1929
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'tbTags
        '
        Me.tbTags.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tbTags.Location = New System.Drawing.Point(26, 239)
        Me.tbTags.Name = "tbTags"
        Me.tbTags.Size = New System.Drawing.Size(278, 20)
        Me.tbTags.TabIndex = 7
        '
        'frmNewAssignment
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(511, 685)
        Me.Controls.Add(Me.tbTags)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cbResType)
        Me.Controls.Add(Me.gbAssignTo)
        Me.Controls.Add(Me.lbResType)
        Me.Controls.Add(Me.gbDocList)
        Me.Controls.Add(Me.cbTags)
        Me.Controls.Add(Me.lbTags)
        Me.Controls.Add(Me.cmdOldAssignment)
        Me.Controls.Add(Me.lbStartOptions)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.tbDescription)
        Me.Controls.Add(Me.lbAssignmentDescription)
        Me.Controls.Add(Me.tbTitle)
        Me.Controls.Add(Me.lbAssignmentTitle)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(450, 685)
        Me.Name = "frmNewAssignment"
        Me.ShowInTaskbar = False
        Me.Text = "New Assignment"
        Me.gbDocList.ResumeLayout(False)
        Me.gbAssignTo.ResumeLayout(False)
        Me.gbAssignTo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents lbAssignmentDescription As System.Windows.Forms.Label
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox
    Friend WithEvents lbAssignmentTitle As System.Windows.Forms.Label
    Friend WithEvents lboxDocList As System.Windows.Forms.ListBox
    Friend WithEvents lbStudentList As System.Windows.Forms.ListBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lbStartOptions As System.Windows.Forms.Label
    Friend WithEvents cmdOldAssignment As System.Windows.Forms.Button
    Friend WithEvents lbTags As System.Windows.Forms.Label
    Friend WithEvents cbTags As System.Windows.Forms.ComboBox
    Friend WithEvents gbDocList As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRemoveDoc As System.Windows.Forms.Button
    Friend WithEvents cmdAddDoc As System.Windows.Forms.Button
    Friend WithEvents gbAssignTo As System.Windows.Forms.GroupBox
    Friend WithEvents cmdAddStu As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveStu As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents tbTags As System.Windows.Forms.TextBox
    Friend WithEvents tbClass As System.Windows.Forms.TextBox
    Friend WithEvents lbClass As System.Windows.Forms.Label
    Friend WithEvents lbResType As System.Windows.Forms.Label
    Friend WithEvents cbResType As System.Windows.Forms.ComboBox
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents DateTimePicker2 As System.Windows.Forms.DateTimePicker
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbDue As System.Windows.Forms.Label
    Friend WithEvents lbBegin As System.Windows.Forms.Label
End Class
