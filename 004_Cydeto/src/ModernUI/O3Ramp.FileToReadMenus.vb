' Connects the main menu strip's File, Edit, Scan and Read sections to the commands that carry
' them out, and labels the buttons of the highlighter flyout. Each Add…MenuHandlers method takes
' one menu section and subscribes its items' Click events. Some items get a parameterless lambda
' that calls a method on this form. Others get a method reached through theBridge, Reading or the
' form itself via AddressOf. Each of these methods should run once per menu instance, because
' AddHandler adds another subscription on every call, and a repeated run would make one click fire
' its command twice.
Imports System.IO
Imports KUtils
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports Cydeto.O3App
Imports Cydeto.ModernUI

Namespace ModernUI
Partial Public Class O3Ramp

    ''' <summary>
    ''' The Sub() lambdas discard the Click sender and event arguments, which lets parameterless
    ''' methods such as createBlankDraft act as handlers. The names inside a lambda are looked up
    ''' each time it runs, not when the handler is attached.
    ''' </summary>
    Private Sub AddFileMenuHandlers(ByVal file As MainMenuStrip.FileMenu)
        AddHandler file.[New].Draft.Blank.Click, Sub() createBlankDraft()
        AddHandler file.[New].Draft.FromTemplate.Click, Sub() createDraftFromTemplate()
        AddHandler file.[New].Brainstorm.Blank.Click, Sub() createBlankBrainStorm()
        AddHandler file.[New].Brainstorm.FromTemplate.Click, Sub() createBrainStormFromTemplate()
        AddHandler file.[New].Outline.Blank.Click, Sub() createBlankOutline()
        AddHandler file.[New].Outline.FromTemplate.Click, Sub() createOutlineFromTemplate()
        AddHandler file.[New].ImageFile.Click, Sub() createNewImage()
        AddHandler file.[New].ColumnNotesFile.Click, Sub() CreateNewColumnNotes()
        AddHandler file.[New].BibliographyNotesFile.Click, Sub() CreateNewBibliographyNotesAndShowAddEntryDialog()

        AddHandler file.Open.Click, Sub() openExisting()
        AddHandler file.Close.Click, Sub() doClose()
        AddHandler file.Save.Click, Sub() doSave()
        AddHandler file.SaveAs.Click, Sub() doSaveAs()
        AddHandler file.SavePageRange.Click, Sub() doSavePartial()

        AddHandler file.OpenFromLibrary.Click, Sub() openFromLibrary()
        AddHandler file.SaveToLibrary.Click, Sub() doSaveToLibrary()
        ' The inner lambda is built and invoked within the same click, so the net effect is a
        ' direct ShowDialog call. The click handler does not return until that dialog is closed.
        AddHandler file.ConfigureLibrary.Click, Sub()
                                                     Dim showLibrary = Sub()
                                                                           frmUniversalLibrary.ShowDialog()
                                                                       End Sub
                                                     showLibrary()
                                                 End Sub
        ' Opening from and copying to Google Drive go through methods on this form. Logging out is
        ' handed straight to GoogleDriveClient with no wrapper here.
        AddHandler file.OpenFromGoogleDrive.Click, Sub() OpenFromGoogleDrive()
        AddHandler file.CopyToGoogleDrive.Click, Sub() CopyToGoogleDrive()
        AddHandler file.LogOutOfGoogleDrive.Click, Sub() GoogleDriveClient.Logout()

        ' Each extract item maps to its own parameterless method, so none of them passes a choice
        ' of source or target through the menu.
        AddHandler file.Extract.ExtractNotesAndHighlights.Click, Sub() ExNotesAndHighlights()
        AddHandler file.Extract.ExtractHighlightsToColumnNotes.Click, Sub() ExHighlightsToColNotes()
        AddHandler file.Extract.ExtractColumnNotesToOutline.Click, Sub() ExColNotesToOutline()
        AddHandler file.Extract.ExtractText.Click, Sub() ExText()
        AddHandler file.Extract.ExtractHighlightsToVocabularyStudyGuide.Click, Sub() ExHighlightsToVocab()

        AddHandler file.Join.Click, Sub() FileJoin()

        ' From here on, several targets are attached with AddressOf. Each such method must have a
        ' signature VB can match to the Click event, and its target is resolved when AddHandler
        ' runs rather than on each click.
        AddHandler file.OpenWithEditor.MicrosoftWordPad.Click, AddressOf theBridge.OpenWithWordPad
        AddHandler file.OpenWithEditor.MicrosoftWord.Click, AddressOf theBridge.OpenWithWord
        AddHandler file.SendTo.MailRecipientAsText.Click, AddressOf theBridge.MailAsText
        AddHandler file.SendTo.MailRecipientAsAttachment.Click, AddressOf theBridge.MailAsAttachment

        AddHandler file.Print.Click, AddressOf theBridge.FilePrint
        AddHandler file.Properties.Click, AddressOf theBridge.FileProps
        AddHandler file.AudioFiles.CreateAudioFile.Click, AddressOf theBridge.CreateAudioFile
        AddHandler file.AudioFiles.AudioSpoolerStatus.Click, AddressOf theBridge.MonitorAudio
        AddHandler file.CheckinLicense.Click, Sub() CheckInNetLicenseToGo()
        AddHandler file.MyAccount.Click, AddressOf theBridge.ShowAccount
        AddHandler file.ChangeUser.Click, AddressOf theBridge.changeUser
        AddHandler file.[Exit].Click, Sub() FileExit()

    End Sub

    ''' <summary>
    ''' Sets the tooltips for the marking pen flyout buttons
    ''' </summary>
    Public Shared Sub SetHighlighterFlyoutToolTips(ByVal highlighterButton As HighlighterButton)
        ' Being Shared, this can label any HighlighterButton without an O3Ramp instance. Each
        ' flyout button takes the name of a Short highlight code from 1S to 8S, in this order:
        ' yellow, green, blue, pink, orange, gray, red circle, blue circle. SetToolTip stores the
        ' string it is given, so the tooltips keep the names read at this call until it runs
        ' again.
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.YellowHighlightButton, Highlight.getHighlightName(1S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.GreenHighlightButton, Highlight.getHighlightName(2S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.BlueHighlightButton, Highlight.getHighlightName(3S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.PinkHighlightButton, Highlight.getHighlightName(4S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.OrangeHighlightButton, Highlight.getHighlightName(5S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.GrayHighlightButton, Highlight.getHighlightName(6S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.RedCircleButton, Highlight.getHighlightName(7S))
        highlighterButton.Flyout.ToolTip.SetToolTip(highlighterButton.Flyout.BlueCircleButton, Highlight.getHighlightName(8S))
    End Sub

    ''' <summary>
    ''' Most edit commands go straight to theBridge. Line spacing, alignment and text find instead
    ''' go through parameterless methods on this form.
    ''' </summary>
    Private Sub AddEditMenuHandlers(ByVal edit As MainMenuStrip.EditMenu)
        AddHandler edit.Undo.Click, AddressOf theBridge.editUndo
        AddHandler edit.Cut.Click, AddressOf theBridge.editCut
        AddHandler edit.Copy.Click, AddressOf theBridge.editCopy
        AddHandler edit.Paste.Click, AddressOf theBridge.editPaste
        AddHandler edit.SelectAll.Click, AddressOf theBridge.editSelectAll
        AddHandler edit.ImageSelector.Click, AddressOf theBridge.SelectImage
        AddHandler edit.InsertPageBreak.Click, AddressOf theBridge.InsertPageBreak
        ' Each spacing and alignment item calls its own method, so the chosen value is fixed by
        ' which item was clicked, not passed as an argument.
        AddHandler edit.LineSpacingDropDown.[Single].Click, Sub() ChangeLSpaceSingle()
        AddHandler edit.LineSpacingDropDown.[Double].Click, Sub() ChangeLSpaceDouble()
        AddHandler edit.LineSpacingDropDown.Triple.Click, Sub() ChangeLSpaceTriple()
        AddHandler edit.TextAlignment.Left.Click, Sub() ChangeAlignmentLeft()
        AddHandler edit.TextAlignment.Right.Click, Sub() ChangeAlignmentRight()
        AddHandler edit.TextAlignment.Centered.Click, Sub() ChangeAlignmentCentered()
        AddHandler edit.InsertPicture.Click, AddressOf theBridge.InsertPicture
        AddHandler edit.PictureProperties.Click, AddressOf theBridge.ShowPictureProps
        AddHandler edit.FieldText.Click, AddressOf theBridge.FieldText
        AddHandler edit.EnableEditing.Click, AddressOf theBridge.EnableEditing
        AddHandler edit.MoveExistingPage.Click, AddressOf theBridge.MoveExistingPage
        AddHandler edit.CorrectRecognition.ChangeUnderlyingWord.Click, AddressOf theBridge.ChangeUnderlyingWord
        AddHandler edit.CorrectRecognition.EditUnderlyingText.Click, AddressOf theBridge.EditUnderlyingText
        ' Finding text uses a form method, while finding objects and replacing text are handled by
        ' theBridge.
        AddHandler edit.Find.TextItem.Click, Sub() EditFindText()
        AddHandler edit.Find.[Object].Click, AddressOf theBridge.FindObject
        AddHandler edit.Find.ReplaceText.Click, AddressOf theBridge.ReplaceText
    End Sub

    ''' <summary>
    ''' Scan commands mix form methods for starting and cancelling scans, image fill and the editors
    ''' with theBridge methods for page operations, toggles and scanner setup.
    ''' </summary>
    Private Sub AddScanMenuHandlers(ByVal scan As MainMenuStrip.ScanMenu)
        AddHandler scan.StartNewScan.Click, Sub() doScan()
        ' The color scan item calls the same doScan as the plain scan item, and both cancel items
        ' share DoScanCancel. The handlers pass nothing that tells the items apart, so any
        ' difference in behavior has to come from state that those methods read.
        AddHandler scan.StartNewColorScan.Click, Sub() doScan()
        AddHandler scan.CancelScan.Click, Sub() DoScanCancel()
        AddHandler scan.CancelColorScan.Click, Sub() DoScanCancel()
        AddHandler scan.RescanPage.Click, AddressOf theBridge.RescanPage
        AddHandler scan.InsertPage.Click, AddressOf theBridge.InsertPage
        AddHandler scan.Preview.Click, AddressOf theBridge.PreviewCam
        AddHandler scan.InsertImage.Click, AddressOf theBridge.InsertImage
        AddHandler scan.DeletePage.Click, AddressOf theBridge.DeletePage
        AddHandler scan.Corrections.Click, AddressOf theBridge.EditCorrections
        AddHandler scan.ReRecognizePage.Click, AddressOf theBridge.ReRecognizePage
        ' Color, double-sided and two-page items are wired to theBridge toggle methods, so each
        ' click changes that setting rather than setting a fixed value.
        AddHandler scan.UseColor.Click, AddressOf theBridge.ToggleColorScan
        AddHandler scan.DoubleSided.Click, AddressOf theBridge.ToggleDoubleSided
        AddHandler scan.TwoPageMode.Click, AddressOf theBridge.ToggleTwoPageMode
        AddHandler scan.ScanRepeatedly.Click, AddressOf theBridge.StartScanrepeatedly
        AddHandler scan.ScannerSetupDropDown.SelectScanner.Click, AddressOf theBridge.SelectScanner
        AddHandler scan.ScannerSetupDropDown.ScannedPageSize.Click, AddressOf theBridge.SetScannedImageSize
        AddHandler scan.ScannerSetupDropDown.ScannerOptimization.Click, AddressOf theBridge.OptimizeScan
        ' Each of the fifteen fixed fill colors has its own parameterless method, while the
        ' ColorPicker item goes to theBridge instead.
        AddHandler scan.ImageFill.White.Click, Sub() ImageFillWhite()
        AddHandler scan.ImageFill.Black.Click, Sub() ImageFillBlack()
        AddHandler scan.ImageFill.Gray.Click, Sub() ImageFillGray()
        AddHandler scan.ImageFill.Blue.Click, Sub() ImageFillBlue()
        AddHandler scan.ImageFill.Green.Click, Sub() ImageFillGreen()
        AddHandler scan.ImageFill.LightBlue.Click, Sub() ImageFillLightBlue()
        AddHandler scan.ImageFill.Red.Click, Sub() ImageFillRed()
        AddHandler scan.ImageFill.Pink.Click, Sub() ImageFillPink()
        AddHandler scan.ImageFill.Yellow.Click, Sub() ImageFillYellow()
        AddHandler scan.ImageFill.DarkBlue.Click, Sub() ImageFillDarkBlue()
        AddHandler scan.ImageFill.Teal.Click, Sub() ImageFillTeal()
        AddHandler scan.ImageFill.DarkRed.Click, Sub() ImageFillDarkRed()
        AddHandler scan.ImageFill.DarkPurple.Click, Sub() ImageFillDarkPurple()
        AddHandler scan.ImageFill.DarkYellow.Click, Sub() ImageFillDarkYellow()
        AddHandler scan.ImageFill.DarkGray.Click, Sub() ImageFillDarkGray()
        AddHandler scan.ImageFill.ColorPicker.Click, AddressOf theBridge.PickImageFillColor
        ' The zone and header/footer editors open through methods on this form, not through
        ' theBridge.
        AddHandler scan.ZoneEditor.Click, Sub() ShowZoneEditor()
        AddHandler scan.HeaderFooterEditor.Click, Sub() ShowHeaderFooterEditor()
    End Sub

    ''' <summary>
    ''' Playback commands go to Reading, speed and silent-reading go to methods of this form, and
    ''' mode and unit choices go through two shared setters.
    ''' </summary>
    Private Sub AddReadMenuHandlers(ByVal read As MainMenuStrip.ReadMenu)
        AddHandler read.Back.Click, AddressOf Reading.ReadingRewind
        ' Start and Pause both call PauseOrResumeReadingCommand. The call is identical either way,
        ' so which item was clicked cannot change the outcome; only that method's own logic can.
        AddHandler read.StartReading.Click, AddressOf Reading.PauseOrResumeReadingCommand
        AddHandler read.PauseReading.Click, AddressOf Reading.PauseOrResumeReadingCommand
        AddHandler read.Forward.Click, AddressOf Reading.ReadingFastForward
        ' These three are attached by AddressOf to this form's own methods, so their signatures
        ' must be compatible with the Click event, unlike the lambda-wrapped calls elsewhere.
        AddHandler read.ReadingSpeed.Increase.Click, AddressOf IncreaseReadingSpeed
        AddHandler read.ReadingSpeed.Decrease.Click, AddressOf DecreaseReadingSpeed
        AddHandler read.SilentReading.Click, AddressOf ToggleSilentReading
        ' Each mode item passes a fixed READMODE value to one setter; for example, SelfPaced calls
        ' SetReadingMode with ENUMREADSelfPaced. A new mode needs its own item wired the same way.
        AddHandler read.ReadMode.Continuous.Click, Sub() SetReadingMode(varModule.READMODE.ENUMREADContinuous)
        AddHandler read.ReadMode.SelfPaced.Click, Sub() SetReadingMode(varModule.READMODE.ENUMREADSelfPaced)
        AddHandler read.ReadMode.WordByWord.Click, Sub() SetReadingMode(varModule.READMODE.ENUMREADWordbyWord)
        ' The seven unit items follow the same pattern with READUNIT values. Clicking Sentence,
        ' for example, passes ENUMRUNISentence to SetReadingUnit.
        AddHandler read.ReadUnit.Word.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNIWord)
        AddHandler read.ReadUnit.Line.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNILine)
        AddHandler read.ReadUnit.Paragraph.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNIParagraph)
        AddHandler read.ReadUnit.Phrase.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNIPhrase)
        AddHandler read.ReadUnit.Sentence.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNISentence)
        AddHandler read.ReadUnit.Heading.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNIHeading)
        AddHandler read.ReadUnit.Highlight.Click, Sub() SetReadingUnit(varModule.READUNIT.ENUMRUNIHighlight)
        ' ReadTheWeb is called through modTopLevel rather than as a method of this form.
        AddHandler read.ReadTheWeb.Click, Sub() modTopLevel.ReadTheWeb()
        ' The image and math readers each start through their own parameterless launch method on
        ' this form.
        AddHandler read.ImageReader.Click, Sub() LaunchImageReader()
        AddHandler read.MathReader.Click, Sub() LaunchMathReader()
    End Sub

End Class
End Namespace
