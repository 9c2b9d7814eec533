' Runs the bookmarks dialog for the active document: it lists, adds, jumps to and deletes named
' bookmarks in either the image view or the text view. The load handler fills the tree through one
' of three builders, and every builder stores a bookmark's 1-based index in the document's
' bookmark collection as the node Tag. GoToCommon, Delete_Click and FixTagsAfterDelete rely on
' that Tag to find the bookmark again, so it must stay in step with the collection. In text view,
' a bookmark is an HTag run written into the text box at 1073741824 minus its negative position;
' GoToBookmark, DeleteBookmark and the ordered text builder all search for that same value. Option
' Compare Text makes every string comparison here case-insensitive, including the alphabetical
' sort and the node-name lookup.
Option Compare Text

Imports FILESYSTEMLib

Friend Class frmBookmarks
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Tree node for the bookmark the document reports as clicked. Whichever builder runs sets it,
    ''' and BuildBookmarkList then preselects it.
    ''' </summary>
    Private clickedNode As System.Windows.Forms.TreeNode
    ''' <summary>
    ''' Event handlers test this flag so that control changes made while the form is being set up do
    ''' not start speech, rebuild the list or save preferences.
    ''' </summary>
    Private IsInitializing As Boolean = True

    ''' <summary>
    ''' Returns True only after the bookmark is recorded in the file. It returns False without
    ''' changes when there is no active document or an annotation already sits at the target
    ''' position. In text view, the caller has already selected the text that receives the tag.
    ''' </summary>
    Private Function CreateBookmark(ByVal strName As String) As Boolean
        On Error GoTo ErrHandler

        Dim lVirPos As Integer
        Dim iSelectStart, iSelectLen As Integer
        Dim iIndex As Short

        CreateBookmark = False

        iIndex = ActiveDocumentTag()
        If iIndex < 1 Then Exit Function

        With Document(iIndex)
            ' In image view the bookmark is anchored at the start of the selected word and no text
            ' is tagged.
            If Imaging.GetImageControlVisible(.ImageControl) Then
                lVirPos = .gSelectStartWord
                If Highlight.AnnotationAtPosition(lVirPos, iIndex) Then
                    Exit Function
                End If
            Else
                With .TextBox1
                    iSelectStart = .SelStart
                    iSelectLen = .SelLength
                    ' A selection that runs to the very end of the text gets a space appended
                    ' after it, and the user's selection is then put back. This leaves at least
                    ' one character after the tagged text.
                    If .SelStart + .SelLength = .TextLength Then
                        .SelLength = 0
                        .SelStart = .TextLength
                        .SelText = " "
                        .SelStart = iSelectStart
                        .SelLength = iSelectLen
                    End If
                    If Highlight.AnnotationAtPosition(.SelStart, iIndex) Then
                        Exit Function
                    End If
                    ' Text bookmarks take negative positions, one below the current minimum, so
                    ' they never collide. For example, with existing positions -1 and -3 the new
                    ' position is -4 and the HTag becomes 1073741828.
                    lVirPos = MostNegativeBookmarkPosition(iIndex) - 1 ' make neg ,& unique
                    Highlight.AddSpaceBeforeHTag(iIndex)
                    ' The tag is 1073741824 minus the negative position, which always gives a
                    ' value above 1073741824. GoToBookmark and DeleteBookmark search for this same
                    ' value.
                    .HTag = 1073741824 - lVirPos
                    .FontUnder = MAKE_UNDERLINE(1, 0, 11)
                End With
                ' The document is flagged as holding formatted text once a tag and underline have
                ' been applied.
                Document(iIndex).ContainsComplexText = True
            End If
        End With

        AddBookmarkToFile(iIndex, lVirPos, strName)
        CreateBookmark = True

        Exit Function
' Any runtime error is reported through the assert, and execution resumes at the statement after
' the one that failed.
ErrHandler:
        OCR.Assert(False, "CreateBookmark")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns the smallest bookmark position, but never more than zero. With no bookmarks, or only
    ''' non-negative ones, it returns 0, so the first text bookmark gets position -1.
    ''' </summary>
    Private Function MostNegativeBookmarkPosition(ByVal DocTag As Short) As Integer
        On Error GoTo ErrHandler
        Dim Position As Integer
        Position = 0
        Dim bkmk As BOOKMARK

        Dim BookmarkCol As DALNELIOFile = Document(DocTag).DALNELIOFile
        With BookmarkCol
            For Each bkmk In .Bookmarks
                If bkmk.Position < Position Then Position = bkmk.Position
            Next
        End With

        MostNegativeBookmarkPosition = Position
        Exit Function
ErrHandler:
        OCR.Assert(False, "MostNegativeBookmarkPosition")
        Resume Next
    End Function

    ''' <summary>
    ''' Adds a new entry to the document's bookmark marks on the current page. The position is
    ''' stored after conversion by OCRIndexFromVirIndex, but the anchor is drawn with the
    ''' unconverted virtual position.
    ''' </summary>
    Private Sub AddBookmarkToFile(ByVal Index As Short, ByVal Position As Integer, ByRef Description As String)
        On Error GoTo ErrHandler
        Dim bkmk As BOOKMARK
        With Document(Index)
            bkmk = .DALNELIOFile.Marks("bookmark").add
            bkmk.PAGE = .CurrentPage
            bkmk.Position = OCRIndexFromVirIndex(Position)
            bkmk.Description = Description
            ' Marking the document dirty and clearing the bookmark cache makes later lookups and
            ' saves see the new entry.
            .MarkExtraDirty()
            ClearBookmarkCache(Index)
            If Imaging.GetImageControlVisible(.ImageControl) Then
                Highlight.DrawBookmarkAnchor(Index, Position)
            End If
        End With

        Exit Sub
