' Runs background OCR of document pages through a queue of OCRQueueItem records and a pool of
' engine page objects, and also provides assertion and timing-log helpers. ReadPage either reloads
' a page's stored OCR results for display or builds a queue entry with per-task flags, and it
' starts processing when the engine is idle. When a recognition finishes, OCRTimerDone and
' ReadingPageDone advance or abandon the queue head and begin the next queued page. Shared module
' state ties these together: bDoingOCR, BkgdNumOcrPage, ocrQueue and OcrPage. Assert blocks
' re-entry into itself and reports through ForceLogtime, which appends each message to a log file
' with the milliseconds elapsed since the previous write.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Module OCR
	Private objVirLastCloseWord As OCRINTERFACELib.word
	Private bLastNoteEmpty As Boolean

	''' <summary>
	''' Engine page objects, indexed by the slot numbers held in Document(...).NumOcrPage and
	''' BkgdNumOcrPage; GetOCRPageIndex and GetOCRPageNum translate between a slot and its position
	''' in the engine's Pages collection.
	''' </summary>
	Public OcrPage() As Object 'REF OCRINTERFACELib.page
	
	'Page number where the OCR is being done
	Dim BkgdNumOcrPage As Short
	
	'Set when a page is recognized this is the page that was just recognized
	Public OcrDonePageNumber As Short
	
	'Same as above, but its the autorotate angle
	Public OcrDoneAutoRotateAngle As Integer
	
	'OCR Progress Control Constants
	Public Const OCR_ENGINE_NONE As Short = -1
	Public Const OCR_ENGINE_EXPERVISION As Short = 0
	Public Const OCR_ENGINE_FINEREADER As Short = 1
    Public Const OCR_ENGINE_SCANSOFT As Short = 2
	
	Public Const OCR_SPEED_ACCURATE As Short = 0
	Public Const OCR_SPEED_FAST As Short = 1

    'page being OCRed
	Public OCRDocumentTag As Short
	''' <summary>
	''' Task numbers index both the local Wants array in ReadPage and each queue item's TaskEnables,
	''' from 1 to nTasks; index 0 is left unused.
	''' </summary>
	Private Const nTasks As Short = 4
	Private Const DeskewTask As Short = 1
	Private Const ColorRotateTask As Short = 2
	Private Const RecognizeTask As Short = 3
	Private Const ColorCompTask As Short = 4
	
	
	''' <summary>
	''' Queue of pages waiting for OCR, 1-based with slot 0 unused; item 1 is the head, and
	''' ReadingPageDone deletes it when a page is abandoned.
	''' </summary>
	Private ocrQueue() As OCRQueueItem
	
	Private CurrentTask As Short 'Section of OCR currently being done
	Private DeskewAngle As Double 'This is the angle that the OCR Text is skewed at
	
	'bkgd black and white format
	Private BWFileName As String
	
	Private tasksRequested As Short
	'we are busy doing OCR work
	Public bDoingOCR As Boolean
	' The client wants us to stop doing recognition as soon as convenient
	Public bSuspendRecognition As Boolean
	
	Public PQStep As Short 'Relative progress through quick rec
	Private intPageDivide As Short '1/2 width width twicewidth
	
	'single page/two page mode
	Public bTwoPageMode As Boolean
	'duplex mode
	Public bDuplexMode As Boolean
	Public bDuplexSupported As Boolean
	Public b8250Scanner As Boolean
    ''' <summary>
    ''' Win32 call that fills a MEMORYSTATUS structure with the current memory figures.
    ''' </summary>
    Public Declare Sub GlobalMemoryStatus Lib "kernel32" (ByRef lpBuffer As MEMORYSTATUS)
    'scanning more than one page per image
    Private SplitPageTag As Short
    'did we already have a split after 2nd pass OCR?
    Private bTwoPageSplitDone As Boolean
    'scan in progress ?
    Public bTwoPageScanInProgress As Boolean
	
	Private boolSrCorrectOpen As Boolean
	Private strCorrectLang As String
	''' <summary>
	''' The option values occupy separate bits: 255 fills the low eight bits and the other four are
	''' single bits just above them, so they can be combined without overlapping.
	''' </summary>
	Public Const OPTION_QUALITY As Short = 255
	
	Private Const OPTION_HALFSIZEJPEG As Short = 256
	Private Const OPTION_CREASE_REMOVAL As Short = 512
	Private Const OPTION_SOLID_BACKGROUND As Short = 1024
	Private Const OPTION_DEBUG As Short = 2048
    Private LastUsage As Integer

	'page availability flags, for accessibility
	Public gVirValid As Boolean
	Public gVirPage As Object
	
	Public nVWords As Integer
	Public nVLines As Integer
	Public nFirstSecondaryNote As Integer
	Public vLines() As VLine
	Public vWords() As VWord
    Private AsyncTIFFFileQueue() As ocrPageQueue
    Private AsyncTIFFFileQueueLocked As Boolean
    ''' <summary>
    ''' Stays False until the async TIFF queue has been filled, so FileIsQueuedForOcrProcessing
    ''' never calls Any on an array that was never allocated.
    ''' </summary>
    Private AsyncTIFFFileQueueUsed As Boolean

    Public ReadOnly UnsupportedScanLanguages As String() = New String() {"Arabic", "Chinese", "Japanese", "Korean", "FineReader XIX", "Thai", "Vietnamese", "Hebrew", "Yiddish"}
    Public ForceTempSettingHackForExtractionProcess As Boolean = False

    ''' <summary>
    ''' Returns False while the queue is unused. Because of Option Compare Text, the file-name match
    ''' inside the lambda ignores case.
    ''' </summary>
    Friend Function FileIsQueuedForOcrProcessing(ByVal fileName As String) As Boolean
        If AsyncTIFFFileQueueUsed Then
            FileIsQueuedForOcrProcessing = AsyncTIFFFileQueue.Any(Function(el) el.strFileName = fileName)
        End If
    End Function

    ''' <summary>
    ''' Time of the previous ForceLogtime write; each log line measures its gap from this value.
    ''' </summary>
    Private tLastTime As SYSTEMTIME
	
	Public Sub AssertVBLM(ByRef msg As String)
	End Sub

    Private DontAllowAssertToRecurse As Boolean
	
	''' <summary>
	''' Returns at once when the predicate holds or when an Assert call is already running. The
	''' error text is captured first, because the On Error statement that follows clears Err.
	''' </summary>
	Public Sub Assert(ByRef Predicate As Boolean, ByRef msg As String)
		Dim strError As String
		Dim strRTW As String
		If Predicate Or DontAllowAssertToRecurse Then Exit Sub
        ' Set while the assertion is being reported, so a failure inside the logging or message
        ' box cannot re-enter Assert; it is cleared again at the end.
        DontAllowAssertToRecurse = True
		If Err.Number = 0 Then
			strError = ""
        Else
            strError = " Error: " & Err.Number & " (" & Hex(Err.Number) & ") " & Err.Description
            ' Only in debug mode does the message also carry the exception's source and stack
            ' trace.
            If bCPDebug Then
                Dim eX As Exception = Err.GetException
                strError &= vbCrLf & "Source: " & Err.Source
                strError &= vbCrLf & "Stacktrace: " & vbCrLf & eX.StackTrace
            End If
        End If
		On Error Resume Next
		strRTW = String.Empty
		If gLocalReadTheWeb Then
            strRTW = " -RTW-"
        End If
        strError = "Assertion failed: " & msg & strError & strRTW
        KWSLogDataPoint(Datapoints.ActionIndex.ASSERTION, strError)
        ForceLogtime(strError)
        ' By this point Err.Number reflects errors raised since On Error Resume Next, that is, by
        ' the logging calls, not the error that was captured above.
        If bCPDebug Or Err.Number = 339 Then
            bMarathonMode = False
            Call DALNELIOBox(strError, "", MB_OK, -1, False, 0)
        End If
        DontAllowAssertToRecurse = False
	End Sub
	Public Function GetLogFile() As String
		On Error Resume Next
		' The path is built on first use and cached in gLogFileName for every later call.
		If gLogFileName = "" Then
			gLogFileName = GetAllUserAppDataK3000 & "\K3000.log"
		End If
		GetLogFile = gLogFileName
	End Function
	
	''' <summary>
	''' Writes only in debug mode; ForceLogtime writes in every mode.
	''' </summary>
	Public Sub Logtime(ByRef Message As String)
		If Not bCPDebug Then Exit Sub
        ForceLogtime(Message)
    End Sub

    ''' <summary>
    ''' The gap uses only the seconds and milliseconds fields. Example: last write at 58.900 s and
    ''' now at 01.100 s gives -57+60=3, then 3*1000+100-900=2200 ms, so any gap of a minute or more
    ''' loses its whole minutes.
    ''' </summary>
    Public Sub ForceLogtime(ByRef Message As String)
        Dim tNow As SYSTEMTIME
		Dim TimeDiff As Integer
		Dim logfile As Short
		On Error GoTo L0
        GetSystemTime(tNow)
        TimeDiff = tNow.wSecond - tLastTime.wSecond
		If TimeDiff < 0 Then
            TimeDiff = TimeDiff + 60
        End If
        TimeDiff = TimeDiff * 1000 + tNow.wMilliseconds - tLastTime.wMilliseconds
		logfile = FreeFile
        FileOpen(logfile, GetLogFile, OpenMode.Append)
        WriteLine(logfile, Today, Microsoft.VisualBasic.TimeOfDay, TimeDiff, Message)
' Errors jump here as well, so the file handle is always closed and tLastTime always advances.
L0: 
        On Error Resume Next
        FileClose(logfile)
        tLastTime = tNow
    End Sub
	
	''' <summary>
	''' True when TextDim is within about 10% of twice BackDim. Example: BackDim 500 gives a target
	''' of 1000, so TextDim must lie between about 909.1 and 1100.
	''' </summary>
	Private Function PrettyClose(ByRef TextDim As Integer, ByRef BackDim As Integer) As Boolean
		PrettyClose = (TextDim < (BackDim * 2.0) * 1.1) And (BackDim * 2.0 < TextDim * 1.1)
	End Function
	
	''' <summary>
	''' Caps the text image at twice the back image's size, and trims the back image to half the
	''' original text size, rounded. Example: text 1000x1401 and back 520x701 gives text unchanged
	''' and back (1001)/2 and (1402)/2, which is 500x701 after the Short conversion rounds 500.5 to
	''' even.
	''' </summary>
	Private Sub PrettyCloseCoerceEm(ByRef TextImageControl As ACCESSIBLEIMAGELib.AccessibleImageCtrl, ByRef BackImageControl As ACCESSIBLEIMAGELib.AccessibleImageCtrl)
		Dim sngTextImageWidth As Short
		Dim sngTextImageHeight As Short
		Dim sngBackImageWidth As Short
		Dim sngBackImageHeight As Short
		On Error GoTo L0
		Assert((PrettyClose(ImageWidth(TextImageControl), ImageWidth(BackImageControl)) And PrettyClose(ImageHeight(TextImageControl), ImageHeight(BackImageControl))), "PrettyCloseCoerceEm")
		sngTextImageWidth = ImageWidth(TextImageControl)
		If sngTextImageWidth > (ImageWidth(BackImageControl) * 2) Then
            sngTextImageWidth = ImageWidth(BackImageControl) * 2
        End If
        sngTextImageHeight = ImageHeight(TextImageControl)
		If sngTextImageHeight > (ImageHeight(BackImageControl) * 2) Then
            sngTextImageHeight = ImageHeight(BackImageControl) * 2
        End If
        sngBackImageWidth = (ImageWidth(TextImageControl) + 1) / 2
		sngBackImageHeight = (ImageHeight(TextImageControl) + 1) / 2
        ' Trimming happens only when a computed size differs from the current one.
        If sngTextImageWidth <> ImageWidth(TextImageControl) Or sngTextImageHeight <> ImageHeight(TextImageControl) Then
            ImgControlTrimImage(TextImageControl, 0, 0, sngTextImageWidth, sngTextImageHeight)
        End If
        If sngBackImageWidth <> ImageWidth(BackImageControl) Or sngBackImageHeight <> ImageHeight(BackImageControl) Then
            ImgControlTrimImage(BackImageControl, 0, 0, sngBackImageWidth, sngBackImageHeight)
        End If
        Exit Sub
L0: 
        Assert(False, "PrettyCloseCoerceEm")
        Resume Next
    End Sub

    ''' <summary>
    ''' Displays the page with the caller's fit choice, reusing stored OCR results when present;
    ''' nClockwiseDegrees is a literal 0 here, so nothing is handed back.
    ''' </summary>
    Public Function ReadPageForDisplay(ByVal Index As Short, ByRef ReadingPage As Object, ByVal DefaultFit As Boolean, ByVal strColorFile As String) As Boolean
        Return ReadPage(Index, ReadingPage, True, False, DefaultFit, 0, False, strColorFile)
    End Function

    ''' <summary>
    ''' Reads a page that is not on screen, with no forced re-OCR, default fit or zone recognition.
    ''' </summary>
    Public Function ReadPageForAddPage(ByVal Index As Short, ByRef ReadingPage As Object, ByVal strColorFile As String) As Boolean
        Return ReadPage(Index, ReadingPage, False, False, 0, 0, False, strColorFile)
    End Function
	
	''' <summary>
	''' Forces re-OCR of the displayed page, so nClockwiseDegrees keeps the caller's value instead
	''' of being replaced by nRotationAmount.
	''' </summary>
	Public Sub ReadPageForRotate(ByVal Index As Short, ByRef ReadingPage As Object, ByRef nClockwiseDegrees As Integer, ByVal strColorFile As String)
		Dim rc As Boolean
		rc = ReadPage(Index, ReadingPage, True, True, True, nClockwiseDegrees, False, strColorFile)
	End Sub
	
	''' <summary>
	''' Forces re-OCR with zone recognition, which sets NoLocate and suppresses color reloading.
	''' </summary>
	Public Sub ReadPageForZoneEditor(ByVal Index As Short, ByRef ReadingPage As Object)
		Dim rc As Boolean
		rc = ReadPage(Index, ReadingPage, True, True, True, 0, True, "")
	End Sub
	
	
	''' <summary>
	''' Forces re-OCR of the displayed page without default fit.
	''' </summary>
	Public Sub ReadPageForReRecognize(ByVal Index As Short, ByRef ReadingPage As Object)
		On Error GoTo L0
		Dim rc As Boolean
		rc = ReadPage(Index, ReadingPage, True, True, False, 0, False, "")
		Exit Sub
