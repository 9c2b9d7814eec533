''' <summary>
''' Hosts the application's non-visual controls and turns their events into changes to shared global
''' state and calls to helper routines: page-manager password requests, scanning and OCR timers,
''' text-to-speech bookmark and stop events, file open requests from the file receiver and from
''' polled registry values, and an online patch search and download. Most timers act as one-shot
''' triggers that switch themselves off before acting and are re-enabled elsewhere. Speech events
''' are routed by testing global flags in a fixed order, so the first flag that is set decides which
''' form receives the event. The auto-update path runs in sequence: the search worker queries,
''' SearchDone picks a patch and fills the patch fields, and the fetch worker then downloads to that
''' path.
''' </summary>
Friend Class frmInvisibleControls
    Inherits System.Windows.Forms.Form

    Public FileDialogPreloadState As New KUtils.KFileDialogPreloadState
    ''' <summary>
    ''' The three patch fields are written by onlBooks_SearchDone and read by the fetch worker on
    ''' its background thread, so they must be set before RunWorkerAsync is called.
    ''' </summary>
    Dim patchURL As String
    Dim patchName As String
    Dim patchPath As String

#Region "initialization"
    Private Sub frmInvisibleControls_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' Although everything on this form is invisible to the user, we prefer to actually load the controls manually instead of the automatic loading 
        ' by an invisible form. We can better control exactly when each control is loaded and when the form is loaded, and there are even some controls 
        ' where error checking is critical in intermediate steps.
        ' This sub is not called until loadForms is called from Main.
        Dim encartaVersion As Integer
        Dim languageCode As Short
        Dim dllPath As String
        Dim result As Short

        ' Loading is only valid once startup has set gOKToLoadfrmInvis; the assert reports an
        ' early load but does not stop it.
        Assert(gOKToLoadfrmInvis, "frmInvisibleControls loading prematurely")

        ' If an Encarta CD is being used, the path to it must be stored in the Windows Registry
        encartaVersion = LexicalModule.GetInstalledEncartaVersion()
        ' GetInstalledEncartaVersion returns -1 when nothing is installed, and linking is then
        ' skipped.
        If encartaVersion <> -1 Then ' we have our hands on an Encarta CD
            languageCode = gEncartaLanguage
            ' A short stored language number is widened to a four-digit code before linking, for
            ' example 9 becomes 1033; any value not in this list is passed through unchanged.
            If languageCode = 9 Then languageCode = 1033
            If languageCode = 12 Then languageCode = 1036
            If languageCode = 19 Then languageCode = 1043
            If languageCode = 16 Then languageCode = 1040
            If languageCode = 7 Then languageCode = 1031
            If languageCode = 10 Then languageCode = 1034
            ReferenceLinker.LinkToEncarta(languageCode, encartaVersion)
        End If

        ' Allow FileSystemLib file receiver control to forward requests to this application
        FileReceiverCtrl1.AcceptImages("Welnemex 3000.exe", True, False, True)


        ' Each DLL is registered by its full path under CommonDALNELIOFilesLoc; the returned
        ' status is stored but not examined.
        dllPath = CommonDALNELIOFilesLoc & "DALNELIO45ole.dll"
        result = ATX_REGNEWEXTERN(-1, dllPath)

        dllPath = CommonDALNELIOFilesLoc & "DALNELIO45Pic.dll"
        result = ATX_REGNEWEXTERN(-1, dllPath)
    End Sub
#End Region

#Region "PageManager Events"

    Private Sub PageManager1_RequestPassword(ByVal eventSender As System.Object, ByVal eventArgs As AxFILESYSTEMLib._DPageManagerEvents_RequestPasswordEvent) Handles PageManager1.RequestPassword
        On Error GoTo PageManager1_Error
        Dim docTag As Short

        Dim savedPreventGUIUpdates As Boolean
        Dim msgText, msgTitle As String
        Dim msgOption1 As Integer
        Dim msgOption2 As Integer
        Dim msgFlag As Boolean

        ' Encrypted files cannot be joined, so the request is refused before any password state is
        ' touched; boolJoinOpenFailed tells the join form that the open failed, and eventArgs is
        ' left as the control supplied it.
        If boolJoinOpen Then
            msgText = "You cannot join encrypted files."
            msgTitle = "NADANADA"
            msgOption1 = MB_OK
            msgOption2 = -1
            msgFlag = False
            DALNELIOBox(msgText, msgTitle, msgOption1, msgOption2, msgFlag, frmFileJoin.Handle.ToInt32)
            boolJoinOpenFailed = True
            Exit Sub
        End If


        ' The GUI-update suppression flag is saved here and restored on both paths as soon as the
        ' password is known, so a dialog cannot leave updates permanently blocked.
        bReEnterPassword = False

        savedPreventGUIUpdates = bPreventGUIUpdates
        bPreventGUIUpdates = True

        ' Did we preload the file password from somewhere other than pressing F2? Use it (Added for ticket 8161)
        If (My.Forms.frmOpenFilePassword.UseFilePasswordProperty = True) Then
            eventArgs.cancel = False
            eventArgs.password = My.Forms.frmOpenFilePassword.FilePassword
            gUserCancel = False
            bPreventGUIUpdates = savedPreventGUIUpdates
            docTag = ActiveDocumentTag()
            If docTag > 0 Then
                With Document(docTag)
                    ' gUserCancel was just set to False, so on this path the request is never
                    ' cancelled.
                    eventArgs.cancel = gUserCancel

                    .FileOpenPassword = My.Forms.frmOpenFilePassword.FilePassword
                    eventArgs.password = .FileOpenPassword

                    ' Save/Rename As defaults to using the same password (provided the password was correct, as it is here)
                    .FileSavePassword = .FileOpenPassword
                End With
            End If

            My.Forms.frmOpenFilePassword.ClearFilePassword()
            My.Forms.frmOpenFilePassword.UseFilePasswordProperty = False

        Else
            ' The request count is stored globally before the modal dialog opens; afterwards the
            ' outcome is read back from gUserCancel and the active document's FileOpenPassword.
            nPasswordRequest = eventArgs.requestCount
            My.Forms.frmOpenFilePassword.ShowDialog()
            bPreventGUIUpdates = savedPreventGUIUpdates
            docTag = ActiveDocumentTag()
            ' With no active document (tag 0 or less) the event's cancel and password are left
            ' unchanged.
            If docTag > 0 Then
                With Document(docTag)
                    eventArgs.cancel = gUserCancel
                    eventArgs.password = .FileOpenPassword


                    ' Save/Rename As defaults to using the same password (provided the password was correct, as it is here)
                    .FileSavePassword = .FileOpenPassword

                End With
            End If
        End If
        Exit Sub
PageManager1_Error:
        ' Resume Next continues with the statement after the failing one, so a failure here is
        ' reported by the assert and the handler carries on.
        Assert(False, "PageManager1_RequestPassword")
        Resume Next
    End Sub

#End Region


#Region "Timers"
    Private Sub TimerOCRDone_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TimerOCRDone.Tick
        ' Each of these timers is a one-shot: it disables itself first so its action runs once per
        ' enable.
        TimerOCRDone.Enabled = False
        OCRTimerDone()
    End Sub

    Private Sub ShutdownTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ShutdownTimer.Tick
        ShutdownTimer.Enabled = False
        gMDIParent.Close()
    End Sub


    Private Sub timerTwoPage_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerTwoPage.Tick
        timerTwoPage.Enabled = False
        SplitPages()
    End Sub

    Private Sub timerSpeaker_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles timerSpeaker.Tick
        timerSpeaker.Enabled = False
    End Sub

    Private Sub tmrADF_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrADF.Tick
        On Error GoTo tmrADF_timer_Error

        tmrADF.Enabled = False
        ' If the document being scanned into has been closed or the scan was cancelled, every ADF
        ' and duplex setting is reset and no further page is requested.
        If ScanDocumentTag > 0 Then
            ' See KSW-891 - ADF scanning should stop if the scanning doc window is closed, not start again
            If (DocState(ScanDocumentTag).Deleted = True) Or (boolScanCancelled = True) Then
                gUseADFSingle = False
                gUseADFDouble = False
                gDoubleSidedPassNumber = 1
                gBacksidesStartAt = 0
                bADFUsed = False
                Exit Sub
            End If
        End If

        ' While the feeder still has paper, the next page is scanned and this timer is expected to
        ' be re-enabled after that page.
        If imgCapAct.ADFReady Then
            NextScan(ScanDocumentTag, -1, -1)
        Else
            If bDuplexMode Then
                ' The feeder is empty at the end of the front-side pass, so the user is asked to
                ' turn the stack over; which message is shown depends on whether the page count is
                ' exactly one past gADFStartedAtPage and on bADFUsed.
                If gDoubleSidedPassNumber = 1 Then
                    HighlightDisplayForm.HideMagnifier(False)

                    Dim answer As Short

                    If Document(ScanDocumentTag).CurrentSection.Pages.count = gADFStartedAtPage + 1 Then
                        If bADFUsed Then
                            answer = DALNELIOBox(GetMsg(2400), GetMsg(1137), tagArgs1.MB_OKCANCEL, MB_ICONINFORMATION, False, 0)
                        Else
                            answer = DALNELIOBox(GetMsg(2401), GetMsg(1137), tagArgs1.MB_OKCANCEL, MB_ICONINFORMATION, False, 0)
                        End If
                    Else
                        answer = DALNELIOBox(GetMsg(2402), GetMsg(1137), tagArgs1.MB_OKCANCEL, MB_ICONINFORMATION, False, 0)
                    End If

                    If answer = IDCANCEL Then
                        bADFUsed = False
                        gUseADFDouble = False
                        gDoubleSidedPassNumber = 1
                        ChangeGUIScanning(False)
                        Exit Sub
                    End If

                    ' Back sides are numbered after the pages already present, for example with 5
                    ' pages scanned the back sides start at page 6.
                    gBacksidesStartAt = Document(ScanDocumentTag).CurrentSection.Pages.count + 1
                    gDoubleSidedPassNumber = 2
                    NextScan(ScanDocumentTag, -1, -1)
                Else
                    ' The second duplex pass has ended, so duplex state returns to pass 1 and
                    ' scanning controls are restored.
                    bADFUsed = False

                    gDoubleSidedPassNumber = 1
                    gUseADFDouble = False
                    ChangeGUIScanning(False)
                End If
            End If
            ' Collation and queued recognition start only when scanning is finished, either in
            ' single-sided mode or after the second pass; when pass 2 has just started, the value
            ' is 2 and this block is skipped.
            If (bDuplexMode = False) Or (gDoubleSidedPassNumber <> 2) Then
                bCollateAfterRecognitionDone = True
                bADFUsed = False
                tmrTIFQueue.Enabled = True
            End If
        End If
        Exit Sub
tmrADF_timer_Error:
        Assert(False, "tmrADF_Timer")
        Resume Next

    End Sub

    Private Sub tmrBatchMode_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBatchMode.Tick
        ' On cancel the countdown stops changing but the timer is left enabled.
        If boolScanCancelled Then
            Exit Sub
        End If
        ' A countdown of one tick per second: with gBatchModeInterval 3 the label shows 2, then 1,
        ' and at 0 it shows "---", the next scan starts, the timer stops and the counter is reset
        ' to the full interval.
        gBatchModeSecondsRemaining = gBatchModeSecondsRemaining - 1
        If gBatchModeSecondsRemaining = 0 Then
            frmBatchMode.lblSeconds.Text = "---"
            NextScan(ScanDocumentTag, -1, -1)
            tmrBatchMode.Enabled = False
            gBatchModeSecondsRemaining = gBatchModeInterval
            Exit Sub
        End If

        frmBatchMode.lblSeconds.Text = gBatchModeSecondsRemaining
    End Sub

    Private Sub tmrcursor_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrCursor.Tick
        On Error GoTo tmrcursor_Timer_Error
        Dim docTag As Short
        Dim doc As frmChildDoc
        ' While reading is in progress the caret highlight is removed and blinking stops, leaving
        ' the caret marked off.
        If ReadingInProgress() Then
            Document(ActiveDocumentTag()).ImageControlRemoveSelectAnnotations()
            gCursorIsOn = False
            tmrCursor.Enabled = False
            Exit Sub
        End If
        ' When blinking has been turned off the timer stops and the caret is treated as
        ' permanently shown.
        If Not gCursorIsBlinking Then
            tmrCursor.Enabled = False
            gCursorIsOn = True
            Exit Sub
        End If
        docTag = ActiveDocumentTag2()
        If docTag <= 0 Then
            tmrCursor.Enabled = False
            Exit Sub
        End If
        doc = Document(docTag)
        ' Each tick toggles the caret: it either removes the selection annotations or draws a
        ' highlight in gCaretColor over the selection's start word and length.
        If gCursorIsOn Then
            doc.ImageControlRemoveSelectAnnotations()
            gCursorIsOn = False
        Else
            HighlightImage(docTag, doc.gSelectStartWord, doc.gSelectLength, gCaretColor, 4, 0, True, 0)
            gCursorIsOn = True
        End If
        doc = Nothing
        Exit Sub
tmrcursor_Timer_Error:
        Assert(False, "tmrcursor_Timer")
        Resume Next

    End Sub

    Private Sub tmrEnabScan_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrEnabScan.Tick
        tmrEnabScan.Enabled = False
        ChangeGUIScanning(False)
    End Sub

    Private Sub tmrMarathonMode_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrMarathonMode.Tick
        On Error GoTo tmrMarathonMode_Error
        tmrMarathonMode.Enabled = False
        If bMarathonMode Then
            If boolScanCancelled = False Then
                ' DoEvents lets pending window messages be processed before the next scan of the
                ' continuous mode begins.
                System.Windows.Forms.Application.DoEvents()
                NextScan(ScanDocumentTag, -1, -1)
            End If
        End If
        Exit Sub

tmrMarathonMode_Error:
        Assert(False, "tmrMarathonMode")
        Resume Next
    End Sub

    Private Sub FileReceiverCtrl1_OpenRequest(ByVal eventSender As System.Object, ByVal eventArgs As AxFILERECEIVERLib._IFileReceiverCtrlEvents_OpenRequestEvent) Handles FileReceiverCtrl1.OpenRequest
        ' someone is sending us a file name to open directly from memory
        Dim bTempDelete As Boolean
        ' deleteWhenDone is passed on to OpenFile so that a temporary file sent by the sender can
        ' be removed after it is opened.
        If eventArgs.deleteWhenDone Then
            bTempDelete = True
        Else
            bTempDelete = False
        End If
        Logtime("FileReceiverCtrl1_OpenRequest: " & eventArgs.fileName & " " & bTempDelete)
        Dim tmpMsg As String
        Dim captitle As String
        Dim msgOption1 As Integer
        Dim msgOption2 As Integer
        Dim msgFlag As Boolean
        ' Open requests are refused with a message on a read-only station and while underlying
        ' text is being edited; once the product has expired they are ignored without a message.
        If ProductControlModule.IsReadStation Then
            tmpMsg = GetMsg(10110)
            captitle = ""
            msgOption1 = MB_OK
            msgOption2 = MB_ICONINFORMATION
            msgFlag = False
            DALNELIOBox(tmpMsg, captitle, msgOption1, msgOption2, msgFlag, 0)
        Else

            If bEditingUnderlyingText Then
                tmpMsg = GetMsg(10111)
                captitle = ""
                msgOption2 = MB_OK
                msgOption1 = MB_ICONINFORMATION
                msgFlag = False
                DALNELIOBox(tmpMsg, captitle, msgOption2, msgOption1, msgFlag, 0)
            Else
                If ProductExpired Then
                    Exit Sub
                End If
                ' Not when read only - KSW2-21
                KWSLogDataPoint(Datapoints.ActionIndex.VIRTUALPRINTERREQUESTRECEIVED, "")
                ' Only requests that reach this point are logged as virtual printer requests
                ' before the file is opened.
                OpenFile(eventArgs.fileName, True, "", False, bTempDelete, False, False, False, False, "")
            End If
        End If
    End Sub
#End Region

#Region "Misc"

    Private Sub Convert_VirtualPrinterDocumentStarted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Convert.VirtualPrinterDocumentStarted
        UpdateStatusDisplay("Conversion Started.")
    End Sub

    Private Sub Convert_VirtualPrinterPagePrinted(ByVal eventSender As System.Object, ByVal eventArgs As AxFILECONVERSIONLib._DFileConversionEvents_VirtualPrinterPagePrintedEvent) Handles Convert.VirtualPrinterPagePrinted
        ' Each printed page switches to the wait cursor and reports the page number in the status
        ' display.
        WaitPointers()
        UpdateStatusDisplay("Converting page " & eventArgs.pageNum)
    End Sub

    Private Sub tmrTIFQueue_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrTIFQueue.Tick
        tmrTIFQueue.Enabled = False
        ' If OCR is still running, the next queued page is not started, and because the timer has
        ' already been disabled something else must re-enable it.
        If bDoingOCR = False Then BeginNextQueuedPage()
    End Sub

    ''' <summary>
    ''' Performs the same startup sequence as the Load handler: the assert on gOKToLoadfrmInvis,
    ''' language-code widening and linking, accepting images from the file receiver, and registering
    ''' the two DLLs.
    ''' </summary>
    Public Sub loadForm()

        Dim encartaVersion As Integer
        Dim languageCode As Short
        Dim dllPath As String
        Dim result As Short

        ' Although everything on this form is invisible to the user, we prefer to actually load the controls manually instead of the automatic loading 
        ' by an invisible form. We can better control exactly when each control is loaded and when the form is loaded, and there are even some controls 
        ' where error checking is critical in intermediate steps.
        ' This sub is not called until after frmMDI and frmSplash have been loaded and data has been read from the registry.
        Assert(gOKToLoadfrmInvis, "frmInvisibleControls loading prematurely")


        ' If an Encarta CD is being used, the path to it must be stored in the Windows Registry
        encartaVersion = LexicalModule.GetInstalledEncartaVersion()
        If encartaVersion <> -1 Then ' we have our hands on an Encarta CD
            languageCode = gEncartaLanguage
            If languageCode = 9 Then languageCode = 1033
            If languageCode = 12 Then languageCode = 1036
            If languageCode = 19 Then languageCode = 1043
            If languageCode = 16 Then languageCode = 1040
            If languageCode = 7 Then languageCode = 1031
            If languageCode = 10 Then languageCode = 1034
            ReferenceLinker.LinkToEncarta(languageCode, encartaVersion)
        End If

        ' Allow FileSystemLib file receiver control to forward requests to this application
        FileReceiverCtrl1.AcceptImages("Welnemex 3000.exe", True, False, True)


        dllPath = CommonDALNELIOFilesLoc & "DALNELIO45ole.dll"
        result = ATX_REGNEWEXTERN(-1, dllPath)

        dllPath = CommonDALNELIOFilesLoc & "DALNELIO45Pic.dll"
        result = ATX_REGNEWEXTERN(-1, dllPath)
    End Sub

    Private Sub timerAutoSpell_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timerAutoSpell.Tick
        Dim tag As Short

        ' Only the active document is checked; its queued flag is cleared before initialising so
        ' that a request made during initialisation queues again.
        timerAutoSpell.Enabled = False

        'When timer triggers, look for queued autoSpell check, if there do it.
        tag = ActiveDocumentTag()
        If tag > 0 Then
            If Document(tag).autoSpellSpellCheckQueued = True Then
                Document(tag).autoSpellSpellCheckQueued = False
                autoSpell.autoSpellInitDoc(tag)
            End If
        End If

    End Sub
