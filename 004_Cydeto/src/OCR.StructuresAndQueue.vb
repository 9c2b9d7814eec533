' Keeps a first-in, first-out queue of image files waiting for recognition and feeds their pages
' into documents one at a time, alongside layout structures and small helpers for task flags,
' confidence and deskew angles. QueueTIFFFile appends entries to AsyncTIFFFileQueue from index 1,
' with slot 0 unused, and starts a timer when no OCR is running. BeginNextQueuedPage takes the
' head entry, advances its page counter and passes that page to AddTIFFPageToDoc, dropping the
' entry once its pages run out, its document is gone or adding fails. Routines that change the
' queue first wait on AsyncTIFFFileQueueLocked with DoEvents and set it while they edit. Option
' Compare Text makes the Like tests case-insensitive, so a ".PDF" name matches "*.pdf".
Option Compare Text

Imports System.Drawing
Imports System.IO

Partial Module OCR

#Region "Structures"

    Public Structure Rect
        Public left As Integer
        Public top As Integer
        Public right As Integer
        Public bottom As Integer
    End Structure

    Public Structure VLine
        Public nFirst As Integer
        Public NWords As Integer
        Public nRegion As Short
        Public vRect As Rect
        Public SaveLine As Boolean
        Public Zone As Short
    End Structure

    Public Structure VWord
        Public WordID As Integer
        Public text As String
        Public vRect As Rect
        Public nLine As Integer
        Public SaveWordID As Boolean
    End Structure

    ''' <summary>
    ''' Fields follow the Win32 MEMORYSTATUS layout in order and width, so they must not be
    ''' reordered if the structure is handed to native code.
    ''' </summary>
    Public Structure MEMORYSTATUS
        Public dwLength As Integer
        Public dwMemoryLoad As Integer
        Public dwTotalPhys As Integer
        Public dwAvailPhys As Integer
        Public dwTotalPageFile As Integer
        Public dwAvailPageFile As Integer
        Public dwTotalVirtual As Integer
        Public dwAvailVirtual As Integer
    End Structure

    Private Structure Front
        Public left As Short
        Public right As Short
    End Structure


#End Region

