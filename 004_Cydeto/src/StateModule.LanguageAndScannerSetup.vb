' Keeps buttons, menus and the status display in step with the current mode: the reading language,
' editing underlying text, image fill, having or lacking a scanner, and the scan-station and
' read-station setups. Each routine reads module state such as the active document index,
' ProductExpired, bScanningColor and ScanType, turns it into a few booleans, and passes them to
' EnableFeature, ShowFeature or CheckGeneratedListItem, so calling a routine again simply restates
' the same state. Errors are trapped in each routine so that a feature missing from the current
' ribbon or menu does not stop the remaining ones from being set. Entering underlying-text editing
' sets bPreventGUIUpdates last, and leaving it clears the flag, so the two paths must be used as a
' pair.
Option Strict Off
Option Explicit On

Partial Module StateModule
    ''' <summary>
    ''' Walks the speaker-language list from index 1 to its count and sets the check on each
    ''' generated item named "mnuLangChoice" plus the language code, ticking it when that language
    ''' shares its primary language with gReadingLanguage. Several items can be ticked at once, for
    ''' example two regional variants of one language. With a count of zero the loop does not run
    ''' and nothing changes.
    ''' </summary>
    Public Sub CheckReadLanguageMenu()
        'Updates the checked mark even when using something other than GUI
        On Error GoTo ErrorHandler
        Dim l As Short 'menu index
        Dim nLanguageCount As Short 'number of languages
        Dim nSpeakerLang As Short 'the speaker language

        nLanguageCount = Language.SpeakerLanguageListCount()

        For l = 1 To nLanguageCount
            nSpeakerLang = Language.nSpeakerLanguageListItem(l)
            Call CheckGeneratedListItem(GeneratedList.Language, _
                "mnuLangChoice" & nSpeakerLang, _
                Language.SamePrimaryLanguage(nSpeakerLang, gReadingLanguage))
        Next l
        Exit Sub

ErrorHandler:
        ' The assertion reports the failure, then Resume Next carries on with the next statement,
        ' so one bad menu item does not stop later items from being updated.
        OCR.Assert(False, "CheckReadLanguageMenu")
        Resume Next
    End Sub
    ''' <summary>
    ''' The menu is refreshed only after the language change, so the check marks are worked out
    ''' against the new state and not the old one.
    ''' </summary>
    Public Sub ChangeReadingLanguageAndMenu(ByVal Lang As Short)
        Call ChangeReadingLanguage(Lang)
        CheckReadLanguageMenu()
    End Sub
    Public Sub ChangeGUIEditUnderlyingTextMode(ByVal bInMode As Boolean)
        On Error GoTo ErrorHandler
        ' When ProductExpired is set the mode is left as it is: neither the GUI bit nor any button
        ' state is touched.
        If ProductExpired Then Exit Sub
        ' The same flag goes first into the GUI bit set and then into the button states, so the
        ' recorded mode and the visible controls match.
        SetGUIBit(GUIBit.EditUnderlyingText, bInMode)
        SetEditUnderlyingTextState(bInMode)

        Exit Sub
ErrorHandler:
        OCR.Assert(False, "StateModule::ChangeGUIEditUnderlyingTextMode()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Switches the active document into or out of underlying-text editing. Leaving re-enables a
    ''' small set of readers and mail commands and passes the rest to SetFileGUIState. Entering
    ''' posts a status message, switches off most file, study, lookup, search and save commands, and
    ''' sets bPreventGUIUpdates only at the very end.
    ''' </summary>
    Private Sub SetEditUnderlyingTextState(ByVal bInMode As Boolean)
        On Error GoTo ErrorHandler
        Dim Z As Short
        Dim sMessage As String
        Z = fileModule.ActiveDocumentTag()
        If Not bInMode Then
            ClearStatusDisplay()
            ' This clears the flag before SetFileGUIState runs, undoing the True that the entry
            ' path sets as its last step.
            bPreventGUIUpdates = False
            SetFileGUIState(Z, False)
            EnableFeature(ButtonFeature.ReadTheWeb, True)
            EnableFeature(ButtonFeature.ScreenshotReader, True)
            ' MathReader is not forced on here. It follows MathReaderEnabled(), so it stays off
            ' wherever that check fails.
            EnableFeature(ButtonFeature.MathReader, MathReaderEnabled())
            EnableFeature(ButtonFeature.LookupWordIType, True)
            ' In both modes, the two mail commands are available only when copying is allowed for
            ' this document.
            EnableFeature(ButtonFeature.SendToMailRecipientAsText, GUIModule.IsCopyAllowed(Z))
            EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, GUIModule.IsCopyAllowed(Z))
            Exit Sub
        End If

        sMessage = LocaleModule.GetMsg(9073)
        Call UpdateStatusDisplay(sMessage)
        ' The document is first put into its not-editing GUI state, and the lines after it switch
        ' off individual commands on top of that.
        Call ChangeGUINotEditing(Z)
        Call EnableStudySkills(False)
        Call EnableThumbnailView(False)
        Call EnableFeature(ButtonFeature.NewImageFile, False)
        Call EnableFeature(ButtonFeature.NewDraft, False)
        Call EnableFeature(ButtonFeature.TipOfTheDay, False)
        Call EnableFeature(ButtonFeature.Open, False)
        Call EnableFeature(ButtonFeature.OpenFromComputer, False)
        Call EnableFeature(ButtonFeature.JoinFiles, False)
        Call EnableFeature(ButtonFeature.HowToVideos, False)
        Call EnableFeature(ButtonFeature.OpenFromLibrary, False)
        Call EnableFeature(ButtonFeature.SaveToLibrary, False)
        ' The Google Drive copy command is passed in as a one-item array, and the call disables
        ' it.
        Call GoogleDriveClient.EnableGoogleDriveFeatures(False, New ButtonFeature() {ButtonFeature.CopyToGoogleDrive})
        QuickPicks.EnableQuickPicks(False)
        Call EnableFeature(ButtonFeature.ExtractAnnotations, False)
        Call EnableFeature(ButtonFeature.ExtractHighlightsToColumnNotes, False)
        Call EnableFeature(ButtonFeature.ExtractColumnNotesToOutline, False)
        Call EnableFeature(ButtonFeature.OpenColumnNotes, False)
        Call EnableFeature(ButtonFeature.ColumnNotes, False)
        Call EnableFeature(ButtonFeature.NewColumnNotesFile, False)
        Call EnableFeature(ButtonFeature.ExtractHighlightsToVocabularyStudyGuide, False)
        Call EnableFeature(ButtonFeature.NewBrainstorm, False)
        Call EnableFeature(ButtonFeature.NewOutline, False)
        Call EnableFeature(ButtonFeature.StartWriting, False)
        ' StartWriting is unchecked as well as disabled, so it cannot stay shown as active while
        ' it cannot be used.
        Call CheckFeature(ButtonFeature.StartWriting, False)
        Call EnableFeature(ButtonFeature.ExtractText, False)
        Call EnableFeature(ButtonFeature.ReadTheWeb, False)
        ' In this mode ScreenshotReader stays enabled, while ReadTheWeb and MathReader are
        ' switched off.
        Call EnableFeature(ButtonFeature.ScreenshotReader, True)
        Call EnableFeature(ButtonFeature.MathReader, False)
        ' The edit button stays usable only while the document's note text box is hidden.
        Call EnableFeature(ButtonFeature.EditUnderlyingText, Not Document(Z).noteTextBox.Visible)
        Call EnableFeature(ButtonFeature.CorrectRecognition, True)
        ' Both the toolbar and the right-click spell check follow the global gTTSpellEnabled lock
        ' and are not simply turned off.
        Call EnableFeature(ButtonFeature.SpellCheck, FeatureLocks.gTTSpellEnabled)
        Call EnableFeature(ButtonFeature.SpellCheckRMB, FeatureLocks.gTTSpellEnabled)
        Call EnableFeature(ButtonFeature.RankedSpelling, False)
        Call EnableFeature(ButtonFeature.GetDefinition, False)
        Call EnableFeature(ButtonFeature.GetSynonyms, False)
        Call EnableFeature(ButtonFeature.GetSynonymsRMB, False)
        Call EnableFeature(ButtonFeature.LookupWordIType, False)
        Call EnableFeature(ButtonFeature.GetPicture, False)
        Call EnableFeature(ButtonFeature.GetPictureRMB, False)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsText, GUIModule.IsCopyAllowed(Z))
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, GUIModule.IsCopyAllowed(Z))
        Call EnableFeature(ButtonFeature.SaveAs, False)
        Call EnableFeature(ButtonFeature.SavePageRange, False)
        Call EnableFeature(ButtonFeature.FileProperties, False)
        Call EnableFeature(ButtonFeature.SelectAll, False)
        Call EnableFeature(ButtonFeature.ImageSelector, False)
        Call EnableFeature(ButtonFeature.ImageSelectorRMB, False)
        Call EnableFeature(ButtonFeature.FindText, False)
        Call EnableFeature(ButtonFeature.FindObject, False)
        Call EnableFeature(ButtonFeature.ReplaceText, False)
        ' The flag is set only after every button change above, so those changes are applied
        ' before further GUI updates are held back.
        bPreventGUIUpdates = True
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "StateModule::SetEditUnderlyingTextState()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Works out two flags for the active document. HasCreatedImageFillZone is true when a document
    ''' is active, the product has not expired, its image control is visible and a rubber-band
    ''' object exists. CanColorFill needs all of that plus bDisplayingColor, so it can be true only
    ''' when the first flag is. For example, a zone drawn on an image not displayed in color enables
    ''' the black, white and picker items but hides every color item.
    ''' </summary>
    Public Sub SetImageFillUI()
        On Error GoTo ErrorHandler
        Dim FileIndex As Short = fileModule.ActiveDocumentTag()
        Dim HasCreatedImageFillZone As Boolean
        Dim CanColorFill As Boolean
        HasCreatedImageFillZone = False
        CanColorFill = False
        ' Document(FileIndex) is read only inside this test, so with no active document both flags
        ' stay False and every fill control below is disabled.
        If Not fileModule.NoActiveDocument And Not varModule.ProductExpired Then
            If Document(FileIndex).ImageControl.Visible = True Then
                If Not Document(FileIndex).objRubberBand Is Nothing Then
                    HasCreatedImageFillZone = True
                    If (Document(FileIndex).bDisplayingColor = True) Then
                        CanColorFill = True
                    End If
                End If
            End If
        End If

        'Enable the normal image fill button if an image fill zone has been created
        Call EnableFeature(ButtonFeature.ImageFill, HasCreatedImageFillZone Or CanColorFill)

        Call EnableFeature(ButtonFeature.ImageFillBlackAndWhite, HasCreatedImageFillZone)
        ' The color entry is shown and enabled from the same flag, so when color fill is not
        ' possible it is hidden rather than greyed out.
        Call ShowFeature(ButtonFeature.ImageFillColor, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillColor, CanColorFill)

        Call EnableFeature(ButtonFeature.ImageFillBlackRMB, HasCreatedImageFillZone)
        Call EnableFeature(ButtonFeature.ImageFillWhiteRMB, HasCreatedImageFillZone)
        Call EnableFeature(ButtonFeature.ImageFillColorPickerRMB, HasCreatedImageFillZone)

        ' The fourteen color swatches on the right-click menu are shown only when color fill is
        ' possible. The block after this enables them with the same flag.
        Call ShowFeature(ButtonFeature.ImageFillDarkBlueRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillDarkGreenRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillTealRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillDarkRedRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillDarkPurpleRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillDarkYellowRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillGrayRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillDarkGrayRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillBlueRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillGreenRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillLightBlueRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillRedRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillPinkRMB, CanColorFill)
        Call ShowFeature(ButtonFeature.ImageFillYellowRMB, CanColorFill)

        Call EnableFeature(ButtonFeature.ImageFillDarkBlueRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillDarkGreenRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillTealRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillDarkRedRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillDarkPurpleRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillDarkYellowRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillGrayRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillDarkGrayRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillBlueRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillGreenRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillLightBlueRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillRedRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillPinkRMB, CanColorFill)
        Call EnableFeature(ButtonFeature.ImageFillYellowRMB, CanColorFill)
        ' The right-click image fill entry also needs RegistrySaysReadStation() to be false, so it
        ' stays disabled in that case even when a zone exists.
        Call EnableFeature(ButtonFeature.ImageFillRMB, (HasCreatedImageFillZone Or CanColorFill) And Not RegistrySaysReadStation())
        Exit Sub
