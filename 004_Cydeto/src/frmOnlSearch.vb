' Dialog that collects an online book search: a primary author, title or ISBN term, an optional
' second term joined by AND or OR, and the set of sites to search. Load copies the previous search
' from the gOnlSearch* globals into the controls, fills the site list from
' frmOnline.objOnlineSites and arrOnlSites, and suppresses change handlers through
' formInitializing while doing so. After that, every radio or text change calls RebuildQuery,
' which keeps formattedSeachQuery and the query box in step. OK writes site choices back through
' UpdateSiteSelection and Online.SaveSiteInfo, copies the dialog state into the globals and sets
' gOnlSearchReturn to 1; every other way of closing leaves it at 2. When
' showAccessTextSearchOption is set, a special first list entry named accessTextSiteName is shown,
' and checking it switches the form into a single-site mode that saves and unchecks every other
' site, then restores them when it is unchecked.
Partial Friend Class frmOnlSearch
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Gates every accessTextSiteName code path; when False, the ISBN option is hidden and
    ''' AccessTextSearchSelected always reports False.
    ''' </summary>
    Private ReadOnly showAccessTextSearchOption As Boolean = False
    ''' <summary>
    ''' Query text handed to gOnlSearchQuery on OK; it stays empty while the inputs cannot form a
    ''' query, which is how the OK handler detects an incomplete search.
    ''' </summary>
    Private formattedSeachQuery As String = String.Empty
    ''' <summary>
    ''' True only while Load runs, so the CheckedChanged, TextChanged and ItemChecked handlers
    ''' ignore the values Load pushes into the controls.
    ''' </summary>
    Private formInitializing As Boolean
    Private radioButtonControlsForEnableTest As List(Of RadioButton)
    ''' <summary>
    ''' Display texts, including any strSubService suffix, of the sites that were checked when the
    ''' accessTextSiteName entry got selected, so they can be rechecked later.
    ''' </summary>
    Private saveSelectedSitesForAccessTextOpertion As New List(Of String)
    Private accessTextSiteName As String = String.Format("{0}{1}", "AccessText", strSubService)
    ''' <summary>
    ''' Set around programmatic check changes in the site list so that _sitesListView_ItemChecked
    ''' does not react to its own changes.
    ''' </summary>
    Private ignoreItemCheckedEvents As Boolean = False


#Region "Primary Search Element Globals"

    ''search conjectures
    Public Enum SearchConjectureType
        AndSearch
        OrSearch
        Ignore
    End Enum

    ''Primary types
    Public Enum PrimarySearchType
        Author
        Title
        Isbn
    End Enum

    ''Additional types

    Public Enum AdditionalSearchType
        Author
        Title
    End Enum

