' Handles the scanning-language part of the options form, along with related presentation work: it
' switches three image-combo lists between boxed and plain images, fills the scan-language checked
' list from the OCR engine's languages, sets wait or default cursors, and speaks feedback. The
' checked list and the pipe-joined tempScanLanguages string feed each other: GetScanningLanguages
' reads the string to tick items, and clbScanlanguages_ItemCheck rebuilds the string from the
' ticked items. The change handlers return at once while DefaultingValues is set; otherwise they
' set ScanningTabChanged and their own temp values. Spoken feedback goes through OptSpeakButton,
' which DontSpeakChanges silences.
Option Strict Off
Option Explicit On

Imports vb = Microsoft.VisualBasic


Partial Friend Class frmOptions
    Inherits System.Windows.Forms.Form


#Region "Code for tab control"

#End Region

    ''' <summary>
    ''' Each item index keeps the same color in both branches; only the image key changes between
    ''' the "Boxed" name and the plain one, and no selected index is touched. icImageColors needs at
    ''' least 4 items, and icSelection and icCaretColor need at least 16 each.
    ''' </summary>
    Private Sub SetImageColorsBoxed(ByVal Boxed As Boolean)
        ' Any error, such as an index past the item count, goes to ErrHandler, which asserts and
        ' then resumes at the statement after the failing one, so the remaining items are still
        ' set.
        On Error GoTo ErrHandler

        If Boxed Then
            ' BOXED option list items
            icImageColors.Items(0).SetImageKey("GreenOnYellowBoxed")
            icImageColors.Items(1).SetImageKey("GreenOnCyanBoxed")
            icImageColors.Items(2).SetImageKey("BlueOnMagentaBoxed")
            icImageColors.Items(3).SetImageKey("RedOnMagentaBoxed")

            icSelection.Items(0).SetImageKey("Black Boxed")
            icSelection.Items(1).SetImageKey("Dark Blue Boxed")
            icSelection.Items(2).SetImageKey("Dark Green Boxed")
            icSelection.Items(3).SetImageKey("Teal Boxed")
            icSelection.Items(4).SetImageKey("Dark Red Boxed")
            icSelection.Items(5).SetImageKey("Dark Purple Boxed")
            icSelection.Items(6).SetImageKey("Dark Yellow Boxed")
            icSelection.Items(7).SetImageKey("Light Gray Boxed")
            icSelection.Items(8).SetImageKey("Dark Gray Boxed")
            icSelection.Items(9).SetImageKey("Blue Boxed")
            icSelection.Items(10).SetImageKey("Green Boxed")
            icSelection.Items(11).SetImageKey("Light Blue Boxed")
            icSelection.Items(12).SetImageKey("Red Boxed")
            icSelection.Items(13).SetImageKey("Pink Boxed")
            icSelection.Items(14).SetImageKey("Yellow Boxed")
            icSelection.Items(15).SetImageKey("White Boxed")

            ' The caret list uses the same sixteen keys in the same order as icSelection.
            With icCaretColor
                .Items(0).SetImageKey("Black Boxed")
                .Items(1).SetImageKey("Dark Blue Boxed")
                .Items(2).SetImageKey("Dark Green Boxed")
                .Items(3).SetImageKey("Teal Boxed")
                .Items(4).SetImageKey("Dark Red Boxed")
                .Items(5).SetImageKey("Dark Purple Boxed")
                .Items(6).SetImageKey("Dark Yellow Boxed")
                .Items(7).SetImageKey("Light Gray Boxed")
                .Items(8).SetImageKey("Dark Gray Boxed")
                .Items(9).SetImageKey("Blue Boxed")
                .Items(10).SetImageKey("Green Boxed")
                .Items(11).SetImageKey("Light Blue Boxed")
                .Items(12).SetImageKey("Red Boxed")
                .Items(13).SetImageKey("Pink Boxed")
                .Items(14).SetImageKey("Yellow Boxed")
                .Items(15).SetImageKey("White Boxed")
            End With
        Else
            ' normal option list items
            icImageColors.Items(0).SetImageKey("GreenOnYellow")
            icImageColors.Items(1).SetImageKey("GreenOnCyan")
            icImageColors.Items(2).SetImageKey("BlueOnMagenta")
            icImageColors.Items(3).SetImageKey("RedOnMagenta")

            icSelection.Items(0).SetImageKey("Black")
            icSelection.Items(1).SetImageKey("Dark Blue")
            icSelection.Items(2).SetImageKey("Dark Green")
            icSelection.Items(3).SetImageKey("Teal")
            icSelection.Items(4).SetImageKey("Dark Red")
            icSelection.Items(5).SetImageKey("Dark Purple")
            icSelection.Items(6).SetImageKey("Dark Yellow")
            icSelection.Items(7).SetImageKey("Light Gray")
            icSelection.Items(8).SetImageKey("Dark Gray")
            icSelection.Items(9).SetImageKey("Blue")
            icSelection.Items(10).SetImageKey("Green")
            icSelection.Items(11).SetImageKey("Light Blue")
            icSelection.Items(12).SetImageKey("Red")
            icSelection.Items(13).SetImageKey("Pink")
            icSelection.Items(14).SetImageKey("Yellow")
            icSelection.Items(15).SetImageKey("White")

            With icCaretColor
                .Items(0).SetImageKey("Black")
                .Items(1).SetImageKey("Dark Blue")
                .Items(2).SetImageKey("Dark Green")
                .Items(3).SetImageKey("Teal")
                .Items(4).SetImageKey("Dark Red")
                .Items(5).SetImageKey("Dark Purple")
                .Items(6).SetImageKey("Dark Yellow")
                .Items(7).SetImageKey("Light Gray")
                .Items(8).SetImageKey("Dark Gray")
                .Items(9).SetImageKey("Blue")
                .Items(10).SetImageKey("Green")
                .Items(11).SetImageKey("Light Blue")
                .Items(12).SetImageKey("Red")
                .Items(13).SetImageKey("Pink")
                .Items(14).SetImageKey("Yellow")
                .Items(15).SetImageKey("White")
            End With
        End If
        ' Invalidate makes each list repaint, so the new images appear without waiting for another
        ' paint.
        icImageColors.Invalidate()
        icCaretColor.Invalidate()
        icSelection.Invalidate()
        Exit Sub
ErrHandler:
        Assert(False, "SetImageColorsBoxed")
        Resume Next
    End Sub

    ''' <summary>
    ''' Fills clbScanlanguages for tempOCREngine, which can differ from the running gOCREngine. It
    ''' switches engines temporarily, lists the engine's languages with speaker languages first,
    ''' ticks those named in tempScanLanguages and then restores the running engine.
    ''' </summary>
    Private Sub GetScanningLanguages(ByVal bFirstInitCall As Boolean)
        On Error GoTo ErrHandler
        'This is a discrete function that is called once when the dialog is initialized
        ' and any time the OCR engine is switched.

        Dim nCurrentEngine As Short
        Dim bSwitchedOCREngine As Boolean

        ' Splitting on "|" turns "English|German" into two entries, and an empty string into one
        ' empty entry. Entries in UnsupportedScanLanguages keep their case; the others are
        ' uppercased, and the later match uppercases again anyway.
        Dim UnparsedLangStringArray() As String = tempScanLanguages.Split("|")
        For i As Short = 0 To UnparsedLangStringArray.Length - 1
            If UnsupportedScanLanguages.Contains(UnparsedLangStringArray(i)) Then
                Continue For
            Else
                UnparsedLangStringArray(i) = UnparsedLangStringArray(i).ToUpper
            End If
        Next

        ' The running engine is captured before any switch so that it can be restored at the end.
        nCurrentEngine = gOCREngine

        bSwitchedOCREngine = (tempOCREngine <> nCurrentEngine)
        ' On the first call the engine is switched even when it is unchanged. The restore at the
        ' end depends only on bSwitchedOCREngine, so in that case no second switch happens.
        If bSwitchedOCREngine Or bFirstInitCall Then
            SwitchOCREngine(tempOCREngine, False)
        End If

        '-------------------------------------------------------------------------------
        ' build the following two arrays of OCR language names:
        ' arsEngDefault - languages that have a speaker, and
        ' arsGenLangsDefault - languages without a speaker

        Dim bLangFound As Boolean = False
        Dim arsEngDefault() As String = Nothing
        Dim arsGenLangsDefault() As String = Nothing

        ' get a list of available languages for the current OCR Engine
        Dim arrayLang As OCRINTERFACELib.LANGUAGECOLLECTION
        Dim lPollEngines As Short
        Dim sLanguagesListLocalized As String
        Dim strCurrentLang As String

        ' The language collection is indexed from 1 to Count, unlike the 0-based arrays below.
        arrayLang = frmStartupControls1.ocrControl.Languages
        For lPollEngines = 1 To arrayLang.Count
            sLanguagesListLocalized = arrayLang(lPollEngines).EnglishName
            If UnsupportedScanLanguages.Contains(sLanguagesListLocalized) Then
                Continue For
            End If

            ' Names matching the MSG_LOCALE_* pattern fall into the empty branch, so they never
            ' reach either array or the list.
            If sLanguagesListLocalized Like "MSG_LOCALE_*" Then
                'The only way not to do a string comparison is to get an EnglishName property
                ' from Omnipage.  Omnipage won't do that right now.
            Else
                ' The name is translated first, and its language ID comes from the translated
                ' name. A speaker result of 0 puts it among the general languages; anything else
                ' puts it in the speaker group.
                sLanguagesListLocalized = TranslateLanguageName(sLanguagesListLocalized)
                Dim nTempLangID As Short = GetLangIDFromName(sLanguagesListLocalized)
                If GetSpeakerForLanguage(nTempLangID) = 0 Then

                    ' Each array starts as Nothing, and the first name creates a one-element
                    ' array. After that each name adds one slot: with Count 2, ReDim to upper
                    ' bound 2 gives 3 elements, and the name goes at index 2.
                    If arsGenLangsDefault Is Nothing Then
                        ReDim Preserve arsGenLangsDefault(0)
                        arsGenLangsDefault(0) = sLanguagesListLocalized
                    Else
                        ReDim Preserve arsGenLangsDefault(arsGenLangsDefault.Count)
                        arsGenLangsDefault(arsGenLangsDefault.Count - 1) = sLanguagesListLocalized
                    End If
                Else
                    If arsEngDefault Is Nothing Then
                        ReDim Preserve arsEngDefault(0)
                        arsEngDefault(0) = sLanguagesListLocalized
                    Else
                        ReDim Preserve arsEngDefault(arsEngDefault.Count)
                        arsEngDefault(arsEngDefault.Count - 1) = sLanguagesListLocalized
                    End If
                End If
            End If
        Next

        ' Each group is sorted on its own, so the finished list shows all speaker languages before
        ' the general ones, each alphabetical by Array.Sort's default string comparison.
        If Not arsEngDefault Is Nothing Then
            Array.Sort(arsEngDefault)
        End If
        If Not arsGenLangsDefault Is Nothing Then
            Array.Sort(arsGenLangsDefault)
        End If

        'Now I combine the arays of the English languages and the general languages for the running OCR engine.
        With clbScanlanguages
            ' Clearing is needed because this runs again whenever the engine is switched, and old
            ' entries would otherwise remain.
            .Items.Clear()

            'adding English Engine names to the combolist
            If Not arsEngDefault Is Nothing Then
                For Each sLanguagesListLocalized In arsEngDefault
                    .Items.Add(sLanguagesListLocalized)
                Next
            End If

            'adding general languages ones to the combolist
            If Not arsGenLangsDefault Is Nothing Then
                For Each sLanguagesListLocalized In arsGenLangsDefault
                    .Items.Add(sLanguagesListLocalized)
                Next
            End If

            ' Each list item is compared without regard to case against every saved name after
            ' translation. The inner Exit For stops at the first match. SetItemChecked raises
            ' ItemCheck, so unless DefaultingValues is set, that handler rewrites
            ' tempScanLanguages from the ticks made so far; the loop uses the array split earlier
            ' and is unaffected.
            For lPollEngines = 0 To .Items.Count - 1
                sLanguagesListLocalized = UCase(.Items(lPollEngines))
                'checking all items that are in the .tempScanLanguages string 
                For i As Short = 0 To UnparsedLangStringArray.Length - 1
                    strCurrentLang = UCase(TranslateLanguageName(UnparsedLangStringArray(i)))
                    If strCurrentLang = sLanguagesListLocalized Then
                        .SetItemChecked(lPollEngines, True)
                        ' Only the first ticked item is scrolled to the top and selected; for
                        ' example, if items 3 and 7 match, TopIndex and SelectedIndex become 3.
                        If bLangFound = False Then
                            bLangFound = True
                            .TopIndex = lPollEngines
                            .SelectedIndex = lPollEngines
                        End If
                        Exit For
                    End If
                Next
            Next
        End With

        'switch back to the original OCR engine if necessary
        If bSwitchedOCREngine Then
            ' The running engine comes back only when a different engine was loaded for the
            ' listing.
            SwitchOCREngine(nCurrentEngine, False)
        End If

        Exit Sub
