<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTeacherDecision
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTeacherDecision))
        Me.lbTitle = New System.Windows.Forms.Label
        Me.tbTitle = New System.Windows.Forms.TextBox
        Me.lbStudentName = New System.Windows.Forms.Label
        Me.tbStudentName = New System.Windows.Forms.TextBox
        Me.lbComments = New System.Windows.Forms.Label
        Me.tbComments = New System.Windows.Forms.TextBox
        Me.cmdAccept = New System.Windows.Forms.Button
        Me.cmdReject = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lbTitle
        '
        Me.lbTitle.AutoSize = True
        Me.lbTitle.Location = New System.Drawing.Point(13, 16)
        Me.lbTitle.Name = "lbTitle"
        Me.lbTitle.Size = New System.Drawing.Size(30, 13)
        Me.lbTitle.TabIndex = 0
        Me.lbTitle.Text = "Title:"
        '
        'tbTitle
        '
        Me.tbTitle.Location = New System.Drawing.Point(46, 13)
        Me.tbTitle.Name = "tbTitle"
        Me.tbTitle.ReadOnly = True
        Me.tbTitle.Size = New System.Drawing.Size(397, 20)
        Me.tbTitle.TabIndex = 1
        '
        'lbStudentName
        '
        Me.lbStudentName.AutoSize = True
        Me.lbStudentName.Location = New System.Drawing.Point(13, 51)
        Me.lbStudentName.Name = "lbStudentName"
        Me.lbStudentName.Size = New System.Drawing.Size(78, 13)
        Me.lbStudentName.TabIndex = 2
        Me.lbStudentName.Text = "Student Name:"
        '
        'tbStudentName
        '
        Me.tbStudentName.Location = New System.Drawing.Point(94, 44)
        Me.tbStudentName.Name = "tbStudentName"
        Me.tbStudentName.ReadOnly = True
        Me.tbStudentName.Size = New System.Drawing.Size(152, 20)
        Me.tbStudentName.TabIndex = 3
        '
        'lbComments
        '
        Me.lbComments.AutoSize = True
        Me.lbComments.Location = New System.Drawing.Point(13, 83)
        Me.lbComments.Name = "lbComments"
        Me.lbComments.Size = New System.Drawing.Size(59, 13)
        Me.lbComments.TabIndex = 4
        Me.lbComments.Text = "Comments:"
        '
        'tbComments
        '
        Me.tbComments.Location = New System.Drawing.Point(16, 108)
        Me.tbComments.Multiline = True
        Me.tbComments.Name = "tbComments"
        Me.tbComments.Size = New System.Drawing.Size(427, 110)
        Me.tbComments.TabIndex = 5
        '
        'cmdAccept
        '
        Me.cmdAccept.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.cmdAccept.Location = New System.Drawing.Point(16, 243)
        Me.cmdAccept.Name = "cmdAccept"
        Me.cmdAccept.Size = New System.Drawing.Size(110, 33)
        Me.cmdAccept.TabIndex = 6
        Me.cmdAccept.Text = "&Accept"
        Me.cmdAccept.UseVisualStyleBackColor = True
        '
        'cmdReject
        '
        Me.cmdReject.DialogResult = System.Windows.Forms.DialogResult.No
        Me.cmdReject.Location = New System.Drawing.Point(176, 243)
        Me.cmdReject.Name = "cmdReject"
        Me.cmdReject.Size = New System.Drawing.Size(110, 33)
        Me.cmdReject.TabIndex = 7
        Me.cmdReject.Text = "&Reject"
        Me.cmdReject.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(333, 243)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(110, 33)
        Me.cmdCancel.TabIndex = 8
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmTeacherDecision
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(459, 305)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdReject)
        Me.Controls.Add(Me.cmdAccept)
        Me.Controls.Add(Me.tbComments)
        Me.Controls.Add(Me.lbComments)
        Me.Controls.Add(Me.tbStudentName)
        Me.Controls.Add(Me.lbStudentName)
        Me.Controls.Add(Me.tbTitle)
        Me.Controls.Add(Me.lbTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTeacherDecision"
        Me.ShowInTaskbar = False
        Me.Text = "Assignment Acceptance"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lbTitle As System.Windows.Forms.Label
    Friend WithEvents tbTitle As System.Windows.Forms.TextBox
    Friend WithEvents lbStudentName As System.Windows.Forms.Label
    Friend WithEvents tbStudentName As System.Windows.Forms.TextBox
    Friend WithEvents lbComments As System.Windows.Forms.Label
    Friend WithEvents tbComments As System.Windows.Forms.TextBox
    Friend WithEvents cmdAccept As System.Windows.Forms.Button
    Friend WithEvents cmdReject As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