L0: 
        Assert(False, "OCR::ReadPageForReRecognize()")
        Resume Next
    End Sub

    ''' <summary>
    ''' A page that already has OCR results and is not being redone is only reloaded from those
    ''' results and then returns True; otherwise task flags are built, a queue entry is added unless
    ''' the page is already queued, and processing is started if the engine is idle. Returns False
    ''' on expiry or any error.
    ''' </summary>
    Private Function ReadPage(ByVal Index As Short, ByRef ReadingPage As Object, ByVal IsBeingDisplayed As Boolean, ByVal RedoOCR As Boolean, ByVal DefaultFit As Boolean, ByRef nClockwiseDegrees As Integer, ByVal ZoneRec As Boolean, ByVal strColorFile As String) As Boolean

        Dim bWantColor As Boolean
        Dim bAllowRotate As Boolean
        On Error GoTo L2
        If ProductExpired Then
            ReadPage = False
            Logtime("ReadPage exiting, trial period expired")
            Exit Function
        End If

        ' Recorded before any work is done, because OCRTimerDone later uses it to find the
        ' document whose page just finished.
        OCRDocumentTag = Index

        Logtime("ReadPage " & CStr(Index))
        If Index = ActiveDocumentTag2() Then
            With Document(Index)
                If .CurrentPage IsNot Nothing Then
                    If Not .CurrentPage.ContainsOCRInfo Then
                        ChangeGUIOCRInProgress()
                    End If
                End If
            End With
        End If


        ' StaticIsBeingDisplayed treats a Nothing page as displayed, so both checks expect
        ' IsBeingDisplayed to be True when ReadingPage is Nothing.
        Assert(IsBeingDisplayed = (Document(Index).CurrentPage Is ReadingPage), "ReadPage 1")
        Assert(IsBeingDisplayed = StaticIsBeingDisplayed(ReadingPage), "ReadPage 2")

        ' Auto-rotation is allowed only on a first recognition of a real page while the rotate
        ' option is on.
        bAllowRotate = Not RedoOCR And bRotatePage And ReadingPage IsNot Nothing

        ' The document's current engine page is released before a reload of that same page, so a
        ' pending OCR result cannot be applied to it afterwards.
        If Document(Index).CurrentPage Is ReadingPage And Document(Index).NumOcrPage <> 0 Then
            Logtime("ReadPage calling ReleaseOCRPage")
            'Kiss any pending OCR goodbye
            ReleaseOCRPage(Index)
        End If

        If ReadingPage IsNot Nothing And Not RedoOCR Then
            If ReadingPage.ContainsOCRInfo Then
                If IsBeingDisplayed Then
                    gMDIParent.Cursor = Cursors.WaitCursor

                    'Not all OCR pages have a color/grayscale image.
                    'Don't expect part 2 of the OCR page until the color/grayscale image is maybe
                    'decompressed or a timeout happens.  Don't get stuck in a loop waiting for the
                    'image that won't show up.
                    If PageContainsColorInfo(ReadingPage) And Not bLoadColorAsBlackAndWhite Then
                        ' For color pages with second-part results, part 2 is loaded first so the
                        ' color picture is decoded against that engine page; the page is then
                        ' released and the ordinary results are loaded in its place.
                        If ReadingPage.ContainsOCRInfo2 Then
                            LoadDocumentOCRPage2(Index, ReadingPage)
                        Else
                            LoadDocumentOCRPage(Index, ReadingPage)
                        End If
                        ImgControlLoadCompressedColorPicture(Index, ReadingPage, OcrPage(Document(Index).NumOcrPage), DefaultFit)
                        If ReadingPage.ContainsOCRInfo2 Then
                            ReleaseOCRPage(Index)
                            LoadDocumentOCRPage(Index, ReadingPage)
                        End If
                    Else
                        LoadDocumentOCRPage(Index, ReadingPage)
                    End If

                End If

                gMDIParent.Cursor = Cursors.Default
                ReadPage = True
                Exit Function
            End If
        End If

        If IsBeingDisplayed Then
            Call DoDefaultFit(gDefaultFit, False, Index)
        End If


        bWantColor = False
        ' An explicit color file always asks for color; otherwise color is wanted only for a color
        ' page that needs recognition, is not being loaded as black and white, and is not a zone
        ' recognition.
        If strColorFile <> "" Then
            bWantColor = True
            Assert(ReadingPage IsNot Nothing, "ReadPage 6")
        Else
            'if the reading page contains past ocr information
            If ReadingPage IsNot Nothing Then
                'if no ocr results exist for this page yet or we are forced to reocr
                'and color is not reloading then:
                If PageContainsColorInfo(ReadingPage) And (RedoOCR Or Not ReadingPage.ContainsOCRInfo) And Not bLoadColorAsBlackAndWhite And Not ZoneRec Then
                    'yell that we want to reload color
                    'this screams to see if the page contains color info rather than relying on
                    'bLoadColorAsBlackAndWhite for answers on whether it wants an image at all
                    bWantColor = True
                End If
            End If
        End If
