<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLangTag
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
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

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmLangTag))
        Me.tsLanguageTagging = New System.Windows.Forms.ToolStrip
        Me.tsbLanguageTaggingButton1 = New System.Windows.Forms.ToolStripButton
        Me.tsbLanguageTaggingButton2 = New System.Windows.Forms.ToolStripButton
        Me.tsbLanguageTaggingButton3 = New System.Windows.Forms.ToolStripButton
        Me.tsbLanguageTaggingButton4 = New System.Windows.Forms.ToolStripButton
        Me.tsbEraseLanguageTagging = New System.Windows.Forms.ToolStripButton
        Me.chkVoiceTagging = New System.Windows.Forms.CheckBox
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.tsSelection = New System.Windows.Forms.ToolStrip
        Me.tsbRectangleSelection = New System.Windows.Forms.ToolStripButton
        Me.tsbSelection = New System.Windows.Forms.ToolStripButton
        Me.lvVoiceTagging = New System.Windows.Forms.ListView
        Me.ColorImages = New System.Windows.Forms.ImageList(Me.components)
        Me.tsLanguageTagging.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.tsSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsLanguageTagging
        '
        Me.tsLanguageTagging.Dock = System.Windows.Forms.DockStyle.None
        Me.tsLanguageTagging.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbLanguageTaggingButton1, Me.tsbLanguageTaggingButton2, Me.tsbLanguageTaggingButton3, Me.tsbLanguageTaggingButton4, Me.tsbEraseLanguageTagging})
        Me.tsLanguageTagging.Location = New System.Drawing.Point(0, 0)
        Me.tsLanguageTagging.Name = "tsLanguageTagging"
        Me.tsLanguageTagging.Size = New System.Drawing.Size(223, 39)
        Me.tsLanguageTagging.TabIndex = 0
        '
        'tsbLanguageTaggingButton1
        '
        Me.tsbLanguageTaggingButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLanguageTaggingButton1.Image = My.Resources.Resources.nl32x321
        Me.tsbLanguageTaggingButton1.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLanguageTaggingButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLanguageTaggingButton1.Name = "tsbLanguageTaggingButton1"
        Me.tsbLanguageTaggingButton1.Size = New System.Drawing.Size(36, 36)
        '
        'tsbLanguageTaggingButton2
        '
        Me.tsbLanguageTaggingButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLanguageTaggingButton2.Image = My.Resources.Resources.fr32x321
        Me.tsbLanguageTaggingButton2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLanguageTaggingButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLanguageTaggingButton2.Name = "tsbLanguageTaggingButton2"
        Me.tsbLanguageTaggingButton2.Size = New System.Drawing.Size(36, 36)
        Me.tsbLanguageTaggingButton2.Text = "FR"
        '
        'tsbLanguageTaggingButton3
        '
        Me.tsbLanguageTaggingButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLanguageTaggingButton3.Image = My.Resources.Resources.en32x32
        Me.tsbLanguageTaggingButton3.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLanguageTaggingButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLanguageTaggingButton3.Name = "tsbLanguageTaggingButton3"
        Me.tsbLanguageTaggingButton3.Size = New System.Drawing.Size(36, 36)
        Me.tsbLanguageTaggingButton3.Text = "EN"
        '
        'tsbLanguageTaggingButton4
        '
        Me.tsbLanguageTaggingButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLanguageTaggingButton4.Image = My.Resources.Resources.de32x321
        Me.tsbLanguageTaggingButton4.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbLanguageTaggingButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLanguageTaggingButton4.Name = "tsbLanguageTaggingButton4"
        Me.tsbLanguageTaggingButton4.Size = New System.Drawing.Size(36, 36)
        '
        'tsbEraseLanguageTagging
        '
        Me.tsbEraseLanguageTagging.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEraseLanguageTagging.Image = My.Resources.Resources.eraser32x32
        Me.tsbEraseLanguageTagging.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbEraseLanguageTagging.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEraseLanguageTagging.Name = "tsbEraseLanguageTagging"
        Me.tsbEraseLanguageTagging.Size = New System.Drawing.Size(36, 36)
        Me.tsbEraseLanguageTagging.Text = "Eraser"
        '
        'chkVoiceTagging
        '
        Me.chkVoiceTagging.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.chkVoiceTagging.Location = New System.Drawing.Point(3, 81)
        Me.chkVoiceTagging.Name = "chkVoiceTagging"
        Me.chkVoiceTagging.Size = New System.Drawing.Size(93, 45)
        Me.chkVoiceTagging.TabIndex = 2
        Me.chkVoiceTagging.UseVisualStyleBackColor = True
        '
        'imgList
        '
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        Me.imgList.Images.SetKeyName(0, "nl32x32.png")
        Me.imgList.Images.SetKeyName(1, "fr32x32.png")
        Me.imgList.Images.SetKeyName(2, "en32x32.png")
        Me.imgList.Images.SetKeyName(3, "de32x32.png")
        Me.imgList.Images.SetKeyName(4, "sp32x32.png")
        Me.imgList.Images.SetKeyName(5, "it32x32.png")
        Me.imgList.Images.SetKeyName(6, "pt32x32.png")
        Me.imgList.Images.SetKeyName(7, "da32x32.png")
        Me.imgList.Images.SetKeyName(8, "sv32x32.png")
        Me.imgList.Images.SetKeyName(9, "no32x32.png")
        Me.imgList.Images.SetKeyName(10, "tu32x32.png")
        Me.imgList.Images.SetKeyName(11, "fi32x32.png")
        Me.imgList.Images.SetKeyName(12, "pl32x32.png")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.tsLanguageTagging)
        Me.FlowLayoutPanel1.Controls.Add(Me.tsSelection)
        Me.FlowLayoutPanel1.Controls.Add(Me.chkVoiceTagging)
        Me.FlowLayoutPanel1.Controls.Add(Me.lvVoiceTagging)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(273, 211)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'tsSelection
        '
        Me.tsSelection.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRectangleSelection, Me.tsbSelection})
        Me.tsSelection.Location = New System.Drawing.Point(0, 39)
        Me.tsSelection.Name = "tsSelection"
        Me.tsSelection.Size = New System.Drawing.Size(223, 39)
        Me.tsSelection.TabIndex = 4
        '
        'tsbRectangleSelection
        '
        Me.tsbRectangleSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRectangleSelection.Image = My.Resources.Resources.selection32x32
        Me.tsbRectangleSelection.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRectangleSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRectangleSelection.Name = "tsbRectangleSelection"
        Me.tsbRectangleSelection.Size = New System.Drawing.Size(36, 36)
        '
        'tsbSelection
        '
        Me.tsbSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSelection.Image = My.Resources.Resources.selection132x32
        Me.tsbSelection.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSelection.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSelection.Name = "tsbSelection"
        Me.tsbSelection.Size = New System.Drawing.Size(36, 36)
        '
        'lvVoiceTagging
        '
        Me.lvVoiceTagging.BackColor = System.Drawing.SystemColors.Window
        Me.lvVoiceTagging.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvVoiceTagging.HideSelection = False
        Me.lvVoiceTagging.Location = New System.Drawing.Point(226, 3)
        Me.lvVoiceTagging.MultiSelect = False
        Me.lvVoiceTagging.Name = "lvVoiceTagging"
        Me.lvVoiceTagging.Size = New System.Drawing.Size(0, 111)
        Me.lvVoiceTagging.TabIndex = 3
        Me.lvVoiceTagging.UseCompatibleStateImageBehavior = False
        '
        'ColorImages
        '
        Me.ColorImages.ImageStream = CType(resources.GetObject("ColorImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ColorImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ColorImages.Images.SetKeyName(0, "Black")
        Me.ColorImages.Images.SetKeyName(1, "Blue")
        Me.ColorImages.Images.SetKeyName(2, "Light Blue")
        Me.ColorImages.Images.SetKeyName(3, "Dark Blue")
        Me.ColorImages.Images.SetKeyName(4, "Teal")
        Me.ColorImages.Images.SetKeyName(5, "Dark Gray")
        Me.ColorImages.Images.SetKeyName(6, "Dark Green")
        Me.ColorImages.Images.SetKeyName(7, "Dark Purple")
        Me.ColorImages.Images.SetKeyName(8, "Dark Red")
        Me.ColorImages.Images.SetKeyName(9, "Dark Yellow")
        Me.ColorImages.Images.SetKeyName(10, "Green")
        Me.ColorImages.Images.SetKeyName(11, "Light Gray")
        Me.ColorImages.Images.SetKeyName(12, "Pink")
        Me.ColorImages.Images.SetKeyName(13, "Red")
        Me.ColorImages.Images.SetKeyName(14, "White")
        Me.ColorImages.Images.SetKeyName(15, "Yellow")
        Me.ColorImages.Images.SetKeyName(16, "Black Boxed")
        Me.ColorImages.Images.SetKeyName(17, "Blue Boxed")
        Me.ColorImages.Images.SetKeyName(18, "Light Blue Boxed")
        Me.ColorImages.Images.SetKeyName(19, "Dark Blue Boxed")
        Me.ColorImages.Images.SetKeyName(20, "Teal Boxed")
        Me.ColorImages.Images.SetKeyName(21, "Dark Gray Boxed")
        Me.ColorImages.Images.SetKeyName(22, "Dark Green Boxed")
        Me.ColorImages.Images.SetKeyName(23, "Dark Purple Boxed")
        Me.ColorImages.Images.SetKeyName(24, "Dark Red Boxed")
        Me.ColorImages.Images.SetKeyName(25, "Dark Yellow Boxed")
        Me.ColorImages.Images.SetKeyName(26, "Green Boxed")
        Me.ColorImages.Images.SetKeyName(27, "Light Gray Boxed")
        Me.ColorImages.Images.SetKeyName(28, "Pink Boxed")
        Me.ColorImages.Images.SetKeyName(29, "Red Boxed")
        Me.ColorImages.Images.SetKeyName(30, "White Boxed")
        Me.ColorImages.Images.SetKeyName(31, "Yellow Boxed")
        Me.ColorImages.Images.SetKeyName(32, "Rose")
        Me.ColorImages.Images.SetKeyName(33, "Peach")
        Me.ColorImages.Images.SetKeyName(34, "Sky")
        Me.ColorImages.Images.SetKeyName(35, "Gray208")
        Me.ColorImages.Images.SetKeyName(36, "Slate")
        Me.ColorImages.Images.SetKeyName(37, "Granite")
        Me.ColorImages.Images.SetKeyName(38, "Lime Green")
        Me.ColorImages.Images.SetKeyName(39, "Light Purple")
        Me.ColorImages.Images.SetKeyName(40, "Beige")
        Me.ColorImages.Images.SetKeyName(41, "Italian")
        Me.ColorImages.Images.SetKeyName(42, "Skin Tone")
        Me.ColorImages.Images.SetKeyName(43, "Teal2")
        Me.ColorImages.Images.SetKeyName(44, "Orange")
        Me.ColorImages.Images.SetKeyName(45, "Light Red")
        Me.ColorImages.Images.SetKeyName(46, "Army Green")
        Me.ColorImages.Images.SetKeyName(47, "Yellow Gold")
        Me.ColorImages.Images.SetKeyName(48, "Fuchia")
        Me.ColorImages.Images.SetKeyName(49, "Olive")
        Me.ColorImages.Images.SetKeyName(50, "Dark Orange")
        '
        'frmLangTag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(273, 211)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmLangTag"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.tsLanguageTagging.ResumeLayout(False)
        Me.tsLanguageTagging.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.tsSelection.ResumeLayout(False)
        Me.tsSelection.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tsLanguageTagging As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbLanguageTaggingButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLanguageTaggingButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLanguageTaggingButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLanguageTaggingButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbEraseLanguageTagging As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkVoiceTagging As System.Windows.Forms.CheckBox
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents lvVoiceTagging As System.Windows.Forms.ListView
    Friend WithEvents tsSelection As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbRectangleSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSelection As System.Windows.Forms.ToolStripButton
    Public WithEvents ColorImages As System.Windows.Forms.ImageList

End Class
