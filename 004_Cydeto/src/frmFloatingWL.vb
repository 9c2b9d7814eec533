' Shows up to four word lists as tabs in a floating window beside the active document, each tab
' holding a one-column ListView filled from the word prediction engine. initFloatingWL builds the
' tabs the first time and places and shows the form, while updateFloatingWL removes every tab and
' rebuilds from new inputs; both fill the WTLVArr slots in step with the tab order. Clicks,
' double-clicks, drags and activation on any list record it in curListView, which copy, speech,
' drag-and-drop and the word information dialog then act on. CheckAgainstList and ClearWLHighlight
' walk the same word lists again to colour entries whose words occur in a given word sequence.
Imports System.Windows.Forms
Imports System.Drawing

Friend Class frmFloatingWL


    ''' <summary>
    ''' One slot per tab: the word list file path, its file name without extension (also the name
    ''' passed to the prediction engine for this list), whether it is optional, and the ListView
    ''' shown on that tab.
    ''' </summary>
    Private Structure wtWLInfo
        Dim wtWLPath As String
        Dim wtWLName As String
        Dim wtWLOptional As Boolean
        Dim wtListView As ListView
    End Structure
    Private WTLVArr(3) As wtWLInfo   'only a maximum of 4 list will be allowed in this watchtable

    ''' <summary>
    ''' Number of WTLVArr slots filled by the last build; every loop over the lists stops here, so
    ''' slots left from an earlier, longer build are ignored.
    ''' </summary>
    Private wordListNum As Short
    ''' <summary>
    ''' Cap on related words copied into the word information dialog.
    ''' </summary>
    Const relatedWordsMax As Short = 22

    ''' <summary>
    ''' List the user last clicked, double-clicked, dragged from or activated; Nothing until then,
    ''' which DoCopyInFWL checks for.
    ''' </summary>
    Private curListView As ListView
    ''' <summary>
    ''' Slot index of curListView, found by FindLVNum; InitWordEntry uses it to pick the list name
    ''' for dictionary lookups.
    ''' </summary>
    Private curLVNum As Short
    ''' <summary>
    ''' Document tag captured when the form loads and used again when it closes.
    ''' </summary>
    Dim DocTag As Short

    Private Sub LoadDesignerText()
        cmdEditWL.Text = GetMsg(4733)
        DCLLabel.Text = GetMsg(4732)
        cmdCopy.Text = GetMsg(4731)
        Me.Text = GetMsg(4734)

        InjectBoundsIntoWinForm(Me)
    End Sub


    Private Sub frmFloatingWL_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        'Get file for Word lists.
        DocTag = ActiveDocumentTag()
        ' A tag of zero or less means there is no active document, so the button keeps its
        ' designer state and gFloatingWLOpened is not set.
        If DocTag > 0 Then
            If FeatureLocks.gTTVocabularyListsEnabled = True Then
                cmdEditWL.Enabled = True
            Else
                cmdEditWL.Enabled = False
            End If
            gFloatingWLOpened = True
        End If
    End Sub

    Private Sub frmFloatingWL_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        gFloatingWLOpened = False

        ' The document's GUI state is restored only if that document still exists.
        If Document(DocTag) IsNot Nothing Then
            SetFileGUIState(DocTag, False)
        End If
    End Sub

    Private Sub frmFloatingWL_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The label sits 30 pixels above the edit button and the tab ends just above the label;
        ' with cmdEditWL.Top 300 and a label 15 high, the label goes to y 270 and the tab height
        ' becomes 265.
        DCLLabel.Location = New Point(floatWLTab.Left + 10, cmdEditWL.Top - 30)
        floatWLTab.Height = cmdEditWL.Top - 20 - DCLLabel.Height
    End Sub


    Private Sub cmdEditWL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditWL.Click

        ' The form hides while the edit dialog runs modally; it reappears only if
        ' gFloatingWLOpened is still True, which the closing handler sets to False.
        Me.Hide()
        frmEditWordLists.ShowDialog()
        If gFloatingWLOpened = True Then
            Me.Show()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds every tab from wlInputs. Unlike initFloatingWL it neither skips entries with no
    ''' path nor stops at four, and it does not move or show the form.
    ''' </summary>
    Public Sub updateFloatingWL(ByVal wlInputs() As WTInputList)

        Dim pFileName As String
        Dim wordListCount As Short = 0
        Dim cnt As Short

        'clear existing tabs
        For cnt = 0 To floatWLTab.Controls.Count - 1
            ' The loop bound is read once before removal starts and each pass removes the current
            ' first page, so all pages are removed and disposed, along with their ListViews.
            Dim thisTabPage As TabPage = floatWLTab.Controls(0)
            floatWLTab.Controls.Remove(thisTabPage)
            thisTabPage.Dispose()
        Next

        'load items in tabs
        For Each wordListInput As WTInputList In wlInputs
            ' Each input takes the next slot and the tab at the same index; WTLVArr has four
            ' slots.
            WTLVArr(wordListCount).wtWLPath = wordListInput.wlPath
            pFileName = GetFileNameFromPath(wordListInput.wlPath)
            ' Drops the extension: a file named Animals.wl gives Animals. The file name must
            ' contain a dot, since LastIndexOf returns -1 otherwise and Substring then throws.
            WTLVArr(wordListCount).wtWLName = pFileName.Substring(0, pFileName.LastIndexOf("."c))
            WTLVArr(wordListCount).wtWLOptional = wordListInput.wlOptional

            WTLVArr(wordListCount).wtListView = New ListView()
            WTLVArr(wordListCount).wtListView.BackColor = Color.White
            WTLVArr(wordListCount).wtListView.View = View.Details
            WTLVArr(wordListCount).wtListView.HeaderStyle = ColumnHeaderStyle.None
            WTLVArr(wordListCount).wtListView.ContextMenuStrip = wordlistCMS
            WTLVArr(wordListCount).wtListView.Items.Clear()

            ' The column is sized from the new ListView's width before it is docked, then the
            ' words are loaded.
            initListCtrl(wordListCount)
            loadListCtrl(wordListCount)

            'add new tab
            floatWLTab.Controls.Add(New TabPage())
            ' The page just added sits at index wordListCount only because tabs are added in slot
            ' order onto an emptied tab control.
            With floatWLTab.TabPages(wordListCount)
                .Text = WTLVArr(wordListCount).wtWLName
                ' Optional lists get a message appended to the tab text.
                If wordListInput.wlOptional = True Then .Text &= GetMsg(4730)
                .BackColor = Color.White
                .Controls.Add(WTLVArr(wordListCount).wtListView)
            End With

            WTLVArr(wordListCount).wtListView.Dock = DockStyle.Fill 'place  in view area
            ' Every list shares the same handlers, which tell the lists apart through the sender.
            AddHandler WTLVArr(wordListCount).wtListView.DoubleClick, AddressOf Entry_DoubleClick
            AddHandler WTLVArr(wordListCount).wtListView.ItemDrag, AddressOf Entry_ItemDrag
            AddHandler WTLVArr(wordListCount).wtListView.Click, AddressOf Entry_Click
            ' The activate handler is wired only if gSpeakButtons is set when the list is built;
            ' changing the flag later does not affect lists already built.
            If gSpeakButtons = True Then
                AddHandler WTLVArr(wordListCount).wtListView.ItemActivate, AddressOf Entry_Activate
            End If

            wordListCount += 1
        Next
        wordListNum = wordListCount

        floatWLTab.SelectedIndex = 0  'always select the first tab
    End Sub

    ''' <summary>
    ''' Builds tabs from wlInputs and shows the form next to the active document, without removing
    ''' existing tabs. Input stops at the first entry whose path is Nothing or after four lists;
    ''' with no active document nothing happens.
    ''' </summary>
    Public Sub initFloatingWL(ByVal wlInputs() As WTInputList)

        Dim wordListCount As Short = 0
        Dim pFileName As String
        ' This local hides the DocTag field, so the field keeps the value set at load.
        Dim DocTag As Short

        DocTag = ActiveDocumentTag()
        If Not DocTag > 0 Then
            Exit Sub
        End If

        'load items in tabs
        For Each wordListInput As WTInputList In wlInputs
            If wordListInput.wlPath Is Nothing Then
                Exit For
            End If
            WTLVArr(wordListCount).wtWLPath = wordListInput.wlPath
            pFileName = GetFileNameFromPath(wordListInput.wlPath)
            WTLVArr(wordListCount).wtWLName = pFileName.Substring(0, pFileName.LastIndexOf("."c))
            WTLVArr(wordListCount).wtWLOptional = wordListInput.wlOptional

            WTLVArr(wordListCount).wtListView = New ListView()
            WTLVArr(wordListCount).wtListView.BackColor = Color.White
            WTLVArr(wordListCount).wtListView.View = View.Details
            WTLVArr(wordListCount).wtListView.HeaderStyle = ColumnHeaderStyle.None
            WTLVArr(wordListCount).wtListView.ContextMenuStrip = wordlistCMS
            WTLVArr(wordListCount).wtListView.Items.Clear()

            initListCtrl(wordListCount)
            loadListCtrl(wordListCount)

            'add new tab
            floatWLTab.Controls.Add(New TabPage())
            With floatWLTab.TabPages(wordListCount)
                .Text = WTLVArr(wordListCount).wtWLName
                If wordListInput.wlOptional = True Then .Text &= GetMsg(4730)
                .BackColor = Color.White
                .Controls.Add(WTLVArr(wordListCount).wtListView)
            End With

            WTLVArr(wordListCount).wtListView.Dock = DockStyle.Fill 'place  in view area
            AddHandler WTLVArr(wordListCount).wtListView.DoubleClick, AddressOf Entry_DoubleClick
            AddHandler WTLVArr(wordListCount).wtListView.ItemDrag, AddressOf Entry_ItemDrag
            AddHandler WTLVArr(wordListCount).wtListView.Click, AddressOf Entry_Click
            If gSpeakButtons = True Then
                AddHandler WTLVArr(wordListCount).wtListView.ItemActivate, AddressOf Entry_Activate
            End If

            wordListCount += 1
            If wordListCount >= 4 Then
                Exit For
            End If

        Next
        wordListNum = wordListCount

        ' A nonzero count converts to True.
        If wordListNum Then
            floatWLTab.SelectedIndex = 0  'always select the first tab
            Me.Owner = gMDIParent
            Dim curClientSize As System.Drawing.Size = Me.ClientSize ' need to set this, or else windows will screw this size.
            Me.StartPosition = FormStartPosition.Manual
            ' Puts the form's top right corner 10 pixels inside the top right of the document's
            ' text box; the point is in the text box parent's coordinates and PointToScreen
            ' converts it. With TextBox1.Right 800 and a form width of 250, x is 540 before
            ' conversion.
            Me.Location = Document(DocTag).TextBox1.Parent.PointToScreen(New Point(Document(DocTag).TextBox1.Right - Me.Width - 10, Document(DocTag).TextBox1.Top + 10))
            Me.ClientSize = curClientSize
            Me.Show()
        Else
            'if none of the selected WL files exist, then no dialog box is going to pop-up(cmdWordListCheck_Click).
            DALNELIOBox(GetMsg(4735), "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If

    End Sub

    ''' <summary>
    ''' Does for one slot what each pass of the loops above does: fill the slot, build its ListView,
    ''' add the tab at that index and wire handlers. It neither clears tabs nor updates wordListNum,
    ''' so the tab control must already hold exactly wordListCount pages.
    ''' </summary>
    Private Sub LoadItemsInTab(ByVal wordListCount As Short, ByVal wordListInput As WTInputList)

        WTLVArr(wordListCount).wtWLPath = wordListInput.wlPath

        Dim pFileName As String = GetFileNameFromPath(wordListInput.wlPath)
        WTLVArr(wordListCount).wtWLName = pFileName.Substring(0, pFileName.LastIndexOf("."c))
        WTLVArr(wordListCount).wtWLOptional = wordListInput.wlOptional


        WTLVArr(wordListCount).wtListView = New ListView()
        WTLVArr(wordListCount).wtListView.BackColor = Color.White
        WTLVArr(wordListCount).wtListView.View = View.Details
        WTLVArr(wordListCount).wtListView.HeaderStyle = ColumnHeaderStyle.None
        WTLVArr(wordListCount).wtListView.ContextMenuStrip = wordlistCMS
        WTLVArr(wordListCount).wtListView.Items.Clear()

        initListCtrl(wordListCount)
        loadListCtrl(wordListCount)

        'add new tab
        floatWLTab.Controls.Add(New TabPage())
        With floatWLTab.TabPages(wordListCount)
            .Text = WTLVArr(wordListCount).wtWLName
            If wordListInput.wlOptional = True Then .Text &= GetMsg(4730)
            .BackColor = Color.White
            .Controls.Add(WTLVArr(wordListCount).wtListView)
        End With

        WTLVArr(wordListCount).wtListView.Dock = DockStyle.Fill 'place  in view area
        AddHandler WTLVArr(wordListCount).wtListView.DoubleClick, AddressOf Entry_DoubleClick
        AddHandler WTLVArr(wordListCount).wtListView.ItemDrag, AddressOf Entry_ItemDrag
        AddHandler WTLVArr(wordListCount).wtListView.Click, AddressOf Entry_Click
        If gSpeakButtons = True Then
            AddHandler WTLVArr(wordListCount).wtListView.ItemActivate, AddressOf Entry_Activate
        End If

    End Sub

    Private Sub cmdCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopy.Click
        DoCopyInFWL()
    End Sub
    ''' <summary>
    ''' Copies the first selected entry of the last used list; with no list used yet or nothing
    ''' selected, the clipboard is left untouched.
    ''' </summary>
    Public Sub DoCopyInFWL()
        If curListView Is Nothing Then
            Exit Sub
        End If
        If curListView.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        Clipboard.Clear()
        Clipboard.SetText(curListView.SelectedItems(0).Text)
    End Sub
    Private Sub initListCtrl(ByVal pNumber As Integer)
        ' A single header-less column holds the word, sized one and then two pixels under the
        ' ListView's width.
        WTLVArr(pNumber).wtListView.Columns.Add("", "", WTLVArr(pNumber).wtListView.Width - 1)
        WTLVArr(pNumber).wtListView.Columns(0).Width = WTLVArr(pNumber).wtListView.Width - 2
    End Sub

    Private Sub loadListCtrl(ByVal pNumber As Integer)
        Dim pWordPredictionWordList As String
        Dim pCount As Integer = 0

        ' Prediction is reinitialised before this list's file is loaded under its name.
        InitWordPrediction(False)
        WTLVArr(pNumber).wtListView.Items.Clear()
        If LoadWordListIntoPredictor(WTLVArr(pNumber).wtWLName, WTLVArr(pNumber).wtWLPath, False) = True Then
            pWordPredictionWordList = GetFirstWordListKeyWordFromPredictor(WTLVArr(pNumber).wtWLName)
            ' The predictor returns an empty string after the last keyword, ending the walk; the
            ' Next call takes no list name, so it continues the walk begun by the First call.
            Do While Len(pWordPredictionWordList) > 0
                WTLVArr(pNumber).wtListView.Items.Add(pWordPredictionWordList)
                ' Naming each item by its text lets ClearWLHighlight and CheckAgainstList find it
                ' through Items(key).
                WTLVArr(pNumber).wtListView.Items(pCount).Name = pWordPredictionWordList
                pCount += 1
                pWordPredictionWordList = GetNextWordListKeyWordFromPredictor()
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Returns the slot holding selectedLV among the first wordListNum slots; with no match the
    ''' result stays 0.
    ''' </summary>
    Private Function FindLVNum(ByVal selectedLV As ListView) As Short

        Dim i As Short

        For i = 0 To wordListNum - 1
            If selectedLV.Equals(WTLVArr(i).wtListView) Then
                FindLVNum = i
                Exit Function
            End If
        Next

    End Function

    Private Sub Entry_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim Indx As Short

        ' The list and its slot are recorded before the focused entry's details are shown.
        curListView = sender
        curLVNum = FindLVNum(curListView)

        'move to item selected from list
        Indx = curListView.FocusedItem.Index
        InitWordEntry(Indx)
    End Sub

    Private Sub Entry_Activate(ByVal sender As Object, ByVal e As System.EventArgs)
        curListView = sender
        SpeakSomeText(curListView.FocusedItem.Text)
    End Sub

    ''' <summary>
    ''' A single click records the list and speaks the focused entry only while gSWord is set.
    ''' </summary>
    Private Sub Entry_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        curListView = sender

        'speak item focused in list if gSWord = true
        If gSWord Then
            SpeakSomeText(curListView.FocusedItem.Text)
        End If
    End Sub

    Private Sub SpeakSomeText(ByVal strToSpeak As String)
        TTSshutup()
        TTSFinishSpeaking()
        TTSspeakCorrected(strToSpeak)
    End Sub

    ''' <summary>
    ''' Fills frmWordInformation with the entry's word, its description and up to relatedWordsMax
    ''' related words from the list chosen by curLVNum, then shows it modally. Without a prediction
    ''' engine only the word is filled in.
    ''' </summary>
    Private Sub InitWordEntry(ByRef Indx As Short)
        Dim strDesc As String = ""
        Dim pFirstRelatedWord As String
        Dim cnt As Short

        If (Indx >= 0) And (Indx <= curListView.Items.Count) Then
            'Get the word part of the word/definition pair
            frmWordInformation.wordTextBox.Text = curListView.Items(Indx).Text

            If Not KWordPredictionEngine Is Nothing Then
                'Get the description from the dictionary word list for the word
                KWordPredictionEngine.GetWordDescription(WTLVArr(curLVNum).wtWLName, curListView.Items(Indx).Text, strDesc)
                frmWordInformation.definitionTextBox.Text = strDesc

                'Find first related word after headword if exists
                cnt = 0
                pFirstRelatedWord = KWordPredictionEngine.FirstRelatedWord(WTLVArr(curLVNum).wtWLName, curListView.Items(Indx).Text)
                frmWordInformation.relatedWordList.Items.Clear()
                frmWordInformation.relatedWordList.Columns(0).Width = frmWordInformation.relatedWordList.Width
                ' Related words arrive one at a time until an empty string comes back or 22 have
                ' been added.
                Do While (Len(pFirstRelatedWord) > 0) And (cnt < relatedWordsMax)
                    frmWordInformation.relatedWordList.Items.Add(pFirstRelatedWord)
                    cnt += 1
                    'Find remaining related words
                    pFirstRelatedWord = KWordPredictionEngine.NextRelatedWord
                Loop
            End If

            curListView.HideSelection = False 'to display highlight of selected item
            frmWordInformation.ShowDialog(Me)
            frmWordInformation.Focus()
        End If
    End Sub

    Private Sub Entry_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs)
        ' Begins a drag-and-drop operation.
        curListView = sender
        curLVNum = FindLVNum(curListView)

        ' The flag is set before DoDragDrop because that call blocks until the drop ends, so the
        ' drop target can read it during the drop.
        Document(ActiveDocumentTag()).gDragFromFloatingWLToOutline = True
        ' The dragged data is the focused entry's text, offered for copy only.
        sender.DoDragDrop(curListView.FocusedItem.Text, DragDropEffects.Copy)

    End Sub

    ''' <summary>
    ''' Turns every entry in all built lists white by walking each list's keywords again through the
    ''' predictor and finding each item by its name.
    ''' </summary>
    Public Sub ClearWLHighlight()
        Dim pWordPredictionWordList As String
        Dim curWP As Short
        For curWP = 0 To wordListNum - 1
            If LoadWordListIntoPredictor(WTLVArr(curWP).wtWLName, WTLVArr(curWP).wtWLPath, False) = True Then
                pWordPredictionWordList = GetFirstWordListKeyWordFromPredictor(WTLVArr(curWP).wtWLName)
                Do While Len(pWordPredictionWordList) > 0
                    WTLVArr(curWP).wtListView.Items(pWordPredictionWordList).BackColor = Color.White
                    pWordPredictionWordList = GetNextWordListKeyWordFromPredictor()
                Loop
            End If
        Next curWP

    End Sub

    ''' <summary>
    ''' Highlights in the colour from gWordColor each entry whose words appear consecutively in
    ''' wlist, and turns the others white. Each keyword is lowercased and split on spaces; its first
    ''' word is found with IndexOf, which takes only the first occurrence, and each further word
    ''' must sit at the next position. Example: wlist holds the, big, dog; Big Dog becomes big at 1
    ''' then dog at 2 and matches, while dog big fails because nothing follows dog.
    ''' </summary>
    Public Function CheckAgainstList(ByRef wlist As List(Of String)) As Boolean
        Dim pWordPredictionWordList As String
        Dim curWP As Short
        ' True only while checking a keyword's first word; after it, the following words are
        ' checked by position instead.
        Dim wordInList As Boolean = True

        Dim pPosOfAncestor As Integer
        Dim curAncestor As String
        Dim AncestorMatched As Boolean
        Dim likeWords As String()

        For curWP = 0 To wordListNum - 1
            If LoadWordListIntoPredictor(WTLVArr(curWP).wtWLName, WTLVArr(curWP).wtWLPath, False) = True Then
                pWordPredictionWordList = GetFirstWordListKeyWordFromPredictor(WTLVArr(curWP).wtWLName)
                Do While Len(pWordPredictionWordList) > 0
                    wordInList = True
                    AncestorMatched = True

                    'convert to lowercase
                    pWordPredictionWordList = pWordPredictionWordList.ToLower()
                    likeWords = pWordPredictionWordList.Split(" ")

                    For Each curAncestor In likeWords
                        If wordInList = True Then
                            pPosOfAncestor = wlist.IndexOf(curAncestor)
                            If pPosOfAncestor = -1 Then
                                AncestorMatched = False
                                Exit For
                            End If
                        Else
                            If pPosOfAncestor + 1 >= wlist.Count OrElse wlist(pPosOfAncestor + 1) <> curAncestor Then
                                AncestorMatched = False
                                Exit For
                            End If
                            pPosOfAncestor += 1
                        End If

                        wordInList = False
                    Next curAncestor

                    If AncestorMatched Then
                        ' The lowercased keyword still finds its item because ListView key lookup
                        ' ignores case.
                        WTLVArr(curWP).wtListView.Items(pWordPredictionWordList).BackColor = ColorTranslator.FromOle(GetColor(gWordColor))
                    Else
                        WTLVArr(curWP).wtListView.Items(pWordPredictionWordList).BackColor = Color.White        'White
                    End If
                    pWordPredictionWordList = GetNextWordListKeyWordFromPredictor()
                Loop
            End If
        Next curWP

    End Function


End Class