#Region "OCR Page Processing Loop"


    ''' <summary>
    ''' VBFixedArray(4) means bounds 0 to 4, so TaskEnables holds five flags.
    ''' </summary>
    Public Structure OCRQueueItem
        Public RdgPageNum As Short           ' index of file/page in Reading's Ocr array 
        Public Index As Short                '  RECOGNIZED page number for a string name  
        Public AllowRotate As Boolean
        Public RedoOCR As Boolean
        Public ColorFileName As String      'allow selection of bw or rgb tiff
        <VBFixedArray(4)> Public TaskEnables() As Boolean 'Which OCR tasks are enabled (OCR, Zone Rec, Dictionary lookup,)
        Public nClockwiseDegrees As Integer 'Number of degrees to rotate the page, clockwise
        Public bUseHalfSizeJPEG As Boolean  'Return half-size JPEG for recognition?
        Public bRemoveCrease As Boolean     'Remove creases from the image?
        Public bSolidBackground As Boolean  'Remove background image?      
        Public nJPEGQuality As Integer      'JPEG Quality setting
        Public NoLocate As Boolean
        ''' <summary>
        ''' A structure cannot size its own array field, so call this before indexing TaskEnables,
        ''' which is Nothing until then.
        ''' </summary>
        Public Sub Initialize()
            ReDim TaskEnables(4)
        End Sub
    End Structure

#End Region

#Region "Recognition Queue"

#Region "Recognize TIFFfile, page"
    ''' <summary>
    ''' nTIFFPages holds the last page number to recognize, not a page count, and nCurrTIFFPage
    ''' holds the last page already handed on; a negative intReplace means the entry adds pages
    ''' rather than replacing one.
    ''' </summary>
    Private Structure ocrPageQueue
        Public strFileName As String
        Public nTIFFPages As Short
        Public nCurrTIFFPage As Short
        Public bDeleteAfter As Boolean ' strFileName to be deleted after recognition complete?
        Public DocTag As Short
        Public intReplace As Short        'Flag for AddTiffPageToDoc()
        Public intInsert As Short         'Flag for AddTiffPageToDoc()
    End Structure
    'Start Recognition of next page in async queue, if any
    Public Function BeginNextQueuedPage() As Boolean

        ' On error the handler asserts and resumes at the next statement, so a failed step does
        ' not abort the queue walk.
        On Error GoTo LBL_ERROR

        ' Another routine holds the queue; DoEvents lets it run until it releases the flag.
        While AsyncTIFFFileQueueLocked
            Application.DoEvents()
        End While

        BeginNextQueuedPage = False

        ' Until the first QueueTIFFFile the array has never been sized, so UBound below would
        ' fail.
        If AsyncTIFFFileQueueUsed = False Then
            Exit Function
        End If

        Dim basict As Short, UBoundTemp As Short
        Dim pageNum As Short, strFileName As String, bDeleteAfter As Boolean
        Dim TempFileName As String
        Dim docTemp As Short, intTemp1 As Short, intTemp2 As Short

        ' Loops until a page has been started or the queue is empty; each dropped entry sends
        ' control round to the new head.
        Do
            UBoundTemp = UBound(AsyncTIFFFileQueue)
            ' Slot 0 is unused, so an upper bound above 0 means at least one entry.
            If UBoundTemp > 0 Then
                AsyncTIFFFileQueueLocked = True

                With AsyncTIFFFileQueue(1)
                    strFileName = .strFileName
                    bDeleteAfter = .bDeleteAfter
                    docTemp = .DocTag
                    intTemp1 = .intInsert
                    intTemp2 = .intReplace
                    ' Example: pages 3 to 5 queued leaves the counter at 2, so this call starts
                    ' page 3.
                    .nCurrTIFFPage = .nCurrTIFFPage + 1 'OP-107 (Do this before checking documents variable)
                    pageNum = .nCurrTIFFPage
                End With

                ' A closed document falls straight through to removing its entry.
                If Document(docTemp) Is Nothing Then 'document was closed since we started
                Else

                    ' Progress and bookmarks are updated for the previous page, the one just
                    ' finished.
                    If pageNum - 1 > Document(docTemp).nPageOffset And Not bSuspendRecognition Then 'OP-107 as well
                        Call UpdateImageRecInfo(docTemp, pageNum - 1)    'Updates the progress bar and txt message
                        AddOriginalBookmarks(docTemp, strFileName, pageNum - 1)
                    End If


                    ' The entry stays at the head with its page number restored, and the function
                    ' returns False.
                    If bSuspendRecognition Then
                        AsyncTIFFFileQueue(1).nCurrTIFFPage = pageNum - 1
                        AsyncTIFFFileQueueLocked = False
                        Exit Function
                    End If

                    ' Past the last page the entry is finished and falls through to removal.
                    If pageNum <= AsyncTIFFFileQueue(1).nTIFFPages Then
                        ' The lock is released before the slow load and recognition steps so other
                        ' queue routines are not kept waiting.
                        AsyncTIFFFileQueueLocked = False
                        ' For an empty file the jump below skips removal, so the loop returns to
                        ' the same entry with its counter advanced again.
                        If FileLen(strFileName) > 0 Then
                            Call UpdateMultiPageRecDisplay(pageNum - 1)

                            ' A PDF page is rendered in the background OCR page and saved as a
                            ' temporary TIFF, and that file's page 1 is added instead of the PDF.
                            If strFileName Like "*.pdf" Then
                                Assert(BkgdNumOcrPage = 0, "BeginNextQueuedPage: BkgdNumOcrPage in use.")
                                If (Document(docTemp).NumOcrPage <> 0) And bDisplayNewScan Then
                                    ReleaseOCRPage(docTemp)
                                End If

                                BkgdNumOcrPage = CreateOCRPage()
                                OcrPage(BkgdNumOcrPage).IdentifyTables = False
                                tasksRequested = SetTasksToDo(False, bRotatePage, False)

                                OcrPage(BkgdNumOcrPage).TasksToDo = tasksRequested
                                OcrPage(BkgdNumOcrPage).PDFHandling = gPDFHandlingMode

                                OcrPage(BkgdNumOcrPage).Image.LoadImage(strFileName, 1, pageNum)

                                TempFileName = GetUniqueTempFileName("KEStemp", "tif")
                                OcrPage(BkgdNumOcrPage).Image.SaveImage(TempFileName)


                                BeginNextQueuedPage = AddTIFFPageToDoc(docTemp, TempFileName, 1, True, intTemp2, intTemp1)
                            Else
                                ' Later pages of a multi-page TIFF are copied to a temporary
                                ' single-page TIFF when new scans are not displayed; other files
                                ' go to AddTIFFPageToDoc with their own page number.
                                If (pageNum > 1) And (strFileName Like "*.tif") And Not bDisplayNewScan Then
                                    Assert(BkgdNumOcrPage = 0, "BeginNextQueuedPage: BkgdNumOcrPage in use.")

                                    BkgdNumOcrPage = CreateOCRPage()
                                    OcrPage(BkgdNumOcrPage).identifytables = False
                                    tasksRequested = SetTasksToDo(False, bRotatePage, False)
                                    OcrPage(BkgdNumOcrPage).TasksToDo = tasksRequested
                                    OcrPage(BkgdNumOcrPage).PDFHandling = CShort(0)

                                    OcrPage(BkgdNumOcrPage).Image.LoadImage(strFileName, 1, pageNum)

                                    TempFileName = GetUniqueTempFileName("KEStemp", "tif")
                                    OcrPage(BkgdNumOcrPage).Image.SaveImage(TempFileName)

                                    Call ReleaseOCRPage(0)
                                    BeginNextQueuedPage = AddTIFFPageToDoc(docTemp, TempFileName, 1, True, intTemp2, intTemp1)
                                Else
                                    tasksRequested = 0

                                    BeginNextQueuedPage = AddTIFFPageToDoc(docTemp, strFileName, pageNum, False, intTemp2, intTemp1)
                                End If
                            End If

                            ' A failed add drops the whole entry, including any pages not yet
                            ' started.
                            If Not BeginNextQueuedPage Then
                                Assert(False, "BeginNextQueuedPage: could not add page to doc.")
                                GoTo REMOVE_QUEUE_ENTRY
                            End If
                        Else 'error not consider we do not add page to to doc

                            If bDeleteAfter Then SafeKill(strFileName)

                            Call HideMultiPageRecDisplay()

                            Call DeleteImageRecInfo(docTemp)
                            GoTo NEXT_QUEUED_PAGE
                        End If
                        ' A page was started; the entry stays at the head so the next call
                        ' continues with its following page.
                        Exit Do
                    End If
                End If

