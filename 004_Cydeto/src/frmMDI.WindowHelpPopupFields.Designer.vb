Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuWinSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCloseMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWinSeparator2 As System.Windows.Forms.ToolStripSeparator

    Friend WithEvents mnuWindow1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCloseAllLexical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTopics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTipOfTheDay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTipOfTheDayPrev As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpTutorial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuProductActivation As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelpAboutSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlMagSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlineReference As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlineReferenceHistory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlNews As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOnlUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmsToolbar As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuToolbarPopupTB0 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupSep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuToolbarPopupApplySet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupCustomize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB0Large As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB0Small As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB0LargeNC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB0None As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB1Large As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB1Small As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB1LargeNC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupTB1None As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolbarPopupApplySetEmpty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictDictSetup As System.Windows.Forms.ToolStripMenuItem
End Class