L0: 
        ' Sized 0 to nTasks. Wanting color forces recognition, deskew needs a real page, and color
        ' rotation needs both deskew and color.
        Dim Wants(nTasks) As Boolean
        Wants(ColorCompTask) = bWantColor
        Wants(RecognizeTask) = bRecognizePage Or bWantColor
        Wants(DeskewTask) = (Not ReadingPage Is Nothing)
        Wants(ColorRotateTask) = Wants(DeskewTask) And bWantColor

        ' nClockwiseDegrees is ByRef, so on a first-pass read the caller receives the global
        ' rotation amount.
        If Not RedoOCR Then
            nClockwiseDegrees = nRotationAmount
        End If

        ' A duplicate adds no new entry, but the idle check below still runs, so processing may
        ' begin anyway.
        If OCRQueueDuplicateP(Index, ReadingPage) Then
            Assert(strColorFile = "", "ReadPage 9")
            Logtime("ReadPage QueueDuplicate")
        Else 'add this page to the rec queue
            Dim itemnum As Short
            Dim itemidx As Short
            itemnum = OCRQueueInsert
            ' OCRQueueInsert returns 0 on failure, and that path ends in the error exit with a
            ' False result.
            If itemnum >= 1 Then
                With ocrQueue(itemnum)
                    If ReadingPage Is Nothing Then
                        .RdgPageNum = 0
                    Else
                        .RdgPageNum = ReadingPage.PageNumber
                    End If
                    .Index = Index 'indicies can change
                    .AllowRotate = bAllowRotate
                    .RedoOCR = RedoOCR
                    .ColorFileName = strColorFile
                    .nClockwiseDegrees = nClockwiseDegrees
                    'these flags dont need to get saved cause we get them
                    'from varModule entirely
                    .bUseHalfSizeJPEG = bHalfSize
                    .bRemoveCrease = bRemoveCrease
                    .bSolidBackground = bAssumeSolidBackground
                    .nJPEGQuality = nJPEGQuality
                    .NoLocate = ZoneRec

                    For itemidx = 1 To nTasks
                        .TaskEnables(itemidx) = Wants(itemidx)
                    Next itemidx
                End With
            Else
                GoTo L2
            End If 'can create queue item
        End If 'queue insert
        ' When idle, the queue is first offered to ProcessQueue with the current background page
        ' and angle 0, and the next page is started only if that leaves the engine idle.
        If Not bDoingOCR Then
            Call ProcessQueue(BkgdNumOcrPage, 0)
            If Not bDoingOCR Then
                BeginNextQueuedPage()
            End If
        Else
            Logtime("ReadPage: bDoingOCR is True")
        End If
        ReadPage = True
        Exit Function