' Reached when the entry has no pages left, its document is closed, or adding a page failed.
REMOVE_QUEUE_ENTRY:
                Call HideMultiPageRecDisplay()
                ' Each page shows as it is added; a file of several pages opens on its first page.
                If AsyncTIFFFileQueue(1).nTIFFPages > 1 AndAlso Document(docTemp) IsNot Nothing Then GoToPage(docTemp, 1)

                Call DeleteImageRecInfo(docTemp)

                If bDeleteAfter Then SafeKill(strFileName)

                ' Shifts the remaining entries down over the head. Example: upper bound 3 moves
                ' entries 2 and 3 into 1 and 2, then resizes the array to 0..2.
                For basict = 2 To UBoundTemp
                    AsyncTIFFFileQueue(basict - 1) = AsyncTIFFFileQueue(basict)
                Next basict
                ReDim Preserve AsyncTIFFFileQueue(UBoundTemp - 1)

                AsyncTIFFFileQueueLocked = False
NEXT_QUEUED_PAGE:
            Else
                ' Queue is empty: collation runs once if requested, then the GUI is reset and the
                ' next command-line operation runs.
                If bCollateAfterRecognitionDone = True Then

                    ' The collate dialog opens only when a backside start page was set, which is
                    ' then cleared.
                    If (gBacksidesStartAt > 0) Then
                        Call frmCollatePages.ShowDialog()
                        gBacksidesStartAt = 0
                    End If
                    bCollateAfterRecognitionDone = False

                End If

                Call ChangeGUIScanningDelayed()
                Call ChangeGUIOcrDone()

                Application.DoEvents()

                Call DoNextCommandLineOperation()

                Exit Do
            End If
        Loop

        Exit Function

LBL_ERROR:
        Assert(False, "BeginNextQueuedPage")
        Resume Next
    End Function

    Public Sub QueueTIFFFile(ByVal DocTag As Short,
                              ByVal InputFileName As String, ByVal bDeleteAfter As Boolean,
                              ByVal nPageInsert As Short, ByVal nPageReplace As Short,
                              ByVal nFirstPage As Short, ByVal nLastPage As Short)

        On Error GoTo LBL_ERROR

        ' Queuing new work clears any suspension, so BeginNextQueuedPage will go on with the
        ' pages.
        bSuspendRecognition = False


        While AsyncTIFFFileQueueLocked
            Application.DoEvents()
        End While

        ' First use creates only the unused slot 0.
        If Not AsyncTIFFFileQueueUsed Then
            ReDim AsyncTIFFFileQueue(0)
            AsyncTIFFFileQueueUsed = True
        End If
        AsyncTIFFFileQueueLocked = True

        Dim Index As Short
        Index = UBound(AsyncTIFFFileQueue) + 1
        ReDim Preserve AsyncTIFFFileQueue(Index)

        With AsyncTIFFFileQueue(Index)
            .strFileName = InputFileName
            ' Example: nFirstPage 3 and nLastPage 5 store 5 and 2, so the first increment in
            ' BeginNextQueuedPage yields page 3.
            .nTIFFPages = nLastPage
            .nCurrTIFFPage = nFirstPage - 1
            .bDeleteAfter = bDeleteAfter
            .DocTag = DocTag
            .intInsert = nPageInsert
            .intReplace = nPageReplace
        End With

        AsyncTIFFFileQueueLocked = False

        ' If OCR is already running the timer is left as it is.
        If Not bDoingOCR Then
            frmInvisibleControls.tmrTIFQueue.Enabled = True
        End If

        Exit Sub

