' Spell checks a document with a Hunspell instance over three kinds of content: the page reading
' string, the OCR words behind a page image, and the rich text boxes of a diagram view.
' DoSpellCheck resets the counters and picks the mode, then ContinueSpellCheck walks the words
' through CheckAWord, which reads each word with WordAt and RemoveCRLF and tests it against the
' skip list and IsWordCorrect. A failed word is then replaced from the replace-all list, shown in
' the correction dialog by IncorrectWord, or only marked in non-interactive runs. The dialog
' resumes the walk through SkipIncorrectWord, ContinueFrom or SpellCheckReplaceWord, so module
' fields carry the start point, the current error and the counters between calls. SpellCheckInit
' must leave SpellCheckLangInitialized non-zero before any check, and it reloads the checker
' whenever a word's language changes.
Option Strict Off
Option Explicit On

Imports System.IO
Imports NHunspell

Partial Module SpellCheck

    ''' <summary>
    ''' True for a dialog-driven check; False for background runs, which only mark misspellings,
    ''' post progress every 200 words and honour spellcheckInterrupted.
    ''' </summary>
    Private bInteractive As Boolean
    Public SpellCheckDocTag As Short

    ''' <summary>
    ''' Offset and page of the first word checked in this run; ContinueSpellCheck stops when the
    ''' walk comes back to this word, and -1 means it is not recorded yet.
    ''' </summary>
    Public SpellCheckStartPosition As Integer
    Public SpellCheckStartPage As Integer
    ''' <summary>
    ''' Offset, length, text and language of the word last reported as misspelled; replacement,
    ''' Ignore and SpellCheckRestartAtError all act on this span, so it must be set before any of
    ''' them run.
    ''' </summary>
    Public SpellCheckErrorPosition As Integer
    Public SpellCheckErrorLen As Short
    Private SpellCheckErrorWord As String
    Public SpellCheckErrorLang As Short
    Public NoSpellingCorrections As Boolean   ' Boolean TRUE if no corrections are offered

    ''' <summary>
    ''' Set once the correction dialog has been shown in this run; later errors only refresh its
    ''' contents, and FinishSpellCheck closes it instead of posting the report.
    ''' </summary>
    Private SpellCheckDialogShown As Boolean

    ''' <summary>
    ''' Set once the walk has jumped back to the start of the single page, to page 1, or to the
    ''' start of the first diagram box; a second wrap attempt ends the run.
    ''' </summary>
    Private bWrapped As Boolean
    Private WordsChecked As Integer
    Private WordsChanged As Integer
    Private WordsMisspelled As Integer
    ''' <summary>
    ''' True until the first error dialog appears; it decides whether pointers are set with
    ''' WaitPointers and ActivePointers or only on the dialog through SpellPointers.
    ''' </summary>
    Private FirstCheck As Boolean
    ''' <summary>
    ''' Mode flags chosen by DoSpellCheck: image mode reads FullPageStr with whitespace-delimited
    ''' words, diagram mode reads dgmText from one rich text box at a time, and neither flag means
    ''' the text reading string.
    ''' </summary>
    Private bSpellCheckImage As Boolean
    Private bSpellCheckDiagram As Boolean
    ''' <summary>
    ''' Current diagram box wrapper, the offset checking began at in the first box, a copy of the
    ''' box text that GetSpellText reads, and whether the walk is still in the first box.
    ''' </summary>
    Private dgmTBI As txtBoxIf.tbRichTextBox
    Private dgmPos As Integer
    Private dgmText As String
    Private dgmFirstRTB As Boolean

    ''' <summary>
    ''' Filled by RemoveCRLF when a word was broken across lines after a hyphen; the first half
    ''' keeps its hyphen, and highlighting and image replacement use these values to cover both
    ''' parts.
    ''' </summary>
    Private bHyphenatedWord As Boolean
    Private hyphenatedWordFirstHalf As String
    Private hyphenatedWordSecondHalf As String

    ''' <summary>
    ''' Set by WordAt when the word ended at a period, so CheckAWord retries with the period added
    ''' and SpellCheckReplaceWord drops a trailing period from the replacement.
    ''' </summary>
    Private bPossibleAbbreviation As Boolean

    Private curBadWord As String ' for dropdown menu add to dictionary/ignore

    ''' <summary>
    ''' spellcheckRunning tells spellcheckInterrupt whether a run is active; spellcheckInterrupted
    ''' asks a non-interactive run to stop at its next word.
    ''' </summary>
    Private spellcheckRunning As Boolean
    Private spellcheckInterrupted As Boolean

    'local vars to prevent duplicate use log entries
    Private lastUsageLogID As Short
    Private lastUsageLogStr As String

    ' Spell check language
    Public nSpellCheckLanguage As Short ' current spell check language
    ''' <summary>
    ''' Zero means no checker is loaded; SpellCheckTerminate sets it to zero, and callers test it
    ''' after SpellCheckInit to find out whether loading worked.
    ''' </summary>
    Public SpellCheckLangInitialized As Short ' If non-zero then current spell check language

    ''' <summary>
    ''' Dialect the loaded English checker was built with; SpellCheckInit compares it to the
    ''' preference to decide whether an English reload is needed.
    ''' </summary>
    Dim nEnglishDialect As Short 'current setting of english dialect pref

    ' Custom words for this session only...
    Private CustomDictInitialized As Boolean ' if TRUE then the custom dictionary has been initialized at the start of this session
    Private CustomDicFile As String ' path to "custom" user writable dictionary
    Private MainDicFile As String ' path to non-writable master dictionary

    ''' <summary>
    ''' Name and file of the word list that filters suggestions when gSpellLimitSuggestions is on;
    ''' only the name is used here, to query the predictor.
    ''' </summary>
    Public Const strChildDictListName As String = "tmp/ahdchild"
    Public Const strChildDictListPath As String = "childDict.kwl"

    ''' <summary>
    ''' Current English dialect preference; SetEnglishSpellCheckDialect accepts only SC_US_DIALECT
    ''' or SC_UK_DIALECT.
    ''' </summary>
    Private nSpellCheckEnglishDialect As Short
    Public Const SC_US_DIALECT As Short = 128
    Public Const SC_UK_DIALECT As Short = 64

    'hunspell
    Private hunSpell As Hunspell


    'added for NHSpell
    Private WithEvents ignore As ToolStripMenuItem

    ''' <summary>
    ''' Context-menu Ignore only logs the word and closes the menu; unlike AddWordToSkipAllList it
    ''' stores nothing, so the same word is flagged again next time.
    ''' </summary>
    Private Sub ignore_Click(sender As Object, e As EventArgs) Handles ignore.Click
        spellCheckLogUserEvent(330, curBadWord)
        KWSLogDataPoint(DataPoints.ActionIndex.SPELLCHECKERRORIGNORED, curBadWord)
        If cmsCorrections.Visible Then
            cmsCorrections.Close()
        End If
    End Sub


    Private WithEvents AddToDictionary As ToolStripMenuItem
    ''' <summary>
    ''' Context-menu Add to dictionary appends curBadWord to the custom file so later sessions load
    ''' it, adds it to the live checker and passes it to WPAddWord; unlike AddWordToDictionary it
    ''' applies no LegalWord check.
    ''' </summary>
    Private Sub AddToDictionary_Click(sender As Object, e As EventArgs) Handles AddToDictionary.Click

        AddWordToNHSpellPersonalDict(curBadWord)
        hunSpell.Add(curBadWord)
        WPModule.WPAddWord(curBadWord)
    End Sub


    ''' <summary>
    ''' One handler shared by every suggestion item that IsMisSpelledWord builds.
    ''' </summary>
    Private evHandler As New EventHandler(AddressOf Suggestion_Click)
    ''' <summary>
    ''' Replaces the span that IsMisSpelledWord stored in SpellCheckErrorPosition and
    ''' SpellCheckErrorLen with the text of the clicked item; popupMenu is passed as True to mark
    ''' the call as coming from the menu.
    ''' </summary>
    Private Sub Suggestion_Click(sender As Object, e As EventArgs)

        Dim item As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim myText As String = item.Text

        'correcting the word
        SpellCheckReplaceWord(myText, curBadWord, True)
    End Sub

    Private WithEvents SuggestionItem As ToolStripMenuItem

    ' This is called when the current spellcheck language is dynamically changed.
    Public Sub SpellCheckInit(Optional ByRef lang As Short = -1)
        ' The default -1 means the reading language, and because lang is ByRef the caller's
        ' variable is overwritten with it.
        On Error GoTo ErrorHandler

        ' Default to general reading language (meaning the spell check language = reading language)
        If lang = -1 Then
            lang = gReadingLanguage
        End If

        ' Don't reload checker if already up-to-date
        If Language.SamePrimaryLanguage(SpellCheckLangInitialized, lang) Then
            If Not Language.LangIsEnglish(lang) Then
                Exit Sub
            End If
            If GetEnglishSpellCheckDialect() = nEnglishDialect Then
                Exit Sub
            End If
        End If

        ' iStep records progress so the error assertion can report which stage failed.
        Dim iStep As Short = 10

        ' Un-initialize spell check module
        SpellCheckTerminate()
        iStep = 20

        ' Load spell check settings
        LoadSpellCheckSettings(lang)
        ' LoadSpellCheckSettings stores kLanguage values; these lines turn each listed LANG_
        ' constant into a fixed numeric code before it is recorded as the initialized language.
        If nSpellCheckLanguage = LANG_ENGLISH Then nSpellCheckLanguage = 1033
        If nSpellCheckLanguage = LANG_FRENCH Then nSpellCheckLanguage = 1036
        If nSpellCheckLanguage = LANG_DUTCH Then nSpellCheckLanguage = 1043
        If nSpellCheckLanguage = LANG_ITALIAN Then nSpellCheckLanguage = 1040
        If nSpellCheckLanguage = LANG_GERMAN Then nSpellCheckLanguage = 1031
        If nSpellCheckLanguage = LANG_SPANISH Then nSpellCheckLanguage = 1034
        If nSpellCheckLanguage = LANG_PORTUGUESE Then nSpellCheckLanguage = 1046
        If nSpellCheckLanguage = LANG_SWEDISH Then nSpellCheckLanguage = 1053


        ' Must be set before SetEnglishSpellCheckDialect below, which repoints MainDicFile only
        ' when this value's primary language is English.
        SpellCheckLangInitialized = nSpellCheckLanguage

        Assert(FileExists(MainDicFile & ".dic"), "SpellCheckInit: Missing dictionary data file. " & MainDicFile & ".dic")

        iStep = 30

        ' For English, MainDicFile is switched to the dialect's dictionary here, before the
        ' checker is created from it.
        If Language.LangIsEnglish(nSpellCheckLanguage) Then
            ' Save the current reading dialect for English
            nEnglishDialect = GetEnglishSpellCheckDialect()

            ' Make sure the current dialect sticks
            SetEnglishSpellCheckDialect(nEnglishDialect)
        End If

        ' The checker is built from the affix and dictionary files that share the MainDicFile base
        ' path.
        hunSpell = New Hunspell(MainDicFile & ".aff", MainDicFile & ".dic")

        iStep = 40

        ' Add words from writable "custom" dictionary
        If FileExists(CustomDicFile) Then
            ' Each line of the custom file is one word added to the live checker; the file is
            ' never loaded as a dictionary itself.
            Using kCustomDict As New IO.StreamReader(CustomDicFile)
                Do While kCustomDict.Peek() <> -1
                    hunSpell.Add(kCustomDict.ReadLine())
                Loop
            End Using
        End If

        ' Clears the log de-duplication state and marks no run in progress; CheckAWord saves and
        ' restores spellcheckRunning around a mid-run reload because of this line.
        CustomDictInitialized = True
        lastUsageLogID = 0 'global var that holds last log ID, prevents accidental submission of serial logs
        lastUsageLogStr = ""
        spellcheckRunning = False
        Exit Sub