L2: 
        Assert(False, "ReadPage Error")
        ReadPage = False
    End Function

    ''' <summary>
    ''' Returns False without decoding when there is no page, the page has no color data, or color
    ''' is being loaded as black and white; otherwise it decodes into both image controls from the
    ''' given engine page.
    ''' </summary>
    Private Function GetColorFromReadingPage(ByVal rdgPage As FILESYSTEMLib.PAGE, ByVal bwImgCtl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal imgCtl As AxACCESSIBLEIMAGELib.AxAccessibleImageCtrl, ByVal docIdx As Short, ByVal bkgdOCRPage As Short) As Boolean
        If rdgPage Is Nothing Then Return False
        If PageContainsColorInfo(rdgPage) = False Or bLoadColorAsBlackAndWhite Then Return False
        ColorProcessorDecompressImage(imgCtl, bwImgCtl, OcrPage(bkgdOCRPage), rdgPage, docIdx)
        Return True
    End Function

    ''' <summary>
    ''' The finished page number is read and reset to -1 before it is handled. In two-page mode the
    ''' split runs once, only while the split flag is clear and the document's engine page exists.
    ''' </summary>
    Public Sub OCRTimerDone()
        Dim ocrdone As Short
        On Error GoTo L0
        ocrdone = OcrDonePageNumber
        OcrDonePageNumber = -1
        Call ReadingPageDone(ocrdone, OcrDoneAutoRotateAngle)
        gRotateDone = False
        ' A test scan of Scanner Optimization is scored once its page is recognized.
        If gOptimizingScan Then frmScanOptimization.ProcessScanOptimization()
        If GetTwoPageMode() And Not GetTwoPageSplitFlag() Then
            If OCRDocumentTag > 0 And Document(OCRDocumentTag) IsNot Nothing Then
                If OcrPage(Document(OCRDocumentTag).NumOcrPage) IsNot Nothing Then
                    TwoPageTimer()
                    SetTwoPageSplitFlag(True)
                End If
            End If
        End If
        Exit Sub
L0: 
        Assert(False, "OCRTimerDone")
        Resume Next
    End Sub
	
	''' <summary>
	''' When nRemoveOCRPage is set, the result is abandoned: the engine goes idle, the page is
	''' released, the queue head is deleted and the black-and-white temp file is removed. Otherwise
	''' ProcessQueue continues the current item. In both cases the next queued page starts if the
	''' engine is idle.
	''' </summary>
	Private Sub ReadingPageDone(ByVal ocrpagenum As Short, ByVal autorotateangle As Integer)
		Dim strMesg As String
		Assert(ocrpagenum = BkgdNumOcrPage, "ReadingPageDone: wrong page")
		On Error GoTo L0
        strMesg = "ReadingPageDone ocrpagenum = " & CStr(ocrpagenum) & " angle = " & CStr(autorotateangle)
        Logtime(strMesg)
		If nRemoveOCRPage Then
            bDoingOCR = False
            ReleaseOCRPage(nRemoveOCRPage)
            nRemoveOCRPage = 0
            OCRQueueDelete(1)
            If BWFileName <> "" Then
                On Error Resume Next
                SafeKill(BWFileName)
                BWFileName = ""
            End If
        Else
            Call ProcessQueue(ocrpagenum, autorotateangle)
            Call GetThumbnail(-1)
        End If
        If Not bDoingOCR Then
            Call BeginNextQueuedPage()
        End If
        Exit Sub
L0: 
        Assert(False, "ReadingPageDone")
        Resume Next
    End Sub

    ''' <summary>
    ''' A Nothing page counts as displayed; otherwise the page counts only if it is the very same
    ''' object as some document's CurrentPage, checked from document 1 onward.
    ''' </summary>
    Private Function StaticIsBeingDisplayed(ByRef CurrentPage As Object) As Boolean
        If CurrentPage Is Nothing Then
            StaticIsBeingDisplayed = True
            Exit Function
        End If
        Dim i As Short
        StaticIsBeingDisplayed = False
        For i = 1 To UBound(Document)
            If Document(i) IsNot Nothing Then
                If CurrentPage Is Document(i).CurrentPage Then
                    StaticIsBeingDisplayed = True
                    Exit For
                End If
            End If
        Next i
    End Function

    Public Sub CheckIsBeingDisplayed(ByVal Index As Short)
    End Sub

    ''' <summary>
    ''' Slot 0 is never used, so the count is Length-1; a queue that was never allocated counts as
    ''' 0.
    ''' </summary>
    Private Function NumQueueItems() As Short
        If ocrQueue Is Nothing Then
            NumQueueItems = 0
        Else
            NumQueueItems = ocrQueue.Length - 1
        End If
    End Function


    'test whether the new page will reload this data again, delete old page if so
    Private Function OCRQueueDuplicateP(ByVal DocIndex As Short, ByRef ReadingPage As Object) As Boolean
        Dim i As Short


        ' A Nothing ReadingPage raises an error on PageNumber and falls to L0, so it is never
        ' reported as a duplicate.
        On Error GoTo L0
        For i = 1 To NumQueueItems() 'do not delete the current one!
            If DocIndex = ocrQueue(i).Index Then
                If ReadingPage.PageNumber = ocrQueue(i).RdgPageNum Then
                    Return True
                End If
            End If
        Next i
L0: 
        OCRQueueDuplicateP = False
    End Function

    ''' <summary>
    ''' Grows the queue by one slot and initializes it, returning the new index. Example: with no
    ''' queue yet the result is 1 and the array spans 0..1. Returns 0 on failure.
    ''' </summary>
    Private Function OCRQueueInsert() As Short
        Dim QueueNum As Short
        On Error GoTo L0
        QueueNum = NumQueueItems() + 1
        ReDim Preserve ocrQueue(QueueNum)
        ocrQueue(QueueNum).Initialize()
        OCRQueueInsert = QueueNum
        Exit Function
L0: 
        Return 0
    End Function


    ''' <summary>
    ''' Shifts later items down over the deleted one and shrinks the array. Example: with 3 items,
    ''' deleting 1 moves items 2 and 3 into slots 1 and 2, then resizes to 0..2; deleting the last
    ''' item leaves only slot 0.
    ''' </summary>
    Private Sub OCRQueueDelete(Optional ByVal deleteIdx As Short = 1)
        Dim i, NQueue As Short
        On Error GoTo L0
        NQueue = NumQueueItems()
        If NQueue >= deleteIdx Then
            NQueue = NQueue - 1
            'rotate items down in the queue
            For i = deleteIdx To NQueue
                ocrQueue(i) = ocrQueue(i + 1) 'over writes
            Next i
            ReDim Preserve ocrQueue(NQueue)
        Else
            Assert(False, "OCRQueueDelete 1")
        End If
        Exit Sub