#End Region

    ''' <summary>
    ''' Copies the primary search kind and term into the globals; if no primary radio button is
    ''' checked, the previous gOnlSearchPrimarySearchType is kept.
    ''' </summary>
    Private Sub SetPrimarySearchGlobals()
        If _authorRadioButton.Checked Then
            gOnlSearchPrimarySearchType = PrimarySearchType.Author
        End If

        If _titleRatioButton.Checked Then
            gOnlSearchPrimarySearchType = PrimarySearchType.Title
        End If

        If _isbnRadioButton.Checked Then
            gOnlSearchPrimarySearchType = PrimarySearchType.Isbn
        End If

        gOnlSearchPrimarySearchString = _searchTermTextBox.Text
    End Sub

    ''' <summary>
    ''' Same pattern for the second term; the type global is kept when neither additional radio
    ''' button is checked.
    ''' </summary>
    Private Sub SetAdditionalSearchGlobals()
        If _authorAdditionalRadioButton.Checked Then
            gOnlSearchAdditionalSearchType = AdditionalSearchType.Author
        End If

        If _titleAdditionalRadioButton.Checked Then
            gOnlSearchAdditionalSearchType = AdditionalSearchType.Title
        End If

        gOnlSearchAdditionalSearchString = _additionalSearchTermTextBox.Text
    End Sub

    ''' <summary>
    ''' Applies localized captions; the author and title captions reuse the same message numbers in
    ''' both radio groups.
    ''' </summary>
    Private Sub LoadDesignerText()
        Text = LocaleModule.GetMsg(6867)
        _helpButton.Text = LocaleModule.GetMsg(1002)
        _conjectureOrRadioButton.Text = LocaleModule.GetMsg(6869)
        _conjectureIgnoreRadioButton.Text = LocaleModule.GetMsg(6862)
        _conjectureAndRadioButton.Text = LocaleModule.GetMsg(6860)
        _authorAdditionalRadioButton.Text = LocaleModule.GetMsg(6861)
        _titleAdditionalRadioButton.Text = LocaleModule.GetMsg(6864)
        _titleRatioButton.Text = LocaleModule.GetMsg(6864)
        _authorRadioButton.Text = LocaleModule.GetMsg(6861)
        _isbnRadioButton.Text = LocaleModule.GetMsg(10767)
        ToolTip1.SetToolTip(_isbnRadioButton, LocaleModule.GetMsg(10768))
        _cancelButton.Text = LocaleModule.GetMsg(1001)
        _okButton.Text = LocaleModule.GetMsg(1000)
        _sitesLabel.Text = LocaleModule.GetMsg(6836)
        _queryLabel.Text = LocaleModule.GetMsg(6830) 'Query
        _additionalSearchContainsLabel.Text = LocaleModule.GetMsg(6865) 'Contains
        _containsLabel.Text = LocaleModule.GetMsg(6865) 'Contains
        LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Refills the site list from frmOnline.objOnlineSites, checks the items according to the saved
    ''' arrOnlSites flags, then applies the special-entry mode; on any error it asserts and resumes
    ''' at the next statement.
    ''' </summary>
    Private Sub BuildSitesList()

        On Error GoTo ErrorHandler

        _sitesListView.Columns.Clear()
        _sitesListView.Columns.Add("", "", _sitesListView.Width - 40)

        _sitesListView.Items.Clear()

        ''Get the latest version of the site list.
        frmOnline.objOnlineSites = frmOnline.onlBooks.BookSites

        ' The collection is walked with 1-based indices.
        Dim lngSiteCounter, lngNumOnlSites As Short

        lngNumOnlSites = CType(frmOnline.objOnlineSites.Count, Short)

        Dim indexItemsChecked As Short = -1

        lngSiteCounter = 1
        ' The counter only advances when a site is kept. When a Braille-only site is removed, the
        ' next site shifts into the same index and the upper bound drops by one. For example, with
        ' 3 sites where site 2 is Braille-only, the indices visited are 1, 2 (removed), 2, giving
        ' 2 list items.
        Do While lngSiteCounter <= lngNumOnlSites

            Dim onlineSite As Object = frmOnline.objOnlineSites(lngSiteCounter)
            'If this is not a Braille only site ...
            If onlineSite.Audience.BrailleOnly = 0 Then


                If onlineSite.Membership = 0 Then
                    _sitesListView.Items.Add(onlineSite.SiteName)
                Else
                    ' Membership sites get the strSubService suffix on their display text;
                    ' StripSubService removes it again wherever the text is matched against
                    ' arrOnlSites or SiteName.
                    _sitesListView.Items.Add(onlineSite.SiteName & strSubService)
                End If

                ' Items.Add appends, so this counter always equals the index of the last added
                ' item, which is the item checked here.
                indexItemsChecked += 1
                _sitesListView.Items(indexItemsChecked).Checked = True
                lngSiteCounter += 1
                onlineSite = Nothing
            Else
                'Removing the braille only sites.
                onlineSite = Nothing
                frmOnline.objOnlineSites.Remove(lngSiteCounter)
                lngNumOnlSites -= 1
            End If
        Loop

        ''add AccessText element as the first entry and only if it is enabled
        If showAccessTextSearchOption Then
            ' Inserting at 0 shifts every site item up by one, so the counter is raised to stay
            ' equal to the last item index.
            _sitesListView.Items.Insert(0, New ListViewItem(accessTextSiteName))
            If gOnlineSearchUseAccessTextSearch Then
                _sitesListView.Items(0).Checked = True
            End If
            indexItemsChecked += 1
        End If

        Dim cntIndex As Short = CountSiteInfo()
        ' arrOnlSites entries override the default check state of the first item whose stripped
        ' text matches case-insensitively; a cntIndex of -1 skips the loop entirely.
        For index As Short = 0 To cntIndex
            For itemIndex As Short = 0 To indexItemsChecked
                If StrComp(arrOnlSites(index).strSiteName, StripSubService(_sitesListView.Items(itemIndex).Text), vbTextCompare) = 0 Then
                    _sitesListView.Items(itemIndex).Checked = arrOnlSites(index).boolEnabled
                    Exit For
                End If
            Next itemIndex
        Next


        ' keep only the default sites checked if associating sites not found
        If cntIndex = -1 Then 'associating sites not found in the config file
            ' With no saved entries, an item stays checked only if its text contains one of the
            ' first two hard-coded names and not the third; every other item is unchecked.
            For index As Short = 0 To _sitesListView.Items.Count - 1
                If (Not _sitesListView.Items(index).Text.Contains("Cavazza") AndAlso Not _sitesListView.Items(index).Text.Contains("Fondazione Ezio Galiano")) OrElse _sitesListView.Items(index).Text.Contains("Progetto Manuzio") Then
                    _sitesListView.Items(index).Checked = False
                End If
            Next
        End If

        UpdateClassicLitLoc() 'since BuildSiteList is called from the form load or refresh

        ' Runs last so that any saved check states are in place before the special-entry mode
        ' saves and unchecks them.
        ConfigureForCurrentAccessTextSelection()

        Exit Sub
ErrorHandler:
        Assert(False, "BuildSitesList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Reports whether the accessTextSiteName item exists and is checked; the found item is
    ''' returned through the ByRef argument so callers can skip it or compare against it.
    ''' </summary>
    Private Function AccessTextSearchSelected(ByRef accessTextItem As ListViewItem) As Boolean
        If Not showAccessTextSearchOption Then
            Return False
        End If

        ' FindItemWithText matches the first item whose text begins with the given string.
        accessTextItem = _sitesListView.FindItemWithText(accessTextSiteName)
        Return accessTextItem IsNot Nothing AndAlso accessTextItem.Checked
    End Function

    ''' <summary>
    ''' Switches the controls between single-site mode and normal mode. In single-site mode the free
    ''' query box is disabled and every other checked site is remembered and unchecked; in normal
    ''' mode the remembered sites are rechecked and the list is emptied. Callers must suppress
    ''' ItemChecked events around this call, because it changes check states itself.
    ''' </summary>
    Private Sub ConfigureForCurrentAccessTextSelection(Optional resetPrimarySearchType As Boolean = True)
        If Not showAccessTextSearchOption Then
            _isbnRadioButton.Visible = False
            Return
        End If

        Dim accessTextElement As ListViewItem = Nothing

        If AccessTextSearchSelected(accessTextElement) Then
            _isbnRadioButton.Enabled = True
            _queryLabel.Enabled = False
            _queryTextBox.Enabled = False
            _queryTextBox.Clear()
            gOnlineSearchUseAccessTextSearch = True

            ''remember the current selected sites and then unselect them all
            saveSelectedSitesForAccessTextOpertion.Clear()
            For Each item As ListViewItem In _sitesListView.Items
                If item Is accessTextElement Then Continue For
                If item.Checked Then
                    saveSelectedSitesForAccessTextOpertion.Add(item.Text)
                    item.Checked = False
                End If
            Next

        Else

            ''No AccessText element so make sure the controls are back to normal
            For Each siteName As String In saveSelectedSitesForAccessTextOpertion
                ' Saved texts are looked up by prefix through FindItemWithText; names no longer in
                ' the list are skipped.
                Dim listItem = _sitesListView.FindItemWithText(siteName)
                If listItem IsNot Nothing Then
                    listItem.Checked = True
                End If
            Next siteName

            _isbnRadioButton.Enabled = False
            _queryLabel.Enabled = True
            _queryTextBox.Enabled = True
            gOnlineSearchUseAccessTextSearch = False

            ' Only reset the primary search type when asked. This prevents adverse interactions with AccessText search.
            If resetPrimarySearchType Then
                ' Author becomes the primary type again because ISBN is disabled in normal mode.
                _authorRadioButton.Checked = True
            End If

            _containsLabel.Text = LocaleModule.GetMsg(6865)

            saveSelectedSitesForAccessTextOpertion.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Writes check states into arrOnlSites and drops disabled sites from frmOnline.objOnlineSites
    ''' before saving. Nothing is written while the special entry is checked, since the other sites
    ''' are only transiently unchecked then.
    ''' </summary>
    Private Sub UpdateSiteSelection()

        On Error GoTo ErrorHandler

        ''If AccessText is selected, then we do not want to update the list
        For Each siteItem As ListViewItem In _sitesListView.Items
            If siteItem.Checked AndAlso siteItem.Text = accessTextSiteName Then
                Exit Sub
            End If
        Next

        Dim lngListIndex, lngTotalSites As Short
        Dim lngSiteIndex, lngNumOnlSites As Short

        lngTotalSites = CType(_sitesListView.Items.Count - 1, Short)

        For lngListIndex = 0 To lngTotalSites

            ' CountSiteInfo is used as the highest index of arrOnlSites. It is re-read on each
            ' pass so that entries appended in earlier passes are searched too.
            lngNumOnlSites = CountSiteInfo()

            For lngSiteIndex = 0 To lngNumOnlSites
                If (StrComp(arrOnlSites(lngSiteIndex).strSiteName, StripSubService(_sitesListView.Items(lngListIndex).Text)) = 0) Then
                    Exit For
                End If
            Next lngSiteIndex


            ' When the inner loop finds no match it ends one past the bound. For example, a bound
            ' of 2 leaves lngSiteIndex at 3, and the ReDim below appends slot 3.
            If lngSiteIndex > lngNumOnlSites Then  ''Site not in the current list
                If Not _sitesListView.Items(lngListIndex).Checked Then  ''unchecked and we do not add it anyway

                    ''now check if this referenced site was not enabled and available in the saved state for AccessText operations.
                    If saveSelectedSitesForAccessTextOpertion.Contains(_sitesListView.Items(lngListIndex).Text) Then
                        ''don't add this entry since it has just been transliently removed for the AccessText search operation.
                    Else
                        '' add this entry to SiteArrayInfo as disabled
                        ReDim Preserve arrOnlSites(lngSiteIndex)

                        arrOnlSites(lngSiteIndex).strSiteName = StripSubService(_sitesListView.Items(lngListIndex).Text)
                        arrOnlSites(lngSiteIndex).boolEnabled = False
                        arrOnlSites(lngSiteIndex).strUserID = ""
                        arrOnlSites(lngSiteIndex).strPassword = ""
                    End If

                End If

            Else
                'Update the site preference on the list.
                arrOnlSites(lngSiteIndex).boolEnabled = _sitesListView.Items(lngListIndex).Checked

                If _sitesListView.Items(lngListIndex).Checked Then
                    'Keep the newly enabled site. Later addition of the site to
                    'list will cause this site removed from the cookie.
                Else 'the site is disabled.
                    'Remove the disabled online site.
                    Dim sitecount = CType(frmOnline.objOnlineSites.Count, Short)
                    ' Only the first site whose SiteName equals the stripped text is removed; Exit
                    ' For stops the loop before the shifted 1-based indices matter.
                    For indexSiteInfo As Short = 1 To sitecount
                        Dim oneSiteInfo = frmOnline.objOnlineSites(indexSiteInfo)
                        If oneSiteInfo.SiteName = StripSubService(_sitesListView.Items(lngListIndex).Text) Then
                            oneSiteInfo = Nothing
                            frmOnline.objOnlineSites.Remove(indexSiteInfo)
                            Exit For
                        End If
                    Next
                End If

            End If

        Next

        ''Save the site info to cookie.
        Online.SaveSiteInfo()

        Exit Sub