ErrHandler:
        OCR.Assert(False, "AddBookmarkToFile")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True when the target is reached. In text view, a failed search restores the previous
    ''' selection and returns False. When CloseDialog is set, the dialog is hidden before navigation
    ''' begins.
    ''' </summary>
    Private Function GoToBookmark(ByRef Page As Object, ByVal Position As Integer, ByRef CloseDialog As Boolean) As Boolean
        On Error GoTo ErrHandler
        Dim i As Short
        Dim iSelectStart, iSelectLen As Integer

        GoToBookmark = False

        i = fileModule.ActiveDocumentTag()
        If i <= 0 Then Exit Function

        With Document(i)
            If CloseDialog Then
                Me.Hide()
                Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
                ' Pumping messages here lets the hidden dialog disappear before the page change
                ' and scrolling run.
                System.Windows.Forms.Application.DoEvents()
            End If

            ' The page changes only when the bookmark lies on a different page. Otherwise the
            ' current page view is kept.
            If Page.PageNumber <> .CurrentPage.PageNumber Then
                fileModule.GoToPage(i, Page.PageNumber, False, False)
            End If

            If Imaging.GetImageControlVisible(.ImageControl) Then
                ' Image positions are expected to be non-negative. A negative one is asserted and
                ' then used as its absolute value.
                If Position < 0 Then
                    OCR.Assert(False, "GoToBookmark: Position inconsistent.")
                    Position = (-Position)
                End If
                Selection.SetImageSelectionAndScroll(i, Position, 0)
                GoToBookmark = True
            ' DAISY and EPUB files use the stored position directly as a character offset in the
            ' text box.
            ElseIf .FormFileIsDaisyFile Or .FormFileIsEPUBFile Then
                TextBoxModule.TextBoxSelectTextBox(.TextBox1, Position, 0)

                GoToBookmark = True
            Else

                ' Plain text bookmarks are expected to be negative. Taking the absolute value
                ' turns the search value into 1073741824 + |Position|, the same HTag that
                ' CreateBookmark wrote.
                If Position < 0 Then
                    Position = (-Position)
                Else
                    OCR.Assert(False, "GoToBookmark: Position inconsistent.")
                End If
                iSelectStart = .TextBox1.SelStart
                iSelectLen = .TextBox1.SelLength
                ' The selection is moved to the start before the tag search runs, and the earlier
                ' selection is saved so it can be restored if the search fails.
                TextBoxModule.TextBoxSelect(i, 0, 0)
                GoToBookmark = ATX45API.FIND_HTAG(.TextBox1, 1073741824 + Position, 1) > 0

                If GoToBookmark Then
                    ' On success the tagged text is left as a caret at its start rather than as a
                    ' selection.
                    .TextBox1.SelLength = 0
                Else
                    TextBoxModule.TextBoxSelectTextBox(.TextBox1, iSelectStart, iSelectLen)
                End If

            End If
        End With

        Exit Function
ErrHandler:
        OCR.Assert(False, "GoToBookmark")
        Resume Next
    End Function

    ' Delete Bookmark, return TRUE if bookmark is found & deleted
    Private Function DeleteBookmark(ByVal bkmk As BOOKMARK) As Boolean
        On Error GoTo ErrHandler
        Dim i, j As Short
        Dim Index As Short
        Dim sign As Short
        Dim iPosition As Integer
        Dim iVirPos As Integer
        Dim iSelectAnchor, iSelectStart, iSelectLen As Integer
        Dim Found As Boolean

        Index = fileModule.ActiveDocumentTag()

        With Document(Index).DALNELIOFile.Bookmarks
            For i = 1 To .count
                If .Item(i) Is bkmk Then
                    iPosition = bkmk.Position
                    .Remove(i)

                    ' Node Tags above the removed index shift down by one so that they keep
                    ' matching collection positions.
                    FixTagsAfterDelete(i)
                    ClearBookmarkCache(Index)

                    With Document(Index)
                        .MarkExtraDirty()
                        DeleteBookmark = True
                        ' In image view, the anchors are redrawn from the remaining bookmarks. In
                        ' text view, the tagged run is cleared.
                        If Imaging.GetImageControlVisible(.ImageControl) Then
                            DeleteBookmarkAnchor(.Tag, iPosition)
                        Else
                            With .TextBox
                                iSelectStart = .SelStart
                                iSelectLen = .SelLength
                                .SelLength = 0
                                .SelStart = 0
                                ' A True comparison stored in a Short becomes -1, and Not then
                                ' yields 0, so the function exits only when no tag is found. It
                                ' still returns True in that case, because the bookmark has
                                ' already been removed.
                                sign = (FIND_HTAG(Document(Index).TextBox, 1073741824 - iPosition, 1) > 0)
                                If Not sign Then Exit Function
                                iSelectAnchor = .SelStart
                                iVirPos = .HTag
                                ' Starting one character past the first tagged character, the
                                ' caret moves right while the HTag stays the same. This yields j,
                                ' the length of the run. For example, a five-character run stops
                                ' at j = 5, or earlier if the text ends.
                                j = 1
                                Found = False
                                Do Until Found
                                    .SelLength = 0
                                    .SelStart = iSelectAnchor + j
                                    If .HTag = iVirPos Then
                                        If .SelStart < .TextLength Then
                                            j = j + 1
                                        Else
                                            Found = True
                                        End If
                                    Else
                                        Found = True
                                    End If
                                Loop
                                ' The whole run is selected so that its tag, colour and underline
                                ' can be reset together. The user's original selection is restored
                                ' afterwards.
                                .SelLength = 0 : .SelStart = iSelectAnchor : .SelLength = j
                                .HTag = 0
                                .FontColor = ColorTranslator.FromOle(GetColor(varModule.gTextColor))
                                .FontUnder = MAKE_UNDERLINE(0, 0, 11)
                                .SelLength = 0 : .SelStart = iSelectStart : .SelLength = iSelectLen
                            End With
                        End If
                    End With
                    DeleteBookmark = True
                    Exit Function
                End If
            Next i
        End With
        DeleteBookmark = False
        Exit Function
ErrHandler:
        OCR.Assert(False, "DeleteBookmark")
        Resume Next
    End Function

    ''' <summary>
    ''' Collects this page's bookmarks by page number first and deletes them afterwards. This keeps
    ''' the collection unchanged while it is being enumerated, because each DeleteBookmark call
    ''' removes an item.
    ''' </summary>
    Public Sub DeleteAllBookmarksOnCurrentPage(ByVal DocIndex As Short)
        On Error GoTo ErrHandler
        Dim listBookmark As New List(Of BOOKMARK)
        Dim Bk As BOOKMARK

        With Document(DocIndex)
            For Each Bk In .DALNELIOFile.Bookmarks
                If Bk.PAGE.PageNumber = .CurrentPage.PageNumber Then
                    listBookmark.Add(Bk)
                End If
            Next
        End With

        Dim item As BOOKMARK
        For Each item In listBookmark
            DeleteBookmark(item)
        Next

        Exit Sub