L0: 
        Assert(False, "OCRQueueDelete 2")
    End Sub


    ''' <summary>
    ''' Counts the slots above index 0, the same convention used for the queue; returns 0 when the
    ''' array was never allocated.
    ''' </summary>
    Private Function NumOCRPages() As Short
        If OcrPage Is Nothing Then
            NumOCRPages = 0
            Exit Function
        End If
        NumOCRPages = OcrPage.Length - 1
    End Function

    ''' <summary>
    ''' Fills the slot from FindFreeOCRPage with a new engine page added after the existing ones,
    ''' numbered count+1, and returns that slot.
    ''' </summary>
    Private Function CreateOCRPage() As Short
        Dim PageNumber As Short
        Dim OCRPageIndex As Short
        On Error GoTo L0
        OCRPageIndex = FindFreeOCRPage()
        PageNumber = varModule.frmStartupControls1.ocrControl.Pages.count + 1
        OcrPage(OCRPageIndex) = varModule.frmStartupControls1.ocrControl.Pages.Add(PageNumber)
        Assert(OcrPage(OCRPageIndex) IsNot Nothing, "CreateOCRPage: null page: " & CStr(OCRPageIndex))
        CreateOCRPage = OCRPageIndex
        Logtime("CreateOCRPage " & CStr(OCRPageIndex) & " " & CStr(PageNumber))
        Exit Function
