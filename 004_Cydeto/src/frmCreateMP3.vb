' Dialog that gathers settings for one audio file job from the active document and queues it. Load
' reads the active document to choose between a page-range group and an EPUB chapter group, sets
' page bounds, the default output name and the playlist options. Shown then fills the quality and
' voice lists, keeping VoiceArray parallel to comboVoice. cmdOK_Click runs the voice warning,
' encoder, speed, page and file-name checks in order, stopping at the first failure, then passes
' the collected values to EnqueueMP3Job and closes. GetMp3Encoder builds a customer token and
' writes a fixed registry value that MP3SettingExists later compares against. Option Compare Text
' makes the string = and Like comparisons here ignore case.
Option Compare Text
Option Explicit On
Imports Cydeto.com.belvitra.cltvar1
Imports Cydeto.OCR
Imports System.IO

Friend Class frmCreateMP3


#Region "local"

    'hold onto the path of the completed MP3 files.
    Dim sCompletedMP3Path As String

    'page offset of the document
    Dim nPageOffset As Short

    'dim the various important page numbers
    Dim nStartingPage As Short
    ''' <summary>
    ''' Together with nStartingPage, these are the inclusive bounds that ValidatePage checks typed
    ''' page numbers against. Both already include nPageOffset, and they stay at zero when an EPUB
    ''' is shown.
    ''' </summary>
    Dim nHighestPage As Short

    'include array of voices
    Dim VoiceArray() As Short

    'constants for min & max speeds
    Const MIN_SPEED As Short = 50
    ''' <summary>
    ''' ValidateSpeed accepts a speed from MIN_SPEED through MAX_SPEED inclusive, so 49 and 391 are
    ''' both refused.
    ''' </summary>
    Const MAX_SPEED As Short = 390

    ''' <summary>
    ''' True when the active document shows the EPUB reader. cmdOK_Click then skips page validation
    ''' and queues section 3 with chapter text instead of a page range.
    ''' </summary>
    Dim _showingEpubSelectionGroup As Boolean = False

    ''' <summary>
    ''' True only while InitializeComponent runs, so handlers that test it ignore events raised as
    ''' the designer builds the controls. It is False again before Load, so changes made in Load do
    ''' reach the handlers.
    ''' </summary>
    Private IsInitializing As Boolean
#End Region

