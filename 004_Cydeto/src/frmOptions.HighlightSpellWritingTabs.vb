' Loads, edits and saves the highlighter names, spell-check settings, writing-tools review
' checklist and key-mapping pane of the options form, along with password and speech-speed
' helpers. Each tab's Init routine sets DefaultingValues while it fills controls, so change
' handlers ignore those programmatic edits. It also copies live settings into temp fields and sets
' a per-tab init-done flag. Handlers then record user edits in those temp fields and in per-item
' or per-tab changed flags. Each Save routine does nothing until its tab's Init has run, and
' writes back only what the flags mark, so a tab never opened is never saved.
Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form

#Region " Variables "

    'Reading tab

    'HighLighters tab

    'SpellCheck tab

    'Writing Tools Tab

    ' Reading Tab

    'HighLighters tab

    'SpellCheck tab

    'Tab initialization flags

    ' KeyMapping Tab

#End Region

#Region " Controls "

#End Region

#Region " Form Event Handlers "

#End Region

#Region " Reading Tab Event Handlers "

#End Region

#Region " Highlighters Tab "

    ''' <summary>
    ''' Returns early while InitHighlightersTab fills the box; otherwise marks the tab and this name
    ''' as changed and keeps the typed text for SaveHighlightersTabChanges, which writes it to
    ''' highlight slot 5.
    ''' </summary>
    Private Sub txtPeach_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPeach.TextChanged
        If DefaultingValues Then Exit Sub

        HighlightersTabChanged = True
        PeachNameChanged = True
        tempPeachName = txtPeach.Text
    End Sub

    ''' <summary>
    ''' Color_GotFocus selects the whole name so typing replaces it, then speaks the message text
    ''' followed by the current name.
    ''' </summary>
    Private Sub txtPeach_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPeach.Enter
        Call Color_GotFocus(txtPeach, GetMsg(7350))
    End Sub

    ''' <summary>
    ''' Same pattern as txtPeach, for highlight slot 6.
    ''' </summary>
    Private Sub txtGray_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGray.TextChanged
        If DefaultingValues Then Exit Sub

        HighlightersTabChanged = True
        GrayNameChanged = True
        tempGrayName = txtGray.Text
    End Sub

    Private Sub txtGray_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtGray.Enter
        Call Color_GotFocus(txtGray, GetMsg(7326))
    End Sub

    ''' <summary>
    ''' Same pattern, for highlight slot 7.
    ''' </summary>
    Private Sub txtRedCircle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRedCircle.TextChanged
        If DefaultingValues Then Exit Sub

        HighlightersTabChanged = True
        RedCircleNameChanged = True
        tempRedCircleName = txtRedCircle.Text
    End Sub

    Private Sub txtRedCircle_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtRedCircle.Enter
        Call Color_GotFocus(txtRedCircle, GetMsg(7362))
    End Sub

    ''' <summary>
    ''' Same pattern, for highlight slot 8.
    ''' </summary>
    Private Sub txtBlueCircle_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlueCircle.TextChanged
        If DefaultingValues Then Exit Sub

        HighlightersTabChanged = True
        BlueCircleNameChanged = True
        tempBlueCircleName = txtBlueCircle.Text
    End Sub

    Private Sub txtBlueCircle_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtBlueCircle.Enter
        Color_GotFocus(txtBlueCircle, GetMsg(7302))
    End Sub

    ''' <summary>
    ''' Clears all eight per-name flags, then reads the names of highlight slots 1 to 8 into the
    ''' temp fields and the text boxes. The slot numbers here must match those used in
    ''' SaveHighlightersTabChanges and the TextChanged handlers.
    ''' </summary>
    Private Sub InitHighlightersTab()

        On Error GoTo ErrorHandler

        SetPointerState(Cursors.WaitCursor)

        ' Set before the text boxes are written, so their TextChanged handlers exit at once and do
        ' not mark anything changed.
        DefaultingValues = True

        HighlightersTabChanged = False
        YellowNameChanged = False
        GreenNameChanged = False
        CyanNameChanged = False
        MagentaNameChanged = False
        PeachNameChanged = False
        GrayNameChanged = False
        RedCircleNameChanged = False
        BlueCircleNameChanged = False

        tempYellowName = Highlight.getHighlightName(1)
        tempGreenName = Highlight.getHighlightName(2)
        tempCyanName = Highlight.getHighlightName(3)
        tempMagentaName = Highlight.getHighlightName(4)
        tempPeachName = Highlight.getHighlightName(5)
        tempGrayName = Highlight.getHighlightName(6)
        tempRedCircleName = Highlight.getHighlightName(7)
        tempBlueCircleName = Highlight.getHighlightName(8)

        txtYellow.Text = tempYellowName
        txtGreen.Text = tempGreenName
        txtCyan.Text = tempCyanName
        txtMagenta.Text = tempMagentaName
        txtPeach.Text = tempPeachName
        txtGray.Text = tempGrayName
        txtRedCircle.Text = tempRedCircleName
        txtBlueCircle.Text = tempBlueCircleName

        ' Without this flag SaveHighlightersTabChanges writes nothing.
        bHighlightersTabInitDone = True

        DefaultingValues = False 'ready for change events

        SetPointerState(Cursors.Default)

        Exit Sub

' A failing step asserts and resumes at the next statement, so the remaining names still load and
' the cursor and DefaultingValues are still restored.
ErrorHandler:
        Assert(False, "InitHighlightersTab")

        Resume Next

    End Sub

    ''' <summary>
    ''' Looks the item up by its Name key; when no item has that name the lookup yields Nothing and
    ''' the tooltip is left alone.
    ''' </summary>
    Private Sub ChangeHintIfItemFound(ByRef ts As ToolStrip, ByVal itemName As String, ByVal itemTip As String)
        Dim tsi As ToolStripItem
        tsi = ts.Items.Item(itemName)
        If tsi IsNot Nothing Then tsi.ToolTipText = itemTip
    End Sub

    ''' <summary>
    ''' Writes back only the names whose flags are set, through setHighlightName, then calls
    ''' StateModule.SetHighlighterNames and clears the per-name flags. On Error Resume Next lets the
    ''' remaining slots save even if one call fails.
    ''' </summary>
    Private Sub SaveHighlightersTabChanges()
        On Error Resume Next

        ' Before Init runs, the temp names and flags hold nothing read from Highlight, so there is
        ' nothing valid to save.
        If Not bHighlightersTabInitDone Then Exit Sub

        'These must be saved with setHighlightName(ByVal Color As Short, ByVal NewName As String)
        'so that the other parts of the program may react to the change

        If (YellowNameChanged = True) Then Highlight.setHighlightName(1, tempYellowName)
        If (GreenNameChanged = True) Then Highlight.setHighlightName(2, tempGreenName)
        If (CyanNameChanged = True) Then Highlight.setHighlightName(3, tempCyanName)
        If (MagentaNameChanged = True) Then Highlight.setHighlightName(4, tempMagentaName)
        If (PeachNameChanged = True) Then Highlight.setHighlightName(5, tempPeachName)
        If (GrayNameChanged = True) Then Highlight.setHighlightName(6, tempGrayName)
        If (RedCircleNameChanged = True) Then Highlight.setHighlightName(7, tempRedCircleName)
        If (BlueCircleNameChanged = True) Then Highlight.setHighlightName(8, tempBlueCircleName)

        ' Runs after all the individual names are stored, whether or not any name changed.
        StateModule.SetHighlighterNames()

        YellowNameChanged = False
        GreenNameChanged = False
        CyanNameChanged = False
        MagentaNameChanged = False
        PeachNameChanged = False
        GrayNameChanged = False
        RedCircleNameChanged = False
        BlueCircleNameChanged = False
    End Sub

