<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAssignmentPal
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAssignmentPal))
        Me.tsAssignment = New System.Windows.Forms.ToolStrip()
        Me.tsbDocList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsbSW = New System.Windows.Forms.ToolStripButton()
        Me.tsbSIP = New System.Windows.Forms.ToolStripButton()
        Me.tsbDone = New System.Windows.Forms.ToolStripButton()
        Me.tsbSubmit = New System.Windows.Forms.ToolStripButton()
        Me.DocImages = New System.Windows.Forms.ImageList(Me.components)
        Me.tsAssignment.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsAssignment
        '
        Me.tsAssignment.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tsAssignment.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsAssignment.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsAssignment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbDocList, Me.tsbSW, Me.tsbSIP, Me.tsbDone, Me.tsbSubmit})
        Me.tsAssignment.Location = New System.Drawing.Point(0, 0)
        Me.tsAssignment.Name = "tsAssignment"
        Me.tsAssignment.Size = New System.Drawing.Size(193, 42)
        Me.tsAssignment.TabIndex = 0
        '
        'tsbDocList
        '
        Me.tsbDocList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDocList.Image = CType(resources.GetObject("tsbDocList.Image"), System.Drawing.Image)
        Me.tsbDocList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDocList.Name = "tsbDocList"
        Me.tsbDocList.Size = New System.Drawing.Size(45, 39)
        Me.tsbDocList.Text = "Open &Assignment Document"
        '
        'tsbSW
        '
        Me.tsbSW.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSW.Image = CType(resources.GetObject("tsbSW.Image"), System.Drawing.Image)
        Me.tsbSW.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSW.Name = "tsbSW"
        Me.tsbSW.Size = New System.Drawing.Size(36, 39)
        Me.tsbSW.Text = "Open &Response Document"
        Me.tsbSW.ToolTipText = "Open Response Document"
        '
        'tsbSIP
        '
        Me.tsbSIP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSIP.Image = CType(resources.GetObject("tsbSIP.Image"), System.Drawing.Image)
        Me.tsbSIP.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSIP.Name = "tsbSIP"
        Me.tsbSIP.Size = New System.Drawing.Size(36, 39)
        Me.tsbSIP.Text = "&Save In Progress"
        '
        'tsbDone
        '
        Me.tsbDone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDone.Image = CType(resources.GetObject("tsbDone.Image"), System.Drawing.Image)
        Me.tsbDone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDone.Name = "tsbDone"
        Me.tsbDone.Size = New System.Drawing.Size(36, 39)
        Me.tsbDone.Text = "&Close My Work"
        '
        'tsbSubmit
        '
        Me.tsbSubmit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSubmit.Image = CType(resources.GetObject("tsbSubmit.Image"), System.Drawing.Image)
        Me.tsbSubmit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSubmit.Name = "tsbSubmit"
        Me.tsbSubmit.Size = New System.Drawing.Size(36, 39)
        Me.tsbSubmit.Text = "S&ubmit"
        '
        'DocImages
        '
        Me.DocImages.ImageStream = CType(resources.GetObject("DocImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DocImages.TransparentColor = System.Drawing.Color.Transparent
        Me.DocImages.Images.SetKeyName(0, "star_16px.png")
        '
        'frmAssignmentPal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(193, 42)
        Me.ControlBox = False
        Me.Controls.Add(Me.tsAssignment)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAssignmentPal"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Assignment Palette"
        Me.tsAssignment.ResumeLayout(False)
        Me.tsAssignment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsAssignment As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbSIP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSW As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDone As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDocList As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents tsbSubmit As System.Windows.Forms.ToolStripButton
    Friend WithEvents DocImages As ImageList
End Class
