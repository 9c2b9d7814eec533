Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart5()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        '
        'mnuWindow1
        '
        Me.mnuWindow1.Name = "mnuWindow1"
        Me.mnuWindow1.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow1.Text = "Window 1"
        '
        'mnuWindow2
        '
        Me.mnuWindow2.Name = "mnuWindow2"
        Me.mnuWindow2.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow2.Text = "Window 2"
        '
        'mnuWindow3
        '
        Me.mnuWindow3.Name = "mnuWindow3"
        Me.mnuWindow3.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow3.Text = "Window 3"
        '
        'mnuWindow4
        '
        Me.mnuWindow4.Name = "mnuWindow4"
        Me.mnuWindow4.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow4.Text = "Window 4"
        '
        'mnuWindow5
        '
        Me.mnuWindow5.Name = "mnuWindow5"
        Me.mnuWindow5.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow5.Text = "Window 5"
        '
        'mnuWindow6
        '
        Me.mnuWindow6.Name = "mnuWindow6"
        Me.mnuWindow6.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow6.Text = "Window 6"
        '
        'mnuWindow7
        '
        Me.mnuWindow7.Name = "mnuWindow7"
        Me.mnuWindow7.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow7.Text = "Window 7"
        '
        'mnuWindow8
        '
        Me.mnuWindow8.Name = "mnuWindow8"
        Me.mnuWindow8.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow8.Text = "Window 8"
        '
        'mnuWindow9
        '
        Me.mnuWindow9.Name = "mnuWindow9"
        Me.mnuWindow9.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow9.Text = "Window 9"
        '
        'mnuWindow10
        '
        Me.mnuWindow10.Name = "mnuWindow10"
        Me.mnuWindow10.Size = New System.Drawing.Size(160, 22)
        Me.mnuWindow10.Text = "Window 10"
        '
        'mnuOnline
        '
        Me.mnuOnline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOnlSearch, Me.mnuOnlMagSearch, Me.mnuOnlineReference, Me.mnuOnlineReferenceHistory, Me.mnuOnlTranslate, Me.mnuOnlNews, Me.mnuOnlUpdates})
        Me.mnuOnline.Name = "mnuOnline"
        Me.mnuOnline.Size = New System.Drawing.Size(54, 20)
        Me.mnuOnline.Text = "&Online"
        '
        'mnuOnlSearch
        '
        Me.mnuOnlSearch.Name = "mnuOnlSearch"
        Me.mnuOnlSearch.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlSearch.Text = "&Search for Books..."
        '
        'mnuOnlMagSearch
        '
        Me.mnuOnlMagSearch.Name = "mnuOnlMagSearch"
        Me.mnuOnlMagSearch.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlMagSearch.Text = "Search for &Magazines..."
        '
        'mnuOnlineReference
        '
        Me.mnuOnlineReference.Name = "mnuOnlineReference"
        Me.mnuOnlineReference.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlineReference.Text = "&Online Reference Lookup..."
        '
        'mnuOnlineReferenceHistory
        '
        Me.mnuOnlineReferenceHistory.Name = "mnuOnlineReferenceHistory"
        Me.mnuOnlineReferenceHistory.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlineReferenceHistory.Text = "Online Reference &History..."
        '
        'mnuOnlTranslate
        '
        Me.mnuOnlTranslate.Name = "mnuOnlTranslate"
        Me.mnuOnlTranslate.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlTranslate.Text = "&Translate..."
        '
        'mnuOnlNews
        '
        Me.mnuOnlNews.Name = "mnuOnlNews"
        Me.mnuOnlNews.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlNews.Text = "&News from DALNELIO..."
        '
        'mnuOnlUpdates
        '
        Me.mnuOnlUpdates.Name = "mnuOnlUpdates"
        Me.mnuOnlUpdates.Size = New System.Drawing.Size(216, 22)
        Me.mnuOnlUpdates.Text = "&Updates..."
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpTopics, Me.mnuTipOfTheDay, Me.mnuTipOfTheDayPrev, Me.mnuHelpTutorial, Me.mnuHelpSeparator1, Me.mnuProductActivation, Me.mnuHelpAboutSeparator, Me.mnuExternalSupport, Me.mnuHelpAboutSeperator2, Me.mnuAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(44, 20)
        Me.mnuHelp.Text = "&Help"
        '
        'mnuHelpTopics
        '
        Me.mnuHelpTopics.Image = My.Resources.Resources.Help1
        Me.mnuHelpTopics.Name = "mnuHelpTopics"
        Me.mnuHelpTopics.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpTopics.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelpTopics.Text = "Help &Topics..."
        '
        'mnuTipOfTheDay
        '
        Me.mnuTipOfTheDay.Name = "mnuTipOfTheDay"
        Me.mnuTipOfTheDay.Size = New System.Drawing.Size(196, 22)
        Me.mnuTipOfTheDay.Text = "&Next Tip of the Day"
        '
        'mnuTipOfTheDayPrev
        '
        Me.mnuTipOfTheDayPrev.Name = "mnuTipOfTheDayPrev"
        Me.mnuTipOfTheDayPrev.Size = New System.Drawing.Size(196, 22)
        Me.mnuTipOfTheDayPrev.Text = "&Previous Tip of the Day"
        '
        'mnuHelpTutorial
        '
        Me.mnuHelpTutorial.Name = "mnuHelpTutorial"
        Me.mnuHelpTutorial.Size = New System.Drawing.Size(196, 22)
        Me.mnuHelpTutorial.Text = "&How to Videos"
        '
        'mnuHelpSeparator1
        '
        Me.mnuHelpSeparator1.Name = "mnuHelpSeparator1"
        Me.mnuHelpSeparator1.Size = New System.Drawing.Size(193, 6)
        '
        'mnuProductActivation
        '
        Me.mnuProductActivation.Name = "mnuProductActivation"
        Me.mnuProductActivation.Size = New System.Drawing.Size(196, 22)
        Me.mnuProductActivation.Text = "Product &Registration..."
        '
        'mnuHelpAboutSeparator
        '
        Me.mnuHelpAboutSeparator.Name = "mnuHelpAboutSeparator"
        Me.mnuHelpAboutSeparator.Size = New System.Drawing.Size(193, 6)
        '
        'mnuExternalSupport
        '
        Me.mnuExternalSupport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSupportSensotec, Me.mnuSupportLexima})
        Me.mnuExternalSupport.Name = "mnuExternalSupport"
        Me.mnuExternalSupport.Size = New System.Drawing.Size(196, 22)
        Me.mnuExternalSupport.Text = "External &Support"
        '
        'mnuSupportSensotec
        '
        Me.mnuSupportSensotec.Name = "mnuSupportSensotec"
        Me.mnuSupportSensotec.Size = New System.Drawing.Size(121, 22)
        Me.mnuSupportSensotec.Text = "&Sensotec"
        '
        'mnuSupportLexima
        '
        Me.mnuSupportLexima.Name = "mnuSupportLexima"
        Me.mnuSupportLexima.Size = New System.Drawing.Size(121, 22)
        Me.mnuSupportLexima.Text = "&Lexima"
        '
        'mnuHelpAboutSeperator2
        '
        Me.mnuHelpAboutSeperator2.Name = "mnuHelpAboutSeperator2"
        Me.mnuHelpAboutSeperator2.Size = New System.Drawing.Size(193, 6)
        '
        'mnuAbout
        '
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Size = New System.Drawing.Size(196, 22)
        Me.mnuAbout.Text = "&About Welnemex 3000..."
        '
        'mnuSwitchToNewUi
        '
        Me.mnuSwitchToNewUi.Name = "mnuSwitchToNewUi"
        Me.mnuSwitchToNewUi.Size = New System.Drawing.Size(152, 20)
        Me.mnuSwitchToNewUi.Text = "Back to the new &Interface"
        '
        'cmsToolbar
        '
        Me.cmsToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolbarPopupTB0, Me.mnuToolbarPopupTB2, Me.mnuToolbarPopupTB1, Me.mnuToolbarPopupTB3, Me.mnuToolbarPopupSep1, Me.mnuToolbarPopupApplySet, Me.mnuToolbarPopupCustomize})
        Me.cmsToolbar.Name = "cmsToolbar"
        Me.cmsToolbar.Size = New System.Drawing.Size(188, 142)
        '
        'mnuToolbarPopupTB0
        '
        Me.mnuToolbarPopupTB0.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolbarPopupTB0Large, Me.mnuToolbarPopupTB0Small, Me.mnuToolbarPopupTB0LargeNC, Me.mnuToolbarPopupTB0None})
        Me.mnuToolbarPopupTB0.Image = My.Resources.Resources.TBIcon1
        Me.mnuToolbarPopupTB0.Name = "mnuToolbarPopupTB0"
        Me.mnuToolbarPopupTB0.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupTB0.Text = "Toolbar &One"
        '
        'mnuToolbarPopupTB0Large
        '
        Me.mnuToolbarPopupTB0Large.Name = "mnuToolbarPopupTB0Large"
        Me.mnuToolbarPopupTB0Large.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB0Large.Text = "&Large (Captions)"
        '
        'mnuToolbarPopupTB0Small
        '
        Me.mnuToolbarPopupTB0Small.Name = "mnuToolbarPopupTB0Small"
        Me.mnuToolbarPopupTB0Small.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB0Small.Text = "&Small"
        '
        'mnuToolbarPopupTB0LargeNC
        '
        Me.mnuToolbarPopupTB0LargeNC.Name = "mnuToolbarPopupTB0LargeNC"
        Me.mnuToolbarPopupTB0LargeNC.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB0LargeNC.Text = "Large (No Captions)"
        '
        'mnuToolbarPopupTB0None
        '
        Me.mnuToolbarPopupTB0None.Name = "mnuToolbarPopupTB0None"
        Me.mnuToolbarPopupTB0None.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB0None.Text = "&Hidden"
        '
        'mnuToolbarPopupTB2
        '
        Me.mnuToolbarPopupTB2.Image = My.Resources.Resources.TBIcon2
        Me.mnuToolbarPopupTB2.Name = "mnuToolbarPopupTB2"
        Me.mnuToolbarPopupTB2.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupTB2.Text = "Show Toolbar &Three"
        '
        'mnuToolbarPopupTB1
        '
        Me.mnuToolbarPopupTB1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolbarPopupTB1Large, Me.mnuToolbarPopupTB1Small, Me.mnuToolbarPopupTB1LargeNC, Me.mnuToolbarPopupTB1None})
        Me.mnuToolbarPopupTB1.Image = My.Resources.Resources.TBIcon3
        Me.mnuToolbarPopupTB1.Name = "mnuToolbarPopupTB1"
        Me.mnuToolbarPopupTB1.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupTB1.Text = "Toolbar &Two"
        '
        'mnuToolbarPopupTB1Large
        '
        Me.mnuToolbarPopupTB1Large.Name = "mnuToolbarPopupTB1Large"
        Me.mnuToolbarPopupTB1Large.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB1Large.Text = "&Large (Captions)"
        '
        'mnuToolbarPopupTB1Small
        '
        Me.mnuToolbarPopupTB1Small.Name = "mnuToolbarPopupTB1Small"
        Me.mnuToolbarPopupTB1Small.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB1Small.Text = "&Small"
        '
        'mnuToolbarPopupTB1LargeNC
        '
        Me.mnuToolbarPopupTB1LargeNC.Name = "mnuToolbarPopupTB1LargeNC"
        Me.mnuToolbarPopupTB1LargeNC.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB1LargeNC.Text = "Large (No Captions)"
        '
        'mnuToolbarPopupTB1None
        '
        Me.mnuToolbarPopupTB1None.Name = "mnuToolbarPopupTB1None"
        Me.mnuToolbarPopupTB1None.Size = New System.Drawing.Size(180, 22)
        Me.mnuToolbarPopupTB1None.Text = "&Hidden"
        '
        'mnuToolbarPopupTB3
        '
        Me.mnuToolbarPopupTB3.Image = My.Resources.Resources.TBIcon4
        Me.mnuToolbarPopupTB3.Name = "mnuToolbarPopupTB3"
        Me.mnuToolbarPopupTB3.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupTB3.Text = "Show Toolbar &Four"
        '
        'mnuToolbarPopupSep1
        '
        Me.mnuToolbarPopupSep1.Name = "mnuToolbarPopupSep1"
        Me.mnuToolbarPopupSep1.Size = New System.Drawing.Size(184, 6)
        '
        'mnuToolbarPopupApplySet
        '
        Me.mnuToolbarPopupApplySet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuToolbarPopupApplySetEmpty})
        Me.mnuToolbarPopupApplySet.Name = "mnuToolbarPopupApplySet"
        Me.mnuToolbarPopupApplySet.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupApplySet.Text = "&Apply Toolbar Set"
        '
        'mnuToolbarPopupApplySetEmpty
        '
        Me.mnuToolbarPopupApplySetEmpty.Name = "mnuToolbarPopupApplySetEmpty"
        Me.mnuToolbarPopupApplySetEmpty.Size = New System.Drawing.Size(124, 22)
        Me.mnuToolbarPopupApplySetEmpty.Text = "<empty>"
        '
        'mnuToolbarPopupCustomize
        '
        Me.mnuToolbarPopupCustomize.Name = "mnuToolbarPopupCustomize"
        Me.mnuToolbarPopupCustomize.Size = New System.Drawing.Size(187, 22)
        Me.mnuToolbarPopupCustomize.Text = "&Customize Toolbars..."
        '
        'tmrVoiceChange
        '
        Me.tmrVoiceChange.Interval = 500
        '
        'frmMDI
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(792, 625)
        Me.Controls.Add(Me.pctToolbars)
        Me.Controls.Add(Me.pctFind)
        Me.Controls.Add(Me.sbrStatusBar)
        Me.Controls.Add(Me.mnuStrip)
        Me.Controls.Add(Me.pctThumbHolder)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Location = New System.Drawing.Point(11, 11)
        Me.MainMenuStrip = Me.mnuStrip
        Me.Name = "frmMDI"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Welnemex 3000"
        Me.fraThumbControls.ResumeLayout(False)
        Me.pctToolbars.ResumeLayout(False)
        Me.pctTB3.ResumeLayout(False)
        Me.pctTB3.PerformLayout()
        CType(Me.pctTB3Toggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctWPM2.ResumeLayout(False)
        Me.pctWPM2.PerformLayout()
        Me.pctZoom2.ResumeLayout(False)
        Me.pctPage2.ResumeLayout(False)
        Me.pctPage2.PerformLayout()
        Me.tlbWritingFontStyle.ResumeLayout(False)
        Me.tlbWritingFontStyle.PerformLayout()
        Me.tlbWriting.ResumeLayout(False)
        Me.tlbWriting.PerformLayout()
        Me.tlbReading2.ResumeLayout(False)
        Me.tlbReading2.PerformLayout()
        Me.tlbWriteView.ResumeLayout(False)
        Me.tlbWriteView.PerformLayout()
        Me.pctTB2.ResumeLayout(False)
        Me.pctTB2.PerformLayout()
        Me.tlbWriteView2.ResumeLayout(False)
        Me.tlbWriteView2.PerformLayout()
        CType(Me.pctTB2Toggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctWPM.ResumeLayout(False)
        Me.pctWPM.PerformLayout()
        Me.pctZoom.ResumeLayout(False)
        Me.pctPage.ResumeLayout(False)
        Me.pctPage.PerformLayout()
        Me.tlbReading.ResumeLayout(False)
        Me.tlbReading.PerformLayout()
        Me.tlbWriting2.ResumeLayout(False)
        Me.tlbWriting2.PerformLayout()
        Me.tlbWritingFontStyle2.ResumeLayout(False)
        Me.tlbWritingFontStyle2.PerformLayout()
        Me.pctTB1Small.ResumeLayout(False)
        Me.pctTB1Small.PerformLayout()
        CType(Me.pctTB1SmallToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctTB1Large.ResumeLayout(False)
        Me.pctTB1Large.PerformLayout()
        CType(Me.pctTB1LargeToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlbTB1Large.ResumeLayout(False)
        Me.tlbTB1Large.PerformLayout()
        Me.pctTB0Small.ResumeLayout(False)
        Me.pctTB0Small.PerformLayout()
        CType(Me.pctTB0SmallToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctTB0Large.ResumeLayout(False)
        Me.pctTB0Large.PerformLayout()
        CType(Me.pctTB0LargeToggle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pctFind.ResumeLayout(False)
        Me.pctFind.PerformLayout()
        Me.sbrStatusBar.ResumeLayout(False)
        Me.sbrStatusBar.PerformLayout()
        Me.pctThumbHolder.ResumeLayout(False)
        CType(Me.pctTB0Active, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTB1Active, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTB2Active, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTB3Active, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pctTBInactive, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imgShrink, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuStrip.ResumeLayout(False)
        Me.mnuStrip.PerformLayout()
        Me.cmsToolbar.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
