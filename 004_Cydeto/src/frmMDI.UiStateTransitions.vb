Option Strict Off
Option Explicit On
Imports ATX45Lib
Imports DirectInputManagerLib
Imports Diagram
Imports TWAININTERFACELib
Imports System.Windows.Forms
Imports DocumentServices
Imports Newtonsoft.Json
Imports K3LocalReadTheWebHost.KWebpage
Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    Private Partial Class UiState
        Implements IUiState
        ''' <summary>
        ''' Applies one FeatureTransition to every main-menu item, context-menu item, toolbar button
        ''' and on-screen control bound to featureId. A feature with several controls has all of
        ''' them moved in the same call, so they end in the same state.
        ''' </summary>
        Public Sub TransitionFeature(featureId As ButtonFeature, state As FeatureTransition) Implements IUiState.TransitionFeature
            ' A transition rejected by UiStateHelper.IsConsistentFeatureTransition returns here
            ' before any control is touched. It does not throw, even when featureId has no Case
            ' below, because the Select is never reached.
            If Not UiStateHelper.IsConsistentFeatureTransition(state) Then Return

            ' Each Case passes the same state to every target of its feature, in the order
            ' written, and stops there, because Visual Basic cases never fall through. For
            ' example, Translate with a consistent state reaches only mnuOnlTranslate and toolbar
            ' button 53. Each toolbar number used below appears in only one Case, so no two
            ' features share a button except where cases are merged.
            Select Case featureId
                ' In Visual Basic the trailing colon after a Case value is a statement separator,
                ' not a label. These cases behave the same as the ones written without it.
                Case ButtonFeature.ReadTheWeb:
                    TransitionMenuItem(form.mnuReadTheWeb, state)
                    ' Toolbar buttons are addressed by the integer passed to
                    ' TransitionToolbarButton, while menu items and controls are passed by
                    ' reference. The menu item and the button are switched in the same case so
                    ' both entry points for the feature agree.
                    TransitionToolbarButton(33, state)
                ' LookupWordIType through SelectDictionary each drive one main-menu item and no
                ' toolbar button or context-menu item.
                Case ButtonFeature.LookupWordIType:
                    TransitionMenuItem(form.mnuSpecificLexical, state)
                Case ButtonFeature.OnlineReferenceLookup:
                    TransitionMenuItem(form.mnuOnlineReference, state)
                Case ButtonFeature.OnlineMagazineSearch:
                    TransitionMenuItem(form.mnuOnlMagSearch, state)
                Case ButtonFeature.OnlineBookSearch:
                    TransitionMenuItem(form.mnuOnlSearch, state)
                Case ButtonFeature.OnlineUpdate:
                    TransitionMenuItem(form.mnuOnlUpdates, state)
                Case ButtonFeature.OnlineNews:
                    TransitionMenuItem(form.mnuOnlNews, state)
                Case ButtonFeature.SelectDictionary:
                    TransitionMenuItem(form.mnuSelectDict, state)
                ' One feature governs all nine toolbar and right-mouse-menu customizing entries,
                ' across the main menu and the toolbar popup menu. They are shown, hidden, enabled
                ' or disabled as a unit.
                Case ButtonFeature.CustomizeToolbarsAndRightMouseMenu:
                    TransitionMenuItem(form.mnuCustomizeToolbars, state)
                    TransitionMenuItem(form.mnuToolbarPopupCustomize, state)
                    TransitionMenuItem(form.mnuButtonSet, state)
                    TransitionMenuItem(form.mnuToolbarPopupApplySet, state)
                    ' The four per-bar popup entries, TB0 to TB3, are included, so a Hidden
                    ' transition of this feature reaches all of them along with the main-menu
                    ' entries.
                    TransitionMenuItem(form.mnuToolbarPopupTB0, state)
                    TransitionMenuItem(form.mnuToolbarPopupTB1, state)
                    TransitionMenuItem(form.mnuToolbarPopupTB2, state)
                    TransitionMenuItem(form.mnuToolbarPopupTB3, state)
                    TransitionMenuItem(form.mnuCustomizeRMB, state)
                Case ButtonFeature.SetupWordLists:
                    TransitionMenuItem(form.mnuVocabularyLists, state)
                Case ButtonFeature.UsageLog:
                    TransitionMenuItem(form.mnuUsageLogOptions, state)
                Case ButtonFeature.OnlineReferenceHistory:
                    TransitionMenuItem(form.mnuOnlineReferenceHistory, state)
                Case ButtonFeature.Translate:
                    TransitionMenuItem(form.mnuOnlTranslate, state)
                    ' Translate and HumanPronunciation each pair a menu item with their own
                    ' toolbar number, 53 and 54, and have no context-menu feature.
                    TransitionToolbarButton(53, state)
                Case ButtonFeature.HumanPronunciation:
                    TransitionMenuItem(form.mnuGetPronunciation, state)
                    TransitionToolbarButton(54, state)
                Case ButtonFeature.ChangeUser:
                    TransitionMenuItem(form.mnuChangeUser, state)
                Case ButtonFeature.CheckinLicense:
                    TransitionMenuItem(form.mnuCheckInLicense, state)
                ' The silent-reading menu item and its toolbar button belong to separate features,
                ' SilentReading_MenuItem here and SilentReading below. Each can be shown, hidden,
                ' enabled or disabled without affecting the other.
                Case ButtonFeature.SilentReading_MenuItem:
                    TransitionMenuItem(form.mnuSilentReading, state)
                ' This feature has only a toolbar button. No menu item follows it.
                Case ButtonFeature.AudibleReading:
                    TransitionToolbarButton(9, state)
                Case ButtonFeature.SilentReading:
                    TransitionToolbarButton(1005, state)
                Case ButtonFeature.EnableEditing:
                    TransitionMenuItem(form.mnuEnableEditing, state)
                Case ButtonFeature.StartReading:
                    ' StartReading and PauseReading are separate features with their own menu item
                    ' and toolbar button. A caller that wants only one of them usable at a time
                    ' must send opposite transitions to both.
                    TransitionMenuItem(form.mnuReadStartReading, state)
                    TransitionToolbarButton(7, state)
                Case ButtonFeature.PauseReading:
                    TransitionMenuItem(form.mnuPauseReading, state)
                    TransitionToolbarButton(1004, state)
                Case ButtonFeature.StartScan:
                    ' Scanning has four features, StartScan, CancelScan and their colour versions.
                    ' Each has one menu item and one toolbar number, so a start and its cancel
                    ' must be transitioned separately.
                    TransitionMenuItem(form.mnuScanNew, state)
                    TransitionToolbarButton(5, state)
                Case ButtonFeature.CancelScan:
                    TransitionMenuItem(form.mnuScanCancelScanning, state)
                    TransitionToolbarButton(1001, state)
                Case ButtonFeature.UseColor:
                    ' UseColor drives only its menu item; the colour scan buttons belong to
                    ' StartColorScan and CancelColorScan.
                    TransitionMenuItem(form.mnuUseColor, state)
                Case ButtonFeature.StartColorScan:
                    TransitionMenuItem(form.mnuScanNewColor, state)
                    TransitionToolbarButton(1002, state)
                Case ButtonFeature.CancelColorScan:
                    TransitionMenuItem(form.mnuScanCancelScanningColor, state)
                    TransitionToolbarButton(1003, state)
                Case ButtonFeature.TwoPageMode:
                    TransitionMenuItem(form.mnuTwoPageMode, state)
                Case ButtonFeature.IncreaseReadingSpeed:
                    TransitionMenuItem(form.mnuReadIncreaseReadingSpeed, state)
                    ' Both spinner copies, spnWPMUp and spnWPMUp2, are switched with the menu
                    ' item. Every control that raises reading speed stays in the same state.
                    TransitionControl(form.spnWPMUp, state)
                    TransitionControl(form.spnWPMUp2, state)
                Case ButtonFeature.DecreaseReadingSpeed:
                    TransitionMenuItem(form.mnuReadDecreaseReadingSpeed, state)
                    ' Both spinner copies, spnWPMDown and spnWPMDown2, follow the menu item for
                    ' lowering reading speed.
                    TransitionControl(form.spnWPMDown, state)
                    TransitionControl(form.spnWPMDown2, state)
                Case ButtonFeature.StatusBar:
                     ' The status bar is passed as a single control, with no menu item bound to
                     ' this feature.
                     TransitionControl(form.sbrStatusBar, state)
                Case ButtonFeature.ThumbnailSize1:
                     ' The six thumbnail sizes are separate features with one menu item each, so a
                     ' single size can be disabled while the others stay usable.
                     TransitionMenuItem(form.mnuThumbnailSize1, state)
                Case ButtonFeature.ThumbnailSize2:
                     TransitionMenuItem(form.mnuThumbnailSize2, state)
                Case ButtonFeature.ThumbnailSize3:
                     TransitionMenuItem(form.mnuThumbnailSize3, state)
                Case ButtonFeature.ThumbnailSize4:
                     TransitionMenuItem(form.mnuThumbnailSize4, state)
                Case ButtonFeature.ThumbnailSize5:
                     TransitionMenuItem(form.mnuThumbnailSize5, state)
                Case ButtonFeature.ThumbnailSize6:
                     TransitionMenuItem(form.mnuThumbnailSize6, state)
                Case ButtonFeature.TextAlign:
                     ' TextAlign drives mnuAlignment alone. The Left, Center and Right items have
                     ' their own features and are not moved by it.
                     TransitionMenuItem(form.mnuAlignment, state)
                Case ButtonFeature.TextAlignLeft:
                     TransitionMenuItem(form.mnuAlignmentLeft, state)
                Case ButtonFeature.TextAlignCenter:
                     TransitionMenuItem(form.mnuAlignmentCenter, state)
                Case ButtonFeature.TextAlignRight:
                     TransitionMenuItem(form.mnuAlignmentRight, state)
                Case ButtonFeature.TextNote:
                     ' TextNote, StickyNote and VoiceNote each pair a menu item with a toolbar
                     ' number (22, 21 and 24). Their context-menu items are moved only by the
                     ' separate RMB features further down.
                     TransitionMenuItem(form.mnuTransNote, state)
                     TransitionToolbarButton(22, state)
                Case ButtonFeature.StickyNote:
                     TransitionMenuItem(form.mnuStickyNote, state)
                     TransitionToolbarButton(21, state)
                Case ButtonFeature.VoiceNote:
                     TransitionMenuItem(form.mnuAddSound, state)
                     TransitionToolbarButton(24, state)
                Case ButtonFeature.LineSpacing:
                     ' LineSpacing moves only mnuLineSpacing; the single, double and triple items
                     ' each need their own feature.
                     TransitionMenuItem(form.mnuLineSpacing, state)
                Case ButtonFeature.SingleSpacing:
                     TransitionMenuItem(form.mnuLineSpacingSingle, state)
                Case ButtonFeature.DoubleSpacing:
                     TransitionMenuItem(form.mnuLineSpacingDouble, state)
                Case ButtonFeature.TripleSpacing:
                     TransitionMenuItem(form.mnuLineSpacingTriple, state)
                Case ButtonFeature.Bold:
                     ' Text-style features have only toolbar buttons, with no menu item bound
                     ' here.
                     TransitionToolbarButton(101, state)
                Case ButtonFeature.Italic:
                     TransitionToolbarButton(102, state)
                Case ButtonFeature.Underline:
                     TransitionToolbarButton(103, state)
                Case ButtonFeature.ScanRepeatedly:
                     ' ScanRepeatedly drives mnuBatchMode; the feature and item names differ.
                     TransitionMenuItem(form.mnuBatchMode, state)
                Case ButtonFeature.ImageSelector:
                     TransitionMenuItem(form.mnuImageSelector, state)
                ' Features ending in RMB drive context-menu items only. They are separate from
                ' their main-menu features, so a context-menu entry can be in a different state
                ' from the main-menu entry for the same action. These items are referenced without
                ' going through form.
                Case ButtonFeature.ImageSelectorRMB:
                     TransitionMenuItem(mnuImageSelectorPopup, state)
                Case ButtonFeature.RotateView:
                     ' RotateView moves only mnuRotate; the left and right items have their own
                     ' features, and InvertView drives mnuRotate180.
                     TransitionMenuItem(form.mnuRotate, state)
                Case ButtonFeature.RotateViewLeft:
                     TransitionMenuItem(form.mnuRotateLeft, state)
                Case ButtonFeature.RotateViewRight:
                     TransitionMenuItem(form.mnuRotateRight, state)
                Case ButtonFeature.InvertView:
                     TransitionMenuItem(form.mnuRotate180, state)
                ' Save and SaveToComputer share mnuSave and the same toolbar button. A transition
                ' of either feature changes what the other shows, and whichever is applied last
                ' decides the final state.
                Case ButtonFeature.Save, ButtonFeature.SaveToComputer:
                     TransitionMenuItem(form.mnuSave, state)
                     TransitionToolbarButton(3, state)
                Case ButtonFeature.SaveAs:
                     ' SaveAs and SavePageRange have no toolbar number, unlike Save, so only their
                     ' menu items change.
                     TransitionMenuItem(form.mnuSaveAs, state)
                Case ButtonFeature.SavePageRange:
                     TransitionMenuItem(form.mnuSavePartial, state)
                Case ButtonFeature.SendTo:
                     ' SendTo moves only mnuSendTo; the two mail-recipient items below are
                     ' separate features.
                     TransitionMenuItem(form.mnuSendTo, state)
                Case ButtonFeature.SendToMailRecipientAsText:
                     TransitionMenuItem(form.mnuMailRecipText, state)
                Case ButtonFeature.SendToMailRecipientAsAttachment:
                     TransitionMenuItem(form.mnuMailRecipAttach, state)
                Case ButtonFeature.WordSpacing:
                     ' WordSpacing, IncreaseWordSpacing and DecreaseWordSpacing each move one item
                     ' and do not affect one another.
                     TransitionMenuItem(form.mnuWordSpacing, state)
                Case ButtonFeature.IncreaseWordSpacing:
                     TransitionMenuItem(form.mnuIncreaseWordSpacing, state)
                Case ButtonFeature.DecreaseWordSpacing:
                     TransitionMenuItem(form.mnuDecreaseWordSpacing, state)
                Case ButtonFeature.Undo:
                     TransitionMenuItem(form.mnuUndo, state)
                Case ButtonFeature.InsertPageBreak:
                     TransitionMenuItem(form.mnuPageBreak, state)
                Case ButtonFeature.FieldText:
                     TransitionMenuItem(form.mnuFieldText, state)
                Case ButtonFeature.ReplaceText:
                     TransitionMenuItem(form.mnuReplace, state)
                Case ButtonFeature.CorrectRecognition:
                     ' CorrectRecognition drives mnuCorrectOCR.
                     TransitionMenuItem(form.mnuCorrectOCR, state)
                Case ButtonFeature.ChangeUnderlyingWord:
                     ' ChangeUnderlyingWord moves the main-menu item only; mnuRMBEditReplaceWord
                     ' in the next Case needs ChangeUnderlyingWordRMB.
                     TransitionMenuItem(form.mnuEditReplaceWord, state)
                Case ButtonFeature.ChangeUnderlyingWordRMB:
                     TransitionMenuItem(mnuRMBEditReplaceWord, state)
                Case ButtonFeature.EditUnderlyingText:
                     ' EditUnderlyingText pairs the menu item with toolbar 36. The context-menu
                     ' copy is moved only by EditUnderlyingTextRMB.
                     TransitionMenuItem(form.mnuEditUnderlyingText, state)
                     TransitionToolbarButton(36, state)
                Case ButtonFeature.EditUnderlyingTextRMB:
                     TransitionMenuItem(mnuEditUnderlyingTextPopup, state)
                Case ButtonFeature.TrainWordPredictionRMB:
                     TransitionMenuItem(mnuRMBWPTrain, state)
                Case ButtonFeature.InsertPicture:
                     TransitionMenuItem(form.mnuInsertPic, state)
                Case ButtonFeature.PictureProperties:
                     TransitionMenuItem(form.mnuPictureProps, state)
                Case ButtonFeature.RescanPage:
                     ' RescanPage drives mnuScanReplacePage and PreviewScan drives mnuPreviewCam;
                     ' the item names differ from the feature names.
                     TransitionMenuItem(form.mnuScanReplacePage, state)
                Case ButtonFeature.PreviewScan:
                     TransitionMenuItem(form.mnuPreviewCam, state)
                Case ButtonFeature.RerecognizePage:
                     TransitionMenuItem(form.mnuReRecognize, state)
                Case ButtonFeature.ZoneEdit:
                     ' ZoneEdit moves the menu item and toolbar 37; ZoneEditRMB moves the
                     ' context-menu copy alone.
                     TransitionMenuItem(form.mnuZoneEditor, state)
                     TransitionToolbarButton(37, state)
                Case ButtonFeature.ZoneEditRMB:
                     TransitionMenuItem(mnuZoneEditorPopup, state)
                Case ButtonFeature.InsertScannedPage:
                     TransitionMenuItem(form.mnuScanInsertScan, state)
                Case ButtonFeature.HeaderFooterEditor:
                     TransitionMenuItem(form.mnuHFEditor, state)
                     TransitionToolbarButton(47, state)
                Case ButtonFeature.HeaderFooterEditorRMB:
                     TransitionMenuItem(mnuHFEditorPopup, state)
                Case ButtonFeature.DeletePage:
                     ' DeletePage drives mnuEditDeletePage; InsertImage below drives
                     ' mnuInsertTiff.
                     TransitionMenuItem(form.mnuEditDeletePage, state)
                Case ButtonFeature.InsertImage:
                     TransitionMenuItem(form.mnuInsertTiff, state)
                Case ButtonFeature.FindText:
                     TransitionMenuItem(form.mnuSearch, state)
                Case ButtonFeature.FindObject:
                     TransitionMenuItem(form.mnuSearchObject, state)
                Case ButtonFeature.RememberPageView:
                     ' RememberPageView drives mnuSavePageSettings, and ForgetPageView drives its
                     ' own item.
                     TransitionMenuItem(form.mnuSavePageSettings, state)
                Case ButtonFeature.ForgetPageView:
                     TransitionMenuItem(form.mnuForgetPageView, state)
                Case ButtonFeature.MoveExistingPage:
                     ' MoveExistingPage drives mnuInsertExistingPage.
                     TransitionMenuItem(form.mnuInsertExistingPage, state)
                Case ButtonFeature.SpellCheck:
                     ' SpellCheck and WordPrediction each move a menu item and a toolbar number
                     ' (29 and 30); RankedSpelling has a menu item only.
                     TransitionMenuItem(form.mnuSpellCheck, state)
                     TransitionToolbarButton(29, state)
                Case ButtonFeature.SpellCheckRMB:
                     TransitionMenuItem(mnuSpellCheckPopup, state)
                Case ButtonFeature.RankedSpelling:
                     TransitionMenuItem(form.mnuRankedSpelling, state)
                Case ButtonFeature.WordPrediction:
                     TransitionMenuItem(form.mnuWordPrediction, state)
                     TransitionToolbarButton(30, state)
                Case ButtonFeature.ThumbnailView:
                     ' ThumbnailView uses toolbar 28, while PageThumbnail further down uses 27;
                     ' the two features are separate.
                     TransitionMenuItem(form.mnuThumbnailView, state)
                     TransitionToolbarButton(28, state)
                ' New Draft has entries in both the File and Writing menus plus a toolbar button.
                ' All three move together.
                Case ButtonFeature.NewDraft:
                     TransitionMenuItem(form.mnuFileNewDraft, state)
                     TransitionMenuItem(form.mnuWritingNewDraft, state)
                     TransitionToolbarButton(1, state)
                ' Both tip-of-the-day menu items follow this one feature.
                Case ButtonFeature.TipOfTheDay:
                     TransitionMenuItem(form.mnuTipOfTheDay, state)
                     TransitionMenuItem(form.mnuTipOfTheDayPrev, state)
                ' Open and OpenFromComputer share mnuOpen and the same toolbar button. A
                ' transition of either changes both, and the last one applied wins.
                Case ButtonFeature.Open, ButtonFeature.OpenFromComputer
                     TransitionMenuItem(form.mnuOpen, state)
                     TransitionToolbarButton(2, state)
                Case ButtonFeature.OpenFromLibrary
                     ' OpenFromLibrary has its own item and does not share mnuOpen or toolbar 2
                     ' with Open and OpenFromComputer.
                     TransitionMenuItem(form.mnuOpenFromLibrary, state)
                Case ButtonFeature.OpenColumnNotes
                     TransitionMenuItem(form.mnuOpenColumnNotes, state)
                     TransitionToolbarButton(48, state)
                Case ButtonFeature.SaveToLibrary
                     ' SaveToLibrary is separate from Save and SaveToComputer and does not touch
                     ' mnuSave or toolbar 3.
                     TransitionMenuItem(form.mnuSaveToLibrary, state)
                Case ButtonFeature.ImportFile
                     TransitionMenuItem(form.mnuImportFile, state)
                Case ButtonFeature.ExportFile
                     TransitionMenuItem(form.mnuExportFile, state)
                Case ButtonFeature.ExtractAnnotations
                     TransitionMenuItem(form.mnuExtractAnnotations, state)
                     TransitionToolbarButton(46, state)
                Case ButtonFeature.BrainstormView
                     TransitionMenuItem(form.mnuBrainstorm, state)
                     ' The view buttons are tool-strip buttons and come in pairs, such as
                     ' tsbBrainStorm and tsbBrainstorm2. Both copies are transitioned with the
                     ' menu item so the three entries agree.
                     TransitionToolStripButton(form.tsbBrainStorm, state)
                     TransitionToolStripButton(form.tsbBrainstorm2, state)
                Case ButtonFeature.OutlineView
                     ' OutlineView, DraftView, SplitScreenView and ReviewView follow the
                     ' BrainstormView pattern: one menu item and both tool-strip copies.
                     ' ReviewView's menu item is mnuProofreader.
                     TransitionMenuItem(form.mnuOutliner, state)
                     TransitionToolStripButton(form.tsbOutline, state)
                     TransitionToolStripButton(form.tsbOutline2, state)
                Case ButtonFeature.DraftView
                     TransitionMenuItem(form.mnuDrafter, state)
                     TransitionToolStripButton(form.tsbDraft, state)
                     TransitionToolStripButton(form.tsbDraft2, state)
                Case ButtonFeature.SplitScreenView
                     TransitionMenuItem(form.mnuSplitScreen, state)
                     TransitionToolStripButton(form.tsbSplit, state)
                     TransitionToolStripButton(form.tsbSplit2, state)
                Case ButtonFeature.ReviewView
                     TransitionMenuItem(form.mnuProofreader, state)
                     TransitionToolStripButton(form.tsbReview, state)
                     TransitionToolStripButton(form.tsbReview2, state)
                Case ButtonFeature.ReadModeContinuous
                     ' The three read modes and seven read units each drive one menu item. The
                     ' read-mode and read-unit combos, comboReadMode2 and comboReadBy2, are not
                     ' changed here; they go through the ComboFeature overload.
                     TransitionMenuItem(form.mnuReadContinuous, state)
                Case ButtonFeature.ReadModeSelfPaced
                     TransitionMenuItem(form.mnuReadSelfPaced, state)
                Case ButtonFeature.ReadModeWordByWord
                     TransitionMenuItem(form.mnuReadWordbyWord, state)
                Case ButtonFeature.ReadUnitWord
                     TransitionMenuItem(form.mnuReadByWord, state)
                Case ButtonFeature.ReadUnitPhrase
                     TransitionMenuItem(form.mnuReadByPhrase, state)
                Case ButtonFeature.ReadUnitLine
                     TransitionMenuItem(form.mnuReadByLine, state)
                Case ButtonFeature.ReadUnitSentence
                     TransitionMenuItem(form.mnuReadBySentence, state)
                Case ButtonFeature.ReadUnitParagraph
                     TransitionMenuItem(form.mnuReadByParagraph, state)
                Case ButtonFeature.ReadUnitHeading
                     TransitionMenuItem(form.mnuReadByHeading, state)
                Case ButtonFeature.ReadUnitHighlight
                     TransitionMenuItem(form.mnuReadByHighlight, state)
                Case ButtonFeature.MagnifySpokenWord
                     ' MagnifySpokenWord, FloatingWordLists and NoteSnippets each pair a menu item
                     ' with a toolbar number (32, 51 and 49).
                     TransitionMenuItem(form.mnuViewMagnifySpokenWord, state)
                     TransitionToolbarButton(32, state)
                Case ButtonFeature.FloatingWordLists
                     TransitionMenuItem(form.mnuFloatingWordlist, state)
                     TransitionToolbarButton(51, state)
                Case ButtonFeature.NoteSnippets
                     TransitionMenuItem(form.mnuNoteSnippet, state)
                     TransitionToolbarButton(49, state)
                Case ButtonFeature.ReadBack
                     ' ReadBack and ReadForward each have a menu item and toolbar number (6 and
                     ' 8); ReadBackward is a separate value found in the no-op list near the end.
                     TransitionMenuItem(form.mnuReadBack, state)
                     TransitionToolbarButton(6, state)
                Case ButtonFeature.ReadForward
                     TransitionMenuItem(form.mnuReadForward, state)
                     TransitionToolbarButton(8, state)
                Case ButtonFeature.ColumnNotes
                     ' ColumnNotes drives mnuNoteTaker; the other column-notes features each drive
                     ' their own item.
                     TransitionMenuItem(form.mnuNoteTaker, state)
                Case ButtonFeature.NewColumnNotesFile
                     TransitionMenuItem(form.mnuNewColumnNotesFile, state)
                Case ButtonFeature.NewColumnNotes
                     TransitionMenuItem(form.mnuNewColumnNotes, state)
                Case ButtonFeature.SaveColumnNotes
                     TransitionMenuItem(form.mnuColumnNotesSave, state)
                Case ButtonFeature.SaveColumnNotesAs
                     TransitionMenuItem(form.mnuColumnNotesSaveAs, state)
                ' The empty body makes a transition for this feature a no-op instead of a
                ' NotImplementedException from Case Else.
                Case ButtonFeature.SaveColumnNoteToUL
                ' SaveColumnNoteToGoogleDrive also has an empty body, so it is accepted and
                ' ignored.
                Case ButtonFeature.SaveColumnNoteToGoogleDrive
                Case ButtonFeature.CloseColumnNotes
                     TransitionMenuItem(form.mnuCloseColumnNotes, state)
                Case ButtonFeature.JoinColumnNotes
                     TransitionMenuItem(form.mnuJoinColumnNotes, state)
                Case ButtonFeature.ExtractHighlightsToColumnNotes
                     ' ExtractHighlightsToColumnNotes pairs its menu item with toolbar 50;
                     ' ExtractColumnNotesToOutline and ExtractHighlightsToVocabularyStudyGuide
                     ' have menu items only.
                     TransitionMenuItem(form.mnuExtractToColumnNote, state)
                     TransitionToolbarButton(50, state)
                Case ButtonFeature.ExtractColumnNotesToOutline
                     TransitionMenuItem(form.mnuExtractColNoteToOutline, state)
                Case ButtonFeature.ExtractHighlightsToVocabularyStudyGuide
                     TransitionMenuItem(form.mnuExtractHLToVocab, state)
                Case ButtonFeature.ExtractText
                     TransitionMenuItem(form.mnuExtractText, state)
                     TransitionToolbarButton(45, state)
                Case ButtonFeature.JoinFiles
                     TransitionMenuItem(form.mnuFileJoin, state)
                Case ButtonFeature.HowToVideos
                     ' HowToVideos drives mnuHelpTutorial.
                     TransitionMenuItem(form.mnuHelpTutorial, state)
                Case ButtonFeature.Find
                     ' Find drives mnuFind, which is separate from FindText (mnuSearch) and
                     ' FindObject (mnuSearchObject).
                     TransitionMenuItem(form.mnuFind, state)
                Case ButtonFeature.Options
                     TransitionMenuItem(form.mnuOptions, state)
                     TransitionToolbarButton(31, state)
                Case ButtonFeature.ConfigureLibrary
                     TransitionMenuItem(form.mnuConfigureLibrary, state)
                Case ButtonFeature.ScannedPageSize
                     ' ScannedPageSize drives mnuSetScanArea and ProductRegistration below drives
                     ' mnuProductActivation.
                     TransitionMenuItem(form.mnuSetScanArea, state)
                Case ButtonFeature.ScanOptimization
                     TransitionMenuItem(form.mnuScanOptimization, state)
                Case ButtonFeature.SelectScanner
                     TransitionMenuItem(form.mnuSelectScanner, state)
                Case ButtonFeature.ProductRegistration
                     TransitionMenuItem(form.mnuProductActivation, state)
                Case ButtonFeature.NewImageFile
                     TransitionMenuItem(form.mnuNewImageFile, state)
                Case ButtonFeature.Close
                     TransitionMenuItem(form.mnuClose, state)
                Case ButtonFeature.Print
                     ' Print pairs mnuPrint with toolbar 4; CreateAudioFile below drives
                     ' mnuCreateMP3.
                     TransitionMenuItem(form.mnuPrint, state)
                     TransitionToolbarButton(4, state)
                Case ButtonFeature.CreateAudioFile
                     TransitionMenuItem(form.mnuCreateMP3, state)
                Case ButtonFeature.SelectAll
                     TransitionMenuItem(form.mnuSelectAll, state)
                Case ButtonFeature.FitToTextWidth
                     ' The five fit features each move one menu item and no toolbar button or
                     ' spinner.
                     TransitionMenuItem(form.mnuViewFitToTextWidth, state)
                Case ButtonFeature.FitToTextHeight
                     TransitionMenuItem(form.mnuViewFitToTextHeight, state)
                Case ButtonFeature.FitToWidth
                     TransitionMenuItem(form.mnuViewFitToWidth, state)
                Case ButtonFeature.FitToHeight
                     TransitionMenuItem(form.mnuViewFitToHeight, state)
                Case ButtonFeature.FitToPage
                     TransitionMenuItem(form.mnuFormatFitToPage, state)
                Case ButtonFeature.ZoomIn
                     TransitionMenuItem(form.mnuZoomIn, state)
                     ' Both zoom-in spinner copies follow mnuZoomIn.
                     TransitionControl(form.spnZoomIn, state)
                     TransitionControl(form.spnZoomIn2, state)
                Case ButtonFeature.ZoomOut
                     TransitionMenuItem(form.mnuZoomOut, state)
                     ' Both zoom-out spinner copies follow mnuZoomOut.
                     TransitionControl(form.spnZoomOut, state)
                     TransitionControl(form.spnZoomOut2, state)
                Case ButtonFeature.Zoom100
                     ' Zoom100 and ZoomMyZoom move only main-menu items; the fixed zoom entries on
                     ' the context menu have their own RMB features.
                     TransitionMenuItem(form.mnuZoom100, state)
                Case ButtonFeature.ZoomMyZoom
                     TransitionMenuItem(form.mnuZoomToMyZoom, state)
                Case ButtonFeature.FileProperties
                     TransitionMenuItem(form.mnuFileProps, state)
                Case ButtonFeature.ShowNotes
                     ' Each annotation kind shown or hidden has its own feature and item;
                     ' ShowCrossOut has none in this window.
                     TransitionMenuItem(form.mnuShowAnnotationsNotes, state)
                Case ButtonFeature.ShowVoiceNotes
                     TransitionMenuItem(form.mnuShowAnnotationsSounds, state)
                Case ButtonFeature.ShowHighlights
                     TransitionMenuItem(form.mnuShowAnnotationsHighlighting, state)
                Case ButtonFeature.ShowCircles
                     TransitionMenuItem(form.mnuShowAnnotationsCircles, state)
                ' The empty body makes a transition for this feature a no-op instead of a
                ' NotImplementedException from Case Else.
                Case ButtonFeature.ShowCrossOut
                Case ButtonFeature.ShowBookmarks
                     TransitionMenuItem(form.mnuShowAnnotationsBookmarks, state)
                Case ButtonFeature.GetDefinition
                     ' GetDefinition, GetPicture, GetSynonyms and GetSyllables each move a menu
                     ' item and toolbar number (10, 39, 11 and 12). Each has a separate RMB
                     ' feature for its context-menu copy.
                     TransitionMenuItem(form.mnuGetDefinition, state)
                     TransitionToolbarButton(10, state)
                Case ButtonFeature.GetDefinitionRMB
                     TransitionMenuItem(mnuGetDefinitionPopUp, state)
                Case ButtonFeature.GetPicture
                     TransitionMenuItem(form.mnuGetWordPicture, state)
                     TransitionToolbarButton(39, state)
                Case ButtonFeature.GetPictureRMB
                     TransitionMenuItem(mnuGetWordPicturePopup, state)
                Case ButtonFeature.GetSynonyms
                     TransitionMenuItem(form.mnuGetSynonyms, state)
                     TransitionToolbarButton(11, state)
                Case ButtonFeature.GetSynonymsRMB
                     TransitionMenuItem(mnuGetSynonymsPopup, state)
                Case ButtonFeature.GetSyllables
                     TransitionMenuItem(form.mnuGetSyllables, state)
                     TransitionToolbarButton(12, state)
                Case ButtonFeature.GetSyllablesRMB
                     TransitionMenuItem(mnuGetSyllablesPopup, state)
                ' The context-menu item for starting reading is mnuReadPausePopup. Pausing has its
                ' own item, mnuPauseReadingPopup, under PauseReadingRMB.
                Case ButtonFeature.StartReadingRMB
                     TransitionMenuItem(mnuReadPausePopup, state)
                Case ButtonFeature.PauseReadingRMB
                     TransitionMenuItem(mnuPauseReadingPopup, state)
                Case ButtonFeature.NextPage
                     ' Both page-up spinner copies are switched along with mnuNextPage.
                     TransitionControl(form.spnPageUp, state)
                     TransitionControl(form.spnPageUp2, state)
                     TransitionMenuItem(form.mnuNextPage, state)
                Case ButtonFeature.PreviousPage
                     ' Both page-down spinner copies are switched along with mnuPreviousPage.
                     TransitionControl(form.spnPageDown, state)
                     TransitionControl(form.spnPageDown2, state)
                     TransitionMenuItem(form.mnuPreviousPage, state)
                Case ButtonFeature.ZoomRMB
                     ' ZoomRMB moves the context-menu zoom entry alone, and each of the nine fixed
                     ' zoom levels below is its own feature with one item.
                     TransitionMenuItem(mnuRightButtonZoom, state)
                Case ButtonFeature.ZoomIn10RMB
                     TransitionMenuItem(mnuRightButtonZoomIn10, state)
                Case ButtonFeature.ZoomOut10RMB
                     TransitionMenuItem(mnuRightButtonZoomOut10, state)
                Case ButtonFeature.ZoomToMyZoomRMB
                     TransitionMenuItem(mnuRightButtonZoomMyZoom, state)
                Case ButtonFeature.Zoom75RMB
                     TransitionMenuItem(mnuRightButtonZoom75, state)
                Case ButtonFeature.Zoom100RMB
                     TransitionMenuItem(mnuRightButtonZoom100, state)
                Case ButtonFeature.Zoom200RMB
                     TransitionMenuItem(mnuRightButtonZoom200, state)
                Case ButtonFeature.Zoom300RMB
                     TransitionMenuItem(mnuRightButtonZoom300, state)
                Case ButtonFeature.Zoom400RMB
                     TransitionMenuItem(mnuRightButtonZoom400, state)
                Case ButtonFeature.Zoom500RMB
                     TransitionMenuItem(mnuRightButtonZoom500, state)
                Case ButtonFeature.DeleteNoteRMB
                     TransitionMenuItem(mnuAnnPopupDelete, state)
                Case ButtonFeature.SpellWord
                     ' SpellWord pairs mnuSpellWords with toolbar 13; SpellWordRMB moves the
                     ' context-menu copy.
                     TransitionMenuItem(form.mnuSpellWords, state)
                     TransitionToolbarButton(13, state)
                Case ButtonFeature.SpellWordRMB
                     TransitionMenuItem(mnuSpellWordsPopup, state)
                Case ButtonFeature.Footnote
                     ' Footnote drives mnuNote with toolbar 20. BubbleNote drives mnuTeacherNote
                     ' with 40, and EditBubbleNote drives mnuEditTeacherNote with 1006.
                     TransitionMenuItem(form.mnuNote, state)
                     TransitionToolbarButton(20, state)
                Case ButtonFeature.BubbleNote
                     TransitionMenuItem(form.mnuTeacherNote, state)
                     TransitionToolbarButton(40, state)
                Case ButtonFeature.EditBubbleNote
                     TransitionMenuItem(form.mnuEditTeacherNote, state)
                     TransitionToolbarButton(1006, state)
                Case ButtonFeature.BubbleNoteRMB
                     TransitionMenuItem(mnuRMBBubbleNote, state)
                Case ButtonFeature.FillInTheBlanks
                     ' FillInTheBlanks drives mnuMarkupTest with toolbar 34.
                     TransitionMenuItem(form.mnuMarkupTest, state)
                     TransitionToolbarButton(34, state)
                Case ButtonFeature.CloseFootnote
                     ' CloseFootnote drives mnuRemoveNote with 23 and DeleteNote drives
                     ' mnuDeleteNote with 25; their context-menu copies are moved by the RMB
                     ' features that follow.
                     TransitionMenuItem(form.mnuRemoveNote, state)
                     TransitionToolbarButton(23, state)
                Case ButtonFeature.DeleteNote
                     TransitionMenuItem(form.mnuDeleteNote, state)
                     TransitionToolbarButton(25, state)
                Case ButtonFeature.FootnoteRMB
                     ' The note RMB features map to context items whose names differ: TextNoteRMB
                     ' moves mnuRMBStickyText and VoiceNoteRMB moves mnuRMBSound.
                     TransitionMenuItem(mnuRMBNote, state)
                Case ButtonFeature.StickyNoteRMB
                     TransitionMenuItem(mnuRMBStickyNote, state)
                Case ButtonFeature.TextNoteRMB
                     TransitionMenuItem(mnuRMBStickyText, state)
                Case ButtonFeature.VoiceNoteRMB
                     TransitionMenuItem(mnuRMBSound, state)
                Case ButtonFeature.CloseFootnoteRMB
                     TransitionMenuItem(mnuRMBNoteClose, state)
                ' This is separate from DeleteNoteRMB, which drives mnuAnnPopupDelete. The two
                ' features move different context-menu items.
                Case ButtonFeature.DeleteNoteRMB2
                     TransitionMenuItem(mnuRMBNoteDelete, state)
                Case ButtonFeature.OpenWithEditor
                     TransitionMenuItem(form.mnuOpenWithEditor, state)
                Case ButtonFeature.Pronunciations
                     ' Pronunciations drives mnuEditPronounce.
                     TransitionMenuItem(form.mnuEditPronounce, state)
                Case ButtonFeature.Bookmarks
                     ' Bookmarks pairs mnuBookmarks with toolbar 26; BookmarksRMB moves
                     ' mnuRMBBookMarks.
                     TransitionMenuItem(form.mnuBookmarks, state)
                     TransitionToolbarButton(26, state)
                Case ButtonFeature.BookmarksRMB
                     TransitionMenuItem(mnuRMBBookMarks, state)
                Case ButtonFeature.AddEditHyperlink
                     ' AddEditHyperlink pairs its item with toolbar 52. Hyperlink and
                     ' HyperLinkInsert are different values, which fall in the no-op list near the
                     ' end.
                     TransitionMenuItem(form.mnuAddEditHyperlink, state)
                     TransitionToolbarButton(52, state)
                ' New Brainstorm has entries in both the File and Writing menus. Both are switched
                ' by this one feature.
                Case ButtonFeature.NewBrainstorm
                     TransitionMenuItem(form.mnuFileNewBrainstorm, state)
                     TransitionMenuItem(form.mnuWritingNewBrainstorm, state)
                Case ButtonFeature.NewOutline
                     ' NewOutline moves its File and Writing menu items together, as NewBrainstorm
                     ' does.
                     TransitionMenuItem(form.mnuFileNewOutline, state)
                     TransitionMenuItem(form.mnuWritingNewOutline, state)
                ' Starting a new piece of writing has only the two tool-strip buttons here. No
                ' menu item is bound to this feature.
                Case ButtonFeature.StartWriting
                     TransitionToolStripButton(form.tsbWritingNew, state)
                     TransitionToolStripButton(form.tsbWritingNew2, state)
                ' Copy, cut and paste switch their main-menu and context-menu items in one case.
                ' Unlike most actions, they have no separate RMB feature.
                Case ButtonFeature.EditCopy
                     TransitionMenuItem(form.mnuCopy, state)
                     TransitionMenuItem(mnuCopyPopup, state)
                Case ButtonFeature.EditCut
                     TransitionMenuItem(form.mnuCut, state)
                     TransitionMenuItem(mnuCutPopup, state)
                Case ButtonFeature.EditPaste
                     TransitionMenuItem(form.mnuPaste, state)
                     TransitionMenuItem(mnuPastePopup, state)
                Case ButtonFeature.ScanDoubleSided
                     ' ScanDoubleSided drives mnuDuplex; SetPageNumber below drives mnuSetNumber.
                     TransitionMenuItem(form.mnuDuplex, state)
                Case ButtonFeature.GoToPage
                     TransitionMenuItem(form.mnuGoToPage, state)
                Case ButtonFeature.SetPageNumber
                     TransitionMenuItem(form.mnuSetNumber, state)
                Case ButtonFeature.PageThumbnail
                     TransitionMenuItem(form.mnuPageThumbnail, state)
                     TransitionToolbarButton(27, state)
                Case ButtonFeature.ImageFill
                     ' ImageFill moves only the parent item; the black, white, pick and colour
                     ' items have their own features below.
                     TransitionMenuItem(form.mnuImageFill, state)
                ' One feature covers the black, white and pick fill items together.
                Case ButtonFeature.ImageFillBlackAndWhite
                     TransitionMenuItem(form.mnuImageFillBlack, state)
                     TransitionMenuItem(form.mnuImageFillWhite, state)
                     TransitionMenuItem(form.mnuImageFillPick, state)
                ' All main-menu color fill items move as a single group. The context menu instead
                ' has one feature per color in the ImageFill RMB cases below, so those can differ
                ' item by item.
                Case ButtonFeature.ImageFillColor
                     TransitionMenuItem(form.mnuImageFillDarkBlue, state)
                     TransitionMenuItem(form.mnuImageFillDarkGreen, state)
                     TransitionMenuItem(form.mnuImageFillDarkCyan, state)
                     TransitionMenuItem(form.mnuImageFillDarkRed, state)
                     TransitionMenuItem(form.mnuImageFillDarkMagenta, state)
                     TransitionMenuItem(form.mnuImageFillDarkYellow, state)
                     TransitionMenuItem(form.mnuImageFillGray, state)
                     TransitionMenuItem(form.mnuImageFillDarkGray, state)
                     TransitionMenuItem(form.mnuImageFillBlue, state)
                     TransitionMenuItem(form.mnuImageFillGreen, state)
                     TransitionMenuItem(form.mnuImageFillCyan, state)
                     TransitionMenuItem(form.mnuImageFillRed, state)
                     TransitionMenuItem(form.mnuImageFillMagenta, state)
                     TransitionMenuItem(form.mnuImageFillYellow, state)
                Case ButtonFeature.ImageFillRMB
                     ' ImageFillRMB moves the context-menu parent alone. On the context menu,
                     ' black, white and the picker are three features, unlike the single
                     ' ImageFillBlackAndWhite in the main menu.
                     TransitionMenuItem(mnuImageFillPopup, state)
                Case ButtonFeature.ImageFillBlackRMB
                     TransitionMenuItem(mnuImageFillBlackPopup, state)
                Case ButtonFeature.ImageFillWhiteRMB
                     TransitionMenuItem(mnuImageFillWhitePopup, state)
                Case ButtonFeature.ImageFillColorPickerRMB
                     TransitionMenuItem(mnuImageFillPickPopup, state)
                Case ButtonFeature.ImageFillDarkBlueRMB
                     TransitionMenuItem(mnuImageFillDarkBluePopup, state)
                Case ButtonFeature.ImageFillDarkGreenRMB
                     TransitionMenuItem(mnuImageFillDarkGreenPopup, state)
                ' Some feature names and menu item names use different color words. Teal pairs
                ' with DarkCyan, DarkPurple with DarkMagenta, LightBlue with Cyan and Pink with
                ' Magenta. Search by the menu item name when tracing one of these.
                Case ButtonFeature.ImageFillTealRMB
                     TransitionMenuItem(mnuImageFillDarkCyanPopup, state)
                Case ButtonFeature.ImageFillDarkRedRMB
                     TransitionMenuItem(mnuImageFillDarkRedPopup, state)
                Case ButtonFeature.ImageFillDarkPurpleRMB
                     TransitionMenuItem(mnuImageFillDarkMagentaPopup, state)
                Case ButtonFeature.ImageFillDarkYellowRMB
                     TransitionMenuItem(mnuImageFillDarkYellowPopup, state)
                Case ButtonFeature.ImageFillGrayRMB
                     TransitionMenuItem(mnuImageFillGrayPopup, state)
                Case ButtonFeature.ImageFillDarkGrayRMB
                     TransitionMenuItem(mnuImageFillDarkGrayPopup, state)
                Case ButtonFeature.ImageFillBlueRMB
                     TransitionMenuItem(mnuImageFillBluePopup, state)
                Case ButtonFeature.ImageFillGreenRMB
                     TransitionMenuItem(mnuImageFillGreenPopup, state)
                Case ButtonFeature.ImageFillLightBlueRMB
                     TransitionMenuItem(mnuImageFillCyanPopup, state)
                Case ButtonFeature.ImageFillRedRMB
                     TransitionMenuItem(mnuImageFillRedPopup, state)
                Case ButtonFeature.ImageFillPinkRMB
                     TransitionMenuItem(mnuImageFillMagentaPopup, state)
                Case ButtonFeature.ImageFillYellowRMB
                     TransitionMenuItem(mnuImageFillYellowPopup, state)
                Case ButtonFeature.Scan
                     ' Scan drives mnuScan only and is separate from StartScan and StartColorScan.
                     TransitionMenuItem(form.mnuScan, state)
                Case ButtonFeature.SuspendRecognition
                     ' The cancel and resume control is a split button. It goes through
                     ' TransitionToolSplitButton rather than the tool-strip or toolbar helper.
                     TransitionToolSplitButton(form.tsbCancelResume, state)
                Case ButtonFeature.OpenFromGoogleDrive
                     ' OpenFromGoogleDrive and LogoutOfGoogleDrive each move one item;
                     ' CopyToGoogleDrive between them is accepted and ignored.
                     TransitionMenuItem(form.mnuOpenFromGoogleDrive, state)
                ' The empty body makes a transition for this feature a no-op instead of a
                ' NotImplementedException from Case Else.
                Case ButtonFeature.CopyToGoogleDrive
                Case ButtonFeature.LogoutOfGoogleDrive
                     TransitionMenuItem(form.mnuLogoutOfGoogleDrive, state)
                Case ButtonFeature.NoteOptions
                     ' NoteOptions drives mnuStickyOptions.
                     TransitionMenuItem(form.mnuStickyOptions, state)
                Case ButtonFeature.MyAccount
                     ' MyAccount moves toolbar 56 first and then its menu item; both get the same
                     ' state.
                     TransitionToolbarButton(56, state)
                     TransitionMenuItem(form.mnuMyAccount, state)
                Case ButtonFeature.TagLanguage
                     TransitionMenuItem(form.mnuLanguageTagging, state)
                Case ButtonFeature.OpenWith
                     ' OpenWith moves only the parent item; the PDF2KES and TagKES entries each
                     ' need their own feature.
                     TransitionMenuItem(form.mnuOpenWith, state)
                Case ButtonFeature.OpenWithPDF2KES
                     TransitionMenuItem(form.mnuOpenWithPDF2KES, state)
                Case ButtonFeature.OpenWithTagKES
                     TransitionMenuItem(form.mnuOpenWithTagKES, state)
                Case ButtonFeature.SwitchUILanguage
                     TransitionMenuItem(form.mnuSwitchUILanguage, state)
                Case ButtonFeature.ExternalSupport
                     TransitionMenuItem(form.mnuExternalSupport, state)
                     ' Only Shown and Hidden change the separator's visibility. Any other
                     ' transition updates mnuExternalSupport alone and leaves the separator as it
                     ' was.
                     If state = FeatureTransition.Shown Then StateModule.ShowTool(form.mnuHelpAboutSeperator2, True)
                     ' The separator goes through StateModule.ShowTool with a visibility flag
                     ' rather than TransitionMenuItem, so Shown and Hidden are the only states
                     ' that can reach it.
                     If state = FeatureTransition.Hidden Then StateModule.ShowTool(form.mnuHelpAboutSeperator2, False)
                Case ButtonFeature.SupportBrivodor
                     ' Each support item has its own feature; SupportSensotec and SupportLexima
                     ' have no item here and are ignored.
                     TransitionMenuItem(form.mnuSupportBrivodor, state)
                Case ButtonFeature.SupportSelvovex
                     TransitionMenuItem(form.mnuSupportSelvovex, state)
                ' These features have no menu item or control in this window, yet transitions for
                ' them are accepted. The empty Case bodies make each one a no-op instead of
                ' letting it fall through to Case Else and throw.
                Case ButtonFeature.SpeechToText
                Case ButtonFeature.NewBibliographyNotes
                Case ButtonFeature.OpenBibliographyNotes
                Case ButtonFeature.CloseBibliographyNotes
                Case ButtonFeature.SaveBibliographyNotes
                Case ButtonFeature.SaveBibliographyNotesAs
                Case ButtonFeature.GenerateBibliography
                Case ButtonFeature.ToggleLeftToolbar
                Case ButtonFeature.ToggleTopToolbar
                Case ButtonFeature.ToggleTopRibbon
                ' Listing many values on one Case with commas behaves like giving each its own
                ' empty Case. FirstPage, LastPage and ShowHideOutline are ignored as ButtonFeature
                ' values; this window changes the first and last page controls through the
                ' TextFeature overload instead.
                Case ButtonFeature.SupportSensotec, ButtonFeature.SupportLexima,
                     ButtonFeature.ReadBackward, ButtonFeature.ToggleSpeechPaused,
                     ButtonFeature.SetFullPage, ButtonFeature.SetDocumentView,
                     ButtonFeature.SetParagraph, ButtonFeature.DictateText,
                     ButtonFeature.SetSentence, ButtonFeature.ToggleLineIndicatorColor,
                     ButtonFeature.TranslateAloud, ButtonFeature.SetWord,
                     ButtonFeature.ColorizeTabWord, ButtonFeature.ColorizeMouseWord,
                     ButtonFeature.ReadTypingEcho, ButtonFeature.ToggleMouseEcho,
                     ButtonFeature.BackForwardEcho, ButtonFeature.ToggleTypingEcho,
                     ButtonFeature.ReadNote, ButtonFeature.EditNote,
                     ButtonFeature.InsertWriteRecord, ButtonFeature.ShowInstantHelpWindow,
                     ButtonFeature.SearchReplace, ButtonFeature.CopyText, ButtonFeature.CutText,
                     ButtonFeature.PasteText, ButtonFeature.SelectAllText,
                     ButtonFeature.ChangeDocumentView, ButtonFeature.ToggleWordHighlight,
                     ButtonFeature.NewFile, ButtonFeature.OpenFile, ButtonFeature.SaveFile,
                     ButtonFeature.PrintFile, ButtonFeature.CloseFile, ButtonFeature.InsertTab,
                     ButtonFeature.ShowHelpPage2, ButtonFeature.ShowUndoOptions,
                     ButtonFeature.ShowSpeechCenter, ButtonFeature.ExitApp,
                     ButtonFeature.RedoTextFormat, ButtonFeature.LoadSystemBookshelf,
                     ButtonFeature.ShowCurrentBookmark, ButtonFeature.ManageBookmarks,
                     ButtonFeature.ManageSpeechDictionary, ButtonFeature.RestartReader,
                     ButtonFeature.HyperLinkInsert, ButtonFeature.ToggleLineColorBackColor,
                     ButtonFeature.ToggleLineIndicator, ButtonFeature.ToggleLineColor,
                     ButtonFeature.TTSReadAloudPause, ButtonFeature.TTSFastRewind,
                     ButtonFeature.TTSFastForward, ButtonFeature.TTSReadaHead,
                     ButtonFeature.TTSReadBack, ButtonFeature.TTSRepeatLast,
                     ButtonFeature.ProofRead, ButtonFeature.ShowHideDiagram,
                     ButtonFeature.ShowHideOutline, ButtonFeature.FirstPage, ButtonFeature.LastPage,
                     ButtonFeature.ProduceStudyGuide, ButtonFeature.FileSend,
                     ButtonFeature.ViewBibliography, ButtonFeature.AddZoneNote,
                     ButtonFeature.ViewImageNotes, ButtonFeature.AddImgNote,
                     ButtonFeature.AnnotationPointer, ButtonFeature.AnnotationStickyNote,
                     ButtonFeature.AnnotationLine, ButtonFeature.AnnotationHighlightOn,
                     ButtonFeature.AnnotationCircle, ButtonFeature.AnnotationTextBox,
                     ButtonFeature.AnnotationEraseSelected, ButtonFeature.Pencil,
                     ButtonFeature.MarkerPen, ButtonFeature.FeltTipMarker,
                     ButtonFeature.LineThinner, ButtonFeature.LineThicker, ButtonFeature.Eraser,
                     ButtonFeature.Highlighter, ButtonFeature.ScreenCapture,
                     ButtonFeature.ReadingHighlighter, ButtonFeature.Hyperlink,
                     ButtonFeature.EnableAutoSpell
                ' Every ButtonFeature value that reaches this method needs its own Case, even an
                ' empty one. A value with no Case lands here and throws NotImplementedException.
                ' Adding a member to ButtonFeature without adding a Case for it therefore turns
                ' any transition of that feature into a runtime exception for the caller.
                Case Else
                    ' The message names EnableFunctionality rather than TransitionFeature, so
                    ' search for that text when matching this exception in a log.
                    Throw New NotImplementedException("frmMDI.UiState.EnableFunctionality not implemented for functionality " & featureId.ToString())
            End Select
        End Sub
    End Class
End Class
