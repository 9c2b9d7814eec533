Partial Class frmMDI
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.comboReadBy2 = New System.Windows.Forms.ComboBox()
        Me.comboReadingVoice2 = New System.Windows.Forms.ComboBox()
        Me.comboWritingFont = New System.Windows.Forms.ComboBox()
        Me.comboWritingFontSize = New System.Windows.Forms.ComboBox()
        Me.comboTextAlignment = New System.Windows.Forms.ComboBox()
        Me.comboLineSpacing = New System.Windows.Forms.ComboBox()
        Me.comboReadMode2 = New System.Windows.Forms.ComboBox()
        Me.txtWPM2 = New System.Windows.Forms.TextBox()
        Me.spnWPMDown2 = New System.Windows.Forms.Button()
        Me.spnWPMUp2 = New System.Windows.Forms.Button()
        Me.spnZoomOut2 = New System.Windows.Forms.Button()
        Me.spnZoomIn2 = New System.Windows.Forms.Button()
        Me.comboZoom2 = New System.Windows.Forms.ComboBox()
        Me.cmdFirstPage2 = New System.Windows.Forms.Button()
        Me.spnPageDown2 = New System.Windows.Forms.Button()
        Me.spnPageUp2 = New System.Windows.Forms.Button()
        Me.txtPage2 = New System.Windows.Forms.TextBox()
        Me.cmdLastPage2 = New System.Windows.Forms.Button()
        Me.comboLanguage = New System.Windows.Forms.ComboBox()
        Me.comboReadBy = New System.Windows.Forms.ComboBox()
        Me.comboReadingVoice = New System.Windows.Forms.ComboBox()
        Me.comboReadMode = New System.Windows.Forms.ComboBox()
        Me.comboLineSpacing2 = New System.Windows.Forms.ComboBox()
        Me.comboTextAlignment2 = New System.Windows.Forms.ComboBox()
        Me.comboWritingFontSize2 = New System.Windows.Forms.ComboBox()
        Me.comboWritingFont2 = New System.Windows.Forms.ComboBox()
        Me.spnWPMUp = New System.Windows.Forms.Button()
        Me.spnWPMDown = New System.Windows.Forms.Button()
        Me.txtWPM = New System.Windows.Forms.TextBox()
        Me.comboZoom = New System.Windows.Forms.ComboBox()
        Me.spnZoomIn = New System.Windows.Forms.Button()
        Me.spnZoomOut = New System.Windows.Forms.Button()
        Me.cmdLastPage = New System.Windows.Forms.Button()
        Me.txtPage = New System.Windows.Forms.TextBox()
        Me.spnPageUp = New System.Windows.Forms.Button()
        Me.spnPageDown = New System.Windows.Forms.Button()
        Me.cmdFirstPage = New System.Windows.Forms.Button()
        Me.comboLanguage2 = New System.Windows.Forms.ComboBox()
        Me.fraThumbControls = New System.Windows.Forms.GroupBox()
        Me.cmdThumbDown = New System.Windows.Forms.Button()
        Me.cmdThumbRight = New System.Windows.Forms.Button()
        Me.cmdThumbLeft = New System.Windows.Forms.Button()
        Me.cmdThumbUp = New System.Windows.Forms.Button()
        Me.comboReadingLanguage = New System.Windows.Forms.ComboBox()
        Me.tmrASA = New System.Windows.Forms.Timer(Me.components)
        Me.pctToolbars = New System.Windows.Forms.Panel()
        Me.pctTB3 = New System.Windows.Forms.Panel()
        Me.pctTB3Toggle = New System.Windows.Forms.PictureBox()
        Me.fraHideTB3 = New System.Windows.Forms.Panel()
        Me.pctWPM2 = New System.Windows.Forms.Panel()
        Me.pctZoom2 = New System.Windows.Forms.Panel()
        Me.pctPage2 = New System.Windows.Forms.Panel()
        Me.tlbWritingFontStyle = New System.Windows.Forms.ToolStrip()
        Me.SmallImages = New System.Windows.Forms.ImageList(Me.components)
        Me.tlbBold = New System.Windows.Forms.ToolStripButton()
        Me.tlbItalic = New System.Windows.Forms.ToolStripButton()
        Me.tlbUnderline = New System.Windows.Forms.ToolStripButton()
        Me.tlbWriting = New System.Windows.Forms.ToolStrip()
        Me.tlbSpellCheck = New System.Windows.Forms.ToolStripButton()
        Me.tlbWordPrediction = New System.Windows.Forms.ToolStripButton()
        Me.tlbFloatingWordlist = New System.Windows.Forms.ToolStripButton()
        Me.tlbReading2 = New System.Windows.Forms.ToolStrip()
        Me.tlbPageThumbnail2 = New System.Windows.Forms.ToolStripButton()
        Me.tlbThumbnailView2 = New System.Windows.Forms.ToolStripButton()
        Me.tlbWriteView = New System.Windows.Forms.ToolStrip()
        Me.tsbWritingNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbBrainStorm = New System.Windows.Forms.ToolStripButton()
        Me.tsbOutline = New System.Windows.Forms.ToolStripButton()
        Me.tsbSplit = New System.Windows.Forms.ToolStripButton()
        Me.tsbDraft = New System.Windows.Forms.ToolStripButton()
        Me.tsbReview = New System.Windows.Forms.ToolStripButton()
        Me.pctTB2 = New System.Windows.Forms.Panel()
        Me.tlbWriteView2 = New System.Windows.Forms.ToolStrip()
        Me.tsbWritingNew2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbBrainstorm2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbOutline2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbSplit2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbDraft2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbReview2 = New System.Windows.Forms.ToolStripButton()
        Me.pctTB2Toggle = New System.Windows.Forms.PictureBox()
        Me.fraHideTB2 = New System.Windows.Forms.Panel()
        Me.pctWPM = New System.Windows.Forms.Panel()
        Me.pctZoom = New System.Windows.Forms.Panel()
        Me.pctPage = New System.Windows.Forms.Panel()
        Me.tlbReading = New System.Windows.Forms.ToolStrip()
        Me.tlbPageThumbnail = New System.Windows.Forms.ToolStripButton()
        Me.tlbThumbnailView = New System.Windows.Forms.ToolStripButton()
        Me.tlbWriting2 = New System.Windows.Forms.ToolStrip()
        Me.tlbSpellCheck2 = New System.Windows.Forms.ToolStripButton()
        Me.tlbWordPrediction2 = New System.Windows.Forms.ToolStripButton()
        Me.tlbFloatingWordlist2 = New System.Windows.Forms.ToolStripButton()
        Me.tlbWritingFontStyle2 = New System.Windows.Forms.ToolStrip()
        Me.tsbBold2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbItalic2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbUnderline2 = New System.Windows.Forms.ToolStripButton()
        Me.pctTB1Small = New System.Windows.Forms.Panel()
        Me.pctTB1SmallToggle = New System.Windows.Forms.PictureBox()
        Me.tlbTB1Small = New System.Windows.Forms.ToolStrip()
        Me.pctTB1Large = New System.Windows.Forms.Panel()
        Me.pctTB1LargeToggle = New System.Windows.Forms.PictureBox()
        Me.tlbTB1Large = New System.Windows.Forms.ToolStrip()
        Me.LargeImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.pctTB0Small = New System.Windows.Forms.Panel()
        Me.pctTB0SmallToggle = New System.Windows.Forms.PictureBox()
        Me.tlbTB0Small = New System.Windows.Forms.ToolStrip()
        Me.pctTB0Large = New System.Windows.Forms.Panel()
        Me.pctTB0LargeToggle = New System.Windows.Forms.PictureBox()
        Me.tlbTB0Large = New System.Windows.Forms.ToolStrip()
        Me.fraTBSep4 = New System.Windows.Forms.GroupBox()
        Me.fraTBSep3 = New System.Windows.Forms.GroupBox()
        Me.fraTBSep2 = New System.Windows.Forms.GroupBox()
        Me.fraTBSep1 = New System.Windows.Forms.GroupBox()
        Me.pctFind = New System.Windows.Forms.Panel()
        Me.cmdFindAdvanced = New System.Windows.Forms.Button()
        Me.cmdFindCancel = New System.Windows.Forms.Button()
        Me.cmdFindNext = New System.Windows.Forms.Button()
        Me.txtFind = New System.Windows.Forms.TextBox()
        Me.lblFind = New System.Windows.Forms.Label()
        Me.tmrSpinRepeat = New System.Windows.Forms.Timer(Me.components)
        Me.sbrStatusBar = New System.Windows.Forms.StatusStrip()
        Me.status = New System.Windows.Forms.ToolStripStatusLabel()
        Me.page = New System.Windows.Forms.ToolStripStatusLabel()
        Me.asr = New System.Windows.Forms.ToolStripStatusLabel()
        Me.progressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.tsbCancelResume = New System.Windows.Forms.ToolStripSplitButton()
        Me.KeypadTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pctThumbHolder = New System.Windows.Forms.Panel()
        Me.pctTB0Active = New System.Windows.Forms.PictureBox()
        Me.pctTB1Active = New System.Windows.Forms.PictureBox()
        Me.pctTB2Active = New System.Windows.Forms.PictureBox()
        Me.pctTB3Active = New System.Windows.Forms.PictureBox()
        Me.pctTBInactive = New System.Windows.Forms.PictureBox()
        Me.TTS1 = New AxTTSLib.AxTTS()
        Me.imgShrink = New System.Windows.Forms.PictureBox()
        Me.mnuStrip = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNewBrainstorm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileBrainstormBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileBrainstormTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNewOutline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOutlineBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileOutlineTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileNewDraft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDraftBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileDraftTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewImageFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewColumnNotesFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSavePartial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenFromLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveToLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigureLibrary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOpenFromGoogleDrive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLogoutOfGoogleDrive = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractAnnotations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractToColumnNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractColNoteToOutline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExtractHLToVocab = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileJoin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWithEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWithWordPad = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWithWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWith = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWithPDF2KES = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenWithTagKES = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSendTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMailRecipText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMailRecipAttach = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileProps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudio = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateMP3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAudioMonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuQuickPicks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCheckInLicense = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMyAccount = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwitchUILanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuChangeUser = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageSelector = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPageBreak = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineSpacingSingle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineSpacingDouble = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineSpacingTriple = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignment = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignmentLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignmentRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAlignmentCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuIncreaseWordSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDecreaseWordSpacing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertPic = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPictureProps = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFieldText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuEnableEditing = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertExistingPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCorrectOCR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditReplaceWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditUnderlyingText = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditFullPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFind = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSearchObject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVLFindSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuHyperlink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCreateHyperlink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanNewColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanCancelScanning = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanCancelScanningColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanReplacePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanInsertScan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviewCam = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertTiff = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditDeletePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditCorrections = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReRecognize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuUseColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDuplex = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTwoPageMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBatchMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScannerSetup = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectScanner = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetScanArea = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanOptimization = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuScanSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuImageFill = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillCyan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkCyan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillDarkGray = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageFillPick = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoneEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHFEditor = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRead = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadBack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadStartReading = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPauseReading = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadForward = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReadingSpeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadIncreaseReadingSpeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadDecreaseReadingSpeed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSilentReading = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadContinuous = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadSelfPaced = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadWordbyWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadBackMode = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadBackAfter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadUnit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByPhrase = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByLine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadBySentence = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByParagraph = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByHeading = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadByHighlight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadTheWebSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuReadTheWeb = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImageReader = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFitTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFitToTextWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFitToTextHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFitToWidth = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewFitToHeight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFormatFitToPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomIn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomOut = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuZoomToMyZoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotateRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotateLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRotate180 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFirstPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLastPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNextPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPreviousPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGoToPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnails = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageThumbnail = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuThumbnailSize1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPageView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSavePageSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForgetPageView = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotations = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotationsNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotationsSounds = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotationsHighlighting = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotationsCircles = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowAnnotationsBookmarks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuViewMagnifySpokenWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWrite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingNewBrainstorm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingBrainstormBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingBrainstormTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingNewOutline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingOutlineBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingOutlineTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingNewDraft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingDraftBlank = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWritingDraftTemplate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBrainstorm = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOutliner = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDrafter = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSplitScreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuProofreader = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlight = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightYellow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightGreen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightCyan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightMagenta = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightColorX = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightColorY = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightCircleRed = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHighlightCircleBlue = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVLHighlightSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuNoteMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuStickyNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeacherNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditTeacherNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTransNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddSound = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteNote = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoteSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuStickyOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLanguageTagging = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBookmarks = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpellCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRankedSpelling = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWordPrediction = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFloatingWordlist = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVocabularyLists = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMarkupTest = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditPronounce = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUsageLogOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoteTaker = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNewColumnNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpenColumnNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseColumnNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColumnNotesSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuColumnNotesSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuJoinColumnNotes = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNoteSnippet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAddEditHyperlink = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMachineOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustomize = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustomizeToolbars = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuButtonSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuButtonSetEmpty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCustomizeRMB = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDictionary = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectedWord = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetDefinition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetSynonyms = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetSyllables = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetWordPicture = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuGetPronunciation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpecificLexical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSpellWords = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDictSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuSelectDict = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCascade = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTileHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTileVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuArrangeIcons = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCloseMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCloseAllLexical = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWinSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuWindow1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow8 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow9 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuWindow10 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnline = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlMagSearch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlineReference = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlineReferenceHistory = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlTranslate = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlNews = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOnlUpdates = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTopics = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTipOfTheDay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTipOfTheDayPrev = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpTutorial = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuProductActivation = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAboutSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExternalSupport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupportSensotec = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSupportLexima = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelpAboutSeperator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSwitchToNewUi = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsToolbar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuToolbarPopupTB0 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB0Large = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB0Small = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB0LargeNC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB0None = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB1Large = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB1Small = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB1LargeNC = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB1None = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupTB3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupSep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuToolbarPopupApplySet = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupApplySetEmpty = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuToolbarPopupCustomize = New System.Windows.Forms.ToolStripMenuItem()
        Me.tmrVoiceChange = New System.Windows.Forms.Timer(Me.components)
        Me.fraThumbControls.SuspendLayout()
        Me.pctToolbars.SuspendLayout()
        Me.pctTB3.SuspendLayout()
        CType(Me.pctTB3Toggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctWPM2.SuspendLayout()
        Me.pctZoom2.SuspendLayout()
        Me.pctPage2.SuspendLayout()
        Me.tlbWritingFontStyle.SuspendLayout()
        Me.tlbWriting.SuspendLayout()
        Me.tlbReading2.SuspendLayout()
        Me.tlbWriteView.SuspendLayout()
        Me.pctTB2.SuspendLayout()
        Me.tlbWriteView2.SuspendLayout()
        CType(Me.pctTB2Toggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctWPM.SuspendLayout()
        Me.pctZoom.SuspendLayout()
        Me.pctPage.SuspendLayout()
        Me.tlbReading.SuspendLayout()
        Me.tlbWriting2.SuspendLayout()
        Me.tlbWritingFontStyle2.SuspendLayout()
        Me.pctTB1Small.SuspendLayout()
        CType(Me.pctTB1SmallToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctTB1Large.SuspendLayout()
        CType(Me.pctTB1LargeToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlbTB1Large.SuspendLayout()
        Me.pctTB0Small.SuspendLayout()
        CType(Me.pctTB0SmallToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctTB0Large.SuspendLayout()
        CType(Me.pctTB0LargeToggle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pctFind.SuspendLayout()
        Me.sbrStatusBar.SuspendLayout()
        Me.pctThumbHolder.SuspendLayout()
        CType(Me.pctTB0Active, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTB1Active, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTB2Active, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTB3Active, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pctTBInactive, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TTS1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imgShrink, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuStrip.SuspendLayout()
        Me.cmsToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'comboReadBy2
        '
        Me.comboReadBy2.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadBy2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadBy2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadBy2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadBy2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadBy2.Location = New System.Drawing.Point(112, 27)
        Me.comboReadBy2.Name = "comboReadBy2"
        Me.comboReadBy2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadBy2.Size = New System.Drawing.Size(75, 22)
        Me.comboReadBy2.TabIndex = 85
        Me.ToolTip1.SetToolTip(Me.comboReadBy2, "Reading unit")
        '
        'comboReadingVoice2
        '
        Me.comboReadingVoice2.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadingVoice2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadingVoice2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadingVoice2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadingVoice2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadingVoice2.Location = New System.Drawing.Point(8, 52)
        Me.comboReadingVoice2.Name = "comboReadingVoice2"
        Me.comboReadingVoice2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadingVoice2.Size = New System.Drawing.Size(113, 22)
        Me.comboReadingVoice2.TabIndex = 82
        Me.ToolTip1.SetToolTip(Me.comboReadingVoice2, "Speaker")
        '
        'comboWritingFont
        '
        Me.comboWritingFont.BackColor = System.Drawing.SystemColors.Window
        Me.comboWritingFont.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWritingFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboWritingFont.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWritingFont.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWritingFont.Location = New System.Drawing.Point(8, 4)
        Me.comboWritingFont.Name = "comboWritingFont"
        Me.comboWritingFont.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWritingFont.Size = New System.Drawing.Size(145, 22)
        Me.comboWritingFont.Sorted = True
        Me.comboWritingFont.TabIndex = 72
        Me.ToolTip1.SetToolTip(Me.comboWritingFont, "Writing font")
        '
        'comboWritingFontSize
        '
        Me.comboWritingFontSize.BackColor = System.Drawing.SystemColors.Window
        Me.comboWritingFontSize.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWritingFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboWritingFontSize.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboWritingFontSize.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboWritingFontSize.Location = New System.Drawing.Point(160, 4)
        Me.comboWritingFontSize.Name = "comboWritingFontSize"
        Me.comboWritingFontSize.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboWritingFontSize.Size = New System.Drawing.Size(65, 22)
        Me.comboWritingFontSize.TabIndex = 71
        Me.ToolTip1.SetToolTip(Me.comboWritingFontSize, "Writing font size")
        '
        'comboTextAlignment
        '
        Me.comboTextAlignment.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextAlignment.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextAlignment.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextAlignment.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextAlignment.Location = New System.Drawing.Point(344, 4)
        Me.comboTextAlignment.Name = "comboTextAlignment"
        Me.comboTextAlignment.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextAlignment.Size = New System.Drawing.Size(105, 22)
        Me.comboTextAlignment.TabIndex = 70
        Me.ToolTip1.SetToolTip(Me.comboTextAlignment, "Text alignment")
        '
        'comboLineSpacing
        '
        Me.comboLineSpacing.BackColor = System.Drawing.SystemColors.Window
        Me.comboLineSpacing.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboLineSpacing.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLineSpacing.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLineSpacing.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboLineSpacing.Location = New System.Drawing.Point(461, 0)
        Me.comboLineSpacing.Name = "comboLineSpacing"
        Me.comboLineSpacing.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboLineSpacing.Size = New System.Drawing.Size(105, 22)
        Me.comboLineSpacing.TabIndex = 69
        Me.ToolTip1.SetToolTip(Me.comboLineSpacing, "Line spacing")
        '
        'comboReadMode2
        '
        Me.comboReadMode2.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadMode2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadMode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadMode2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadMode2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadMode2.Location = New System.Drawing.Point(8, 27)
        Me.comboReadMode2.Name = "comboReadMode2"
        Me.comboReadMode2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadMode2.Size = New System.Drawing.Size(99, 22)
        Me.comboReadMode2.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.comboReadMode2, "Read mode")
        '
        'txtWPM2
        '
        Me.txtWPM2.AcceptsReturn = True
        Me.txtWPM2.BackColor = System.Drawing.SystemColors.Window
        Me.txtWPM2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtWPM2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWPM2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtWPM2.Location = New System.Drawing.Point(40, 0)
        Me.txtWPM2.MaxLength = 3
        Me.txtWPM2.Name = "txtWPM2"
        Me.txtWPM2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtWPM2.Size = New System.Drawing.Size(33, 20)
        Me.txtWPM2.TabIndex = 66
        Me.ToolTip1.SetToolTip(Me.txtWPM2, "Words per minute")
        '
        'spnWPMDown2
        '
        Me.spnWPMDown2.BackColor = System.Drawing.SystemColors.Control
        Me.spnWPMDown2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnWPMDown2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnWPMDown2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnWPMDown2.Image = CType(resources.GetObject("spnWPMDown2.Image"), System.Drawing.Image)
        Me.spnWPMDown2.Location = New System.Drawing.Point(0, 0)
        Me.spnWPMDown2.Name = "spnWPMDown2"
        Me.spnWPMDown2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnWPMDown2.Size = New System.Drawing.Size(20, 21)
        Me.spnWPMDown2.TabIndex = 65
        Me.spnWPMDown2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnWPMDown2, "Decrease reading speed")
        Me.spnWPMDown2.UseVisualStyleBackColor = True
        '
        'spnWPMUp2
        '
        Me.spnWPMUp2.BackColor = System.Drawing.SystemColors.Control
        Me.spnWPMUp2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnWPMUp2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnWPMUp2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnWPMUp2.Image = CType(resources.GetObject("spnWPMUp2.Image"), System.Drawing.Image)
        Me.spnWPMUp2.Location = New System.Drawing.Point(20, 0)
        Me.spnWPMUp2.Name = "spnWPMUp2"
        Me.spnWPMUp2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnWPMUp2.Size = New System.Drawing.Size(20, 21)
        Me.spnWPMUp2.TabIndex = 64
        Me.spnWPMUp2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnWPMUp2, "Increase reading speed")
        Me.spnWPMUp2.UseVisualStyleBackColor = True
        '
        'spnZoomOut2
        '
        Me.spnZoomOut2.BackColor = System.Drawing.SystemColors.Control
        Me.spnZoomOut2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnZoomOut2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnZoomOut2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnZoomOut2.Image = CType(resources.GetObject("spnZoomOut2.Image"), System.Drawing.Image)
        Me.spnZoomOut2.Location = New System.Drawing.Point(0, 0)
        Me.spnZoomOut2.Name = "spnZoomOut2"
        Me.spnZoomOut2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnZoomOut2.Size = New System.Drawing.Size(20, 21)
        Me.spnZoomOut2.TabIndex = 62
        Me.spnZoomOut2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnZoomOut2, "Zoom out")
        Me.spnZoomOut2.UseVisualStyleBackColor = True
        '
        'spnZoomIn2
        '
        Me.spnZoomIn2.BackColor = System.Drawing.SystemColors.Control
        Me.spnZoomIn2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnZoomIn2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnZoomIn2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnZoomIn2.Image = CType(resources.GetObject("spnZoomIn2.Image"), System.Drawing.Image)
        Me.spnZoomIn2.Location = New System.Drawing.Point(20, 0)
        Me.spnZoomIn2.Name = "spnZoomIn2"
        Me.spnZoomIn2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnZoomIn2.Size = New System.Drawing.Size(20, 21)
        Me.spnZoomIn2.TabIndex = 61
        Me.spnZoomIn2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnZoomIn2, "Zoom in")
        Me.spnZoomIn2.UseVisualStyleBackColor = True
        '
        'comboZoom2
        '
        Me.comboZoom2.BackColor = System.Drawing.SystemColors.Window
        Me.comboZoom2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboZoom2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboZoom2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboZoom2.Location = New System.Drawing.Point(40, 0)
        Me.comboZoom2.Name = "comboZoom2"
        Me.comboZoom2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboZoom2.Size = New System.Drawing.Size(83, 22)
        Me.comboZoom2.TabIndex = 60
        Me.ToolTip1.SetToolTip(Me.comboZoom2, "Zoom")
        '
        'cmdFirstPage2
        '
        Me.cmdFirstPage2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdFirstPage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdFirstPage2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFirstPage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdFirstPage2.Location = New System.Drawing.Point(0, 0)
        Me.cmdFirstPage2.Name = "cmdFirstPage2"
        Me.cmdFirstPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdFirstPage2.Size = New System.Drawing.Size(41, 21)
        Me.cmdFirstPage2.TabIndex = 58
        Me.cmdFirstPage2.Text = "F"
        Me.ToolTip1.SetToolTip(Me.cmdFirstPage2, "First page")
        Me.cmdFirstPage2.UseVisualStyleBackColor = True
        '
        'spnPageDown2
        '
        Me.spnPageDown2.BackColor = System.Drawing.SystemColors.Control
        Me.spnPageDown2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnPageDown2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnPageDown2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnPageDown2.Image = CType(resources.GetObject("spnPageDown2.Image"), System.Drawing.Image)
        Me.spnPageDown2.Location = New System.Drawing.Point(42, 0)
        Me.spnPageDown2.Name = "spnPageDown2"
        Me.spnPageDown2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnPageDown2.Size = New System.Drawing.Size(20, 21)
        Me.spnPageDown2.TabIndex = 57
        Me.spnPageDown2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnPageDown2, "Previous page")
        Me.spnPageDown2.UseVisualStyleBackColor = True
        '
        'spnPageUp2
        '
        Me.spnPageUp2.BackColor = System.Drawing.SystemColors.Control
        Me.spnPageUp2.Cursor = System.Windows.Forms.Cursors.Default
        Me.spnPageUp2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.spnPageUp2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.spnPageUp2.Image = CType(resources.GetObject("spnPageUp2.Image"), System.Drawing.Image)
        Me.spnPageUp2.Location = New System.Drawing.Point(62, 0)
        Me.spnPageUp2.Name = "spnPageUp2"
        Me.spnPageUp2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.spnPageUp2.Size = New System.Drawing.Size(20, 21)
        Me.spnPageUp2.TabIndex = 56
        Me.spnPageUp2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.spnPageUp2, "Next page")
        Me.spnPageUp2.UseVisualStyleBackColor = True
        '
        'txtPage2
        '
        Me.txtPage2.AcceptsReturn = True
        Me.txtPage2.BackColor = System.Drawing.SystemColors.Window
        Me.txtPage2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtPage2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPage2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtPage2.Location = New System.Drawing.Point(80, 0)
        Me.txtPage2.MaxLength = 0
        Me.txtPage2.Name = "txtPage2"
        Me.txtPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtPage2.Size = New System.Drawing.Size(33, 20)
        Me.txtPage2.TabIndex = 55
        Me.ToolTip1.SetToolTip(Me.txtPage2, "Current page")
        '
        'cmdLastPage2
        '
        Me.cmdLastPage2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdLastPage2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdLastPage2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLastPage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdLastPage2.Location = New System.Drawing.Point(114, 0)
        Me.cmdLastPage2.Name = "cmdLastPage2"
        Me.cmdLastPage2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdLastPage2.Size = New System.Drawing.Size(41, 21)
        Me.cmdLastPage2.TabIndex = 54
        Me.cmdLastPage2.Text = "L"
        Me.ToolTip1.SetToolTip(Me.cmdLastPage2, "Last page")
        Me.cmdLastPage2.UseVisualStyleBackColor = True
        '
        'comboLanguage
        '
        Me.comboLanguage.BackColor = System.Drawing.SystemColors.Window
        Me.comboLanguage.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLanguage.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLanguage.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboLanguage.Location = New System.Drawing.Point(560, 4)
        Me.comboLanguage.Name = "comboLanguage"
        Me.comboLanguage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboLanguage.Size = New System.Drawing.Size(67, 22)
        Me.comboLanguage.TabIndex = 52
        Me.ToolTip1.SetToolTip(Me.comboLanguage, "Language")
        '
        'comboReadBy
        '
        Me.comboReadBy.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadBy.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadBy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadBy.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadBy.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadBy.Location = New System.Drawing.Point(112, 4)
        Me.comboReadBy.Name = "comboReadBy"
        Me.comboReadBy.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadBy.Size = New System.Drawing.Size(75, 22)
        Me.comboReadBy.TabIndex = 84
        Me.ToolTip1.SetToolTip(Me.comboReadBy, "Reading unit")
        '
        'comboReadingVoice
        '
        Me.comboReadingVoice.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadingVoice.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadingVoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadingVoice.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadingVoice.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadingVoice.Location = New System.Drawing.Point(8, 52)
        Me.comboReadingVoice.Name = "comboReadingVoice"
        Me.comboReadingVoice.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadingVoice.Size = New System.Drawing.Size(113, 22)
        Me.comboReadingVoice.TabIndex = 83
        Me.ToolTip1.SetToolTip(Me.comboReadingVoice, "Speaker")
        '
        'comboReadMode
        '
        Me.comboReadMode.BackColor = System.Drawing.SystemColors.Window
        Me.comboReadMode.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboReadMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboReadMode.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboReadMode.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboReadMode.Location = New System.Drawing.Point(8, 4)
        Me.comboReadMode.Name = "comboReadMode"
        Me.comboReadMode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboReadMode.Size = New System.Drawing.Size(99, 22)
        Me.comboReadMode.TabIndex = 47
        Me.ToolTip1.SetToolTip(Me.comboReadMode, "Read mode")
        '
        'comboLineSpacing2
        '
        Me.comboLineSpacing2.BackColor = System.Drawing.SystemColors.Window
        Me.comboLineSpacing2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboLineSpacing2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLineSpacing2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboLineSpacing2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboLineSpacing2.Location = New System.Drawing.Point(456, 27)
        Me.comboLineSpacing2.Name = "comboLineSpacing2"
        Me.comboLineSpacing2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboLineSpacing2.Size = New System.Drawing.Size(105, 22)
        Me.comboLineSpacing2.TabIndex = 45
        Me.ToolTip1.SetToolTip(Me.comboLineSpacing2, "Line spacing")
        '
        'comboTextAlignment2
        '
        Me.comboTextAlignment2.BackColor = System.Drawing.SystemColors.Window
        Me.comboTextAlignment2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboTextAlignment2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTextAlignment2.Font = New System.Drawing.Font("Arial", 8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.comboTextAlignment2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.comboTextAlignment2.Location = New System.Drawing.Point(344, 27)
        Me.comboTextAlignment2.Name = "comboTextAlignment2"
        Me.comboTextAlignment2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.comboTextAlignment2.Size = New System.Drawing.Size(105, 22)
        Me.comboTextAlignment2.TabIndex = 44
        Me.ToolTip1.SetToolTip(Me.comboTextAlignment2, "Text alignment")
        '
        'comboWritingFontSize2
        '
        Me.comboWritingFontSize2.BackColor = System.Drawing.SystemColors.Window
        Me.comboWritingFontSize2.Cursor = System.Windows.Forms.Cursors.Default
        Me.comboWritingFontSize2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
