Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.txtMyConfidence.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMyConfidence.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMyConfidence.Location = New System.Drawing.Point(463, 356)
        Me.txtMyConfidence.MaxLength = 5
        Me.txtMyConfidence.Name = "txtMyConfidence"
        Me.txtMyConfidence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMyConfidence.Size = New System.Drawing.Size(41, 20)
        Me.txtMyConfidence.TabIndex = 203
        '
        'lblOCRSpeed
        '
        Me.lblOCRSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.lblOCRSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOCRSpeed.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOCRSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOCRSpeed.Location = New System.Drawing.Point(288, 76)
        Me.lblOCRSpeed.Name = "lblOCRSpeed"
        Me.lblOCRSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblOCRSpeed.Size = New System.Drawing.Size(73, 17)
        Me.lblOCRSpeed.TabIndex = 189
        Me.lblOCRSpeed.Text = "Speed:"
        '
        'Line33
        '
        Me.Line33.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line33.Location = New System.Drawing.Point(280, 206)
        Me.Line33.Name = "Line33"
        Me.Line33.Size = New System.Drawing.Size(225, 1)
        Me.Line33.TabIndex = 201
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.SystemColors.Control
        Me.Label27.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(280, 189)
        Me.Label27.Name = "Label27"
        Me.Label27.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label27.Size = New System.Drawing.Size(225, 17)
        Me.Label27.TabIndex = 194
        Me.Label27.Text = "Extras"
        '
        'lblScanEngine
        '
        Me.lblScanEngine.BackColor = System.Drawing.SystemColors.Control
        Me.lblScanEngine.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScanEngine.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanEngine.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScanEngine.Location = New System.Drawing.Point(288, 44)
        Me.lblScanEngine.Name = "lblScanEngine"
        Me.lblScanEngine.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScanEngine.Size = New System.Drawing.Size(73, 17)
        Me.lblScanEngine.TabIndex = 187
        Me.lblScanEngine.Text = "Engine:"
        '
        'lblScanLanguage
        '
        Me.lblScanLanguage.BackColor = System.Drawing.SystemColors.Control
        Me.lblScanLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblScanLanguage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblScanLanguage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScanLanguage.Location = New System.Drawing.Point(288, 108)
        Me.lblScanLanguage.Name = "lblScanLanguage"
        Me.lblScanLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblScanLanguage.Size = New System.Drawing.Size(73, 17)
        Me.lblScanLanguage.TabIndex = 191
        Me.lblScanLanguage.Text = "Language:"
        '
        'Line32
        '
        Me.Line32.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line32.Location = New System.Drawing.Point(280, 33)
        Me.Line32.Name = "Line32"
        Me.Line32.Size = New System.Drawing.Size(225, 1)
        Me.Line32.TabIndex = 202
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.SystemColors.Control
        Me.Label26.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(280, 16)
        Me.Label26.Name = "Label26"
        Me.Label26.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label26.Size = New System.Drawing.Size(225, 17)
        Me.Label26.TabIndex = 186
        Me.Label26.Text = "OCR"
        '
        'Line31
        '
        Me.Line31.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line31.Location = New System.Drawing.Point(24, 248)
        Me.Line31.Name = "Line31"
        Me.Line31.Size = New System.Drawing.Size(225, 1)
        Me.Line31.TabIndex = 203
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.Control
        Me.Label25.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(21, 228)
        Me.Label25.Name = "Label25"
        Me.Label25.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label25.Size = New System.Drawing.Size(225, 17)
        Me.Label25.TabIndex = 181
        Me.Label25.Text = "Page Orientation"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.Control
        Me.Label24.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(21, 138)
        Me.Label24.Name = "Label24"
        Me.Label24.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label24.Size = New System.Drawing.Size(225, 17)
        Me.Label24.TabIndex = 175
        Me.Label24.Text = "Repeated Scan Delay"
        '
        'lblBrtAdvice
        '
        Me.lblBrtAdvice.BackColor = System.Drawing.SystemColors.Control
        Me.lblBrtAdvice.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBrtAdvice.Font = New System.Drawing.Font("Arial", 7.8!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBrtAdvice.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBrtAdvice.Location = New System.Drawing.Point(17, 112)
        Me.lblBrtAdvice.Name = "lblBrtAdvice"
        Me.lblBrtAdvice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBrtAdvice.Size = New System.Drawing.Size(265, 25)
        Me.lblBrtAdvice.TabIndex = 174
        Me.lblBrtAdvice.Text = "Lower values give darker results."
        Me.lblBrtAdvice.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Line29
        '
        Me.Line29.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line29.Location = New System.Drawing.Point(24, 33)
        Me.Line29.Name = "Line29"
        Me.Line29.Size = New System.Drawing.Size(225, 1)
        Me.Line29.TabIndex = 205
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.SystemColors.Control
        Me.Label23.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(21, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label23.Size = New System.Drawing.Size(225, 17)
        Me.Label23.TabIndex = 167
        Me.Label23.Text = "Brightness"
        '
        'lblConfidence
        '
        Me.lblConfidence.BackColor = System.Drawing.SystemColors.Control
        Me.lblConfidence.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblConfidence.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfidence.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblConfidence.Location = New System.Drawing.Point(288, 361)
        Me.lblConfidence.Name = "lblConfidence"
        Me.lblConfidence.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblConfidence.Size = New System.Drawing.Size(161, 18)
        Me.lblConfidence.TabIndex = 202
        Me.lblConfidence.Text = "Confidence Threshold:"
        '
        'fraSpellCheck
        '
        Me.fraSpellCheck.BackColor = System.Drawing.SystemColors.Control
        Me.fraSpellCheck.Controls.Add(Me.chkAutoSpell)
        Me.fraSpellCheck.Controls.Add(Me.cmdEditPrivateSpellCheckDictionary)
        Me.fraSpellCheck.Controls.Add(Me.comboEnglishSpellCheckDialect)
        Me.fraSpellCheck.Controls.Add(Me.comboSpellSuggestions)
        Me.fraSpellCheck.Controls.Add(Me.Label28)
        Me.fraSpellCheck.Controls.Add(Me.lblLimitSpell)
        Me.fraSpellCheck.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraSpellCheck.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSpellCheck.Location = New System.Drawing.Point(560, 264)
        Me.fraSpellCheck.Name = "fraSpellCheck"
        Me.fraSpellCheck.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSpellCheck.Size = New System.Drawing.Size(537, 361)
        Me.fraSpellCheck.TabIndex = 159
        Me.fraSpellCheck.Text = "Spell Check Options"
        '
        'chkAutoSpell
        '
        Me.chkAutoSpell.BackColor = System.Drawing.SystemColors.Control
        Me.chkAutoSpell.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAutoSpell.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAutoSpell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAutoSpell.Location = New System.Drawing.Point(32, 168)
        Me.chkAutoSpell.Name = "chkAutoSpell"
        Me.chkAutoSpell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAutoSpell.Size = New System.Drawing.Size(289, 33)
        Me.chkAutoSpell.TabIndex = 164
        Me.chkAutoSpell.Text = "Check &spelling as you type"
        Me.chkAutoSpell.UseVisualStyleBackColor = True
        '
        'cmdEditPrivateSpellCheckDictionary
        '
        Me.cmdEditPrivateSpellCheckDictionary.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEditPrivateSpellCheckDictionary.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEditPrivateSpellCheckDictionary.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdEditPrivateSpellCheckDictionary.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEditPrivateSpellCheckDictionary.Location = New System.Drawing.Point(32, 232)
        Me.cmdEditPrivateSpellCheckDictionary.Name = "cmdEditPrivateSpellCheckDictionary"
        Me.cmdEditPrivateSpellCheckDictionary.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEditPrivateSpellCheckDictionary.Size = New System.Drawing.Size(217, 33)
        Me.cmdEditPrivateSpellCheckDictionary.TabIndex = 165
        Me.cmdEditPrivateSpellCheckDictionary.Text = "Edit &Personal Dictionary"
        Me.cmdEditPrivateSpellCheckDictionary.UseVisualStyleBackColor = True
        '
        'comboEnglishSpellCheckDialect
        '
        Me.comboEnglishSpellCheckDialect.BackColor = System.Drawing.SystemColors.Window
        Me.comboEnglishSpellCheckDialect.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboEnglishSpellCheckDialect.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboEnglishSpellCheckDialect.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboEnglishSpellCheckDialect.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboEnglishSpellCheckDialect.Location = New System.Drawing.Point(32, 112)
        Me.comboEnglishSpellCheckDialect.Name = "comboEnglishSpellCheckDialect"
        Me.comboEnglishSpellCheckDialect.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboEnglishSpellCheckDialect.Size = New System.Drawing.Size(217, 22)
        Me.comboEnglishSpellCheckDialect.TabIndex = 163
        '
        'comboSpellSuggestions
        '
        Me.comboSpellSuggestions.BackColor = System.Drawing.SystemColors.Window
        Me.comboSpellSuggestions.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboSpellSuggestions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpellSuggestions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboSpellSuggestions.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboSpellSuggestions.Location = New System.Drawing.Point(32, 56)
        Me.comboSpellSuggestions.Name = "comboSpellSuggestions"
        Me.comboSpellSuggestions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboSpellSuggestions.Size = New System.Drawing.Size(217, 22)
        Me.comboSpellSuggestions.TabIndex = 161
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.Control
        Me.Label28.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(32, 96)
        Me.Label28.Name = "Label28"
        Me.Label28.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label28.Size = New System.Drawing.Size(185, 17)
        Me.Label28.TabIndex = 162
        Me.Label28.Text = "English Dialect:"
        '
        'lblLimitSpell
        '
        Me.lblLimitSpell.BackColor = System.Drawing.SystemColors.Control
        Me.lblLimitSpell.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLimitSpell.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLimitSpell.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLimitSpell.Location = New System.Drawing.Point(32, 40)
        Me.lblLimitSpell.Name = "lblLimitSpell"
        Me.lblLimitSpell.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLimitSpell.Size = New System.Drawing.Size(185, 17)
        Me.lblLimitSpell.TabIndex = 160
        Me.lblLimitSpell.Text = "Limit Spelling Suggestions:"
        '
        'fraImage
        '
        Me.fraImage.BackColor = System.Drawing.SystemColors.Control
        Me.fraImage.Controls.Add(Me._caretWidthKSliderControl)
        Me.fraImage.Controls.Add(Me.chkSavedPageZoomOverride)
        Me.fraImage.Controls.Add(Me.icCaretColor)
        Me.fraImage.Controls.Add(Me.icBackground)
        Me.fraImage.Controls.Add(Me.icSelection)
        Me.fraImage.Controls.Add(Me.icImageColors)
        Me.fraImage.Controls.Add(Me.comboFIBOption)
        Me.fraImage.Controls.Add(Me.chkLineBreaks)
        Me.fraImage.Controls.Add(Me.comboAnchorSize)
        Me.fraImage.Controls.Add(Me.comboDefaultFit)
        Me.fraImage.Controls.Add(Me.cmdCaretDefault)
        Me.fraImage.Controls.Add(Me.txtCaret)
        Me.fraImage.Controls.Add(Me.chkBoxImage)
        Me.fraImage.Controls.Add(Me.optImageReaderKeepImage1)
        Me.fraImage.Controls.Add(Me.optImageReaderKeepImage2)
        Me.fraImage.Controls.Add(Me.Label31)
        Me.fraImage.Controls.Add(Me.Label30)
        Me.fraImage.Controls.Add(Me.lblAnchorSize)
        Me.fraImage.Controls.Add(Me.lblDefaultFit)
        Me.fraImage.Controls.Add(Me.Line22)
        Me.fraImage.Controls.Add(Me.Label16)
        Me.fraImage.Controls.Add(Me.Line21)
        Me.fraImage.Controls.Add(Me.Label15)
        Me.fraImage.Controls.Add(Me.Line20)
        Me.fraImage.Controls.Add(Me.Label14)
        Me.fraImage.Controls.Add(Me.lblBackground)
        Me.fraImage.Controls.Add(Me.lblImageColors)
        Me.fraImage.Controls.Add(Me.lblCaretColor)
        Me.fraImage.Controls.Add(Me.lblSelection)
        Me.fraImage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraImage.Location = New System.Drawing.Point(93, 35)
        Me.fraImage.Name = "fraImage"
        Me.fraImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraImage.Size = New System.Drawing.Size(537, 361)
        Me.fraImage.TabIndex = 100
        Me.fraImage.Text = "Image Options"
        '
        '_caretWidthKSliderControl
        '
        Me._caretWidthKSliderControl.LargeChange = 1
        Me._caretWidthKSliderControl.Location = New System.Drawing.Point(323, 48)
        Me._caretWidthKSliderControl.MaximumValue = 10
        Me._caretWidthKSliderControl.MinimimumValue = 1
        Me._caretWidthKSliderControl.Name = "_caretWidthKSliderControl"
        Me._caretWidthKSliderControl.Size = New System.Drawing.Size(111, 48)
        Me._caretWidthKSliderControl.SmallChange = 1
        Me._caretWidthKSliderControl.TabIndex = 117
        Me._caretWidthKSliderControl.TickFrequency = 1
        '
        'chkSavedPageZoomOverride
        '
        Me.chkSavedPageZoomOverride.BackColor = System.Drawing.SystemColors.Control
        Me.chkSavedPageZoomOverride.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSavedPageZoomOverride.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSavedPageZoomOverride.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSavedPageZoomOverride.Location = New System.Drawing.Point(288, 274)
        Me.chkSavedPageZoomOverride.Name = "chkSavedPageZoomOverride"
        Me.chkSavedPageZoomOverride.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSavedPageZoomOverride.Size = New System.Drawing.Size(217, 41)
        Me.chkSavedPageZoomOverride.TabIndex = 214
        Me.chkSavedPageZoomOverride.Text = "Override saved document page zoom level"
        Me.chkSavedPageZoomOverride.UseVisualStyleBackColor = True
        '
        'icCaretColor
        '
        Me.icCaretColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icCaretColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icCaretColor.FormattingEnabled = True
        Me.icCaretColor.ImageList = Me.ColorImages
        Me.icCaretColor.ItemHeight = 22
        Me.icCaretColor.Location = New System.Drawing.Point(34, 233)
        Me.icCaretColor.Name = "icCaretColor"
        Me.icCaretColor.Size = New System.Drawing.Size(213, 28)
        Me.icCaretColor.TabIndex = 109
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
        'icBackground
        '
        Me.icBackground.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icBackground.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icBackground.FormattingEnabled = True
        Me.icBackground.ImageList = Me.BackgroundImages
        Me.icBackground.ItemHeight = 22
        Me.icBackground.Location = New System.Drawing.Point(34, 186)
        Me.icBackground.Name = "icBackground"
        Me.icBackground.Size = New System.Drawing.Size(213, 28)
        Me.icBackground.TabIndex = 107
        '
        'BackgroundImages
        '
        Me.BackgroundImages.ImageStream = CType(resources.GetObject("BackgroundImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.BackgroundImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BackgroundImages.Images.SetKeyName(0, "Yellow")
        Me.BackgroundImages.Images.SetKeyName(1, "White")
        Me.BackgroundImages.Images.SetKeyName(2, "Rose")
        Me.BackgroundImages.Images.SetKeyName(3, "Peach")
        Me.BackgroundImages.Images.SetKeyName(4, "Sky")
        Me.BackgroundImages.Images.SetKeyName(5, "Gray208")
        Me.BackgroundImages.Images.SetKeyName(6, "Slate")
        Me.BackgroundImages.Images.SetKeyName(7, "Granite")
        '
        'icSelection
        '
        Me.icSelection.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icSelection.FormattingEnabled = True
        Me.icSelection.ImageList = Me.ColorImages
        Me.icSelection.ItemHeight = 22
        Me.icSelection.Location = New System.Drawing.Point(34, 123)
        Me.icSelection.Name = "icSelection"
        Me.icSelection.Size = New System.Drawing.Size(213, 28)
        Me.icSelection.TabIndex = 105
        '
        'icImageColors
        '
        Me.icImageColors.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icImageColors.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icImageColors.FormattingEnabled = True
        Me.icImageColors.ImageList = Me.ImageColors
        Me.icImageColors.ItemHeight = 22
        Me.icImageColors.Location = New System.Drawing.Point(34, 69)
        Me.icImageColors.Name = "icImageColors"
        Me.icImageColors.Size = New System.Drawing.Size(214, 28)
        Me.icImageColors.TabIndex = 103
        '
        'ImageColors
        '
        Me.ImageColors.ImageStream = CType(resources.GetObject("ImageColors.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageColors.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageColors.Images.SetKeyName(0, "BlueOnMagenta")
        Me.ImageColors.Images.SetKeyName(1, "BlueOnMagentaBoxed")
        Me.ImageColors.Images.SetKeyName(2, "GreenOnCyan")
        Me.ImageColors.Images.SetKeyName(3, "GreenOnCyanBoxed")
        Me.ImageColors.Images.SetKeyName(4, "GreenOnYellow")
        Me.ImageColors.Images.SetKeyName(5, "GreenOnYellowBoxed")
        Me.ImageColors.Images.SetKeyName(6, "RedOnMagenta")
        Me.ImageColors.Images.SetKeyName(7, "RedOnMagentaBoxed")
        '
        'comboFIBOption
        '
        Me.comboFIBOption.BackColor = System.Drawing.SystemColors.Window
        Me.comboFIBOption.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboFIBOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboFIBOption.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboFIBOption.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboFIBOption.Location = New System.Drawing.Point(400, 192)
        Me.comboFIBOption.Name = "comboFIBOption"
        Me.comboFIBOption.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboFIBOption.Size = New System.Drawing.Size(105, 22)
        Me.comboFIBOption.TabIndex = 125
        '
        'chkLineBreaks
        '
        Me.chkLineBreaks.BackColor = System.Drawing.SystemColors.Control
        Me.chkLineBreaks.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLineBreaks.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLineBreaks.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLineBreaks.Location = New System.Drawing.Point(288, 232)
        Me.chkLineBreaks.Name = "chkLineBreaks"
        Me.chkLineBreaks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLineBreaks.Size = New System.Drawing.Size(217, 41)
        Me.chkLineBreaks.TabIndex = 126
        Me.chkLineBreaks.Text = "Preserve Line Breaks on Copy,  Extract or Save as Text"
        Me.chkLineBreaks.UseVisualStyleBackColor = True
        '
        'comboAnchorSize
        '
        Me.comboAnchorSize.BackColor = System.Drawing.SystemColors.Window
        Me.comboAnchorSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboAnchorSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAnchorSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboAnchorSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboAnchorSize.Location = New System.Drawing.Point(400, 160)
        Me.comboAnchorSize.Name = "comboAnchorSize"
        Me.comboAnchorSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboAnchorSize.Size = New System.Drawing.Size(105, 22)
        Me.comboAnchorSize.TabIndex = 123
        '
        'comboDefaultFit
        '
        Me.comboDefaultFit.BackColor = System.Drawing.SystemColors.Window
        Me.comboDefaultFit.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboDefaultFit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDefaultFit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboDefaultFit.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboDefaultFit.Location = New System.Drawing.Point(400, 128)
        Me.comboDefaultFit.Name = "comboDefaultFit"
        Me.comboDefaultFit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboDefaultFit.Size = New System.Drawing.Size(105, 22)
        Me.comboDefaultFit.TabIndex = 121
        '
        'cmdCaretDefault
        '
        Me.cmdCaretDefault.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCaretDefault.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCaretDefault.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCaretDefault.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCaretDefault.Location = New System.Drawing.Point(440, 48)
        Me.cmdCaretDefault.Name = "cmdCaretDefault"
        Me.cmdCaretDefault.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCaretDefault.Size = New System.Drawing.Size(65, 25)
        Me.cmdCaretDefault.TabIndex = 118
        Me.cmdCaretDefault.Text = "Default"
        Me.cmdCaretDefault.UseVisualStyleBackColor = True
        '
        'txtCaret
        '
        Me.txtCaret.AcceptsReturn = True
        Me.txtCaret.BackColor = System.Drawing.SystemColors.Control
        Me.txtCaret.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCaret.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCaret.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCaret.Location = New System.Drawing.Point(284, 40)
        Me.txtCaret.MaxLength = 0
        Me.txtCaret.Name = "txtCaret"
        Me.txtCaret.ReadOnly = True
        Me.txtCaret.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCaret.Size = New System.Drawing.Size(33, 20)
        Me.txtCaret.TabIndex = 114
        Me.txtCaret.TabStop = False
        Me.txtCaret.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkBoxImage
        '
        Me.chkBoxImage.BackColor = System.Drawing.SystemColors.Control
        Me.chkBoxImage.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkBoxImage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkBoxImage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBoxImage.Location = New System.Drawing.Point(32, 272)
        Me.chkBoxImage.Name = "chkBoxImage"
        Me.chkBoxImage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkBoxImage.Size = New System.Drawing.Size(173, 19)
        Me.chkBoxImage.TabIndex = 110
        Me.chkBoxImage.Text = "Outline Colors"
        Me.chkBoxImage.UseVisualStyleBackColor = True
        '
        'optImageReaderKeepImage1
        '
        Me.optImageReaderKeepImage1.BackColor = System.Drawing.SystemColors.Control
        Me.optImageReaderKeepImage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optImageReaderKeepImage1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImageReaderKeepImage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImageReaderKeepImage1.Location = New System.Drawing.Point(32, 296)
        Me.optImageReaderKeepImage1.Name = "optImageReaderKeepImage1"
        Me.optImageReaderKeepImage1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optImageReaderKeepImage1.Size = New System.Drawing.Size(188, 19)
        Me.optImageReaderKeepImage1.TabIndex = 112
        Me.optImageReaderKeepImage1.Text = "Image Reader keeps image"
        Me.optImageReaderKeepImage1.UseVisualStyleBackColor = True
        '
        'optImageReaderKeepImage2
        '
        Me.optImageReaderKeepImage2.BackColor = System.Drawing.SystemColors.Control
        Me.optImageReaderKeepImage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optImageReaderKeepImage2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optImageReaderKeepImage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optImageReaderKeepImage2.Location = New System.Drawing.Point(32, 314)
        Me.optImageReaderKeepImage2.Name = "optImageReaderKeepImage2"
        Me.optImageReaderKeepImage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optImageReaderKeepImage2.Size = New System.Drawing.Size(188, 19)
        Me.optImageReaderKeepImage2.TabIndex = 112
        Me.optImageReaderKeepImage2.Text = "Image Reader converts to text"
        Me.optImageReaderKeepImage2.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.SystemColors.Control
        Me.Label31.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(288, 196)
        Me.Label31.Name = "Label31"
        Me.Label31.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label31.Size = New System.Drawing.Size(113, 17)
        Me.Label31.TabIndex = 124
        Me.Label31.Text = "Fill in the Blanks:"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.SystemColors.Control
        Me.Label30.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(27, 341)
        Me.Label30.Name = "Label30"
        Me.Label30.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label30.Size = New System.Drawing.Size(467, 25)
        Me.Label30.TabIndex = 212
        Me.Label30.Text = "To access Note Options use the Tools-->Note menu or CTRL+F3."
        '
        'lblAnchorSize
        '
        Me.lblAnchorSize.BackColor = System.Drawing.SystemColors.Control
        Me.lblAnchorSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAnchorSize.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnchorSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAnchorSize.Location = New System.Drawing.Point(288, 164)
        Me.lblAnchorSize.Name = "lblAnchorSize"
        Me.lblAnchorSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAnchorSize.Size = New System.Drawing.Size(113, 17)
        Me.lblAnchorSize.TabIndex = 122
        Me.lblAnchorSize.Text = "Note Marker Size:"
        '
        'lblDefaultFit
        '
        Me.lblDefaultFit.BackColor = System.Drawing.SystemColors.Control
        Me.lblDefaultFit.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblDefaultFit.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefaultFit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDefaultFit.Location = New System.Drawing.Point(288, 132)
        Me.lblDefaultFit.Name = "lblDefaultFit"
        Me.lblDefaultFit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblDefaultFit.Size = New System.Drawing.Size(113, 17)
        Me.lblDefaultFit.TabIndex = 120
        Me.lblDefaultFit.Text = "Default Fit:"
        '
        'Line22
        '
        Me.Line22.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line22.Location = New System.Drawing.Point(280, 121)
        Me.Line22.Name = "Line22"
        Me.Line22.Size = New System.Drawing.Size(225, 1)
        Me.Line22.TabIndex = 213
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.SystemColors.Control
        Me.Label16.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(280, 104)
        Me.Label16.Name = "Label16"
        Me.Label16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label16.Size = New System.Drawing.Size(241, 17)
        Me.Label16.TabIndex = 119
        Me.Label16.Text = "Extras"
        '
        'Line21
        '
        Me.Line21.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line21.Location = New System.Drawing.Point(280, 33)
        Me.Line21.Name = "Line21"
        Me.Line21.Size = New System.Drawing.Size(225, 1)
        Me.Line21.TabIndex = 214
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.SystemColors.Control
        Me.Label15.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(280, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label15.Size = New System.Drawing.Size(241, 17)
        Me.Label15.TabIndex = 113
        Me.Label15.Text = "Caret Width"
        '
        'Line20
        '
        Me.Line20.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line20.Location = New System.Drawing.Point(24, 33)
        Me.Line20.Name = "Line20"
        Me.Line20.Size = New System.Drawing.Size(225, 1)
        Me.Line20.TabIndex = 215
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.SystemColors.Control
        Me.Label14.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(24, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label14.Size = New System.Drawing.Size(241, 17)
        Me.Label14.TabIndex = 103
        Me.Label14.Text = "Colors"
        '
        'lblBackground
        '
        Me.lblBackground.BackColor = System.Drawing.SystemColors.Control
        Me.lblBackground.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBackground.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBackground.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBackground.Location = New System.Drawing.Point(32, 170)
        Me.lblBackground.Name = "lblBackground"
        Me.lblBackground.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBackground.Size = New System.Drawing.Size(96, 17)
        Me.lblBackground.TabIndex = 108
        Me.lblBackground.Text = "Background:"
        '
        'lblImageColors
        '
        Me.lblImageColors.BackColor = System.Drawing.SystemColors.Control
        Me.lblImageColors.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblImageColors.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImageColors.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblImageColors.Location = New System.Drawing.Point(32, 53)
        Me.lblImageColors.Name = "lblImageColors"
        Me.lblImageColors.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblImageColors.Size = New System.Drawing.Size(81, 17)
        Me.lblImageColors.TabIndex = 104
        Me.lblImageColors.Text = "Reading:"
        '
        'lblCaretColor
        '
        Me.lblCaretColor.BackColor = System.Drawing.SystemColors.Control
        Me.lblCaretColor.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCaretColor.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCaretColor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCaretColor.Location = New System.Drawing.Point(32, 217)
        Me.lblCaretColor.Name = "lblCaretColor"
        Me.lblCaretColor.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCaretColor.Size = New System.Drawing.Size(81, 17)
        Me.lblCaretColor.TabIndex = 110
        Me.lblCaretColor.Text = "Caret:"
        '
        'lblSelection
        '
        Me.lblSelection.BackColor = System.Drawing.SystemColors.Control
        Me.lblSelection.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSelection.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSelection.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSelection.Location = New System.Drawing.Point(32, 107)
        Me.lblSelection.Name = "lblSelection"
        Me.lblSelection.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSelection.Size = New System.Drawing.Size(81, 17)
        Me.lblSelection.TabIndex = 106
        Me.lblSelection.Text = "Selection:"
        '
        'fraHighlighters
        '
        Me.fraHighlighters.BackColor = System.Drawing.SystemColors.Control
        Me.fraHighlighters.Controls.Add(Me.txtPeach)
        Me.fraHighlighters.Controls.Add(Me.txtGray)
        Me.fraHighlighters.Controls.Add(Me.txtRedCircle)
        Me.fraHighlighters.Controls.Add(Me.txtBlueCircle)
        Me.fraHighlighters.Controls.Add(Me.CmdHighlightOptions)
        Me.fraHighlighters.Controls.Add(Me.txtMagenta)
        Me.fraHighlighters.Controls.Add(Me.txtCyan)
        Me.fraHighlighters.Controls.Add(Me.txtGreen)
        Me.fraHighlighters.Controls.Add(Me.txtYellow)
        Me.fraHighlighters.Controls.Add(Me.lblPeach)
        Me.fraHighlighters.Controls.Add(Me.lblGray)
        Me.fraHighlighters.Controls.Add(Me.lblRedCircle)
        Me.fraHighlighters.Controls.Add(Me.lblBlueCircle)
        Me.fraHighlighters.Controls.Add(Me.lblmagenta)
        Me.fraHighlighters.Controls.Add(Me.lblCyan)
        Me.fraHighlighters.Controls.Add(Me.lblGreen)
        Me.fraHighlighters.Controls.Add(Me.lblYellow)
        Me.fraHighlighters.Controls.Add(Me.Line27)
        Me.fraHighlighters.Controls.Add(Me.Label21)
        Me.fraHighlighters.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHighlighters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHighlighters.Location = New System.Drawing.Point(560, 247)
        Me.fraHighlighters.Name = "fraHighlighters"
        Me.fraHighlighters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHighlighters.Size = New System.Drawing.Size(537, 361)
        Me.fraHighlighters.TabIndex = 140
        Me.fraHighlighters.Text = "Highlighter Options"
        '
        'txtPeach
        '
        Me.txtPeach.AcceptsReturn = True
        Me.txtPeach.BackColor = System.Drawing.SystemColors.Window
        Me.txtPeach.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPeach.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPeach.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPeach.Location = New System.Drawing.Point(32, 168)
        Me.txtPeach.MaxLength = 20
        Me.txtPeach.Name = "txtPeach"
        Me.txtPeach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPeach.Size = New System.Drawing.Size(217, 20)
        Me.txtPeach.TabIndex = 151
        '
        'txtGray
        '
        Me.txtGray.AcceptsReturn = True
        Me.txtGray.BackColor = System.Drawing.SystemColors.Window
        Me.txtGray.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGray.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGray.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGray.Location = New System.Drawing.Point(288, 168)
        Me.txtGray.MaxLength = 20
        Me.txtGray.Name = "txtGray"
        Me.txtGray.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGray.Size = New System.Drawing.Size(217, 20)
        Me.txtGray.TabIndex = 153
        '
        'txtRedCircle
        '
        Me.txtRedCircle.AcceptsReturn = True
        Me.txtRedCircle.BackColor = System.Drawing.SystemColors.Window
        Me.txtRedCircle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtRedCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtRedCircle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtRedCircle.Location = New System.Drawing.Point(32, 240)
        Me.txtRedCircle.MaxLength = 20
        Me.txtRedCircle.Name = "txtRedCircle"
        Me.txtRedCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtRedCircle.Size = New System.Drawing.Size(217, 20)
        Me.txtRedCircle.TabIndex = 155
        '
        'txtBlueCircle
        '
        Me.txtBlueCircle.AcceptsReturn = True
        Me.txtBlueCircle.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlueCircle.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBlueCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBlueCircle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlueCircle.Location = New System.Drawing.Point(288, 240)
        Me.txtBlueCircle.MaxLength = 20
        Me.txtBlueCircle.Name = "txtBlueCircle"
        Me.txtBlueCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBlueCircle.Size = New System.Drawing.Size(217, 20)
        Me.txtBlueCircle.TabIndex = 157
        '
        'CmdHighlightOptions
        '
        Me.CmdHighlightOptions.BackColor = System.Drawing.SystemColors.Control
        Me.CmdHighlightOptions.Cursor = System.Windows.Forms.Cursors.Default
        Me.CmdHighlightOptions.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdHighlightOptions.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CmdHighlightOptions.Location = New System.Drawing.Point(32, 296)
        Me.CmdHighlightOptions.Name = "CmdHighlightOptions"
        Me.CmdHighlightOptions.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.CmdHighlightOptions.Size = New System.Drawing.Size(177, 33)
        Me.CmdHighlightOptions.TabIndex = 158
        Me.CmdHighlightOptions.Text = "&Extract Setup..."
        Me.CmdHighlightOptions.UseVisualStyleBackColor = True
        '
        'txtMagenta
        '
        Me.txtMagenta.AcceptsReturn = True
        Me.txtMagenta.BackColor = System.Drawing.SystemColors.Window
        Me.txtMagenta.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMagenta.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMagenta.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMagenta.Location = New System.Drawing.Point(288, 112)
        Me.txtMagenta.MaxLength = 20
        Me.txtMagenta.Name = "txtMagenta"
        Me.txtMagenta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMagenta.Size = New System.Drawing.Size(217, 20)
        Me.txtMagenta.TabIndex = 149
        '
        'txtCyan
        '
        Me.txtCyan.AcceptsReturn = True
        Me.txtCyan.BackColor = System.Drawing.SystemColors.Window
        Me.txtCyan.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtCyan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCyan.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtCyan.Location = New System.Drawing.Point(32, 112)
        Me.txtCyan.MaxLength = 20
        Me.txtCyan.Name = "txtCyan"
        Me.txtCyan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtCyan.Size = New System.Drawing.Size(217, 20)
        Me.txtCyan.TabIndex = 147
        '
        'txtGreen
        '
        Me.txtGreen.AcceptsReturn = True
        Me.txtGreen.BackColor = System.Drawing.SystemColors.Window
        Me.txtGreen.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtGreen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGreen.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtGreen.Location = New System.Drawing.Point(288, 56)
        Me.txtGreen.MaxLength = 20
        Me.txtGreen.Name = "txtGreen"
        Me.txtGreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtGreen.Size = New System.Drawing.Size(217, 20)
        Me.txtGreen.TabIndex = 145
        '
        'txtYellow
        '
        Me.txtYellow.AcceptsReturn = True
        Me.txtYellow.BackColor = System.Drawing.SystemColors.Window
        Me.txtYellow.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtYellow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYellow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtYellow.Location = New System.Drawing.Point(32, 56)
        Me.txtYellow.MaxLength = 20
        Me.txtYellow.Name = "txtYellow"
        Me.txtYellow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtYellow.Size = New System.Drawing.Size(217, 20)
        Me.txtYellow.TabIndex = 143
        '
        'lblPeach
        '
        Me.lblPeach.BackColor = System.Drawing.SystemColors.Control
        Me.lblPeach.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPeach.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeach.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPeach.Location = New System.Drawing.Point(32, 152)
        Me.lblPeach.Name = "lblPeach"
        Me.lblPeach.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPeach.Size = New System.Drawing.Size(129, 21)
        Me.lblPeach.TabIndex = 150
        Me.lblPeach.Text = "Orange Caption:"
        '
        'lblGray
        '
        Me.lblGray.BackColor = System.Drawing.SystemColors.Control
        Me.lblGray.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGray.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGray.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGray.Location = New System.Drawing.Point(288, 152)
        Me.lblGray.Name = "lblGray"
        Me.lblGray.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGray.Size = New System.Drawing.Size(129, 21)
        Me.lblGray.TabIndex = 152
        Me.lblGray.Text = "Gray Caption:"
        '
        'lblRedCircle
        '
        Me.lblRedCircle.BackColor = System.Drawing.SystemColors.Control
        Me.lblRedCircle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRedCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRedCircle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRedCircle.Location = New System.Drawing.Point(32, 224)
        Me.lblRedCircle.Name = "lblRedCircle"
        Me.lblRedCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRedCircle.Size = New System.Drawing.Size(129, 21)
        Me.lblRedCircle.TabIndex = 154
        Me.lblRedCircle.Text = "Red Circle Caption:"
        '
        'lblBlueCircle
        '
        Me.lblBlueCircle.BackColor = System.Drawing.SystemColors.Control
        Me.lblBlueCircle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBlueCircle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlueCircle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBlueCircle.Location = New System.Drawing.Point(288, 224)
        Me.lblBlueCircle.Name = "lblBlueCircle"
        Me.lblBlueCircle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBlueCircle.Size = New System.Drawing.Size(129, 21)
        Me.lblBlueCircle.TabIndex = 156
        Me.lblBlueCircle.Text = "Blue Circle Caption:"
        '
        'lblmagenta
        '
        Me.lblmagenta.BackColor = System.Drawing.SystemColors.Control
        Me.lblmagenta.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblmagenta.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblmagenta.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblmagenta.Location = New System.Drawing.Point(288, 96)
        Me.lblmagenta.Name = "lblmagenta"
        Me.lblmagenta.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblmagenta.Size = New System.Drawing.Size(129, 21)
        Me.lblmagenta.TabIndex = 148
        Me.lblmagenta.Text = "Pink Caption:"
        '
        'lblCyan
        '
        Me.lblCyan.BackColor = System.Drawing.SystemColors.Control
        Me.lblCyan.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblCyan.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCyan.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCyan.Location = New System.Drawing.Point(32, 96)
        Me.lblCyan.Name = "lblCyan"
        Me.lblCyan.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblCyan.Size = New System.Drawing.Size(129, 21)
        Me.lblCyan.TabIndex = 146
        Me.lblCyan.Text = "Blue Caption:"
        '
        'lblGreen
        '
        Me.lblGreen.BackColor = System.Drawing.SystemColors.Control
        Me.lblGreen.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblGreen.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGreen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGreen.Location = New System.Drawing.Point(288, 40)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGreen.Size = New System.Drawing.Size(129, 21)
        Me.lblGreen.TabIndex = 144
        Me.lblGreen.Text = "Green Caption:"
        '
        'lblYellow
        '
        Me.lblYellow.BackColor = System.Drawing.SystemColors.Control
        Me.lblYellow.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblYellow.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblYellow.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblYellow.Location = New System.Drawing.Point(32, 40)
        Me.lblYellow.Name = "lblYellow"
        Me.lblYellow.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblYellow.Size = New System.Drawing.Size(129, 21)
        Me.lblYellow.TabIndex = 142
        Me.lblYellow.Text = "Yellow Caption:"
        '
        'Line27
        '
        Me.Line27.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line27.Location = New System.Drawing.Point(24, 33)
        Me.Line27.Name = "Line27"
        Me.Line27.Size = New System.Drawing.Size(225, 1)
        Me.Line27.TabIndex = 159
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.SystemColors.Control
        Me.Label21.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(24, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label21.Size = New System.Drawing.Size(225, 17)
        Me.Label21.TabIndex = 141
        Me.Label21.Text = "Highlighting Tools"
        '
        'fraMagnifier
        '
        Me.fraMagnifier.BackColor = System.Drawing.SystemColors.Control
        Me.fraMagnifier.Controls.Add(Me.icMagBackColor)
        Me.fraMagnifier.Controls.Add(Me.icMagTextColor)
        Me.fraMagnifier.Controls.Add(Me.chkMagImage)
        Me.fraMagnifier.Controls.Add(Me.comboMagFont)
        Me.fraMagnifier.Controls.Add(Me.TestPic1)
        Me.fraMagnifier.Controls.Add(Me.txtMagPreview)
        Me.fraMagnifier.Controls.Add(Me.Label20)
        Me.fraMagnifier.Controls.Add(Me.Line26)
        Me.fraMagnifier.Controls.Add(Me.Label19)
        Me.fraMagnifier.Controls.Add(Me.Line25)
        Me.fraMagnifier.Controls.Add(Me.Label18)
        Me.fraMagnifier.Controls.Add(Me.Line24)
        Me.fraMagnifier.Controls.Add(Me.lblMagBackColor)
        Me.fraMagnifier.Controls.Add(Me.lblMagTextColor)
        Me.fraMagnifier.Controls.Add(Me.Label17)
        Me.fraMagnifier.Controls.Add(Me.Line23)
        Me.fraMagnifier.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraMagnifier.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMagnifier.Location = New System.Drawing.Point(560, 232)
        Me.fraMagnifier.Name = "fraMagnifier"
        Me.fraMagnifier.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMagnifier.Size = New System.Drawing.Size(537, 361)
        Me.fraMagnifier.TabIndex = 127
        Me.fraMagnifier.Text = "Magnifier Options"
        '
        'icMagBackColor
        '
        Me.icMagBackColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icMagBackColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icMagBackColor.FormattingEnabled = True
        Me.icMagBackColor.ImageList = Me.ColorImages
        Me.icMagBackColor.ItemHeight = 22
        Me.icMagBackColor.Location = New System.Drawing.Point(119, 75)
        Me.icMagBackColor.Name = "icMagBackColor"
        Me.icMagBackColor.Size = New System.Drawing.Size(133, 28)
        Me.icMagBackColor.TabIndex = 132
        '
        'icMagTextColor
        '
        Me.icMagTextColor.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.icMagTextColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.icMagTextColor.FormattingEnabled = True
        Me.icMagTextColor.ImageList = Me.ColorImages
        Me.icMagTextColor.ItemHeight = 22
        Me.icMagTextColor.Location = New System.Drawing.Point(119, 40)
        Me.icMagTextColor.Name = "icMagTextColor"
        Me.icMagTextColor.Size = New System.Drawing.Size(133, 28)
        Me.icMagTextColor.TabIndex = 130
        '
        'chkMagImage
        '
        Me.chkMagImage.BackColor = System.Drawing.SystemColors.Control
    End Sub

End Class