ErrHandler:
        OCR.Assert(False, "DeleteAllBookmarksOnCurrentPage")
        Resume Next
    End Sub

    Private Sub FixTagsAfterDelete(ByVal Index As Short)
        FixTagsInNodesAfterDelete(tvwBookMarks.Nodes, Index)
    End Sub

    ''' <summary>
    ''' Recurses into child nodes before testing the node itself. A node whose Tag equals the
    ''' removed index is left unchanged: for example, deleting index 2 of 4 turns Tags 3 and 4 into
    ''' 2 and 3.
    ''' </summary>
    Private Sub FixTagsInNodesAfterDelete(ByRef nodes As System.Windows.Forms.TreeNodeCollection, ByVal index As Short)
        For Each tn As System.Windows.Forms.TreeNode In nodes
            If Not tn.Nodes Is Nothing Then FixTagsInNodesAfterDelete(tn.Nodes, index)
            If tn.Tag > index Then tn.Tag -= 1
        Next
    End Sub

    ''' <summary>
    ''' Removes every bookmark anchor from the document, then clears the cache and draws anchors
    ''' again for the bookmarks that remain.
    ''' </summary>
    Private Sub DeleteBookmarkAnchor(ByVal DocTag As Short, ByVal Position As Integer)
        With Document(DocTag)
            .DeleteAllAnnObjects(AnnConstants.kBookmarkAnchor)
        End With
        Highlight.ClearBookmarkCache(DocTag)
        Highlight.AnnotateBookmarks(DocTag)
    End Sub

    Public Sub DumpBookmarks()

        Dim bkmk As BOOKMARK
        Dim BookmarkCol As DALNELIOFile
        BookmarkCol = Document(ActiveDocumentTag()).DALNELIOFile

        With BookmarkCol
            For Each bkmk In .Bookmarks
            Next
        End With
    End Sub

#Region "Design Time Methods"
    ''' <summary>
    ''' Adding and deleting need an open, editable document with bookmark annotations shown and no
    ''' footnote open. Going to a bookmark needs only a selected node. The default button is, in
    ''' order of preference, Go To, then Add, then OK.
    ''' </summary>
    Private Sub SetButtonDefaultsAndEnable()
        Dim Enable As Boolean
        Dim Index As Short

        Enable = False
        Index = fileModule.ActiveDocumentTag()

        If (Index > 0) Then
            Enable = Not FootnoteIsOpen(Index)
            Enable = Enable And Document(Index).ShowBookmarkAnns
            Enable = Enable And Document(Index).IsEditable
        End If

        cmdAdd.Enabled = Enable And ValidBookmarkName(Bookmark.Text)
        GoToButton.Enabled = Not (tvwBookMarks.SelectedNode Is Nothing)
        Delete.Enabled = (Enable And Not (tvwBookMarks.SelectedNode Is Nothing))

        If Not tvwBookMarks.SelectedNode Is Nothing Then
            Me.AcceptButton = GoToButton
        ElseIf cmdAdd.Enabled Then
            Me.AcceptButton = cmdAdd
        Else
            Me.AcceptButton = OKButton
        End If

    End Sub

    Private Sub Bookmark_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Bookmark.TextChanged

        If IsInitializing Then Exit Sub
        SetButtonDefaultsAndEnable()

    End Sub
