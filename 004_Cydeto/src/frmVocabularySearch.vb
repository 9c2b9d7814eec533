' Shows a word from a named word list, its description and its related words, and works in one of
' two modes chosen by fromPrediction. wordChoiceDlg opens it as a modal picker that returns the
' chosen word, and searchMenuClick opens it as a search tool that finds list words in the active
' document and replaces the selection there. loadEntryList fills dlgEntries and the entryList
' control together, so paragraph N of entryList is always dlgEntries(N), and currWord marks the
' chosen one. speakEntry builds one marked string for speech: the word part ends at mark 222 and
' the description part follows. vocabularyBookmark moves the highlight as each mark is reached,
' and stopSpeaking undoes it. Resize lays the controls out again relative to the size the form had
' when it loaded.
Option Strict Off
Option Explicit On
Friend Class frmVocabularySearch
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' NoResize is set while InitializeComponent runs, so Resize events raised by the designer's
	''' sizing return at once, before Load has recorded the minimum size and control positions that
	''' the handler needs.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		NoResize = True
		'This call is required by the Windows Form Designer.
        InitializeComponent()
		NoResize = False
	End Sub

    ''' <summary>
    ''' Set by wordChoiceDlg (True) or searchMenuClick (False) before ShowDialog. Load, Activated,
    ''' Insert, DblClick, ClickEvent and FormClosed all read it to pick their behaviour.
    ''' </summary>
    Dim fromPrediction As Boolean
    Dim strMenuID As String
    ''' <summary>
    ''' Result that wordChoiceDlg returns once the modal form closes. Cancel and a new call both
    ''' clear it, so closing without a choice returns an empty string.
    ''' </summary>
    Dim VLselectedWord As String
    Dim VLlistName As String
    ''' <summary>
    ''' Copies of the wordChoiceDlg arguments, kept until Load runs wordChoiceDlgLoad, which fills
    ''' the list from them and places the form on screen; shrtWCGLHite is the line height of the
    ''' word.
    ''' </summary>
    Dim strWCGWord As String
    Dim shrtWCGTop As Integer
    Dim shrtWCGLeft As Integer
    Dim shrtWCGLHite As Integer
    ''' <summary>
    ''' Number of current entries. Only dlgEntries(0) to dlgEntries(NWords - 1) belong to the list
    ''' now shown, and every index check compares against NWords.
    ''' </summary>
    Dim NWords As Short
    Dim currWord As Short
    ''' <summary>
    ''' One row of the list: the word and its description text. Its index is the paragraph number of
    ''' the same word in entryList.
    ''' </summary>
    Private Structure tDlgEntry
        Dim Word As String
        Dim helpString As String
    End Structure
    Dim dlgEntries() As tDlgEntry
    ''' <summary>
    ''' Pixels taken off wordHelp's width before it is turned into the twip DocWidth, so wrapped
    ''' text stays inside the visible area.
    ''' </summary>
    Const WIDTHFUDGE As Short = 10
    ''' <summary>
    ''' Font size used at load and the threshold for changeFontSize. With steps of 4 the size only
    ''' alternates between 14 and 18.
    ''' </summary>
    Const minFontSize As Short = 14
    ''' <summary>
    ''' While True, the Resize handler does nothing.
    ''' </summary>
    Dim NoResize As Boolean
    ''' <summary>
    ''' Form size at Load before any saved size is applied, so it is the designer layout that all
    ''' Resize offsets are measured from.
    ''' </summary>
    Dim minWidth As Integer
    Dim minHeight As Integer
    ''' <summary>
    ''' Last size seen by Resize, used to tell which dimension changed.
    ''' </summary>
    Dim lastWidth As Integer
    Dim lastHeight As Integer
    Dim lastSelLen As Integer
    ''' <summary>
    ''' Size saved in FormClosed, kept separately for each mode and reapplied by Load; zero means no
    ''' size has been saved yet.
    ''' </summary>
    Dim searchDlgWidth As Integer
    Dim searchDlgHeight As Integer
    Dim wpHelpDlgWidth As Integer
    Dim wpHelpDlgHeight As Integer
    Dim currFontSize As Short

    ''' <summary>
    ''' Pixel pair, used for a position (X left, Y top) or for a size (X width, Y height).
    ''' </summary>
    Private Structure cntrlLoc
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Dim rightBtnLoc As cntrlLoc
    Dim insertLoc As cntrlLoc
    Dim cancelLoc As cntrlLoc
    Dim helpLoc As cntrlLoc
    Dim entryListSize As cntrlLoc
    Dim wordHelpLoc As cntrlLoc
    Dim wordHelpSize As cntrlLoc
    ''' <summary>
    ''' Mouse position in pixels from the last MouseDown. ClickEvent has no coordinates, so it reads
    ''' these.
    ''' </summary>
    Dim mouseDownX As Short
    Dim mouseDownY As Short

    ''' <summary>
    ''' OLE colours from Load, used to remove a highlight: the text colour or the background colour,
    ''' depending on gTextHighlightMode.
    ''' </summary>
    Dim SavedFontColor As Integer
    Dim SavedFontBackColor As Integer
    ''' <summary>
    ''' Character range painted by vlDlgHighlightWord. A lastHiliteEnd above zero also means a
    ''' highlight exists that must be reset before the next one.
    ''' </summary>
    Dim lastHiliteStart As Short
    Dim lastHiliteEnd As Short
    ''' <summary>
    ''' True while speech is still in the word and spelling part, before mark 222 is reached.
    ''' </summary>
    Dim speakingWord As Boolean
    ''' <summary>
    ''' 1-based count of spelled letters highlighted so far.
    ''' </summary>
    Dim wordChar As Short
    ''' <summary>
    ''' Length of the unit being spoken: the word's length while spelling, then the description's
    ''' length.
    ''' </summary>
    Dim unitLen As Short
    ''' <summary>
    ''' Full marked text handed to speech. nxtMark scans it for the marks that follow.
    ''' </summary>
    Dim MarkedStr As String
    ''' <summary>
    ''' 1-based position in MarkedStr where nxtMark starts its next search.
    ''' </summary>
    Dim helpStrMarkStart As Short

    ''' <summary>
    ''' Writes to the status bar item keyed "status".
    ''' </summary>
    Private Sub myStatus(ByRef myStr As String)
        StatusBar.Items("status").Text = myStr
    End Sub


    ''' <summary>
    ''' Selects the whole paragraph Indx in entryList. Setting CurChar to 30000 moves the caret to
    ''' the end of that paragraph, and the CurChar read back is taken as its length n, so the
    ''' selection runs from char 0 for n chars. Returns False and changes nothing when Indx is not
    ''' below NWords. The control is write-enabled afterwards, whatever its state was before.
    ''' </summary>
    Private Function selEntryWord(ByVal Indx As Short) As Boolean
        If Indx < NWords Then
            selEntryWord = True
            entryList.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
            entryList.SelLength = 0
            entryList.CurPar = Indx
            entryList.CurChar = 0
            entryList.CurChar = 30000
            Dim n As Short = entryList.CurChar
            entryList.SelLength = 0
            entryList.CurChar = 0
            entryList.SelLength = n
            entryList.ScrollHorz = 0 'Word Two Line Bug
            entryList.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
        End If
    End Function


    ''' <summary>
    ''' On success it updates currWord, then replaces all of wordHelp's text with the entry's
    ''' description by selecting everything and assigning SelText, and puts the caret back at the
    ''' start. On failure currWord and wordHelp keep their old values.
    ''' </summary>
    Private Function selectEntry(ByVal Indx As Short) As Boolean
        If selEntryWord(Indx) Then
            currWord = Indx
            '/*
            '* load the new help into the wordHelp control
            '*/
            wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
            wordHelp.SelStart = 0
            wordHelp.SelLength = wordHelp.TextLength
            wordHelp.SelText = dlgEntries(currWord).helpString
            wordHelp.SelLength = 0
            wordHelp.SelStart = 0
            wordHelp.SelLength = 0
            wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
            selectEntry = True
        End If
    End Function


    ''' <summary>
    ''' Clearing the result here makes wordChoiceDlg return an empty string.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        stopSpeaking()
        VLselectedWord = ""
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reads one char at a time from SelStart, building the word from letters and digits. Codes 39,
    ''' 45 and 172 join the word only when a letter follows them. It stops on anything else and
    ''' leaves SelStart on that char with SelLength 1. Example: "don't." gives d, o, n, then "'t" is
    ''' added and the loop stops at "."; "well- x" stops on the space after "-" and returns "well".
    ''' </summary>
    Function VLtextGetNextWord(ByRef srcTextBox As AxATX45Lib.AxATX45, ByRef txtEnd As Integer) As String
        On Error GoTo L0

        Dim WORD As String = ""
        Dim nextLetter As String
        Dim letter As Short
        Dim letter2 As Short

        With srcTextBox
            Do While .SelStart < txtEnd
                .SelLength = 1
                nextLetter = .SelText
                If Len(nextLetter) <> 1 Then Exit Do
                letter = Asc(nextLetter)
                If letter <= Asc(" ") Then Exit Do
                If IsAlpha(letter) Or IsANumber(letter) Then
                    WORD = WORD & nextLetter
                ElseIf letter = 39 Or letter = 45 Or letter = 172 Then
                    .SelStart = .SelStart + 1
                    If Not .SelStart < txtEnd Then Exit Do
                    .SelLength = 1
                    letter2 = Asc(.SelText)
                    If IsAlpha(letter2) Then
                        WORD = WORD & nextLetter & .SelText
                    Else
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
                .SelStart = .SelStart + 1
            Loop
        End With
        VLtextGetNextWord = WORD
        Exit Function