LBL_ERROR:
        Assert(False, "QueueTIFFFile")
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the last page number of the head entry when it belongs to DocTag, otherwise -1.
    ''' </summary>
    Public Function PagesInCurrentTIFF(ByVal DocTag As Short) As Short

        PagesInCurrentTIFF = -1
        If CountTIFFFileQueue() >= 1 Then
            If AsyncTIFFFileQueue(1).DocTag = DocTag Then PagesInCurrentTIFF = AsyncTIFFFileQueue(1).nTIFFPages
        End If

    End Function

    ''' <summary>
    ''' Slot 0 is unused, so the upper bound equals the number of entries; an array never sized
    ''' counts as 0.
    ''' </summary>
    Public Function CountTIFFFileQueue() As Short

        If AsyncTIFFFileQueue Is Nothing Then
            CountTIFFFileQueue = 0
        Else
            CountTIFFFileQueue = UBound(AsyncTIFFFileQueue)
        End If

    End Function

    ''' <summary>
    ''' True when any entry is for DocTag, including the head entry currently being worked.
    ''' </summary>
    Public Function RecognitionPending(ByVal DocTag As Short) As Boolean
        If AsyncTIFFFileQueueUsed Then
            For basict As Short = 1 To CountTIFFFileQueue()
                If AsyncTIFFFileQueue(basict).DocTag = DocTag Then
                    Return True
                End If
            Next basict
        End If
        Return False
    End Function

    ''' <summary>Pages of DocTag's queued files not added to it yet; a replacing page adds none.</summary>
    Public Function PagesQueuedForDoc(ByVal DocTag As Short) As Short
        For basict As Short = 1 To CountTIFFFileQueue()
            With AsyncTIFFFileQueue(basict)
                ' Example: pages 1 to 5 with the counter at 2 leave 3 pages not yet added.
                If .DocTag = DocTag And .intReplace < 0 Then PagesQueuedForDoc += .nTIFFPages - .nCurrTIFFPage
            End With
        Next basict
    End Function

    ''' <summary>
    ''' Removes every entry for doctag, including the head, holding the lock throughout.
    ''' </summary>
    Public Sub DiscardQueuedPagesForDoc(ByVal doctag As Short)
        If AsyncTIFFFileQueueUsed Then
            While AsyncTIFFFileQueueLocked
                Application.DoEvents()
            End While
            AsyncTIFFFileQueueLocked = True

            Dim Index As Short, basict As Short, check_again As Boolean
            ' Each removal shifts indices, so the scan restarts from the first entry until a pass
            ' removes nothing.
            Do
                check_again = False
                Index = CountTIFFFileQueue()
                ' Once the queue is empty the multi-page display is hidden.
                If Index = 0 Then HideMultiPageRecDisplay()
                For basict = 1 To Index
                    If AsyncTIFFFileQueue(basict).DocTag = doctag Then
                        Dim i As Short
                        For i = basict + 1 To Index
                            AsyncTIFFFileQueue(i - 1) = AsyncTIFFFileQueue(i)
                        Next i
                        ' Removing the only entry leaves just slot 0, which CountTIFFFileQueue
                        ' reports as 0.
                        ReDim Preserve AsyncTIFFFileQueue(Index - 1)
                        check_again = True
                        Exit For
                    End If
                Next basict
            Loop While check_again
            AsyncTIFFFileQueueLocked = False
        End If
    End Sub

#End Region

#End Region

