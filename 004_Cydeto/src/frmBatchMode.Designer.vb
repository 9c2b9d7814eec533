<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmBatchMode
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
    Public WithEvents cmdCancel As System.Windows.Forms.Button
    Public WithEvents lblSeconds As System.Windows.Forms.Label
    Public WithEvents lblbatchMode As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmBatchMode))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.lblbatchMode = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'frmBatchMode
        '
        Me.ToolTip1.Active = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Text = "Scan Repeatedly"
        Me.ClientSize = New System.Drawing.Size(190, 127)
        Me.Location = New System.Drawing.Point(3, 24)
        Me.ControlBox = False
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("frmBatchMode.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmBatchMode"
        '
        'cmdCancel
        '
        Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.CancelButton = Me.cmdCancel
        Me.cmdCancel.Text = "End &Scanning"
        Me.AcceptButton = Me.cmdCancel
        Me.cmdCancel.Size = New System.Drawing.Size(105, 41)
        Me.cmdCancel.Location = New System.Drawing.Point(48, 80)
        Me.cmdCancel.TabIndex = 0
        Me.cmdCancel.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.CausesValidation = True
        Me.cmdCancel.Enabled = True
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.TabStop = True
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblSeconds
        '
        Me.lblSeconds.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblSeconds.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSeconds.Size = New System.Drawing.Size(185, 33)
        Me.lblSeconds.Location = New System.Drawing.Point(4, 8)
        Me.lblSeconds.TabIndex = 1
        Me.lblSeconds.BackColor = System.Drawing.SystemColors.Control
        Me.lblSeconds.Enabled = True
        Me.lblSeconds.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSeconds.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSeconds.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSeconds.UseMnemonic = True
        Me.lblSeconds.Visible = True
        Me.lblSeconds.AutoSize = False
        Me.lblSeconds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblSeconds.Name = "lblSeconds"
        '
        'lblbatchMode
        '
        Me.lblbatchMode.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblbatchMode.Text = "seconds until next scan..."
        Me.lblbatchMode.Size = New System.Drawing.Size(185, 17)
        Me.lblbatchMode.Location = New System.Drawing.Point(4, 48)
        Me.lblbatchMode.TabIndex = 2
        Me.lblbatchMode.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblbatchMode.BackColor = System.Drawing.SystemColors.Control
        Me.lblbatchMode.Enabled = True
        Me.lblbatchMode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblbatchMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblbatchMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblbatchMode.UseMnemonic = True
        Me.lblbatchMode.Visible = True
        Me.lblbatchMode.AutoSize = False
        Me.lblbatchMode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lblbatchMode.Name = "lblbatchMode"
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.lblbatchMode)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
