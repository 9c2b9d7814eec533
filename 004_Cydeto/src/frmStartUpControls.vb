' Routes app-bar button events, global key-capture events and OCR engine events to the program's
' shared reading, scanning, editing and status routines. Every app-bar handler first checks
' gAppUnloading and returns during shutdown. Many handlers use On Error, so a failure is either
' reported through OCR.Assert or skipped rather than raised. Keys arrive through three paths:
' HotKeyPressed for mapped command keys, KeyDownEvent for editing and navigation shortcuts, and
' KeyUpEvent for Shift and the Apps key; each calls KeyCap.SuppressKey once it has consumed a key.
' bIgnoreKeyStrokes, set through EnableKeyCap, gates the hot-key and key-down paths, while the PDF
' password fields keep one entered password across engine requests until ClearPdfPassword resets
' them.
Option Compare Text
Option Strict Off
Option Explicit On

Imports AxKEYCAPTURELib
Imports AxOCRINTERFACELib
Imports AxOMNI3000APPBARLib

Partial Friend Class frmStartUpControls
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while key handling is switched off. HotKeyPressed and KeyDownEvent return early when it
    ''' is set, after their modal-dialog checks. It is written only by EnableKeyCap, which stores
    ''' the inverse of its argument.
    ''' </summary>
    Private bIgnoreKeyStrokes As Boolean

    ''' <summary>
    ''' Password remembered across RequestPDFPassword events, so the user is prompted only while it
    ''' is empty. It is cleared on a retry request or by ClearPdfPassword.
    ''' </summary>
    Private _pdfPassword As String = String.Empty
    ''' <summary>
    ''' Set when the password dialog closes without OK and exposed through PasswordRequestCancelled.
    ''' It is reset at the start of every password request and by ClearPdfPassword.
    ''' </summary>
    Private _passwordRequestCancelled As Boolean = False

    ''' <summary>
    ''' Turns key capture on and sets each dictionary's InstallRoot to the shared files folder with
    ''' a trailing backslash. Because the error handler asserts and then resumes at the next
    ''' statement, a failure on one dictionary does not stop the remaining ones from being set.
    ''' </summary>
    Public Sub InitFSC()
        On Error GoTo ErrHandler

        EnableKeyCap(True)

        Dictionary.AHD.InstallRoot = CommonDALNELIOFilesLoc & "\"
        Dictionary.Roget.InstallRoot = CommonDALNELIOFilesLoc & "\"
        Dictionary.Child.InstallRoot = CommonDALNELIOFilesLoc & "\"
        Dictionary.COD.InstallRoot = CommonDALNELIOFilesLoc & "\"
        Dictionary.COT.InstallRoot = CommonDALNELIOFilesLoc & "\"
        Dictionary.AHDCollegeWriters.InstallRoot = CommonDALNELIOFilesLoc & "\"

        Exit Sub
