<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMP3Spooler
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents tmrRefresh As System.Windows.Forms.Timer
    Public WithEvents cmdHelp As System.Windows.Forms.Button
    Public WithEvents tmrQueryAudioSpooler As System.Windows.Forms.Timer
    Public WithEvents cmdDone As System.Windows.Forms.Button
    Public WithEvents cmdClearCompleted As System.Windows.Forms.Button
    Public WithEvents cmdDelCompleted As System.Windows.Forms.Button
    Public WithEvents lvCompleted As System.Windows.Forms.ListView
    Public WithEvents fraCompleted As System.Windows.Forms.GroupBox
    Public WithEvents cmdPendingBottom As System.Windows.Forms.Button
    Public WithEvents cmdPendingTop As System.Windows.Forms.Button
    Public WithEvents cmdDelPending As System.Windows.Forms.Button
    Public WithEvents lvPending As System.Windows.Forms.ListView
    Public WithEvents fraPending As System.Windows.Forms.GroupBox
    Public WithEvents lvCurrent As System.Windows.Forms.ListView
    Public WithEvents fraCurrent As System.Windows.Forms.GroupBox
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMP3Spooler))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdHelp = New System.Windows.Forms.Button()
        Me.cmdDone = New System.Windows.Forms.Button()
        Me.cmdClearCompleted = New System.Windows.Forms.Button()
        Me.cmdDelCompleted = New System.Windows.Forms.Button()
        Me.cmdPendingBottom = New System.Windows.Forms.Button()
        Me.cmdPendingTop = New System.Windows.Forms.Button()
        Me.cmdDelPending = New System.Windows.Forms.Button()
        Me.tmrRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.tmrQueryAudioSpooler = New System.Windows.Forms.Timer(Me.components)
        Me.fraCompleted = New System.Windows.Forms.GroupBox()
        Me.lvCompleted = New System.Windows.Forms.ListView()
        Me.fraPending = New System.Windows.Forms.GroupBox()
        Me.lvPending = New System.Windows.Forms.ListView()
        Me.fraCurrent = New System.Windows.Forms.GroupBox()
        Me.lvCurrent = New System.Windows.Forms.ListView()
        Me.fraCompleted.SuspendLayout()
        Me.fraPending.SuspendLayout()
        Me.fraCurrent.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdHelp
        '
        Me.cmdHelp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHelp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHelp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHelp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHelp.Location = New System.Drawing.Point(487, 432)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHelp.Size = New System.Drawing.Size(81, 33)
        Me.cmdHelp.TabIndex = 12
        Me.cmdHelp.Text = "&Help"
        Me.ToolTip1.SetToolTip(Me.cmdHelp, "Refresh")
        Me.cmdHelp.UseVisualStyleBackColor = True
        '
        'cmdDone
        '
        Me.cmdDone.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDone.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDone.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDone.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdDone.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDone.Location = New System.Drawing.Point(391, 432)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDone.Size = New System.Drawing.Size(81, 33)
        Me.cmdDone.TabIndex = 11
        Me.cmdDone.Text = "&Done"
        Me.ToolTip1.SetToolTip(Me.cmdDone, "Exit Audio Spooler Monitor")
        Me.cmdDone.UseVisualStyleBackColor = True
        '
        'cmdClearCompleted
        '
        Me.cmdClearCompleted.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdClearCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.cmdClearCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdClearCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClearCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdClearCompleted.Location = New System.Drawing.Point(304, 112)
        Me.cmdClearCompleted.Name = "cmdClearCompleted"
        Me.cmdClearCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdClearCompleted.Size = New System.Drawing.Size(89, 33)
        Me.cmdClearCompleted.TabIndex = 10
        Me.cmdClearCompleted.Text = "Clear &All"
        Me.ToolTip1.SetToolTip(Me.cmdClearCompleted, "Clear all completed job information")
        Me.cmdClearCompleted.UseVisualStyleBackColor = True
        '
        'cmdDelCompleted
        '
        Me.cmdDelCompleted.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdDelCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelCompleted.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelCompleted.Location = New System.Drawing.Point(200, 112)
        Me.cmdDelCompleted.Name = "cmdDelCompleted"
        Me.cmdDelCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelCompleted.Size = New System.Drawing.Size(89, 33)
        Me.cmdDelCompleted.TabIndex = 9
        Me.cmdDelCompleted.Text = "&Clear"
        Me.ToolTip1.SetToolTip(Me.cmdDelCompleted, "Delete the completed job information")
        Me.cmdDelCompleted.UseVisualStyleBackColor = True
        '
        'cmdPendingBottom
        '
        Me.cmdPendingBottom.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPendingBottom.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPendingBottom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPendingBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPendingBottom.Image = CType(resources.GetObject("cmdPendingBottom.Image"), System.Drawing.Image)
        Me.cmdPendingBottom.Location = New System.Drawing.Point(256, 112)
        Me.cmdPendingBottom.Name = "cmdPendingBottom"
        Me.cmdPendingBottom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPendingBottom.Size = New System.Drawing.Size(81, 33)
        Me.cmdPendingBottom.TabIndex = 5
        Me.cmdPendingBottom.Text = "&Bottom"
        Me.ToolTip1.SetToolTip(Me.cmdPendingBottom, "Move job to bottom of list")
        Me.cmdPendingBottom.UseVisualStyleBackColor = True
        '
        'cmdPendingTop
        '
        Me.cmdPendingTop.BackColor = System.Drawing.SystemColors.Control
        Me.cmdPendingTop.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdPendingTop.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPendingTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdPendingTop.Image = CType(resources.GetObject("cmdPendingTop.Image"), System.Drawing.Image)
        Me.cmdPendingTop.Location = New System.Drawing.Point(160, 112)
        Me.cmdPendingTop.Name = "cmdPendingTop"
        Me.cmdPendingTop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdPendingTop.Size = New System.Drawing.Size(81, 33)
        Me.cmdPendingTop.TabIndex = 4
        Me.cmdPendingTop.Text = "&Top"
        Me.ToolTip1.SetToolTip(Me.cmdPendingTop, "Move job to top of list")
        Me.cmdPendingTop.UseVisualStyleBackColor = True
        '
        'cmdDelPending
        '
        Me.cmdDelPending.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDelPending.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDelPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDelPending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDelPending.Location = New System.Drawing.Point(352, 112)
        Me.cmdDelPending.Name = "cmdDelPending"
        Me.cmdDelPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDelPending.Size = New System.Drawing.Size(81, 33)
        Me.cmdDelPending.TabIndex = 6
        Me.cmdDelPending.Text = "De&lete"
        Me.ToolTip1.SetToolTip(Me.cmdDelPending, "Delete the pending job")
        Me.cmdDelPending.UseVisualStyleBackColor = True
        '
        'tmrRefresh
        '
        Me.tmrRefresh.Interval = 1
        '
        'tmrQueryAudioSpooler
        '
        Me.tmrQueryAudioSpooler.Enabled = True
        Me.tmrQueryAudioSpooler.Interval = 500
        '
        'fraCompleted
        '
        Me.fraCompleted.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCompleted.BackColor = System.Drawing.SystemColors.Control
        Me.fraCompleted.Controls.Add(Me.cmdClearCompleted)
        Me.fraCompleted.Controls.Add(Me.cmdDelCompleted)
        Me.fraCompleted.Controls.Add(Me.lvCompleted)
        Me.fraCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCompleted.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCompleted.Location = New System.Drawing.Point(8, 264)
        Me.fraCompleted.Name = "fraCompleted"
        Me.fraCompleted.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCompleted.Size = New System.Drawing.Size(568, 153)
        Me.fraCompleted.TabIndex = 7
        Me.fraCompleted.TabStop = False
        Me.fraCompleted.Text = "Completed Jobs"
        '
        'lvCompleted
        '
        Me.lvCompleted.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvCompleted.BackColor = System.Drawing.SystemColors.Window
        Me.lvCompleted.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCompleted.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvCompleted.Location = New System.Drawing.Point(8, 16)
        Me.lvCompleted.Name = "lvCompleted"
        Me.lvCompleted.Size = New System.Drawing.Size(552, 89)
        Me.lvCompleted.TabIndex = 8
        Me.lvCompleted.UseCompatibleStateImageBehavior = False
        '
        'fraPending
        '
        Me.fraPending.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraPending.BackColor = System.Drawing.SystemColors.Control
        Me.fraPending.Controls.Add(Me.cmdPendingBottom)
        Me.fraPending.Controls.Add(Me.cmdPendingTop)
        Me.fraPending.Controls.Add(Me.cmdDelPending)
        Me.fraPending.Controls.Add(Me.lvPending)
        Me.fraPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraPending.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraPending.Location = New System.Drawing.Point(8, 104)
        Me.fraPending.Name = "fraPending"
        Me.fraPending.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraPending.Size = New System.Drawing.Size(568, 153)
        Me.fraPending.TabIndex = 2
        Me.fraPending.TabStop = False
        Me.fraPending.Text = "Pending Jobs"
        '
        'lvPending
        '
        Me.lvPending.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvPending.BackColor = System.Drawing.SystemColors.Window
        Me.lvPending.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvPending.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvPending.Location = New System.Drawing.Point(8, 16)
        Me.lvPending.Name = "lvPending"
        Me.lvPending.Size = New System.Drawing.Size(552, 89)
        Me.lvPending.TabIndex = 3
        Me.lvPending.UseCompatibleStateImageBehavior = False
        '
        'fraCurrent
        '
        Me.fraCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fraCurrent.BackColor = System.Drawing.SystemColors.Control
        Me.fraCurrent.Controls.Add(Me.lvCurrent)
        Me.fraCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraCurrent.Location = New System.Drawing.Point(8, 8)
        Me.fraCurrent.Name = "fraCurrent"
        Me.fraCurrent.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraCurrent.Size = New System.Drawing.Size(568, 89)
        Me.fraCurrent.TabIndex = 0
        Me.fraCurrent.TabStop = False
        Me.fraCurrent.Text = "Current Job"
        '
        'lvCurrent
        '
        Me.lvCurrent.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvCurrent.BackColor = System.Drawing.SystemColors.Window
        Me.lvCurrent.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvCurrent.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lvCurrent.Location = New System.Drawing.Point(8, 16)
        Me.lvCurrent.Name = "lvCurrent"
        Me.lvCurrent.Size = New System.Drawing.Size(552, 65)
        Me.lvCurrent.TabIndex = 1
        Me.lvCurrent.UseCompatibleStateImageBehavior = False
        '
        'frmMP3Spooler
        '
        Me.AcceptButton = Me.cmdDone
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdDone
        Me.ClientSize = New System.Drawing.Size(584, 475)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.cmdDone)
        Me.Controls.Add(Me.fraCompleted)
        Me.Controls.Add(Me.fraPending)
        Me.Controls.Add(Me.fraCurrent)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 22)
        Me.MaximizeBox = False
        Me.Name = "frmMP3Spooler"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Audio Spooler Monitor"
        Me.fraCompleted.ResumeLayout(False)
        Me.fraPending.ResumeLayout(False)
        Me.fraCurrent.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
