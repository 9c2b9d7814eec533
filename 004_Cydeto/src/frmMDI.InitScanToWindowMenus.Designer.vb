Imports System.ComponentModel
Partial Class frmMDI
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMDI))

        '
        'mnuScanSeparator2
        '
        Me.mnuScanSeparator2.Size = New System.Drawing.Size(228, 6)
        '
        'mnuBatchMode
        '
        Me.mnuBatchMode.Name = "mnuBatchMode"
        Me.mnuBatchMode.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F9), System.Windows.Forms.Keys)
        Me.mnuBatchMode.Size = New System.Drawing.Size(231, 22)
        Me.mnuBatchMode.Text = "Scan Repea&tedly"
        '
        'mnuScannerSetup
        '
        Me.mnuScannerSetup.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectScanner, Me.mnuSetScanArea, Me.mnuScanOptimization})
        Me.mnuScannerSetup.Name = "mnuScannerSetup"
        Me.mnuScannerSetup.Size = New System.Drawing.Size(231, 22)
        Me.mnuScannerSetup.Text = "&Scanner Setup"
        '
        'mnuSelectScanner
        '
        Me.mnuSelectScanner.Name = "mnuSelectScanner"
        Me.mnuSelectScanner.Size = New System.Drawing.Size(197, 22)
        Me.mnuSelectScanner.Text = "Se&lect Scanner..."
        '
        'mnuSetScanArea
        '
        Me.mnuSetScanArea.Name = "mnuSetScanArea"
        Me.mnuSetScanArea.Size = New System.Drawing.Size(197, 22)
        Me.mnuSetScanArea.Text = "Scanned Page Si&ze..."
        '
        'mnuScanOptimization
        '
        Me.mnuScanOptimization.Name = "mnuScanOptimization"
        Me.mnuScanOptimization.Size = New System.Drawing.Size(197, 22)
        Me.mnuScanOptimization.Text = "Scanner &Optimization..."
        '
        'mnuScanSeparator3
        '
        Me.mnuScanSeparator3.Name = "mnuScanSeparator3"
        Me.mnuScanSeparator3.Size = New System.Drawing.Size(228, 6)
        '
        'mnuImageFill
        '
        Me.mnuImageFill.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImageFillWhite, Me.mnuImageFillBlack, Me.mnuImageFillGray, Me.mnuImageFillBlue, Me.mnuImageFillGreen, Me.mnuImageFillCyan, Me.mnuImageFillRed, Me.mnuImageFillMagenta, Me.mnuImageFillYellow, Me.mnuImageFillDarkBlue, Me.mnuImageFillDarkGreen, Me.mnuImageFillDarkCyan, Me.mnuImageFillDarkRed, Me.mnuImageFillDarkMagenta, Me.mnuImageFillDarkYellow, Me.mnuImageFillDarkGray, Me.mnuImageFillPick})
        Me.mnuImageFill.Name = "mnuImageFill"
        Me.mnuImageFill.Size = New System.Drawing.Size(231, 22)
        Me.mnuImageFill.Text = "Image Fi&ll"
        '
        'mnuImageFillWhite
        '
        Me.mnuImageFillWhite.Image = Global.Cydeto.My.Resources.Resources.White
        Me.mnuImageFillWhite.Name = "mnuImageFillWhite"
        Me.mnuImageFillWhite.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillWhite.Text = "&White"
        '
        'mnuImageFillBlack
        '
        Me.mnuImageFillBlack.Image = Global.Cydeto.My.Resources.Resources.Black
        Me.mnuImageFillBlack.Name = "mnuImageFillBlack"
        Me.mnuImageFillBlack.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillBlack.Text = "&Black"
        '
        'mnuImageFillGray
        '
        Me.mnuImageFillGray.Image = Global.Cydeto.My.Resources.Resources.Gray208
        Me.mnuImageFillGray.Name = "mnuImageFillGray"
        Me.mnuImageFillGray.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillGray.Text = "&Gray"
        '
        'mnuImageFillBlue
        '
        Me.mnuImageFillBlue.Image = Global.Cydeto.My.Resources.Resources.Blue
        Me.mnuImageFillBlue.Name = "mnuImageFillBlue"
        Me.mnuImageFillBlue.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillBlue.Text = "B&lue"
        '
        'mnuImageFillGreen
        '
        Me.mnuImageFillGreen.Image = Global.Cydeto.My.Resources.Resources.Green
        Me.mnuImageFillGreen.Name = "mnuImageFillGreen"
        Me.mnuImageFillGreen.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillGreen.Text = "Gr&een"
        '
        'mnuImageFillCyan
        '
        Me.mnuImageFillCyan.Image = Global.Cydeto.My.Resources.Resources.Cyan
        Me.mnuImageFillCyan.Name = "mnuImageFillCyan"
        Me.mnuImageFillCyan.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillCyan.Text = "L&ight Blue"
        '
        'mnuImageFillRed
        '
        Me.mnuImageFillRed.Image = Global.Cydeto.My.Resources.Resources.Red
        Me.mnuImageFillRed.Name = "mnuImageFillRed"
        Me.mnuImageFillRed.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillRed.Text = "&Red"
        '
        'mnuImageFillMagenta
        '
        Me.mnuImageFillMagenta.Image = Global.Cydeto.My.Resources.Resources.Magenta
        Me.mnuImageFillMagenta.Name = "mnuImageFillMagenta"
        Me.mnuImageFillMagenta.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillMagenta.Text = "&Pink"
        '
        'mnuImageFillYellow
        '
        Me.mnuImageFillYellow.Image = Global.Cydeto.My.Resources.Resources.Yellow
        Me.mnuImageFillYellow.Name = "mnuImageFillYellow"
        Me.mnuImageFillYellow.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillYellow.Text = "&Yellow"
        '
        'mnuImageFillDarkBlue
        '
        Me.mnuImageFillDarkBlue.Image = Global.Cydeto.My.Resources.Resources.Dark_Blue
        Me.mnuImageFillDarkBlue.Name = "mnuImageFillDarkBlue"
        Me.mnuImageFillDarkBlue.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkBlue.Text = "Dark Bl&ue"
        '
        'mnuImageFillDarkGreen
        '
        Me.mnuImageFillDarkGreen.Image = Global.Cydeto.My.Resources.Resources.Dark_Green
        Me.mnuImageFillDarkGreen.Name = "mnuImageFillDarkGreen"
        Me.mnuImageFillDarkGreen.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkGreen.Text = "Dark Gree&n"
        '
        'mnuImageFillDarkCyan
        '
        Me.mnuImageFillDarkCyan.Image = Global.Cydeto.My.Resources.Resources.Dark_Cyan
        Me.mnuImageFillDarkCyan.Name = "mnuImageFillDarkCyan"
        Me.mnuImageFillDarkCyan.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkCyan.Text = "&Teal"
        '
        'mnuImageFillDarkRed
        '
        Me.mnuImageFillDarkRed.Image = Global.Cydeto.My.Resources.Resources.Dark_Red
        Me.mnuImageFillDarkRed.Name = "mnuImageFillDarkRed"
        Me.mnuImageFillDarkRed.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkRed.Text = "Dar&k Red"
        '
        'mnuImageFillDarkMagenta
        '
        Me.mnuImageFillDarkMagenta.Image = Global.Cydeto.My.Resources.Resources.Dark_Magenta
        Me.mnuImageFillDarkMagenta.Name = "mnuImageFillDarkMagenta"
        Me.mnuImageFillDarkMagenta.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkMagenta.Text = "&Dark Purple"
        '
        'mnuImageFillDarkYellow
        '
        Me.mnuImageFillDarkYellow.Image = Global.Cydeto.My.Resources.Resources.Dark_Yellow
        Me.mnuImageFillDarkYellow.Name = "mnuImageFillDarkYellow"
        Me.mnuImageFillDarkYellow.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkYellow.Text = "Dark Yell&ow"
        '
        'mnuImageFillDarkGray
        '
        Me.mnuImageFillDarkGray.Image = Global.Cydeto.My.Resources.Resources.Dark_Gray
        Me.mnuImageFillDarkGray.Name = "mnuImageFillDarkGray"
        Me.mnuImageFillDarkGray.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillDarkGray.Text = "Dark Gr&ay"
        '
        'mnuImageFillPick
        '
        Me.mnuImageFillPick.Name = "mnuImageFillPick"
        Me.mnuImageFillPick.Size = New System.Drawing.Size(147, 22)
        Me.mnuImageFillPick.Text = "Color Picker..."
        '
        'mnuZoneEditor
        '
        Me.mnuZoneEditor.Image = Global.Cydeto.My.Resources.Resources.ZoneEditor
        Me.mnuZoneEditor.Name = "mnuZoneEditor"
        Me.mnuZoneEditor.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuZoneEditor.Size = New System.Drawing.Size(231, 22)
        Me.mnuZoneEditor.Text = "&Zone Editor"
        '
        'mnuHFEditor
        '
        Me.mnuHFEditor.Image = Global.Cydeto.My.Resources.Resources.HeaderEditor
        Me.mnuHFEditor.Name = "mnuHFEditor"
        Me.mnuHFEditor.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.mnuHFEditor.Size = New System.Drawing.Size(231, 22)
        Me.mnuHFEditor.Text = "Header/&Footer Editor"
        '
        'mnuRead
        '
        Me.mnuRead.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadBack, Me.mnuReadStartReading, Me.mnuPauseReading, Me.mnuReadForward, Me.mnuReadSeparator1, Me.mnuReadingSpeed, Me.mnuSilentReading, Me.mnuReadMode, Me.mnuReadUnit, Me.mnuLanguage, Me.mnuReadTheWebSeparator, Me.mnuReadTheWeb, Me.mnuImageReader})
        Me.mnuRead.Name = "mnuRead"
        Me.mnuRead.Size = New System.Drawing.Size(45, 20)
        Me.mnuRead.Text = "&Read"
        '
        'mnuReadBack
        '
        Me.mnuReadBack.Image = Global.Cydeto.My.Resources.Resources.StepBack
        Me.mnuReadBack.Name = "mnuReadBack"
        Me.mnuReadBack.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadBack.Text = "Ba&ck"
        '
        'mnuReadStartReading
        '
        Me.mnuReadStartReading.Image = Global.Cydeto.My.Resources.Resources.Read1
        Me.mnuReadStartReading.Name = "mnuReadStartReading"
        Me.mnuReadStartReading.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuReadStartReading.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadStartReading.Text = "Start Rea&ding"
        '
        'mnuPauseReading
        '
        Me.mnuPauseReading.Image = Global.Cydeto.My.Resources.Resources.Pause
        Me.mnuPauseReading.Name = "mnuPauseReading"
        Me.mnuPauseReading.ShortcutKeys = System.Windows.Forms.Keys.F3
        Me.mnuPauseReading.Size = New System.Drawing.Size(170, 22)
        Me.mnuPauseReading.Text = "Pause Readin&g"
        '
        'mnuReadForward
        '
        Me.mnuReadForward.Image = Global.Cydeto.My.Resources.Resources.Advance
        Me.mnuReadForward.Name = "mnuReadForward"
        Me.mnuReadForward.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuReadForward.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadForward.Text = "&Forward"
        '
        'mnuReadSeparator1
        '
        Me.mnuReadSeparator1.Name = "mnuReadSeparator1"
        Me.mnuReadSeparator1.Size = New System.Drawing.Size(167, 6)
        '
        'mnuReadingSpeed
        '
        Me.mnuReadingSpeed.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadIncreaseReadingSpeed, Me.mnuReadDecreaseReadingSpeed})
        Me.mnuReadingSpeed.Name = "mnuReadingSpeed"
        Me.mnuReadingSpeed.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadingSpeed.Text = "Reading &Speed"
        '
        'mnuReadIncreaseReadingSpeed
        '
        Me.mnuReadIncreaseReadingSpeed.Image = Global.Cydeto.My.Resources.Resources.SpinUp
        Me.mnuReadIncreaseReadingSpeed.Name = "mnuReadIncreaseReadingSpeed"
        Me.mnuReadIncreaseReadingSpeed.Size = New System.Drawing.Size(146, 22)
        Me.mnuReadIncreaseReadingSpeed.Text = "&Increase"
        '
        'mnuReadDecreaseReadingSpeed
        '
        Me.mnuReadDecreaseReadingSpeed.Image = Global.Cydeto.My.Resources.Resources.SpinDown
        Me.mnuReadDecreaseReadingSpeed.Name = "mnuReadDecreaseReadingSpeed"
        Me.mnuReadDecreaseReadingSpeed.Size = New System.Drawing.Size(146, 22)
        Me.mnuReadDecreaseReadingSpeed.Text = "&Decrease"
        '
        'mnuSilentReading
        '
        Me.mnuSilentReading.Name = "mnuSilentReading"
        Me.mnuSilentReading.Size = New System.Drawing.Size(170, 22)
        Me.mnuSilentReading.Text = "Silen&t Reading"
        '
        'mnuReadMode
        '
        Me.mnuReadMode.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadContinuous, Me.mnuReadSelfPaced, Me.mnuReadWordbyWord, Me.mnuReadBackMode, Me.mnuReadBackAfter})
        Me.mnuReadMode.Name = "mnuReadMode"
        Me.mnuReadMode.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadMode.Text = "Read &Mode"
        '
        'mnuReadContinuous
        '
        Me.mnuReadContinuous.Name = "mnuReadContinuous"
        Me.mnuReadContinuous.Size = New System.Drawing.Size(208, 22)
        Me.mnuReadContinuous.Text = "&Continuous"
        '
        'mnuReadSelfPaced
        '
        Me.mnuReadSelfPaced.Name = "mnuReadSelfPaced"
        Me.mnuReadSelfPaced.Size = New System.Drawing.Size(208, 22)
        Me.mnuReadSelfPaced.Text = "&Self-Paced"
        '
        'mnuReadWordbyWord
        '
        Me.mnuReadWordbyWord.Name = "mnuReadWordbyWord"
        Me.mnuReadWordbyWord.Size = New System.Drawing.Size(208, 22)
        Me.mnuReadWordbyWord.Text = "&Word by Word"
        '
        'mnuReadBackMode
        '
        Me.mnuReadBackMode.Name = "mnuReadBackMode"
        Me.mnuReadBackMode.Size = New System.Drawing.Size(208, 22)
        Me.mnuReadBackMode.Text = "&Read Back"
        Me.mnuReadBackMode.Visible = False
        '
        'mnuReadBackAfter
        '
        Me.mnuReadBackAfter.Name = "mnuReadBackAfter"
        Me.mnuReadBackAfter.Size = New System.Drawing.Size(208, 22)
        Me.mnuReadBackAfter.Text = "Read Back &After Listening"
        Me.mnuReadBackAfter.Visible = False
        '
        'mnuReadUnit
        '
        Me.mnuReadUnit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuReadByWord, Me.mnuReadByPhrase, Me.mnuReadByLine, Me.mnuReadBySentence, Me.mnuReadByParagraph, Me.mnuReadByHeading, Me.mnuReadByHighlight})
        Me.mnuReadUnit.Name = "mnuReadUnit"
        Me.mnuReadUnit.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadUnit.Text = "Read &Unit"
        '
        'mnuReadByWord
        '
        Me.mnuReadByWord.Name = "mnuReadByWord"
        Me.mnuReadByWord.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByWord.Text = "&Word"
        '
        'mnuReadByPhrase
        '
        Me.mnuReadByPhrase.Name = "mnuReadByPhrase"
        Me.mnuReadByPhrase.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByPhrase.Text = "&Phrase"
        '
        'mnuReadByLine
        '
        Me.mnuReadByLine.Name = "mnuReadByLine"
        Me.mnuReadByLine.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByLine.Text = "&Line"
        '
        'mnuReadBySentence
        '
        Me.mnuReadBySentence.Name = "mnuReadBySentence"
        Me.mnuReadBySentence.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadBySentence.Text = "&Sentence"
        '
        'mnuReadByParagraph
        '
        Me.mnuReadByParagraph.Name = "mnuReadByParagraph"
        Me.mnuReadByParagraph.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByParagraph.Text = "Pa&ragraph"
        '
        'mnuReadByHeading
        '
        Me.mnuReadByHeading.Name = "mnuReadByHeading"
        Me.mnuReadByHeading.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByHeading.Text = "&Heading"
        '
        'mnuReadByHighlight
        '
        Me.mnuReadByHighlight.Name = "mnuReadByHighlight"
        Me.mnuReadByHighlight.Size = New System.Drawing.Size(128, 22)
        Me.mnuReadByHighlight.Text = "Hi&ghlight"
        '
        'mnuLanguage
        '
        Me.mnuLanguage.Name = "mnuLanguage"
        Me.mnuLanguage.Size = New System.Drawing.Size(170, 22)
        Me.mnuLanguage.Text = "&Language"
        '
        'mnuReadTheWebSeparator
        '
        Me.mnuReadTheWebSeparator.Name = "mnuReadTheWebSeparator"
        Me.mnuReadTheWebSeparator.Size = New System.Drawing.Size(167, 6)
        '
        'mnuReadTheWeb
        '
        Me.mnuReadTheWeb.Image = Global.Cydeto.My.Resources.Resources.ReadTheWeb
        Me.mnuReadTheWeb.Name = "mnuReadTheWeb"
        Me.mnuReadTheWeb.Size = New System.Drawing.Size(170, 22)
        Me.mnuReadTheWeb.Text = "&Read the Web"
        '
        'mnuImageReader
        '
        Me.mnuImageReader.Image = CType(resources.GetObject("mnuImageReader.Image"), System.Drawing.Image)
        Me.mnuImageReader.Name = "mnuImageReader"
        Me.mnuImageReader.Size = New System.Drawing.Size(170, 22)
        Me.mnuImageReader.Text = "&Image Reader"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewFitTo, Me.mnuZoom, Me.mnuRotate, Me.mnuPage, Me.mnuThumbnails, Me.mnuPageView, Me.mnuShowAnnotations, Me.mnuViewSeparator, Me.mnuViewMagnifySpokenWord})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(44, 20)
        Me.mnuView.Text = "&View"
        '
        'mnuViewFitTo
        '
        Me.mnuViewFitTo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuViewFitToTextWidth, Me.mnuViewFitToTextHeight, Me.mnuViewFitToWidth, Me.mnuViewFitToHeight, Me.mnuFormatFitToPage})
        Me.mnuViewFitTo.Name = "mnuViewFitTo"
        Me.mnuViewFitTo.Size = New System.Drawing.Size(233, 22)
        Me.mnuViewFitTo.Text = "&Fit To"
        '
        'mnuViewFitToTextWidth
        '
        Me.mnuViewFitToTextWidth.Name = "mnuViewFitToTextWidth"
        Me.mnuViewFitToTextWidth.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuViewFitToTextWidth.Size = New System.Drawing.Size(153, 22)
        Me.mnuViewFitToTextWidth.Text = "Text &Width"
        '
        'mnuViewFitToTextHeight
        '
        Me.mnuViewFitToTextHeight.Name = "mnuViewFitToTextHeight"
        Me.mnuViewFitToTextHeight.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuViewFitToTextHeight.Size = New System.Drawing.Size(153, 22)
        Me.mnuViewFitToTextHeight.Text = "Text &Height"
        '
        'mnuViewFitToWidth
        '
        Me.mnuViewFitToWidth.Name = "mnuViewFitToWidth"
        Me.mnuViewFitToWidth.Size = New System.Drawing.Size(153, 22)
        Me.mnuViewFitToWidth.Text = "Wi&dth"
        '
        'mnuViewFitToHeight
        '
        Me.mnuViewFitToHeight.Name = "mnuViewFitToHeight"
        Me.mnuViewFitToHeight.Size = New System.Drawing.Size(153, 22)
        Me.mnuViewFitToHeight.Text = "Hei&ght"
        '
        'mnuFormatFitToPage
        '
        Me.mnuFormatFitToPage.Name = "mnuFormatFitToPage"
        Me.mnuFormatFitToPage.Size = New System.Drawing.Size(153, 22)
        Me.mnuFormatFitToPage.Text = "&Page"
        '
        'mnuZoom
        '
        Me.mnuZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuZoomIn, Me.mnuZoomOut, Me.mnuZoom100, Me.mnuZoomToMyZoom})
        Me.mnuZoom.Name = "mnuZoom"
        Me.mnuZoom.Size = New System.Drawing.Size(233, 22)
        Me.mnuZoom.Text = "&Zoom"
        '
        'mnuZoomIn
        '
        Me.mnuZoomIn.Image = Global.Cydeto.My.Resources.Resources.SpinUp
        Me.mnuZoomIn.Name = "mnuZoomIn"
        Me.mnuZoomIn.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuZoomIn.Size = New System.Drawing.Size(187, 22)
        Me.mnuZoomIn.Text = "&In 10%"
        '
        'mnuZoomOut
        '
        Me.mnuZoomOut.Image = Global.Cydeto.My.Resources.Resources.SpinDown
        Me.mnuZoomOut.Name = "mnuZoomOut"
        Me.mnuZoomOut.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuZoomOut.Size = New System.Drawing.Size(187, 22)
        Me.mnuZoomOut.Text = "&Out 10%"
        '
        'mnuZoom100
        '
        Me.mnuZoom100.Name = "mnuZoom100"
        Me.mnuZoom100.Size = New System.Drawing.Size(187, 22)
        Me.mnuZoom100.Text = "&To 100%"
        '
        'mnuZoomToMyZoom
        '
        Me.mnuZoomToMyZoom.Name = "mnuZoomToMyZoom"
        Me.mnuZoomToMyZoom.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuZoomToMyZoom.Size = New System.Drawing.Size(187, 22)
        Me.mnuZoomToMyZoom.Text = "To My &Zoom"
        '
        'mnuRotate
        '
        Me.mnuRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuRotateRight, Me.mnuRotateLeft, Me.mnuRotate180})
        Me.mnuRotate.Name = "mnuRotate"
        Me.mnuRotate.Size = New System.Drawing.Size(233, 22)
        Me.mnuRotate.Text = "R&otate"
        '
        'mnuRotateRight
        '
        Me.mnuRotateRight.Name = "mnuRotateRight"
        Me.mnuRotateRight.Size = New System.Drawing.Size(104, 22)
        Me.mnuRotateRight.Text = "&Right"
        '
        'mnuRotateLeft
        '
        Me.mnuRotateLeft.Name = "mnuRotateLeft"
        Me.mnuRotateLeft.Size = New System.Drawing.Size(104, 22)
        Me.mnuRotateLeft.Text = "&Left"
        '
        'mnuRotate180
        '
        Me.mnuRotate180.Name = "mnuRotate180"
        Me.mnuRotate180.Size = New System.Drawing.Size(104, 22)
        Me.mnuRotate180.Text = "&Invert"
        '
        'mnuPage
        '
        Me.mnuPage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFirstPage, Me.mnuLastPage, Me.mnuNextPage, Me.mnuPreviousPage, Me.mnuGoToPage, Me.mnuSetNumber})
        Me.mnuPage.Name = "mnuPage"
        Me.mnuPage.Size = New System.Drawing.Size(233, 22)
        Me.mnuPage.Text = "&Page"
        '
        'mnuFirstPage
        '
        Me.mnuFirstPage.Name = "mnuFirstPage"
        Me.mnuFirstPage.Size = New System.Drawing.Size(160, 22)
        Me.mnuFirstPage.Text = "F&irst"
        '
        'mnuLastPage
        '
        Me.mnuLastPage.Name = "mnuLastPage"
        Me.mnuLastPage.Size = New System.Drawing.Size(160, 22)
        Me.mnuLastPage.Text = "Las&t"
        '
        'mnuNextPage
        '
        Me.mnuNextPage.Image = Global.Cydeto.My.Resources.Resources.SpinUp
        Me.mnuNextPage.Name = "mnuNextPage"
        Me.mnuNextPage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.mnuNextPage.Size = New System.Drawing.Size(160, 22)
        Me.mnuNextPage.Text = "N&ext"
        '
        'mnuPreviousPage
        '
        Me.mnuPreviousPage.Image = Global.Cydeto.My.Resources.Resources.SpinDown
        Me.mnuPreviousPage.Name = "mnuPreviousPage"
        Me.mnuPreviousPage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuPreviousPage.Size = New System.Drawing.Size(160, 22)
        Me.mnuPreviousPage.Text = "P&revious"
        '
        'mnuGoToPage
        '
        Me.mnuGoToPage.Name = "mnuGoToPage"
        Me.mnuGoToPage.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuGoToPage.Size = New System.Drawing.Size(160, 22)
        Me.mnuGoToPage.Text = "&Go To..."
        '
        'mnuSetNumber
        '
        Me.mnuSetNumber.Name = "mnuSetNumber"
        Me.mnuSetNumber.Size = New System.Drawing.Size(160, 22)
        Me.mnuSetNumber.Text = "Set &Number..."
        '
        'mnuThumbnails
        '
        Me.mnuThumbnails.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPageThumbnail, Me.mnuThumbnailView, Me.mnuThumbnailSize})
        Me.mnuThumbnails.Name = "mnuThumbnails"
        Me.mnuThumbnails.Size = New System.Drawing.Size(233, 22)
        Me.mnuThumbnails.Text = "&Thumbnails"
        '
        'mnuPageThumbnail
        '
        Me.mnuPageThumbnail.Image = Global.Cydeto.My.Resources.Resources.PageThumbnail
        Me.mnuPageThumbnail.Name = "mnuPageThumbnail"
        Me.mnuPageThumbnail.Size = New System.Drawing.Size(161, 22)
        Me.mnuPageThumbnail.Text = "&Page Thumbnail"
        '
        'mnuThumbnailView
        '
        Me.mnuThumbnailView.Image = Global.Cydeto.My.Resources.Resources.ThumbnailView
        Me.mnuThumbnailView.Name = "mnuThumbnailView"
        Me.mnuThumbnailView.Size = New System.Drawing.Size(161, 22)
        Me.mnuThumbnailView.Text = "Thumbnail &View"
        '
        'mnuThumbnailSize
        '
        Me.mnuThumbnailSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuThumbnailSize6, Me.mnuThumbnailSize5, Me.mnuThumbnailSize4, Me.mnuThumbnailSize3, Me.mnuThumbnailSize2, Me.mnuThumbnailSize1})
        Me.mnuThumbnailSize.Name = "mnuThumbnailSize"
        Me.mnuThumbnailSize.Size = New System.Drawing.Size(161, 22)
        Me.mnuThumbnailSize.Text = "Thumbnail &Size"
        '
        'mnuThumbnailSize6
        '
        Me.mnuThumbnailSize6.Name = "mnuThumbnailSize6"
        Me.mnuThumbnailSize6.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize6.Text = "&Jumbo"
        '
        'mnuThumbnailSize5
        '
        Me.mnuThumbnailSize5.Name = "mnuThumbnailSize5"
        Me.mnuThumbnailSize5.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize5.Text = "La&rgest"
        '
        'mnuThumbnailSize4
        '
        Me.mnuThumbnailSize4.Name = "mnuThumbnailSize4"
        Me.mnuThumbnailSize4.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize4.Text = "&Large"
        '
        'mnuThumbnailSize3
        '
        Me.mnuThumbnailSize3.Name = "mnuThumbnailSize3"
        Me.mnuThumbnailSize3.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize3.Text = "&Medium"
        '
        'mnuThumbnailSize2
        '
        Me.mnuThumbnailSize2.Name = "mnuThumbnailSize2"
        Me.mnuThumbnailSize2.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize2.Text = "&Small"
        '
        'mnuThumbnailSize1
        '
        Me.mnuThumbnailSize1.Name = "mnuThumbnailSize1"
        Me.mnuThumbnailSize1.Size = New System.Drawing.Size(119, 22)
        Me.mnuThumbnailSize1.Text = "Smalles&t"
        '
        'mnuPageView
        '
        Me.mnuPageView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSavePageSettings, Me.mnuForgetPageView})
        Me.mnuPageView.Name = "mnuPageView"
        Me.mnuPageView.Size = New System.Drawing.Size(233, 22)
        Me.mnuPageView.Text = "Page &View"
        '
        'mnuSavePageSettings
        '
        Me.mnuSavePageSettings.Name = "mnuSavePageSettings"
        Me.mnuSavePageSettings.Size = New System.Drawing.Size(132, 22)
        Me.mnuSavePageSettings.Text = "&Remember"
        '
        'mnuForgetPageView
        '
        Me.mnuForgetPageView.Name = "mnuForgetPageView"
        Me.mnuForgetPageView.Size = New System.Drawing.Size(132, 22)
        Me.mnuForgetPageView.Text = "&Forget"
        '
        'mnuShowAnnotations
        '
        Me.mnuShowAnnotations.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowAnnotationsNotes, Me.mnuShowAnnotationsSounds, Me.mnuShowAnnotationsHighlighting, Me.mnuShowAnnotationsCircles, Me.mnuShowAnnotationsBookmarks})
        Me.mnuShowAnnotations.Name = "mnuShowAnnotations"
        Me.mnuShowAnnotations.Size = New System.Drawing.Size(233, 22)
        Me.mnuShowAnnotations.Text = "&Annotations"
        '
        'mnuShowAnnotationsNotes
        '
        Me.mnuShowAnnotationsNotes.Name = "mnuShowAnnotationsNotes"
        Me.mnuShowAnnotationsNotes.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowAnnotationsNotes.Text = "Show &Notes"
        '
        'mnuShowAnnotationsSounds
        '
        Me.mnuShowAnnotationsSounds.Name = "mnuShowAnnotationsSounds"
        Me.mnuShowAnnotationsSounds.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowAnnotationsSounds.Text = "Show &Voice Notes"
        '
        'mnuShowAnnotationsHighlighting
        '
        Me.mnuShowAnnotationsHighlighting.Name = "mnuShowAnnotationsHighlighting"
        Me.mnuShowAnnotationsHighlighting.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowAnnotationsHighlighting.Text = "Show &Highlighting"
        '
        'mnuShowAnnotationsCircles
        '
        Me.mnuShowAnnotationsCircles.Name = "mnuShowAnnotationsCircles"
        Me.mnuShowAnnotationsCircles.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowAnnotationsCircles.Text = "Show &Circles"
        '
        'mnuShowAnnotationsBookmarks
        '
        Me.mnuShowAnnotationsBookmarks.Name = "mnuShowAnnotationsBookmarks"
        Me.mnuShowAnnotationsBookmarks.Size = New System.Drawing.Size(173, 22)
        Me.mnuShowAnnotationsBookmarks.Text = "Show &Bookmarks"
        '
        'mnuViewSeparator
        '
        Me.mnuViewSeparator.Name = "mnuViewSeparator"
        Me.mnuViewSeparator.Size = New System.Drawing.Size(230, 6)
        '
        'mnuViewMagnifySpokenWord
        '
        Me.mnuViewMagnifySpokenWord.Image = Global.Cydeto.My.Resources.Resources.Magnify1
        Me.mnuViewMagnifySpokenWord.Name = "mnuViewMagnifySpokenWord"
        Me.mnuViewMagnifySpokenWord.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuViewMagnifySpokenWord.Size = New System.Drawing.Size(233, 22)
        Me.mnuViewMagnifySpokenWord.Text = "Magnify Spo&ken Word"
        '
        'mnuWrite
        '
        Me.mnuWrite.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWritingNew, Me.mnuBrainstorm, Me.mnuOutliner, Me.mnuDrafter, Me.mnuSplitScreen, Me.mnuProofreader})
        Me.mnuWrite.Name = "mnuWrite"
        Me.mnuWrite.Size = New System.Drawing.Size(47, 20)
        Me.mnuWrite.Text = "Wr&ite"
        '
        'mnuWritingNew
        '
        Me.mnuWritingNew.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWritingNewBrainstorm, Me.mnuWritingNewOutline, Me.mnuWritingNewDraft})
        Me.mnuWritingNew.Name = "mnuWritingNew"
        Me.mnuWritingNew.Size = New System.Drawing.Size(135, 22)
        Me.mnuWritingNew.Text = "&New"
        '
        'mnuWritingNewBrainstorm
        '
        Me.mnuWritingNewBrainstorm.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWritingBrainstormBlank, Me.mnuWritingBrainstormTemplate})
        Me.mnuWritingNewBrainstorm.Name = "mnuWritingNewBrainstorm"
        Me.mnuWritingNewBrainstorm.Size = New System.Drawing.Size(132, 22)
        Me.mnuWritingNewBrainstorm.Text = "Brainstorm"
        '
        'mnuWritingBrainstormBlank
        '
        Me.mnuWritingBrainstormBlank.Name = "mnuWritingBrainstormBlank"
        Me.mnuWritingBrainstormBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingBrainstormBlank.Text = "Blank"
        '
        'mnuWritingBrainstormTemplate
        '
        Me.mnuWritingBrainstormTemplate.Name = "mnuWritingBrainstormTemplate"
        Me.mnuWritingBrainstormTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingBrainstormTemplate.Text = "From Template"
        '
        'mnuWritingNewOutline
        '
        Me.mnuWritingNewOutline.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWritingOutlineBlank, Me.mnuWritingOutlineTemplate})
        Me.mnuWritingNewOutline.Name = "mnuWritingNewOutline"
        Me.mnuWritingNewOutline.Size = New System.Drawing.Size(132, 22)
        Me.mnuWritingNewOutline.Text = "&Outline"
        '
        'mnuWritingOutlineBlank
        '
        Me.mnuWritingOutlineBlank.Name = "mnuWritingOutlineBlank"
        Me.mnuWritingOutlineBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingOutlineBlank.Text = "Blank"
        '
        'mnuWritingOutlineTemplate
        '
        Me.mnuWritingOutlineTemplate.Name = "mnuWritingOutlineTemplate"
        Me.mnuWritingOutlineTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingOutlineTemplate.Text = "From Template"
        '
        'mnuWritingNewDraft
        '
        Me.mnuWritingNewDraft.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuWritingDraftBlank, Me.mnuWritingDraftTemplate})
        Me.mnuWritingNewDraft.Name = "mnuWritingNewDraft"
        Me.mnuWritingNewDraft.Size = New System.Drawing.Size(132, 22)
        Me.mnuWritingNewDraft.Text = "Draft"
        '
        'mnuWritingDraftBlank
        '
        Me.mnuWritingDraftBlank.Name = "mnuWritingDraftBlank"
        Me.mnuWritingDraftBlank.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingDraftBlank.Text = "Blank"
        '
        'mnuWritingDraftTemplate
        '
        Me.mnuWritingDraftTemplate.Name = "mnuWritingDraftTemplate"
        Me.mnuWritingDraftTemplate.Size = New System.Drawing.Size(154, 22)
        Me.mnuWritingDraftTemplate.Text = "From Template"
        '
        'mnuBrainstorm
        '
        Me.mnuBrainstorm.Image = CType(resources.GetObject("mnuBrainstorm.Image"), System.Drawing.Image)
        Me.mnuBrainstorm.Name = "mnuBrainstorm"
        Me.mnuBrainstorm.Size = New System.Drawing.Size(135, 22)
        Me.mnuBrainstorm.Text = "&Brainstorm"
        '
        'mnuOutliner
        '
        Me.mnuOutliner.Image = CType(resources.GetObject("mnuOutliner.Image"), System.Drawing.Image)
        Me.mnuOutliner.Name = "mnuOutliner"
        Me.mnuOutliner.Size = New System.Drawing.Size(135, 22)
        Me.mnuOutliner.Text = "&Outline"
        '
        'mnuDrafter
        '
        Me.mnuDrafter.Image = CType(resources.GetObject("mnuDrafter.Image"), System.Drawing.Image)
        Me.mnuDrafter.Name = "mnuDrafter"
        Me.mnuDrafter.Size = New System.Drawing.Size(135, 22)
        Me.mnuDrafter.Text = "&Draft"
        '
        'mnuSplitScreen
        '
        Me.mnuSplitScreen.Image = CType(resources.GetObject("mnuSplitScreen.Image"), System.Drawing.Image)
        Me.mnuSplitScreen.Name = "mnuSplitScreen"
        Me.mnuSplitScreen.Size = New System.Drawing.Size(135, 22)
        Me.mnuSplitScreen.Text = "Split Screen"
        '
        'mnuProofreader
        '
        Me.mnuProofreader.Image = CType(resources.GetObject("mnuProofreader.Image"), System.Drawing.Image)
        Me.mnuProofreader.Name = "mnuProofreader"
        Me.mnuProofreader.Size = New System.Drawing.Size(135, 22)
        Me.mnuProofreader.Text = "&Review"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHighlight, Me.mnuNoteMenu, Me.mnuLanguageTagging, Me.mnuToolSeparator1, Me.mnuBookmarks, Me.mnuSpellCheck, Me.mnuRankedSpelling, Me.mnuWordPrediction, Me.mnuFloatingWordlist, Me.mnuVocabularyLists, Me.mnuMarkupTest, Me.mnuEditPronounce, Me.mnuUsageLogOptions, Me.mnuNoteTaker, Me.mnuNoteSnippet, Me.mnuAddEditHyperlink, Me.mnuToolSeparator2, Me.mnuOptions, Me.mnuMachineOptions, Me.mnuCustomize})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(47, 20)
        Me.mnuTools.Text = "&Tools"
        '
        'mnuHighlight
        '
        Me.mnuHighlight.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHighlightRemove, Me.mnuHighlightYellow, Me.mnuHighlightGreen, Me.mnuHighlightCyan, Me.mnuHighlightMagenta, Me.mnuHighlightColorX, Me.mnuHighlightColorY, Me.mnuHighlightCircleRed, Me.mnuHighlightCircleBlue, Me.mnuVLHighlightSeparator})
        Me.mnuHighlight.Name = "mnuHighlight"
        Me.mnuHighlight.Size = New System.Drawing.Size(217, 22)
        Me.mnuHighlight.Text = "&Highlight"
        '
        'mnuHighlightRemove
        '
        Me.mnuHighlightRemove.Image = Global.Cydeto.My.Resources.Resources.HighlightRemove
        Me.mnuHighlightRemove.Name = "mnuHighlightRemove"
        Me.mnuHighlightRemove.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightRemove.Text = "&Erase"
        '
        'mnuHighlightYellow
        '
        Me.mnuHighlightYellow.Image = Global.Cydeto.My.Resources.Resources.HighlightYellow
        Me.mnuHighlightYellow.Name = "mnuHighlightYellow"
        Me.mnuHighlightYellow.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightYellow.Text = "&1 Yellow Highlighter"
        '
        'mnuHighlightGreen
        '
        Me.mnuHighlightGreen.Image = Global.Cydeto.My.Resources.Resources.HighlightGreen
        Me.mnuHighlightGreen.Name = "mnuHighlightGreen"
        Me.mnuHighlightGreen.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightGreen.Text = "&2 Green Highlighter"
        '
        'mnuHighlightCyan
        '
        Me.mnuHighlightCyan.Image = Global.Cydeto.My.Resources.Resources.HighlightCyan
        Me.mnuHighlightCyan.Name = "mnuHighlightCyan"
        Me.mnuHighlightCyan.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightCyan.Text = "&3 Blue Highlighter"
        '
        'mnuHighlightMagenta
        '
        Me.mnuHighlightMagenta.Image = Global.Cydeto.My.Resources.Resources.HighlightMagenta
        Me.mnuHighlightMagenta.Name = "mnuHighlightMagenta"
        Me.mnuHighlightMagenta.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightMagenta.Text = "&4 Pink Highlighter"
        '
        'mnuHighlightColorX
        '
        Me.mnuHighlightColorX.Image = Global.Cydeto.My.Resources.Resources.HighlightPeach
        Me.mnuHighlightColorX.Name = "mnuHighlightColorX"
        Me.mnuHighlightColorX.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightColorX.Text = "&5 Orange highlighter"
        '
        'mnuHighlightColorY
        '
        Me.mnuHighlightColorY.Image = Global.Cydeto.My.Resources.Resources.HighlightGray
        Me.mnuHighlightColorY.Name = "mnuHighlightColorY"
        Me.mnuHighlightColorY.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightColorY.Text = "&6 Gray highlighter"
        '
        'mnuHighlightCircleRed
        '
        Me.mnuHighlightCircleRed.Image = Global.Cydeto.My.Resources.Resources.CircleRed
        Me.mnuHighlightCircleRed.Name = "mnuHighlightCircleRed"
        Me.mnuHighlightCircleRed.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightCircleRed.Text = "&8 Red circle"
        '
        'mnuHighlightCircleBlue
        '
        Me.mnuHighlightCircleBlue.Image = Global.Cydeto.My.Resources.Resources.CircleBlue
        Me.mnuHighlightCircleBlue.Name = "mnuHighlightCircleBlue"
        Me.mnuHighlightCircleBlue.Size = New System.Drawing.Size(183, 22)
        Me.mnuHighlightCircleBlue.Text = "&7 Blue circle"
        '
        'mnuVLHighlightSeparator
        '
        Me.mnuVLHighlightSeparator.Name = "mnuVLHighlightSeparator"
        Me.mnuVLHighlightSeparator.Size = New System.Drawing.Size(180, 6)
        '
        'mnuNoteMenu
        '
        Me.mnuNoteMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNote, Me.mnuStickyNote, Me.mnuTeacherNote, Me.mnuEditTeacherNote, Me.mnuTransNote, Me.mnuRemoveNote, Me.mnuAddSound, Me.mnuDeleteNote, Me.mnuNoteSeparator1, Me.mnuStickyOptions})
        Me.mnuNoteMenu.Name = "mnuNoteMenu"
        Me.mnuNoteMenu.Size = New System.Drawing.Size(217, 22)
        Me.mnuNoteMenu.Text = "&Note"
        '
        'mnuNote
        '
        Me.mnuNote.Image = Global.Cydeto.My.Resources.Resources.Note
        Me.mnuNote.Name = "mnuNote"
        Me.mnuNote.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F5), System.Windows.Forms.Keys)
        Me.mnuNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuNote.Text = "Add &Footnote"
        '
        'mnuStickyNote
        '
        Me.mnuStickyNote.Image = Global.Cydeto.My.Resources.Resources.Sticky
        Me.mnuStickyNote.Name = "mnuStickyNote"
        Me.mnuStickyNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuStickyNote.Text = "Add &Sticky Note"
        '
        'mnuTeacherNote
        '
        Me.mnuTeacherNote.Image = Global.Cydeto.My.Resources.Resources.BubbleNote
        Me.mnuTeacherNote.Name = "mnuTeacherNote"
        Me.mnuTeacherNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuTeacherNote.Text = "Add &Bubble note"
        '
        'mnuEditTeacherNote
        '
        Me.mnuEditTeacherNote.Image = Global.Cydeto.My.Resources.Resources.BubbleNote
        Me.mnuEditTeacherNote.Name = "mnuEditTeacherNote"
        Me.mnuEditTeacherNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuEditTeacherNote.Text = "Edit &Bubble Note..."
        '
        'mnuTransNote
        '
        Me.mnuTransNote.Image = Global.Cydeto.My.Resources.Resources.StickyText
        Me.mnuTransNote.Name = "mnuTransNote"
        Me.mnuTransNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuTransNote.Text = "Add &Text Note"
        '
        'mnuRemoveNote
        '
        Me.mnuRemoveNote.Image = Global.Cydeto.My.Resources.Resources.NoteClose
        Me.mnuRemoveNote.Name = "mnuRemoveNote"
        Me.mnuRemoveNote.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F6), System.Windows.Forms.Keys)
        Me.mnuRemoveNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuRemoveNote.Text = "&Close Footnote"
        '
        'mnuAddSound
        '
        Me.mnuAddSound.Image = Global.Cydeto.My.Resources.Resources.Voice
        Me.mnuAddSound.Name = "mnuAddSound"
        Me.mnuAddSound.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.mnuAddSound.Size = New System.Drawing.Size(241, 22)
        Me.mnuAddSound.Text = "Add &Voice Note..."
        '
        'mnuDeleteNote
        '
        Me.mnuDeleteNote.Image = Global.Cydeto.My.Resources.Resources.Delete1
        Me.mnuDeleteNote.Name = "mnuDeleteNote"
        Me.mnuDeleteNote.Size = New System.Drawing.Size(241, 22)
        Me.mnuDeleteNote.Text = "&Delete Note"
        '
        'mnuNoteSeparator1
        '
        Me.mnuNoteSeparator1.Name = "mnuNoteSeparator1"
        Me.mnuNoteSeparator1.Size = New System.Drawing.Size(238, 6)
        '
        'mnuStickyOptions
        '
        Me.mnuStickyOptions.Name = "mnuStickyOptions"
        Me.mnuStickyOptions.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F3), System.Windows.Forms.Keys)
        Me.mnuStickyOptions.Size = New System.Drawing.Size(241, 22)
        Me.mnuStickyOptions.Text = "Default Note &Options..."
        '
        'mnuLanguageTagging
        '
        Me.mnuLanguageTagging.Image = Global.Cydeto.My.Resources.Resources.LanguageTagging
        Me.mnuLanguageTagging.Name = "mnuLanguageTagging"
        Me.mnuLanguageTagging.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F2), System.Windows.Forms.Keys)
        Me.mnuLanguageTagging.Size = New System.Drawing.Size(217, 22)
        Me.mnuLanguageTagging.Text = "&Language tagging"
        '
        'mnuToolSeparator1
        '
        Me.mnuToolSeparator1.Name = "mnuToolSeparator1"
        Me.mnuToolSeparator1.Size = New System.Drawing.Size(214, 6)
        '
        'mnuBookmarks
        '
        Me.mnuBookmarks.Image = Global.Cydeto.My.Resources.Resources.Bookmark1
        Me.mnuBookmarks.Name = "mnuBookmarks"
        Me.mnuBookmarks.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F12), System.Windows.Forms.Keys)
        Me.mnuBookmarks.Size = New System.Drawing.Size(217, 22)
        Me.mnuBookmarks.Text = "&Bookmarks..."
        '
        'mnuSpellCheck
        '
        Me.mnuSpellCheck.Image = Global.Cydeto.My.Resources.Resources.SpellCheck1
        Me.mnuSpellCheck.Name = "mnuSpellCheck"
        Me.mnuSpellCheck.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F8), System.Windows.Forms.Keys)
        Me.mnuSpellCheck.Size = New System.Drawing.Size(217, 22)
        Me.mnuSpellCheck.Text = "&Spell Check"
        '
        'mnuRankedSpelling
        '
        Me.mnuRankedSpelling.Name = "mnuRankedSpelling"
        Me.mnuRankedSpelling.Size = New System.Drawing.Size(217, 22)
        Me.mnuRankedSpelling.Text = "&Ranked Spelling..."
        '
        'mnuWordPrediction
        '
        Me.mnuWordPrediction.Image = Global.Cydeto.My.Resources.Resources.WordPrediction1
        Me.mnuWordPrediction.Name = "mnuWordPrediction"
        Me.mnuWordPrediction.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F11), System.Windows.Forms.Keys)
        Me.mnuWordPrediction.Size = New System.Drawing.Size(217, 22)
        Me.mnuWordPrediction.Text = "&Word Prediction"
        '
        'mnuFloatingWordlist
        '
        Me.mnuFloatingWordlist.Image = Global.Cydeto.My.Resources.Resources.WordList
        Me.mnuFloatingWordlist.Name = "mnuFloatingWordlist"
        Me.mnuFloatingWordlist.Size = New System.Drawing.Size(217, 22)
        Me.mnuFloatingWordlist.Text = "Floa&ting Word Lists"
        '
        'mnuVocabularyLists
        '
        Me.mnuVocabularyLists.Name = "mnuVocabularyLists"
        Me.mnuVocabularyLists.Size = New System.Drawing.Size(217, 22)
        Me.mnuVocabularyLists.Text = "S&etup Word Lists..."
        '
        'mnuMarkupTest
        '
        Me.mnuMarkupTest.Image = Global.Cydeto.My.Resources.Resources.Blanks
        Me.mnuMarkupTest.Name = "mnuMarkupTest"
        Me.mnuMarkupTest.Size = New System.Drawing.Size(217, 22)
        Me.mnuMarkupTest.Text = "&Fill in the Blanks"
        '
        'mnuEditPronounce
        '
        Me.mnuEditPronounce.Name = "mnuEditPronounce"
        Me.mnuEditPronounce.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F7), System.Windows.Forms.Keys)
        Me.mnuEditPronounce.Size = New System.Drawing.Size(217, 22)
        Me.mnuEditPronounce.Text = "&Pronunciations..."
        '
        'mnuUsageLogOptions
        '
        Me.mnuUsageLogOptions.Name = "mnuUsageLogOptions"
        Me.mnuUsageLogOptions.Size = New System.Drawing.Size(217, 22)
        Me.mnuUsageLogOptions.Text = "&Usage Log..."
        '
        'mnuNoteTaker
        '
        Me.mnuNoteTaker.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNewColumnNotes, Me.mnuOpenColumnNotes, Me.mnuCloseColumnNotes, Me.mnuColumnNotesSave, Me.mnuColumnNotesSaveAs, Me.mnuJoinColumnNotes})
        Me.mnuNoteTaker.Image = Global.Cydeto.My.Resources.Resources.ColumnNotes
        Me.mnuNoteTaker.Name = "mnuNoteTaker"
        Me.mnuNoteTaker.Size = New System.Drawing.Size(217, 22)
        Me.mnuNoteTaker.Text = "&Column Notes"
        '
        'mnuNewColumnNotes
        '
        Me.mnuNewColumnNotes.Name = "mnuNewColumnNotes"
        Me.mnuNewColumnNotes.Size = New System.Drawing.Size(203, 22)
        Me.mnuNewColumnNotes.Text = "New Column Notes"
        '
        'mnuOpenColumnNotes
        '
        Me.mnuOpenColumnNotes.Name = "mnuOpenColumnNotes"
        Me.mnuOpenColumnNotes.Size = New System.Drawing.Size(203, 22)
        Me.mnuOpenColumnNotes.Text = "Open Column Notes..."
        '
        'mnuCloseColumnNotes
        '
        Me.mnuCloseColumnNotes.Name = "mnuCloseColumnNotes"
        Me.mnuCloseColumnNotes.Size = New System.Drawing.Size(203, 22)
        Me.mnuCloseColumnNotes.Text = "Close Column Notes"
        '
        'mnuColumnNotesSave
        '
        Me.mnuColumnNotesSave.Name = "mnuColumnNotesSave"
        Me.mnuColumnNotesSave.Size = New System.Drawing.Size(203, 22)
        Me.mnuColumnNotesSave.Text = "Save Column Notes"
        '
        'mnuColumnNotesSaveAs
        '
        Me.mnuColumnNotesSaveAs.Name = "mnuColumnNotesSaveAs"
        Me.mnuColumnNotesSaveAs.Size = New System.Drawing.Size(203, 22)
        Me.mnuColumnNotesSaveAs.Text = "Save Column Notes As..."
        '
        'mnuJoinColumnNotes
        '
        Me.mnuJoinColumnNotes.Name = "mnuJoinColumnNotes"
        Me.mnuJoinColumnNotes.Size = New System.Drawing.Size(203, 22)
        Me.mnuJoinColumnNotes.Text = "Join Column Notes..."
        '
        'mnuNoteSnippet
        '
        Me.mnuNoteSnippet.Image = Global.Cydeto.My.Resources.Resources.NoteSnippet
        Me.mnuNoteSnippet.Name = "mnuNoteSnippet"
        Me.mnuNoteSnippet.Size = New System.Drawing.Size(217, 22)
        Me.mnuNoteSnippet.Text = "Note Sn&ippets"
        '
        'mnuAddEditHyperlink
        '
        Me.mnuAddEditHyperlink.Name = "mnuAddEditHyperlink"
        Me.mnuAddEditHyperlink.Size = New System.Drawing.Size(217, 22)
        Me.mnuAddEditHyperlink.Text = "Add/Edit Hyperlink..."
        '
        'mnuToolSeparator2
        '
        Me.mnuToolSeparator2.Name = "mnuToolSeparator2"
        Me.mnuToolSeparator2.Size = New System.Drawing.Size(214, 6)
        '
        'mnuOptions
        '
        Me.mnuOptions.Name = "mnuOptions"
        Me.mnuOptions.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.mnuOptions.Size = New System.Drawing.Size(217, 22)
        Me.mnuOptions.Text = "&Options..."
        '
        'mnuMachineOptions
        '
        Me.mnuMachineOptions.Name = "mnuMachineOptions"
        Me.mnuMachineOptions.Size = New System.Drawing.Size(217, 22)
        Me.mnuMachineOptions.Text = "&Lock Features..."
        '
        'mnuCustomize
        '
        Me.mnuCustomize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCustomizeToolbars, Me.mnuButtonSet, Me.mnuCustomizeRMB})
        Me.mnuCustomize.Name = "mnuCustomize"
        Me.mnuCustomize.Size = New System.Drawing.Size(217, 22)
        Me.mnuCustomize.Text = "Custo&mize"
        '
        'mnuCustomizeToolbars
        '
        Me.mnuCustomizeToolbars.Name = "mnuCustomizeToolbars"
        Me.mnuCustomizeToolbars.Size = New System.Drawing.Size(189, 22)
        Me.mnuCustomizeToolbars.Text = "&Toolbars..."
        '
        'mnuButtonSet
        '
        Me.mnuButtonSet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuButtonSetEmpty})
        Me.mnuButtonSet.Name = "mnuButtonSet"
        Me.mnuButtonSet.Size = New System.Drawing.Size(189, 22)
        Me.mnuButtonSet.Text = "&Apply Toolbar Set"
        '
        'mnuButtonSetEmpty
        '
        Me.mnuButtonSetEmpty.Name = "mnuButtonSetEmpty"
        Me.mnuButtonSetEmpty.Size = New System.Drawing.Size(124, 22)
        Me.mnuButtonSetEmpty.Text = "<empty>"
        '
        'mnuCustomizeRMB
        '
        Me.mnuCustomizeRMB.Name = "mnuCustomizeRMB"
        Me.mnuCustomizeRMB.Size = New System.Drawing.Size(189, 22)
        Me.mnuCustomizeRMB.Text = "&Right Mouse Button..."
        '
        'mnuDictionary
        '
        Me.mnuDictionary.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectedWord, Me.mnuSpecificLexical, Me.mnuSpellWords, Me.mnuDictSeparator1, Me.mnuSelectDict})
        Me.mnuDictionary.Name = "mnuDictionary"
        Me.mnuDictionary.Size = New System.Drawing.Size(71, 20)
        Me.mnuDictionary.Text = "Refere&nce"
        '
        'mnuSelectedWord
        '
        Me.mnuSelectedWord.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuGetDefinition, Me.mnuGetSynonyms, Me.mnuGetSyllables, Me.mnuGetWordPicture, Me.mnuGetPronunciation})
        Me.mnuSelectedWord.Name = "mnuSelectedWord"
        Me.mnuSelectedWord.Size = New System.Drawing.Size(193, 22)
        Me.mnuSelectedWord.Text = "&Selected Word"
        '
        'mnuGetDefinition
        '
        Me.mnuGetDefinition.Image = Global.Cydeto.My.Resources.Resources.Definition1
        Me.mnuGetDefinition.Name = "mnuGetDefinition"
        Me.mnuGetDefinition.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuGetDefinition.Size = New System.Drawing.Size(192, 22)
        Me.mnuGetDefinition.Text = "&Definition"
        '
        'mnuGetSynonyms
        '
        Me.mnuGetSynonyms.Image = Global.Cydeto.My.Resources.Resources.Synonym
        Me.mnuGetSynonyms.Name = "mnuGetSynonyms"
        Me.mnuGetSynonyms.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuGetSynonyms.Size = New System.Drawing.Size(192, 22)
        Me.mnuGetSynonyms.Text = "&Synonyms"
        '
        'mnuGetSyllables
        '
        Me.mnuGetSyllables.Image = Global.Cydeto.My.Resources.Resources.Syllables1
        Me.mnuGetSyllables.Name = "mnuGetSyllables"
        Me.mnuGetSyllables.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuGetSyllables.Size = New System.Drawing.Size(192, 22)
        Me.mnuGetSyllables.Text = "S&yllables"
        '
        'mnuGetWordPicture
        '
        Me.mnuGetWordPicture.Image = Global.Cydeto.My.Resources.Resources.Picture
        Me.mnuGetWordPicture.Name = "mnuGetWordPicture"
        Me.mnuGetWordPicture.Size = New System.Drawing.Size(192, 22)
        Me.mnuGetWordPicture.Text = "&Picture"
        '
        'mnuGetPronunciation
        '
        Me.mnuGetPronunciation.Image = CType(resources.GetObject("mnuGetPronunciation.Image"), System.Drawing.Image)
        Me.mnuGetPronunciation.Name = "mnuGetPronunciation"
        Me.mnuGetPronunciation.Size = New System.Drawing.Size(192, 22)
        Me.mnuGetPronunciation.Text = "&Human Pronunciation"
        '
        'mnuSpecificLexical
        '
        Me.mnuSpecificLexical.Name = "mnuSpecificLexical"
        Me.mnuSpecificLexical.Size = New System.Drawing.Size(193, 22)
        Me.mnuSpecificLexical.Text = "Look Up &Word I Type..."
        '
        'mnuSpellWords
        '
        Me.mnuSpellWords.Image = Global.Cydeto.My.Resources.Resources.Spell1
        Me.mnuSpellWords.Name = "mnuSpellWords"
        Me.mnuSpellWords.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuSpellWords.Size = New System.Drawing.Size(193, 22)
        Me.mnuSpellWords.Text = "Spe&ll Word"
        '
        'mnuDictSeparator1
        '
        Me.mnuDictSeparator1.Name = "mnuDictSeparator1"
        Me.mnuDictSeparator1.Size = New System.Drawing.Size(190, 6)
        '
        'mnuSelectDict
        '
        Me.mnuSelectDict.Name = "mnuSelectDict"
        Me.mnuSelectDict.Size = New System.Drawing.Size(193, 22)
        Me.mnuSelectDict.Text = "Select Di&ctionary"
        '
        'mnuWindow
        '
        Me.mnuWindow.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCascade, Me.mnuTileHorizontal, Me.mnuTileVertical, Me.mnuArrangeIcons, Me.mnuWinSeparator1, Me.mnuCloseMenu, Me.mnuWinSeparator2, Me.mnuWindow1, Me.mnuWindow2, Me.mnuWindow3, Me.mnuWindow4, Me.mnuWindow5, Me.mnuWindow6, Me.mnuWindow7, Me.mnuWindow8, Me.mnuWindow9, Me.mnuWindow10})
        Me.mnuWindow.Name = "mnuWindow"
        Me.mnuWindow.Size = New System.Drawing.Size(63, 20)
        Me.mnuWindow.Text = "&Window"
        '
        'mnuCascade
        '
        Me.mnuCascade.Name = "mnuCascade"
        Me.mnuCascade.Size = New System.Drawing.Size(160, 22)
        Me.mnuCascade.Text = "&Cascade"
        '
        'mnuTileHorizontal
        '
        Me.mnuTileHorizontal.Name = "mnuTileHorizontal"
        Me.mnuTileHorizontal.Size = New System.Drawing.Size(160, 22)
        Me.mnuTileHorizontal.Text = "Tile &Horizontally"
        '
        'mnuTileVertical
        '
        Me.mnuTileVertical.Name = "mnuTileVertical"
        Me.mnuTileVertical.Size = New System.Drawing.Size(160, 22)
        Me.mnuTileVertical.Text = "Tile &Vertically"
        '
        'mnuArrangeIcons
        '
        Me.mnuArrangeIcons.Name = "mnuArrangeIcons"
        Me.mnuArrangeIcons.Size = New System.Drawing.Size(160, 22)
        Me.mnuArrangeIcons.Text = "&Arrange Icons"
        '
        'mnuWinSeparator1
        '
        Me.mnuWinSeparator1.Name = "mnuWinSeparator1"
        Me.mnuWinSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'mnuCloseMenu
        '
        Me.mnuCloseMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCloseAll, Me.mnuCloseAllLexical})
        Me.mnuCloseMenu.Name = "mnuCloseMenu"
        Me.mnuCloseMenu.Size = New System.Drawing.Size(160, 22)
        Me.mnuCloseMenu.Text = "C&lose"
        '
        'mnuCloseAll
        '
        Me.mnuCloseAll.Name = "mnuCloseAll"
        Me.mnuCloseAll.Size = New System.Drawing.Size(178, 22)
        Me.mnuCloseAll.Text = "&All Windows"
        '
        'mnuCloseAllLexical
        '
        Me.mnuCloseAllLexical.Name = "mnuCloseAllLexical"
        Me.mnuCloseAllLexical.Size = New System.Drawing.Size(178, 22)
        Me.mnuCloseAllLexical.Text = "&Reference Windows"
        '
        'mnuWinSeparator2
        '
        Me.mnuWinSeparator2.Name = "mnuWinSeparator2"
        Me.mnuWinSeparator2.Size = New System.Drawing.Size(157, 6)

    End Sub
End Class