ErrHandler:
        OCR.Assert(False, "frmStartupControls: InitFSC")
        Resume Next
    End Sub

    Private Sub Omni3000AppBar1_BackEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.BackEvent

        On Error Resume Next

        ' Events raised while gAppUnloading is set are dropped, so no reading command starts
        ' during shutdown. Every app-bar handler below begins with this same check.
        If gAppUnloading Then Exit Sub

        ReadingRewind()
    End Sub


    ''' <summary>
    ''' The Dictionary button only stops any reading in progress here, and does so only when
    ''' gTTDictEnabled is set.
    ''' </summary>
    Private Sub Omni3000AppBar1_DictionaryEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.DictionaryEvent

        On Error Resume Next

        If gAppUnloading Then Exit Sub
        If Not gTTDictEnabled Then Exit Sub

        StopIfReading()
    End Sub


    ''' <summary>
    ''' Leaves reading, then puts the main window back to the Normal state, whether it was minimized
    ''' or maximized.
    ''' </summary>
    Private Sub Omni3000AppBar1_EndReadingEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.EndReadingEvent
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        ExitReading()
        gMDIParent.WindowState = Windows.Forms.FormWindowState.Normal
    End Sub

    Private Sub Omni3000AppBar1_ForwardEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.ForwardEvent
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        ReadingFastForward()
    End Sub

    Private Sub Omni3000AppBar1_MagnifyEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.MagnifyEvent
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        ToggleMagnifier()
    End Sub

    Private Sub Omni3000AppBar1_PauseEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.PauseEvent
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        PauseOrResumeReadingCommand()
    End Sub

    ''' <summary>
    ''' Keeps three things in step when the app bar changes the reading unit. Highlight mode is
    ''' turned off for the active document first. The reading-unit combo is then set to the same
    ''' index. Finally, gReadingUnit receives the code that ReadByComboCode maps from that index.
    ''' </summary>
    Private Sub Omni3000AppBar1_ReadByChanged(ByVal eventSender As System.Object, ByVal eventArgs As AxOMNI3000APPBARLib._DOmni3000AppBarEvents_ReadByChangedEvent) Handles Omni3000AppBar1.ReadByChanged
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        If gInHighlightMode Then
            HighlightModeDisable(ActiveDocumentTag)
        End If

        SetComboIndex(ComboFeature.ReadUnit, eventArgs.nReadBy)

        gReadingUnit = ReadByComboCode(eventArgs.nReadBy)
    End Sub

    ''' <summary>
    ''' Logs where reading starts from, then starts reading if gTTReadingEnabled is set. The
    ''' location text is chosen in priority order: a selected footnote, then a speaking outline,
    ''' then column-note focus, and otherwise a page number plus a position. On page 3 with the
    ''' caret at 120, the data point is the READ_FROM and PAGE texts, then 3, then the POSITION
    ''' text, then 120.
    ''' </summary>
    Private Sub Omni3000AppBar1_ReadEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.ReadEvent
        On Error GoTo ErrHandler

        If gAppUnloading Then Exit Sub

        ' Message ids passed to GetMsg to build the logged location text.
        Const HIGHLIGHTED_NOTE = 8210
        Const SPEAKING_OUTLINE = 8213
        Const COLNOTE_FOCUS = 8214
        Const READ_FROM = 8215
        Const PAGE = 8211
        Const POSITION = 8212

        Dim dispatchedAt As String

        Dim docTag As Short

        docTag = ActiveDocumentTag()

        ' The start is recorded twice, in the user log and through LogServerEvent, both times
        ' under the active document's caption.
        UserLog.logUserEvent(MSG_ID_STARTREAD, Document(docTag).GetMyCaptionName, "")
        LogServerEvent(MSG_ID_STARTREAD, Document(docTag).GetMyCaptionName)

        ' A gSelectedFootnoteID above zero means a note is selected. The logged value is that
        ' note's index from NoteIndexOfID, not the raw id.
        If (gSelectedFootnoteID > 0) Then
            dispatchedAt = GetMsg(HIGHLIGHTED_NOTE) & NoteIndexOfID(docTag, gSelectedFootnoteID).ToString
        Else

            If SpeakingOutline Then
                dispatchedAt = GetMsg(SPEAKING_OUTLINE)
            Else

                If (gColumnNoteGetFocus) Then
                    dispatchedAt = GetMsg(COLNOTE_FOCUS)

                Else
                    'KWS LOGGING: User interaction
                    dispatchedAt = GetMsg(READ_FROM) & GetMsg(PAGE) & Document(docTag).CurrentPage.PageNumber.ToString

                    ' For a picture the position is gSelectStartWord; for text it is the text
                    ' box's SelStart.
                    If Document(docTag).IsDisplayingPicture Then
                        dispatchedAt &= GetMsg(POSITION) & Document(docTag).gSelectStartWord.ToString
                    Else
                        dispatchedAt &= GetMsg(POSITION) & Document(docTag).TextBox.SelStart.ToString
                    End If
                End If
            End If
        End If

        ' The data point is written even when reading is disabled; only the StartReadingCommand
        ' call depends on gTTReadingEnabled.
        KWSLogDataPoint(Datapoints.ActionIndex.READINGSTARTEDFROM, dispatchedAt)

        If gTTReadingEnabled Then StartReadingCommand()

        Exit Sub

