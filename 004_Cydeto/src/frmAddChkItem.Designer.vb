<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddChkItem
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
        Me.textAddItem = New System.Windows.Forms.TextBox()
        Me.cmdOKAdd = New System.Windows.Forms.Button()
        Me.cmdCancelAdd = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.decriptionTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'textAddItem
        '
        Me.textAddItem.Location = New System.Drawing.Point(17, 43)
        Me.textAddItem.Name = "textAddItem"
        Me.textAddItem.Size = New System.Drawing.Size(284, 20)
        Me.textAddItem.TabIndex = 0
        '
        'cmdOKAdd
        '
        Me.cmdOKAdd.Location = New System.Drawing.Point(18, 217)
        Me.cmdOKAdd.Name = "cmdOKAdd"
        Me.cmdOKAdd.Size = New System.Drawing.Size(89, 25)
        Me.cmdOKAdd.TabIndex = 2
        Me.cmdOKAdd.Text = "Add"
        Me.cmdOKAdd.UseVisualStyleBackColor = True
        '
        'cmdCancelAdd
        '
        Me.cmdCancelAdd.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelAdd.Location = New System.Drawing.Point(211, 217)
        Me.cmdCancelAdd.Name = "cmdCancelAdd"
        Me.cmdCancelAdd.Size = New System.Drawing.Size(89, 25)
        Me.cmdCancelAdd.TabIndex = 3
        Me.cmdCancelAdd.Text = "Cancel"
        Me.cmdCancelAdd.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 21)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(208, 14)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Type the name of the the new check box:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(221, 14)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Type the description for the new check box:"
        '
        'decriptionTextBox
        '
        Me.decriptionTextBox.Location = New System.Drawing.Point(17, 96)
        Me.decriptionTextBox.Multiline = True
        Me.decriptionTextBox.Name = "decriptionTextBox"
        Me.decriptionTextBox.Size = New System.Drawing.Size(284, 115)
        Me.decriptionTextBox.TabIndex = 11
        '
        'frmAddChkItem
        '
        Me.AcceptButton = Me.cmdOKAdd
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancelAdd
        Me.ClientSize = New System.Drawing.Size(319, 255)
        Me.ControlBox = False
        Me.Controls.Add(Me.decriptionTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancelAdd)
        Me.Controls.Add(Me.cmdOKAdd)
        Me.Controls.Add(Me.textAddItem)
        Me.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.Name = "frmAddChkItem"
        Me.ShowInTaskbar = False
        Me.Text = "Add"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textAddItem As System.Windows.Forms.TextBox
    Friend WithEvents cmdOKAdd As System.Windows.Forms.Button
    Friend WithEvents cmdCancelAdd As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents decriptionTextBox As System.Windows.Forms.TextBox
End Class
