Option Compare Text
Option Strict Off
Option Explicit On

Imports vb = Microsoft.VisualBasic
Imports System.IO

Partial Module OCR

    'OCR page specific data

    'Correction file data

    Public Sub LoadDocumentOCRPage(ByVal DocIndex As Short, ByVal ReadingPage As Object)
        'Load an ocr page for the specified page of the current document. 
        'To save time, the function will look in the reading page for a 
        ' valid ocr stream in the background buffer

        On Error GoTo PROC_ERR
        Dim objOCRStream As Object
        Dim iIndex As Short
        Dim varNewPage As Object

        With Document(DocIndex)

            'Find an open slot in the ocr page pool
            .NumOcrPage = FindFreeOCRPage()

            'Pull the OCR stream from the PageRef
            objOCRStream = ReadingPage.OCRStream.Istream

            'Add this PageRef to the OCR pages control
            iIndex = frmStartupControls1.ocrControl.Pages.count + 1
            ' AddFromStream with count + 1 appends to the pages control. The control position can
            ' differ from the pool slot, which is why GetOCRPageIndex maps one to the other at
            ' release.
            varNewPage = frmStartupControls1.ocrControl.Pages.AddFromStream(iIndex, objOCRStream)

            'Remember this in our pool
            'NOTE This pool array MUST be in sync with the pages control
            'in terms of the order of indexes. This is because OCR data does
            'not carry its Page Number around with it. It's SUPPOSED to, but it
            'doesn't. The pages control seems to be in the same order as the documents
            'but we'll not depend on that.
            OcrPage(.NumOcrPage) = varNewPage

        End With

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "LoadDocumentOCRPage")
        Resume Next
    End Sub

    Public Sub LoadDocumentOCRPage2(ByVal DocIndex As Short, ByRef ReadingPage As Object)
        'Load an ocr page for the specified page of the current document. 
        'To save time, the function will look in the reading page for a 
        ' valid ocr stream in the background buffer

        'This version of the function is called by DoNextBkgd. It looks 
        'for a valid OCR stream in the bkgd object.

        On Error GoTo PROC_ERR

        Dim objOCRStream As Object
        Dim iIndex As Short
        Dim varNewPage As Object

        With Document(DocIndex)

            'Find an open slot in the ocr page pool
            .NumOcrPage = FindFreeOCRPage()

            'Pull the OCR stream from the PageRef
            objOCRStream = ReadingPage.OCRStream2.Istream

            'Add this PageRef to the OCR pages control
            iIndex = frmStartupControls1.ocrControl.Pages.count + 1
            varNewPage = frmStartupControls1.ocrControl.Pages.AddFromStream(iIndex, objOCRStream)

            'Remember this in our pool
            'NOTE This pool array MUST be in sync with the pages control
            'in terms of the order of indexes. This is because OCR data does
            'not carry its Page Number around with it. It's SUPPOSED to, but it
            'doesn't. The pages control seems to be in the same order as the documents
            'but we'll not depend on that.

            OcrPage(.NumOcrPage) = varNewPage

        End With

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "LoadDocumentOCRPage2")
        Resume Next
    End Sub

    Private Function FindFreeOCRPage() As Short

        On Error GoTo PROC_ERR
        Dim I As Short
        Dim iLoc As Short

        ' Pool indexes start at 1. Zero means no free slot was found, and elsewhere zero means "no
        ' OCR page".
        iLoc = 0
        If NumOCRPages() Then
            'Crudely find a hole in the list
            For I = 1 To UBound(OcrPage)
                If OcrPage(I) Is Nothing Then
                    iLoc = I
                    Exit For
                End If
            Next
        End If

        If iLoc = 0 Then
            'We have to add a page object to the end of the list
            ReDim Preserve OcrPage(NumOCRPages + 1)
            iLoc = UBound(OcrPage)
        End If

        FindFreeOCRPage = iLoc

PROC_EXIT:
        Exit Function

