<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssignmentLogEntry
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssignmentLogEntry))
        Me.tbNewText = New System.Windows.Forms.TextBox()
        Me.cmdSend = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tbConversation = New System.Windows.Forms.RichTextBox()
        Me.lbNewMessage = New System.Windows.Forms.Label()
        Me.lbLog = New System.Windows.Forms.Label()
        Me.cmdRead = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'tbNewText
        '
        Me.tbNewText.Location = New System.Drawing.Point(22, 436)
        Me.tbNewText.Multiline = True
        Me.tbNewText.Name = "tbNewText"
        Me.tbNewText.Size = New System.Drawing.Size(341, 63)
        Me.tbNewText.TabIndex = 5
        '
        'cmdSend
        '
        Me.cmdSend.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSend.Location = New System.Drawing.Point(22, 520)
        Me.cmdSend.Name = "cmdSend"
        Me.cmdSend.Size = New System.Drawing.Size(114, 33)
        Me.cmdSend.TabIndex = 6
        Me.cmdSend.Text = "&Send"
        Me.cmdSend.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(249, 520)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(114, 33)
        Me.cmdCancel.TabIndex = 7
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'tbConversation
        '
        Me.tbConversation.Location = New System.Drawing.Point(22, 43)
        Me.tbConversation.Name = "tbConversation"
        Me.tbConversation.ReadOnly = True
        Me.tbConversation.Size = New System.Drawing.Size(340, 292)
        Me.tbConversation.TabIndex = 2
        Me.tbConversation.Text = ""
        '
        'lbNewMessage
        '
        Me.lbNewMessage.AutoSize = True
        Me.lbNewMessage.Location = New System.Drawing.Point(19, 404)
        Me.lbNewMessage.Name = "lbNewMessage"
        Me.lbNewMessage.Size = New System.Drawing.Size(77, 13)
        Me.lbNewMessage.TabIndex = 4
        Me.lbNewMessage.Text = "New message:"
        '
        'lbLog
        '
        Me.lbLog.AutoSize = True
        Me.lbLog.Location = New System.Drawing.Point(22, 10)
        Me.lbLog.Name = "lbLog"
        Me.lbLog.Size = New System.Drawing.Size(28, 13)
        Me.lbLog.TabIndex = 1
        Me.lbLog.Text = "Log:"
        '
        'cmdRead
        '
        Me.cmdRead.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdRead.Location = New System.Drawing.Point(138, 353)
        Me.cmdRead.Name = "cmdRead"
        Me.cmdRead.Size = New System.Drawing.Size(115, 30)
        Me.cmdRead.TabIndex = 3
        Me.cmdRead.UseVisualStyleBackColor = True
        '
        'frmAssignmentLogEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(388, 588)
        Me.Controls.Add(Me.cmdRead)
        Me.Controls.Add(Me.lbLog)
        Me.Controls.Add(Me.lbNewMessage)
        Me.Controls.Add(Me.tbConversation)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSend)
        Me.Controls.Add(Me.tbNewText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssignmentLogEntry"
        Me.ShowInTaskbar = False
        Me.Text = "Log"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbNewText As System.Windows.Forms.TextBox
    Friend WithEvents cmdSend As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents tbConversation As System.Windows.Forms.RichTextBox
    Friend WithEvents lbNewMessage As System.Windows.Forms.Label
    Friend WithEvents lbLog As System.Windows.Forms.Label
    Friend WithEvents cmdRead As System.Windows.Forms.Button
End Class
