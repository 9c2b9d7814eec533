Option Compare Text
Option Strict Off
Option Explicit On

Imports Cydeto.LTKTypeLib
Imports ptiModule
Imports Cydeto.USERAPILib
Imports System.Runtime.InteropServices

Partial Module OCR

    ''' <summary>
    ''' Split the two page scanned document here
    ''' </summary>
    Private Sub LoadSplitPages(ByVal DocTag As Short)
        Dim Image As Object

        On Error GoTo SplitError
        ' A divide column of zero means no split point was found, and the page is left as it is.
        If intPageDivide = 0 Then
            Exit Sub
        End If
        gSplittingPage = True

        Dim PageSplitter As Object 'IImageSplitter
        PageSplitter = frmInvisibleControls.ImgProcessor.GetImageSplitter
        Dim SaveFile1 As String
        Dim SaveFile2 As String
        SaveFile1 = GetUniqueTempFileName("KESSplitLeft", "tif")
        SaveFile2 = GetUniqueTempFileName("KESSplitRight", "tif")
        With PageSplitter
            .Parameter("LeftFile") = SaveFile1
            .Parameter("RightFile") = SaveFile2
            .Parameter("x") = intPageDivide
            Image = OcrPage(Document(DocTag).NumOcrPage)
            .Process(Image.Image.Picture)
            .CalcResult()    'You can call calcresult method outside of process function, then the OCREngine.RegionResult is not updated
        End With

        On Error GoTo ErrHandler 'ErrHandler
        Image = Nothing

        PageSplitter = Nothing


        With Document(DocTag)
            ' After a split the document is flagged as a DALNELIO file, whatever format it was
            ' loaded from.
            .FormFileIsDALNELIOFile = True
            .FormFileIsDaisyFile = False
            .FormFileIsEPUBFile = False
            ' Page selection is refreshed after each page change, but only while the section still
            ' has pages.
            If .CurrentSection.Pages.count > 0 Then
                EnablePageSelection(DocTag, False, CShort(.CurrentSection.Pages.count), CShort(.CurrentPage.PageNumber))
            End If
            Dim PageNumber As Short
            ' Read before the removal, because the left half goes back in at this number, the
            ' right half at the next, and the view returns here; splitting page 3 gives pages 3
            ' and 4.
            PageNumber = CShort(.CurrentPage.PageNumber)
            RemoveCurrentPage(DocTag)
            AddTIFFPageToDoc(DocTag, SaveFile1, 1, True, -1, PageNumber)
            If .CurrentSection.Pages.count > 0 Then
                EnablePageSelection(DocTag, False, CShort(.CurrentSection.Pages.count), CShort(.CurrentPage.PageNumber))
            End If
            AddTIFFPageToDoc(DocTag, SaveFile2, 1, True, -1, PageNumber + 1S)
            If .CurrentSection.Pages.count > 0 Then
                EnablePageSelection(DocTag, False, CShort(.CurrentSection.Pages.count), CShort(.CurrentPage.PageNumber))
            End If
            GoToPage(DocTag, PageNumber, False, False)

        End With

        gSplittingPage = False
        Exit Sub

ErrHandler:
        Assert(False, "LoadSplitPages")
        ' Resume Next continues after a failed step, so the splitting flag further down is still
        ' cleared.
        Resume Next

SplitError:
        Assert(False, "LoadSplitPages")
        gSplittingPage = False
    End Sub

    Public Sub SplitPages()
        On Error Resume Next

        If Document(OCRDocumentTag) Is Nothing Then Exit Sub

        EnableScanCancel(False)
        FindPageDivide(OCRDocumentTag)
        If intPageDivide > 0 Then
            BkgdNumOcrPage = 0
            LoadSplitPages(OCRDocumentTag)
        End If
        ' These run whether or not a split happened, so the scan state and the cancel button are
        ' always restored.
        bTwoPageScanInProgress = False
        ChangeGUIScanning(False)
        EnableScanCancel(True)
    End Sub

    Public Sub InitOCRLanguage()
        On Error GoTo ErrHandler 'ErrHandler

        bTwoPageScanInProgress = False
        ' For any other product language the control's language is left as it was.
        If LangIsFrench(gProductLanguage) Then
            frmStartupControls1.ocrControl.Language = 2  'French
        ElseIf LangIsDutch(gProductLanguage) Then
            frmStartupControls1.ocrControl.Language = 128  'Dutch
        ElseIf LangIsGerman(gProductLanguage) Then
            frmStartupControls1.ocrControl.Language = 4  'German
        End If
        Exit Sub

ErrHandler:
        Assert(False, "Can't init OCR language.")
    End Sub

    ' switch ocrcontrol enabled languages to argument state
    Public Function ChangeScanLanguage(ByVal sLangNames As String) As Boolean
        ' enable or disable languages as chosen
        ChangeScanLanguage = False
        On Error GoTo ErrHandler 'ErrHandler
        Dim sLangs() As String
        ' Names are separated by "|", and both sides are upper-cased before comparing; for example
        ' "english|French" enables English and French.
        sLangs = sLangNames.Split(CChar("|"))

        Dim i As Short
        For i = 0 To CShort(sLangs.Length - 1)
            sLangs(i) = sLangs(i).ToUpper()
        Next i
        With frmStartupControls1.ocrControl
            For i = 1 To .Languages.count
                ' Every engine language is disabled first, so a list with no matching names leaves
                ' none enabled and the function returns False.
                .Languages(i).Enabled = False ' uncheck it
                ' is the language in the argument?
                Dim sLang As String
                sLang = .Languages(i).EnglishName
                sLang = sLang.ToUpper()
                Dim sOneLang As String
                For Each sOneLang In sLangs  ' is this one of the script languages
                    If sOneLang = sLang Then
                        .Languages(i).Enabled = True ' check it
                        ChangeScanLanguage = True
                        Exit For
                    End If
                Next sOneLang
            Next i
        End With
        ' if we changed language, 
        ' save to preferences and exit ture into new mode
        If gScanLanguages <> sLangNames Then
            gScanLanguages = sLangNames
            bScanLangWarned = False
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "ScanLanguageNames", gScanLanguages)
            ExitSrCorrect()
        End If
        Exit Function

ErrHandler:
        Assert(False, "ChangeScanLanguage")
        Resume Next
    End Function

    Function ExperVisionIsAvailable() As Boolean
        Return GetExperVisionIndex() <> -1
    End Function 'ExperVisionIsAvailable

    Function FineReaderIsAvailable() As Boolean
        Return GetFineReaderIndex() <> -1
    End Function 'FineReaderIsAvailable

    Function ScanSoftAccurateIsAvailable() As Boolean
        Return False 'no longer available
    End Function 'ScanSoftAccurateIsAvailable
    Function ScanSoftFastIsAvailable() As Boolean
        Return False 'no longer available
    End Function 'ScanSoftFastIsAvailable
    Function ScanSoftIsAvailable() As Boolean
        Return GetScanSoftIndex() <> -1
    End Function 'ScanSoftIsAvailable

    ' SwitchOCREngine
    ' This routine is called at each switch of the ocr engine
    Function SwitchOCREngine(EngineCode As Short, Optional bSaveToRegistry As Boolean = True) As Boolean
        On Error GoTo HandleError
        Dim EngineIndex As Short

        ' user requested specific ocr
        If IsReadStation() Then
            ' On a ReadStation any requested code is replaced by FineReader.
            EngineCode = 1
        End If

        Select Case EngineCode

            Case 0
                If Not ExperVisionIsAvailable() Then Exit Function
                ' get the index of the active ocr engine
                EngineIndex = GetExperVisionIndex()
                If EngineIndex <> -1 Then
                    Logtime("Selecting ExperVision OCR")
                    frmStartupControls1.ocrControl.Engines().Selected = EngineIndex
                    Logtime("OCR selected")
                End If
            Case 1
                If Not FineReaderIsAvailable() Then Exit Function
                ' get the index of the active ocr engine
                EngineIndex = GetFineReaderIndex()
                If EngineIndex <> -1 Then
                    Logtime("Selecting FineReader OCR")
                    frmStartupControls1.ocrControl.Engines().Selected = EngineIndex
                    Logtime("OCR selected")
                End If
            Case 2
                ' GetScanSoftIndex always returns -1, so code 2 always leaves here and returns
                ' False without changing the language, the engine code or the speed.
                If Not ScanSoftIsAvailable() Then Exit Function
                ' get the index of the active ocr engine
                EngineIndex = GetScanSoftIndex()
                If EngineIndex <> -1 Then
                    Logtime("Selecting ScanSoft OCR")
                    frmStartupControls1.ocrControl.Engines().Selected = EngineIndex
                    Logtime("OCR selected")
                End If

        End Select


        ' change language because the language list may be diffent for FineReader
        ChangeScanLanguage(gScanLanguages)
        ' Codes outside 0 to 2 match no Case but are still stored here and saved.
        If gOCREngine <> EngineCode Then
            gOCREngine = EngineCode
            If bSaveToRegistry Then
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "OCREngineCode", CStr(gOCREngine))
            End If
        End If
        ' gOCRSpeed 0 gives speed 1, 1 gives 10, and any other value gives 5; only codes 1 and 2
        ' set the speed at all.
        If EngineCode = 1 Or EngineCode = 2 Then  ' if finereader
            If gOCRSpeed = 0 Then  ' set appropriate ocr speed
                frmStartupControls1.ocrControl.RecognitionSpeed = 1  'ocrFast
            ElseIf gOCRSpeed = 1 Then
                frmStartupControls1.ocrControl.RecognitionSpeed = 10  'ocrMax
            Else
                frmStartupControls1.ocrControl.RecognitionSpeed = 5  'ocrBalanced
            End If
        End If
        Return True
' Errors jump here past Return True, so the function returns False.
HandleError:
    End Function ' SwitchOCREngine

    Private Function CurrentOCREngine() As Short
        On Error GoTo HandleError
        ' -1 is returned when the selected engine matches none of the known ones.
        CurrentOCREngine = -1
        Dim nOcr As Short
        nOcr = frmStartupControls1.ocrControl.Engines().Selected
        If nOcr = GetExperVisionIndex() Then
            Return 0
        ElseIf nOcr = GetFineReaderIndex() Then
            Return 1
        ElseIf nOcr = GetScanSoftIndex() Then
            Return 2
        End If
        Exit Function

HandleError:
        Assert(False, "CurrentOCREngine")
    End Function ' CurrentOCREngine

    Function GetExperVisionIndex() As Short
        Dim i As Short
        On Error GoTo HandleError
        GetExperVisionIndex = -1
        With frmStartupControls1.ocrControl
            For i = 1 To .Engines().count
                ' Engines are numbered from 1; the first name containing "RTK" wins, and -1 means
                ' none was found or the lookup failed.
                If .Engines()(i).Name Like "*RTK*" Then
                    Return i
                End If
            Next
        End With
        Exit Function
HandleError:
        Assert(False, "GetExperVisionIndex")
    End Function 'GetExperVisionIndex

    Function GetFineReaderIndex() As Short
        Dim i As Short
        On Error GoTo HandleError
        GetFineReaderIndex = -1
        With frmStartupControls1.ocrControl
            For i = 1 To .Engines().count
                ' Either name pattern identifies the FineReader engine.
                If .Engines()(i).Name Like "*FineEngine*" _
                Or .Engines()(i).Name Like "*FineReader*" Then
                    Return i
                End If
            Next
        End With
        Exit Function
HandleError:
        Assert(False, "GetFineReaderIndex")
    End Function 'GetFineReaderIndex

    Function GetScanSoftAccurateIndex() As Short
        On Error GoTo ErrHandler 'ErrHandler
        GetScanSoftAccurateIndex = -1
        Exit Function
ErrHandler:
        Assert(False, "GetScanSoftAccurateIndex")
    End Function 'GetScanSoftAccurateIndex
    Function GetScanSoftFastIndex() As Short
        On Error GoTo ErrHandler 'ErrHandler
        GetScanSoftFastIndex = -1
        Exit Function
ErrHandler:
        Assert(False, "GetScanSoftFastIndex")
    End Function 'GetScanSoftFastIndex
    Function GetScanSoftIndex() As Short
        Return -1 'ScanSoft no longer available
    End Function 'GetScanSoftIndex

    Function GetOCREngineName() As String
        On Error GoTo ErrHandler 'ErrHandler
        GetOCREngineName = ""
        ' This has a side effect: gOCREngine is rewritten to a usable code before its name is
        ' returned. With ScanSoft never available, an out-of-range code always becomes 1.
        If gOCREngine = 0 And Not ExperVisionIsAvailable() Then
            gOCREngine = 1
        End If
        If gOCREngine <> 0 And gOCREngine <> 1 And gOCREngine <> 2 Then
            If ScanSoftIsAvailable() Then
                gOCREngine = 2
            Else
                gOCREngine = 1
            End If
        End If

        Select Case gOCREngine
            Case 1
                GetOCREngineName = "FineReader"
            Case 2
                GetOCREngineName = "ScanSoft"
            Case Else
                GetOCREngineName = "ExperVision"
        End Select

        Exit Function
ErrHandler:
        Assert(False, "OCR::GetOCREngineName()")
        Resume Next
    End Function

    Sub SwitchOCRSpeed(NewSpeedOption As Short)
        On Error GoTo ErrHandler 'ErrHandler
        gOCRSpeed = NewSpeedOption
        ' Only 0 and 1 are stored, so the balanced speed in SwitchOCREngine is used only when
        ' gOCRSpeed is set elsewhere.
        If gOCRSpeed <> 0 And gOCRSpeed <> 1 Then
            gOCRSpeed = 0
        End If
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Scan", "OCRSpeedCode", CStr(gOCRSpeed))
        Exit Sub

ErrHandler:
        Assert(False, "OCR::SwitchOCRSpeed()")
        Resume Next
    End Sub

    Public Sub TwoPageTimer()
        frmInvisibleControls.timerTwoPage.Enabled = True
    End Sub

    Public Sub SetTwoPageSplitFlag(ByVal SplitDone As Boolean)
        bTwoPageSplitDone = SplitDone
    End Sub

    Public Function GetTwoPageSplitFlag() As Boolean
        GetTwoPageSplitFlag = bTwoPageSplitDone
    End Function

    Public Function FixOCRSpaces(ByVal inStr As String) As String
        'This function will fix a string containing spaces. Adds a ascii160
        'to all the spaces. A string of any length can be passed to this
        'function
        On Error GoTo ErrHandler 'ErrHandler

        Dim lenStr As Integer, i As Integer, tchar As String

        'get the length of the string

        lenStr = Len(inStr)

        'idiot proof for zero length strings

        If lenStr = 0 Then
            ' Empty input returns one Chr(160), not an empty string, so passing "" through this
            ' and RestoreOCRSpaces gives a single space.
            FixOCRSpaces = Chr(160)
            Exit Function
        End If

        'Loop through the string, extracting each character. If the character
        'is a space, add an ascii160. Else, add the character to the new string.

        FixOCRSpaces = ""
        For i = 1 To lenStr
            tchar = Mid(inStr, i, 1)
            If tchar = " " Then
                FixOCRSpaces = FixOCRSpaces & Chr(160)
            Else
                FixOCRSpaces = FixOCRSpaces & tchar
            End If
        Next i
        Exit Function

ErrHandler:
        Assert(False, "OCR::FixOCRSpaces()")
        Resume Next
    End Function

    Public Function RestoreOCRSpaces(ByVal inStr As String) As String
        'This function will return a string with the ointeligible ascii160
        'changed back to regular spaces. This function will be called each
        'time a string is passed to the normal read engine.

        On Error GoTo ErrHandler 'ErrHandler

        Dim lenStr As Integer, i As Integer, tchar As String

        'get the length of the string

        lenStr = Len(inStr)

        'idiot proof for zero length strings

        If lenStr = 0 Then
            ' Empty input returns one space, not an empty string.
            RestoreOCRSpaces = Chr(32)
            Exit Function
        End If

        'Loop through the string, extracting each character. If the character
        'is an ascii160, convert it back to an ascii32. If the character is
        'not an ascii160, add it to the return string

        RestoreOCRSpaces = ""
        For i = 1 To lenStr
            tchar = Mid(inStr, i, 1)
            If tchar = Chr(160) Then
                RestoreOCRSpaces = RestoreOCRSpaces + Chr(32)
            Else
                RestoreOCRSpaces = RestoreOCRSpaces + tchar
            End If
        Next i

        Exit Function

ErrHandler:
        Assert(False, "OCR::RestoreOCRSpaces()")
        Resume Next
    End Function

    Public Function AddOCRSpaces(ByVal inStr As String) As String
        On Error GoTo ErrHandler 'ErrHandler

        Dim lenStr As Integer, i As Integer, tchar As String

        lenStr = Len(inStr)

        If lenStr = 0 Then
            AddOCRSpaces = Chr(160)
            Exit Function
        End If

        AddOCRSpaces = ""
        For i = 1 To lenStr
            tchar = Mid(inStr, i, 1)
            ' Every character with code 32 or below, including tabs and line breaks, becomes
            ' Chr(160); for example "a", tab, "b" becomes "a", Chr(160), "b".
            If Asc(tchar) <= 32 Then
                AddOCRSpaces = AddOCRSpaces & Chr(160)
            Else
                AddOCRSpaces = AddOCRSpaces & tchar
            End If
        Next i

        Exit Function

ErrHandler:
        Assert(False, "OCR::AddOCRSpaces()")
        Resume Next
    End Function

    '----------------------------------------------------------------------------------------
    'Now checking ALL SCAN languages not just the default SCAN language
    '  Should present warning only if NONE of the SCAN languages match the READ language.
    Public Sub WarnIfScanLangDiffers()
        ' The warning appears once until ChangeScanLanguage changes the scan languages and clears
        ' bScanLangWarned, and never during a command-line exit.
        If Not ScanLanguagesContainReadingLanguage(gScanLanguages, gReadingLanguage) And Not bScanLangWarned And Not CommandLineExit Then
            DALNELIOBox(GetMsg(8944), "NADANADA", MB_OK, -1, False, 0)
            bScanLangWarned = True
        End If
    End Sub

    Public Sub VirInit()
        ' Sized 65 lines and 513 words.
        ReDim vLines(0 To 64)
        ReDim vWords(0 To 512)

    End Sub
    Public Sub VirInvalidate()
        ' Clearing these flags makes the next VirValidate rebuild the page data instead of
        ' returning early.
        gVirValid = False
        ReadingStringUpToDate = False
        ParagraphInfoValid = False
    End Sub
    ''' <summary>
    ''' Reload reading string, offsets, words, lines from current OCR page
    ''' </summary>
    ''' <remarks>Call whenever text has been edited in read mode or 
    ''' the word offsets have changed</remarks>
    Public Sub VirValidate(Optional ByVal PageOCR As Object = Nothing, Optional ByVal DocIndex As Short = 0, _
    Optional ByVal CurrentPage As Object = Nothing)
        Dim Page As Short

        ' Nothing is rebuilt while the data is still marked valid; call VirInvalidate first to
        ' force a reload.
        If gVirValid Then Exit Sub

        ' Zero when uninitialized, so convert to a real default
        If DocIndex < 1 Then
            DocIndex = ActiveDocumentTag()
            If DocIndex < 1 Then
                Assert(False, "VirValidate: no active doc")
                Exit Sub
            End If
        End If

        If PageOCR Is Nothing Then
            Page = Document(DocIndex).NumOcrPage
            ' A page number of zero or less means the document has no recognized page to read
            ' from.
            If Page <= 0 Then
                Assert(False, "VirValidate: no page")
                Exit Sub
            End If

            PageOCR = OcrPage(Page)
        End If

        If CurrentPage Is Nothing Then CurrentPage = Document(DocIndex).CurrentPage

        ' The third argument is True only when the caller passed a page other than the document's
        ' current page.
        VirBuild(PageOCR, DocIndex, CurrentPage IsNot Document(DocIndex).CurrentPage, CurrentPage)
    End Sub
End Module
