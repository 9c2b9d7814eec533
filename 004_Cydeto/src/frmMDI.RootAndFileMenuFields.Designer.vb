Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuNew As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileNewDraft As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuNewImageFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuEdit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRead As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDictionary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSavePartial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator3 As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents mnuOpenFromLibrary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSaveToLibrary As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuConfigureLibrary As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImportFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuExportFile As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileJoin As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuOpenWithEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSendTo As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuPrint As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuFileProps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudio As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuQuickPicks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCheckInLicense As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuChangeUser As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWithWordPad As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOpenWithWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMailRecipText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMailRecipAttach As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateMP3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAudioMonitor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents mnuSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageSelector As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSeparator2 As System.Windows.Forms.ToolStripSeparator

End Class