#End Region

    ''' <summary>
    ''' Stops any current speech and reads the selected bookmark's name aloud in the reading
    ''' language before refreshing the buttons.
    ''' </summary>
    Private Sub tvwBookMarks_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwBookMarks.AfterSelect
        If IsInitializing Then Exit Sub

        TTSshutup()
        TTSFinishSpeaking()
        SwitchSpeakerLanguage(gReadingLanguage, False)
        TTSspeakCorrected(e.Node.Text)

        SetButtonDefaultsAndEnable()
    End Sub

    ''' <summary>
    ''' A double-click navigates without closing the dialog, while the Go To button closes it.
    ''' </summary>
    Private Sub tvwBookMarks_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvwBookMarks.DoubleClick
        Dim tmp As Boolean = False
        GoToCommon(tmp)

    End Sub
    Private Sub GoToButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GoToButton.Click

        KWSLogDataPoint(Datapoints.ActionIndex.FOLLOWBOOKMARK, "")

        Dim tmp As Boolean = True
        GoToCommon(tmp)

    End Sub

    ''' <summary>
    ''' Searches depth-first, testing each node before its children. The first match wins, and the
    ''' comparison ignores case under Option Compare Text.
    ''' </summary>
    Private Function FindNodeByText(ByVal tnc As System.Windows.Forms.TreeNodeCollection, ByVal strToFind As String) As System.Windows.Forms.TreeNode
        For Each tn As System.Windows.Forms.TreeNode In tnc
            If tn.Text = strToFind Then Return tn
            Dim tncFromChildren As System.Windows.Forms.TreeNode = FindNodeByText(tn.Nodes, strToFind)
            If Not tncFromChildren Is Nothing Then Return tncFromChildren
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' When nothing is selected, falls back to the node whose text matches the name typed in the
    ''' box. If neither exists, it shows a message and does nothing.
    ''' </summary>
    Private Sub GoToCommon(ByRef CloseDialog As Boolean)

        Dim tn As System.Windows.Forms.TreeNode = Nothing
        tn = tvwBookMarks.SelectedNode
        If tn Is Nothing Then
            tn = FindNodeByText(tvwBookMarks.Nodes, Bookmark.Text)
        End If

        If tn Is Nothing Then
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(2019), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            Exit Sub
        End If

        ' The node Tag is the bookmark's index in the collection, as set by the list builders.
        Dim BM As BOOKMARK = Document(ActiveDocumentTag()).DALNELIOFile.Bookmarks(tn.Tag)

        GoToBookmark(BM.PAGE, BM.Position, CloseDialog)

    End Sub

    ''' <summary>
    ''' The checks run in order: the target position must be free of annotations, the name must be
    ''' valid, and in text view the annotation text must be placed and selected. The dialog closes
    ''' only when CreateBookmark succeeds.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        On Error GoTo ErrHandler

        Dim bAdded As Boolean
        Dim strName As String
        Dim lPos As Integer


        strName = Bookmark.Text


        bAdded = False

        With Document(ActiveDocumentTag())
            If Imaging.GetImageControlVisible(.ImageControl) Then
                lPos = .gSelectStartWord
            Else
                lPos = .textBox1.SelStart
            End If

            If Highlight.AnnotationAtPosition(lPos, .Tag) Then Exit Sub


            If Not ValidBookmarkName(strName) Then
                ttsModule.DALNELIOBox(LocaleModule.GetMsg(2016), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                Exit Sub
            End If
            If Not Imaging.GetImageControlVisible(.ImageControl) Then
                ' The name, wrapped in spaces and parentheses, is placed as the annotation text
                ' that CreateBookmark then tags.
                If Not (Highlight.SelectTextForAnnotation(ActiveDocumentTag(), " (" & strName & ") ", False)) Then
                    ttsModule.DALNELIOBox(LocaleModule.GetMsg(2020), "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32)
                    Exit Sub
                End If
            End If

            bAdded = CreateBookmark(strName)
            If bAdded Then
                'Call Log Bookmark Added DataPoints
                KWSLogDataPoint(Datapoints.ActionIndex.CREATEBOOKMARK, "")
                Me.Close()
            End If


        End With


        Exit Sub
ErrHandler:
        OCR.Assert(False, "Bookmark Add_Click")
        Resume Next
    End Sub
    Private Sub Delete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Delete.Click

        Dim BM As BOOKMARK

        Dim tn As System.Windows.Forms.TreeNode = Nothing
        tn = Me.tvwBookMarks.SelectedNode
        If tn Is Nothing Then
            ttsModule.DALNELIOBox(LocaleModule.GetMsg(2019), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            Exit Sub
        End If

        BM = Document(ActiveDocumentTag()).DALNELIOFile.Bookmarks(tn.Tag)

        ' The tree node is removed only when the bookmark was found and deleted. Its Tag was
        ' already excluded from renumbering, so the remaining Tags stay correct.
        Dim Deleted As Boolean = DeleteBookmark(BM)
        If Deleted Then
            If Not tn.Parent Is Nothing Then
                tn.Parent.Nodes.Remove(tn)
            Else
                tvwBookMarks.Nodes.Remove(tn)
            End If
            SetButtonDefaultsAndEnable()
            Exit Sub
        End If
        Exit Sub
ErrHandler:
        OCR.Assert(False, "Bookmark Delete_Click")
        Resume Next
    End Sub

    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
    Private Sub HelpButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpButton_Renamed.Click

        HelpTopic("dboxes/tools_menu/db_bookmarks")

    End Sub

    ''' <summary>
    ''' Errors are ignored here so that closing always completes. The cache is cleared so that
    ''' bookmarks are rebuilt, and the text caret is restored in the document.
    ''' </summary>
    Private Sub frmBookmarks_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        Dim Index As Short
        Index = fileModule.ActiveDocumentTag()
        ClearBookmarkCache(Index)
        Me.Hide()
        viewerModule.RestoreTextCaret(Index)
    End Sub

    ''' <summary>
    ''' Control captions and tooltips come from localized message numbers rather than from designer
    ''' text.
    ''' </summary>
    Private Sub LoadDesignerText()
        HelpButton_Renamed.Text = GetMsg(1002)
        GoToButton.Text = GetMsg(2011)
        OKButton.Text = GetMsg(1000)
        Delete.Text = GetMsg(1004)
        cmdAdd.Text = GetMsg(1008)
        Frame1.Text = GetMsg(2017)
        Option2.Text = GetMsg(2012)
        Option1.Text = GetMsg(2013)
        Label2.Text = GetMsg(2017)
        Label1.Text = GetMsg(2015)
        Me.Text = GetMsg(2014)

        ToolTip1.SetToolTip(HelpButton_Renamed, GetMsg(1012))
        ToolTip1.SetToolTip(Bookmark, GetMsg(2022))
        ToolTip1.SetToolTip(GoToButton, GetMsg(2023))
        ToolTip1.SetToolTip(OKButton, GetMsg(2024))
        ToolTip1.SetToolTip(Delete, GetMsg(2021))
        ToolTip1.SetToolTip(cmdAdd, GetMsg(2025))

        InjectBoundsIntoWinForm(Me)
    End Sub
    ''' <summary>
    ''' The order matters: captions are set first, then the sort option, and only then is the list
    ''' built, because the builder reads gBookmarksAlphabetical. The form is then centred on the
    ''' primary screen. For example, a screen 1080 high and a form 400 high give Top = 340.
    ''' </summary>
    Private Sub frmBookmarks_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        Option1.Checked = gBookmarksAlphabetical
        Option2.Checked = Not gBookmarksAlphabetical
        BuildBookmarkList()
        SetButtonDefaultsAndEnable()
        Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))
        Me.Left = CInt((Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2))
    End Sub
    ''' <summary>
    ''' The builder is chosen by the sort option and the view. The ordered DAISY builder runs first
    ''' in text view, and the flat text builder is used only when that leaves the tree empty.
    ''' </summary>
    Private Sub BuildBookmarkList()
        Dim iIndex As Short
        Dim sField As String
        On Error GoTo ErrHandler
        Me.tvwBookMarks.Nodes.Clear()
        Me.clickedNode = Nothing

        iIndex = fileModule.ActiveDocumentTag()

        If gBookmarksAlphabetical Then
            BuildAlphaBookmarkList(iIndex)
        Else
            If Imaging.GetImageControlVisible(Document(iIndex).imageControl) Then
                BuildOrderedImageBookmarkList(iIndex)
            Else
                BuildOrderedDAISYBookmarkList(iIndex)
                If tvwBookMarks.Nodes.Count = 0 Then
                    BuildOrderedTextBookmarkList(iIndex)
                End If
            End If
        End If

        ' With no clicked bookmark, the name box is seeded with the current word, minus leading
        ' and trailing punctuation, but only when bookmarks can be added. Otherwise the clicked
        ' node is selected and the box is cleared.
        If Me.clickedNode Is Nothing Then
            With Document(iIndex)
                If .ShowBookmarkAnns And .IsEditable Then
                    sField = .GetSelWord(False)

                    'Check for trailing punctuation, strip if necessary.
                    sField = LexicalModule.StripPunctLeft(sField)
                    sField = LexicalModule.StripPunctRight(sField)

                    Bookmark.Text = sField
                End If
            End With
        Else
            Me.tvwBookMarks.SelectedNode = Me.clickedNode
            Me.Bookmark.Text = ""
        End If

        ' Selecting the whole name means that typing replaces the suggestion.
        Bookmark.SelectionStart = 0
        Bookmark.SelectionLength = Len(Bookmark.Text)
        Exit Sub
