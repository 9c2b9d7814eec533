' Runs a modal wizard that builds a vocabulary word list, either by handing off to the separate
' list editor or by harvesting the distinct words of an open document. runWizard copies the
' caller's settings into fields, shows the form and copies the settings and chosen file name back
' once it closes. Step 1 picks the source; step 3 extracts words into wordsListBox and lets the
' user move words to removedWordsListBox by hand, by common-word lists or by spell check. Long
' loops pump messages with DoEvents and poll extractInterrupted, which the Cancel, Next and
' Previous buttons and form closing set to stop them.
Imports ATX45Lib
Imports VersionedFile

Friend Class frmVocabularyWizard
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' File-type filter passed to every save dialog the wizard opens.
    ''' </summary>
    Private strFileDlgFilter As String = GetMsg(8586)

    Private Const strVocabularyListExtension As String = ".kwl"
    ''' <summary>
    ''' Prefix put before the common-word file names to form the predictor list names; rmCommon
    ''' loads under these names and FormClosed unloads the same three names.
    ''' </summary>
    Private Const strNamePrefix As String = "tmp/"
    ''' <summary>
    ''' Default common-word file names; frmVocabularyWizard_Load swaps all three for .txt names when
    ''' gTransLanguage is Dutch, French or German.
    ''' </summary>
    Private strTop100Name As String = "en100.kwl"
    Private strTop200Name As String = "en200.kwl"
    Private strTop2000Name As String = "en2000.kwl"

    ''' <summary>
    ''' Name of the list being built: it is handed to the list editor, used as the default name in
    ''' the save dialog, and is the predictor list that step 3 fills.
    ''' </summary>
    Private listName As String
    Private listCaptionName As String
    Private NewFileName As String
    ''' <summary>
    ''' These four flags and HighlightColor arrive through runWizard, are passed to the list editor,
    ''' and are copied back to the caller after the dialog closes.
    ''' </summary>
    Private addToPrediction As Boolean
    Private addToSearchMenu As Boolean
    Private addToHighlightMenu As Boolean
    Private highlightInWPWindow As Boolean
    Private HighlightColor As Short

    ''' <summary>
    ''' Set to 1 by step1 and 3 by step3; the Next, Previous and Help handlers branch on it.
    ''' </summary>
    Private currentStep As Short
    ''' <summary>
    ''' True while the designer builds controls and while Load sets them up, so change handlers and
    ''' Resize ignore the events those assignments raise.
    ''' </summary>
    Private formLoading As Boolean
    ''' <summary>
    ''' Count of non-deleted documents found by initDocList; step1 and step3 branch on zero, one or
    ''' more.
    ''' </summary>
    Private NumOpenDocs As Short

    ''' <summary>
    ''' Form size at first load: the minimum below which Resize stops moving controls, and the
    ''' baseline all resize offsets are measured from.
    ''' </summary>
    Private minWidth As Integer
    Private minHeight As Integer
    Private lastHeight As Integer
    Private lastWidth As Integer

    ''' <summary>
    ''' Document index words are taken from; with several open documents step3 reloads it from the
    ''' combo selection.
    ''' </summary>
    Private sourceDocTag As Short
    ''' <summary>
    ''' Stop flag polled by every extraction and removal loop; set by Cancel, Next, Previous and
    ''' form closing, cleared when a new extraction or removal starts.
    ''' </summary>
    Private extractInterrupted As Boolean

    ''' <summary>
    ''' Pair of numbers holding either a control's Left/Top or its Width/Height, depending on the
    ''' field.
    ''' </summary>
    Private Structure cntrlLoc
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Private cmdCancelButtonLoc As cntrlLoc
    Private cmdHelpButtonLoc As cntrlLoc
    Private cmdNextButtonLoc As cntrlLoc
    Private cmdPreviousButtonLoc As cntrlLoc
    Private step3FrameSize As cntrlLoc
    Private wordsListBoxSize As cntrlLoc
    Private cmdRmWordLoc As cntrlLoc
    Private cmdAddWordLoc As cntrlLoc
    Private wordCountLabelLoc As cntrlLoc
    Private removedWordsListBoxLoc As cntrlLoc
    Private removedWordsListBoxSize As cntrlLoc
    Private removeOptionsFrameLoc As cntrlLoc
    Private nWordsRemovedLabelLoc As cntrlLoc

    ''' <summary>
    ''' The designer's radio buttons are gathered into these arrays during Load so code can address
    ''' them by index; they are Nothing before Load runs.
    ''' </summary>
    Private arrOptionCreateHow(1) As System.Windows.Forms.RadioButton
    Private arrOptionextractWhichWords(1) As System.Windows.Forms.RadioButton
    Private arrtopNOption(2) As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Maps each docListCombo index to its Document index, because deleted documents are skipped
    ''' and the two numberings differ.
    ''' </summary>
    Private arrDocIndices() As Integer

    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        ' Suppresses the handlers while InitializeComponent sets initial control values.
        formLoading = True
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        formLoading = False
    End Sub

    ''' <summary>
    ''' The ByRef arguments are both input and output: their values seed the form and are
    ''' overwritten with the form's values after it closes. Returns the file name chosen in a save
    ''' dialog, or an empty string when the user cancels or closes without saving.
    ''' </summary>
    Public Overloads Function runWizard(ByRef lst As String, ByRef dlgCaption As String, ByRef predict As Boolean, ByRef search As Boolean, ByRef highMenu As Boolean, ByRef highWP As Boolean, ByRef clr As Short) As String
        NewFileName = ""
        listName = lst
        listCaptionName = dlgCaption
        addToPrediction = predict
        addToSearchMenu = search
        addToHighlightMenu = highMenu
        highlightInWPWindow = highWP
        HighlightColor = clr
        ' Blocks until the form closes; all work happens in the event handlers during this call.
        Me.ShowDialog()
        predict = addToPrediction
        search = addToSearchMenu
        highMenu = addToHighlightMenu
        highWP = highlightInWPWindow
        clr = HighlightColor
        runWizard = NewFileName
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Stops any running extraction loop before the form closes, and clears the result so
        ' runWizard returns an empty string.
        extractInterrupted = True
        extractInterrupt(True)
        NewFileName = ""
        Me.Close()
    End Sub

    ''' <summary>
    ''' Records the design-time layout as the baseline for frmVocabularyWizard_Resize, so this must
    ''' run before the first user resize and while the form is still at its designed size.
    ''' </summary>
    Private Sub initSize()
        ' Puts step3Frame over step1Frame so switching steps only toggles their visibility.
        Me.step3Frame.Left = Me.step1Frame.Left
        Me.step3Frame.Top = Me.step1Frame.Top

        minWidth = Me.Width
        minHeight = Me.Height
        lastWidth = Me.Width
        lastHeight = Me.Height

        cmdCancelButtonLoc.X = cmdCancel.Left
        cmdCancelButtonLoc.Y = cmdCancel.Top

        cmdHelpButtonLoc.X = cmdHelp.Left
        cmdHelpButtonLoc.Y = cmdHelp.Top

        cmdNextButtonLoc.X = cmdNext.Left
        cmdNextButtonLoc.Y = cmdNext.Top

        cmdPreviousButtonLoc.X = cmdPrevious.Left
        cmdPreviousButtonLoc.Y = cmdPrevious.Top

        step3FrameSize.X = step3Frame.Width
        step3FrameSize.Y = step3Frame.Height

        wordsListBoxSize.X = wordsListBox.Width
        wordsListBoxSize.Y = wordsListBox.Height

        cmdRmWordLoc.X = cmdRmWord.Left
        cmdRmWordLoc.Y = cmdRmWord.Top

        cmdAddWordLoc.X = cmdAddWord.Left
        cmdAddWordLoc.Y = cmdAddWord.Top

        ' Only the vertical position of the word count label is tracked; it never moves sideways
        ' on resize.
        wordCountLabelLoc.Y = wordCountLabel.Top

        removedWordsListBoxLoc.X = removedWordsListBox.Left
        removedWordsListBoxLoc.Y = removedWordsListBox.Top

        removedWordsListBoxSize.X = removedWordsListBox.Width
        removedWordsListBoxSize.Y = removedWordsListBox.Height

        nWordsRemovedLabelLoc.X = nWordsRemovedLabel.Left
        nWordsRemovedLabelLoc.Y = nWordsRemovedLabel.Top

        removeOptionsFrameLoc.X = removeOptionsFrame.Left
        removeOptionsFrameLoc.Y = removeOptionsFrame.Top

        ' Centres the form on the screen's working area using integer division.
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Dim strTopic As String
        ' Step 3 and any other step share the second help topic.
        If currentStep = 1 Then
            strTopic = "dboxes/tools_menu/db_create_vocab_list_1"
            HelpTopic(strTopic)
        Else
            strTopic = "dboxes/tools_menu/db_create_vocab_list_2"
            HelpTopic(strTopic)
        End If
    End Sub

    ''' <summary>
    ''' Strips the directory and a trailing .kwl extension from a path. Example: "C:\lists\abc.kwl"
    ''' becomes "abc.kwl", InStrRev finds ".kwl" at 4 and the length is 7, so 4 = 7 - 3 holds and
    ''' Mid returns "abc". A name where ".kwl" is not the last four characters is returned whole,
    ''' and an empty name yields "".
    ''' </summary>
    Private Function nameFromPath(ByVal PathName As String) As String
        nameFromPath = ""
        Dim onlyName As String

        Dim intFound, intLen As Short

        ' A plain name without a backslash is used as it is rather than passed to
        ' GetFileNameFromPath.
        If InStr(PathName, "\") < 1 Then
            onlyName = PathName
        Else
            onlyName = GetFileNameFromPath(PathName)
        End If

        intLen = Len(onlyName)
        If Len(onlyName) > 0 Then
            intFound = InStrRev(onlyName, strVocabularyListExtension)
            If intFound = intLen - 3 Then
                nameFromPath = Mid(onlyName, 1, intFound - 1)
            Else
                nameFromPath = onlyName
            End If
        End If
    End Function

    Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        ' Any extraction still running from an earlier visit to step 3 is stopped before the new
        ' step begins.
        extractInterrupted = True
        extractInterrupt(True)

        Dim filename As String
        Dim i As Short
        If currentStep = 1 Then
            ' Option 1 builds the list from a document; otherwise the separate list editor is
            ' shown in place of this form.
            If arrOptionCreateHow(1).Checked Then
                step3()
            Else
                Me.Hide()
                ' The loop reopens the list editor when the user confirms the editor but then
                ' cancels the save dialog, so a list is never left half-saved.
                Do
                    If frmVocabularyListEdit.editList(listName, listName, addToPrediction, addToSearchMenu, addToHighlightMenu, highlightInWPWindow, HighlightColor, True, Me.Left, Me.Top, Me.Width, Me.Height) Then
                        ' Whatever the save dialog does to gOpenFilePath, the value it had before
                        ' is put back.
                        filename = gOpenFilePath
                        NewFileName = FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, strFileDlgFilter, False, listName, gUserAppDataDir)
                        gOpenFilePath = filename
                        If Len(NewFileName) <> 0 Then
                            If IsWebLicProduct() Then
                                ' For web-licensed products the saved file is wrapped in a VFile
                                ' bound to the user, the session and the local settings folder,
                                ' named by nameFromPath, and GetLatestVersion is called on it.
                                Dim v As New VFile(NewFileName, VFile.VFileType.UserWordList, GetWebLicUserID().ToString(), gKWSSessionId, gLocalSettingsFolderPath, nameFromPath(NewFileName))
                                v.GetLatestVersion()
                            End If
                            Me.Close()
                            Exit Do
                        End If
                    Else
                        ' Previous in the editor returns to step 1: the list loaded into the
                        ' predictor under listName is unloaded, and the wizard takes over the
                        ' editor's position and size when the editor reported a positive width and
                        ' height.
                        If frmVocabularyListEdit.wizardPreviousHit Then
                            If (Not KWordPredictionEngine Is Nothing) Then
                                KWordPredictionEngine.UnloadWordList(listName)
                            End If
                            If frmVocabularyListEdit.VLdlgWidth > 0 And frmVocabularyListEdit.VLdlgHeight > 0 Then
                                Me.Left = frmVocabularyListEdit.VLdlgLeft
                                Me.Top = frmVocabularyListEdit.VLdlgTop
                                Me.Width = frmVocabularyListEdit.VLdlgWidth
                                Me.Height = frmVocabularyListEdit.VLdlgHeight
                            End If
                            Me.Show()
                        Else
                            Me.Close()
                        End If
                        Exit Do
                    End If
                Loop
            End If
        ElseIf currentStep = 2 Then
            step3()
        ElseIf currentStep = 3 Then
            ' Hidden while the save dialog is open; it is shown again only when that dialog is
            ' cancelled, so the user can keep editing the lists.
            Me.Hide()
            filename = gOpenFilePath
            NewFileName = FileDialog(GetFile.eDIALOG_TYPES.kSAVE_DLG, strFileDlgFilter, False, listName, gUserAppDataDir)
            gOpenFilePath = filename
            If Len(NewFileName) <> 0 Then
                ' Only the words left in wordsListBox go into the predictor list named listName;
                ' removed words are dropped.
                For i = 0 To wordsListBox.Items.Count - 1
                    AddEntryToWordListInPredictor(listName, wordsListBox.Items(i), "", "", False)
                Next i
                Me.Close()
            Else
                Me.Show()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Common words are removed before misspellings, and each pass runs only while words remain and
    ''' its check box is not unchecked.
    ''' </summary>
    Private Sub cmdPowerRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPowerRemove.Click
        If wordsListBox.Items.Count > 0 Then
            If rmCommonCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then rmCommon()
        End If
        If wordsListBox.Items.Count > 0 Then
            If rmMisspellingsCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then rmMisspellings()
        End If

        EnableButtons()
    End Sub

    Private Sub cmdPrevious_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrevious.Click
        extractInterrupted = True
        extractInterrupt(True)

        ' Both step 3 and step 2 go back to step 1; step1 only changes visibility, so the
        ' extracted lists stay filled until step3 clears them.
        If currentStep = 3 Then
            step1()
        ElseIf currentStep = 2 Then
            step1()
        End If
    End Sub

    ''' <summary>
    ''' Moves every selected word from removedWordsListBox back into wordsListBox. The scan runs
    ''' from the last index down so RemoveAt never shifts an index not yet visited, and end_Renamed
    ''' ends at the lowest selected index. Example: five removed words with 3 and 4 selected leaves
    ''' three items; 3 is not below 3, so index 2 is selected.
    ''' </summary>
    Private Sub cmdAddWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAddWord.Click
        Dim i, end_Renamed As Integer
        If removedWordsListBox.SelectedItems.Count > 0 Then
            For i = removedWordsListBox.Items.Count - 1 To 0 Step -1
                If removedWordsListBox.GetSelected(i) Then
                    wordsListBox.Items.Add(removedWordsListBox.Items(i))
                    removedWordsListBox.Items.RemoveAt(i)
                    end_Renamed = i
                End If
            Next i
            reportTotals()
            If end_Renamed < removedWordsListBox.Items.Count Then
                removedWordsListBox.SetSelected(end_Renamed, True)
            ElseIf end_Renamed > 0 Then
                end_Renamed = end_Renamed - 1
                If end_Renamed < removedWordsListBox.Items.Count Then
                    removedWordsListBox.SetSelected(end_Renamed, True)
                End If
            End If
        End If
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Mirror of cmdAddWord_Click: moves the selected kept words to removedWordsListBox, then
    ''' selects the word at the lowest removed index, or the one before it when that index fell off
    ''' the end.
    ''' </summary>
    Private Sub cmdRmWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRmWord.Click
        Dim i, end_Renamed As Integer
        If wordsListBox.SelectedItems.Count > 0 Then
            For i = wordsListBox.Items.Count - 1 To 0 Step -1
                If wordsListBox.GetSelected(i) Then
                    removedWordsListBox.Items.Add(wordsListBox.Items(i))
                    wordsListBox.Items.RemoveAt(i)
                    end_Renamed = i
                End If
            Next i
            reportTotals()
            If end_Renamed < wordsListBox.Items.Count Then
                wordsListBox.SetSelected(end_Renamed, True)
            ElseIf end_Renamed > 0 Then
                end_Renamed = end_Renamed - 1
                If end_Renamed < wordsListBox.Items.Count Then
                    wordsListBox.SetSelected(end_Renamed, True)
                End If
            End If
        End If
        EnableButtons()
    End Sub

    Private Sub docListCombo_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles docListCombo.SelectedIndexChanged
        ' initDocList sets SelectedIndex during Load; without this guard that would tick the
        ' from-document option before the user chose anything.
        If formLoading Then Exit Sub
        arrOptionCreateHow(0).Checked = False
        arrOptionCreateHow(1).Checked = True
    End Sub

    ' LoadDesignerText gets the text for the fixed labels.
    Private Sub LoadDesignerText()
        cmdHelp.Text = GetMsg(1002)
        cmdCancel.Text = GetMsg(1001)
        cmdNext.Text = GetMsg(8540)
        cmdPrevious.Text = GetMsg(8528)
        removeOptionsFrame.Text = GetMsg(8635)
        _topNOption_2.Text = GetMsg(8621)
        _topNOption_1.Text = GetMsg(8620)
        _topNOption_0.Text = GetMsg(8619)
        rmCommonCheckBox.Text = GetMsg(8623)
        rmMisspellingsCheckBox.Text = GetMsg(8633)
        cmdPowerRemove.Text = GetMsg(8635)
        outWordsLabel.Text = GetMsg(8639)
        inWordsLabel.Text = GetMsg(8638)
        foundWordsLabel.Text = GetMsg(8545)
        _optionextractWhichWords_1.Text = GetMsg(8631)
        _optionextractWhichWords_0.Text = GetMsg(8630)
        _optionCreateHow_1.Text = GetMsg(8629)
        _optionCreateHow_0.Text = GetMsg(8628)
        lblListFromDocAdvice.Text = GetMsg(8637)
        step1Label.Text = GetMsg(8624)
        Me.Text = GetMsg(8634)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmVocabularyWizard_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        ' LoadDesignerText runs before this flag is raised; from here until initDocList finishes,
        ' handler side effects are suppressed.
        formLoading = True
        arrOptionCreateHow(0) = _optionCreateHow_0
        arrOptionCreateHow(1) = _optionCreateHow_1
        arrOptionextractWhichWords(0) = _optionextractWhichWords_0
        arrOptionextractWhichWords(1) = _optionextractWhichWords_1
        arrtopNOption(0) = _topNOption_0
        arrtopNOption(1) = _topNOption_1
        arrtopNOption(2) = _topNOption_2

        ' The caption from runWizard replaces the generic title set by LoadDesignerText.
        Me.Text = listCaptionName

        ' Only these three languages change the common-word files; any other value keeps the .kwl
        ' defaults.
        If gTransLanguage = "Dutch" Then
            strTop100Name = "Dutch100.txt"
            strTop200Name = "Dutch200.txt"
            strTop2000Name = "Dutch2000.txt"
        ElseIf gTransLanguage = "French" Then
            strTop100Name = "French100.txt"
            strTop200Name = "French200.txt"
            strTop2000Name = "French2000.txt"
        ElseIf gTransLanguage = "German" Then
            strTop100Name = "German100.txt"
            strTop200Name = "German200.txt"
            strTop2000Name = "German2000.txt"
        End If

        ' initSize must see the designed size, and initDocList needs the radio arrays filled above
        ' because it sets arrOptionCreateHow(1).Text.
        initSize()
        initDocList()
        formLoading = False
        ' With formLoading now False, checking extract-all raises its handler, which enables Next;
        ' step1 below recomputes Next from the create options, so it ends disabled until a create
        ' option is chosen.
        arrOptionCreateHow(0).Checked = False
        arrOptionCreateHow(1).Checked = False
        arrOptionextractWhichWords(0).Checked = False
        arrOptionextractWhichWords(1).Checked = True
        arrOptionextractWhichWords(0).Enabled = False
        arrOptionextractWhichWords(1).Enabled = False
        Call step1()
    End Sub

    ''' <summary>
    ''' Rebuilds the combo from the document table starting at index 1, skipping deleted entries.
    ''' The combo selects the active document, but sourceDocTag ends as the last non-deleted
    ''' document; step3 only uses it directly when exactly one document is open.
    ''' </summary>
    Private Sub initDocList()
        Dim doc, index As Short
        docListCombo.Items.Clear()
        NumOpenDocs = 0
        sourceDocTag = 0
        For doc = 1 To UBound(Document)
            If Not DocState(doc).Deleted Then
                NumOpenDocs = NumOpenDocs + 1
                sourceDocTag = doc
                docListCombo.Items.Add(Document(doc).Text)
                index = docListCombo.Items.Count - 1
                ' Grows the index map one slot at a time as combo items are added, keeping earlier
                ' entries.
                If (arrDocIndices Is Nothing) OrElse (UBound(arrDocIndices) < index) Then ReDim Preserve arrDocIndices(index)
                arrDocIndices(index) = doc
                If ActiveDocumentTag() = doc Then
                    sourceDocTag = doc
                    docListCombo.SelectedIndex = index
                End If
            End If
        Next doc
        ' ChrW(&H22) is a double quote closing the document name shown after the message text.
        If NumOpenDocs = 1 Then
            arrOptionCreateHow(1).Text = GetMsg(8626) & Document(sourceDocTag).Text & ChrW(&H22)
        ElseIf NumOpenDocs > 1 Then
            arrOptionCreateHow(1).Text = GetMsg(8625)
        Else
            arrOptionCreateHow(1).Text = GetMsg(8627)
        End If
    End Sub

    ''' <summary>
    ''' Shows the step 1 page and decides whether building from a document is possible. The checks
    ''' run in order and the first match wins: scanning, editing underlying text, ZoneDoc above
    ''' zero, HFDoc above zero, then no open documents; each of these hides the extraction choices
    ''' and the combo, disables the from-document option and shows an advice message instead.
    ''' </summary>
    Private Sub step1()
        step3Frame.Visible = False
        step1Frame.Visible = True
        currentStep = 1
        cmdPrevious.Enabled = False
        ' Next needs one of the two create options chosen; the Previous button is never available
        ' on this step.
        If arrOptionCreateHow(0).Checked Or arrOptionCreateHow(1).Checked Then
            cmdNext.Enabled = True
        Else
            cmdNext.Enabled = False
        End If

        ' lblListFromDocAdvice is moved up to where bogusFrame sat, taking the place of the hidden
        ' extraction choices.
        If CheckGUIIsScanning() Then
            arrOptionextractWhichWords(0).Visible = False
            arrOptionextractWhichWords(1).Visible = False
            bogusFrame.Visible = False
            lblListFromDocAdvice.Top = bogusFrame.Top
            arrOptionCreateHow(1).Enabled = False
            docListCombo.Visible = False
            lblListFromDocAdvice.Text = GetMsg(8643)
            lblListFromDocAdvice.Visible = True
        Else
            If bEditingUnderlyingText Then
                arrOptionextractWhichWords(0).Visible = False
                arrOptionextractWhichWords(1).Visible = False
                bogusFrame.Visible = False
                lblListFromDocAdvice.Top = bogusFrame.Top
                arrOptionCreateHow(1).Enabled = False
                docListCombo.Visible = False
                lblListFromDocAdvice.Text = GetMsg(8640) & vbCrLf & GetMsg(8617)
                lblListFromDocAdvice.Visible = True
            ElseIf ZoneDoc > 0 Then
                arrOptionextractWhichWords(0).Visible = False
                arrOptionextractWhichWords(1).Visible = False
                bogusFrame.Visible = False
                lblListFromDocAdvice.Top = bogusFrame.Top
                arrOptionCreateHow(1).Enabled = False
                docListCombo.Visible = False
                lblListFromDocAdvice.Text = GetMsg(8642)
                lblListFromDocAdvice.Visible = True
            ElseIf HFDoc > 0 Then
                arrOptionextractWhichWords(0).Visible = False
                arrOptionextractWhichWords(1).Visible = False
                bogusFrame.Visible = False
                lblListFromDocAdvice.Top = bogusFrame.Top
                arrOptionCreateHow(1).Enabled = False
                docListCombo.Visible = False
                lblListFromDocAdvice.Text = GetMsg(8641)
                lblListFromDocAdvice.Visible = True
            ElseIf NumOpenDocs = 0 Then
                arrOptionextractWhichWords(0).Visible = False
                arrOptionextractWhichWords(1).Visible = False
                bogusFrame.Visible = False
                lblListFromDocAdvice.Top = bogusFrame.Top
                arrOptionCreateHow(1).Enabled = False
                docListCombo.Visible = False
                lblListFromDocAdvice.Text = GetMsg(8637)
                lblListFromDocAdvice.Visible = True
            Else
                ' With a single open document there is nothing to pick, so the combo stays hidden
                ' and the option caption names that document.
                If NumOpenDocs = 1 Then
                    docListCombo.Visible = False
                    lblListFromDocAdvice.Visible = False
                    arrOptionCreateHow(1).Enabled = True
                    arrOptionextractWhichWords(0).Visible = True
                    arrOptionextractWhichWords(1).Visible = True
                    bogusFrame.Visible = True
                Else
                    docListCombo.Visible = True
                    lblListFromDocAdvice.Visible = False
                    arrOptionCreateHow(1).Enabled = True
                    arrOptionextractWhichWords(0).Visible = True
                    arrOptionextractWhichWords(1).Visible = True
                    bogusFrame.Visible = True
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Positions are computed from the stored baselines plus the growth over the minimum size, not
    ''' from the previous position, so repeated resizes never add up errors. Example: a form 100
    ''' wider than its minimum moves the buttons 100 right and widens step3Frame by 100, while each
    ''' word list widens by 50 and the removed-word column shifts 50 right.
    ''' </summary>
    Private Sub frmVocabularyWizard_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim shift As Integer

        If formLoading Then Exit Sub

        If Me.Width <> lastWidth Then
            ' Below the minimum size the controls keep their last layout, but lastWidth is still
            ' updated.
            If Me.Width >= minWidth Then
                step3Frame.Width = step3FrameSize.X + Me.Width - minWidth
                cmdCancel.Left = cmdCancelButtonLoc.X + Me.Width - minWidth
                cmdHelp.Left = cmdHelpButtonLoc.X + Me.Width - minWidth
                cmdNext.Left = cmdNextButtonLoc.X + Me.Width - minWidth
                cmdPrevious.Left = cmdPreviousButtonLoc.X + Me.Width - minWidth

                ' The extra width is split between the two lists; "/" yields a Double that is
                ' rounded on assignment to Integer.
                shift = (Me.Width - minWidth) / 2

                wordsListBox.Width = wordsListBoxSize.X + shift
                cmdAddWord.Left = cmdAddWordLoc.X + shift
                cmdRmWord.Left = cmdAddWordLoc.X + shift
                removedWordsListBox.Left = removedWordsListBoxLoc.X + shift
                removedWordsListBox.Width = removedWordsListBoxSize.X + shift

                outWordsLabel.Left = removedWordsListBox.Left
                nWordsRemovedLabel.Left = removedWordsListBox.Left
                removeOptionsFrame.Left = removedWordsListBox.Left
            End If

            ' Remembered so a later event that changes only the height skips the width work.
            lastWidth = Me.Width
        End If

        If Me.Height <> lastHeight Then
            If Me.Height >= minHeight Then
                step3Frame.Height = step3FrameSize.Y + Me.Height - minHeight
                cmdCancel.Top = cmdCancelButtonLoc.Y + Me.Height - minHeight
                cmdHelp.Top = cmdHelpButtonLoc.Y + Me.Height - minHeight
                cmdNext.Top = cmdNextButtonLoc.Y + Me.Height - minHeight
                cmdPrevious.Top = cmdPreviousButtonLoc.Y + Me.Height - minHeight
                removeOptionsFrame.Top = removeOptionsFrameLoc.Y + Me.Height - minHeight
                wordsListBox.Height = wordsListBoxSize.Y + Me.Height - minHeight
                removedWordsListBox.Height = removedWordsListBoxSize.Y + Me.Height - minHeight
                nWordsRemovedLabel.Top = nWordsRemovedLabelLoc.Y + Me.Height - minHeight
                cmdAddWord.Top = cmdAddWordLoc.Y + Me.Height - minHeight
                cmdRmWord.Top = cmdRmWordLoc.Y + Me.Height - minHeight
                wordCountLabel.Top = wordCountLabelLoc.Y + Me.Height - minHeight
            End If

            lastHeight = Me.Height
        End If

    End Sub

    ''' <summary>
    ''' Stops any running loop and unloads all three prefixed common-word lists, whichever of them
    ''' rmCommon actually loaded.
    ''' </summary>
    Private Sub frmVocabularyWizard_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        extractInterrupted = True
        extractInterrupt(True)
        If Not KWordPredictionEngine Is Nothing Then
            KWordPredictionEngine.UnloadWordList(strNamePrefix & strTop100Name)
            KWordPredictionEngine.UnloadWordList(strNamePrefix & strTop200Name)
            KWordPredictionEngine.UnloadWordList(strNamePrefix & strTop2000Name)
        End If
    End Sub

    ''' <summary>
    ''' Fires both for the button being unchecked and for the one being checked; only the checked
    ''' one acts. Creating a new list (index 0) disables the choice between highlighted and all
    ''' words, while building from a document enables it.
    ''' </summary>
    Private Sub optionCreateHow_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optionCreateHow_0.CheckedChanged, _optionCreateHow_1.CheckedChanged
        If formLoading Then Exit Sub
        If eventSender.Checked Then
            If arrOptionCreateHow(0).Checked Then
                arrOptionextractWhichWords(0).Enabled = False
                arrOptionextractWhichWords(1).Enabled = False
            Else
                arrOptionextractWhichWords(0).Enabled = True
                arrOptionextractWhichWords(1).Enabled = True
            End If
            cmdNext.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Any checked extraction choice is enough to allow Next.
    ''' </summary>
    Private Sub optionextractWhichWords_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optionextractWhichWords_0.CheckedChanged, _optionextractWhichWords_1.CheckedChanged
        If formLoading Then Exit Sub
        If eventSender.Checked Then
            cmdNext.Enabled = True
        End If
    End Sub

    Private Function binarySearch(ByRef Word As String) As Short
        'This is a simple binary-search function.  It should be negative if
        'the word is not found.

        Dim ind, start_Renamed, end_Renamed As Integer

        ' Requires wordsListBox to be in ascending order under case-insensitive StrComp; unordered
        ' items make the search miss words that are present. Example: items "apple", "dog",
        ' "zebra" and word "Dog": ind = 0 + (2 - 0) \ 2 = 1, StrComp gives 0, so 1 is returned.
        binarySearch = -1

        start_Renamed = 0
        end_Renamed = wordsListBox.Items.Count - 1

        Do While start_Renamed <= end_Renamed
            ind = start_Renamed + (end_Renamed - start_Renamed) \ 2
            Select Case StrComp(Word, wordsListBox.Items(ind), CompareMethod.Text)
                Case 0
                    binarySearch = ind
                    Exit Do
                Case Is < 0
                    end_Renamed = ind - 1
                Case Else
                    start_Renamed = ind + 1
            End Select
        Loop

    End Function

    ''' <summary>
    ''' Keeps one entry per case-insensitive spelling. On an exact-case match nothing changes; on a
    ''' match differing in case, the stored entry is replaced only when the new word's first
    ''' character is unchanged by LCase. Example: "The" then "the" leaves "the", while "the" then
    ''' "The" also leaves "the". Unmatched words are appended.
    ''' </summary>
    Private Sub addWordUnique(ByRef Word As String)
        Dim ind As Integer
        ind = binarySearch(Word)

        If (ind >= 0) Then
            If StrComp(wordsListBox.Items(ind), Word, CompareMethod.Binary) = 0 Then
                'The word is in the list already.
            Else
                If LCase(Mid(Word, 1, 1)) = Mid(Word, 1, 1) Then wordsListBox.Items(ind) = Word
            End If
        Else
            wordsListBox.Items.Add(Word)
        End If

    End Sub

    ''' <summary>
    ''' Walks the text box from txtStart word by word, feeding each word longer than one character
    ''' to addWordUnique. The loop ends on interruption, on passing 32000 kept words, or when
    ''' SelStart reaches txtEnd. Words are read by moving the text box selection, so callers must
    ''' save and restore it.
    ''' </summary>
    Private Sub extractAllWordsBetween(ByRef srcTextBox As AxATX45Lib.AxATX45, ByRef txtStart As Integer, ByRef txtEnd As Integer)
        Dim srcText As String
        Dim numall As Integer
        With srcTextBox
            .SelLength = 0
            .SelStart = txtStart
            numall = 0
            Do
                If extractInterrupted Then Exit Do
                ' Checked before each add, so the list holds at most 32001 items, within the Short
                ' range used by binarySearch and rmMisspellings.
                If wordsListBox.Items.Count > 32000 Then Exit Do
                numall = numall + 1
                ' True on the 1st, 101st, 201st word and so on; the count is shown and DoEvents
                ' lets button clicks run, which is how extractInterrupted can become True
                ' mid-loop.
                If numall Mod 100 = 1 Then
                    wordCountLabel.Text = CStr(wordsListBox.Items.Count) & GetMsg(8616)
                    System.Windows.Forms.Application.DoEvents()
                End If
                srcText = frmVocabularySearch.VLtextGetNextWord(srcTextBox, txtEnd)
                If Len(srcText) > 1 Then
                    Call addWordUnique(srcText)
                End If
                If .SelStart >= txtEnd Then Exit Do
                Call frmVocabularySearch.VLtextSkipWhite(srcTextBox, txtEnd)
            Loop
        End With
    End Sub

    ''' <summary>
    ''' Extracts from the whole text, from 0 to TextLength, saving the selection and write-protect
    ''' mode first and putting them back afterwards because the word walk moves the selection.
    ''' </summary>
    Private Sub extractAllWords(ByRef srcTextBox As AxATX45Lib.AxATX45)
        Dim origStartPos, origWriteProtect, origLen As Integer

        With srcTextBox

            origStartPos = .SelStart
            origWriteProtect = .WriteProtect
            origLen = .SelLength
            ' Write protection is switched to mode 2 for the duration of the scan.
            .WriteProtect = CType(2, enumWriteProtect)

            extractAllWordsBetween(srcTextBox, 0, .TextLength)

            .SelStart = origStartPos
            .SelLength = origLen
            .WriteProtect = origWriteProtect


        End With

    End Sub

    ''' <summary>
    ''' Copies the highlighted passages of the source document into its TextBoxPrint box via
    ''' ExtractAnything, then harvests words from that copy. The main text box's selection and write
    ''' protection are saved first and restored on both the interrupted and the normal path, and
    ''' TextBoxPrint is cleared at the end either way.
    ''' </summary>
    Private Sub extractHighlightedWords()
        Dim origStartPos, origWriteProtect, origLen As Integer

        With Document(sourceDocTag)

            origStartPos = .TextBox.SelStart
            origWriteProtect = .TextBox.WriteProtect
            origLen = .TextBox.SelLength
            .TextBox.WriteProtect = CType(2, enumWriteProtect)

            .TextBoxPrint.ClearAll()

            ' Every extraction kind is turned off except highlights.
            Dim extractArgs As New ExtractAnythingArgs With {.sourceTag = sourceDocTag, .arrangeAnnotationsByPage = True, .extractNotes = False, .extractBookmarks = False, .extractHighlights = True, .usePageNumbers = False, .extractBubbleNotes = False, .extractFootNotes = False, .extractStickyNotes = False, .extractTextNotes = False}
            extractArgs.destinationBox = .TextBoxPrint
            ExtractAnything(extractArgs)
            If extractInterrupted Then
                .TextBox.SelStart = origStartPos
                .TextBox.SelLength = origLen
                .TextBox.WriteProtect = origWriteProtect
                .TextBoxPrint.ClearAll()
                Exit Sub
            End If
            Call extractAllWords(Document(sourceDocTag).TextBoxPrint)


            .TextBox.SelStart = origStartPos
            .TextBox.SelLength = origLen
            .TextBox.WriteProtect = origWriteProtect
            .TextBoxPrint.ClearAll()
        End With
    End Sub

    ''' <summary>
    ''' Harvests words page by page from the OCR text of the current section. For each page carrying
    ''' OCR info, any loaded OCR page is released, this page's OCR is loaded, its full text is
    ''' written into the cleared TextBoxPrint and scanned, then the box is cleared and the page
    ''' released.
    ''' </summary>
    Private Sub extractAllTextFromImage()
        Dim ocrPage As Object
        Dim doClean As Boolean = False

        With Document(sourceDocTag)
            .CacheHSN(True)
            .TextBoxPrint.ClearAll()

            For Each ocrPage In .CurrentSection.Pages
                If extractInterrupted Then Exit For

                If ocrPage.ContainsOCRInfo Then
                    ' Notes that an OCR page was already loaded before this one, so the current
                    ' page is loaded again after the loop.
                    If .NumOcrPage <> 0 Then
                        doClean = True
                        ReleaseOCRPage(sourceDocTag)
                    End If

                    LoadDocumentOCRPage(sourceDocTag, ocrPage)

                    With .TextBoxPrint
                        .SelLength = 0
                        .SelStart = 0
                        ' Undo is reset after the text is inserted.
                        .SelText = AllTextFromOCRPage(sourceDocTag, ocrPage.PageNumber, True, True, True)
                        .UnDoAction = 0
                    End With

                    Call extractAllWords(Document(sourceDocTag).TextBoxPrint)

                    .TextBoxPrint.ClearAll()
                    ReleaseOCRPage(sourceDocTag)
                End If
            Next ocrPage

            'Clean up the mess.
            If doClean Then
                ' Reloads the OCR data of the page the document is showing.
                LoadDocumentOCRPage(sourceDocTag, .CurrentPage)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Runs the whole extraction synchronously inside the Next click. An invalid sourceDocTag sends
    ''' the user back to step 1 instead. Otherwise both lists and all removal controls are reset,
    ''' the stop flag is cleared, and words are taken from highlights or from all text, using
    ''' different routines for picture documents and text documents.
    ''' </summary>
    Private Sub step3()
        ' With several documents the combo choice picks the source through arrDocIndices; with
        ' one, initDocList already left sourceDocTag pointing at it.
        If NumOpenDocs > 1 Then sourceDocTag = arrDocIndices(docListCombo.SelectedIndex)
        If sourceDocTag > 0 And sourceDocTag <= UBound(Document) Then
            step1Frame.Visible = False
            step3Frame.Visible = True
            cmdPrevious.Enabled = True
            currentStep = 3
            If arrOptionextractWhichWords(0).Checked Then
                foundWordsLabel.Text = GetMsg(8632) & Document(sourceDocTag).Text & ChrW(&H22) & "."
            Else
                foundWordsLabel.Text = GetMsg(8622) & Document(sourceDocTag).Text & ChrW(&H22) & "."
            End If

            wordsListBox.Items.Clear()
            removedWordsListBox.Items.Clear()
            wordCountLabel.Text = ""
            ' Next and the removal controls stay disabled during extraction; EnableButtons
            ' re-enables them from the result at the end.
            cmdNext.Enabled = False
            nWordsRemovedLabel.Visible = False
            cmdPowerRemove.Enabled = False
            arrtopNOption(0).Enabled = False
            ' The first common-word option is the default whenever step 3 is entered.
            arrtopNOption(0).Checked = True
            arrtopNOption(1).Enabled = False
            arrtopNOption(2).Enabled = False
            rmCommonCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
            rmCommonCheckBox.Enabled = False
            rmMisspellingsCheckBox.Enabled = False
            rmMisspellingsCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked
            cmdRmWord.Enabled = False
            cmdAddWord.Enabled = False
            extractInterrupted = False
            ' Picture documents take highlights into TextBoxPrint here, or all words from their
            ' OCR pages; text documents read highlights through extractHighlightedWords or scan
            ' the main text box directly.
            If Document(sourceDocTag).IsDisplayingPicture Then
                If arrOptionextractWhichWords(0).Checked Then
                    With Document(sourceDocTag)
                        .TextBoxPrint.ClearAll()
                        Dim extractArgs As New ExtractAnythingArgs With {.arrangeAnnotationsByPage = True, .destinationBox = Nothing, .sourceTag = sourceDocTag, .extractNotes = False, .extractBookmarks = False, .extractHighlights = True, .usePageNumbers = False, .extractBubbleNotes = False, .extractFootNotes = False, .extractStickyNotes = False, .extractTextNotes = False}
                        extractArgs.destinationBox = .TextBoxPrint
                        ExtractAnything(extractArgs)
                        extractAllWords(Document(sourceDocTag).TextBoxPrint)
                        .TextBoxPrint.ClearAll()
                    End With
                Else
                    extractAllTextFromImage()
                End If
            Else
                If arrOptionextractWhichWords(0).Checked Then
                    extractHighlightedWords()
                Else
                    extractAllWords(Document(sourceDocTag).TextBox)
                End If
            End If

            ' A count of exactly one uses a singular message; zero and all other counts show the
            ' number.
            If wordsListBox.Items.Count = 1 Then
                wordCountLabel.Text = GetMsg(8527)
            Else
                wordCountLabel.Text = CStr(wordsListBox.Items.Count) & GetMsg(8616)
            End If
            EnableButtons()
        Else
            step1()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes both counters using the same singular-or-number rule, and makes the removed
    ''' counter visible.
    ''' </summary>
    Private Sub reportTotals()
        If wordsListBox.Items.Count = 1 Then
            wordCountLabel.Text = GetMsg(8527)
        Else
            wordCountLabel.Text = CStr(wordsListBox.Items.Count) & GetMsg(8616)
        End If

        nWordsRemovedLabel.Visible = True

        If removedWordsListBox.Items.Count = 1 Then
            nWordsRemovedLabel.Text = GetMsg(8618)
        Else
            nWordsRemovedLabel.Text = CStr(removedWordsListBox.Items.Count) & GetMsg(8615)
        End If
    End Sub

    ''' <summary>
    ''' Derives every step 3 button's enabled state from the current selections and list counts;
    ''' called after each change to either list.
    ''' </summary>
    Private Sub EnableButtons()
        If wordsListBox.SelectedItems.Count > 0 Then
            cmdRmWord.Enabled = True
        Else
            cmdRmWord.Enabled = False
        End If

        If removedWordsListBox.SelectedItems.Count > 0 Then
            cmdAddWord.Enabled = True
        Else
            cmdAddWord.Enabled = False
        End If

        ' An empty kept list disables Next and all removal controls; the top-N options follow the
        ' common-words box, and Remove needs at least one of the two boxes ticked.
        If wordsListBox.Items.Count > 0 Then
            cmdNext.Enabled = True
            rmCommonCheckBox.Enabled = True
            rmMisspellingsCheckBox.Enabled = True
            If rmCommonCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                arrtopNOption(0).Enabled = True
                arrtopNOption(1).Enabled = True
                arrtopNOption(2).Enabled = True
                cmdPowerRemove.Enabled = True
            Else
                arrtopNOption(0).Enabled = False
                arrtopNOption(1).Enabled = False
                arrtopNOption(2).Enabled = False
                If rmMisspellingsCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                    cmdPowerRemove.Enabled = True
                Else
                    cmdPowerRemove.Enabled = False
                End If
            End If
        Else
            cmdNext.Enabled = False
            rmCommonCheckBox.Enabled = False
            rmMisspellingsCheckBox.Enabled = False
            arrtopNOption(0).Enabled = False
            arrtopNOption(1).Enabled = False
            arrtopNOption(2).Enabled = False
            cmdPowerRemove.Enabled = False
        End If
    End Sub

    Private Sub removedWordsListBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles removedWordsListBox.SelectedIndexChanged
        If formLoading Then Exit Sub
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Delete discards the first selected removed word entirely instead of moving it back, then
    ''' selects the same index or, at the end of the list, the one before.
    ''' </summary>
    Private Sub removedWordsListBox_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles removedWordsListBox.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        Dim ind As Short

        If KeyCode = System.Windows.Forms.Keys.Delete Then
            ind = removedWordsListBox.SelectedIndex
            If ind >= 0 And ind < removedWordsListBox.Items.Count Then
                removedWordsListBox.Items.RemoveAt(ind)
                reportTotals()
                If ind < removedWordsListBox.Items.Count Then
                    removedWordsListBox.SelectedIndex = ind
                ElseIf ind > 0 Then
                    ind = ind - 1
                    If ind < removedWordsListBox.Items.Count Then
                        removedWordsListBox.SelectedIndex = ind
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as the check-box branch of EnableButtons, applied as soon as the box changes.
    ''' </summary>
    Private Sub rmCommonCheckBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rmCommonCheckBox.CheckStateChanged
        If formLoading Then Exit Sub
        If rmCommonCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
            arrtopNOption(0).Enabled = True
            arrtopNOption(1).Enabled = True
            arrtopNOption(2).Enabled = True
            cmdPowerRemove.Enabled = True
        Else
            arrtopNOption(0).Enabled = False
            arrtopNOption(1).Enabled = False
            arrtopNOption(2).Enabled = False
            If rmMisspellingsCheckBox.CheckState <> System.Windows.Forms.CheckState.Unchecked Then
                cmdPowerRemove.Enabled = True
            Else
                cmdPowerRemove.Enabled = False
            End If
        End If
    End Sub

    Private Sub rmMisspellingsCheckBox_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles rmMisspellingsCheckBox.CheckStateChanged
        If formLoading Then Exit Sub
        ' Combines the two CheckState values bitwise; Unchecked is 0, so the result is nonzero
        ' when either box is checked or indeterminate.
        If rmMisspellingsCheckBox.CheckState Or rmCommonCheckBox.CheckState Then
            cmdPowerRemove.Enabled = True
        Else
            cmdPowerRemove.Enabled = False
        End If
    End Sub


    Private Sub wordsListBox_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles wordsListBox.SelectedIndexChanged
        If formLoading Then Exit Sub
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Delete in the kept list acts like the remove button, moving the selected words to the
    ''' removed list.
    ''' </summary>
    Private Sub wordsListBox_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles wordsListBox.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If KeyCode = System.Windows.Forms.Keys.Delete Then
            Call cmdRmWord_Click(cmdRmWord, New System.EventArgs())
        End If
    End Sub

    ''' <summary>
    ''' Moves every word that IsWordCorrect rejects to the removed list. SpellCheckInit is called
    ''' first, with stat starting at -1.
    ''' </summary>
    Private Sub rmMisspellings()
        Dim i As Short
        Dim stat As Short = -1
        SpellCheckInit(stat)
        Dim wrd As String

        extractInterrupted = False
        nWordsRemovedLabel.Visible = True
        ' Counting down keeps RemoveAt from shifting words not yet checked. Counters refresh and
        ' messages are pumped whenever i is a multiple of 50; starting from 120 that happens at
        ' 100, 50 and 0.
        For i = wordsListBox.Items.Count - 1 To 0 Step -1
            If extractInterrupted Then Exit Sub

            If i Mod 50 = 0 Then
                reportTotals()
                System.Windows.Forms.Application.DoEvents()
            End If

            wrd = wordsListBox.Items.Item(i)
            If IsWordCorrect(wrd) Then
                'Don't remove anything.
            Else
                removedWordsListBox.Items.Add(wordsListBox.Items.Item(i))
                wordsListBox.Items.RemoveAt(i)
            End If
        Next i

        reportTotals()
    End Sub

    ''' <summary>
    ''' Moves every kept word found in the chosen common-word list to the removed list. The list is
    ''' loaded into the predictor under its "tmp/" name only when not already loaded, so later
    ''' passes reuse it.
    ''' </summary>
    Private Sub rmCommon()

        Dim i As Integer
        Dim cWordList As String = String.Empty
        Dim wrd As String

        extractInterrupted = False
        Dim loaded As Boolean = False

        Dim dictName As Object = String.Empty
        Dim dictFile As Object = String.Empty
        ' arrtopNOption indices 0, 1 and 2 select the 100, 200 and 2000 word lists.
        If arrtopNOption(0).Checked Then
            dictName = strNamePrefix & strTop100Name
            dictFile = CommonDALNELIOFilesLoc & strTop100Name
        ElseIf arrtopNOption(1).Checked Then
            dictName = strNamePrefix & strTop200Name
            dictFile = CommonDALNELIOFilesLoc & strTop200Name
        ElseIf arrtopNOption(2).Checked Then
            dictName = strNamePrefix & strTop2000Name
            dictFile = CommonDALNELIOFilesLoc & strTop2000Name
        End If

        ' When no option is checked both names stay empty and no load is tried.
        If (Not String.IsNullOrEmpty(dictName)) OrElse (Not String.IsNullOrEmpty(dictFile)) Then
            loaded = WordListIsLoadedInPredictor(dictName)
            If Not loaded Then loaded = LoadWordListIntoPredictor(dictName, dictFile, False)
            If loaded Then cWordList = dictName
        End If

        ' A failed load leaves cWordList empty, so nothing is removed and the counters are not
        ' refreshed.
        If (Len(cWordList) > 0) Then
            ' Runs from the end for the same index-shifting reason as rmMisspellings, refreshing
            ' every 50 indices and stopping on interruption.
            For i = wordsListBox.Items.Count - 1 To 0 Step -1
                If extractInterrupted Then Exit Sub

                If i Mod 50 = 0 Then
                    reportTotals()
                    System.Windows.Forms.Application.DoEvents()
                End If

                wrd = wordsListBox.Items(i)
                If WordIsInLoadedPredictorList(cWordList, wrd) Then
                    removedWordsListBox.Items.Add(wordsListBox.Items(i))
                    wordsListBox.Items.RemoveAt(i)
                End If
            Next i
            reportTotals()
        End If

    End Sub

End Class
