' Runs a modeless, always-on-top Find Object dialog that moves the selection in the active
' document to the next bookmark, note, voice note or highlight. The checked radio button sets the
' shared gFindObjectType, and FindButton_Click uses it to pick one of four FindNext functions,
' page by page, in either image or text view. A Cancel click or a close while searching only sets
' SearchReplaceInterrupted to 1; CheckForInterruption turns that into a confirmed stop. After each
' hit, DontCoverSelection moves the dialog up or down so it does not sit over the found item. With
' Option Strict Off, calls such as eventSender.Checked are late-bound.
Option Strict Off
Option Explicit On

Friend Class frmFindObject

    ''' <summary>
    ''' Pair of screen coordinates in the same units as Me.Top and Me.Left.
    ''' </summary>
    Private Structure WinCoords
        Dim X As Integer
        Dim Y As Integer
    End Structure

    'Added for SR 4914 - 12/30/09 - HD 7668
    Private TopRight As WinCoords
    ''' <summary>
    ''' With TopRight, holds the two preset dialog positions computed in SetPreDefCoords;
    ''' DontCoverSelection uses only their Y values when moving the dialog.
    ''' </summary>
    Private BottomRight As WinCoords

    ''' <summary>
    ''' Message shown when a search reaches the end without a hit; set from the option chosen in
    ''' Option1_CheckedChanged.
    ''' </summary>
    Private strNoMoreMessage As String
    ''' <summary>
    ''' Makes the top-right placement in SetPreDefCoords happen only once until FormClosed clears
    ''' it.
    ''' </summary>
    Private DialogPositionSet As Boolean

    ''' <summary>
    ''' While True, Option1_CheckedChanged ignores every change, so setting the initial check in
    ''' Load does not rewrite gFindObjectType or the message.
    ''' </summary>
    Private IsInitializing As Boolean = True

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click

        HelpTopic("dboxes/edit_menu/db_find_object")

    End Sub

    Private Sub frmFindObject_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
    End Sub


    Private Sub LoadDesignerText()

        Me.Text = GetMsg(4706) 'Change Find Replace Dialog Box Caption to Find Object Caption
        cmdHelp.Text = GetMsg(1002)
        CancelButton_Renamed.Text = GetMsg(1001)
        FindButton.Text = GetMsg(4701)
        _Option1_3.Text = GetMsg(4702)
        _Option1_2.Text = GetMsg(4704)
        _Option1_1.Text = GetMsg(4703)
        _Option1_0.Text = GetMsg(4700)


        InjectBoundsIntoWinForm(Me)

    End Sub

    Private Sub frmFindObject_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        ' The array must be filled before the next lines index it with gFindObjectType.
        arrOption1(0) = _Option1_0
        arrOption1(1) = _Option1_1
        arrOption1(2) = _Option1_2
        arrOption1(3) = _Option1_3

        ' Closes the Replace dialog so the two search dialogs are not open at the same time.
        If gReplaceDialogLoaded Then frmReplace.Close()

        TopMost = True 'Make the Find Object box stay on top
        ' gFindObjectType must be 0 to 3, matching the array slots, or this index fails.
        arrOption1(gFindObjectType).Checked = True

        'Added for SR 4914 - 12/30/09 - HD 7668
        '----------------------------------------------
        SetPreDefCoords()


        ' Cleared again in FormClosed.
        gFindObjectDialogLoaded = True

    End Sub

    Private Sub FindButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FindButton.Click
        Dim Found As Boolean
        Dim nOldPage As Short
        Dim nActiveDoc As Short
        Dim nCurPage As Short
        Dim nLastPage As Short

        Found = False
        ' Clears any earlier cancel request so that a fresh search starts uninterrupted.
        SearchReplaceInterrupted = 0

        On Error GoTo WayBack

        nActiveDoc = ActiveDocumentTag() 'ActiveDoc = Active document index number
        With Document(nActiveDoc)
            ' Leaves before the searching flag is set and the button is disabled, so no state
            ' needs restoring.
            If .CurrentSection Is Nothing Then Exit Sub
            If .CurrentPage Is Nothing Then Exit Sub

            gReplaceDialogSearching = True  'these are set false wherever search loops are exited
            ' The search covers only the pages of the current section, from the current page to
            ' this count.
            nLastPage = .CurrentSection.Pages.count
            ' Remembered so that a search with no hit can return to its starting page.
            nOldPage = .CurrentPage.PageNumber

            ' Disabled for the length of the search, because DoEvents calls could otherwise run a
            ' second click inside this loop.
            FindButton.Enabled = False
            Do
                ' Checked once per page, so a confirmed cancel stops the search at the next page
                ' boundary.
                If CheckForInterruption() Then Exit Do

                If .CurrentPage Is Nothing Then 'This test required here
                    'case when: we searched last page of doc in verify mode and
                    '.CurrentPage will be nothing if there are no more unverified
                    gReplaceDialogSearching = False
                    SearchReplaceInterrupted = 0
                    FindButton.Enabled = True
                    Exit Sub
                End If
                ' Taken before the finder runs; some finders jump ahead to a later page
                ' themselves, but the loop advances from this value.
                nCurPage = .CurrentPage.PageNumber

                Select Case gFindObjectType
                    Case 0 'Bookmark
                        Found = FindNextBookmark()
                    Case 1 'Note
                        Found = FindNextNote()
                    Case 2 'Voice note
                        Found = FindNextSound()
                    Case 3 'Highlight
                        Found = FindNextHighlight()
                End Select

                ' On a hit, the selection stays where the finder put it and the dialog is reset
                ' for the next click.
                If Found Then
                    gReplaceDialogSearching = False
                    SearchReplaceInterrupted = 0
                    FindButton.Enabled = True
                    System.Windows.Forms.Application.DoEvents()
                    Exit Sub
                    'We found the next object
                End If

                ' Example: with 5 pages and a start on page 3, pages 3, 4 and 5 are searched, then
                ' the loop ends here.
                If nCurPage >= nLastPage Then
                    Exit Do
                    ' no more pages to search
                End If

                ' Each new page is searched from its start: the caret goes to position 0 in text
                ' view, or the word index goes to 1 in image view.
                GoToPage(nActiveDoc, CShort(nCurPage + 1), False, False)
                System.Windows.Forms.Application.DoEvents()
                If .IsDisplayingText() Then
                    TextBoxModule.TextBoxSelect(nActiveDoc, 0, 0)
                Else
                    .gSelectStartWord = 1
                End If
            Loop
        End With

        ' No hit: reached after the last page or after a confirmed cancel.
        FindButton.Enabled = True 'did not find anything--Return to start page
        gReplaceDialogSearching = False
        SearchReplaceInterrupted = 0

        GoToPage(nActiveDoc, nOldPage, False, False)

        ' TopMost is switched off around the message box so the box is not hidden behind this
        ' dialog.
        TopMost = False
        DALNELIOBox(strNoMoreMessage, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
        TopMost = True

        CancelButton_Renamed.Focus()

        Exit Sub
' Any error raises an assertion and then resumes at the line after the one that failed.
WayBack:
        Assert(False, "frmFindObject:FindButton_Click")
        Resume Next

    End Sub

    Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click

        ' A second click while a request is pending does nothing. While a search runs, a click
        ' only requests a stop; when idle, it closes the form.
        If SearchReplaceInterrupted = 0 Then
            If gReplaceDialogSearching Then
                SearchReplaceInterrupted = 1

            Else
                Me.Close()
            End If
        End If
    End Sub

    Private Sub frmFindObject_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' A close during a search is refused and turned into a stop request, which
        ' CheckForInterruption then asks the user to confirm.
        If gReplaceDialogSearching Then
            SearchReplaceInterrupted = 1
            Cancel = True
        End If
        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmFindObject_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Errors here are ignored so that the flags below are still reset.
        On Error Resume Next

        If NoActiveDocument() Then Exit Sub


        With Document(ActiveDocumentTag())

            If .IsDisplayingText() Then
                ' Clears the found text selection and gives focus back to the document.
                .TextBox.SelLength = 0
            End If

            .Activate()
        End With

        'Added for SR 4914 - 12/30/09 - HD 7668
        DialogPositionSet = False

        gFindObjectDialogLoaded = False
    End Sub

    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _Option1_0.CheckedChanged, _Option1_1.CheckedChanged, _Option1_2.CheckedChanged, _Option1_3.CheckedChanged
        If IsInitializing Then Return

        If eventSender.Checked Then
            ' The index is the sender's slot in arrOption1, so 0 to 3 map to bookmark, note, voice
            ' note and highlight.
            Dim Index As Short = GetObjectIndex(arrOption1, eventSender)
            gFindObjectType = Index
            Select Case Index
                Case 0 'Bookmark
                    strNoMoreMessage = GetMsg(4707)
                Case 1 'Note
                    strNoMoreMessage = GetMsg(4709)
                Case 2 'Voice note
                    strNoMoreMessage = GetMsg(4710)
                Case 3 'Highlight
                    strNoMoreMessage = GetMsg(4708)
            End Select
        End If
    End Sub

    Private Function FindNextBookmark() As Boolean
        On Error GoTo WayBack
        FindNextBookmark = False

        Dim nNextBookmark As Integer
        Dim nOldPage As Integer
        Dim nOldWord As Integer
        Dim nActiveDoc As Short
        Dim nLength As Integer
        Dim nAnchor As Integer

        nActiveDoc = ActiveDocumentTag()
        With Document(nActiveDoc)

            ' Image view walks pages itself; text view makes one search forward from the caret.
            If GetImageControlVisible(.ImageControl) Then
                nOldPage = CInt(.CurrentPage.PageNumber)
                nOldWord = .gSelectStartWord
                Do
                    If .CurrentPage Is Nothing Then Exit Do

                    If CheckForInterruption() Then Exit Do
                    ' Searches from the current word index; a result of 1000000000 or more counts
                    ' as no bookmark on this page.
                    nNextBookmark = Highlight.NextBookmarkPosInImage(nActiveDoc, .gSelectStartWord)
                    If nNextBookmark < 1000000000 Then
                        HighlightImageMatch(nActiveDoc, CShort(nNextBookmark), 0)
                        FindNextBookmark = True
                        Exit Do
                        'We found the next bookmark
                    ElseIf .CurrentPage.PageNumber >= .CurrentSection.Pages.count Then
                        If .CurrentPage.PageNumber <> nOldPage Then
                            GoToPage(nActiveDoc, CShort(nOldPage), False, False)
                            .gSelectStartWord = nOldWord
                        End If
                        Exit Do
                        'We've reached the end of the document
                    Else
                        GoToPage(nActiveDoc, CShort(.CurrentPage.PageNumber + 1), False, False)
                        ' Later pages are searched from word 1.
                        .gSelectStartWord = 1
                    End If
                Loop
            Else
                ' A position below 1000000000 is a hit, and nLength characters from it are
                ' selected.
                nNextBookmark = Highlight.NextBookmarkPosInText(nActiveDoc, .TextBox.SelStart, True, nAnchor, nLength)
                If nNextBookmark < 1000000000 Then
                    .TextBox.SelLength = 0
                    .TextBox.SelStart = nNextBookmark
                    .TextBox.SelLength = nLength
                    FindNextBookmark = True
                End If
            End If
            ' Runs after both a hit and a miss.
            DontCoverSelection()
        End With
        Exit Function
WayBack:
        Assert(False, "FindNextBookmark")
        Resume Next
    End Function

    Private Function FindNextNote() As Boolean
        On Error GoTo WayBack
        FindNextNote = False

        Dim nNextNote As Integer
        Dim nOldPage As Integer
        Dim nActiveDoc As Short
        Dim nNoteNumber As Short
        Dim nLength As Integer
        Dim nAnchor As Integer

        nActiveDoc = ActiveDocumentTag()
        With Document(nActiveDoc)

            If GetImageControlVisible(.ImageControl) Then
                ' Searches the current page from the current word; a positive result is a word
                ' position, and nNoteNumber is filled in for that note.
                nNextNote = Highlight.NextNotePosInImage(nActiveDoc, .gSelectStartWord, nNoteNumber)
                If nNextNote > 0 Then
                    RemoveAnchorSelection(nActiveDoc, True)
                    HighlightImageMatch(nActiveDoc, CShort(nNextNote), 0)
                    ' Note type 1 also gets its footnote selected, by the ident of that note.
                    If .GetNoteType(nNoteNumber) = 1 Then
                        Highlight.SelectFootnote(nActiveDoc, .GetNoteIdent(nNoteNumber), True)
                    End If
                    FindNextNote = True

                ElseIf .CurrentPage.PageNumber < .CurrentSection.Pages.count Then
                    ' Skips straight to the next page that has notes, searching from the page
                    ' after the current one; a result of 0 or less means none and the function
                    ' returns False.
                    nOldPage = Highlight.NextPageWithNotes(nActiveDoc, .CurrentPage.PageNumber + 1)
                    If nOldPage > 0 Then
                        GoToPage(nActiveDoc, CShort(nOldPage), False, False)
                        ' On the new page the search starts at word 0.
                        nNextNote = Highlight.NextNotePosInImage(nActiveDoc, 0, nNoteNumber)
                        If nNextNote > 0 Then
                            RemoveAnchorSelection(nActiveDoc, True)
                            HighlightImageMatch(nActiveDoc, CShort(nNextNote), 0)
                            If .GetNoteType(nNoteNumber) = 1 Then
                                Highlight.SelectFootnote(nActiveDoc, .GetNoteIdent(nNoteNumber), True)
                            End If
                            FindNextNote = True
                        Else
                            ' NextPageWithNotes reported notes on this page, so finding none is
                            ' treated as an inconsistency.
                            Assert(False, "FindNextNote: expected to find note.")
                        End If
                    End If
                End If

            Else
                ' Text view: the next footnote position from the caret; 1000000000 or more means
                ' none.
                nNextNote = Highlight.NextFootnotePosInText(nActiveDoc, .TextBox.SelStart, True, nAnchor, nLength, 0)
                If nNextNote < 1000000000 Then
                    .TextBox.SelLength = 0
                    .TextBox.SelStart = nNextNote
                    .TextBox.SelLength = nLength
                    FindNextNote = True
                End If
            End If
            DontCoverSelection()
        End With
        Exit Function
WayBack:
        Assert(False, "FindNextNote")
        Resume Next

    End Function

    Private Function FindNextSound() As Boolean
        On Error GoTo WayBack
        FindNextSound = False

        Dim nNextSound As Integer
        Dim nOldPage As Integer
        Dim nActiveDoc As Short
        Dim nSoundIndex As Short
        Dim nLength As Integer
        Dim nAnchor As Integer

        nActiveDoc = ActiveDocumentTag()
        With Document(nActiveDoc)

            If GetImageControlVisible(.ImageControl) Then
                ' Same steps as FindNextNote, but every hit also selects the sound by its ident,
                ' with no type check.
                nNextSound = Highlight.NextSoundPosInImage(nActiveDoc, .gSelectStartWord, nSoundIndex)
                If nNextSound > 0 Then
                    RemoveAnchorSelection(nActiveDoc, True)
                    HighlightImageMatch(nActiveDoc, CShort(nNextSound), 0)
                    SelectSound(nActiveDoc, .GetSoundIdent(nSoundIndex), True)
                    FindNextSound = True
                ElseIf .CurrentPage.PageNumber < .CurrentSection.Pages.count Then
                    ' Jumps to the next page with sounds after the current one; on that page the
                    ' search starts at word 1.
                    nOldPage = Highlight.NextPageWithSounds(nActiveDoc, .CurrentPage.PageNumber + 1)
                    If nOldPage > 0 Then
                        GoToPage(nActiveDoc, CShort(nOldPage), False, False)
                        nNextSound = Highlight.NextSoundPosInImage(nActiveDoc, 1, nSoundIndex)
                        If nNextSound > 0 Then
                            RemoveAnchorSelection(nActiveDoc, True)
                            HighlightImageMatch(nActiveDoc, CShort(nNextSound), 0)
                            SelectSound(nActiveDoc, .GetSoundIdent(nSoundIndex), True)
                            FindNextSound = True
                        Else
                            Assert(False, "FindNextSound: expected to find sound.")
                        End If
                    End If
                End If

            Else
                ' Text view: the next sound position from the caret; 1000000000 or more means
                ' none.
                nNextSound = Highlight.NextSoundPosInText(nActiveDoc, .TextBox.SelStart, True, nAnchor, nLength)
                If nNextSound < 1000000000 Then
                    .TextBox.SelLength = 0
                    .TextBox.SelStart = nNextSound
                    .TextBox.SelLength = nLength
                    FindNextSound = True
                End If
            End If
            DontCoverSelection()
        End With
        Exit Function
WayBack:
        Assert(False, "FindNextSound")
        Resume Next
    End Function

    Private Function FindNextHighlight() As Boolean
        On Error GoTo WayBack
        FindNextHighlight = False

        Dim nLength As Integer
        Dim nNextHiliteStart As Integer
        Dim nExcluded As Integer
        Dim nActiveDoc As Short

        nActiveDoc = ActiveDocumentTag()
        With Document(nActiveDoc)


            If GetImageControlVisible(.ImageControl) Then
                ' Image view: the result is a word position greater than 0 on a hit; nLength is
                ' filled in but only text view uses it.
                nNextHiliteStart = Highlight.NextHighlightPosInImage(nActiveDoc, .gSelectStartWord, nLength, False)
                If nNextHiliteStart > 0 Then
                    HighlightImageMatch(nActiveDoc, CShort(nNextHiliteStart), 0)
                    FindNextHighlight = True
                ElseIf .CurrentPage.PageNumber < .CurrentSection.Pages.count Then
                    ' Holds a page number despite its name: the next page with highlights after
                    ' the current one, or 0 or less if there is none.
                    nExcluded = Highlight.NextPageWithHighlights(nActiveDoc, .CurrentPage.PageNumber + 1)
                    If nExcluded > 0 Then
                        GoToPage(nActiveDoc, CShort(nExcluded), False, False)
                        nNextHiliteStart = Highlight.NextHighlightPosInImage(nActiveDoc, 1, nLength, False)
                        If nNextHiliteStart > 0 Then
                            HighlightImageMatch(nActiveDoc, CShort(nNextHiliteStart), 0)
                            FindNextHighlight = True
                        Else
                            Assert(False, "FindNextHighlight: expected to find highlight.")
                        End If
                    End If
                End If
            Else
                nNextHiliteStart = .TextBox.SelStart
                ' The start is clamped to at least 1, so a caret at 0 searches from 1.
                If nNextHiliteStart < 1 Then nNextHiliteStart = 1

                nNextHiliteStart = Highlight.NextHighlightPosInText(nActiveDoc, nNextHiliteStart, nLength, False)
                ' Here a hit is any result above 0, unlike the 1000000000 limit of the other text
                ' searches.
                If nNextHiliteStart > 0 Then
                    .TextBox.SelLength = 0
                    .TextBox.SelStart = nNextHiliteStart
                    .TextBox.SelLength = nLength
                    FindNextHighlight = True
                End If
            End If

            'Prevent dialogs from covering selection
            DontCoverSelection()


        End With
        Exit Function
WayBack:
        Assert(False, "FindNextHighlight")
        Resume Next
    End Function
    '------------------------------------------------------------------------
    'This function was added by the WebPublisher group to ensure that any
    'dialog boxes activated while this form is loaded are moved so as not
    'to cover the word as it is read.
    '------------------------------------------------------------------------
    Private Sub DontCoverSelection()

        On Error Resume Next

        ' Turns the selection into screen coordinates, tests whether it falls inside a padded box
        ' around this dialog, and if so moves the dialog vertically only.
        Dim nTopY As Integer, X As Integer, Y As Integer
        Dim rc As Short
        Dim dblFactorX As Double
        Dim dblFactorY As Double
        Dim nActiveDoc As Short

        'SR 4914 - 12/30/09 - HD 7668
        '----------------------------------

        Dim bWasMinimized As Boolean = False
        Dim bInDialogBox As Boolean = False

        ' Minimized or maximized both count; the window is restored to Normal further down.
        If WindowState <> FormWindowState.Normal Then
            bWasMinimized = True
        End If

        nActiveDoc = ActiveDocumentTag()
        With Document(nActiveDoc)

            'get position where selection is
            If .IsDisplayingPicture() Then

                Dim vCurWord As VWord
                vCurWord = VirGetWordN(nActiveDoc, OCR.OcrPage(.NumOcrPage), .gSelectStartWord)

                'Added for SR 4914 - 12/30/09 - HD 7668
                X = RectScaleInteger(nActiveDoc, vCurWord.vRect.left + (vCurWord.vRect.right - vCurWord.vRect.left) / 2)
                Y = RectScaleInteger(nActiveDoc, vCurWord.vRect.top + (vCurWord.vRect.bottom - vCurWord.vRect.top) / 2)

                X *= gZoomFactor
                Y *= gZoomFactor

                X -= GetImageControlXScroll(.ImageControl)
                Y -= GetImageControlYScroll(.ImageControl)

                'Determine where in viewport we are. Then apply factor where we are in ocr page to same place on screen
                dblFactorX = X / GetViewportWidth(.ImageControl)
                dblFactorY = Y / GetViewportHeight(.ImageControl)

                ' The viewport fraction is applied to the document window size. Example: X of 300
                ' in a 600-wide viewport gives 0.5, so X becomes half of .Width.
                X = .Width * (dblFactorX)
                Y = .Height * (dblFactorY)

            Else
                ' In text view the caret position from ATX_CURTOXY is treated as twips, converted
                ' to pixels, and pushed down by the ruler height when the ruler is visible.
                rc = ATX_CURTOXY(.TextBox, .TextBox.CurPar, .TextBox.CurChar, X, Y)
                X /= gTwipsPerPixel
                Y /= gTwipsPerPixel
                If .pctRuler.Visible Then
                    Y += .pctRuler.Height
                End If
            End If

            ' Adds the window offsets so that X and Y are measured from the screen origin.
            X += gMDIParent.Left + .Left
            Y += gMDIParent.Top

            If .Top >= 0 Then
                ' The 26 added when the document top is not negative allows for its title bar.
                Y += .Top + 26
            End If

        End With


        ' The overlap box is padded 26 above, 13 below, 13 left and 133 right. Example: Top 66 and
        ' Height 200 give a Y range of 40 to 279.
        If Y >= Me.Top - 26 And Y <= Me.Top + Me.Height + 13 Then
            If X >= Me.Left - 13 And X <= Me.Left + Me.Width + 133 Then
                bInDialogBox = True
            End If
        End If


        'Move dialog box if its upper-left clipped
        If bInDialogBox Then
            ' A selection in the lower half of the screen sends the dialog to the top preset;
            ' otherwise it goes to the bottom preset.
            If Y > Screen.PrimaryScreen.Bounds.Height / 2 Then
                nTopY = TopRight.Y
            Else
                nTopY = BottomRight.Y
            End If
        End If

        'Added for SR 4914 - 12/30/09 - HD 7668
        '----------------------------------------------
        If bWasMinimized Then
            ' A dialog that was not in Normal state is restored, and the document is given focus
            ' again.
            Me.WindowState = FormWindowState.Normal
            Document(ActiveDocumentTag()).Activate()
        End If


        If bInDialogBox Then
            Me.Top = nTopY
        End If

        Exit Sub
WayBack:
        Assert(False, "frmFindObject: DontCoverSelection")
        Resume Next
    End Sub


    'Added for SR 4914 - 12/30/09 - HD 7668
    '---------------------------------------------
    Private Sub SetPreDefCoords()


        Dim nWidth As Short
        Dim nHeight As Short

        ' CShort limits both sizes to 32767.
        nHeight = CShort(Me.Height)
        nWidth = CShort(Me.Width)

        ' Example: screen width 1920 and form width 400 give X = 1920 - 433 = 1487, which is used
        ' for both presets.
        TopRight.X = Screen.PrimaryScreen.Bounds.Width - (nWidth + 33) 'last number represents window's frame
        TopRight.Y = 66 'last number represents window's frame


        BottomRight.X = Screen.PrimaryScreen.Bounds.Width - (nWidth + 33)
        ' Example: screen height 1080 and form height 200 give a bottom preset Y of 1080 - 266 =
        ' 814, while the top preset is fixed at 66.
        BottomRight.Y = Screen.PrimaryScreen.Bounds.Height - (nHeight + 66)


        ' The presets are recomputed on every load, but the form is only moved the first time.
        If Not DialogPositionSet Then
            Me.Top = TopRight.Y
            Me.Left = TopRight.X

            DialogPositionSet = True
        End If

    End Sub

    ''' <summary>
    ''' DoEvents lets a pending Cancel click or close run first. A request (1) becomes confirmed (2)
    ''' when DALNELIOBox returns 6. Any other answer clears it to 0. Only a confirmed request stops the
    ''' search.
    ''' </summary>
    Private Function CheckForInterruption() As Boolean


        'Confirm cancel if necessary
        System.Windows.Forms.Application.DoEvents()
        If SearchReplaceInterrupted = 1 Then
            ' Called from the page loops of FindButton_Click and FindNextBookmark, so the prompt
            ' appears between pages, not in the middle of one.
            If DALNELIOBox(GetMsg(4705), "", MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDYES Then
                SearchReplaceInterrupted = 2
            Else
                SearchReplaceInterrupted = 0
            End If
        End If

        CheckForInterruption = (SearchReplaceInterrupted > 1)

    End Function

    Private Sub CancelButton_Renamed_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CancelButton_Renamed.Enter
        ' Speaks the button caption, with the ampersand marker removed, when the button gets
        ' focus.
        ttsModule.SpeakButton(StripAmper(CancelButton_Renamed.Text))
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        ttsModule.SpeakButton(StripAmper(cmdHelp.Text))
    End Sub

    Private Sub FindButton_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindButton.Enter
        ttsModule.SpeakButton(StripAmper(FindButton.Text))
    End Sub

    Private Sub Option1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _Option1_0.Enter, _Option1_1.Enter, _Option1_2.Enter, _Option1_3.Enter
        Dim row As Short
        ' Only the checked option is spoken, by its caption from arrOption1.
        If sender.Checked Then
            row = GetObjectIndex(arrOption1, sender)
            ttsModule.SpeakButton(StripAmper(arrOption1(row).Text))
        End If
    End Sub

    ''' <summary>
    ''' Slots 0 to 3 hold the four option buttons in the order of gFindObjectType values; filled in
    ''' frmFindObject_Load.
    ''' </summary>
    Private arrOption1(3) As System.Windows.Forms.RadioButton
End Class