PROC_ERR:
        Assert(False, "FindFreeOCRPage")
        Resume Next
    End Function

    Public Function AnyOCRPagesInUse() As Boolean

        On Error GoTo PROC_ERR
        Dim bAnyVisibleSections As Boolean
        Dim I As Short

        bAnyVisibleSections = False
        ' Returns False without checking the pool unless at least one non-deleted document has a
        ' visible image control.
        If Not NoActiveDocument() Then

            For I = 1 To UBound(Document)
                If Not DocState(I).Deleted Then
                    If Document(I).ImageControl.Visible Then
                        bAnyVisibleSections = True
                    End If
                End If
            Next I
        End If

        If Not bAnyVisibleSections Then
            AnyOCRPagesInUse = False
            Exit Function
        End If

        AnyOCRPagesInUse = False

        Dim iObjUB As Short
        Dim iPool As Short

        If NumOCRPages() Then
            'Crudely find an object in the pool
            iObjUB = UBound(OcrPage)
            For iPool = 1 To iObjUB
                If Not OcrPage(iPool) Is Nothing Then
                    AnyOCRPagesInUse = True
                    Exit Function
                End If
            Next
        End If

PROC_EXIT:
        Exit Function

PROC_ERR:
        Assert(False, "AnyOCRPagesInUse")
        Resume Next
    End Function

    Public Sub ReleaseOCRPage(ByVal DocIndex As Short)
        On Error GoTo PROC_ERR

        'A speedy way to release the current document's ocr page
        If DocIndex = Nothing Then
            'Used by DoNonBkgd
            DocIndex = nRemoveOCRPage
        Else

            Dim iIndex As Short

            If Document(DocIndex).NumOcrPage <> 0 Then
                'This isn't just any page, it's here
                With Document(DocIndex)
                    'First get the page index
                    VirReleasePage(OcrPage(.NumOcrPage))
                    ' The control position is looked up at release time, not stored at load. It is
                    ' read before the slot is cleared and the COM object is released.
                    iIndex = GetOCRPageIndex(.NumOcrPage)
                    'Then release the page, remove it from our page pool
                    'and remove it from the OCR pages control.
                    ForcedComRelease(OcrPage(.NumOcrPage))
                    OcrPage(.NumOcrPage) = Nothing
                    .NumOcrPage = 0
                    If iIndex > 0 Then
                        frmStartupControls1.ocrControl.Pages.Remove(iIndex)
                    Else
                        Assert(False, "ReleaseOCRPage: PageIndex = 0")
                    End If
                End With
                Exit Sub

            ElseIf NumQueueItems() > 0 Then
                ' Only the head of the queue is being OCR'd. Other documents with no OCR page of
                ' their own have nothing to release here.
                If ocrQueue(1).Index <> DocIndex Then
                    Exit Sub
                End If
                'This page is being OCR'd, so handle it as the background page
            Else
                If Document(DocIndex).IsDisplayingText Then
                    'We'll hope you'll call us again when the text is done
                Else
                    If Document(DocIndex).CurrentPage Is Nothing Then
                    Else
                        'What did this guy do??!!! - this routine shouldn't be called on an empty OCR page
                    End If
                End If
                Exit Sub
            End If
        End If


        'Handle background OCR stuff
        Logtime("ReleaseOCRPage at DoBkgd, DocIndex = " & DocIndex & " BkgdNumOcrPage = " & BkgdNumOcrPage)
        ' Zero means there is no background page, so there is nothing to release.
        If BkgdNumOcrPage = Nothing Then
        ElseIf bDoingOCR Then
            'Under OCR, must wait until it's done
            Assert(nRemoveOCRPage = Nothing, "ReleaseOCRPage nRemoveOCRPage <> 0")
            ' While a page is being OCR'd it cannot be released. The request is parked in
            ' nRemoveOCRPage, and a later call with DocIndex 0 picks it up. Only one request can
            ' be pending, which is what the Assert checks.
            nRemoveOCRPage = DocIndex
        Else

            Dim iIndex As Short

            'First get the page index
            VirReleasePage(OcrPage(BkgdNumOcrPage))
            iIndex = GetOCRPageIndex(BkgdNumOcrPage)
            'Then release the page, remove it from our page pool
            'and remove it from the OCR pages control.
            ForcedComRelease(OcrPage(BkgdNumOcrPage))
            OcrPage(BkgdNumOcrPage) = Nothing
            BkgdNumOcrPage = Nothing
            If iIndex > 0 Then
                frmStartupControls1.ocrControl.Pages.Remove(iIndex)
            Else
                Assert(False, "ReleaseOCRPage: Bkgd PageIndex = 0")
            End If
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Dim lngErr As Integer
        ' Err is read before Assert because calls made inside the handler can reset Err.Number.
        lngErr = Err.Number
        Assert(False, "ReleaseOCRPage")
        ' Error 124 is treated like the busy case. The document is parked in nRemoveOCRPage so the
        ' release can be retried later.
        If lngErr = 124 Then
            nRemoveOCRPage = DocIndex
        End If
        Resume Next
    End Sub

    Private Sub SaveBkgdOCRPage(ByRef SavePage As Object)
        'Save the background OCR page for the current document into the 
        'section PageRef already allocated by the caller.
        On Error GoTo PROC_ERR

        Dim iCharacters As Integer
        Dim iIllegibleChars As Integer
        Dim iSuspectChars As Integer
        Dim iBroken As Integer
        Dim iTouched As Integer
        Dim aKPage As Object
        Dim aKStream As Object
        Dim fConfidence As Single
        Dim sTemp As String

        Logtime("SaveBkgdOCRPage " & BkgdNumOcrPage)

        If BkgdNumOcrPage = Nothing Then
            Exit Sub
        End If

        'Autocorrect the page
        AutoCorrect(OcrPage(BkgdNumOcrPage))

        'Get the KStream from the Section we are saving to
        aKPage = SavePage.OCRStream
        aKStream = aKPage.istream

        'Save the OCR page to the stream
        OcrPage(BkgdNumOcrPage).SaveToStream(aKStream)

        'Give our page info structure to the PageRef
        SavePage.ContainsOCRInfo = True

        ' From here on, a failure jumps to PROC_NO_STATS and ends the sub without resuming. The
        ' page is already saved and flagged, so only the remaining statistics tags are lost.
        On Error GoTo PROC_NO_STATS

        'Now get some statistics about the page
        'from the page to update the page reference.
        OcrPage(BkgdNumOcrPage).GetStatistics(iCharacters, iIllegibleChars, iSuspectChars, iBroken, iTouched)

        sTemp = iCharacters.ToString 'ocr characters
        SetPageTagValue(SavePage, "OCRChars", sTemp)

        sTemp = iIllegibleChars.ToString
        SetPageTagValue(SavePage, "OCRIllegible", sTemp)

        sTemp = iSuspectChars.ToString
        SetPageTagValue(SavePage, "OCRSuspect", sTemp)

        sTemp = gOCREngine.ToString
        SetPageTagValue(SavePage, "OCREngine", sTemp)
        ' A negative count is not written, so the OCRBroken and OCRTouched tags only appear when a
        ' count was reported.
        If Not iBroken < 0 Then
            sTemp = iBroken.ToString
            SetPageTagValue(SavePage, "OCRBroken", sTemp)
        End If
        If Not iTouched < 0 Then
            sTemp = iTouched.ToString
            SetPageTagValue(SavePage, "OCRTouched", sTemp)
        End If

        'TMP 00099544 not the best place to do this but the
        'general confidence level is wanted in the DBG branch
        fConfidence = GetConfidenceLevel(iCharacters, iIllegibleChars, iSuspectChars)
        sTemp = fConfidence.ToString
        SetPageTagValue(SavePage, "K3Conf", sTemp)