L0: 
        Assert(False, "CreateOCRPage")
        Resume Next
    End Function

    ''' <summary>
    ''' Maps a slot to its 1-based position in the engine's Pages collection by object identity.
    ''' Returns 0 when there are no pages, the slot is empty, or no match is found.
    ''' </summary>
    Private Function GetOCRPageIndex(ByRef NumOcrPage As Short) As Short
        Dim OCRPageNum As Short
        Dim i As Short
        On Error GoTo L0
        GetOCRPageIndex = 0
        With varModule.frmStartupControls1.ocrControl
            OCRPageNum = .Pages.count
            If OCRPageNum < 1 Then Exit Function
            If OcrPage(NumOcrPage) Is Nothing Then Exit Function
            For i = 1 To OCRPageNum
                If .Pages(i) Is OcrPage(NumOcrPage) Then
                    GetOCRPageIndex = i
                    Exit Function
                End If
            Next i
        End With
        Exit Function
L0: 
        Assert(False, "GetOCRPageIndex")
        Resume Next
    End Function
	
	''' <summary>
	''' Reverse of GetOCRPageIndex: finds the slot, searching from 0, whose object is engine page
	''' NumPage, or returns -1.
	''' </summary>
	Public Function GetOCRPageNum(ByVal NumPage As Short) As Short
		Dim i As Short
		On Error GoTo L0
		GetOCRPageNum = -1
		With varModule.frmStartupControls1.ocrControl
			For i = 0 To UBound(OcrPage)
                If .Pages(NumPage) Is OcrPage(i) Then
                    GetOCRPageNum = i
                    Exit Function
                End If
            Next i
        End With
        Exit Function
L0: 
        Assert(False, "GetOCRPageNum")
        Resume Next
	End Function
	
	
End Module