' On any error it reports through Assert and resumes at the next statement, so the word built so
' far is still returned.
L0:
        Assert(False, "VLtextGetNextWord")
        Resume Next
    End Function


    ''' <summary>
    ''' Advances at least one position before testing, then stops on the first letter; digits and
    ''' punctuation are passed over too. The step before the test matters: when VLtextGetNextWord
    ''' returns empty on a punctuation char, this still moves past it, so the search loop always
    ''' makes progress. If no letter is found, it ends at txtEnd.
    ''' </summary>
    Sub VLtextSkipWhite(ByRef srcTextBox As AxATX45Lib.AxATX45, ByRef txtEnd As Integer)
        On Error GoTo L0

        Dim letter As Short
        Dim nextLetter As String
        Dim cursorPosn As Integer

        With srcTextBox
            cursorPosn = .SelStart
            While cursorPosn < txtEnd
                cursorPosn = cursorPosn + 1
                .SelStart = cursorPosn
                .SelLength = 1
                nextLetter = .SelText
                If Len(nextLetter) = 1 Then
                    letter = Asc(nextLetter)
                    If IsAlpha(letter) Then Exit Sub
                End If
            End While
        End With
        Exit Sub

L0:
        Assert(False, "VLtextSkipWhite")
        Resume Next
    End Sub


    ''' <summary>
    ''' Searches from the current position on the current page. On a miss it goes to the next page
    ''' and restarts at that page's start (first word for images, caret 0 for text), and it stops
    ''' when a match is found or the current section's last page has been searched; it never wraps
    ''' back to earlier pages. Returns whether a match was found.
    ''' </summary>
    Function VLfindNext(ByRef wd As String, ByRef inImage As Boolean) As Boolean
        On Error GoTo L0
        Dim found As Boolean
        Dim pageNo As Short
        Dim docPtr As frmChildDoc

        VLfindNext = False
        found = False
        docPtr = Document(ActiveDocumentTag())
        pageNo = docPtr.CurrentPage.PageNumber
        Do
            If inImage Then
                found = FindNextImage(ActiveDocumentTag(), wd, False, True, True, -1)
            Else
                found = FindNextText(ActiveDocumentTag(), wd, False, True, True, -1)
            End If

            If found Then
                Exit Do

            ElseIf pageNo >= docPtr.CurrentSection.Pages.count Then
                Exit Do
            Else
                pageNo = pageNo + 1
                GoToPage(ActiveDocumentTag(), pageNo, False, False)
                If inImage Then
                    docPtr.gSelectStartWord = 1
                Else
                    docPtr.TextBox.SelLength = 0
                    docPtr.TextBox.SelStart = 0
                    docPtr.TextBox.SelLength = 0
                End If
            End If
        Loop
        docPtr = Nothing
        VLfindNext = found
        Exit Function

