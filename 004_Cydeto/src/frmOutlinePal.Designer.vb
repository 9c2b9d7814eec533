<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutlinePal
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutlinePal))
        Me.outlineTS = New System.Windows.Forms.ToolStrip()
        Me.tsbTopic = New System.Windows.Forms.ToolStripButton()
        Me.tsbSubtopic = New System.Windows.Forms.ToolStripButton()
        Me.tsbLeft = New System.Windows.Forms.ToolStripButton()
        Me.tsbRight = New System.Windows.Forms.ToolStripButton()
        Me.tsbUp = New System.Windows.Forms.ToolStripButton()
        Me.tsbDown = New System.Windows.Forms.ToolStripButton()
        Me.tsbNote = New System.Windows.Forms.ToolStripButton()
        Me.tsbDelete = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrefixLabel = New System.Windows.Forms.ToolStripDropDownButton()
        Me.mnuNumeric = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLegal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBullets = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRomanNumerals = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlphaNumerals = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoPrefix = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbDraftFromOutline = New System.Windows.Forms.ToolStripButton()
        Me.outlineTS.SuspendLayout()
        Me.SuspendLayout()
        '
        'outlineTS
        '
        Me.outlineTS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.outlineTS.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbTopic, Me.tsbSubtopic, Me.tsbLeft, Me.tsbRight, Me.tsbUp, Me.tsbDown, Me.tsbNote, Me.tsbDelete, Me.tsbPrefixLabel, Me.tsbDraftFromOutline})
        Me.outlineTS.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.outlineTS.Location = New System.Drawing.Point(0, 0)
        Me.outlineTS.Name = "outlineTS"
        Me.outlineTS.Size = New System.Drawing.Size(242, 31)
        Me.outlineTS.TabIndex = 0
        Me.outlineTS.Text = "ToolStrip1"
        '
        'tsbTopic
        '
        Me.tsbTopic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbTopic.Image = CType(resources.GetObject("tsbTopic.Image"), System.Drawing.Image)
        Me.tsbTopic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbTopic.Name = "tsbTopic"
        Me.tsbTopic.Size = New System.Drawing.Size(23, 20)
        Me.tsbTopic.ToolTipText = "Add Topic (Ctrl+G)"
        '
        'tsbSubtopic
        '
        Me.tsbSubtopic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSubtopic.Image = CType(resources.GetObject("tsbSubtopic.Image"), System.Drawing.Image)
        Me.tsbSubtopic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSubtopic.Name = "tsbSubtopic"
        Me.tsbSubtopic.Size = New System.Drawing.Size(23, 20)
        Me.tsbSubtopic.Text = "Subtopic"
        Me.tsbSubtopic.ToolTipText = "Add Subtopic (Ctrl+K)"
        '
        'tsbLeft
        '
        Me.tsbLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLeft.Image = CType(resources.GetObject("tsbLeft.Image"), System.Drawing.Image)
        Me.tsbLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLeft.Name = "tsbLeft"
        Me.tsbLeft.Size = New System.Drawing.Size(23, 20)
        Me.tsbLeft.Text = "Left"
        Me.tsbLeft.ToolTipText = "Move to Left/Promote (Shift+Tab)"
        '
        'tsbRight
        '
        Me.tsbRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRight.Image = CType(resources.GetObject("tsbRight.Image"), System.Drawing.Image)
        Me.tsbRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRight.Name = "tsbRight"
        Me.tsbRight.Size = New System.Drawing.Size(23, 20)
        Me.tsbRight.Text = "Right"
        Me.tsbRight.ToolTipText = "Move to Right/Demote (Tab)"
        '
        'tsbUp
        '
        Me.tsbUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUp.Image = CType(resources.GetObject("tsbUp.Image"), System.Drawing.Image)
        Me.tsbUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUp.Name = "tsbUp"
        Me.tsbUp.Size = New System.Drawing.Size(23, 20)
        Me.tsbUp.Text = "Up"
        Me.tsbUp.ToolTipText = "Move Up"
        '
        'tsbDown
        '
        Me.tsbDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDown.Image = CType(resources.GetObject("tsbDown.Image"), System.Drawing.Image)
        Me.tsbDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDown.Name = "tsbDown"
        Me.tsbDown.Size = New System.Drawing.Size(23, 20)
        Me.tsbDown.Text = "Down"
        Me.tsbDown.ToolTipText = "Move Down"
        '
        'tsbNote
        '
        Me.tsbNote.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNote.Image = CType(resources.GetObject("tsbNote.Image"), System.Drawing.Image)
        Me.tsbNote.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNote.Name = "tsbNote"
        Me.tsbNote.Size = New System.Drawing.Size(23, 20)
        Me.tsbNote.Text = "Note"
        Me.tsbNote.ToolTipText = "Note (Ctrl+T)"
        '
        'tsbDelete
        '
        Me.tsbDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDelete.Image = CType(resources.GetObject("tsbDelete.Image"), System.Drawing.Image)
        Me.tsbDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDelete.Name = "tsbDelete"
        Me.tsbDelete.Size = New System.Drawing.Size(23, 20)
        Me.tsbDelete.Text = "Delete"
        '
        'tsbPrefixLabel
        '
        Me.tsbPrefixLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrefixLabel.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNumeric, Me.mnuLegal, Me.mnuBullets, Me.mnuRomanNumerals, Me.mnuAlphaNumerals, Me.mnuNoPrefix})
        Me.tsbPrefixLabel.Image = CType(resources.GetObject("tsbPrefixLabel.Image"), System.Drawing.Image)
        Me.tsbPrefixLabel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrefixLabel.Name = "tsbPrefixLabel"
        Me.tsbPrefixLabel.Size = New System.Drawing.Size(29, 20)
        Me.tsbPrefixLabel.Text = "Prefix Label"
        '
        'mnuNumeric
        '
        Me.mnuNumeric.CheckOnClick = True
        Me.mnuNumeric.Name = "mnuNumeric"
        Me.mnuNumeric.Size = New System.Drawing.Size(165, 22)
        Me.mnuNumeric.Text = "Numeric"
        '
        'mnuLegal
        '
        Me.mnuLegal.CheckOnClick = True
        Me.mnuLegal.Name = "mnuLegal"
        Me.mnuLegal.Size = New System.Drawing.Size(165, 22)
        Me.mnuLegal.Text = "Legal"
        '
        'mnuBullets
        '
        Me.mnuBullets.CheckOnClick = True
        Me.mnuBullets.Name = "mnuBullets"
        Me.mnuBullets.Size = New System.Drawing.Size(165, 22)
        Me.mnuBullets.Text = "Bullets"
        '
        'mnuRomanNumerals
        '
        Me.mnuRomanNumerals.CheckOnClick = True
        Me.mnuRomanNumerals.Name = "mnuRomanNumerals"
        Me.mnuRomanNumerals.Size = New System.Drawing.Size(165, 22)
        Me.mnuRomanNumerals.Text = "Roman Numerals"
        '
        'mnuAlphaNumerals
        '
        Me.mnuAlphaNumerals.CheckOnClick = True
        Me.mnuAlphaNumerals.Name = "mnuAlphaNumerals"
        Me.mnuAlphaNumerals.Size = New System.Drawing.Size(165, 22)
        Me.mnuAlphaNumerals.Text = "Alpha Numerals"
        '
        'mnuNoPrefix
        '
        Me.mnuNoPrefix.CheckOnClick = True
        Me.mnuNoPrefix.Name = "mnuNoPrefix"
        Me.mnuNoPrefix.Size = New System.Drawing.Size(165, 22)
        Me.mnuNoPrefix.Text = "No Prefix"
        '
        'tsbDraftFromOutline
        '
        Me.tsbDraftFromOutline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbDraftFromOutline.Image = CType(resources.GetObject("tsbDraftFromOutline.Image"), System.Drawing.Image)
        Me.tsbDraftFromOutline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDraftFromOutline.Name = "tsbDraftFromOutline"
        Me.tsbDraftFromOutline.Size = New System.Drawing.Size(23, 20)
        Me.tsbDraftFromOutline.Text = "Create Draft"
        '
        'frmOutlinePal
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(242, 31)
        Me.ControlBox = False
        Me.Controls.Add(Me.outlineTS)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.Name = "frmOutlinePal"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Outline palette"
        Me.outlineTS.ResumeLayout(False)
        Me.outlineTS.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents outlineTS As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbTopic As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSubtopic As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNote As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrefixLabel As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents mnuRomanNumerals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNumeric As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNoPrefix As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBullets As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuLegal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlphaNumerals As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbDraftFromOutline As System.Windows.Forms.ToolStripButton
End Class
