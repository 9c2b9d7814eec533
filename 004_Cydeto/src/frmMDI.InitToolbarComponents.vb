#Region " Imports "

Imports K3PDFBM = Cydeto.PDFBookMarks
Imports System.ComponentModel
Imports Cydeto.My.Resources
Imports Google.Apis.Drive.v2.Data
Imports Cydeto.CarbonFileGlobals
#End Region

Partial Friend Class frmMDI
	Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponentPart2()
        Dim resources As ComponentResourceManager = New ComponentResourceManager(GetType(frmMDI))
        '
        'comboWritingFontSize2
        '
        Me.comboWritingFontSize2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWritingFontSize2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWritingFontSize2.Location = New System.Drawing.Point(160, 27)
        Me.comboWritingFontSize2.Name = "comboWritingFontSize2"
        Me.comboWritingFontSize2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWritingFontSize2.Size = New System.Drawing.Size(65, 22)
        Me.comboWritingFontSize2.TabIndex = 43
        Me.ToolTip1.SetToolTip(Me.comboWritingFontSize2, "Writing font size")
        '
        'comboWritingFont2
        '
        Me.comboWritingFont2.BackColor = System.Drawing.SystemColors.Window
        Me.comboWritingFont2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWritingFont2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboWritingFont2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWritingFont2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWritingFont2.Location = New System.Drawing.Point(8, 27)
        Me.comboWritingFont2.Name = "comboWritingFont2"
        Me.comboWritingFont2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWritingFont2.Size = New System.Drawing.Size(145, 22)
        Me.comboWritingFont2.Sorted = True
        Me.comboWritingFont2.TabIndex = 42
        Me.ToolTip1.SetToolTip(Me.comboWritingFont2, "Writing font")
        '
        'spnWPMUp
        '
        Me.spnWPMUp.BackColor = System.Drawing.SystemColors.Control
        Me.spnWPMUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnWPMUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnWPMUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnWPMUp.Image = CType(resources.GetObject("spnWPMUp.Image"), System.Drawing.Image)
        Me.spnWPMUp.Location = New System.Drawing.Point(20, 0)
        Me.spnWPMUp.Name = "spnWPMUp"
        Me.spnWPMUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnWPMUp.Size = New System.Drawing.Size(20, 21)
        Me.spnWPMUp.TabIndex = 41
        Me.spnWPMUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnWPMUp, "Increase reading speed")
        Me.spnWPMUp.UseVisualStyleBackColor = True
        '
        'spnWPMDown
        '
        Me.spnWPMDown.BackColor = System.Drawing.SystemColors.Control
        Me.spnWPMDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnWPMDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnWPMDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnWPMDown.Image = CType(resources.GetObject("spnWPMDown.Image"), System.Drawing.Image)
        Me.spnWPMDown.Location = New System.Drawing.Point(0, 0)
        Me.spnWPMDown.Name = "spnWPMDown"
        Me.spnWPMDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnWPMDown.Size = New System.Drawing.Size(20, 21)
        Me.spnWPMDown.TabIndex = 40
        Me.spnWPMDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnWPMDown, "Decrease reading speed")
        Me.spnWPMDown.UseVisualStyleBackColor = True
        '
        'txtWPM
        '
        Me.txtWPM.AcceptsReturn = True
        Me.txtWPM.BackColor = System.Drawing.SystemColors.Window
        Me.txtWPM.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWPM.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWPM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWPM.Location = New System.Drawing.Point(40, 0)
        Me.txtWPM.MaxLength = 3
        Me.txtWPM.Name = "txtWPM"
        Me.txtWPM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWPM.Size = New System.Drawing.Size(33, 20)
        Me.txtWPM.TabIndex = 39
        Me.ToolTip1.SetToolTip(Me.txtWPM, "Words per minute")
        '
        'comboZoom
        '
        Me.comboZoom.BackColor = System.Drawing.SystemColors.Window
        Me.comboZoom.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboZoom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboZoom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboZoom.Location = New System.Drawing.Point(40, 0)
        Me.comboZoom.Name = "comboZoom"
        Me.comboZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboZoom.Size = New System.Drawing.Size(83, 22)
        Me.comboZoom.TabIndex = 37
        Me.ToolTip1.SetToolTip(Me.comboZoom, "Zoom")
        '
        'spnZoomIn
        '
        Me.spnZoomIn.BackColor = System.Drawing.SystemColors.Control
        Me.spnZoomIn.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnZoomIn.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnZoomIn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnZoomIn.Image = CType(resources.GetObject("spnZoomIn.Image"), System.Drawing.Image)
        Me.spnZoomIn.Location = New System.Drawing.Point(20, 0)
        Me.spnZoomIn.Name = "spnZoomIn"
        Me.spnZoomIn.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnZoomIn.Size = New System.Drawing.Size(20, 21)
        Me.spnZoomIn.TabIndex = 36
        Me.spnZoomIn.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnZoomIn, "Zoom in")
        Me.spnZoomIn.UseVisualStyleBackColor = True
        '
        'spnZoomOut
        '
        Me.spnZoomOut.BackColor = System.Drawing.SystemColors.Control
        Me.spnZoomOut.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnZoomOut.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnZoomOut.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnZoomOut.Image = CType(resources.GetObject("spnZoomOut.Image"), System.Drawing.Image)
        Me.spnZoomOut.Location = New System.Drawing.Point(0, 0)
        Me.spnZoomOut.Name = "spnZoomOut"
        Me.spnZoomOut.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnZoomOut.Size = New System.Drawing.Size(20, 21)
        Me.spnZoomOut.TabIndex = 35
        Me.spnZoomOut.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnZoomOut, "Zoom out")
        Me.spnZoomOut.UseVisualStyleBackColor = True
        '
        'cmdLastPage
        '
        Me.cmdLastPage.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLastPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLastPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLastPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLastPage.Location = New System.Drawing.Point(114, 0)
        Me.cmdLastPage.Name = "cmdLastPage"
        Me.cmdLastPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLastPage.Size = New System.Drawing.Size(41, 21)
        Me.cmdLastPage.TabIndex = 33
        Me.cmdLastPage.Text = "L"
        Me.ToolTip1.SetToolTip(Me.cmdLastPage, "Last page")
        Me.cmdLastPage.UseVisualStyleBackColor = True
        '
        'txtPage
        '
        Me.txtPage.AcceptsReturn = True
        Me.txtPage.BackColor = System.Drawing.SystemColors.Window
        Me.txtPage.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPage.Location = New System.Drawing.Point(80, 0)
        Me.txtPage.MaxLength = 0
        Me.txtPage.Multiline = True
        Me.txtPage.Name = "txtPage"
        Me.txtPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPage.Size = New System.Drawing.Size(36, 20)
        Me.txtPage.TabIndex = 32
        Me.ToolTip1.SetToolTip(Me.txtPage, "Current page")
        '
        'spnPageUp
        '
        Me.spnPageUp.BackColor = System.Drawing.SystemColors.Control
        Me.spnPageUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnPageUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnPageUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnPageUp.Image = CType(resources.GetObject("spnPageUp.Image"), System.Drawing.Image)
        Me.spnPageUp.Location = New System.Drawing.Point(62, 0)
        Me.spnPageUp.Name = "spnPageUp"
        Me.spnPageUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnPageUp.Size = New System.Drawing.Size(20, 21)
        Me.spnPageUp.TabIndex = 31
        Me.spnPageUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnPageUp, "Next page")
        Me.spnPageUp.UseVisualStyleBackColor = True
        '
        'spnPageDown
        '
        Me.spnPageDown.BackColor = System.Drawing.SystemColors.Control
        Me.spnPageDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnPageDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnPageDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnPageDown.Image = CType(resources.GetObject("spnPageDown.Image"), System.Drawing.Image)
        Me.spnPageDown.Location = New System.Drawing.Point(42, 0)
        Me.spnPageDown.Name = "spnPageDown"
        Me.spnPageDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnPageDown.Size = New System.Drawing.Size(20, 21)
        Me.spnPageDown.TabIndex = 30
        Me.spnPageDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnPageDown, "Previous page")
        Me.spnPageDown.UseVisualStyleBackColor = True
        '
        'cmdFirstPage
        '
        Me.cmdFirstPage.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFirstPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFirstPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFirstPage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFirstPage.Location = New System.Drawing.Point(0, 0)
        Me.cmdFirstPage.Name = "cmdFirstPage"
        Me.cmdFirstPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFirstPage.Size = New System.Drawing.Size(41, 21)
        Me.cmdFirstPage.TabIndex = 29
        Me.cmdFirstPage.Text = "F"
        Me.ToolTip1.SetToolTip(Me.cmdFirstPage, "First page")
        Me.cmdFirstPage.UseVisualStyleBackColor = True
        '
        'comboLanguage2
        '
        Me.comboLanguage2.BackColor = System.Drawing.SystemColors.Window
        Me.comboLanguage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboLanguage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLanguage2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLanguage2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboLanguage2.Location = New System.Drawing.Point(568, 27)
        Me.comboLanguage2.Name = "comboLanguage2"
        Me.comboLanguage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboLanguage2.Size = New System.Drawing.Size(67, 22)
        Me.comboLanguage2.TabIndex = 27
        Me.ToolTip1.SetToolTip(Me.comboLanguage2, "Language")
        '
        'fraThumbControls
        '
        Me.fraThumbControls.BackColor = System.Drawing.SystemColors.Control
        Me.fraThumbControls.Controls.Add(Me.cmdThumbDown)
        Me.fraThumbControls.Controls.Add(Me.cmdThumbRight)
        Me.fraThumbControls.Controls.Add(Me.cmdThumbLeft)
        Me.fraThumbControls.Controls.Add(Me.cmdThumbUp)
        Me.fraThumbControls.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraThumbControls.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraThumbControls.Location = New System.Drawing.Point(8, 192)
        Me.fraThumbControls.Name = "fraThumbControls"
        Me.fraThumbControls.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraThumbControls.Size = New System.Drawing.Size(120, 124)
        Me.fraThumbControls.TabIndex = 1
        Me.fraThumbControls.TabStop = False
        Me.ToolTip1.SetToolTip(Me.fraThumbControls, "Thumbnail Controls")
        '
        'cmdThumbDown
        '
        Me.cmdThumbDown.BackColor = System.Drawing.SystemColors.Control
        Me.cmdThumbDown.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdThumbDown.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdThumbDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThumbDown.Image = CType(resources.GetObject("cmdThumbDown.Image"), System.Drawing.Image)
        Me.cmdThumbDown.Location = New System.Drawing.Point(44, 80)
        Me.cmdThumbDown.Name = "cmdThumbDown"
        Me.cmdThumbDown.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdThumbDown.Size = New System.Drawing.Size(33, 33)
        Me.cmdThumbDown.TabIndex = 5
        Me.cmdThumbDown.TabStop = False
        Me.cmdThumbDown.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdThumbDown, "Move Viewing Window Down")
        Me.cmdThumbDown.UseVisualStyleBackColor = True
        '
        'cmdThumbRight
        '
        Me.cmdThumbRight.BackColor = System.Drawing.SystemColors.Control
        Me.cmdThumbRight.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdThumbRight.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdThumbRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThumbRight.Image = CType(resources.GetObject("cmdThumbRight.Image"), System.Drawing.Image)
        Me.cmdThumbRight.Location = New System.Drawing.Point(76, 48)
        Me.cmdThumbRight.Name = "cmdThumbRight"
        Me.cmdThumbRight.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdThumbRight.Size = New System.Drawing.Size(33, 33)
        Me.cmdThumbRight.TabIndex = 4
        Me.cmdThumbRight.TabStop = False
        Me.cmdThumbRight.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdThumbRight, "Move Viewing Window Right")
        Me.cmdThumbRight.UseVisualStyleBackColor = True
        '
        'cmdThumbLeft
        '
        Me.cmdThumbLeft.BackColor = System.Drawing.SystemColors.Control
        Me.cmdThumbLeft.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdThumbLeft.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdThumbLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThumbLeft.Image = CType(resources.GetObject("cmdThumbLeft.Image"), System.Drawing.Image)
        Me.cmdThumbLeft.Location = New System.Drawing.Point(11, 48)
        Me.cmdThumbLeft.Name = "cmdThumbLeft"
        Me.cmdThumbLeft.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdThumbLeft.Size = New System.Drawing.Size(33, 33)
        Me.cmdThumbLeft.TabIndex = 3
        Me.cmdThumbLeft.TabStop = False
        Me.cmdThumbLeft.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdThumbLeft, "Move Viewing Window Left")
        Me.cmdThumbLeft.UseVisualStyleBackColor = True
        '
        'cmdThumbUp
        '
        Me.cmdThumbUp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdThumbUp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdThumbUp.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdThumbUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThumbUp.Image = CType(resources.GetObject("cmdThumbUp.Image"), System.Drawing.Image)
        Me.cmdThumbUp.Location = New System.Drawing.Point(44, 16)
        Me.cmdThumbUp.Name = "cmdThumbUp"
        Me.cmdThumbUp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdThumbUp.Size = New System.Drawing.Size(33, 33)
        Me.cmdThumbUp.TabIndex = 2
        Me.cmdThumbUp.TabStop = False
        Me.cmdThumbUp.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.cmdThumbUp, "Move Viewing Window Up")
        Me.cmdThumbUp.UseVisualStyleBackColor = True
        '
        'comboReadingLanguage
        '
        Me.comboReadingLanguage.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadingLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadingLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadingLanguage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadingLanguage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadingLanguage.Location = New System.Drawing.Point(494, 52)
        Me.comboReadingLanguage.Name = "comboReadingLanguage"
        Me.comboReadingLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadingLanguage.Size = New System.Drawing.Size(100, 22)
        Me.comboReadingLanguage.TabIndex = 88
        '
        'tmrASA
        '
        Me.tmrASA.Interval = 5000
        '
        'pctToolbars
        '
        Me.pctToolbars.BackColor = System.Drawing.SystemColors.Control
        Me.pctToolbars.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctToolbars.Controls.Add(Me.pctTB3)
        Me.pctToolbars.Controls.Add(Me.pctTB2)
        Me.pctToolbars.Controls.Add(Me.pctTB1Small)
        Me.pctToolbars.Controls.Add(Me.pctTB1Large)
        Me.pctToolbars.Controls.Add(Me.pctTB0Small)
        Me.pctToolbars.Controls.Add(Me.pctTB0Large)
        Me.pctToolbars.Controls.Add(Me.fraTBSep4)
        Me.pctToolbars.Controls.Add(Me.fraTBSep3)
        Me.pctToolbars.Controls.Add(Me.fraTBSep2)
        Me.pctToolbars.Controls.Add(Me.fraTBSep1)
        Me.pctToolbars.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctToolbars.Dock = System.Windows.Forms.DockStyle.Top
        Me.pctToolbars.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctToolbars.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctToolbars.Location = New System.Drawing.Point(0, 24)
        Me.pctToolbars.Name = "pctToolbars"
        Me.pctToolbars.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctToolbars.Size = New System.Drawing.Size(656, 361)
        Me.pctToolbars.TabIndex = 13
        Me.pctToolbars.TabStop = True
        '
        'pctTB3
        '
        Me.pctTB3.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB3.Controls.Add(Me.pctTB3Toggle)
        Me.pctTB3.Controls.Add(Me.comboReadBy2)
        Me.pctTB3.Controls.Add(Me.fraHideTB3)
        Me.pctTB3.Controls.Add(Me.comboReadingVoice2)
        Me.pctTB3.Controls.Add(Me.comboWritingFont)
        Me.pctTB3.Controls.Add(Me.comboWritingFontSize)
        Me.pctTB3.Controls.Add(Me.comboTextAlignment)
        Me.pctTB3.Controls.Add(Me.comboLineSpacing)
        Me.pctTB3.Controls.Add(Me.comboReadMode2)
        Me.pctTB3.Controls.Add(Me.pctWPM2)
        Me.pctTB3.Controls.Add(Me.pctZoom2)
        Me.pctTB3.Controls.Add(Me.pctPage2)
        Me.pctTB3.Controls.Add(Me.comboLanguage)
        Me.pctTB3.Controls.Add(Me.tlbWritingFontStyle)
        Me.pctTB3.Controls.Add(Me.tlbWriting)
        Me.pctTB3.Controls.Add(Me.tlbReading2)
        Me.pctTB3.Controls.Add(Me.tlbWriteView)
        Me.pctTB3.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB3.Location = New System.Drawing.Point(0, 232)
        Me.pctTB3.Name = "pctTB3"
        Me.pctTB3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB3.Size = New System.Drawing.Size(792, 81)
        Me.pctTB3.TabIndex = 50
        Me.pctTB3.TabStop = True
        '
        'pctTB3Toggle
        '
        Me.pctTB3Toggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB3Toggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB3Toggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB3Toggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB3Toggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB3Toggle.Image = CType(resources.GetObject("pctTB3Toggle.Image"), System.Drawing.Image)
        Me.pctTB3Toggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB3Toggle.Name = "pctTB3Toggle"
        Me.pctTB3Toggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB3Toggle.Size = New System.Drawing.Size(8, 50)
        Me.pctTB3Toggle.TabIndex = 81
        Me.pctTB3Toggle.TabStop = False
        '
        'fraHideTB3
        '
        Me.fraHideTB3.BackColor = System.Drawing.SystemColors.Control
        Me.fraHideTB3.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHideTB3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHideTB3.Location = New System.Drawing.Point(720, 8)
        Me.fraHideTB3.Name = "fraHideTB3"
        Me.fraHideTB3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHideTB3.Size = New System.Drawing.Size(57, 17)
        Me.fraHideTB3.TabIndex = 75
        '
        'pctWPM2
        '
        Me.pctWPM2.BackColor = System.Drawing.SystemColors.Control
        Me.pctWPM2.Controls.Add(Me.txtWPM2)
        Me.pctWPM2.Controls.Add(Me.spnWPMDown2)
        Me.pctWPM2.Controls.Add(Me.spnWPMUp2)
        Me.pctWPM2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctWPM2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctWPM2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctWPM2.Location = New System.Drawing.Point(208, 27)
        Me.pctWPM2.Name = "pctWPM2"
        Me.pctWPM2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctWPM2.Size = New System.Drawing.Size(73, 24)
        Me.pctWPM2.TabIndex = 63
        Me.pctWPM2.TabStop = True
        '
        'pctZoom2
        '
        Me.pctZoom2.BackColor = System.Drawing.SystemColors.Control
        Me.pctZoom2.Controls.Add(Me.spnZoomOut2)
        Me.pctZoom2.Controls.Add(Me.spnZoomIn2)
        Me.pctZoom2.Controls.Add(Me.comboZoom2)
        Me.pctZoom2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctZoom2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctZoom2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctZoom2.Location = New System.Drawing.Point(336, 27)
        Me.pctZoom2.Name = "pctZoom2"
        Me.pctZoom2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctZoom2.Size = New System.Drawing.Size(123, 24)
        Me.pctZoom2.TabIndex = 59
        Me.pctZoom2.TabStop = True
        '
        'pctPage2
        '
        Me.pctPage2.BackColor = System.Drawing.SystemColors.Control
        Me.pctPage2.Controls.Add(Me.cmdFirstPage2)
        Me.pctPage2.Controls.Add(Me.spnPageDown2)
        Me.pctPage2.Controls.Add(Me.spnPageUp2)
        Me.pctPage2.Controls.Add(Me.txtPage2)
        Me.pctPage2.Controls.Add(Me.cmdLastPage2)
        Me.pctPage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctPage2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctPage2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctPage2.Location = New System.Drawing.Point(504, 27)
        Me.pctPage2.Name = "pctPage2"
        Me.pctPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctPage2.Size = New System.Drawing.Size(155, 24)
        Me.pctPage2.TabIndex = 53
        Me.pctPage2.TabStop = True
        '
        'tlbWritingFontStyle
        '
        Me.tlbWritingFontStyle.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWritingFontStyle.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWritingFontStyle.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWritingFontStyle.ImageList = Me.SmallImages
        Me.tlbWritingFontStyle.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbBold, Me.tlbItalic, Me.tlbUnderline})
        Me.tlbWritingFontStyle.Location = New System.Drawing.Point(0, 50)
        Me.tlbWritingFontStyle.Name = "tlbWritingFontStyle"
        Me.tlbWritingFontStyle.Size = New System.Drawing.Size(75, 25)
        Me.tlbWritingFontStyle.TabIndex = 51
        '
        'SmallImages
        '
        Me.SmallImages.ImageStream = CType(resources.GetObject("SmallImages.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.SmallImages.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.SmallImages.Images.SetKeyName(0, "openlesson")
        Me.SmallImages.Images.SetKeyName(1, "savelesson")
        Me.SmallImages.Images.SetKeyName(2, "BackColorWhite")
        Me.SmallImages.Images.SetKeyName(3, "BackColorRose")
        Me.SmallImages.Images.SetKeyName(4, "BackColorPeach")
        Me.SmallImages.Images.SetKeyName(5, "BackColorSky")
        Me.SmallImages.Images.SetKeyName(6, "BackColorGray208")
        Me.SmallImages.Images.SetKeyName(7, "BackColorSlate")
        Me.SmallImages.Images.SetKeyName(8, "BackColorGranite")
        Me.SmallImages.Images.SetKeyName(9, "BackColorBlack")
        Me.SmallImages.Images.SetKeyName(10, "BackColorDkBlue")
        Me.SmallImages.Images.SetKeyName(11, "BackColorDkGreen")
        Me.SmallImages.Images.SetKeyName(12, "BackColorDkCyan")
        Me.SmallImages.Images.SetKeyName(13, "BackColorDkRed")
        Me.SmallImages.Images.SetKeyName(14, "BackColorDkMagenta")
        Me.SmallImages.Images.SetKeyName(15, "BackColorDkYellow")
        Me.SmallImages.Images.SetKeyName(16, "BackColorGray")
        Me.SmallImages.Images.SetKeyName(17, "BackColorDkGray")
        Me.SmallImages.Images.SetKeyName(18, "BackColorBlue")
        Me.SmallImages.Images.SetKeyName(19, "BackColorGreen")
        Me.SmallImages.Images.SetKeyName(20, "BackColorCyan")
        Me.SmallImages.Images.SetKeyName(21, "BackColorRed")
        Me.SmallImages.Images.SetKeyName(22, "BackColorMagenta")
        Me.SmallImages.Images.SetKeyName(23, "BackColorYellow")
        Me.SmallImages.Images.SetKeyName(24, "Bookmarks")
        Me.SmallImages.Images.SetKeyName(25, "Delete")
        Me.SmallImages.Images.SetKeyName(26, "Help")
        Me.SmallImages.Images.SetKeyName(27, "StickyNote")
        Me.SmallImages.Images.SetKeyName(28, "NoteOptions")
        Me.SmallImages.Images.SetKeyName(29, "ZoneEditor")
        Me.SmallImages.Images.SetKeyName(30, "underline")
        Me.SmallImages.Images.SetKeyName(31, "RedCircle")
        Me.SmallImages.Images.SetKeyName(32, "BlueCircle")
        Me.SmallImages.Images.SetKeyName(33, "HeaderFooter")
        Me.SmallImages.Images.SetKeyName(34, "ColumnNote")
        Me.SmallImages.Images.SetKeyName(35, "NoteSnippet")
        Me.SmallImages.Images.SetKeyName(36, "ExtractToColNote")
        Me.SmallImages.Images.SetKeyName(37, "FloatingWordList")
        Me.SmallImages.Images.SetKeyName(38, "Note")
        Me.SmallImages.Images.SetKeyName(39, "Close")
        Me.SmallImages.Images.SetKeyName(40, "Forward")
        Me.SmallImages.Images.SetKeyName(41, "Teacher")
        Me.SmallImages.Images.SetKeyName(42, "Cyan")
        Me.SmallImages.Images.SetKeyName(43, "Definition")
        Me.SmallImages.Images.SetKeyName(44, "EditUnderlyingText")
        Me.SmallImages.Images.SetKeyName(45, "Erase")
        Me.SmallImages.Images.SetKeyName(46, "ExtractAnns")
        Me.SmallImages.Images.SetKeyName(47, "ExtractText")
        Me.SmallImages.Images.SetKeyName(48, "Green")
        Me.SmallImages.Images.SetKeyName(49, "Gray")
        Me.SmallImages.Images.SetKeyName(50, "Magenta")
        Me.SmallImages.Images.SetKeyName(51, "New")
        Me.SmallImages.Images.SetKeyName(52, "Open")
        Me.SmallImages.Images.SetKeyName(53, "Pause")
        Me.SmallImages.Images.SetKeyName(54, "Silent")
        Me.SmallImages.Images.SetKeyName(55, "ReadTheWeb")
        Me.SmallImages.Images.SetKeyName(56, "ScanColor")
        Me.SmallImages.Images.SetKeyName(57, "Audible")
        Me.SmallImages.Images.SetKeyName(58, "FillInTheBlanks")
        Me.SmallImages.Images.SetKeyName(59, "bold")
        Me.SmallImages.Images.SetKeyName(60, "italic")
        Me.SmallImages.Images.SetKeyName(61, "Magnify")
        Me.SmallImages.Images.SetKeyName(62, "Options")
        Me.SmallImages.Images.SetKeyName(63, "Peach")
        Me.SmallImages.Images.SetKeyName(64, "Picture")
        Me.SmallImages.Images.SetKeyName(65, "WordPrediction")
        Me.SmallImages.Images.SetKeyName(66, "Print")
        Me.SmallImages.Images.SetKeyName(67, "Read")
        Me.SmallImages.Images.SetKeyName(68, "Save")
        Me.SmallImages.Images.SetKeyName(69, "Scan")
        Me.SmallImages.Images.SetKeyName(70, "Spell")
        Me.SmallImages.Images.SetKeyName(71, "SpellCheck")
        Me.SmallImages.Images.SetKeyName(72, "Back")
        Me.SmallImages.Images.SetKeyName(73, "Syllables")
        Me.SmallImages.Images.SetKeyName(74, "Synonyms")
        Me.SmallImages.Images.SetKeyName(75, "Text")
        Me.SmallImages.Images.SetKeyName(76, "ThumbnailView")
        Me.SmallImages.Images.SetKeyName(77, "VoiceNote")
        Me.SmallImages.Images.SetKeyName(78, "Yellow")
        Me.SmallImages.Images.SetKeyName(79, "Cancel")
        Me.SmallImages.Images.SetKeyName(80, "CancelColor")
        Me.SmallImages.Images.SetKeyName(81, "BackColor")
        Me.SmallImages.Images.SetKeyName(82, "PageThumbnail")
        Me.SmallImages.Images.SetKeyName(83, "Hyperlink")
        Me.SmallImages.Images.SetKeyName(84, "Translate")
        Me.SmallImages.Images.SetKeyName(85, "HumanPronunciation")
        Me.SmallImages.Images.SetKeyName(86, "Assignments")
        Me.SmallImages.Images.SetKeyName(87, "MyAccount")
        Me.SmallImages.Images.SetKeyName(88, "ImageReader")
        Me.SmallImages.Images.SetKeyName(89, "AppButton1_VBLM")
        Me.SmallImages.Images.SetKeyName(90, "AppButton2_VBLM")
        Me.SmallImages.Images.SetKeyName(91, "LanguageTagging")
        '
        'tlbBold
        '
        Me.tlbBold.AutoSize = False
        Me.tlbBold.CheckOnClick = True
        Me.tlbBold.Image = CType(resources.GetObject("tlbBold.Image"), System.Drawing.Image)
        Me.tlbBold.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbBold.Name = "tlbBold"
        Me.tlbBold.Size = New System.Drawing.Size(24, 22)
        Me.tlbBold.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbBold.ToolTipText = "Bold"
        '
        'tlbItalic
        '
        Me.tlbItalic.AutoSize = False
        Me.tlbItalic.CheckOnClick = True
        Me.tlbItalic.Image = CType(resources.GetObject("tlbItalic.Image"), System.Drawing.Image)
        Me.tlbItalic.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbItalic.Name = "tlbItalic"
        Me.tlbItalic.Size = New System.Drawing.Size(24, 22)
        Me.tlbItalic.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbItalic.ToolTipText = "Italic"
        '
        'tlbUnderline
        '
        Me.tlbUnderline.AutoSize = False
        Me.tlbUnderline.CheckOnClick = True
        Me.tlbUnderline.Image = CType(resources.GetObject("tlbUnderline.Image"), System.Drawing.Image)
        Me.tlbUnderline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbUnderline.Name = "tlbUnderline"
        Me.tlbUnderline.Size = New System.Drawing.Size(24, 22)
        Me.tlbUnderline.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbUnderline.ToolTipText = "Underline"
        '
        'tlbWriting
        '
        Me.tlbWriting.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWriting.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWriting.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWriting.ImageList = Me.SmallImages
        Me.tlbWriting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbSpellCheck, Me.tlbWordPrediction, Me.tlbFloatingWordlist})
        Me.tlbWriting.Location = New System.Drawing.Point(0, 25)
        Me.tlbWriting.Name = "tlbWriting"
        Me.tlbWriting.Size = New System.Drawing.Size(74, 25)
        Me.tlbWriting.TabIndex = 68
        '
        'tlbSpellCheck
        '
        Me.tlbSpellCheck.AutoSize = False
        Me.tlbSpellCheck.Image = CType(resources.GetObject("tlbSpellCheck.Image"), System.Drawing.Image)
        Me.tlbSpellCheck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbSpellCheck.Name = "tlbSpellCheck"
        Me.tlbSpellCheck.Size = New System.Drawing.Size(24, 22)
        Me.tlbSpellCheck.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbSpellCheck.ToolTipText = "Spell check the current document"
        '
        'tlbWordPrediction
        '
        Me.tlbWordPrediction.AutoSize = False
        Me.tlbWordPrediction.Image = CType(resources.GetObject("tlbWordPrediction.Image"), System.Drawing.Image)
        Me.tlbWordPrediction.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbWordPrediction.Name = "tlbWordPrediction"
        Me.tlbWordPrediction.Size = New System.Drawing.Size(24, 22)
        Me.tlbWordPrediction.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbWordPrediction.ToolTipText = "Word prediction"
        '
        'tlbFloatingWordlist
        '
        Me.tlbFloatingWordlist.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlbFloatingWordlist.Image = My.Resources.Resources.WordList
        Me.tlbFloatingWordlist.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlbFloatingWordlist.Name = "tlbFloatingWordlist"
        Me.tlbFloatingWordlist.Size = New System.Drawing.Size(23, 22)
        Me.tlbFloatingWordlist.Text = "Word Lists"
        Me.tlbFloatingWordlist.ToolTipText = "Word Lists"
        '
        'tlbReading2
        '
        Me.tlbReading2.BackColor = System.Drawing.SystemColors.Control
        Me.tlbReading2.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbReading2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbReading2.ImageList = Me.SmallImages
        Me.tlbReading2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbPageThumbnail2, Me.tlbThumbnailView2})
        Me.tlbReading2.Location = New System.Drawing.Point(0, 0)
        Me.tlbReading2.Name = "tlbReading2"
        Me.tlbReading2.Size = New System.Drawing.Size(51, 25)
        Me.tlbReading2.TabIndex = 73
        '
        'tlbPageThumbnail2
        '
        Me.tlbPageThumbnail2.AutoSize = False
        Me.tlbPageThumbnail2.CheckOnClick = True
        Me.tlbPageThumbnail2.Image = CType(resources.GetObject("tlbPageThumbnail2.Image"), System.Drawing.Image)
        Me.tlbPageThumbnail2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbPageThumbnail2.Name = "tlbPageThumbnail2"
        Me.tlbPageThumbnail2.Size = New System.Drawing.Size(24, 22)
        Me.tlbPageThumbnail2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbPageThumbnail2.ToolTipText = "Page thumbnail"
        '
        'tlbThumbnailView2
        '
        Me.tlbThumbnailView2.AutoSize = False
        Me.tlbThumbnailView2.Image = CType(resources.GetObject("tlbThumbnailView2.Image"), System.Drawing.Image)
        Me.tlbThumbnailView2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbThumbnailView2.Name = "tlbThumbnailView2"
        Me.tlbThumbnailView2.Size = New System.Drawing.Size(24, 22)
        Me.tlbThumbnailView2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbThumbnailView2.ToolTipText = "Thumbnail view of document"
        '
        'tlbWriteView
        '
        Me.tlbWriteView.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWriteView.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWriteView.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWriteView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbWritingNew, Me.tsbBrainStorm, Me.tsbOutline, Me.tsbSplit, Me.tsbDraft, Me.tsbReview})
        Me.tlbWriteView.Location = New System.Drawing.Point(325, 8)
        Me.tlbWriteView.Name = "tlbWriteView"
        Me.tlbWriteView.Size = New System.Drawing.Size(145, 25)
        Me.tlbWriteView.TabIndex = 86
        '
        'tsbWritingNew
        '
        Me.tsbWritingNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbWritingNew.Image = CType(resources.GetObject("tsbWritingNew.Image"), System.Drawing.Image)
        Me.tsbWritingNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWritingNew.Name = "tsbWritingNew"
        Me.tsbWritingNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbWritingNew.Text = "Start Writing"
        '
        'tsbBrainStorm
        '
        Me.tsbBrainStorm.AutoSize = False
        Me.tsbBrainStorm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBrainStorm.Image = CType(resources.GetObject("tsbBrainStorm.Image"), System.Drawing.Image)
        Me.tsbBrainStorm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBrainStorm.Name = "tsbBrainStorm"
        Me.tsbBrainStorm.Size = New System.Drawing.Size(24, 22)
        Me.tsbBrainStorm.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBrainStorm.ToolTipText = "Brainstorm View"
        '
        'tsbOutline
        '
        Me.tsbOutline.AutoSize = False
        Me.tsbOutline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOutline.Image = CType(resources.GetObject("tsbOutline.Image"), System.Drawing.Image)
        Me.tsbOutline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOutline.Name = "tsbOutline"
        Me.tsbOutline.Size = New System.Drawing.Size(24, 22)
        Me.tsbOutline.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOutline.ToolTipText = "Outline View"
        '
        'tsbSplit
        '
        Me.tsbSplit.AutoSize = False
        Me.tsbSplit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSplit.Image = CType(resources.GetObject("tsbSplit.Image"), System.Drawing.Image)
        Me.tsbSplit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSplit.Name = "tsbSplit"
        Me.tsbSplit.Size = New System.Drawing.Size(24, 22)
        Me.tsbSplit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSplit.ToolTipText = "Split Screen View"
        '
        'tsbDraft
        '
        Me.tsbDraft.AutoSize = False
        Me.tsbDraft.Image = CType(resources.GetObject("tsbDraft.Image"), System.Drawing.Image)
        Me.tsbDraft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDraft.Name = "tsbDraft"
        Me.tsbDraft.Size = New System.Drawing.Size(24, 22)
        Me.tsbDraft.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbDraft.ToolTipText = "Draft View"
        '
        'tsbReview
        '
        Me.tsbReview.AutoSize = False
        Me.tsbReview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReview.Image = CType(resources.GetObject("tsbReview.Image"), System.Drawing.Image)
        Me.tsbReview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReview.Name = "tsbReview"
        Me.tsbReview.Size = New System.Drawing.Size(23, 22)
        Me.tsbReview.Text = "Review"
        Me.tsbReview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbReview.ToolTipText = "Review Writing"
        '
        'pctTB2
        '
        Me.pctTB2.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB2.Controls.Add(Me.comboReadingLanguage)
        Me.pctTB2.Controls.Add(Me.tlbWriteView2)
        Me.pctTB2.Controls.Add(Me.pctTB2Toggle)
        Me.pctTB2.Controls.Add(Me.fraHideTB2)
        Me.pctTB2.Controls.Add(Me.comboReadBy)
        Me.pctTB2.Controls.Add(Me.comboReadingVoice)
        Me.pctTB2.Controls.Add(Me.comboReadMode)
        Me.pctTB2.Controls.Add(Me.comboLineSpacing2)
        Me.pctTB2.Controls.Add(Me.comboTextAlignment2)
        Me.pctTB2.Controls.Add(Me.comboWritingFontSize2)
        Me.pctTB2.Controls.Add(Me.comboWritingFont2)
        Me.pctTB2.Controls.Add(Me.pctWPM)
        Me.pctTB2.Controls.Add(Me.pctZoom)
        Me.pctTB2.Controls.Add(Me.pctPage)
        Me.pctTB2.Controls.Add(Me.comboLanguage2)
        Me.pctTB2.Controls.Add(Me.tlbReading)
        Me.pctTB2.Controls.Add(Me.tlbWriting2)
        Me.pctTB2.Controls.Add(Me.tlbWritingFontStyle2)
        Me.pctTB2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB2.Location = New System.Drawing.Point(0, 152)
        Me.pctTB2.Name = "pctTB2"
        Me.pctTB2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB2.Size = New System.Drawing.Size(792, 81)
        Me.pctTB2.TabIndex = 26
        Me.pctTB2.TabStop = True
        '
        'tlbWriteView2
        '
        Me.tlbWriteView2.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWriteView2.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWriteView2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWriteView2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbWritingNew2, Me.tsbBrainstorm2, Me.tsbOutline2, Me.tsbSplit2, Me.tsbDraft2, Me.tsbReview2})
        Me.tlbWriteView2.Location = New System.Drawing.Point(346, 27)
        Me.tlbWriteView2.Name = "tlbWriteView2"
        Me.tlbWriteView2.Size = New System.Drawing.Size(145, 25)
        Me.tlbWriteView2.TabIndex = 87
        '
        'tsbWritingNew2
        '
        Me.tsbWritingNew2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbWritingNew2.Image = CType(resources.GetObject("tsbWritingNew2.Image"), System.Drawing.Image)
        Me.tsbWritingNew2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbWritingNew2.Name = "tsbWritingNew2"
        Me.tsbWritingNew2.Size = New System.Drawing.Size(23, 22)
        Me.tsbWritingNew2.Text = "Start Writing"
        '
        'tsbBrainstorm2
        '
        Me.tsbBrainstorm2.AutoSize = False
        Me.tsbBrainstorm2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBrainstorm2.Image = CType(resources.GetObject("tsbBrainstorm2.Image"), System.Drawing.Image)
        Me.tsbBrainstorm2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBrainstorm2.Name = "tsbBrainstorm2"
        Me.tsbBrainstorm2.Size = New System.Drawing.Size(24, 22)
        Me.tsbBrainstorm2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBrainstorm2.ToolTipText = "Brainstorm View"
        '
        'tsbOutline2
        '
        Me.tsbOutline2.AutoSize = False
        Me.tsbOutline2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOutline2.Image = CType(resources.GetObject("tsbOutline2.Image"), System.Drawing.Image)
        Me.tsbOutline2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOutline2.Name = "tsbOutline2"
        Me.tsbOutline2.Size = New System.Drawing.Size(24, 22)
        Me.tsbOutline2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbOutline2.ToolTipText = "Outline View"
        '
        'tsbSplit2
        '
        Me.tsbSplit2.AutoSize = False
        Me.tsbSplit2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSplit2.Image = CType(resources.GetObject("tsbSplit2.Image"), System.Drawing.Image)
        Me.tsbSplit2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSplit2.Name = "tsbSplit2"
        Me.tsbSplit2.Size = New System.Drawing.Size(24, 22)
        Me.tsbSplit2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSplit2.ToolTipText = "Split Screen View"
        '
        'tsbDraft2
        '
        Me.tsbDraft2.AutoSize = False
        Me.tsbDraft2.Image = CType(resources.GetObject("tsbDraft2.Image"), System.Drawing.Image)
        Me.tsbDraft2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbDraft2.Name = "tsbDraft2"
        Me.tsbDraft2.Size = New System.Drawing.Size(24, 22)
        Me.tsbDraft2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbDraft2.ToolTipText = "Draft View"
        '
        'tsbReview2
        '
        Me.tsbReview2.AutoSize = False
        Me.tsbReview2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbReview2.Image = CType(resources.GetObject("tsbReview2.Image"), System.Drawing.Image)
        Me.tsbReview2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbReview2.Name = "tsbReview2"
        Me.tsbReview2.Size = New System.Drawing.Size(23, 22)
        Me.tsbReview2.Text = "Review"
        Me.tsbReview2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbReview2.ToolTipText = "Review Writing"
        '
        'pctTB2Toggle
        '
        Me.pctTB2Toggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB2Toggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB2Toggle.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB2Toggle.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB2Toggle.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB2Toggle.Image = CType(resources.GetObject("pctTB2Toggle.Image"), System.Drawing.Image)
        Me.pctTB2Toggle.Location = New System.Drawing.Point(0, 0)
        Me.pctTB2Toggle.Name = "pctTB2Toggle"
        Me.pctTB2Toggle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB2Toggle.Size = New System.Drawing.Size(8, 50)
        Me.pctTB2Toggle.TabIndex = 80
        Me.pctTB2Toggle.TabStop = False
        '
        'fraHideTB2
        '
        Me.fraHideTB2.BackColor = System.Drawing.SystemColors.Control
        Me.fraHideTB2.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.fraHideTB2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraHideTB2.Location = New System.Drawing.Point(720, 24)
        Me.fraHideTB2.Name = "fraHideTB2"
        Me.fraHideTB2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraHideTB2.Size = New System.Drawing.Size(57, 17)
        Me.fraHideTB2.TabIndex = 74
        '
        'pctWPM
        '
        Me.pctWPM.BackColor = System.Drawing.SystemColors.Control
        Me.pctWPM.Controls.Add(Me.spnWPMUp)
        Me.pctWPM.Controls.Add(Me.spnWPMDown)
        Me.pctWPM.Controls.Add(Me.txtWPM)
        Me.pctWPM.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctWPM.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctWPM.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctWPM.Location = New System.Drawing.Point(208, 4)
        Me.pctWPM.Name = "pctWPM"
        Me.pctWPM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctWPM.Size = New System.Drawing.Size(73, 24)
        Me.pctWPM.TabIndex = 38
        Me.pctWPM.TabStop = True
        '
        'pctZoom
        '
        Me.pctZoom.BackColor = System.Drawing.SystemColors.Control
        Me.pctZoom.Controls.Add(Me.comboZoom)
        Me.pctZoom.Controls.Add(Me.spnZoomIn)
        Me.pctZoom.Controls.Add(Me.spnZoomOut)
        Me.pctZoom.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctZoom.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctZoom.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctZoom.Location = New System.Drawing.Point(336, 4)
        Me.pctZoom.Name = "pctZoom"
        Me.pctZoom.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctZoom.Size = New System.Drawing.Size(123, 24)
        Me.pctZoom.TabIndex = 34
        Me.pctZoom.TabStop = True
        '
        'pctPage
        '
        Me.pctPage.BackColor = System.Drawing.SystemColors.Control
        Me.pctPage.Controls.Add(Me.cmdLastPage)
        Me.pctPage.Controls.Add(Me.txtPage)
        Me.pctPage.Controls.Add(Me.spnPageUp)
        Me.pctPage.Controls.Add(Me.spnPageDown)
        Me.pctPage.Controls.Add(Me.cmdFirstPage)
        Me.pctPage.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctPage.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctPage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctPage.Location = New System.Drawing.Point(504, 4)
        Me.pctPage.Name = "pctPage"
        Me.pctPage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctPage.Size = New System.Drawing.Size(155, 24)
        Me.pctPage.TabIndex = 28
        Me.pctPage.TabStop = True
        '
        'tlbReading
        '
        Me.tlbReading.BackColor = System.Drawing.SystemColors.Control
        Me.tlbReading.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbReading.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbReading.ImageList = Me.SmallImages
        Me.tlbReading.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbPageThumbnail, Me.tlbThumbnailView})
        Me.tlbReading.Location = New System.Drawing.Point(0, 50)
        Me.tlbReading.Name = "tlbReading"
        Me.tlbReading.Size = New System.Drawing.Size(51, 25)
        Me.tlbReading.TabIndex = 46
        '
        'tlbPageThumbnail
        '
        Me.tlbPageThumbnail.AutoSize = False
        Me.tlbPageThumbnail.CheckOnClick = True
        Me.tlbPageThumbnail.Image = CType(resources.GetObject("tlbPageThumbnail.Image"), System.Drawing.Image)
        Me.tlbPageThumbnail.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbPageThumbnail.Name = "tlbPageThumbnail"
        Me.tlbPageThumbnail.Size = New System.Drawing.Size(24, 22)
        Me.tlbPageThumbnail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbPageThumbnail.ToolTipText = "Page thumbnail"
        '
        'tlbThumbnailView
        '
        Me.tlbThumbnailView.AutoSize = False
        Me.tlbThumbnailView.Image = CType(resources.GetObject("tlbThumbnailView.Image"), System.Drawing.Image)
        Me.tlbThumbnailView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbThumbnailView.Name = "tlbThumbnailView"
        Me.tlbThumbnailView.Size = New System.Drawing.Size(24, 22)
        Me.tlbThumbnailView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbThumbnailView.ToolTipText = "Thumbnail view of document"
        '
        'tlbWriting2
        '
        Me.tlbWriting2.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWriting2.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWriting2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWriting2.ImageList = Me.SmallImages
        Me.tlbWriting2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlbSpellCheck2, Me.tlbWordPrediction2, Me.tlbFloatingWordlist2})
        Me.tlbWriting2.Location = New System.Drawing.Point(0, 25)
        Me.tlbWriting2.Name = "tlbWriting2"
        Me.tlbWriting2.Size = New System.Drawing.Size(74, 25)
        Me.tlbWriting2.TabIndex = 48
        '
        'tlbSpellCheck2
        '
        Me.tlbSpellCheck2.AutoSize = False
        Me.tlbSpellCheck2.Image = CType(resources.GetObject("tlbSpellCheck2.Image"), System.Drawing.Image)
        Me.tlbSpellCheck2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbSpellCheck2.Name = "tlbSpellCheck2"
        Me.tlbSpellCheck2.Size = New System.Drawing.Size(24, 22)
        Me.tlbSpellCheck2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbSpellCheck2.ToolTipText = "Spell check the current document"
        '
        'tlbWordPrediction2
        '
        Me.tlbWordPrediction2.AutoSize = False
        Me.tlbWordPrediction2.Image = CType(resources.GetObject("tlbWordPrediction2.Image"), System.Drawing.Image)
        Me.tlbWordPrediction2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tlbWordPrediction2.Name = "tlbWordPrediction2"
        Me.tlbWordPrediction2.Size = New System.Drawing.Size(24, 22)
        Me.tlbWordPrediction2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tlbWordPrediction2.ToolTipText = "Word prediction"
        '
        'tlbFloatingWordlist2
        '
        Me.tlbFloatingWordlist2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlbFloatingWordlist2.Image = My.Resources.Resources.WordList
        Me.tlbFloatingWordlist2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tlbFloatingWordlist2.Name = "tlbFloatingWordlist2"
        Me.tlbFloatingWordlist2.Size = New System.Drawing.Size(23, 22)
        Me.tlbFloatingWordlist2.Text = "Word Lists"
        '
        'tlbWritingFontStyle2
        '
        Me.tlbWritingFontStyle2.BackColor = System.Drawing.SystemColors.Control
        Me.tlbWritingFontStyle2.Dock = System.Windows.Forms.DockStyle.None
        Me.tlbWritingFontStyle2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlbWritingFontStyle2.ImageList = Me.SmallImages
        Me.tlbWritingFontStyle2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBold2, Me.tsbItalic2, Me.tsbUnderline2})
        Me.tlbWritingFontStyle2.Location = New System.Drawing.Point(0, 0)
        Me.tlbWritingFontStyle2.Name = "tlbWritingFontStyle2"
        Me.tlbWritingFontStyle2.Size = New System.Drawing.Size(75, 25)
        Me.tlbWritingFontStyle2.TabIndex = 49
        '
        'tsbBold2
        '
        Me.tsbBold2.AutoSize = False
        Me.tsbBold2.CheckOnClick = True
        Me.tsbBold2.Image = CType(resources.GetObject("tsbBold2.Image"), System.Drawing.Image)
        Me.tsbBold2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBold2.Name = "tsbBold2"
        Me.tsbBold2.Size = New System.Drawing.Size(24, 22)
        Me.tsbBold2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBold2.ToolTipText = "Bold"
        '
        'tsbItalic2
        '
        Me.tsbItalic2.AutoSize = False
        Me.tsbItalic2.CheckOnClick = True
        Me.tsbItalic2.Image = CType(resources.GetObject("tsbItalic2.Image"), System.Drawing.Image)
        Me.tsbItalic2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbItalic2.Name = "tsbItalic2"
        Me.tsbItalic2.Size = New System.Drawing.Size(24, 22)
        Me.tsbItalic2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbItalic2.ToolTipText = "Italic"
        '
        'tsbUnderline2
        '
        Me.tsbUnderline2.AutoSize = False
        Me.tsbUnderline2.CheckOnClick = True
        Me.tsbUnderline2.Image = CType(resources.GetObject("tsbUnderline2.Image"), System.Drawing.Image)
        Me.tsbUnderline2.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUnderline2.Name = "tsbUnderline2"
        Me.tsbUnderline2.Size = New System.Drawing.Size(24, 22)
        Me.tsbUnderline2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbUnderline2.ToolTipText = "Underline"
        '
        'pctTB1Small
        '
        Me.pctTB1Small.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB1Small.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB1Small.Controls.Add(Me.pctTB1SmallToggle)
        Me.pctTB1Small.Controls.Add(Me.tlbTB1Small)
        Me.pctTB1Small.Cursor = System.Windows.Forms.Cursors.Default
        Me.pctTB1Small.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pctTB1Small.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pctTB1Small.Location = New System.Drawing.Point(0, 130)
        Me.pctTB1Small.Name = "pctTB1Small"
        Me.pctTB1Small.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pctTB1Small.Size = New System.Drawing.Size(792, 22)
        Me.pctTB1Small.TabIndex = 24
        Me.pctTB1Small.TabStop = True
        '
        'pctTB1SmallToggle
        '
        Me.pctTB1SmallToggle.BackColor = System.Drawing.SystemColors.Control
        Me.pctTB1SmallToggle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pctTB1SmallToggle.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

End Class
