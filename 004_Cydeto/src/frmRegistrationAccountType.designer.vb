<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmRegistrationAccountType
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdNext As System.Windows.Forms.Button
    Public WithEvents _optAccountType_1 As System.Windows.Forms.RadioButton
    Public WithEvents _optAccountType_0 As System.Windows.Forms.RadioButton
    Public WithEvents _optAccountType_2 As System.Windows.Forms.RadioButton
    Public WithEvents fraAccountType As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRegistrationAccountType))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.fraAccountType = New System.Windows.Forms.GroupBox()
        Me._optAccountType_1 = New System.Windows.Forms.RadioButton()
        Me._optAccountType_0 = New System.Windows.Forms.RadioButton()
        Me._optAccountType_2 = New System.Windows.Forms.RadioButton()
        Me.fraAccountType.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(168, 152)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(81, 33)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'cmdNext
        '
        Me.cmdNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNext.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNext.Location = New System.Drawing.Point(72, 152)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNext.Size = New System.Drawing.Size(81, 33)
        Me.cmdNext.TabIndex = 4
        Me.cmdNext.Text = "&Next >>"
        Me.cmdNext.UseVisualStyleBackColor = False
        '
        'fraAccountType
        '
        Me.fraAccountType.BackColor = System.Drawing.SystemColors.Control
        Me.fraAccountType.Controls.Add(Me._optAccountType_1)
        Me.fraAccountType.Controls.Add(Me._optAccountType_0)
        Me.fraAccountType.Controls.Add(Me._optAccountType_2)
        Me.fraAccountType.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraAccountType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraAccountType.Location = New System.Drawing.Point(8, 8)
        Me.fraAccountType.Name = "fraAccountType"
        Me.fraAccountType.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraAccountType.Size = New System.Drawing.Size(305, 129)
        Me.fraAccountType.TabIndex = 0
        Me.fraAccountType.TabStop = False
        '
        '_optAccountType_1
        '
        Me._optAccountType_1.BackColor = System.Drawing.SystemColors.Control
        Me._optAccountType_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAccountType_1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAccountType_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAccountType_1.Location = New System.Drawing.Point(24, 56)
        Me._optAccountType_1.Name = "_optAccountType_1"
        Me._optAccountType_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAccountType_1.Size = New System.Drawing.Size(257, 33)
        Me._optAccountType_1.TabIndex = 2
        Me._optAccountType_1.TabStop = True
        Me._optAccountType_1.Text = "I Forgot my Username or Password"
        Me._optAccountType_1.UseVisualStyleBackColor = False
        '
        '_optAccountType_0
        '
        Me._optAccountType_0.BackColor = System.Drawing.SystemColors.Control
        Me._optAccountType_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAccountType_0.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAccountType_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAccountType_0.Location = New System.Drawing.Point(24, 24)
        Me._optAccountType_0.Name = "_optAccountType_0"
        Me._optAccountType_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAccountType_0.Size = New System.Drawing.Size(257, 25)
        Me._optAccountType_0.TabIndex = 1
        Me._optAccountType_0.TabStop = True
        Me._optAccountType_0.Text = "Use an Existing Account"
        Me._optAccountType_0.UseVisualStyleBackColor = False
        '
        '_optAccountType_2
        '
        Me._optAccountType_2.BackColor = System.Drawing.SystemColors.Control
        Me._optAccountType_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optAccountType_2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me._optAccountType_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optAccountType_2.Location = New System.Drawing.Point(24, 88)
        Me._optAccountType_2.Name = "_optAccountType_2"
        Me._optAccountType_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optAccountType_2.Size = New System.Drawing.Size(257, 33)
        Me._optAccountType_2.TabIndex = 3
        Me._optAccountType_2.TabStop = True
        Me._optAccountType_2.Text = "Create a New Account"
        Me._optAccountType_2.UseVisualStyleBackColor = False
        '
        'frmRegistrationAccountType
        '
        Me.AcceptButton = Me.cmdNext
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(321, 198)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdNext)
        Me.Controls.Add(Me.fraAccountType)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRegistrationAccountType"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Registration Account"
        Me.fraAccountType.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
