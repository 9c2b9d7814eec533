<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmTemplateStartingPoints

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Friend WithEvents rbnNewDraft As System.Windows.Forms.RadioButton
    Friend WithEvents rbnNewTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdHelp As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTemplateStartingPoints))
        Me.rbnNewDraft = New System.Windows.Forms.RadioButton()
        Me.rbnNewTemplate = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'rbnNewDraft
        '
        Me.rbnNewDraft.AutoSize = True
        Me.rbnNewDraft.Checked = True
        Me.rbnNewDraft.Location = New System.Drawing.Point(44, 24)
        Me.rbnNewDraft.Name = "rbnNewDraft"
        Me.rbnNewDraft.Size = New System.Drawing.Size(217, 17)
        Me.rbnNewDraft.TabIndex = 0
        Me.rbnNewDraft.TabStop = True
        Me.rbnNewDraft.Text = "Start a new document from this template "
        Me.rbnNewDraft.UseVisualStyleBackColor = True
        '
        'rbnNewTemplate
        '
        Me.rbnNewTemplate.AutoSize = True
        Me.rbnNewTemplate.Location = New System.Drawing.Point(44, 67)
        Me.rbnNewTemplate.Name = "rbnNewTemplate"
        Me.rbnNewTemplate.Size = New System.Drawing.Size(210, 17)
        Me.rbnNewTemplate.TabIndex = 1
        Me.rbnNewTemplate.Text = "Start a new template from this template "
        Me.rbnNewTemplate.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(25, 110)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(100, 26)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(163, 110)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(100, 26)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(296, 110)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.Size = New System.Drawing.Size(100, 26)
        Me.cmdHelp.TabIndex = 4
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmTemplateStartingPoints
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(428, 165)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.rbnNewTemplate)
        Me.Controls.Add(Me.rbnNewDraft)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTemplateStartingPoints"
        Me.ShowInTaskbar = False
        Me.Text = "Template Starting Points"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
