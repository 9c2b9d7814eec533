' Lets the user pick one or more published documents and hands back their IDs and names through
' outputDocId and outputDocName, closing with OK. Load builds a folder tree whose only root is the
' Published directory, and SmartSelectFolder selects it. Each selection lazily loads child folders
' and starts a one-shot timer whose tick calls BuildFileTable. BuildFileTable turns the selected
' node into a \\UNINETPATH path and fetches documents, either for browsing or with the search
' criteria that cmdSearch_Click captured in fields. It filters them into fileDocDict and fills the
' grid, storing each KWSDocInfo in its row's Tag, which cmdAdd_Click and rbTags_CheckedChanged
' read back.
Imports KWSClasses

Public Class frmAddPublishedDoc
    ''' <summary>
    ''' Opens on the Browse tab with the search controls in their default state, then builds the
    ''' folder tree. Selecting the Published node there leads, through the timer, to the first file
    ''' listing.
    ''' </summary>
    Private Sub frmAddPublishedDoc_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Size = New Size(786, 407)
        dgvFileView.RowTemplate.MinimumHeight = 20

        tcBrowseSearch.SelectedTab = tpBrowse

        InitSearchPage()
        BuildPublishedFolder()

    End Sub

    ''' <summary>
    ''' Resets the Search tab to a name search with empty text and no date bounds, with only Search
    ''' enabled until a search has run. cmdClear_Click repeats the same resets, so a change here
    ''' usually belongs there too.
    ''' </summary>
    Private Sub InitSearchPage()
        tbTitle.Clear()
        tbTags.Clear()
        tbTags.ReadOnly = True
        cbTags.Enabled = False

        rbName.Checked = True
        rbTags.Checked = False
        chkExact.Checked = False
        chkModAfter.Checked = False
        chkModBefore.Checked = False

        dtpAfter.Value = Now().Date
        dtpBefore.Value = Now().Date
        dtpAfter.Enabled = False
        dtpBefore.Enabled = False

        cmdClear.Enabled = False
        cmdSearch.Enabled = True

    End Sub

    ''' <summary>
    ''' Loads captions from the numbered message table, then lets RepositionControls adjust the
    ''' layout to the new text lengths. Grid header indexes 0 to 2 follow the order BuildFileTable
    ''' fills: file name, tags, last modified time.
    ''' </summary>
    Private Sub LoadDesignerText()

        Me.Text = GetMsg(9830)  ' "Published Documents")

        cmdAdd.Text = GetMsg(1008) ' "&Add")
        cmdCancel.Text = GetMsg(1001) ' "&Cancel")
        cmdHelp.Text = GetMsg(1002) ' "&Help")
        tpBrowse.Text = GetMsg(9831)    ' "Browse"
        tpSearch.Text = GetMsg(9832)    ' "Search"

        dgvFileView.Columns(0).HeaderText = GetMsg(7562)    ' "Name")
        dgvFileView.Columns(1).HeaderText = GetMsg(9789)    ' "Tags")
        dgvFileView.Columns(2).HeaderText = GetMsg(9833)    ' "Date")

        rbName.Text = GetMsg(7562)  ' "Name") 
        rbTags.Text = GetMsg(9789)  ' "Tags")
        chkExact.Text = GetMsg(9834)    ' "Exact Match"
        chkModAfter.Text = GetMsg(9835) ' "Modified After"
        chkModBefore.Text = GetMsg(9836)    ' "Modified Before"

        cmdSearch.Text = GetMsg(6763)   ' "Search"
        cmdClear.Text = GetMsg(6521) '"Clear"

        RepositionControls(Me)

    End Sub

    ''' <summary>
    ''' Form size at the last layout pass. It stays empty until the first ClientSizeChanged, which
    ''' relies on that emptiness to only record a size.
    ''' </summary>
    Dim curSize As Size
    ''' <summary>
    ''' Documents that passed the current browse or search filter, in the order the grid shows them;
    ''' each Get*Docs method clears and refills it.
    ''' </summary>
    Dim fileDocDict As New List(Of KWSDocInfo)
    ''' <summary>
    ''' \\UNINETPATH path of the selected folder, ending in a backslash; GetRootDocs compares
    ''' document directories against it.
    ''' </summary>
    Dim curURL As String
    ''' <summary>
    ''' Search criteria captured by cmdSearch_Click, so later rebuilds such as choosing another
    ''' folder reuse them. cmdClear_Click and a tab change reset them to a plain name search with no
    ''' search applied.
    ''' </summary>
    Dim search_applied As Boolean
    Dim searchByTag As Boolean
    Dim searchByTitle As Boolean
    Dim isExactMatch As Boolean
    Dim searchByModAfter As Boolean
    Dim searchByModBefore As Boolean
    ''' <summary>
    ''' Bounds passed to the search calls and used by the date filters. When a bound's checkbox is
    ''' off, cmdSearch_Click sets it to DateTime.MaxValue or MinValue.
    ''' </summary>
    Dim dateBefore As Date
    Dim dateAfter As Date
    ''' <summary>
    ''' Tag text from tbTags as it was when Search was clicked.
    ''' </summary>
    Dim tagsString As String

    ''' <summary>
    ''' Results of cmdAdd_Click, filled in parallel so index n of each list describes the same
    ''' document. The caller must assign both lists before Add is used, since cmdAdd_Click clears
    ''' them and never creates them.
    ''' </summary>
    Public outputDocId As List(Of System.Guid)
    Public outputDocName As List(Of String)

    ''' <summary>
    ''' Returns the selected grid rows through the two output lists and closes the dialog with OK.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        'If the document exists in this directory and this package, it is fine
        'If it exists in this directory but not this package, add it
        'If it exists in this package but not this directory, change its path (not now)

        ' Load up the set of guid docs to add


        Dim i As Short
        Dim intRowTagIdx As Integer
        Dim fileDict As KWSDocInfo

        SpeakButton(GetMsg(1830))

        Dim intAssignTags As New List(Of Integer)

        Dim intSelectedRowCount As Short = CShort(dgvFileView.SelectedRows.Count)
        outputDocId.Clear()
        outputDocName.Clear()

        ' SelectedRows is walked from its last entry to its first, and the row indexes are
        ' gathered first, so the output order follows that reversed walk.
        For i = (intSelectedRowCount - 1) To 0 Step -1
            intAssignTags.Add(dgvFileView.SelectedRows(i).Index)
        Next i

        For i = 0 To (intAssignTags.Count - 1)
            intRowTagIdx = intAssignTags.Item(i)
            ' The row's Tag holds the KWSDocInfo stored by BuildFileTable. Its DocumentID string
            ' is parsed into a Guid, which throws if the text is not in a Guid format.
            fileDict = CType(dgvFileView.Rows(intRowTagIdx).Tag, KWSDocInfo)
            outputDocId.Add(New Guid(fileDict.DocumentID))
            ' The name comes from the grid's first column, the file-name part of the document URL.
            outputDocName.Add(CStr(dgvFileView.Rows(intRowTagIdx).Cells(0).Value))
        Next i

        ' On a form shown with ShowDialog, setting DialogResult closes it and hands OK back to the
        ' caller.
        DialogResult = DialogResult.OK

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click

        SpeakButton(GetMsg(1012)) '"Help")

        HelpTopic("dboxes/assignment_menu/db_assignment_add_published")
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click

        SpeakButton(GetMsg(1011)) '"Cancel")

        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Rebuilds the tree with a single root: the top-level directory whose name equals the
    ''' localized Published message. A nonzero return from GetDirectories or a null list leaves the
    ''' tree empty.
    ''' </summary>
    Private Sub BuildPublishedFolder()
        Dim arrayNames() As String = Nothing
        Dim pNode As TreeNode = Nothing

        tvFolder.Nodes.Clear()
        tvFolder.PathSeparator = "\"

        If (UniLibAccessor.GetDirectories("\", arrayNames) <> 0) Then
            Exit Sub
        End If

        If arrayNames Is Nothing Then
            Exit Sub
        End If

        ' Only the first matching name is added, with its name as both key and text; other
        ' top-level folders are not shown.
        For Each strName As String In arrayNames
            Select Case strName
                Case GetMsg(9357)   ' "Published"
                    tvFolder.Nodes.Add(strName, strName)
                    Exit For

            End Select
        Next

        ' Selecting the node raises AfterSelect, which loads its subfolders and starts the file
        ' listing. If no Published folder was found, nothing matches and nothing is selected.
        SmartSelectFolder(GetMsg(9357))

    End Sub

    ''' <summary>
    ''' Walks a backslash-separated path down the tree, loading each intermediate node's children so
    ''' the next segment can be found, and selects the node matching the last segment. For the
    ''' single name Published, arrayPath has one element, so i = 0 is also the last index and the
    ''' root node is selected directly.
    ''' </summary>
    Private Sub SmartSelectFolder(ByVal strName As String)
        Dim arrayNames() As String = Nothing
        Dim arrayPath() As String
        Dim i As Short
        Dim idx As Short
        Dim pNodes As TreeNodeCollection
        Dim pNode As TreeNode = Nothing

        ' A trailing backslash is dropped so Split gives no empty last segment. Without this, the
        ' real last folder would count as intermediate, be populated and never be selected.
        If strName.Chars(strName.Length - 1) = "\"c Then
            strName = strName.Substring(0, strName.Length - 1)
        End If
        arrayPath = strName.Split(CType("\", Char()))

        idx = 0
        pNodes = tvFolder.Nodes

        For i = 0 To arrayPath.Length - 1

            ' Empty segments, such as the one before a leading backslash, are skipped.
            If arrayPath(i).Length <> 0 Then
                For Each pNode In pNodes
                    If pNode.Text = arrayPath(i) Then
                        If i = arrayPath.Length - 1 Then
                            tvFolder.SelectedNode = pNode
                        Else
                            PopulateNode(pNode)
                        End If
                        Exit For
                    End If
                Next
            End If

            If pNode IsNot Nothing Then
                pNodes = pNode.Nodes
            End If
        Next

    End Sub

    ''' <summary>
    ''' Loads a node's immediate subfolders on first use, and the Tag value "1" marks a node as
    ''' loaded so repeated selections add no duplicate children. A nonzero return from
    ''' GetDirectories leaves the Tag unset, so a later selection tries again.
    ''' </summary>
    Private Sub PopulateNode(ByVal pNode As TreeNode)
        Dim arrayName() As String = Nothing
        Dim bNethsa As Boolean

        If pNode.Tag = "1" Then
            Exit Sub
        End If

        bNethsa = (pNode.Text = GetMsg(9358))
        ' FullPath joins node texts with the backslash PathSeparator set in BuildPublishedFolder,
        ' so the Published root gives "Published\".
        Dim strFullPath As String = pNode.FullPath & "\"   ' "Nethsa"

        If (UniLibAccessor.GetDirectories(strFullPath, arrayName) <> 0) Then
            Exit Sub
        End If


        If arrayName IsNot Nothing Then
            For Each strName As String In arrayName
                ' Each subfolder's name is its key and text; SmartSelectFolder matches nodes by
                ' this text.
                pNode.Nodes.Add(strName, strName)
            Next
        End If

        pNode.Tag = "1" 'so we don't access this folder again
    End Sub

    ''' <summary>
    ''' Loads the selected folder's children, then defers the file listing to the timer so the new
    ''' selection can be drawn first.
    ''' </summary>
    Private Sub tvFolder_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvFolder.AfterSelect
        PopulateNode(e.Node)
        tmrListFiles.Enabled = True     ' Give time to display file list

        With e.Node
            SpeakButton(.Text)
        End With
    End Sub

    Private Sub tvFolder_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvFolder.Enter

        If Not tvFolder.SelectedNode Is Nothing Then
            SpeakButton(InsertAtWildCard(GetMsg(9389), tvFolder.SelectedNode.Text)) '"Current folder is **.")
        End If
    End Sub

    Private Sub tmrListFiles_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrListFiles.Tick
        tmrListFiles.Enabled = False ' We only need the timer to fire once, so turn it back off

        Call BuildFileTable()

    End Sub

    ''' <summary>
    ''' Fills the grid for the selected folder. On the Browse tab it lists
    ''' KWSFindDocumentsInThisDir, narrowed by GetRootDocs to documents directly in the folder. On
    ''' the Search tab it lists title or tag matches once a search is applied, otherwise the plain
    ''' folder listing, then applies the date filter chosen at search time. A null result or an
    ''' empty filtered list leaves the grid empty.
    ''' </summary>
    Private Sub BuildFileTable()
        Dim fileDocInfoAll() As KWSDocInfo = Nothing
        Dim i As Integer

        ' Rows are cleared before any early exit, so a failed or empty lookup shows an empty grid
        ' rather than the previous folder's documents.
        dgvFileView.Rows.Clear()


        Dim path As String
        If tvFolder.SelectedNode Is Nothing Then
            path = ""
        Else
            path = tvFolder.SelectedNode.FullPath & "\"
        End If
        ' Example: with Published selected, path is "Published\", which becomes "\Published\" and
        ' then "\\UNINETPATH\Published\". With no node selected, path "" becomes "\" and then
        ' "\\UNINETPATH\".
        curURL = path

        If curURL <> "\" Then
            curURL = "\" & curURL
        End If
        curURL = "\\UNINETPATH" & curURL

        Me.Cursor = Cursors.WaitCursor
        ' The wait cursor and WaitPointers are undone by ActivePointers and the default cursor on
        ' each of the three exits below; any new exit must restore them too.
        WaitPointers()


        ' Display directory structure
        If tcBrowseSearch.SelectedIndex = 0 Then

            fileDocInfoAll = KWSFindDocumentsInThisDir(curURL)  ' Get the list of documents and what's in the package for display
        Else

            If search_applied = True Then
                If searchByTitle = True Then
                    ' The title is read from tbTitle as it is now, while tags use the tagsString
                    ' copy made at search time.
                    fileDocInfoAll = KWSFindDocumentsbyFileNameInThisDir(curURL, tbTitle.Text, isExactMatch, dateBefore, dateAfter)   'By Title
                End If

                ' If search_applied is set but neither search flag is, fileDocInfoAll stays
                ' Nothing and the grid stays empty.
                If searchByTag = True Then
                    fileDocInfoAll = KWSFindDocumentsbyTagsInThisDir(curURL, tagsString, isExactMatch, dateBefore, dateAfter)   'By Tag
                End If
            Else    ' If Search Click but haven't search yet, treat current tab same as above even search applied
                fileDocInfoAll = KWSFindDocumentsInThisDir(curURL)  ' Get the list of documents and what's in the package for display
            End If
        End If

        ' NO Directories Under Published Folder
        If fileDocInfoAll Is Nothing Then
            ActivePointers()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Get documents in root dir
        If tcBrowseSearch.SelectedIndex = 0 Then

            GetRootDocs(fileDocInfoAll)

        Else
            ' The four combinations of the two date checkboxes choose the filter; with neither
            ' checked, every returned document is kept.
            If (searchByModAfter = False) And (searchByModBefore = False) Then
                GetAllDocs(fileDocInfoAll)
            ElseIf (searchByModAfter = False) And (searchByModBefore = True) Then
                GetAllDocsBeforeThis(fileDocInfoAll)
            ElseIf (searchByModAfter = True) And (searchByModBefore = False) Then
                GetAllDocsAfterThis(fileDocInfoAll)
            Else
                GetAllDocsBetweenThis(fileDocInfoAll)
            End If

        End If

        ' NO Documents Under Published Folder
        If fileDocDict.Count = 0 Then
            ActivePointers()
            Me.Cursor = Cursors.Default
            Exit Sub
        End If

        i = 0
        ' Each KWSDocInfo also goes into its row's Tag, which cmdAdd_Click and
        ' rbTags_CheckedChanged read back.
        For Each aDoc As KWSDocInfo In fileDocDict
            dgvFileView.Rows.Add()
            If Not aDoc Is Nothing Then
                dgvFileView(0, i).Value = IO.Path.GetFileName(aDoc.URL)
                dgvFileView(1, i).Value = KWSGetAllTagsAsString(aDoc.Tags)
                dgvFileView(2, i).Value = aDoc.DocHistory.LastModifiedTime
                dgvFileView.Rows(i).Tag = aDoc
                i = i + 1
            End If
        Next aDoc

        ActivePointers()
        Me.Cursor = Cursors.Default
    End Sub

    ' showing all docs in this directory
    Private Sub GetRootDocs(ByVal allFileDocInfo() As KWSDocInfo)
        ' Keeps only documents whose directory plus a trailing backslash equals curURL. A document
        ' at curURL & "a.doc" is kept; one at curURL & "sub\a.doc" is not, since its directory
        ' gives curURL & "sub\".
        Dim temp As KWSDocInfo = New KWSDocInfo
        fileDocDict.Clear()

        For i As Integer = 0 To allFileDocInfo.Count - 1
            If ((IO.Path.GetDirectoryName(allFileDocInfo(i).URL) & "\") = curURL) Then
                temp = allFileDocInfo(i)
                fileDocDict.Add(temp)
            End If
        Next
    End Sub

    ' showing all docs in all subdirs, NO Creation Time Param
    Private Sub GetAllDocs(ByVal allFileDocInfo() As KWSDocInfo)
        ' Keeps every returned document, in the same order.
        Dim temp As KWSDocInfo = New KWSDocInfo
        fileDocDict.Clear()

        For i As Integer = 0 To allFileDocInfo.Length - 1
            temp = allFileDocInfo(i)
            fileDocDict.Add(temp)
        Next
    End Sub

    ' showing docs before 'dateBefore', NO Creation Time Param
    Private Sub GetAllDocsBeforeThis(ByVal allFileDocInfo() As KWSDocInfo)
        Dim validDoc As Boolean = False
        Dim temp As New KWSDocInfo
        fileDocDict.Clear()

        ' The comparison is strict, so a document modified exactly at dateBefore is excluded.
        For i As Integer = 0 To allFileDocInfo.Length - 1

            'checking if the document modified time is before 'dateBefore'
            validDoc = (DateTime.Compare(allFileDocInfo(i).DocHistory.LastModifiedTime, dateBefore) < 0)

            If validDoc Then
                temp = allFileDocInfo(i)
                fileDocDict.Add(temp)
            End If
        Next
    End Sub

    ' showing docs after 'dateAfter', NO Creation Time Param
    Private Sub GetAllDocsAfterThis(ByVal allFileDocInfo() As KWSDocInfo)
        Dim validDoc As Boolean = False
        Dim temp As New KWSDocInfo
        fileDocDict.Clear()

        ' Strict as well: a document modified exactly at dateAfter is excluded.
        For i As Integer = 0 To allFileDocInfo.Length - 1

            'checking if the document modified time is after 'dateAfter'
            validDoc = (DateTime.Compare(allFileDocInfo(i).DocHistory.LastModifiedTime, dateAfter) > 0)

            If validDoc Then
                temp = allFileDocInfo(i)
                fileDocDict.Add(temp)
            End If
        Next
    End Sub

    ' showing docs after 'dateAfter' but before 'dateBefore', NO Creation Time Param
    Private Sub GetAllDocsBetweenThis(ByVal allFileDocInfo() As KWSDocInfo)
        Dim validDoc As Boolean = False
        Dim temp As New KWSDocInfo
        fileDocDict.Clear()

        ' Both bounds are strict. If dateAfter is not earlier than dateBefore, no document can
        ' pass and the grid stays empty.
        For i As Integer = 0 To allFileDocInfo.Length - 1

            'checking if the document modified time is between 'dateAfter' and 'dateBefore'
            validDoc = ((DateTime.Compare(allFileDocInfo(i).DocHistory.LastModifiedTime, dateAfter) > 0) And (DateTime.Compare(allFileDocInfo(i).DocHistory.LastModifiedTime, dateBefore) < 0))

            If validDoc Then
                temp = allFileDocInfo(i)
                fileDocDict.Add(temp)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Resizes child controls by the change since the last recorded size, not by absolute size, so
    ''' each pass must end by storing the new size in curSize.
    ''' </summary>
    Private Sub frmAddPublishedDoc_ClientSizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ClientSizeChanged
        Dim Δw As Integer
        Dim Δh As Integer
        Dim deltaYPos As Integer

        ' The first call, from the designer's ClientSize, only records the size: nothing has been
        ' laid out against an earlier one.
        If curSize.IsEmpty Then
            curSize = Me.Size
            Exit Sub
        End If

        Δh = Me.Size.Height - curSize.Height
        Δw = Me.Size.Width - curSize.Width
        If Δh = 0 And Δw = 0 Then Exit Sub ' maximize goes through 1 extra Leave venter

        ' These 3 lines maintain the former sizing logic after the form has been resized once
        Dim newWidth1 As Integer = CInt(Δw * (230 / CDbl(230 + 449)))     ' Width increase based on ratio of original sizes
        ' The width change is split about one third to the search panel (newWidth1) and two thirds
        ' to the grid (newWidth2), the ratio of 230 to 449. Example: Δw = 100 gives CInt(33.87) =
        ' 34 and CInt(66.13) = 66.
        Dim newWidth2 As Integer = CInt(Δw * (449 / CDbl(230 + 449)))     ' Width increase based on ratio of original sizes

        ' Offset added to cmdAdd.Right to place Cancel. At a width of 786 it is (786 - 145) / 2 -
        ' 113 = 207.5, which CInt rounds to 208.
        deltaYPos = CInt((Me.Size.Width - 145) / 2 - 113)   ' Compute center btw.

        ' Propagate change in form size to subcontrol
        Me.SplitContainer1.Height += Δh
        Me.SplitContainer1.Width += Δw

        Dim i As Short
        ' Each grid column gets an equal share of newWidth2; with 66 and three columns, each
        ' column grows by 22.
        For i = 0 To dgvFileView.Columns.Count - 1
            With dgvFileView.Columns.Item(i)
                .Width = CInt(.Width + newWidth2 / dgvFileView.Columns.Count)
            End With
        Next

        ' Height growth is split 2/7 to gbSearch1 and 1/7 to gbSearch2, so Δh = 70 adds 20 and 10.
        ' gbSearch2 is then re-anchored 6 pixels below gbSearch1.
        With gbSearch1
            .Width += newWidth1
            .Height = CInt(.Height + Δh * 2 / 7)
        End With
        tbTitle.Width += newWidth1
        cbTags.Width += newWidth1
        tbTags.Width += newWidth1
        gbSearch2.Top = gbSearch1.Bottom + 6
        With gbSearch2
            .Width += newWidth1
            .Height = CInt(.Height + Δh * 1 / 7)
        End With
        dtpAfter.Width += newWidth1
        dtpBefore.Width += newWidth1

        With cmdCancel      ' Middle
            .Left = cmdAdd.Right + deltaYPos
        End With

        curSize = Me.Size  ' Save the new size to test against next time

    End Sub

    ''' <summary>
    ''' Returns the Search tab to its defaults, drops the applied search, relists the folder and
    ''' re-enables Search. Setting rbName.Checked may also raise rbName_CheckedChanged, which clears
    ''' and speaks.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click

        SpeakButton(GetMsg(9837)) '"Clear")

        tbTitle.Clear()
        tbTags.Clear()
        rbName.Checked = True
        rbTags.Checked = False
        tbTags.ReadOnly = True
        cbTags.Enabled = False
        chkExact.Checked = False
        chkModAfter.Checked = False
        chkModBefore.Checked = False
        dtpAfter.Value = Now().Date
        dtpBefore.Value = Now().Date
        dtpAfter.Enabled = False
        dtpBefore.Enabled = False

        search_applied = False
        isExactMatch = False
        searchByTitle = True
        searchByTag = False
        searchByModBefore = False
        searchByModAfter = False

        ' With search_applied false and both date flags off, this uses the plain folder listing
        ' and keeps all of it.
        BuildFileTable()

        cmdSearch.Enabled = True
        cmdClear.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies the control state into the search fields so later rebuilds, such as choosing another
    ''' folder, use the same criteria. Search then stays disabled and Clear enabled until Clear or a
    ''' tab change.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click

        SpeakButton(GetMsg(9832)) '"Search"

        searchByTag = rbTags.Checked
        searchByTitle = rbName.Checked
        isExactMatch = chkExact.Checked
        searchByModAfter = chkModAfter.Checked
        searchByModBefore = chkModBefore.Checked

        ' An unchecked bound becomes MaxValue or MinValue, which leaves that side of the range
        ' open for the search calls.
        If searchByModBefore Then
            dateBefore = dtpBefore.Value
        Else
            dateBefore = DateTime.MaxValue
        End If

        If searchByModAfter Then
            dateAfter = dtpAfter.Value
        Else
            dateAfter = DateTime.MinValue
        End If

        tagsString = tbTags.Text
        search_applied = True
        BuildFileTable()

        cmdSearch.Enabled = False
        cmdClear.Enabled = True

    End Sub

    Private Sub chkTitle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If rbName.Checked Then
            tbTitle.Enabled = True
        Else
            tbTitle.Enabled = False
        End If
    End Sub

    Private Sub chkTag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If rbTags.Checked Then
            tbTag.Enabled = True
        Else
            tbTag.Enabled = False
        End If
    End Sub

    Private Sub tbTitle_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbTitle.TextChanged

    End Sub

    ''' <summary>
    ''' Speaks the value of the cell the focus enters; empty cells are skipped.
    ''' </summary>
    Private Sub dgvFileView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvFileView.CellEnter

        If Not dgvFileView.CurrentCell Is Nothing Then
            If dgvFileView.CurrentCell.Value IsNot Nothing Then
                SpeakButton(dgvFileView.CurrentCell.Value.ToString)
            End If
        End If

    End Sub

    Private Sub tbTitle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTitle.Enter

        SpeakButton(GetMsg(7562) & tbTitle.Text) '"Name")

    End Sub

    Private Sub tbTags_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles tbTags.Enter

        SpeakButton(GetMsg(9789) & tbTags.Text) '"Tags")

    End Sub

    Private Sub chkExact_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExact.CheckedChanged

        If chkExact.Checked = True Then
            SpeakButton(GetMsg(9839))  ' "Checked")
        Else
            SpeakButton(GetMsg(9839))  ' "Unchecked")
        End If

    End Sub

    Private Sub dtpAfter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpAfter.Enter

        SpeakButton(GetMsg(9835) & dtpAfter.Value.ToString) 'Modified After")

    End Sub

    Private Sub dtpBefore_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpBefore.Enter

        SpeakButton(GetMsg(9836) & dtpBefore.Value.ToString) 'Modified Before")

    End Sub

    ''' <summary>
    ''' Acts only when rbName becomes checked, since the radio being unchecked also raises this
    ''' event. It switches to name search, clearing both text boxes and locking the tag input.
    ''' </summary>
    Private Sub rbName_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbName.CheckedChanged
        If rbName.Checked Then
            SpeakButton(GetMsg(9840))
            tbTitle.Clear()
            tbTitle.ReadOnly = False
            tbTags.Clear()
            tbTags.ReadOnly = True
            cbTags.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Switches to tag search and fills cbTags with the tag string of each row now in the grid, one
    ''' entry per row that has tags. The choices therefore come from the documents currently listed
    ''' and may repeat.
    ''' </summary>
    Private Sub rbTags_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTags.CheckedChanged
        If rbTags.Checked Then

            Dim itemDocInfo As KWSDocInfo

            SpeakButton(GetMsg(9841))
            tbTitle.Clear()
            tbTitle.ReadOnly = True
            tbTags.Clear()
            tbTags.ReadOnly = False
            cbTags.Enabled = True
            cbTags.Items.Clear()
            For i As Integer = 0 To dgvFileView.RowCount - 1
                itemDocInfo = CType(dgvFileView.Rows(i).Tag, KWSDocInfo)
                If itemDocInfo.Tags IsNot Nothing Then
                    cbTags.Items.Add(KWSGetAllTagsAsString(itemDocInfo.Tags))
                End If
            Next
            tbTags.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' The picker is enabled only while its box is checked; cmdSearch_Click reads the checkbox, not
    ''' the picker, to decide whether the bound applies.
    ''' </summary>
    Private Sub chkModAfter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkModAfter.CheckedChanged
        If chkModAfter.Checked Then
            dtpAfter.Enabled = True
            SpeakButton(GetMsg(9842)) 'chk mod after)
        Else
            dtpAfter.Enabled = False
            SpeakButton(GetMsg(9843)) 'un mod after)
        End If
    End Sub

    Private Sub chkModBefore_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkModBefore.CheckedChanged
        If chkModBefore.Checked Then
            dtpBefore.Enabled = True
            SpeakButton(GetMsg(9844)) 'chk mod before)
        Else
            dtpBefore.Enabled = False
            SpeakButton(GetMsg(9845)) 'un mod before)
        End If
    End Sub

    Private Sub cmdAdd_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.Enter
        SpeakButton(GetMsg(1830))   '  "Add")
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        SpeakButton(GetMsg(1012))   '  "Help")
    End Sub

    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(1011))   '  "Cancel")
    End Sub

    Private Sub rbName_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbName.Enter
        SpeakButton(GetMsg(9840))   ' Name
    End Sub

    Private Sub rbTags_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbTags.Enter
        SpeakButton(GetMsg(9841))   ' Tags
    End Sub

    Private Sub chkExact_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkExact.Enter
        SpeakButton(GetMsg(9834))   ' Exact Match
    End Sub

    Private Sub chkModAfter_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkModAfter.Enter
        SpeakButton(GetMsg(9835))   ' Modified After
    End Sub

    Private Sub chkModBefore_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkModBefore.Enter
        SpeakButton(GetMsg(9836))   ' Modified Before
    End Sub

    Private Sub cmdSearch_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.Enter
        SpeakButton(GetMsg(9832))   ' Search
    End Sub

    Private Sub cmdClear_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.Enter
        SpeakButton(GetMsg(9837))   ' Clear
    End Sub

    ''' <summary>
    ''' Any tab change drops the applied search and resets the criteria to a plain name search, so
    ''' Browse never shows a filtered list. Entering the Search tab (index 1) also resets its
    ''' controls before the list is rebuilt.
    ''' </summary>
    Private Sub tcBrowseSearch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcBrowseSearch.SelectedIndexChanged
        search_applied = False
        isExactMatch = False
        searchByTitle = True
        searchByTag = False
        searchByModBefore = False
        searchByModAfter = False

        If tcBrowseSearch.SelectedIndex = 1 Then

            InitSearchPage()
        End If

        BuildFileTable()
    End Sub

    ''' <summary>
    ''' Appends the chosen combo entry to the tags already in tbTags by splitting the text into an
    ''' array, adding the entry and joining the array back, so successive picks accumulate.
    ''' </summary>
    Private Sub cbTags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbTags.SelectedIndexChanged
        Dim docInfoTags() As String = Nothing

        KWSPackageTagsFromString(tbTags.Text, docInfoTags)
        KWSAddTag(cbTags.Text, docInfoTags)
        tbTags.Text = KWSGetAllTagsAsString(docInfoTags)

    End Sub

    Private Sub cmdAdd_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAdd.MouseHover
        SpeakButton(GetMsg(1830))       ' Add
    End Sub

    ''' <summary>
    ''' Unlike the MouseHover used by the other buttons, MouseMove fires on each pointer movement
    ''' over Cancel, so the prompt is requested repeatedly.
    ''' </summary>
    Private Sub cmdCancel_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdCancel.MouseMove
        SpeakButton(GetMsg(1011))       ' Cancel
    End Sub

    Private Sub cmdHelp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.MouseHover
        SpeakButton(GetMsg(1012))       ' Help
    End Sub

    Private Sub cmdClear_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClear.MouseHover
        SpeakButton(GetMsg(9837))       ' Clear
    End Sub

    Private Sub cmdSearch_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSearch.MouseHover
        SpeakButton(GetMsg(9832))       ' Search
    End Sub

End Class
