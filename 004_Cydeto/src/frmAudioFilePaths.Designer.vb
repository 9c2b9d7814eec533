<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmAudioFilePaths
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    Public WithEvents cmdChangeCompleted As System.Windows.Forms.Button
    Public WithEvents lblCompletedPath As System.Windows.Forms.Label
    Public WithEvents fraCompleted As System.Windows.Forms.GroupBox
    Public WithEvents cmdChangePending As System.Windows.Forms.Button
    Public WithEvents lblPendingPath As System.Windows.Forms.Label
    Public WithEvents fraPending As System.Windows.Forms.GroupBox
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents cmdOK As System.Windows.Forms.Button
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAudioFilePaths))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.fraCompleted = New System.Windows.Forms.GroupBox()
        Me.cmdChangeCompleted = New System.Windows.Forms.Button()
        Me.lblCompletedPath = New System.Windows.Forms.Label()
        Me.fraPending = New System.Windows.Forms.GroupBox()
        Me.cmdChangePending = New System.Windows.Forms.Button()
        Me.lblPendingPath = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.fraCompleted.SuspendLayout()
        Me.fraPending.SuspendLayout()
        Me.SuspendLayout()
        '
        'fraCompleted
        '
        Me.fraCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.fraCompleted.Controls.Add(Me.cmdChangeCompleted)
        Me.fraCompleted.Controls.Add(Me.lblCompletedPath)
        Me.fraCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCompleted.Location = New System.Drawing.Point(10, 180)
        Me.fraCompleted.Name = "fraCompleted"
        Me.fraCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCompleted.Size = New System.Drawing.Size(375, 115)
        Me.fraCompleted.TabIndex = 6
        Me.fraCompleted.TabStop = False
        Me.fraCompleted.Text = "Completed Audio File Path"
        '
        'cmdChangeCompleted
        '
        Me.cmdChangeCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChangeCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangeCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangeCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChangeCompleted.Location = New System.Drawing.Point(36, 66)
        Me.cmdChangeCompleted.Name = "cmdChangeCompleted"
        Me.cmdChangeCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChangeCompleted.Size = New System.Drawing.Size(161, 34)
        Me.cmdChangeCompleted.TabIndex = 8
        Me.cmdChangeCompleted.Text = "Change Completed Path..."
        Me.cmdChangeCompleted.UseVisualStyleBackColor = True
        '
        'lblCompletedPath
        '
        Me.lblCompletedPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblCompletedPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCompletedPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompletedPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCompletedPath.Location = New System.Drawing.Point(10, 20)
        Me.lblCompletedPath.Name = "lblCompletedPath"
        Me.lblCompletedPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCompletedPath.Size = New System.Drawing.Size(326, 43)
        Me.lblCompletedPath.TabIndex = 7
        Me.lblCompletedPath.Text = "<COMPLETED PATH>"
        '
        'fraPending
        '
        Me.fraPending.BackColor = System.Drawing.SystemColors.Control
        Me.fraPending.Controls.Add(Me.cmdChangePending)
        Me.fraPending.Controls.Add(Me.lblPendingPath)
        Me.fraPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPending.Location = New System.Drawing.Point(10, 10)
        Me.fraPending.Name = "fraPending"
        Me.fraPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPending.Size = New System.Drawing.Size(375, 115)
        Me.fraPending.TabIndex = 3
        Me.fraPending.TabStop = False
        Me.fraPending.Text = "Pending Audio File Path"
        '
        'cmdChangePending
        '
        Me.cmdChangePending.BackColor = System.Drawing.SystemColors.Control
        Me.cmdChangePending.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdChangePending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdChangePending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdChangePending.Location = New System.Drawing.Point(36, 58)
        Me.cmdChangePending.Name = "cmdChangePending"
        Me.cmdChangePending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdChangePending.Size = New System.Drawing.Size(161, 34)
        Me.cmdChangePending.TabIndex = 5
        Me.cmdChangePending.Text = "Change Pending Path..."
        Me.cmdChangePending.UseVisualStyleBackColor = True
        '
        'lblPendingPath
        '
        Me.lblPendingPath.BackColor = System.Drawing.SystemColors.Control
        Me.lblPendingPath.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPendingPath.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPendingPath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPendingPath.Location = New System.Drawing.Point(10, 20)
        Me.lblPendingPath.Name = "lblPendingPath"
        Me.lblPendingPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPendingPath.Size = New System.Drawing.Size(326, 35)
        Me.lblPendingPath.TabIndex = 4
        Me.lblPendingPath.Text = "<PENDING PATH>"
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(144, 336)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(102, 42)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "&Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(10, 336)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(102, 42)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "&OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdHelp
        '
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(283, 336)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(102, 42)
        Me.cmdHelp.TabIndex = 2
        Me.cmdHelp.Text = "&Help"
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'frmAudioFilePaths
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(405, 412)
        Me.Controls.Add(Me.fraCompleted)
        Me.Controls.Add(Me.fraPending)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdHelp)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 37)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAudioFilePaths"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Audio File Paths"
        Me.fraCompleted.ResumeLayout(False)
        Me.fraPending.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