#Region "Properties"
    ''' <summary>
    ''' Filled in Load. Each button's index here is the section number cmdOK_Click passes for it.
    ''' </summary>
    Dim arrOptRange(0 To 2) As RadioButton

#End Region

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()
        IsInitializing = True
        InitializeComponent()
        IsInitializing = False
    End Sub

#Region "Control Events & Procedures"

    Private Sub chkiTunes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkiTunes.CheckStateChanged
        On Error GoTo LocalError

        If IsInitializing Then Return

        Dim bState As Boolean = (chkiTunes.CheckState = CheckState.Checked)

        ' The label and box follow the check box, so the playlist name can't be edited while the
        ' option is off.
        lbliTunes.Enabled = bState
        txtiTunes.Enabled = bState

        Exit Sub
' On any runtime error the handler asserts and Resume Next continues with the statement after the
' one that failed; the other handlers here follow the same pattern.
LocalError:
        Assert(False, "frmCreateMP3::chkiTunes_Click()")
        Resume Next
    End Sub

    Private Sub chkMediaPlayer_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkMediaPlayer.CheckStateChanged
        On Error GoTo LocalError
        If IsInitializing Then Return

        Dim bState As Boolean = (chkMediaPlayer.CheckState = CheckState.Checked)

        lblMediaPlayer.Enabled = bState
        txtMediaPlayer.Enabled = bState

        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::chkMediaPlayer_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo LocalError
        Close()

        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::cmdCancel_Click()")
        Resume Next
    End Sub

    Private Sub cmdFilePaths_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFilePaths.Click
        On Error GoTo LocalError
        ' The dialog is hidden while the path dialog is modal and shown again once that dialog
        ' closes.
        Me.Hide()
        frmAudioFilePaths.ShowDialog()
        MyBase.Show()
        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::cmdFilePaths_Click()")
        Resume Next
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/file_menu/db_audio")
    End Sub

    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo LocalError

        ' A checked playlist option needs a name. An empty one shows a message, focuses its box
        ' and stops before any other check runs.
        If chkiTunes.CheckState = CheckState.Checked And txtiTunes.Text = "" Then
            DALNELIOBox(GetMsg(4100), "NADANADA", MB_OK, -1, False, 0)
            txtiTunes.Focus()
            Exit Sub
        End If

        If chkMediaPlayer.CheckState = CheckState.Checked And txtMediaPlayer.Text = "" Then
            DALNELIOBox(GetMsg(4099), "NADANADA", MB_OK, -1, False, 0)
            txtMediaPlayer.Focus()
            Exit Sub
        End If

        ' VoiceArray maps the combo index onto the voice that is queued, so Voices is read with
        ' the same voice number.
        Dim strTTSEngineName As String = frmInvisibleControls.TTS1.Voices(VoiceArray(comboVoice.SelectedIndex)).ProductName
        ' bAudioFileWarned is set before asking, so this question appears at most once while the
        ' flag stays True. A No answer ends the click without queuing anything.
        If strTTSEngineName Like "*RealSpeak*" Or strTTSEngineName Like "*ATTNV*" Then
            If Not bAudioFileWarned Then
                bAudioFileWarned = True
                If DALNELIOBox(GetMsg(4095), GetMsg(4082), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                    Exit Sub
                End If
            End If
        End If

        ' When neither WAV nor MP3 is checked, the DAISY format is used.
        Dim nAudioFormat As AUDIOFORMAT
        If (radFmtWAV.Checked) Then
            nAudioFormat = AUDIOFORMAT.AFMT_WAV
        Else
            If (radFmtMP3.Checked) Then
                nAudioFormat = AUDIOFORMAT.AFMT_MP3
            Else
                nAudioFormat = AUDIOFORMAT.AFMT_DAISY2
            End If
        End If

        'Check if there is an MP3 encoder on the system.
        If nAudioFormat = AUDIOFORMAT.AFMT_MP3 Or nAudioFormat = AUDIOFORMAT.AFMT_DAISY2 Then
            ' Both MP3 and DAISY need an encoder. When the voice can't encode, GetMp3Encoder(True)
            ' offers to set one up and the click stops, so the user must press OK again.
            If Not CheckVoiceCanEncodeMP3() Then
                GetMp3Encoder(True)
                Exit Sub
            End If
        End If

        'Check the speed.
        If Not ValidateSpeed() Then Exit Sub

        ' EPUB mode has no page range to check.
        If (_showingEpubSelectionGroup = False) Then
            'Validate both ranges
            If Not ValidatePage(True) Then Exit Sub
            If Not ValidatePage(False) Then Exit Sub
        End If

        ' This runs last because it rewrites txtOutFileName with the format's extension and may
        ' ask about overwriting. A No answer keeps the dialog open.
        If Not ValidateOutputFileName() Then Exit Sub

        'Hide audio file dialog
        Me.Hide()

        Dim nSection As Short
        Dim bSkipBM As Boolean = False
        ' Text is stored only when a chapter is selected: the whole book if the entire-document
        ' box is checked, otherwise that chapter's text. It is put on the active document rather
        ' than passed to EnqueueMP3Job.
        If (_showingEpubSelectionGroup) Then
            nSection = 3
            Dim selectedText As String = String.Empty

            If (_epubSectionComboBox.SelectedValue IsNot Nothing) Then
                Dim selectedChapter As KePubReaderControl.ChapterData = _epubSectionComboBox.SelectedValue
                If (_epubEntireDocumentCheckBox.Checked) Then
                    Document(ActiveDocumentTag()).SelectedTextForEpubForAudioFileCreation = Document(ActiveDocumentTag()).kEpubReader.GetAllText
                Else
                    Document(ActiveDocumentTag()).SelectedTextForEpubForAudioFileCreation = selectedChapter.ChapterText
                End If
            End If
        Else
            ' The section is the checked range button's index in arrOptRange, with 0 as the
            ' fallback.
            If (arrOptRange(2).Checked) Then
                nSection = 2
            Else
                If (arrOptRange(1).Checked) Then
                    nSection = 1
                Else
                    nSection = 0
                End If
            End If

            ' bSkipBM stays True unless chkIncludeSecondary is enabled and checked. OptRange
            ' disables that box for selected text, so selected-text jobs always skip. EPUB jobs
            ' keep False.
            bSkipBM = True
            If chkIncludeSecondary.Enabled Then
                bSkipBM = chkIncludeSecondary.CheckState = System.Windows.Forms.CheckState.Unchecked
            End If
        End If

        'get the iTunes playlist name
        Dim itunesplaylistname As String = ""
        ' An unchecked option sends an empty playlist name.
        If chkiTunes.CheckState = CheckState.Checked Then
            itunesplaylistname = txtiTunes.Text
        End If

        'get the media player playlist name
        Dim mediaplayerplaylistname As String = ""
        If chkMediaPlayer.CheckState = CheckState.Checked Then
            mediaplayerplaylistname = txtMediaPlayer.Text
        End If

        'create the MP3 job
        EnqueueMP3Job(False, ActiveDocumentTag(), VoiceArray(comboVoice.SelectedIndex), CShort(txtSpeed.Text), comboQuality.SelectedIndex, nSection,
                      CShort(txtStartPage.Text), CShort(txtEndPage.Text), txtOutFileName.Text, bSkipBM, nAudioFormat,
                      itunesplaylistname, mediaplayerplaylistname)

        'update spooler status
        frmAudioSpoolerStatus.Show()

        'log data point for generating MP3s.
        KWSLogDataPoint(Datapoints.ActionIndex.AUDIOFILECREATED, txtOutFileName.Text)

        'close this dialog box don't hide it
        Close()

        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::cmdCancel_Click()")
        Resume Next
    End Sub

#Region "Designer Stuff"
    ''' <summary>
    ''' Sets every caption from GetMsg, then passes the whole form to InjectBoundsIntoWinForm once
    ''' all captions are set.
    ''' </summary>
    Private Sub LoadDesignerText()
        cmdHelp.Text = GetMsg(1002)
        fraOutput.Text = GetMsg(4074)
        cmdFilePaths.Text = GetMsg(4067)
        chkMediaPlayer.Text = GetMsg(4059)
        chkiTunes.Text = GetMsg(4060)
        radFmtWAV.Text = GetMsg(4096)
        radFmtMP3.Text = GetMsg(4073)
        radFmtDAISY.Text = GetMsg(4103)
        lblMediaPlayer.Text = GetMsg(4076)
        lbliTunes.Text = GetMsg(4076)
        lblQuality.Text = GetMsg(4083)
        gbxFormat.Text = GetMsg(4069)
        lblOutFileName.Text = GetMsg(4068)
        lblSpeaker.Text = GetMsg(4088)
        lblSpeed.Text = GetMsg(4089)
        fraRange.Text = GetMsg(4064)
        chkIncludeSecondary.Text = GetMsg(4072)
        _optRange_2.Text = GetMsg(4087)
        _optRange_1.Text = GetMsg(4075)
        _optRange_0.Text = GetMsg(4066)
        lblEndPage.Text = GetMsg(4065)
        lblStartPage.Text = GetMsg(4090)
        cmdOK.Text = GetMsg(1000)
        cmdCancel.Text = GetMsg(1001)
        cmdMP3Encoder.Text = GetMsg(4070)
        Me.Text = GetMsg(4063)
        Call InjectBoundsIntoWinForm(Me)
    End Sub
#End Region

    Private Sub frmCreateMP3_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' This runs before On Error GoTo, so an error while setting captions is not routed to
        ' LocalError.
        LoadDesignerText()

        On Error GoTo LocalError

        ' The array must be filled before any range button's Checked is set below, because
        ' OptRange_CheckedChanged looks the sender up in it.
        arrOptRange(0) = _optRange_0
        arrOptRange(1) = _optRange_1
        arrOptRange(2) = _optRange_2

        'dim the page variables
        Dim bIsTextSelected As Boolean

        'get a string to hold onto the path to the completed MP3 folder
        sCompletedMP3Path = GetCompletedMP3PathName()

        'get the active doc
        Dim doc As frmChildDoc
        doc = Document(ActiveDocumentTag())


        'Set the audio range controls depending on whether the document is displaying an EPUB or plain text.
        SetRangeControlsForDocument(doc.IsDisplayingKePubReaderControl())
        If (doc.IsDisplayingKePubReaderControl()) Then
            _showingEpubSelectionGroup = True
            _epubEntireDocumentCheckBox.Checked = False
            ' The "0" values keep the CShort conversions in the EnqueueMP3Job call valid while
            ' page validation is skipped.
            txtStartPage.Text = "0"
            txtEndPage.Text = "0"

            Dim chapters As List(Of KePubReaderControl.ChapterData) = doc.kEpubReader.GetAllTextByChapter()
            ' With no chapters, the combo box is left without a data source.
            If Not (chapters.Count < 1) Then
                Dim chaptersList As New Global.System.ComponentModel.BindingList(Of KePubReaderControl.ChapterData)(chapters)
                ' Clearing ValueMember makes SelectedValue return the whole ChapterData item,
                ' which the chapter handlers and cmdOK_Click cast back. DisplayMember shows its
                ' ChapterName.
                _epubSectionComboBox.ValueMember = Nothing
                _epubSectionComboBox.DisplayMember = "ChapterName"
                _epubSectionComboBox.DataSource = chaptersList
            End If
        Else
            'enable the controls
            _showingEpubSelectionGroup = False

            'initialize the page numbers
            nPageOffset = doc.nPageOffset
            ' Example: an offset of 2 gives starting page 3, and a 10-page image document then has
            ' highest page 12.
            nStartingPage = 1 + nPageOffset

            'find the last page
            If (doc.FormFileIsDALNELIOFile Or doc.ImageControl.Visible) Then
                nHighestPage = doc.CurrentSection.Pages.count + nPageOffset
            Else
                ' For text, the page of the last character is used plus one plus the offset. If
                ' TextBoxPageAtPos returns 4 with offset 0, the highest page is 5.
                nHighestPage = TextBoxPageAtPos(doc.TextBox, doc.TextBox.TextLength - 1) + 1 + nPageOffset
            End If

            'test for selected text
            bIsTextSelected = False
            ' Image view judges a selection by its word-selection fields; text view uses the text
            ' box selection length.
            If doc.ImageControl.Visible Then
                If (doc.gSelectStartWord >= 0 And doc.gSelectLength > 0) Then
                    bIsTextSelected = True
                End If
            Else
                If doc.TextBox.SelLength > 0 Then
                    bIsTextSelected = True
                End If
            End If

            'enable/disable the radio buttons
            arrOptRange(1).Enabled = True
            ' Selected text is offered only when something is selected, and it is then
            ' preselected; otherwise the entire document is checked. Setting Checked raises
            ' OptRange_CheckedChanged, which enables or disables the page boxes.
            arrOptRange(2).Enabled = bIsTextSelected

            If bIsTextSelected Then
                arrOptRange(2).Checked = True
            Else
                arrOptRange(0).Checked = True
            End If

            'set the boundaries
            txtStartPage.Text = CStr(nStartingPage)  'string representation of starting page.
            txtEndPage.Text = CStr(nHighestPage)  'string representation of last page.

        End If

        'get relinquish the child doc object
        doc = Nothing

        fraVoice.Text = InsertAtWildCard(GetMsg(4057), GetLangDisplayNameFromID(gReadingLanguage))
        txtSpeed.Text = CStr(GetSpeedForLanguage(gReadingLanguage))

        'get the mdi form title and parse all of the elements
        Dim sFileName As String, nPos As Short, sDriveName As String
        ' The default output name comes from the main window title. Take the text after the first
        ' "[", drop its last character, cut at the first ".", then remove the first ":". Example:
        ' "X [C:\Docs\Book.v2.txt]" gives "C:\Docs\Book", then "C\Docs\Book". A title without "["
        ' is used whole but still loses its first colon.
        sFileName = gMDIParent.Text
        nPos = InStr(1, sFileName, "[", CompareMethod.Text)
        If nPos > 0 Then
            sFileName = Strings.Right(sFileName, Len(sFileName) - nPos)
            sFileName = Strings.Left(sFileName, Len(sFileName) - 1)
            nPos = InStr(1, sFileName, ".", CompareMethod.Text)
            If (nPos > 0) Then
                sFileName = Strings.Left(sFileName, nPos - 1)
            End If
        End If
        nPos = InStr(1, sFileName, ":", CompareMethod.Text)
        If nPos > 0 Then
            sDriveName = Strings.Left(sFileName, nPos - 1)
            sFileName = sDriveName & Strings.Right(sFileName, Len(sFileName) - nPos)
        End If

        'initialize the file name box
        txtOutFileName.Text = sFileName
        ' The EPUB handlers build chapter names from this value, and restore it when the
        ' entire-document box is checked.
        _originalOutputFileNameWithoutChapterName = txtOutFileName.Text

        'initializing the formatting.
        radFmtMP3.Checked = True

        'set iTunes check box.
        Dim bit As Boolean = iTunesAvailable()
        ' Each playlist option starts checked with the same default name. The check is cleared
        ' when the availability test returns False.
        txtiTunes.Text = "Welnemex 3000"
        chkiTunes.CheckState = System.Windows.Forms.CheckState.Checked

        'if iTunes is not available, then don't enable the AddtoiTunes checkbox and textbox.
        If bit = False Then chkiTunes.CheckState = System.Windows.Forms.CheckState.Unchecked
        ' Enabled is set after the CheckState change, so it overrides what
        ' chkiTunes_CheckStateChanged did to the label and text box.
        chkiTunes.Enabled = bit
        lbliTunes.Enabled = bit
        txtiTunes.Enabled = bit

        'set Media Player 10 check box.
        bit = MediaPlayer10Available()
        txtMediaPlayer.Text = "Welnemex 3000"
        chkMediaPlayer.CheckState = System.Windows.Forms.CheckState.Checked

        'if Media Player 10 is not available, then don't enable the AddToWMP10 checkbox and textbox.
        If bit = False Then chkMediaPlayer.CheckState = System.Windows.Forms.CheckState.Unchecked
        chkMediaPlayer.Enabled = bit
        lblMediaPlayer.Enabled = bit
        txtMediaPlayer.Enabled = bit

        'Only do this if this feature is turned on.
        If bMP3Setting Or MP3SettingExists() Then
            ' The encoder button stays disabled once the setting is recorded in bMP3Setting or the
            ' registry. Otherwise a nonzero MP3Btn value under the current user enables it, and a
            ' missing value reads as 0.
            cmdMP3Encoder.Enabled = False
        Else
            cmdMP3Encoder.Enabled = GetRegCUShort("Software\DALNELIO", "MP3Btn", 0) <> 0
        End If
        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::Form_Load()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Shows exactly one of the two range groups and brings it to the front of the z-order.
    ''' </summary>
    Private Sub SetRangeControlsForDocument(ByVal isDisplayingKePubReaderControl As Boolean)
        If (isDisplayingKePubReaderControl) Then
            _epubRangeGroupBox.Visible = True
            _epubRangeGroupBox.BringToFront()
            fraRange.Visible = False
            fraRange.SendToBack()
        Else
            _epubRangeGroupBox.Visible = False
            _epubRangeGroupBox.SendToBack()
            fraRange.Visible = True
            fraRange.BringToFront()
        End If
    End Sub

    Private Sub OptRange_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optRange_0.CheckedChanged, _optRange_1.CheckedChanged, _optRange_2.CheckedChanged
        If IsInitializing Then Return

        ' eventSender is read late-bound. Only the button that becomes checked acts, so the one
        ' being unchecked in the same change is ignored.
        If eventSender.Checked Then
            Dim Index As Short = GetObjectIndex(arrOptRange, eventSender)
            On Error GoTo LocalError
            Select Case Index
                Case 0
                    'entire document
                    chkIncludeSecondary.Enabled = True
                    lblStartPage.Enabled = False
                    txtStartPage.Enabled = False
                    lblEndPage.Enabled = False
                    txtEndPage.Enabled = False
                Case 1
                    'page range
                    chkIncludeSecondary.Enabled = True
                    lblStartPage.Enabled = True
                    txtStartPage.Enabled = True
                    lblEndPage.Enabled = True
                    txtEndPage.Enabled = True
                    txtStartPage.Focus()
                Case 2
                    'selected text
                    chkIncludeSecondary.Enabled = False
                    lblStartPage.Enabled = False
                    txtStartPage.Enabled = False
                    lblEndPage.Enabled = False
                    txtEndPage.Enabled = False
            End Select

            Exit Sub
