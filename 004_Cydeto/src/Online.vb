' Manages the application's online book features: the search-result array and a download queue of
' library book objects, plus the progress text for the current download. It also loads and saves
' per-site login records as delimited strings in the preferences, and decrypts downloaded
' Bookshare files. It locates the Classic Literature content and runs AccessText searches through
' a single shared accessor object. The queue depends on a call order: InitOnlInfToFetch sets up an
' empty slot, AddToFetchQueue fills or appends, StartNextFetch starts one entry at a time, and
' CancelAllFetches stops started entries and resets the queue.
Option Strict Off
Option Explicit On
Imports Welnemex.KAccessTextModule

Module Online
    
    ''' <summary>
    ''' One queue or result entry: the book object and a flag that stays True until StartNextFetch
    ''' has started that entry's download.
    ''' </summary>
    Public Structure typOnlItmInfo
        Dim objBkInfo As ONLINEBOOKSLib.bookInfo
        Dim boolDownload As Boolean
    End Structure

    ''' <summary>
    ''' After InitOnlInfSearched this holds a single slot whose book is Nothing, which the count
    ''' functions treat as an empty list.
    ''' </summary>
    Public arrOnlInfSearched() As typOnlItmInfo
    Public arrOnlInfToFetch() As typOnlItmInfo
    Public boolFetchInProgress As Boolean
    Public strTitleBeingFetched As String
    ''' <summary>
    ''' Bytes received so far and total size of the current download. A size of zero means the total
    ''' is not known, and GetFetchStatus then shows the raw byte count instead of a percentage.
    ''' </summary>
    Public lngTransferred As Integer
    Public lngDownloadSize As Integer
    Public strClassicLitLoc As String
    Public Const CLASSICLIT_UL_PATH = "\Shared Collections\Classic Literature\"
    ''' <summary>
    ''' Must equal the SiteName of a site in the book library's site collection, because
    ''' UpdateClassicLitLoc finds the Classic Literature site by this name.
    ''' </summary>
    Public Const CLASSICLIT_SITE = "Classic Literature CD"

    Public Const CLASSICLIT_UL_PATH_FF As String = "\classic_literature\"

    ''' <summary>
    ''' Queue index of the entry most recently started by StartNextFetch.
    ''' </summary>
    Public intLastFetchedIdx As Short

    ''' <summary>
    ''' Created on the first AccessText search and kept for later searches. Being declared
    ''' WithEvents lets AccessTextSearchAgainRequestHandler receive its SearchAgainRequest event.
    ''' </summary>
    Dim WithEvents atnAccesor As AtnAccessor
    ''' <summary>
    ''' Defaults only: DoAccessTextSearch uses these when the matching preference values are absent.
    ''' </summary>
    Private ReadOnly ATN_API_KEY As String = "YOUR_ATN_API_KEY"
    Private ReadOnly ATN_URL_SEARCH As String = "https://accesstext.gatech.edu/atn-dev/develop/api/titles/search"
    Private ReadOnly ATN_URL_GET_DOWNLOAD_LINK As String = "https://accesstext.gatech.edu/atn-dev/develop/api/titles/getDownloadUrl"


    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : CntOnlInfSearched()
    ' Purpose   : Count the number of online searched books in the array
    ' Parameters: none
    ' Returns   : number of searched books
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Function CntOnlInfSearched() As Short
        On Error GoTo ErrHndlr
        Dim i As Short


        ' The count is taken from the last slot. If that slot has no book, the result is 0, which
        ' is the state InitOnlInfSearched leaves. Otherwise the result is UBound + 1, e.g. slots
        ' 0..4 filled gives 5. An unallocated array raises an error, and the handler returns the 0
        ' already set.
        CntOnlInfSearched = 0
        i = UBound(arrOnlInfSearched)
        If arrOnlInfSearched(i).objBkInfo Is Nothing Then
        Else
            CntOnlInfSearched = i + 1
            Exit Function
        End If


        Exit Function


        ErrHndlr:
        Exit Function
    End Function
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : CntOnlInfToFetch()
    ' Purpose   : Count the number of online searched books waiting to be fetched in the array
    ' Parameters: none
    ' Returns   : number of queued books
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Function CntOnlInfToFetch() As Short
        On Error GoTo ErrHndlr
        Dim i As Short


        ' Same rule as CntOnlInfSearched: an empty last slot counts as 0, otherwise UBound + 1. A
        ' queue that was never allocated also gives 0, through the Nothing check.
        CntOnlInfToFetch = 0
        If Not arrOnlInfToFetch Is Nothing Then
            i = UBound(arrOnlInfToFetch)
            If arrOnlInfToFetch(i).objBkInfo Is Nothing Then
            Else
                CntOnlInfToFetch = i + 1
                Exit Function
            End If
        End If


        Exit Function


        ErrHndlr:
        Exit Function
    End Function
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : InitOnlInfSearched
    ' Purpose   : Initialize the array of search results
    ' Parameters: none
    ' Returns   : nothing
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub InitOnlInfSearched()
        ' Leaves one empty slot rather than no array, so UBound works and the count reads 0.
        ReDim arrOnlInfSearched(0)
        arrOnlInfSearched(0).objBkInfo = Nothing
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : InitOnlInfToFetch
    ' Purpose   : Initialize the fetch queue
    ' Parameters: none
    ' Returns   : none
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub InitOnlInfToFetch()
        ReDim arrOnlInfToFetch(0)
        arrOnlInfToFetch(0).objBkInfo = Nothing
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : AddToFetchQueue
    ' Purpose   : Add a book to the currently selected download file list
    ' Parameters: onlInfo - the book info
    ' Returns   : none
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub AddToFetchQueue(ByRef onlInfo As typOnlItmInfo)
        On Error GoTo ErrHndlr
        Dim i As Short


        ' The count doubles as the target index. With only the empty slot present the count is 0,
        ' so slot 0 is overwritten instead of appended after. With 3 entries the array grows to
        ' index 3. ReDim Preserve also creates the array if it was never allocated.
        i = CntOnlInfToFetch()
        ReDim Preserve arrOnlInfToFetch(i)
        ' Only the book object is copied. The new entry is always marked as waiting, whatever flag
        ' the caller's structure holds.
        arrOnlInfToFetch(i).boolDownload = True
        arrOnlInfToFetch(i).objBkInfo = onlInfo.objBkInfo


        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "AddToFetchQueue")
        Resume Next
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : StartNextFetch
    ' Purpose   : Launch the next download.
    ' Parameters: none
    ' Returns   : none
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub StartNextFetch()
        On Error GoTo ErrHndlr
        Dim i As Short


        ' Starts only the first waiting entry and returns, so each call begins at most one
        ' download. The flag is cleared before Fetch, so CancelAllFetches treats the entry as
        ' started and will terminate it.
        For i = 0 To CntOnlInfToFetch() - 1
            If arrOnlInfToFetch(i).boolDownload Then
                intLastFetchedIdx = i
                arrOnlInfToFetch(i).boolDownload = False
                arrOnlInfToFetch(i).objBkInfo.Fetch()
                InitNewFetchStatus(arrOnlInfToFetch(i).objBkInfo)
                Exit Sub
            End If
        Next i


        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "StartNextFetch")
        Resume Next
    End Sub
    ''' <summary>
    ''' Resets the progress counters so the status text begins at zero for the new title, and marks
    ''' a fetch as in progress.
    ''' </summary>
    Private Sub InitNewFetchStatus(ByRef bookInfo As ONLINEBOOKSLib.bookInfo)
        strTitleBeingFetched = bookInfo.Title
        lngTransferred = 0
        lngDownloadSize = 0
        boolFetchInProgress = True
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : GetFetchStatus
    ' Purpose   : returns the current fetch status to be displayed in the progress bar area
    ' Parameters: none
    ' Returns   : the status message if appropriate
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Function GetFetchStatus() As String
        Dim i As Integer




        GetFetchStatus = ""
        ' Message 8951 or 8952 gets two insertions. The inner call fills the first "%%" with the
        ' number and the outer call fills the next one with the title.
        If boolFetchInProgress Then
            If lngDownloadSize = 0 Then
                GetFetchStatus = InsertAtWildCard(InsertAtWildCard(GetMsg(8951), CStr(lngTransferred)), strTitleBeingFetched)
            Else
                ' The multiplication is done in Long so a large transferred count does not
                ' overflow Integer before the division. For example, 512 of 2048 bytes gives 51200
                ' \ 2048 = 25 percent.
                i = CInt((CLng(lngTransferred) * 100) \ lngDownloadSize)
                GetFetchStatus = InsertAtWildCard(InsertAtWildCard(GetMsg(8952), CStr(i)), strTitleBeingFetched)
            End If
        End If


    End Function
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : FetchInProgress
    ' Purpose   : Determine if a fetch is in progress
    ' Parameters: none
    ' Returns   : true if downloading is in fact in progress.
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Function FetchInProgress() As Boolean
        Return boolFetchInProgress
    End Function
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : CancelAllFetches
    ' Purpose   : Terminate any fetches in progress and clear any books queued for fetching
    ' Parameters: none
    ' Returns   : none
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub CancelAllFetches()
        On Error GoTo ErrHndlr
        Dim i As Short


        ' Only entries already started (flag cleared, book present) are terminated. Entries still
        ' waiting are simply discarded by the queue reset below.
        For i = 0 To CntOnlInfToFetch() - 1
            If Not arrOnlInfToFetch(i).boolDownload And _
                        Not arrOnlInfToFetch(i).objBkInfo Is Nothing Then
                arrOnlInfToFetch(i).objBkInfo.TerminateFetch()
            End If
        Next i

        If atnAccesor IsNot Nothing Then
            atnAccesor.CancelAnyCurrentDownloads()
        End If

        ' The queue is reset after both kinds of download have been stopped, and then the online
        ' buttons are switched back on, subject to the checks in OnlineEnableUI.
        InitOnlInfToFetch()
        OnlineEnableUI(True)

        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "CancelAllFetches")
        Resume Next
    End Sub
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : GetLastNewsDate
    ' Purpose   : Get the last new date from the settings
    ' Parameters: none
    ' Returns   : the date
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Function GetLastNewsDate() As String
        ' Read from the common settings file under a value name that depends on the product
        ' language, so each language keeps its own last news date.
        Return GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", NewsDateRegName, "", gCommonSettingsFile)
    End Function
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    ' Name      : SetLastNewsDate
    ' Purpose   : Write the last new date from the settings
    ' Parameters: strDate the date to write
    ' Returns   : none
    ' ----------------------------------------------------------------------------------------------------------------------------------------------------
    '
    Sub SetLastNewsDate(ByRef strDate As String)
        ' Written under the same language-dependent value name that GetLastNewsDate reads.
        SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", NewsDateRegName, strDate, gCommonSettingsFile)
    End Sub
    Private Function NewsDateRegName() As String
        NewsDateRegName = "LastNewsDate"
        ' English uses the plain name. Other languages append LanguageName's result to
        ' "LastNewsDate".
        If Not LangIsEnglish(gProductLanguage) Then
            NewsDateRegName = NewsDateRegName + LanguageName(gProductLanguage)
        End If
    End Function

    ''' <summary>
    ''' Set once from message 8950 when the module initializes. StripSubService removes this text
    ''' from names.
    ''' </summary>
    Public strSubService As String = GetMsg(8950)


    Public bSiteInfoLoaded As Boolean
    Private bMagSiteInfoLoaded As Boolean

    Public Sub LoadSiteInfo()
        On Error GoTo ErrHndlr
        Dim j As Short
        Dim intLast As Short
        Dim intCnt, i As Short
        Dim boolEnable As Boolean
        Dim strID, strSite, strPassword, strLine As String


        ' The flag is set before parsing, so the preference string is read at most once per
        ' session even if parsing stops early.
        If bSiteInfoLoaded Then Exit Sub
        bSiteInfoLoaded = True

        strLine = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "SiteInfo", "")



        ' Each record has the form site,enabled,userID,password; with the flag "1" meaning
        ' enabled. For example "A,1,bob,pw;" gives site A, enabled, user bob, password pw. The
        ' loop ends when a delimiter is not found, which happens after the last ";" or at a
        ' truncated record.
        intLast = 0
        Do
            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strSite = Mid(strLine, i, intLast - i)

            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strID = Mid(strLine, i, intLast - i)

            ' strID briefly holds the enabled flag and is then reused for the user ID field.
            boolEnable = (strID = "1")


            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strID = Mid(strLine, i, intLast - i)

            i = intLast + 1
            intLast = InStr(i, strLine, ";")
            If intLast = 0 Then Exit Sub
            strPassword = Mid(strLine, i, intLast - i)

            ' Looks for an existing site with the same name and overwrites it. If none matches,
            ' intCnt ends at j + 1 and the array grows by one. With no array at all CountSiteInfo
            ' gives -1, so intCnt is 0 and a one-slot array is created.
            j = CountSiteInfo()
            For intCnt = 0 To j
                If arrOnlSites(intCnt).strSiteName = strSite Then Exit For
            Next intCnt
            If intCnt > j Then ReDim Preserve arrOnlSites(intCnt)

            arrOnlSites(intCnt).strSiteName = strSite
            arrOnlSites(intCnt).boolEnabled = boolEnable
            arrOnlSites(intCnt).strUserID = strID
            arrOnlSites(intCnt).strPassword = strPassword
        Loop


        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "LoadSiteInfo")
        Resume Next
    End Sub

    '-Magazine Search
    Public Sub LoadMagSiteInfo()
        On Error GoTo ErrHndlr
        Dim j As Short
        Dim intLast As Short
        Dim intCnt, i As Short
        Dim boolEnable As Boolean
        Dim strID, strSite, strPassword, strLine As String


        ' Same record format and update rules as LoadSiteInfo, applied to the magazine site list
        ' and its own preference value and once-only flag.
        If bMagSiteInfoLoaded Then Exit Sub
        bMagSiteInfoLoaded = True

        strLine = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "MagSiteInfo", "")



        intLast = 0
        Do
            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strSite = Mid(strLine, i, intLast - i)

            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strID = Mid(strLine, i, intLast - i)

            boolEnable = (strID = "1")


            i = intLast + 1
            intLast = InStr(i, strLine, ",")
            If intLast = 0 Then Exit Sub
            strID = Mid(strLine, i, intLast - i)

            i = intLast + 1
            intLast = InStr(i, strLine, ";")
            If intLast = 0 Then Exit Sub
            strPassword = Mid(strLine, i, intLast - i)

            ' If the magazine array was never allocated, CountMagSiteInfo returns -1, so the first
            ' record creates slot 0.
            j = CountMagSiteInfo()
            For intCnt = 0 To j
                If arrOnlMagSites(intCnt).strSiteName = strSite Then Exit For
            Next intCnt
            If intCnt > j Then ReDim Preserve arrOnlMagSites(intCnt)

            arrOnlMagSites(intCnt).strSiteName = strSite
            arrOnlMagSites(intCnt).boolEnabled = boolEnable
            arrOnlMagSites(intCnt).strUserID = strID
            arrOnlMagSites(intCnt).strPassword = strPassword
        Loop


        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "LoadSiteInfo")
        Resume Next
    End Sub

    Public Sub SaveSiteInfo()
        On Error GoTo ErrHndlr
        Dim i, j As Short
        Dim strLine, strEnable As String


        strLine = ""
        j = CountSiteInfo()
        For i = 0 To j
            ' Len values are combined with Or as truth values. A site is saved only if it has a
            ' user ID or password, or is disabled, so an enabled site with no credentials is left
            ' out of the string.
            If Len(arrOnlSites(i).strUserID) Or Len(arrOnlSites(i).strPassword) Or Not arrOnlSites(i).boolEnabled Then
                strEnable = "0"
                If arrOnlSites(i).boolEnabled Then strEnable = "1"
                ' The record keeps the four-field layout LoadSiteInfo parses, with nothing between
                ' the user ID and the closing ";". Reloading therefore yields an empty password
                ' for the site.
                strLine = strLine + arrOnlSites(i).strSiteName + "," + strEnable + "," + arrOnlSites(i).strUserID + ",;"
            End If
        Next i
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "SiteInfo", strLine)


        Exit Sub


        ErrHndlr:
        OCR.Assert(False, "SaveSiteInfo")
        Resume Next
    End Sub

    Public Sub SaveMagSiteInfo()
        On Error GoTo ErrHndlr
        Dim i, j As Short
        Dim strLine, strEnable As String


        strLine = ""
        j = CountMagSiteInfo()
        For i = 0 To j
            ' Same selection and record layout as SaveSiteInfo, for the magazine site list.
            If Len(arrOnlMagSites(i).strUserID) Or Len(arrOnlMagSites(i).strPassword) Or Not arrOnlMagSites(i).boolEnabled Then
                strEnable = "0"
                If arrOnlMagSites(i).boolEnabled Then strEnable = "1"
                strLine = strLine + arrOnlMagSites(i).strSiteName + "," + strEnable + "," + arrOnlMagSites(i).strUserID + ",;"
            End If
        Next i
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "MagSiteInfo", strLine)

        Exit Sub

    ErrHndlr:
        OCR.Assert(False, "SaveSiteInfo")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the highest filled index, not a count, which is why callers loop 0 To the result.
    ''' Three filled sites give 2. A trailing slot with an empty name is excluded, so the single
    ''' empty slot from ClearSiteInfo gives -1.
    ''' </summary>
    Public Function CountSiteInfo() As Short
        Dim i As Short
        On Error GoTo ErrHndlr


        If arrOnlSites Is Nothing Then
            CountSiteInfo = -1
            Exit Function
        End If

        i = UBound(arrOnlSites)
        If Len(arrOnlSites(i).strSiteName) = 0 Then
            CountSiteInfo = i - 1
        Else
            CountSiteInfo = i
        End If
        Exit Function


        ErrHndlr:
        CountSiteInfo = -1
        Exit Function
    End Function

    Public Function CountMagSiteInfo() As Short
        Dim i As Short
        On Error GoTo ErrHndlr


        ' No Nothing check here: an unallocated array makes UBound raise an error, and the handler
        ' turns that into -1.
        i = UBound(arrOnlMagSites)
        If Len(arrOnlMagSites(i).strSiteName) = 0 Then
            CountMagSiteInfo = i - 1
        Else
            CountMagSiteInfo = i
        End If
        Exit Function


        ErrHndlr:
        CountMagSiteInfo = -1
        Exit Function
    End Function

    Private Sub ClearSiteInfo()
        ReDim arrOnlSites(0)
        arrOnlSites(0).strSiteName = ""
    End Sub

    Public Function BookShareDecrypt(ByRef strName As String, hWnd As Integer) As Boolean
        On Error GoTo ErrHndlr
        Dim strTmpNm As String


        BookShareDecrypt = False
        ' Files that are not encrypted skip everything and return True with the name unchanged.
        If frmOnline.onlBooks.IsEncryptedBookshare(strName) Then
            strTmpNm = AddExtension(strName, ".zip")
            ' The password dialog is configured through shared globals before it is shown. A
            ' return code other than 1 means no password was accepted, and the function returns
            ' False.
            gPassSite = "BookShare.org"
            gPassPWOnly = TRUE_Renamed
            gPassPassword = ""
            gPassOptional = FALSE_Renamed
            frmPassword.ShowDialog()
            If gPassReturn <> 1 Then Exit Function


            ' Errors are caught inline during decryption so a bad password produces a message box
            ' and a False result with the original file still in place. Normal error handling is
            ' restored afterwards.
            On Error Resume Next
            frmOnline.onlBooks.DecryptBookshareFile(strName, strTmpNm, gPassPassword)
            If Err.Number <> 0 Then
                DALNELIOBox(GetMsg(8954), "", tagArgs1.MB_OK, ButtonTypeConstants.vbExclamation Or vbMsgBoxSetForeground, FALSE_Renamed, hWnd)
                Exit Function
            End If

            On Error GoTo ErrHndlr


            ' The encrypted original is deleted. The decrypted file keeps its ".zip" name, which is
            ' handed back, so the caller unzips it.
            SafeKill(strName)
            strName = strTmpNm

        End If
        BookShareDecrypt = True

        Exit Function


        ErrHndlr:
        OCR.Assert(False, "BookShareDecrypt")
        Resume Next
    End Function

    Public Function InsertAtWildCard(strMsg As String, strInsert As String) As String
        Dim i As Short

        ' Replaces only the first "%%". Right skips both percent characters. For "Got %% KB", i is
        ' 5, Left gives "Got ", and Right takes 9 - 5 - 1 = 3 characters, " KB".
        i = InStr(strMsg, "%%")
        If i > 0 Then
            InsertAtWildCard = Left(strMsg, i - 1) + strInsert + Right(strMsg, Len(strMsg) - i - 1)
        Else
            InsertAtWildCard = strMsg
        End If
    End Function

    Public Function InsertAtWildCard2(ByRef strMsg As String, ByRef strInsert1 As String, ByRef strInsert2 As String) As String
        ' The two inserts fill the first and second "%%" in order, because the first call consumes
        ' the first marker.
        InsertAtWildCard2 = InsertAtWildCard(InsertAtWildCard(strMsg, strInsert1), strInsert2)
    End Function

    Sub OnlineEnableUI(Enable As Boolean)
        ' The requested state is overridden to disabled when online features are turned off or the
        ' program is in offline mode. Math Reader additionally needs MathReaderEnabled.
        If Not gTTOnlineEnabled Then Enable = False
        If bOfflineMode Then Enable = False
        EnableFeature(ButtonFeature.OnlineNews, Enable)
        EnableFeature(ButtonFeature.OnlineUpdate, Enable)
        EnableFeature(ButtonFeature.OnlineReferenceLookup, Enable)
        EnableFeature(ButtonFeature.OnlineMagazineSearch, Enable)
        EnableFeature(ButtonFeature.OnlineBookSearch, Enable)
        EnableFeature(ButtonFeature.ReadTheWeb, Enable)
        EnableFeature(ButtonFeature.Translate, Enable)

    	EnableFeature(ButtonFeature.MathReader, Enable AndAlso MathReaderEnabled())
    End Sub

    '-No online CD
    Public Function OnlineNoDisc(hWnd As Integer) As Boolean
        Dim i As Short
        Dim strLoc As String

        Dim strPath As String

        OnlineNoDisc = False


        ' Web license file retrieval for Classic Lit. path
        If IsWebLicProduct() Then

            strPath = gDownloadPath + "\Classic Literature CD\"
            If (Not DirExists(strPath)) Then
                CreateDirectory(strPath)
            End If

            ' Grab index file
            Dim bSuccess As Boolean = False

            Try
                bSuccess = modUniLib.UniLibAccessor.GetFile(CLASSICLIT_UL_PATH_FF & "index.txt", strPath & "Index.txt")
            Catch ex As Exception
                bSuccess = False
                OCR.Assert(False, "OnlineNoDisc " & ex.Message)
            End Try

            ' If the download fails, control falls through to the same disc prompt used by other
            ' products.
            If bSuccess Then
                strClassicLitLoc = strPath
                UpdateClassicLitLoc()
                OnlineNoDisc = True

                Exit Function
            End If
        End If

        strLoc = frmOnline.objClassLitSite.Location
        ' Three outcomes. Cancel returns False. No shows a second OK/Cancel box, where OK returns
        ' True without changing the location. Yes lets the user browse for a folder.
        i = DALNELIOBox(InsertAtWildCard(GetMsg(8955), strLoc), "", tagArgs1.MB_YESNOCANCEL, vbCritical, FALSE_Renamed, hWnd)
        Select Case i
            Case tagArgs1.IDCANCEL '-user said they had no disc
                Exit Function

            Case tagArgs1.IDNO '-print out activation code
                i = DALNELIOBox(GetMsg(8956), "", tagArgs1.MB_OKCANCEL, vbCritical, FALSE_Renamed, hWnd)
                If i = tagArgs1.IDCANCEL Then
                    Exit Function
                End If

            Case Else '-Load from path
                strClassicLitLoc = BrowseForPath(hWnd)

                If strClassicLitLoc = "" Then Exit Function
                ' A trailing backslash is ensured so later code can append file names directly to
                ' the location.
                If Right(strClassicLitLoc, 1) <> "\" Then strClassicLitLoc = strClassicLitLoc & "\"

                UpdateClassicLitLoc()

        End Select
        OnlineNoDisc = True
    End Function

    Public Function UpdateClassicLitLoc() As Boolean
        Dim j, i As Short
        Dim objSite As ONLINEBOOKSLib.BookSite

        UpdateClassicLitLoc = FALSE_Renamed
        ' BookSites is walked from index 1 to Count. The matching site is cached on the form even
        ' when no new location is set.
        j = frmOnline.onlBooks.BookSites.Count
        For i = 1 To j
            objSite = frmOnline.onlBooks.BookSites.Item(i)
            If objSite.SiteName = CLASSICLIT_SITE Then
                frmOnline.objClassLitSite = objSite
                ' A location is applied to the site and saved to the user preferences only when
                ' one is known. The function returns True whenever the site exists.
                If Len(strClassicLitLoc) Then
                    objSite.Location = strClassicLitLoc
                    SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "ClassicLitLoc", strClassicLitLoc)
                End If
                UpdateClassicLitLoc = TRUE_Renamed
                Exit For
            End If
        Next i

    End Function


    Public Function StripSubService(ByRef strName As String) As String
        StripSubService = ReplaceSubString(strName, strSubService, "")
    End Function

#Region "AccessText Search"

    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Actually do the book search.
    ''' </summary>
    ''' ------------------------------------------------------------------------
    Public Sub DoAccessTextSearch()
        ' Each setting comes from the preferences, with the module constants as fallbacks. If any
        ' of the three is empty, the search is skipped without notice.
        Dim apiKey As String = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "AtnApiKey", ATN_API_KEY)
        Dim searchUrl As String = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "AtnSearchUrl", ATN_URL_SEARCH)
        Dim downloadLinkUrl As String = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Online", "AtnGetDownloadLinkUrl", ATN_URL_GET_DOWNLOAD_LINK)

        If String.IsNullOrEmpty(apiKey) OrElse String.IsNullOrEmpty(searchUrl) OrElse String.IsNullOrEmpty(downloadLinkUrl) Then
            Exit Sub
        End If

        ' create handler object on first use
        If atnAccesor Is Nothing Then
            atnAccesor = New AtnAccessor
        End If

        ' set the required params
        atnAccesor.ApiKey = apiKey
        atnAccesor.SearchUrl = searchUrl
        atnAccesor.GetDownloadLinkUrl = downloadLinkUrl
        ' Settings are reapplied on every search, so changed preferences take effect on the reused
        ' accessor.
        atnAccesor.DownloadedFileDirectory = gDownloadPath

        ' create a search criteria object
        Dim sc As SearchCriteria = New SearchCriteria

        sc.PrimarySearchTerm = gOnlSearchPrimarySearchString
        ' Field names are sent as the lower-cased names of the chosen search-type values.
        sc.PrimarySearchField = gOnlSearchPrimarySearchType.ToString().ToLower()
        ' A secondary term is sent only when a conjunction was chosen. Otherwise only the primary
        ' term and field are set.
        If gOnlSearchConj <> frmOnlSearch.SearchConjectureType.Ignore Then
            sc.SecondarySearchField = gOnlSearchAdditionalSearchType.ToString().ToLower()
            sc.SecondarySearchTerm = gOnlSearchAdditionalSearchString
        End If

        atnAccesor.SearchAndRetrieve(sc)
    End Sub

    ''' <summary>
    ''' The flag is set before DoBookSearch so the search code can tell this request came from the
    ''' accessor.
    ''' </summary>
    Public Sub AccessTextSearchAgainRequestHandler() Handles atnAccesor.SearchAgainRequest
        ' indicate that this is intended in order to know when to show search params
        gAccessTextSearchAgainRequested = True

        DoBookSearch()
    End Sub

    '''  ----------------------------------------------------------------------------------------------------------------------------------------------------
    ''' <summary>
    '''     Return the file name of the first available AT download
    ''' </summary>
    ''' <returns>file path </returns>
    '''  ----------------------------------------------------------------------------------------------------------------------------------------------------
    Public Function AvailableAccessTextDownload() As String
        ' Returns an empty string until a first AccessText search has created the accessor.
        If atnAccesor IsNot Nothing Then
            Return atnAccesor.GetDownloadName()
        End If

        Return String.Empty
    End Function

    ''' <summary>
    ''' Does nothing when no accessor exists, since no download names have been recorded yet.
    ''' </summary>
    Public Sub ClearAvailableAccessTextDownloads()
        If atnAccesor IsNot Nothing Then
            atnAccesor.ClearDownloadedNames()
        End If
    End Sub

#End Region


End Module