#End Region

#Region "TTS1 Events"
    Private Sub TTS1_BookMark(ByVal eventSender As Object, ByVal eventArgs As AxTTSLib._DTTSEvents_BookMarkEvent) Handles TTS1.BookMark
        ' Flags are tested in this order and the first one set receives the bookmark; plain
        ' document reading is the fallback when none are set.
        If SpellingWord Then
            frmSpelling.SpellingBookmark(eventArgs.markNum)
        ElseIf SyllabifyingWord Then
            frmSyllables.SyllabBookmark(eventArgs.markNum)
        ElseIf SpeakingVocabularyListEntry Then
            frmVocabularySearch.vocabularyBookmark(eventArgs.markNum)
        ElseIf SpeakingBubbleHelp Then
            frmBubbleHelp.bubbleHelpBookmark(eventArgs.markNum)
        ElseIf SpeakingWordInformation Then
            frmWordInformation.wordInformationBookmark(eventArgs.markNum)
        ElseIf SpeakingDiagram Then
            Dim tag As Short
            tag = ActiveDocumentTag()
            If tag > 0 Then
                Document(tag).Diagram.BookmarkEvent(eventArgs.markNum)
            End If
        ElseIf SpeakingEpubReader Then
            Dim tag As Short
            tag = ActiveDocumentTag()
            If tag > 0 Then
                Document(tag).kEpubReader.BookmarkEvent(eventArgs.markNum)
            End If
        ElseIf SpeakingMathReader Then
            If (KMathReader IsNot Nothing) Then
                KMathReader.BookmarkEvent(eventArgs.markNum)
            End If
        ElseIf gRtwSpeechRequest Then
            AddCuepointPosition(eventArgs.markNum)
            Dim V As TTSLib.voice
            V = eventArgs.voice
            AddCuepointTime(V.EventTime)
        Else
            Reading.BookmarkEvent(eventArgs.markNum)
        End If

    End Sub

    Private Sub TTS1_SpeechStopped(ByVal eventSender As System.Object, ByVal eventArgs As AxTTSLib._DTTSEvents_SpeechStoppedEvent) Handles TTS1.SpeechStopped
        ' As with bookmarks, the first flag set decides the handler; the spelling and syllabifying
        ' branches do nothing but still stop the later branches from running.
        If SpeakingButton Then
            SpeakingButton = False
        ElseIf SpellingWord Then
        ElseIf SpeakingWordPrediction Then
            SpeakingWordPrediction = False
        ElseIf SyllabifyingWord Then
        ElseIf SpeakingVocabularyListEntry Then
            frmVocabularySearch.vocabularySpeechStopped()
        ElseIf SpeakingBubbleHelp Then
            frmBubbleHelp.bubbleHelpSpeechStopped()
        ElseIf SpeakingWordInformation Then
            frmWordInformation.wordInformationSpeechStopped()
        ElseIf SpeakingPronunciation Then
            frmPronounce.pronunciationSpeechStopped()
        ElseIf SpeakingDiagram Then
            Dim tag As Short
            tag = ActiveDocumentTag()
            If tag > 0 Then
                Document(tag).Diagram.SpeechStoppedEvent()
                ' The diagram's ReadingRef is cleared after its stop event, and the diagram flag
                ' is reset even without an active document.
                Document(tag).Diagram.ReadingRef = Nothing
            End If
            SpeakingDiagram = False
        ElseIf SpeakingEpubReader Then
            Dim tag As Short
            tag = ActiveDocumentTag()
            If tag > 0 Then
                Document(tag).kEpubReader.SpeechStoppedEvent()
            End If
        ElseIf SpeakingMathReader Then
            If (KMathReader IsNot Nothing) Then
                KMathReader.SpeechStoppedEvent()
            End If
        ElseIf bTestingSpeech Then
            ' Options' Test Speech or Translate's Read has been spoken: the open dialog is put back.
            For Each f As Form In Application.OpenForms
                If TypeOf f Is frmOptions Then DirectCast(f, frmOptions).SpeechTestReset()
                If TypeOf f Is frmTranslate Then DirectCast(f, frmTranslate).SpeechTranslationReset()
            Next
        Else
            ' General reading stop: the received flag is set before AudioStopEvent handles the
            ' stopped voice.
            speechStopEventReceived = True
            AudioStopEvent(eventArgs.voice)

            ' If we were speaking the Outline, we now go back inside the edit box
            If SpeakingOutline Then
                Dim tag As Short
                tag = ActiveDocumentTag()
                If tag > 0 Then
                    With Document(tag)
                        ' If the caret sits at the end of the outline text it is moved back two
                        ' characters, never below 0; for example length 10 with SelStart 10 gives
                        ' 8, and length 1 gives 0.
                        If .TextBox3.SelStart = .TextBox3.TextLength Then .TextBox3.SelStart = Math.Max(0, .TextBox3.TextLength() - 2)
                    End With

                End If
                SpeakingOutline = False
            End If

            If SpeakingColumnNote And SpeakingColNoteDone Then
                Dim tag As Short
                Dim retRow As Integer
                Dim retColumn As Integer
                Dim retCell As Integer
                Dim retCol As Integer
                Dim retText As String

                tag = ActiveDocumentTag()
                If Document(tag) IsNot Nothing Then
                    With Document(tag)
                        'Find end of text in notes column
                        retRow = .getFirstBlankRow()
                        If retRow > 0 Then
                            .noteTextBox.SetCurTableRow(retRow - 1, 0, 0)
                            .noteTextBox.GetCurRowInfo(retRow - 1, retCol, retColumn, retCell)
                            ' Cells of that row are selected from the one before retCol down to 0,
                            ' stopping at the first cell whose text is not blank after trimming,
                            ' so the caret ends up in the last filled note cell.
                            For retCol = retCol - 1 To 0 Step -1
                                ATX_SETCURTABLEROWCELL(.noteTextBox, retCol, 0, 0)
                                ATX_SETCURTABLEROWCELL(.noteTextBox, retCol, 1, 1)
                                retText = .noteTextBox.SelText
                                If (retText.Trim() <> "") Then Exit For
                                .noteTextBox.SelLength = 0
                            Next retCol
                        End If
                        .noteTextBox.SetCurTableRow(retRow - 1, 0, 0)
                        .noteTextBox.SetCurTableRowCell(retCol, 1, 0)
                    End With
                End If
                If SpeakingColNoteDone Then SpeakingColumnNote = False
            End If

        End If

    End Sub

    Private Sub TTS1_WordPosition(ByVal sender As Object, ByVal eventArgs As AxTTSLib._DTTSEvents_WordPositionEvent) Handles TTS1.WordPosition
        If gRtwSpeechRequest Then
            ' Word positions are only collected for the cue-point speech request; other speech
            ' ignores this event.
            AddCuepointCount(eventArgs.position)
        End If
    End Sub

