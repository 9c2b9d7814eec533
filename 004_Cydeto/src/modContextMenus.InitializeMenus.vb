' Builds the program's right-click menus in one pass and stores every piece in module fields. It
' first constructs every menu item, separator, context strip and a timer. It then gives each item
' its caption with access key, resource image, name, size and, for three items, a shortcut. Next
' it nests the Zoom and Image Fill children under their parents and fills the strips in display
' order. Last it passes four strips to WireUpMenuItems. The order matters: objects must exist
' before any AddRange uses them, the bubble-note copies need the general Cut, Copy and Paste to be
' finished, and the wiring runs only once every strip holds its final items.
Option Strict Off
Option Explicit On
Partial Module modContextMenus

    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole effect is on module fields. It must run
    ''' before any of these strips is shown or any of these fields is read. A second call assigns
    ''' fresh objects to every field, so strips or items kept from an earlier call are no longer the
    ''' ones the fields point at.
    ''' </summary>
    Public Sub InitializeContextMenus()
        ' Every object is constructed in this block before any property is set. Later steps such
        ' as the Zoom and Image Fill drop-down AddRange calls take child items whose text is still
        ' unset at that point. If a child's New came after its parent's AddRange, the parent would
        ' be handed Nothing in its array.
        tsmDgmLink = New ToolStripMenuItem()
        tsmDgmCut = New ToolStripMenuItem()
        tsmDgmCopy = New ToolStripMenuItem()
        tsmDgmPaste = New ToolStripMenuItem()
        tsmDgmRead = New ToolStripMenuItem()
        tsmDgmPause = New ToolStripMenuItem()
        tsmDgmDict = New ToolStripMenuItem()
        tsmDgmZoom = New ToolStripMenuItem()
        tsmDgmZoomIn = New ToolStripMenuItem()
        tsmDgmZoomOut = New ToolStripMenuItem()
        tsmDgmOutView = New ToolStripMenuItem()
        ' The eleven tsmDgm items belong to this strip, but only nine are its own top-level
        ' entries; ZoomIn and ZoomOut go under tsmDgmZoom instead.
        cmsDiagram = New ContextMenuStrip()
        ' Eleven mnuAnn items and four separators make up cmsAnn; no other strip uses them.
        mnuAnnPopupSticky = New ToolStripMenuItem()
        mnuAnnPopupText = New ToolStripMenuItem()
        mnuAnnSeparator1 = New ToolStripSeparator()
        mnuAnnPopupAutoWidth = New ToolStripMenuItem()
        mnuAnnPopupFixedWidth = New ToolStripMenuItem()
        mnuAnnSeparator2 = New ToolStripSeparator()
        mnuAnnPopupDelete = New ToolStripMenuItem()
        mnuAnnPopupMove = New ToolStripMenuItem()
        mnuAnnPopupSize = New ToolStripMenuItem()
        mnuAnnSeparator3 = New ToolStripSeparator()
        mnuAnnPopupCut = New ToolStripMenuItem()
        mnuAnnPopupCopy = New ToolStripMenuItem()
        mnuAnnPopupPaste = New ToolStripMenuItem()
        mnuAnnSeparator4 = New ToolStripSeparator()
        mnuAnnStickyOptions = New ToolStripMenuItem()
        cmsAnn = New ContextMenuStrip()
        tmrAnnPopup = New Timer()
        ' From here through the bibliography items, every menu item ends up in cmsGeneral or in
        ' one of its two submenus. cmsCorrections receives none of them.
        mnuCutPopup = New ToolStripMenuItem()
        mnuDeleteZone = New ToolStripMenuItem()
        mnuDeleteZoneAll = New ToolStripMenuItem()
        mnuCopyPopup = New ToolStripMenuItem()
        mnuPastePopup = New ToolStripMenuItem()
        mnuEditUnderlyingTextPopup = New ToolStripMenuItem()
        mnuRMBEditReplaceWord = New ToolStripMenuItem()
        mnuReadPausePopup = New ToolStripMenuItem()
        mnuPauseReadingPopup = New ToolStripMenuItem()
        mnuGetDefinitionPopUp = New ToolStripMenuItem()
        mnuGetSynonymsPopup = New ToolStripMenuItem()
        mnuGetSyllablesPopup = New ToolStripMenuItem()
        mnuGetWordPicturePopup = New ToolStripMenuItem()
        mnuSpellWordsPopup = New ToolStripMenuItem()
        mnuSpellCheckPopup = New ToolStripMenuItem()
        mnuRightButtonZoom = New ToolStripMenuItem()
        mnuRightButtonZoomIn10 = New ToolStripMenuItem()
        mnuRightButtonZoomOut10 = New ToolStripMenuItem()
        mnuRightButtonZoomMyZoom = New ToolStripMenuItem()
        mnuRightButtonZoom75 = New ToolStripMenuItem()
        mnuRightButtonZoom100 = New ToolStripMenuItem()
        mnuRightButtonZoom200 = New ToolStripMenuItem()
        mnuRightButtonZoom300 = New ToolStripMenuItem()
        mnuRightButtonZoom400 = New ToolStripMenuItem()
        mnuRightButtonZoom500 = New ToolStripMenuItem()
        mnuRMBNote = New ToolStripMenuItem()
        mnuRMBStickyNote = New ToolStripMenuItem()
        mnuRMBStickyText = New ToolStripMenuItem()
        mnuRMBNoteClose = New ToolStripMenuItem()
        mnuRMBSound = New ToolStripMenuItem()
        mnuRMBNoteDelete = New ToolStripMenuItem()
        mnuRMBWPTrain = New ToolStripMenuItem()
        mnuZoneEditorPopup = New ToolStripMenuItem()
        mnuZoneProps = New ToolStripMenuItem()
        mnuZoneAdjust = New ToolStripMenuItem()
        mnuZoneAdd = New ToolStripMenuItem()
        mnuZoneResetPage = New ToolStripMenuItem()
        mnuZoneEditorExit = New ToolStripMenuItem()
        mnuZoneEditorHelp = New ToolStripMenuItem()
        mnuImageSelectorPopup = New ToolStripMenuItem()
        mnuImageFillPopup = New ToolStripMenuItem()
        mnuImageFillWhitePopup = New ToolStripMenuItem()
        mnuImageFillBlackPopup = New ToolStripMenuItem()
        mnuImageFillGrayPopup = New ToolStripMenuItem()
        mnuImageFillBluePopup = New ToolStripMenuItem()
        mnuImageFillGreenPopup = New ToolStripMenuItem()
        mnuImageFillCyanPopup = New ToolStripMenuItem()
        mnuImageFillRedPopup = New ToolStripMenuItem()
        mnuImageFillMagentaPopup = New ToolStripMenuItem()
        mnuImageFillYellowPopup = New ToolStripMenuItem()
        mnuImageFillDarkBluePopup = New ToolStripMenuItem()
        mnuImageFillDarkGreenPopup = New ToolStripMenuItem()
        mnuImageFillDarkCyanPopup = New ToolStripMenuItem()
        mnuImageFillDarkRedPopup = New ToolStripMenuItem()
        mnuImageFillDarkMagentaPopup = New ToolStripMenuItem()
        mnuImageFillDarkYellowPopup = New ToolStripMenuItem()
        mnuImageFillDarkGrayPopup = New ToolStripMenuItem()
        mnuImageFillPickPopup = New ToolStripMenuItem()
        mnuHFDelete = New ToolStripMenuItem()
        mnuHFDeleteAll = New ToolStripMenuItem()
        mnuHFEditorPopup = New ToolStripMenuItem()
        mnuHFAdjust = New ToolStripMenuItem()
        mnuHFAdd = New ToolStripMenuItem()
        mnuHFApplyAll = New ToolStripMenuItem()
        mnuHFEditorExit = New ToolStripMenuItem()
        mnuHFEditorHelp = New ToolStripMenuItem()
        mnuInsertTableRow = New ToolStripMenuItem()
        mnuDeleteTableRow = New ToolStripMenuItem()
        mnuHideShowCol = New ToolStripMenuItem()
        mnuCoverSecondCol = New ToolStripMenuItem()
        mnuUndoTableChange = New ToolStripMenuItem()
        mnuEditColumnHeaders = New ToolStripMenuItem()
        mnuShowHideOutline = New ToolStripMenuItem()
        mnuPrintColumnnote = New ToolStripMenuItem()
        mnuExtractToOutlier = New ToolStripMenuItem()
        mnuOutlineTopic = New ToolStripMenuItem()
        mnuOutlineSubtopic = New ToolStripMenuItem()
        mnuOutlineLeft = New ToolStripMenuItem()
        mnuOutlineRight = New ToolStripMenuItem()
        mnuOutlineUp = New ToolStripMenuItem()
        mnuOutlineDown = New ToolStripMenuItem()
        mnuOutlineBrainstorm = New ToolStripMenuItem()
        mnuOutlineCopyAll = New ToolStripMenuItem()
        mnuRMBBookMarks = New ToolStripMenuItem()
        mnuRMBHyperlink = New ToolStripMenuItem()
        mnuColNoteToWord = New ToolStripMenuItem()
        mnuColNoteToExcel = New ToolStripMenuItem()
        mnuRMBBubbleNote = New ToolStripMenuItem()
        ' Three more strips are created here. In this procedure cmsCorrections never gets items,
        ' and cmsBubbleNoteEdit gets only the copies made near the end.
        cmsGeneral = New ContextMenuStrip()
        cmsCorrections = New ContextMenuStrip()
        cmsBubbleNoteEdit = New ContextMenuStrip()
        mnuAddBibliographyRow = New ToolStripMenuItem()
        mnuDeleteBibliographyRow = New ToolStripMenuItem()

        ' An ampersand in Text marks the next letter as the item's access key, shown underlined,
        ' so "&Link" answers to L. The width 150 and height 22 are shared by every top-level item
        ' of cmsDiagram.
        tsmDgmLink.Name = "tsmDgmLink"
        tsmDgmLink.Size = New Size(150, 22)
        tsmDgmLink.Text = "&Link"
        ' Images come from the project's resources through My.Resources. In this strip, Link,
        ' Zoom, Zoom In, Zoom Out and Outline get no image.
        tsmDgmCut.Image = My.Resources.Resources.Cut
        tsmDgmCut.Name = "tsmDgmCut"
        tsmDgmCut.Size = New Size(150, 22)
        tsmDgmCut.Text = "Cu&t"
        tsmDgmCopy.Image = My.Resources.Resources.Copy
        tsmDgmCopy.Name = "tsmDgmCopy"
        tsmDgmCopy.Size = New Size(150, 22)
        tsmDgmCopy.Text = "&Copy"
        tsmDgmPaste.Image = My.Resources.Resources.Paste
        tsmDgmPaste.Name = "tsmDgmPaste"
        tsmDgmPaste.Size = New Size(150, 22)
        tsmDgmPaste.Text = "&Paste"
        ' tsmDgmRead and tsmDgmPause have the same caption and the same access key R, and differ
        ' only in image (Read versus ReadPause) and in Name. Code that must tell them apart has to
        ' use the field or the Name, not the Text.
        tsmDgmRead.Image = My.Resources.Resources.Read
        tsmDgmRead.Name = "tsmDgmRead"
        tsmDgmRead.Size = New Size(150, 22)
        tsmDgmRead.Text = "&Read/Pause"
        tsmDgmPause.Image = My.Resources.Resources.ReadPause
        tsmDgmPause.Name = "tsmDgmPause"
        tsmDgmPause.Size = New Size(150, 22)
        tsmDgmPause.Text = "&Read/Pause"
        tsmDgmDict.Image = My.Resources.Resources.Definition
        tsmDgmDict.Name = "tsmDgmDict"
        tsmDgmDict.Size = New Size(150, 22)
        tsmDgmDict.Text = "&Look Up Word"
        ' This makes Zoom a parent: In and Out go into its DropDownItems rather than into
        ' cmsDiagram, so they appear as a submenu. Their own width is 119, because each drop-down
        ' sizes its items separately.
        tsmDgmZoom.DropDownItems.AddRange(New ToolStripItem() {tsmDgmZoomIn, tsmDgmZoomOut})
        tsmDgmZoom.Name = "tsmDgmZoom"
        tsmDgmZoom.Size = New Size(150, 22)
        tsmDgmZoom.Text = "&Zoom"
        tsmDgmZoomIn.Name = "tsmDgmZoomIn"
        tsmDgmZoomIn.Size = New Size(119, 22)
        tsmDgmZoomIn.Text = "&In 10%"
        tsmDgmZoomOut.Name = "tsmDgmZoomOut"
        tsmDgmZoomOut.Size = New Size(119, 22)
        tsmDgmZoomOut.Text = "&Out 10%"
        tsmDgmOutView.Name = "tsmDgmOutView"
        tsmDgmOutView.Size = New Size(150, 22)
        tsmDgmOutView.Text = "&Outline"
        ' SuspendLayout before AddRange and ResumeLayout(False) after it stop the strip from
        ' laying out again for each added item. Passing False skips an immediate layout pass and
        ' leaves it for the strip's next layout.
        cmsDiagram.SuspendLayout()
        cmsDiagram.Items.AddRange(New ToolStripItem() {tsmDgmLink, tsmDgmCut, tsmDgmCopy, tsmDgmPaste, tsmDgmRead, tsmDgmPause, tsmDgmDict, tsmDgmZoom, tsmDgmOutView})
        cmsDiagram.Name = "cmsDiagram"
        ' The height follows from the nine top-level items: 9 × 22 = 198, plus the 4 that an empty
        ' strip has (as cmsCorrections' 61×4 shows), gives 202. The width is the item width 150
        ' plus 1.
        cmsDiagram.Size = New Size(151, 202)
        cmsDiagram.ResumeLayout(False)
        mnuAnnPopupSticky.Name = "mnuAnnPopupSticky"
        mnuAnnPopupSticky.Size = New Size(241, 22)
        mnuAnnPopupSticky.Text = "&Sticky Note"
        mnuAnnPopupText.Name = "mnuAnnPopupText"
        mnuAnnPopupText.Size = New Size(241, 22)
        mnuAnnPopupText.Text = "Text &Note"
        ' Separators are 6 high and 238 wide, 3 narrower than the 241-wide items around them. They
        ' carry no text and are placed only by their position in the AddRange array.
        mnuAnnSeparator1.Name = "mnuAnnSeparator1"
        mnuAnnSeparator1.Size = New Size(238, 6)
        mnuAnnPopupAutoWidth.Name = "mnuAnnPopupAutoWidth"
        mnuAnnPopupAutoWidth.Size = New Size(241, 22)
        mnuAnnPopupAutoWidth.Text = "&Auto Width"
        mnuAnnPopupFixedWidth.Name = "mnuAnnPopupFixedWidth"
        mnuAnnPopupFixedWidth.Size = New Size(241, 22)
        mnuAnnPopupFixedWidth.Text = "&Fixed Width"
        mnuAnnSeparator2.Name = "mnuAnnSeparator2"
        mnuAnnSeparator2.Size = New Size(238, 6)
        mnuAnnPopupDelete.Name = "mnuAnnPopupDelete"
        mnuAnnPopupDelete.Size = New Size(241, 22)
        mnuAnnPopupDelete.Text = "&Delete Note"
        mnuAnnPopupMove.Name = "mnuAnnPopupMove"
        mnuAnnPopupMove.Size = New Size(241, 22)
        mnuAnnPopupMove.Text = "&Move Note"
        mnuAnnPopupSize.Name = "mnuAnnPopupSize"
        mnuAnnPopupSize.Size = New Size(241, 22)
        mnuAnnPopupSize.Text = "&Resize Note"
        mnuAnnSeparator3.Name = "mnuAnnSeparator3"
        mnuAnnSeparator3.Size = New Size(238, 6)
        mnuAnnPopupCut.Name = "mnuAnnPopupCut"
        mnuAnnPopupCut.Size = New Size(241, 22)
        mnuAnnPopupCut.Text = "Cu&t"
        mnuAnnPopupCopy.Name = "mnuAnnPopupCopy"
        mnuAnnPopupCopy.Size = New Size(241, 22)
        mnuAnnPopupCopy.Text = "&Copy"
        mnuAnnPopupPaste.Name = "mnuAnnPopupPaste"
        mnuAnnPopupPaste.Size = New Size(241, 22)
        mnuAnnPopupPaste.Text = "&Paste"
        mnuAnnSeparator4.Name = "mnuAnnSeparator4"
        mnuAnnSeparator4.Size = New Size(238, 6)
        mnuAnnStickyOptions.Name = "mnuAnnStickyOptions"
        ' Ctrl+F3 is the only shortcut in cmsAnn. By default a menu item displays its shortcut
        ' text next to its caption.
        mnuAnnStickyOptions.ShortcutKeys = Keys.Control Or Keys.F3
        mnuAnnStickyOptions.Size = New Size(241, 22)
        mnuAnnStickyOptions.Text = "Default Note &Options..."
        cmsAnn.SuspendLayout()
        ' Array order is display order from top to bottom. The four separators split the menu into
        ' five groups: note kind, width mode, delete/move/resize, clipboard, and default options.
        cmsAnn.Items.AddRange(New ToolStripItem() {mnuAnnPopupSticky, mnuAnnPopupText, mnuAnnSeparator1, mnuAnnPopupAutoWidth, mnuAnnPopupFixedWidth, mnuAnnSeparator2, mnuAnnPopupDelete, mnuAnnPopupMove, mnuAnnPopupSize, mnuAnnSeparator3, mnuAnnPopupCut, mnuAnnPopupCopy, mnuAnnPopupPaste, mnuAnnSeparator4, mnuAnnStickyOptions})
        cmsAnn.Name = "cmsAnn"
        ' Height 270 = eleven items × 22 (242) + four separators × 6 (24) + 4. Width 242 is the
        ' item width 241 plus 1. Adding an item changes the height by 22; adding a separator
        ' changes it by 6.
        cmsAnn.Size = New Size(242, 270)
        cmsAnn.ResumeLayout(False)
        ' Only the interval is set: 50 milliseconds between ticks once the timer runs. This
        ' procedure neither starts it nor attaches a Tick handler.
        tmrAnnPopup.Interval = 50
        ' Top-level cmsGeneral items are all 275 wide, and the strip is 276. Only the Zoom
        ' children (143) and the Image Fill children (147) are narrower.
        mnuCutPopup.Image = My.Resources.Resources.Cut
        mnuCutPopup.Name = "mnuCutPopup"
        mnuCutPopup.Size = New Size(275, 22)
        mnuCutPopup.Text = "Cu&t"
        ' The Delete Zone items are shown between Cut and Copy. Placement comes from the order of
        ' the cmsGeneral AddRange array, not from the order of these property blocks.
        mnuDeleteZone.Name = "mnuDeleteZone"
        mnuDeleteZone.Size = New Size(275, 22)
        mnuDeleteZone.Text = "&Delete Zone"
        mnuDeleteZoneAll.Name = "mnuDeleteZoneAll"
        mnuDeleteZoneAll.Size = New Size(275, 22)
        mnuDeleteZoneAll.Text = "D&elete All Zones"
        mnuCopyPopup.Image = My.Resources.Resources.Copy
        mnuCopyPopup.Name = "mnuCopyPopup"
        mnuCopyPopup.Size = New Size(275, 22)
        mnuCopyPopup.Text = "&Copy"
        mnuPastePopup.Image = My.Resources.Resources.Paste
        mnuPastePopup.Name = "mnuPastePopup"
        mnuPastePopup.Size = New Size(275, 22)
        mnuPastePopup.Text = "&Paste"
        mnuEditUnderlyingTextPopup.Name = "mnuEditUnderlyingTextPopup"
        mnuEditUnderlyingTextPopup.Size = New Size(275, 22)
        mnuEditUnderlyingTextPopup.Text = "Edit &Underlying Text..."
        mnuRMBEditReplaceWord.Name = "mnuRMBEditReplaceWord"
        mnuRMBEditReplaceWord.Size = New Size(275, 22)
        mnuRMBEditReplaceWord.Text = "C&hange Underlying Word..."
        ' The general strip uses its own images (Read1, Pause, Definition1) instead of the diagram
        ' strip's Read, ReadPause and Definition, but keeps the same captions. Its two Read/Pause
        ' items likewise share the text and access key R.
        mnuReadPausePopup.Image = My.Resources.Resources.Read1
        mnuReadPausePopup.Name = "mnuReadPausePopup"
        mnuReadPausePopup.Size = New Size(275, 22)
        mnuReadPausePopup.Text = "&Read/Pause"
        mnuPauseReadingPopup.Image = My.Resources.Resources.Pause
        mnuPauseReadingPopup.Name = "mnuPauseReadingPopup"
        mnuPauseReadingPopup.Size = New Size(275, 22)
        mnuPauseReadingPopup.Text = "&Read/Pause"
        mnuGetDefinitionPopUp.Image = My.Resources.Resources.Definition1
        mnuGetDefinitionPopUp.Name = "mnuGetDefinitionPopUp"
        mnuGetDefinitionPopUp.Size = New Size(275, 22)
        mnuGetDefinitionPopUp.Text = "&Look Up Word"
        mnuGetSynonymsPopup.Image = My.Resources.Resources.Synonym
        mnuGetSynonymsPopup.Name = "mnuGetSynonymsPopup"
        mnuGetSynonymsPopup.Size = New Size(275, 22)
        mnuGetSynonymsPopup.Text = "Synony&ms of Word"
        mnuGetSyllablesPopup.Image = My.Resources.Resources.Syllables1
        mnuGetSyllablesPopup.Name = "mnuGetSyllablesPopup"
        mnuGetSyllablesPopup.Size = New Size(275, 22)
        mnuGetSyllablesPopup.Text = "S&yllables of Word"
        mnuGetWordPicturePopup.Image = My.Resources.Resources.Picture
        mnuGetWordPicturePopup.Name = "mnuGetWordPicturePopup"
        mnuGetWordPicturePopup.Size = New Size(275, 22)
        mnuGetWordPicturePopup.Text = "P&icture"
        mnuSpellWordsPopup.Image = My.Resources.Resources.Spell1
        mnuSpellWordsPopup.Name = "mnuSpellWordsPopup"
        mnuSpellWordsPopup.Size = New Size(275, 22)
        mnuSpellWordsPopup.Text = "Spell &Word"
        mnuSpellCheckPopup.Image = My.Resources.Resources.SpellCheck1
        mnuSpellCheckPopup.Name = "mnuSpellCheckPopup"
        mnuSpellCheckPopup.Size = New Size(275, 22)
        mnuSpellCheckPopup.Text = "&Spell Check"
        ' Nine children: two relative steps of 10%, My Zoom, and fixed levels from 75% to 500%.
        ' Each child's access key is the first character after "To " or the sign before "10%", and
        ' no two of them share a key.
        mnuRightButtonZoom.DropDownItems.AddRange(New ToolStripItem() {mnuRightButtonZoomIn10, mnuRightButtonZoomOut10, mnuRightButtonZoomMyZoom, mnuRightButtonZoom75, mnuRightButtonZoom100, mnuRightButtonZoom200, mnuRightButtonZoom300, mnuRightButtonZoom400, mnuRightButtonZoom500})
        mnuRightButtonZoom.Name = "mnuRightButtonZoom"
        mnuRightButtonZoom.Size = New Size(275, 22)
        mnuRightButtonZoom.Text = "&Zoom"
        mnuRightButtonZoomIn10.Name = "mnuRightButtonZoomIn10"
        mnuRightButtonZoomIn10.Size = New Size(143, 22)
        mnuRightButtonZoomIn10.Text = "&In 10%"
        mnuRightButtonZoomOut10.Name = "mnuRightButtonZoomOut10"
        mnuRightButtonZoomOut10.Size = New Size(143, 22)
        mnuRightButtonZoomOut10.Text = "&Out 10%"
        mnuRightButtonZoomMyZoom.Name = "mnuRightButtonZoomMyZoom"
        mnuRightButtonZoomMyZoom.Size = New Size(143, 22)
        mnuRightButtonZoomMyZoom.Text = "To &My Zoom"
        mnuRightButtonZoom75.Name = "mnuRightButtonZoom75"
        mnuRightButtonZoom75.Size = New Size(143, 22)
        mnuRightButtonZoom75.Text = "To &75%"
        mnuRightButtonZoom100.Name = "mnuRightButtonZoom100"
        mnuRightButtonZoom100.Size = New Size(143, 22)
        mnuRightButtonZoom100.Text = "To &100%"
        mnuRightButtonZoom200.Name = "mnuRightButtonZoom200"
        mnuRightButtonZoom200.Size = New Size(143, 22)
        mnuRightButtonZoom200.Text = "To &200%"
        mnuRightButtonZoom300.Name = "mnuRightButtonZoom300"
        mnuRightButtonZoom300.Size = New Size(143, 22)
        mnuRightButtonZoom300.Text = "To &300%"
        mnuRightButtonZoom400.Name = "mnuRightButtonZoom400"
        mnuRightButtonZoom400.Size = New Size(143, 22)
        mnuRightButtonZoom400.Text = "To &400%"
        mnuRightButtonZoom500.Name = "mnuRightButtonZoom500"
        mnuRightButtonZoom500.Size = New Size(143, 22)
        mnuRightButtonZoom500.Text = "To &500%"
        ' The note items overlap in purpose with cmsAnn's Sticky Note and Text Note, but they are
        ' separate objects with different access keys (K and X here, S and N there). A change to
        ' one set does not reach the other.
        mnuRMBNote.Image = My.Resources.Resources.Footnote
        mnuRMBNote.Name = "mnuRMBNote"
        mnuRMBNote.Size = New Size(275, 22)
        mnuRMBNote.Text = "Add Foot&Note"
        mnuRMBStickyNote.Image = My.Resources.Resources.Sticky
        mnuRMBStickyNote.Name = "mnuRMBStickyNote"
        mnuRMBStickyNote.Size = New Size(275, 22)
        mnuRMBStickyNote.Text = "Stic&ky Note"
        mnuRMBStickyText.Image = My.Resources.Resources.StickyText
        mnuRMBStickyText.Name = "mnuRMBStickyText"
        mnuRMBStickyText.Size = New Size(275, 22)
        mnuRMBStickyText.Text = "Te&xt Note"
        mnuRMBNoteClose.Image = My.Resources.Resources.NoteClose
        mnuRMBNoteClose.Name = "mnuRMBNoteClose"
        mnuRMBNoteClose.Size = New Size(275, 22)
        mnuRMBNoteClose.Text = "Cl&ose Footnote"
        mnuRMBSound.Image = My.Resources.Resources.Voice
        mnuRMBSound.Name = "mnuRMBSound"
        mnuRMBSound.Size = New Size(275, 22)
        mnuRMBSound.Text = "&Voice Note"
        mnuRMBNoteDelete.Image = My.Resources.Resources.Delete1
        mnuRMBNoteDelete.Name = "mnuRMBNoteDelete"
        mnuRMBNoteDelete.Size = New Size(275, 22)
        mnuRMBNoteDelete.Text = "&Delete Note"
        ' Train Word Prediction is the only note-area item here without an image.
        mnuRMBWPTrain.Name = "mnuRMBWPTrain"
        mnuRMBWPTrain.Size = New Size(275, 22)
        mnuRMBWPTrain.Text = "Tr&ain Word Prediction"
        ' mnuZoneEditorPopup and mnuZoneEditorExit share caption, access key O and image. Only the
        ' Exit item carries Ctrl+F5, so the shortcut text appears on just one of the two.
        mnuZoneEditorPopup.Image = My.Resources.Resources.ZoneEditor
        mnuZoneEditorPopup.Name = "mnuZoneEditorPopup"
        mnuZoneEditorPopup.Size = New Size(275, 22)
        mnuZoneEditorPopup.Text = "Z&one Editor"
        mnuZoneProps.Name = "mnuZoneProps"
        mnuZoneProps.Size = New Size(275, 22)
        mnuZoneProps.Text = "&Properties..."
        mnuZoneAdjust.Name = "mnuZoneAdjust"
        mnuZoneAdjust.Size = New Size(275, 22)
        mnuZoneAdjust.Text = "&Adjust Zone"
        mnuZoneAdd.Name = "mnuZoneAdd"
        mnuZoneAdd.Size = New Size(275, 22)
        mnuZoneAdd.Text = "Add Zo&ne"
        mnuZoneResetPage.Name = "mnuZoneResetPage"
        mnuZoneResetPage.Size = New Size(275, 22)
        mnuZoneResetPage.Text = "&Reset Page"
        mnuZoneEditorExit.Image = My.Resources.Resources.ZoneEditor
        mnuZoneEditorExit.Name = "mnuZoneEditorExit"
        mnuZoneEditorExit.ShortcutKeys = Keys.Control Or Keys.F5
        mnuZoneEditorExit.Size = New Size(275, 22)
        mnuZoneEditorExit.Text = "Z&one Editor"
        mnuZoneEditorHelp.Name = "mnuZoneEditorHelp"
        mnuZoneEditorHelp.Size = New Size(275, 22)
        mnuZoneEditorHelp.Text = "&Help"
        mnuImageSelectorPopup.Name = "mnuImageSelectorPopup"
        mnuImageSelectorPopup.Size = New Size(275, 22)
        mnuImageSelectorPopup.Text = "I&mage Selector"
        ' Seventeen children: sixteen colours plus Color Picker. Captions do not always match
        ' field or resource names: Cyan shows "Light Blue", Magenta "Pink", DarkCyan "Teal" and
        ' DarkMagenta "Dark Purple". Every colour has its own access key letter (W, B, G, L, E, I,
        ' R, P, Y, U, N, T, K, D, O, A), so a new colour needs an unused letter to stay reachable
        ' with one key.
        mnuImageFillPopup.DropDownItems.AddRange(New ToolStripItem() {mnuImageFillWhitePopup, mnuImageFillBlackPopup, mnuImageFillGrayPopup, mnuImageFillBluePopup, mnuImageFillGreenPopup, mnuImageFillCyanPopup, mnuImageFillRedPopup, mnuImageFillMagentaPopup, mnuImageFillYellowPopup, mnuImageFillDarkBluePopup, mnuImageFillDarkGreenPopup, mnuImageFillDarkCyanPopup, mnuImageFillDarkRedPopup, mnuImageFillDarkMagentaPopup, mnuImageFillDarkYellowPopup, mnuImageFillDarkGrayPopup, mnuImageFillPickPopup})
        mnuImageFillPopup.Name = "mnuImageFillPopup"
        mnuImageFillPopup.Size = New Size(275, 22)
        mnuImageFillPopup.Text = "Image Fi&ll"
        mnuImageFillWhitePopup.Image = My.Resources.Resources.White
        mnuImageFillWhitePopup.Name = "mnuImageFillWhitePopup"
        mnuImageFillWhitePopup.Size = New Size(147, 22)
        mnuImageFillWhitePopup.Text = "&White"
        mnuImageFillBlackPopup.Image = My.Resources.Resources.Black
        mnuImageFillBlackPopup.Name = "mnuImageFillBlackPopup"
        mnuImageFillBlackPopup.Size = New Size(147, 22)
        mnuImageFillBlackPopup.Text = "&Black"
        mnuImageFillGrayPopup.Image = My.Resources.Resources.Gray208
        mnuImageFillGrayPopup.Name = "mnuImageFillGrayPopup"
        mnuImageFillGrayPopup.Size = New Size(147, 22)
        mnuImageFillGrayPopup.Text = "&Gray"
        mnuImageFillBluePopup.Image = My.Resources.Resources.Blue
        mnuImageFillBluePopup.Name = "mnuImageFillBluePopup"
        mnuImageFillBluePopup.Size = New Size(147, 22)
        mnuImageFillBluePopup.Text = "B&lue"
        mnuImageFillGreenPopup.Image = My.Resources.Resources.Green
        mnuImageFillGreenPopup.Name = "mnuImageFillGreenPopup"
        mnuImageFillGreenPopup.Size = New Size(147, 22)
        mnuImageFillGreenPopup.Text = "Gr&een"
        mnuImageFillCyanPopup.Image = My.Resources.Resources.Cyan
        mnuImageFillCyanPopup.Name = "mnuImageFillCyanPopup"
        mnuImageFillCyanPopup.Size = New Size(147, 22)
        mnuImageFillCyanPopup.Text = "L&ight Blue"
        mnuImageFillRedPopup.Image = My.Resources.Resources.Red
        mnuImageFillRedPopup.Name = "mnuImageFillRedPopup"
        mnuImageFillRedPopup.Size = New Size(147, 22)
        mnuImageFillRedPopup.Text = "&Red"
        mnuImageFillMagentaPopup.Image = My.Resources.Resources.Magenta
        mnuImageFillMagentaPopup.Name = "mnuImageFillMagentaPopup"
        mnuImageFillMagentaPopup.Size = New Size(147, 22)
        mnuImageFillMagentaPopup.Text = "&Pink"
        mnuImageFillYellowPopup.Image = My.Resources.Resources.Yellow
        mnuImageFillYellowPopup.Name = "mnuImageFillYellowPopup"
        mnuImageFillYellowPopup.Size = New Size(147, 22)
        mnuImageFillYellowPopup.Text = "&Yellow"
        mnuImageFillDarkBluePopup.Image = My.Resources.Resources.Dark_Blue
        mnuImageFillDarkBluePopup.Name = "mnuImageFillDarkBluePopup"
        mnuImageFillDarkBluePopup.Size = New Size(147, 22)
        mnuImageFillDarkBluePopup.Text = "Dark Bl&ue"
        mnuImageFillDarkGreenPopup.Image = My.Resources.Resources.Dark_Green
        mnuImageFillDarkGreenPopup.Name = "mnuImageFillDarkGreenPopup"
        mnuImageFillDarkGreenPopup.Size = New Size(147, 22)
        mnuImageFillDarkGreenPopup.Text = "Dark Gree&n"
        mnuImageFillDarkCyanPopup.Image = My.Resources.Resources.Dark_Cyan
        mnuImageFillDarkCyanPopup.Name = "mnuImageFillDarkCyanPopup"
        mnuImageFillDarkCyanPopup.Size = New Size(147, 22)
        mnuImageFillDarkCyanPopup.Text = "&Teal"
        mnuImageFillDarkRedPopup.Image = My.Resources.Resources.Dark_Red
        mnuImageFillDarkRedPopup.Name = "mnuImageFillDarkRedPopup"
        mnuImageFillDarkRedPopup.Size = New Size(147, 22)
        mnuImageFillDarkRedPopup.Text = "Dar&k Red"
        mnuImageFillDarkMagentaPopup.Image = My.Resources.Resources.Dark_Magenta
        mnuImageFillDarkMagentaPopup.Name = "mnuImageFillDarkMagentaPopup"
        mnuImageFillDarkMagentaPopup.Size = New Size(147, 22)
        mnuImageFillDarkMagentaPopup.Text = "&Dark Purple"
        mnuImageFillDarkYellowPopup.Image = My.Resources.Resources.Dark_Yellow
        mnuImageFillDarkYellowPopup.Name = "mnuImageFillDarkYellowPopup"
        mnuImageFillDarkYellowPopup.Size = New Size(147, 22)
        mnuImageFillDarkYellowPopup.Text = "Dark Yell&ow"
        mnuImageFillDarkGrayPopup.Image = My.Resources.Resources.Dark_Gray
        mnuImageFillDarkGrayPopup.Name = "mnuImageFillDarkGrayPopup"
        mnuImageFillDarkGrayPopup.Size = New Size(147, 22)
        mnuImageFillDarkGrayPopup.Text = "Dark Gr&ay"
        ' Color Picker is the only child with no image and no access key; the ellipsis in its
        ' caption is just text.
        mnuImageFillPickPopup.Name = "mnuImageFillPickPopup"
        mnuImageFillPickPopup.Size = New Size(147, 22)
        mnuImageFillPickPopup.Text = "Color Picker..."
        ' The captions say Unmark and Mark, while the field names say Delete and Add. Code and
        ' captions therefore use different words for the same header/footer actions.
        mnuHFDelete.Name = "mnuHFDelete"
        mnuHFDelete.Size = New Size(275, 22)
        mnuHFDelete.Text = "&Unmark Header/Footer"
        mnuHFDeleteAll.Name = "mnuHFDeleteAll"
        mnuHFDeleteAll.Size = New Size(275, 22)
        mnuHFDeleteAll.Text = "U&nmark All Header/Footers"
        mnuHFEditorPopup.Image = My.Resources.Resources.HeaderEditor
        mnuHFEditorPopup.Name = "mnuHFEditorPopup"
        mnuHFEditorPopup.Size = New Size(275, 22)
        mnuHFEditorPopup.Text = "Header/Footer Ed&itor"
        mnuHFAdjust.Name = "mnuHFAdjust"
        mnuHFAdjust.Size = New Size(275, 22)
        mnuHFAdjust.Text = "&Adjust Header/Footer"
        mnuHFAdd.Name = "mnuHFAdd"
        mnuHFAdd.Size = New Size(275, 22)
        mnuHFAdd.Text = "Mark Header/F&ooter"
        mnuHFApplyAll.Name = "mnuHFApplyAll"
        mnuHFApplyAll.Size = New Size(275, 22)
        mnuHFApplyAll.Text = "A&pply to All Pages"
        mnuHFEditorExit.Image = My.Resources.Resources.HeaderEditor
        mnuHFEditorExit.Name = "mnuHFEditorExit"
        mnuHFEditorExit.ShortcutKeys = Keys.Control Or Keys.F8
        mnuHFEditorExit.Size = New Size(275, 22)
        mnuHFEditorExit.Text = "Header/Footer Ed&itor"
        mnuHFEditorHelp.Name = "mnuHFEditorHelp"
        mnuHFEditorHelp.Size = New Size(275, 22)
        mnuHFEditorHelp.Text = "&Help"
        ' From here to the end of cmsGeneral, the table, outline, bookmark, hyperlink,
        ' column-note, bubble-note and bibliography items have no image and no access key. They
        ' can be reached by pointer or arrow keys only.
        mnuInsertTableRow.Name = "mnuInsertTableRow"
        mnuInsertTableRow.Size = New Size(275, 22)
        mnuInsertTableRow.Text = "Insert a New Row"
        mnuDeleteTableRow.Name = "mnuDeleteTableRow"
        mnuDeleteTableRow.Size = New Size(275, 22)
        mnuDeleteTableRow.Text = "Delete Current Row"
        mnuHideShowCol.Name = "mnuHideShowCol"
        mnuHideShowCol.Size = New Size(275, 22)
        ' Only the "Hide" form of this caption and of the outline caption below is assigned in
        ' this procedure.
        mnuHideShowCol.Text = "Hide the 3rd Column"
        mnuCoverSecondCol.Name = "mnuCoverSecondCol"
        mnuCoverSecondCol.Size = New Size(275, 22)
        mnuCoverSecondCol.Text = "Cover the 2nd Column"
        mnuUndoTableChange.Name = "mnuUndoTableChange"
        mnuUndoTableChange.Size = New Size(275, 22)
        mnuUndoTableChange.Text = "Undo Recent Table Changes"
        mnuEditColumnHeaders.Name = "mnuEditColumnHeaders"
        mnuEditColumnHeaders.Size = New Size(275, 22)
        mnuEditColumnHeaders.Text = "Edit Column Headers..."
        mnuShowHideOutline.Name = "mnuShowHideOutline"
        mnuShowHideOutline.Size = New Size(275, 22)
        mnuShowHideOutline.Text = "Hide Outline"
        mnuPrintColumnnote.Name = "mnuPrintColumnnote"
        mnuPrintColumnnote.Size = New Size(275, 22)
        mnuPrintColumnnote.Text = "Print..."
        mnuExtractToOutlier.Name = "mnuExtractToOutlier"
        mnuExtractToOutlier.Size = New Size(275, 22)
        mnuExtractToOutlier.Text = "Extract To Outline"
        mnuOutlineTopic.Name = "mnuOutlineTopic"
        mnuOutlineTopic.Size = New Size(275, 22)
        mnuOutlineTopic.Text = "Topic"
        mnuOutlineSubtopic.Name = "mnuOutlineSubtopic"
        mnuOutlineSubtopic.Size = New Size(275, 22)
        mnuOutlineSubtopic.Text = "Subtopic"
        mnuOutlineLeft.Name = "mnuOutlineLeft"
        mnuOutlineLeft.Size = New Size(275, 22)
        mnuOutlineLeft.Text = "Left"
        mnuOutlineRight.Name = "mnuOutlineRight"
        mnuOutlineRight.Size = New Size(275, 22)
        mnuOutlineRight.Text = "Right"
        mnuOutlineUp.Name = "mnuOutlineUp"
        mnuOutlineUp.Size = New Size(275, 22)
        mnuOutlineUp.Text = "Up"
        mnuOutlineDown.Name = "mnuOutlineDown"
        mnuOutlineDown.Size = New Size(275, 22)
        mnuOutlineDown.Text = "Down"
        mnuOutlineBrainstorm.Name = "mnuOutlineBrainstorm"
        mnuOutlineBrainstorm.Size = New Size(275, 22)
        mnuOutlineBrainstorm.Text = "Brainstorm"
        mnuOutlineCopyAll.Name = "mnuOutlineCopyAll"
        mnuOutlineCopyAll.Size = New Size(275, 22)
        ' This caption is identical to mnuColNoteToWord's, so the two can be told apart only by
        ' field or Name.
        mnuOutlineCopyAll.Text = "Copy to Clipboard for use in MS Word"
        mnuRMBBookMarks.Name = "mnuRMBBookMarks"
        mnuRMBBookMarks.Size = New Size(275, 22)
        mnuRMBBookMarks.Text = "BookMarks..."
        mnuRMBHyperlink.Name = "mnuRMBHyperlink"
        mnuRMBHyperlink.Size = New Size(275, 22)
        mnuRMBHyperlink.Text = "Add/Edit Hyperlink..."
        mnuColNoteToWord.Name = "mnuColNoteToWord"
        mnuColNoteToWord.Size = New Size(275, 22)
        mnuColNoteToWord.Text = "Copy to Clipboard for use in MS Word"
        mnuColNoteToExcel.Name = "mnuColNoteToExcel"
        mnuColNoteToExcel.Size = New Size(275, 22)
        mnuColNoteToExcel.Text = "Copy to Clipboard for use in MS Excel"
        mnuRMBBubbleNote.Name = "mnuRMBBubbleNote"
        mnuRMBBubbleNote.Size = New Size(275, 22)
        mnuRMBBubbleNote.Text = "Edit Bubble Note..."
        mnuAddBibliographyRow.Name = "mnuAddBibliographyRow"
        mnuAddBibliographyRow.Size = New Size(275, 22)
        mnuAddBibliographyRow.Text = "Add Bibliography Entry"
        mnuDeleteBibliographyRow.Name = "mnuDeleteBibliographyRow"
        mnuDeleteBibliographyRow.Size = New Size(275, 22)
        mnuDeleteBibliographyRow.Text = "Delete Bibliography Entry"
        ' Same layout suspension as the other strips. All 64 top-level items go into this strip in
        ' array order. The Zoom and Image Fill children are left out because their parents already
        ' own them.
        cmsGeneral.SuspendLayout()
        cmsGeneral.Items.AddRange(New ToolStripItem() {mnuCutPopup, mnuDeleteZone, mnuDeleteZoneAll, mnuCopyPopup, mnuPastePopup, mnuEditUnderlyingTextPopup, mnuRMBEditReplaceWord, mnuReadPausePopup, mnuPauseReadingPopup, mnuGetDefinitionPopUp, mnuGetSynonymsPopup, mnuGetSyllablesPopup, mnuGetWordPicturePopup, mnuSpellWordsPopup, mnuSpellCheckPopup, mnuRightButtonZoom, mnuRMBNote, mnuRMBStickyNote, mnuRMBStickyText, mnuRMBNoteClose, mnuRMBSound, mnuRMBNoteDelete, mnuRMBWPTrain, mnuZoneEditorPopup, mnuZoneProps, mnuZoneAdjust, mnuZoneAdd, mnuZoneResetPage, mnuZoneEditorExit, mnuZoneEditorHelp, mnuImageSelectorPopup, mnuImageFillPopup, mnuHFDelete, mnuHFDeleteAll, mnuHFEditorPopup, mnuHFAdjust, mnuHFAdd, mnuHFApplyAll, mnuHFEditorExit, mnuHFEditorHelp, mnuInsertTableRow, mnuDeleteTableRow, mnuHideShowCol, mnuCoverSecondCol, mnuUndoTableChange, mnuEditColumnHeaders, mnuShowHideOutline, mnuPrintColumnnote, mnuExtractToOutlier, mnuOutlineTopic, mnuOutlineSubtopic, mnuOutlineLeft, mnuOutlineRight, mnuOutlineUp, mnuOutlineDown, mnuOutlineBrainstorm, mnuOutlineCopyAll, mnuRMBBookMarks, mnuRMBHyperlink, mnuColNoteToWord, mnuColNoteToExcel, mnuRMBBubbleNote, mnuAddBibliographyRow, mnuDeleteBibliographyRow})
        cmsGeneral.Name = "cmsGeneral"
        cmsGeneral.Size = New Size(276, 830)
        cmsGeneral.ResumeLayout(False)
        ' Only Name and Size are set: 61×4 is the size of an empty strip. No SuspendLayout is
        ' needed, since nothing is added here.
        cmsCorrections.Name = "cmsCorrections"
        cmsCorrections.Size = New Size(61, 4)
        ' The copies added below read mnuCutPopup, mnuCopyPopup and mnuPastePopup's Text and Image
        ' when they are built. Those properties must therefore be set before this point. A caption
        ' assigned to the general items later is not carried over to the copies.
        cmsBubbleNoteEdit.SuspendLayout()
        cmsBubbleNoteEdit.Name = "cmsBubbleNoteEdit"
        ' The strip is sized while still empty. The three copies added next get a caption, image
        ' and click handler but no Name or Size.
        cmsBubbleNoteEdit.Size = New Size(61, 4)
        ' A ToolStripItem has only one owner, so this strip gets items of its own, with the general
        ' menu's text, images and handlers; cmsGeneral keeps its Cut, Copy and Paste.
        cmsBubbleNoteEdit.Items.AddRange(New ToolStripItem() {New ToolStripMenuItem(mnuCutPopup.Text, mnuCutPopup.Image, AddressOf mnuCutPopup_Click), New ToolStripMenuItem(mnuCopyPopup.Text, mnuCopyPopup.Image, AddressOf mnuCopyPopup_Click), New ToolStripMenuItem(mnuPastePopup.Text, mnuPastePopup.Image, AddressOf mnuPastePopup_Click)})
        ' Ends the layout suspension begun before the copies were added; passing False again
        ' leaves the layout pass for later.
        cmsBubbleNoteEdit.ResumeLayout(False)
        ' These calls come after every AddRange, so each strip is passed with the items it finally
        ' owns. cmsCorrections is not passed.
        WireUpMenuItems(cmsDiagram)
        WireUpMenuItems(cmsAnn)
        WireUpMenuItems(cmsGeneral)
        WireUpMenuItems(cmsBubbleNoteEdit)
    End Sub

End Module