' A failure is asserted and execution resumes after the failing statement. As a result,
' dispatchedAt may be only partly built, but the logging and start steps still run.
ErrHandler:
        OCR.Assert(False, "Omni3000AppBar1_ReadEvent")
        Resume Next
    End Sub

    ''' <summary>
    ''' Mirrors ReadByChanged for the reading mode. It ends highlight mode and syncs the combo. It
    ''' then stores the mapped mode in gReadingMode, applies it through UpdateReadMode and stops
    ''' current reading with StopReadingWithoutCaret.
    ''' </summary>
    Private Sub Omni3000AppBar1_ReadModeChanged(ByVal eventSender As System.Object, ByVal eventArgs As AxOMNI3000APPBARLib._DOmni3000AppBarEvents_ReadModeChangedEvent) Handles Omni3000AppBar1.ReadModeChanged
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        If gInHighlightMode Then
            HighlightModeDisable(ActiveDocumentTag)
        End If

        'Reset the combo index
        SetComboIndex(ComboFeature.ReadMode, eventArgs.nReadMode)

        'This is the global ReadMode variable that is still being used
        gReadingMode = GetReadingModeFromIndex(eventArgs.nReadMode)

        UpdateReadMode()

        StopReadingWithoutCaret()
    End Sub

    ''' <summary>
    ''' Shutdown is deferred. This event only enables ShutdownTimer and sets gAppBarShutdownCommand,
    ''' so the actual work runs on a later timer tick, outside this control event.
    ''' </summary>
    Private Sub Omni3000AppBar1_ShutdownAppEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.ShutdownAppEvent

        On Error Resume Next

        If gAppUnloading Then Exit Sub

        frmInvisibleControls.ShutdownTimer.Enabled = True
        gAppBarShutdownCommand = True
    End Sub

    ''' <summary>
    ''' Like the Dictionary button, the Syllable button only stops reading here, but it has no
    ''' feature-flag check.
    ''' </summary>
    Private Sub Omni3000AppBar1_SyllableEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.SyllableEvent
        On Error Resume Next
        If gAppUnloading Then Exit Sub
        StopIfReading()
    End Sub

    ''' <summary>
    ''' The new words-per-minute value is passed unchanged to both the toolbar display and the
    ''' speech speed.
    ''' </summary>
    Private Sub Omni3000AppBar1_WPMChanged(ByVal eventSender As System.Object, ByVal eventArgs As AxOMNI3000APPBARLib._DOmni3000AppBarEvents_WPMChangedEvent) Handles Omni3000AppBar1.WPMChanged
        On Error Resume Next
        If gAppUnloading Then Exit Sub

        SetSpeedOnToolbar(eventArgs.nWPM)
        ChangeSpeedInternational(eventArgs.nWPM)
    End Sub

    ''' <summary>
    ''' Reload only exits reading. Errors here are asserted rather than skipped, unlike most of the
    ''' app-bar handlers.
    ''' </summary>
    Private Sub Omni3000AppBar1_ReloadEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Omni3000AppBar1.ReloadEvent
        On Error GoTo ErrHandler
        If gAppUnloading Then Exit Sub

        ExitReading()
        Exit Sub

ErrHandler:
        OCR.Assert(False, "Omni3000AppBar1_ReloadEvent")
        Resume Next

    End Sub

    ''' <summary>
    ''' Handles keys registered as hot keys. Nothing happens while a modal dialog has focus or
    ''' bIgnoreKeyStrokes is set, and the key is then left unsuppressed so it reaches its normal
    ''' target. Otherwise the key's id is mapped to a ButtonFeature and dispatched. The key is
    ''' suppressed afterwards, even when the mapped feature is unhandled or disabled.
    ''' </summary>
    Private Sub KeyCap_HotKeyPressed(ByVal eventSender As System.Object, ByVal eventArgs As AxKEYCAPTURELib._DKeyCaptureEvents_HotKeyPressedEvent) Handles KeyCap.HotKeyPressed
        Select Case ModalDialogHasFocus()
            Case True
                Return
            Case Else
                If bIgnoreKeyStrokes Then Return
                Select Case GetButtonFeatureForKeyCapId(eventArgs.id)
                    ' The scan key toggles. If a mono or color cancel feature is enabled, the
                    ' running scan is cancelled. Otherwise a new scan starts only when a start
                    ' feature is enabled and CheckGUIIsScanning reports no scan in progress. Both
                    ' start branches call the same DoScanNew.
                    Case ButtonFeature.StartScan
                        If IsFeatureEnabled(ButtonFeature.CancelScan) Then
                            DoScanCancel()
                        ElseIf IsFeatureEnabled(ButtonFeature.CancelColorScan) Then
                            DoScanCancel()
                        ElseIf IsFeatureEnabled(ButtonFeature.StartScan) Then
                            If CheckGUIIsScanning() = False Then
                                DoScanNew()
                            End If
                        ElseIf IsFeatureEnabled(ButtonFeature.StartColorScan) Then
                            If CheckGUIIsScanning() = False Then
                                DoScanNew()
                            End If
                        End If
                    ' With no active document (tag 0 or less), both reading keys return without
                    ' suppressing the key. Pause and resume share PauseOrResumeReadingCommand, so
                    ' the key acts whether StartReading or PauseReading is the enabled feature.
                    Case ButtonFeature.StartReading, ButtonFeature.StartReadingAlternative
                        gReadDocTag = ActiveDocumentTag()
                        If gReadDocTag <= 0 Then Return
                        If IsFeatureEnabled(ButtonFeature.StartReading) Then
                            PauseOrResumeReadingCommand()
                        ElseIf IsFeatureEnabled(ButtonFeature.PauseReading) Then
                            PauseOrResumeReadingCommand()
                        End If
                    Case ButtonFeature.ChangeFocusGroup
                        ' TryCast leaves m as Nothing when the main window is another form type.
                        ' The Return then leaves the key unsuppressed.
                        Dim m = TryCast(gMDIParent, Cydeto.ModernUI.MainForm)
                        If m Is Nothing Then Return
                        m.ChangeFocusGroup()
                    Case ButtonFeature.ReadFastForward
                        ReadingFastForward()
                    Case ButtonFeature.ReadRewind, ButtonFeature.ReadBackward
                        ReadingRewind()
                    Case ButtonFeature.SetParagraph
                        SetReadingUnit(READUNIT.ENUMRUNIParagraph)
                    Case ButtonFeature.ShowFindBar
                        ' Opens the find bar by clicking its menu item, so that item's own Click
                        ' handling is reused.
                        DirectCast(gMDIParent, Cydeto.ModernUI.MainForm).MenuBar.Edit.Find.TextItem.PerformClick()
                    Case ButtonFeature.ShowHelpPage
                        DoHelpTopicsClick()
                End Select
                ' Reached for every id once the dialog and ignore checks pass, except after the
                ' early Returns above.
                KeyCap.SuppressKey()
        End Select
    End Sub


    ''' <summary>
    ''' Key-up handling covers only a few cases: keys routed to OCR text editing or to the
    ''' restore-edits dialog, releasing Shift while highlighting, and the Apps key. nShiftState is
    ''' refreshed at the end, so it tracks key-up as well as key-down.
    ''' </summary>
    Private Sub KeyCap_KeyUpEvent(ByVal eventSender As Object, ByVal eventArgs As AxKEYCAPTURELib._DKeyCaptureEvents_KeyUpEvent) Handles KeyCap.KeyUpEvent
        Dim finalDocTag As Short

        On Error GoTo ErrHandler


        ' While the teacher-note editor has focus, key-up is ignored entirely, including the
        ' nShiftState update.
        If ModalDialogHasFocus(frmTeacherNoteEdit.GetType()) Then Exit Sub

        ' While underlying OCR text is being edited, the key goes to EditOCRKeyPressed and is
        ' suppressed only when that returns True. No other key-up handling runs.
        If bEditingUnderlyingText Then
            If EditOCR.EditOCRKeyPressed(eventArgs.keyCode, eventArgs.shift) Then
                KeyCap.SuppressKey()
            End If
            Exit Sub
        End If

        ' During the restore-edits step, the value returned by HandleKey replaces the event's
        ' keyCode before exiting.
        If bRestoringOCREdits Then
            eventArgs.keyCode = frmRestoreOCREdit.HandleKey(eventArgs.keyCode)
            Exit Sub
        End If

        Select Case eventArgs.keyCode
            ' While highlight mode is on, releasing Shift calls DoHighlight on the active document
            ' with the current color and type.
            Case vbKeyShift ' modifier keys (shift, ctrl, alt) should be handled on keydown, not on keyup events
                If gInHighlightMode Then
                    DoHighlight(ActiveDocumentTag, gHighlightColor, gHighlightType, False)
                End If

            ' With no note selected, the Apps key opens the general right-click popup. With a
            ' selected note, it copies that note into objPropsAnn and sets up its edit options. It
            ' then enables tmrAnnPopup, so the note menu appears on a later timer tick rather than
            ' inside the key event.
            Case Keys.Apps
                finalDocTag = ActiveDocumentTag()

                If finalDocTag <= 0 Then Exit Sub

                With Document(finalDocTag)
                    If .objSelectedNote Is Nothing Then
                        RightButtonPopUp()
                    Else
                        .objPropsAnn = .objSelectedNote
                        .CheckStickyOrTextNoteEditOptions(.objPropsAnn)

                        modContextMenus.tmrAnnPopup.Enabled = True
                    End If
                End With
        End Select

        nShiftState = eventArgs.shift

        Exit Sub