#End Region
#Region "onlBooks"

    Private Sub workerAutoUpdateSearch_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles workerAutoUpdateSearch.DoWork
        gOnlSearchType = OnlineSearchType.ksOnlSrchUpgrade
        Dim productname As String = GetMsg(5519)
        ' The query finds patch entries for this product whose upgradable versions include the
        ' running version string; it runs on the worker thread and the result arrives in
        ' onlBooks_SearchDone.
        gOnlSearchQuery = "productname contains """ & productname & """ & type contains ""patch"" & upgradableversions contains """ & strVersionNumber & """"
        onlBooks.DALNELIOSite.Search(gOnlSearchQuery)
    End Sub

    Private Sub onlBooks_SearchDone(ByVal sender As System.Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_SearchDoneEvent) Handles onlBooks.SearchDone
        Dim foundBooks As ONLINEBOOKSLib.IBookInfos = Nothing
        If (e.errorCode = 0) Then
            foundBooks = e.results
            If (foundBooks.Count > 0) Then
                ' After sorting on PatchVersion the first entry of the one-based collection is
                ' used as the patch to fetch.
                foundBooks.Sort("PatchVersion", False)
                patchURL = foundBooks(1).Property("Path")
                patchName = foundBooks(1).Property("PatchID")
                ' Path separators are among the invalid file-name characters, so with "." and ".."
                ' also rejected the patch ID can only name a file directly inside the Patches
                ' folder.
                If String.IsNullOrEmpty(patchName) OrElse patchName.IndexOfAny(System.IO.Path.GetInvalidFileNameChars()) >= 0 OrElse patchName = "." OrElse patchName = ".." Then
                    ForceLogtime("AutoUpdate patch ID is not a valid file name: " & patchName)
                    Exit Sub
                End If
                patchPath = GetAllUserAppDataK3000() & "\Patches\" & patchName
                workerAutoUpdateFetch.RunWorkerAsync()
            End If
        Else
            ForceLogtime("AutoUpdate search failed " & e.errorMsg)
        End If
    End Sub

    Private Sub workerAutoUpdateFetch_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles workerAutoUpdateFetch.DoWork
        Try
            Using webClient As New System.Net.WebClient
                ' DownloadFile writes to patchPath; any failure, including a bad URL, is only
                ' logged, and nothing else learns that the download failed.
                webClient.DownloadFile(New System.Uri(patchURL), patchPath)
            End Using
        Catch ex As Exception
            ForceLogtime("AutoUpdate download failed for " & patchPath & ". error = " & ex.Message)
        End Try
    End Sub

#End Region

#Region "File Received Timer"
    Private Sub tmrfileTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrfileTimer.Tick
        ' Resume Next means a failing step, such as a registry read, is skipped and the rest of
        ' the tick still runs.
        On Error Resume Next

        Dim varfileName As String
        Dim msg As String

        If ProductExpired = True Then
            OutputDebugString("K3000:frmMDI:fileTimer_Tick: Product is expired; disabling timer tick" & Chr(13) & Chr(10))
            tmrfileTimer.Enabled = False
            Exit Sub
        End If

        ' Count received image
        varfileName = GetRegCUString("Software\DALNELIO\ir", "", "")
        If varfileName <> "" Then
            SetRegCuString("Software\DALNELIO\ir", "", "")
            WindowState = FormWindowState.Normal
            PostImageReaderText(varfileName)
            ' After handling a request the polling interval is set to one second.
            tmrfileTimer.Interval = 1000
        End If

        'If a ctrl+N file comes in, read the file
        varfileName = GetRegCUString("Software\DALNELIO\tempfile", "", "")
        If varfileName <> "" Then
            ' Surrounding double quotes are stripped when the value is longer than two characters,
            ' for example a quoted path of 10 characters becomes the 8 characters inside.
            If varfileName.Length > 2 AndAlso varfileName.Chars(0) = Chr(34) AndAlso varfileName.Chars(varfileName.Length - 1) = Chr(34) Then varfileName = varfileName.Substring(1, varfileName.Length - 2)
            msg = "K3000:frmMDI:fileTimer_Tick: Activated to read file " & varfileName & Chr(13) & Chr(10)
            OutputDebugString(msg)
            SetRegCuString("Software\DALNELIO\tempfile", "", "")

            ' When local drive access is disabled the user is told and the tick ends, so the
            ' command-line value is not cleared on this tick.
            If gTTLocalDriveEnabled = False Then
                DALNELIOBox(GetMsg(10515), Nothing, MB_OK, MB_ICONEXCLAMATION, False, 0)
                Exit Sub
            End If

            Dim ans As Boolean
            Dim tag As Short
            Dim tmp As Short
            gMDIParent.WindowState = FormWindowState.Normal
            ans = False
            tag = ActiveDocumentTag()
            If tag > 0 Then
                ' Appending is only offered for an editable active document whose image view is
                ' visible, and only if the user answers yes.
                If Document(tag).FileReadOnly = False Then

                    If GetImageControlVisible(Document(tag).ImageControl) Then
                        tmp = DALNELIOBox(GetMsg(5836), Nothing, MB_YESNO, MB_ICONQUESTION, False, 0)
                        If tmp = IDYES Then ans = True
                    End If
                End If
            End If

            If ans = True Then
                ' New pages are appended after the existing ones, for example to a document with 4
                ' pages the file is inserted from page 5 and the view moves there.
                tmp = Document(tag).CurrentSection.pages.count + 1
                OpenTextPictureFile(varfileName, False, False, tag, tmp, tmp)
                GoToPage(tag, tmp, False, False)
            Else
                OpenFile(varfileName, False, "", False, False, False, False, False, False, "")
                ' Once the document is loaded, change the toolbar style to read only.
                If ActiveDocumentTag() > 0 Then
                    ' A newly opened file is switched to Read mode and the main form's interface
                    ' is set to match before the document is shown.
                    Dim docState = Document(ActiveDocumentTag())
                    Dim mdiParent = DirectCast(gMDIParent, Cydeto.ModernUI.MainForm)
                    docState.CurrentMode = ModernUI.MainForm.UiMode.Read
                    mdiParent.SetUiMode(docState.CurrentMode)
                    docState.Show()
                End If
            End If
            tmrfileTimer.Interval = 1000
        End If

        ' Arbitrary command lines.
        varfileName = GetRegCUString("Software\DALNELIO\CommandLine", "", "")
        ' The command-line value is cleared when present but not otherwise acted on.
        If varfileName <> "" Then
            SetRegCuString("Software\DALNELIO\CommandLine", "", "")
        End If

    End Sub

#End Region
End Class