PROC_EXIT:
        Exit Sub
PROC_ERR:
        Assert(False, "SaveBkgdOCRPage")
        Resume Next

PROC_NO_STATS:
        Assert(False, "SaveBkgdOCRPage: no stats")

    End Sub

    'This one really works
    Private Sub AutoCorrect(ByRef PageOCR As Object)
        'Performs automatic spelling corrections, using search and replace list

        On Error GoTo PROC_ERR

        InitSrCorrect()

        Dim strWord As String
        Dim Result As SRCHREPLLib.ReplMatch
        Dim nDocTag As Short
        Dim nPageWordCount As Short 'Number of words in the current page
        Dim nPageWordNum As Short 'Current word being examined
        Dim ocrWord As VWord

        nDocTag = OCRDocumentTag
        With frmInvisibleControls.srCorrect
            ' An empty correction list leaves the page untouched.
            If .Count = 0 Then
                Exit Sub
            End If

            .SAPIString = False

            'Loop thru each word in the page
            nPageWordCount = VirWordCount(nDocTag, PageOCR)
            For nPageWordNum = 1 To nPageWordCount
                'Get OCR info for the current word
                ocrWord = VirGetWordN(nDocTag, PageOCR, nPageWordNum)
                ' Words with a WordID of 0 or less are skipped.
                If ocrWord.WordID > 0 Then
                    'Get text of the word
                    strWord = ocrWord.text
                    'Find corrections
                    Result = .MultiFind(strWord)
                    If Not Result Is Nothing Then
                        'Make changes in OCR data for the word
                        With Result
                            ' Splices the replacement over the matched span and keeps the text on
                            ' either side. For example, the word "tehs" with Offset 0, Length 3
                            ' and Replacement "the" keeps Right("tehs", 4 - 0 - 3) = "s" and
                            ' becomes "thes".
                            VirSetWordNText(nDocTag, nPageWordNum, (Left(strWord, .Offset) & .Replacement & Right(strWord, Len(strWord) - .Offset - .Length)))
                        End With
                    End If
                End If
            Next
        End With

