Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNewFileOptions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNewFileOptions))
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.radioNewFileFromBlank = New System.Windows.Forms.RadioButton()
        Me.radioNewFileFromTemplate = New System.Windows.Forms.RadioButton()
        Me.lbFileOptions = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(34, 138)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(90, 33)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(166, 138)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 33)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'radioNewFileFromBlank
        '
        Me.radioNewFileFromBlank.AutoSize = True
        Me.radioNewFileFromBlank.Checked = True
        Me.radioNewFileFromBlank.Location = New System.Drawing.Point(38, 94)
        Me.radioNewFileFromBlank.Name = "radioNewFileFromBlank"
        Me.radioNewFileFromBlank.Size = New System.Drawing.Size(52, 17)
        Me.radioNewFileFromBlank.TabIndex = 3
        Me.radioNewFileFromBlank.TabStop = True
        Me.radioNewFileFromBlank.Text = "Blank"
        Me.radioNewFileFromBlank.UseVisualStyleBackColor = True
        '
        'radioNewFileFromTemplate
        '
        Me.radioNewFileFromTemplate.AutoSize = True
        Me.radioNewFileFromTemplate.Location = New System.Drawing.Point(166, 94)
        Me.radioNewFileFromTemplate.Name = "radioNewFileFromTemplate"
        Me.radioNewFileFromTemplate.Size = New System.Drawing.Size(95, 17)
        Me.radioNewFileFromTemplate.TabIndex = 4
        Me.radioNewFileFromTemplate.Text = "From Template"
        Me.radioNewFileFromTemplate.UseVisualStyleBackColor = True
        '
        'lbFileOptions
        '
        Me.lbFileOptions.FormattingEnabled = True
        Me.lbFileOptions.Items.AddRange(New Object() {"New Brainstorm", "New Outline", "New Draft"})
        Me.lbFileOptions.Location = New System.Drawing.Point(38, 26)
        Me.lbFileOptions.Name = "lbFileOptions"
        Me.lbFileOptions.Size = New System.Drawing.Size(223, 43)
        Me.lbFileOptions.TabIndex = 5
        '
        'frmNewFileOptions
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(304, 199)
        Me.Controls.Add(Me.lbFileOptions)
        Me.Controls.Add(Me.radioNewFileFromTemplate)
        Me.Controls.Add(Me.radioNewFileFromBlank)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmNewFileOptions"
        Me.ShowInTaskbar = False
        Me.Text = "New File Options"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents radioNewFileFromBlank As System.Windows.Forms.RadioButton
    Friend WithEvents radioNewFileFromTemplate As System.Windows.Forms.RadioButton
    Friend WithEvents lbFileOptions As System.Windows.Forms.ListBox
End Class
