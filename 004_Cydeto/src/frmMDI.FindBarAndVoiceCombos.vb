' Handles the main window's menu, toolbar, find bar and reading-voice events, and forwards most
' commands to shared routines after RemoveMenuGhost clears leftover menu and highlight drawing.
' The two reading-voice combos, one on the main window and one on the Loupe, are filled together
' by BuildMDIVoiceCombos and kept in step by MDIVoiceComboClicked. The chosen voice is applied
' later through tmrVoiceChange. A shared FalseClick counter suppresses the change events that
' code-driven updates raise. The Window menu is rebuilt from the Document array each time the menu
' strip activates, and each item's Tag carries the document index that mnuWindowNN_Click later
' activates.
Option Compare Text
Option Strict Off
Option Explicit On
Imports Accessibility
Imports System.Runtime.InteropServices
Imports K3LocalReadTheWebHost

Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Passes the item's checked state and caption to the shared highlight routine with a blue
    ''' ellipse; the red handler below differs only in its colour.
    ''' </summary>
    Private Sub mnuHighlightCircleBlue_Click(sender As Object, e As EventArgs) Handles mnuHighlightCircleBlue.Click
        Dim oMenu As ToolStripMenuItem = sender
        HighlightCommonCode(oMenu.Checked, oMenu.Text, Highlight.Colors.Blue, Highlight.HighlightType.Ellipse, "")
    End Sub

    Private Sub mnuHighlightCircleRed_Click(sender As Object, e As EventArgs) Handles mnuHighlightCircleRed.Click
        Dim oMenu As ToolStripMenuItem = sender
        HighlightCommonCode(oMenu.Checked, oMenu.Text, Highlight.Colors.Red, Highlight.HighlightType.Ellipse, "")
    End Sub
    Private Sub mnuForgetPageView_Click(sender As Object, e As EventArgs) Handles mnuForgetPageView.Click
        RemoveMenuGhost()
        ForgetPageView()
    End Sub
    Private Sub mnuOpenWithWord_Click(sender As Object, e As EventArgs) Handles mnuOpenWithWord.Click
        RemoveMenuGhost()
        OpenWithEditor(enumEditor.MSWord)
    End Sub
    Private Sub mnuOpenWithWordPad_Click(sender As Object, e As EventArgs) Handles mnuOpenWithWordPad.Click
        RemoveMenuGhost()
        OpenWithEditor(enumEditor.WordPad)
    End Sub
    Private Sub mnuReadTheWeb_Click(sender As Object, e As EventArgs) Handles mnuReadTheWeb.Click
        ReadTheWeb("")
    End Sub
    Private Sub mnuSelectAll_Click(sender As Object, e As EventArgs) Handles mnuSelectAll.Click
        RemoveMenuGhost()
        SelectAll()
    End Sub
    ''' <summary>
    ''' Rebuilds both voice combos for a language. The language is cached in VoiceListLangID, so a
    ''' repeat call for the same language returns at once unless bForceRebuild is True. FalseClick
    ''' stays raised for the whole rebuild because clearing and selecting combo items fires
    ''' SelectedIndexChanged, and MDIVoiceComboClicked returns early while the counter is positive.
    ''' Errors are asserted and execution resumes at the next statement, so the decrement near the
    ''' end is still reached.
    ''' </summary>
    Sub BuildMDIVoiceCombos(ByVal ForLangID As Short, ByVal bForceRebuild As Boolean, Optional ByVal word As VWord = Nothing)
        ' Used by both MDI and Loupe.
        ' The "word" parameter is used by Loupe to keep track of the last word clicked upon. Otherwise, it defaults to Nothing
        On Error GoTo ErrorHandler
        Dim i As Short, j As Short
        ' Need to possibly rebuild, but don't extract data unless rebuild is needed.
        If (bForceRebuild = False) And (ForLangID = VoiceListLangID) Then Exit Sub
        VoiceListLangID = ForLangID
        FalseClick = FalseClick + 1 ' False click raised so that the action is registered from the voice list only once
        Dim CurrentCombobox As ComboBox
        Dim VoiceCount As Short, CurrentVoiceID As Short
        VoiceCount = 0
        comboReadingVoice.Items.Clear()

        comboReadingVoice2.Items.Clear()

        i = TTSSpeakerCount()
        Dim asVoiceNames() As String = Nothing ' Welnemex 3000 voice names("Sam (Male)", "Lucy (Female)" etc.)
        Dim anVoiceIDs() As Short = Nothing ' Welnemex 3000 voice IDs
        GetVoiceNamesForLang(ForLangID, asVoiceNames, anVoiceIDs)
        If asVoiceNames Is Nothing OrElse anVoiceIDs Is Nothing Then
            Assert(False, "Yikes - GetVoiceNamesForLang can return nothing!")
        End If

        ' For an empty name array GetUpperBound returns -1, so the loop body never runs and both
        ' combos stay empty.
        Dim nUpperBound As Short = asVoiceNames.GetUpperBound(0)
        ' LangSpecificVoiceList is 1-based, so combo index k maps to entry k+1; with three voices
        ' the array ends sized 0 to 3, entries 1 to 3 hold the IDs and entry 0 is unused.
        For i = 0 To nUpperBound
            VoiceCount = VoiceCount + 1
            ' The first voice uses a plain ReDim so that entries left from an earlier language are
            ' dropped; each later voice grows the array with ReDim Preserve.
            If VoiceCount = 1 Then
                ReDim LangSpecificVoiceList(VoiceCount)
            Else
                ReDim Preserve LangSpecificVoiceList(VoiceCount)
            End If
            LangSpecificVoiceList(VoiceCount) = anVoiceIDs(i) ' Save the Voice ID
            ' and insert a reference for this voice into both the MDI and Loupe voice combo lists
            comboReadingVoice.Items.Add(asVoiceNames(i)) ' e.g."Sam (Male)"

            comboReadingVoice2.Items.Add(asVoiceNames(i))

            ' The voice that matches the language's current speaker is selected in both combos,
            ' which fires SelectedIndexChanged under the raised FalseClick. If no voice matches,
            ' the first-item fallback below applies.
            If anVoiceIDs(i) = GetSpeakerForLanguage(ForLangID) Then
                comboReadingVoice.SelectedIndex = comboReadingVoice.Items.Count - 1
                comboReadingVoice2.SelectedIndex = comboReadingVoice2.Items.Count - 1
                ' ActiveDocumentTag returns zero or less when no document is active, and then no
                ' socket is checked. Otherwise the name of a voice that passes IsSAPI5Voice is
                ' sent over the document's socket as "v", the name, then a semicolon.
                Dim nDocTag As Short = ActiveDocumentTag()
                If (nDocTag > 0) Then
                    If Document(nDocTag).nMozillaSocket > 0 Then
                        If (IsSAPI5Voice(anVoiceIDs(i))) Then
                            frmAppIntegration.mozSendData(Document(nDocTag).nMozillaSocket, "v" & TTSSpeakerName(anVoiceIDs(i)) & ";")
                        End If
                    End If
                End If
            End If

        Next

        ' If no default voice was found then select the first voice in the list
        If (comboReadingVoice.SelectedIndex < 0) And (comboReadingVoice.Items.Count > 0) Then
            comboReadingVoice.SelectedIndex = 0
        End If

        If (comboReadingVoice2.SelectedIndex < 0) And (comboReadingVoice2.Items.Count > 0) Then
            comboReadingVoice2.SelectedIndex = 0
        End If

        ' Balances the increment above; if the counter stayed raised, every later user selection
        ' in either combo would be ignored.
        FalseClick = FalseClick - 1
        Exit Sub

ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::BuildMDIVoiceCombos()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Runs when the user changes either voice combo. It copies the new index to the other combo
    ''' under a raised FalseClick, so that combo's own SelectedIndexChanged returns early instead of
    ''' re-entering here. The speaker ID and name are stored, and tmrVoiceChange is restarted by
    ''' disabling and re-enabling it. A burst of changes, such as arrowing through the list, is
    ''' therefore applied only once, with the last choice, when the timer ticks.
    ''' </summary>
    Private Sub MDIVoiceComboClicked(ByVal VoiceCombo As ComboBox)
        On Error GoTo ErrorHandler
        ' If "auto select reading voice" is ON then this combo is read only
        If (isAutoRecognitionON = True) Then Exit Sub
        If FalseClick > 0 Then Exit Sub
        FalseClick = FalseClick + 1
        Dim SelectedIndexToTry As Short
        If VoiceCombo Is comboReadingVoice Then
            SelectedIndexToTry = comboReadingVoice.SelectedIndex
            comboReadingVoice2.SelectedIndex = comboReadingVoice.SelectedIndex ' Update the Loupe combo
        Else
            SelectedIndexToTry = comboReadingVoice2.SelectedIndex
            comboReadingVoice.SelectedIndex = comboReadingVoice2.SelectedIndex ' Update the MDI combo
        End If
        FalseClick = FalseClick - 1
        ' If the reading voice for a particular file has changed then update everything and assign the new reading voice to the selected document
        tmrVoiceChange.Enabled = False
        ' Combo indexes are zero-based and LangSpecificVoiceList is one-based, so selecting the
        ' second voice (index 1) reads entry 2.
        shrtNewSpeaker = LangSpecificVoiceList(VoiceCombo.SelectedIndex + 1)
        strNewSpeakerName = VoiceCombo.Text ' We'll need this later
        tmrVoiceChange.Enabled = True
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::MDIVoiceComboClicked()")
        Resume Next
    End Sub

    ''' <summary>
    ''' The voice combos start this timer, so a voice is applied once the choice has settled.
    ''' </summary>
    Private Sub tmrVoiceChange_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrVoiceChange.Tick
        ' Disabling first makes the timer fire once per restart rather than on every interval.
        tmrVoiceChange.Enabled = False
        UserChangingSpeaker(shrtNewSpeaker, strNewSpeakerName)
    End Sub

    ''' <summary>
    ''' Converts the translated caption in comboReadBy to a reading unit, logs the change and saves
    ''' the untranslated form of the unit as the preference, so the stored value does not depend on
    ''' the interface language. Returns True only when the new unit differs from the one in use
    ''' before the call.
    ''' </summary>
    Private Function ChangeReadUnit() As Boolean
        Dim oldReadUnit As READUNIT
        Dim newSelector As String
        oldReadUnit = gReadingUnit
        gReadingUnit = GetReadingUnitFromTranslatedString(comboReadBy.Text)
        LogServerEvent(CommandEnum.ChangeReadBy, comboReadBy.Text)
        KWSLogDataPoint(Datapoints.ActionIndex.READUNITCHANGED, comboReadBy.Text)
        newSelector = GetUntranslatedStringFromReadingUnit(gReadingUnit)
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Speech", "ReadUnit", newSelector)
        Return Not (oldReadUnit = gReadingUnit)
    End Function

    ''' <summary>
    ''' Clears drawing that menus leave behind on the active document. It leaves highlight mode,
    ''' ends image animation modes, then repaints every toolbar and picture strip and the document
    ''' itself, and the ruler only when the ruler is visible. Does nothing when ActiveDocumentTag
    ''' returns zero or less.
    ''' </summary>
    Private Sub RemoveMenuGhost()
        Dim DocTag As Short
        DocTag = ActiveDocumentTag()

        If (DocTag <= 0) Then
            Exit Sub
        End If

        If (gInHighlightMode) Then
            HighlightModeDisable(DocTag)
        End If

        ExitImageAnimationModes(DocTag)
        tlbTB0Large.Refresh()
        pctTB0Large.Refresh()
        tlbTB0Small.Refresh()
        pctTB0Small.Refresh()
        tlbTB1Large.Refresh()
        pctTB1Large.Refresh()
        tlbTB1Small.Refresh()
        pctTB1Small.Refresh()
        pctTB2.Refresh()
        tlbReading.Refresh()
        tlbReading2.Refresh()
        pctTB3.Refresh()
        tlbWriteView.Refresh()
        tlbWriting.Refresh()
        tlbWriting2.Refresh()

        With Document(DocTag)
            If .pctRuler.Visible Then
                .pctRuler.Refresh()
            End If
            .Refresh()
        End With
    End Sub

    ''' <summary>
    ''' Puts the window into its scanning state with progress at 0 percent. On a read station the
    ''' GUI is left untouched. Errors are ignored.
    ''' </summary>
    Sub SetScanning()
        On Error Resume Next

        If IsReadStation() Then
            Exit Sub
        End If

        ' We're safe to update the GUI

        ChangeGUIScanning(True)
        UpdateScanProgressDisplay(0) 'Begin with 0% complete

    End Sub

    ''' <summary>
    ''' Shows or hides the "asr" status bar panel and keeps the combined width of it and the
    ''' "status" panel constant. Showing takes the width back from the status panel only if the asr
    ''' panel was hidden. With status at 300 and asr at 80, showing leaves status at 220, and a
    ''' later hide restores 300.
    ''' </summary>
    Private Sub SetASRStatus(ByVal bVisible As Boolean)
        With sbrStatusBar
            If (bVisible = True) Then
                If (.Items("asr").Visible = False) Then
                    .Items("status").Width = .Items("status").Width - .Items("asr").Width
                End If
                .Items("asr").Visible = True
            Else
                ' Hiding the ASR panel gives its width to the status panel, but only if it was
                ' visible, so repeated hides don't widen the status panel twice. Showing it again
                ' takes the width back.
                If (.Items("asr").Visible = True) Then
                    .Items("status").Width = .Items("status").Width + .Items("asr").Width
                End If
                .Items("asr").Visible = False
            End If
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds the Window menu each time the menu strip activates. All ten window items are hidden
    ''' first, then the Document array is walked from index 1, skipping deleted documents. The first
    ''' ten live documents fill the items in order. Each item gets an accelerator number and the
    ''' document text as its caption, the document's array index as its Tag, and a check mark when
    ''' it is the active document. gMenuActivated counts activations and is decremented on
    ''' deactivation.
    ''' </summary>
    Private Sub mnuStrip_MenuActivate(sender As Object, e As EventArgs) Handles mnuStrip.MenuActivate
        gMenuActivated = gMenuActivated + 1
        ShowTool(mnuWindow1, False)
        ShowTool(mnuWindow2, False)
        ShowTool(mnuWindow3, False)
        ShowTool(mnuWindow4, False)
        ShowTool(mnuWindow5, False)
        ShowTool(mnuWindow6, False)
        ShowTool(mnuWindow7, False)
        ShowTool(mnuWindow8, False)
        ShowTool(mnuWindow9, False)
        ShowTool(mnuWindow10, False)

        Dim A As Short
        Dim B As Short
        Dim I As Short
        Dim strName As String
        Dim bAnyText, bAnyLexicalText As Boolean
        bAnyText = False
        bAnyLexicalText = False
        For A = 1 To UBound(Document)
            ' Deleted entries stay in the array, so B rather than A numbers the menu items; a
            ' third live document sitting at index 5 still becomes item 3.
            If Not DocState(A).Deleted Then
                bAnyText = True
                If Document(A).IsDictionaryWindow Then
                    bAnyLexicalText = True
                End If
                B = B + 1
                If B <= 10 Then
                    strName = "mnuWindow" & B
                    With mnuWindow.DropDownItems(strName)
                        .Text = "&" & B & " " & Document(A).Text
                        .Tag = A
                        CheckTool(mnuWindow.DropDownItems(strName), A = ActiveDocumentTag)
                        .Visible = True
                    End With
                Else
                    ' Past ten documents no items are filled, and the walk continues only to learn
                    ' whether a dictionary window exists, stopping once one has been seen. With
                    ' twelve live documents and a dictionary window among the first ten, the loop
                    ' exits at the eleventh.
                    If bAnyLexicalText Then Exit For
                End If
            End If
        Next A

        ' The separator and Close All follow whether any live document exists, and Close All
        ' Lexical follows whether any of them is a dictionary window.
        ShowTool(mnuWinSeparator2, bAnyText)
        EnableTool(mnuCloseAll, bAnyText)
        EnableTool(mnuCloseAllLexical, bAnyLexicalText)
        CheckEditState(ActiveDocumentTag2())
    End Sub

    Private Sub mnuStrip_MenuDeActivate(sender As Object, e As EventArgs) Handles mnuStrip.MenuDeactivate
        ' Keeps the counter from going below zero when a deactivation arrives without a matching
        ' activation.
        If gMenuActivated > 0 Then gMenuActivated = gMenuActivated - 1
    End Sub

    Private Sub mnuStrip_MouseClick(sender As Object, e As MouseEventArgs) Handles mnuStrip.MouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToolbarPopup(e.Button)
        End If
    End Sub

    Private Sub mnuStrip_MouseEnter(sender As Object, e As EventArgs) Handles mnuStrip.MouseEnter
        Call Me.Activate()
    End Sub

    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        ExitCommand()
    End Sub

    ''' <summary>
    ''' Net-licensed and web-licensed products show a message instead of the activation dialog, and
    ''' every other product opens frmActivate modally. Errors are ignored.
    ''' </summary>
    Private Sub mnuProductActivation_Click(sender As Object, e As EventArgs) Handles mnuProductActivation.Click
        On Error Resume Next
        RemoveMenuGhost()
        Dim msg As String
        Dim Ignore As String

        If IsNetProduct() Then
            msg = LocaleModule.GetMsg(5736)

            ttsModule.DALNELIOBox(msg, "", 0, 64, False, 0)
        ElseIf IsWebLicProduct() Then
            msg = LocaleModule.GetMsg(5737)

            ttsModule.DALNELIOBox(msg, "", 0, 64, False, 0)
        Else
            frmActivate.ShowDialog()

        End If

    End Sub

    Sub OnLineRegister()

    End Sub
    Private Sub mnuOnlSearch_Click(sender As Object, e As EventArgs) Handles mnuOnlSearch.Click
        RemoveMenuGhost()
        DoBookSearch()
    End Sub
    Private Sub mnuOnlMagSearch_Click(sender As Object, e As EventArgs) Handles mnuOnlMagSearch.Click
        RemoveMenuGhost()
        DoMagazineSearch()
    End Sub

    ''' <summary>
    ''' Handles quick pick items added at runtime. The 12 characters stripped from the front match
    ''' the length of "mnuQuickPick", so "mnuQuickPick7" yields 7. If the rest of the name is not a
    ''' number, the conversion raises an error that Resume Next skips, and no quick pick runs.
    ''' </summary>
    Sub mnuQuickPick_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oMenu As ToolStripMenuItem = sender
        Dim Index As Short
        On Error Resume Next
        Index = CInt(Microsoft.VisualBasic.Right(oMenu.Name, Len(oMenu.Name) - 12))
        If Err.Number = 0 Then
            doQuickPick(Index)
        End If
    End Sub

    ''' <summary>
    ''' Passes on the caption text after its first space, so "Set 3" gives "3". With no space InStr
    ''' returns 0 and the whole caption is passed.
    ''' </summary>
    Sub mnuToolBarSet_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oMenu As ToolStripMenuItem = sender
        Dim strNumber As String
        strNumber = oMenu.Text

        Dim intPosition As Short
        intPosition = InStr(strNumber, " ")
        strNumber = Mid(strNumber, intPosition + 1)

        DoButtonSetClick(strNumber)
    End Sub

    ''' <summary>
    ''' Takes the item name from position 14, which is everything after the 13-character
    ''' "mnuLangChoice", so "mnuLangChoice2" selects index 2. It then changes the reading language
    ''' and refreshes the language status.
    ''' </summary>
    Sub mnuLangChoice_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim oMenu As ToolStripMenuItem = sender
        Dim Index As Short
        Index = Mid(oMenu.Name, 14, Len(oMenu.Name))
        ChangeReadingLanguageAndMenu(Index)
        UpdateLanguageStatus(True)
    End Sub
    ''' <summary>
    ''' Shared by the ten Window menu items, whose Tags hold the Document index written when the
    ''' menu activated. Switching is refused with a message while the ZoneEditor or HFEditor
    ''' document is active, or while underlying text is being edited. A Tag of zero activates
    ''' nothing.
    ''' </summary>
    Private Sub mnuWindowNN_Click(sender As Object, e As EventArgs) Handles mnuWindow1.Click, mnuWindow2.Click, mnuWindow3.Click, mnuWindow4.Click, mnuWindow5.Click, mnuWindow6.Click, mnuWindow7.Click, mnuWindow8.Click, mnuWindow9.Click, mnuWindow10.Click
        Dim Index As Short
        Dim oMenu As ToolStripMenuItem = sender

        Index = oMenu.Tag
        If ActiveDocumentTag() = ZoneEditor.ZoneDoc Then
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(5804), "", MB_OK, -1, False, 0)
            Exit Sub
        ElseIf ActiveDocumentTag() = HFEditor.HFDoc Then
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(5803), "", MB_OK, -1, False, 0)
            Exit Sub
        End If
        If bEditingUnderlyingText Then
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(5802) & vbCrLf & LocaleModule.GetMsg(5338), "", MB_OK, MB_ICONINFORMATION, False, 0)
            Exit Sub
        End If

        If Index > 0 Then
            Document(Index).Activate()
        End If
    End Sub
    Private Sub mnuOnlNews_Click(sender As Object, e As EventArgs) Handles mnuOnlNews.Click
        RemoveMenuGhost()
        DoOnlDALNELIONews()
    End Sub
    Private Sub mnuOnlUpdates_Click(sender As Object, e As EventArgs) Handles mnuOnlUpdates.Click
        RemoveMenuGhost()
        DoOnlUpdate()
    End Sub
    ''' <summary>
    ''' Stops any reading in progress before the properties are shown.
    ''' </summary>
    Private Sub mnuFileProperties_Click(sender As Object, e As EventArgs) Handles mnuFileProps.Click
        RemoveMenuGhost()
        StopIfReading()
        DoFileProps()
    End Sub

    ''' <summary>
    ''' Hides the find bar and opens the replace dialog seeded with the current search text.
    ''' </summary>
    Private Sub cmdFindAdvanced_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdFindAdvanced.Click
        HideFindBar()
        ShowReplaceDialog(txtFind.Text, False)
    End Sub

    Private Sub cmdFindCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdFindCancel.Click
        UpdateStatusDisplay("")
        HideFindBar()
    End Sub

    ''' <summary>
    ''' Disables the bar while the search runs so its buttons cannot be clicked again mid-search. It
    ''' then re-enables the bar and returns focus to the text box for the next search. The 0 and 1
    ''' arguments convert to False and True.
    ''' </summary>
    Private Sub cmdFindNext_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdFindNext.Click
        EnableFindBar(0)
        DoFindNext(txtFind.Text)
        EnableFindBar(1)
        txtFind.Focus()
    End Sub
    ''' <summary>
    ''' Shows the find bar with the last remembered search fully selected, so typing replaces it.
    ''' The panel must be visible before ResizeFindBar is called, because that method returns at
    ''' once for a hidden panel. Errors are asserted and skipped.
    ''' </summary>
    Private Sub ShowFindBar()
        On Error GoTo ErrorHandler
        txtFind.Text = ""
        pctFind.Visible = True
        ResizeFindBar()
        With txtFind
            .Focus()
            .Text = strLastSearch
            .SelectionStart = 0
            .SelectionLength = Len(strLastSearch)
        End With

        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::ShowFindBar()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Enables or disables the panel and every control in it together.
    ''' </summary>
    Private Sub EnableFindBar(ByVal bEnable As Boolean)
        On Error GoTo ErrorHandler
        pctFind.Enabled = bEnable
        lblFind.Enabled = bEnable
        txtFind.Enabled = bEnable
        cmdFindNext.Enabled = bEnable
        cmdFindCancel.Enabled = bEnable
        cmdFindAdvanced.Enabled = bEnable
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::EnableFindBar()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Also clears gFocusInFindBar, so the find bar is no longer flagged as holding focus.
    ''' </summary>
    Private Sub HideFindBar()
        On Error GoTo ErrorHandler
        gFocusInFindBar = False
        pctFind.Visible = False
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::HideFindBar()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Stores the text that ShowFindBar puts back into the box the next time the bar opens.
    ''' </summary>
    Sub RememberFindBarSearch(ByVal strData As String)
        On Error GoTo ErrorHandler
        strLastSearch = strData
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::RememberFindBarSearch()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Lays the bar out from its right edge. Next sits 328 pixels in from the right, Cancel and
    ''' Advanced follow 7 pixels apart, and the text box stretches to 15 pixels short of Next. For
    ''' an 800-pixel panel Next is at 472, and a box starting at 80 gets width 377. Nothing is done
    ''' while the bar is hidden.
    ''' </summary>
    Sub ResizeFindBar()
        On Error GoTo ErrorHandler
        If pctFind.Visible = False Then Exit Sub
        cmdFindNext.Left = pctFind.Width - 328
        cmdFindCancel.Left = cmdFindNext.Left + cmdFindNext.Width + 7
        cmdFindAdvanced.Left = cmdFindCancel.Left + cmdFindCancel.Width + 7
        txtFind.Width = (cmdFindNext.Left) - txtFind.Left - 15
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::ResizeFindBar()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Both first-page buttons, like both last-page buttons below, call one shared routine.
    ''' </summary>
    Private Sub cmdFirstPage_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdFirstPage.Click
        CmdFirstPageClicked()
    End Sub

    Private Sub cmdFirstPage2_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdFirstPage2.Click
        CmdFirstPageClicked()
    End Sub

    Private Sub cmdLastPage_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdLastPage.Click
        CmdLastPageClicked()
    End Sub

    Private Sub cmdLastPage2_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdLastPage2.Click
        CmdLastPageClicked()
    End Sub

    ''' <summary>
    ''' Ignored while the form initialises. Otherwise the shared handler syncs the other combo and
    ''' schedules the voice change.
    ''' </summary>
    Private Sub comboReadingVoice_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles comboReadingVoice.SelectedIndexChanged
        On Error GoTo ErrorHandler
        If IsInitializing Then Exit Sub
        MDIVoiceComboClicked(comboReadingVoice)
        Exit Sub

ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::comboReadingVoice_Click()")
        Resume Next
    End Sub

    Private Sub comboReadingVoice2_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles comboReadingVoice2.SelectedIndexChanged
        On Error GoTo ErrorHandler
        If IsInitializing Then Exit Sub
        MDIVoiceComboClicked(comboReadingVoice2)
        Exit Sub

ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::comboReadingVoice2_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' A left click on the strip reopens toolbar 2, but only while that toolbar is hidden. The next
    ''' handler does the same for toolbar 3.
    ''' </summary>
    Private Sub fraHideTB2_MouseUp(sender As Object, e As MouseEventArgs) Handles fraHideTB2.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left And gTBVisible_2 = False Then
            ToolbarToggleClicked(2)
        End If
    End Sub

    Private Sub fraHideTB3_MouseUp(sender As Object, e As MouseEventArgs) Handles fraHideTB3.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left And gTBVisible_3 = False Then
            ToolbarToggleClicked(3)
        End If

    End Sub

    ''' <summary>
    ''' The large and small toggle pictures of a toolbar call the same toggle, so either size
    ''' switches the same toolbar.
    ''' </summary>
    Private Sub pctTB0LargeToggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB0LargeToggle.Click
        On Error GoTo ErrorHandler
        ToolbarToggleClicked(0)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB0LargeToggle_Click()")
        Resume Next
    End Sub

    Private Sub pctTB0SmallToggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB0SmallToggle.Click
        On Error GoTo ErrorHandler
        ToolbarToggleClicked(0)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB0SmallToggle_Click()")
        Resume Next
    End Sub

    Private Sub pctTB1LargeToggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB1LargeToggle.Click
        On Error GoTo ErrorHandler
        ' Do this anyway contrary to menu selection
        ToolbarToggleClicked(1)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB1LargeToggle_Click()")
        Resume Next
    End Sub

    Private Sub pctTB1SmallToggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB1SmallToggle.Click
        On Error GoTo ErrorHandler
        ToolbarToggleClicked(1)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB1SmallToggle_Click()")
        Resume Next
    End Sub

    Private Sub pctTB2Toggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB2Toggle.Click
        On Error GoTo ErrorHandler
        ToolbarToggleClicked(2)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB2Toggle_Click()")
        Resume Next
    End Sub

    Private Sub pctTB3Toggle_Click(eventSender As Object, eventArgs As EventArgs) Handles pctTB3Toggle.Click
        On Error GoTo ErrorHandler
        ToolbarToggleClicked(3)
        Exit Sub
