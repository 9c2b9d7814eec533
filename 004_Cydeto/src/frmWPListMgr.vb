' Shows the words held by the word prediction engine in a sorted list and lets the user stage
' deletions, delete everything, export, import, or reset to a factory list. Single deletions are
' only collected in `_deletedWordList` and reach the engine when OK applies them and saves to
' `wpFilename`. Delete All, import and factory reset act on the engine at once and set
' `_wordPredictorResetByFile`, so Cancel reloads `wpFilename`. Load records the initial geometry
' and lays out the factory-size radio buttons, and Resize moves or stretches controls relative to
' that geometry.
Partial Friend Class frmWPListMgr
    Inherits System.Windows.Forms.Form

    '*************** Window Form related stuff (ie not specific application stuff)

    Private IsInitializing As Boolean
    ''' <summary>
    ''' Captured in Load before any layout work; Resize uses them as the base for every offset and
    ''' ignores sizes smaller than them.
    ''' </summary>
    Private minWidth As Integer 'dimensions of form in its initial state
    Private minHeight As Integer
    ''' <summary>
    ''' Resize compares against these to skip an axis whose dimension did not change.
    ''' </summary>
    Private lastWidth As Integer 'last width and height of form prior to current resize
    Private lastHeight As Integer

    ''' <summary>
    ''' Holds either a position or a size; `bogusFrameSize` and `wordListSize` store width and
    ''' height in X and Y.
    ''' </summary>
    Private Structure cntrlLoc
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ''' <summary>
    ''' Filled in Load with only the coordinates Resize uses: `deleteLoc`, `deleteAllLoc`,
    ''' `revertFrameLoc` and `ImportFrameLoc` get only X, `wordCountLabelLoc` only Y.
    ''' </summary>
    Private okLoc As cntrlLoc 'original location of the ok button prior to resize
    Private cancelLoc As cntrlLoc
    Private helpLoc As cntrlLoc
    Private deleteLoc As cntrlLoc
    Private deleteAllLoc As cntrlLoc
    Private revertFrameLoc As cntrlLoc
    Private ImportFrameLoc As cntrlLoc
    Private bogusFrameSize As cntrlLoc
    Private wordListSize As cntrlLoc
    Private wordCountLabelLoc As cntrlLoc

    Dim wpFilename As String
    Dim wpDaylistFileName As String
    Dim smallName As String
    Dim mediumName As String
    Dim largeName As String
    Dim lifeListChanged As Boolean
    Dim dayListChanged As Boolean
    ''' <summary>
    ''' Index 0, 1 and 2 are read by FactoryInitButton_Click as the small, medium and large factory
    ''' lists.
    ''' </summary>
    Dim arrListSize(2) As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Words removed from the list box but not yet from the engine; OKButton_Click applies them,
    ''' and Cancel and a confirmed file load discard them.
    ''' </summary>
    Private _deletedWordList As New HashSet(Of String)
    Private _wordListChanged As Boolean = False
    ''' <summary>
    ''' Set True whenever the engine's contents were replaced or unloaded, and tested with CBool by
    ''' Cancel.
    ''' </summary>
    Private _wordPredictorResetByFile As Object = False
    '**************** form related stuff ends here ***********************
    Private Sub CancelButton_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles CancelButton_Renamed.Click
        ' Staged deletions are simply dropped, since the engine never saw them.
        _deletedWordList.Clear()
        _wordListChanged = False
        ' The original file is reloaded only after an import, reload or Delete All has replaced
        ' the engine's words. Plain deletions need no undo because they never reached the engine.
        If CBool(_wordPredictorResetByFile) Then
            WPModule.KWordPredictionEngine.LoadWordFrequencies(wpFilename)
            _wordPredictorResetByFile = False
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the list box from the engine; if the engine is Nothing the list ends up empty. Any
    ''' error goes to Assert instead of propagating.
    ''' </summary>
    Private Sub LoadWordsListBox()
        On Error GoTo L0
        Dim WordList As New HashSet(Of String)
        Dim word As String
        ' Only the flag is reset here; callers that replace the engine's words clear
        ' `_deletedWordList` themselves first.
        Me._wordListChanged = False
        word = String.Empty
        If Not KWordPredictionEngine Is Nothing Then
            'ken10-1379 change wordlist to a hashset to avoid the duplicate key exception when adding to the listboxitems collection.
            For Each word In KWordPredictionEngine.GetAllLoadedWords()
                WordList.Add(word)
            Next
        End If
        UpdateWordsListBoxItems(WordList.ToList)
        EnableButtons()
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:loadWordsListBox")
    End Sub

    ''' <summary>
    ''' Sorts the caller's list in place, then fills the box; the first ReportTotals shows the
    ''' emptied state before the final count.
    ''' </summary>
    Private Sub UpdateWordsListBoxItems(words As List(Of String))
        wordsListBox.Items.Clear()
        ReportTotals()
        words.Sort()
        For Each word In words
            wordsListBox.Items.Add(word)
        Next
        ReportTotals()
    End Sub

    ''' <summary>
    ''' A single item gets its own message; any other count, including 0, is the number followed by
    ''' a message, e.g. 250 items gives "250" plus that text.
    ''' </summary>
    Private Sub ReportTotals()
        If wordsListBox.Items.Count = 1 Then
            Me.wordCountLabel.Text = GetMsg(8527)
        Else
            Me.wordCountLabel.Text = CStr(wordsListBox.Items.Count) & GetMsg(8525)
        End If
        Me.wordCountLabel.Refresh()
    End Sub

    ''' <summary>
    ''' Unlike Delete, this unloads the engine immediately, so OK saves an empty word list and
    ''' Cancel must reload the file. The list box is cleared even when there is no engine.
    ''' </summary>
    Private Sub DeleteAllButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DeleteAllButton.Click
        If Not KWordPredictionEngine Is Nothing Then
            _wordListChanged = True
            _wordPredictorResetByFile = True
            KWordPredictionEngine.UnloadFromMemory()
        End If
        wordsListBox.Items.Clear()
        ReportTotals()
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Removes the selected words from the list box only and records them for OKButton_Click.
    ''' </summary>
    Private Sub DeleteSelections()
        On Error GoTo L0
        If wordsListBox.SelectedItems.Count = 0 Then Exit Sub
        Dim c As List(Of Integer)

        ' Indices are removed highest first so earlier removals do not shift those still pending.
        ' With 2 and 5 selected, removing 5 then 2 is correct, while ascending order would remove
        ' 2 and then the item originally at 6.
        c = wordsListBox.SelectedIndices.OfType(Of Integer) _
                                         .OrderByDescending(Function(n) n) _
                                         .ToList()

        For Each index In c
            _deletedWordList.Add(wordsListBox.Items(index).ToString())
            wordsListBox.Items.RemoveAt(index)
        Next

        ' True whenever at least one word has been staged since the last clear.
        _wordListChanged = (_deletedWordList.Count() > 0)
        wordsListBox.Refresh()
        Exit Sub
