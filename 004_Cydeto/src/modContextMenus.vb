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
    Friend WithEvents cmsDiagram As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' WithEvents lets procedures bind to these items with Handles clauses. Assigning a new object
    ''' to a field moves those handlers from the old object to the new one, and assigning Nothing
    ''' detaches them.
    ''' </summary>
    Private WithEvents tsmDgmCut As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Being Private, this field and the other diagram items below it can be named only from code
    ''' inside modContextMenus, including any other part of this Partial module. Their Click
    ''' handlers therefore have to live there too, and other code reaches the diagram menu only
    ''' through cmsDiagram.
    ''' </summary>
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
    ''' <summary>
    ''' Friend lets other code in the assembly read and set this item's properties, such as Enabled,
    ''' Checked or Visible. A Handles clause may name only WithEvents fields of its own type,
    ''' though, so a form outside this module has to wire these events with AddHandler and detach
    ''' them with RemoveHandler.
    ''' </summary>
    Friend WithEvents mnuAnnPopupSticky As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnnPopupText As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A ToolStripSeparator draws only a dividing line, yet it still takes a slot in its strip's
    ''' Items collection, so any code that picks annotation items by index has to count the
    ''' separators as well.
    ''' </summary>
    Private WithEvents mnuAnnSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAnnPopupAutoWidth As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnnPopupFixedWidth As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAnnPopupDelete As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Unlike the Friend items around them, the move and size items are Private, so only code in
    ''' this module can change their state or respond to their events.
    ''' </summary>
    Private WithEvents mnuAnnPopupMove As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnPopupSize As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAnnPopupCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnnPopupCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAnnPopupPaste As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents mnuAnnSeparator4 As System.Windows.Forms.ToolStripSeparator
    Private WithEvents mnuAnnStickyOptions As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread through the message loop, so its handler
    ''' may touch these menus directly. It does not tick while that thread is busy or blocked.
    ''' </summary>
    Friend WithEvents tmrAnnPopup As System.Windows.Forms.Timer

    ''' <summary>
    ''' None of these items is named after a single strip. A ToolStripItem can belong to only one
    ''' ToolStrip's Items at a time, so adding one to a second menu removes it from the first.
    ''' </summary>
    Friend WithEvents mnuCutPopup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Visual Basic promotes module members, so these Friend items can be named anywhere in the
    ''' project without the modContextMenus prefix. If a form declares its own member with the same
    ''' name, unqualified references inside that form bind to the form's member instead of this one.
    ''' </summary>
    Friend WithEvents mnuDeleteZone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteZoneAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCopyPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPastePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditUnderlyingTextPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBEditReplaceWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadPausePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPauseReadingPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetDefinitionPopUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetSynonymsPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetSyllablesPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuGetWordPicturePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpellWordsPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuSpellCheckPopup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These items, like the strips that hold them, must be changed on the UI thread. Code running
    ''' on another thread, for example one started through System.Threading, which this file
    ''' imports, has to marshal the change through a control's Invoke or BeginInvoke.
    ''' </summary>
    Friend WithEvents mnuRightButtonZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoomIn10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoomOut10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoomMyZoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom300 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom400 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRightButtonZoom500 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBStickyNote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBStickyText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBNoteClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBSound As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBNoteDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBWPTrain As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneEditorPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneProps As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneAdjust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneResetPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneEditorExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuZoneEditorHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageSelectorPopup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Each fill colour has its own item. One procedure can handle all of them by listing each
    ''' Click in a single Handles clause. The sender argument then identifies the chosen item, and
    ''' comparing it with these fields works because each field refers to one distinct object.
    ''' </summary>
    Friend WithEvents mnuImageFillPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillWhitePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillBlackPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillGrayPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillBluePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillGreenPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillCyanPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillRedPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillMagentaPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillYellowPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkBluePopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkGreenPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkCyanPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkRedPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkMagentaPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkYellowPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillDarkGrayPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImageFillPickPopup As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Disposing an item does not clear the field that refers to it. The reference still points at
    ''' the disposed object, so code that checks only for Nothing can still reach it.
    ''' </summary>
    Friend WithEvents mnuHFDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFDeleteAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFEditorPopup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFAdjust As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFAdd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFApplyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFEditorExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHFEditorHelp As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' An item's Visible property reports False while its owning strip is closed, even when the
    ''' item is set to show. To test whether an item is meant to appear before the menu opens, read
    ''' Available rather than Visible.
    ''' </summary>
    Friend WithEvents mnuInsertTableRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteTableRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuHideShowCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCoverSecondCol As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuUndoTableChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuEditColumnHeaders As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Setting Enabled to False greys an item out and stops its Click event from being raised,
    ''' while setting Available to False drops it from the layout. Either way the item stays in its
    ''' strip's Items.
    ''' </summary>
    Friend WithEvents mnuShowHideOutline As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuPrintColumnnote As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExtractToOutlier As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineTopic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineSubtopic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineBrainstorm As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuOutlineCopyAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBBookMarks As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBHyperlink As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColNoteToWord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuColNoteToExcel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuRMBBubbleNote As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' When one ContextMenuStrip is assigned to several controls, it is still a single object, and
    ''' its SourceControl property tells which control opened it.
    ''' </summary>
    Friend WithEvents cmsGeneral As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' A ContextMenuStrip raises Opening before it appears, and a handler can set e.Cancel to True
    ''' to keep it from showing. It opens on a right-click by itself only when it is assigned to a
    ''' control's ContextMenuStrip property; otherwise code must call Show.
    ''' </summary>
    Friend WithEvents cmsCorrections As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Because this strip is Private, only code in this module can call Show on it or assign it to
    ''' a control's ContextMenuStrip property.
    ''' </summary>
    Private WithEvents cmsBubbleNoteEdit As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' These two items are declared after the strips, but the order of declaration has no effect on
    ''' where an item appears. That depends only on the order in which it is added to a strip's
    ''' Items.
    ''' </summary>
    Friend WithEvents mnuAddBibliographyRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteBibliographyRow As System.Windows.Forms.ToolStripMenuItem
#End Region

End Module