LocalError:
            Assert(False, "frmCreateMP3::optRange_Click()")
            Resume Next
        End If
    End Sub

    ''' <summary>
    ''' StartPage picks which box t is. Example with bounds 3 to 12: an end of "15" shows the
    ''' end-page message filled with 3 and 12, while a start of "8" with an end of "5" shows the
    ''' order message. It returns False and focuses a box on the first failure.
    ''' </summary>
    Private Function ValidatePage(ByVal StartPage As Boolean) As Boolean
        On Error GoTo LocalError
        ValidatePage = False

        Dim t As TextBox = If(StartPage, txtStartPage, txtEndPage)

        Dim sMsg As String = ""
        If Not IsNumeric(txtStartPage.Text) Then
            sMsg = GetMsg(4050)
            DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            txtStartPage.Focus()
            Exit Function
        ElseIf Not IsNumeric(txtEndPage.Text) Then
            sMsg = GetMsg(4051)
            DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            txtEndPage.Focus()
            Exit Function
        ElseIf CShort(t.Text) < nStartingPage Or CShort(t.Text) > nHighestPage Then
            If StartPage Then
                sMsg = String.Format(GetMsg(10171), CStr(nStartingPage), CStr(nHighestPage))
            Else
                sMsg = String.Format(GetMsg(10172), CStr(nStartingPage), CStr(nHighestPage))
            End If
        ElseIf CShort(txtStartPage.Text) > CShort(txtEndPage.Text) Then
            sMsg = GetMsg(4092)
        End If

        If sMsg <> "" Then
            DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            t.Focus()
            Exit Function
        End If

        ValidatePage = True

        Exit Function
LocalError:
        Assert(False, "frmCreateMP3::ValidatePage()")
        Resume Next
    End Function

    ''' <summary>
    ''' Returns True unless the user declines to overwrite. The full path joins sCompletedMP3Path
    ''' directly to the name, with no separator added.
    ''' </summary>
    Private Function ValidateOutputFileName() As Boolean
        On Error GoTo LocalError
        ValidateOutputFileName = True

        Dim bWarnToOverwrite As Boolean

        FormatOutputFileName()

        Dim sOutFNamePath As String = sCompletedMP3Path & txtOutFileName.Text
        bWarnToOverwrite = False
        ' A DAISY output is a folder, so it counts as existing only when it holds ncc.html. A
        ' plain file with the same name triggers the warning for any format.
        If radFmtDAISY.Checked Then
            If Directory.Exists(sOutFNamePath) Then
                'confirm that we have a DAISY book.
                If FileExists(Path.Combine(sOutFNamePath, "ncc.html")) Then bWarnToOverwrite = True
            End If
        End If
        If FileExists(sOutFNamePath) Then bWarnToOverwrite = True

        If bWarnToOverwrite Then
            If DALNELIOBox(GetMsg(4091), GetMsg(4081), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
                ValidateOutputFileName = False
                Exit Function
            End If
        End If

        Exit Function
LocalError:
        Assert(False, "frmCreateMP3::ValidateOutputFileName()")
        Resume Next
    End Function

    ''' <summary>
    ''' Makes the extension match the format. For MP3, "Book" or "Book.wav" becomes "Book.mp3"; for
    ''' WAV it becomes "Book.wav". For DAISY the extension and its dot are removed, so "Book.mp3"
    ''' becomes "Book".
    ''' </summary>
    Private Sub FormatOutputFileName()
        On Error GoTo LocalError
        If radFmtMP3.Checked Then
            txtOutFileName.Text = System.IO.Path.ChangeExtension(txtOutFileName.Text, "mp3")
        Else
            If radFmtWAV.Checked Then
                txtOutFileName.Text = System.IO.Path.ChangeExtension(txtOutFileName.Text, "wav")
            Else
                txtOutFileName.Text = System.IO.Path.ChangeExtension(txtOutFileName.Text, Nothing)
            End If
        End If

        Exit Sub
