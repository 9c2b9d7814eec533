<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDraftDlg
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
        Me.radioFromOutline = New System.Windows.Forms.RadioButton
        Me.radioFromTemplate = New System.Windows.Forms.RadioButton
        Me.radioBlank = New System.Windows.Forms.RadioButton
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'radioFromOutline
        '
        Me.radioFromOutline.AutoSize = True
        Me.radioFromOutline.Location = New System.Drawing.Point(34, 60)
        Me.radioFromOutline.Name = "radioFromOutline"
        Me.radioFromOutline.Size = New System.Drawing.Size(135, 17)
        Me.radioFromOutline.TabIndex = 0
        Me.radioFromOutline.Text = "New Draft From Outline"
        Me.radioFromOutline.UseVisualStyleBackColor = True
        '
        'radioFromTemplate
        '
        Me.radioFromTemplate.AutoSize = True
        Me.radioFromTemplate.Location = New System.Drawing.Point(34, 97)
        Me.radioFromTemplate.Name = "radioFromTemplate"
        Me.radioFromTemplate.Size = New System.Drawing.Size(146, 17)
        Me.radioFromTemplate.TabIndex = 1
        Me.radioFromTemplate.Text = "New Draft From Template"
        Me.radioFromTemplate.UseVisualStyleBackColor = True
        '
        'radioBlank
        '
        Me.radioBlank.AutoSize = True
        Me.radioBlank.Checked = True
        Me.radioBlank.Location = New System.Drawing.Point(34, 22)
        Me.radioBlank.Name = "radioBlank"
        Me.radioBlank.Size = New System.Drawing.Size(78, 17)
        Me.radioBlank.TabIndex = 2
        Me.radioBlank.TabStop = True
        Me.radioBlank.Text = "Blank Draft"
        Me.radioBlank.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(12, 142)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(89, 25)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(122, 142)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(89, 25)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'frmDraftDlg
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(225, 188)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.radioBlank)
        Me.Controls.Add(Me.radioFromTemplate)
        Me.Controls.Add(Me.radioFromOutline)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDraftDlg"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "New Draft"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents radioFromOutline As System.Windows.Forms.RadioButton
    Friend WithEvents radioFromTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents radioBlank As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
