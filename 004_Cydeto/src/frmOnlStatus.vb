Option Strict Off
Option Explicit On

''' <summary>
''' Shows search progress and results, then sets gOnlStatusReturn to 1 for fetching, 2 for cancel or
''' 3 for searching again.
''' </summary>
Friend Class frmOnlStatus
    Inherits System.Windows.Forms.Form

    Private boolIgnoreChange As Boolean        'boolean to ignore itemcheck events
    ''' <summary>
    ''' Slot i belongs to site collection item i + 1. SearchPending and CheckForError treat -1 as a
    ''' search still running.
    ''' </summary>
    Private arrIntResultCount() As Short 'number of items per site... Index-1 = site number, -1 means not started yet
    Private intErrorState As Integer 'Contains last reported error during this search, sticky...

    Private boolExplicitUnload As Boolean 'whether a codfe-initiated close or a form-initiated close
    Private bLoading As Boolean 'are we still initializing the form ?
    ''' <summary>
    ''' This stays 0 until Load has finished.
    ''' </summary>
    Dim loadTick As Integer = 0

    Private Sub cmdCancel_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdCancel.Click
        'If the user Cancels during the initial searching of sites
        '(before GetInfos, but only a few).  Stop searching and exit the form. 
        'Don't try to start the fetching of more than one thing.

        'Stop searching the sites.
        CancelCommonCode()
        ' This is set before Close so that FormClosed does not run CancelCommonCode a second time
        ' and overwrite gOnlStatusReturn.
        boolExplicitUnload = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' The cancel path is shared by the Cancel button and any close not started by this form's own
    ''' code.
    ''' </summary>
    Private Sub CancelCommonCode()
        Dim iStatusReturn As Short

        ' The default return is 2. CheckForError may replace it with 3 when nothing was found.
        iStatusReturn = CheckForError(2)
        gOnlStatusReturn = iStatusReturn

        InitOnlInfSearched()
        Call frmOnline.RegisterFormForSendEvents(CType(Nothing, Form))
    End Sub

    Private Sub cmdHelp_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdHelp.Click
        Call HelpTopic("dboxes/online_menu/db_online_downloading")
    End Sub

    Private Sub cmdOK_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdOK.Click
        Dim tick As Integer
        ' Clicks within 250 ms after Load finished are ignored. With loadTick at 10000 and a click
        ' at 10200, the difference is 200 and the click is dropped. While loadTick is still 0
        ' there is no check.
        If loadTick <> 0 Then
            tick = GetTickCount()
            If tick - loadTick < 250 Then
                Exit Sub
            End If
        End If

        Call frmOnline.RegisterFormForSendEvents(CType(Nothing, Form))
        gOnlStatusReturn = CheckForError(1)
        ' StartFetching reads arrOnlInfSearched by row index, so it runs before
        ' InitOnlInfSearched.
        StartFetching()
        InitOnlInfSearched()
        boolExplicitUnload = True
        Me.Close()
    End Sub

    Private Sub cmdResearch_Click(eventSender As Object, eventArgs As EventArgs) Handles cmdResearch.Click
        Call frmOnline.RegisterFormForSendEvents(CType(Nothing, Form))
        gOnlStatusReturn = CheckForError(3) 'terminate and Research, Returns relogin strings.
        InitOnlInfSearched()
        boolExplicitUnload = True
        Me.Close()
    End Sub

    Private Sub frmOnlStatus_Activated(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Activated
        If bLoading Then bLoading = False

    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(6906)
        cmdHelp.Text = GetMsg(1002)
        cmdResearch.Text = GetMsg(6910)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblItems.Text = GetMsg(6903)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmOnlStatus_Load(eventSender As Object, eventArgs As EventArgs) Handles MyBase.Load
        LoadDesignerText()

        bLoading = True
        boolIgnoreChange = True

        ' Create a column for a checkbox
        lvwItems.Columns.Clear()
        lvwItems.Columns.Add("", "", lvwItems.Width - 40)
        lvwItems.Items.Clear()

        ' The form registers before StartSearch so that SearchDone, SearchProgress and
        ' RequestLogin callbacks reach it.
        Call frmOnline.RegisterFormForSendEvents(Me)
        LoadSiteInfo()
        UpdateResearchState()
        intErrorState = 0
        InitOnlInfSearched()
        txtStatus.Text = GetMsg(6905)

        StartSearch()

        boolIgnoreChange = False
        loadTick = GetTickCount()


    End Sub
    ''' <summary>
    ''' Each site's slot is marked -1 before its search starts. The search type decides which site
    ''' collection is used.
    ''' </summary>
    Private Sub StartSearch() 'Perform the search by looping thru all the sites.
        Dim ii As Short

        On Error GoTo SetError
        Dim frcSiteCount As Short
        If gOnlSearchType = OnlineSearchType.onlSearchDALNELIO Then
            frcSiteCount = frmOnline.objOnlineSites.Count
            ' With no sites this gives an empty array, and the later loops over it do nothing.
            ReDim arrIntResultCount(frcSiteCount - 1)

            ' OA dates count in days, so gCacheAge is in days. With 7, caches dated before a week
            ' ago are discarded before that site's search call.
            Dim tFileDate As Date = Date.FromOADate(Now.ToOADate - gCacheAge)

            For ii = 1 To frcSiteCount
                ' reset results count
                arrIntResultCount(ii - 1) = -1
                If frmOnline.objOnlineSites(ii).CacheDate < tFileDate Then Call frmOnline.objOnlineSites(ii).DiscardCache()
                frmOnline.objOnlineSites(ii).search(gOnlSearchQuery)
            Next ii
        Else
            If gOnlSearchType = OnlineSearchType.onlSearchMagazine Then
                frcSiteCount = frmOnline.objOnlineMagSites.Count
                ReDim arrIntResultCount(frcSiteCount - 1)

                Dim tFileDate As Date = Date.FromOADate(Now.ToOADate - gCacheAge)
                For ii = 1 To frcSiteCount
                    ' reset results count
                    arrIntResultCount(ii - 1) = -1
                    If frmOnline.objOnlineMagSites(ii).CacheDate < tFileDate Then Call frmOnline.objOnlineMagSites(ii).DiscardCache()
                    frmOnline.objOnlineMagSites(ii).SearchMag(gOnlSearchQuery)
                Next ii
            Else
                ' Other search types use the single DALNELIO site and one slot.
                ReDim arrIntResultCount(0)
                arrIntResultCount(0) = -1 'reset results count
                frmOnline.onlBooks.DALNELIOSite.Search(gOnlSearchQuery)
            End If
        End If
        cmdResearch.Enabled = False 'dim research if we start a new search
        WaitPointers()
        ChangeOnlStatusPointers(Windows.Forms.Cursors.WaitCursor)

        ' This lets pending messages, including any callbacks already queued, run before Load
        ' returns.
        System.Windows.Forms.Application.DoEvents()
        Exit Sub

SetError:
        ' Resume Next continues after the failing statement, so one failing site does not stop the
        ' later sites from being searched.
        Assert(False, "StartSearch")
        Resume Next
    End Sub

    Private Sub ChangeOnlStatusPointers(ByVal PointerStyle As System.Windows.Forms.Cursor)
        Dim iCurCtrl As Short

        On Error Resume Next   'better not get a type mismatch on pic boxes or labels
        Me.Cursor = PointerStyle

        For iCurCtrl = 0 To Me.Controls.Count - 1
            Me.Controls(iCurCtrl).Cursor = PointerStyle
        Next iCurCtrl
    End Sub

    ''' <summary>
    ''' Return codes seen here are 1 for OK, 2 for cancel and 3 for search again. With an empty list
    ''' it returns 3 whenever an error was recorded or the search type is not DALNELIO. It also ends
    ''' every site search still marked -1.
    ''' </summary>
    Private Function CheckForError(ByRef intDefRetCode As Short) As Short
        Dim ii As Short, frcSiteCount As Short

        On Error GoTo SetError

        CheckForError = intDefRetCode 'Default.

        If lvwItems.Items.Count = 0 Then
            If intErrorState <> 0 Then
                CheckForError = 3 'to prevent from getting stuck
            Else
                If gOnlSearchType <> OnlineSearchType.onlSearchDALNELIO Then CheckForError = 3
            End If
        End If
        Call frmOnline.RegisterFormForSendEvents(CType(Nothing, Form))
        'terminate any searches which are still outstanding
        frcSiteCount = UBound(arrIntResultCount)
        For ii = 0 To frcSiteCount
            If arrIntResultCount(ii) = -1 Then
                If gOnlSearchType = OnlineSearchType.onlSearchDALNELIO Then
                    Call frmOnline.objOnlineSites(ii + 1).TerminateSearch
                Else
                    If gOnlSearchType = OnlineSearchType.onlSearchMagazine Then
                        Call frmOnline.objOnlineMagSites(ii + 1).TerminateSearch
                    Else
                        frmOnline.onlBooks.DALNELIOSite.TerminateSearch()
                    End If
                End If
            End If
        Next ii
        Exit Function