L0:
        Assert(False, "VLfindNext")
        Resume Next
    End Function


    ''' <summary>
    ''' Finds the next place in the document where the chosen entry occurs (whole word, any case).
    ''' </summary>
    Private Sub cmdFindNextWord_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNextWord.Click
        stopSpeaking()
        myStatus("")
        ' A tag of zero is treated as no open document, and only a status message is shown.
        If ActiveDocumentTag() = 0 Then
            myStatus(GetMsg(8606))
        ElseIf currWord < NWords Then
            ' Image search is chosen when the document is not showing text.
            If Not VLfindNext(dlgEntries(currWord).Word, Not Document(ActiveDocumentTag()).IsDisplayingText()) Then myStatus(GetMsg(8059))
        End If
    End Sub


    ''' <summary>
    ''' Reads on through the document's text from the selection to the next word of the list, selects
    ''' it and shows its entry and related words. Image pages have no text to read through.
    ''' </summary>
    Private Sub cmdFindNextFromList_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFindNextFromList.Click
        Dim srcTextBox As AxATX45Lib.AxATX45
        Dim txtEnd As Integer
        Dim wordStart As Integer
        Dim listWord As String
        Dim helpString As String = ""

        stopSpeaking()
        myStatus("")
        If ActiveDocumentTag() = 0 Then
            myStatus(GetMsg(8606))
            Exit Sub
        End If
        ' Needs text view and the prediction engine, because GetWordDescription is the only test
        ' for whether a word belongs to the list.
        If Not Document(ActiveDocumentTag()).IsDisplayingText() Or KWordPredictionEngine Is Nothing Then
            myStatus(GetMsg(8059))
            Exit Sub
        End If
        srcTextBox = Document(ActiveDocumentTag()).TextBox
        txtEnd = srcTextBox.TextLength
        ' Reading starts after the current selection, so a word selected by the previous find is
        ' not found again.
        srcTextBox.SelStart = srcTextBox.SelStart + srcTextBox.SelLength
        srcTextBox.SelLength = 0
        Do While srcTextBox.SelStart < txtEnd
            wordStart = srcTextBox.SelStart
            listWord = VLtextGetNextWord(srcTextBox, txtEnd)
            ' One-letter words are never matched. The description fetched here is discarded, and
            ' loadEntryList fetches it again.
            If Len(listWord) > 1 AndAlso KWordPredictionEngine.GetWordDescription(VLlistName, listWord, helpString) Then
                srcTextBox.SelLength = 0
                ' Selecting the whole word in the document lets Insert replace it with a chosen
                ' entry.
                srcTextBox.SelStart = wordStart
                srcTextBox.SelLength = Len(listWord)
                loadEntryList(listWord, VLlistName)
                If cmdFindNextWord.Visible Then cmdFindNextWord.Text = GetMsg(8598) & listWord & """"
                Exit Sub
            End If
            ' Moves to the next letter, so the next call to VLtextGetNextWord starts at the next
            ' word.
            VLtextSkipWhite(srcTextBox, txtEnd)
        Loop
        ' No word of the list after the selection; the caret is left at the end of the text.
        srcTextBox.SelLength = 0
        myStatus(GetMsg(8059))
    End Sub


    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/edit_menu/db_find_vocab_words")
    End Sub


    ''' <summary>
    ''' In prediction mode it hands back the chosen word and closes. Otherwise it replaces a
    ''' non-empty document selection with the chosen entry, unless the two already match. The old
    ''' text is logged three ways before SelText is overwritten, because the log lines read the old
    ''' selection.
    ''' </summary>
    Private Sub cmdInsert_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInsert.Click
        Dim srcTextBox As AxATX45Lib.AxATX45
        Dim srcDoc As frmChildDoc

        stopSpeaking()
        myStatus("")
        If ActiveDocumentTag() = 0 Then
            myStatus(GetMsg(8606))
        ElseIf fromPrediction Then
            If currWord < NWords Then
                VLselectedWord = dlgEntries(currWord).Word
            End If
            Me.Close()
        Else
            srcDoc = Document(ActiveDocumentTag())
            If srcDoc.IsDisplayingText() Then
                srcTextBox = srcDoc.TextBox
                If srcTextBox.SelLength > 0 And currWord < NWords Then
                    If srcTextBox.SelText <> dlgEntries(currWord).Word Then
                        UserLog.logUserEvent(MSG_ID_REPLACEVOCABULARY, VLlistName & GetMsg(8603) & srcTextBox.SelText & GetMsg(8596) & dlgEntries(currWord).Word, "")
                        NetworkModule.LogServerEvent(MSG_ID_REPLACEVOCABULARY, VLlistName & GetMsg(8603) & srcTextBox.SelText & GetMsg(8596) & dlgEntries(currWord).Word)
                        KWSLogDataPoint(Datapoints.ActionIndex.WORDREPLACEDFROMWORDLIST, VLlistName & "§" & srcTextBox.SelText & "§" & dlgEntries(currWord).Word)
                        srcTextBox.SelText = dlgEntries(currWord).Word
                        Document(ActiveDocumentTag()).MarkDirty()
                    End If
                    ' The masked shift state is an integer that counts as True when nonzero, and
                    ' then the next list word is found at once.
                    If (nShiftState And vbOldSchoolShiftMask) Then
                        cmdFindNextFromList_Click(cmdFindNextFromList, New System.EventArgs())
                    End If
                End If
                srcTextBox = Nothing
            End If
            srcDoc = Nothing
        End If
    End Sub

    Private Sub entryList_ClickEvent(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles entryList.ClickEvent
        Dim xPos As Integer
        Dim lineNo As Short
        Dim rtc As Short

        '* set insertion point to char clicked
        rtc = ATX45API.ATX_XYTOCUR(entryList, ((mouseDownX * gTwipsPerPixel)), ((mouseDownY * gTwipsPerPixel) + entryList.ScrollVert), xPos, lineNo)
        If selectEntry(xPos) Then
            If gSpellVocabularyWords Or gReadVocabularyWordHelp Then
                speakEntry(currWord)
            End If
            myStatus("")
            If fromPrediction Then
                ' The button label puts the quoted word before the message text in German, and
                ' after it in other languages.
                If LangIsGerman(gProductLanguage) Then
                    cmdInsert.Text = """" & dlgEntries(currWord).Word & GetMsg(8600)
                Else
                    cmdInsert.Text = GetMsg(8600) & dlgEntries(currWord).Word & """"
                End If
            Else
                If cmdFindNextWord.Visible Then
                    cmdFindNextWord.Text = GetMsg(8598) & dlgEntries(currWord).Word & """"
                End If
            End If
        Else
            ' A click outside the entries leaves currWord as it was and empties the description
            ' pane.
            wordHelp.ClearAll()
        End If
    End Sub


    ''' <summary>
    ''' Double-click has an effect only in prediction mode, where it works like Insert.
    ''' </summary>
    Private Sub entryList_DblClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles entryList.DblClick
        stopSpeaking()
        myStatus("")
        If fromPrediction Then
            If currWord < NWords Then
                VLselectedWord = dlgEntries(currWord).Word
            End If
            Me.Close()
        End If
    End Sub

    Private Sub entryList_MouseDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxATX45Lib._DATX45Events_MouseDownEvent) Handles entryList.MouseDownEvent
        mouseDownX = eventArgs.x
        mouseDownY = eventArgs.y
    End Sub

    ''' <summary>
    ''' The first entry is the word itself, and it is added only if GetWordDescription succeeds.
    ''' Otherwise the list stays empty and NWords is 0. Related words come from FirstRelatedWord,
    ''' then NextRelatedWord until it returns an empty string. Each is appended as a new RTF
    ''' paragraph, which keeps paragraph index equal to array index.
    ''' </summary>
    Private Sub loadEntryList(ByRef Word As String, ByRef listName As String)
        '/*
        '* Add first entry in entryList. If it has a helpString then then load that
        '* into the wordHelp window, and assign that as the wordhLp string for this
        '* entry.
        '*/
        Dim helpString As String = System.String.Empty
        Dim relatedWord As String = System.String.Empty
        Dim gotHelp As Boolean
        NWords = 0
        entryList.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
        entryList.ClearAll()
        wordHelp.ClearAll()
        If Len(Word) > 0 Then
            gotHelp = False
            If Not KWordPredictionEngine Is Nothing Then
                gotHelp = KWordPredictionEngine.GetWordDescription(listName, Word, helpString)
            End If
            If gotHelp Then
                ' ReDim Preserve sets the upper bound to NWords, so the array holds exactly one
                ' slot past the entries already filled, and the new entry goes there.
                ReDim Preserve dlgEntries(NWords)
                dlgEntries(NWords).Word = Word
                dlgEntries(NWords).helpString = helpString
                NWords = NWords + 1
                currWord = 0    '/* initlize to this word */
                '/*
                ' * Having placed the search term into entryList[currRelativeWord] we
                ' * now fetch related words from the underlying data.
                ' *
                ' */
                entryList.SelStart = 0
                entryList.SelLength = entryList.TextLength()
                entryList.SelText = Word
                entryList.FontName = gFontName
                entryList.FontSize = currFontSize
                If Len(helpString) > 0 Then
                    '/*
                    '* load the new help into the wordHelp control
                    '*/
                    wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
                    wordHelp.SelStart = 0
                    wordHelp.SelLength = wordHelp.TextLength()
                    wordHelp.SelText = helpString
                    wordHelp.FontName = gFontName
                    wordHelp.FontSize = currFontSize
                    wordHelp.SelLength = 0
                    wordHelp.SelStart = 0
                    wordHelp.SelLength = 0
                    wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
                End If
                If Not KWordPredictionEngine Is Nothing Then
                    relatedWord = KWordPredictionEngine.FirstRelatedWord(listName, Word)
                End If
                While Len(relatedWord) > 0
                    ReDim Preserve dlgEntries(NWords)
                    dlgEntries(NWords).Word = relatedWord
                    ' helpString still holds the previous word's text, which is why the empty case
                    ' is written out explicitly.
                    gotHelp = False
                    If Not KWordPredictionEngine Is Nothing Then
                        gotHelp = KWordPredictionEngine.GetWordDescription(listName, relatedWord, helpString)
                    End If
                    If gotHelp Then
                        dlgEntries(NWords).helpString = helpString
                    Else
                        dlgEntries(NWords).helpString = ""
                    End If
                    entryList.SelLength = 0
                    entryList.SelStart = entryList.TextLength()
                    entryList.SelLength = 0
                    entryList.SelFText = "\par " & relatedWord
                    NWords = NWords + 1
                    If Not KWordPredictionEngine Is Nothing Then
                        relatedWord = KWordPredictionEngine.NextRelatedWord()
                    End If
                End While
            End If
        End If
        ' Always reselects the first entry and resets currWord, so no index from an earlier list
        ' survives. With an empty list selEntryWord does nothing.
        selEntryWord(0)
        currWord = 0
        entryList.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
    End Sub


    ''' <summary>
    ''' Modal picker. It returns the chosen word, or an empty string when cancelled or when either
    ''' argument is empty. The position arguments are compared with the screen's working area in
    ''' wordChoiceDlgLoad. fromPrediction is set even on the early exits.
    ''' </summary>
    Function wordChoiceDlg(ByRef Word As String, ByRef listName As String, ByRef shrtTop As Short, ByRef LineHeight As Short, ByRef left As Short) As String
        '/*
        ' * Dialog is opened to show a list of words, which can be selected and inserted within the
        ' * document.
        ' *
        ' */
        wordChoiceDlg = ""
        fromPrediction = True
        '/*
        ' * initalize the Vocabulary list module
        ' */
        If Me.Visible Then Me.Close()
        VLselectedWord = ""
        InitWordPrediction(False)
        If Len(Word) = 0 Or Len(listName) = 0 Then Exit Function

        VLlistName = listName
        strWCGWord = Word
        shrtWCGTop = shrtTop
        shrtWCGLHite = LineHeight
        shrtWCGLeft = left

        ' Blocks until the form closes. Load calls wordChoiceDlgLoad, and Insert or DblClick set
        ' VLselectedWord before closing.
        ShowDialog()
        wordChoiceDlg = VLselectedWord
    End Function


    Sub wordChoiceDlgLoad()
        myStatus((""))
        Text = VLlistName
        loadEntryList(strWCGWord, VLlistName)   '/* Load the initial ctrl&. wordhelp + related words */
        cmdInsert.Text = If(LangIsGerman(gProductLanguage), """" & strWCGWord & GetMsg(8600), GetMsg(8600) & strWCGWord & """")
        cmdInsert.Visible = True
        cmdFindNextWord.Visible = False
        cmdFindNextFromList.Visible = False
        '/*
        ' * position to the left of the word, either at the same level as the word, or above
        ' * if there is room; else move to the selected word, and center in the Y direction
        ' */
        If shrtWCGTop + Me.Height < My.Computer.Screen.WorkingArea.Height Then
            Me.Top = shrtWCGTop
        Else
            If shrtWCGTop - (shrtWCGLHite + Me.Height) < My.Computer.Screen.WorkingArea.Top Then
                Me.Top = My.Computer.Screen.WorkingArea.Top
            Else
                Me.Top = shrtWCGTop - (shrtWCGLHite + Me.Height)
            End If
        End If
        If shrtWCGLeft + Me.Width < My.Computer.Screen.WorkingArea.Width Then
            Me.Left = shrtWCGLeft
        Else
            Me.Left = My.Computer.Screen.WorkingArea.Width - Me.Width
        End If
    End Sub


    ''' <summary>
    ''' Switches to search mode and shows the form modally. Load then calls SearchMenuClickLoad.
    ''' </summary>
    Sub searchMenuClick(ByVal menuID As String)
        fromPrediction = False
        strMenuID = menuID
        ShowDialog()
    End Sub

    ''' <summary>
    ''' Keeps the picker on top while either speech option is on.
    ''' </summary>
    Private Sub frmVocabularySearch_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If fromPrediction Then
            If gSpellVocabularyWords Or gReadVocabularyWordHelp Then
                Me.TopMost = True
            End If
        End If
    End Sub

    Private Sub LoadDesignerText()
        cmdInsert.Text = GetMsg(8607)
        cmdHelp.Text = GetMsg(1002)
        cmdCancel.Text = GetMsg(1001)
        cmdFindNextWord.Text = GetMsg(8599)
        cmdFindNextFromList.Text = GetMsg(8605)
        status.Text = GetMsg(8608)
        Text = GetMsg(8545)
        InjectBoundsIntoWinForm(Me)
    End Sub

    ''' <summary>
    ''' The order matters. The minimum size and control positions are recorded from the designer
    ''' layout before a saved size is applied, and NoResize stays set until both are done. Only then
    ''' are the list and description loaded for the mode.
    ''' </summary>
    Private Sub frmVocabularySearch_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        NoResize = True

        If fromPrediction Then
            wordHelp.Width = Me.Width - (wordHelp.Left + 20)
        Else
            wordHelp.Width = Me.Width - (cmdFindNextFromList.Left + 20)
        End If
        ' A wide document keeps every entry on one line, so each paragraph of entryList is one
        ' row.
        entryList.DocWidth = 32000 '/* init to large with */
        entryList.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
        entryList.CaretWidth = 0
        entryList.FontName = gFontName
        entryList.FontSize = gFontSize
        entryList.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
        entryList.BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
        entryList.F2ON = False
        entryList.F3ON = False
        ' Makes wordHelp wrap at its visible width. Example: 300 px wide at 15 twips per pixel
        ' gives (300 - 10) * 15 = 4350 twips.
        wordHelp.DocWidth = (wordHelp.Width - WIDTHFUDGE) * gTwipsPerPixel
        wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
        wordHelp.CaretWidth = 0
        wordHelp.FontName = gFontName
        wordHelp.FontSize = gFontSize
        wordHelp.FontColor = System.Drawing.ColorTranslator.FromOle(GetColor(gTextColor))
        wordHelp.BackColor = System.Drawing.ColorTranslator.FromOle(GetColor(gBackColor))
        wordHelp.F2ON = False
        wordHelp.F3ON = False
        minWidth = Me.Width
        minHeight = Me.Height
        lastWidth = minWidth
        lastHeight = minHeight
        rightBtnLoc.X = cmdFindNextFromList.Left
        cancelLoc.X = cmdCancel.Left
        cancelLoc.Y = cmdCancel.Top
        insertLoc.X = cmdInsert.Left
        insertLoc.Y = cmdInsert.Top
        helpLoc.X = cmdHelp.Left
        helpLoc.Y = cmdHelp.Top
        entryListSize.X = entryList.Width
        entryListSize.Y = entryList.Height
        wordHelpLoc.X = wordHelp.Left
        wordHelpLoc.Y = wordHelp.Top
        wordHelpSize.X = wordHelp.Width
        wordHelpSize.Y = wordHelp.Height
        ' The controls start at gFontSize, but loadEntryList and changeFontSize use currFontSize
        ' from here on.
        currFontSize = minFontSize
        SavedFontColor = System.Drawing.ColorTranslator.ToOle(wordHelp.FontColor)
        SavedFontBackColor = System.Drawing.ColorTranslator.ToOle(wordHelp.BackColor)

        If fromPrediction Then
            If wpHelpDlgWidth > 0 And wpHelpDlgHeight > 0 Then
                Me.Width = wpHelpDlgWidth
                Me.Height = wpHelpDlgHeight
            End If
        Else
            If searchDlgWidth > 0 And searchDlgHeight > 0 Then
                Me.Width = searchDlgWidth
                Me.Height = searchDlgHeight
            End If
        End If
        NoResize = False 'let resize work again
        If fromPrediction Then
            wordChoiceDlgLoad()
            speakEntry(currWord)
        Else
            SearchMenuClickLoad()
        End If
    End Sub

    ''' <summary>
    ''' Saves the size under the current mode for the next Load.
    ''' </summary>
    Private Sub frmVocabularySearch_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        stopSpeaking()
        If fromPrediction Then
            wpHelpDlgWidth = Me.Width
            wpHelpDlgHeight = Me.Height
        Else
            searchDlgWidth = Me.Width
            searchDlgHeight = Me.Height
        End If
    End Sub

    ''' <summary>
    ''' Applies the size to all of the text by selecting everything, then restores the selection and
    ''' the previous write-protect setting.
    ''' </summary>
    Private Sub chgFontSize(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByRef newSize As Short)
        Dim lastPass As Integer
        Dim lastCursorAnchor As Integer
        Dim lastSelectionLen As Integer

        lastPass = ATXCtrl.WriteProtect
        lastCursorAnchor = ATXCtrl.SelStart
        lastSelectionLen = ATXCtrl.SelLength
        ATXCtrl.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = 0
        ATXCtrl.SelLength = ATXCtrl.TextLength()
        ATXCtrl.FontSize = newSize
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = lastCursorAnchor
        ATXCtrl.SelLength = lastSelectionLen
        ATXCtrl.WriteProtect = lastPass
    End Sub


    ''' <summary>
    ''' Grows only when the size is at or below minFontSize, and shrinks only when it is above it.
    ''' Repeated calls with the same sign therefore change nothing after the first. Example: 14 + 4
    ''' gives 18; another +4 is skipped; -4 gives 14 again.
    ''' </summary>
    Private Sub changeFontSize(ByRef sizeDelta As Short)
        If sizeDelta > 0 Then
            If currFontSize > minFontSize Then
                '/* skip resizing the ctrls */
            Else
                currFontSize = currFontSize + sizeDelta
                chgFontSize(entryList, currFontSize)
                chgFontSize(wordHelp, currFontSize)
            End If
        Else
            If currFontSize > minFontSize Then
                currFontSize = currFontSize + sizeDelta
                chgFontSize(entryList, currFontSize)
                chgFontSize(wordHelp, currFontSize)
            Else
                '/* skip resizing the ctrls */
            End If
        End If
    End Sub

    ''' <summary>
    ''' Width growth beyond minWidth shifts the right-hand buttons by the full excess, widens the
    ''' list and the description pane by half each, and scales the bottom buttons' left edges in
    ''' proportion. Height growth is given in full to both panes and to the bottom buttons' tops.
    ''' Below the minimum nothing moves.
    ''' </summary>
    Private Sub frmVocabularySearch_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Dim deltaWidth As Integer
        Dim newHite As Integer
        Dim sizeDelta As Short

        If NoResize Then Exit Sub
        '/* Restore buttons to starting pixel if needed */
        If Me.Width = lastWidth Then
            '/* No change */
        ElseIf Me.Width < minWidth Then
            myStatus(("")) '/* words title label too long to display */
        Else

            cmdFindNextFromList.Left = rightBtnLoc.X + Me.Width - minWidth
            cmdFindNextWord.Left = rightBtnLoc.X + Me.Width - minWidth
            ' Dividing by 2.0 gives a Double, which the Integer assignment rounds, with halves
            ' going to the even number. Example: minWidth 400, width 500 gives 50, and cancel at
            ' 100 moves to 500 * 100 \ 400 = 125.
            deltaWidth = (Me.Width - minWidth) / 2.0
            entryList.Width = entryListSize.X + deltaWidth
            entryList.DocWidth = 32000
            wordHelp.Left = wordHelpLoc.X + deltaWidth
            wordHelp.Width = wordHelpSize.X + deltaWidth
            wordHelp.DocWidth = (wordHelp.Width - WIDTHFUDGE) * gTwipsPerPixel
            cmdCancel.Left = (Me.Width * cancelLoc.X) \ minWidth
            cmdInsert.Left = (Me.Width * insertLoc.X) \ minWidth
            cmdHelp.Left  = (Me.Width * helpLoc.X) \ minWidth
        End If
        lastWidth = Me.Width
        If Me.Height = lastHeight Then
            '/* No change */
        ElseIf Me.Height < minHeight Then
            myStatus(("")) '/* height too small for wordlist to display */
        Else

            newHite = entryListSize.Y + Me.Height - minHeight
            entryList.Height = newHite
            wordHelp.Height = wordHelpSize.Y + Me.Height - minHeight
            cmdCancel.Top = cancelLoc.Y + Me.Height - minHeight
            cmdInsert.Top = insertLoc.Y + Me.Height - minHeight
            cmdHelp.Top = helpLoc.Y + Me.Height - minHeight
        End If
        lastHeight = Me.Height
        ' The larger font is used only while both dimensions exceed 120% of the minimum. Otherwise
        ' a shrink is asked for.
        If lastWidth > minWidth + minWidth / 5 And lastHeight > minHeight + minHeight / 5 Then
            sizeDelta = 4
            changeFontSize(sizeDelta)
        Else
            sizeDelta = -4
            changeFontSize(sizeDelta)
        End If
    End Sub


    ''' <summary>
    ''' Finds the next "\mrk=N\" in MarkedStr from helpStrMarkStart and returns N, converted to
    ''' Short, or 0 if there is none. It moves helpStrMarkStart past the "\mrk=" found, so each call
    ''' moves on one mark. Example: "ab \mrk=5\ cd" from 1 finds "\mrk=" at 4, reads from 9 up to
    ''' "\" at 10, and returns 5.
    ''' </summary>
    Private Function nxtMark() As Short
        Dim mrkLen As Short
        Dim mrkEnd As Short
        Dim mrkStr As String

        nxtMark = 0
        mrkLen = InStr(helpStrMarkStart, MarkedStr, "\mrk=", CompareMethod.Text)
        If mrkLen > 0 Then
            mrkLen = mrkLen + 5
            helpStrMarkStart = mrkLen
            mrkEnd = InStr(mrkLen, MarkedStr, "\", CompareMethod.Text)
            If mrkEnd > 0 Then
                mrkStr = Mid(MarkedStr, mrkLen, mrkEnd - mrkLen)
                nxtMark = mrkStr
            End If
        End If
    End Function


    ''' <summary>
    ''' Colours chars st to st+ln: with the section colour when on, and with the saved colour when
    ''' off. The colour goes on the text or on its background, depending on the mode. The selection
    ''' is restored afterwards, and the control is left write-enabled.
    ''' </summary>
    Private Sub vlDlgHighlightUnit(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByRef st As Short, ByRef ln As Short, ByRef highlightOn As Boolean)
        Dim Clr As Integer
        Dim lastCursorAnchor As Integer
        Dim lastSelectionLen As Integer

        If highlightOn Then
            '/* turn color on */
            Clr = GetColor(gSectionColor)
        ElseIf gTextHighlightMode = HighlightModes.HIGHLIGHT_TEXTCOLOR Then
            Clr = SavedFontColor
        Else
            Clr = SavedFontBackColor
        End If
        ATXCtrl.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
        lastCursorAnchor = ATXCtrl.SelStart
        lastSelectionLen = ATXCtrl.SelLength
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = st
        ATXCtrl.SelLength = ln
        If gTextHighlightMode = HighlightModes.HIGHLIGHT_TEXTCOLOR Then
            ATXCtrl.FontColor = System.Drawing.ColorTranslator.FromOle(Clr)
        Else
            ATXCtrl.FontBackColor = System.Drawing.ColorTranslator.FromOle(Clr)
        End If
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = lastCursorAnchor
        ATXCtrl.SelLength = lastSelectionLen
        ATXCtrl.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
    End Sub


    ''' <summary>
    ''' Paints the lastHiliteStart to lastHiliteEnd range and leaves the caret collapsed at its
    ''' start; the earlier selection is not restored.
    ''' </summary>
    Private Sub vlDlgHighlightWord(ByRef ATXCtrl As AxATX45Lib.AxATX45, ByRef clr As Integer)
        ATXCtrl.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = lastHiliteStart
        ATXCtrl.SelLength = lastHiliteEnd - lastHiliteStart
        If gTextHighlightMode = HighlightModes.HIGHLIGHT_TEXTCOLOR Then
            ATXCtrl.FontColor = System.Drawing.ColorTranslator.FromOle(clr)
        Else
            ATXCtrl.FontBackColor = System.Drawing.ColorTranslator.FromOle(clr)
        End If
        ATXCtrl.SelLength = 0
        ATXCtrl.SelStart = lastHiliteStart
        ATXCtrl.SelLength = 0
        ATXCtrl.ScrollHorz = 0 'Word Two Line Bug
        ATXCtrl.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
    End Sub


    ''' <summary>
    ''' During the spelling part, a stop notice arriving before any letter has advanced (wordChar
    ''' still 1) is ignored; after that, and at any time in the description part, speech is stopped.
    ''' </summary>
    Sub vocabularySpeechStopped()
        If speakingWord Then
            If wordChar > 1 Then
                stopSpeaking()
            End If
        Else
            stopSpeaking()
        End If
    End Sub


    ''' <summary>
    ''' Mark 222 ends the word part. The entry's highlight is cleared and the entry reselected; when
    ''' descriptions are read, the whole description is painted in the section colour and its first
    ''' segment, up to the first mark minus one, in the word colour. Before 222, each mark moves the
    ''' letter highlight one char right, putting the previous letter back to the section colour.
    ''' After 222, each mark is a char position in wordHelp, and the segment up to the next mark is
    ''' highlighted.
    ''' </summary>
    Sub vocabularyBookmark(ByRef markNum As Integer)
        On Error GoTo L0

        If speakingWord Then
            If markNum = 222 Then
                vlDlgHighlightUnit(entryList, 0, entryList.TextLength(), False)
                selEntryWord(currWord)
                entryList.ScrollHorz = 0 'Word Two Line Bug
                speakingWord = False
                unitLen = Len(dlgEntries(currWord).helpString)
                If unitLen > 0 And gReadVocabularyWordHelp Then
                    lastHiliteStart = 0
                    lastHiliteEnd = nxtMark()
                    If lastHiliteEnd > 0 Then
                        lastHiliteEnd = lastHiliteEnd - 1
                    End If
                    vlDlgHighlightUnit(wordHelp, 0, wordHelp.TextLength(), True)
                    vlDlgHighlightWord(wordHelp, GetColor(gWordColor))
                End If
                Exit Sub
            ElseIf lastHiliteEnd > 0 Then
                vlDlgHighlightWord(entryList, GetColor(gSectionColor))
            End If
            If wordChar > unitLen Then Exit Sub
            wordChar = wordChar + 1
            lastHiliteStart = lastHiliteStart + 1 'advance
            lastHiliteEnd = lastHiliteStart + 1
            vlDlgHighlightWord(entryList, GetColor(gWordColor))
        Else
            ' A mark at or past the description's length ends the speech.
            If markNum >= unitLen Then
                stopSpeaking()
                Exit Sub
            ElseIf lastHiliteEnd > 0 Then
                vlDlgHighlightWord(wordHelp, GetColor(gSectionColor))
            End If
            lastHiliteStart = markNum
            lastHiliteEnd = nxtMark()
            If lastHiliteEnd > lastHiliteStart Then
                vlDlgHighlightWord(wordHelp, GetColor(gWordColor))
            End If
        End If
        Exit Sub

L0:
        Assert(False, "vocabularyBookmark")
        Resume Next
    End Sub

    ''' <summary>
    ''' Stops any speech and clears both highlights before building new text. When spelling,
    ''' cuedSpell decides whether the word is said again after its spelling. It is False when the
    ''' description starts with the word, in any case, followed by a non-letter. Example: "cat" with
    ''' "cat: a small..." is not repeated, but with "catalog..." it is.
    ''' </summary>
    Private Sub speakEntry(ByRef ndx As Short)
        Dim cuedSpell As Boolean
        Dim newSpeakStr As String
        Dim markedSpell As String
        Dim foundAt As Short
        ttsshutup()
        vlDlgHighlightUnit(entryList, 0, entryList.TextLength(), False)
        vlDlgHighlightUnit(wordHelp, 0, wordHelp.TextLength(), False)
        If ndx < NWords AndAlso Len(dlgEntries(ndx).Word) > 0 Then
            If gSpellVocabularyWords Then
                cuedSpell = True
                If InStr(1, dlgEntries(ndx).helpString, dlgEntries(ndx).Word, CompareMethod.Text) = 1 Then
                    If Len(dlgEntries(ndx).helpString) > Len(dlgEntries(ndx).Word) Then
                        If IsAlpha(Asc(Mid(dlgEntries(ndx).helpString, Len(dlgEntries(ndx).Word) + 1, 1))) Then
                            '/* Ok to speak as expected ie Benign: A word ... */
                        Else
                            cuedSpell = False
                        End If
                    End If
                End If
                markedSpell = TTSSpell(dlgEntries(ndx).Word)
                If TTSIsDEC() Then
                    markedSpell = ". " & markedSpell
                Else
                    markedSpell = ", " & markedSpell
                End If
                ' Cuts a fixed-length run starting at each occurrence of message 2054's text and
                ' puts message 2053's text in its place, repeating until no occurrence is left.
                Do
                    foundAt = InStr(markedSpell, GetMsg(2054), CompareMethod.Binary)
                    If foundAt = 0 Then Exit Do
                    markedSpell = Mid(markedSpell, 1, foundAt - 1) & GetMsg(2053) & Strings.Right(markedSpell, Len(markedSpell) - foundAt - 21)
                Loop

                With frmInvisibleControls.InsertMarksOCX
                    .RepeatLimit = 1000
                    .FirstMark = 0
                    .FinalBookmark = cuedSpell
                    .Ctltext = markedSpell
                    newSpeakStr = .MarkedText
                End With
                ' The spoken text is the word, its marked spelling, the word again if cuedSpell,
                ' and then mark 222, which vocabularyBookmark treats as the end of the word part.
                If cuedSpell Then
                    newSpeakStr = dlgEntries(ndx).Word & newSpeakStr & " " & dlgEntries(ndx).Word & ". \mrk=222\ "
                Else
                    newSpeakStr = dlgEntries(ndx).Word & newSpeakStr & " \mrk=222\ "
                End If
                entryList.SelLength = 0
                entryList.CurPar = currWord
                entryList.CurChar = 0
                ' One before the paragraph start, so the first letter mark moves the highlight
                ' onto the first letter.
                lastHiliteStart = entryList.SelStart - 1 'word only
                lastHiliteEnd = 0
                wordChar = 1
                unitLen = Len(dlgEntries(ndx).Word)
                vlDlgHighlightUnit(entryList, lastHiliteStart, unitLen, True)
                speakingWord = True
            ElseIf gReadVocabularyWordHelp Then
                newSpeakStr = dlgEntries(ndx).Word & ". \mrk=222\ " '/* hiliteword then read def */
                speakingWord = True
            Else
                newSpeakStr = ""
                speakingWord = False
            End If

            SwitchSpeakerLanguage(gReadingLanguage, False)
            ' nxtMark starts searching after the word part, so the first mark it returns belongs
            ' to the description.
            helpStrMarkStart = Len(newSpeakStr)
            If Len(dlgEntries(ndx).helpString) > 0 And gReadVocabularyWordHelp Then
                With frmInvisibleControls.InsertMarksOCX
                    .RepeatLimit = 1000
                    .FirstMark = 0
                    .FinalBookmark = True
                    .Ctltext = dlgEntries(ndx).helpString
                    MarkedStr = .MarkedText
                End With
                MarkedStr = newSpeakStr & MarkedStr
            Else
                MarkedStr = newSpeakStr '/* read just the word & its spelling */
            End If

            ' Global flag for other code, cleared again in stopSpeaking.
            SpeakingVocabularyListEntry = True '/* Indicates that we are specifically speaking the vocab list */
            TTSspeakCorrected(MarkedStr)
        End If
    End Sub


    ''' <summary>
    ''' Returns both panes to their resting state: speech stopped, highlights removed, the current
    ''' entry reselected, and the description caret collapsed at the start and scrolled fully left.
    ''' </summary>
    Private Sub stopSpeaking()
        SpeakingVocabularyListEntry = False
        ttsshutup()
        vlDlgHighlightUnit(entryList, 0, entryList.TextLength(), False)
        vlDlgHighlightUnit(wordHelp, 0, wordHelp.TextLength(), False)
        selEntryWord(currWord)
        wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxReadOnly
        wordHelp.SelLength = 0
        wordHelp.SelStart = 0
        wordHelp.SelLength = 0
        wordHelp.ScrollHorz = 0
        wordHelp.WriteProtect = ATX45Lib.enumWriteProtect.otxWriteEnabled
    End Sub
End Class
