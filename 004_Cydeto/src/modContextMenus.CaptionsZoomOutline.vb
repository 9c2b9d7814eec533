' Supplies the captions and click handlers for the program's right-click menus: diagram,
' annotation, text, zoom, zone editor, header/footer editor, table and outline menus.
' LoadDesignerText fills every item's caption from GetMsg message numbers, and cmsDiagram_Opening
' sets the diagram menu's enabled and visible state each time that menu opens. Most handlers look
' up the active document with ActiveDocumentTag and then pass the work to a shared Do* routine or
' to a method on that Document entry. The text-zoom items also use gRightClickX and gRightClickY
' as the point to zoom on, so those values must already hold the position of the right-click that
' opened the menu.
Option Strict Off
Option Explicit On

Imports AxATX45Lib.AxATX45

Partial Module modContextMenus

    ''' <summary>
    ''' Captions are set only here, so a new menu item needs its own line here or it keeps its
    ''' designer text. Several items share one message number and therefore show the same words.
    ''' Read and Pause both use 5291, Zone editor popup and exit both use 5808, and both help items
    ''' use 1002. The cut, copy and paste items reuse 5416, 5215 and 5279 across menus.
    ''' </summary>
    Private Sub LoadDesignerText()
        tsmDgmLink.Text = GetMsg(5261)
        tsmDgmCut.Text = GetMsg(5416)
        tsmDgmCopy.Text = GetMsg(5215)
        tsmDgmPaste.Text = GetMsg(5279)
        tsmDgmRead.Text = GetMsg(5291)
        ' Read and Pause get the same caption. cmsDiagram_Opening makes only one of them available
        ' at a time, so the shared caption never appears twice.
        tsmDgmPause.Text = GetMsg(5291)
        tsmDgmDict.Text = GetMsg(5263)
        tsmDgmZoom.Text = GetMsg(5337)
        tsmDgmZoomIn.Text = GetMsg(5249)
        tsmDgmZoomOut.Text = GetMsg(5275)
        tsmDgmOutView.Text = GetMsg(5276)
        mnuAnnPopupSticky.Text = GetMsg(5313)
        mnuAnnPopupText.Text = GetMsg(5722)
        mnuAnnPopupAutoWidth.Text = GetMsg(5203)
        mnuAnnPopupFixedWidth.Text = GetMsg(5238)
        mnuAnnPopupDelete.Text = GetMsg(5222)
        mnuAnnPopupMove.Text = GetMsg(5265)
        mnuAnnPopupSize.Text = GetMsg(5298)
        mnuAnnPopupCut.Text = GetMsg(5416)
        mnuAnnPopupCopy.Text = GetMsg(5215)
        mnuAnnPopupPaste.Text = GetMsg(5279)
        mnuAnnStickyOptions.Text = GetMsg(5428)
        mnuCutPopup.Text = GetMsg(5416)
        mnuDeleteZone.Text = GetMsg(5223)
        mnuDeleteZoneAll.Text = GetMsg(5420)
        mnuCopyPopup.Text = GetMsg(5215)
        mnuPastePopup.Text = GetMsg(5279)
        mnuEditUnderlyingTextPopup.Text = GetMsg(5443)
        mnuRMBEditReplaceWord.Text = GetMsg(5371)
        mnuReadPausePopup.Text = GetMsg(5291)
        mnuPauseReadingPopup.Text = GetMsg(5291)
        mnuGetDefinitionPopUp.Text = GetMsg(5263)
        mnuGetSynonymsPopup.Text = GetMsg(5718)
        mnuGetSyllablesPopup.Text = GetMsg(5625)
        mnuGetWordPicturePopup.Text = GetMsg(5566)
        mnuSpellWordsPopup.Text = GetMsg(5710)
        mnuSpellCheckPopup.Text = GetMsg(5312) '"Spell Check", "spellcheck"
        ' The zoom captions come from separate message numbers (5754 to 5760). They are not built
        ' from the percentages that the click handlers below pass to ZoomAndFocus.
        mnuRightButtonZoom.Text = GetMsg(5337)
        mnuRightButtonZoomIn10.Text = GetMsg(5249)
        mnuRightButtonZoomOut10.Text = GetMsg(5275)
        mnuRightButtonZoomMyZoom.Text = GetMsg(5760)
        mnuRightButtonZoom75.Text = GetMsg(5759)
        mnuRightButtonZoom100.Text = GetMsg(5754)
        mnuRightButtonZoom200.Text = GetMsg(5755)
        mnuRightButtonZoom300.Text = GetMsg(5756)
        mnuRightButtonZoom400.Text = GetMsg(5757)
        mnuRightButtonZoom500.Text = GetMsg(5758)
        mnuRMBNote.Text = GetMsg(5355)
        mnuRMBStickyNote.Text = GetMsg(5716)
        mnuRMBStickyText.Text = GetMsg(5720)
        mnuRMBNoteClose.Text = GetMsg(5391)
        mnuRMBSound.Text = GetMsg(4704)
        mnuRMBNoteDelete.Text = GetMsg(5222)
        mnuRMBWPTrain.Text = GetMsg(5765)
        mnuZoneEditorPopup.Text = GetMsg(5808)
        mnuZoneProps.Text = GetMsg(5286)
        mnuZoneAdjust.Text = GetMsg(5197)
        mnuZoneAdd.Text = GetMsg(5356)
        mnuZoneResetPage.Text = GetMsg(5297)
        mnuZoneEditorExit.Text = GetMsg(5808)
        mnuZoneEditorHelp.Text = GetMsg(1002)
        mnuImageSelectorPopup.Text = GetMsg(5504)
        mnuImageFillPopup.Text = GetMsg(5508)
        mnuImageFillWhitePopup.Text = GetMsg(5330)
        mnuImageFillBlackPopup.Text = GetMsg(5204)
        mnuImageFillGrayPopup.Text = GetMsg(5242)
        mnuImageFillBluePopup.Text = GetMsg(5367)
        mnuImageFillGreenPopup.Text = GetMsg(5480)
        mnuImageFillCyanPopup.Text = GetMsg(5521)
        mnuImageFillRedPopup.Text = GetMsg(5292)
        mnuImageFillMagentaPopup.Text = GetMsg(5282)
        mnuImageFillYellowPopup.Text = GetMsg(5335)
        mnuImageFillDarkBluePopup.Text = GetMsg(5422)
        mnuImageFillDarkGreenPopup.Text = GetMsg(5424)
        mnuImageFillDarkCyanPopup.Text = GetMsg(5315)
        mnuImageFillDarkRedPopup.Text = GetMsg(5421)
        mnuImageFillDarkMagentaPopup.Text = GetMsg(5219)
        mnuImageFillDarkYellowPopup.Text = GetMsg(5425)
        mnuImageFillDarkGrayPopup.Text = GetMsg(5423)
        mnuImageFillPickPopup.Text = GetMsg(5397)

        ' Header/footer editor items. The popup entry and the exit entry share message 5482, as
        ' the zone editor pair does with 5808.
        mnuHFDelete.Text = GetMsg(5324)
        mnuHFDeleteAll.Text = GetMsg(5770)
        mnuHFEditorPopup.Text = GetMsg(5482)
        mnuHFAdjust.Text = GetMsg(5196)
        mnuHFAdd.Text = GetMsg(5541)
        mnuHFApplyAll.Text = GetMsg(5348)
        mnuHFEditorExit.Text = GetMsg(5482)
        mnuHFEditorHelp.Text = GetMsg(1002)

        ' Table, column-note and outline items. OutlineCopyAll and ColNoteToWord both use message
        ' 5820.
        mnuInsertTableRow.Text = GetMsg(5514)
        mnuDeleteTableRow.Text = GetMsg(5430)
        mnuHideShowCol.Text = GetMsg(5490)
        mnuCoverSecondCol.Text = GetMsg(5407)
        mnuUndoTableChange.Text = GetMsg(5771)
        mnuEditColumnHeaders.Text = GetMsg(5444)
        mnuShowHideOutline.Text = GetMsg(5488)
        mnuPrintColumnnote.Text = GetMsg(5583)
        mnuExtractToOutlier.Text = GetMsg(5458)
        mnuOutlineTopic.Text = GetMsg(5764)
        mnuOutlineSubtopic.Text = GetMsg(5717)
        mnuOutlineLeft.Text = GetMsg(5526)
        mnuOutlineRight.Text = GetMsg(5619)
        mnuOutlineUp.Text = GetMsg(5822)
        mnuOutlineDown.Text = GetMsg(5823)
        mnuOutlineBrainstorm.Text = GetMsg(5370)
        mnuOutlineCopyAll.Text = GetMsg(5820)
        mnuRMBBookMarks.Text = GetMsg(5206)
        mnuRMBHyperlink.Text = GetMsg(5819)
        mnuColNoteToWord.Text = GetMsg(5820)
        mnuColNoteToExcel.Text = GetMsg(5821)
        mnuRMBBubbleNote.Text = GetMsg(5825)

    End Sub

    ''' <summary>
    ''' Runs each time the diagram menu opens. It changes items only when there is an active
    ''' document (tag above zero) and that document is in brainstorm view. Otherwise every item
    ''' keeps whatever state the last opening gave it.
    ''' </summary>
    Private Sub cmsDiagram_Opening(
                                    sender As Object,
                                    e As System.ComponentModel.CancelEventArgs) Handles cmsDiagram.Opening

        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag > 0 Then
            If Document(DocTag).GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
                With Document(DocTag)
                    ' Link is enabled only when exactly one node is selected and the diagram has
                    ' at least two nodes. For example, SelectionCount 1 with NodeCount 1 gives
                    ' True And False, so Link is disabled. And is not short-circuiting here, so
                    ' both counts are always read.
                    tsmDgmLink.Enabled = ((.Diagram.SelectionCount = 1) _
                                        And (.Diagram.NodeCount > 1))
                    tsmDgmPaste.Enabled = .DgmPasteOK
                    tsmDgmCut.Enabled = .DgmCutCopyOK
                    ' Copy follows Cut's state, so both use the same DgmCutCopyOK test.
                    tsmDgmCopy.Enabled = tsmDgmCut.Enabled
                    ' Read is shown while the diagram is not reading, and Pause is set to the
                    ' opposite. Exactly one of the two is visible at any time.
                    tsmDgmRead.Available = (Not (.Diagram.IsReading))
                    tsmDgmPause.Available = Not (tsmDgmRead.Available)

                End With
            End If
        End If

    End Sub


    ''' <summary>
    ''' One handler serves both the diagram Paste item and the text popup Paste item, and both go
    ''' through EditPasteCommand.
    ''' </summary>
    Private Sub mnuPastePopup_Click(sender As Object, e As EventArgs) Handles tsmDgmPaste.Click, mnuPastePopup.Click
        EditPasteCommand()
    End Sub

    Private Sub mnuSpellCheck_Click(sender As Object, e As EventArgs) Handles mnuSpellCheckPopup.Click
        DoSpellCheckClick()
    End Sub

    Private Sub mnuRMBHyperlink_Click(sender As Object, e As EventArgs) Handles mnuRMBHyperlink.Click
        DoAddEditHyperlinkClick()
    End Sub

    ''' <summary>
    ''' SpeakButton runs before ReplaceWord, so the spoken caption comes before any dialog or change
    ''' that ReplaceWord makes.
    ''' </summary>
    Private Sub mnuEditReplaceWord_Click(sender As Object, e As EventArgs) Handles mnuRMBEditReplaceWord.Click
        SpeakButton(GetMsg(5383)) '"Replace word." - button enable state was spoken, not needed again.
        ReplaceWord()
    End Sub

    Private Sub mnuEditUnderlyingText_Click(sender As Object, e As EventArgs) Handles mnuEditUnderlyingTextPopup.Click
        DoEditUnderlyingTextClick()
    End Sub

    ''' <summary>
    ''' Acts only in brainstorm view with an active document. Each click flips LinkState, so
    ''' repeated clicks alternate. When the item can be clicked at all is decided in
    ''' cmsDiagram_Opening.
    ''' </summary>
    Private Sub tsmDgmLink_Click(
        sender As Object,
        e As EventArgs) Handles tsmDgmLink.Click
        'Toggles link from one child to the next

        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag > 0 Then
            If Document(DocTag).GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
                Document(DocTag).Diagram.LinkState = Not (Document(DocTag).Diagram.LinkState)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The same handler serves the text popup and the diagram Dictionary item. When gTTDictEnabled
    ''' is False, the click does nothing and gives no spoken or visible response.
    ''' </summary>
    Private Sub mnuGetDefinitionPopUp_Click(sender As Object, e As EventArgs) Handles mnuGetDefinitionPopUp.Click, tsmDgmDict.Click
        ' looks up word in dictionary
        If gTTDictEnabled Then LexicalCommand("Definition")
    End Sub

    ''' <summary>
    ''' The diagram zoom items call ZoomInCommand and ZoomOutCommand without a point, unlike the
    ''' text zoom items below, which zoom on the right-click position.
    ''' </summary>
    Private Sub mnuRightButtonDgmZoomIn10_Click(sender As Object, e As EventArgs) Handles tsmDgmZoomIn.Click

        ZoomInCommand()

    End Sub

    Private Sub mnuRightDgmZoomOut_Click(
        Sender As Object,
        e As EventArgs) Handles tsmDgmZoomOut.Click

        ZoomOutCommand()

    End Sub

    Private Sub mnuOutliner_Click(sender As Object, e As EventArgs) Handles tsmDgmOutView.Click
        DoOutlineViewClick()
    End Sub

    Private Sub mnuNoteOptions_Click(sender As Object, e As EventArgs) Handles mnuAnnStickyOptions.Click
        DoNoteOptionsClick()
    End Sub

    ''' <summary>
    ''' Each fixed-zoom item passes a literal percentage plus the stored right-click position, so
    ''' the view zooms to that size around where the user clicked.
    ''' </summary>
    Private Sub mnuRightButtonZoom75_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom75.Click
        ZoomAndFocus(75, gRightClickX, gRightClickY)
    End Sub

    Private Sub mnuRightButtonZoom100_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom100.Click
        ZoomAndFocus(100, gRightClickX, gRightClickY)
    End Sub

    Private Sub mnuRightButtonZoom200_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom200.Click
        ZoomAndFocus(200, gRightClickX, gRightClickY)
    End Sub

    Private Sub mnuRightButtonZoom300_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom300.Click
        ZoomAndFocus(300, gRightClickX, gRightClickY)
    End Sub

    Private Sub mnuRightButtonZoom400_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom400.Click
        ZoomAndFocus(400, gRightClickX, gRightClickY)
    End Sub

    Private Sub mnuRightButtonZoom500_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoom500.Click
        ZoomAndFocus(500, gRightClickX, gRightClickY)
    End Sub

    ''' <summary>
    ''' This is a relative zoom based on the document's current percentage. For example, 120 becomes
    ''' 130. The sum goes to ZoomAndFocus as it is, with no range check in this handler. Nothing
    ''' happens when there is no active document.
    ''' </summary>
    Private Sub mnuRightButtonZoomIn10_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoomIn10.Click
        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag > 0 Then
            ZoomAndFocus(Document(DocTag).GetCurrentZoomPercent + 10, gRightClickX, gRightClickY)
        End If
    End Sub

    ''' <summary>
    ''' Zooms to the percentage held in gMyZoom, at the right-click position. Its caption (5760) is
    ''' separate from the fixed-level captions.
    ''' </summary>
    Private Sub mnuRightButtonZoomMyZoom_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoomMyZoom.Click
        ZoomAndFocus(gMyZoom, gRightClickX, gRightClickY)
    End Sub


    ''' <summary>
    ''' The mirror of Zoom In 10. A current zoom of 120 becomes 110, and the difference is passed on
    ''' without any check here.
    ''' </summary>
    Private Sub mnuRightButtonZoomOut10_Click(sender As Object, e As EventArgs) Handles mnuRightButtonZoomOut10.Click
        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag > 0 Then
            ZoomAndFocus(Document(DocTag).GetCurrentZoomPercent - 10, gRightClickX, gRightClickY)
        End If
    End Sub

    Private Sub mnuGetWordPicture_Click(sender As Object, e As EventArgs) Handles mnuGetWordPicturePopup.Click
        DoGetWordPictureClick()
    End Sub

    Private Sub mnuGetSyllables_Click(sender As Object, e As EventArgs) Handles mnuGetSyllablesPopup.Click
        DoGetSyllablesClick()
    End Sub

    Private Sub mnuGetSynonyms_Click(sender As Object, e As EventArgs) Handles mnuGetSynonymsPopup.Click
        DoGetSynonymsClick()
    End Sub

    ''' <summary>
    ''' Returns before speaking when there is no active document. Otherwise it announces Undo and
    ''' then leaves the undo itself to the document's HandleUndo.
    ''' </summary>
    Private Sub mnuRightButtonUndoTableChange_Click(sender As Object, e As EventArgs) Handles mnuUndoTableChange.Click
        Dim docTag As Int16 = ActiveDocumentTag()
        If docTag <= 0 Then Exit Sub

        SpeakButton(GetMsg(5772)) '"Undo" - yes this is Undo too
        With Document(docTag)
            .HandleUndo()
        End With

    End Sub


    ''' <summary>
    ''' Same pattern as undo: check the tag, speak the action, then call the document's insertRow.
    ''' </summary>
    Private Sub mnuRightButtonInsertRow_Click(sender As Object, e As EventArgs) Handles mnuInsertTableRow.Click
        Dim docTag As Int16 = ActiveDocumentTag()
        If docTag <= 0 Then Exit Sub
        SpeakButton(GetMsg(5515)) '"Insert row"
        Document(docTag).insertRow()

    End Sub


    ''' <summary>
    ''' Same pattern again, ending in the document's deleteRow.
    ''' </summary>
    Private Sub mnuRightButtonDeleteRow_Click(sender As Object, e As EventArgs) Handles mnuDeleteTableRow.Click
        Dim docTag As Int16 = ActiveDocumentTag()
        If docTag <= 0 Then Exit Sub

        SpeakButton(GetMsg(5431)) '"Delete row"
        Document(docTag).deleteRow()

    End Sub

    ''' <summary>
    ''' Opens the column-header editor as a modal dialog. The menu handler does not return until the
    ''' dialog closes.
    ''' </summary>
    Private Sub mnuEditColumnHeaders_Click(sender As Object, e As EventArgs) Handles mnuEditColumnHeaders.Click
        frmEditColumnHeader.ShowDialog()
    End Sub

    Private Sub mnuExtractToOutliner_Click(
        sender As Object,
        e As EventArgs) Handles mnuExtractToOutlier.Click

        DoExtractColNoteClick()
    End Sub

    Private Sub mnuCNToWord_Click(sender As Object, e As EventArgs) Handles mnuColNoteToWord.Click
        DoCNToWordClick()
    End Sub
    Private Sub mnuCNToExcel_Click(sender As Object, e As EventArgs) Handles mnuColNoteToExcel.Click
        DoCNToExcelClick()
    End Sub


    Private Sub mnuPrintColumnnote_Click(
        sender As Object,
        e As EventArgs) Handles mnuPrintColumnnote.Click
        ' Shows the print options as a modal dialog. What gets printed is decided inside that
        ' form, not here.
        frmPrintOptions.ShowDialog()
    End Sub

    ''' <summary>
    ''' Works only while the active document's bibliography note box is visible. It calls
    ''' AddOrOpenBibliograpyNote(True) and then Refresh so the box redraws with the change. When the
    ''' box is hidden, the click does nothing.
    ''' </summary>
    Private Sub mnuAddBibliographyRow_Click(
        sender As Object,
        e As EventArgs) Handles mnuAddBibliographyRow.Click
        Dim DocTag As Int16 = ActiveDocumentTag()
        If Document(DocTag).bibliographyNoteTextBox.Visible Then
            Document(DocTag).AddOrOpenBibliograpyNote(True)
            Document(DocTag).bibliographyNoteTextBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the add handler: delete only while the bibliography box is visible, then Refresh to
    ''' redraw it.
    ''' </summary>
    Private Sub mnuDeleteBibliographyRow_Click(
        sender As Object,
        e As EventArgs) Handles mnuDeleteBibliographyRow.Click

        Dim DocTag As Int16 = ActiveDocumentTag()
        If Document(DocTag).bibliographyNoteTextBox.Visible Then
            Document(DocTag).DeleteBibliographyNote()
            Document(DocTag).bibliographyNoteTextBox.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Topic, Subtopic and Copy All call the document's outline methods without a prior enabled
    ''' check. The move items below check first.
    ''' </summary>
    Private Sub mnuOutlineTopic_Click(sender As Object, e As EventArgs) Handles mnuOutlineTopic.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        Document(DocTag).OutPalDoTopicClick()
    End Sub

    Private Sub mnuOutlineSubtopic_Click(sender As Object, e As EventArgs) Handles mnuOutlineSubtopic.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        Document(DocTag).OutPalDoSubTopicClick()

    End Sub

    Private Sub mnuOutlineUp_Click(sender As Object, e As EventArgs) Handles mnuOutlineUp.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        ' The move runs only if OutPalUpEnabled reports it is allowed. A click when the move is
        ' not allowed is silently ignored.
        If Document(DocTag).OutPalUpEnabled() Then
            Document(DocTag).OutPalDoUpClick()
        End If

    End Sub

    Private Sub mnuOutlineDown_Click(sender As Object, e As EventArgs) Handles mnuOutlineDown.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        ' Same check-then-act pattern using OutPalDownEnabled.
        If Document(DocTag).OutPalDownEnabled() Then
            Document(DocTag).OutPalDoDownClick()
        End If
    End Sub

    Private Sub mnuOutlineLeft_Click(sender As Object, e As EventArgs) Handles mnuOutlineLeft.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        ' Same pattern for moving left, gated by OutPalLeftEnabled.
        If Document(DocTag).OutPalLeftEnabled() Then
            Document(DocTag).OutPalDoLeftClick()
        End If
    End Sub

    Private Sub mnuOutlineRight_Click(sender As Object, e As EventArgs) Handles mnuOutlineRight.Click
        Dim DocTag As Int16 = ActiveDocumentTag()

        ' Same pattern for moving right, gated by OutPalRightEnabled.
        If Document(DocTag).OutPalRightEnabled() Then
            Document(DocTag).OutPalDoRightClick()
        End If
    End Sub

    Private Sub mnuOutlineCopyAll_Click(sender As Object, e As EventArgs) Handles mnuOutlineCopyAll.Click
        Dim DocTag As Int16 = ActiveDocumentTag()
        Document(DocTag).OutPalDoCopyAllClick()
    End Sub

    ''' <summary>
    ''' One menu item both shows and hides the outline. DoShowHideOutline picks the direction from
    ''' the active document's state.
    ''' </summary>
    Private Sub mnuShowHideOutline_Click(sender As Object, e As EventArgs) Handles mnuShowHideOutline.Click
        DoShowHideOutline()
    End Sub

    ''' <summary>
    ''' Exits when there is no active document. Otherwise it hands the tag to CopyColumnNoteToWord,
    ''' which does the copying.
    ''' </summary>
    Private Sub DoCNToWordClick()
        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag <= 0 Then Exit Sub

        CopyColumnNoteToWord(DocTag)
    End Sub

    ''' <summary>
    ''' Same guard as the Word export, then it hands the tag to CopyColumnNoteToExcel.
    ''' </summary>
    Private Sub DoCNToExcelClick()
        Dim DocTag As Int16 = ActiveDocumentTag()
        If DocTag <= 0 Then Exit Sub

        CopyColumnNoteToExcel(DocTag)
    End Sub


    ''' <summary>
    ''' If the active document is a subdocument whose SubDocumentType is 3, it speaks Hide outline
    ''' and closes that document's outline window. In every other case it speaks Show outline and
    ''' calls WTDraft. Both parts of the test are evaluated, because And does not short-circuit.
    ''' </summary>
    Private Sub DoShowHideOutline()
        Dim DocTag As Int16 = ActiveDocumentTag()
        With Document(DocTag)
            If (.IsSubDocument And (.SubDocumentType = 3)) Then
                SpeakButton(GetMsg(5488)) '"Hide outline"
                CloseOutlineWindow(DocTag)
            Else
                SpeakButton(GetMsg(5666)) '"Show outline"
                .WTDraft()
            End If
        End With
    End Sub
    Private Sub mnuCoverSecondCol_Click(
        sender As Object,
        e As EventArgs) Handles mnuCoverSecondCol.Click
        DoCoverSecondCol()
    End Sub

    ''' <summary>
    ''' Toggles on the document's gSecondColCovered flag. It speaks the caption of the action about
    ''' to happen, then uncovers or covers the second column. The flag's new value is left to
    ''' coverSecondCol and uncoverSecondCol.
    ''' </summary>
    Private Sub DoCoverSecondCol()
        Dim docTag As Int16 = ActiveDocumentTag()
        If docTag <= 0 Then Exit Sub
        With Document(docTag)
            If (.gSecondColCovered) Then
                SpeakButton(GetMsg(5667)) '"Show cover sheet"
                .uncoverSecondCol()
            Else
                SpeakButton(GetMsg(5408)) '"Cover answer column"
                .coverSecondCol() ' hides passage box material, doc2(secondCol)
            End If

        End With
    End Sub

    Private Sub mnuHideShowCol_Click(
        sender As Object,
        e As EventArgs) Handles mnuHideShowCol.Click
        DoHideShowCol()
    End Sub
    ''' <summary>
    ''' Chooses an action from the current table row's type, which GetCurRowInfo reports. Type 3
    ''' gets the column note and then deletes the column. Type 2 inserts a column. Any other type
    ''' does nothing and speaks nothing.
    ''' </summary>
    Private Sub DoHideShowCol()
        Dim docTag As Int16 = ActiveDocumentTag()
        If docTag <= 0 Then Exit Sub
        Dim lCol As Int16
        Dim dType As Int16
        Dim r1, r2 As Long
        With Document(docTag)
            ' If SetCurTable(0, 0, 0) returns True, the routine stops before reading any row
            ' information.
            If .noteTextBox.SetCurTable(0, 0, 0) Then Exit Sub
            ' The four locals go to GetCurRowInfo, but only dType is read afterward. If it is not
            ' set, it stays at its default of 0, which matches neither branch below.
            .noteTextBox.GetCurRowInfo(lCol, dType, r1, r2)
        End With

        If dType = 3 Then
            SpeakButton(GetMsg(5491)) '"Show answer column"
            ' getColumnNote is called before deleteCol, while the column is still present.
            Document(docTag).getColumnNote()
            Document(docTag).deleteCol()
        ElseIf dType = 2 Then
            SpeakButton(GetMsg(5668)) '"Hide answer column"
            Document(docTag).insertCol()
        End If
    End Sub



    ''' <summary>
    ''' Public, unlike most handlers here. It passes straight to ZoneEditor.DoZoneProps.
    ''' </summary>
    Public Sub mnuZoneProps_Click(sender As Object, e As EventArgs) Handles mnuZoneProps.Click
        'display zone properties message
        ZoneEditor.DoZoneProps()

    End Sub

    Private Sub mnuZoneAdjust_Click(sender As Object, e As EventArgs) Handles mnuZoneAdjust.Click
        'start with second click to adjust size
        ZoneEditor.ZoneAdjustStart()

    End Sub

    ''' <summary>
    ''' Passes straight to ZoneEditor.ZoneAddNew. Where the new zone goes is handled there.
    ''' </summary>
    Private Sub mnuZoneAdd_Click(sender As Object, e As EventArgs) Handles mnuZoneAdd.Click
        ZoneEditor.ZoneAddNew()
    End Sub

    ''' <summary>
    ''' Public as well. It passes straight to HFEditor.DoHFApplyAll, which carries the current
    ''' header/footer setting across pages.
    ''' </summary>
    Public Sub mnuHFApplyAll_Click(sender As Object, e As EventArgs) Handles mnuHFApplyAll.Click
        HFEditor.DoHFApplyAll()
    End Sub

End Module
