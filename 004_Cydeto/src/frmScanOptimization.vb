' Runs a dialog that scans one page over and over into a scratch image document, scores the OCR
' result of each scan, and keeps the brightness, block-threshold and despeckle settings that
' scored best, optionally repeating the whole search once per OCR engine. cmdGo_Click checks the
' chosen options, switches to black-and-white scanning, opens the scratch document and starts the
' first scan. ProcessScanOptimization then handles each finished scan, working through the stages
' in the order brightness, threshold, despeckle, and arms tmrScanAgain for the next scan or
' tmrSwitchEngine to move to the next engine. The settings saved in frmScanOptimization_Load are
' what ScanOptimizationFailed puts back. gOptimizingScan marks a run in progress and blocks
' closing the form.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Friend Class frmScanOptimization
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tag of the scratch image document that holds the page being optimized; -1 until a run opens
    ''' one, and NewImageFile returning below 1 means no document could be made.
    ''' </summary>
    Dim OptDocTag As Short
    ''' <summary>
    ''' Colour mode in force when Go was pressed; the run scans in black-and-white and the end or
    ''' failure handlers put this mode back.
    ''' </summary>
    Dim bSaveColor As Boolean

    Dim bRestoreTWAINUI As Boolean 'Indicates whether the regular TWAIN UI was turned off before scan optimization began.
    ''' <summary>
    ''' Counts down by one per processed scan and is shown in the caption; set to 0 when a run ends.
    ''' </summary>
    Dim nScansRemaining As Short
    ''' <summary>
    ''' Set by the first call to ScanOptimizationComplete so that a second call in the same run
    ''' returns at once.
    ''' </summary>
    Dim bCompletedMessageShown As Boolean
    ''' <summary>
    ''' Each Done flag is True when its stage is finished or was not selected; cmdGo_Click sets them
    ''' from the check boxes, and tmrSwitchEngine_Tick resets the first three for each new engine.
    ''' </summary>
    Dim bBrightDone As Boolean
    Dim bDTDone As Boolean
    Dim bDespeckleDone As Boolean
    Dim bEngineDone As Boolean

    'Variables to save old settings.
    Dim nSaveBright As Short
    ''' <summary>
    ''' Block-threshold state at form load; each engine pass starts its threshold test from this
    ''' value.
    ''' </summary>
    Dim bSaveDT As Boolean
    Dim bSaveDespeckle As Boolean
    ''' <summary>
    ''' Zero-based engine index, as gOCREngine and SwitchOCREngine use; the per-engine arrays and
    ''' nTestingEngineNum are one-based, hence the +1 and -1 conversions.
    ''' </summary>
    Dim nSaveEngine As Short

    'Variables to save the best performing settings for each OCR engine.
    Dim nSaveEngineBestBright As Short()
    ''' <summary>
    ''' Holds Boolean threshold results in a Short array; with Option Strict Off True is stored as
    ''' -1 and converted back when passed to SetBlockThreshold.
    ''' </summary>
    Dim bSaveEngineBestDT As Short()
    Dim bSaveEngineBestDespeckle As Short()
    ''' <summary>
    ''' Highest confidence any single scan reached while each engine was active, kept by
    ''' CalculateConfidenceLevel and compared by FindBestEngine.
    ''' </summary>
    Dim nSaveEngineBestScore As Single()

    'Variables to evaluate and record scanning behavior with respect to
    'the engine currently being tested.
    Dim nTestingEngineNum As Short
    ''' <summary>
    ''' Tick counter shared by both timers; only one timer is enabled at a time, and each resets it
    ''' to 0 when it fires.
    ''' </summary>
    Dim nTimerPassNum As Short
    ''' <summary>
    ''' Current scan within a stage: 1 to 7 for brightness, 1 or 2 for threshold and despeckle;
    ''' reset to 1 whenever a stage ends.
    ''' </summary>
    Dim nStagePassNumber As Short
    ''' <summary>
    ''' For two-scan stages, the score with the starting setting (pass 1) and with the flipped
    ''' setting (pass 2).
    ''' </summary>
    Dim nLastStageScore As Single
    Dim nCurrentStageScore As Single

    'Variables used to evaluate brightess settings.
    Dim nLastBright As Short
    ''' <summary>
    ''' Bracket of brightness percentages for the fine search: 20 to 80 for the coarse pass, then a
    ''' 20-point span chosen after the fourth scan.
    ''' </summary>
    Dim nLowBright As Short
    Dim nHighBright As Short
    ''' <summary>
    ''' Indices 1 to 5 hold scores; slot i of the fine search stands for brightness nLowBright + (i
    ''' - 1) * 5, and slot 0 is unused.
    ''' </summary>
    Dim nBrightStageScore(5) As Single

    'Variables to hold the number of OCR engines on the system and their
    'list index values.
    Dim nOCREngineCount As Short

    ''' <summary>
    ''' Close is refused by FormClosing while a run is active, so Exit only works between runs.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click

        On Error GoTo ErrHandler

        Me.Close()

        Exit Sub
ErrHandler:
        ' Every handler in this form reports through Assert and then uses Resume Next, so
        ' execution carries on with the statement after the one that failed.
        Assert(False, "frmScanOptimization::cmdExit_Click()")


        Resume Next
    End Sub


    ''' <summary>
    ''' Validates the selection, warns how many scans the run will take, and starts the first scan;
    ''' every later scan is driven by ProcessScanOptimization and the two timers.
    ''' </summary>
    Private Sub cmdGo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGo.Click

        On Error GoTo ErrHandler

        Dim Msg1, Msg2 As String
        Dim i, j As Integer
        Dim Cancel_Renamed As Boolean


        'ExperVision's ReadPage() doesn't seem to like the OCR text whenever ExperVision OCR
        'is the active engine and FTR correction of an image document is in progress.
        If chkEngine.CheckState = System.Windows.Forms.CheckState.Checked And AnyImageDocsOpen() Then
            Msg1 = GetMsg(8144)
            Msg2 = ""
            i = MB_OK : j = MB_ICONINFORMATION : Cancel_Renamed = 0
            DALNELIOBox(Msg1, Msg2, i, j, Cancel_Renamed, Me.Handle.ToInt32)
            chkEngine.CheckState = System.Windows.Forms.CheckState.Unchecked
            chkEngine.Focus()
            Exit Sub
        End If


        ' A Done flag is True for each box left unchecked, so unselected stages are skipped from
        ' the start.
        bBrightDone = chkBright.CheckState <> System.Windows.Forms.CheckState.Checked
        bDTDone = chkDT.CheckState <> System.Windows.Forms.CheckState.Checked
        bDespeckleDone = chkDespeckle.CheckState <> System.Windows.Forms.CheckState.Checked
        bEngineDone = chkEngine.CheckState <> System.Windows.Forms.CheckState.Checked

        ' The engine option alone is not enough to start a run, because engines are compared only
        ' by the scores of the other stages.
        If bBrightDone And bDTDone And bDespeckleDone Then
            Msg2 = GetMsg(8145)  'You have not selected any options to optimize.
            Msg1 = "" : j = MB_OK : i = MB_ICONINFORMATION : Cancel_Renamed = 0
            DALNELIOBox(Msg2, Msg1, j, i, Cancel_Renamed, Me.Handle.ToInt32) 'Coded box; shouldn't be translated!
            Exit Sub
        End If

        'Count the total number of scans needed to cycle through the selected options.
        nScansRemaining = 0
        bCompletedMessageShown = False

        ' Brightness takes 7 scans (four coarse and three fine), threshold and despeckle take 2
        ' each; for example brightness plus despeckle gives 9.
        If Not bBrightDone Then nScansRemaining = nScansRemaining + 7
        If Not bDTDone Then nScansRemaining = nScansRemaining + 2
        If Not bDespeckleDone Then nScansRemaining = nScansRemaining + 2

        ' When engines are compared, the run starts at engine 1 if that engine is available,
        ' otherwise at engine 2.
        If Not bEngineDone Then
            If ExperVisionIsAvailable() Then
                nTestingEngineNum = 1
            Else
                nTestingEngineNum = 2
            End If
            ' The per-engine count is multiplied by the engines still to test: starting at engine
            ' 1 gives 3 - 0 = 3, so 9 scans become 27; starting at engine 2 multiplies by 2.
            nScansRemaining = nScansRemaining * (nOCREngineCount - (nTestingEngineNum - 1))
        Else
            ' With engines not compared, the current engine is the only one tested, converted to
            ' the one-based numbering of the arrays.
            nTestingEngineNum = gOCREngine + 1
        End If

        Msg2 = GetMsg(8140) & nScansRemaining & GetMsg(8133)  'You are about to scan the page around  times. Is this OK?
        Msg1 = ""
        i = tagArgs1.MB_OKCANCEL
        j = MB_ICONINFORMATION
        Cancel_Renamed = 0
        ' Cancel leaves before the engine, the document or any scanner setting is changed.
        If DALNELIOBox(Msg2, Msg1, i, j, Cancel_Renamed, Me.Handle.ToInt32) = IDCANCEL Then Exit Sub

        ' SwitchOCREngine takes a zero-based index, so 0 and 1 select engines 1 and 2.
        If Not bEngineDone Then
            If ExperVisionIsAvailable() Then
                SwitchOCREngine(0, True)
            Else
                SwitchOCREngine(1, True)
            End If
        End If

        OptDocTag = NewImageFile(True)

        ' If the scratch document cannot be made, the engine switched above is put back before
        ' leaving, so nothing else has been changed yet.
        If OptDocTag < 1 Then
            Msg2 = GetMsg(8143)  'Can't open the file to store scan data.
            Msg1 = ""
            j = MB_OK
            i = MB_ICONINFORMATION
            Cancel_Renamed = 0
            DALNELIOBox(Msg2, Msg1, j, i, Cancel_Renamed, Me.Handle.ToInt32) 'Coded box; shouldn't be translated!
            If Not bEngineDone Then SwitchOCREngine((nSaveEngine), True)
            Exit Sub
        End If

        ' From here a run is active: closing is refused and the selection controls are disabled,
        ' because later steps reread the check boxes.
        gOptimizingScan = True

        Call ChangePointers(System.Windows.Forms.Cursors.WaitCursor)
        chkBright.Enabled = False
        chkDT.Enabled = False
        chkDespeckle.Enabled = False
        chkEngine.Enabled = False
        cmdGo.Enabled = False
        cmdExit.Enabled = False
        cmdHelp.Enabled = False

        'Deal with color settings.
        bSaveColor = bScanningColor
        ' Optimization always scans in black-and-white; the colour mode is remembered in
        ' bSaveColor for the end of the run.
        If bSaveColor Then
            bScanningColor = False
            SetBWScanning()
        End If

        'Set initial passing variables.
        nStagePassNumber = 1
        nLastStageScore = -1
        nCurrentStageScore = -1

        SetStageInCaption()

        ' The coarse brightness search begins at 20 percent, which TranslateBrightness turns into
        ' 20 * 20 - 1000 = -600.
        If Not bBrightDone Then
            nLowBright = 20
            nHighBright = 80
            nLastBright = 20
            gBrightness = TranslateBrightness((nLastBright))
            imgCapAct.Brightness = gBrightness
        End If

        KWSLogDataPoint(Datapoints.ActionIndex.OPTIMIZESCANNING, "")

        ' First scan of the run; later scans go through tmrScanAgain_Tick, which rescans the same
        ' page number of the scratch document.
        NewScanCommand(-1, -1)

        Exit Sub
ErrHandler:
        Assert(False, "frmScanOptimization::cmdGo_Click()")


        Resume Next
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/scan_menu/db_scan_optimize")
    End Sub

    ''' <summary>
    ''' Fills the captions from the message table; it runs before the Load handler turns on error
    ''' trapping, so a failure here is not caught by that handler.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.cmdHelp.Text = GetMsg(1002) 'Help
        Me.cmdExit.Text = GetMsg(1006) 'Exit
        Me.cmdGo.Text = GetMsg(8136)

        Me.chkWOB.Text = GetMsg(8137)
        Me.chkDespeckle.Text = GetMsg(8135)
        Me.chkDT.Text = GetMsg(8139)
        Me.chkBright.Text = GetMsg(8134)

        Me.Label7.Text = GetMsg(8138)
        Me.Label6.Text = GetMsg(8128)

        Call InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmScanOptimization_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadDesignerText()

        On Error GoTo ErrHandler

        ' The scanner must be set up before its TWAIN UI state and brightness can be read below.
        If Not boolScannerInitialized Then
            FirstScannerInit()
        End If

        ' ReDim with 3 gives indices 0 to 3; engines are numbered 1 to 3 and index 0 is unused.
        nOCREngineCount = 3 'This is a constant... (variable, maybe, one day)
        ReDim nSaveEngineBestBright(nOCREngineCount)
        ReDim bSaveEngineBestDT(nOCREngineCount)
        ReDim bSaveEngineBestDespeckle(nOCREngineCount)
        ReDim nSaveEngineBestScore(nOCREngineCount)

        Dim i, j As Short

        For j = 1 To nOCREngineCount
            nSaveEngineBestBright(j) = 0
            bSaveEngineBestDT(j) = 0
            bSaveEngineBestDespeckle(j) = 0
            nSaveEngineBestScore(j) = 0
        Next j

        tmrScanAgain.Enabled = False
        tmrScanAgain.Interval = 1000
        tmrSwitchEngine.Enabled = False
        tmrSwitchEngine.Interval = 1000
        nTimerPassNum = 0 'Initialize timer pass counter!

        gOptimizingScan = False
        nTestingEngineNum = 1
        OptDocTag = -1
        nScansRemaining = 0

        bBrightDone = False
        bDTDone = False
        bDespeckleDone = False
        bEngineDone = False

        'Save initial settings.
        nSaveBright = gBrightness
        bSaveDT = LoadBlockThreshold()
        bSaveDespeckle = gDespeckle
        nSaveEngine = gOCREngine
        ' The TWAIN UI stays off while the dialog is used; ScanOptimizationComplete,
        ' ScanOptimizationFailed and closing the form turn it back on.
        bRestoreTWAINUI = ScannerTWAINUIVisible()
        If bRestoreTWAINUI Then SetScannerTWAINUI(False, True)

        ' The caption on the engine box counts one engine fewer when the engine tried first is not
        ' available.
        i = nOCREngineCount
        If Not ExperVisionIsAvailable() Then i = i - 1
        chkEngine.Text = GetMsg(8141) & i & GetMsg(8132)
        SetStageInCaption()

        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::Form_Load()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Refuses to close while gOptimizingScan is True; on a close that goes ahead, a TWAIN UI that
    ''' was on at load is turned back on.
    ''' </summary>
    Private Sub frmScanOptimization_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        On Error GoTo ErrHandler

        If gOptimizingScan Then
            ' Assigning 1 to the Boolean makes it True.
            Cancel = 1
        End If

        If Not Cancel And bRestoreTWAINUI Then SetScannerTWAINUI(True, True)

        eventArgs.Cancel = Cancel
        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::Form_QueryUnload()")


        Resume Next
    End Sub


    ''' <summary>
    ''' Handles one finished scan: scores it, records the result for the active stage, sets the
    ''' scanner for the next scan and arms a timer, or ends the stage, the engine pass or the whole
    ''' run. Each exit after arming a timer waits for the next scan to call this again.
    ''' </summary>
    Sub ProcessScanOptimization()
        On Error GoTo ErrHandler

        ' Ends the run before the scan is counted or another timer is armed.
        If Document(OptDocTag).CurrentPage Is Nothing Then
            'The operator deleted the page before the scan was complete!!!
            ScanOptimizationFailed()
            Exit Sub
        End If

        Dim i As Short
        Dim sngStageMax As Single
        Dim nStageMaxAt As Short

        ' Decremented once per processed scan, so the caption counts down towards 0.
        nScansRemaining = nScansRemaining - 1

        ' Passes 1 to 4 score brightness at 20, 40, 60 and 80 percent, each pass recording the
        ' scan just taken and then setting the next brightness.
        If Not bBrightDone Then
            Select Case nStagePassNumber
                Case 1
                    nBrightStageScore(1) = CalculateConfidenceLevel()
                    nLastBright = 40
                    gBrightness = TranslateBrightness((nLastBright))
                    imgCapAct.Brightness = gBrightness
                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                Case 2
                    nBrightStageScore(2) = CalculateConfidenceLevel()
                    nLastBright = 60
                    gBrightness = TranslateBrightness((nLastBright))
                    imgCapAct.Brightness = gBrightness
                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                Case 3
                    nBrightStageScore(3) = CalculateConfidenceLevel()
                    nLastBright = 80
                    gBrightness = TranslateBrightness((nLastBright))
                    imgCapAct.Brightness = gBrightness
                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                ' The fourth score completes the coarse set; the best of the four picks a 20-point
                ' bracket for a fine search in 5-point steps.
                Case 4
                    nBrightStageScore(4) = CalculateConfidenceLevel()

                    'FIND THE HIGHEST SCORE.
                    sngStageMax = nBrightStageScore(1) : nStageMaxAt = 1
                    For i = 2 To 4
                        If nBrightStageScore(i) > sngStageMax Then
                            sngStageMax = nBrightStageScore(i) : nStageMaxAt = i
                        End If
                    Next i

                    'Now DECIDE WHERE TO GO FROM HERE USING THIS ALGORITHM:
                    '
                    'A.  IF THE MAXIMUM SCORE ENCOUNTERED WAS AT 20%, THEN
                    '    ASSUME THE CURVE IS ONLY GOING DOWN.
                    '
                    If nStageMaxAt = 1 Then
                        'Low = 20
                        'High = 40
                        'We have already computed 20% and 40%, so compute 25% and build a complete brightness test set.

                        nLowBright = 20
                        nHighBright = 40
                        nBrightStageScore(5) = nBrightStageScore(2)

                        nLastBright = 25
                        gBrightness = TranslateBrightness((nLastBright))
                        imgCapAct.Brightness = gBrightness

                        'B.  IF THE MAXIMUM SCORE ENCOUNTERED WAS AT 80%, THEN
                        '    ASSUME THE CURVE IS ONLY GOING UP.
                        '
                    ElseIf nStageMaxAt = 4 Then
                        'Low = 60
                        'High = 80
                        'We have already computed 60% and 80%, so compute 65% and build a complete brightness test set.

                        nLowBright = 60
                        nHighBright = 80
                        nBrightStageScore(1) = nBrightStageScore(3)
                        nBrightStageScore(5) = nBrightStageScore(4)

                        nLastBright = 65
                        gBrightness = TranslateBrightness((nLastBright))
                        imgCapAct.Brightness = gBrightness

                        'C.  OTHERWISE, THE HIGHEST SCORE FOUND INDICATES THAT
                        '    IT IS IN A RANGE IN BETWEEN THE EXTREMES.
                        '
                    Else
                        'Determine whether the dip of the saddle is between nStageMaxAt-1 and nStageMaxAt,
                        'or between nStageMaxAt and nStageMaxAt+1.
                        If nBrightStageScore(nStageMaxAt - 1) > nBrightStageScore(nStageMaxAt + 1) Then
                            nLowBright = (nStageMaxAt - 1) * 20
                            nHighBright = nLowBright + 20
                            nBrightStageScore(1) = nBrightStageScore(nStageMaxAt - 1)
                            nBrightStageScore(5) = sngStageMax

                            nLastBright = (nStageMaxAt - 1) * 20 + 5
                            gBrightness = TranslateBrightness((nLastBright))
                            imgCapAct.Brightness = gBrightness
                        Else
                            nLowBright = nStageMaxAt * 20
                            nHighBright = nLowBright + 20
                            nBrightStageScore(1) = sngStageMax
                            nBrightStageScore(5) = nBrightStageScore(nStageMaxAt + 1)

                            nLastBright = nStageMaxAt * 20 + 5
                            gBrightness = TranslateBrightness((nLastBright))
                            imgCapAct.Brightness = gBrightness
                        End If
                    End If

                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                ' Passes 5 to 7 store the fine scores in slots 2 to 4, stepping brightness up by 5
                ' each time.
                Case 5
                    nBrightStageScore(2) = CalculateConfidenceLevel()
                    nLastBright = nLastBright + 5
                    gBrightness = TranslateBrightness((nLastBright))
                    imgCapAct.Brightness = gBrightness
                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                Case 6
                    nBrightStageScore(3) = CalculateConfidenceLevel()
                    nLastBright = nLastBright + 5
                    gBrightness = TranslateBrightness((nLastBright))
                    imgCapAct.Brightness = gBrightness
                    nStagePassNumber = nStagePassNumber + 1
                    tmrScanAgain.Enabled = True
                    Exit Sub
                ' The seventh score completes slots 1 to 5; the best slot is turned back into a
                ' percentage.
                Case 7
                    nBrightStageScore(4) = CalculateConfidenceLevel()

                    'FIND THE HIGHEST SCORE.
                    sngStageMax = nBrightStageScore(1) : nStageMaxAt = 1
                    For i = 2 To 5
                        If nBrightStageScore(i) > sngStageMax Then
                            sngStageMax = nBrightStageScore(i) : nStageMaxAt = i
                        End If
                    Next i

                    ' For example, a bracket of 40 to 60 with the best at slot 3 gives 40 + 2 * 5
                    ' = 50 percent, which becomes 50 * 20 - 1000 = 0.
                    gBrightness = TranslateBrightness(nLowBright + (nStageMaxAt - 1) * 5)
                    imgCapAct.Brightness = gBrightness
                    If gSaveBrightness Then SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanBrightness", CStr(gBrightness))

                    ' Stores the translated value, not the percentage, so it can be written
                    ' straight to gBrightness when the best engine is applied.
                    nSaveEngineBestBright(nTestingEngineNum) = gBrightness

                    bBrightDone = True
                    nStagePassNumber = 1

                    ' With nothing left for any engine, the run is completed here and execution
                    ' falls through to the final block below.
                    If bDTDone And bDespeckleDone And bEngineDone Then
                        ScanOptimizationComplete()
                    Else
                        ' When only the engine stage remains, the next engine is started;
                        ' otherwise the next stage needs a fresh scan at the chosen brightness.
                        If bDTDone And bDespeckleDone Then
                            If Not bEngineDone Then
                                tmrSwitchEngine.Enabled = True
                                Exit Sub
                            End If
                            'No need to wait for scanner to go to home position!
                        End If
                        tmrScanAgain.Enabled = True
                        Exit Sub
                    End If
            End Select
        End If


        ' Threshold test: pass 1 scores the scan taken with the current setting, then flips it;
        ' pass 2 scores the flipped setting.
        If Not bDTDone Then
            If nStagePassNumber = 1 Then
                nLastStageScore = CalculateConfidenceLevel()
                SetBlockThreshold(Not bSaveDT)
                nStagePassNumber = nStagePassNumber + 1
                tmrScanAgain.Enabled = True
                Exit Sub
            Else
                nCurrentStageScore = CalculateConfidenceLevel()

                ' The flipped setting is kept only if it scored strictly higher; a tie goes back
                ' to the saved value.
                If Not nCurrentStageScore > nLastStageScore Then
                    SetBlockThreshold(bSaveDT)
                End If

                ' Reads back whichever setting was kept, so the stored best is what is actually in
                ' force.
                bSaveEngineBestDT(nTestingEngineNum) = LoadBlockThreshold()

                bDTDone = True
                nStagePassNumber = 1

                If bDespeckleDone And bEngineDone Then
                    ScanOptimizationComplete()
                Else
                    If bDespeckleDone Then
                        If Not bEngineDone Then
                            tmrSwitchEngine.Enabled = True
                            Exit Sub
                        End If
                        'No need to wait for scanner to go to home position!
                    End If
                    tmrScanAgain.Enabled = True
                    Exit Sub
                End If
            End If
        End If

        ' Despeckle test works the same way as the threshold test; a better flipped value is also
        ' saved to the preference file at once.
        If Not bDespeckleDone Then
            If nStagePassNumber = 1 Then
                nLastStageScore = CalculateConfidenceLevel()
                gDespeckle = Not bSaveDespeckle
                nStagePassNumber = nStagePassNumber + 1
                tmrScanAgain.Enabled = True
                Exit Sub
            Else
                nCurrentStageScore = CalculateConfidenceLevel()

                If nCurrentStageScore > nLastStageScore Then
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "Despeckle", CStr(gDespeckle))
                Else
                    gDespeckle = bSaveDespeckle
                End If

                bSaveEngineBestDespeckle(nTestingEngineNum) = gDespeckle

                bDespeckleDone = True
                nStagePassNumber = 1

                ' Despeckle is the last stage, so it either completes the run or starts the next
                ' engine.
                If bEngineDone Then
                    ScanOptimizationComplete()
                Else
                    tmrSwitchEngine.Enabled = True
                    Exit Sub
                    'No need to wait for scanner to go to home position!
                End If
            End If
        End If

        ' Reached when no stage was selected for work in this pass, or after a finished stage fell
        ' through; the next engine is started if any remain.
        If Not bEngineDone Then
            tmrSwitchEngine.Enabled = True
            Exit Sub
        End If


        ' Runs after the last engine pass. ScanOptimizationComplete has usually already run, so
        ' its guard makes the call at the end of this block return at once.
        If bEngineDone Then
            Dim nBestEngine As Short
            ' With engines compared, the engine with the highest single score wins; otherwise the
            ' only engine tested is kept.
            If chkEngine.CheckState = System.Windows.Forms.CheckState.Checked Then
                nBestEngine = FindBestEngine()
            Else
                nBestEngine = nTestingEngineNum
            End If

            ' Closes the scratch document only while its entry still exists.
            If Document(OptDocTag) Is Nothing = False Then
                Document(OptDocTag).Close()
            End If

            ' nBestEngine is one-based; SwitchOCREngine takes the zero-based index.
            SwitchOCREngine((nBestEngine - 1), True)

            ' Only the stages that were selected are applied, each from the best values recorded
            ' for the winning engine.
            If chkBright.CheckState = System.Windows.Forms.CheckState.Checked Then
                gBrightness = nSaveEngineBestBright(nBestEngine)
                imgCapAct.Brightness = gBrightness
                If gSaveBrightness Then SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanBrightness", CStr(gBrightness))
            End If

            If chkDT.CheckState = System.Windows.Forms.CheckState.Checked Then
                SetBlockThreshold((bSaveEngineBestDT(nBestEngine)))
            End If

            If chkDespeckle.CheckState = System.Windows.Forms.CheckState.Checked Then
                gDespeckle = CBool(bSaveEngineBestDespeckle(nBestEngine))
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "Despeckle", CStr(gDespeckle))
            End If

            nStagePassNumber = 1
            ScanOptimizationComplete()
        End If

        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::ProcessScanOptimization()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the one-based engine whose best single-scan score is highest, starting from the
    ''' engine active at form load so that a tie or all-zero scores keep that engine.
    ''' </summary>
    Private Function FindBestEngine() As Short

        On Error GoTo ErrHandler

        Dim i As Short


        FindBestEngine = nSaveEngine + 1 'Save engine may be different if FTR interrupted a scan optimization run.

        For i = 1 To nOCREngineCount
            If nSaveEngineBestScore(i) > nSaveEngineBestScore(FindBestEngine) Then _
            FindBestEngine = i
        Next i

        Exit Function

ErrHandler:
        Assert(False, "frmScanOptimization::FindBestEngine()")


        Resume Next
    End Function


    ''' <summary>
    ''' Ends a successful run: closes the scratch document, restores colour mode, the caption, the
    ''' controls, the TWAIN UI and the cursor, and reports completion.
    ''' </summary>
    Private Sub ScanOptimizationComplete()

        On Error GoTo ErrHandler

        ' A run can reach this twice, from a stage branch and from the final block in
        ' ProcessScanOptimization; only the first call acts.
        If bCompletedMessageShown Then Exit Sub  'Don't display the message again.  CHANGE THIS IF WE LATER DECIDE NOT TO CLOSE THE FORM!

        bCompletedMessageShown = True

        Document(OptDocTag).Close()

        bScanningColor = bSaveColor
        If (bScanningColor) Then
            SetColorScanning()
        Else
            SetBWScanning()
        End If

        gOptimizingScan = False

        nScansRemaining = 0
        SetStageInCaption()

        chkBright.Enabled = True
        chkDT.Enabled = True
        chkDespeckle.Enabled = True
        chkEngine.Enabled = True
        cmdGo.Enabled = True
        cmdExit.Enabled = True
        cmdHelp.Enabled = True

        If bRestoreTWAINUI Then SetScannerTWAINUI(True, True)

        Call ChangePointers(System.Windows.Forms.Cursors.Default)
        DALNELIOBox(GetMsg(8146), "", MB_OK, MB_ICONINFORMATION, 0, Me.Handle.ToInt32) '"Scan optimization is complete."

        Exit Sub
ErrHandler:
        Assert(False, "frmScanOptimization::ScanOptimizationComplete()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Abandons a run: undoes the run's changes to brightness, threshold, despeckle and engine
    ''' using the values saved at form load, and restores the form as ScanOptimizationComplete does.
    ''' </summary>
    Sub ScanOptimizationFailed()

        On Error GoTo ErrHandler

        'Return the scanner to its original settings.
        Document(OptDocTag).Close()

        bScanningColor = bSaveColor
        If (bScanningColor) Then
            SetColorScanning()
        Else
            SetBWScanning()
        End If

        gOptimizingScan = False

        nScansRemaining = 0
        SetStageInCaption()

        chkBright.Enabled = True
        chkDT.Enabled = True
        chkDespeckle.Enabled = True
        chkEngine.Enabled = True
        cmdGo.Enabled = True
        cmdExit.Enabled = True
        cmdHelp.Enabled = True

        ' Brightness is written back to the preference file only when brightness saving is on,
        ' matching how the run saves it.
        gBrightness = nSaveBright
        imgCapAct.Brightness = gBrightness
        If gSaveBrightness Then SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanBrightness", CStr(gBrightness))

        SetBlockThreshold((bSaveDT))
        gDespeckle = bSaveDespeckle
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "Despeckle", CStr(gDespeckle))
        Document(OptDocTag).Close()
        SwitchOCREngine((nSaveEngine), True)

        If bRestoreTWAINUI Then SetScannerTWAINUI(True, True)

        Call ChangePointers(System.Windows.Forms.Cursors.Default)
        DALNELIOBox(GetMsg(8129), "", MB_OK, MB_ICONINFORMATION, 0, Me.Handle.ToInt32) 'A problem prevented continuing the scan optimization.

        Exit Sub
ErrHandler:
        Assert(False, "frmScanOptimization::ScanOptimizationFailed()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Scores the OCR page of the scratch document from its word, certain and ambiguous character
    ''' counts.
    ''' </summary>
    Private Function CalculateConfidenceLevel() As Single

        On Error GoTo ErrHandler

        Dim nWordsInDoc As Integer, nCertainChars As Integer, nAmbiguousChars As Integer, nSuspectWords As Integer, nSuspectChars As Integer

        OcrPage(Document(OptDocTag).NumOcrPage).GetStatistics(nWordsInDoc, nCertainChars, nAmbiguousChars, nSuspectWords, nSuspectChars)

        CalculateConfidenceLevel = GetConfidenceLevel(nWordsInDoc, nCertainChars, nAmbiguousChars)

        ' Also raises the active engine's best score, so every scan of an engine pass, in any
        ' stage, counts towards that engine's ranking.
        If CalculateConfidenceLevel > nSaveEngineBestScore(nTestingEngineNum) Then
            nSaveEngineBestScore(nTestingEngineNum) = CalculateConfidenceLevel
        End If

        Exit Function
ErrHandler:

        Assert(False, "frmScanOptimization::CalculateConfidenceLevel()")
        Resume Next
    End Function

    ''' <summary>
    ''' Waits before rescanning: with a 1000 ms interval the scan starts on the
    ''' gBatchModeInterval-th tick, so an interval of 3 waits about 3 seconds.
    ''' </summary>
    Private Sub tmrScanAgain_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrScanAgain.Tick

        On Error GoTo ErrHandler

        nTimerPassNum = nTimerPassNum + 1
        If nTimerPassNum < gBatchModeInterval Then Exit Sub
        nTimerPassNum = 0

        tmrScanAgain.Enabled = False
        SetStageInCaption()
        ' The timer is stopped before the scan starts so it cannot fire again during the scan.
        NewScanCommand((-1), Document(OptDocTag).CurrentPage.PageNumber)

        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::tmrScanAgain_Timer()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Maps a percentage to the scanner's brightness value: 0 gives -1000, 50 gives 0 and 80 gives
    ''' 600.
    ''' </summary>
    Private Function TranslateBrightness(ByVal nInput As Short) As Short

        On Error GoTo ErrHandler


        TranslateBrightness = (nInput * 20) - 1000


        Exit Function

ErrHandler:
        Assert(False, "frmScanOptimization::TranslateBrightness()")


        Resume Next
    End Function

    ''' <summary>
    ''' After the same delay as tmrScanAgain, moves to the next engine with a fresh scratch document
    ''' and restarts every selected stage from its starting value.
    ''' </summary>
    Private Sub tmrSwitchEngine_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSwitchEngine.Tick
        On Error GoTo ErrHandler

        nTimerPassNum = nTimerPassNum + 1
        If nTimerPassNum < gBatchModeInterval Then Exit Sub
        nTimerPassNum = 0

        tmrSwitchEngine.Enabled = False
        nTestingEngineNum = nTestingEngineNum + 1

        ' With three engines, moving to engine 3 sets bEngineDone, so the pass now starting is the
        ' last.
        If Not nTestingEngineNum < nOCREngineCount Then
            bEngineDone = True
        End If

        Document(OptDocTag).Close()
        ' The new one-based number is converted to the zero-based index SwitchOCREngine takes.
        SwitchOCREngine((nTestingEngineNum - 1), True)

        OptDocTag = NewImageFile(True)

        If OptDocTag < 1 Then
            DALNELIOBox(GetMsg(8143), "", MB_OK, MB_ICONINFORMATION, 0, Me.Handle.ToInt32) 'Can't open the file to store scan data.
            ScanOptimizationFailed()
            Exit Sub
        End If

        ' Stage flags are reset from the check boxes for the new engine; bEngineDone is left as
        ' set above.
        bBrightDone = chkBright.CheckState <> System.Windows.Forms.CheckState.Checked
        bDTDone = chkDT.CheckState <> System.Windows.Forms.CheckState.Checked
        bDespeckleDone = chkDespeckle.CheckState <> System.Windows.Forms.CheckState.Checked
        ' Threshold and despeckle tests for each engine start from the values saved at form load,
        ' not from the previous engine's results.
        If Not bDTDone Then SetBlockThreshold(bSaveDT)
        If Not bDespeckleDone Then gDespeckle = bSaveDespeckle

        nStagePassNumber = 1
        If Not bBrightDone Then
            nLowBright = 20
            nHighBright = 80
            nLastBright = 20
            gBrightness = TranslateBrightness((nLastBright))
            imgCapAct.Brightness = gBrightness
        End If

        SetStageInCaption()

        NewScanCommand(-1, -1)

        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::tmrSwitchEngine_Timer()")


        Resume Next
    End Sub

    ''' <summary>
    ''' Shows the plain title when idle; during a run adds the remaining scan count, with a singular
    ''' or plural suffix depending on the count.
    ''' </summary>
    Private Sub SetStageInCaption()

        On Error GoTo ErrHandler

        If Not gOptimizingScan Then
            Me.Text = GetMsg(8142)
        Else
            If nScansRemaining = 1 Then
                Me.Text = GetMsg(8142) & " - " & nScansRemaining & GetMsg(8130)
            Else
                Me.Text = GetMsg(8142) & " - " & nScansRemaining & GetMsg(8131)
            End If
        End If


        Exit Sub

ErrHandler:
        Assert(False, "frmScanOptimization::SetStageInCaption()")


        Resume Next

    End Sub

    ''' <summary>
    ''' Sets the cursor on the form and its direct child controls; errors are ignored so a control
    ''' that cannot take the cursor does not stop the loop.
    ''' </summary>
    Private Sub ChangePointers(ByVal PointerStyle As System.Windows.Forms.Cursor)
        On Error Resume Next
        Me.Cursor = PointerStyle
        Dim i As Short

        For i = 0 To Me.Controls.Count - 1
            Me.Controls.Item(i).Cursor = PointerStyle
        Next i
    End Sub

    Private Function AnyImageDocsOpen() As Boolean

        'Response:     Determines if any image documents are open (i.e. are any pages
        '              from an image document actually displayed)?

        On Error GoTo ErrHandler

        Dim i As Short
        Dim nMaxDocTag As Short

        AnyImageDocsOpen = (0) 'Initialize.

        On Error Resume Next 'In case the array has not yet been dimensioned.
        ' UBound fails when the document array has not been dimensioned, and the count is then
        ' treated as 0 so the loop does nothing.
        nMaxDocTag = UBound(Document)
        If Err.Number <> 0 Then
            nMaxDocTag = 0
        End If
        On Error GoTo ErrHandler 'Restore error trapping.


        ' Document tags start at 1; deleted documents are skipped and the first visible image
        ' control ends the search with True.
        For i = 1 To nMaxDocTag
            If Not DocState(i).Deleted Then
                If Document(i).ImageControl.Visible Then
                    AnyImageDocsOpen = True
                    Exit Function 'Done if any open
                End If
            End If
        Next i


        Exit Function

ErrHandler:
        Assert(False, "frmScanOptimization::AnyImageDocsOpen()")


        Resume Next
    End Function

End Class