L0:
        MessageBox.Show("Bloody DelectionSelectionsEx error!")
        Assert(False, "frmWPListMgr:DeleteButton_Click")
    End Sub

    ''' <summary>
    ''' Without an engine nothing is staged, but the count label and button state are still
    ''' refreshed.
    ''' </summary>
    Private Sub DeleteButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles DeleteButton.Click
        If Not KWordPredictionEngine Is Nothing Then
            DeleteSelections()
        End If
        ReportTotals()
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Saves the engine's current contents, so words staged for deletion in this session are still
    ''' written until OK has applied them. An empty name from the dialog means the user cancelled.
    ''' </summary>
    Private Sub ExportButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ExportButton.Click
        On Error GoTo L0
        Dim destFname As String
        Dim saveDirection As Integer = 1 'open file dialog
        Dim success As Boolean
        destFname = FileDialog(saveDirection, GetMsg(8725), 0, GetMsg(8726), gDocPath)
        If destFname = vbNullString Then
            Exit Sub
        End If
        success = False
        If Not KWordPredictionEngine Is Nothing Then
            success = KWordPredictionEngine.SaveWordFrequencies(destFname)
        End If
        If Not success Then
            DALNELIOBox(GetMsg(8710), CStr(0), MB_ICONINFORMATION, 0, Me.Handle.ToInt32, 0)
        End If
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:ExportButton_Click")
    End Sub

    Private Sub ImportButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles ImportButton.Click
        On Error GoTo L0
        Dim wpFname As String
        wpFname = FileDialog(GetFile.eDIALOG_TYPES.kOPEN_DLG, GetMsg(8724), 0, "", gDocPath)
        ' An empty name means the dialog was cancelled.
        If wpFname <> "" Then
            loadWPListFromFile(wpFname, GetMsg(8715), GetMsg(8719))
        End If
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:ImportButton_Click")
    End Sub

    ''' <summary>
    ''' Shared by Import and FactoryInit: confirm, discard staged deletions, unload the engine, load
    ''' the given file and rebuild the list. On a failed load the engine stays unloaded and the list
    ''' box keeps its old words.
    ''' </summary>
    Private Sub loadWPListFromFile(ByRef wpFname As String, ByRef warnStr1 As String, ByRef warnStr2 As String)
        On Error GoTo L0
        Dim ret As Short
        Dim success As Boolean
        ret = DALNELIOBox(warnStr1, warnStr2, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32)
        ' No or Cancel abandons the load before any state is touched, and the dialog stays
        ' as it was.
        If ret = IDNO Or ret = IDCANCEL Then
            Exit Sub
        End If
        _deletedWordList.Clear()
        _wordListChanged = False
        Me.Cursor = Cursors.WaitCursor
        UpdateStatusDisplay(GetMsg(8718))
        success = False
        If Not KWordPredictionEngine Is Nothing Then
            ' Set before unloading, so even a failed load leaves Cancel able to reload
            ' `wpFilename`.
            _wordPredictorResetByFile = True
            KWordPredictionEngine.UnloadFromMemory()
            success = KWordPredictionEngine.LoadWordFrequencies(wpFname)
        End If
        If success Then
            LoadWordsListBox()
        Else
            DALNELIOBox(GetMsg(8709), CStr(0), MB_ICONINFORMATION, 0, Me.Handle.ToInt32, 0)
        End If
        Me.Cursor = Cursors.Default
        ClearStatusDisplay()
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:loadWPListFromFile")
    End Sub

    ''' <summary>
    ''' Medium wins if checked, then large; any other state, including all buttons hidden by Load,
    ''' falls back to `smallName`.
    ''' </summary>
    Private Sub FactoryInitButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles FactoryInitButton.Click
        Dim wpFname As String
        If arrListSize(1).Checked Then
            wpFname = mediumName
        ElseIf arrListSize(2).Checked Then
            wpFname = largeName
        Else
            wpFname = smallName
        End If
        loadWPListFromFile(wpFname, GetMsg(8722), GetMsg(8720))
    End Sub

    ''' <summary>
    ''' Applies the message-table text to every control, fixes the Export button size, then hands
    ''' the form to InjectBoundsIntoWinForm.
    ''' </summary>
    Private Sub LoadDesignerText()
        ImportFrame.Text = GetMsg(8714)
        ExportButton.Text = GetMsg(1030)
        ImportButton.Text = GetMsg(1029)
        Label2.Text = GetMsg(8717)
        HelpButton_Renamed.Text = GetMsg(1002)
        CancelButton_Renamed.Text = GetMsg(1001)
        OKButton.Text = GetMsg(1000)
        BogusFrame.Text = GetMsg(8712)
        DeleteAllButton.Text = GetMsg(8711)
        DeleteButton.Text = GetMsg(1004)
        revertFrame.Text = GetMsg(8716)
        FactoryInitButton.Text = GetMsg(8707)
        _listSize_2.Text = GetMsg(10471)
        _listSize_1.Text = GetMsg(10477)
        _listSize_0.Text = GetMsg(8453)
        Label1.Text = GetMsg(8721)
        Me.Text = GetMsg(8713)
        Me.ExportButton.Size = New Size(85, 33)
        InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' Loads `wpFilename` only when the engine holds no words; an engine that already has words is
    ''' shown as is.
    ''' </summary>
    Private Sub LoadWordPredictor()
        UpdateStatusDisplay(GetMsg(8718))
        If Not KWordPredictionEngine Is Nothing Then
            If KWordPredictionEngine.WordCount() = 0 Then
                If Not KWordPredictionEngine.LoadWordFrequencies(wpFilename) Then
                    DALNELIOBox(GetMsg(8709), CStr(0), MB_ICONINFORMATION, 0, Me.Handle.ToInt32, 0)
                End If
            End If
        End If
        ClearStatusDisplay()
    End Sub

    ''' <summary>
    ''' The form size is captured first, before LoadDesignerText changes any control bounds. The
    ''' order matters: the predictor is created and the file names resolved before LoadWordPredictor
    ''' and LoadWordsListBox use them.
    ''' </summary>
    Private Sub frmWPListMgr_Load(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Load
        On Error GoTo L0
        minWidth = Me.Width
        minHeight = Me.Height
        LoadDesignerText()
        arrListSize(0) = _listSize_0
        arrListSize(1) = _listSize_1
        arrListSize(2) = _listSize_2
        lastWidth = minWidth
        lastHeight = minHeight
        okLoc.X = OKButton.Left
        okLoc.Y = OKButton.Top
        cancelLoc.X = CancelButton_Renamed.Left
        cancelLoc.Y = CancelButton_Renamed.Top
        helpLoc.X = HelpButton_Renamed.Left
        helpLoc.Y = HelpButton_Renamed.Top
        deleteLoc.X = DeleteButton.Left
        deleteAllLoc.X = DeleteAllButton.Left
        bogusFrameSize.X = BogusFrame.Width
        bogusFrameSize.Y = BogusFrame.Height
        wordListSize.X = wordsListBox.Width
        wordListSize.Y = wordsListBox.Height
        wordCountLabelLoc.Y = wordCountLabel.Top
        wordCountLabel.Text = ""

        InitWordPrediction(False) 'create word predictor IFF necessary
        wpFilename = WPGetWPFileName()
        wpDaylistFileName = gTempPath & "\" & "daylisttmp.kwp"
        WPGetWPFactoryFileNames(smallName, mediumName, largeName)

        'zap the radiobuttons
        arrListSize(0).Checked = False
        arrListSize(1).Checked = False
        arrListSize(2).Checked = False
        ' Both factory files: large is checked. Only medium: large is hidden and FactoryInit moves
        ' up 24. Only large: medium is hidden, large moves into medium's slot and FactoryInit
        ' moves up 24. Neither: all three are hidden and FactoryInit moves up 72.
        If Len(mediumName) > 0 Or Len(largeName) > 0 Then
            If Len(mediumName) > 0 And Len(largeName) > 0 Then
                arrListSize(2).Checked = True
            Else
                If Len(mediumName) > 0 Then
                    arrListSize(2).Visible = False
                    arrListSize(1).Checked = True
                    FactoryInitButton.Top = FactoryInitButton.Top - 24
                Else
                    arrListSize(1).Visible = False
                    arrListSize(2).Checked = True
                    arrListSize(2).Top = arrListSize(2).Top - 24
                    FactoryInitButton.Top = FactoryInitButton.Top - 24
                End If
            End If
        Else
            'zap 'em all
            arrListSize(0).Visible = False
            arrListSize(1).Visible = False
            arrListSize(2).Visible = False
            FactoryInitButton.Top = FactoryInitButton.Top - (24 * 3)
        End If
        ' Recorded after the radio-button layout, as the base for horizontal shifts in Resize.
        revertFrameLoc.X = revertFrame.Left
        ImportFrameLoc.X = ImportFrame.Left
        LoadWordPredictor()
        LoadWordsListBox()
        lifeListChanged = False
        dayListChanged = False
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:Form_Load")
    End Sub

    ''' <summary>
    ''' Horizontally, OK, Cancel and Help keep their proportional position, e.g. `okLoc.X` 200 with
    ''' `minWidth` 400 at width 600 gives 300. Other controls shift or grow by the width gained.
    ''' Vertically, everything shifts or grows by the height gained.
    ''' </summary>
    Private Sub frmWPListMgr_Resize(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles MyBase.Resize
        If IsInitializing Then Exit Sub
        ' The empty branches leave controls alone when the width is unchanged or below the
        ' minimum, yet `lastWidth` is still updated below.
        If Me.Width = lastWidth Then
        ElseIf Me.Width < minWidth Then
        Else
            OKButton.Left = (Me.Width * okLoc.X) \ minWidth
            CancelButton_Renamed.Left = (Me.Width * cancelLoc.X) \ minWidth
            HelpButton_Renamed.Left = (Me.Width * helpLoc.X) \ minWidth
            DeleteButton.Left = deleteLoc.X + Me.Width - minWidth
            DeleteAllButton.Left = deleteAllLoc.X + Me.Width - minWidth
            revertFrame.Left = revertFrameLoc.X + Me.Width - minWidth
            ImportFrame.Left = ImportFrameLoc.X + Me.Width - minWidth
            BogusFrame.Width = bogusFrameSize.X + Me.Width - minWidth
            wordsListBox.Width = wordListSize.X + Me.Width - minWidth
        End If
        lastWidth = Me.Width
        ' Same rule as for width: no change, or shrinking below the initial height, moves nothing.
        If Me.Height = lastHeight Then
        ElseIf Me.Height < minHeight Then
        Else
            OKButton.Top = okLoc.Y + Me.Height - minHeight
            CancelButton_Renamed.Top = cancelLoc.Y + Me.Height - minHeight
            HelpButton_Renamed.Top = helpLoc.Y + Me.Height - minHeight
            BogusFrame.Height = bogusFrameSize.Y + Me.Height - minHeight
            wordsListBox.Height = wordListSize.Y + Me.Height - minHeight
            wordCountLabel.Top = wordCountLabelLoc.Y + Me.Height - minHeight
        End If
        lastHeight = Me.Height
    End Sub

    Private Sub HelpButton_Renamed_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles HelpButton_Renamed.Click
        Dim helpFnameStr As String
        helpFnameStr = "dboxes/tools_menu/db_edit_wp_dict"
        HelpTopic(helpFnameStr)
    End Sub

    ''' <summary>
    ''' Staged deletions are applied before saving so the written file excludes them. The engine is
    ''' then reinitialised, and when prediction is active its suggestions are reset to the current
    ''' caret.
    ''' </summary>
    Private Sub OKButton_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles OKButton.Click
        On Error GoTo L0
        WaitPointers()
        If Not KWordPredictionEngine Is Nothing Then
            If _wordListChanged Then
                For Each word In _deletedWordList
                    KWordPredictionEngine.DeleteWord(word)
                Next
                _deletedWordList.Clear()
                _wordListChanged = False
            End If
            KWordPredictionEngine.SaveWordFrequencies(wpFilename)
            reinitWordPrediction(False)
        End If
        If gWordPredictionMode Then
            WPResetWords()
            WPCaretMoved(GetLikelyITB())
        End If
        ClearStatusDisplay()
        ActivePointers()
        Me.Close()
        Exit Sub
L0:
        Assert(False, "frmWPListMgr:OKButton_Click")
    End Sub

    ''' <summary>
    ''' Only the Delete button depends on the selection; Delete All stays enabled even on an empty
    ''' list.
    ''' </summary>
    Private Sub EnableButtons()
        If wordsListBox.SelectedItems.Count > 0 Then
            DeleteButton.Enabled = True
        Else
            DeleteButton.Enabled = False
        End If
    End Sub

    Private Sub wordsListBox_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles wordsListBox.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        EnableButtons()
    End Sub

    ''' <summary>
    ''' The Delete key goes through the same handler as the Delete button, including its engine
    ''' check and refresh.
    ''' </summary>
    Private Sub wordsListBox_KeyDown(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles wordsListBox.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Delete Then DeleteButton_Click(DeleteButton, New EventArgs())
    End Sub
End Class