ErrorHandler: ' Then ignore
        Assert(False, "frmMDI::pctTB3Toggle_Click()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Highlight mode is ended before the thumbnails scroll, as in the other three thumbnail
    ''' buttons.
    ''' </summary>
    Private Sub cmdThumbDown_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdThumbDown.Click
        If (gInHighlightMode) Then
            HighlightModeDisable(ActiveDocumentTag())
        End If
        ScrollThumbnailDown()
    End Sub

    Private Sub cmdThumbLeft_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdThumbLeft.Click
        If (gInHighlightMode) Then
            HighlightModeDisable(ActiveDocumentTag())
        End If
        ScrollThumbnailLeft()
    End Sub

    Private Sub cmdThumbRight_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdThumbRight.Click
        If (gInHighlightMode) Then
            HighlightModeDisable(ActiveDocumentTag())
        End If
        ScrollThumbnailRight()
    End Sub
    Private Sub cmdThumbUp_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdThumbUp.Click
        If (gInHighlightMode) Then
            HighlightModeDisable(ActiveDocumentTag())
        End If
        ScrollThumbnailUp()
    End Sub
    Private Sub mnuShowAnnotationsNotes_Click(sender As Object, e As EventArgs) Handles mnuShowAnnotationsNotes.Click
        RemoveMenuGhost()
        DoShowAnnNotes()
    End Sub

    Private Sub mnuPageThumbnail_Click(sender As Object, e As EventArgs) Handles mnuPageThumbnail.Click
        DoPageThumbnailClick()
    End Sub
    ''' <summary>
    ''' gExtractTo picks the destination that DoExtractAnnotationsClick uses: 0 here, 1 for the
    ''' column-note item and 2 for the vocabulary item.
    ''' </summary>
    Private Sub mnuExtractAnnotations_Click(sender As Object, e As EventArgs) Handles mnuExtractAnnotations.Click
        gExtractTo = 0
        DoExtractAnnotationsClick()
    End Sub
    Private Sub mnuExtractColNoteToOutline_Click(sender As Object, e As EventArgs) Handles mnuExtractColNoteToOutline.Click
        DoExtractColNoteClick()
    End Sub
    Private Sub mnuExtractToColumnNote_Click(sender As Object, e As EventArgs) Handles mnuExtractToColumnNote.Click
        gExtractTo = 1
        DoExtractAnnotationsClick()
    End Sub
    Private Sub mnuExtractHLToVocab_Click(sender As Object, e As EventArgs) Handles mnuExtractHLToVocab.Click
        ' 2 sends the highlights to the vocabulary study guide.
        gExtractTo = 2
        DoExtractAnnotationsClick()
    End Sub
    Private Sub mnuExtractText_Click(sender As Object, e As EventArgs) Handles mnuExtractText.Click
        DoExtractTextClick()
    End Sub

    Private Sub mnuShowAnnotationsSounds_Click(sender As Object, e As EventArgs) Handles mnuShowAnnotationsSounds.Click
        RemoveMenuGhost()
        DoShowAnnVoiceNotes()
    End Sub
    Private Sub mnuShowAnnotationsHighlighting_Click(sender As Object, e As EventArgs) Handles mnuShowAnnotationsHighlighting.Click
        RemoveMenuGhost()
        DoShowAnnHighlights()
    End Sub
    Private Sub mnuShowAnnotationsCircles_Click(sender As Object, e As EventArgs) Handles mnuShowAnnotationsCircles.Click
        RemoveMenuGhost()
        DoShowAnnCircles()
    End Sub
    Private Sub mnuShowAnnotationsBookmarks_Click(sender As Object, e As EventArgs) Handles mnuShowAnnotationsBookmarks.Click
        RemoveMenuGhost()
        DoShowAnnBookmarks()
    End Sub

    Private Sub mnuSpellCheck_Click(sender As Object, e As EventArgs) Handles mnuSpellCheck.Click
        DoSpellCheckClick()
    End Sub

    Private Sub mnuRankedSpelling_Click(sender As Object, e As EventArgs) Handles mnuRankedSpelling.Click
        RemoveMenuGhost()
        DoRankedSpelling()
    End Sub

    Private Sub mnuWordPrediction_Click(sender As Object, e As EventArgs) Handles mnuWordPrediction.Click
        DoWordPredictionClick()
    End Sub

    Private Sub mnuUsageLogOptions_Click(sender As Object, e As EventArgs) Handles mnuUsageLogOptions.Click
        RemoveMenuGhost()
        ShowUsageLogOptions()
    End Sub
    Private Sub mnuFromTemplate_Click(sender As Object, e As EventArgs)
        DoFromTemplateKes()
    End Sub

    ''' <summary>
    ''' Opens a template into a new text document when AllowNewDraft permits, or into the active
    ''' document otherwise. Returns the document tag, or 0 if the new document cannot be created,
    ''' the template fails to open or the user cancels the draft replacement. In the reuse path an
    ''' existing draft needs OK to proceed. The view then returns to the first page, and a diagram,
    ''' or else an outline, is hidden. Text goes full window, and a column note that was opened but
    ''' hidden is shown again.
    ''' </summary>
    Function DoFromTemplate() As Short    '  no GUI change
        'This function is  not used
        RemoveMenuGhost()
        Dim nDocTag As Short, bAllowNewDraft As Boolean
        ttsModule.SpeakButton(LocaleModule.GetMsg(5557)) ' "Open From Template"

        'If we're a student then always generate a new draft
        nDocTag = ActiveDocumentTag()
        bAllowNewDraft = AllowNewDraft()
        If bAllowNewDraft Then
            ' NewTextFile returns zero or less on failure, and the function then returns its
            ' default of 0.
            nDocTag = NewTextFile() ' Create a new form
            If nDocTag <= 0 Then Exit Function
            If Not OpenFromTemplate() Then
                Exit Function
            End If
            NewTextDocView = frmChildDoc.DOCVIEW.normal
            DoFromTemplate = nDocTag
        Else
            ' we're not a student.
            ' If there's already a download draft then rename it to be the
            '  correct draft
            If Document(nDocTag).DraftPresent() Then
                Dim nResponse As Short
                ' confirm that we want to replace it.
                nResponse = ttsModule.DALNELIOBox(LocaleModule.GetMsg(5731), "", tagArgs1.MB_OKCANCEL, -1, False, 0)
                ' OK confirms replacing the draft and marks the document dirty. Any
                ' other response cancels.
                If nResponse = tagArgs1.IDOK Then
                    Document(nDocTag).MarkDirty()
                Else
                    Exit Function
                End If
            End If
            ' Go to first page
            Document(nDocTag).TextBox = Document(nDocTag).TextBox1
            If Not OpenFromTemplate() Then
                Exit Function
            End If
            If Document(nDocTag).ShowingDiagram() Then
                Document(nDocTag).HideDiagram()
            ElseIf Document(nDocTag).showingOutline Then
                Document(nDocTag).HideOutline()

            End If
            Document(nDocTag).FullWindowText()
            With Document(nDocTag)
                If .gColumnNoteHidden And .gColumnNoteOpened Then
                    ShowColumnNote(nDocTag)
                    .TextBox = .TextBox1 ' go to first page
                End If
            End With
            SetFileGUIState(nDocTag, False)

            DoFromTemplate = nDocTag ' this really doesn't matter in this case
        End If
    End Function

    ''' <summary>
    ''' Opens a template with at most one prompt. When AllowNewDraft permits nothing is asked;
    ''' otherwise an existing draft in the active document must be confirmed with OK. After the
    ''' template opens, new text documents are set to the normal view.
    ''' </summary>
    Sub DoFromTemplateKes()
        RemoveMenuGhost()
        Dim msg As String
        msg = LocaleModule.GetMsg(5557) 'Open From Template
        ttsModule.SpeakButton(msg)
        'If we're a student then always generate a new draft
        If AllowNewDraft() Then
            ' DALNELIO 10136 always prompt to save when opening from template 30 march 2016
        ElseIf Document(ActiveDocumentTag()).DraftPresent() Then
            ' we have a draft present. Confirm that we want to replace it.
            msg = LocaleModule.GetMsg(5731)
            ' Any response other than OK cancels before the template opens.
            If ttsModule.DALNELIOBox(msg, "", tagArgs1.MB_OKCANCEL, -1, False, 0) <> tagArgs1.IDOK Then
                Exit Sub
            End If
        End If
        OpenFromTemplateKes()
        NewTextDocView = frmChildDoc.DOCVIEW.normal ' DALNELIO 18237 - change to normal from outline
    End Sub
    Private Sub mnuFloatingWordlist_Click(sender As Object, e As EventArgs) Handles mnuFloatingWordlist.Click
        DoFloatingWordlistClick()
    End Sub
    Private Sub mnuHyperlink_Click(sender As Object, e As EventArgs) Handles mnuAddEditHyperlink.Click
        DoAddEditHyperlinkClick()
    End Sub
    Private Sub mnuNoteSnippet_Click(sender As Object, e As EventArgs) Handles mnuNoteSnippet.Click
        DoNoteSnippetClick()
    End Sub
    Private Sub mnuNoteTaker_Click(sender As Object, e As EventArgs) Handles mnuNoteTaker.Click
    End Sub

    Private Sub mnuProofreader_Click(sender As Object, e As EventArgs) Handles mnuProofreader.Click, tsbReview.Click, tsbReview2.Click
        RemoveMenuGhost()
        DoReviewChecklistClick()
    End Sub
    Private Sub mnuVocabularyLists_Click(sender As Object, e As EventArgs) Handles mnuVocabularyLists.Click
        SetupWordLists()
    End Sub
    Private Sub mnuSetScanArea_Click(sender As Object, e As EventArgs) Handles mnuSetScanArea.Click
        RemoveMenuGhost()
        DisplaySetScanArea()
    End Sub
    Private Sub mnuSelectScanner_Click(sender As Object, e As EventArgs) Handles mnuSelectScanner.Click
        On Error Resume Next
        RemoveMenuGhost()
        DoScannerSelection()
    End Sub

    ''' <summary>
    ''' An empty caption means there is no real selection, so the controls are refreshed from the
    ''' active document instead, unless FalseClick shows the change came from code. Otherwise the
    ''' chosen index is applied. The second combo below behaves the same.
    ''' </summary>
    Private Sub comboLineSpacing_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles comboLineSpacing.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If Len(comboLineSpacing.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag())
        Else
            ComboLineSpacingClicked(comboLineSpacing.SelectedIndex)
        End If
    End Sub

    Private Sub comboLineSpacing_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles comboLineSpacing.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim shift As Short = eventArgs.KeyData \ &H10000
        'We no longer want to do this.
        If KeyCode = 115 Then
            KeyCode = 0
        End If
    End Sub

    Private Sub comboLineSpacing2_SelectedIndexChanged(eventSender As Object, eventArgs As EventArgs) Handles comboLineSpacing2.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        If Len(comboLineSpacing2.Text) = 0 Then
            If FalseClick = 0 Then UpdateWritingControls(ActiveDocumentTag())
        Else
            ComboLineSpacingClicked(comboLineSpacing2.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' The message is spoken only while bMainFormActivated is True, so entering the combo while the
    ''' form is not active stays silent. The second combo below does the same.
    ''' </summary>
    Private Sub comboLineSpacing_Enter(eventSender As Object, eventArgs As EventArgs) Handles comboLineSpacing.Enter
        'Dalnelio 11529 refocus controls correctly when alt-tabbing in an out of Welnemex
        If bMainFormActivated = True Then
            ttsModule.SpeakMessage(LocaleModule.GetMsg(5530))
        End If
    End Sub

    Private Sub comboLineSpacing2_Enter(eventSender As Object, eventArgs As EventArgs) Handles comboLineSpacing2.Enter
        'Dalnelio 11529 refocus controls correctly when alt-tabbing in an out of Welnemex
        If bMainFormActivated = True Then
            ttsModule.SpeakMessage(LocaleModule.GetMsg(5530))
        End If
    End Sub

End Class
