Partial Class frmOptions
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager
        resources = New System.ComponentModel.ComponentResourceManager(GetType(frmOptions))
        Me.chkHighlightSpokenWord.BackColor = System.Drawing.SystemColors.Control
        Me.chkHighlightSpokenWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkHighlightSpokenWord.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkHighlightSpokenWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHighlightSpokenWord.Location = New System.Drawing.Point(288, 219)
        Me.chkHighlightSpokenWord.Name = "chkHighlightSpokenWord"
        Me.chkHighlightSpokenWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkHighlightSpokenWord.Size = New System.Drawing.Size(233, 19)
        Me.chkHighlightSpokenWord.TabIndex = 57
        Me.chkHighlightSpokenWord.Text = "Highlight Spoken Word"
        Me.chkHighlightSpokenWord.UseVisualStyleBackColor = True
        Me.comboScrollBy.BackColor = System.Drawing.SystemColors.Window
        Me.comboScrollBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboScrollBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboScrollBy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboScrollBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboScrollBy.Location = New System.Drawing.Point(328, 64)
        Me.comboScrollBy.Name = "comboScrollBy"
        Me.comboScrollBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboScrollBy.Size = New System.Drawing.Size(137, 22)
        Me.comboScrollBy.TabIndex = 50
        Me.chkImageScrolling.BackColor = System.Drawing.SystemColors.Control
        Me.chkImageScrolling.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkImageScrolling.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkImageScrolling.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkImageScrolling.Location = New System.Drawing.Point(288, 40)
        Me.chkImageScrolling.Name = "chkImageScrolling"
        Me.chkImageScrolling.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkImageScrolling.Size = New System.Drawing.Size(241, 19)
        Me.chkImageScrolling.TabIndex = 48
        Me.chkImageScrolling.Text = "Auto-Scroll Images"
        Me.chkImageScrolling.UseVisualStyleBackColor = True
        Me.chkSilentWhenMinimized.BackColor = System.Drawing.SystemColors.Control
        Me.chkSilentWhenMinimized.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSilentWhenMinimized.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSilentWhenMinimized.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSilentWhenMinimized.Location = New System.Drawing.Point(288, 94)
        Me.chkSilentWhenMinimized.Name = "chkSilentWhenMinimized"
        Me.chkSilentWhenMinimized.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSilentWhenMinimized.Size = New System.Drawing.Size(233, 19)
        Me.chkSilentWhenMinimized.TabIndex = 51
        Me.chkSilentWhenMinimized.Text = "Silent if Minimized"
        Me.chkSilentWhenMinimized.UseVisualStyleBackColor = True
        Me.txtWPM.AcceptsReturn = True
        Me.txtWPM.BackColor = System.Drawing.SystemColors.Control
        Me.txtWPM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWPM.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWPM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWPM.Location = New System.Drawing.Point(24, 144)
        Me.txtWPM.MaxLength = 0
        Me.txtWPM.Name = "txtWPM"
        Me.txtWPM.ReadOnly = True
        Me.txtWPM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWPM.Size = New System.Drawing.Size(37, 20)
        Me.txtWPM.TabIndex = 39
        Me.txtWPM.TabStop = False
        Me.txtWPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.cmdDefaultSpeakerSpeed.BackColor = System.Drawing.SystemColors.Control
        Me.cmdDefaultSpeakerSpeed.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdDefaultSpeakerSpeed.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDefaultSpeakerSpeed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDefaultSpeakerSpeed.Location = New System.Drawing.Point(184, 144)
        Me.cmdDefaultSpeakerSpeed.Name = "cmdDefaultSpeakerSpeed"
        Me.cmdDefaultSpeakerSpeed.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdDefaultSpeakerSpeed.Size = New System.Drawing.Size(65, 25)
        Me.cmdDefaultSpeakerSpeed.TabIndex = 43
        Me.cmdDefaultSpeakerSpeed.Text = "Default"
        Me.cmdDefaultSpeakerSpeed.UseVisualStyleBackColor = True
        Me.ComboReadingLanguage.BackColor = System.Drawing.SystemColors.Window
        Me.ComboReadingLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.ComboReadingLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboReadingLanguage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ComboReadingLanguage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ComboReadingLanguage.Location = New System.Drawing.Point(104, 40)
        Me.ComboReadingLanguage.Name = "ComboReadingLanguage"
        Me.ComboReadingLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboReadingLanguage.Size = New System.Drawing.Size(145, 22)
        Me.ComboReadingLanguage.TabIndex = 35
        Me.comboSpeaker.BackColor = System.Drawing.SystemColors.Window
        Me.comboSpeaker.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboSpeaker.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSpeaker.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboSpeaker.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboSpeaker.Location = New System.Drawing.Point(104, 72)
        Me.comboSpeaker.Name = "comboSpeaker"
        Me.comboSpeaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboSpeaker.Size = New System.Drawing.Size(145, 22)
        Me.comboSpeaker.TabIndex = 37
        Me.txtTestSpeech.AcceptsReturn = True
        Me.txtTestSpeech.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestSpeech.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTestSpeech.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestSpeech.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTestSpeech.Location = New System.Drawing.Point(24, 216)
        Me.txtTestSpeech.MaxLength = 0
        Me.txtTestSpeech.Multiline = True
        Me.txtTestSpeech.Name = "txtTestSpeech"
        Me.txtTestSpeech.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTestSpeech.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTestSpeech.Size = New System.Drawing.Size(225, 89)
        Me.txtTestSpeech.TabIndex = 45
        Me.txtTestSpeech.Text = "Hello, my name is XXXXX. I'm from the XXXXXXX " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "speech engine. The Welnemex 3000 reading " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "machine uses the latest multimedia technolo" & _
            "gies " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "to give you the highest possible performance." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.cmdTestSpeech.BackColor = System.Drawing.SystemColors.Control
        Me.cmdTestSpeech.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdTestSpeech.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTestSpeech.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdTestSpeech.Location = New System.Drawing.Point(80, 312)
        Me.cmdTestSpeech.Name = "cmdTestSpeech"
        Me.cmdTestSpeech.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdTestSpeech.Size = New System.Drawing.Size(113, 23)
        Me.cmdTestSpeech.TabIndex = 46
        Me.cmdTestSpeech.Text = "Test Speech"
        Me.cmdTestSpeech.UseVisualStyleBackColor = True
        Me.Line34.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line34.Location = New System.Drawing.Point(280, 280)
        Me.Line34.Name = "Line34"
        Me.Line34.Size = New System.Drawing.Size(225, 1)
        Me.Line34.TabIndex = 65
        Me.Label29.BackColor = System.Drawing.SystemColors.Control
        Me.Label29.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label29.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label29.Location = New System.Drawing.Point(280, 286)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(241, 17)
        Me.Label29.TabIndex = 60
        Me.Label29.Text = "Read the Web"
        Me.lblAutoScrollBy.BackColor = System.Drawing.SystemColors.Control
        Me.lblAutoScrollBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAutoScrollBy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoScrollBy.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAutoScrollBy.Location = New System.Drawing.Point(304, 68)
        Me.lblAutoScrollBy.Name = "lblAutoScrollBy"
        Me.lblAutoScrollBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAutoScrollBy.Size = New System.Drawing.Size(25, 17)
        Me.lblAutoScrollBy.TabIndex = 49
        Me.lblAutoScrollBy.Text = "by:"
        Me.Line14.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line14.Location = New System.Drawing.Point(280, 32)
        Me.Line14.Name = "Line14"
        Me.Line14.Size = New System.Drawing.Size(225, 1)
        Me.Line14.TabIndex = 66
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(280, 16)
        Me.Label8.Name = "Label8"
        Me.Label8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label8.Size = New System.Drawing.Size(241, 17)
        Me.Label8.TabIndex = 47
        Me.Label8.Text = "Extras"
        Me.Line13.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line13.Location = New System.Drawing.Point(24, 209)
        Me.Line13.Name = "Line13"
        Me.Line13.Size = New System.Drawing.Size(225, 1)
        Me.Line13.TabIndex = 67
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label7.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(24, 192)
        Me.Label7.Name = "Label7"
        Me.Label7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label7.Size = New System.Drawing.Size(241, 17)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "Sample Text"
        Me.Line12.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line12.Location = New System.Drawing.Point(24, 129)
        Me.Line12.Name = "Line12"
        Me.Line12.Size = New System.Drawing.Size(225, 1)
        Me.Line12.TabIndex = 68
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(24, 112)
        Me.Label6.Name = "Label6"
        Me.Label6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label6.Size = New System.Drawing.Size(241, 17)
        Me.Label6.TabIndex = 38
        Me.Label6.Text = "Speed"
        Me.Line11.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line11.Location = New System.Drawing.Point(24, 33)
        Me.Line11.Name = "Line11"
        Me.Line11.Size = New System.Drawing.Size(225, 1)
        Me.Line11.TabIndex = 69
        Me.Label5.BackColor = System.Drawing.SystemColors.Control
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(24, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label5.Size = New System.Drawing.Size(241, 17)
        Me.Label5.TabIndex = 33
        Me.Label5.Text = "Speaker"
        Me.lblSpeaker.BackColor = System.Drawing.SystemColors.Control
        Me.lblSpeaker.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblSpeaker.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSpeaker.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeaker.Location = New System.Drawing.Point(32, 72)
        Me.lblSpeaker.Name = "lblSpeaker"
        Me.lblSpeaker.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSpeaker.Size = New System.Drawing.Size(73, 17)
        Me.lblSpeaker.TabIndex = 36
        Me.lblSpeaker.Text = "Speaker:"
        Me.lblLanguage.BackColor = System.Drawing.SystemColors.Control
        Me.lblLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblLanguage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLanguage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLanguage.Location = New System.Drawing.Point(32, 43)
        Me.lblLanguage.Name = "lblLanguage"
        Me.lblLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblLanguage.Size = New System.Drawing.Size(73, 17)
        Me.lblLanguage.TabIndex = 34
        Me.lblLanguage.Text = "Language:"
        Me.autoReadingRestartEnabledCheckBox.BackColor = System.Drawing.SystemColors.Control
        Me.autoReadingRestartEnabledCheckBox.Cursor = System.Windows.Forms.Cursors.Default
        Me.autoReadingRestartEnabledCheckBox.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.autoReadingRestartEnabledCheckBox.ForeColor = System.Drawing.SystemColors.ControlText
        Me.autoReadingRestartEnabledCheckBox.Location = New System.Drawing.Point(288, 261)
        Me.autoReadingRestartEnabledCheckBox.Name = "autoReadingRestartEnabledCheckBox"
        Me.autoReadingRestartEnabledCheckBox.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.autoReadingRestartEnabledCheckBox.Size = New System.Drawing.Size(233, 19)
        Me.autoReadingRestartEnabledCheckBox.TabIndex = 59
        Me.autoReadingRestartEnabledCheckBox.Text = "Resume Reading On Start Up"
        Me.autoReadingRestartEnabledCheckBox.UseVisualStyleBackColor = True
        Me.fraGeneral.BackColor = System.Drawing.SystemColors.Control
        Me.fraGeneral.Controls.Add(Me.chkAutoUpdate)
        Me.fraGeneral.Controls.Add(Me.chkColNoteOpen)
        Me.fraGeneral.Controls.Add(Me.chkSpeakWholeSentences)
        Me.fraGeneral.Controls.Add(Me.chkSpeakWholeWords)
        Me.fraGeneral.Controls.Add(Me.chkSpeakAllCharacters)
        Me.fraGeneral.Controls.Add(Me.chkDragDrop)
        Me.fraGeneral.Controls.Add(Me.chkMSWord)
        Me.fraGeneral.Controls.Add(Me.chkTipOfTheDay)
        Me.fraGeneral.Controls.Add(Me.chkAskForUser)
        Me.fraGeneral.Controls.Add(Me.txtMyZoom)
        Me.fraGeneral.Controls.Add(Me.chkLargeMessageBoxes)
        Me.fraGeneral.Controls.Add(Me.chkSpeakButtons)
        Me.fraGeneral.Controls.Add(Me.chkSpeakMessages)
        Me.fraGeneral.Controls.Add(Me.txtNumQuickPicks)
        Me.fraGeneral.Controls.Add(Me.chkStatusBar)
        Me.fraGeneral.Controls.Add(Me.comboRulerUnits)
        Me.fraGeneral.Controls.Add(Me.chkRuler)
        Me.fraGeneral.Controls.Add(Me.Line10)
        Me.fraGeneral.Controls.Add(Me.Label4)
        Me.fraGeneral.Controls.Add(Me.Line9)
        Me.fraGeneral.Controls.Add(Me.Label3)
        Me.fraGeneral.Controls.Add(Me.lblMyZoom)
        Me.fraGeneral.Controls.Add(Me.Line8)
        Me.fraGeneral.Controls.Add(Me.Label2)
        Me.fraGeneral.Controls.Add(Me.lblRecentFiles2)
        Me.fraGeneral.Controls.Add(Me.lblRecentFiles1)
        Me.fraGeneral.Controls.Add(Me.lblRulerUnits)
        Me.fraGeneral.Controls.Add(Me.Line7)
        Me.fraGeneral.Controls.Add(Me.Label1)
        Me.fraGeneral.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraGeneral.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraGeneral.Location = New System.Drawing.Point(560, 168)
        Me.fraGeneral.Name = "fraGeneral"
        Me.fraGeneral.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraGeneral.Size = New System.Drawing.Size(570, 405)
        Me.fraGeneral.TabIndex = 1
        Me.fraGeneral.Text = "General Options"
        Me.chkAutoUpdate.AutoSize = True
        Me.chkAutoUpdate.Location = New System.Drawing.Point(288, 314)
        Me.chkAutoUpdate.Name = "chkAutoUpdate"
        Me.chkAutoUpdate.Size = New System.Drawing.Size(150, 18)
        Me.chkAutoUpdate.TabIndex = 37
        Me.chkAutoUpdate.Text = "Turn on Automatic Update"
        Me.chkAutoUpdate.UseVisualStyleBackColor = True
        Me.chkColNoteOpen.AutoSize = True
        Me.chkColNoteOpen.Location = New System.Drawing.Point(288, 289)
        Me.chkColNoteOpen.Name = "chkColNoteOpen"
        Me.chkColNoteOpen.Size = New System.Drawing.Size(179, 18)
        Me.chkColNoteOpen.TabIndex = 36
        Me.chkColNoteOpen.Text = "Show Open Column Note Dialog"
        Me.chkColNoteOpen.UseVisualStyleBackColor = True
        Me.chkSpeakWholeSentences.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeakWholeSentences.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeakWholeSentences.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeakWholeSentences.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeakWholeSentences.Location = New System.Drawing.Point(288, 88)
        Me.chkSpeakWholeSentences.Name = "chkSpeakWholeSentences"
        Me.chkSpeakWholeSentences.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeakWholeSentences.Size = New System.Drawing.Size(217, 19)
        Me.chkSpeakWholeSentences.TabIndex = 20
        Me.chkSpeakWholeSentences.Text = "Whole Sentences"
        Me.chkSpeakWholeSentences.UseVisualStyleBackColor = True
        Me.chkSpeakWholeWords.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeakWholeWords.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeakWholeWords.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeakWholeWords.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeakWholeWords.Location = New System.Drawing.Point(288, 64)
        Me.chkSpeakWholeWords.Name = "chkSpeakWholeWords"
        Me.chkSpeakWholeWords.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeakWholeWords.Size = New System.Drawing.Size(209, 19)
        Me.chkSpeakWholeWords.TabIndex = 19
        Me.chkSpeakWholeWords.Text = "Whole Words"
        Me.chkSpeakWholeWords.UseVisualStyleBackColor = True
        Me.chkSpeakAllCharacters.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeakAllCharacters.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeakAllCharacters.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeakAllCharacters.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeakAllCharacters.Location = New System.Drawing.Point(288, 40)
        Me.chkSpeakAllCharacters.Name = "chkSpeakAllCharacters"
        Me.chkSpeakAllCharacters.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeakAllCharacters.Size = New System.Drawing.Size(217, 19)
        Me.chkSpeakAllCharacters.TabIndex = 18
        Me.chkSpeakAllCharacters.Text = "All Characters"
        Me.chkSpeakAllCharacters.UseVisualStyleBackColor = True
        Me.chkDragDrop.BackColor = System.Drawing.SystemColors.Control
        Me.chkDragDrop.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkDragDrop.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDragDrop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDragDrop.Location = New System.Drawing.Point(288, 264)
        Me.chkDragDrop.Name = "chkDragDrop"
        Me.chkDragDrop.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkDragDrop.Size = New System.Drawing.Size(209, 19)
        Me.chkDragDrop.TabIndex = 27
        Me.chkDragDrop.Text = "Drag-Drop Enabled"
        Me.chkDragDrop.UseVisualStyleBackColor = True
        Me.chkMSWord.BackColor = System.Drawing.SystemColors.Control
        Me.chkMSWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkMSWord.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMSWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMSWord.Location = New System.Drawing.Point(288, 359)
        Me.chkMSWord.Name = "chkMSWord"
        Me.chkMSWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkMSWord.Size = New System.Drawing.Size(209, 19)
        Me.chkMSWord.TabIndex = 28
        Me.chkMSWord.Text = "Microsoft Word Toolbar Button"
        Me.chkMSWord.UseVisualStyleBackColor = True
        Me.chkMSWord.Visible = False
        Me.chkTipOfTheDay.BackColor = System.Drawing.SystemColors.Control
        Me.chkTipOfTheDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTipOfTheDay.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkTipOfTheDay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTipOfTheDay.Location = New System.Drawing.Point(288, 240)
        Me.chkTipOfTheDay.Name = "chkTipOfTheDay"
        Me.chkTipOfTheDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkTipOfTheDay.Size = New System.Drawing.Size(217, 19)
        Me.chkTipOfTheDay.TabIndex = 26
        Me.chkTipOfTheDay.Text = "Tip of the Day on Startup"
        Me.chkTipOfTheDay.UseVisualStyleBackColor = True
        Me.chkAskForUser.BackColor = System.Drawing.SystemColors.Control
        Me.chkAskForUser.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkAskForUser.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkAskForUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAskForUser.Location = New System.Drawing.Point(288, 216)
        Me.chkAskForUser.Name = "chkAskForUser"
        Me.chkAskForUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkAskForUser.Size = New System.Drawing.Size(217, 19)
        Me.chkAskForUser.TabIndex = 25
        Me.chkAskForUser.Text = "Ask for User on Startup"
        Me.chkAskForUser.UseVisualStyleBackColor = True
        Me.txtMyZoom.AcceptsReturn = True
        Me.txtMyZoom.BackColor = System.Drawing.SystemColors.Window
        Me.txtMyZoom.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMyZoom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMyZoom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMyZoom.Location = New System.Drawing.Point(396, 336)
        Me.txtMyZoom.MaxLength = 5
        Me.txtMyZoom.Name = "txtMyZoom"
        Me.txtMyZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMyZoom.Size = New System.Drawing.Size(41, 20)
        Me.txtMyZoom.TabIndex = 31
        Me.chkLargeMessageBoxes.BackColor = System.Drawing.SystemColors.Control
        Me.chkLargeMessageBoxes.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkLargeMessageBoxes.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkLargeMessageBoxes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLargeMessageBoxes.Location = New System.Drawing.Point(288, 192)
        Me.chkLargeMessageBoxes.Name = "chkLargeMessageBoxes"
        Me.chkLargeMessageBoxes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkLargeMessageBoxes.Size = New System.Drawing.Size(217, 19)
        Me.chkLargeMessageBoxes.TabIndex = 24
        Me.chkLargeMessageBoxes.Text = "Large Message Boxes"
        Me.chkLargeMessageBoxes.UseVisualStyleBackColor = True
        Me.chkSpeakButtons.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeakButtons.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeakButtons.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeakButtons.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeakButtons.Location = New System.Drawing.Point(288, 144)
        Me.chkSpeakButtons.Name = "chkSpeakButtons"
        Me.chkSpeakButtons.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeakButtons.Size = New System.Drawing.Size(209, 19)
        Me.chkSpeakButtons.TabIndex = 22
        Me.chkSpeakButtons.Text = "Speak Buttons"
        Me.chkSpeakButtons.UseVisualStyleBackColor = True
        Me.chkSpeakMessages.BackColor = System.Drawing.SystemColors.Control
        Me.chkSpeakMessages.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkSpeakMessages.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSpeakMessages.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSpeakMessages.Location = New System.Drawing.Point(288, 168)
        Me.chkSpeakMessages.Name = "chkSpeakMessages"
        Me.chkSpeakMessages.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkSpeakMessages.Size = New System.Drawing.Size(209, 19)
        Me.chkSpeakMessages.TabIndex = 23
        Me.chkSpeakMessages.Text = "Speak Messages"
        Me.chkSpeakMessages.UseVisualStyleBackColor = True
        Me.chkStatusBar.BackColor = System.Drawing.SystemColors.Control
        Me.chkStatusBar.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkStatusBar.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkStatusBar.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkStatusBar.Location = New System.Drawing.Point(34, 184)
        Me.chkStatusBar.Name = "chkStatusBar"
        Me.chkStatusBar.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkStatusBar.Size = New System.Drawing.Size(217, 19)
        Me.chkStatusBar.TabIndex = 9
        Me.chkStatusBar.Text = "Show Status Bar"
        Me.chkStatusBar.UseVisualStyleBackColor = True
        Me.comboRulerUnits.BackColor = System.Drawing.SystemColors.Window
        Me.comboRulerUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboRulerUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboRulerUnits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboRulerUnits.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboRulerUnits.Location = New System.Drawing.Point(96, 232)
        Me.comboRulerUnits.Name = "comboRulerUnits"
        Me.comboRulerUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboRulerUnits.Size = New System.Drawing.Size(97, 22)
        Me.comboRulerUnits.TabIndex = 12
        Me.chkRuler.BackColor = System.Drawing.SystemColors.Control
        Me.chkRuler.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkRuler.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkRuler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkRuler.Location = New System.Drawing.Point(34, 208)
        Me.chkRuler.Name = "chkRuler"
        Me.chkRuler.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.chkRuler.Size = New System.Drawing.Size(217, 19)
        Me.chkRuler.TabIndex = 10
        Me.chkRuler.Text = "Show Ruler"
        Me.chkRuler.UseVisualStyleBackColor = True
        Me.Line10.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line10.Location = New System.Drawing.Point(280, 33)
        Me.Line10.Name = "Line10"
        Me.Line10.Size = New System.Drawing.Size(225, 1)
        Me.Line10.TabIndex = 32
        Me.Label4.BackColor = System.Drawing.SystemColors.Control
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(280, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label4.Size = New System.Drawing.Size(225, 17)
        Me.Label4.TabIndex = 17
        Me.Label4.Text = "Speak as Typing"
        Me.Line9.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line9.Location = New System.Drawing.Point(280, 136)
        Me.Line9.Name = "Line9"
        Me.Line9.Size = New System.Drawing.Size(225, 1)
        Me.Line9.TabIndex = 33
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(280, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(225, 17)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Miscellaneous"
        Me.lblMyZoom.BackColor = System.Drawing.SystemColors.Control
        Me.lblMyZoom.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMyZoom.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMyZoom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMyZoom.Location = New System.Drawing.Point(285, 339)
        Me.lblMyZoom.Name = "lblMyZoom"
        Me.lblMyZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMyZoom.Size = New System.Drawing.Size(105, 17)
        Me.lblMyZoom.TabIndex = 30
        Me.lblMyZoom.Text = "My Zoom Value:"
        Me.Line8.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line8.Location = New System.Drawing.Point(24, 288)
        Me.Line8.Name = "Line8"
        Me.Line8.Size = New System.Drawing.Size(225, 1)
        Me.Line8.TabIndex = 34
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(24, 271)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(225, 17)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Recent Files"
        Me.lblRecentFiles2.BackColor = System.Drawing.SystemColors.Control
        Me.lblRecentFiles2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecentFiles2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecentFiles2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecentFiles2.Location = New System.Drawing.Point(168, 300)
        Me.lblRecentFiles2.Name = "lblRecentFiles2"
        Me.lblRecentFiles2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecentFiles2.Size = New System.Drawing.Size(73, 17)
        Me.lblRecentFiles2.TabIndex = 16
        Me.lblRecentFiles2.Text = "File Names"
        Me.lblRecentFiles1.BackColor = System.Drawing.SystemColors.Control
        Me.lblRecentFiles1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRecentFiles1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRecentFiles1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRecentFiles1.Location = New System.Drawing.Point(32, 300)
        Me.lblRecentFiles1.Name = "lblRecentFiles1"
        Me.lblRecentFiles1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRecentFiles1.Size = New System.Drawing.Size(105, 17)
        Me.lblRecentFiles1.TabIndex = 14
        Me.lblRecentFiles1.Text = "Remember Last"
        Me.lblRulerUnits.BackColor = System.Drawing.SystemColors.Control
        Me.lblRulerUnits.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblRulerUnits.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRulerUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRulerUnits.Location = New System.Drawing.Point(21, 238)
        Me.lblRulerUnits.Name = "lblRulerUnits"
        Me.lblRulerUnits.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblRulerUnits.Size = New System.Drawing.Size(73, 17)
        Me.lblRulerUnits.TabIndex = 11
        Me.lblRulerUnits.Text = "Units:"
        Me.lblRulerUnits.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.Line7.BackColor = System.Drawing.SystemColors.WindowText
        Me.Line7.Location = New System.Drawing.Point(24, 33)
        Me.Line7.Name = "Line7"
        Me.Line7.Size = New System.Drawing.Size(225, 1)
        Me.Line7.TabIndex = 35
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(225, 17)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Toolbars"
        Me.AcceptButton = Me.cmdOptionsOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CancelButton = Me.cmdOptionsCancel
        Me.ClientSize = New System.Drawing.Size(713, 493)
        Me.Controls.Add(Me.fraReading)
        Me.Controls.Add(Me.fraText)
        Me.Controls.Add(Me.fraImage)
        Me.Controls.Add(Me.fraScanning)
        Me.Controls.Add(Me.tvCategories)
        Me.Controls.Add(Me.testMeButton)
        Me.Controls.Add(Me.fraWordPrediction)
        Me.Controls.Add(Me.fraKeyMapping)
        Me.Controls.Add(Me.fraWritingTools)
        Me.Controls.Add(Me.fraSpellCheck)
        Me.Controls.Add(Me.fraHighlighters)
        Me.Controls.Add(Me.fraMagnifier)
        Me.Controls.Add(Me.cmdOptionsHelp)
        Me.Controls.Add(Me.cmdOptionsApply)
        Me.Controls.Add(Me.cmdOptionsCancel)
        Me.Controls.Add(Me.cmdOptionsOK)
        Me.Controls.Add(Me.fraGeneral)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(195, 105)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOptions"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.fraWordPrediction.ResumeLayout(false)
        Me.fraWritingTools.ResumeLayout(false)
        Me.fraWritingTools.PerformLayout
        Me.fraScanning.ResumeLayout(false)
        Me.fraScanning.PerformLayout
        Me.fraSpellCheck.ResumeLayout(false)
        Me.fraImage.ResumeLayout(false)
        Me.fraImage.PerformLayout
        Me.fraHighlighters.ResumeLayout(false)
        Me.fraHighlighters.PerformLayout
        Me.fraMagnifier.ResumeLayout(false)
        CType(Me.TestPic1,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraText.ResumeLayout(false)
        Me.fraText.PerformLayout
        CType(Me.spnWordSpacing,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.ATXPreviewColors,System.ComponentModel.ISupportInitialize).EndInit
        Me.fraKeyMapping.ResumeLayout(false)
        Me.fraKeyMapping.PerformLayout
        Me._mappedKeyDataPanel.ResumeLayout(false)
        Me._mappedKeyDataPanel.PerformLayout
        Me.fraReading.ResumeLayout(false)
        Me.fraReading.PerformLayout
        Me.fraGeneral.ResumeLayout(false)
        Me.fraGeneral.PerformLayout
        Me.ResumeLayout(false)

End Sub
#End Region
End Class