#End Region

#Region " SpellCheck Tab "

    ''' <summary>
    ''' Sets initial values and states for controls on spell check tab
    ''' </summary>
    Private Sub InitSpellCheckTab()
        ' A failing step asserts and execution resumes at the next line, so the remaining controls
        ' are still set.
        On Error GoTo ErrorHandler

        SetPointerState(Cursors.WaitCursor)

        DefaultingValues = True

        SpellCheckTabChanged = False
        SpellSuggestionsSettingChanged = False
        EnglishSpellCheckDialectChanged = False

        'Set Spell Check Suggestions combo
        If gSpellLimitSuggestionsButton = True Then
            ' Index 2 is the button mode, and gSpellLimitSuggestionsButton wins over
            ' gSpellLimitSuggestions. For example, button False and limit True gives index 0, and
            ' both False gives index 1.
            tempSpellSuggestionsSetting = 2
        ElseIf gSpellLimitSuggestions = True Then
            tempSpellSuggestionsSetting = 0
        Else
            tempSpellSuggestionsSetting = 1
        End If

        'Set English Spell Check Dialect combo
        If SpellCheck.GetEnglishSpellCheckDialect() = 128 Then
            ' A dialect of 128 selects item 0 and 64 selects item 1. Any other value leaves
            ' tempEnglishSpellCheckDialect as it was.
            tempEnglishSpellCheckDialect = 0
        ElseIf SpellCheck.GetEnglishSpellCheckDialect() = 64 Then
            tempEnglishSpellCheckDialect = 1
        End If

        'Set AutoSpell checkbox
        If gTTAutoSpellEnabled = True Then
            ' The checkbox can only be used when gTTAutoSpellEnabled is set. Otherwise it is
            ' disabled and shown unchecked, whatever gAutoSpell holds.
            chkAutoSpell.Enabled = True
            If gAutoSpell = True Then
                chkAutoSpell.CheckState = CheckState.Checked
            Else
                chkAutoSpell.CheckState = CheckState.Unchecked
            End If
        Else
            chkAutoSpell.Enabled = False
            chkAutoSpell.CheckState = CheckState.Unchecked
        End If

        'Initialize spell check dropdown suggestions
        InitSpellCheckCombos()

        'Set combos
        Me.comboSpellSuggestions.SelectedIndex = tempSpellSuggestionsSetting
        ' Both combos must already hold their items here, because a SelectedIndex past the item
        ' count throws and the handler would assert.
        Me.comboEnglishSpellCheckDialect.SelectedIndex = tempEnglishSpellCheckDialect

        'Done initializing
        bSpellCheckTabInitDone = True

        'Ready for change events
        DefaultingValues = False

        SetPointerState(Cursors.Default)

        Exit Sub

ErrorHandler:
        Assert(False, "InitSpellCheckTab")

        Resume Next

    End Sub

    ''' <summary>Initializes the different spell check dialect and suggestion option dropdowns</summary>
    ''' <remarks></remarks>
    Private Sub InitSpellCheckCombos()
        ' Items are added only to an empty combo, so repeated Init calls do not duplicate them.
        ' The order of adding gives the index meanings, 0 to 2 and 0 to 1, that the temp settings
        ' use.
        On Error GoTo ErrorHandler

        'Initializes the spell suggestions dropdown
        With Me.comboSpellSuggestions
            ' A suggestions combo that is already filled jumps to Cleanup, which also skips the
            ' dialect block on that call.
            If .Items.Count > 0 Then GoTo Cleanup
            .Items.Add(GetMsg(6975))
            .Items.Add(GetMsg(7134))
            .Items.Add(GetMsg(6971))
        End With

        'Initialize the spell check dialect dropdown
        With Me.comboEnglishSpellCheckDialect
            If .Items.Count > 0 Then GoTo Cleanup
            .Items.Add(GetMsg(6976))
            .Items.Add(GetMsg(7012))
        End With

Cleanup:
        Exit Sub

ErrorHandler:
        Assert(False, "InitSpellCheckCombos")

        Resume Next

    End Sub

    ''' <summary>
    ''' Persists only the parts flagged as changed, plus the auto-spell checkbox when licensing
    ''' allows it.
    ''' </summary>
    Private Sub SaveSpellCheckTabChanges()
        On Error GoTo ErrorHandler

        ' Both guards must pass: the tab was initialized and SpellCheckTabChanged is set.
        If Not bSpellCheckTabInitDone Then GoTo Cleanup

        If Not SpellCheckTabChanged Then GoTo Cleanup

        'Process Spell Check Suggestions dropdown combo setting
        If SpellSuggestionsSettingChanged Then
            'If the spell check dropdown combo setting has changed

            Select Case tempSpellSuggestionsSetting
                ' Index 2 turns on the button mode and saves only that flag, leaving
                ' gSpellLimitSuggestions at its stored value.
                Case 2
                    gSpellLimitSuggestionsButton = True

                    'changed state - save it
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestionsButton", CStr(gSpellLimitSuggestionsButton))

                ' Indexes 0 and 1 turn the button mode off, then save gSpellLimitSuggestions as
                ' True for 0 and False for 1, mirroring how InitSpellCheckTab read them.
                Case Else
                    gSpellLimitSuggestionsButton = False

                    'changed state - save it
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestionsButton", CStr(gSpellLimitSuggestionsButton))

                    If tempSpellSuggestionsSetting = 0 Then
                        gSpellLimitSuggestions = True

                        'changed state - save it
                        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestions", CStr(gSpellLimitSuggestions))
                    Else
                        gSpellLimitSuggestions = False

                        'changed state - save it
                        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestions", CStr(gSpellLimitSuggestions))
                    End If

            End Select

            ' SpellCheckTabChanged itself is left set.
            SpellSuggestionsSettingChanged = False
        End If

        ' Index 0 stores SC_US_DIALECT and index 1 stores SC_UK_DIALECT. The dialect flag is not
        ' cleared here.
        If EnglishSpellCheckDialectChanged Then
            If tempEnglishSpellCheckDialect = 0 Then
                SpellCheck.SetEnglishSpellCheckDialect(SC_US_DIALECT)
            ElseIf tempEnglishSpellCheckDialect = 1 Then
                SpellCheck.SetEnglishSpellCheckDialect(SC_UK_DIALECT)
            End If
        End If

        'Process Auto Spell Check option
        If gTTAutoSpellEnabled Then
            'Check if AutoSpell is enabled according to licensing
            Dim bNewAutoSpell As Boolean = (chkAutoSpell.CheckState = CheckState.Checked)

            ' When the box matches gAutoSpell this jumps to Cleanup. Auto spell is the last step,
            ' so nothing else is skipped.
            If bNewAutoSpell = gAutoSpell Then GoTo Cleanup

            'Auto Spell Check changed state from off <--> on
            gAutoSpell = bNewAutoSpell
            ' The Boolean is saved in its CStr string form.
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\SpellCheck", "AutoSpellCheck", CStr(gAutoSpell))

            'Log it and start or stop AutoSpell
            If gAutoSpell = True Then
                ' Logs a data point with the on or off message, then starts or stops automatic
                ' spell checking to match.
                KWSLogDataPoint(Datapoints.ActionIndex.AUTOMATICSPELLCHECK, GetMsg(8347))
                autoSpellStartAutoSpell()
            Else
                KWSLogDataPoint(Datapoints.ActionIndex.AUTOMATICSPELLCHECK, GetMsg(8326))
                autoSpellStopAutoSpell()
            End If

        End If

Cleanup:
        Exit Sub

ErrorHandler:
        Assert(False, "SaveSpellCheckTabChanges")

        Resume Next

    End Sub

#End Region

#Region " Writing Tools Tab "

    ''' <summary>
    ''' Rebuilds the list from tempReviewItems and stops at the first Nothing or empty chkItem.
    ''' Filled entries must therefore sit at the front of the array, and cmdDeleteChkbox keeps them
    ''' that way.
    ''' </summary>
    Private Sub InitWTListbox()

        Dim ii As Short

        listChkbox.Items.Clear()

        For ii = 0 To tempReviewItems.Length - 1
            If tempReviewItems(ii).chkItem Is Nothing Or tempReviewItems(ii).chkItem = "" Then Exit For

            listChkbox.Items.Add(tempReviewItems(ii).chkItem)

        Next ii

        ' Selecting index 0 raises SelectedIndexChanged, which shows the first description. This
        ' needs at least one item in the list.
        listChkbox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Clears tempReviewItems and copies the elements of gReviewItems into it. Array.Copy throws if
    ''' gReviewItems is longer than tempReviewItems. The list and buttons are then filled from this
    ''' working array.
    ''' </summary>
    Private Sub InitWritingToolsTab()
        On Error GoTo ErrorHandler

        SetPointerState(Cursors.WaitCursor)

        DefaultingValues = True

        WritingToolsTabChanged = False

        Array.Clear(tempReviewItems, 0, tempReviewItems.Length)
        Array.Copy(gReviewItems, tempReviewItems, gReviewItems.Length)

        InitWTListbox()
        EnableReviewButtons()

        bWritingToolsTabInitDone = True

        DefaultingValues = False 'ready for change events

        SetPointerState(Cursors.Default)

        Exit Sub

ErrorHandler:
        Assert(False, "InitWritingToolsTab")

        Resume Next

    End Sub

    ''' <summary>
    ''' The description shown follows the chosen checklist item, and Up and Down follow its place.
    ''' </summary>
    Private Sub listChkbox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listChkbox.SelectedIndexChanged
        ' n is -1 when nothing is selected, so the bounds check skips the description while the
        ' buttons still refresh. Spoken feedback is suppressed while DefaultingValues is set
        ' during InitWritingToolsTab.
        Dim n As Integer = listChkbox.SelectedIndex
        If n >= 0 And n < tempReviewItems.Length Then
            discriptionTextbox.Text = tempReviewItems(n).Description
            If Not DefaultingValues Then OptSpeakButton(CStr(listChkbox.Items(n)))
        End If
        EnableReviewButtons()
    End Sub

    ''' <summary>
    ''' Ten items at most. frmAddChkItem adds the new item to the list and to tempReviewItems.
    ''' </summary>
    Private Sub cmdAddChkbox_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddChkbox.Click
        ' The list holds at most as many items as tempReviewItems has slots, and when full the
        ' dialog is not shown. Success is judged by the count growing: for example, 4 items before
        ' and 5 after selects index 4 and marks the tab changed.
        OptSpeakButton(StripAmper(cmdAddChkbox.Text))
        Dim oldCount As Integer = listChkbox.Items.Count
        If oldCount >= tempReviewItems.Length Then Exit Sub
        frmAddChkItem.ShowDialog(Me)
        If listChkbox.Items.Count > oldCount Then
            listChkbox.SelectedIndex = listChkbox.Items.Count - 1
            WritingToolsTabChanged = True
        End If
    End Sub

    ''' <summary>
    ''' frmRenameChkItem renames the chosen item in the list and in tempReviewItems.
    ''' </summary>
    Private Sub cmdRenameChkbox_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRenameChkbox.Click
        OptSpeakButton(StripAmper(cmdRenameChkbox.Text))
        ' Needs a selected item. The tab is marked changed only when the dialog returns OK.
        If listChkbox.SelectedIndex < 0 Then Exit Sub
        If frmRenameChkItem.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then WritingToolsTabChanged = True
    End Sub

    ''' <summary>
    ''' The items after the chosen one move up a place and the last slot is emptied, so the list
    ''' and tempReviewItems keep the same order.
    ''' </summary>
    Private Sub cmdDeleteChkbox_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDeleteChkbox.Click
        ' With ten slots and n = 2, slots 3 to 9 shift into 2 to 8 and slot 9 becomes a new empty
        ' reviewItem. The selection stays at n, or moves to the new last item when the last one
        ' was deleted. Setting it shows that item's description.
        Dim n As Integer = listChkbox.SelectedIndex
        OptSpeakButton(StripAmper(cmdDeleteChkbox.Text))
        If n < 0 Then Exit Sub
        For i As Integer = n To tempReviewItems.Length - 2
            tempReviewItems(i) = tempReviewItems(i + 1)
        Next
        tempReviewItems(tempReviewItems.Length - 1) = New reviewItem
        listChkbox.Items.RemoveAt(n)
        If listChkbox.Items.Count > 0 Then
            listChkbox.SelectedIndex = Math.Min(n, listChkbox.Items.Count - 1)
        Else
            discriptionTextbox.Text = ""
        End If
        EnableReviewButtons()
        WritingToolsTabChanged = True
    End Sub

    ''' <summary>
    ''' The default list replaces the working list, copying at most as many defaults as
    ''' tempReviewItems has slots. For example, 12 defaults into 10 slots keeps the first 10.
    ''' gReviewItems is untouched until the tab is saved.
    ''' </summary>
    Private Sub cmdDefaultChkbox_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaultChkbox.Click
        OptSpeakButton(StripAmper(cmdDefaultChkbox.Text))
        Array.Clear(tempReviewItems, 0, tempReviewItems.Length)
        Array.Copy(gReviewDefauldItems, tempReviewItems, Math.Min(gReviewDefauldItems.Length, tempReviewItems.Length))
        InitWTListbox()
        WritingToolsTabChanged = True
    End Sub

    ''' <summary>
    ''' Up and Down swap the chosen item with its neighbour, in the list and in tempReviewItems.
    ''' </summary>
    Private Sub cmdMoveChkbtn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdUpChkbtn.Click, cmdDownChkbtn.Click
        ' m is the neighbour: n - 1 for Up and n + 1 for Down. Up on index 0 gives m = -1 and Down
        ' on the last item gives m = Count, and both exit before any swap.
        Dim n As Integer = listChkbox.SelectedIndex
        Dim m As Integer = If(eventSender Is cmdUpChkbtn, n - 1, n + 1)
        OptSpeakButton(StripAmper(CType(eventSender, Button).Text))
        If n < 0 Or m < 0 Or m >= listChkbox.Items.Count Then Exit Sub
        Dim item As reviewItem = tempReviewItems(n)
        tempReviewItems(n) = tempReviewItems(m)
        tempReviewItems(m) = item
        ' Both rows are rewritten from the swapped array, so the list text and the array stay in
        ' the same order.
        listChkbox.Items(n) = tempReviewItems(n).chkItem
        listChkbox.Items(m) = tempReviewItems(m).chkItem
        listChkbox.SelectedIndex = m
        WritingToolsTabChanged = True
    End Sub

    ''' <summary>
    ''' The key mapping pane fills itself the first time it is shown.
    ''' </summary>
    Private Sub fraKeyMapping_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles fraKeyMapping.VisibleChanged
        ' Every time the pane becomes visible the init is called, but after its first complete run
        ' it returns at once.
        If fraKeyMapping.Visible Then InitializeKeyMappingTab()
    End Sub

    ''' <summary>
    ''' Builds _keyMappingSettings with one HotKeySetting per configurable feature and sorts it. It
    ''' then resets the function and key combos and hides the mapped-key details until a choice is
    ''' made.
    ''' </summary>
    Private Sub InitializeKeyMappingTab()

        If keyMappingTabInitDone Then
            Exit Sub

        End If

        Try
            DefaultingValues = True

            KeyMappingTabChanged = False

            SetPointerState(Cursors.WaitCursor)

            ' An existing list is reused but cleared, so a rerun after an incomplete attempt does
            ' not duplicate entries.
            If _keyMappingSettings Is Nothing Then
                _keyMappingSettings = New List(Of HotKeySetting)

            Else
                _keyMappingSettings.Clear()

            End If

            For Each featureId As ButtonFeature In HotKeyConfigurableFeatures
                Dim featureMapping As New HotKeySetting(GetHotKeySettingForFeature(featureId))

                _keyMappingSettings.Add(featureMapping)

            Next featureId

            ' Sort with no comparer relies on HotKeySetting's default comparison.
            _keyMappingSettings.Sort()

            ' Cleared before the refresh, so no function starts out selected.
            _keyMappingFunctionSelectionComboBox.SelectedIndex = -1

            RefreshKeyMappingFunctionSelectionCombo()

            InitializeKeySelectionComboBoxes()

            _mappedKeyDataPanel.Visible = False
            EnableUpdateKeyMapping(False)

            _keyMappingFunctionsMappedToSelectedKeyListBox.Visible = False

            SetPointerState(Cursors.Default)

            DefaultingValues = False
            keyMappingTabInitDone = True

        Catch e As System.Exception
            Assert(False, e.Message)

        End Try

    End Sub

    ''' <summary>
    ''' The mappable keys are built once and cached in _availableKeys. They are F1 to F12, A to Z
    ''' and D0 to D9, taken in the enum's ascending value order.
    ''' </summary>
    Private Sub InitializeKeySelectionComboBoxes()
        If _availableKeys Is Nothing Then
            _availableKeys = New List(Of Object)

            Dim possibleKeys = [Enum].GetValues(GetType(Keys))

            For Each possibleKey As Keys In possibleKeys
                Dim thisKeyCanBeMapped As Boolean

                ' We'll allow the Function keys (F1 - F12)
                If possibleKey >= Keys.F1 AndAlso possibleKey <= Keys.F12 Then
                    thisKeyCanBeMapped = True

                    ' Letters
                ElseIf possibleKey >= Keys.A AndAlso possibleKey <= Keys.Z Then
                    thisKeyCanBeMapped = True

                    ' Numerics
                ElseIf possibleKey >= Keys.D0 AndAlso possibleKey <= Keys.D9 Then
                    thisKeyCanBeMapped = True

                Else
                    thisKeyCanBeMapped = False

                End If

                If thisKeyCanBeMapped Then _availableKeys.Add(possibleKey)

            Next possibleKey

        End If

        ' Both key combos are refilled from the same cached list on each call, so they always
        ' offer the same keys.
        _keyMappingSelectKeyComboBox.Items.Clear()
        _keyMappingSelectKeyComboBox.Items.AddRange(_availableKeys.ToArray)

        _keyMappingMappedKeySelectionComboBox.Items.Clear()
        _keyMappingMappedKeySelectionComboBox.Items.AddRange(_availableKeys.ToArray)

    End Sub

    ''' <summary>
    ''' Copies the working checklist back to gReviewItems, then writes each slot's name and
    ''' description to the preference file under per-slot value names.
    ''' </summary>
    Private Sub SaveWritingToolsTabChanges()
        On Error GoTo ErrorHandler

        If Not bWritingToolsTabInitDone Then GoTo Cleanup

        If Not WritingToolsTabChanged Then GoTo Cleanup

        If Not tempReviewItems.Equals(gReviewItems) Then
            'Review Checklist and description strings have changed
            Array.Clear(gReviewItems, 0, gReviewItems.Length)
            Array.Copy(tempReviewItems, gReviewItems, tempReviewItems.Length)

            ' Indexes 0 to 9 are used, so gReviewItems and both value-name arrays need at least
            ' ten entries.
            For i As Short = 0 To 9
                ' In Visual Basic, = Nothing on a String is also True for an empty string, so a
                ' missing name and an empty name both save as an empty value.
                If gReviewItems(i).chkItem = Nothing Then
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\WritingTools", strRegWritingToolsKeyValuePrChklists(i), "")
                Else
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\WritingTools", strRegWritingToolsKeyValuePrChklists(i), gReviewItems(i).chkItem)
                End If
            Next

            ' Descriptions follow the same rule as names.
            For i As Short = 0 To 9
                If gReviewItems(i).Description = Nothing Then
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\WritingTools", strRegWritingToolsKeyValuePrChkDscrp(i), "")
                Else
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\WritingTools", strRegWritingToolsKeyValuePrChkDscrp(i), gReviewItems(i).Description)
                End If
            Next

        End If