ErrHandler:
        OCR.Assert(False, "KeyCap_KeyUp")
        Resume Next
    End Sub

    ''' <summary>
    ''' Main key-down dispatcher, where the order of checks decides which handler wins a key. Each
    ''' early exit hides the key from every later stage. The stages run in this order: minimized
    ''' Enter, Ctrl+N, option-dialog tab keys, an open context menu, the teacher-note editor, modal
    ''' dialogs and the ignore flag, copy protection, clipboard and select-all, the ZoneEditor and
    ''' HFEditor handlers, zoom, document switching, text formatting, Escape interrupts, and finally
    ''' reading and picture keys.
    ''' </summary>
    Private Sub KeyCap_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxKEYCAPTURELib._DKeyCaptureEvents_KeyDownEvent) Handles KeyCap.KeyDownEvent
        Dim tmpForm As System.Windows.Forms.Form, f As frmTeacherNoteEdit
        Dim currentDocTag As Short

        On Error GoTo ErrHandler

        ' Recorded before any early exit, so nShiftState matches the latest key even when that key
        ' is otherwise ignored.
        nShiftState = eventArgs.shift

        ' Enter is swallowed while the main window is minimized, before any other handling.
        If gMDIParent.WindowState = FormWindowState.Minimized And eventArgs.keyCode = vbKeyReturn Then
            KeyCap.SuppressKey()
            Exit Sub
        End If

        ' Ctrl+N with Ctrl alone creates a blank draft and suppresses the key, but does not exit,
        ' so the checks below still see the key.
        If eventArgs.shift = vbOldSchoolCtrlMask And eventArgs.keyCode = Asc("N") Then DirectCast(gMDIParent, Cydeto.ModernUI.MainForm).O3Ramp.createBlankDraft() : KeyCap.SuppressKey()

        ' Control pressed by itself exits before the dialog and document checks.
        Select Case eventArgs.keyCode
            Case vbKeyControl : Exit Sub
        End Select

        ' In the options dialogs, Ctrl+Tab moves to the next tab and Ctrl+Shift+Tab to the
        ' previous one. The tab change goes to frmOptions or frmLockFeatures depending on which
        ' flag is set. The comparison yields -1 or 0, so the And test is nonzero only when the
        ' Ctrl bit is set and the key is Tab.
        If gInOptions Then
            If (eventArgs.shift And vbOldSchoolCtrlMask And eventArgs.keyCode = Keys.Tab) Then
                If (eventArgs.shift And vbOldSchoolShiftMask) Then
                    frmOptions.GoToPreviousTab()
                Else
                    frmOptions.GoToNextTab()
                End If
                KeyCap.SuppressKey()
                Exit Sub
            End If
        End If

        If gInMachineOptions Then
            If (eventArgs.shift And vbOldSchoolCtrlMask And eventArgs.keyCode = Keys.Tab) Then
                If (eventArgs.shift And vbOldSchoolShiftMask) Then
                    frmLockFeatures.GotoPreviousTab()
                Else
                    frmLockFeatures.GotoNextTab()
                End If
                KeyCap.SuppressKey()
                Exit Sub
            End If
        End If

        ' While the general context menu is visible, the key is left to that menu.
        If modContextMenus.cmsGeneral.Visible Then Exit Sub


        ' Only the first open frmTeacherNoteEdit found in OpenForms receives the key and its
        ' modifiers.
        If ModalDialogHasFocus(frmTeacherNoteEdit.GetType()) Then
            For Each tmpForm In Application.OpenForms
                ' If frmTeacherNoteEdit is open AND has focus, call its key handler and exit this sub.  frmTeacherNoteEdit is modeless so we need to check for that condition.  Don't need this code in keyup routine, too, since the keydown SuppressKey will keep the event from sending
                If tmpForm.GetType Is frmTeacherNoteEdit.GetType Then
                    f = DirectCast(tmpForm, frmTeacherNoteEdit)
                    f.HandleTextMainKeystroke(eventArgs.keyCode, eventArgs.shift)
                    Exit Sub
                End If
            Next
        End If

        If ModalDialogHasFocus() Then Exit Sub  'Moved after frmTeacherNoteEdit check because it's modeless and thus technically is a non-modal form
        If bIgnoreKeyStrokes Then Exit Sub

        currentDocTag = ActiveDocumentTag()

        ' Everything below needs an active document; a tag of 0 or less means there is none.
        If currentDocTag <= 0 Then Exit Sub

        ' For copy-protected documents, Ctrl+C and Ctrl+X are swallowed before the clipboard
        ' shortcuts can run, whatever other modifiers are held.
        If Document(currentDocTag).CopyProtected AndAlso (eventArgs.shift And vbOldSchoolCtrlMask And (eventArgs.keyCode = Asc("C") Or eventArgs.keyCode = Asc("X"))) Then
            KeyCap.SuppressKey()
            Exit Sub
        End If

        ' Clipboard shortcuts require Ctrl with no Shift or Alt. They run through the main menu's
        ' Edit items, each clicked only when enabled, so the menu state decides whether the action
        ' is allowed.
        If eventArgs.shift = vbOldSchoolCtrlMask Then
            Select Case eventArgs.keyCode
                Case Asc("C")
                    ' Copy goes to the floating word list when that list is open and the document
                    ' text box lacks focus. When the OCR edit box has focus, the key exits
                    ' unsuppressed and is left to that box.
                    If gFloatingWLOpened And Not (Document(currentDocTag).TextBox.Focused) Then
                        frmFloatingWL.DoCopyInFWL()
                    ElseIf Document(currentDocTag).txtEditOCR.Focused Then
                        Exit Sub
                    Else
                        If TypeOf gMDIParent Is Cydeto.ModernUI.MainForm Then
                            With DirectCast(gMDIParent, Cydeto.ModernUI.MainForm)
                                If .MenuBar.Edit.Copy.Enabled = True Then
                                    .MenuBar.Edit.Copy.PerformClick()
                                End If
                            End With
                        End If
                    End If
                    KeyCap.SuppressKey()
                Case Asc("X")
                    ' Cut and paste are left to the control while bFocusSplitTextbox3 is set.
                    ' Paste is also left alone while this same document's underlying text is being
                    ' edited.
                    If Not Document(currentDocTag).bFocusSplitTextbox3 Then
                        If TypeOf gMDIParent Is Cydeto.ModernUI.MainForm Then
                            With DirectCast(gMDIParent, Cydeto.ModernUI.MainForm)
                                If .MenuBar.Edit.Cut.Enabled = True Then
                                    .MenuBar.Edit.Cut.PerformClick()
                                End If
                            End With
                        End If
                        KeyCap.SuppressKey()
                    End If
                Case Asc("V")
                    If Not Document(currentDocTag).bFocusSplitTextbox3 AndAlso Not (bEditingUnderlyingText And EditingUnderlyingTextDocTag = currentDocTag) Then
                        If TypeOf gMDIParent Is Cydeto.ModernUI.MainForm Then
                            With DirectCast(gMDIParent, Cydeto.ModernUI.MainForm)
                                If .MenuBar.Edit.Paste.Enabled = True Then
                                    .MenuBar.Edit.Paste.PerformClick()
                                End If
                            End With
                        End If
                        KeyCap.SuppressKey()
                    End If
            End Select

            ' Ctrl+A suppresses the key and runs SelectAll when that feature is enabled. In the
            ' note text box the key instead passes through to the box.
            If eventArgs.keyCode = Asc("A") Then 'Select All Handled Here
                If Document(currentDocTag).noteTextBox.Focused Then
                    'Let VB do this
                Else
                    If IsFeatureEnabled(ButtonFeature.SelectAll) Then SelectAll()
                    KeyCap.SuppressKey()
                End If
            End If


        End If

        ' The zone and HF editors get the key next; a True return means the key was consumed.
        If ZoneEditor.ZoneKeyCapHandler(eventArgs.keyCode, eventArgs.shift) Then
            KeyCap.SuppressKey()
            Exit Sub
        End If

        If HFEditor.HFKeyCapHandler(eventArgs.keyCode, eventArgs.shift) Then
            KeyCap.SuppressKey()
            Exit Sub
        End If

        ' Ctrl+M zoom handled here
        If eventArgs.shift = vbOldSchoolCtrlMask And (eventArgs.keyCode = Asc("M") Or eventArgs.keyCode = Keys.Subtract) Then
            ' Keys.Subtract is a second binding for the same zoom.
            KeyCap.SuppressKey()
            ZoomToMyZoom()
            Exit Sub
        End If

        ' begin cntrl options
        If eventArgs.shift = vbOldSchoolCtrlMask AndAlso (eventArgs.keyCode = vbKeyTab OrElse eventArgs.keyCode = vbKeyF6) Then
            ' Ctrl+Tab or Ctrl+F6 switches documents. This does not happen while the active
            ' document is the zone or HF editor's document, or while underlying text is being
            ' edited; each of those cases shows its own message instead. The key is suppressed in
            ' every case.
            KeyCap.SuppressKey()
            If ActiveDocumentTag = ZoneEditor.ZoneDoc Then
                DALNELIOBox(GetMsg(8209), "", MB_OK, MB_ICONINFORMATION, False, 0)
                Exit Sub
            End If
            If ActiveDocumentTag = HFEditor.HFDoc Then
                DALNELIOBox(GetMsg(8208), "", MB_OK, MB_ICONINFORMATION, False, 0)
                Exit Sub
            End If
            If bEditingUnderlyingText Then
                DALNELIOBox(GetMsg(8207) & vbCrLf & GetMsg(8199), "", MB_OK, MB_ICONINFORMATION, False, 0)
                Exit Sub
            End If
            SwitchToNextDocument()
            Exit Sub
        End If

        ' Formatting shortcuts apply when Ctrl is among the modifiers and neither a column note
        ' nor bFocusSplitTextbox3 has focus. Bold, italic, underline and the sub/superscript
        ' offset are also blocked in the BrainStorm view. The key is suppressed once these checks
        ' pass, but text changes only when text is displayed, and each change marks the document
        ' dirty.
        With Document(currentDocTag)
            If (eventArgs.shift And vbOldSchoolCtrlMask) Then
                Dim AllowCtrlShortcuts As Boolean
                AllowCtrlShortcuts = Not (gColumnNoteGetFocus) And Not (Document(currentDocTag).bFocusSplitTextbox3)

                Select Case eventArgs.keyCode
                    Case Asc("B")
                        If (Not (.GetDocView = frmChildDoc.DOCVIEW.BrainStorm)) And AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                .TextBox.FontBold = Not .TextBox.FontBold
                                .MarkDirty()
                                UpdateWritingControls(CShort(.Tag))
                            End If
                        End If
                    Case Asc("I")
                        If (Not (.GetDocView = frmChildDoc.DOCVIEW.BrainStorm)) And AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                .TextBox.FontItalic = Not .TextBox.FontItalic
                                .MarkDirty()
                                UpdateWritingControls(CShort(.Tag))
                            End If
                        End If
                    Case Asc("U")
                        If (Not (.GetDocView = frmChildDoc.DOCVIEW.BrainStorm)) And AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                .TextBox.FontUnder = Not .TextBox.FontUnder
                                .MarkDirty()
                                UpdateWritingControls(CShort(.Tag))
                            End If
                        End If

                    ' With Shift, a positive FontSubSup is cleared, and any other value is set to
                    ' the font size. Without Shift, a negative value is cleared, and any other
                    ' value is set to minus the font size. For size 12 the values are 12, -12 or
                    ' 0, and repeating the same combination returns to 0.
                    Case Keys.Oemplus  ' super/sub script
                        If (Not (.GetDocView = frmChildDoc.DOCVIEW.BrainStorm)) And AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                If (eventArgs.shift And vbOldSchoolShiftMask) Then
                                    If .TextBox.FontSubSup > 0 Then
                                        .TextBox.FontSubSup = 0
                                    Else
                                        .TextBox.FontSubSup = .TextBox.FontSize
                                    End If
                                Else
                                    If .TextBox.FontSubSup < 0 Then
                                        .TextBox.FontSubSup = 0
                                    Else
                                        .TextBox.FontSubSup = -.TextBox.FontSize
                                    End If
                                End If
                                .MarkDirty()
                            End If
                        End If
                    ' Ctrl+[ adds 1 to the font size and Ctrl+] subtracts 1, so a size of 10
                    ' becomes 11 or 9.
                    Case Keys.OemOpenBrackets '219
                        If AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                .TextBox.FontSize = .TextBox.FontSize + 1
                                UpdateWritingControls(CShort(.Tag))
                                .MarkDirty()
                            End If
                        End If
                    Case Keys.OemCloseBrackets '221
                        If AllowCtrlShortcuts Then
                            KeyCap.SuppressKey()
                            If .IsDisplayingText Then
                                .TextBox.FontSize = .TextBox.FontSize - 1
                                UpdateWritingControls(CShort(.Tag))
                                .MarkDirty()
                            End If
                        End If
                End Select

                ' End options
            End If
        End With
        ' ---------------------------------- end of textbox selcase

        ' esc
        If eventArgs.keyCode = vbKeyEscape Then
            ' Escape is offered in turn to vocabularyHighlightInterrupt, spellcheckInterrupt,
            ' SearchReplaceInterrupt, pictDictInterrupt and extractInterrupt. The first one that
            ' reports an interrupt ends handling. The search-replace case also zeroes keyCode.
            With frmVocabularyLists
                If .vocabularyHighlightInterrupt(True) Then Exit Sub
            End With
            If SpellCheck.spellcheckInterrupt(True) Then Exit Sub
            If SearchReplaceInterrupt() Then
                eventArgs.keyCode = 0
                Exit Sub
            End If
            If pictDictInterrupt() Then Exit Sub
            If Highlight.extractInterrupt(True) Then Exit Sub
            If gMenuActivated > 0 Then Exit Sub
        End If
        'end of interrupt structure for ESC

        If gInOptions Then Exit Sub
        ' Remaining keys are dropped while in options or under a modal dialog. Escape then reaches
        ' ProcessEscKey only when no menu is active.
        If ModalDialogHasFocus() Then Exit Sub

        If eventArgs.keyCode = vbKeyEscape Then
            If gMenuActivated > 0 Then Exit Sub
            ProcessEscKey()
        End If


        'Section of letters that are disabled
        '********************************************************************************
        If bEditingUnderlyingText Then Exit Sub
        '********************************************************************************

        gReadDocTag = ActiveDocumentTag()

        If gReadDocTag <= 0 Then Exit Sub

        ' Ctrl+Shift+Z pauses or resumes reading when reading is enabled, then returns without
        ' suppressing the key.
        If eventArgs.keyCode = Asc("Z") And eventArgs.shift = vbOldSchoolCtrlMask + vbOldSchoolShiftMask Then
            If gTTReadingEnabled Then PauseOrResumeReadingCommand()
            Exit Sub
        End If

        ' For a picture outside thumbnail view, keys go to ProcessImageControlKeystroke. A
        ' non-editable picture with a selected footnote also suppresses the key. For text,
        ' Backspace and Delete call ResetReadingString(True).
        With Document(gReadDocTag)
            If .IsDisplayingPicture Then
                If Not .bThumbView Then
                    ProcessImageControlKeystroke(eventArgs.keyCode, eventArgs.shift)
                End If
                If Not (.IsEditable) And gSelectedFootnoteID > 0 Then KeyCap.SuppressKey()
            Else
                If eventArgs.keyCode = vbKeyBack Or eventArgs.keyCode = vbKeyDelete Then ' With vkDelete, vkBack
                    ResetReadingString(True)
                End If
            End If
        End With

        Exit Sub