SetError:
        Assert(False, "CheckForError")
        Resume Next
    End Function

    ''' <summary>
    ''' Only checked rows are queued. If none are checked, the UI is left alone and no fetch starts.
    ''' </summary>
    Private Sub StartFetching()
        Dim ii As Short, uCount As Short
        Dim fFetchStarted As Boolean

        fFetchStarted = False 'assume nothing checked, unless proven otherwise.
        uCount = lvwItems.Items.Count
        For ii = 0 To uCount - 1
            If lvwItems.Items.Item(ii).Checked Then
                ' This relies on list row ii and arrOnlInfSearched(ii) holding the same title,
                ' which the slot arithmetic in SearchDone keeps.
                AddToFetchQueue(arrOnlInfSearched(ii))
                fFetchStarted = True
            End If
        Next ii
        If fFetchStarted Then
            OnlineEnableUI(False)
            Call UpdateStatusDisplay(GetMsg(6907))
            StartNextFetch()
        End If
    End Sub

    Private Sub frmOnlStatus_FormClosed(eventSender As Object, eventArgs As FormClosedEventArgs) Handles MyBase.FormClosed
        On Error Resume Next
        ActivePointers() 'Removed Wait and NoIcon pointers due to Search
        ChangeOnlStatusPointers(Windows.Forms.Cursors.Default)
        ' A close started elsewhere, such as the title bar, takes the cancel path.
        If Not boolExplicitUnload Then CancelCommonCode()
    End Sub

    ''' <summary>
    ''' Nonzero search types always report the DALNELIO site. Otherwise the row index is mapped
    ''' through the per-site counts.
    ''' </summary>
    Private Function GetSiteNameForItem(ByRef lvwItem As System.Windows.Forms.ListViewItem) As String
        Dim ii As Short, iPrev As Short, iHim As Short, uSiteCount As Short, iUs As Short

        On Error GoTo SetError
        GetSiteNameForItem = ""
        If gOnlSearchType <> 0 Then
            'multisearch thru single book site
            GetSiteNameForItem = frmOnline.onlBooks.DALNELIOSite.SiteName
        Else
            uSiteCount = UBound(arrIntResultCount)
            If uSiteCount = 0 Then
                GetSiteNameForItem = frmOnline.objOnlineSites(1).SiteName
            Else
                iUs = lvwItem.Index + 1
                ' Ranges are open at the bottom and closed at the top. With counts 3 and 2,
                ' indexes 1 to 3 map to site 1 and 4 to 5 map to site 2.
                iPrev = 0 'min is 0, items from 1 to n on listview correspond 
                iHim = 0
                For ii = 0 To uSiteCount
                    iHim = iPrev + arrIntResultCount(ii)
                    If iUs > iPrev And iUs <= iHim Then
                        GetSiteNameForItem = frmOnline.objOnlineSites(ii + 1).SiteName
                        Exit For
                    End If
                    iPrev = iHim
                Next ii
            End If
        End If
        Exit Function

SetError:
        Assert(False, "GetSiteNameForItem")
        Resume Next
    End Function

    Private Sub lvwItems_ItemCheck(eventSender As Object, eventArgs As ItemCheckEventArgs) Handles lvwItems.ItemCheck
        If gSpeakMessages Then  'when narrator is on...
            Dim lvwItem As System.Windows.Forms.ListViewItem
            lvwItem = lvwItems.Items.Item(eventArgs.Index)
            If Len(lvwItem.Text) > 0 Then 'listview item is nonempty
                'NOTE: TTS often sounds badly truncated when interrupted.
                'So, this is merely a compromise -- smaller bits in a row sounds
                'less bad than bigger chunks when interrupted.

                TTSshutup() ' stop speaking immediately.
                TTSFinishSpeaking()  'Keep all the speaking clear so the listview items will not overlapped each other 
                ' or be interrupted.
                ' below line forces TTS Lang EN when search is EN in other lang GUI
                SwitchSpeakerLanguage(gReadingLanguage, False)
                TTSspeakCorrected(lvwItem.Text) 'Convert Omission to other language
            End If
        End If 'narrator is on?
    End Sub

    Private Sub lvwItems_Click(sender As Object, e As EventArgs) Handles lvwItems.Click
        'Put this up here so that will still work without an itemcheck event
        '
        If gSpeakMessages Then  'when narrator is on...
            Dim lvwItem As System.Windows.Forms.ListViewItem

            Dim screenPoint As Point = lvwItems.PointToClient(Cursor.Position)
            Dim hitTestInfo As ListViewHitTestInfo = lvwItems.HitTest(screenPoint)
            lvwItem = hitTestInfo.Item


            If Len(lvwItem.Text) > 0 Then 'listview item is nonempty
                'NOTE: TTS often sounds badly truncated when interrupted.
                'So, this is merely a compromise -- smaller bits in a row sounds
                'less bad than bigger chunks when interrupted.

                TTSshutup() ' stop speaking immediately.
                TTSFinishSpeaking()  'Keep all the speaking clear so the listview items will not overlapped each other 
                ' or be interrupted.
                ' below line forces TTS Lang EN when search is EN in other lang GUI
                SwitchSpeakerLanguage(gReadingLanguage, False)
                TTSspeakCorrected(lvwItem.Text) 'Convert Omission to other language
            End If
        End If 'narrator is on?

    End Sub


    Private Sub lvwItems_KeyUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles lvwItems.KeyUp
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Modifier keys are in the bits above &H10000 of KeyData, so Shift = 0 means Enter was
        ' pressed with no Shift, Ctrl or Alt.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        On Error Resume Next
        If KeyCode = System.Windows.Forms.Keys.Enter And Shift = 0 Then
            'Send enter to the OK button
            cmdOK.Focus()
            ' The Enter key goes through cmdOK, so it passes the same 250 ms check as a click.
            Windows.Forms.SendKeys.Send("{ENTER}")
        End If

        ' This runs on every key release, so toggling a checkbox with the space key updates Search
        ' Again.
        UpdateResearchState()
    End Sub

    Private Function SearchPending() As Boolean
        Dim ii As Short, frcSiteCount As Short

        SearchPending = False

        'Loop thru to look for any cases still = -1
        frcSiteCount = UBound(arrIntResultCount)
        For ii = 0 To frcSiteCount
            If arrIntResultCount(ii) = -1 Then
                SearchPending = True
                Exit For
            End If
        Next ii
    End Function
    ''' <summary>
    ''' This is called once for each site that finishes. It records the site's count, appends its
    ''' non-braille results to the list and array, and updates the status.
    ''' </summary>
    Public Sub SearchDone(ByRef bookSite As ONLINEBOOKSLib.IBookSite, ByRef Results As ONLINEBOOKSLib.IBookInfos, ByRef errorCode As Integer, ByRef errorMsg As String)
        Dim ii As Short
        Dim strSiteName As String
        Dim strText As String
        Dim frcItemCount As Short
        Dim intPreexistCount As Short
        Dim frcSiteCount As Short
        Dim TypResults As ONLINEBOOKSLib.IBookInfos = Nothing
        On Error GoTo SetError

        ' This runs on every callback, even while other sites are still searching.
        UpdateResearchState()
        ActivePointers() 'Removed Wait and NoIcon pointers due to Search
        ChangeOnlStatusPointers(Windows.Forms.Cursors.Default)
        ' get count of results
        If Results Is Nothing Or errorCode <> 0 Then
            frcItemCount = 0 'no results return, then return 0 count
        Else
            frcItemCount = Results.Count 'whatever has been searched so far.
        End If

        'Update count for this site
        If gOnlSearchType = OnlineSearchType.onlSearchDALNELIO Then
            frcSiteCount = frmOnline.objOnlineSites.Count
            For ii = 1 To frcSiteCount
                If frmOnline.objOnlineSites(ii) Is bookSite Then
                    arrIntResultCount(ii - 1) = frcItemCount
                    Exit For
                End If
            Next ii
            ' After Exit For, ii still holds the matched position, so the name is that of the
            ' reporting site.
            strSiteName = frmOnline.objOnlineSites(ii).SiteName
        Else
            If gOnlSearchType = OnlineSearchType.onlSearchMagazine Then
                frcSiteCount = frmOnline.objOnlineMagSites.Count
                For ii = 1 To frcSiteCount
                    If frmOnline.objOnlineMagSites(ii) Is bookSite Then
                        arrIntResultCount(ii - 1) = frcItemCount
                        Exit For
                    End If
                Next ii
                strSiteName = frmOnline.objOnlineMagSites(ii).SiteName
            Else
                strSiteName = frmOnline.onlBooks.DALNELIOSite.SiteName
                arrIntResultCount(0) = frcItemCount
            End If
        End If

        ' These two codes leave before the status text or any counts beyond this site's are
        ' updated.
        If errorCode = 639 Or errorCode = 606 Then
            'A PARTICULAR SITE HAS NO INFO THAT MATCHES OUR SEARCH QUERY.
            If OnlineNoDisc(Me.Handle.ToInt32) Then
                'Throw us back to search screen.
                If gOnlSearchType = OnlineSearchType.onlSearchDALNELIO Then
                    frmOnline.objOnlineSites(ii).search(gOnlSearchQuery)
                ElseIf gOnlSearchType = OnlineSearchType.onlSearchMagazine Then
                    frmOnline.objOnlineMagSites(ii).SearchMag(gOnlSearchQuery)
                Else
                    frmOnline.onlBooks.DALNELIOSite.Search(gOnlSearchQuery)
                End If
            Else
                'Must do something to avoid loop.
                If frmOnlSearch._sitesListView.CheckedItems.Count = 1 Then
                    ' Closing here leaves boolExplicitUnload False, so FormClosed runs
                    ' CancelCommonCode and the return code comes from CheckForError(2).
                    Me.Close()
                End If
            End If
            Exit Sub
        Else
            If errorCode <> 0 Then
                'SOME ERROR OCCURRED BEFORE/DURING SEARCH.
                'The NoCurrentOnlineSearch error is mean software developed (obsolete method of specifying online info), so don't report it.
                intErrorState = errorCode
                txtStatus.Text = InsertAtWildCard(InsertAtWildCard(GetMsg(6908), strSiteName), errorMsg)
                'we are searching something, but speak no message if no current online sites.
                strText = txtStatus.Text
                Call SpeakMessage(strText)

                ' The stored ID and password are cleared for every entry whose name equals
                ' strSiteForPassword. The loop runs to CountSiteInfo inclusive.
                If errorCode = 631 Then
                    'Reset the user id and password so won't report errors either.
                    frcSiteCount = CountSiteInfo()
                    For ii = 0 To frcSiteCount
                        If arrOnlSites(ii).strSiteName = strSiteForPassword Then
                            arrOnlSites(ii).strUserID = ""
                            arrOnlSites(ii).strPassword = ""
                        End If
                    Next ii
                End If
                ' The error path leaves before any results are added, so the error text stays in
                ' the status box.
                Exit Sub
            End If
        End If

        'If we're still here, then the search for this site succeeded
        If frcItemCount <> 0 Then
            If gOnlSearchType = OnlineSearchType.onlSearchFilters Then
                TypResults = Results
                frcItemCount = TypResults.Count 'in 12.3 this line was ABOVE
            Else
                TypResults = Results
            End If

        End If
        ' Lets sort BEFORE we gather items from the site.
        If frcItemCount <> 0 Then

            If gOnlSearchType = OnlineSearchType.onlSearchFilters Then
                TypResults.Sort("PatchVersion", False)
            End If

            If gOnlSearchType = 1 Then
                TypResults.Sort("Date", False)
            End If

            'Get the number of previously obtained items.
            intPreexistCount = CntOnlInfSearched()
            ' This grows the array by this site's result count. For example, 4 earlier items plus
            ' 3 new gives slots 0 to 6.
            ReDim Preserve arrOnlInfSearched(intPreexistCount + frcItemCount - 1)

            'Copy down the result to the listview and the array.

            For ii = 1 To frcItemCount
                'need to make sure adding this site's items would not cause magnitude of arrOnlInfSearched to exceed number of server items + number of user items
                If gOnlSearchType = OnlineSearchType.onlSearchFilters And ii > 1 Then Exit For
                If TypResults(ii).Audience.BrailleOnly = 0 Then 'braille books are not appropriate to this interface
                    If Len(TypResults(ii).Author) = 0 Then
                        strText = TypResults.Item(ii).Title 'Name.
                    Else
                        strText = InsertAtWildCard(InsertAtWildCard(GetMsg(6900), TypResults(ii).Title), TypResults(ii).Author) 'Title (by Author).
                    End If
                    lvwItems.Items.Add(strText)
                    lvwItems.Items.Item(lvwItems.Items.Count - 1).Checked = False
                    'Make the entries aware of what book they represent 
                    '  NOTE: CONVERT TO DALNELIO AUDIENCE
                    arrOnlInfSearched(intPreexistCount + ii - 1).objBkInfo = TypResults(ii)
                    arrOnlInfSearched(intPreexistCount + ii - 1).boolDownload = False
                Else
                    '"braillebooks" logic block added at Release 12.1 
                    ' "bump" the array cell to skip over non-compatible books (braille books)
                    intPreexistCount = intPreexistCount - 1

                End If
            Next ii
        End If
        'Finally, see if the search is still on-going.
        strText = ""
        ' While sites are pending, the count shown is this site's raw result count. Once all are
        ' done, it is the list row count, which leaves out braille titles.
        If SearchPending() Then
            strText = InsertAtWildCard(GetMsg(6911), bookSite.SiteName)
            If frcItemCount = 1 Then 'Found 1 item so far.
                strText = strText & " " & GetMsg(6909)
            Else 'Found N items so far.
                strText = strText & " " & InsertAtWildCard(GetMsg(6902), frcItemCount.ToString)
            End If
        Else
            strText = GetMsg(6904)
            frcItemCount = lvwItems.Items.Count
            If frcItemCount = 1 Then 'Found 1 item total.
                strText = strText & " " & GetMsg(6909)
            Else 'Found N items total.
                strText = strText & " " & InsertAtWildCard(GetMsg(6902), frcItemCount.ToString)
            End If
        End If

        If Len(strText) Then
            txtStatus.Text = strText
            Call SpeakMessage(strText)
        End If

        Exit Sub

SetError:
        Assert(False, "frmOnlStatus_SearchDone")
        Resume Next
    End Sub
    Public Sub SearchProgress(ByRef bookSite As ONLINEBOOKSLib.IBookSite, ByRef transferred As Integer, ByRef downloadSize As Integer)
        Dim percentComplete As Integer
        ' A size of 0 means no total is known, and this branch also avoids dividing by zero.
        If downloadSize = 0 Then
            'NOTE: Usually, we won't know the amount of stuff we will have to download,
            'OR we don't "own" every site to which we connect.  Either way, we don't compute
            'percentages and we don't have to use an actual "progress" bar.
            txtStatus.Text = InsertAtWildCard(InsertAtWildCard(GetMsg(6901), transferred.ToString), bookSite.SiteName)
        Else
            'Display the raw number of kilobytes downloaded and the percentage of the download that is
            'complete.  In the case where we download a book, we know the total download size and so we
            'can compute a percentage.  The "bookSite" has its "siteName", and that's all the info we have
            'in this situation.
            percentComplete = CInt((CLng(transferred) * 100) \ downloadSize)
            txtStatus.Text = InsertAtWildCard(InsertAtWildCard(GetMsg(6912), bookSite.SiteName), percentComplete.ToString)
        End If

    End Sub
    ''' <summary>
    ''' On return, Cancel is True unless the password dialog returned 1 with both fields filled.
    ''' </summary>
    Public Sub RequestLogin(ByRef bookSite As ONLINEBOOKSLib.IBookSite, ByRef userName As String, ByRef password As String, ByRef Cancel As Boolean)
        On Error GoTo SetError

        'Fill gPass... variables before calling Password Form
        gPassSite = bookSite.SiteName
        gPassPWOnly = False
        gPassUserID = userName
        gPassPassword = password
        gPassOptional = True
        frmPassword.ShowDialog()

        If gPassReturn = CStr(1) Then 'PW form OK button clicked.
            userName = gPassUserID
            password = gPassPassword
            ' An empty user name or password is treated the same as cancel.
            If Len(userName) = 0 Or Len(password) = 0 Then
                Cancel = True
            Else
                Cancel = False
            End If
        Else
            Cancel = True
        End If

        ' Credentials are stored only when the user did not cancel. DALNELIO searches use the book
        ' site list, and other searches use the magazine site list.
        If Not Cancel Then
            'Store password in memory so don't have to ask for it again later.
            If gOnlSearchType = OnlineSearchType.onlSearchDALNELIO Then
                'overwritten in SetStoredPassword
                SetStoredPassword(bookSite.SiteName, userName, password, arrOnlSites, CountSiteInfo())
            Else
                SetStoredPassword(bookSite.SiteName, userName, password, arrOnlMagSites, CountMagSiteInfo())
            End If
        End If

        Exit Sub

SetError:
        Assert(False, "RequestLogin")
        Resume Next
    End Sub


    Private Sub UpdateResearchState()
        Dim ii As Short
        Dim unselected As Boolean
        ' Search Again is available only for DALNELIO searches and only while nothing is checked.
        If gOnlSearchType <> OnlineSearchType.onlSearchDALNELIO Then
            'If the search engine had a single book site or was a filter site, Return Button isn't appropriate
            cmdResearch.Enabled = False
            Exit Sub
        End If
        'dim once at least one item is selected 
        unselected = True 'Assume nothing is selected
        For ii = 0 To (lvwItems.Items.Count - 1)
            If lvwItems.Items.Item(ii).Checked Then unselected = False : Exit For
        Next ii
        'The Search Again Button is only enabled when nothing has been checked.
        cmdResearch.Enabled = unselected
    End Sub

End Class