Cleanup:
        Exit Sub

ErrorHandler:
        Assert(False, "SaveWritingToolsTabChanges")

        Resume Next
    End Sub

#End Region

#Region " Other Subs "

    ''' <summary>
    ''' Clears the shared password globals and shows frmTestTakingPassword in entry mode. It returns
    ''' True only when the dialog set gValidTTPasswordEntered and the text equals gTTPassword; any
    ''' other outcome shows the error box and returns False.
    ''' </summary>
    Private Function GetPassword() As Boolean
        gValidTTPasswordEntered = False
        gValidTTPasswordText = ""

        GetPassword = False

        gSetPasswordDialog = False

        frmTestTakingPassword.ShowDialog()

        ' And evaluates both sides, and both must be True.
        If gValidTTPasswordEntered And (gValidTTPasswordText = gTTPassword) Then
            GetPassword = True
        Else
            DALNELIOBox(GetMsg(7105), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32) 'Bad Password
        End If

    End Function 'GetPassword() 

    ''' <summary>
    ''' Shows the same dialog in set mode, with gSetPasswordDialog True, and resets the flag once
    ''' the dialog closes.
    ''' </summary>
    Private Function SetPassword() As Boolean
        gValidTTPasswordEntered = False
        gValidTTPasswordText = ""

        SetPassword = False

        gSetPasswordDialog = True

        frmTestTakingPassword.ShowDialog()

        gSetPasswordDialog = False

        ' On acceptance the entered text becomes gTTPassword and is saved quietly to the settings.
        ' Cancel returns False and leaves the password unchanged.
        If gValidTTPasswordEntered Then
            SetPassword = True
            gTTPassword = gValidTTPasswordText
            varModule.SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\TestTaking", "Password", gTTPassword, False)
        Else
            'Cancel was clicked
            Exit Function
        End If

    End Function 'SetPassword()

    Private Sub Color_GotFocus(ByVal Control As TextBox, ByVal Desc As String)
        ' This is a common routine used when any color textbox gets the focus.
        ' Its purpose is to highlight the entire contents of the textbox so
        '  when the user types a character it replaces the text in the control.

        Control.SelectionStart = 0
        Control.SelectionLength = Len(Control.Text)

        ' The spoken text is the description, a space, then the current name.
        Dim tempStr As String = Desc & " " & Control.Text
        OptSpeakButton(tempStr)

    End Sub

    ''' <summary>
    ''' Sets the slider's range, then brings the text box, slider and tempSpeed into agreement,
    ''' clamping to the range. Any adjustment marks the speed and the reading tab as changed.
    ''' </summary>
    Private Sub SetSpeakerSpeedValues(ByVal MinSpeed As Short, ByVal MaxSpeed As Short)

        Dim dirty As Boolean = False 'if vale had to be set - max or min applied

        On Error GoTo ErrorHandler

        _speakerSpeedKSliderControl.MinimimumValue = MinSpeed
        _speakerSpeedKSliderControl.MaximumValue = MaxSpeed

        Dim sliderVal As Short = 0

        ' An empty box falls back to the slider's current value. Non-numeric text makes CType
        ' fail, and the handler resumes with sliderVal still 0.
        If txtWPM.Text <> "" Then
            sliderVal = CType(txtWPM.Text, Short)
        Else
            sliderVal = _speakerSpeedKSliderControl.CurrentValue
        End If

        ' When the shown value differs from tempSpeed, the slider is moved back to tempSpeed and
        ' the values are marked dirty.
        If sliderVal <> tempSpeed Then
            _speakerSpeedKSliderControl.SetCurrentValue(tempSpeed)
            dirty = True
        End If

        ' Clamping tests sliderVal and replaces tempSpeed with the limit. For example, with a
        ' range of 100 to 300 and 350 both shown and stored, tempSpeed becomes 300.
        If sliderVal < MinSpeed Then
            tempSpeed = MinSpeed
            dirty = True
        ElseIf sliderVal > MaxSpeed Then
            tempSpeed = MaxSpeed
            dirty = True
        End If

        ' Slider and text box are both set to the final tempSpeed, so they show the same value.
        If dirty Then
            _speakerSpeedKSliderControl.SetCurrentValue(tempSpeed)
            txtWPM.Text = CStr(tempSpeed)
            SpeedChanged = True
            ReadingTabChanged = True
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "SetSpeakerSpeedValues")

        Resume Next

    End Sub

    ''' <summary>
    ''' Reloads txtMagPreview's text through GetMsg so it follows the current message table.
    ''' </summary>
    Private Sub OptionsLanguageAdjust()
        On Error GoTo ErrorHandler

        txtMagPreview.Text = GetMsg(7123)

        Exit Sub

ErrorHandler:
        Assert(False, "OptionsLanguageAdjust")

        Resume Next

    End Sub

#End Region

End Class