LocalError:
        Assert(False, "frmCreateMP3::FormatOutputFileName()")
        Resume Next
    End Sub
    Private Function ValidateSpeed() As Boolean
        On Error GoTo LocalError
        ValidateSpeed = False

        Dim nNewSpeed As Integer
        Dim sMsg As String

        If Not IsNumeric(txtSpeed.Text) Then
            sMsg = GetMsg(4086)
            DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            txtSpeed.Focus()
            Exit Function
        Else
            ' IsNumeric accepts fractions, and CInt rounds them before the range check, so "49.6"
            ' becomes 50 and passes.
            nNewSpeed = CInt(txtSpeed.Text)
            If nNewSpeed < MIN_SPEED Then
                sMsg = String.Format(GetMsg(10173), MIN_SPEED)
                DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                txtSpeed.Focus()
                Exit Function
            ElseIf nNewSpeed > MAX_SPEED Then
                sMsg = String.Format(GetMsg(10174), MAX_SPEED)
                DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                txtSpeed.Focus()
                Exit Function
            End If
        End If
        ValidateSpeed = True
        Exit Function
LocalError:
        Assert(False, "frmCreateMP3::ValidateSpeed()")
        Resume Next
    End Function
    ''' <summary>
    ''' Builds the token for the encoder request from whichever licensing mode applies. It returns
    ''' an empty string as soon as a needed value is missing.
    ''' </summary>
    Private Function GetCustomerToken() As String
        GetCustomerToken = ""

        Dim sToken As String = ""
        Dim sLicNum As String = ""
        If IsWebLicProduct() Then
            sLicNum = gKWSUserId

            If sLicNum = "" Then Exit Function

            ' The W token joins the user id and the session id with "|" and adds a fixed suffix.
            sToken = "W" & sLicNum & "|" & gKWSSessionId & "|" & "@firefly"
        ElseIf IsNetProduct() Then
            sLicNum = ServiceGetSN()

            If sLicNum = "" Then Exit Function

            ' The count sums three installed-license queries; a total below 1 gives no token.
            Dim lCount As Long = ServiceGetInstalledLicenseCount(1)
            lCount = lCount + ServiceGetInstalledLicenseCount(3)
            lCount = lCount + ServiceGetInstalledLicenseCount(2)

            If lCount < 1 Then Exit Function

            ' Only the serial up to its first dash is kept. For example, "ABC-123" with 5 licenses
            ' gives "NABC-5".
            Dim nPos As Integer = sLicNum.IndexOf("-")
            If (nPos > -1) Then
                sLicNum = sLicNum.Remove(nPos)
            End If

            sToken = "N" & sLicNum & "-" & lCount.ToString

        Else
            ' The K token is the stored serial number after conversion, with a K prefix. If either
            ' step returns empty, no token is made.
            sLicNum = GetObfuscatedSerialNumber()

            If sLicNum = "" Then Exit Function

            sLicNum = UnObfuscateSerialNumber(sLicNum)

            If sLicNum = "" Then Exit Function

            sToken = "K" & sLicNum

        End If

        GetCustomerToken = sToken
    End Function

    ''' <summary>
    ''' Requests the MP3 component with the token. On any exception, the exception message is
    ''' returned in place of the response text.
    ''' </summary>
    Private Function CallMP3WebService(ByVal sToken As String) As String
        CallMP3WebService = ""

        Try
            Dim ws As New MP3Service
            CallMP3WebService = ws.ComponentRequest(sToken, "MP3")
        Catch ex As Exception
            CallMP3WebService = ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Writes a fixed number under the local-machine AudioSpooler key. It returns True only if the
    ''' write raised no exception.
    ''' </summary>
    Private Function MakeMP3Setting() As Boolean
        MakeMP3Setting = False

        Dim sValue As String = "828496122"
        Dim sKey As String = "install"

        Dim nValue As Long = CLng(sValue)

        Try
            SetRegLMInt("SOFTWARE\DALNELIO\AudioSpooler", sKey, CInt(nValue))
            MakeMP3Setting = True
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Compares the stored value with the same constant MakeMP3Setting writes, so the two constants
    ''' must change together. A missing value reads as 0.
    ''' </summary>
    Private Function MP3SettingExists() As Boolean
        MP3SettingExists = False

        Dim sValue As String = "828496122"
        Dim sKey As String = "install"

        Dim sSetting As String = ""
        If GetRegLMInt("SOFTWARE\DALNELIO\AudioSpooler", sKey, 0) = CLng(sValue) Then
            MP3SettingExists = True
        End If

    End Function

