<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewAssignmentBasedOnOld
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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewAssignmentBasedOnOld))
        Me.DGVAssignmentList = New System.Windows.Forms.DataGridView
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.gbFilter = New System.Windows.Forms.GroupBox
        Me.tbTags = New System.Windows.Forms.TextBox
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.cbTags = New System.Windows.Forms.ComboBox
        Me.lbLevel = New System.Windows.Forms.Label
        Me.cbClass = New System.Windows.Forms.ComboBox
        Me.lbTags = New System.Windows.Forms.Label
        Me.cbAuthor = New System.Windows.Forms.ComboBox
        Me.lbClass = New System.Windows.Forms.Label
        Me.cbLevel = New System.Windows.Forms.ComboBox
        Me.lbAuthor = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdHelp = New System.Windows.Forms.Button
        CType(Me.DGVAssignmentList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbFilter.SuspendLayout()
        Me.SuspendLayout()
        '
        'DGVAssignmentList
        '
        Me.DGVAssignmentList.AllowUserToAddRows = False
        Me.DGVAssignmentList.AllowUserToDeleteRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVAssignmentList.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.DGVAssignmentList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVAssignmentList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DGVAssignmentList.DefaultCellStyle = DataGridViewCellStyle2
        Me.DGVAssignmentList.Location = New System.Drawing.Point(21, 23)
        Me.DGVAssignmentList.MultiSelect = False
        Me.DGVAssignmentList.Name = "DGVAssignmentList"
        Me.DGVAssignmentList.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DGVAssignmentList.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.DGVAssignmentList.RowHeadersVisible = False
        Me.DGVAssignmentList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVAssignmentList.Size = New System.Drawing.Size(600, 288)
        Me.DGVAssignmentList.TabIndex = 0
        '
        'Column1
        '
        Me.Column1.HeaderText = "Assignment"
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 300
        '
        'Column2
        '
        Me.Column2.HeaderText = "Author"
        Me.Column2.Name = "Column2"
        Me.Column2.ReadOnly = True
        Me.Column2.Width = 150
        '
        'Column3
        '
        Me.Column3.HeaderText = "Last Modified"
        Me.Column3.Name = "Column3"
        Me.Column3.ReadOnly = True
        Me.Column3.Width = 150
        '
        'gbFilter
        '
        Me.gbFilter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.gbFilter.Controls.Add(Me.tbTags)
        Me.gbFilter.Controls.Add(Me.cmdUpdate)
        Me.gbFilter.Controls.Add(Me.cbTags)
        Me.gbFilter.Controls.Add(Me.lbLevel)
        Me.gbFilter.Controls.Add(Me.cbClass)
        Me.gbFilter.Controls.Add(Me.lbTags)
        Me.gbFilter.Controls.Add(Me.cbAuthor)
        Me.gbFilter.Controls.Add(Me.lbClass)
        Me.gbFilter.Controls.Add(Me.cbLevel)
        Me.gbFilter.Controls.Add(Me.lbAuthor)
        Me.gbFilter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.gbFilter.Location = New System.Drawing.Point(23, 317)
        Me.gbFilter.Name = "gbFilter"
        Me.gbFilter.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.gbFilter.Size = New System.Drawing.Size(598, 91)
        Me.gbFilter.TabIndex = 1
        Me.gbFilter.TabStop = False
        '
        'tbTags
        '
        Me.tbTags.Location = New System.Drawing.Point(282, 54)
        Me.tbTags.Name = "tbTags"
        Me.tbTags.Size = New System.Drawing.Size(119, 20)
        Me.tbTags.TabIndex = 6
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.cmdUpdate.Location = New System.Drawing.Point(469, 41)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(114, 33)
        Me.cmdUpdate.TabIndex = 8
        Me.cmdUpdate.Text = "&Update List"
        Me.cmdUpdate.UseVisualStyleBackColor = True
        '
        'cbTags
        '
        Me.cbTags.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cbTags.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbTags.DropDownWidth = 180
        Me.cbTags.FormattingEnabled = True
        Me.cbTags.Items.AddRange(New Object() {"All"})
        Me.cbTags.Location = New System.Drawing.Point(282, 53)
        Me.cbTags.Name = "cbTags"
        Me.cbTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbTags.Size = New System.Drawing.Size(137, 21)
        Me.cbTags.TabIndex = 7
        '
        'lbLevel
        '
        Me.lbLevel.AutoSize = True
        Me.lbLevel.Location = New System.Drawing.Point(9, 16)
        Me.lbLevel.Name = "lbLevel"
        Me.lbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbLevel.Size = New System.Drawing.Size(36, 13)
        Me.lbLevel.TabIndex = 1
        Me.lbLevel.Text = "Level:"
        '
        'cbClass
        '
        Me.cbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbClass.DropDownWidth = 180
        Me.cbClass.FormattingEnabled = True
        Me.cbClass.Items.AddRange(New Object() {"All"})
        Me.cbClass.Location = New System.Drawing.Point(51, 53)
        Me.cbClass.Name = "cbClass"
        Me.cbClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbClass.Size = New System.Drawing.Size(137, 21)
        Me.cbClass.TabIndex = 5
        '
        'lbTags
        '
        Me.lbTags.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.lbTags.AutoSize = True
        Me.lbTags.Location = New System.Drawing.Point(237, 56)
        Me.lbTags.Name = "lbTags"
        Me.lbTags.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbTags.Size = New System.Drawing.Size(34, 13)
        Me.lbTags.TabIndex = 8
        Me.lbTags.Text = "Tags:"
        '
        'cbAuthor
        '
        Me.cbAuthor.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cbAuthor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuthor.DropDownWidth = 180
        Me.cbAuthor.FormattingEnabled = True
        Me.cbAuthor.Items.AddRange(New Object() {"All"})
        Me.cbAuthor.Location = New System.Drawing.Point(282, 16)
        Me.cbAuthor.Name = "cbAuthor"
        Me.cbAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbAuthor.Size = New System.Drawing.Size(137, 21)
        Me.cbAuthor.TabIndex = 4
        '
        'lbClass
        '
        Me.lbClass.AutoSize = True
        Me.lbClass.Location = New System.Drawing.Point(6, 56)
        Me.lbClass.Name = "lbClass"
        Me.lbClass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbClass.Size = New System.Drawing.Size(38, 13)
        Me.lbClass.TabIndex = 0
        Me.lbClass.Text = "Class: "
        '
        'cbLevel
        '
        Me.cbLevel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbLevel.DropDownWidth = 180
        Me.cbLevel.FormattingEnabled = True
        Me.cbLevel.Items.AddRange(New Object() {"All"})
        Me.cbLevel.Location = New System.Drawing.Point(51, 13)
        Me.cbLevel.Name = "cbLevel"
        Me.cbLevel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cbLevel.Size = New System.Drawing.Size(137, 21)
        Me.cbLevel.TabIndex = 2
        '
        'lbAuthor
        '
        Me.lbAuthor.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.lbAuthor.AutoSize = True
        Me.lbAuthor.Location = New System.Drawing.Point(237, 19)
        Me.lbAuthor.Name = "lbAuthor"
        Me.lbAuthor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lbAuthor.Size = New System.Drawing.Size(41, 13)
        Me.lbAuthor.TabIndex = 3
        Me.lbAuthor.Text = "Author:"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(23, 425)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(114, 33)
        Me.cmdOK.TabIndex = 9
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(273, 425)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(114, 33)
        Me.cmdCancel.TabIndex = 10
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(507, 425)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(114, 33)
        Me.cmdHelp.TabIndex = 11
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmNewAssignmentBasedOnOld
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(644, 470)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.gbFilter)
        Me.Controls.Add(Me.DGVAssignmentList)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(326, 248)
        Me.Name = "frmNewAssignmentBasedOnOld"
        Me.ShowInTaskbar = False
        Me.Text = "Start From Existing Assignment"
        CType(Me.DGVAssignmentList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbFilter.ResumeLayout(False)
        Me.gbFilter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DGVAssignmentList As System.Windows.Forms.DataGridView
    Friend WithEvents gbFilter As System.Windows.Forms.GroupBox
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents cbAuthor As System.Windows.Forms.ComboBox
    Friend WithEvents lbAuthor As System.Windows.Forms.Label
    Friend WithEvents cbClass As System.Windows.Forms.ComboBox
    Friend WithEvents lbClass As System.Windows.Forms.Label
    Friend WithEvents cbLevel As System.Windows.Forms.ComboBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lbLevel As System.Windows.Forms.Label
    Friend WithEvents lbTags As System.Windows.Forms.Label
    Friend WithEvents cbTags As System.Windows.Forms.ComboBox
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents tbTags As System.Windows.Forms.TextBox
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