ErrorHandler:
        Assert(False, "SpellCheckInit Step: " & iStep & " Language: " & nSpellCheckLanguage)

        ' Disposes any checker created before the error, so no half-built instance stays in
        ' hunSpell.
        If Not hunSpell Is Nothing Then
            hunSpell.Dispose()
            hunSpell = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Skips the call when the event ID and first string both equal the previous logged call; str2
    ''' takes no part in the test. E.g. 330 'teh', 330 'teh' logs once, but 330 'teh', 330 'abc',
    ''' 330 'teh' logs three times.
    ''' </summary>
    Private Sub spellCheckLogUserEvent(ByVal eventID As Short, Optional ByVal str1 As String = "", Optional ByVal str2 As String = "")
        If lastUsageLogID = eventID And lastUsageLogStr = str1 Then ' prevent repeated logging of same event and data
            Exit Sub
        End If
        LogServerEvent(eventID, str1)
        logUserEvent(eventID, str1, str2)
        lastUsageLogID = eventID
        lastUsageLogStr = str1
    End Sub

    Public Sub SpellCheckTerminate()
        On Error GoTo ErrorHandler

        ' Does nothing when no language is recorded; otherwise it disposes the checker and zeroes
        ' the language, so the next SpellCheckInit cannot take its early exit.
        If SpellCheckLangInitialized Then
            If Not hunSpell Is Nothing Then
                hunSpell.Dispose()
                hunSpell = Nothing
            End If
            SpellCheckLangInitialized = 0
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "SpellCheckTerminate")
        Resume Next
    End Sub

    ' This is called when the user calls Tools:Spelling
    Public Sub DoSpellCheck(ByRef DocTag As Short, ByRef Interactive As Boolean)
        Dim dgmRTB As RichTextBox

        On Error GoTo ErrorHandler

        ' Disable word prediction if necessary
        If gWordPredictionMode Then
            HideWordPredictionSuggestionControl()
        End If
        bInteractive = Interactive
        ClearStatusDisplay()

        ' Replace-all pairs last for one run; the skip list is not reset here and keeps its
        ' entries across runs.
        initChangeAllList()

        ' Initialize spell check module
        SpellCheckInit()
        ' A zero language means SpellCheckInit could not load a checker, so the run ends without
        ' any report.
        If SpellCheckLangInitialized = 0 Then
            Exit Sub
        End If

        SpellCheckDocTag = DocTag
        If Document(SpellCheckDocTag).CurrentPage Is Nothing Then
            Exit Sub
        End If

        ' Counters and the start marker are reset so the stop-at-start test and SpellingReport
        ' cover this run only.
        SpellCheckDialogShown = False
        bWrapped = False
        SpellCheckStartPosition = -1
        SpellCheckStartPage = -1
        WordsChecked = 0
        WordsChanged = 0
        WordsMisspelled = 0
        FirstCheck = True
        ' Image mode is used when the document shows a picture, except while its underlying text
        ' is being edited, in which case the text path is checked instead.
        bSpellCheckImage = Document(SpellCheckDocTag).IsDisplayingPicture()
        bSpellCheckDiagram = Document(SpellCheckDocTag).GetDocView() = frmChildDoc.DOCVIEW.brainstorm
        If bSpellCheckImage Then
            If bEditingUnderlyingText And EditingUnderlyingTextDocTag = SpellCheckDocTag Then
                bSpellCheckImage = False ' Ignore nothing in image of text page if editing the underlying text
            End If
        End If

        If bSpellCheckDiagram Then
            ' Diagram mode starts in the box and at the offset the diagram reports as first;
            ' dgmPos keeps where checking began in that box.
            Document(SpellCheckDocTag).Diagram.GetFirstRTBSpot(dgmRTB, dgmPos)
            dgmTBI = New txtBoxIf.tbRichTextBox(dgmRTB)
            dgmText = dgmTBI.Text
            dgmFirstRTB = True
        Else
            ' The reading string is rebuilt only when empty or out of date, because GetSpellText
            ' and SpellTextLength read FullPageStr directly.
            If FullPageStr = "" Or Not ReadingStringUpToDate Then
                ReadingSetup()
                SetupReadingString(SpellCheckDocTag, False) ' dropbox #1120
            End If
        End If
        spellCheckLogUserEvent(311, Document(SpellCheckDocTag).GetMyCaptionName())
        ' Checking starts at the word at or just before the caret, as found by
        ' SpellCheckFirstWordPosition.
        ContinueSpellCheck(SpellCheckFirstWordPosition(), False)
        Exit Sub

ErrorHandler:
        Assert(False, "DoSpellCheck")
        Resume Next
    End Sub

    ' We need to restart spell check when dictionary edit is completed in case this word was flagged in spell check
    ' 4/07/2008 dropbox 1199
    ' Restart the spell check at the currently misspelled word
    Public Sub ContinueSpellCheckAfterDictionaryEdit()
        ' The word at the error will be counted again, so one count is taken back first; force is
        ' True so the start-word stop cannot end the run when the error is the first word checked.
        If WordsChecked > 0 Then WordsChecked -= 1
        ContinueSpellCheck(SpellCheckErrorPosition, True)
    End Sub

    ''' <summary>
    ''' Returns whether a run is active; only when stopDammit is True does it also set the flag that
    ''' CheckAWord polls, and only non-interactive runs poll it.
    ''' </summary>
    Public Function spellcheckInterrupt(ByRef stopDammit As Boolean) As Boolean
        If spellcheckRunning Then
            spellcheckInterrupt = True
            If stopDammit Then
                spellcheckInterrupted = True
            End If
        Else
            spellcheckInterrupt = False
        End If
    End Function

    Public Sub ContinueSpellCheck(ByVal Position As Integer, ByRef force As Boolean)
        On Error GoTo ErrorHandler

        ' Position -1 means no word remains on the current page. The loop alternates between
        ' finding a word to check, turning pages or wrapping as needed, and passing it to
        ' CheckAWord, until a second wrap, a return to the start word, or an open dialog.
        If FirstCheck Then
            WaitPointers()
        Else
            SpellPointers(Cursors.WaitCursor)
        End If

        'harmless initialization for headless tests where these two fields are initialized only in the main form
        If Not bInteractive Then
            spellcheckRunning = True
            spellcheckInterrupted = False
        End If

        ' Diagram checks use their own box-by-box walk and never enter the page loop.
        If bSpellCheckDiagram Then
            ContinueDgmSpellCheck(Position)
            Exit Sub
        End If

        Dim Pages As Short
        Dim CurrentPage As Short
        Dim AllDone, Done As Boolean

        Do
            CurrentPage = Document(SpellCheckDocTag).CurrentPage.PageNumber

            ' Runs only when the page has no more words. In a one-page section the first pass
            ' wraps to the top of that page and the second ends the run; with several pages it
            ' moves on, from the last page to page 1, and a second wrap ends the run.
            Do While Position < 0
                With Document(SpellCheckDocTag)
                    ' Text in the secondary or note box is checked with no page turning.
                    If Not bSpellCheckImage And (.TextBox Is .TextBox2 Or .TextBox Is .noteTextBox) Then Exit Do

                    Pages = .CurrentSection.Pages.count
                    If Pages <= 1 Then
                        If bWrapped Then Exit Do
                        bWrapped = True
                    Else
                        If CurrentPage >= Pages Then
                            CurrentPage = 1
                            If bWrapped Then Exit Do
                            bWrapped = True
                        Else
                            CurrentPage = CurrentPage + 1
                        End If
                        ' Non-interactive runs never change pages, so they end at the end of the
                        ' current page.
                        If Not bInteractive Then Exit Do
                        GoToPage(SpellCheckDocTag, CurrentPage, False, False)
                        ReadingSetup()
                        SetupReadingString(SpellCheckDocTag, False) ' dropbox #1120
                        If bSpellCheckImage Then
                            ' The caret or first image word is reset to the start of the new page
                            ' so later offsets line up with the rebuilt reading string.
                            .gSelectStartWord = 1
                        Else
                            .TextBox.SelLength = 0
                            .TextBox.SelStart = 0
                        End If
                    End If
                End With
                ' After a page turn the search restarts at offset 0; a page with no words still
                ' has its notes checked, and the loop goes on to the next page.
                Position = NextWordPosition(0)
                If Position < 0 Then
                    SpellCheckNotes(SpellCheckDocTag) 'misspelled words in notes and text notes
                    If Not bInteractive Then Exit Do
                    If Pages <= 1 Then Exit Do
                End If
            Loop

            ' No further word to check
            If Position < 0 Then Exit Do

            ' We will stop checking when we return to this word
            If SpellCheckStartPosition = -1 Then
                SpellCheckStartPosition = Position
                SpellCheckStartPage = CurrentPage
            ElseIf Position = SpellCheckStartPosition And CurrentPage = SpellCheckStartPage And Not force Then
                SpellCheckNotes(SpellCheckDocTag) 'misspelled words in notes and text notes
                Exit Do
            End If

            ' Done means the correction dialog now holds this word, so control returns without
            ' finishing; the dialog's actions re-enter through ContinueFrom or
            ' ContinueSpellCheckAfterDictionaryEdit.
            Position = CheckAWord(Position, AllDone, Done)
            If Done Then Exit Sub
            If Position < 0 Then
                SpellCheckNotes(SpellCheckDocTag) 'misspelled words in notes and text notes
            End If
            ' AllDone comes from an empty word or an interrupt request and always leads to
            ' FinishSpellCheck.
            If AllDone Then Exit Do
        Loop
        FinishSpellCheck()
        Exit Sub

ErrorHandler:
        Assert(False, "ContinueSpellCheck")
        Resume Next
    End Sub

    ''' <summary>
    ''' Walks the diagram boxes: from dgmPos to the end of the first box, then from its start up to
    ''' dgmPos, then each later box from offset 0. E.g. with dgmPos 10 in a 30-character first box,
    ''' offsets 10 to 29 are checked, then 0 to 9, then the next box.
    ''' </summary>
    Private Sub ContinueDgmSpellCheck(ByVal Position As Integer)
        Dim dgmRTB As RichTextBox
        Dim posSave As Integer
        Dim AllDone, Done As Boolean

        Do
            If Position < 0 Then
                ' The wrap sets dgmPos to 0 only while the first word is computed, then restores
                ' it for the cut-off test below; a first word at or past the old start means the
                ' box has no text before it.
                If dgmFirstRTB And Not bWrapped And dgmPos > 0 Then
                    posSave = dgmPos
                    dgmPos = 0
                    Position = SpellCheckFirstWordPosition()
                    bWrapped = True
                    dgmPos = posSave
                    If Position >= posSave Then Position = -1
                End If
            End If

            ' After the wrap, a word past the original start is text already checked, so the first
            ' box counts as finished.
            If bWrapped And dgmFirstRTB And Position > dgmPos Then Position = -1

            If Position < 0 Then
                ' The selection is cleared before leaving a box; GetNextRTB replaces dgmRTB with
                ' the next box, or with Nothing after the last box, which ends the run.
                dgmRTB = dgmTBI.UnderlyingObject
                dgmRTB.SelectionLength = 0
                Document(SpellCheckDocTag).Diagram.GetNextRTB(dgmRTB)
                If dgmRTB Is Nothing Then
                    FinishSpellCheck()
                    Exit Sub
                End If
                dgmTBI = New txtBoxIf.tbRichTextBox(dgmRTB)
                dgmFirstRTB = False
                dgmPos = 0
                dgmText = dgmTBI.Text
                Position = SpellCheckFirstWordPosition()
            End If

            If Position >= 0 Then
                Position = CheckAWord(Position, AllDone, Done)
                If AllDone Then
                    FinishSpellCheck()
                    Exit Sub
                ElseIf Done Then
                    Exit Sub
                End If
            End If
        Loop
    End Sub

    ' Returns position of next word to check (or -1 if not found)
    Private Function CheckAWord(ByVal Position As Integer, ByRef bAllDone As Boolean, ByRef bDlgActive As Boolean) As Integer
        bAllDone = False
        bDlgActive = False

        Dim ReturnIt As Integer
        Dim Word As String
        Dim WordLen As Integer

        ' ReturnIt starts as the incoming position, so an early return for the dialog or an
        ' interrupt leaves the walk on this same word.
        ReturnIt = Position

        Word = WordAt(Position)
        ' WordLen is measured before image punctuation is stripped, so the advance below skips the
        ' whole span read from the text.
        WordLen = Len(Word)
        If bSpellCheckImage Then
            Word = StripPunctLeft(Word)
            Word = StripPunctRight(Word)
        End If
        ' An empty word means nothing readable remains, which ends the whole run.
        If WordLen <= 0 Then
            bAllDone = True '   We are at the end of the text
        Else
            Dim vWordNum, Lang As Integer
            Dim bFound As Boolean
            ' The word's language comes from the image word index, from the reading language in
            ' diagrams, or from the text position; a different primary language reloads the
            ' checker.
            If Document(SpellCheckDocTag).IsDisplayingPicture() Then
                vWordNum = VirWordFromChar(Position + 1)
                Lang = ForeignLangAtImagePos(SpellCheckDocTag, vWordNum)
            Else
                If bSpellCheckDiagram Then
                    Lang = gReadingLanguage
                Else
                    Lang = ForeignLangAtTextPos(SpellCheckDocTag, Position)
                End If
            End If
            If Not Language.SamePrimaryLanguage(Lang, SpellCheckLangInitialized) Then
                ' SpellCheckInit clears spellcheckRunning, so its value is kept across the reload;
                ' otherwise spellcheckInterrupt would report no run in the middle of a check.
                Dim wasRunning As Boolean = spellcheckRunning
                SpellCheckInit(Lang)
                spellcheckRunning = wasRunning
            End If
            'BUG 3079 - remove CR controls from words with hyphenation 
            Word = RemoveCRLF(Word)

            WordsChecked = WordsChecked + 1
            ' Background runs post the count every 200 words, e.g. at 200, 400 and 600, and
            ' DoEvents lets an interrupt request set spellcheckInterrupted before it is tested.
            If Not bInteractive Then
                If WordsChecked Mod 200 = 0 Then ' throttle down for performance
                    UpdateStatusDisplay(LocaleModule.GetMsg(9065) & WordsChecked & LocaleModule.GetMsg(9059)) '" words checked..."
                    Application.DoEvents()
                End If
                If spellcheckInterrupted Then
                    bAllDone = True
                    Return ReturnIt ' end spell check, the next actions are handled in 'Finalize'
                End If
            End If
            bFound = True
            ' A word on the skip list for this language is never checked. A failed word that ended
            ' at a period is retried with the period, e.g. 'etc' and then 'etc.'; only when both
            ' fail is it counted as misspelled.
            If Not IsOnSkipAllList(Word, Lang) Then
                If Not IsWordCorrect(Word) Then
                    If bPossibleAbbreviation Then
                        If Not IsOnSkipAllList(Word & ".", Lang) Then
                            If Not IsWordCorrect(Word & ".") Then
                                WordsMisspelled = WordsMisspelled + 1
                                If bInteractive Then
                                    ' In interactive mode a replace-all entry for the same text
                                    ' and language is applied without the dialog, and the next
                                    ' word is sought from the end of the replacement, not of the
                                    ' old word.
                                    Dim j As Short = IsOnReplaceAllList(Word, Lang)
                                    If j >= 0 Then
                                        SpellCheckErrorPosition = Position
                                        SpellCheckErrorLen = WordLen
                                        Position = SpellCheckReplaceWord(replaceAllList(j).newText, Word)
                                        Position = NextWordPosition(Position)
                                        bFound = False
                                    Else
                                        ' The dialog opens on this word; bDlgActive tells the
                                        ' caller to stop, and ReturnIt still holds the word's own
                                        ' position.
                                        IncorrectWord(SpellCheckDocTag, Word, Position, WordLen, Lang)
                                        bDlgActive = True
                                        Return ReturnIt ' suppress advancing to the next word until the user presses "ignore" or "replace" on this one
                                    End If
                                Else
                                    ' Background runs only mark the span and move on.
                                    spellCheckMarkMisspelling(Position, WordLen)
                                End If
                            End If
                        End If
                    Else
                        ' Same handling as the abbreviation branch, without the retry with a
                        ' period.
                        WordsMisspelled = WordsMisspelled + 1
                        If bInteractive Then
                            Dim i2 As Short = IsOnReplaceAllList(Word, Lang)
                            If i2 >= 0 Then
                                SpellCheckErrorPosition = Position
                                SpellCheckErrorLen = WordLen
                                Position = SpellCheckReplaceWord(replaceAllList(i2).newText, Word)
                                Position = NextWordPosition(Position)
                                bFound = False
                            Else
                                IncorrectWord(SpellCheckDocTag, Word, Position, WordLen, Lang)
                                bDlgActive = True
                                Return ReturnIt ' suppress advancing to the next word until the user presses "ignore" or "replace" on this word
                            End If
                        Else
                            spellCheckMarkMisspelling(Position, WordLen) ' can change word len
                        End If
                    End If
                End If
            End If
            If bFound Then
                ' Skips the word and one delimiter, then seeks the next letter or digit; e.g. a
                ' 5-character word at 40 resumes the search at 46.
                Position = NextWordPosition(Position + WordLen + 1)
            End If
            ReturnIt = Position
        End If
        Return ReturnIt
    End Function

    ''' <summary>
    ''' Ends a run: clears the running flag, restores pointers by the same FirstCheck rule used at
    ''' the start, and either closes the dialog or, when none was shown, posts the counts through
    ''' SpellingReport.
    ''' </summary>
    Private Sub FinishSpellCheck()
        spellcheckRunning = False
        If FirstCheck Then
            ActivePointers()
        Else
            SpellPointers(Cursors.Default)
        End If
        If SpellCheckDialogShown Then
            frmCorrectSpell.Close()
            SpellCheckDialogShown = False
        Else
            SpellingReport()
        End If
        ' With word prediction on, focus goes back to the active document.
        If gWordPredictionMode Then
            If Not NoActiveDocument() Then
                Document(ActiveDocumentTag()).Activate()
            End If
        End If
    End Sub

    Public Function IsWordCorrect(ByVal Word As String) As Boolean

        ' With no checker loaded, every word counts as correct. Outer punctuation and symbols are
        ' removed first, so '(cat),' is checked as 'cat'.
        If hunSpell Is Nothing Then
            Return True
        End If

        Return hunSpell.Spell(NHSRemovePunctuation(Word))

    End Function
    '*******************************
    Private Function WordAt(ByVal Position As Integer) As String
        ' Picks the reader for the current mode; both readers also set bPossibleAbbreviation.
        If bSpellCheckImage Then
            Return WordAtImage(Position)
        Else
            Return WordAtText(Position)
        End If
    End Function
    '*******************************
    ' Returns the text of the word at the specified position
    Private Function WordAtText(ByVal Position As Integer) As String
        Dim i As Short
        Dim TChar, TString, NextChar As String
        Dim TCAsc, NextCharAsc, PendingHyphePos As Short

        Const HYPHEN As Short = 45

        On Error GoTo ErrorHandler
        ' i holds the previous character's code and is used to spot a hyphen or code 172 before a
        ' line break; PendingHyphePos keeps the length before the latest hyphen or apostrophe.
        PendingHyphePos = 0
        TString = ""
        bPossibleAbbreviation = False

        Do While Position < SpellTextLength()
            'dropbox 1154
            TChar = GetSpellText(Position + 1, 1)
            TCAsc = Asc(TChar)

            If Not (IsAlpha(TCAsc) Or IsANumber(TCAsc)) Then
                ' A CR right after a hyphen or code 172 does not end the word: the CR is kept and
                ' one more character is skipped, so a hyphenated word broken across lines is read
                ' whole and RemoveCRLF joins it later.
                If TCAsc = 13 Then
                    If i <> HYPHEN And i <> 172 Then Exit Do ' Found word end
                    Position = Position + 1
                ElseIf TCAsc = 11 Then
                    If i <> HYPHEN And i <> 172 Then Exit Do ' Found word end
                ElseIf TCAsc = HYPHEN Or TCAsc = 39 Then
                    PendingHyphePos = Len(TString)
                    If PendingHyphePos = 0 Then Exit Do ' found word end
                ElseIf TCAsc < Asc("!") Then
                    Exit Do ' found word end - this includes tabs, vbArrowTab, vbPageBreak, vbSpace, vbVerticalTab
                ElseIf TCAsc = 160 Then  'non-breaking space
                    Exit Do
                Else
                    ' Other punctuation is kept only when a letter or digit follows, so 'a.m'
                    ' stays one word; a period followed by anything else ends the word without the
                    ' period and flags a possible abbreviation.
                    If Position + 1 < SpellTextLength() Then
                        NextChar = GetSpellText(Position + 2, 1)
                        NextCharAsc = Asc(NextChar)
                        If IsAlpha(NextCharAsc) Or IsANumber(NextCharAsc) Then
                            ' It's OK
                        Else
                            If TCAsc = Asc(".") Then
                                bPossibleAbbreviation = True
                            End If
                            Exit Do  ' Found word end
                        End If
                    Else
                        Exit Do ' Reached end of text
                    End If
                End If
            End If

            TString = TString & TChar
            Position = Position + 1
            i = TCAsc
        Loop

        ' A hyphen or apostrophe left as the last character is dropped; e.g. 'word-' has length 5
        ' and PendingHyphePos 4, so it becomes 'word'.
        If PendingHyphePos > 0 Then
            If PendingHyphePos + 1 = Len(TString) Then
                TString = Left(TString, PendingHyphePos)
            End If
        End If

        WordAtText = TString
        Exit Function

' On error the characters collected so far are returned.
ErrorHandler:
        Assert(False, "WordAtText")
        WordAtText = TString
    End Function

    ' Returns the text of the word at the specified position
    Private Function WordAtImage(ByVal Position As Integer) As String
        Dim i As Short
        Dim TChar, TString As String
        Dim TCAsc As Short

        On Error GoTo ErrorHandler

        ' Image words end only at a space, a non-breaking space, or a CR or vertical tab not
        ' preceded by a hyphen or code 172; LF is never added, and punctuation stays in the word
        ' for CheckAWord to strip.
        TString = ""
        bPossibleAbbreviation = False

        Do While Position < FullPageLength
            TChar = Mid(FullPageStr, Position + 1, 1)
            TCAsc = Asc(TChar)

            If TCAsc = 32 Or TCAsc = 160 Then
                Exit Do
            ElseIf TCAsc = 13 Or TCAsc = 11 Then
                If i <> 45 And i <> 172 Then Exit Do
            End If
            If TCAsc <> 10 Then
                TString = TString & TChar
            End If
            Position = Position + 1
            i = TCAsc
        Loop

        WordAtImage = TString

        ' A trailing period on a word longer than one character flags a possible abbreviation; in
        ' this mode the period stays in the returned word.
        If Len(TString) > 1 Then
            If Mid(TString, Len(TString), 1) = "." Then bPossibleAbbreviation = True
        End If

        Exit Function
ErrorHandler:
        Assert(False, "WordAtImage")
        WordAtImage = TString
    End Function

    ' Returns the position of the next word
    Private Function NextWordPosition(ByVal Position As Integer) As Integer
        ' Returns the 0-based offset of the next word start at or after Position, or -1 when the
        ' text is used up.
        On Error GoTo ErrorHandler

        If bSpellCheckImage Then
            Return NextWordPositionImage(Position)
        Else
            Return NextWordPositionText(Position)
        End If
ErrorHandler:
        Assert(False, "NextWordPosition")
    End Function

    ''' <summary>
    ''' Text words begin at a letter or digit; the ByRef parameter changes only NextWordPosition's
    ''' own copy.
    ''' </summary>
    Private Function NextWordPositionText(ByRef Position As Integer) As Integer
        Dim TChar As String
        Dim NextCharAsc As Short

        Do While Position < SpellTextLength()
            TChar = GetSpellText(Position + 1, 1)

            NextCharAsc = Asc(TChar)
            If IsAlpha(NextCharAsc) Or IsANumber(NextCharAsc) Then
                Exit Do ' found it
            Else
                Position = Position + 1
            End If
        Loop

        If Position >= SpellTextLength() Then
            Return -1 ' no more words until end of text
        Else
            Return Position
        End If
    End Function

    ''' <summary>
    ''' Image words begin at any character other than LF, CR, vertical tab, space or non-breaking
    ''' space, so punctuation can start a word.
    ''' </summary>
    Private Function NextWordPositionImage(ByRef Position As Integer) As Integer
        Dim TChar As String
        Dim NextCharAsc As Short

        Do While Position < FullPageLength
            TChar = Mid(FullPageStr, Position + 1, 1)

            NextCharAsc = Asc(TChar)
            If NextCharAsc <> 10 And NextCharAsc <> 13 And NextCharAsc <> 11 And NextCharAsc <> 32 And NextCharAsc <> 160 Then
                Exit Do ' found it
            Else
                Position = Position + 1
            End If

        Loop

        If Position >= FullPageLength Then
            Return -1 ' no more words until end of text
        Else
            Return Position
        End If
    End Function

    ' Returns the position of the first word to check, or -1 if none
    Private Function SpellCheckFirstWordPosition() As Integer
        Dim rv As Integer
        Dim p As Integer
        Dim TChar As String
        Dim TCAsc As Short

        On Error GoTo ErrorHandler
        Const HYPHEN As Short = 45

        ' The start offset comes from the first selected image word, from the diagram start
        ' offset, or from the text caret; a caret at the very end wraps to 0.
        If bSpellCheckImage Then
            p = CharFromVirWord(Document(SpellCheckDocTag).gSelectStartWord) - 1
        ElseIf bSpellCheckDiagram Then
            If dgmPos = dgmTBI.TextLength Then dgmPos = 0
            p = dgmPos
        Else
            p = Document(SpellCheckDocTag).TextBox.SelStart
            If p = Document(SpellCheckDocTag).TextBox.TextLength Then
                p = 0
            End If
        End If

        If p = 0 Then ' First word
            ' Nothing here
        Else
            ' GetSpellText is 1-based, so p + 1 reads the character just after the caret; a letter
            ' there means checking starts right at the caret.
            TChar = GetSpellText(p + 1, 1)
            If Len(TChar) > 0 Then
                If IsAlpha(Asc(TChar)) Then ' In a word
                    GoTo ReadBackWords2
                End If
            End If
            ' Otherwise it walks back over letters, and over hyphens, apostrophes or code 172 that
            ' follow a letter, to the start of the word before the caret. E.g. in 'the cat sat'
            ' with the caret at 7, p stops at the space at 3 and returns 4, so 'cat' is checked
            ' first.
            Do
                p = p - 1
                If p = 0 Then
                    Exit Do
                Else
                    TCAsc = Asc(GetSpellText(p + 1, 1))

                    If Not IsAlpha(TCAsc) Then
                        If TCAsc = HYPHEN Or TCAsc = 39 Or TCAsc = 172 Then
                            If Not IsAlpha(Asc(GetSpellText(p, 1))) Then
                                p = p + 1
                                Exit Do
                            End If
                        Else
                            p = p + 1
                            Exit Do
                        End If
                    End If
                End If
            Loop
            rv = NextWordPosition(p)
            SpellCheckFirstWordPosition = rv
            Exit Function

ReadBackWords2:
            rv = NextWordPosition(p)
            SpellCheckFirstWordPosition = rv
            Exit Function

        End If
        rv = NextWordPosition(p)
        SpellCheckFirstWordPosition = rv
        Exit Function

ErrorHandler:
        Assert(False, "SpellCheckFirstWordPosition")
        Resume Next
    End Function

    Private Function GetSpellText(ByVal intPos As Integer, ByVal intLen As Integer) As String
        On Error GoTo ErrorHandler
        ' Returns a 1-based substring of the diagram box copy or of the page reading string; any
        ' error returns an empty string.
        If bSpellCheckDiagram Then
            Return Mid(dgmText, intPos, intLen)
        Else
            Return Mid(FullPageStr, intPos, intLen)
        End If
ErrorHandler:
        Return ""
    End Function

    Private Function SpellTextLength() As Integer
        ' Length bound for the same text that GetSpellText reads; dgmText is a copy, so a diagram
        ' replacement must refresh it.
        If bSpellCheckDiagram Then
            Return dgmTBI.TextLength
        Else
            Return FullPageLength
        End If
    End Function

    Public Sub SpellCheckRestartAtError()
        ' Reopens the dialog on the stored error word without reading the text again.
        IncorrectWord(SpellCheckDocTag, SpellCheckErrorWord, SpellCheckErrorPosition, SpellCheckErrorLen, SpellCheckErrorLang)
    End Sub

    ' This is called when we have found a misspelled word. Position and WLen are updated
    Private Sub IncorrectWord(ByVal DocTag As Short, ByRef Word As String, ByRef Position As Integer, ByRef WLen As Short, ByVal lang As Short)
        Dim i As Short
        Dim mySR As String
        Dim dlgLeft, dlgTop, dlgRight, dlgBottom As Integer
        Dim bHaveCorrections As Boolean

        On Error GoTo ErrorHandler

        ' The error fields are set first because every dialog action, replacement and dictionary
        ' edit works from them.
        SpellCheckErrorPosition = Position
        SpellCheckErrorLen = WLen
        SpellCheckErrorWord = Word
        SpellCheckErrorLang = lang

        ' Get bounding rectangle of misspelled word
        If bSpellCheckImage Then
            ' questionable behavior in Novice mode if multiple images occur on one page
            If bHyphenatedWord Then
                'get next image pos here
                HighlightImageMatch(DocTag, VirWordFromChar(Position + 1), 2)
            Else
                HighlightImageMatch(DocTag, VirWordFromChar(Position + 1), 1)
            End If
            ' For a line-broken hyphenated word the highlight covers two image words; the
            ' resulting selection rectangle is the area the dialog must not cover.
            getImageSelectionRect(DocTag, dlgLeft, dlgTop, dlgRight, dlgBottom)
            ' While underlying text is being edited, the dialog is hidden and the edit box is
            ' moved to this word instead.
            If bEditingUnderlyingText Then
                frmCorrectSpell.Hide()
                SpellCheckDialogShown = False
                EditOCRClickedInImage(VirWordFromChar(Position + 1))
            End If
        ElseIf bSpellCheckDiagram Then
            ' A diagram box's bounds are relative to its parent, so the offsets of every ancestor
            ' are added to get outer coordinates.
            Dim rtb As RichTextBox = dgmTBI.UnderlyingObject
            Dim rect As Rectangle = rtb.Bounds
            Dim ctlParent As Control = rtb.Parent
            Do While Not ctlParent Is Nothing
                rect.Offset(ctlParent.Left, ctlParent.Top)
                ctlParent = ctlParent.Parent
            Loop
            dlgLeft = rect.Left
            dlgRight = rect.Right
            dlgTop = rect.Top
            dlgBottom = rect.Bottom
            dgmTBI.SelLength = 0
            dgmTBI.SelStart = SpellCheckErrorPosition
            ' A hyphenated word's span also holds the break character that RemoveCRLF removed,
            ' hence one extra selected character.
            If bHyphenatedWord Then
                dgmTBI.SelLength = SpellCheckErrorLen + 1
            Else
                dgmTBI.SelLength = SpellCheckErrorLen
            End If
            CType(Document(DocTag).Diagram, ScrollableControl).ScrollControlIntoView(rtb.Parent)
        Else
            If bHyphenatedWord Then
                TextBoxSelectGetRect(DocTag, Position, SpellCheckErrorLen + 1, dlgLeft, dlgTop, dlgRight, dlgBottom)
            Else
                TextBoxSelectGetRect(DocTag, Position, SpellCheckErrorLen, dlgLeft, dlgTop, dlgRight, dlgBottom)
            End If
        End If

        With frmCorrectSpell
            .ReplaceList.Items.Clear()
            .TextOrig.Text = Word
            .TextReplace.Text = ""

            .SetCaptionByLang() ' currently a language-dependent feature

            ' move the dialog if necessary to uncover the misspelled word
            .dontCoverError(dlgLeft, dlgTop, dlgRight, dlgBottom)

            ' Make sure Form is displayed before List is filled so Focus is set and
            ' we can reliably tell if the correct word is selected by default
            Application.DoEvents()

            On Error GoTo NoCorrections

            ' Words with a hyphen or apostrophe get no suggestions; bHaveCorrections stays False,
            ' so the no-corrections entry is shown.
            If InStr(Word, "-") Then
                '! If hyphen contained in word, do not attempt correction (Hypen suggestions coming in future)'                Hyphenation problem
            ElseIf InStr(Word, "'") Then
                '! If apostrophe contained in word, do not attempt correction (apostrophe suggestions coming in future)'  Apostrophe problem
            Else
                On Error GoTo ErrorHandler

                Dim suggestions As New List(Of String)
                Dim suggCount As Short
                ' Suggestions are asked for the word with outer punctuation stripped.
                suggestions = hunSpell.Suggest(NHSRemovePunctuation(Word))
                suggCount = suggestions.Count
                If gSpellLimitSuggestions Then   'Bug 5117 - it is possible to have a large child level dict and not have a child list, so we check for load result instead of size
                    If WordListIsLoadedInPredictor(strChildDictListName) Then
                        'we already have a list, no need to reload it
                    Else
                        frmCorrectSpell.Cursor = Cursors.WaitCursor
                        WaitPointers()
                        UpdateStatusDisplay(LocaleModule.GetMsg(9064)) '"Spelling Suggestions Word List Loading ..."
                        ActivePointers()
                        frmCorrectSpell.Cursor = Cursors.Default
                        ClearStatusDisplay()
                    End If
                    ' With the limit on and the list named by strChildDictListName loaded, only
                    ' suggestions found in that list are offered; e.g. three suggestions with one
                    ' in the list leave one entry. Without the list, all are offered.
                    If WordListIsLoadedInPredictor(strChildDictListName) Then
                        For i = 1 To suggCount
                            mySR = suggestions(i - 1)
                            If WordIsInLoadedPredictorList(strChildDictListName, mySR) Then
                                .ReplaceList.Items.Add(mySR)
                            Else
                                'no suggest
                            End If

                        Next i
                    Else
                        For i = 1 To suggCount
                            mySR = suggestions(i - 1)
                            .ReplaceList.Items.Add(mySR)
                        Next i
                    End If
                Else
                    For i = 1 To suggCount
                        mySR = suggestions(i - 1)
                        .ReplaceList.Items.Add(mySR)

                    Next i
                End If

                ' NoSpellingCorrections is updated only on this path, not for words with a hyphen
                ' or apostrophe.
                NoSpellingCorrections = (.ReplaceList.Items.Count = 0)
                bHaveCorrections = Not NoSpellingCorrections
            End If

' Also reached when an error occurs in the hyphen and apostrophe test, since such errors jump
' here.
NoCorrections:
            On Error GoTo ErrorHandler

            If Not bHaveCorrections Then
                .ReplaceList.Items.Add(LocaleModule.GetMsg(9063)) ' "(No spelling corrections appropriate)"
                .TextReplace.Text = ""
                spellCheckLogUserEvent(331, Word)
                KWSLogDataPoint(DataPoints.ActionIndex.SPELLCHECKERRORNOSUGGESTIONS, Word)
            Else
                ' The first suggestion is filled in as the replacement.
                .TextReplace.Text = .ReplaceList.Items(0)
            End If

            If FirstCheck Then
                ActivePointers()
            Else
                SpellPointers(Cursors.Default)
            End If
            FirstCheck = False
            ' The first error opens the dialog modally, so this call returns only when the dialog
            ' closes, and its buttons drive the rest of the run; later errors only refresh its
            ' contents and make Ignore the default button.
            If Not SpellCheckDialogShown Then
                KWSLogDataPoint(DataPoints.ActionIndex.INTERACTIVESPELLCHECK, "")
                SpellCheckDialogShown = True
                .ShowDialog(Document(DocTag))
            Else
                .AcceptButton = .IgnoreButton
            End If
        End With

        Exit Sub

ErrorHandler:
        Assert(False, "IncorrectWord")
        Resume Next

    End Sub

    ' This is called when the user presses the Ignore button in the Correct Spell dialog
    Public Sub SkipIncorrectWord()
        spellCheckLogUserEvent(330, frmCorrectSpell.TextOrig.Text)
        KWSLogDataPoint(DataPoints.ActionIndex.SPELLCHECKERRORIGNORED, frmCorrectSpell.TextOrig.Text)
        ' Ignore resumes at the first word after the error span.
        ContinueFrom(SpellCheckErrorPosition + SpellCheckErrorLen)
    End Sub

    Public Sub ContinueFrom(ByVal Position As Integer)
        ' Seeks the next word start from Position and resumes the walk without forcing past the
        ' start word.
        ContinueSpellCheck(NextWordPosition(Position), False)
    End Sub

    ' This replaces the word starting at 1 based Position and returns the new position of the space or punctuation after the new word
    Public Function SpellCheckReplaceWord(ByVal NewWord As String, ByRef OldWord As String, Optional ByVal popupMenu As Boolean = False) As Integer
        Dim rv As Integer
        Dim lWord As Short

        On Error GoTo ErrorHandler

        ' An empty replacement changes nothing and returns 0.
        If Len(NewWord) = 0 Then Exit Function

        ' strip off the "." if the original word was abbreviation of a word
        If Mid(NewWord, Len(NewWord), 1) = "." And bPossibleAbbreviation Then
            NewWord = Mid(NewWord, 1, Len(NewWord) - 1)
        End If
        lWord = Len(NewWord)
        If lWord <= 0 Then Exit Function
        ' Each mode writes to its own store: OCR words for images, the box for diagrams, and the
        ' text box otherwise.
        If bSpellCheckImage Then
            SpellCheckReplaceImage(NewWord, OldWord)
        ElseIf bSpellCheckDiagram Then
            SpellCheckReplaceInDiagram(NewWord)
        Else
            SpellCheckReplaceText(NewWord, popupMenu)
        End If

        Document(SpellCheckDocTag).MarkDirty()
        WordsChanged = WordsChanged + 1
        spellCheckLogUserEvent(329, OldWord, NewWord)
        KWSLogDataPoint(DataPoints.ActionIndex.SPELLCHECKERRORREPLACED, OldWord & "§" & NewWord)

        If Not bSpellCheckDiagram Then
            ' The reading string is refreshed so later reads see the new text; diagrams refresh
            ' dgmText inside their own replacement.
            SetupReadingStringQuick(SpellCheckDocTag, Nothing, False)
        End If
        ' Returns the offset just past the new word; e.g. 'teh' at 40 replaced by 'there' returns
        ' 45. AdjustPointers first moves the start marker if it lies after the edit.
        AdjustPointers(SpellCheckErrorPosition, SpellCheckErrorLen, lWord)
        rv = SpellCheckErrorPosition + lWord
        Return rv

ErrorHandler:
        Assert(False, "SpellCheckReplaceWord")
        Resume Next
    End Function

    Private Sub SpellCheckReplaceInDiagram(ByVal newWord As String)
        ' Selects the error span in the box, types the new word over it, puts the caret after it
        ' and copies the text into dgmText again so GetSpellText sees the new offsets, then
        ' commits the box to the diagram.
        dgmTBI.SelLength = 0
        dgmTBI.SelStart = SpellCheckErrorPosition
        dgmTBI.SelLength = SpellCheckErrorLen
        dgmTBI.SelText = newWord
        dgmTBI.SelLength = 0
        dgmTBI.SelStart = dgmTBI.SelStart + Len(newWord)
        dgmText = dgmTBI.Text
        Document(SpellCheckDocTag).Diagram.CommitRTBChange(dgmTBI.UnderlyingObject)
    End Sub

    Public Sub SpellCheckReplaceImage(ByRef NewWord As String, ByVal OldWord As String)
        Dim vWordNum As Integer, OcrPg As OCRINTERFACELib.PAGE, vWord1 As VWord, vWord2 As VWord
        Dim NewWord2 As String, OldWord2 As String, nText As String, ignoreBool As Boolean

        On Error GoTo ErrorHandler

        ' While the underlying text is edited, the word goes into the edit box rather than the OCR
        ' words, passed through FixOCRSpaces and brace escaping first.
        If bEditingUnderlyingText Then ' if editing the underlying text of an image, change it to the new process 5/16/07
            ' var 'NewWord' better still contain non-fixed spaces here
            NewWord = FixOCRSpaces(NewWord)
            ' wrap braces with to escape DC2 text in it
            NewWord = EditOCR.EscapeBraceCharacters(NewWord)
            'replace to look like image of text
            Document(SpellCheckDocTag).txtEditOCR.Text = NewWord

            ' For a hyphenated word the edit box is moved to the second image word, which is
            ' blanked with a non-breaking space, and the error position moves on to that word.
            If bHyphenatedWord Then
                Application.DoEvents()

                frmCorrectSpell.Hide()

                SpellCheckDialogShown = False
                'Bug 5108 - sometimes misspelled dash-linked word is not in the last TB. we resync with the image instead
                EditOCRClickedInImage(VirWordFromChar(SpellCheckErrorPosition + 1))
                ' now we have the next virtual word selected in the edit box
                ' put the right one in the edit box
                Document(SpellCheckDocTag).txtEditOCR.Text = Chr(160)
                SpellCheckErrorPosition = NextWordPosition(SpellCheckErrorPosition + 1)
            End If
            Exit Sub
        End If

        ' Get current vWord
        vWordNum = VirWordFromChar(SpellCheckErrorPosition + 1)
        'Changes to scraping spell check dialog 7/28/06 1327
        If vWords(vWordNum).WordID > 0 Then
            NewWord = FixOCRSpaces(NewWord)
        ElseIf vWords(vWordNum).WordID = 0 Then
            'keep spaces
        End If

        OcrPg = OcrPage(Document(SpellCheckDocTag).NumOcrPage)
        vWord1 = VirGetWordN(SpellCheckDocTag, OcrPg, CShort(vWordNum))
        ' A hyphenated word spans two virtual words: the whole replacement goes into the first in
        ' place of its first half, and the second half is blanked with a non-breaking space. E.g.
        ' 'recog-' and 'nize,' with 'recognize': if IsPostfixPunctuation accepts the comma, the
        ' first becomes 'recognize,' and the second loses 'nize,'.
        If bHyphenatedWord Then
            ' If the second virtual word cannot be read, control jumps to the single-word
            ' replacement.
            On Error GoTo ReplaceSingleWord
            vWord2 = VirGetWordN(SpellCheckDocTag, OcrPg, CShort(vWordNum + 1))
            If Len(vWord2.text) > Len(hyphenatedWordSecondHalf) Then
                Dim Prefix As String = Mid(vWord2.text, Len(hyphenatedWordSecondHalf) + 1, 1)
                If IsPostfixPunctuation(Asc(Prefix)) Then
                    NewWord2 = NewWord & Prefix
                    OldWord2 = hyphenatedWordSecondHalf & Prefix
                Else
                    NewWord2 = NewWord
                    OldWord2 = hyphenatedWordSecondHalf
                End If
            Else
                NewWord2 = NewWord
                OldWord2 = hyphenatedWordSecondHalf
            End If
            nText = ReplaceSubString(vWord1.text, hyphenatedWordFirstHalf, NewWord2)
            VirSetWordNText(SpellCheckDocTag, CShort(vWordNum), nText)
            nText = ReplaceSubString(vWord2.text, OldWord2, Chr(160))
            VirSetWordNText(SpellCheckDocTag, CShort(vWordNum + 1), nText)
            VirInvalidateAndMarkDirty(SpellCheckDocTag)
            Document(SpellCheckDocTag).CacheHSN(ignoreBool) ' this no longer saves the ocr page
            SaveCurrentOCRPage(SpellCheckDocTag) '3/19/08
            Exit Sub
        End If

ReplaceSingleWord:
        ' A single virtual word has the old text replaced in place, and its text and OCR data are
        ' updated before the page is saved.
        nText = ReplaceSubString(vWord1.text, OldWord, NewWord)
        VirSetWordNTextAndOCR(SpellCheckDocTag, CShort(vWordNum), nText)
        Document(SpellCheckDocTag).CacheHSN(ignoreBool) ' this no longer saves the ocr page
        SaveCurrentOCRPage(SpellCheckDocTag)
        Exit Sub

ErrorHandler:
        Assert(False, "SpellCheckReplaceImage")
        Resume Next
    End Sub

    ' Maintain the state of the external pointers that may have been affected by the spell
    '   current word misapelled. The pos and len params are the pos and len of the misspelled word,
    '   the NewLen param is the length of the replacement word.
    Private Sub AdjustPointers(ByVal Pos As Integer, ByVal OldLen As Integer, ByVal NewLen As Integer)
        ' Only a start point after the edited span moves; e.g. start 100 and an error at 20 of
        ' length 3 replaced by 5 characters gives 102, while a start before or inside the span
        ' stays put.
        If SpellCheckStartPosition > Pos + OldLen Then
            SpellCheckStartPosition = SpellCheckStartPosition + NewLen - OldLen
        End If
    End Sub

    Public Sub SpellingReport()
        Dim Text, SpellTerm As String

        ' Nothing is posted when no word was checked. Interactive runs report words checked and
        ' corrected, with a separate message for exactly one correction; background runs report
        ' words checked and misspelled, marked as partial when interrupted.
        If WordsChecked > 0 Then
            If bInteractive Then
                If WordsChanged = 1 Then
                    Text = WordsChecked & LocaleModule.GetMsg(9062) '" word checked, 1 corrected."
                Else
                    Text = WordsChecked & LocaleModule.GetMsg(9061) & WordsChanged & LocaleModule.GetMsg(9058) '" words checked, " & WordsChanged & " corrected."
                End If
                spellCheckLogUserEvent(332, Text)
            Else
                If spellcheckInterrupted Then
                    SpellTerm = LocaleModule.GetMsg(9055) '" so far"
                Else
                    SpellTerm = ""
                End If
                Text = WordsChecked & LocaleModule.GetMsg(9060) & SpellTerm & ", " & WordsMisspelled & LocaleModule.GetMsg(9057) ' " misspelled"
            End If
            UpdateStatusDisplay(Text)
            ' Lets the next key press clear the status line.
            gClearStatusOnKey = True
        End If
    End Sub

    ' Add the word to the custom dictionary without adding to the current spell check process
    Public Sub AddWordToDictionaryOnly(ByRef Word As String)
        On Error GoTo ErrorHandler

        ' Words that fail LegalWord are dropped without a message; accepted ones go to the custom
        ' file and the live checker, but no run is resumed.
        If LegalWord(Word) Then
            ' Add word to the NHSpell personal dictionary 1/6/2009
            AddWordToNHSpellPersonalDict(Word)
            hunSpell.Add(Word) ' Tell hunspell we have added a new word

        End If
        Exit Sub

ErrorHandler:
        Assert(False, "AddWordToDictionaryOnly")
    End Sub

    Public Sub DeleteWordsFromPersonalDictionary(ByRef lWords As List(Of String))
        Dim Word As String
        Dim wordFound As Boolean

        On Error GoTo ErrorHandler

        ' Streams the custom file into a copy named with a trailing '~', leaving out the words in
        ' lWords, and swaps the copy in only when something was removed; otherwise the copy stays
        ' beside the file.
        If FileExists(CustomDicFile) Then
            wordFound = False
            ' Copy all the words that are not deleted from the custom dictionary into a temporary file
            Using kCustomDict As New IO.StreamReader(CustomDicFile)
                Using tempKCustomDict As New IO.StreamWriter(CustomDicFile & "~", False)

                    Do While kCustomDict.Peek() <> -1
                        Word = kCustomDict.ReadLine()
                        If lWords.Contains(Word) Then
                            wordFound = True
                        Else
                            tempKCustomDict.WriteLine(Word)
                        End If
                    Loop
                    tempKCustomDict.Close()
                End Using
                kCustomDict.Close()
            End Using

            If wordFound Then
                ' Delete current custom dictionary and rename the temporary NHSpell file to custome dictionary
                File.Delete(CustomDicFile)
                File.Move(CustomDicFile & "~", CustomDicFile)

                ' Update our variables
                Dim langActive As Short = SpellCheckLangInitialized
                ' Terminating first clears the recorded language, so SpellCheckInit skips its
                ' early exit and rebuilds the checker from the dictionaries and the rewritten
                ' custom file, and removed words stop being accepted.
                SpellCheckTerminate()
                SpellCheckInit(langActive)
            End If
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "DeleteWordsFromPersonalDictionary")
    End Sub

    Public Function GetPersonalDictionaryWordList() As List(Of String)
        Dim Word As String
        ' Returns the custom file's lines in file order, or Nothing when the file does not exist,
        ' so callers must handle both Nothing and an empty list.
        If FileExists(CustomDicFile) Then
            GetPersonalDictionaryWordList = New List(Of String)
            Using kCustomDict As New IO.StreamReader(CustomDicFile)

                Do While kCustomDict.Peek() <> -1
                    Word = kCustomDict.ReadLine()
                    GetPersonalDictionaryWordList.Add(Word)
                Loop
                kCustomDict.Close()
            End Using
        Else
            GetPersonalDictionaryWordList = Nothing
        End If


    End Function

    Public Function GetAllSpellingSuggestions(ByVal strWord As String) As List(Of String)
        ' Raw suggestions for strWord, with no punctuation stripping or word-list filtering.
        Return hunSpell.Suggest(strWord)
    End Function

    Private Sub AddWordToNHSpellPersonalDict(ByRef Word As String)
        ' Appends one word per line and creates the file if needed; SpellCheckInit reads it back
        ' line by line.
        Using kCustomDict As New IO.StreamWriter(CustomDicFile, True)
            kCustomDict.WriteLine(Word)
            kCustomDict.Close()
        End Using
    End Sub

    Private Function NHSRemovePunctuation(ByRef inWord As String) As String
        ' trim to remove leading/trailing spaces
        inWord = Trim(inWord)

        Dim sChar As Char
        Dim nStartPos As Short
        Dim nEndPos As Short

        Dim nLenWord As Short = inWord.Length
        Dim nLenLessOne As Short = nLenWord - 1

        ' check for leading symbols or punctuation
        For nStartPos = 0 To nLenLessOne
            sChar = inWord.Chars(nStartPos)
            If Not Char.IsSymbol(sChar) Then
                If Not Char.IsPunctuation(sChar) Then
                    Exit For 'first char thst's not a symbol or punctuation
                End If
            End If
        Next

        'if it's all punctuation just skip the ending chars loop and return with blank
        If nStartPos = nLenWord Then Return ""

        ' check for trailing symbols or punctuation
        nEndPos = nStartPos
        ' Scans back from the end and stops at nStartPos at the latest, since that character is
        ' known to be neither symbol nor punctuation.
        For nEndPos = nLenLessOne To nStartPos Step -1
            sChar = inWord.Chars(nEndPos)
            If Not Char.IsSymbol(sChar) Then
                If Not Char.IsPunctuation(sChar) Then
                    Exit For
                End If
            End If
        Next
        Return inWord.Substring(nStartPos, (nEndPos - nStartPos) + 1)
    End Function

    Public Sub AddWordToDictionary(ByRef Word As String, ByVal hWnd As Integer)
        Dim wordWasAdded As Boolean = False
        On Error GoTo ErrorHandler

        'Bug 1039 - need to strip punct, then run valid word code
        If VerifyAddWord(Word, hWnd) Then
            ' Add word to the NHSpell personal dictionary 1/6/2009
            AddWordToNHSpellPersonalDict(Word)
            hunSpell.Add(Word) ' Tell hunspell we have added a new word
            wordWasAdded = True
        End If
        ' When the request came from the correction dialog, whose handle matches hWnd, the run
        ' goes on past the word as Ignore would; the word also goes to WPAddWord.
        If wordWasAdded Then
            If hWnd = frmCorrectSpell.Handle.ToInt32 Then
                'replace text box with this word
                SkipIncorrectWord()
            End If
            WPAddWord(Word)
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "AddWordToDictionary")

    End Sub

    Public Function VerifyAddWord(ByRef Word As String, ByVal hWnd As Integer) As Boolean
        On Error GoTo ErrorHandler
        VerifyAddWord = True
        Dim cap, msg As String
        Dim iDlgLeft, iDlgTop As Integer
        Dim tooltip As Boolean
        ' Returns True for a word LegalWord accepts; otherwise shows an informational OK box owned
        ' by hWnd and returns False. The position variables carry the button and icon flags here.
        If Not LegalWord(Word) Then
            msg = LocaleModule.GetMsg(9066) & Word & LocaleModule.GetMsg(9056)   ' "A valid new word cannot contain any spaces, punctuation, or special symbols. Try again."
            cap = "" 'be caption
            iDlgLeft = MB_OK
            iDlgTop = MB_ICONINFORMATION
            tooltip = False
            DALNELIOBox(msg, cap, iDlgLeft, iDlgTop, tooltip, hWnd)
            VerifyAddWord = False
        End If
        Exit Function
ErrorHandler:
        tooltip = False
        cap = "VerifyAddWord"
        Assert(tooltip, cap)
        Resume Next
    End Function

    Private Function LegalWord(ByRef Word As String) As Boolean
        On Error GoTo ErrorHandler

        ' Accepts 1 to 50 characters that are letters, plus hyphens or apostrophes not at either
        ' end; digits and other symbols fail. E.g. "don't" and 'well-known' pass, while '-ing',
        ' 'abc1' and a 51-letter word fail.
        LegalWord = False ' Pessimism

        Dim lWord As Integer = Len(Word)
        If lWord < 1 Or lWord > 50 Then
            Exit Function
        End If

        Dim tst As Integer
        For tst = 1 To lWord
            Dim c As Short = Asc(Mid(Word, tst, 1))
            If Not IsAlpha(c) Then
                If c = 45 Or c = 39 Then ' hyphen or apostrophe
                    If tst = 1 Or tst = lWord Then Exit Function
                Else
                    'Bug 4046 - NHspell doesn't like numbers in addword 4/30/2014
                    Return False
                End If
            End If
        Next

        ' All's OK
        Return True

ErrorHandler:
        Assert(False, "LegalWord")

    End Function

    Public Sub LoadSpellCheckSettings(ByVal nLanguage As Short)
        On Error GoTo ErrorHandler

        Dim langDir As String
        Dim userDic As String

        ' Only the primary language counts; each known one picks a dictionary folder and a custom
        ' file of its own, and any other falls back to US English.
        nLanguage = Language.GetPrimaryLangFromID(nLanguage)

        If nLanguage = kLanguage.eDutch Then
            nSpellCheckLanguage = kLanguage.eDutch
            langDir = "nl"
            userDic = "\MySpellCheckDutch.dic"
        ElseIf nLanguage = kLanguage.eFrench Then
            nSpellCheckLanguage = kLanguage.eFrench
            langDir = "fr-reform"
            userDic = "\MySpellCheckFrench.dic"
        ElseIf nLanguage = kLanguage.eGerman Then
            nSpellCheckLanguage = kLanguage.eGerman
            langDir = "de-DE"
            userDic = "\MySpellCheckGerman.dic"
        ElseIf nLanguage = kLanguage.eItalian Then
            nSpellCheckLanguage = kLanguage.eItalian
            langDir = "it_IT"
            userDic = "\MySpellCheckItalian.dic"
        ElseIf nLanguage = kLanguage.ePortuguese Then
            nSpellCheckLanguage = kLanguage.ePortuguese
            langDir = "pt-PT-AO"
            userDic = "\MySpellCheckPortuguese.dic"
        ElseIf nLanguage = kLanguage.eSpanish Then
            nSpellCheckLanguage = kLanguage.eSpanish
            langDir = "es-ES"
            userDic = "\MySpellCheckSpanish.dic"
        ElseIf nLanguage = kLanguage.eSwedish Then
            nSpellCheckLanguage = kLanguage.eSwedish
            langDir = "sv_SE"
            userDic = "\MySpellCheckSwedish.dic"
        Else ' Default English American
            nSpellCheckLanguage = kLanguage.eEngUSA
            langDir = "en-US"
            userDic = "\MySpellCheck.dic"

        End If

        ' MainDicFile is a base path without extension; SpellCheckInit adds .aff and .dic to it.
        MainDicFile = CommonDALNELIOFilesLoc & langDir
        CustomDicFile = gUserAppDataDir & userDic
        Exit Sub

ErrorHandler:
        Assert(False, "LoadSpellCheckSettings")
        Resume Next

    End Sub

    Public Sub SpellPointers(ByVal PointerStyle As Cursor)
        Dim i As Short
        On Error Resume Next

        ' Sets the cursor on the dialog and on each of its direct controls unless
        ' CheckAlreadyWaiting returns True; per-control errors are ignored.
        If CheckAlreadyWaiting() Then Exit Sub
        frmCorrectSpell.Cursor = PointerStyle
        For i = 0 To frmCorrectSpell.Controls.Count - 1
            frmCorrectSpell.Controls(i).Cursor = PointerStyle
        Next
    End Sub
    '************************************************
    ' changeAllList handling
    Private replaceAllList() As tReplaceAllList
    ''' <summary>
    ''' Counts of used entries; the arrays grow by one slot per entry with ReDim Preserve.
    ''' </summary>
    Private nReplaceAllList As Short
    Private nSkipList As Short

    Private Sub initChangeAllList()
        ' The array keeps one slot but the count is zero, so lookups ignore it and the first added
        ' pair goes into slot 0.
        ReDim replaceAllList(0)
        nReplaceAllList = 0
    End Sub

    Public Sub AddWordToChangeAllList(ByVal replaceText As String, ByVal OriginalText As String, ByVal lang As Integer)
        On Error GoTo ErrorHandler
        replaceText = Trim(replaceText)
        OriginalText = Trim(OriginalText)
        'split ends if only one word is selected in diagram
        If Len(replaceText) <= 0 Or Len(OriginalText) <= 0 Then
            Exit Sub
        ElseIf IsOnReplaceAllList(OriginalText, lang) >= 0 Then
            Exit Sub
        End If
        ReDim Preserve replaceAllList(nReplaceAllList)
        replaceAllList(nReplaceAllList).oldText = OriginalText
        replaceAllList(nReplaceAllList).newText = replaceText
        replaceAllList(nReplaceAllList).lang = lang
        nReplaceAllList = nReplaceAllList + 1

        Exit Sub

