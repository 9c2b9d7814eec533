<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRenameChkItem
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
        Me.textRenameItem = New System.Windows.Forms.TextBox()
        Me.labelRenameItem = New System.Windows.Forms.Label()
        Me.cmdOKRename = New System.Windows.Forms.Button()
        Me.cmdCancelRename = New System.Windows.Forms.Button()
        Me.decriptionTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'textRenameItem
        '
        Me.textRenameItem.Location = New System.Drawing.Point(21, 40)
        Me.textRenameItem.Name = "textRenameItem"
        Me.textRenameItem.Size = New System.Drawing.Size(284, 20)
        Me.textRenameItem.TabIndex = 0
        '
        'labelRenameItem
        '
        Me.labelRenameItem.AutoSize = True
        Me.labelRenameItem.Location = New System.Drawing.Point(22, 14)
        Me.labelRenameItem.Name = "labelRenameItem"
        Me.labelRenameItem.Size = New System.Drawing.Size(90, 13)
        Me.labelRenameItem.TabIndex = 1
        Me.labelRenameItem.Text = "Name of the item:"
        '
        'cmdOKRename
        '
        Me.cmdOKRename.Location = New System.Drawing.Point(21, 266)
        Me.cmdOKRename.Name = "cmdOKRename"
        Me.cmdOKRename.Size = New System.Drawing.Size(89, 25)
        Me.cmdOKRename.TabIndex = 2
        Me.cmdOKRename.Text = "Rename"
        Me.cmdOKRename.UseVisualStyleBackColor = True
        '
        'cmdCancelRename
        '
        Me.cmdCancelRename.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancelRename.Location = New System.Drawing.Point(221, 266)
        Me.cmdCancelRename.Name = "cmdCancelRename"
        Me.cmdCancelRename.Size = New System.Drawing.Size(84, 25)
        Me.cmdCancelRename.TabIndex = 3
        Me.cmdCancelRename.Text = "Cancel"
        Me.cmdCancelRename.UseVisualStyleBackColor = True
        '
        'decriptionTextBox
        '
        Me.decriptionTextBox.Location = New System.Drawing.Point(25, 89)
        Me.decriptionTextBox.Multiline = True
        Me.decriptionTextBox.Name = "decriptionTextBox"
        Me.decriptionTextBox.Size = New System.Drawing.Size(280, 161)
        Me.decriptionTextBox.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 73)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Description:"
        '
        'frmRenameChkItem
        '
        Me.AcceptButton = Me.cmdOKRename
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancelRename
        Me.ClientSize = New System.Drawing.Size(322, 303)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.decriptionTextBox)
        Me.Controls.Add(Me.cmdCancelRename)
        Me.Controls.Add(Me.cmdOKRename)
        Me.Controls.Add(Me.labelRenameItem)
        Me.Controls.Add(Me.textRenameItem)
        Me.Name = "frmRenameChkItem"
        Me.ShowInTaskbar = False
        Me.Text = "Rename"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents textRenameItem As System.Windows.Forms.TextBox
    Friend WithEvents labelRenameItem As System.Windows.Forms.Label
    Friend WithEvents cmdOKRename As System.Windows.Forms.Button
    Friend WithEvents cmdCancelRename As System.Windows.Forms.Button
    Friend WithEvents decriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