' Any runtime error is asserted and handling resumes after the failing statement, so later stages
' can still act on the key.
ErrHandler:

        OCR.Assert(False, "KeyCap_KeyDown")
        Resume Next

    End Sub

    Private Sub ocrControl_AsyncAutoRotateDone(ByVal eventSender As System.Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_AsyncAutoRotateDoneEvent) Handles ocrControl.AsyncAutoRotateDone
        ' Remember the angle from the last AsyncAutoRotate, so OCRPage can read it
        OCR.OcrDoneAutoRotateAngle = eventArgs.bestAngle

    End Sub

    ''' <summary>
    ''' Status text depends on nRemoveOCRPage. When it is zero, progress below 100 shows the
    ''' percentage between two messages, and 100 shows another fixed message. Otherwise a single
    ''' message shows until 100, and then the status is cleared.
    ''' </summary>
    Private Sub ocrControl_AutoRotateProgress(ByVal eventSender As System.Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_AutoRotateProgressEvent) Handles ocrControl.AutoRotateProgress

        If nRemoveOCRPage = 0 Then
            If (eventArgs.percentDone < 100) Then
                UpdateStatusDisplay(GetMsg(8200) & eventArgs.percentDone & GetMsg(1122) & "...")
            Else
                UpdateStatusDisplay(GetMsg(8201))
            End If
        Else
            If (eventArgs.percentDone < 100) Then
                UpdateStatusDisplay(GetMsg(8203))
            Else
                ClearStatusDisplay()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the recognition status line. When nRemoveOCRPage is zero, the line holds the engine
    ''' name (or a fixed message on a read station), the translated languages, an extra message when
    ''' gRecColumns is off, and then the percentage. Otherwise it behaves like the auto-rotate
    ''' handler: a message below 100 percent and a cleared status at 100.
    ''' </summary>
    Private Sub ocrControl_RecognizeProgress(ByVal eventSender As System.Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_RecognizeProgressEvent) Handles ocrControl.RecognizeProgress
        Dim statusMsg As String

        Dim OCREngineProductName As String

        OCREngineProductName = OCR.GetOCREngineName

        If nRemoveOCRPage = 0 Then

            If IsReadStation() Then
                statusMsg = GetMsg(8206)
            Else
                statusMsg = OCREngineProductName & GetMsg(8196) & " "
            End If

            ' gScanLanguages may hold several languages, such as "english 1|english 2"
            If gScanLanguages.Contains("|") Or Not (ttsModule.LanguageNumber(gScanLanguages) = gProductLanguage) Then
                ' The language names are added only when several languages are scanned or the
                ' single language differs from gProductLanguage.
                statusMsg = statusMsg & " (" & Language.TranslateLanguageNames(gScanLanguages) & ") "
            End If

            If Not gRecColumns Then
                statusMsg = statusMsg & GetMsg(8198)
            End If

            statusMsg = statusMsg & eventArgs.percentDone & GetMsg(8197)

            UpdateStatusDisplay(statusMsg)

        Else

            If (eventArgs.percentDone < 100) Then
                If IsReadStation() Then
                    statusMsg = GetMsg(8204)
                Else
                    statusMsg = (GetMsg(8202) & OCREngineProductName & GetMsg(8196) & "...")
                End If
                UpdateStatusDisplay(statusMsg)
            Else
                ClearStatusDisplay()
            End If

        End If

    End Sub

    ''' <summary>
    ''' Runs when the engine finishes a page's tasks. The Assert expects the previous result to have
    ''' been consumed and OcrDonePageNumber reset to -1. For input that is not a multi-page TIFF,
    ''' Save is enabled, SaveAs and SavePageRange are enabled unless the document is a content file,
    ''' and both mail-send items follow IsCopyAllowed.
    ''' </summary>
    Private Sub ocrControl_AsyncMultipleTasksDone(ByVal eventSender As System.Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_AsyncMultipleTasksDoneEvent) Handles ocrControl.AsyncMultipleTasksDone
        Dim bCopyIsAllowed As Boolean
        On Error Resume Next

        ' OcrDonePageNumber must still be -1 here
        OCR.Assert(OCR.OcrDonePageNumber = -1, "ocrControl_AsyncMultipleTasksDone: OcrDonePageNumber")

        ' The engine's page number is translated through GetOCRPageNum before storing, and the
        ' TimerOCRDone handler later reads it.
        OCR.OcrDonePageNumber = OCR.GetOCRPageNum(eventArgs.pageNumber)

        ' FInish Recognize in OCRPage next time through the message queue
        frmInvisibleControls.TimerOCRDone.Enabled = True

        If Not CheckGUIMultiPageTiff() Then
            bCopyIsAllowed = IsCopyAllowed(OCR.OCRDocumentTag)

            ' Enable all OCR-dependent buttons
            EnableFeature(ButtonFeature.Save, True)

            EnableFeature(ButtonFeature.SaveAs, Not Document(OCR.OCRDocumentTag).eContentFile)
            EnableFeature(ButtonFeature.SavePageRange, Not Document(OCR.OCRDocumentTag).eContentFile)
            EnableFeature(ButtonFeature.SendToMailRecipientAsText, bCopyIsAllowed)
            EnableFeature(ButtonFeature.SendToMailRecipientAsAttachment, bCopyIsAllowed)

        End If
    End Sub

    Private Sub ocrControl_AsyncRecognizeDone(ByVal eventSender As System.Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_AsyncRecognizeDoneEvent) Handles ocrControl.AsyncRecognizeDone
        ' Successful pages need nothing here. For a failed page, its number is inserted at the
        ' message's wildcard and shown.
        If Not eventArgs.successful Then
            ' Specifically indicate which pages failed OCR
            Const OCRFailedPageNumberMsg = 8205
            DALNELIOBox(Online.InsertAtWildCard(GetMsg(OCRFailedPageNumberMsg), eventArgs.pageNumber.ToString), "NADANADA", MB_OK, -1, False, 0)

        End If
    End Sub

    ''' <summary>
    ''' Until this runs, later PDF password requests reuse the stored password without prompting.
    ''' </summary>
    Public Sub ClearPdfPassword()
        _pdfPassword = String.Empty
        _passwordRequestCancelled = False
    End Sub

    ''' <summary>
    ''' True when the most recent password request ended with the dialog cancelled.
    ''' </summary>
    Public Function PasswordRequestCancelled() As Boolean
        Return _passwordRequestCancelled
    End Function

    ''' <summary>
    ''' Answers the engine's PDF password request. A stored password is returned without prompting.
    ''' When retry is set, the stored password is dropped so the dialog appears again.
    ''' nPasswordRequest is 1 for a first request and 2 for a retry. isResultValid is True only for
    ''' a non-empty password, so a cancel or an empty entry reports False.
    ''' </summary>
    Private Sub ocrControl_PasswordRequested(ByVal eventSender As Object, ByVal eventArgs As AxOCRINTERFACELib._DOCRInterfaceEvents_RequestPDFPasswordEvent) Handles ocrControl.RequestPDFPassword
        eventArgs.password = String.Empty
        _passwordRequestCancelled = False
        nPasswordRequest = 1
        If eventArgs.retry Then
            nPasswordRequest = nPasswordRequest + 1
            _pdfPassword = String.Empty
        End If
        If String.IsNullOrEmpty(_pdfPassword) Then
            Dim frmFilePassword As New frmOpenFilePassword With {
                .UseFilePasswordProperty = True
            }
            If frmFilePassword.ShowDialog() = Windows.Forms.DialogResult.OK Then
                _pdfPassword = frmFilePassword.FilePassword
            Else
                _passwordRequestCancelled = True
            End If
        End If
        eventArgs.password = _pdfPassword
        eventArgs.isResultValid = Not String.IsNullOrEmpty(_pdfPassword)
    End Sub

    ''' <summary>
    ''' Passing False makes HotKeyPressed and KeyDownEvent ignore keys after their modal-dialog
    ''' checks, and True restores them. Key-up handling does not read this flag.
    ''' </summary>
    Public Sub EnableKeyCap(ByVal bEnable As Boolean)
        bIgnoreKeyStrokes = Not bEnable
    End Sub

End Class