PROC_EXIT:
        Exit Sub
PROC_ERR:
        Assert(False, "AutoCorrect")
        Resume Next
    End Sub

    Public Sub InitSrCorrect()
        'Initializes Spelling Correction file for gScanLanguages and opens it

        On Error GoTo PROC_ERR
        ' A list opened for other languages is closed, which also saves any edits, before the list
        ' for the current gScanLanguages is opened.
        If boolSrCorrectOpen And gScanLanguages <> strCorrectLang Then ExitSrCorrect()

        If Not boolSrCorrectOpen Then
            With frmInvisibleControls.srCorrect
                ' Open the file correction file in our data folder
                Dim gCorrectFileName As String
                gCorrectFileName = GetCorrectionFile(gScanLanguages)

                If IsWebLicProduct() Then
                    Dim vFile As New VersionedFile.VFile(gCorrectFileName, VersionedFile.VFile.VFileType.SharedUser, GetWebLicUserID().ToString, gKWSSessionId, gLocalSettingsFolderPath)
                    ' The latest shared version is fetched before CreateReplList reads the file.
                    vFile.GetLatestVersion()
                End If

                .CreateReplList(gCorrectFileName, False)

                boolSrCorrectOpen = True
                'Save the languages the file has been set up for
                strCorrectLang = gScanLanguages
            End With
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "InitSrCorrect")
        Resume Next
    End Sub

    Public Sub ExitSrCorrect()
        'Closes the Spelling Correction file if it's open. Saves if the list is dirty.

        On Error GoTo PROC_ERR

        If boolSrCorrectOpen Then
            With frmInvisibleControls.srCorrect
                ' Edits are saved before Close. The versioned file is then marked dirty so the
                ' saved list is picked up as a new version.
                If .IsDirty Then .Save()
                Dim gCorrectFileName As String = .FileName
                If IsWebLicProduct() Then
                    Dim vFile As New VersionedFile.VFile(gCorrectFileName, VersionedFile.VFile.VFileType.SharedUser, GetWebLicUserID().ToString, gKWSSessionId, gLocalSettingsFolderPath)
                    vFile.MakeDirty()
                End If
                .Close()
                boolSrCorrectOpen = False
                ' This value is never read while the list is closed. InitSrCorrect reopens
                ' whenever boolSrCorrectOpen is False and then overwrites it.
                strCorrectLang = "English"
            End With
        End If

PROC_EXIT:
        Exit Sub

