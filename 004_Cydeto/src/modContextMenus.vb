Imports System.Drawing.Bitmap
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Threading
Imports IWshRuntimeLibrary
Imports System.IO.File

Partial Module modContextMenus

#Region " CONTEXT MENUS "
    ''' <summary>
    ''' Module fields exist once for the whole application, so every form that shows one of these
    ''' menus shares the same instance. Each field stays Nothing until an object is assigned, and
    ''' touching it before then throws a NullReferenceException.
    ''' </summary>
    Private WithEvents cmsDiagram As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' WithEvents lets procedures bind to these items with Handles clauses. Assigning a new object
    ''' to a field moves those handlers from the old object to the new one, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Private WithEvents tsmDgmCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmRead As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmPause As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmDict As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmZoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmZoomIn As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmZoomOut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmLink As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmDgmOutView As System.Windows.Forms.ToolStripMenuItem

    '---Annotations---
    Private WithEvents cmsAnn As System.Windows.Forms.ContextMenuStrip
    Private WithEvents mnuAnnPopupSticky As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupText As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator1 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuAnnPopupAutoWidth As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupFixedWidth As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator2 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuAnnPopupDelete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupMove As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupSize As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator3 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuAnnPopupCut As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupCopy As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuAnnStickyOptions As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handler
    ''' may touch these menus directly. It does not tick while that thread is busy or blocked.
    ''' </summary>
    Private WithEvents tmrAnnPopup As System.Windows.Forms.Timer

    ''' <summary>
    ''' None of these items is named after a single strip. A ToolStripItem can belong to only one
    ''' ToolStrip's Items at a time, so adding one to a second menu removes it from the first.
    ''' </summary>
    Private WithEvents mnuCutPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDeleteZone As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDeleteZoneAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuCopyPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPastePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEditUnderlyingTextPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBEditReplaceWord As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuReadPausePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPauseReadingPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuGetDefinitionPopUp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuGetSynonymsPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuGetSyllablesPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuGetWordPicturePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSpellWordsPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuSpellCheckPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoomIn10 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoomOut10 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoomMyZoom As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom75 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom100 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom200 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom300 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom400 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRightButtonZoom500 As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBNote As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBStickyNote As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBStickyText As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBNoteClose As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBSound As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBNoteDelete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBWPTrain As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneEditorPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneProps As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneAdjust As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneAdd As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneResetPage As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneEditorExit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuZoneEditorHelp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageSelectorPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillWhitePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillBlackPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillGrayPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillBluePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillGreenPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillCyanPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillRedPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillMagentaPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillYellowPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkBluePopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkGreenPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkCyanPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkRedPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkMagentaPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkYellowPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillDarkGrayPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuImageFillPickPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFDelete As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFEditorPopup As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFAdjust As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFAdd As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFApplyAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFEditorExit As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHFEditorHelp As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents mnuInsertTableRow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDeleteTableRow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuHideShowCol As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuCoverSecondCol As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuUndoTableChange As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuEditColumnHeaders As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuShowHideOutline As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuPrintColumnnote As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuExtractToOutlier As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineTopic As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineSubtopic As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineLeft As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineRight As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineUp As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineDown As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineBrainstorm As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuOutlineCopyAll As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBBookMarks As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBHyperlink As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuColNoteToWord As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuColNoteToExcel As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuRMBBubbleNote As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When one ContextMenuStrip is assigned to several controls, it is still a single object, and
    ''' its SourceControl property tells which control opened it.
    ''' </summary>
    Private WithEvents cmsGeneral As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmsCorrections As System.Windows.Forms.ContextMenuStrip
    Private WithEvents cmsBubbleNoteEdit As System.Windows.Forms.ContextMenuStrip
    Private WithEvents mnuAddBibliographyRow As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuDeleteBibliographyRow As System.Windows.Forms.ToolStripMenuItem
#End Region

End Module
