' Routes clicks on the main form's toolbar buttons, the reading-speed box and spin buttons, the
' zoom controls, page buttons and the paired combos to the form's command routines.
' ToolbarButtonClicked chooses a command by the button's Name and then stops any reading in
' progress, unless the command cleared doKeepTTS. The zoom and combo handlers share the FalseClick
' counter: they exit while it is above zero, and the combo handlers raise it while they copy a
' selection to the twin combo, so that change does not run the handler again. Spin mouse handlers
' pass a fixed id to the spin-repeat routines: 1 for speed up, 2 for speed down, 3 for zoom in and
' 4 for zoom out. Option Compare Text makes the Select Case name matches and the Like patterns
' below ignore case.
Option Compare Text

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Dispatches on Button.Name only, so any button reaches the same branch as its twin by giving
    ''' it a listed name. A name that matches no Case runs no command, but it still reaches the
    ''' reading-stop check at the end.
    ''' </summary>
    Private Sub ToolbarButtonClicked(ByVal Button As System.Windows.Forms.ToolStripButton)

        ' While True, the end of this method stops a read-aloud that is under way. Cases that
        ' drive reading, scanning, silent/audible mode or page thumbnails set it to False so
        ' speech keeps going.
        Dim doKeepTTS As Boolean = True
        Dim cl As String
        Dim msg As String

        cl = Button.Name

        Select Case cl

            Case "tlbNewTextFile" 'Blank draft
                DoBlankDraftClick()
            Case "tlbOpen"
                DoOpenClick()
            Case "tlbSave"
                DoSaveClick()
            Case "tlbPrint"
                DoPrintClick()
            Case "tlbScanNew"
                DoScanNew()
                doKeepTTS = False
            Case "tlbScanCancelScanning"
                ' Cancelling a scan is skipped while the underlying text is being edited, but
                ' reading is still left running.
                If Not bEditingUnderlyingText Then DoScanCancel()
                doKeepTTS = False
            Case "tlbScanNewColor"
                DoScanNew()
                doKeepTTS = False
            Case "tlbScanCancelScanningColor"
                If Not bEditingUnderlyingText Then DoScanCancel()
                doKeepTTS = False
            Case "tlbReadBack" 'word or sentence
                Reading.ReadingRewind()

            Case "tlbReadStartReading"
                ' The start and pause buttons both call the same toggle, so whether reading
                ' starts, pauses or resumes depends on its current state and not on which button
                ' was pressed.
                Reading.PauseOrResumeReadingCommand()
                doKeepTTS = False
            Case "tlbPauseReading"
                Reading.PauseOrResumeReadingCommand()
                doKeepTTS = False
            Case "tlbReadForward" 'word or sentence
                Reading.ReadingFastForward()
            Case "tlbSilentReading"
                ttsModule.ToggleSilentReading()
                doKeepTTS = False
            Case "tlbAudibleReading"
                ttsModule.ToggleSilentReading()
                doKeepTTS = False
            Case "tlbGetDefinition"
                DoGetDefinitionClick()
            Case "tlbGetWordPicture"
                DoGetWordPictureClick()
            Case "tlbGetSynonyms"
                DoGetSynonymsClick()
            Case "tlbGetSyllables"
                DoGetSyllablesClick()
            Case "tlbSpellWords"
                SpellWordCommand()
            Case "tlbHelpTopics"
                DoHelpTopicsClick()
            Case "tlbHighlightRemove"
                msg = GetMsg(5182) 'Highlight Mode Disabled.
                ' Only the remove button uses ReverseColors and passes a spoken message. The
                ' colour buttons pass an empty message.
                HighlightCommonCode(Button.Checked, Button.ToolTipText, Highlight.Colors.ReverseColors, Highlight.HighlightType.Highlight, msg)
            Case "tlbHighlightYellow"
                HighlightCommonCode(Button.Checked, Button.ToolTipText, Highlight.Colors.Yellow, Highlight.HighlightType.Highlight, "")
            Case "tlbHighlightGreen"
                HighlightCommonCode(Button.Checked, Button.ToolTipText, Highlight.Colors.Green, Highlight.HighlightType.Highlight, "")
            Case "tlbHighlightCyan"
                HighlightCommonCode(Button.Checked, Button.ToolTipText, Highlight.Colors.Cyan, Highlight.HighlightType.Highlight, "")
            Case "tlbHighlightMagenta"
                HighlightCommonCode(Button.Checked, Button.ToolTipText, Highlight.Colors.Magenta, Highlight.HighlightType.Highlight, "")
            Case "tlbNote"
                DoFootnoteClick()
            Case "tlbColumnNote"
                RemoveMenuGhost()
                DoNoteTakerClick()
            Case "tlbNoteSnippet"
                DoNoteSnippetClick()
            Case "tlbAddEditHyperlink"
                DoAddEditHyperlinkClick()
            Case "tlbOnlTranslate"
                DoOnlTranslateClick()
            Case "tlbHumanPronunciation"
                DoGetPronunciationClick()
            Case "tlbFloatingWordlist"
                DoFloatingWordlistClick()
            Case "tlbTeacherNote"

                DoTeacherNoteClick()
            Case "tlbEditTeacherNote"
                Call DoTeacherNoteClick()
            Case "tlbStickyNote"
                DoStickyNoteClick()
            Case "tlbTransNote"
                DoTextNoteClick()

            Case "tlbRemoveNote"
                DoCloseNoteClick()

            Case "tlbDeleteNote"
                DoDeleteNoteClick()
            Case "tlbAddSound"
                DoAddSoundClick()
            Case "tlbBookmarks"
                DoBookmarksClick()
            Case "tlbPageThumbnail"
                DoPageThumbnailClick()
                doKeepTTS = False
            Case "tlbThumbnailView"
                DoThumbnailViewClick()
            Case "tlbPageThumbnail2"
                DoPageThumbnailClick()
                doKeepTTS = False
            Case "tlbThumbnailView2"
                DoThumbnailViewClick()
            Case "tlbSpellCheck"
                DoSpellCheckClick()
            Case "tlbSpellCheck2"
                DoSpellCheckClick()
            Case "tlbFloatingWordlist2"
                DoFloatingWordlistClick()
            Case "tlbWordPrediction"
                DoWordPredictionClick()
            Case "tlbWordPrediction2"
                DoWordPredictionClick()
            Case "tlbOptions"
                DoOptionsClick()
            Case "tlbMagnify"
                DoMagnifySpokenWordClick()
            Case "tlbReadTheWeb"
                msg = ""
                ReadTheWeb(msg)
            Case "tlbFillInTheBlanks"
                DoMarkupTestClick()
            Case "tlbNoteOptions"
                DoNoteOptionsClick()
            Case "tlbEditUnderlyingText"
                DoEditUnderlyingTextClick()
            Case "tlbZoneEditor"
                ' Passes the opposite of the menu item's check state, so the toolbar button and
                ' the menu toggle the same editor state.
                DoZoneEditorClick(Not mnuZoneEditor.Checked)
            Case "tlbBackColor"
                DoBackColorClick()
            Case "tlbHighlightPeach"
                msg = ""
                ' These four pass Button.Text where the earlier highlight cases pass ToolTipText.
                ' The circle cases also use the Ellipse type instead of Highlight.
                HighlightCommonCode(Button.Checked, Button.Text, Highlight.Colors.Peach, Highlight.HighlightType.Highlight, msg)
            Case "tlbHighlightGray"
                msg = ""
                HighlightCommonCode(Button.Checked, Button.Text, Highlight.Colors.Gray, Highlight.HighlightType.Highlight, msg)
            Case "tlbCircleRed"
                msg = ""
                HighlightCommonCode(Button.Checked, Button.Text, Highlight.Colors.Red, Highlight.HighlightType.Ellipse, msg)
            Case "tlbCircleBlue"
                msg = ""
                HighlightCommonCode(Button.Checked, Button.Text, Highlight.Colors.Blue, Highlight.HighlightType.Ellipse, msg)
            Case "tlbExtractText"
                DoExtractTextClick()
            Case "tlbExtractAnns"
                ' The shared destination gExtractTo is set before the common extraction routine is
                ' called, so one routine serves both the file and column-note buttons.
                gExtractTo = ExtractTo.ExtractToFile
                DoExtractAnnotationsClick()
            Case "tlbExtractToColNote"
                gExtractTo = ExtractTo.ExtractToColNote
                DoExtractAnnotationsClick()
            Case "tlbHeaderFooter"
                DoHFEditorClick(Not (mnuHFEditor.Checked))
            Case "tlbMyAccount"
                DoMyAccountClick()
            Case "tlbImageReader"
                LaunchImageReader()
            Case "tlbAppButton1"
                LaunchExternalProgram(strPathAppButton1, strNameAppButton1)
            Case "tlbAppButton2"
                LaunchExternalProgram(strPathAppButton2, strNameAppButton2)
        End Select

        ' Stops reading after most commands, so a read-aloud does not keep going once the user has
        ' acted on the document.
        If doKeepTTS And boolFileBeingRead Then
            StopReadingCommand()
        End If

    End Sub

    Private Sub txtWPM2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM2.Enter
        ' The flag is set on every entry. The spoken prompt, built from the current txtWPM value,
        ' is only produced once the main form has been activated.
        bZoneEditDontEatKeystrokes = True
        If bMainFormActivated Then
            Dim msg As String
            msg = GetMsg(5609) & txtWPM.Text & GetMsg(5186) 'WPM " enter to set speed"
            SpeakMessage(msg)
        End If
    End Sub

    Private Sub txtWPM2_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtWPM2.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Gets the modifier bits from the high word of KeyData: Shift+Return gives &H10000 \
        ' &H10000 = 1, Ctrl gives 2 and Alt gives 4.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Return
                ' Return applies the typed speed, and leaving the box applies it again. Pressing
                ' Enter and then tabbing away therefore calls SetReadingSpeedFromString twice with
                ' the same text.
                SetReadingSpeedFromString(txtWPM2.Text, False)
        End Select
    End Sub

    Private Sub txtWPM2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM2.Leave
        SetReadingSpeedFromString(txtWPM2.Text, False)
    End Sub

    ''' <summary>
    ''' Id 2 is speed down. The same id must reach the move check, and the up handler releases the
    ''' repeat.
    ''' </summary>
    Private Sub WPMDownMouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        EnableSpinRepeat(2)

    End Sub

    Private Sub WPMDownMouseMove(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        CheckSpinRepeatOnHold(2, X, Y)


    End Sub

    Private Sub WPMDownMouseUp(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        DisableSpinRepeat()

    End Sub

    Private Sub WPMUpMouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        EnableSpinRepeat(1)

    End Sub

    Private Sub WPMUpMouseMove(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        CheckSpinRepeatOnHold(1, X, Y)

    End Sub

    Private Sub WPMUpMouseUp(ByVal Button As Short, ByVal Shift As Short, ByVal X As Single, ByVal Y As Single)

        DisableSpinRepeat()

    End Sub

    Private Sub ZoomOutClicked(ByVal newText As String)
        Dim t As String

        ' Does nothing while a combo is being updated from code, so programmatic changes do not
        ' zoom.
        If FalseClick > 0 Then Exit Sub

        SetComboText(ComboFeature.Zoom, newText)

        ' Stores the active document in the global gReadDocTag, which the rest of this method
        ' uses.
        gReadDocTag = ActiveDocumentTag()
        If gInHighlightMode Then HighlightModeDisable(gReadDocTag)

        ' Under Like, # matches one digit and % is a literal, so "75%" and "125%" are kept. "5%"
        ' or "Fit" are replaced with the current factor, for example gZoomFactor 1.5 gives
        ' CShort(150) and shows "150%". Only a value over 32767 would overflow CShort.
        If Not newText Like "##%" And Not newText Like "###%" Then
            SetComboText(ComboFeature.Zoom, CStr(CShort(gZoomFactor * 100)) & "%")
        End If

        DoZoomOut()

        ' The spoken percentage is read back from the document after DoZoomOut, so it reports the
        ' zoom actually applied and not the typed text.
        t = GetMsg(5811) & CStr(Document(gReadDocTag).GetCurrentZoomPercent()) & GetMsg(5184)
        SpeakMessage(t)

        ' Zooming and leaving highlight mode can move focus, so the text caret is put back
        ' afterwards.
        RestoreTextCaret(gReadDocTag)

    End Sub

    Private Sub ZoomOutMouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        EnableSpinRepeat(4)

    End Sub

    Private Sub ZoomOutMouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        CheckSpinRepeatOnHold(4, X, Y)

    End Sub

    Private Sub ZoomOutMouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        DisableSpinRepeat()

    End Sub

    ''' <summary>
    ''' Mirrors ZoomOutClicked, using DoZoomIn, message 5812 and the same digit-pattern check.
    ''' </summary>
    Private Sub ZoomInClicked(ByVal newText As String)
        Dim msg As String

        If FalseClick > 0 Then Exit Sub

        SetComboText(ComboFeature.Zoom, newText)

        gReadDocTag = ActiveDocumentTag()
        If gInHighlightMode Then HighlightModeDisable(gReadDocTag)

        If Not newText Like "##%" And Not newText Like "###%" Then
            SetComboText(ComboFeature.Zoom, CStr(CShort(gZoomFactor * 100)) & "%")
        End If

        DoZoomIn()

        msg = GetMsg(5812) & CStr(Document(gReadDocTag).GetCurrentZoomPercent()) & GetMsg(5184)
        SpeakMessage(msg)

        RestoreTextCaret(gReadDocTag)

    End Sub

    Private Sub ZoomInMouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        ' Id 3 is zoom in and id 4 is zoom out, used the same way as the speed spin ids.
        EnableSpinRepeat(3)

    End Sub

    Private Sub ZoomInMouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        CheckSpinRepeatOnHold(3, X, Y)

    End Sub

    Private Sub ZoomInMouseUp(ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        DisableSpinRepeat()

    End Sub

    Private Sub CmdFirstPageClicked()
        Dim DocTag As Short
        DocTag = ActiveDocumentTag()
        ' Highlight mode is ended before the page change so it is not left active on the page
        ' being left.
        If gInHighlightMode Then HighlightModeDisable(DocTag)

        GoToFirstPage(DocTag)

        RestoreTextCaret(DocTag)
    End Sub

    Private Sub CmdLastPageClicked()
        Dim DocTag As Short
        DocTag = ActiveDocumentTag()
        If gInHighlightMode Then HighlightModeDisable(DocTag)

        GoToLastPage(DocTag)

        RestoreTextCaret(DocTag)
    End Sub

    ''' <summary>
    ''' Selects a language, keeps both language combos on the same index, tags the text with the
    ''' language's item text, then rebuilds the voice combos for gReadDocTag.
    ''' </summary>
    Private Sub ComboLanguageClicked(ByVal ComboIndex As Short)
        Dim txt As String
        Dim Word As OCR.VWord

        On Error GoTo ErrHandler

        txt = ""
        If FalseClick > 0 Then
            Exit Sub
        End If

        If FalseClick > 0 Then Exit Sub
        ' The counter is raised around the SelectedIndex assignments because they can fire this
        ' handler again. The nested call sees FalseClick above zero and exits.
        FalseClick = FalseClick + 1
        If comboLanguage.SelectedIndex <> ComboIndex Then comboLanguage.SelectedIndex = ComboIndex
        If comboLanguage2.SelectedIndex <> ComboIndex Then comboLanguage2.SelectedIndex = ComboIndex
        FalseClick = FalseClick - 1

        ' Reads the item at ComboIndex directly, so an index outside the item list raises an error
        ' that goes to ErrHandler.
        txt = comboLanguage.Items(ComboIndex)

        TagTextWithLanguage(txt)

        BuildMDIVoiceCombos(gReadDocTag, False, Word)


        Exit Sub
' Resume Next carries on at the statement after the one that failed. An error while the combos are
' synced therefore still reaches the FalseClick decrement, and the counter returns to its previous
' value.
ErrHandler:
        Assert(False, "ComboLanguageClicked")
        Resume Next
    End Sub
    Private Sub ComboWritingFontStyleClicked(ByVal ComboIndex As Short)

    End Sub

    Private Sub ComboTextAlignmentClicked(ByVal ComboIndex As Short)

        On Error GoTo ErrHandler
        If FalseClick > 0 Then Exit Sub
        ' Uses the same FalseClick guard as the language combo, so syncing comboTextAlignment2
        ' does not apply the alignment a second time.
        FalseClick = FalseClick + 1
        If comboTextAlignment.SelectedIndex <> ComboIndex Then comboTextAlignment.SelectedIndex = ComboIndex
        If comboTextAlignment2.SelectedIndex <> ComboIndex Then comboTextAlignment2.SelectedIndex = ComboIndex
        FalseClick = FalseClick - 1
        ' Reads from comboTextAlignment after syncing, so the index and text passed match the item
        ' chosen in either combo.
        SelectWritingTextAlignment(comboTextAlignment.SelectedIndex, comboTextAlignment.Text)

        Exit Sub
ErrHandler:
        Assert(False, "ComboTextAlignmentClicked")
        Resume Next
    End Sub


End Class