PROC_ERR:
        Assert(False, "ExitSrCorrect")
        Resume Next
    End Sub
    ''' <summary>
    ''' The lookup order is the user copy under the translated name, then a user copy for each
    ''' language in a "|" combo, then the first installed base found, which is copied into the user
    ''' folder. If none exist it returns the user path of the first language, even though that file
    ''' is absent.
    ''' </summary>
    Public Function GetCorrectionFile(ByVal Lang As String) As String


        'Returns the filename for correction file based on language. 
        Dim lang_file As String

        'Start with user-modified version of current language
        lang_file = gUserAppDataDir & "\" & TranslateLanguageNames(Lang) & " Corrections.srp"

        If FileExists(lang_file) Then
            Return lang_file
        Else
            'If current language is a combo
            'find the first language of the real language that is present in the combo
            Dim arrlang() As String
            ' A name without "|" yields a single element, so arrlang(0) is always present.
            arrlang = Lang.Split("|")
            For Each reallang In arrlang
                'Check for an existing user modified version
                lang_file = gUserAppDataDir & "\" & reallang & " Corrections.srp"


                If FileExists(lang_file) Then
                    Return lang_file
                End If
            Next
            For Each reallang In arrlang
                lang_file = reallang & " Corrections.srp"
                'If that does not exist check if there is a base on installed 
                'If that exists copy it to the user-modified folder
                If FileExists(CommonDALNELIOFilesLoc & lang_file) Then
                    ' The copy only runs when the loop above found no user file with this name, so
                    ' an existing user-edited list is not overwritten.
                    FileCopy(CommonDALNELIOFilesLoc & lang_file, gUserAppDataDir & "\" & lang_file)
                    Return gUserAppDataDir & "\" & lang_file
                End If
            Next
            'return the first language in the combo even if it does not exist as a base
            Return (gUserAppDataDir & "\" & arrlang(0) & " Corrections.srp")
        End If
    End Function
    Public Function GetDefaultCorrectionFileName(ByVal Lang As String) As String
        Dim lang_file As String

        'Start with the installed version of current language
        lang_file = CommonDALNELIOFilesLoc & TranslateLanguageNames(Lang) & " Corrections.srp"

        If FileExists(lang_file) Then
            Return lang_file
        Else
            'If current language is a combo
            'find the first language of the real language that is present in the combo
            Dim arrlang() As String
            arrlang = Lang.Split("|")
            ' A single language returns its installed path even when that file does not exist.
            If arrlang.Length = 1 Then
                Return CommonDALNELIOFilesLoc & Lang & " Corrections.srp"
            End If
            For Each reallang In arrlang
                lang_file = CommonDALNELIOFilesLoc & reallang & " Corrections.srp"
                If FileExists(lang_file) Then
                    Return lang_file
                End If
            Next
            'return the first language in the combo even if it does not exist as a base
            Return (CommonDALNELIOFilesLoc & arrlang(0) & " Corrections.srp")
        End If
    End Function
    ''' <summary>
    ''' Unlike ExitSrCorrect, this closes without saving, so unsaved edits are dropped, and
    ''' strCorrectLang is left unchanged.
    ''' </summary>
    Public Sub DiscardSrCorrect()
        On Error Resume Next
        'Closes the Spelling Correction file if it's open.

        If boolSrCorrectOpen Then
            frmInvisibleControls.srCorrect.Close()
            boolSrCorrectOpen = False
        End If
    End Sub

    Public Sub SaveCurrentOCRPage(ByVal DocIndex As Short)
        'Saves the current OCR page into the stream
        'of the current PageRef. This function is 
        'dangerous because if there is no current page,
        'there will be a crash.
        'This function should not perform ACs at all
        On Error GoTo PROC_ERR

        Dim aKPage As Object
        Dim aKStream As Object

        With Document(DocIndex)

            ' Both checks are needed because the stream is taken from CurrentPage and the page
            ' from the pool slot. Without either one there is nothing to save.
            If (.NumOcrPage <> Nothing) And (Not .CurrentPage Is Nothing) Then
                'Get the KStream from the PageRef
                aKPage = .CurrentPage.OCRStream
                aKStream = aKPage.istream

                'Save the OCR page to the stream
                OcrPage(.NumOcrPage).SaveToStream(aKStream)

                'Give our page info structure to the PageRef
                .CurrentPage.ContainsOCRInfo = True

                'Clear the dirty flag
                .bOCRPageDirty = False
            End If

        End With

PROC_EXIT:
        Exit Sub
PROC_ERR:
        Assert(False, "SaveCurrentOCRPage")
        Resume Next
    End Sub

    Public Function GetTextDimensions(ByVal DocTag As Short) As viewerModule.KRect
        'Return the bounding rectangle around all of the text in the ocr page
        On Error GoTo PROC_ERR

        Dim iLeft As Short
        Dim iRight As Short
        Dim iTop As Short
        Dim iBottom As Short
        Dim iRegion As Short
        Dim iRegionCount As Short
        Dim iPage As Short
        Dim r As OCRINTERFACELib.RECTANGLE
        Dim videoRegion As Object
        Dim rText As viewerModule.KRect

        rText.top = 0
        rText.left = 0
        rText.bottom = 0
        rText.right = 0

        iPage = Document(DocTag).NumOcrPage

        ' With no OCR page, or no regions, the result stays at all zeros.
        If iPage <> Nothing Then
            iRegionCount = OcrPage(iPage).Regions.count
            For iRegion = 1 To iRegionCount
                videoRegion = OcrPage(iPage).Regions(iRegion)
                r = videoRegion.Rect
                ' The first region seeds the rectangle and later regions only widen it. Seeding
                ' from zeros instead would pin top and left to 0.
                If iRegion = 1 Then
                    With rText
                        .top = r.Top
                        .left = r.Left
                        .bottom = r.Bottom
                        .right = r.Right
                    End With
                Else
                    With rText
                        If r.Top < .top Then .top = r.Top
                        If r.Left < .left Then .left = r.Left
                        If r.Bottom > .bottom Then .bottom = r.Bottom
                        If r.Right > .right Then .right = r.Right
                    End With
                End If
            Next
        End If
        If Document(DocTag).bDisplaying150DPIColor Then
            ' Coordinates are halved for the 150 DPI color display. The result is stored back into
            ' a Short with banker's rounding, so a right edge of 1201 becomes 600 (600.5 rounded
            ' to even).
            rText.top = rText.top / 2
            rText.left = rText.left / 2
            rText.bottom = rText.bottom / 2
            rText.right = rText.right / 2
        End If
        GetTextDimensions = rText

PROC_EXIT:
        Exit Function
PROC_ERR:
        Assert(False, "GetTextDimensions")
        Resume Next
    End Function

    Public Function ExportASCIIText(ByVal Index As Short) As String
        'Export ascii renditions of text of all pages of all sections

        On Error GoTo PROC_ERR

        Dim strFull As String
        Dim PageCount As Short 'Number of pages in current section
        Dim PageNum As Short 'Current page in section
        Dim ps As Object

        strFull = "" 'nothing yet!

        With Document(Index)
            ' Only the pages of the current section are exported, and only when a file, a section
            ' and a current page are all present.
            If .DALNELIOFile Is Nothing = False _
        And (.CurrentSection Is Nothing = False And .CurrentPage Is Nothing = False) Then
                'Section
                ps = .CurrentSection.Pages
                PageCount = ps.Count

                For PageNum = 1 To PageCount
                    ResetReadingString(True)
                    ' The form feed separates pages and is never placed before the first non-empty
                    ' text. Leading pages with empty text add no separator.
                    If strFull <> "" Then strFull &= vbFormFeed 'With formfeeds
                    strFull &= ExportPageASCIIText(Index, PageNum, ps)
                Next
            End If
        End With

PROC_EXIT:
        ExportASCIIText = strFull
        Exit Function

PROC_ERR:
        Assert(False, "ExportASCIIText")
        ' On error the text built so far is still returned, because PROC_EXIT assigns strFull.
        GoTo PROC_EXIT

    End Function

End Module
