Option Strict Off
Option Explicit On

' GUI state bits, the image-file state and the OCR-in-progress state.
Partial Module StateModule

    ''' <summary>Sets or clears the bits of mask in the GUI state word.</summary>
    Public Sub SetGUIBit(ByVal mask As Short, ByVal bSet As Boolean)
        ' OR turns on every bit of mask and AND NOT turns them off; bits outside mask are left
        ' alone. For example, with GUIState = &H5 and mask = &H4, clearing gives &H1 and setting
        ' again gives &H5.
        If bSet Then
            GUIState = GUIState Or mask
        Else
            GUIState = GUIState And Not mask
        End If
    End Sub

    ''' <summary>
    ''' While recognition runs, the commands that need the page's words (or start another
    ''' recognition) are off; when it ends the whole state is rebuilt from the state word.
    ''' </summary>
    Private Sub SetOCRState(ByVal bInProgress As Boolean)
        ' Any error inside the loop is skipped, so one feature that fails to change does not stop
        ' the others from being turned off.
        On Error Resume Next
        ' While the application unloads, no command state is touched.
        If gAppUnloading Then Exit Sub
        If bInProgress Then
            ' The list covers both the toolbar and the right-button (RMB) forms of each command,
            ' so neither form stays usable while recognition runs. SaveAs and ExtractText are also
            ' in the list.
            For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.RerecognizePage, ButtonFeature.RescanPage, _
                    ButtonFeature.ZoneEdit, ButtonFeature.ZoneEditRMB, ButtonFeature.HeaderFooterEditor, ButtonFeature.HeaderFooterEditorRMB, _
                    ButtonFeature.EditUnderlyingText, ButtonFeature.EditUnderlyingTextRMB, ButtonFeature.CorrectRecognition, _
                    ButtonFeature.ChangeUnderlyingWord, ButtonFeature.ChangeUnderlyingWordRMB, ButtonFeature.DeletePage, _
                    ButtonFeature.InsertScannedPage, ButtonFeature.ExtractText, ButtonFeature.SaveAs}
                EnableFeature(f, False)
            Next
        Else
            ' Nothing here re-enables the listed commands one by one. They come back only if the
            ' rebuild turns them on again. Only the True branch is reached from SetStateImageFile,
            ' so that sub and this rebuild do not call each other from here.
            ChangeGUIState()
        End If
    End Sub

    ''' <summary>Commands for a document showing a page image (the picture counterpart of SetStateTextFile).</summary>
    Private Sub SetStateImageFile(ByVal DocTag As Short)
        ' Errors are skipped, so the sub always runs to the end. If reading a document member
        ' fails, the flag being assigned keeps its default of False, and the commands that depend
        ' on it are turned off.
        On Error Resume Next
        If gAppUnloading Then Exit Sub
        ' A tag of zero or below names no document, so the sub stops before Document is indexed
        ' with it.
        If DocTag <= 0 Then Exit Sub

        Dim doc As frmChildDoc = Document(CInt(DocTag))
        ' Each flag is read once here, so every command below is judged on the same snapshot of
        ' the document.
        Dim bCopyAllowed As Boolean = IsCopyAllowed(DocTag)
        Dim bPrintAllowed As Boolean = IsPrintAllowed(DocTag)
        Dim bScannerAvailable As Boolean = ScannerAvailable()
        Dim bThumbView As Boolean = doc.bThumbView
        Dim bEditable As Boolean = doc.IsEditable()
        Dim bHasPages As Boolean = doc.CurrentPage IsNot Nothing
        ' A selection length of 0 means nothing is selected, which keeps copy off further down.
        Dim bSelected As Boolean = doc.gSelectLength > 0

        Call EnableWritingTools(False)
        Call EnableLanguageTools(True)
        Call SetZoomChoices(True)
        Call SetImageFillUI()

        ' When the product has expired, none of the commands in this block are set here. They keep
        ' whatever state they had before.
        If Not ProductExpired Then
            Call ShowFeature(ButtonFeature.StartReading, True)
            ' Reading is offered only in single-page view. For example, with reading enabled but
            ' thumbnails showing, the value is True And Not True, which is False.
            Call EnableFeature(ButtonFeature.StartReading, ReadingEnabled() And Not bThumbView)
            Call ShowFeature(ButtonFeature.PauseReading, False)
            Call EnableFeature(ButtonFeature.ThumbnailView, bHasPages)
            Call EnablePageThumbnail(Not bThumbView)
            Call EnableFeature(ButtonFeature.NewDraft, True)
            Call EnableFeature(ButtonFeature.TipOfTheDay, True)
            Call EnableFeature(ButtonFeature.Open, True)
            Call EnableFeature(ButtonFeature.OpenFromComputer, True)
            Call EnableFeature(ButtonFeature.OpenFromLibrary, True)
            Call EnableFeature(ButtonFeature.SaveToLibrary, True)
            Call EnableFeature(ButtonFeature.ExtractAnnotations, Not gColumnNoteGetFocus)
            Call EnableFeature(ButtonFeature.ExtractText, doc.eContentFile = False)
            Call EnableFeature(ButtonFeature.ExtractColumnNotesToOutline, doc.noteTextBox.Visible)
            Call EnableFeature(ButtonFeature.JoinFiles, True)
            Call EnableFeature(ButtonFeature.Find, True)
            Call EnableFeature(ButtonFeature.Options, True)
            Call EnableFeature(ButtonFeature.ReadBack, True)
            Call EnableFeature(ButtonFeature.ReadForward, True)
            Call EnableFeature(ButtonFeature.BrainstormView, False)
            Call EnableFeature(ButtonFeature.OutlineView, False)
            Call EnableFeature(ButtonFeature.ReviewView, False)
            Call EnableFeature(ButtonFeature.ImageSelector, bCopyAllowed)
            Call EnableFeature(ButtonFeature.ImageSelectorRMB, bCopyAllowed)
            Call EnableQuickPicks(True)

            ' The scanner commands are set only when this is not a read station and no scan is
            ' running. Otherwise they are left as they were.
            If Not IsReadStation() AndAlso Not CheckGUIIsScanning() Then
                Call ShowScanningControls(False)
                Call EnableFeature(ButtonFeature.UseColor, bScannerAvailable)
                ' Rescanning needs a scanner, an editable document and the page view. With a
                ' scanner present and the document editable but thumbnails showing, the value is
                ' True And True And Not True, which is False.
                Call EnableFeature(ButtonFeature.RescanPage, bScannerAvailable And bEditable And Not bThumbView)
                Call EnableFeature(ButtonFeature.InsertScannedPage, bScannerAvailable And bEditable)
                ' Rerecognizing, zone editing and the header and footer editor also need a current
                ' page, so an empty document keeps them off.
                Call EnableFeature(ButtonFeature.RerecognizePage, bEditable And bHasPages And Not bThumbView)
                Call EnableFeature(ButtonFeature.ZoneEdit, bEditable And bHasPages And Not bThumbView)
                Call EnableFeature(ButtonFeature.ZoneEditRMB, bEditable And bHasPages And Not bThumbView)
                Call EnableFeature(ButtonFeature.HeaderFooterEditor, bEditable And bHasPages And Not bThumbView)
                Call EnableFeature(ButtonFeature.HeaderFooterEditorRMB, bEditable And bHasPages And Not bThumbView)
                Call EnableFeature(ButtonFeature.ScannedPageSize, bScannerAvailable)
                ' These two commands check SomeScannerAvailable instead of the bScannerAvailable
                ' snapshot.
                Call EnableFeature(ButtonFeature.ScanOptimization, SomeScannerAvailable())
                Call EnableFeature(ButtonFeature.SelectScanner, SomeScannerAvailable())
                Call EnableFeature(ButtonFeature.ScanRepeatedly, bScannerAvailable)
                Call EnableFeature(ButtonFeature.NewImageFile, bScannerAvailable)
            End If
        End If

        ' From here on, commands are set whether or not the product has expired.
        Call EnableFeature(ButtonFeature.RememberPageView, Not bThumbView)
        Call EnableFeature(ButtonFeature.ForgetPageView, Not bThumbView)
        Call EnableFeature(ButtonFeature.InsertPicture, False)
        Call EnableFeature(ButtonFeature.PictureProperties, False)
        Call EnableFeature(ButtonFeature.ProductRegistration, True)
        Call EnableFeature(ButtonFeature.Close, True)
        Call EnableFeature(ButtonFeature.Save, bEditable)
        Call EnableFeature(ButtonFeature.SaveToComputer, bEditable)
        Call EnableFeature(ButtonFeature.SaveAs, doc.eContentFile = False)
        Call EnableFeature(ButtonFeature.FileProperties, doc.FormFileIsDALNELIOFile)
        ' A page range can be saved when copying is allowed or the document is only lightly
        ' protected, but never for a content file. For example, with copying not allowed,
        ' CopyProtectedLight True and eContentFile False, the value is (False Or True) And True,
        ' which is True.
        Call EnableFeature(ButtonFeature.SavePageRange, (bCopyAllowed Or doc.CopyProtectedLight) And Not doc.eContentFile)
        Call ShowFeature(ButtonFeature.SendTo, True)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsText, bCopyAllowed)
        Call EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bCopyAllowed)
        ' Copy has the same rule as SavePageRange, and in addition something must be selected.
        Call EnableCopy((bCopyAllowed Or doc.CopyProtectedLight) And bSelected And Not doc.eContentFile)
        Call EnableFeature(ButtonFeature.Print, bPrintAllowed)
        Call EnableFeature(ButtonFeature.CreateAudioFile, bCopyAllowed)
        Call EnableFeature(ButtonFeature.SelectAll, Not bThumbView)
        Call EnableFeature(ButtonFeature.ChangeUnderlyingWord, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.ChangeUnderlyingWordRMB, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.EditUnderlyingText, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.EditUnderlyingTextRMB, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.CorrectRecognition, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.FindText, True)
        Call EnableFeature(ButtonFeature.FindObject, True)
        Call EnableFeature(ButtonFeature.ReplaceText, False)
        Call EnableFeature(ButtonFeature.DeletePage, bEditable And bHasPages)
        Call EnableFeature(ButtonFeature.TrainWordPredictionRMB, False)
        ' The selected word's look-ups and the right-button zoom, as for a text file.
        Call EnableWordLookups(Not bThumbView)
        Call EnableRMBZoom(Not bThumbView)

        ' This call comes after the commands above, so anything it sets for them takes effect. The
        ' commands set after it are decided here last.
        If bEditable Then
            Call ChangeGUIEditing(DocTag)
        Else
            Call ChangeGUINotEditing(DocTag)
        End If
        ' Editing can be switched on only for a file for which FormFileIsDALNELIOFile is true.
        Call EnableFeature(ButtonFeature.EnableEditing, doc.FormFileIsDALNELIOFile)
        Call EnableFeature(ButtonFeature.FitToTextWidth, Not bThumbView)
        Call EnableFeature(ButtonFeature.FitToTextHeight, Not bThumbView)
        Call EnableFeature(ButtonFeature.FitToWidth, Not bThumbView)
        Call EnableFeature(ButtonFeature.FitToHeight, Not bThumbView)
        Call EnableFeature(ButtonFeature.FitToPage, Not bThumbView)
        Call EnableFeature(ButtonFeature.ZoomIn, Not bThumbView)
        Call EnableFeature(ButtonFeature.ZoomOut, Not bThumbView)
        Call EnableFeature(ButtonFeature.Zoom100, Not bThumbView)
        Call EnableFeature(ButtonFeature.ZoomMyZoom, Not bThumbView)
        ' The zoom combo box is set through the ComboFeature form of EnableFeature, and follows
        ' the same page-view rule as the zoom buttons.
        Call EnableFeature(ComboFeature.Zoom, Not bThumbView)
        Call EnableFeature(ButtonFeature.RotateViewRight, Not bThumbView)
        Call EnableFeature(ButtonFeature.RotateViewLeft, Not bThumbView)
        Call EnableFeature(ButtonFeature.InvertView, Not bThumbView)
        Call EnablePageMenus(True)
        ' The annotation show/hide toggles follow whether the image control is visible, as for a text file.
        For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.ShowNotes, ButtonFeature.ShowVoiceNotes, ButtonFeature.ShowHighlights, _
                ButtonFeature.ShowCircles, ButtonFeature.ShowCrossOut, ButtonFeature.ShowBookmarks}
            ' The image control's visibility is checked again for each toggle, not once for all of
            ' them.
            Call EnableFeature(f, GetImageControlVisible(doc.ImageControl))
        Next
        ' Column and bibliography notes beside the page, as for a text file.
        For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.OpenColumnNotes, ButtonFeature.NewColumnNotesFile, ButtonFeature.NewColumnNotes}
            ' New or open column notes are offered only while the notes box is hidden and the
            ' document is editable.
            Call EnableFeature(f, Not doc.noteTextBox.Visible And bEditable)
        Next
        For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.SaveColumnNotes, ButtonFeature.SaveColumnNotesAs, ButtonFeature.SaveColumnNoteToUL, _
                ButtonFeature.SaveColumnNoteToGoogleDrive, ButtonFeature.CloseColumnNotes, ButtonFeature.JoinColumnNotes}
            ' The save, close and join commands follow the gColumnNoteOpened flag, not the
            ' visibility of the notes box.
            Call EnableFeature(f, doc.gColumnNoteOpened)
        Next
        ' Bibliography notes follow the same pattern as column notes: their own text box's
        ' visibility and editability decide new and open, and gBibliographyNoteOpened decides the
        ' rest.
        Call EnableFeature(ButtonFeature.NewBibliographyNotes, Not doc.bibliographyNoteTextBox.Visible And bEditable)
        Call EnableFeature(ButtonFeature.OpenBibliographyNotes, Not doc.bibliographyNoteTextBox.Visible And bEditable)
        For Each f As ButtonFeature In New ButtonFeature() {ButtonFeature.CloseBibliographyNotes, ButtonFeature.SaveBibliographyNotes, _
                ButtonFeature.SaveBibliographyNotesAs, ButtonFeature.GenerateBibliography}
            Call EnableFeature(f, doc.gBibliographyNoteOpened)
        Next
        ' A page still being recognized keeps the commands that need its words off.
        If CheckGUIOCRInProgress() Then SetOCRState(True)
    End Sub

End Module
