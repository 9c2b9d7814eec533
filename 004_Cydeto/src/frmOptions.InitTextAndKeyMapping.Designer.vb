Partial Class frmOptions
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
		Me.chkMagImage.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkMagImage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkMagImage.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkMagImage.Location = New System.Drawing.Point(288, 40)
		Me.chkMagImage.Name = "chkMagImage"
		Me.chkMagImage.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkMagImage.Size = New System.Drawing.Size(225, 19)
		Me.chkMagImage.TabIndex = 136
		Me.chkMagImage.Text = "Show Image in Image Files"
		Me.chkMagImage.UseVisualStyleBackColor = True
		Me.comboMagFont.BackColor = System.Drawing.SystemColors.Window
		Me.comboMagFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboMagFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboMagFont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboMagFont.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboMagFont.Location = New System.Drawing.Point(32, 136)
		Me.comboMagFont.Name = "comboMagFont"
		Me.comboMagFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboMagFont.Size = New System.Drawing.Size(217, 22)
		Me.comboMagFont.TabIndex = 134
		Me.TestPic1.BackColor = System.Drawing.SystemColors.Control
		Me.TestPic1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me.TestPic1.Cursor = System.Windows.Forms.Cursors.Default
		Me.TestPic1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.TestPic1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.TestPic1.Location = New System.Drawing.Point(8, 320)
		Me.TestPic1.Name = "TestPic1"
		Me.TestPic1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.TestPic1.Size = New System.Drawing.Size(41, 33)
		Me.TestPic1.TabIndex = 139
		Me.TestPic1.TabStop = False
		Me.TestPic1.Visible = False
		Me.txtMagPreview.Font = New System.Drawing.Font("Arial", 36.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtMagPreview.Location = New System.Drawing.Point(280, 104)
		Me.txtMagPreview.Name = "txtMagPreview"
		Me.txtMagPreview.Size = New System.Drawing.Size(225, 81)
		Me.txtMagPreview.TabIndex = 138
		Me.txtMagPreview.TabStop = False
		Me.txtMagPreview.Text = "Magnify"
		Me.Label20.BackColor = System.Drawing.SystemColors.Control
		Me.Label20.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label20.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label20.Location = New System.Drawing.Point(280, 80)
		Me.Label20.Name = "Label20"
		Me.Label20.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label20.Size = New System.Drawing.Size(241, 17)
		Me.Label20.TabIndex = 137
		Me.Label20.Text = "Sample Magnifier"
		Me.Line26.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line26.Location = New System.Drawing.Point(280, 97)
		Me.Line26.Name = "Line26"
		Me.Line26.Size = New System.Drawing.Size(225, 1)
		Me.Line26.TabIndex = 140
		Me.Label19.BackColor = System.Drawing.SystemColors.Control
		Me.Label19.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label19.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label19.Location = New System.Drawing.Point(280, 16)
		Me.Label19.Name = "Label19"
		Me.Label19.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label19.Size = New System.Drawing.Size(241, 17)
		Me.Label19.TabIndex = 135
		Me.Label19.Text = "Extras"
		Me.Line25.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line25.Location = New System.Drawing.Point(280, 33)
		Me.Line25.Name = "Line25"
		Me.Line25.Size = New System.Drawing.Size(225, 1)
		Me.Line25.TabIndex = 141
		Me.Label18.BackColor = System.Drawing.SystemColors.Control
		Me.Label18.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label18.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label18.Location = New System.Drawing.Point(24, 112)
		Me.Label18.Name = "Label18"
		Me.Label18.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label18.Size = New System.Drawing.Size(241, 17)
		Me.Label18.TabIndex = 133
		Me.Label18.Text = "Font"
		Me.Line24.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line24.Location = New System.Drawing.Point(24, 129)
		Me.Line24.Name = "Line24"
		Me.Line24.Size = New System.Drawing.Size(225, 1)
		Me.Line24.TabIndex = 142
		Me.lblMagBackColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblMagBackColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMagBackColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMagBackColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMagBackColor.Location = New System.Drawing.Point(32, 76)
		Me.lblMagBackColor.Name = "lblMagBackColor"
		Me.lblMagBackColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMagBackColor.Size = New System.Drawing.Size(100, 22)
		Me.lblMagBackColor.TabIndex = 131
		Me.lblMagBackColor.Text = "Background:"
		Me.lblMagTextColor.BackColor = System.Drawing.SystemColors.Control
		Me.lblMagTextColor.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblMagTextColor.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblMagTextColor.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblMagTextColor.Location = New System.Drawing.Point(32, 44)
		Me.lblMagTextColor.Name = "lblMagTextColor"
		Me.lblMagTextColor.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblMagTextColor.Size = New System.Drawing.Size(81, 17)
		Me.lblMagTextColor.TabIndex = 129
		Me.lblMagTextColor.Text = "Text:"
		Me.Label17.BackColor = System.Drawing.SystemColors.Control
		Me.Label17.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label17.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label17.Location = New System.Drawing.Point(24, 16)
		Me.Label17.Name = "Label17"
		Me.Label17.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label17.Size = New System.Drawing.Size(241, 17)
		Me.Label17.TabIndex = 128
		Me.Label17.Text = "Colors"
		Me.Line23.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line23.Location = New System.Drawing.Point(24, 33)
		Me.Line23.Name = "Line23"
		Me.Line23.Size = New System.Drawing.Size(225, 1)
		Me.Line23.TabIndex = 143
		Me.tvCategories.BorderStyle = System.Windows.Forms.BorderStyle.None
		Me.tvCategories.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.tvCategories.HideSelection = False
		Me.tvCategories.ItemHeight = 40
		Me.tvCategories.Location = New System.Drawing.Point(8, 8)
		Me.tvCategories.Name = "tvCategories"
		Me.tvCategories.ShowLines = False
		Me.tvCategories.ShowPlusMinus = False
		Me.tvCategories.ShowRootLines = False
		Me.tvCategories.Size = New System.Drawing.Size(145, 441)
		Me.tvCategories.TabIndex = 0
		Me.CategoryImages.ImageStream = CType(resources.GetObject("CategoryImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.CategoryImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
		Me.CategoryImages.Images.SetKeyName(0, "spellcheck")
		Me.CategoryImages.Images.SetKeyName(1, "wordprediction")
		Me.CategoryImages.Images.SetKeyName(2, "text")
		Me.CategoryImages.Images.SetKeyName(3, "highlighters")
		Me.CategoryImages.Images.SetKeyName(4, "general")
		Me.CategoryImages.Images.SetKeyName(5, "image")
		Me.CategoryImages.Images.SetKeyName(6, "magnifier")
		Me.CategoryImages.Images.SetKeyName(7, "reading")
		Me.CategoryImages.Images.SetKeyName(8, "scanning")
		Me.CategoryImages.Images.SetKeyName(9, "writingtools")
		Me.CategoryImages.Images.SetKeyName(10, "languagetagging")
		Me.CategoryImages.Images.SetKeyName(11, "keymapping")
		Me.fraText.BackColor = System.Drawing.SystemColors.Control
		Me.fraText.Controls.Add(Me.icTextColor)
		Me.fraText.Controls.Add(Me.icSectHighlight)
		Me.fraText.Controls.Add(Me.icWordHighlight)
		Me.fraText.Controls.Add(Me.icBackColor)
		Me.fraText.Controls.Add(Me.txtAutoBackupTextInterval)
		Me.fraText.Controls.Add(Me.chkAutoBackupText)
		Me.fraText.Controls.Add(Me.chkUnderline)
		Me.fraText.Controls.Add(Me.cmdFontsDefault)
		Me.fraText.Controls.Add(Me.comboFont)
		Me.fraText.Controls.Add(Me.chkItalic)
		Me.fraText.Controls.Add(Me.chkBold)
		Me.fraText.Controls.Add(Me.comboFontSize)
		Me.fraText.Controls.Add(Me.cmdInverseColors)
		Me.fraText.Controls.Add(Me.cmdMask1Colors)
		Me.fraText.Controls.Add(Me.cmdMask2Colors)
		Me.fraText.Controls.Add(Me.cmdDefaultColors)
		Me.fraText.Controls.Add(Me.comboTextHighlight)
		Me.fraText.Controls.Add(Me.spnWordSpacing)
		Me.fraText.Controls.Add(Me.ATXPreviewColors)
		Me.fraText.Controls.Add(Me.lblAutoBackupTextInterval2)
		Me.fraText.Controls.Add(Me.lblAutoBackupTextInterval1)
		Me.fraText.Controls.Add(Me.Line19)
		Me.fraText.Controls.Add(Me.Label13)
		Me.fraText.Controls.Add(Me.Line18)
		Me.fraText.Controls.Add(Me.Label12)
		Me.fraText.Controls.Add(Me.Line17)
		Me.fraText.Controls.Add(Me.Label11)
		Me.fraText.Controls.Add(Me.lblPoint)
		Me.fraText.Controls.Add(Me.Line16)
		Me.fraText.Controls.Add(Me.Label10)
		Me.fraText.Controls.Add(Me.Line15)
		Me.fraText.Controls.Add(Me.Label9)
		Me.fraText.Controls.Add(Me.lblUnit)
		Me.fraText.Controls.Add(Me.lblTextHighlightMode)
		Me.fraText.Controls.Add(Me.lblText)
		Me.fraText.Controls.Add(Me.lblBkgrnd)
		Me.fraText.Controls.Add(Me.lblWord)
		Me.fraText.Controls.Add(Me.lblWordSpacing)
		Me.fraText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraText.Location = New System.Drawing.Point(55, 44)
		Me.fraText.Name = "fraText"
		Me.fraText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraText.Size = New System.Drawing.Size(531, 361)
		Me.fraText.TabIndex = 65
		Me.fraText.Text = "Text Options"
		Me.icTextColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.icTextColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.icTextColor.FormattingEnabled = True
		Me.icTextColor.ImageList = Me.ColorImages
		Me.icTextColor.ItemHeight = 22
		Me.icTextColor.Location = New System.Drawing.Point(122, 37)
		Me.icTextColor.Name = "icTextColor"
		Me.icTextColor.Size = New System.Drawing.Size(130, 28)
		Me.icTextColor.TabIndex = 68
		Me.icSectHighlight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.icSectHighlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.icSectHighlight.FormattingEnabled = True
		Me.icSectHighlight.ImageList = Me.ColorImages
		Me.icSectHighlight.ItemHeight = 22
		Me.icSectHighlight.Location = New System.Drawing.Point(122, 138)
		Me.icSectHighlight.Name = "icSectHighlight"
		Me.icSectHighlight.Size = New System.Drawing.Size(130, 28)
		Me.icSectHighlight.TabIndex = 74
		Me.icWordHighlight.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.icWordHighlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.icWordHighlight.FormattingEnabled = True
		Me.icWordHighlight.ImageList = Me.ColorImages
		Me.icWordHighlight.ItemHeight = 22
		Me.icWordHighlight.Location = New System.Drawing.Point(122, 105)
		Me.icWordHighlight.Name = "icWordHighlight"
		Me.icWordHighlight.Size = New System.Drawing.Size(130, 28)
		Me.icWordHighlight.TabIndex = 72
		Me.icBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
		Me.icBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.icBackColor.FormattingEnabled = True
		Me.icBackColor.ImageList = Me.ColorImages
		Me.icBackColor.ItemHeight = 22
		Me.icBackColor.Location = New System.Drawing.Point(122, 69)
		Me.icBackColor.Name = "icBackColor"
		Me.icBackColor.Size = New System.Drawing.Size(130, 28)
		Me.icBackColor.TabIndex = 70
		Me.txtAutoBackupTextInterval.AcceptsReturn = True
		Me.txtAutoBackupTextInterval.BackColor = System.Drawing.SystemColors.Window
		Me.txtAutoBackupTextInterval.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtAutoBackupTextInterval.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtAutoBackupTextInterval.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtAutoBackupTextInterval.Location = New System.Drawing.Point(360, 184)
		Me.txtAutoBackupTextInterval.MaxLength = 2
		Me.txtAutoBackupTextInterval.Name = "txtAutoBackupTextInterval"
		Me.txtAutoBackupTextInterval.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtAutoBackupTextInterval.Size = New System.Drawing.Size(33, 20)
		Me.txtAutoBackupTextInterval.TabIndex = 96
		Me.chkAutoBackupText.BackColor = System.Drawing.SystemColors.Control
		Me.chkAutoBackupText.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkAutoBackupText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkAutoBackupText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkAutoBackupText.Location = New System.Drawing.Point(288, 168)
		Me.chkAutoBackupText.Name = "chkAutoBackupText"
		Me.chkAutoBackupText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkAutoBackupText.Size = New System.Drawing.Size(209, 17)
		Me.chkAutoBackupText.TabIndex = 94
		Me.chkAutoBackupText.Text = "Auto-Backup Open Text Files"
		Me.chkAutoBackupText.UseVisualStyleBackColor = True
		Me.chkUnderline.BackColor = System.Drawing.SystemColors.Control
		Me.chkUnderline.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkUnderline.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkUnderline.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkUnderline.Location = New System.Drawing.Point(160, 296)
		Me.chkUnderline.Name = "chkUnderline"
		Me.chkUnderline.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkUnderline.Size = New System.Drawing.Size(89, 19)
		Me.chkUnderline.TabIndex = 83
		Me.chkUnderline.Text = "Underline"
		Me.chkUnderline.UseVisualStyleBackColor = True
		Me.comboFont.BackColor = System.Drawing.SystemColors.Window
		Me.comboFont.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboFont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboFont.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboFont.Location = New System.Drawing.Point(32, 232)
		Me.comboFont.Name = "comboFont"
		Me.comboFont.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboFont.Size = New System.Drawing.Size(217, 22)
		Me.comboFont.TabIndex = 78
		Me.chkItalic.BackColor = System.Drawing.SystemColors.Control
		Me.chkItalic.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkItalic.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkItalic.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkItalic.Location = New System.Drawing.Point(96, 296)
		Me.chkItalic.Name = "chkItalic"
		Me.chkItalic.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkItalic.Size = New System.Drawing.Size(60, 19)
		Me.chkItalic.TabIndex = 82
		Me.chkItalic.Text = "Italic"
		Me.chkItalic.UseVisualStyleBackColor = True
		Me.chkBold.BackColor = System.Drawing.SystemColors.Control
		Me.chkBold.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkBold.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkBold.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkBold.Location = New System.Drawing.Point(32, 296)
		Me.chkBold.Name = "chkBold"
		Me.chkBold.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkBold.Size = New System.Drawing.Size(57, 19)
		Me.chkBold.TabIndex = 81
		Me.chkBold.Text = "Bold"
		Me.chkBold.UseVisualStyleBackColor = True
		Me.comboFontSize.BackColor = System.Drawing.SystemColors.Window
		Me.comboFontSize.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboFontSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboFontSize.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboFontSize.Location = New System.Drawing.Point(32, 264)
		Me.comboFontSize.Name = "comboFontSize"
		Me.comboFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboFontSize.Size = New System.Drawing.Size(57, 22)
		Me.comboFontSize.TabIndex = 79
		Me.comboTextHighlight.BackColor = System.Drawing.SystemColors.Window
		Me.comboTextHighlight.Cursor = System.Windows.Forms.Cursors.Default
		Me.comboTextHighlight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTextHighlight.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.comboTextHighlight.ForeColor = System.Drawing.SystemColors.WindowText
		Me.comboTextHighlight.Location = New System.Drawing.Point(336, 40)
		Me.comboTextHighlight.Name = "comboTextHighlight"
		Me.comboTextHighlight.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.comboTextHighlight.Size = New System.Drawing.Size(169, 22)
		Me.comboTextHighlight.TabIndex = 87
		Me.spnWordSpacing.Location = New System.Drawing.Point(384, 133)
		Me.spnWordSpacing.Minimum = New Decimal(New Integer() {5, 0, 0, -2147483648})
		Me.spnWordSpacing.Name = "spnWordSpacing"
		Me.spnWordSpacing.Size = New System.Drawing.Size(54, 20)
		Me.spnWordSpacing.TabIndex = 93
		Me.ATXPreviewColors.Location = New System.Drawing.Point(280, 240)
		Me.ATXPreviewColors.Name = "ATXPreviewColors"
		Me.ATXPreviewColors.OcxState = CType(resources.GetObject("ATXPreviewColors.OcxState"), System.Windows.Forms.AxHost.State)
		Me.ATXPreviewColors.Size = New System.Drawing.Size(489, 326)
		Me.ATXPreviewColors.TabIndex = 99
		Me.lblAutoBackupTextInterval2.BackColor = System.Drawing.SystemColors.Control
		Me.lblAutoBackupTextInterval2.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAutoBackupTextInterval2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAutoBackupTextInterval2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAutoBackupTextInterval2.Location = New System.Drawing.Point(408, 188)
		Me.lblAutoBackupTextInterval2.Name = "lblAutoBackupTextInterval2"
		Me.lblAutoBackupTextInterval2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAutoBackupTextInterval2.Size = New System.Drawing.Size(49, 17)
		Me.lblAutoBackupTextInterval2.TabIndex = 97
		Me.lblAutoBackupTextInterval2.Text = "Minutes"
		Me.lblAutoBackupTextInterval1.BackColor = System.Drawing.SystemColors.Control
		Me.lblAutoBackupTextInterval1.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblAutoBackupTextInterval1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblAutoBackupTextInterval1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblAutoBackupTextInterval1.Location = New System.Drawing.Point(312, 188)
		Me.lblAutoBackupTextInterval1.Name = "lblAutoBackupTextInterval1"
		Me.lblAutoBackupTextInterval1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblAutoBackupTextInterval1.Size = New System.Drawing.Size(41, 17)
		Me.lblAutoBackupTextInterval1.TabIndex = 95
		Me.lblAutoBackupTextInterval1.Text = "Every"
		Me.Line19.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line19.Location = New System.Drawing.Point(280, 233)
		Me.Line19.Name = "Line19"
		Me.Line19.Size = New System.Drawing.Size(225, 1)
		Me.Line19.TabIndex = 100
		Me.Label13.BackColor = System.Drawing.SystemColors.Control
		Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label13.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label13.Location = New System.Drawing.Point(280, 216)
		Me.Label13.Name = "Label13"
		Me.Label13.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label13.Size = New System.Drawing.Size(241, 17)
		Me.Label13.TabIndex = 98
		Me.Label13.Text = "Sample Text"
		Me.Line18.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line18.Location = New System.Drawing.Point(280, 129)
		Me.Line18.Name = "Line18"
		Me.Line18.Size = New System.Drawing.Size(225, 1)
		Me.Line18.TabIndex = 101
		Me.Label12.BackColor = System.Drawing.SystemColors.Control
		Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label12.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label12.Location = New System.Drawing.Point(280, 112)
		Me.Label12.Name = "Label12"
		Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label12.Size = New System.Drawing.Size(241, 17)
		Me.Label12.TabIndex = 90
		Me.Label12.Text = "Extras"
		Me.Line17.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line17.Location = New System.Drawing.Point(280, 33)
		Me.Line17.Name = "Line17"
		Me.Line17.Size = New System.Drawing.Size(225, 1)
		Me.Line17.TabIndex = 102
		Me.Label11.BackColor = System.Drawing.SystemColors.Control
		Me.Label11.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label11.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label11.Location = New System.Drawing.Point(280, 16)
		Me.Label11.Name = "Label11"
		Me.Label11.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label11.Size = New System.Drawing.Size(241, 17)
		Me.Label11.TabIndex = 85
		Me.Label11.Text = "Highlighting"
		Me.lblPoint.BackColor = System.Drawing.SystemColors.Control
		Me.lblPoint.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblPoint.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblPoint.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblPoint.Location = New System.Drawing.Point(92, 268)
		Me.lblPoint.Name = "lblPoint"
		Me.lblPoint.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblPoint.Size = New System.Drawing.Size(25, 17)
		Me.lblPoint.TabIndex = 80
		Me.lblPoint.Text = "pt."
		Me.Line16.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line16.Location = New System.Drawing.Point(24, 225)
		Me.Line16.Name = "Line16"
		Me.Line16.Size = New System.Drawing.Size(225, 1)
		Me.Line16.TabIndex = 103
		Me.Label10.BackColor = System.Drawing.SystemColors.Control
		Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label10.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label10.Location = New System.Drawing.Point(24, 208)
		Me.Label10.Name = "Label10"
		Me.Label10.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label10.Size = New System.Drawing.Size(241, 17)
		Me.Label10.TabIndex = 77
		Me.Label10.Text = "Font"
		Me.Line15.BackColor = System.Drawing.SystemColors.WindowText
		Me.Line15.Location = New System.Drawing.Point(24, 33)
		Me.Line15.Name = "Line15"
		Me.Line15.Size = New System.Drawing.Size(225, 1)
		Me.Line15.TabIndex = 104
		Me.Label9.BackColor = System.Drawing.SystemColors.Control
		Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label9.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label9.Location = New System.Drawing.Point(24, 16)
		Me.Label9.Name = "Label9"
		Me.Label9.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label9.Size = New System.Drawing.Size(241, 17)
		Me.Label9.TabIndex = 66
		Me.Label9.Text = "Colors"
		Me.lblUnit.BackColor = System.Drawing.Color.Transparent
		Me.lblUnit.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblUnit.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblUnit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblUnit.Location = New System.Drawing.Point(32, 141)
		Me.lblUnit.Name = "lblUnit"
		Me.lblUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblUnit.Size = New System.Drawing.Size(81, 21)
		Me.lblUnit.TabIndex = 73
		Me.lblUnit.Text = "Unit:"
		Me.lblTextHighlightMode.BackColor = System.Drawing.SystemColors.Control
		Me.lblTextHighlightMode.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTextHighlightMode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblTextHighlightMode.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTextHighlightMode.Location = New System.Drawing.Point(288, 44)
		Me.lblTextHighlightMode.Name = "lblTextHighlightMode"
		Me.lblTextHighlightMode.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTextHighlightMode.Size = New System.Drawing.Size(41, 17)
		Me.lblTextHighlightMode.TabIndex = 86
		Me.lblTextHighlightMode.Text = "Mode:"
		Me.lblText.BackColor = System.Drawing.Color.Transparent
		Me.lblText.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblText.Location = New System.Drawing.Point(32, 45)
		Me.lblText.Name = "lblText"
		Me.lblText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblText.Size = New System.Drawing.Size(81, 21)
		Me.lblText.TabIndex = 67
		Me.lblText.Text = "Text:"
		Me.lblBkgrnd.BackColor = System.Drawing.Color.Transparent
		Me.lblBkgrnd.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblBkgrnd.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblBkgrnd.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblBkgrnd.Location = New System.Drawing.Point(32, 77)
		Me.lblBkgrnd.Name = "lblBkgrnd"
		Me.lblBkgrnd.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblBkgrnd.Size = New System.Drawing.Size(92, 25)
		Me.lblBkgrnd.TabIndex = 69
		Me.lblBkgrnd.Text = "Background:"
		Me.lblWord.BackColor = System.Drawing.Color.Transparent
		Me.lblWord.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWord.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWord.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWord.Location = New System.Drawing.Point(32, 109)
		Me.lblWord.Name = "lblWord"
		Me.lblWord.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWord.Size = New System.Drawing.Size(81, 21)
		Me.lblWord.TabIndex = 71
		Me.lblWord.Text = "Word:"
		Me.lblWordSpacing.BackColor = System.Drawing.SystemColors.Control
		Me.lblWordSpacing.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblWordSpacing.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblWordSpacing.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblWordSpacing.Location = New System.Drawing.Point(288, 136)
		Me.lblWordSpacing.Name = "lblWordSpacing"
		Me.lblWordSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblWordSpacing.Size = New System.Drawing.Size(97, 17)
		Me.lblWordSpacing.TabIndex = 91
		Me.lblWordSpacing.Text = "Word Spacing:"
		Me.fraKeyMapping.BackColor = System.Drawing.SystemColors.Control
		Me.fraKeyMapping.Controls.Add(Me._keyMappingFunctionNameNonConfigurableHelpLabel)
		Me.fraKeyMapping.Controls.Add(Me._keyMappingFunctionsMappedToSelectedKeyListBox)
		Me.fraKeyMapping.Controls.Add(Me._keyMappingSelectKeyLabel)
		Me.fraKeyMapping.Controls.Add(Me.Separator3)
		Me.fraKeyMapping.Controls.Add(Me._keyMappingSelectKeyComboBox)
		Me.fraKeyMapping.Controls.Add(Me._keyMappingFunctionNameHelpTextLabel)
		Me.fraKeyMapping.Controls.Add(Me._resetAllKeyMappingButton)
		Me.fraKeyMapping.Controls.Add(Me._mappedKeyDataPanel)
		Me.fraKeyMapping.Controls.Add(Me._keyMappingFunctionSelectionComboBox)
		Me.fraKeyMapping.Controls.Add(Me._selectFunctionLabel)
		Me.fraKeyMapping.Controls.Add(Me.Separator1)
		Me.fraKeyMapping.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraKeyMapping.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraKeyMapping.Location = New System.Drawing.Point(146, 24)
		Me.fraKeyMapping.Name = "fraKeyMapping"
		Me.fraKeyMapping.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraKeyMapping.Size = New System.Drawing.Size(570, 405)
		Me.fraKeyMapping.TabIndex = 1
		Me.fraKeyMapping.Text = "Key Mapping"
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.AutoSize = True
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.Location = New System.Drawing.Point(15, 373)
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.Name = "_keyMappingFunctionNameNonConfigurableHelpLabel"
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.Size = New System.Drawing.Size(242, 14)
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.TabIndex = 9
		Me._keyMappingFunctionNameNonConfigurableHelpLabel.Text = "Functions followed by a  '#' are not configurable."
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.FormattingEnabled = True
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.ItemHeight = 14
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.Location = New System.Drawing.Point(15, 83)
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.Name = "_keyMappingFunctionsMappedToSelectedKeyListBox"
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.Size = New System.Drawing.Size(226, 256)
		Me._keyMappingFunctionsMappedToSelectedKeyListBox.TabIndex = 1
		Me._keyMappingSelectKeyLabel.AutoSize = True
		Me._keyMappingSelectKeyLabel.Location = New System.Drawing.Point(12, 24)
		Me._keyMappingSelectKeyLabel.Name = "_keyMappingSelectKeyLabel"
		Me._keyMappingSelectKeyLabel.Size = New System.Drawing.Size(194, 14)
		Me._keyMappingSelectKeyLabel.TabIndex = 7
		Me._keyMappingSelectKeyLabel.Text = "Select a key to view mapped functions"
		Me.Separator3.Location = New System.Drawing.Point(15, 37)
		Me.Separator3.Name = "Separator3"
		Me.Separator3.SeparatorDirection = ModernControls.Separator.Direction.Horizontal
		Me.Separator3.Size = New System.Drawing.Size(226, 13)
		Me.Separator3.TabIndex = 8
		Me.Separator3.TabStop = False
		Me.Separator3.Text = "Separator3"
		Me._keyMappingSelectKeyComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._keyMappingSelectKeyComboBox.FormattingEnabled = True
		Me._keyMappingSelectKeyComboBox.Location = New System.Drawing.Point(15, 55)
		Me._keyMappingSelectKeyComboBox.MaxDropDownItems = 12
		Me._keyMappingSelectKeyComboBox.Name = "_keyMappingSelectKeyComboBox"
		Me._keyMappingSelectKeyComboBox.Size = New System.Drawing.Size(116, 22)
		Me._keyMappingSelectKeyComboBox.TabIndex = 0
		Me._keyMappingFunctionNameHelpTextLabel.AutoSize = True
		Me._keyMappingFunctionNameHelpTextLabel.Location = New System.Drawing.Point(15, 356)
		Me._keyMappingFunctionNameHelpTextLabel.Name = "_keyMappingFunctionNameHelpTextLabel"
		Me._keyMappingFunctionNameHelpTextLabel.Size = New System.Drawing.Size(301, 14)
		Me._keyMappingFunctionNameHelpTextLabel.TabIndex = 5
		Me._keyMappingFunctionNameHelpTextLabel.Text = "Functions followed by a '*' have customized hot key settings."
		Me._resetAllKeyMappingButton.Location = New System.Drawing.Point(439, 355)
		Me._resetAllKeyMappingButton.Name = "_resetAllKeyMappingButton"
		Me._resetAllKeyMappingButton.Size = New System.Drawing.Size(111, 23)
		Me._resetAllKeyMappingButton.TabIndex = 3
		Me._resetAllKeyMappingButton.Text = "Reset All To Default"
		Me._resetAllKeyMappingButton.UseVisualStyleBackColor = True
		Me._mappedKeyDataPanel.Controls.Add(Me._useDefaultKeyMappingButton)
		Me._mappedKeyDataPanel.Controls.Add(Me._keyMappingMappedKeyLabel)
		Me._mappedKeyDataPanel.Controls.Add(Me._updateKeyMappingButton)
		Me._mappedKeyDataPanel.Controls.Add(Me._useShiftCheckBox)
		Me._mappedKeyDataPanel.Controls.Add(Me._clearKeyMappingButton)
		Me._mappedKeyDataPanel.Controls.Add(Me._useAltCheckBox)
		Me._mappedKeyDataPanel.Controls.Add(Me._keyMappingMappedKeySelectionComboBox)
		Me._mappedKeyDataPanel.Controls.Add(Me._useCtrlCheckBox)
		Me._mappedKeyDataPanel.Controls.Add(Me.Separator2)
		Me._mappedKeyDataPanel.Location = New System.Drawing.Point(246, 83)
		Me._mappedKeyDataPanel.Name = "_mappedKeyDataPanel"
		Me._mappedKeyDataPanel.Size = New System.Drawing.Size(306, 118)
		Me._mappedKeyDataPanel.TabIndex = 2
		Me._useDefaultKeyMappingButton.Location = New System.Drawing.Point(240, 92)
		Me._useDefaultKeyMappingButton.Name = "_useDefaultKeyMappingButton"
		Me._useDefaultKeyMappingButton.Size = New System.Drawing.Size(60, 23)
		Me._useDefaultKeyMappingButton.TabIndex = 6
		Me._useDefaultKeyMappingButton.Text = "Default"
		Me._useDefaultKeyMappingButton.UseVisualStyleBackColor = True
		Me._keyMappingMappedKeyLabel.AutoSize = True
		Me._keyMappingMappedKeyLabel.Location = New System.Drawing.Point(6, 11)
		Me._keyMappingMappedKeyLabel.Name = "_keyMappingMappedKeyLabel"
		Me._keyMappingMappedKeyLabel.Size = New System.Drawing.Size(67, 14)
		Me._keyMappingMappedKeyLabel.TabIndex = 0
		Me._keyMappingMappedKeyLabel.Text = "Mapped Key"
		Me._updateKeyMappingButton.Location = New System.Drawing.Point(240, 42)
		Me._updateKeyMappingButton.Name = "_updateKeyMappingButton"
		Me._updateKeyMappingButton.Size = New System.Drawing.Size(60, 23)
		Me._updateKeyMappingButton.TabIndex = 4
		Me._updateKeyMappingButton.Text = "Update"
		Me._updateKeyMappingButton.UseVisualStyleBackColor = True
		Me._useShiftCheckBox.AutoSize = True
		Me._useShiftCheckBox.Location = New System.Drawing.Point(99, 45)
		Me._useShiftCheckBox.Name = "_useShiftCheckBox"
		Me._useShiftCheckBox.Size = New System.Drawing.Size(48, 18)
		Me._useShiftCheckBox.TabIndex = 2
		Me._useShiftCheckBox.Text = "Shift"
		Me._useShiftCheckBox.UseVisualStyleBackColor = True
		Me._clearKeyMappingButton.Location = New System.Drawing.Point(240, 68)
		Me._clearKeyMappingButton.Name = "_clearKeyMappingButton"
		Me._clearKeyMappingButton.Size = New System.Drawing.Size(60, 23)
		Me._clearKeyMappingButton.TabIndex = 5
		Me._clearKeyMappingButton.Text = "Clear"
		Me._clearKeyMappingButton.UseVisualStyleBackColor = True
		Me._useAltCheckBox.AutoSize = True
		Me._useAltCheckBox.Location = New System.Drawing.Point(57, 45)
		Me._useAltCheckBox.Name = "_useAltCheckBox"
		Me._useAltCheckBox.Size = New System.Drawing.Size(39, 18)
		Me._useAltCheckBox.TabIndex = 1
		Me._useAltCheckBox.Text = "Alt"
		Me._useAltCheckBox.UseVisualStyleBackColor = True
		Me._keyMappingMappedKeySelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._keyMappingMappedKeySelectionComboBox.FormattingEnabled = True
		Me._keyMappingMappedKeySelectionComboBox.Location = New System.Drawing.Point(150, 42)
		Me._keyMappingMappedKeySelectionComboBox.Name = "_keyMappingMappedKeySelectionComboBox"
		Me._keyMappingMappedKeySelectionComboBox.Size = New System.Drawing.Size(81, 22)
		Me._keyMappingMappedKeySelectionComboBox.TabIndex = 3
		Me._useCtrlCheckBox.AutoSize = True
		Me._useCtrlCheckBox.Location = New System.Drawing.Point(12, 45)
		Me._useCtrlCheckBox.Name = "_useCtrlCheckBox"
		Me._useCtrlCheckBox.Size = New System.Drawing.Size(42, 18)
		Me._useCtrlCheckBox.TabIndex = 0
		Me._useCtrlCheckBox.Text = "Ctrl"
		Me._useCtrlCheckBox.UseVisualStyleBackColor = True
		Me.Separator2.Location = New System.Drawing.Point(9, 22)
		Me.Separator2.Name = "Separator2"
		Me.Separator2.SeparatorDirection = ModernControls.Separator.Direction.Horizontal
		Me.Separator2.Size = New System.Drawing.Size(291, 17)
		Me.Separator2.TabIndex = 8
		Me.Separator2.TabStop = False
		Me.Separator2.Text = "Separator2"
		Me._keyMappingFunctionSelectionComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me._keyMappingFunctionSelectionComboBox.FormattingEnabled = True
		Me._keyMappingFunctionSelectionComboBox.Location = New System.Drawing.Point(248, 55)
		Me._keyMappingFunctionSelectionComboBox.MaxDropDownItems = 12
		Me._keyMappingFunctionSelectionComboBox.Name = "_keyMappingFunctionSelectionComboBox"
		Me._keyMappingFunctionSelectionComboBox.Size = New System.Drawing.Size(273, 22)
		Me._keyMappingFunctionSelectionComboBox.TabIndex = 2
		Me._selectFunctionLabel.AutoSize = True
		Me._selectFunctionLabel.Location = New System.Drawing.Point(248, 24)
		Me._selectFunctionLabel.Name = "_selectFunctionLabel"
		Me._selectFunctionLabel.Size = New System.Drawing.Size(224, 14)
		Me._selectFunctionLabel.TabIndex = 0
		Me._selectFunctionLabel.Text = "Select a function to map to a key combination"
		Me.Separator1.Location = New System.Drawing.Point(248, 37)
		Me.Separator1.Name = "Separator1"
		Me.Separator1.SeparatorDirection = ModernControls.Separator.Direction.Horizontal
		Me.Separator1.Size = New System.Drawing.Size(273, 13)
		Me.Separator1.TabIndex = 4
		Me.Separator1.TabStop = False
		Me.Separator1.Text = "Separator1"
		Me.fraReading.BackColor = System.Drawing.SystemColors.Control
		Me.fraReading.Controls.Add(Me._optBrowser_2)
		Me.fraReading.Controls.Add(Me._edgeRtwInstallLinkLabel)
		Me.fraReading.Controls.Add(Me._speakerSpeedKSliderControl)
		Me.fraReading.Controls.Add(Me.chkSkipHF)
		Me.fraReading.Controls.Add(Me._optBrowser_1)
		Me.fraReading.Controls.Add(Me._optBrowser_0)
		Me.fraReading.Controls.Add(Me.chkReadAltText)
		Me.fraReading.Controls.Add(Me._chromeRtwInstallLinkLabel)
		Me.fraReading.Controls.Add(Me._firefoxRtwInstallLinkLabel)
		Me.fraReading.Controls.Add(Me.chkReadDoubleClick)
		Me.fraReading.Controls.Add(Me.chkReadVoiceNotes)
		Me.fraReading.Controls.Add(Me.chkPauseAtEmptyNotes)
		Me.fraReading.Controls.Add(Me.chkReadNoteWhenOpened)
		Me.fraReading.Controls.Add(Me.chkPauseAtBookmarks)
		Me.fraReading.Controls.Add(Me.chkHighlightSpokenWord)
		Me.fraReading.Controls.Add(Me.comboScrollBy)
		Me.fraReading.Controls.Add(Me.chkImageScrolling)
		Me.fraReading.Controls.Add(Me.chkSilentWhenMinimized)
		Me.fraReading.Controls.Add(Me.txtWPM)
		Me.fraReading.Controls.Add(Me.cmdDefaultSpeakerSpeed)
		Me.fraReading.Controls.Add(Me.ComboReadingLanguage)
		Me.fraReading.Controls.Add(Me.comboSpeaker)
		Me.fraReading.Controls.Add(Me.txtTestSpeech)
		Me.fraReading.Controls.Add(Me.cmdTestSpeech)
		Me.fraReading.Controls.Add(Me.Line34)
		Me.fraReading.Controls.Add(Me.Label29)
		Me.fraReading.Controls.Add(Me.lblAutoScrollBy)
		Me.fraReading.Controls.Add(Me.Line14)
		Me.fraReading.Controls.Add(Me.Label8)
		Me.fraReading.Controls.Add(Me.Line13)
		Me.fraReading.Controls.Add(Me.Label7)
		Me.fraReading.Controls.Add(Me.Line12)
		Me.fraReading.Controls.Add(Me.Label6)
		Me.fraReading.Controls.Add(Me.Line11)
		Me.fraReading.Controls.Add(Me.Label5)
		Me.fraReading.Controls.Add(Me.lblSpeaker)
		Me.fraReading.Controls.Add(Me.lblLanguage)
		Me.fraReading.Controls.Add(Me.autoReadingRestartEnabledCheckBox)
		Me.fraReading.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.fraReading.ForeColor = System.Drawing.SystemColors.ControlText
		Me.fraReading.Location = New System.Drawing.Point(23, 14)
		Me.fraReading.Name = "fraReading"
		Me.fraReading.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.fraReading.Size = New System.Drawing.Size(537, 412)
		Me.fraReading.TabIndex = 32
		Me.fraReading.Text = "Reading Options"
		Me._optBrowser_2.BackColor = System.Drawing.SystemColors.Control
		Me._optBrowser_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._optBrowser_2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optBrowser_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optBrowser_2.Location = New System.Drawing.Point(393, 301)
		Me._optBrowser_2.Name = "_optBrowser_2"
		Me._optBrowser_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optBrowser_2.Size = New System.Drawing.Size(128, 25)
		Me._optBrowser_2.TabIndex = 63
		Me._optBrowser_2.TabStop = True
		Me._optBrowser_2.Text = "Microsoft Edge"
		Me._optBrowser_2.UseVisualStyleBackColor = True
		Me._edgeRtwInstallLinkLabel.BackColor = System.Drawing.SystemColors.Control
		Me._edgeRtwInstallLinkLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me._edgeRtwInstallLinkLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._edgeRtwInstallLinkLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me._edgeRtwInstallLinkLabel.Location = New System.Drawing.Point(287, 386)
		Me._edgeRtwInstallLinkLabel.Name = "_edgeRtwInstallLinkLabel"
		Me._edgeRtwInstallLinkLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._edgeRtwInstallLinkLabel.Size = New System.Drawing.Size(241, 17)
		Me._edgeRtwInstallLinkLabel.TabIndex = 66
		Me._edgeRtwInstallLinkLabel.TabStop = True
		Me._edgeRtwInstallLinkLabel.Text = "__Install Read the Web software__"
		Me._speakerSpeedKSliderControl.LargeChange = 5
		Me._speakerSpeedKSliderControl.Location = New System.Drawing.Point(67, 136)
		Me._speakerSpeedKSliderControl.MaximumValue = 390
		Me._speakerSpeedKSliderControl.MinimimumValue = 50
		Me._speakerSpeedKSliderControl.Name = "_speakerSpeedKSliderControl"
		Me._speakerSpeedKSliderControl.Size = New System.Drawing.Size(115, 53)
		Me._speakerSpeedKSliderControl.SmallChange = 1
		Me._speakerSpeedKSliderControl.TabIndex = 42
		Me._speakerSpeedKSliderControl.TickFrequency = 34
		Me.chkSkipHF.BackColor = System.Drawing.SystemColors.Control
		Me.chkSkipHF.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkSkipHF.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkSkipHF.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkSkipHF.Location = New System.Drawing.Point(288, 240)
		Me.chkSkipHF.Name = "chkSkipHF"
		Me.chkSkipHF.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkSkipHF.Size = New System.Drawing.Size(233, 19)
		Me.chkSkipHF.TabIndex = 58
		Me.chkSkipHF.Text = "Skip Reading Headers/Footers"
		Me.chkSkipHF.UseVisualStyleBackColor = True
		Me._optBrowser_1.BackColor = System.Drawing.SystemColors.Control
		Me._optBrowser_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._optBrowser_1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optBrowser_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optBrowser_1.Location = New System.Drawing.Point(288, 322)
		Me._optBrowser_1.Name = "_optBrowser_1"
		Me._optBrowser_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optBrowser_1.Size = New System.Drawing.Size(193, 25)
		Me._optBrowser_1.TabIndex = 62
		Me._optBrowser_1.TabStop = True
		Me._optBrowser_1.Text = "Mozilla Firefox"
		Me._optBrowser_1.UseVisualStyleBackColor = True
		Me._optBrowser_0.BackColor = System.Drawing.SystemColors.Control
		Me._optBrowser_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._optBrowser_0.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._optBrowser_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._optBrowser_0.Location = New System.Drawing.Point(288, 301)
		Me._optBrowser_0.Name = "_optBrowser_0"
		Me._optBrowser_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._optBrowser_0.Size = New System.Drawing.Size(193, 25)
		Me._optBrowser_0.TabIndex = 61
		Me._optBrowser_0.TabStop = True
		Me._optBrowser_0.Text = "Google Chrome"
		Me._optBrowser_0.UseVisualStyleBackColor = True
		Me.chkReadAltText.BackColor = System.Drawing.SystemColors.Control
		Me.chkReadAltText.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReadAltText.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReadAltText.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReadAltText.Location = New System.Drawing.Point(288, 326)
		Me.chkReadAltText.Name = "chkReadAltText"
		Me.chkReadAltText.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReadAltText.Size = New System.Drawing.Size(233, 19)
		Me.chkReadAltText.TabIndex = 62
		Me.chkReadAltText.Text = "Read Alternate Text"
		Me.chkReadAltText.UseVisualStyleBackColor = True
		Me._chromeRtwInstallLinkLabel.BackColor = System.Drawing.SystemColors.Control
		Me._chromeRtwInstallLinkLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me._chromeRtwInstallLinkLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._chromeRtwInstallLinkLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me._chromeRtwInstallLinkLabel.Location = New System.Drawing.Point(288, 350)
		Me._chromeRtwInstallLinkLabel.Name = "_chromeRtwInstallLinkLabel"
		Me._chromeRtwInstallLinkLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._chromeRtwInstallLinkLabel.Size = New System.Drawing.Size(241, 17)
		Me._chromeRtwInstallLinkLabel.TabIndex = 64
		Me._chromeRtwInstallLinkLabel.TabStop = True
		Me._chromeRtwInstallLinkLabel.Text = "__Install Read the Web software__"
		Me._firefoxRtwInstallLinkLabel.BackColor = System.Drawing.SystemColors.Control
		Me._firefoxRtwInstallLinkLabel.Cursor = System.Windows.Forms.Cursors.Default
		Me._firefoxRtwInstallLinkLabel.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me._firefoxRtwInstallLinkLabel.ForeColor = System.Drawing.SystemColors.ControlText
		Me._firefoxRtwInstallLinkLabel.Location = New System.Drawing.Point(288, 368)
		Me._firefoxRtwInstallLinkLabel.Name = "_firefoxRtwInstallLinkLabel"
		Me._firefoxRtwInstallLinkLabel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._firefoxRtwInstallLinkLabel.Size = New System.Drawing.Size(241, 17)
		Me._firefoxRtwInstallLinkLabel.TabIndex = 65
		Me._firefoxRtwInstallLinkLabel.TabStop = True
		Me._firefoxRtwInstallLinkLabel.Text = "__Install Read the Web software__"
		Me.chkReadDoubleClick.BackColor = System.Drawing.SystemColors.Control
		Me.chkReadDoubleClick.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReadDoubleClick.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReadDoubleClick.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReadDoubleClick.Location = New System.Drawing.Point(288, 198)
		Me.chkReadDoubleClick.Name = "chkReadDoubleClick"
		Me.chkReadDoubleClick.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReadDoubleClick.Size = New System.Drawing.Size(233, 19)
		Me.chkReadDoubleClick.TabIndex = 56
		Me.chkReadDoubleClick.Text = "Read Word when Double Clicked"
		Me.chkReadDoubleClick.UseVisualStyleBackColor = True
		Me.chkReadVoiceNotes.BackColor = System.Drawing.SystemColors.Control
		Me.chkReadVoiceNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReadVoiceNotes.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReadVoiceNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReadVoiceNotes.Location = New System.Drawing.Point(288, 178)
		Me.chkReadVoiceNotes.Name = "chkReadVoiceNotes"
		Me.chkReadVoiceNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReadVoiceNotes.Size = New System.Drawing.Size(233, 19)
		Me.chkReadVoiceNotes.TabIndex = 55
		Me.chkReadVoiceNotes.Text = "Read Voice Notes in place"
		Me.chkReadVoiceNotes.UseVisualStyleBackColor = True
		Me.chkPauseAtEmptyNotes.BackColor = System.Drawing.SystemColors.Control
		Me.chkPauseAtEmptyNotes.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPauseAtEmptyNotes.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPauseAtEmptyNotes.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPauseAtEmptyNotes.Location = New System.Drawing.Point(288, 136)
		Me.chkPauseAtEmptyNotes.Name = "chkPauseAtEmptyNotes"
		Me.chkPauseAtEmptyNotes.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPauseAtEmptyNotes.Size = New System.Drawing.Size(233, 19)
		Me.chkPauseAtEmptyNotes.TabIndex = 53
		Me.chkPauseAtEmptyNotes.Text = "Pause at Empty Notes"
		Me.chkPauseAtEmptyNotes.UseVisualStyleBackColor = True
		Me.chkReadNoteWhenOpened.BackColor = System.Drawing.SystemColors.Control
		Me.chkReadNoteWhenOpened.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkReadNoteWhenOpened.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkReadNoteWhenOpened.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkReadNoteWhenOpened.Location = New System.Drawing.Point(288, 157)
		Me.chkReadNoteWhenOpened.Name = "chkReadNoteWhenOpened"
		Me.chkReadNoteWhenOpened.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkReadNoteWhenOpened.Size = New System.Drawing.Size(233, 19)
		Me.chkReadNoteWhenOpened.TabIndex = 54
		Me.chkReadNoteWhenOpened.Text = "Read Footnotes when Opened"
		Me.chkReadNoteWhenOpened.UseVisualStyleBackColor = True
		Me.chkPauseAtBookmarks.BackColor = System.Drawing.SystemColors.Control
		Me.chkPauseAtBookmarks.Cursor = System.Windows.Forms.Cursors.Default
		Me.chkPauseAtBookmarks.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.chkPauseAtBookmarks.ForeColor = System.Drawing.SystemColors.ControlText
		Me.chkPauseAtBookmarks.Location = New System.Drawing.Point(288, 115)
		Me.chkPauseAtBookmarks.Name = "chkPauseAtBookmarks"
		Me.chkPauseAtBookmarks.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.chkPauseAtBookmarks.Size = New System.Drawing.Size(233, 19)
		Me.chkPauseAtBookmarks.TabIndex = 52
		Me.chkPauseAtBookmarks.Text = "Pause at Bookmarks"
		Me.chkPauseAtBookmarks.UseVisualStyleBackColor = True
	End Sub
#End Region
End Class
