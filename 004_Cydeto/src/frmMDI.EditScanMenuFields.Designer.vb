Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuPageBreak As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWordSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertPic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPictureProps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuEnableEditing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertExistingPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCorrectOCR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFind As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHyperlink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCreateHyperlink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineSpacingSingle As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineSpacingDouble As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLineSpacingTriple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignmentLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignmentRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlignmentCenter As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuIncreaseWordSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDecreaseWordSpacing As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditReplaceWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditUnderlyingText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditFullPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearch As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSearchObject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVLFindSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuScanNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanNewColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanCancelScanning As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanCancelScanningColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanReplacePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanInsertScan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertTiff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditDeletePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditCorrections As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReRecognize As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUseColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDuplex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTwoPageMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBatchMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScannerSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScanSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImageFill As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneEditor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFEditor As System.Windows.Forms.ToolStripMenuItem

End Class
