Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmOnline
	Inherits System.Windows.Forms.Form
	
	'Electronic Bookshelf
	Public objOnlineSites As Object
	Public objOnlineMagSites As Object
	
	Public objClassLitSite As ONLINEBOOKSLib.BookSite
	
	Public frmSendEvents As Object
	Private strFormatChoice As String
	Private intFetchRetryCount As Short = 0

    Public Sub RegisterFormForSendEvents(ByRef frmIn As Form)
        Me.frmSendEvents = frmIn
    End Sub

    Private Sub frmOnline_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        intBookShareMember = 0
    End Sub

    Private Sub onlBooks_FetchDone(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_FetchDoneEvent) Handles onlBooks.FetchDone
        FetchDone(e.bookInfo, e.destFileNames, e.errorCode, e.errorMsg)
    End Sub
	
	Private Sub FetchDone(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByRef destFileNames() As String, ByVal errorCode As Integer, ByVal errorMsg As String)
		'Event procedure for fetch done.
        Dim boolStartNextFetch As Boolean
        Dim i As Short, j As Short
        Dim nCnt As Short
        Dim strCurrentDestFileName As String
        Dim strErrMsg As String
        Dim strDir As String, strPath As String
        Dim strDestFileName As String
        Dim strZipTempFolder As String
        Dim strDrive As String = "", strFName As String = ""

        On Error Resume Next
        strErrMsg = ""
        j = -1
        j = UBound(destFileNames)

        Dim boolDownloadedExe As Boolean = False

        On Error GoTo ErrHandler

        Dim boolClearErrorMsg As Boolean = True

        If (errorCode = 639 Or errorCode = 606) Then
            '      Can't get books.  Need OK reminder!
            If OnlineNoDisc(Me.Handle.ToInt32) Then
                'Keep downloading until we've fetched everything asked for.
                If (intLastFetchedIdx < CntOnlInfToFetch()) Then
                    arrOnlInfToFetch(intLastFetchedIdx).boolDownload = True
                    Call StartNextFetch()
                    Exit Sub
                End If
            Else
                If (frmOnlSearch._sitesListView.CheckedItems.Count = 1) Then
                    GoTo Exit_Sub
                End If
            End If
        End If

        If (errorCode = 648 Or errorCode = 649) Then
            '      Failed to start fetch or connect with server.  Retry n times!
            intFetchRetryCount = intFetchRetryCount + 1
            If (intFetchRetryCount > 24) Then
                strErrMsg = InsertAtWildCard(GetMsg(6746), bookInfo.Title)
                UpdateStatusDisplay(strErrMsg)
                boolClearErrorMsg = False
                GoTo Exit_Sub
            Else
                strErrMsg = InsertAtWildCard(GetMsg(6745), bookInfo.Title)
                UpdateStatusDisplay(strErrMsg)
                If (intLastFetchedIdx < CntOnlInfToFetch()) Then
                    arrOnlInfToFetch(intLastFetchedIdx).boolDownload = True
                    tmrTryAgain.Enabled = True  'Try again after 5 seconds
                    Exit Sub
                End If
            End If
        End If

        If (errorCode = 651) Then
            strErrMsg = GetMsg(10459)
            GoTo Exit_Sub
        ElseIf (errorCode = 637 AndAlso IsWebLicProduct()) Then
            If intLastFetchedIdx < CntOnlInfToFetch() Then
                arrOnlInfToFetch(intLastFetchedIdx).boolDownload = True
            End If

            For nCnt = 0 To CntOnlInfToFetch() - 1
                If (arrOnlInfToFetch(nCnt).boolDownload) Then
                    If (arrOnlInfToFetch(nCnt).objBkInfo.BookSite.SiteName = "Classic Literature CD") Then
                        'Get the next book to fetch. 
                        intLastFetchedIdx = nCnt
                        arrOnlInfToFetch(nCnt).boolDownload = False

                        Dim strBkPath As String = arrOnlInfToFetch(nCnt).objBkInfo.Property("Path")
                        Dim strBkDrive As String = ""
                        Dim strBkFile As String = ""

                        SplitPath(strBkPath, strBkDrive, strBkFile)

                        'goes into the download dir
                        strDir = gDownloadPath

                        If Not DirExists(strDir) Then
                            CreateDirectory(strDir)
                        End If

                        strPath = strDir & "\" & strBkFile
                        Dim boolGotFile As Boolean = False

                        Dim strClassLitDir As String = "\classic_literature\"

                        'If it's a folder, get all the files in it.
                        '  Don't unzip, leave that to AddMultipleBooks.
                        If (strBkPath.EndsWith("\")) Then

                            'Download all the files stored under this path
                            boolGotFile = (UniLibAccessor.GetFiles(strClassLitDir & strBkPath, destFileNames))

                            If Not DirExists(strPath) Then
                                CreateDirectory(strPath)
                            End If

                            For Each destFileName As String In destFileNames
                                boolGotFile = (UniLibAccessor.GetFile(strClassLitDir & strBkPath & destFileName, strPath & "\" & destFileName))
                                If (boolGotFile = True) Then
                                    AddToOnlineFileList(strPath & "\" & destFileName)
                                End If
                            Next

                        Else
                            boolGotFile = (UniLibAccessor.GetFile(strClassLitDir & strBkPath, strPath))

                            If (boolGotFile = True) Then
                                AddToOnlineFileList(strPath)
                            End If

                        End If
                        If (boolGotFile = True) Then
                            errorCode = 0
                            GoTo Exit_OrangeTab
                        End If

                        Exit For
                    End If
                End If
            Next
        End If

        intFetchRetryCount = 0

        'destFileNames() is an array of 0 or more successful fetches.
        'If downloaded exe file is pending, don't unzip it before it's needed (and then put in a Program Files folder)
        '  After restart new file will be installed.  User can delete them after deciding to reject its changes.
        If gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PATCH Then
            strDir = GetAllUserAppDataK3000() & "\Patches"
        Else
            strDir = gDownloadPath
        End If

        If Not DirExists(strDir) Then
            CreateDirectory(strDir)
        End If

        For i = 0 To j

            strCurrentDestFileName = destFileNames(i)

            SplitPath(strCurrentDestFileName, strDrive, strFName)
            strPath = (strDir & "\" & strFName)
            If ((ExtensionIs(strCurrentDestFileName, "exe")) And (errorCode = 0)) Then
                'Don't unzip a downloaded executable
                MoveOneFile(strCurrentDestFileName, strPath)
                strPendingPatch = strPath
                boolDownloadedExe = True
            Else
                If (ExtensionIs(strCurrentDestFileName, "bks")) Then
                    If Not BookShareDecrypt(strCurrentDestFileName, Me.Handle.ToInt32) Then
                        boolStartNextFetch = False
                        GoTo Exit_Sub
                    End If
                End If

                If (ExtensionIs(strCurrentDestFileName, "zip")) Then

                    If StrComp(strFormatChoice, "EPUB 3", CompareMethod.Text) = 0 Then
                        strPath = AddExtension(strPath, ".epub")

                        MoveOneFile(strCurrentDestFileName, strPath)

                        AddToOnlineFileList(strPath)
                    Else
                        Dim sgrFiles() As String, sgrFolder() As String, intCnt As Short

                        'Look for Single folder with Single file
                        Dim boolSingleSingleBook As Boolean = False

                        'Look in the zip file for files
                        Dim strZipSearchDir As String = strCurrentDestFileName & "\"
                        Dim strZipFileSpec As String = strCurrentDestFileName & "\*.*"

                        'Get a list of files, sorted by AlphaNum
                        sgrFiles = ZipFile.GetSortedFilesFromZipFile(strZipFileSpec,
                                                                     OnlineBooksConstants.SortType.srtByAlphaNum, ".zip\")

                        '  If the zip file has folders instead of files
                        If UBound(sgrFiles) < 1 Then
                            'Look to see if there's a single Folder in the zip file
                            strZipFileSpec = strCurrentDestFileName & "\*"

                            sgrFolder = ZipFile.GetSortedFoldersFromZipFile(strZipFileSpec, ".zip\")

                            '        It's Single, so get the Files in that folder
                            If (UBound(sgrFolder) = 1) Then
                                boolSingleSingleBook = True

                                'Look in the zip file for files
                                strZipSearchDir = strCurrentDestFileName & "\" & sgrFolder(1) & "\"
                                strZipFileSpec = strZipSearchDir & "*.*"

                                sgrFiles = ZipFile.GetSortedFilesFromZipFile(strZipFileSpec,
                                                                             OnlineBooksConstants.SortType.srtByAlphaNum, ".zip\")
                            Else
                                boolSingleSingleBook = False
                            End If
                        End If

                        'We know if we have a Single folder with Single file inside the zip file.
                        If (UBound(sgrFiles) > 1) Then
                            'Create a folder for the multiple files
                            strZipTempFolder = Strings.Left(strPath, Len(strPath) - 4)

                            Call CreateDirectory(strZipTempFolder)
                        ElseIf UBound(sgrFiles) < 1 Then 'Note if theres no book in the folder, fail
                            If errorCode = 0 Then errorCode = -1
                            errorMsg &= " Incorrect password, or downloaded file is corrupt or empty"
                            strZipTempFolder = strDir 'Redirect these files to the Download folder
                        Else
                            'Single file, just unzip it to the Download folder
                            strZipTempFolder = strDir
                        End If

                        For intCnt = 1 To UBound(sgrFiles)
                            'Copy a file in a zip file to a temp directory
                            strDestFileName = strZipTempFolder & "\" & sgrFiles(intCnt)
                            ZipFile.CopyOneFile(strZipSearchDir & sgrFiles(intCnt), strDestFileName)
                            AddToOnlineFileList(strDestFileName)
                        Next

                        If Not boolSingleSingleBook Then
                            'Look for folders in the zip file
                            strZipFileSpec = strCurrentDestFileName & "\*"

                            sgrFolder = ZipFile.GetSortedFoldersFromZipFile(strZipFileSpec, ".zip\")

                            For Each psFolder As String In sgrFolder
                                If (Not psFolder Is Nothing) Then
                                    'Look in the zip file for files in this folder
                                    strZipSearchDir = strCurrentDestFileName & "\" & psFolder & "\"
                                    strZipFileSpec = strZipSearchDir & "*.*"
                                    sgrFiles = ZipFile.GetSortedFilesFromZipFile(strZipFileSpec,
                                                                                 OnlineBooksConstants.SortType.srtByAlphaNum, ".zip\")
                                    If (UBound(sgrFiles) > 0) Then
                                        Dim strSubFolder As String = strZipTempFolder & "\" & psFolder
                                        CreateDirectory(strSubFolder)

                                        For intCnt = 1 To UBound(sgrFiles)
                                            'Copy a file in a zip file to a temp directory
                                            strDestFileName = strSubFolder & "\" & sgrFiles(intCnt)
                                            ZipFile.CopyOneFile(strZipSearchDir & sgrFiles(intCnt), strDestFileName)
                                        Next
                                    End If
                                End If
                            Next
                        End If

                        SafeKill(strCurrentDestFileName)

                    End If
                Else
                    MoveOneFile(strCurrentDestFileName, strPath)
                    AddToOnlineFileList(strPath)
                End If
            End If
        Next

Exit_OrangeTab:
        boolStartNextFetch = False

        j = CntOnlInfToFetch() - 1
        For i = 0 To j

            With arrOnlInfToFetch(i)
                If .objBkInfo Is bookInfo Then
                    .boolDownload = False
                    .objBkInfo = Nothing
                Else
                    If Not .objBkInfo Is Nothing Then
                        boolStartNextFetch = True
                    End If
                End If
            End With
        Next

        If (boolDownloadedExe) Then
            'If Orange Tab failed with downloaded exe file, display a fetch done message and continue
            strErrMsg = InsertAtWildCard(GetMsg(6744), bookInfo.Title)
            KWSLogDataPoint(Datapoints.ActionIndex.UPDATEDOWNLOADED, bookInfo.Title)
            If Not boolStartNextFetch Then
                If errorCode = 0 Then strErrMsg = strErrMsg & GetMsg(6741) 'Append "Continue loading"
            End If
        Else
            If errorCode = 0 Then
                strErrMsg = InsertAtWildCard(GetMsg(6742), bookInfo.Title)
                If (gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PUBLIC) Then
                    KWSLogDataPoint(Datapoints.ActionIndex.BOOKDOWNLOADED, bookInfo.BookSite.SiteName) 'Magazines A-Z (public/mag book fetched)
                ElseIf (gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_MAG) Then
                    KWSLogDataPoint(Datapoints.ActionIndex.MAGAZINEDOWNLOADED, bookInfo.BookSite.SiteName) 'Magazines by State
                End If
            Else
                strErrMsg = InsertAtWildCard(InsertAtWildCard(GetMsg(6743), bookInfo.Title), errorMsg)
            End If

            If Not boolStartNextFetch Then
                If errorCode = 0 Then strErrMsg = strErrMsg & GetMsg(6740) 'Append "Continue loading"
            End If
        End If

Exit_Sub:

        If (boolStartNextFetch) Then
            StartNextFetch()
        Else
            'This OK line affects both books and patches.
            InitOnlInfToFetch()
            boolFetchInProgress = False
            OnlineEnableUI(True)  'Must wait to enable until books are loaded.  Note there is still no UI reset when autopatch fails.

        End If

        If boolClearErrorMsg Then
            ClearStatusDisplay()
        End If

        If Len(strErrMsg) > 0 Then
            Call DALNELIOBox(strErrMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        End If

        If errorCode = 631 Then 'Login failed
            'Clear site password
            j = CountSiteInfo()
            For i = 0 To j
                If varModule.arrOnlSites(i).strSiteName = strSiteForPassword Then
                    arrOnlSites(i).strUserID = ""
                    arrOnlSites(i).strPassword = ""
                End If
            Next
            j = CountMagSiteInfo()
            For i = 0 To j
                If arrOnlMagSites(i).strSiteName = strSiteForPassword Then
                    arrOnlMagSites(i).strUserID = ""
                    arrOnlMagSites(i).strPassword = ""
                End If
            Next
        End If

        Exit Sub

ErrHandler:
        ' The error is read before Assert, whose On Error clears it.
        If errorCode = 0 Then errorCode = -1
        errorMsg &= " " & Err.Description
        Assert(False, "onlBooks_FetchDone")
        Resume Next

    End Sub

    Private Sub onlBooks_FetchProgress(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_FetchProgressEvent) Handles onlBooks.FetchProgress
        FetchProgress(e.bookInfo, e.transferred, e.downloadSize)
    End Sub

    Private Sub FetchProgress(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByVal transferred As Integer, ByVal downloadSize As Integer)
        'Event procedure to monitor the progress of fetch.
        'transferred: Nos. of transferred bytes.
        'downloadSize: Total file size.

        boolFetchInProgress = True
        strTitleBeingFetched = bookInfo.Title
        lngTransferred = transferred
        lngDownloadSize = downloadSize
        UpdateStatusDisplay(GetFetchStatus)
    End Sub

    Private Sub onlBooks_RequestFormatSelection(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_RequestFormatSelectionEvent) Handles onlBooks.RequestFormatSelection
        Dim intI, intJ, intCnt As Short
        Dim boolInList As Boolean
        Dim strListNames() As String
        Dim intListInts() As Integer

        intCnt = UBound(e.formatNames)
        'Just select old format choice if available
        For intI = 0 To intCnt
            If (e.formatNames(intI) = strFormatChoice) Then Exit For
        Next

        If intI <= intCnt Then
            'We have a previous format choice.
            e.cancel = False
            e.selectionIndex = intI
        Else

            'New format choice.
            'Figure out how many and which formats to offer user
            intI = 0
            For intJ = 0 To intCnt
                boolInList = False
                If (String.Compare(e.formatNames(intJ), "BRF Braille Digital Format", True) = 0) Then
                    'This is expensive, and we don't yet support it.
                    boolInList = True
                End If
                If Not boolInList Then
                    ReDim Preserve strListNames(intI)
                    strListNames(intI) = e.formatNames(intJ)
                    'One more item
                    ReDim Preserve intListInts(intI)
                    intListInts(intI) = intJ
                    intI = intI + 1
                End If
            Next

            If strListNames Is Nothing Then  'No supported choice
                e.cancel = True
            ElseIf strListNames.Length = 1 Then  'Only one choice
                'End with only one format to (try and) fetch
                e.selectionIndex = intListInts(0)
                e.cancel = False
                strFormatChoice = strListNames(0)
            Else
                Dim frmPickFmt As frmPickFmt = New frmPickFmt
                frmPickFmt.SetFormats(strListNames)
                If frmPickFmt.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    e.cancel = False
                    e.selectionIndex = intListInts(frmPickFmt.fmtChosen)
                    strFormatChoice = strListNames(frmPickFmt.fmtChosen)
                Else
                    e.cancel = True
                End If

            End If
        End If
    End Sub

	Private Sub onlBooks_RequestLogin(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_RequestLoginEvent) Handles onlBooks.RequestLogin
		RequestLogin(e.bookSite, e.userName, e.password, e.cancel)
	End Sub
	
	Private Sub RequestLogin(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByRef userName As String, ByRef password As String, ByRef Cancel As Boolean)
        'Event procedure to request user to login into the site.
        ' bookSite: The online book/magazine site that this event is for.
        '           Users from different sites will have different logins.
        ' userName: The login name the user has specified (used as a key).
        ' password: The password the user has specified.
        ' Cancel:   Return, user would not specify a login name or password.

        Dim boolGotPW As Boolean

        On Error GoTo ErrHandler

        strSiteForPassword = bookSite.SiteName

        If (gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PUBLIC) Then 'Public Libraries

            boolGotPW = GetStoredPassword(strSiteForPassword, userName, password, arrOnlSites, CountSiteInfo())

        ElseIf (gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_MAG) Then 'Local Magazines

            boolGotPW = GetStoredPassword(strSiteForPassword, userName, password, arrOnlMagSites, CountMagSiteInfo())

        Else
            Cancel = True
            Exit Sub
        End If

        If Not (boolGotPW) Then
            If Not (frmSendEvents Is Nothing) Then
                frmSendEvents.RequestLogin(bookSite, userName, password, Cancel)
            Else  'standard method of getting a password
                gPassSite = bookSite.SiteName
                gPassPWOnly = False
                gPassUserID = userName
                gPassPassword = password
                gPassOptional = False
                frmPassword.ShowDialog()
                If gPassReturn = CStr(1) Then
                    userName = gPassUserID
                    password = gPassPassword
                    If (Len(userName) = 0) Or (Len(password) = 0) Then
                        Cancel = True
                    Else
                        Cancel = False
                    End If
                Else
                    Cancel = True
                End If
            End If
            If (Cancel = False) Then
                If gOnlSearchType = Viewer.ONL_SEARCH_TYPE.ONL_SRCH_PUBLIC Then 'Public Libraries
                    SetStoredPassword(bookSite.SiteName, userName, password, arrOnlSites, CountSiteInfo())
                Else 'Local Magazines
                    SetStoredPassword(bookSite.SiteName, userName, password, arrOnlMagSites, CountMagSiteInfo())
                End If
            End If
        Else

            Cancel = False
        End If

        Exit Sub

ErrHandler:

        Assert(False, "onlBooks_RequestLogin")
        Resume Next
    End Sub

    Private Sub onlBooks_RequestMemberSelection(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_RequestMemberSelectionEvent) Handles onlBooks.RequestMemberSelection
        RequestMemberSelection(e.bookInfo, e.memberNames, e.cancel, e.selectionIndex)
    End Sub
	
	Private Sub RequestMemberSelection(ByVal bookInfo As ONLINEBOOKSLib.IBookInfo, ByRef memberNames() As String, ByRef Cancel As Boolean, ByRef selectionIndex As Integer)
        Dim nCnt As Short
        Dim i As Short

        On Error GoTo ErrHandler

        nCnt = UBound(memberNames)
        ReDim gMemberListArr(nCnt + 1)
        For i = 0 To nCnt
            gMemberListArr(i) = memberNames(i)
        Next
        If intBookShareMember > nCnt Then intBookShareMember = 0
        frmMemberList.ShowDialog()

        If (intSelectedMember < 0) Then
            Cancel = True
            Exit Sub
        Else
            selectionIndex = intSelectedMember
            'Save the user's last choice as the default
            intBookShareMember = intSelectedMember
            Cancel = False

            ReDim gMemberListArr(0)
        End If
        Exit Sub

ErrHandler:

        Assert(False, "onlBooks_RequestMemberSelection")
    End Sub

    Private Sub onlBooks_SearchDone(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_SearchDoneEvent) Handles onlBooks.SearchDone
        Dim objResults As ONLINEBOOKSLib.IBookInfos

        'AutoUpdate
        If (gAutoUpdate) Then
            Dim patchLink As String, patchfilename As String, patchPath As String
            Dim updateResult As DialogResult
            Dim strTemp As String

            frmAutoUpdate.PBUpdate.Value = frmAutoUpdate.PBUpdate.Maximum

            If (e.errorCode = 0) Then  ' no errors
                objResults = e.results
                If (objResults.Count > 0) Then
                    'We have found a patch
                    objResults.Sort("PatchVersion", False)

                    patchLink = objResults(1).Property("Path")
                    patchfilename = objResults(1).Property("PatchID")
                    patchPath = (gTempPath & "\" & PatchFileNameOnly(patchfilename))
                    updateResult = frmAutoUpdateQuestion.ShowDialog()
                    If updateResult <> System.Windows.Forms.DialogResult.Yes Then
                        Call ResetAutoUpdate()
                        Exit Sub
                    End If

                    strTemp = "frmOnline.onlBooks_SearchDone: Attempting to download patch file to " & patchPath & vbCrLf
                    OutputDebugString(strTemp)

                    Try
                        'download the patch
                        frmAutoUpdate.PBUpdate.Value = 0

                        frmAutoUpdate.lblStatus.Text = GetMsg(2502)

                        Dim webClient As New System.Net.WebClient
                        webClient.DownloadFile(patchLink, patchPath)
                        frmAutoUpdate.PBUpdate.Value = 100

                        SetRegCuShort("Software\DALNELIO", "autopatch", 1)

                        Dim kp As New KPatcher.KPatcher
                        kp.GetPatchControlMutex()
                        'Run patch
                        System.Diagnostics.Process.Start(patchPath)
                        End

                    Catch ex As Exception
                        Call ResetAutoUpdate()

                        strTemp = "AutoUpdate failed for " & patchPath & ". error = " & ex.Message
                        ForceLogtime(strTemp)
                    End Try
                Else
                    'No patch found
                    Call ResetAutoUpdate()
                End If
            Else
                Call ResetAutoUpdate()
                strTemp = "AutoUpdate failed " & e.errorMsg
                ForceLogtime(strTemp)
            End If
            Call ResetAutoUpdate()
        Else
            SearchDone(e.bookSite, e.results, e.errorCode, e.errorMsg)
        End If
    End Sub

    Private Function PatchFileNameOnly(ByVal strName As String) As String
        'Keep only the file name part, so the patch lands in the temp folder
        Dim intSep As Integer = Math.Max(InStrRev(strName, "\"), InStrRev(strName, "/"))
        Return Mid(strName, intSep + 1)
    End Function

    Private Sub ResetAutoUpdate()
        gAutoUpdate = False
        frmAutoUpdate.PBUpdate.Value = 100
        frmAutoUpdate.Close()
    End Sub

    Private Sub SearchDone(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByVal results As ONLINEBOOKSLib.IBookInfos, ByVal errorCode As Integer, ByVal errorMsg As String)
        '  Event handler called when online book/magazine search is over.
        Dim i, intCnt As Short

        On Error GoTo ErrHandler

        If errorCode = 631 Then 'Login failed
            'Clear site password
            intCnt = CountSiteInfo()
            For i = 0 To intCnt
                If arrOnlSites(i).strSiteName = strSiteForPassword Then
                    arrOnlSites(i).strUserID = ""
                    arrOnlSites(i).strPassword = ""
                End If
            Next

            intCnt = CountMagSiteInfo()
            For i = 0 To intCnt
                If arrOnlMagSites(i).strSiteName = strSiteForPassword Then
                    arrOnlMagSites(i).strUserID = ""
                    arrOnlMagSites(i).strPassword = ""
                End If
            Next
        End If


        If Not (frmSendEvents Is Nothing) Then
            frmSendEvents.SearchDone(bookSite, results, errorCode, errorMsg)
        End If

        Exit Sub

ErrHandler:
        Assert(False, "onlBooks_SearchDone")
        Resume Next

    End Sub

    Private Sub onlBooks_SearchProgress(ByVal sender As Object, ByVal e As AxONLINEBOOKSLib._IOnlineBooksCtrlEvents_SearchProgressEvent) Handles onlBooks.SearchProgress
        SearchProgress(e.bookSite, e.transferred, e.downloadSize)
    End Sub

    Private Sub SearchProgress(ByVal bookSite As ONLINEBOOKSLib.IBookSite, ByVal transferred As Integer, ByVal downloadSize As Integer)
        '  Event handler called periodically to report the status of a search.

        'AutoUpdate
        If (gAutoUpdate) Then
            frmAutoUpdate.PBUpdate.PerformStep()
        End If

        If Not (frmSendEvents Is Nothing) Then
            frmSendEvents.SearchProgress(bookSite, transferred, downloadSize)
        End If

    End Sub

    Private Sub AddToOnlineFileList(ByRef strNew As String)
        'Add to list of Online book files
        Dim strArr() As String, intZipItem As Short, intMaxZipitem As Short
        Dim strArchiveName As String

        On Error GoTo ErrHandler

        If (IsZipFile(strNew)) Then
            strArchiveName = strNew & "\*.*"

            strArr = ZipFile.GetSortedFilesFromZipFile(strArchiveName, OnlineBooksConstants.SortType.srtByAlphaNum, ".zip\")

            intMaxZipitem = UBound(strArr)

            For intZipItem = 1 To intMaxZipitem

                If IsReadableFile(strArr(intZipItem)) Then

                    nOnlineFilesFetched = nOnlineFilesFetched + 1
                    'redim 1 at a time, add this one file to its end
                    ReDim Preserve strOnlineFileFetched(nOnlineFilesFetched)

                    strOnlineFileFetched(nOnlineFilesFetched) = strNew & "\" & strArr(intZipItem)
                End If
            Next

        Else

            If IsReadableFile(strNew) Then
                nOnlineFilesFetched = nOnlineFilesFetched + 1
                'redim 1 at a time, add this one file to its end
                ReDim Preserve strOnlineFileFetched(nOnlineFilesFetched)
                strOnlineFileFetched(nOnlineFilesFetched) = strNew
            End If
        End If

        Exit Sub

ErrHandler:
        Assert(False, "onlBooks_AddToOnlineFileList")
        Resume Next

    End Sub

    Private Function IsReadableFile(ByRef strFileName As String) As Boolean
        'return false if the file is not readable
        IsReadableFile = False

        'Don't let these files get in!
        'NOT *.CSS Stylesheets, 
        'NOT *.NCX  OPF metadata (eBT 1.0)
        'NOT *.SMIL playlists for ePub3
        'NOT *.PNG which ePub3 may have
        'There may be more to come.  
        If (strFileName Like "*.css") Then
            'Is a stylesheet, unreadable by Word or vwr
        ElseIf (strFileName Like "*.ncx") Then
            'Is a meta file for epub, like DOM, but not readable
        ElseIf (strFileName Like "*.smil") Then
            'Is a meta file for epub3, like SAPI, but not readable
        ElseIf (strFileName Like "*.png") Then
            'Not an Ascii file, different fileheader, so Searches & Replaces don't work
        Else
            IsReadableFile = True
        End If

        Exit Function

    End Function

    Private Sub tmrTryAgain_Tick(sender As Object, e As EventArgs) Handles tmrTryAgain.Tick
        'Keep downloading until we've fetched everything asked for, after 5 seconds
        tmrTryAgain.Enabled = False
        StartNextFetch()
    End Sub

End Class