#Region "OCR Engine"


    Public Function IsFileRecognizable(ByRef strFile As String) As Boolean
        ' ********************************************************
        ' DESCRIPTION: Determines if the recognition engine agrees
        '  that a file is OK to submit to the OCR engine.

        ' PARAMETERS:    strFile - file path
        ' RETURNS:       True if file is recognizable

        ' ********************************************************

        On Error GoTo LBL_ERROR

        IsFileRecognizable = False

        ' The engine is initialized before it is queried; with no engine installed the result
        ' stays False.
        Call InitOCREngine()
        With frmStartupControls1.ocrControl
            If (.Engines.count = 0) Then
                Exit Function
            End If
            ' The selected engine alone decides.
            IsFileRecognizable = .Engines(.Engines.Selected).IsRecognizableFile(strFile)
        End With


        Exit Function

' No Resume here, so an error returns the False set above.
LBL_ERROR:
        Assert(False, "IsFileRecognizable")
    End Function

#End Region

#Region "OCR Utilities"


    ''' <summary>
    ''' Illegible characters count twice against the score. Example: 100 characters, 5 suspects and
    ''' 3 illegible give 100-5-6=89, so 89.0.
    ''' </summary>
    Public Function GetConfidenceLevel(ByRef lngChars As Integer, ByRef lngIllegible As Integer, ByRef lngSuspects As Integer) As Single

        On Error GoTo LBL_ERROR

        GetConfidenceLevel = 0
        Dim confidence As Integer

        If lngChars > 0 Then
            confidence = lngChars - lngSuspects - (lngIllegible * 2)
            ' A zero or negative score stays at 0.
            If confidence > 0 Then
                GetConfidenceLevel = (confidence * 100.0F) / lngChars
            End If
        Else
            ' A page with no characters counts as fully confident.
            GetConfidenceLevel = 100
        End If

        Exit Function

LBL_ERROR:
        Assert(False, "GetConfidenceLevel")
        Resume Next

    End Function

#End Region

#Region "Support Functions"

    ''' <summary>
    ''' True only for a color image when global deskew is on and locating is not suppressed.
    ''' </summary>
    Private Function DoDeskewSeparately(ByVal bIsColor As Boolean, ByVal bNoLocate As Boolean) As Boolean

        If bIsColor And gDeskew And Not bNoLocate Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Builds a task value by adding fixed flag amounts. Example: no zone recognition, gDeskew on,
    ''' AllowRotate True, despeckle and white-on-black off gives 12+2+1=15.
    ''' </summary>
    Private Function SetTasksToDo(ByVal ZoneRec As Boolean, ByVal AllowRotate As Boolean, ByVal bDeskewOnly As Boolean) As Short

        Dim intTemp As Short

        If bDeskewOnly Then
            ' Deskew-only with CurrentTask 1 yields 2, or 3 with rotation, and ignores despeckle
            ' and white-on-black.
            If CurrentTask = 1 Then
                intTemp = 2
                If AllowRotate Then intTemp = intTemp + 1
            Else
                intTemp = 12    'no locate
                If gDespeckle Then intTemp = intTemp + 32
                If gWhiteOnBlack Then intTemp = intTemp + 16
            End If
        Else
            If Not ZoneRec Then
                intTemp = 12
            Else
                ' Zone recognition outside two-page mode starts from 0, and deskew is never added
                ' for it.
                If GetTwoPageMode() Then
                    intTemp = 4
                End If
            End If
            If gDeskew And Not ZoneRec Then intTemp = intTemp + 2
            If AllowRotate Then intTemp = intTemp + 1
            If gDespeckle Then intTemp = intTemp + 32
            If gWhiteOnBlack Then intTemp = intTemp + 16
        End If

        SetTasksToDo = intTemp

    End Function

    ''' <summary>
    ''' Rounds to a whole degree, then folds it into -45..44. Example: 88.7 becomes 89, (134 Mod 90
    ''' + 90) Mod 90 = 44, minus 45 gives -1.
    ''' </summary>
    Private Function CalcMinorAngle(ByVal deskewAngle As Double) As Integer
        'Round off angle so that angle between +/-45 degrees, so that
        '  the roundoff in space will produce a vertical line in the real world

        Dim deltaAngle As Int32 = CInt(Fix(deskewAngle))
        Dim angleFraction As Double = deskewAngle - deltaAngle
        ' Only a fraction above 0.5 rounds away from zero; exactly 0.5 stays truncated.
        If Math.Abs(angleFraction) > 0.5 Then
            angleFraction = Math.Sign(angleFraction)
            deltaAngle = CInt(deltaAngle + angleFraction)
        End If
        ' VB's Mod keeps the dividend's sign, so adding 90 before the second Mod keeps negatives
        ' in range. Example: -100 gives -55, then 35, then -10; +45 maps to -45.
        Return ((deltaAngle + 45) Mod 90 + 90) Mod 90 - 45

    End Function

#End Region

End Module