ErrorHandler:
        Assert(False, "AddWordToChangeAllList")
        Resume Next
    End Sub

    ' return the index of the text if inList, -1 otherwise
    Private Function IsOnReplaceAllList(ByRef Word As String, ByVal lang As Integer) As Short
        On Error GoTo ErrorHandler

        Dim i As Short
        IsOnReplaceAllList = -1
        If nReplaceAllList > 0 Then
            ' Linear search for the first entry with the same text and language; the same word in
            ' another language does not match.
            For i = 0 To nReplaceAllList - 1
                If replaceAllList(i).oldText = Word And replaceAllList(i).lang = lang Then
                    IsOnReplaceAllList = i
                    Exit Function
                End If
            Next i
        End If
        Exit Function

ErrorHandler:
        Assert(False, "IsOnReplaceAllList")
        Resume Next
    End Function

    '********************************************
    '
    ' Handling of a list of words that are to be
    ' skipped over without spell-checking.
    '
    '********************************************
    Private Structure tSkipAllList
        Dim text As String
        Dim lang As Integer
    End Structure

    Private SkipAllList() As tSkipAllList

    Public Sub AddWordToSkipAllList(ByVal Word As String, ByVal lang As Integer)
        '  bug 899 - shortcut for skip all command

        Word = Trim(Word)

        If Len(Word) <= 0 Then
            Exit Sub
        End If

        If Not IsOnSkipAllList(Word, lang) Then
            ReDim Preserve SkipAllList(nSkipList)
            SkipAllList(nSkipList).text = Word
            SkipAllList(nSkipList).lang = lang
            nSkipList = nSkipList + 1
        End If
    End Sub

    Private Function IsOnSkipAllList(ByRef Word As String, ByVal lang As Integer) As Boolean
        Dim i As Short

        IsOnSkipAllList = False

        If nSkipList <= 0 Then
            Exit Function
        End If

        ' The result is preset to True so the exit on a match inside the loop returns it; it is
        ' set back to False only when no entry matches both text and language.
        IsOnSkipAllList = True

        For i = 0 To nSkipList - 1
            If (SkipAllList(i).text = Word) And (SkipAllList(i).lang = lang) Then
                Exit Function
            End If
        Next i
        IsOnSkipAllList = False
        Exit Function
    End Function

    'Remove all CR controls from words with hyphenation
    Private Function RemoveCRLF(ByRef myStr As String) As String
        Dim Word As String
        Dim i As Short
        Dim TChar As String
        Dim TCAsc, lastChar As Short
        Const HYPHEN As Short = 45

        ' Drops CR, LF and vertical tab characters. At the first break right after a hyphen or
        ' code 172, the text so far, hyphen included, becomes the first half, the hyphen is cut
        ' from the word, and the rest is collected as the second half.
        lastChar = -1
        Word = ""
        bHyphenatedWord = False
        hyphenatedWordSecondHalf = ""
        For i = 1 To Len(myStr)
            TChar = Mid(myStr, i, 1)
            TCAsc = Asc(TChar)
            If TCAsc <> 13 And TCAsc <> 10 And TCAsc <> 11 Then
                Word = Word & TChar
                If bHyphenatedWord Then
                    hyphenatedWordSecondHalf = hyphenatedWordSecondHalf & TChar
                End If
            Else
                If Not bHyphenatedWord Then
                    If lastChar = HYPHEN Or lastChar = 172 Then
                        hyphenatedWordFirstHalf = Word
                        bHyphenatedWord = True
                        Word = Left(Word, Len(Word) - 1)
                    End If
                End If
            End If
            lastChar = TCAsc
        Next i
        'Bug 13 compare original word with current first half of split word

        If bHyphenatedWord Then
            ' tempFirstHalf is the first half without its hyphen. The hyphen is put back only when
            ' HyphenIsWrong returns False: 'well-' and 'known' give 'well-known' if 'wellknown'
            ' fails but both halves pass, while 'recog-' and 'nize' give 'recognize' when that
            ' joined form passes.
            Dim tempFirstHalf As String = Left(hyphenatedWordFirstHalf, Len(hyphenatedWordFirstHalf) - 1)
            If Not HyphenIsWrong(tempFirstHalf, hyphenatedWordSecondHalf) Then
                'Bug 13. keep the hyphen when both halves are correct words 4/5/2018
                Word = hyphenatedWordFirstHalf & hyphenatedWordSecondHalf
            End If
        End If
        RemoveCRLF = Word
    End Function

    Public Function SetEnglishSpellCheckDialect(ByVal nDialectCode As Short) As Boolean
        On Error GoTo ErrorHandler

        SetEnglishSpellCheckDialect = False

        ' Only allow known dialects
        If (nDialectCode <> SC_US_DIALECT) And (nDialectCode <> SC_UK_DIALECT) Then
            Exit Function
        End If
        ' A valid code is stored and saved as a preference; only when the loaded language is
        ' English is MainDicFile repointed and True returned, and the new dictionary takes effect
        ' the next time the checker is created.
        nSpellCheckEnglishDialect = nDialectCode
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "SpellCheckEnglishDialect", CStr(nSpellCheckEnglishDialect))

        If Language.GetPrimaryLangFromID(SpellCheckLangInitialized) = kLanguage.eEngUSA Then
            If nDialectCode = SC_US_DIALECT Then
                MainDicFile = CommonDALNELIOFilesLoc & "en-US"
            End If
            If nDialectCode = SC_UK_DIALECT Then
                MainDicFile = CommonDALNELIOFilesLoc & "en-GB"
            End If
            SetEnglishSpellCheckDialect = True

        End If
        Exit Function

