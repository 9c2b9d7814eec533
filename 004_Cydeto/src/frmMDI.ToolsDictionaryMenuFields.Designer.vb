Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    Friend WithEvents mnuHighlightGreen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHighlightCyan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHighlightMagenta As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHighlightColorX As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNoteMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuBookmarks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpellCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRankedSpelling As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWordPrediction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVocabularyLists As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMarkupTest As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditPronounce As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUsageLogOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuToolSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMachineOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCustomize As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents mnuHighlightColorY As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHighlightCircleRed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHighlightCircleBlue As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuVLHighlightSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuStickyNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTeacherNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditTeacherNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTransNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRemoveNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAddSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuNoteSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuStickyOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCustomizeToolbars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuButtonSet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuButtonSetEmpty As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCustomizeRMB As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSelectedWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetDefinition As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetSynonyms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetSyllables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetWordPicture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpecificLexical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpellWords As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDictSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSelectDict As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCascade As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTileHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTileVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuArrangeIcons As System.Windows.Forms.ToolStripMenuItem

End Class
