' Handles scanner and camera capture events, raised either by the scnTWAIN control or through the
' IConsumeImgCapture interface, and sends each event to one shared Process routine so both sources
' behave the same way. A scan runs from transfer-ready, through progress updates, to done, failed
' or cancelled. These routines share module-level flags (boolScanCancelled, bADFUsed,
' bDuplexSupported and the two-page flag) and ScanDocumentTag, which names the target document.
' nScanInsertPage and nScanReplacePage say where queued pages go and are set back to -1 after each
' use. Text comparison also makes the Like test on file extensions case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Friend Class frmTWAIN
	Inherits System.Windows.Forms.Form
	Implements IConsumeImgCapture

    Private Sub scnTWAIN_ScannerButtonPressed(ByVal eventSender As System.Object, ByVal eventArgs As AxTWAININTERFACELib._DTWAINInterfaceEvents_ScannerButtonPressedEvent) Handles scnTWAIN.ScannerButtonPressed
        NewScanCommand(-1, -1)
    End Sub

    Private Sub IConsumeImgCapture_ScannerButtonPressed() Implements IConsumeImgCapture.ScannerButtonPressed
        NewScanCommand(-1, -1)
    End Sub

    Private Sub scnTWAIN_ScanStarted(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scnTWAIN.ScanStarted
        ' Only two-page mode raises the in-progress flag; the failed and cancelled paths clear it.
        If GetTwoPageMode() Then
            OCR.bTwoPageScanInProgress = True
        End If
    End Sub

    Private Sub scnTWAIN_TransferReady(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scnTWAIN.TransferReady
        ProcessTransferReady()
    End Sub

    Private Sub IConsumeImgCapture_TransferReady() Implements IConsumeImgCapture.TransferReady
        ProcessTransferReady()
    End Sub

    Private Sub ProcessTransferReady()
        On Error GoTo ErrorHandler

        With imgCapAct
            ' With a cancelled scan nothing is acquired; only the ADF flag is reset.
            If Not boolScanCancelled Then
                ' Without duplex support the routine returns before naming a file or calling
                ' Acquire.
                If bDuplexSupported Then
                    bADFUsed = False
                    ChangeGUIScanning(True)
                Else
                    Exit Sub
                End If

                ' A fresh temporary TIFF name is set before Acquire, so each transfer writes its
                ' own file for ProcessScanDone to queue.
                .FileName = GetUniqueTempFileName("KESNewScanB", "tif")
                .Acquire()
                NumPagesScanned = NumPagesScanned + 1
            Else
                bADFUsed = False
            End If
        End With

        Exit Sub
ErrorHandler:
        Assert(False, "ProcessTransferReady")
        ' Resume Next continues after the failing statement, so a failed Acquire still adds one to
        ' NumPagesScanned.
        Resume Next
    End Sub

    Private Sub scnTWAIN_InitializationDone(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scnTWAIN.InitializationDone
        On Error Resume Next
        SetScannerTWAINUI(ScannerTWAINUIVisible, False)
        gMDIParent.Activate()
    End Sub

    Private Sub scnTWAIN_ScanCanceled(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scnTWAIN.ScanCanceled
        ProcessScanCanceled()
    End Sub

    Private Sub IConsumeImgCapture_ScanCanceled() Implements IConsumeImgCapture.ScanCanceled
        ProcessScanCanceled()
    End Sub

    Private Sub ProcessScanCanceled()
        On Error GoTo ErrorHandler
        ClearStatusDisplay()
        OCR.bTwoPageScanInProgress = False
        ChangeGUIScanning(False)
        ' Document cleanup runs only when a target document was set; the tag is then zeroed so a
        ' later cancel does not repeat it.
        If ScanDocumentTag > 0 Then
            DisplayEmptyImage(True, ScanDocumentTag)
            ReadingSetup()
            Document(ScanDocumentTag).SizeDocControls()
            ChangeGUIEditing(ScanDocumentTag)
            ScanDocumentTag = 0
        End If
        nScanInsertPage = -1
        nScanReplacePage = -1
        Exit Sub
ErrorHandler:
        ' Error 53 is the expected error here; any other number trips the assertion, and the
        ' routine carries on in both cases.
        Assert(Err.Number = 53, "scnTWAIN_ScanCanceled")
        Resume Next
    End Sub

    Private Sub scnTWAIN_ScanFailed(ByVal eventSender As System.Object, _
                                    ByVal eventArgs As System.EventArgs) Handles scnTWAIN.ScanFailed
        ProcessScanFailed()
    End Sub

    Private Sub IConsumeImgCapture_ScanFailed() Implements IConsumeImgCapture.ScanFailed
        ProcessScanFailed()
    End Sub

    Private Sub ProcessScanFailed()
        OCR.bTwoPageScanInProgress = False
        ClearStatusDisplay()
        ScanError("ScanFailed")
        bADFUsed = False
        ChangeGUIScanning(False)
        ' A failure during scan optimization is also passed to the optimization form.
        If gOptimizingScan Then
            frmScanOptimization.ScanOptimizationFailed()
        End If
    End Sub

    Private Sub scnTWAIN_ScanDone(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles scnTWAIN.ScanDone
        ProcessScanDone()
    End Sub

    Private Sub IConsumeImgCapture_ScanDone() Implements IConsumeImgCapture.ScanDone
        ProcessScanDone()
    End Sub

    Private Sub ProcessScanDone()
        Dim sFileName As String
        Dim nDocTag As Short
        ' The cancel check comes before the error handler is set, so a cancelled scan goes
        ' straight to the cancel cleanup.
        If boolScanCancelled Then
            ProcessScanCanceled()
            Exit Sub
        End If
        On Error GoTo ErrorHandler

        Logtime(System.Reflection.MethodInfo.GetCurrentMethod.Name)

        If imgCapAct.Camera Then
            PlayWaveFile(GetAllUserAppDataK3000() & "\camera.wav")
        End If


        StartTimelock()

        ' The target is ScanDocumentTag if it is valid, otherwise the active document. Either one
        ' is dropped if it is not a FormFileIsDALNELIOFile document, and then a new image file is
        ' made. If that also returns zero or less, the scanned file is not queued.
        If DocumentTagIsValid(ScanDocumentTag) Then
            nDocTag = ScanDocumentTag
            If nDocTag <> ActiveDocumentTag() Then _
                Document(nDocTag).Activate()
        Else
            nDocTag = ActiveDocumentTag()
        End If
        If nDocTag > 0 Then
            If Not Document(nDocTag).FormFileIsDALNELIOFile Then nDocTag = 0
        End If
        If nDocTag <= 0 Then nDocTag = NewImageFile(False)
        If nDocTag <= 0 Then Exit Sub

        With Document(nDocTag)
            ' The thumbnail view is turned off so the new page shows in the normal document view.
            If .bThumbView Then
                StopReadingCommand()
                .bThumbView = False
                CheckFeature(ButtonFeature.ThumbnailView, False)
                .SizeDocControls()
            End If
        End With

        If bScanningBatchMode Then
            frmInvisibleControls.tmrBatchMode.Enabled = True
        End If

        sFileName = imgCapAct.FileName
        ' Non-TIFF captures are converted first. For example, "page.jpg" is loaded into the print
        ' image control, saved as a new temporary TIFF, and then the original is deleted.
        ' "page.TIF" passes the test unchanged because comparison is case-insensitive.
        If Not (sFileName Like "*.tif") Then
            With Document(nDocTag)
                .ImageControlPrint.Clear()
                Imaging.PrintImgControlOpenFileCommand(nDocTag, sFileName)
                Dim sTempFile As String = _
                    GetUniqueTempFileName("KEStemp", "tif")
                .ImageControlPrint.SaveToTIFF(sTempFile)
                SafeKill(sFileName)
                sFileName = sTempFile
            End With
        End If

        ' The insert and replace positions are used for this one file and then reset to -1 below.
        QueueTIFFFile(nDocTag, sFileName, True, nScanInsertPage, nScanReplacePage, 1, 1)
        imgCapAct.FileName = ""
        nScanInsertPage = -1
        nScanReplacePage = -1
        With frmInvisibleControls
            ' A non-duplex scanner in duplex or ADF mode starts the next sheet with a 100 ms
            ' timer, and marathon mode waits 2000 ms. With duplex support the scanning GUI stays
            ' on. In two-page mode it also stays on, waiting for the second page.
            If (Not bDuplexSupported) And _
                                (bDuplexMode Or bADFUsed) And Not gOptimizingScan Then
                If bScanningColor Then
                    .tmrADF.Interval = 100
                Else
                    .tmrADF.Interval = 100
                End If
                .tmrADF.Enabled = True
            ElseIf bMarathonMode Then
                .tmrMarathonMode.Interval = 2000
                .tmrMarathonMode.Enabled = True
            ElseIf bDuplexSupported Then
            ElseIf Not GetTwoPageMode() Then
                bADFUsed = False
                ChangeGUIScanning(False)
            End If
        End With
        Exit Sub
ErrorHandler:
        Assert(False, "ProcessScanDone")
        Resume Next
    End Sub

    Private Sub scnTWAIN_ScanPercentDone(ByVal eventSender As System.Object, ByVal eventArgs As AxTWAININTERFACELib._DTWAINInterfaceEvents_ScanPercentDoneEvent) Handles scnTWAIN.ScanPercentDone
        ProcessScanPercentDone(eventArgs.percentDone)
    End Sub

    Private Sub IConsumeImgCapture_ScanPercentDone(ByVal pctDone As Integer) Implements IConsumeImgCapture.ScanPercentDone
        ProcessScanPercentDone(pctDone)
    End Sub

    Private Sub ProcessScanPercentDone(ByVal pctDone As Integer)
        Dim sMsg As String
        ' The scanning GUI is turned back on if the cancel button is not enabled while progress is
        ' still being reported.
        If Not IsFeatureEnabled(ButtonFeature.CancelScan) Then _
            ChangeGUIScanning(True)
        If boolScanCancelled Then
        ElseIf pctDone >= 100 Then
            sMsg = GetMsg(8480)
            Call UpdateStatusDisplay(sMsg)
        Else
            Call UpdateScanProgressDisplay(pctDone)
        End If
    End Sub

    Private Sub frmTWAIN_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' The scan is dropped on the control when the form closes.
        scnTWAIN.DropScan()

    End Sub
End Class