ErrorHandler:
        OCR.Assert(False, "StateModule::SetImageFillUI()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Sets the scanning controls for when a scanner is present. Only one of StartScan and
    ''' StartColorScan is shown, chosen by bScanningColor, but StartColorScan is always disabled
    ''' here. Both cancel buttons are hidden and disabled, and the single-sheet commands are turned
    ''' off.
    ''' </summary>
    Public Sub SetUpScanner()
        On Error Resume Next ' Don't scream if a main command is missing
        EnableFeature(ButtonFeature.UseColor, True)

        EnableFeature(ButtonFeature.ScanRepeatedly, True)
        EnableFeature(ButtonFeature.StartScan, Not varModule.ProductExpired)
        ' disable the Color Scan button
        EnableFeature(ButtonFeature.StartColorScan, False)
        ' disable the Cancel Scan button
        EnableFeature(ButtonFeature.CancelScan, False)
        EnableFeature(ButtonFeature.CancelColorScan, False)
        ' Shows exactly one of the two start buttons. If bScanningColor is True, the visible one
        ' is StartColorScan, which was disabled just above.
        ShowFeature(ButtonFeature.StartScan, Not bScanningColor)
        ShowFeature(ButtonFeature.StartColorScan, bScanningColor)
        ShowFeature(ButtonFeature.CancelScan, False)
        ShowFeature(ButtonFeature.CancelColorScan, False)

        ' disable main commands used for single-sheet scanners only
        EnableFeature(ButtonFeature.RescanPage, False)
        EnableFeature(ButtonFeature.RerecognizePage, False)
        EnableFeature(ButtonFeature.InsertScannedPage, False)

        ' now enable some main commands we want to access even without a Scanner
        EnableFeature(ButtonFeature.PreviewScan, Not varModule.ProductExpired AndAlso ((ScanType = captureModule.ENUMSOURCETYPE.ENKP_IMGCAM) Or (ScanType = captureModule.ENUMSOURCETYPE.ENKP_SCEYE)))
        EnableFeature(ButtonFeature.ScannedPageSize, True)
        EnableFeature(ButtonFeature.ScanOptimization, True)
        EnableFeature(ButtonFeature.SelectScanner, True)
        EnableFeature(ButtonFeature.NewImageFile, Not varModule.ProductExpired)
        EnableFeature(ButtonFeature.TwoPageMode, True)
        EnableFeature(ButtonFeature.ScanDoubleSided, True)
    End Sub
    ''' <summary>
    ''' The counterpart of SetUpScanner: it disables every command SetUpScanner enables, including
    ''' the ones kept usable without a scanner. In read-station mode it returns before posting its
    ''' status message or changing anything.
    ''' </summary>
    Public Sub SetUpNoScanner()
        On Error Resume Next ' Don't scream if a main command is missing
        If IsReadStation() Then
            Exit Sub
        End If
        Dim sMessage As String
        sMessage = LocaleModule.GetMsg(5339)
        UpdateStatusDisplay(sMessage)
        EnableFeature(ButtonFeature.UseColor, False)
        EnableFeature(ButtonFeature.ScanRepeatedly, False)
        EnableFeature(ButtonFeature.StartScan, False)
        ' disable the Color Scan button
        EnableFeature(ButtonFeature.StartColorScan, False)
        ShowFeature(ButtonFeature.StartColorScan, False)
        ' disable the Cancel Scan button
        EnableFeature(ButtonFeature.CancelScan, False)
        EnableFeature(ButtonFeature.CancelColorScan, False)
        ShowFeature(ButtonFeature.CancelScan, False)
        ShowFeature(ButtonFeature.CancelColorScan, False)

        ' disable main commands used for single-sheet scanners only
        EnableFeature(ButtonFeature.RescanPage, False)
        EnableFeature(ButtonFeature.RerecognizePage, False)
        EnableFeature(ButtonFeature.InsertScannedPage, False)

        ' now disable everything we want to access even without a Scanner
        EnableFeature(ButtonFeature.PreviewScan, False)
        EnableFeature(ButtonFeature.ScannedPageSize, False)
        EnableFeature(ButtonFeature.ScanOptimization, False)
        EnableFeature(ButtonFeature.SelectScanner, False)
        EnableFeature(ButtonFeature.NewImageFile, False)
        EnableFeature(ButtonFeature.TwoPageMode, False)
        EnableFeature(ButtonFeature.ScanDoubleSided, False)
    End Sub
    ''' <summary>
    ''' Shows the Scan button and leaves ZoneEdit, NewImageFile, RotateView and the header/footer
    ''' editor visible. Most of them start disabled, and NewImageFile is enabled only while the
    ''' product has not expired.
    ''' </summary>
    Public Sub SetUpScanStation()
        On Error Resume Next ' not fatal if missing from ribbon
        ShowFeature(ButtonFeature.Scan, True)
        EnableFeature(ButtonFeature.Scan, True)

        'cancel scan should not be visible most of the time
        ShowFeature(ButtonFeature.CancelScan, False)
        ' CancelScan starts hidden but is already enabled unless the product has expired, so
        ' showing it later is enough to make it usable.
        EnableFeature(ButtonFeature.CancelScan, Not varModule.ProductExpired)

        ' leave ZoneEdit & NewImageFile features visible by default
        ShowFeature(ButtonFeature.ZoneEdit, True)
        EnableFeature(ButtonFeature.ZoneEdit, False)
        ShowFeature(ButtonFeature.ZoneEditRMB, True)
        EnableFeature(ButtonFeature.ZoneEditRMB, False)
        ShowFeature(ButtonFeature.NewImageFile, True)
        EnableFeature(ButtonFeature.NewImageFile, Not varModule.ProductExpired)
        ' leave rotate view features visible, but disabled by default
        ShowFeature(ButtonFeature.RotateView, True)
        EnableFeature(ButtonFeature.RotateViewRight, False)
        EnableFeature(ButtonFeature.RotateViewLeft, False)
        EnableFeature(ButtonFeature.InvertView, False)
        ' UseColor is both shown and enabled only on a color scan station, so on other stations it
        ' is hidden rather than greyed out.
        EnableFeature(ButtonFeature.UseColor, ProductControlModule.IsColorScanStation())
        ShowFeature(ButtonFeature.UseColor, ProductControlModule.IsColorScanStation())
        'Leave Header/Footer Editor visible, but disabled by default
        ShowFeature(ButtonFeature.HeaderFooterEditor, True)
        EnableFeature(ButtonFeature.HeaderFooterEditor, False)
        ShowFeature(ButtonFeature.HeaderFooterEditorRMB, True)
        EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)
    End Sub
    ''' <summary>
    ''' Hides and disables the scanning, zone-edit, new-image-file and header/footer commands, and
    ''' turns off NewDraft. RotateView is hidden and its right, left and invert actions are
    ''' disabled, while ScanDoubleSided is hidden but its enabled state is left as it was.
    ''' </summary>
    Public Sub SetUpReadStation()
        On Error Resume Next ' Don't scream if a button won't disable, or isn't found
        ' remove only items not used in Read Station mode
        ShowFeature(ButtonFeature.StartScan, False)
        ShowFeature(ButtonFeature.StartColorScan, False)

        ' disable some standard buttons for consistency.
        EnableFeature(ButtonFeature.NewDraft, False)
        EnableFeature(ButtonFeature.StartScan, False)
        EnableFeature(ButtonFeature.StartColorScan, False)
        ShowFeature(ButtonFeature.ScanRepeatedly, False)
        EnableFeature(ButtonFeature.ScanRepeatedly, False)
        ShowFeature(ButtonFeature.Scan, False)
        EnableFeature(ButtonFeature.Scan, False)
        ShowFeature(ButtonFeature.CancelScan, False)
        EnableFeature(ButtonFeature.CancelScan, False)
        ShowFeature(ButtonFeature.CancelColorScan, False)
        EnableFeature(ButtonFeature.CancelColorScan, False)

        ShowFeature(ButtonFeature.ZoneEdit, False)
        ShowFeature(ButtonFeature.ZoneEditRMB, False)
        EnableFeature(ButtonFeature.ZoneEdit, False)
        EnableFeature(ButtonFeature.ZoneEditRMB, False)
        ShowFeature(ButtonFeature.NewImageFile, False)
        EnableFeature(ButtonFeature.NewImageFile, False)
        EnableFeature(ButtonFeature.RotateViewRight, False)
        EnableFeature(ButtonFeature.RotateViewLeft, False)
        EnableFeature(ButtonFeature.InvertView, False)
        ShowFeature(ButtonFeature.RotateView, False)
        ShowFeature(ButtonFeature.ScanDoubleSided, False)
        ShowFeature(ButtonFeature.HeaderFooterEditor, False)
        ShowFeature(ButtonFeature.HeaderFooterEditorRMB, False)
        EnableFeature(ButtonFeature.HeaderFooterEditor, False)
        EnableFeature(ButtonFeature.HeaderFooterEditorRMB, False)


    End Sub
    ''' <summary>
    ''' Puts the GUI into scanning mode and resets the scan progress display to zero. In
    ''' read-station mode it returns without changing anything.
    ''' </summary>
    Public Sub SetScanning()
        On Error Resume Next ' Don't scream if a button won't disable, or isn't found
        If (IsReadStation()) Then
            Exit Sub
        End If
        ChangeGUIScanning(True)
        ' Progress starts at 0, so a bar left over from an earlier scan does not carry into this
        ' one.
        Call UpdateScanProgressDisplay(0)
    End Sub
End Module