ErrorHandler:
        Assert(False, "UpdateSiteSelection")
        Resume Next
    End Sub

    ''' <summary>
    ''' The second term's controls are usable only when its joining mode is not Ignore.
    ''' </summary>
    Private Sub SetEnableState()
        Dim enableState = Not _conjectureIgnoreRadioButton.Checked

        _titleAdditionalRadioButton.Enabled = enableState
        _authorAdditionalRadioButton.Enabled = enableState
        _additionalSearchContainsLabel.Enabled = enableState
        _additionalSearchTermTextBox.Enabled = enableState
    End Sub

    ''' <summary>
    ''' Rebuilds formattedSeachQuery and the query box from the current inputs. Both are cleared
    ''' first, so any early exit leaves an empty query, which the OK handler treats as incomplete.
    ''' </summary>
    Private Sub RebuildQuery()

        On Error GoTo ErrorHandler

        _queryTextBox.Clear()
        formattedSeachQuery = String.Empty

        Dim accessTextSearchItem As ListViewItem = Nothing
        If AccessTextSearchSelected(accessTextSearchItem) Then
            ' In single-site mode the raw primary term is the query and the query box stays empty.
            formattedSeachQuery = _searchTermTextBox.Text
            If _isbnRadioButton.Checked Then
                ''special processing for ISBN numbers for AccessText
                ''that contain hyphens but are not validated from input
                formattedSeachQuery = formattedSeachQuery.Replace("-", String.Empty)
                If formattedSeachQuery.Length > 13 Then
                    UpdateStatusDisplay("The ISBN number cannot be more than 13 digits.")
                End If
            End If
            Exit Sub
        End If

        Dim querySearchString As String = String.Empty

        'Put together query string.
        If String.IsNullOrEmpty(_searchTermTextBox.Text) OrElse (Not _conjectureIgnoreRadioButton.Checked AndAlso String.IsNullOrEmpty(_additionalSearchTermTextBox.Text)) Then
            Exit Sub
        End If

        'Do primary search string.
        If _titleRatioButton.Checked Then  'Ttile is preferred.
            querySearchString = "title"
        ElseIf _authorRadioButton.Checked Then  'Author is next
            querySearchString = "author"
        End If

        ' Reserved characters are stripped rather than rejected, which also covers text that
        ' arrives without key presses, such as a paste.
        querySearchString = $"{querySearchString} contains ""{RemoveQueryCharacters(_searchTermTextBox.Text)}"""

        'Do the conjecture.
        If _conjectureAndRadioButton.Checked Then
            querySearchString += " & "
        ElseIf _conjectureOrRadioButton.Checked Then
            querySearchString += " | "
        End If

        If Not _conjectureIgnoreRadioButton.Checked Then
            'Do additional search string.
            If _titleAdditionalRadioButton.Checked Then
                querySearchString += "title"
            ElseIf _authorAdditionalRadioButton.Checked Then
                querySearchString += "author"
            End If

            ' For example, title "War (and) Peace" AND author "Tolstoy" yields: title contains
            ' "War and Peace" & author contains "Tolstoy". With Ignore, no joiner and no second
            ' clause are added.
            querySearchString = $"{querySearchString} contains """ + RemoveQueryCharacters(_additionalSearchTermTextBox.Text) + """"
        End If
        formattedSeachQuery = querySearchString

        _queryTextBox.Text = querySearchString
        Exit Sub
ErrorHandler:
        Assert(False, "RebuildQuery")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the input with every &lt; &gt; &amp; | ( ) and double quote removed, and all other
    ''' characters kept in order; these are the same characters ValidateKeyCode blocks while typing.
    ''' </summary>
    Friend Shared Function RemoveQueryCharacters(ByVal value As String) As String
        Dim builder As New System.Text.StringBuilder()
        For Each ch As Char In value
            If "<>&|()""".IndexOf(ch) < 0 Then builder.Append(ch)
        Next
        Return builder.ToString()
    End Function

    ''' <summary>
    ''' Filters a typed character code in place; a result of 0 tells the caller to discard the key.
    ''' </summary>
    Private Sub ValidateKeyCode(ByRef KeyAscii As Short)

        If _isbnRadioButton.Checked Then
            'Allow only numbers, X and dash.
            If ((KeyAscii >= 48 AndAlso KeyAscii <= 57) OrElse KeyAscii = 45 OrElse KeyAscii = 120 OrElse KeyAscii = 88) OrElse KeyAscii = 8 Then
            Else
                KeyAscii = 0
            End If

        Else
            'Disallow special characters used by open source full text search program
            Select Case Chr(KeyAscii)
                Case "<", ">", "&", "|", "(", ")", """"
                    Beep()
                    KeyAscii = 0
            End Select
        End If
    End Sub

    Private Sub _cancelButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _cancelButton.Click

        ClearStatusDisplay()

        ' A value of 2 reports a cancelled dialog to the caller; 1 is set only by a successful OK.
        gOnlSearchReturn = 2

        Me.Close()
    End Sub

    Private Sub _helpButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _helpButton.Click
        HelpTopic("dboxes/online_menu/db_online_search")
    End Sub

    Private Sub _okButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles _okButton.Click
        On Error GoTo ErrorHandler

        ' The query box can hold the text restored by Load while formattedSeachQuery is still
        ' empty, so the query is rebuilt before it is checked.
        If String.IsNullOrEmpty(formattedSeachQuery) Then
            RebuildQuery()
        End If

        Dim lngSiteIndex As Short
        If String.IsNullOrEmpty(formattedSeachQuery) Then
            UpdateStatusDisplay(LocaleModule.GetMsg(6868))
        Else
            Dim lngTotalSites As Short
            ' When no item is checked, the loop ends with the index equal to Items.Count, which is
            ' one past lngTotalSites.
            For lngSiteIndex = 0 To CType(_sitesListView.Items.Count - 1, Short)
                If _sitesListView.Items(lngSiteIndex).Checked Then Exit For
            Next lngSiteIndex
            lngTotalSites = CType(_sitesListView.Items.Count - 1, Short)

            If lngSiteIndex > lngTotalSites Then
                UpdateStatusDisplay(LocaleModule.GetMsg(6866))
                _sitesListView.Focus()
            Else 'If at least one site is selected ...
                'Update the selected/unselected sites.
                UpdateSiteSelection()

                'Set up primary search type global.
                SetPrimarySearchGlobals()

                'Set up additional search type global.
                SetAdditionalSearchGlobals()

                ''Set up search global for searh conjectures.
                If _conjectureAndRadioButton.Checked Then
                    gOnlSearchConj = SearchConjectureType.AndSearch
                ElseIf _conjectureOrRadioButton.Checked Then
                    gOnlSearchConj = SearchConjectureType.OrSearch
                Else
                    gOnlSearchConj = SearchConjectureType.Ignore
                End If

                ''Set up search text global.
                gOnlSearchQuery = formattedSeachQuery

                ' Marks the search as confirmed; Load preset 2, so any other close counts as
                ' cancel.
                gOnlSearchReturn = 1

                Me.Close()
            End If
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "frmOnlSearch: cmdOK_Click")
        Resume Next
    End Sub

    Private Sub frmOnlSearch_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        On Error GoTo ErrorHandler

        ' Stays set until the end of Load, so the radio and text assignments below do not trigger
        ' RebuildQuery or SetEnableState.
        formInitializing = True
        LoadDesignerText()

        ' Only the joining-mode and primary-type buttons affect SetEnableState; the second-term
        ' type buttons are left out.
        radioButtonControlsForEnableTest = New List(Of RadioButton) From {
            _conjectureAndRadioButton,
            _conjectureOrRadioButton,
            _conjectureIgnoreRadioButton,
            _authorRadioButton,
            _titleRatioButton,
            _isbnRadioButton
        }

        Select Case gOnlSearchConj

            Case SearchConjectureType.AndSearch
                _conjectureAndRadioButton.Checked = True
            Case SearchConjectureType.OrSearch
                _conjectureOrRadioButton.Checked = True
            Case SearchConjectureType.Ignore
                _conjectureIgnoreRadioButton.Checked = True
        End Select

        _searchTermTextBox.Text = gOnlSearchPrimarySearchString
        Select Case gOnlSearchPrimarySearchType
            Case PrimarySearchType.Author
                _authorRadioButton.Checked = True
            Case PrimarySearchType.Title
                _titleRatioButton.Checked = True
            Case PrimarySearchType.Isbn
                _conjectureIgnoreRadioButton.Checked = True
        End Select

        _additionalSearchTermTextBox.Text = gOnlSearchAdditionalSearchString
        Select Case gOnlSearchAdditionalSearchType
            Case AdditionalSearchType.Author
                _authorAdditionalRadioButton.Checked = True
            Case AdditionalSearchType.Title
                _titleAdditionalRadioButton.Checked = True
        End Select

        ' Shows the previous query, but formattedSeachQuery stays empty, so OK rebuilds it from
        ' the restored inputs unless a change handler already did.
        _queryTextBox.Text = gOnlSearchQuery

        'Read from cookie.
        LoadSiteInfo()

        BuildSitesList()

        SetEnableState()

        ' Default result, so closing the window without OK counts as cancel.
        gOnlSearchReturn = 2

        formInitializing = False
        Exit Sub
ErrorHandler:
        Assert(False, "frmOnlSearch: form_Load")
        Resume Next
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
    Handles _conjectureOrRadioButton.CheckedChanged, _
            _conjectureIgnoreRadioButton.CheckedChanged, _
            _conjectureAndRadioButton.CheckedChanged, _
            _titleRatioButton.CheckedChanged, _
            _authorRadioButton.CheckedChanged, _
            _isbnRadioButton.CheckedChanged, _
            _authorAdditionalRadioButton.CheckedChanged, _
            _titleAdditionalRadioButton.CheckedChanged

        'Avoid changes to Query during initialization of the ... form.
        viewerModule.UpdateStatusDisplay(String.Empty)

        ' The status line is cleared even during initialization; only the query and enable updates
        ' are skipped.
        If formInitializing Then Exit Sub

        Dim radioButton As RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
        If radioButton Is Nothing Then Exit Sub

        ' A group change raises the event once for the unchecked button and once for the checked
        ' one; rebuilding only on the checked one avoids doing the work twice.
        If radioButton.Checked Then
            RebuildQuery()
        End If

        If radioButtonControlsForEnableTest.Contains(radioButton) Then
            SetEnableState()
        End If

    End Sub

    Private Sub SearchTerm_TextChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) _
        Handles _searchTermTextBox.TextChanged, _additionalSearchTermTextBox.TextChanged

        If formInitializing Then Exit Sub
        RebuildQuery()
    End Sub

    Private Sub SearchTerm_KeyPress(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) _
    Handles _searchTermTextBox.KeyPress, _additionalSearchTermTextBox.KeyPress

        ' The key is turned into a code, filtered by ValidateKeyCode, then written back; a code of
        ' 0 becomes Chr(0) and Handled stops the character from being inserted.
        Dim KeyAscii As Short = CType(Asc(eventArgs.KeyChar), Short)
        'Do validation for all the text box fields.
        viewerModule.UpdateStatusDisplay(String.Empty)

        ValidateKeyCode(KeyAscii)

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub

    Private Sub _sitesListView_ItemChecked(sender As Object, e As ItemCheckedEventArgs) Handles _sitesListView.ItemChecked
        If formInitializing Then Exit Sub
        If ignoreItemCheckedEvents Then Exit Sub

        ' Toggling the special entry reconfigures the form, and the flag blocks the ItemChecked
        ' events caused by the checks that call changes itself.
        If e.Item.Text.Contains(accessTextSiteName) Then
            ignoreItemCheckedEvents = True
            ConfigureForCurrentAccessTextSelection()
            ignoreItemCheckedEvents = False

        Else
            Dim accessTextSearchItem As ListViewItem = Nothing
            ' While the special entry is checked, any other site the user checks is unchecked
            ' again after the message, again with events suppressed.
            If AccessTextSearchSelected(accessTextSearchItem) Then
                DALNELIOBox("Please unselect the AccessText site before selecting other sites.", String.Empty, MB_OK, MB_ICONINFORMATION, False, 0)
                ignoreItemCheckedEvents = True
                e.Item.Checked = False
                ignoreItemCheckedEvents = False
            End If

        End If
    End Sub

    Private Sub _sitesListView_KeyUp(eventSender As Object, eventArgs As System.Windows.Forms.KeyEventArgs) Handles _sitesListView.KeyUp
        Dim KeyCode As Short = CType(eventArgs.KeyCode, Short)
        ' Modifier keys occupy the bits from &H10000 upward in KeyData, so integer division leaves
        ' only the modifier flags; 0 means a plain Enter.
        Dim shift As Short = CType(eventArgs.KeyData \ &H10000, Short)

        On Error Resume Next
        If KeyCode = Keys.Enter And shift = 0 Then
            ' Focus moves to OK first, so the Enter sent below activates the OK button.
            _okButton.Focus()
            'For some reason, the online search sites list control, even though set to be a check box generating
            'control never expands above system default size, but just to be sure we keep the following
            'line of code to take action of the enter key, in case the list control is enhanced for multi-select
            'between chcked not and disabled.
            SendKeys.Send("{ENTER}")
        End If
    End Sub
End Class
