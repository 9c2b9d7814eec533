<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddStudentsToAssignment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAddStudentsToAssignment))
        Me.lbClass = New System.Windows.Forms.Label
        Me.lbStudentList = New System.Windows.Forms.ListBox
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cbClass = New System.Windows.Forms.ComboBox
        Me.lbAssignmentBegins = New System.Windows.Forms.Label
        Me.DTPAssignmentBegin = New System.Windows.Forms.DateTimePicker
        Me.lbAssignmentDue = New System.Windows.Forms.Label
        Me.DTPAssignmentDue = New System.Windows.Forms.DateTimePicker
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbClass
        '
        Me.lbClass.AutoSize = True
        Me.lbClass.Location = New System.Drawing.Point(20, 20)
        Me.lbClass.Name = "lbClass"
        Me.lbClass.Size = New System.Drawing.Size(35, 13)
        Me.lbClass.TabIndex = 0
        Me.lbClass.Text = "Class:"
        '
        'lbStudentList
        '
        Me.lbStudentList.FormattingEnabled = True
        Me.lbStudentList.Location = New System.Drawing.Point(224, 36)
        Me.lbStudentList.Name = "lbStudentList"
        Me.lbStudentList.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lbStudentList.Size = New System.Drawing.Size(192, 199)
        Me.lbStudentList.TabIndex = 6
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Location = New System.Drawing.Point(23, 270)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(114, 33)
        Me.cmdAdd.TabIndex = 7
        Me.cmdAdd.Text = "&Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(163, 270)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(114, 33)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cbClass
        '
        Me.cbClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbClass.FormattingEnabled = True
        Me.cbClass.Location = New System.Drawing.Point(23, 45)
        Me.cbClass.Name = "cbClass"
        Me.cbClass.Size = New System.Drawing.Size(189, 21)
        Me.cbClass.TabIndex = 1
        '
        'lbAssignmentBegins
        '
        Me.lbAssignmentBegins.AutoSize = True
        Me.lbAssignmentBegins.Location = New System.Drawing.Point(20, 134)
        Me.lbAssignmentBegins.Name = "lbAssignmentBegins"
        Me.lbAssignmentBegins.Size = New System.Drawing.Size(102, 13)
        Me.lbAssignmentBegins.TabIndex = 2
        Me.lbAssignmentBegins.Text = "Assignment Begins: "
        '
        'DTPAssignmentBegin
        '
        Me.DTPAssignmentBegin.AllowDrop = True
        Me.DTPAssignmentBegin.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTPAssignmentBegin.Location = New System.Drawing.Point(23, 160)
        Me.DTPAssignmentBegin.Name = "DTPAssignmentBegin"
        Me.DTPAssignmentBegin.Size = New System.Drawing.Size(189, 20)
        Me.DTPAssignmentBegin.TabIndex = 3
        '
        'lbAssignmentDue
        '
        Me.lbAssignmentDue.AutoSize = True
        Me.lbAssignmentDue.Location = New System.Drawing.Point(20, 199)
        Me.lbAssignmentDue.Name = "lbAssignmentDue"
        Me.lbAssignmentDue.Size = New System.Drawing.Size(90, 13)
        Me.lbAssignmentDue.TabIndex = 4
        Me.lbAssignmentDue.Text = "Assignment Due: "
        '
        'DTPAssignmentDue
        '
        Me.DTPAssignmentDue.AllowDrop = True
        Me.DTPAssignmentDue.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DTPAssignmentDue.Location = New System.Drawing.Point(23, 224)
        Me.DTPAssignmentDue.Name = "DTPAssignmentDue"
        Me.DTPAssignmentDue.Size = New System.Drawing.Size(189, 20)
        Me.DTPAssignmentDue.TabIndex = 5
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.Location = New System.Drawing.Point(302, 270)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(114, 33)
        Me.cmdHelp.TabIndex = 9
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmAddStudentsToAssignment
        '
        Me.AcceptButton = Me.cmdAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(434, 325)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.lbAssignmentBegins)
        Me.Controls.Add(Me.DTPAssignmentBegin)
        Me.Controls.Add(Me.lbAssignmentDue)
        Me.Controls.Add(Me.DTPAssignmentDue)
        Me.Controls.Add(Me.cbClass)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lbStudentList)
        Me.Controls.Add(Me.lbClass)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(350, 320)
        Me.Name = "frmAddStudentsToAssignment"
        Me.ShowInTaskbar = False
        Me.Text = "Add Student(s)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbClass As System.Windows.Forms.Label
    Friend WithEvents lbStudentList As System.Windows.Forms.ListBox
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cbClass As System.Windows.Forms.ComboBox
    Friend WithEvents lbAssignmentBegins As System.Windows.Forms.Label
    Friend WithEvents DTPAssignmentBegin As System.Windows.Forms.DateTimePicker
    Friend WithEvents lbAssignmentDue As System.Windows.Forms.Label
    Friend WithEvents DTPAssignmentDue As System.Windows.Forms.DateTimePicker
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
End Class
