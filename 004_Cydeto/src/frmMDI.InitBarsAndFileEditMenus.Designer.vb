Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        '
        'pctTB1SmallToggle
        '
        Me.pctTB1SmallToggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB1SmallToggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB1SmallToggle.Image = CType(resources.GetObject("pctTB1SmallToggle.Image"), System.Drawing.Image)
        Me.pctTB1SmallToggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB1SmallToggle.Name = "pctTB1SmallToggle"
        Me.pctTB1SmallToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB1SmallToggle.Size = New System.Drawing.Size(8, 22)
        Me.pctTB1SmallToggle.TabIndex = 79
        Me.pctTB1SmallToggle.TabStop = False
        '
        'tlbTB1Small
        '
        Me.tlbTB1Small.BackColor = System.Drawing.SystemColors.Control
        Me.tlbTB1Small.CanOverflow = False
        Me.tlbTB1Small.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbTB1Small.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbTB1Small.ImageList = Me.SmallImages
        Me.tlbTB1Small.Location = New System.Drawing.Point(8, 0)
        Me.tlbTB1Small.Name = "tlbTB1Small"
        Me.tlbTB1Small.Size = New System.Drawing.Size(102, 25)
        Me.tlbTB1Small.TabIndex = 25
        '
        'pctTB1Large
        '
        Me.pctTB1Large.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB1Large.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB1Large.Controls.Add(Me.pctTB1LargeToggle)
        Me.pctTB1Large.Controls.Add(Me.tlbTB1Large)
        Me.pctTB1Large.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB1Large.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB1Large.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB1Large.Location = New System.Drawing.Point(0, 76)
        Me.pctTB1Large.Name = "pctTB1Large"
        Me.pctTB1Large.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB1Large.Size = New System.Drawing.Size(792, 52)
        Me.pctTB1Large.TabIndex = 22
        Me.pctTB1Large.TabStop = True
        '
        'pctTB1LargeToggle
        '
        Me.pctTB1LargeToggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB1LargeToggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB1LargeToggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB1LargeToggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB1LargeToggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB1LargeToggle.Image = CType(resources.GetObject("pctTB1LargeToggle.Image"), System.Drawing.Image)
        Me.pctTB1LargeToggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB1LargeToggle.Name = "pctTB1LargeToggle"
        Me.pctTB1LargeToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB1LargeToggle.Size = New System.Drawing.Size(8, 52)
        Me.pctTB1LargeToggle.TabIndex = 78
        Me.pctTB1LargeToggle.TabStop = False
        '
        'tlbTB1Large
        '
        Me.tlbTB1Large.BackColor = System.Drawing.SystemColors.Control
        Me.tlbTB1Large.CanOverflow = False
        Me.tlbTB1Large.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbTB1Large.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbTB1Large.ImageList = Me.LargeImages
        Me.tlbTB1Large.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1})
        Me.tlbTB1Large.Location = New System.Drawing.Point(8, 0)
        Me.tlbTB1Large.Name = "tlbTB1Large"
        Me.tlbTB1Large.Size = New System.Drawing.Size(57, 25)
        Me.tlbTB1Large.TabIndex = 23
        '
        'LargeImages
        '
        Me.LargeImages.ImageStream = CType(resources.GetObject("LargeImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.LargeImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LargeImages.Images.SetKeyName(0, "openlesson")
        Me.LargeImages.Images.SetKeyName(1, "savelesson")
        Me.LargeImages.Images.SetKeyName(2, "BackColorWhite")
        Me.LargeImages.Images.SetKeyName(3, "BackColorRose")
        Me.LargeImages.Images.SetKeyName(4, "BackColorPeach")
        Me.LargeImages.Images.SetKeyName(5, "BackColorSky")
        Me.LargeImages.Images.SetKeyName(6, "BackColorGray208")
        Me.LargeImages.Images.SetKeyName(7, "BackColorSlate")
        Me.LargeImages.Images.SetKeyName(8, "BackColorGranite")
        Me.LargeImages.Images.SetKeyName(9, "BackColorBlack")
        Me.LargeImages.Images.SetKeyName(10, "BackColorDkBlue")
        Me.LargeImages.Images.SetKeyName(11, "BackColorDkGreen")
        Me.LargeImages.Images.SetKeyName(12, "BackColorDkCyan")
        Me.LargeImages.Images.SetKeyName(13, "BackColorDkRed")
        Me.LargeImages.Images.SetKeyName(14, "BackColorDkMagenta")
        Me.LargeImages.Images.SetKeyName(15, "BackColorDkYellow")
        Me.LargeImages.Images.SetKeyName(16, "BackColorGray")
        Me.LargeImages.Images.SetKeyName(17, "BackColorDkGray")
        Me.LargeImages.Images.SetKeyName(18, "BackColorBlue")
        Me.LargeImages.Images.SetKeyName(19, "BackColorGreen")
        Me.LargeImages.Images.SetKeyName(20, "BackColorCyan")
        Me.LargeImages.Images.SetKeyName(21, "BackColorRed")
        Me.LargeImages.Images.SetKeyName(22, "BackColorMagenta")
        Me.LargeImages.Images.SetKeyName(23, "BackColorYellow")
        Me.LargeImages.Images.SetKeyName(24, "VoiceNote")
        Me.LargeImages.Images.SetKeyName(25, "Magnify")
        Me.LargeImages.Images.SetKeyName(26, "Options")
        Me.LargeImages.Images.SetKeyName(27, "Bookmarks")
        Me.LargeImages.Images.SetKeyName(28, "Delete")
        Me.LargeImages.Images.SetKeyName(29, "WordPrediction")
        Me.LargeImages.Images.SetKeyName(30, "ReadTheWeb")
        Me.LargeImages.Images.SetKeyName(31, "ZoneEditor")
        Me.LargeImages.Images.SetKeyName(32, "EditUnderlyingText")
        Me.LargeImages.Images.SetKeyName(33, "FillInTheBlanks")
        Me.LargeImages.Images.SetKeyName(34, "Picture")
        Me.LargeImages.Images.SetKeyName(35, "Teacher")
        Me.LargeImages.Images.SetKeyName(36, "Peach")
        Me.LargeImages.Images.SetKeyName(37, "Gray")
        Me.LargeImages.Images.SetKeyName(38, "RedCircle")
        Me.LargeImages.Images.SetKeyName(39, "BlueCircle")
        Me.LargeImages.Images.SetKeyName(40, "ExtractText")
        Me.LargeImages.Images.SetKeyName(41, "ExtractAnns")
        Me.LargeImages.Images.SetKeyName(42, "ColumnNote")
        Me.LargeImages.Images.SetKeyName(43, "NoteSnippet")
        Me.LargeImages.Images.SetKeyName(44, "ExtractToColNote")
        Me.LargeImages.Images.SetKeyName(45, "ThumbNailView")
        Me.LargeImages.Images.SetKeyName(46, "Audible")
        Me.LargeImages.Images.SetKeyName(47, "Back")
        Me.LargeImages.Images.SetKeyName(48, "Close")
        Me.LargeImages.Images.SetKeyName(49, "Cyan")
        Me.LargeImages.Images.SetKeyName(50, "Definition")
        Me.LargeImages.Images.SetKeyName(51, "Erase")
        Me.LargeImages.Images.SetKeyName(52, "Note")
        Me.LargeImages.Images.SetKeyName(53, "Forward")
        Me.LargeImages.Images.SetKeyName(54, "Green")
        Me.LargeImages.Images.SetKeyName(55, "HeaderFooter")
        Me.LargeImages.Images.SetKeyName(56, "Help")
        Me.LargeImages.Images.SetKeyName(57, "New")
        Me.LargeImages.Images.SetKeyName(58, "NoteOptions")
        Me.LargeImages.Images.SetKeyName(59, "Open")
        Me.LargeImages.Images.SetKeyName(60, "Pause")
        Me.LargeImages.Images.SetKeyName(61, "Print")
        Me.LargeImages.Images.SetKeyName(62, "Magenta")
        Me.LargeImages.Images.SetKeyName(63, "Read")
        Me.LargeImages.Images.SetKeyName(64, "Save")
        Me.LargeImages.Images.SetKeyName(65, "Silent")
        Me.LargeImages.Images.SetKeyName(66, "Spell")
        Me.LargeImages.Images.SetKeyName(67, "SpellCheck")
        Me.LargeImages.Images.SetKeyName(68, "StickyNote")
        Me.LargeImages.Images.SetKeyName(69, "Syllables")
        Me.LargeImages.Images.SetKeyName(70, "Synonyms")
        Me.LargeImages.Images.SetKeyName(71, "Text")
        Me.LargeImages.Images.SetKeyName(72, "FloatingWordList")
        Me.LargeImages.Images.SetKeyName(73, "Yellow")
        Me.LargeImages.Images.SetKeyName(74, "ScanColor")
        Me.LargeImages.Images.SetKeyName(75, "Cancel")
        Me.LargeImages.Images.SetKeyName(76, "CancelColor")
        Me.LargeImages.Images.SetKeyName(77, "BackColor")
        Me.LargeImages.Images.SetKeyName(78, "Pagethumbnail")
        Me.LargeImages.Images.SetKeyName(79, "Scan")
        Me.LargeImages.Images.SetKeyName(80, "Hyperlink")
        Me.LargeImages.Images.SetKeyName(81, "Translate")
        Me.LargeImages.Images.SetKeyName(82, "HumanPronunciation")
        Me.LargeImages.Images.SetKeyName(83, "Assignments")
        Me.LargeImages.Images.SetKeyName(84, "MyAccount")
        Me.LargeImages.Images.SetKeyName(85, "ImageReader")
        Me.LargeImages.Images.SetKeyName(86, "AppButton1_VBLM")
        Me.LargeImages.Images.SetKeyName(87, "AppButton2_VBLM")
        Me.LargeImages.Images.SetKeyName(88, "LanguageTagging")
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        '
        'pctTB0Small
        '
        Me.pctTB0Small.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB0Small.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB0Small.Controls.Add(Me.pctTB0SmallToggle)
        Me.pctTB0Small.Controls.Add(Me.tlbTB0Small)
        Me.pctTB0Small.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB0Small.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB0Small.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB0Small.Location = New System.Drawing.Point(0, 54)
        Me.pctTB0Small.Name = "pctTB0Small"
        Me.pctTB0Small.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB0Small.Size = New System.Drawing.Size(792, 22)
        Me.pctTB0Small.TabIndex = 20
        Me.pctTB0Small.TabStop = True
        '
        'pctTB0SmallToggle
        '
        Me.pctTB0SmallToggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB0SmallToggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB0SmallToggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB0SmallToggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB0SmallToggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB0SmallToggle.Image = CType(resources.GetObject("pctTB0SmallToggle.Image"), System.Drawing.Image)
        Me.pctTB0SmallToggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB0SmallToggle.Name = "pctTB0SmallToggle"
        Me.pctTB0SmallToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB0SmallToggle.Size = New System.Drawing.Size(8, 22)
        Me.pctTB0SmallToggle.TabIndex = 77
        Me.pctTB0SmallToggle.TabStop = False
        '
        'tlbTB0Small
        '
        Me.tlbTB0Small.BackColor = System.Drawing.SystemColors.Control
        Me.tlbTB0Small.CanOverflow = False
        Me.tlbTB0Small.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbTB0Small.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbTB0Small.ImageList = Me.SmallImages
        Me.tlbTB0Small.Location = New System.Drawing.Point(8, 0)
        Me.tlbTB0Small.Name = "tlbTB0Small"
        Me.tlbTB0Small.Size = New System.Drawing.Size(102, 25)
        Me.tlbTB0Small.TabIndex = 21
        '
        'pctTB0Large
        '
        Me.pctTB0Large.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB0Large.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB0Large.Controls.Add(Me.pctTB0LargeToggle)
        Me.pctTB0Large.Controls.Add(Me.tlbTB0Large)
        Me.pctTB0Large.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB0Large.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB0Large.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB0Large.Location = New System.Drawing.Point(0, 0)
        Me.pctTB0Large.Name = "pctTB0Large"
        Me.pctTB0Large.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB0Large.Size = New System.Drawing.Size(792, 52)
        Me.pctTB0Large.TabIndex = 18
        Me.pctTB0Large.TabStop = True
        '
        'pctTB0LargeToggle
        '
        Me.pctTB0LargeToggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB0LargeToggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB0LargeToggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB0LargeToggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB0LargeToggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB0LargeToggle.Image = CType(resources.GetObject("pctTB0LargeToggle.Image"), System.Drawing.Image)
        Me.pctTB0LargeToggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB0LargeToggle.Name = "pctTB0LargeToggle"
        Me.pctTB0LargeToggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB0LargeToggle.Size = New System.Drawing.Size(8, 52)
        Me.pctTB0LargeToggle.TabIndex = 76
        Me.pctTB0LargeToggle.TabStop = False
        '
        'tlbTB0Large
        '
        Me.tlbTB0Large.BackColor = System.Drawing.SystemColors.Control
        Me.tlbTB0Large.CanOverflow = False
        Me.tlbTB0Large.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbTB0Large.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbTB0Large.ImageList = Me.LargeImages
        Me.tlbTB0Large.Location = New System.Drawing.Point(8, 0)
        Me.tlbTB0Large.Name = "tlbTB0Large"
        Me.tlbTB0Large.Size = New System.Drawing.Size(102, 25)
        Me.tlbTB0Large.TabIndex = 19
        '
        'fraTBSep4
        '
        Me.fraTBSep4.BackColor = System.Drawing.SystemColors.Control
        Me.fraTBSep4.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTBSep4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTBSep4.Location = New System.Drawing.Point(0, 345)
        Me.fraTBSep4.Name = "fraTBSep4"
        Me.fraTBSep4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTBSep4.Size = New System.Drawing.Size(792, 2)
        Me.fraTBSep4.TabIndex = 17
        Me.fraTBSep4.TabStop = False
        Me.fraTBSep4.Visible = False
        '
        'fraTBSep3
        '
        Me.fraTBSep3.BackColor = System.Drawing.SystemColors.Control
        Me.fraTBSep3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTBSep3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTBSep3.Location = New System.Drawing.Point(0, 339)
        Me.fraTBSep3.Name = "fraTBSep3"
        Me.fraTBSep3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTBSep3.Size = New System.Drawing.Size(792, 2)
        Me.fraTBSep3.TabIndex = 16
        Me.fraTBSep3.TabStop = False
        Me.fraTBSep3.Visible = False
        '
        'fraTBSep2
        '
        Me.fraTBSep2.BackColor = System.Drawing.SystemColors.Control
        Me.fraTBSep2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTBSep2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTBSep2.Location = New System.Drawing.Point(0, 332)
        Me.fraTBSep2.Name = "fraTBSep2"
        Me.fraTBSep2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTBSep2.Size = New System.Drawing.Size(792, 2)
        Me.fraTBSep2.TabIndex = 15
        Me.fraTBSep2.TabStop = False
        Me.fraTBSep2.Visible = False
        '
        'fraTBSep1
        '
        Me.fraTBSep1.BackColor = System.Drawing.SystemColors.Control
        Me.fraTBSep1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraTBSep1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraTBSep1.Location = New System.Drawing.Point(0, 325)
        Me.fraTBSep1.Name = "fraTBSep1"
        Me.fraTBSep1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraTBSep1.Size = New System.Drawing.Size(792, 2)
        Me.fraTBSep1.TabIndex = 14
        Me.fraTBSep1.TabStop = False
        Me.fraTBSep1.Visible = False
        '
        'pctFind
        '
        Me.pctFind.BackColor = System.Drawing.SystemColors.Control
        Me.pctFind.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctFind.Controls.Add(Me.cmdFindAdvanced)
        Me.pctFind.Controls.Add(Me.cmdFindCancel)
        Me.pctFind.Controls.Add(Me.cmdFindNext)
        Me.pctFind.Controls.Add(Me.txtFind)
        Me.pctFind.Controls.Add(Me.lblFind)
        Me.pctFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctFind.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pctFind.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctFind.Location = New System.Drawing.Point(0, 567)
        Me.pctFind.Name = "pctFind"
        Me.pctFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctFind.Size = New System.Drawing.Size(656, 33)
        Me.pctFind.TabIndex = 7
        Me.pctFind.TabStop = True
        Me.pctFind.Visible = False
        '
        'cmdFindAdvanced
        '
        Me.cmdFindAdvanced.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindAdvanced.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindAdvanced.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindAdvanced.Location = New System.Drawing.Point(672, 2)
        Me.cmdFindAdvanced.Name = "cmdFindAdvanced"
        Me.cmdFindAdvanced.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindAdvanced.Size = New System.Drawing.Size(110, 27)
        Me.cmdFindAdvanced.TabIndex = 12
        Me.cmdFindAdvanced.Text = "&Advanced..."
        Me.cmdFindAdvanced.UseVisualStyleBackColor = True
        '
        'cmdFindCancel
        '
        Me.cmdFindCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdFindCancel.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindCancel.Location = New System.Drawing.Point(568, 2)
        Me.cmdFindCancel.Name = "cmdFindCancel"
        Me.cmdFindCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindCancel.Size = New System.Drawing.Size(97, 27)
        Me.cmdFindCancel.TabIndex = 11
        Me.cmdFindCancel.Text = "&Hide"
        Me.cmdFindCancel.UseVisualStyleBackColor = True
        '
        'cmdFindNext
        '
        Me.cmdFindNext.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFindNext.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFindNext.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFindNext.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFindNext.Location = New System.Drawing.Point(464, 2)
        Me.cmdFindNext.Name = "cmdFindNext"
        Me.cmdFindNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFindNext.Size = New System.Drawing.Size(97, 27)
        Me.cmdFindNext.TabIndex = 10
        Me.cmdFindNext.Text = "Find &Next"
        Me.cmdFindNext.UseVisualStyleBackColor = True
        '
        'txtFind
        '
        Me.txtFind.AcceptsReturn = True
        Me.txtFind.BackColor = System.Drawing.SystemColors.Window
        Me.txtFind.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFind.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFind.Location = New System.Drawing.Point(72, 4)
        Me.txtFind.MaxLength = 0
        Me.txtFind.Name = "txtFind"
        Me.txtFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFind.Size = New System.Drawing.Size(377, 22)
        Me.txtFind.TabIndex = 8
        '
        'lblFind
        '
        Me.lblFind.BackColor = System.Drawing.SystemColors.Control
        Me.lblFind.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFind.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFind.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFind.Location = New System.Drawing.Point(8, 6)
        Me.lblFind.Name = "lblFind"
        Me.lblFind.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFind.Size = New System.Drawing.Size(57, 17)
        Me.lblFind.TabIndex = 9
        Me.lblFind.Text = "&Find:"
        Me.lblFind.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tmrSpinRepeat
        '
        Me.tmrSpinRepeat.Interval = 500
        '
        'sbrStatusBar
        '
        Me.sbrStatusBar.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.sbrStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status, Me.page, Me.asr, Me.progressBar, Me.tsbCancelResume})
        Me.sbrStatusBar.Location = New System.Drawing.Point(0, 600)
        Me.sbrStatusBar.Name = "sbrStatusBar"
        Me.sbrStatusBar.ShowItemToolTips = True
        Me.sbrStatusBar.Size = New System.Drawing.Size(656, 25)
        Me.sbrStatusBar.TabIndex = 6
        '
        'status
        '
        Me.status.AutoSize = False
        Me.status.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.status.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.status.Margin = New System.Windows.Forms.Padding(0)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(641, 25)
        Me.status.Spring = True
        Me.status.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.status.ToolTipText = "Current status"
        '
        'page
        '
        Me.page.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.page.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.page.Margin = New System.Windows.Forms.Padding(0)
        Me.page.Name = "page"
        Me.page.Size = New System.Drawing.Size(97, 20)
        Me.page.Text = "Page <none>"
        Me.page.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.page.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.page.ToolTipText = "Current page"
        '
        'asr
        '
        Me.asr.AutoSize = False
        Me.asr.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.asr.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter
        Me.asr.Margin = New System.Windows.Forms.Padding(0)
        Me.asr.Name = "asr"
        Me.asr.Size = New System.Drawing.Size(107, 25)
        Me.asr.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.asr.Visible = False
        '
        'progressBar
        '
        Me.progressBar.Name = "progressBar"
        Me.progressBar.Size = New System.Drawing.Size(100, 15)
        Me.progressBar.Visible = False
        '
        'tsbCancelResume
        '
        Me.tsbCancelResume.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCancelResume.Image = My.Resources.Resources.Pause
        Me.tsbCancelResume.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCancelResume.Name = "tsbCancelResume"
        Me.tsbCancelResume.Size = New System.Drawing.Size(32, 20)
        Me.tsbCancelResume.Text = "Suspend"
        Me.tsbCancelResume.ToolTipText = "Suspend"
        Me.tsbCancelResume.Visible = False
        '
        'KeypadTimer
        '
        Me.KeypadTimer.Interval = 1
        '
        'pctThumbHolder
        '
        Me.pctThumbHolder.BackColor = System.Drawing.SystemColors.Control
        Me.pctThumbHolder.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pctThumbHolder.Controls.Add(Me.pctTB0Active)
        Me.pctThumbHolder.Controls.Add(Me.pctTB1Active)
        Me.pctThumbHolder.Controls.Add(Me.pctTB2Active)
        Me.pctThumbHolder.Controls.Add(Me.pctTB3Active)
        Me.pctThumbHolder.Controls.Add(Me.pctTBInactive)
        Me.pctThumbHolder.Controls.Add(Me.fraThumbControls)
        Me.pctThumbHolder.Controls.Add(Me.TTS1)
        Me.pctThumbHolder.Controls.Add(Me.imgShrink)
        Me.pctThumbHolder.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctThumbHolder.Dock = System.Windows.Forms.DockStyle.Right
        Me.pctThumbHolder.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctThumbHolder.ForeColor = System.Drawing.SystemColors.ControlText
        Me.pctThumbHolder.Location = New System.Drawing.Point(656, 0)
        Me.pctThumbHolder.Name = "pctThumbHolder"
        Me.pctThumbHolder.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctThumbHolder.Size = New System.Drawing.Size(136, 625)
        Me.pctThumbHolder.TabIndex = 0
        '
        'pctTB0Active
        '
        Me.pctTB0Active.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB0Active.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB0Active.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB0Active.Enabled = False
        Me.pctTB0Active.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB0Active.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB0Active.Image = CType(resources.GetObject("pctTB0Active.Image"), System.Drawing.Image)
        Me.pctTB0Active.Location = New System.Drawing.Point(72, 0)
        Me.pctTB0Active.Name = "pctTB0Active"
        Me.pctTB0Active.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB0Active.Size = New System.Drawing.Size(8, 52)
        Me.pctTB0Active.TabIndex = 90
        Me.pctTB0Active.TabStop = False
        Me.pctTB0Active.Visible = False
        '
        'pctTB1Active
        '
        Me.pctTB1Active.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB1Active.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB1Active.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB1Active.Enabled = False
        Me.pctTB1Active.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB1Active.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB1Active.Image = CType(resources.GetObject("pctTB1Active.Image"), System.Drawing.Image)
        Me.pctTB1Active.Location = New System.Drawing.Point(80, 0)
        Me.pctTB1Active.Name = "pctTB1Active"
        Me.pctTB1Active.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB1Active.Size = New System.Drawing.Size(8, 52)
        Me.pctTB1Active.TabIndex = 89
        Me.pctTB1Active.TabStop = False
        Me.pctTB1Active.Visible = False
        '
        'pctTB2Active
        '
        Me.pctTB2Active.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB2Active.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB2Active.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB2Active.Enabled = False
        Me.pctTB2Active.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB2Active.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB2Active.Image = CType(resources.GetObject("pctTB2Active.Image"), System.Drawing.Image)
        Me.pctTB2Active.Location = New System.Drawing.Point(88, 0)
        Me.pctTB2Active.Name = "pctTB2Active"
        Me.pctTB2Active.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB2Active.Size = New System.Drawing.Size(8, 52)
        Me.pctTB2Active.TabIndex = 88
        Me.pctTB2Active.TabStop = False
        Me.pctTB2Active.Visible = False
        '
        'pctTB3Active
        '
        Me.pctTB3Active.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB3Active.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB3Active.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB3Active.Enabled = False
        Me.pctTB3Active.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB3Active.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB3Active.Image = CType(resources.GetObject("pctTB3Active.Image"), System.Drawing.Image)
        Me.pctTB3Active.Location = New System.Drawing.Point(96, 0)
        Me.pctTB3Active.Name = "pctTB3Active"
        Me.pctTB3Active.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB3Active.Size = New System.Drawing.Size(8, 52)
        Me.pctTB3Active.TabIndex = 87
        Me.pctTB3Active.TabStop = False
        Me.pctTB3Active.Visible = False
        '
        'pctTBInactive
        '
        Me.pctTBInactive.BackColor = System.Drawing.SystemColors.Control
        Me.pctTBInactive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTBInactive.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTBInactive.Enabled = False
        Me.pctTBInactive.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTBInactive.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTBInactive.Image = CType(resources.GetObject("pctTBInactive.Image"), System.Drawing.Image)
        Me.pctTBInactive.Location = New System.Drawing.Point(104, 0)
        Me.pctTBInactive.Name = "pctTBInactive"
        Me.pctTBInactive.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTBInactive.Size = New System.Drawing.Size(8, 52)
        Me.pctTBInactive.TabIndex = 86
        Me.pctTBInactive.TabStop = False
        Me.pctTBInactive.Visible = False
        '
        'TTS1
        '
        Me.TTS1.Enabled = True
        Me.TTS1.Location = New System.Drawing.Point(16, 8)
        Me.TTS1.Name = "TTS1"
        Me.TTS1.OcxState = CType(resources.GetObject("TTS1.OcxState"), System.Windows.Forms.AxHost.State)
        Me.TTS1.Size = New System.Drawing.Size(119, 119)
        Me.TTS1.TabIndex = 91
        '
        'imgShrink
        '
        Me.imgShrink.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.imgShrink.Cursor = System.Windows.Forms.Cursors.Default
        Me.imgShrink.Location = New System.Drawing.Point(8, 48)
        Me.imgShrink.Name = "imgShrink"
        Me.imgShrink.Size = New System.Drawing.Size(120, 120)
        Me.imgShrink.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.imgShrink.TabIndex = 94
        Me.imgShrink.TabStop = False
        '
        'mnuStrip
        '
        Me.mnuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuScan, Me.mnuRead, Me.mnuView, Me.mnuWrite, Me.mnuTools, Me.mnuDictionary, Me.mnuWindow, Me.mnuOnline, Me.mnuHelp, Me.mnuSwitchToNewUi})
        Me.mnuStrip.Location = New System.Drawing.Point(0, 0)
        Me.mnuStrip.Name = "mnuStrip"
        Me.mnuStrip.Size = New System.Drawing.Size(656, 24)
        Me.mnuStrip.TabIndex = 17
        Me.mnuStrip.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.mnuSave, Me.mnuSaveAs, Me.mnuSavePartial, Me.mnuFileSeparator3, Me.mnuOpenFromLibrary, Me.mnuSaveToLibrary, Me.mnuConfigureLibrary, Me.mnuFileSeparator1, Me.mnuOpenFromGoogleDrive, Me.mnuLogoutOfGoogleDrive, Me.mnuImportFile, Me.mnuExportFile, Me.mnuExtractList, Me.mnuFileJoin, Me.mnuOpenWithEditor, Me.mnuOpenWith, Me.mnuSendTo, Me.mnuPrint, Me.mnuFileProps, Me.mnuAudio, Me.mnuFileSeparator2, Me.mnuQuickPicks, Me.mnuFileSeparator4, Me.mnuCheckInLicense, Me.mnuMyAccount, Me.mnuSwitchUILanguage, Me.mnuChangeUser, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(37, 20)
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileNewBrainstorm, Me.mnuFileNewOutline, Me.mnuFileNewDraft, Me.mnuNewImageFile, Me.mnuNewColumnNotesFile})
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(212, 22)
        Me.mnuNew.Text = "&New"
        '
        'mnuFileNewBrainstorm
        '
        Me.mnuFileNewBrainstorm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileBrainstormBlank, Me.mnuFileBrainstormTemplate})
        Me.mnuFileNewBrainstorm.Image = CType(resources.GetObject("mnuFileNewBrainstorm.Image"), System.Drawing.Image)
        Me.mnuFileNewBrainstorm.Name = "mnuFileNewBrainstorm"
        Me.mnuFileNewBrainstorm.Size = New System.Drawing.Size(172, 22)
        Me.mnuFileNewBrainstorm.Text = "&Brainstorm"
        '
        'mnuFileBrainstormBlank
        '
        Me.mnuFileBrainstormBlank.Name = "mnuFileBrainstormBlank"
        Me.mnuFileBrainstormBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileBrainstormBlank.Text = "Blank"
        '
        'mnuFileBrainstormTemplate
        '
        Me.mnuFileBrainstormTemplate.Name = "mnuFileBrainstormTemplate"
        Me.mnuFileBrainstormTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileBrainstormTemplate.Text = "From Template"
        '
        'mnuFileNewOutline
        '
        Me.mnuFileNewOutline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileOutlineBlank, Me.mnuFileOutlineTemplate})
        Me.mnuFileNewOutline.Image = CType(resources.GetObject("mnuFileNewOutline.Image"), System.Drawing.Image)
        Me.mnuFileNewOutline.Name = "mnuFileNewOutline"
        Me.mnuFileNewOutline.Size = New System.Drawing.Size(172, 22)
        Me.mnuFileNewOutline.Text = "&Outline"
        '
        'mnuFileOutlineBlank
        '
        Me.mnuFileOutlineBlank.Name = "mnuFileOutlineBlank"
        Me.mnuFileOutlineBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileOutlineBlank.Text = "Blank"
        '
        'mnuFileOutlineTemplate
        '
        Me.mnuFileOutlineTemplate.Name = "mnuFileOutlineTemplate"
        Me.mnuFileOutlineTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileOutlineTemplate.Text = "From Template"
        '
        'mnuFileNewDraft
        '
        Me.mnuFileNewDraft.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileDraftBlank, Me.mnuFileDraftTemplate})
        Me.mnuFileNewDraft.Image = My.Resources.Resources.NewTextFile
        Me.mnuFileNewDraft.Name = "mnuFileNewDraft"
        Me.mnuFileNewDraft.Size = New System.Drawing.Size(172, 22)
        Me.mnuFileNewDraft.Text = "&Draft"
        '
        'mnuFileDraftBlank
        '
        Me.mnuFileDraftBlank.Name = "mnuFileDraftBlank"
        Me.mnuFileDraftBlank.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuFileDraftBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileDraftBlank.Text = "Blank"
        '
        'mnuFileDraftTemplate
        '
        Me.mnuFileDraftTemplate.Name = "mnuFileDraftTemplate"
        Me.mnuFileDraftTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuFileDraftTemplate.Text = "From Template"
        '
        'mnuNewImageFile
        '
        Me.mnuNewImageFile.Name = "mnuNewImageFile"
        Me.mnuNewImageFile.Size = New System.Drawing.Size(172, 22)
        Me.mnuNewImageFile.Text = "&Image File"
        '
        'mnuNewColumnNotesFile
        '
        Me.mnuNewColumnNotesFile.Name = "mnuNewColumnNotesFile"
        Me.mnuNewColumnNotesFile.Size = New System.Drawing.Size(172, 22)
        Me.mnuNewColumnNotesFile.Text = "&Column Notes File"
        '
        'mnuOpen
        '
        Me.mnuOpen.Image = My.Resources.Resources.Open1
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuClose
        '
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F4), System.Windows.Forms.Keys)
        Me.mnuClose.Size = New System.Drawing.Size(212, 22)
        Me.mnuClose.Text = "&Close"
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Resources.Save1
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(212, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(212, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnuSavePartial
        '
        Me.mnuSavePartial.Name = "mnuSavePartial"
        Me.mnuSavePartial.Size = New System.Drawing.Size(212, 22)
        Me.mnuSavePartial.Text = "Save Page Ran&ge..."
        '
        'mnuFileSeparator3
        '
        Me.mnuFileSeparator3.Name = "mnuFileSeparator3"
        Me.mnuFileSeparator3.Size = New System.Drawing.Size(209, 6)
        '
        'mnuOpenFromLibrary
        '
        Me.mnuOpenFromLibrary.Name = "mnuOpenFromLibrary"
        Me.mnuOpenFromLibrary.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpenFromLibrary.Text = "Open From &Library..."
        '
        'mnuSaveToLibrary
        '
        Me.mnuSaveToLibrary.Name = "mnuSaveToLibrary"
        Me.mnuSaveToLibrary.Size = New System.Drawing.Size(212, 22)
        Me.mnuSaveToLibrary.Text = "Save to Li&brary..."
        '
        'mnuConfigureLibrary
        '
        Me.mnuConfigureLibrary.Name = "mnuConfigureLibrary"
        Me.mnuConfigureLibrary.Size = New System.Drawing.Size(212, 22)
        Me.mnuConfigureLibrary.Text = "Configure Librar&y..."
        '
        'mnuFileSeparator1
        '
        Me.mnuFileSeparator1.Name = "mnuFileSeparator1"
        Me.mnuFileSeparator1.Size = New System.Drawing.Size(209, 6)
        '
        'mnuOpenFromGoogleDrive
        '
        Me.mnuOpenFromGoogleDrive.Name = "mnuOpenFromGoogleDrive"
        Me.mnuOpenFromGoogleDrive.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpenFromGoogleDrive.Text = "Open from &Google Drive..."
        '
        'mnuLogoutOfGoogleDrive
        '
        Me.mnuLogoutOfGoogleDrive.Name = "mnuLogoutOfGoogleDrive"
        Me.mnuLogoutOfGoogleDrive.Size = New System.Drawing.Size(212, 22)
        Me.mnuLogoutOfGoogleDrive.Text = "Logout of Google Dri&ve..."
        '
        'mnuImportFile
        '
        Me.mnuImportFile.Name = "mnuImportFile"
        Me.mnuImportFile.Size = New System.Drawing.Size(212, 22)
        Me.mnuImportFile.Text = "I&mport..."
        '
        'mnuExportFile
        '
        Me.mnuExportFile.Name = "mnuExportFile"
        Me.mnuExportFile.Size = New System.Drawing.Size(212, 22)
        Me.mnuExportFile.Text = "&Export..."
        '
        'mnuExtractList
        '
        Me.mnuExtractList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuExtractAnnotations, Me.mnuExtractToColumnNote, Me.mnuExtractColNoteToOutline, Me.mnuExtractText, Me.mnuExtractHLToVocab})
        Me.mnuExtractList.Name = "mnuExtractList"
        Me.mnuExtractList.Size = New System.Drawing.Size(212, 22)
        Me.mnuExtractList.Text = "Ext&ract"
        '
        'mnuExtractAnnotations
        '
        Me.mnuExtractAnnotations.Name = "mnuExtractAnnotations"
        Me.mnuExtractAnnotations.Size = New System.Drawing.Size(311, 22)
        Me.mnuExtractAnnotations.Text = "Extract &Notes And Highlights"
        '
        'mnuExtractToColumnNote
        '
        Me.mnuExtractToColumnNote.Name = "mnuExtractToColumnNote"
        Me.mnuExtractToColumnNote.Size = New System.Drawing.Size(311, 22)
        Me.mnuExtractToColumnNote.Text = "Extract &Highlights To Column Notes"
        '
        'mnuExtractColNoteToOutline
        '
        Me.mnuExtractColNoteToOutline.Name = "mnuExtractColNoteToOutline"
        Me.mnuExtractColNoteToOutline.Size = New System.Drawing.Size(311, 22)
        Me.mnuExtractColNoteToOutline.Text = "Extract &Column Notes To Outline"
        '
        'mnuExtractText
        '
        Me.mnuExtractText.Name = "mnuExtractText"
        Me.mnuExtractText.Size = New System.Drawing.Size(311, 22)
        Me.mnuExtractText.Text = "Extract &Text..."
        '
        'mnuExtractHLToVocab
        '
        Me.mnuExtractHLToVocab.Name = "mnuExtractHLToVocab"
        Me.mnuExtractHLToVocab.Size = New System.Drawing.Size(311, 22)
        Me.mnuExtractHLToVocab.Text = "Extract Highlights To &Vocabulary Study Guide"
        '
        'mnuFileJoin
        '
        Me.mnuFileJoin.Name = "mnuFileJoin"
        Me.mnuFileJoin.Size = New System.Drawing.Size(212, 22)
        Me.mnuFileJoin.Text = "&Join..."
        '
        'mnuOpenWithEditor
        '
        Me.mnuOpenWithEditor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenWithWordPad, Me.mnuOpenWithWord})
        Me.mnuOpenWithEditor.Name = "mnuOpenWithEditor"
        Me.mnuOpenWithEditor.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpenWithEditor.Text = "Open &with Editor"
        '
        'mnuOpenWithWordPad
        '
        Me.mnuOpenWithWordPad.Name = "mnuOpenWithWordPad"
        Me.mnuOpenWithWordPad.Size = New System.Drawing.Size(186, 22)
        Me.mnuOpenWithWordPad.Text = "Microsoft Word&Pad..."
        '
        'mnuOpenWithWord
        '
        Me.mnuOpenWithWord.Name = "mnuOpenWithWord"
        Me.mnuOpenWithWord.Size = New System.Drawing.Size(186, 22)
        Me.mnuOpenWithWord.Text = "Microsoft &Word..."
        '
        'mnuOpenWith
        '
        Me.mnuOpenWith.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpenWithPDF2KES, Me.mnuOpenWithTagKES})
        Me.mnuOpenWith.Name = "mnuOpenWith"
        Me.mnuOpenWith.Size = New System.Drawing.Size(212, 22)
        Me.mnuOpenWith.Text = "Open with"
        '
        'mnuOpenWithPDF2KES
        '
        Me.mnuOpenWithPDF2KES.Name = "mnuOpenWithPDF2KES"
        Me.mnuOpenWithPDF2KES.Size = New System.Drawing.Size(125, 22)
        Me.mnuOpenWithPDF2KES.Text = "PDFtoKES"
        '
        'mnuOpenWithTagKES
        '
        Me.mnuOpenWithTagKES.Name = "mnuOpenWithTagKES"
        Me.mnuOpenWithTagKES.Size = New System.Drawing.Size(125, 22)
        Me.mnuOpenWithTagKES.Text = "Tag-KES"
        '
        'mnuSendTo
        '
        Me.mnuSendTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMailRecipText, Me.mnuMailRecipAttach})
        Me.mnuSendTo.Name = "mnuSendTo"
        Me.mnuSendTo.Size = New System.Drawing.Size(212, 22)
        Me.mnuSendTo.Text = "Sen&d To"
        '
        'mnuMailRecipText
        '
        Me.mnuMailRecipText.Name = "mnuMailRecipText"
        Me.mnuMailRecipText.Size = New System.Drawing.Size(239, 22)
        Me.mnuMailRecipText.Text = "Mail Recipient (As &Text)"
        '
        'mnuMailRecipAttach
        '
        Me.mnuMailRecipAttach.Name = "mnuMailRecipAttach"
        Me.mnuMailRecipAttach.Size = New System.Drawing.Size(239, 22)
        Me.mnuMailRecipAttach.Text = "Mail Recipient (As &Attachment)"
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = My.Resources.Resources.Print1
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Size = New System.Drawing.Size(212, 22)
        Me.mnuPrint.Text = "&Print..."
        '
        'mnuFileProps
        '
        Me.mnuFileProps.Name = "mnuFileProps"
        Me.mnuFileProps.Size = New System.Drawing.Size(212, 22)
        Me.mnuFileProps.Text = "Propert&ies..."
        '
        'mnuAudio
        '
        Me.mnuAudio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCreateMP3, Me.mnuAudioMonitor})
        Me.mnuAudio.Name = "mnuAudio"
        Me.mnuAudio.Size = New System.Drawing.Size(212, 22)
        Me.mnuAudio.Text = "Audio &Files"
        '
        'mnuCreateMP3
        '
        Me.mnuCreateMP3.Name = "mnuCreateMP3"
        Me.mnuCreateMP3.Size = New System.Drawing.Size(193, 22)
        Me.mnuCreateMP3.Text = "&Create Audio File..."
        '
        'mnuAudioMonitor
        '
        Me.mnuAudioMonitor.Name = "mnuAudioMonitor"
        Me.mnuAudioMonitor.Size = New System.Drawing.Size(193, 22)
        Me.mnuAudioMonitor.Text = "Audio Spooler &Status..."
        '
        'mnuFileSeparator2
        '
        Me.mnuFileSeparator2.Name = "mnuFileSeparator2"
        Me.mnuFileSeparator2.Size = New System.Drawing.Size(209, 6)
        '
        'mnuQuickPicks
        '
        Me.mnuQuickPicks.Name = "mnuQuickPicks"
        Me.mnuQuickPicks.Size = New System.Drawing.Size(212, 22)
        Me.mnuQuickPicks.Text = "Recen&t Files"
        '
        'mnuFileSeparator4
        '
        Me.mnuFileSeparator4.Name = "mnuFileSeparator4"
        Me.mnuFileSeparator4.Size = New System.Drawing.Size(209, 6)
        '
        'mnuCheckInLicense
        '
        Me.mnuCheckInLicense.Name = "mnuCheckInLicense"
        Me.mnuCheckInLicense.Size = New System.Drawing.Size(212, 22)
        Me.mnuCheckInLicense.Text = "Check In License-To-Go"
        '
        'mnuMyAccount
        '
        Me.mnuMyAccount.Image = CType(resources.GetObject("mnuMyAccount.Image"), System.Drawing.Image)
        Me.mnuMyAccount.Name = "mnuMyAccount"
        Me.mnuMyAccount.Size = New System.Drawing.Size(212, 22)
        Me.mnuMyAccount.Text = "My Account"
        '
        'mnuSwitchUILanguage
        '
        Me.mnuSwitchUILanguage.Name = "mnuSwitchUILanguage"
        Me.mnuSwitchUILanguage.Size = New System.Drawing.Size(212, 22)
        Me.mnuSwitchUILanguage.Text = "Change UI Language"
        '
        'mnuChangeUser
        '
        Me.mnuChangeUser.Name = "mnuChangeUser"
        Me.mnuChangeUser.Size = New System.Drawing.Size(212, 22)
        Me.mnuChangeUser.Text = "Change &User..."
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(212, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuEditSeparator1, Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuSelectAll, Me.mnuImageSelector, Me.mnuEditSeparator2, Me.mnuPageBreak, Me.mnuLineSpacing, Me.mnuAlignment, Me.mnuWordSpacing, Me.mnuInsertPic, Me.mnuPictureProps, Me.mnuFieldText, Me.mnuEditSeparator3, Me.mnuEnableEditing, Me.mnuInsertExistingPage, Me.mnuCorrectOCR, Me.mnuFind, Me.mnuHyperlink, Me.mnuCreateHyperlink})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(39, 20)
        Me.mnuEdit.Text = "&Edit"
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(185, 22)
        Me.mnuUndo.Text = "&Undo"
        '
        'mnuEditSeparator1
        '
        Me.mnuEditSeparator1.Name = "mnuEditSeparator1"
        Me.mnuEditSeparator1.Size = New System.Drawing.Size(182, 6)
        '
        'mnuCut
        '
        Me.mnuCut.Image = My.Resources.Resources.Cut
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(185, 22)
        Me.mnuCut.Text = "Cu&t"
        '
        'mnuCopy
        '
        Me.mnuCopy.Image = My.Resources.Resources.Copy
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(185, 22)
        Me.mnuCopy.Text = "&Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Image = My.Resources.Resources.Paste
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(185, 22)
        Me.mnuPaste.Text = "&Paste"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelectAll.Size = New System.Drawing.Size(185, 22)
        Me.mnuSelectAll.Text = "Select &All"
        '
        'mnuImageSelector
        '
        Me.mnuImageSelector.Name = "mnuImageSelector"
        Me.mnuImageSelector.Size = New System.Drawing.Size(185, 22)
        Me.mnuImageSelector.Text = "I&mage Selector"
        '
        'mnuEditSeparator2
        '
        Me.mnuEditSeparator2.Name = "mnuEditSeparator2"
        Me.mnuEditSeparator2.Size = New System.Drawing.Size(182, 6)
        '
        'mnuPageBreak
        '
        Me.mnuPageBreak.Name = "mnuPageBreak"
        Me.mnuPageBreak.Size = New System.Drawing.Size(185, 22)
        Me.mnuPageBreak.Text = "Insert Page &Break"
        '
        'mnuLineSpacing
        '
        Me.mnuLineSpacing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLineSpacingSingle, Me.mnuLineSpacingDouble, Me.mnuLineSpacingTriple})
        Me.mnuLineSpacing.Name = "mnuLineSpacing"
        Me.mnuLineSpacing.Size = New System.Drawing.Size(185, 22)
        Me.mnuLineSpacing.Text = "Line &Spacing"
        '
        'mnuLineSpacingSingle
        '
        Me.mnuLineSpacingSingle.Image = My.Resources.Resources.SpacingSingle
        Me.mnuLineSpacingSingle.Name = "mnuLineSpacingSingle"
        Me.mnuLineSpacingSingle.Size = New System.Drawing.Size(112, 22)
        Me.mnuLineSpacingSingle.Text = "&Single"
        '
        'mnuLineSpacingDouble
        '
        Me.mnuLineSpacingDouble.Image = My.Resources.Resources.SpacingDouble
        Me.mnuLineSpacingDouble.Name = "mnuLineSpacingDouble"
        Me.mnuLineSpacingDouble.Size = New System.Drawing.Size(112, 22)
        Me.mnuLineSpacingDouble.Text = "&Double"
        '
        'mnuLineSpacingTriple
        '
        Me.mnuLineSpacingTriple.Image = My.Resources.Resources.SpacingTriple
        Me.mnuLineSpacingTriple.Name = "mnuLineSpacingTriple"
        Me.mnuLineSpacingTriple.Size = New System.Drawing.Size(112, 22)
        Me.mnuLineSpacingTriple.Text = "&Triple"
        '
        'mnuAlignment
        '
        Me.mnuAlignment.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAlignmentLeft, Me.mnuAlignmentRight, Me.mnuAlignmentCenter})
        Me.mnuAlignment.Name = "mnuAlignment"
        Me.mnuAlignment.Size = New System.Drawing.Size(185, 22)
        Me.mnuAlignment.Text = "Text Ali&gnment"
        '
        'mnuAlignmentLeft
        '
        Me.mnuAlignmentLeft.Image = My.Resources.Resources.AlignLeft
        Me.mnuAlignmentLeft.Name = "mnuAlignmentLeft"
        Me.mnuAlignmentLeft.Size = New System.Drawing.Size(122, 22)
        Me.mnuAlignmentLeft.Text = "&Left"
        '
        'mnuAlignmentRight
        '
        Me.mnuAlignmentRight.Image = My.Resources.Resources.AlignRight
        Me.mnuAlignmentRight.Name = "mnuAlignmentRight"
        Me.mnuAlignmentRight.Size = New System.Drawing.Size(122, 22)
        Me.mnuAlignmentRight.Text = "&Right"
        '
        'mnuAlignmentCenter
        '
        Me.mnuAlignmentCenter.Image = My.Resources.Resources.AlignCenter
        Me.mnuAlignmentCenter.Name = "mnuAlignmentCenter"
        Me.mnuAlignmentCenter.Size = New System.Drawing.Size(122, 22)
        Me.mnuAlignmentCenter.Text = "&Centered"
        '
        'mnuWordSpacing
        '
        Me.mnuWordSpacing.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuIncreaseWordSpacing, Me.mnuDecreaseWordSpacing})
        Me.mnuWordSpacing.Name = "mnuWordSpacing"
        Me.mnuWordSpacing.Size = New System.Drawing.Size(185, 22)
        Me.mnuWordSpacing.Text = "Wo&rd Spacing"
        '
        'mnuIncreaseWordSpacing
        '
        Me.mnuIncreaseWordSpacing.Name = "mnuIncreaseWordSpacing"
        Me.mnuIncreaseWordSpacing.Size = New System.Drawing.Size(121, 22)
        Me.mnuIncreaseWordSpacing.Text = "&Increase"
        '
        'mnuDecreaseWordSpacing
        '
        Me.mnuDecreaseWordSpacing.Name = "mnuDecreaseWordSpacing"
        Me.mnuDecreaseWordSpacing.Size = New System.Drawing.Size(121, 22)
        Me.mnuDecreaseWordSpacing.Text = "Decrea&se"
        '
        'mnuInsertPic
        '
        Me.mnuInsertPic.Name = "mnuInsertPic"
        Me.mnuInsertPic.Size = New System.Drawing.Size(185, 22)
        Me.mnuInsertPic.Text = "&Insert Picture..."
        '
        'mnuPictureProps
        '
        Me.mnuPictureProps.Name = "mnuPictureProps"
        Me.mnuPictureProps.Size = New System.Drawing.Size(185, 22)
        Me.mnuPictureProps.Text = "Picture Pr&operties..."
        '
        'mnuFieldText
        '
        Me.mnuFieldText.Name = "mnuFieldText"
        Me.mnuFieldText.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.mnuFieldText.Size = New System.Drawing.Size(185, 22)
        Me.mnuFieldText.Text = "Fie&ld Text"
        '
        'mnuEditSeparator3
        '
        Me.mnuEditSeparator3.Name = "mnuEditSeparator3"
        Me.mnuEditSeparator3.Size = New System.Drawing.Size(182, 6)
        '
        'mnuEnableEditing
        '
        Me.mnuEnableEditing.Name = "mnuEnableEditing"
        Me.mnuEnableEditing.Size = New System.Drawing.Size(185, 22)
        Me.mnuEnableEditing.Text = "&Enable Editing"
        '
        'mnuInsertExistingPage
        '
        Me.mnuInsertExistingPage.Name = "mnuInsertExistingPage"
        Me.mnuInsertExistingPage.Size = New System.Drawing.Size(185, 22)
        Me.mnuInsertExistingPage.Text = "Mo&ve Existing Page..."
        '
        'mnuCorrectOCR
        '
        Me.mnuCorrectOCR.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditReplaceWord, Me.mnuEditUnderlyingText, Me.mnuEditFullPage})
        Me.mnuCorrectOCR.Name = "mnuCorrectOCR"
        Me.mnuCorrectOCR.Size = New System.Drawing.Size(185, 22)
        Me.mnuCorrectOCR.Text = "Correct &Recognition"
        '
        'mnuEditReplaceWord
        '
        Me.mnuEditReplaceWord.Name = "mnuEditReplaceWord"
        Me.mnuEditReplaceWord.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuEditReplaceWord.Size = New System.Drawing.Size(262, 22)
        Me.mnuEditReplaceWord.Text = "Change Underlying &Word..."
        '
        'mnuEditUnderlyingText
        '
        Me.mnuEditUnderlyingText.Name = "mnuEditUnderlyingText"
        Me.mnuEditUnderlyingText.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F10), System.Windows.Forms.Keys)
        Me.mnuEditUnderlyingText.Size = New System.Drawing.Size(262, 22)
        Me.mnuEditUnderlyingText.Text = "E&dit Underlying Text..."
        '
        'mnuEditFullPage
        '
        Me.mnuEditFullPage.Name = "mnuEditFullPage"
        Me.mnuEditFullPage.Size = New System.Drawing.Size(262, 22)
        Me.mnuEditFullPage.Text = "Fu&ll Page OCR Editor"
        Me.mnuEditFullPage.Visible = False
        '
        'mnuFind
        '
        Me.mnuFind.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearch, Me.mnuSearchObject, Me.mnuReplace, Me.mnuVLFindSeparator})
        Me.mnuFind.Name = "mnuFind"
        Me.mnuFind.Size = New System.Drawing.Size(185, 22)
        Me.mnuFind.Text = "&Find"
        '
        'mnuSearch
        '
        Me.mnuSearch.Image = My.Resources.Resources.Search
        Me.mnuSearch.Name = "mnuSearch"
        Me.mnuSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuSearch.Size = New System.Drawing.Size(191, 22)
        Me.mnuSearch.Text = "&Text"
        '
        'mnuSearchObject
        '
        Me.mnuSearchObject.Name = "mnuSearchObject"
        Me.mnuSearchObject.Size = New System.Drawing.Size(191, 22)
        Me.mnuSearchObject.Text = "&Object..."
        '
        'mnuReplace
        '
        Me.mnuReplace.Name = "mnuReplace"
        Me.mnuReplace.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuReplace.Size = New System.Drawing.Size(191, 22)
        Me.mnuReplace.Text = "&Replace Text..."
        '
        'mnuVLFindSeparator
        '
        Me.mnuVLFindSeparator.Name = "mnuVLFindSeparator"
        Me.mnuVLFindSeparator.Size = New System.Drawing.Size(188, 6)
        '
        'mnuHyperlink
        '
        Me.mnuHyperlink.Name = "mnuHyperlink"
        Me.mnuHyperlink.Size = New System.Drawing.Size(185, 22)
        Me.mnuHyperlink.Text = "Hyperlink"
        Me.mnuHyperlink.Visible = False
        '
        'mnuCreateHyperlink
        '
        Me.mnuCreateHyperlink.Name = "mnuCreateHyperlink"
        Me.mnuCreateHyperlink.Size = New System.Drawing.Size(185, 22)
        Me.mnuCreateHyperlink.Text = "Count TLS Slots"
        Me.mnuCreateHyperlink.Visible = False
        '
        'mnuScan
        '
        Me.mnuScan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScanNew, Me.mnuScanNewColor, Me.mnuScanCancelScanning, Me.mnuScanCancelScanningColor, Me.mnuScanReplacePage, Me.mnuScanInsertScan, Me.mnuPreviewCam, Me.mnuInsertTiff, Me.mnuEditDeletePage, Me.mnuEditCorrections, Me.mnuReRecognize, Me.mnuScanSeparator1, Me.mnuUseColor, Me.mnuDuplex, Me.mnuTwoPageMode, Me.mnuScanSeparator2, Me.mnuBatchMode, Me.mnuScannerSetup, Me.mnuScanSeparator3, Me.mnuImageFill, Me.mnuZoneEditor, Me.mnuHFEditor})
        Me.mnuScan.Name = "mnuScan"
        Me.mnuScan.Size = New System.Drawing.Size(44, 20)
        Me.mnuScan.Text = "&Scan"
        '
        'mnuScanNew
        '
        Me.mnuScanNew.Image = My.Resources.Resources.Scan1
        Me.mnuScanNew.Name = "mnuScanNew"
        Me.mnuScanNew.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuScanNew.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanNew.Text = "Start &New Scan"
        '
        'mnuScanNewColor
        '
        Me.mnuScanNewColor.Image = My.Resources.Resources.ScanColor
        Me.mnuScanNewColor.Name = "mnuScanNewColor"
        Me.mnuScanNewColor.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuScanNewColor.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanNewColor.Text = "Start &New Scan"
        '
        'mnuScanCancelScanning
        '
        Me.mnuScanCancelScanning.Image = My.Resources.Resources.ScanCancel
        Me.mnuScanCancelScanning.Name = "mnuScanCancelScanning"
        Me.mnuScanCancelScanning.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.mnuScanCancelScanning.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanCancelScanning.Text = "&Cancel Scanning"
        '
        'mnuScanCancelScanningColor
        '
        Me.mnuScanCancelScanningColor.Image = My.Resources.Resources.ScanCancelColor
        Me.mnuScanCancelScanningColor.Name = "mnuScanCancelScanningColor"
        Me.mnuScanCancelScanningColor.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.mnuScanCancelScanningColor.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanCancelScanningColor.Text = "&Cancel Scanning"
        '
        'mnuScanReplacePage
        '
        Me.mnuScanReplacePage.Name = "mnuScanReplacePage"
        Me.mnuScanReplacePage.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanReplacePage.Text = "&Rescan Page"
        '
        'mnuScanInsertScan
        '
        Me.mnuScanInsertScan.Name = "mnuScanInsertScan"
        Me.mnuScanInsertScan.Size = New System.Drawing.Size(231, 22)
        Me.mnuScanInsertScan.Text = "&Insert Page"
        '
        'mnuPreviewCam
        '
        Me.mnuPreviewCam.Name = "mnuPreviewCam"
        Me.mnuPreviewCam.Size = New System.Drawing.Size(231, 22)
        Me.mnuPreviewCam.Text = "Pre&view..."
        '
        'mnuInsertTiff
        '
        Me.mnuInsertTiff.Name = "mnuInsertTiff"
        Me.mnuInsertTiff.Size = New System.Drawing.Size(231, 22)
        Me.mnuInsertTiff.Text = "Insert Ima&ge..."
        '
        'mnuEditDeletePage
        '
        Me.mnuEditDeletePage.Name = "mnuEditDeletePage"
        Me.mnuEditDeletePage.Size = New System.Drawing.Size(231, 22)
        Me.mnuEditDeletePage.Text = "Delete &Page"
        '
        'mnuEditCorrections
        '
        Me.mnuEditCorrections.Name = "mnuEditCorrections"
        Me.mnuEditCorrections.Size = New System.Drawing.Size(231, 22)
        Me.mnuEditCorrections.Text = "&Corrections..."
        '
        'mnuReRecognize
        '
        Me.mnuReRecognize.Name = "mnuReRecognize"
        Me.mnuReRecognize.Size = New System.Drawing.Size(231, 22)
        Me.mnuReRecognize.Text = "Re-Recogni&ze Page"
        '
        'mnuScanSeparator1
        '
        Me.mnuScanSeparator1.Name = "mnuScanSeparator1"
        Me.mnuScanSeparator1.Size = New System.Drawing.Size(228, 6)
        '
        'mnuUseColor
        '
        Me.mnuUseColor.Image = My.Resources.Resources.UseColor
        Me.mnuUseColor.Name = "mnuUseColor"
        Me.mnuUseColor.Size = New System.Drawing.Size(231, 22)
        Me.mnuUseColor.Text = "Use Co&lor"
        '
        'mnuDuplex
        '
        Me.mnuDuplex.Name = "mnuDuplex"
        Me.mnuDuplex.Size = New System.Drawing.Size(231, 22)
        Me.mnuDuplex.Text = "&Double Sided"
        '
        'mnuTwoPageMode
        '
        Me.mnuTwoPageMode.Name = "mnuTwoPageMode"
        Me.mnuTwoPageMode.Size = New System.Drawing.Size(231, 22)
        Me.mnuTwoPageMode.Text = "T&wo Page Mode"
        '
        'mnuScanSeparator2
        '
        Me.mnuScanSeparator2.Name = "mnuScanSeparator2"
    End Sub
End Class