#End Region

    ''' <summary>
    ''' GetMp3Encoder acts only when its argument is True, so a click does nothing when the current
    ''' voice can already encode MP3.
    ''' </summary>
    Private Sub cmdMP3Encoder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMP3Encoder.Click
        GetMp3Encoder(Not CheckVoiceCanEncodeMP3())
    End Sub

    ''' <summary>
    ''' After the user agrees, it stops if the setting already exists, then needs a customer token
    ''' before writing the registry setting. Each outcome ends in one message box.
    ''' </summary>
    Private Sub GetMp3Encoder(ByVal bNoEncoder As Boolean)
        Dim sMsg As String = String.Empty

        If (bNoEncoder) Then

            sMsg = GetMsg(4094)
            If (DALNELIOBox(sMsg + vbCrLf + GetMsg(4080), String.Empty, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDYES) Then

                sMsg = String.Empty
                ' An existing setting means nothing is written; the user is only told.
                If bMP3Setting Or MP3SettingExists() Then
                    DALNELIOBox(GetMsg(4078), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                    Exit Sub
                End If

                If Not bNoEncoder Then
                    If DALNELIOBox(GetMsg(4093), GetMsg(4080), MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then

                        Exit Sub
                    End If
                    sMsg = String.Empty
                End If

                Dim sToken As String = GetCustomerToken()
                ' With no token, the message depends on whether a network product has an empty
                ' server machine name.
                If sToken = "" Then
                    If IsNetProduct() And K3KServerMachineName = "" Then
                        sMsg &= GetMsg(4104)
                    Else
                        sMsg &= GetMsg(4098)
                    End If
                    DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
                    Exit Sub
                End If

                ' On success, the flag and the disabled button keep the form in step with the
                ' registry without reading it again.
                If MakeMP3Setting() Then
                    sMsg &= GetMsg(4102)
                    bMP3Setting = True
                    cmdMP3Encoder.Enabled = False
                Else
                    sMsg &= GetMsg(4101)
                End If

                DALNELIOBox(sMsg, "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
            End If
        End If
    End Sub

    ''' <summary>
    ''' MP3 and DAISY enable the quality choice and WAV disables it. Each handler reformats the name
    ''' only when its own button becomes checked.
    ''' </summary>
    Private Sub radFmtDAISY_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFmtDAISY.CheckedChanged
        If radFmtDAISY.Checked Then
            FormatOutputFileName()
            lblQuality.Enabled = True
            comboQuality.Enabled = True
        End If
    End Sub

    Private Sub radFmtMP3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFmtMP3.CheckedChanged
        If radFmtMP3.Checked Then
            FormatOutputFileName()
            lblQuality.Enabled = True
            comboQuality.Enabled = True
        End If
    End Sub

    Private Sub radFmtWAV_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radFmtWAV.CheckedChanged
        If radFmtWAV.Checked Then
            FormatOutputFileName()
            lblQuality.Enabled = False
            comboQuality.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Fills the quality list with the third entry preselected. GetVoiceNamesForLang fills
    ''' VoiceNames and VoiceArray in parallel, and the voice whose number equals
    ''' GetSpeakerForLanguage's result is preselected; if none matches, the first is chosen.
    ''' </summary>
    Private Sub frmCreateMP3_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Dim idx As Short
        Dim nAudioFormats As Short
        Dim ai As Short
        Dim VoiceNames As String()
        Dim nISV As Short

        comboQuality.Items.Clear()
        comboQuality.Items.Add(GetMsg(4071))
        comboQuality.Items.Add(GetMsg(4062))
        comboQuality.Items.Add(GetMsg(4061))
        comboQuality.SelectedIndex = 2

        idx = 0

        'initialize the voice array
        'clear it out
        comboVoice.Items.Clear()
        nISV = GetSpeakerForLanguage(gReadingLanguage)
        VoiceNames = Nothing
        GetVoiceNamesForLang(gReadingLanguage, VoiceNames, VoiceArray)

        'List the voice names
        nAudioFormats = CShort(VoiceNames.GetUpperBound(0))
        ' The loop runs through the upper bound inclusive, so every name is added in the same
        ' order as VoiceArray.
        For ai = 0 To nAudioFormats
            comboVoice.Items.Add(VoiceNames(ai))
            If VoiceArray(ai) = nISV Then idx = ai
        Next ai

        comboVoice.SelectedIndex = idx

    End Sub

    ''' <summary>
    ''' Declared as Object. The chapter handler reads it through CStr, and the entire-document
    ''' handler assigns it straight to Text.
    ''' </summary>
    Dim _originalOutputFileNameWithoutChapterName As Object = String.Empty

    ''' <summary>
    ''' Example: an original name of "C\Docs\Book" and a chapter "Ch. 1" give "Book-Ch  1", which
    ''' becomes "Book-Ch  1.mp3" for MP3. Characters not allowed in file names are removed by
    ''' splitting on them and joining the pieces.
    ''' </summary>
    Private Sub _epubSectionComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles _epubSectionComboBox.SelectedIndexChanged
        If Me.IsInitializing Then
            Return
        End If

        If (_epubSectionComboBox.SelectedValue IsNot Nothing) Then
            Dim chapter As KePubReaderControl.ChapterData = _epubSectionComboBox.SelectedValue
            Dim chapterName As String = chapter.ChapterName
            If chapterName.Length > 50 Then
                chapterName = chapterName.Substring(0, 50)
            End If
            chapterName = chapterName.Replace(".", " ")

            ' Only the file name is kept, so any folder part is dropped. The name is built from
            ' the original name without a chapter suffix, and the 50-character cut bounds each part.
            Dim outputFileNameWithoutExtension As String = System.IO.Path.GetFileNameWithoutExtension(CStr(_originalOutputFileNameWithoutChapterName))
            If outputFileNameWithoutExtension.Length > 50 Then
                outputFileNameWithoutExtension = outputFileNameWithoutExtension.Substring(0, 50)
            End If
            outputFileNameWithoutExtension = String.Format("{0}-{1}", outputFileNameWithoutExtension, chapterName)
            outputFileNameWithoutExtension = String.Concat(outputFileNameWithoutExtension.Split(System.IO.Path.GetInvalidFileNameChars))

            Me.txtOutFileName.Text = outputFileNameWithoutExtension
            FormatOutputFileName()
        End If
    End Sub

    Private Sub _epubEntireDocumentCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles _epubEntireDocumentCheckBox.CheckedChanged
        If Me.IsInitializing Then
            Return
        End If

        ' The chapter list is usable only while the entire-document box is unchecked. Checking it
        ' restores the name from Load, so later chapter picks rebuild from that same base.
        Me._epubSectionComboBox.Enabled = (Me._epubEntireDocumentCheckBox.CheckState = System.Windows.Forms.CheckState.Unchecked)
        If (Me._epubEntireDocumentCheckBox.Checked) Then
            Me.txtOutFileName.Text = _originalOutputFileNameWithoutChapterName
            FormatOutputFileName()
        End If
    End Sub
End Class