ErrHandler:
        ' The assert flags the failure, and Resume Next carries on with the next statement.
        Assert(False, "frmOptions::GetScanningLanguages()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Resets the default arrow cursor on the form, on the active document if there is one, and on
    ''' each control directly owned by the form. Controls nested inside containers are not in
    ''' Me.Controls and are not visited by the loop.
    ''' </summary>
    Private Sub ActiveOptionsPointers()
        ' With Resume Next, a failure such as a document lookup error is skipped and the remaining
        ' cursors are still set.
        On Error Resume Next
        Dim i As Short ' loop counters

        Cursor = System.Windows.Forms.Cursors.Default
        If Not NoActiveDocument() Then Document(ActiveDocumentTag).Cursor = System.Windows.Forms.Cursors.Default

        ' set cursor for all controls on the form
        For i = 0 To Me.Controls.Count - 1
            Me.Controls(i).Cursor = System.Windows.Forms.Cursors.Default
        Next i
    End Sub

    Private Sub WaitOptionsPointers()
        Dim i As Short ' loop counter

        On Error Resume Next
        ' Returns when the form already holds the shared WaitCursor object, compared by reference,
        ' so repeated calls do nothing.
        If Cursor Is System.Windows.Forms.Cursors.WaitCursor Then Exit Sub

        Cursor = System.Windows.Forms.Cursors.WaitCursor
        ' The document and the controls receive the same cursor object just set on the form.
        If Not NoActiveDocument() Then Document(ActiveDocumentTag).Cursor = Cursor

        ' set cursor for all controls on the form
        For i = 0 To Me.Controls.Count - 1
            Me.Controls(i).Cursor = Cursor
        Next i
    End Sub

    Private Sub chkTWAINUI_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkTWAINUI.CheckStateChanged
        If DefaultingValues Then Exit Sub

        ' The scanning tab is marked changed, together with the TWAIN value and its changed flag,
        ' whenever a real user change arrives.
        ScanningTabChanged = True

        Dim msg As String

        tempTWAINUIChanged = True
        tempTWAINUI = chkTWAINUI.CheckState
        If tempTWAINUI = True Then
            msg = GetMsg(7214) 'Using TWAIN user interfaces is on
            OptSpeakButton(msg)
        Else
            msg = GetMsg(7089) 'Using TWAIN user interfaces is off
            OptSpeakButton(msg)
        End If
    End Sub

    ''' <summary>
    ''' Focus speaks the current state and refreshes tempTWAINUI from the box, but it does not set
    ''' tempTWAINUIChanged or ScanningTabChanged.
    ''' </summary>
    Private Sub chkTWAINUI_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkTWAINUI.Enter
        Dim msg As String

        tempTWAINUI = chkTWAINUI.CheckState
        If tempTWAINUI = True Then
            msg = GetMsg(7214) 'Using TWAIN user interfaces is on
            OptSpeakButton(msg)
        Else
            msg = GetMsg(7089) 'Using TWAIN user interfaces is off
            OptSpeakButton(msg)
        End If
    End Sub

    ''' <summary>
    ''' The ticked languages, the one being changed in its new state, become the scan languages
    ''' saved with the tab: untranslated names joined by "|", as GetScanningLanguages reads them.
    ''' </summary>
    Private Sub clbScanlanguages_ItemCheck(ByVal eventSender As Object, ByVal eventArgs As ItemCheckEventArgs) Handles clbScanlanguages.ItemCheck
        If DefaultingValues Then Exit Sub
        Dim names As New List(Of String)
        For i As Integer = 0 To clbScanlanguages.Items.Count - 1
            ' ItemCheck fires before the box changes, so GetItemChecked still gives the old value
            ' for the item being changed; its new state is taken from eventArgs instead. For
            ' example, with only A ticked, unticking A leaves names empty and tempScanLanguages
            ' becomes "".
            Dim ticked As Boolean = If(i = eventArgs.Index, eventArgs.NewValue = CheckState.Checked, clbScanlanguages.GetItemChecked(i))
            ' UnTranslateLanguageName turns the shown name back into the form that
            ' GetScanningLanguages passes through TranslateLanguageName.
            If ticked Then names.Add(UnTranslateLanguageName(CStr(clbScanlanguages.Items(i))))
        Next
        tempScanLanguages = String.Join("|", names)
        ScanLanguageChanged = True
        ScanningTabChanged = True
        ' Speaks the item's text followed by message 1031 when the item becomes checked, or 1032
        ' otherwise.
        OptSpeakButton(CStr(clbScanlanguages.Items(eventArgs.Index)) & " " & LocaleModule.GetMsg(If(eventArgs.NewValue = CheckState.Checked, 1031, 1032)))
    End Sub

    Private Sub chkScanLangFollows_CheckStateChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkScanLangFollows.CheckStateChanged
        If DefaultingValues Then Exit Sub

        ScanningTabChanged = True

        Dim msg As String

        ' Like the TWAIN handler, it stores the value and its changed flag only for real user
        ' changes.
        tempScanLanguageFollowsReadingLanguageChanged = True
        tempScanLanguageFollowsReadingLanguage = chkScanLangFollows.CheckState
        If tempScanLanguageFollowsReadingLanguage = True Then
            msg = GetMsg(7018) 'Scan language follows reading language is on
            OptSpeakButton(msg)
        Else
            msg = GetMsg(7052) 'Scan language follows reading language is off
            OptSpeakButton(msg)
        End If
    End Sub

    ''' <summary>
    ''' Focus speaks the current state and refreshes the temp value, but marks nothing as changed.
    ''' </summary>
    Private Sub chkScanLangFollows_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles chkScanLangFollows.Enter
        Dim msg As String

        tempScanLanguageFollowsReadingLanguage = chkScanLangFollows.CheckState
        If tempScanLanguageFollowsReadingLanguage = True Then
            msg = GetMsg(7018) 'Scan language follows reading language is on
            OptSpeakButton(msg)
        Else
            msg = GetMsg(7052) 'Scan language follows reading language is off
            OptSpeakButton(msg)
        End If
    End Sub

    ''' <summary>
    ''' Focus speaks the control's caption, or the current choice of a list; a check box adds
    ''' whether it is checked.
    ''' </summary>
    Private Sub OptionControl_Enter(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CmdHighlightOptions.Enter, cmdEditPrivateSpellCheckDictionary.Enter, cmdWPEditList.Enter,
            cmdAddChkbox.Enter, cmdDefaultChkbox.Enter, cmdDeleteChkbox.Enter, cmdRenameChkbox.Enter, cmdUpChkbtn.Enter, cmdDownChkbtn.Enter,
            autoReadingRestartEnabledCheckBox.Enter, chkAutoUpdate.Enter, chkSkipHF.Enter, chkWPAddToSpell.Enter, chkWPAskSpell.Enter,
            chkWPDictAuto.Enter, chkWPPhoneticSpelling.Enter, chkWPTrainOnTyping.Enter, clbScanlanguages.Enter,
            icBackColor.Enter, icBackground.Enter, icCaretColor.Enter, icImageColors.Enter, icMagBackColor.Enter, icMagTextColor.Enter,
            icPageOrientation.Enter, icSectHighlight.Enter, icSelection.Enter, icTextColor.Enter, icWordHighlight.Enter
        ' All the handled senders are controls, so the cast holds. StripAmper removes the
        ' accelerator markers from the caption before it is spoken.
        Dim msg As String = StripAmper(CType(eventSender, Control).Text)
        ' Only check boxes get a second message, 1031 when checked and 1032 otherwise, the same
        ' pair used in clbScanlanguages_ItemCheck.
        If TypeOf eventSender Is CheckBox Then
            msg = msg & " " & LocaleModule.GetMsg(If(CType(eventSender, CheckBox).Checked, 1031, 1032))
        End If
        OptSpeakButton(msg)
    End Sub

    ''' <summary>
    ''' Gated only by DontSpeakChanges, not DefaultingValues. The message is passed ByRef but is not
    ''' changed here.
    ''' </summary>
    Private Sub OptSpeakButton(ByRef msg As String)
        If DontSpeakChanges Then Exit Sub
        SpeakButton(msg)
    End Sub

    ''' <summary>
    ''' Unlike OptSpeakButton, this is gated by DefaultingValues instead of DontSpeakChanges, and it
    ''' also shows the message in the status display.
    ''' </summary>
    Private Sub OptDisplaySpeakButton(ByRef msg As String)
        If DefaultingValues Then Exit Sub
        SpeakButton(msg)
        UpdateStatusDisplay(msg)
    End Sub

    ''' <summary>
    ''' Resets nOptSpeakers to zero before the dialog is set up.
    ''' </summary>
    Private Sub OptCacheInit()
        ' initialize options dialog objects
        nOptSpeakers = 0
    End Sub

End Class