ErrorHandler:
        Assert(False, "SpellCheck::SetEnglishSpellCheckDialect()")
        Resume Next
    End Function

    Public Function GetEnglishSpellCheckDialect() As Short
        On Error GoTo ErrorHandler

        GetEnglishSpellCheckDialect = nSpellCheckEnglishDialect
        Exit Function

ErrorHandler:
        Assert(False, "SpellCheck::GetEnglishSpellCheckDialect()")
        Resume Next
    End Function

    Public Sub InitSpellCheckEnglishDialect()
        On Error GoTo ErrorHandler
        ' Reads the saved dialect, US by default; a recognized value is applied again so the
        ' preference and MainDicFile agree.
        nSpellCheckEnglishDialect = GetIntFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "SpellCheckEnglishDialect", SC_US_DIALECT)
        Select Case nSpellCheckEnglishDialect
            Case SC_US_DIALECT
                SetEnglishSpellCheckDialect(SC_US_DIALECT)
            Case SC_UK_DIALECT
                SetEnglishSpellCheckDialect(SC_UK_DIALECT)
        End Select
        Exit Sub

ErrorHandler:
        Assert(False, "SpellCheck::InitSpellCheckEnglishDialect()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Checks one page without a dialog and records each misspelling, with its page and offset, in
    ''' frmRankSpell's accumulator. The page word count is recorded only when not cancelled.
    ''' bSpellCheckImage is used as the last DoSpellCheck or right-click spelling menu left it.
    ''' </summary>
    Public Sub AddPageToMisspellingAccumulator(ByRef intPageNum As Short)
        On Error GoTo ErrorHandler

        Dim p As Object
        Dim Word As String
        Dim WordLen As Short
        Dim Pos As Integer
        Dim WordCount As Short
        Dim vWord1, Lang As Integer

        SpellCheckInit()
        If SpellCheckLangInitialized = 0 Then
            Exit Sub
        End If

        SpellCheckDocTag = ActiveDocumentTag()
        If Document(SpellCheckDocTag).CurrentPage Is Nothing Then
            Exit Sub
        End If

        ' Moves to the requested page only when it is not the current one.
        If intPageNum <> Document(SpellCheckDocTag).CurrentPage.PageNumber Then
            p = Document(SpellCheckDocTag).CurrentSection.Pages(intPageNum)
            GoToPage(SpellCheckDocTag, intPageNum, False, False)
        End If

        If FullPageStr = "" Or Not ReadingStringUpToDate Then
            ReadingSetup()
            SetupReadingString(SpellCheckDocTag, False)
        End If

        ' Walks the words from the start of the page; errors skip to the next statement, and
        ' DoEvents on each word lets frmRankSpell set its cancel flag.
        Pos = NextWordPosition(0)
        WordCount = 0
        On Error Resume Next

        Do While Pos >= 0 And Not frmRankSpell.bRankSpellCancel
            Word = WordAt(Pos)
            WordLen = Len(Word)
            If bSpellCheckImage Then
                Word = StripPunctLeft(Word)
                Word = StripPunctRight(Word)
            End If
            If Document(SpellCheckDocTag).IsDisplayingPicture() Then
                vWord1 = VirWordFromChar(Pos + 1)
                Lang = ForeignLangAtImagePos(SpellCheckDocTag, vWord1)
            Else
                Lang = ForeignLangAtTextPos(SpellCheckDocTag, Pos)
            End If
            If Not Language.SamePrimaryLanguage(Lang, SpellCheckLangInitialized) Then
                SpellCheckInit(Lang)
            End If
            'BUG 3079 - remove CR controls from words with  hyphenation 
            Word = RemoveCRLF(Word)
            ' Every word read counts toward the page total, including skipped and correct ones.
            WordCount = WordCount + 1

            If Not IsOnSkipAllList(Word, Lang) Then
                If Not IsWordCorrect(Word) Then
                    If bPossibleAbbreviation Then
                        If Not IsOnSkipAllList(Word & ".", Lang) Then
                            If Not IsWordCorrect(Word & ".") Then
                                frmRankSpell.kSpellCheckAccumulator.AddMisspellingOccurrence(Word, 1, Lang, intPageNum, Pos)
                            End If
                        End If
                    Else
                        frmRankSpell.kSpellCheckAccumulator.AddMisspellingOccurrence(Word, 1, Lang, intPageNum, Pos)
                    End If
                End If
            End If
            Pos = NextWordPosition(Pos + WordLen + 1)
            Application.DoEvents()
        Loop

        If Not frmRankSpell.bRankSpellCancel Then
            frmRankSpell.kSpellCheckAccumulator.AddPage(intPageNum, WordCount)
        End If
        Exit Sub

ErrorHandler:                          'This page has no text.
        Assert(False, "AddPageToMisspellingAccumulator")
        Resume Next
    End Sub
    'Bug 13 special case - preserve hyphen from first half only, but replace with alternate spelling
    Private Function HyphenIsWrong(ByVal strFirstWord As String, ByVal strSecondWord As String) As Boolean
        ' Returns False only when the joined halves fail but each half alone passes; that is the
        ' one case where RemoveCRLF keeps the hyphen.
        Dim checkWord As String = strFirstWord & strSecondWord
        If IsWordCorrect(checkWord) Then
            Return True 'let it replace
        Else
            If IsWordCorrect(strFirstWord) And IsWordCorrect(strSecondWord) Then
                Return False 'Don't let it replace 
            Else
                Return True 'Let it replace 
            End If
        End If
    End Function

    ' Return TRUE if word at current selection is misspelled
    Public Function IsMisSpelledWord() As Boolean
        ' Checks the word at the caret. When it is misspelled, cmsCorrections gets the
        ' suggestions, a separator, Ignore and Add to dictionary, and curBadWord and its place
        ' (SpellCheckErrorPosition, SpellCheckErrorLen) are set for their handlers. Otherwise the
        ' original selection is restored.
        Dim selpos, selLen As Integer
        Dim i As Short
        Dim WordPos As Integer
        IsMisSpelledWord = False

        SpellCheckDocTag = ActiveDocumentTag()
        ' Must be text document: the word is read and replaced there, not where the last Spell Check went
        bSpellCheckImage = False
        bSpellCheckDiagram = False
        selLen = Document(SpellCheckDocTag).TextBox.selLength
        selpos = Document(SpellCheckDocTag).TextBox.SelStart

        With Document(gReadDocTag)
            If .IsDisplayingText() Then
                ' Dropbox 1118
                If .TextBox.selLength < 1 Then
                    CheckForSelectedWord(gReadDocTag)
                End If

                SetupReadingString(gReadDocTag, False) ' the text of the box the caret is taken from
                WordPos = Document(SpellCheckDocTag).TextBox.SelStart
                ' The word is read at the caret after CheckForSelectedWord may have moved it, and
                ' the span is stored before RemoveCRLF so a replacement covers the original
                ' length.
                curBadWord = WordAt(WordPos)
                SpellCheckErrorPosition = WordPos
                SpellCheckErrorLen = Len(curBadWord)
                curBadWord = RemoveCRLF(curBadWord)
                If Not IsWordCorrect(curBadWord) Then
                    ' The menu is rebuilt on each call: suggestions, a no-corrections entry when
                    ' there are none, then a separator, Ignore and Add to dictionary, each given a
                    ' name.
                    cmsCorrections.Items.Clear()
                    Dim mySR As String
                    Dim sugList As New List(Of String)
                    sugList = hunSpell.Suggest(NHSRemovePunctuation(curBadWord))
                    Dim WordCount As Short = sugList.Count
                    ' Both branches add every suggestion; with the limit setting on, the status
                    ' line also shows the loading message briefly.
                    If gSpellLimitSuggestions Then
                        frmCorrectSpell.Cursor = Cursors.WaitCursor
                        WaitPointers()
                        UpdateStatusDisplay(LocaleModule.GetMsg(9064)) '"Spelling Suggestions Word List Loading ..."
                        ActivePointers()
                        frmCorrectSpell.Cursor = Cursors.Default
                        ClearStatusDisplay()
                        For i = 1 To WordCount

                            mySR = sugList(i - 1)
                            SuggestionItem = cmsCorrections.Items.Add(mySR, Nothing, evHandler)
                            SuggestionItem.Visible = True
                            SuggestionItem.Enabled = True

                        Next

                    Else
                        For i = 1 To WordCount
                            mySR = sugList(i - 1)
                            SuggestionItem = cmsCorrections.Items.Add(mySR, Nothing, evHandler)
                            SuggestionItem.Visible = True
                            SuggestionItem.Enabled = True
                        Next
                    End If
                    Dim NoCorrections As Boolean = cmsCorrections.Items.Count = 0

                    If NoCorrections Then
                        cmsCorrections.Items.Add(LocaleModule.GetMsg(9063)) ' "(No spelling corrections appropriate)"
                        KWSLogDataPoint(DataPoints.ActionIndex.SPELLCHECKERRORNOSUGGESTIONS, curBadWord)
                    End If

                    Dim S1 As New ToolStripSeparator

                    cmsCorrections.Items.Add(S1)
                    cmsCorrections.Items(cmsCorrections.Items.Count - 1).Name = "Separator"
                    ' ignore and AddToDictionary are new items on each call, and as WithEvents
                    ' fields their Click handlers move to the new items.
                    ignore = New ToolStripMenuItem(LocaleModule.GetMsg(9068))
                    cmsCorrections.Items.Add(ignore)
                    cmsCorrections.Items(cmsCorrections.Items.Count - 1).Name = LocaleModule.GetMsg(6862)

                    AddToDictionary = New ToolStripMenuItem(LocaleModule.GetMsg(9067))
                    cmsCorrections.Items.Add(AddToDictionary)
                    cmsCorrections.Items(cmsCorrections.Items.Count - 1).Name = LocaleModule.GetMsg(9067)


                    IsMisSpelledWord = True
                End If
            End If
        End With

        ' When the word is correct or no text is shown, the selection saved at the start is
        ' restored.
        If Not IsMisSpelledWord Then 'set cursor back to begin selection
            Document(SpellCheckDocTag).TextBox.SelStart = selpos
            Document(SpellCheckDocTag).TextBox.SelLength = selLen
        End If

        ' WireUpMenuItems runs on every call, whether or not items were added.
        WireUpMenuItems(cmsCorrections)

    End Function

    Public Sub SpellCheckNotes(ByVal docTag As Short)
        With Document(docTag)
            Dim numNotes As Short = .GetNumNoteObjects()
            ' Note indexes are 1-based; only sticky or text notes that return an object are
            ' checked.
            For annIdx As Short = 1 To numNotes
                If .IsStickyOrTextNote(annIdx) Then     'focused text 6848
                    Dim ann As ACCESSIBLEIMAGELib.annotation = .GetNoteObject(annIdx)
                    If Not ann Is Nothing Then
                        SpellCheckOneNote(.GetNoteObject(annIdx))
                    End If
                End If
            Next
        End With

    End Sub
    Public Sub ClearNoteMisspellings(ByVal doctag As Short)
        With Document(doctag)
            Dim numNotes As Short = .GetNumNoteObjects()
            For annIdx As Short = 1 To numNotes
                If .IsStickyOrTextNote(annIdx) Then
                    Dim ann As ACCESSIBLEIMAGELib.annotation = .GetNoteObject(annIdx)
                    If Not ann Is Nothing Then
                        Dim badCount, wc As Integer
                        Dim wcs As ACCESSIBLEIMAGELib.WordCollection = Nothing
                        Dim sawMisspelling As Boolean = False
                        ' Clears every misspelled flag in the note's word collection; the
                        ' ForeColor self-assignment runs only when a flag changed.
                        wcs = ann.GetProperty("Words")
                        If Not wcs Is Nothing Then
                            badCount = wcs.Count
                            For wc = 1 To badCount
                                If wcs(wc).misspelled Then
                                    sawMisspelling = True
                                    wcs(wc).misspelled = False
                                End If
                            Next
                        End If
                        If sawMisspelling Then
                            ann.ForeColor = ann.ForeColor 'notify
                        End If
                    End If
                End If
            Next
        End With
    End Sub
    Public Sub SpellCheckOneNote(ByVal ann As ACCESSIBLEIMAGELib.annotation)
        Dim wcs As ACCESSIBLEIMAGELib.WordCollection = Nothing
        Dim changed As Boolean = False
        wcs = ann.GetProperty("Words")
        If Not wcs Is Nothing Then
            Dim badCount As Integer = wcs.Count
            Dim w As Integer
            For w = 1 To badCount
                Dim wordText As String
                wordText = (wcs.Item(w).text)
                Dim nowCorrect As Boolean
                ' nowCorrect is True when the checker rejects the word, and that value is stored
                ' as the misspelled flag; only flags that differ are written, and any write
                ' triggers the ForeColor self-assignment.
                nowCorrect = Not IsWordCorrect(wordText)

                If wcs.Item(w).misspelled <> nowCorrect Then
                    wcs.Item(w).misspelled = nowCorrect
                    changed = True
                End If
            Next
        End If
        If changed Then
            ann.ForeColor = ann.ForeColor 'notify
        End If
    End Sub
    ''' <summary>
    ''' One replace-all pair: the text to find, its replacement, and the language it applies to.
    ''' </summary>
    Private Structure tReplaceAllList
        Dim oldText As String
        Dim newText As String
        Dim lang As Integer
    End Structure

End Module