ErrHandler:
        OCR.Assert(False, "BuildBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Walks the text from one tagged position to the next until the returned position reaches
    ''' 1000000000. Each HTag is converted back to a stored position, and a linear scan finds that
    ''' position's 1-based index, which becomes the node Tag. A tag with no matching bookmark adds
    ''' no node.
    ''' </summary>
    Private Sub BuildOrderedTextBookmarkList(ByVal DocTag As Short)
        Dim bkmk As BOOKMARK
        Dim BookmarkOrder As Short
        Dim lThisBookmarkPos As Integer
        Dim lPreviousBookmarkPos As Integer
        Dim HTagBaseVal As Integer

        On Error GoTo ErrHandler
        With Document(DocTag)
            If .DALNELIOFile Is Nothing Then Exit Sub

            lPreviousBookmarkPos = 0

            Do
                lPreviousBookmarkPos = Highlight.NextBookmarkPosInText((DocTag), lPreviousBookmarkPos, False, lThisBookmarkPos, HTagBaseVal)
                If lPreviousBookmarkPos >= 1000000000 Then Exit Do

                ' This reverses CreateBookmark's encoding. For example, an HTag of 1073741828
                ' becomes position -4.
                lThisBookmarkPos = 1073741824 - lThisBookmarkPos

                BookmarkOrder = 1

                For Each bkmk In .DALNELIOFile.Marks("bookmark")

                    If bkmk.Position = lThisBookmarkPos Then
                        Me.tvwBookMarks.Nodes.Add(bkmk.Description)
                        Me.tvwBookMarks.Nodes(Me.tvwBookMarks.Nodes.Count - 1).Tag = BookmarkOrder

                        If BookmarkOrder = .GetClickedBookmark() Then
                            Me.clickedNode = Me.tvwBookMarks.Nodes(Me.tvwBookMarks.Nodes.Count - 1)
                        End If
                        Exit For
                    End If

                    BookmarkOrder = BookmarkOrder + 1

                Next

            Loop
        End With

        Exit Sub
ErrHandler:
        OCR.Assert(False, "BuildOrderedTextBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Produces a flat list ordered by page and then by position. The arrays are 1-based, so slot 0
    ''' is unused, and LinkOrder carries each entry's original collection index through the sort.
    ''' </summary>
    Private Sub BuildOrderedImageBookmarkList(ByVal DocTag As Short)
        Dim bkmk As BOOKMARK
        Dim lNumberOfBookmarks As Short
        Dim i As Short
        Dim sTemp As String
        Dim lTemp As Integer
        Dim iTemp As Short
        Dim bFlag As Boolean
        Dim tnp As System.Windows.Forms.TreeNode

        On Error GoTo ErrHandler

        lNumberOfBookmarks = Document(DocTag).DALNELIOFile.Bookmarks.Count

        If lNumberOfBookmarks = 0 Then Exit Sub

        Dim sDescriptions(lNumberOfBookmarks) As String
        Dim lPageCrossRefs(lNumberOfBookmarks) As Integer
        Dim LinkOrder(lNumberOfBookmarks) As Short

        i = 1

        Dim BookmarkCol As DALNELIOFile = Document(DocTag).DALNELIOFile

        With BookmarkCol
            For Each bkmk In .Bookmarks

                sDescriptions(i) = bkmk.Description
                ' The sort key is page × 32768 + position. For example, page 2 at position 100
                ' gives 65636, which sorts after every position on page 1 while positions stay
                ' within 0 to 32767.
                lPageCrossRefs(i) = (bkmk.PAGE.PageNumber * 32768) + bkmk.Position
                LinkOrder(i) = i
                i = i + 1
            Next bkmk
        End With

        ' This is a bubble sort over three parallel arrays that repeats until a pass makes no
        ' swap. Because only strictly greater keys swap, equal keys keep their collection order.
        If lNumberOfBookmarks > 1 Then
            Do
                bFlag = False
                For i = 1 To lNumberOfBookmarks - 1
                    If lPageCrossRefs(i) > lPageCrossRefs(i + 1) Then

                        sTemp = sDescriptions(i)
                        sDescriptions(i) = sDescriptions(i + 1)
                        sDescriptions(i + 1) = sTemp

                        lTemp = lPageCrossRefs(i)
                        lPageCrossRefs(i) = lPageCrossRefs(i + 1)
                        lPageCrossRefs(i + 1) = lTemp

                        iTemp = LinkOrder(i)
                        LinkOrder(i) = LinkOrder(i + 1)
                        LinkOrder(i + 1) = iTemp
                        bFlag = True
                    End If
                Next
            Loop Until bFlag = False
        End If


        tvwBookMarks.BeginUpdate()

        For i = 1 To (lNumberOfBookmarks)
            tnp = New System.Windows.Forms.TreeNode(sDescriptions(i))
            tnp.Tag = LinkOrder(i)
            Me.tvwBookMarks.Nodes.Add(tnp)
            If LinkOrder(i) = Document(DocTag).GetClickedBookmark() Then
                clickedNode = tnp
            End If
        Next

        tvwBookMarks.EndUpdate()

        Exit Sub
ErrHandler:
        OCR.Assert(False, "BuildOrderedImageBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sorts exactly like the image builder, then nests the nodes by each bookmark's level so the
    ''' tree follows the document hierarchy.
    ''' </summary>
    Private Sub BuildOrderedDAISYBookmarkList(ByVal DocTag As Short)
        Dim bkmk As BOOKMARK
        Dim lNumberOfBookmarks As Short
        Dim i As Short
        Dim sTemp As String
        Dim lTemp As Integer
        Dim iTemp As Short
        Dim bFlag As Boolean
        Dim tnp As System.Windows.Forms.TreeNode
        Dim ptn As System.Windows.Forms.TreeNode
        Dim bc As BOOKMARKCOLLECTION
        Dim birthOrder As Short
        Dim curLevel As Short

        On Error GoTo ErrHandler

        lNumberOfBookmarks = Document(DocTag).DALNELIOFile.Bookmarks.Count

        If lNumberOfBookmarks = 0 Then Exit Sub

        Dim sDescriptions(lNumberOfBookmarks) As String
        Dim lPageCrossRefs(lNumberOfBookmarks) As Integer
        Dim LinkOrder(lNumberOfBookmarks) As Short

        i = 1

        Dim BookmarkCol As DALNELIOFile = Document(DocTag).DALNELIOFile

        With BookmarkCol
            For Each bkmk In .Bookmarks

                sDescriptions(i) = bkmk.Description
                lPageCrossRefs(i) = (bkmk.PAGE.PageNumber * 32768) + bkmk.Position
                LinkOrder(i) = i
                i = i + 1
            Next bkmk
        End With

        If lNumberOfBookmarks > 1 Then
            Do
                bFlag = False
                For i = 1 To lNumberOfBookmarks - 1
                    If lPageCrossRefs(i) > lPageCrossRefs(i + 1) Then

                        sTemp = sDescriptions(i)
                        sDescriptions(i) = sDescriptions(i + 1)
                        sDescriptions(i + 1) = sTemp

                        lTemp = lPageCrossRefs(i)
                        lPageCrossRefs(i) = lPageCrossRefs(i + 1)
                        lPageCrossRefs(i + 1) = lTemp

                        iTemp = LinkOrder(i)
                        LinkOrder(i) = LinkOrder(i + 1)
                        LinkOrder(i + 1) = iTemp
                        bFlag = True
                    End If
                Next
            Loop Until bFlag = False
        End If

        ptn = Nothing

        bc = Document(DocTag).DALNELIOFile.Bookmarks
        curLevel = 0

        tvwBookMarks.BeginUpdate()

        For i = 1 To (lNumberOfBookmarks)

            tnp = New System.Windows.Forms.TreeNode(sDescriptions(i))
            tnp.Tag = LinkOrder(i)

            ' Level 0 starts a new top-level node. A deeper level nests under the previous node, or
            ' starts at the top when it comes first. Otherwise the loop climbs the ancestors to the
            ' first one with a lower level and adds there, or adds at the top when none is lower.
            ' Example: levels 0, 1, 2, 1 put the last node under the level-0 node.
            birthOrder = bc.Item(LinkOrder(i)).level

            If birthOrder = 0 Then

                Me.tvwBookMarks.Nodes.Add(tnp)
                ptn = tnp
                curLevel = 0

            Else

                If birthOrder > curLevel Then

                    If ptn Is Nothing Then
                        Me.tvwBookMarks.Nodes.Add(tnp)
                    Else
                        ptn.Nodes.Add(tnp)
                    End If
                    ptn = tnp
                    curLevel = birthOrder
                Else
                    Do
                        If ptn.Parent Is Nothing Then
                            Me.tvwBookMarks.Nodes.Add(tnp)
                            ptn = tnp
                            curLevel = birthOrder
                            Exit Do
                        Else
                            ptn = ptn.Parent
                            ' The ancestor's level is read through its Tag, which is the original
                            ' collection index, not the sorted position.
                            If birthOrder > bc.Item(ptn.Tag).level Then
                                ptn.Nodes.Add(tnp)
                                ptn = tnp
                                curLevel = birthOrder
                                Exit Do
                            End If
                        End If
                    Loop

                End If
            End If


            If LinkOrder(i) = Document(DocTag).GetClickedBookmark() Then
                clickedNode = tnp
            End If

        Next

        tvwBookMarks.EndUpdate()

        Exit Sub
ErrHandler:
        OCR.Assert(False, "BuildOrderedDAISYBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sorts the bookmark names without regard to case, because of Option Compare Text. MarkerCount
    ''' keeps each name's original index so that it can be stored as the node Tag.
    ''' </summary>
    Private Sub BuildAlphaBookmarkList(ByVal Index As Short)
        Dim bkmk As BOOKMARK
        Dim lNumberOfBookmarks As Short
        Dim i As Short
        Dim sTemp As String
        Dim iTemp As Short
        Dim bFlag As Boolean

        On Error GoTo ErrHandler

        If Document(Index).DALNELIOFile Is Nothing Then Exit Sub
        lNumberOfBookmarks = Document(Index).DALNELIOFile.Marks("bookmark").count
        If lNumberOfBookmarks = 0 Then Exit Sub

        Dim sDescriptions(lNumberOfBookmarks) As String
        Dim MarkerCount(lNumberOfBookmarks) As Short

        i = 1
        With Document(Index).DALNELIOFile
            For Each bkmk In .Marks("bookmark")
                sDescriptions(i) = bkmk.Description
                MarkerCount(i) = i
                i = i + 1
            Next bkmk
        End With

        If lNumberOfBookmarks > 1 Then
            'Sort list by Bookmark name
            Do
                bFlag = False
                For i = 1 To lNumberOfBookmarks - 1
                    If sDescriptions(i) > sDescriptions(i + 1) Then
                        sTemp = sDescriptions(i)
                        iTemp = MarkerCount(i)
                        sDescriptions(i) = sDescriptions(i + 1)
                        MarkerCount(i) = MarkerCount(i + 1)
                        sDescriptions(i + 1) = sTemp
                        MarkerCount(i + 1) = iTemp
                        bFlag = True
                    End If
                Next
            Loop Until bFlag = False
        End If

        tvwBookMarks.BeginUpdate()
        Dim tn As System.Windows.Forms.TreeNode

        For i = 1 To (lNumberOfBookmarks)
            tn = New System.Windows.Forms.TreeNode(sDescriptions(i))
            tn.Tag = MarkerCount(i)
            Me.tvwBookMarks.Nodes.Add(tn)

            If MarkerCount(i) = Document(Index).GetClickedBookmark() Then
                Me.clickedNode = tn
            End If
        Next
        tvwBookMarks.EndUpdate()
        Exit Sub
ErrHandler:
        OCR.Assert(False, "BuildAlphaBookmarkList")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns True as soon as any character has a code above 32. An empty name, or one made only
    ''' of spaces and control characters, returns False. For example, "  a" is valid and "   " is
    ''' not.
    ''' </summary>
    Private Function ValidBookmarkName(ByRef strName As String) As Boolean
        Dim Length As Integer
        Dim Count As Integer

        ValidBookmarkName = True

        Length = Len(strName)

        Count = 1
        Do While Count <= Length
            If Asc(Mid(strName, Count, 1)) > 32 Then
                Exit Function
            End If
            Count = Count + 1
        Loop

        ValidBookmarkName = False
        Exit Function
    End Function

    ''' <summary>
    ''' A document with no bookmark file counts as having no bookmarks.
    ''' </summary>
    Public Function DocumentHasBookmarks(ByVal Index As Short) As Boolean

        With Document(Index)
            If .DALNELIOFile Is Nothing Then
                DocumentHasBookmarks = False
            Else
                DocumentHasBookmarks = (.DALNELIOFile.Bookmarks.count > 0)
            End If
        End With
    End Function

    ''' <summary>
    ''' Pages are matched by object identity with the current page, unlike the page-number
    ''' comparison used when deleting the bookmarks on a page.
    ''' </summary>
    Public Function PageHasBookmarks(ByVal Index As Short) As Boolean
        'returns True if there are any bookmarks on the current page.

        On Error GoTo ErrHandler
        Dim bkmk As BOOKMARK
        Dim ThePage As Object

        With Document(Index)
            ThePage = .CurrentPage
            For Each bkmk In .DALNELIOFile.Bookmarks
                If bkmk.PAGE Is ThePage Then
                    Return True
                End If
            Next bkmk
        End With

        Return False

ErrHandler:
        OCR.Assert(False, "PageHasBookmarks")
        Resume Next

    End Function

    ''' <summary>
    ''' Both option buttons raise CheckedChanged when the choice flips, so only the newly checked
    ''' one acts. It saves the preference and rebuilds the list.
    ''' </summary>
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option1.CheckedChanged
        If IsInitializing Then Exit Sub
        With eventSender
            If .Checked Then
                varModule.gBookmarksAlphabetical = True
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "BookmarksAlphabetical", gBookmarksAlphabetical)
                BuildBookmarkList()
            End If
        End With
    End Sub
    ''' <summary>
    ''' The choice of page order is saved as False under the same preference key before the list is
    ''' rebuilt.
    ''' </summary>
    Private Sub Option2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged
        If IsInitializing Then Exit Sub
        With eventSender
            If .Checked Then
                varModule.gBookmarksAlphabetical = False
                SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "BookmarksAlphabetical", varModule.gBookmarksAlphabetical)
                BuildBookmarkList()
            End If
        End With
    End Sub

End Class
