' Looks up words that the user types or selects, in installed dictionaries, thesauri and an
' external reference program, and shows the results in read-only document windows. LexicalCommand
' and GetLexicalCommand gather the word and its language, LexGetDefinition cleans the word or
' prompts for it, and LookUpWord routes the request. Dictionary codes of 9 or less go through
' newDictionaryLookup and OpenDictFile as HTML. Higher codes go through the lexControl token
' stream, which DisplayDefinition or DisplaySynonyms render, and definition requests with codes
' from 95 go to LookupInEncarta. SelectDictionary sets the global dictionary path, name and
' language pair that every lookup reads, so it runs before the lookup. Pronunciation tables, match
' lists and the wildcard flag are kept in module fields.
Option Compare Text
Option Strict Off
Option Explicit On
Imports ATX45Lib
Imports AxATX45Lib


''' <summary>
''' Option Compare Text at the top makes every =, &lt;&gt;, Like and Select Case string test in this
''' module ignore case, so "ahd" matches "AHD" and two headwords that differ only in capitals
''' compare equal. String.Contains calls stay case-sensitive. Option Strict Off lets the lexControl
''' results, held As Object, be read through late binding (EntryCount, Tokens, Meanings, Synonyms).
''' </summary>
Module LexicalModule
    'Dictionary constants
    Public Const ENCARTA_ENCYCLOPEDIA As Short = 0
    ''' <summary>
    ''' Lookup-type values for LookupInEncarta: the dictionary value opens a definition and the
    ''' encyclopedia value opens a reference article. LookUpWord always passes the dictionary value.
    ''' </summary>
    Public Const ENCARTA_DICTIONARY As Short = 1
    ''' <summary>
    ''' Sentinels for GetInstalledEncartaVersion: NONE is its result when no version is detected,
    ''' and UNCHECKED is the starting value of its cache field, meaning detection hasn't run yet.
    ''' </summary>
    Public Const ENCARTA_NONE As Short = -1
    Public Const ENCARTA_UNCHECKED As Short = -2
    ''' <summary>
    ''' Version codes returned by GetInstalledEncartaVersion. STUDENT and KIDS have codes distinct
    ''' from ENCARTA_2006, so each of those editions is its own result.
    ''' </summary>
    Public Const ENCARTA_99 As Short = 1999
    Public Const ENCARTA_2000 As Short = 2000
    Public Const ENCARTA_2001 As Short = 2001
    Public Const ENCARTA_2002 As Short = 2002
    Public Const ENCARTA_2003 As Short = 2003
    Public Const ENCARTA_2004 As Short = 2004
    Public Const ENCARTA_2005 As Short = 2005
    Public Const ENCARTA_2006 As Short = 2006
    ''' <summary>
    ''' GetInstalledEncartaVersion checks the kids and student editions before every other version,
    ''' so either one wins when several versions are installed.
    ''' </summary>
    Public Const ENCARTA_2006_STUDENT As Short = 12006
    Public Const ENCARTA_2006_KIDS As Short = 22006
    Public Const ENCARTA_2007 As Short = 2007

    ''' <summary>
    ''' Candidates found by GetMatchList, stored from index 1 to numMatches, with index 0 unused.
    ''' Both fields are filled just before frmMatchList is shown modally.
    ''' </summary>
    Public matchArray() As String
    Public numMatches As Short
    ''' <summary>
    ''' GetMatchList resets both flags to False at the start of every call. It sets Failure to True
    ''' when the lookup reports no match (-1) or its -2 code.
    ''' </summary>
    Public boolMatchFailure As Boolean
    Public boolMatchCancel As Boolean
    ''' <summary>
    ''' True while the last newDictionaryLookup was a synonym lookup. newDictionaryLookup uses it to
    ''' pick the log events and the window title, and LookupWordForReadTheWeb sets it to False.
    ''' </summary>
    Public gSynonyms As Boolean
    ''' <summary>
    ''' Count of valid entries in Pronunciation, which is indexed from 1 to NPronunciations.
    ''' PronunciationLookup and FillPronunciationTable reset it to 0 before they fill the table.
    ''' </summary>
    Public NPronunciations As Short
    ''' <summary>
    ''' ProncSize is the allocated bound that FillPronunciationTable grows. PronunciationLookup
    ''' sets it when it redimensions Pronunciation.
    ''' </summary>
    Private ProncSize As Short
    ''' <summary>
    ''' A 1-based table of pronunciations. Its upper bound can be larger than NPronunciations,
    ''' because FillPronunciationTable grows it with spare slots.
    ''' </summary>
    Public Pronunciation() As String

    ''' <summary>
    ''' Asks the AHD object for the image data of an entry ID. The relative thumbnail and
    ''' large-image locations become full paths under the current dictionary file, with a backslash
    ''' between the two parts. An empty location gives an empty output, so callers can test for a
    ''' missing image with Len. The caption is written straight into thumbCaption.
    ''' </summary>
    Public Sub getDictImageInfo(ByRef ID As String, ByRef thumbImg As String, ByRef thumbCaption As String, ByRef largeImage As String)
        Dim thumbImgLoc As String = ""
        Dim sLargeImage As String = ""

        On Error GoTo ErrorHandler

        frmStartupControls1.Dictionary.AHD.getDictionaryImageInfo(ID, thumbImgLoc, thumbCaption, sLargeImage)

        Dim sDictDir As String = CurrentDictionaryFile()
        sDictDir = sDictDir & "\"

        If Len(thumbImgLoc) > 0 Then
            thumbImg = sDictDir & thumbImgLoc
        Else
            thumbImg = ""
        End If

        ' Len is used here as a condition: any nonzero length counts as True, the same as the
        ' explicit > 0 test above.
        If Len(sLargeImage) Then
            largeImage = sDictDir & sLargeImage
        Else
            largeImage = ""
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "getDictImageInfo")
        Resume Next
    End Sub

    'Lookup definition for the appropriate word based on input from the user.
    '  Set the current word in the text box if necessary.  Launch dialogs to
    '  record input from the user as necessary
    Private Sub LexGetDefinition(ByVal DocTag As Short, ByVal lexType As String, ByVal Lang As Short, Optional ByRef InputWord As String = "")

        'Since Welnemex is still running make sure reading is stopped!!!
        'If this is going to be called programmatically this line should be remove!!!
        Call StopIfReading()

        ' The word comes from, in order: an explicit InputWord; nothing, when DocTag shows that no
        ' document is open; otherwise the first selected word of the document.
        Dim strWord As String
        If Len(InputWord) Then
            strWord = InputWord
        ElseIf DocTag <= 0 Then
            'Document has been closed
            strWord = ""
        Else
            'Just capture the first selected word in the event of a multiselect.
            strWord = Document(DocTag).GetSelWord(False)
        End If

        ' Wildcards are not allowed here, so a trailing ? or * is trimmed. StripSyllables then
        ' removes interpuncts and curly double quotes. Example: the selection "(hap·py)." becomes
        ' "hap·py" and then "happy".
        strWord = PrepareForDictionaryLookup(strWord, False)
        strWord = StripSyllables(strWord)

        Dim msg As String = ""
        ' An empty word opens the word prompt, with a caption chosen by lexType.
        ' DefinitionNoDialog gives up silently instead, and a lexType not listed here prompts with
        ' an empty caption.
        If Len(strWord) = 0 Then
            Select Case lexType
                Case "Definition"
                    msg = GetMsg(6109)
                Case "DefinitionNoDialog"
                    Exit Sub
                Case "Syllables"
                    msg = GetMsg(6111)
                Case "Synonyms"
                    msg = GetMsg(6112)
                Case "Picture"
                    msg = GetMsg(6110)
                Case "Pronunciation"
                    msg = GetMsg(6131)
            End Select
            ' GetWordDialog returns an empty string on cancel, or when the typed text has nothing
            ' usable left. In both cases the lookup below is skipped.
            strWord = GetWordDialog(msg)
        End If
        If Len(strWord) > 0 Then
            ' StandAlone is False, so LookUpWord tiles the result window next to the document.
            LookUpWord(strWord, lexType, False, Lang)
        End If

    End Sub

    'lexType is a string which can be sent by a Lexical menu item or button, or
    '  by another routine within the program.  It can have one of three alternatives:
    '  "Definition" - look up the definition for a word
    '  "Syllables" - determine and display the syllable structure of the word
    '  "Synonyms" - display proper synonyms
    Public Sub LexicalCommand(ByVal lexType As String)
        'Called from a Lexical button or menu item.
        On Error GoTo ErrorHandler

        Dim strWord As String
        Dim Lang As Short
        ' A DocTag of 0 or less means no document is active. The word then stays empty and
        ' GetLexicalCommand runs with the reading language, so LexGetDefinition will prompt for a
        ' word.
        Dim DocTag As Short = ActiveDocumentTag()
        Lang = gReadingLanguage
        If DocTag > 0 Then
            With Document(DocTag)
                ' The position is saved before the word is read, and so before
                ' CheckForSelectedWord can change the selection.
                .SavePosition()
                If .IsDisplayingText Then
                    ' Each view supplies the word in its own way. The brainstorm and EPUB paths
                    ' also copy the word into gGetWord and keep the reading language. The plain
                    ' text path takes the language found at the caret.
                    If .GetDocView() = frmChildDoc.DOCVIEW.brainstorm Then
                        'brainstorming window
                        strWord = .Diagram.GetCurrentWord()
                        gGetWord = strWord
                    ElseIf .GetDocView() = frmChildDoc.DOCVIEW.epubReader Then
                        'EPub reader
                        strWord = .kEpubReader.GetCurrentlySelectedWord()
                        gGetWord = strWord
                    Else
                        'normal text window
                        If .TextBox.SelLength < 1 Then
                            'No current selection. Check for highlighted word at caret.  If not
                            '   found, use the previous word.
                            Call CheckForSelectedWord(DocTag)
                        End If
                        strWord = FixUnicode(.TextBox.SelText)
                        Lang = ForeignLangAtCaret(DocTag)
                    End If
                    ' Because the word is passed as InputWord, GetLexicalCommand skips its own
                    ' SavePosition and LexGetDefinition doesn't read the selection again.
                    Call GetLexicalCommand(lexType, Lang, strWord)
                    Exit Sub
                Else
                    'If a sticky note or pop up text note is being edited, not showing text, the
                    ' so don't try to get an inputword for the dictionary lookup
                    .ForceCloseStickyOrTextNoteEdit()
                End If

                ' This line is reached only when the document isn't showing text. After any note
                ' edit is closed, the caret language is still used, but no word is passed, so the
                ' lookup asks the user for one.
                Lang = ForeignLangAtCaret(DocTag)
            End With
        End If
        Call GetLexicalCommand(lexType, Lang)

        Exit Sub

ErrorHandler:
        Assert(False, "LexicalCommand")
        Resume Next
    End Sub

    'Same as LexicalCommand except that this can optionally have an input word.
    Public Sub GetLexicalCommand(ByRef LexicalType As String, ByVal Lang As Short, Optional ByRef InputWord As String = "")
        ' Wait pointers are turned on only if they aren't already on, and Exit_Label turns them
        ' back off only in that case. A call made inside another busy operation therefore leaves
        ' the outer pointer state alone.
        Dim ptrsAlreadyWaiting As Boolean = CheckAlreadyWaiting()
        If Not ptrsAlreadyWaiting Then
            Call WaitPointers()
        End If

        ' Until the Syllables branch changes the handler, any error jumps straight to Exit_Label.
        ' This skips the rest of the lookup but still restores the pointers.
        On Error GoTo Exit_Label

        If bMagnifierLoaded Then
            HighlightDisplayForm.HideMagnifier(False)
        End If

        ' Syllables uses neither the dictionary selection nor a new window. It only shows
        ' frmSyllables modally.
        If LexicalType = "Syllables" Then
            'Syllables determined and displayed from a standalone form.
            HighlightDisplayForm.HideMagnifier(False)

            'If KW is actively reading, we'll get an error message back from SendKeys.
            'Suppress this message.
            On Error GoTo ErrorHandler

            ' An error raised while the dialog runs goes to ErrorHandler, which calls
            ' GetSyllablesWord and then resumes after this line.
            frmSyllables.ShowDialog()

        ElseIf AllowAnotherDoc() Then
            'Definition or pronunciation is looked up or synonyms are determined
            '   and displayed in their own windows.
            Call SelectDictionary(GetDictForLang(Lang), Lang)
            ' SelectDictionary has just set the dictionary for this language. The position is
            ' saved only when the word will come from the document. When InputWord is given, this
            ' save is skipped, because LexicalCommand saves before it gathers its word.
            Dim DocTag As Short = ActiveDocumentTag()
            If DocTag > 0 And Len(InputWord) = 0 Then
                Call Document(DocTag).SavePosition()
            End If
            LexGetDefinition(DocTag, LexicalType, Lang, InputWord)
            ' The active document is read again, because the lookup may have opened and activated
            ' a dictionary window.
            DocTag = ActiveDocumentTag()
            If DocTag > 0 Then
                Document(DocTag).Refresh()
                'We lookupWord at the caret position in the outline text box;
                'when we are done, set the text back to the way the caret was when
                'lookupWord called.
                If Document(DocTag).GetDocView() = frmChildDoc.DOCVIEW.outline Then
                    ' In outline view the outline is rebuilt after the lookup. The caret paragraph
                    ' and character are captured first and put back afterwards, so the rebuild
                    ' doesn't move the caret.
                    Dim curParse As Integer = Document(DocTag).TextBox3.CurPar
                    Dim curChar As Integer = Document(DocTag).TextBox3.CurChar
                    Call Document(DocTag).OutPalUpdateOutline()
                    Document(DocTag).TextBox3.CurPar = curParse
                    Document(DocTag).TextBox3.CurChar = curChar
                End If
            End If
        End If

Exit_Label:
        If Not ptrsAlreadyWaiting Then
            Call ActivePointers()
        End If
        Exit Sub

ErrorHandler:
        ' This handler serves only the Syllables dialog. It calls GetSyllablesWord on frmSyllables
        ' and resumes after the line that failed.
        frmSyllables.GetSyllablesWord()
        Resume Next
    End Sub

    ''' <summary>
    ''' Opens an HTML result file in a new read-only dictionary window and returns 1 on success,
    ''' otherwise 0. It also returns 0 when another document isn't allowed, or when the file name is
    ''' empty or the file is missing. dictFileType is passed unchanged to loadAHDHTML:
    ''' newDictionaryLookup passes 1 and openLargeDictImageFile passes 2. On success the new window
    ''' becomes the active document, and callers rely on this when they read ActiveDocumentTag
    ''' afterwards.
    ''' </summary>
    Public Function OpenDictFile(ByVal sFileName As String, ByRef dictFileType As Short) As Short
        Dim ptrsAlreadyWaiting As Boolean
        Dim nDictTag, DocTag As Short

        nDictTag = 0

        On Error GoTo ErrorHandler

        OpenDictFile = 0

        If Not AllowAnotherDoc() Then Exit Function

        Logtime("OpenDictFile " & sFileName)

        ' Wait pointers follow the already-waiting pattern, and the early exit for a missing file
        ' restores them as well.
        ptrsAlreadyWaiting = CheckAlreadyWaiting()
        If Not ptrsAlreadyWaiting Then
            Call WaitPointers()
        End If

        If sFileName = "" Or (Not FileExists(sFileName)) Then
            OpenDictFile = 0
            If Not ptrsAlreadyWaiting Then
                Call ActivePointers()
            End If
            Exit Function
        End If

        UpdateStatusDisplay(GetMsg(6115))

        DocTag = ActiveDocumentTag()
        ' The anchor selection of the document that was active is removed before NewTextFile
        ' changes the active document.
        Call RemoveAnchorSelection(DocTag, True)

        'Create with textbox.  Set activedocumenttag = nDictTag
        nDictTag = NewTextFile()
        With Document(nDictTag)
            ' The window stays disabled, read-only and not editable while the HTML loads, and is
            ' enabled again once loading is done.
            .Enabled = False
            .FileReadOnly = True
            .DocEditingEnabled = False
            .IsDictionaryWindow = True

            'Don't let a change of state cause the FileReadOnly annotation to disappear
            bLockStatusText = True
            ' bLockStatusText stays True across the load and the caption update, so state changes
            ' can't replace the read-only status text. Both the success path and the error handler
            ' set it back to False.
            .loadAHDHTML(sFileName, dictFileType)
            .UpdateEditingDisabledCaption()

            .Enabled = True

            .currentFileFormat = 1

            OpenDictFile = 1

            Call StartTimelock()
            Call CheckEditState(nDictTag)

            Call GetThumbnail(-1)        'update navigator window with this file if necessary

            ' Pointers are restored before the last steps of the load: InitialReplaceDocumentText,
            ' then activation.
            If Not ptrsAlreadyWaiting Then
                Call ActivePointers()
            End If
            Call InitialReplaceDocumentText(nDictTag)
            bLockStatusText = False
            ClearStatusDisplay()

            On Error Resume Next
            ' Errors during activation are ignored, because the function already returns 1 at this
            ' point.
            Call .Activate()
        End With
        Exit Function

ErrorHandler:
        ' Cleanup closes the half-built window if NewTextFile ran, reactivates the document that
        ' was active before, and returns 0.
        If nDictTag <> 0 Then
            Call CloseFile()
        End If
        On Error Resume Next
        If DocTag <> 0 Then
            Call Document(DocTag).Activate()
        End If
        Call CheckEditState(DocTag)
        bLockStatusText = False
        ClearStatusDisplay()
        OpenDictFile = 0
        Exit Function

    End Function

    ''' <summary>
    ''' Asks the AHD object for the image caption of strId within the current dictionary file. When
    ''' GetImageCaption returns 0, the caption page is opened from resultCap.htm in the temp folder
    ''' as dictionary file type 2. OpenDictFile leaves the new window active, so the window title is
    ''' set to Caption through ActiveDocumentTag. A nonzero return opens nothing.
    ''' </summary>
    Public Sub openLargeDictImageFile(ByVal strId As String, ByVal Caption As String)
        Dim sFilePath As String
        Dim nDictTag, DocTag As Short

        On Error GoTo ErrorHandler

        sFilePath = CurrentDictionaryFile()
        nDictTag = frmStartupControls1.Dictionary.AHD.GetImageCaption(sFilePath, strId)
        If nDictTag = 0 Then
            Dim sResultCap As String = gTempPath & "\resultCap.htm"
            DocTag = OpenDictFile(sResultCap, 2)

            If DocTag > 0 Then
                Document(ActiveDocumentTag()).Text = Caption
            End If
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "openLargeDictImageFile")
        Resume Next
    End Sub

    'Get the short name of the current (active) dictionary file.  Returns a nullstring if not valid.
    Public Function GetShortDictionaryFileName() As String
        Dim ShortDictName As String
        Dim Index As Integer

        'Get the short name of the current dictionary and make the match independent
        '   of capitalization.
        ShortDictName = CurrentDictionaryFile()
        ' A trailing backslash is removed first, so that the last path part is returned. Example:
        ' "...\Dicts\AHD\" becomes "...\Dicts\AHD", InStrRev finds the last backslash, and Mid
        ' returns "AHD". A path with no backslash comes back whole, because InStrRev gives 0 and
        ' Mid then starts at 1.
        If Right(ShortDictName, 1) = "\" Then
            ShortDictName = Mid(ShortDictName, 1, Len(ShortDictName) - 1)
        End If
        Index = InStrRev(ShortDictName, "\", , vbTextCompare)
        ShortDictName = Mid(ShortDictName, Index + 1)
        GetShortDictionaryFileName = ShortDictName

    End Function


    ' -------------------------------------------------
    ' SUB:          newDictionaryLookup
    '
    ' Description:  This is a "dictionary lookup" implementation using the DictionaryInterface.
    '                 It will launch one of the possible, installed dictionaries and synonym files.
    '
    Private Sub newDictionaryLookup(ByVal strWord As String, ByVal lexType As String, ByVal StandAlone As Boolean, ByVal hWnd As Integer)
        Dim msg As String
        Dim searchString As String
        Dim errcode As Integer
        Dim strRtfOut As String = ""
        On Error GoTo ErrorHandler
        Dim nRtn As Short
        Dim LDict As Short

        If Len(strWord) = 0 Then
            Exit Sub
        End If

        ' An empty word does nothing. The document being read is captured at the start, so the
        ' result window can later be tiled next to it.
        Dim nDictTag As Short = gReadDocTag

        'prepare for hyphen and nonbreaking space removal
        strWord = StripSyllables(strWord)

        'Captures whether the word has a question mark or asterisk
        Call VerifyWildChar(strWord)

        'Specify document to hold definitions sent from Dictionary
        Dim ShortDictName As String = GetShortDictionaryFileName()

        ' Synonym lookups use the COT thesaurus only when the current dictionary's short name is
        ' COD, and Roget for every other dictionary.
        If lexType = "Synonyms" Then
            'Set global to signal that current lookup is for synonyms
            gSynonyms = True

            If (ShortDictName = "COD") Then
                searchString = "COT"
            Else
                searchString = "Roget"
            End If

            ' A word that contains ? or * is never looked up directly. GetMatchList shows the
            ' candidates and this call ends.
            If (boolWildChar = True) Then
                'Wildcards are always sent to the match list regardless
                '   of the source document.
                Call GetMatchList(strWord, searchString, hWnd)
                Exit Sub
            End If

            'Lookup synonyms
            If searchString = "COT" Then
                frmStartupControls1.Dictionary.COT.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
            Else
                frmStartupControls1.Dictionary.Roget.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
            End If

            ' errcode -1 means the word wasn't found. The user is told, the miss is logged in
            ' three places, and no window opens.
            If (errcode = -1) Then 'if not there
                msg = GetMsg(6117) & strWord & "'."
                DALNELIOBox(msg, "", MB_OK, vbInformation, False, hWnd)
                UserLog.logUserEvent(g_USEREVENT.DICTIONARY_SYNONYM_ENTRY_NOT_FOUND, strWord, searchString)
                Call LogServerEvent(g_USEREVENT.DICTIONARY_SYNONYM_ENTRY_NOT_FOUND, """" & strWord & GetMsg(6103))
                KWSLogDataPoint(Datapoints.ActionIndex.SYNONYMNOTFOUND, strWord)
                Exit Sub
            End If
        Else

            'Set global to signal that the current lookup is for a definition (not synonyms)
            gSynonyms = False
            If (boolWildChar = True) Then
                'Wildcards are always sent to the match list regardless
                '   of the source document.
                Call GetMatchList(strWord, ShortDictName, hWnd)
                Exit Sub
            End If

            'Look up the definition.
            If ShortDictName = "AHD" Then
                ' Definitions are dispatched on the short folder name of the current dictionary
                ' file, and the AHD branch also loads the image index. Any other name asserts and
                ' stops.
                frmStartupControls1.Dictionary.AHD.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
                LDict = frmStartupControls1.Dictionary.AHD.loadImageIndex(CommonDALNELIOFilesLoc, ShortDictName)
            ElseIf ShortDictName = "Child" Then
                frmStartupControls1.Dictionary.Child.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
            ElseIf ShortDictName = "COD" Then
                frmStartupControls1.Dictionary.COD.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
            ElseIf ShortDictName = "AHDCollegeWriters" Then
                frmStartupControls1.Dictionary.AHDCollegeWriters.Lookup(strWord, HTMLFont(), errcode, strRtfOut)
            Else
                Assert(False, "newDictionaryLookup: unknown dictionary")
                Exit Sub
            End If
            ' Not-found handling is the same as in the synonym branch, except that the message and
            ' the logs name the current dictionary.
            If (errcode = -1) Then
                msg = GetMsg(6114) & strWord & GetMsg(6104) & CurrentDictionaryName() & "."
                DALNELIOBox(msg, "", MB_OK, vbInformation, False, hWnd)
                UserLog.logUserEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, strWord, CurrentDictionaryName())
                Call LogServerEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, """" & strWord & GetMsg(6102) & CurrentDictionaryName() & ".")
                KWSLogDataPoint(Datapoints.ActionIndex.DEFINITIONNOTFOUND, strWord)
                Exit Sub
            End If
        End If

        ''error handling
        If errcode > 0 Then
            ' A positive errcode is a lookup error. strRtfOut holds its text for the assert, and
            ' nothing is shown.
            Assert(False, "newDictionaryLookup: " & strRtfOut)
            Exit Sub
        End If

        ' The result is read from result.htm in the temp folder, and searchString is reused to
        ' hold that path.
        searchString = gTempPath & "\result.htm"

        If (gSynonyms = True) Then
            UserLog.logUserEvent(g_USEREVENT.DICTIONARY_SYNONYM_WORD_LOOKUP, strWord, "")
            Call LogServerEvent(g_USEREVENT.DICTIONARY_SYNONYM_WORD_LOOKUP, strWord)
            KWSLogDataPoint(Datapoints.ActionIndex.GETSYNONYMS, strWord)
        Else
            UserLog.logUserEvent(g_USEREVENT.DICTIONARY_DEFINITIONS_WORD_LOOKUP, strWord, CurrentDictionaryName())
            Call LogServerEvent(g_USEREVENT.DICTIONARY_DEFINITIONS_WORD_LOOKUP, strWord)
            KWSLogDataPoint(Datapoints.ActionIndex.LOOKUPDEFINITION, strWord)
        End If


        'Open the .htm file in a text window.
        nRtn = OpenDictFile(searchString, 1)
        ' The file is deleted right after OpenDictFile has loaded it, whether or not the load
        ' succeeded.
        Call SafeKill(searchString)

        'Exit if dictionary was not displayed
        If nRtn <= 0 Then Exit Sub

        Dim DocTag As Short
        DocTag = ActiveDocumentTag()
        ' OpenDictFile activated the new window, so the active tag here is the dictionary window.
        If DocTag <= 0 Then Exit Sub

        ' The caret moves to the start before the window is write-protected.
        Call TextBoxSelect(DocTag, 0, 0)
        With Document(DocTag)
            .TextBox.WriteProtect = -1 'Everything but selection
            ' If not Stand Alone Add DocTag to Doc2Tile (second document) and tile windows
            If Not StandAlone Then TileDocs(1, nDictTag, DocTag)
            'Restore cursor
            gMDIParent.Cursor = Cursors.Default
            'Set the title bar
            If gSynonyms = True Then
                .Text = GetMsg(6120) & strWord & "'"
            Else
                .Text = GetMsg(6108) & strWord & "'" & GetMsg(6132) & CurrentDictionaryName()
            End If
        End With
        ' bPreventGUIUpdates is cleared after SetFileGUIState, so later GUI updates run normally.
        Call SetFileGUIState(DocTag, False)
        bPreventGUIUpdates = False
        Exit Sub

ErrorHandler:
        Assert(False, "newDictionaryLookup")
        Resume Next

    End Sub
    ' -------------------------------------------------

    'Standalone is True if the dictionary window should be opened
    '  standalone without tiling (for example for read the web.)
    'A positive Lang value indicates which language dictionary to use.
    'A value of -1 for Lang is the default which gReadingLanguage should be used.
    Public Sub LookUpWord(ByVal strWord As String, ByVal lexType As String, ByVal StandAlone As Boolean, Optional ByVal Lang As Short = -1, Optional ByVal hWnd As Integer = 0)
        ' The ruler setting is saved so that every exit path can restore it, including the error
        ' handler.
        Dim LangDict As Short
        Dim oldRulerSetting As Boolean = gShowRuler

        On Error GoTo ErrorHandler

        ' Nothing is looked up once ProductExpired is set.
        If ProductExpired Then Exit Sub

        ' Pronunciation and Picture requests leave before the language and dictionary are worked
        ' out, because each has its own lookup.
        If lexType = "Pronunciation" Then
            HumanPronunciationLookup(strWord, hWnd)
            Exit Sub
        End If

        If lexType = "Picture" Then
            pictureDictionary.pictureDictionaryLookup(strWord, StandAlone, hWnd)
            Exit Sub
        End If

        If Lang = -1 Then
            Lang = gReadingLanguage
        End If

        ' Dictionary codes of 9 or less go to newDictionaryLookup, which shows the dictionary's
        ' HTML result; higher codes use lexControl below. Example: Lang -1 with an English reading
        ' language gives gDictEnglish, and if that code is 3, the HTML route is taken.
        LangDict = GetDictForLang(Lang)
        If LangDict <= 9 Then
            Call newDictionaryLookup(strWord, lexType, StandAlone, hWnd)
            Exit Sub
        End If

        ' Longer words are cut to 40 characters, the same limit PrepareForDictionaryLookup uses.
        If Len(strWord) > 40 Then
            strWord = Left(strWord, 40)
        End If

        ' Temporary annotations on a picture being read are removed before a new window covers it.
        If gReadDocTag > 0 Then
            If Document(gReadDocTag).IsDisplayingPicture Then
                'Remove any temp picture annotations
                Document(gReadDocTag).ImageControlRemoveTempAnnotations()
            End If
        End If

        ' From code 95 up, definition requests go to LookupInEncarta instead of a window. That
        ' call reads the active document's selection itself, so strWord isn't used on this path.
        ' Synonym requests still continue below.
        If (lexType = "Definition" Or lexType = "DefinitionNoDialog") And LangDict >= 95 Then
            'look up definitions in Encarta
            LookupInEncarta(ENCARTA_DICTIONARY, Lang)
            Exit Sub
        End If


        gMDIParent.Cursor = Cursors.WaitCursor

        Dim CurrentDoc As Short = gReadDocTag
        ' The ruler is hidden while NewTextFile builds the window. GUI updates are suppressed so
        ' the change of active document doesn't trigger them.
        gShowRuler = False
        'Prevent change of state during "new" (change in active doc)
        bPreventGUIUpdates = True

        Dim nDictTag As Short = NewTextFile()

        ' If no window could be made, every global changed above is put back.
        If nDictTag <= 0 Then
            bPreventGUIUpdates = False
            gShowRuler = oldRulerSetting
            gMDIParent.Cursor = Cursors.Default
            Exit Sub
        End If
        gShowRuler = oldRulerSetting

        With Document(nDictTag)
            .FileReadOnly = True
            .IsDictionaryWindow = True
            Call EnableFeature(ButtonFeature.EnableEditing, False)
            ' ChangeGUINotEditing has to run with updates allowed, so the suppression flag is
            ' lifted around the call and then restored.
            Dim ptrs_mode As Boolean = bPreventGUIUpdates
            bPreventGUIUpdates = False
            Call ChangeGUINotEditing(nDictTag)
            bPreventGUIUpdates = ptrs_mode
            .SizeDocControls()
            ' WriteProtect is 2 while text is inserted, and is set to -1 once the window is
            ' filled.
            .TextBox.WriteProtect = 2

            ' SelectDictionary runs before the display calls, so DisplayDefinition and
            ' DisplaySynonyms read the lexControl databases for this language.
            Call SelectDictionary(LangDict, Lang)

            If lexType = "Synonyms" Then
                .Text = GetMsg(6120) & strWord & "'"
                ' On failure the window shows the not-found text instead of results and the miss
                ' is logged. On success the lookup is logged.
                If Not DisplaySynonyms(strWord, .TextBox) Then
                    .TextBox.Text = GetMsg(6119) & strNewLine & GetMsg(6123) & strWord & "'."
                    UserLog.logUserEvent(g_USEREVENT.DICTIONARY_SYNONYM_ENTRY_NOT_FOUND, strWord, CurrentDictionaryName())
                    Call LogServerEvent(g_USEREVENT.DICTIONARY_SYNONYM_ENTRY_NOT_FOUND, """" & strWord & GetMsg(6101))
                    KWSLogDataPoint(Datapoints.ActionIndex.SYNONYMNOTFOUND, strWord)
                Else
                    UserLog.logUserEvent(g_USEREVENT.DICTIONARY_SYNONYM_WORD_LOOKUP, strWord, "")
                    Call LogServerEvent(g_USEREVENT.DICTIONARY_SYNONYM_WORD_LOOKUP, strWord)
                    KWSLogDataPoint(Datapoints.ActionIndex.GETSYNONYMS, strWord)
                End If
            Else
                .Text = GetMsg(6108) & strWord & "'" & GetMsg(6132) & CurrentDictionaryName()
                Dim DefinedOK As Boolean
                ' gExternalDict is True when the selected dictionary path is an .exe.
                ' DisplayDefinitionExternal runs that program and loads its RTF output.
                If gExternalDict Then
                    DefinedOK = DisplayDefinitionExternal(nDictTag, strWord, gDictPath, gDictName)
                Else
                    DefinedOK = DisplayDefinition(strWord, .TextBox, LangDict)
                End If
                If Not DefinedOK Then
                    .TextBox.Text = GetMsg(6119) & strNewLine & GetMsg(6124) & strWord & GetMsg(6104) & CurrentDictionaryName() & "."
                    UserLog.logUserEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, strWord, CurrentDictionaryName())
                    Call LogServerEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, """" & strWord & GetMsg(6102) & CurrentDictionaryName() & ".")
                    KWSLogDataPoint(Datapoints.ActionIndex.DEFINITIONNOTFOUND, strWord)
                Else
                    UserLog.logUserEvent(g_USEREVENT.DICTIONARY_DEFINITIONS_WORD_LOOKUP, strWord, CurrentDictionaryName())
                    Call LogServerEvent(g_USEREVENT.DICTIONARY_DEFINITIONS_WORD_LOOKUP, strWord)
                    KWSLogDataPoint(Datapoints.ActionIndex.LOOKUPDEFINITION, strWord)
                End If

            End If

            ' If not Stand Alone Add MyDocTag to doc2tile (second document) and tile windows
            Call TextBoxSelect(nDictTag, 0, 0)
            .TextBox.WriteProtect = -1 'Everything but selection
            ' CurrentDoc was captured before NewTextFile changed the active document, so it names
            ' the document the user was reading.
            If Not StandAlone Then TileDocs(1, CurrentDoc, nDictTag)

            'Restore cursor
            gMDIParent.Cursor = Cursors.Default
        End With
        Call SetFileGUIState(nDictTag, False)
        bPreventGUIUpdates = False

        Exit Sub

ErrorHandler:
        ' The error path restores the GUI suppression flag and the ruler setting before leaving.
        bPreventGUIUpdates = False
        gShowRuler = oldRulerSetting
        Exit Sub

    End Sub

    'Lookup a word for read the web, and only return the def in a string.
    Function LookupWordForReadTheWeb(ByVal word As String, ByRef definition As String, ByVal dictId As Short) As Boolean
        Dim errcode As Integer
        Dim searchString As String
        Dim Index As Short
        Dim LDict As Short
        Dim strRtfOut As String = ""

        On Error GoTo ErrorHandler

        'If no word, exit
        If Len(word) = 0 Then
            ' An empty word returns False with a fixed message.
            definition = "No word to lookup."
            Return False
        End If

        'Is it a foreign word
        If dictId > 9 Then
            ' A new frmChildDoc is used only as a place for DisplayDefinition to render into, and
            ' it is disposed on both outcomes.
            Dim page As New frmChildDoc
            page.DefaultDocumentData()

            If DisplayDefinition(word, page.TextBox, dictId) Then
                definition = page.HTMLString(True)
                page.Dispose()
                page = Nothing
                Return True
            Else
                page.Dispose()
                Return False
            End If
        End If

        'prepare for hyphen and nonbreaking space removal
        word = StripSyllables(word)

        'Captures whether the word has a question mark or asterisk
        Call VerifyWildChar(word)

        ' The short name is worked out the same way as in GetShortDictionaryFileName.
        searchString = CurrentDictionaryFile()
        If Right(searchString, 1) = "\" Then
            searchString = Mid(searchString, 1, Len(searchString) - 1)
        End If
        Index = InStrRev(searchString, "\", , CompareMethod.Text)
        searchString = Mid(searchString, Index + 1)

        'Set global to signal that the current lookup is for a definition (not synonyms)
        gSynonyms = False
        'Look up the definition.
        If searchString = "AHD" Then
            frmStartupControls1.Dictionary.AHD.Lookup(word, HTMLFont(), errcode, strRtfOut)
            LDict = frmStartupControls1.Dictionary.AHD.loadImageIndex(CommonDALNELIOFilesLoc, searchString)
        ElseIf searchString = "Child" Then
            frmStartupControls1.Dictionary.Child.Lookup(word, HTMLFont(), errcode, strRtfOut)
        ElseIf searchString = "COD" Then
            frmStartupControls1.Dictionary.COD.Lookup(word, HTMLFont(), errcode, strRtfOut)
        ElseIf searchString = "AHDCollegeWriters" Then
            frmStartupControls1.Dictionary.AHDCollegeWriters.Lookup(word, HTMLFont(), errcode, strRtfOut)
        Else
            definition = "LookupWordForReadTheWeb Failure: unknown dictionary"
            Return False
        End If
        ' -1 is a miss and is logged as in newDictionaryLookup. A positive code is an error whose
        ' text comes back in strRtfOut.
        If (errcode = -1) Then
            definition = GetMsg(6114) & word & GetMsg(6104) & CurrentDictionaryName() & "."
            UserLog.logUserEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, word, CurrentDictionaryName())
            Call LogServerEvent(g_USEREVENT.DICTIONARY_WORD_ENTRY_NOT_FOUND, """" & word & GetMsg(6102) & CurrentDictionaryName() & ".")
            KWSLogDataPoint(Datapoints.ActionIndex.DEFINITIONNOTFOUND, word)
            Return False
        ElseIf errcode > 0 Then
            definition = "LookupWordForReadTheWeb: " & strRtfOut
            Return False
        End If

        searchString = gTempPath & "\result.htm"

        If (FileExists(searchString)) Then
            ' The HTML result file is read in full into definition.
            definition = IO.File.ReadAllText(searchString, System.Text.Encoding.UTF7)
        End If


        ' The return value depends only on whether definition is non-empty.
        Return Not String.IsNullOrEmpty(definition)

ErrorHandler:
        ' Any runtime error returns False with a generic message.
        definition = "Generic LookupWordForReadTheWebFailure"
        Return False

    End Function

    'Determines which language's dictionary best applies for the current word.
    Public Function GetDictForLang(ByVal Lang As Short) As Short
        ' Only the primary language counts, so every sublanguage of Spanish, for example, maps to
        ' gDictSpanish. Any language not listed falls back to gDictEnglish.
        Select Case Language.GetPrimaryLangFromID(Lang)
            Case LANG_SPANISH
                GetDictForLang = gDictSpanish
            Case LANG_GERMAN
                GetDictForLang = gDictGerman
            Case LANG_FRENCH
                GetDictForLang = gDictFrench
            Case LANG_ITALIAN
                GetDictForLang = gDictItalian
            Case LANG_DUTCH
                GetDictForLang = gDictDutch
            Case Else
                GetDictForLang = gDictEnglish
        End Select
    End Function

    'Get the appropriate name of the synonym database for the given language
    Private Function GetSynonymFileForLang(ByRef nLangID As Short) As String
        Dim SynonymFileName As String
        ' The file is chosen by primary language, as in GetDictForLang, with English as the
        ' fallback. SelectDictionary assigns the result to lexControl.SynonymDatabase.
        Select Case Language.GetPrimaryLangFromID(nLangID)
            Case LANG_SPANISH
                SynonymFileName = "rsptf302.dat"
            Case LANG_GERMAN
                SynonymFileName = "rgrtf401.dat"
            Case LANG_FRENCH
                SynonymFileName = "rfrtf300.dat"
            Case LANG_ITALIAN
                SynonymFileName = "rittf310.dat"
            Case LANG_DUTCH
                SynonymFileName = "rdutf300.dat"
            Case Else
                SynonymFileName = "reutr300.dat"
        End Select
        ' The file name is added directly to CommonDALNELIOFilesLoc with no separator.
        SynonymFileName = CommonDALNELIOFilesLoc & SynonymFileName
        Return SynonymFileName
    End Function

    ''' <summary>
    ''' Stores the dictionary code for a language's primary language in the matching global, so
    ''' GetDictForLang returns it from now on. It also writes the code to the preferences file under
    ''' a value name for that language, so the choice persists. Languages not listed set the English
    ''' entry. It doesn't call SelectDictionary itself.
    ''' </summary>
    Public Sub SetDictForLang(ByVal Lang As Short, ByVal nDict As Short)
        Dim strDictLang As String
        Select Case Language.GetPrimaryLangFromID(Lang)
            Case LANG_SPANISH
                gDictSpanish = nDict
                strDictLang = "SpanishDictionary"
            Case LANG_GERMAN
                gDictGerman = nDict
                strDictLang = "GermanDictionary"
            Case LANG_FRENCH
                gDictFrench = nDict
                strDictLang = "FrenchDictionary"
            Case LANG_ITALIAN
                gDictItalian = nDict
                strDictLang = "ItalianDictionary"
            Case LANG_DUTCH
                gDictDutch = nDict
                strDictLang = "DutchDictionary"
            Case Else
                gDictEnglish = nDict
                strDictLang = "EnglishDictionary"
        End Select
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Dictionary", strDictLang, CStr(nDict))
    End Sub

    'Display the current word using an external dictionary
    Private Function DisplayDefinitionExternal(ByVal DocTag As Short, ByRef strWord As String, ByRef DictPath As String, ByRef DictName As String) As Boolean
        On Error GoTo ErrorHandler

        Dim results As Boolean = False
        ' A unique temp RTF file name is handed to the external program as its output target.
        Dim TempFile As String = GetUniqueTempFileName("ExternalDefinition", "rtf")
        ' Runs the external dictionary hidden and without waiting, with four quoted arguments: the
        ' program path, the word with double quotes removed so it can't break the quoting, the
        ' dictionary name and the output file. Any nonzero process ID counts as a started process.
        If Shell(Chr(34) & DictPath & Chr(34) & " " & Chr(34) & Replace(strWord, Chr(34), "") & Chr(34) & " " & Chr(34) & DictName & Chr(34) & " " & Chr(34) & TempFile & Chr(34), AppWinStyle.Hide, False) Then
            ' Polls for the output file every 250 ms, up to 100 times (about 25 seconds), before
            ' it stops waiting.
            Dim Timeout As Short = 100
            Do
                results = FileExists(TempFile)
                If results Or Timeout = 0 Then Exit Do
                Timeout -= 1
                Sleep(250)
            Loop
            If results Then
                ' The result counts only if the per-user registry value named dictionary reads 1;
                ' the value is then set to 2. The file is still loaded when the value didn't read
                ' 1, but the function returns False.
                If GetRegCUShort("Software\DALNELIO", "dictionary", 0) <> 1 Then
                    results = False
                End If
                SetRegCuShort("Software\DALNELIO", "dictionary", 2)
                ' The window is cleared and the RTF is loaded with TextBoxLoadFile format code 3.
                ' A failed load returns False.
                Document(DocTag).TextBox.ClearAll()
                'Load in the TextBox
                If TextBoxLoadFile(Document(DocTag).TextBox, TempFile, 3) Then
                    'size document to content (only if control is maximized)
                    Call Document(DocTag).SizeDocControls()
                Else
                    Assert(False, "DisplayDefinitionExternal: TextBoxLoadFile failed")
                    results = False
                End If
            Else
                Assert(False, "DisplayDefinitionExternal: timeout")
            End If
            ' The temp file is deleted on every path once the process has started.
            Call SafeKill(TempFile)
        Else
            Assert(False, "DisplayDefinitionExternal: Shell command failed")
        End If
        Return results

ErrorHandler:
        Assert(False, "DisplayDefinitionExternal")
        Resume Next
        Return results

    End Function

    ''' <summary>
    ''' Renders the lexControl entries for a word as formatted text at the end of the given text
    ''' box. Returns True when text was rendered and also for an empty word, and False when no entry
    ''' is found. Each entry is a list of tokens with text, a style, attribute bits and break flags.
    ''' The loop turns each token into spacing, font and attribute changes. Text is buffered in
    ''' strOut and written as RTF only when the formatting changes. Source is the dictionary code;
    ''' codes below 10 get extra spacing rules.
    ''' </summary>
    Private Function DisplayDefinition(ByVal strWord As String, ByRef TextBox As AxATX45, ByRef Source As Short) As Boolean
        Dim Entries As Object
        Dim entrycount As Short
        Dim TokenIndex, TokenCount As Short
        Dim style, LastStyle As Short
        Dim Text As String = ""
        Dim OutText As String
        Dim strOut As String
        Dim Break As Short
        Dim Color, LastColor As Short
        Dim OutFont As String
        Dim FontSize, LastFontSize As Short
        Dim LastFont As String
        Dim Attributes, LastAttributes As Short
        ' Space is a blank followed by a carriage return. It serves as the line break between
        ' parts of a definition.
        Dim Space As String = Chr(32) & vbCr
        Dim BreakSetting As Short
        Dim strLen As Integer
        Dim EndsInSpace, NewEntry As Boolean
        Dim IsEnglish As Boolean
        Dim underline, CharPos As Short
        ' Token text equal to this character is shown as the letter n in the normal font, not in
        ' the phonetic font.
        Dim OutBold As String = Chr(156) '"oe"
        Dim index As Short 'used for location of a character in a string

        If Len(strWord) = 0 Then
            DisplayDefinition = True
            Exit Function
        End If

        DisplayDefinition = False 'Initialize function
        Dim Pronounce As Boolean = False
        Dim PrevPronounce As Boolean = False
        strLen = 0 'initialize

        ' Until the first buffered text is written, any error jumps to Exit_Label and returns
        ' False. From the first flush on, the handler asserts and resumes, so rendering continues.
        On Error GoTo Exit_Label

        ' ---------------------
        ' Installs Phonetic Font if Not Installed
        ' ---------------------
        InstallPhoneticFont()

        ' ---------------------
        ' Try to get the entries from dictionary
        ' ---------------------
        strWord = StripSyllables(strWord)
        ' If there are no entries, the lookup is retried with the first word of the phrase,
        ' prepared with wildcards allowed. Example: "ice cream" with no entry is retried as "ice".
        ' A single word with no entry returns False.
        Entries = frmStartupControls1.lexControl.GetDefinition(strWord)
        If Entries.EntryCount = 0 Then
            'Maybe it is an expression. Take the first word of it to try again
            index = InStr(strWord, " ") 'find the first empty space
            If index = 0 Then
                Exit Function
            Else
                strWord = Mid(strWord, 1, index - 1) 'first word of the expression
            End If
            strWord = PrepareForDictionaryLookup(strWord, True) ' Took the chars we don't want to see
            Entries = frmStartupControls1.lexControl.GetDefinition(strWord)
            If Entries.EntryCount = 0 Then
                Exit Function
            End If
        End If

        ''Prepare variables to be used to insert information in the reading window
        strOut = ""
        ' The Last* values start at values no token has, so the first token always triggers a
        ' formatting pass. LastStyle -1 also marks that nothing has been output yet.
        LastStyle = -1
        LastAttributes = 0
        LastColor = -1
        LastFont = gFontName
        LastFontSize = gFontSize
        EndsInSpace = False
        NewEntry = False

        ' Outer loop gets info about each entry found
        ' Inner loop gets info about each token of the entry
        For entrycount = 1 To Entries.EntryCount
            ' For the first entry, when the headword differs from the looked-up word (ignoring
            ' case and interpuncts), the looked-up word is written first, on its own line.
            If entrycount = 1 Then
                If strWord <> StripSyllables(Entries.Entries(entrycount).Tokens(1).text) Then
                    TextBox.SelText = strWord & Space
                    TextBox.FontColor = ColorTranslator.FromOle(GetColor(gTextColor))
                End If
            Else
                ' Later entries are shown only while their headword matches the previous one,
                ' ignoring case. The first different headword ends the whole rendering.
                If Entries.Entries(entrycount).Tokens(1).text <> Entries.Entries(entrycount - 1).Tokens(1).text Then
                    If LCase(Entries.Entries(entrycount).Tokens(1).text) <> LCase(Entries.Entries(entrycount - 1).Tokens(1).text) Then
                        Exit For
                    End If
                End If
            End If

            TokenCount = Entries.Entries(entrycount).TokenCount
            For TokenIndex = 1 To TokenCount
                With Entries.Entries(entrycount).Tokens(TokenIndex)
                    Text = .text
                    style = .style
                    Attributes = .Attributes
                    Break = .BreakFlags
                    ' Color is reset to the text color for every token, so only the first token
                    ' leads to a color change.
                    Color = gTextColor
                End With
                OutText = ""

                ''Prepare breaks between parts of the definitions
                If (Break And 1) <> 0 Then
                    ' Break bit 1 always starts a new line. Bit 4 starts one only when all of
                    ' these hold: Source is below 10, the style differs from the previous token's
                    ' style, a token has already been seen, the style isn't 3, 7, 8 or 9, and bit
                    ' 32 is clear.
                    OutText = Space
                ElseIf (Break And 4) <> 0 Then
                    If Source < 10 Then
                        If style <> 8 And style <> 3 And style <> 7 And style <> 9 Then
                            If style <> LastStyle And LastStyle <> -1 Then
                                If (Break And 32) = 0 Then
                                    OutText = Space
                                End If
                            End If
                        End If
                    End If
                End If

                ' Bit 2 asks for a word space. It is added only when no line break was chosen,
                ' something has been output, the previous text didn't end in a space, and the
                ' token doesn't start with a colon.
                If (Break And 2) <> 0 Then
                    If Len(OutText) = 0 And LastStyle <> -1 And Not EndsInSpace Then
                        If Left(Text, 1) <> ":" Then OutText = " "
                    End If
                End If

                'prepare font
                If (Break And 64) <> 0 Then
                    ' Bit 64 marks phonetic text, which is shown in the phonetic font that
                    ' InstallPhoneticFont adds.
                    If Text = OutBold Then
                        Text = "n"
                        OutFont = gFontName
                    Else
                        OutFont = "Inso If1 SILDoulosL"
                    End If
                Else
                    OutFont = gFontName
                End If
                ' Square and angle brackets are shown as parentheses.
                If Text = "[" Or Text = "<" Then
                    Text = "("
                ElseIf Text = "]" Or Text = ">" Then
                    Text = ")"
                End If

                FontSize = gFontSize
                ' Tokens that are only punctuation, or a letter plus a period, don't change
                ' Pronounce, so a comma between pronunciation pieces keeps the run going. Every
                ' other token sets Pronounce from whether its style is 33.
                If Not IsAllPunctuation(Text) And Not IsSimpleAbbreviation(Text) Then
                    If style = 33 Then
                        Pronounce = True
                    Else
                        Pronounce = False
                    End If
                End If

                Select Case style
                    Case 0
                        ' Headwords are set at 5/4 of the base size, in bold. Example: gFontSize
                        ' 12 gives 15.
                        FontSize = 5 * gFontSize / 4 'larger font for Headword Format
                        Attributes = Attributes Or 1
                    Case 1, 17
                        ' Styles 1 and 17 are parts of speech. They are expanded to full words by
                        ' CompletePartofSpeech only when the relevant language is English: the
                        ' target language inside a pronunciation run, the source language
                        ' otherwise. They are then set bold and italic.
                        If Pronounce Then
                            IsEnglish = Language.LangIsEnglish(gDictLanguageTo)
                        Else
                            IsEnglish = Language.LangIsEnglish(gDictLanguageFrom)
                        End If
                        If IsEnglish Then
                            Text = CompletePartofSpeech(Text)
                        End If
                        Attributes = Attributes Or 3
                    Case 2
                        ' For Source below 10, style 2 becomes a single space for the first token
                        ' of a run and nothing for the rest, and it cancels any pending break.
                        If Source < 10 Then
                            If LastStyle <> 2 Then
                                Text = " "
                            Else
                                Text = ""
                            End If
                            OutText = ""
                        End If
                    Case 3
                        Attributes = Attributes Or 1
                    Case 4
                        ' For Source below 10, style 4 starts on a new line when a run of that
                        ' style begins.
                        If LastStyle <> 4 And Source < 10 Then
                            OutText = Space
                        End If
                    Case 5
                        Attributes = Attributes Or 1
                    Case 6
                    Case 7
                        ' Style 7 right after style 8 cancels the break chosen above.
                        If LastStyle = 8 Then
                            OutText = ""
                        End If
                    Case 8
                    Case 9
                        If Source < 10 Then
                            ' For Source below 10, three message strings are replaced with their
                            ' counterparts, and style 9 is set italic for every source.
                            Select Case Text
                                Case GetMsg(6126)
                                    Text = GetMsg(6127)
                                Case GetMsg(6128)
                                    Text = GetMsg(6129)
                                Case GetMsg(6105)
                                    Text = GetMsg(6106)
                            End Select
                        End If
                        Attributes = Attributes Or 2
                    Case Else
                End Select

                ' The first output of each entry after the first starts with a line break.
                If NewEntry Then
                    OutText = Space & OutText
                    NewEntry = False
                End If

                If Len(OutText) > 0 Then
                    strOut = strOut & OutText
                End If

                'Print text portion
                'Determine if it changes in any of the formatting settings
                '   which require that the accumulated text be output.
                BreakSetting = Attributes Xor LastAttributes
                ' BreakSetting holds the attribute bits that changed. Example: the last token was
                ' bold (1) and this one is bold and italic (3), so 3 Xor 1 = 2 and only italic is
                ' updated. Any change of attribute bits, color, size, font or pronunciation state
                ' flushes the buffer first, because buffered text has to be written with the
                ' formatting it was collected under.
                If BreakSetting <> 0 Or
                        Color <> LastColor Or
                        FontSize <> LastFontSize Or
                        OutFont <> LastFont Or
                        Pronounce <> PrevPronounce Then
                    With TextBox
                        If Len(strOut) > 0 Then
                            ' Output previously accumulated text.
                            .SelLength = 0
                            .SelStart = .TextLength
                            .SelLength = 0
                            ' The buffer is converted to RTF at the last size and placed at the
                            ' end of the text. The font name is set again afterwards, because the
                            ' RTF insert carries only the size.
                            .SelFText = TextToRtf(strOut, LastFontSize)
                            .FontName = LastFont
                            strOut = ""
                            On Error GoTo ErrorHandler
                        End If

                        ' The caret moves to the end with no selection, so the settings below
                        ' apply to the next text inserted.
                        .CtlSelect = 0
                        .SelStart = .TextLength
                        If Color <> LastColor Or BreakSetting <> 0 Then
                            ' Text is never drawn in the background color; that color is replaced
                            ' by the text color.
                            If Color = gBackColor Then Color = gTextColor
                            .FontColor = ColorTranslator.FromOle(GetColor(Color))
                            LastColor = Color
                        End If

                        If OutFont <> LastFont Then
                            .FontName = OutFont
                            LastFont = OutFont
                        End If

                        If FontSize <> LastFontSize Then
                            .FontSize = FontSize
                            LastFontSize = FontSize
                        End If

                        ' When the pronunciation state flips, the span written since strLen is
                        ' selected and tagged with an NTag built from the language of the run that
                        ' just ended: the target language after a pronunciation run, the source
                        ' language otherwise. strLen then moves to the end, so the next span
                        ' starts there. A token with empty text delays the switch.
                        If Pronounce <> PrevPronounce Then
                            If Len(Text) > 0 Then
                                .SelLength = 0
                                .SelStart = strLen
                                .SelLength = .TextLength
                                If PrevPronounce Then
                                    .NTag = &H50000000 + gDictLanguageTo
                                Else
                                    .NTag = &H50000000 + gDictLanguageFrom
                                End If
                                PrevPronounce = Pronounce
                                strLen = .TextLength
                            End If
                        End If

                        If BreakSetting <> 0 Then
                            If (BreakSetting And 1) <> 0 Then
                                ' Attributes And 1 gives 0 or 1, which Option Strict Off allows to
                                ' be assigned to the Boolean font property.
                                .FontBold = Attributes And 1
                            End If
                            If (BreakSetting And 2) <> 0 Then
                                .FontItalic = Attributes And 2
                            End If
                            If (BreakSetting And 4) <> 0 Then
                                If (Attributes And 4) <> 0 Then
                                    underline = 1
                                Else
                                    underline = 0
                                End If
                                ' MAKE_UNDERLINE builds the underline value from the on/off flag
                                ' and the current color.
                                .FontUnder = MAKE_UNDERLINE(underline, 0, Color)
                            End If
                            If (BreakSetting And 8) <> 0 Then
                                .FontStrike = Attributes And 8
                            End If
                            ' Bit 16 also drives italic, in addition to the raised position set
                            ' below.
                            If (BreakSetting And 16) <> 0 Then
                                .FontItalic = Attributes And 16
                            End If

                            ' Bit 16 raises the text by 10 and bit 32 lowers it by 10; either one
                            ' shrinks it to 3/4 of the base size. Example: gFontSize 12 gives 9.
                            ' With neither bit set, the base size and normal position return.
                            If (BreakSetting And 48) <> 0 Then
                                If (Attributes And 16) <> 0 Then
                                    CharPos = 10
                                ElseIf (Attributes And 32) <> 0 Then
                                    CharPos = -10
                                Else
                                    CharPos = 0
                                End If

                                If CharPos <> 0 Then
                                    .FontSize = (3 * gFontSize / 4) '3/4 size character
                                Else
                                    .FontSize = gFontSize
                                End If
                                .FontSubSup = CharPos
                            End If
                            ' LastAttributes moves forward only when attribute bits have changed.
                            LastAttributes = Attributes
                        End If
                    End With
                End If

                ' EndsInSpace feeds the bit 2 spacing rule above.
                If Len(Text) > 0 Then
                    strOut = strOut & Text
                    EndsInSpace = (Right(Text, 1) = " ")
                End If

                LastStyle = style
            Next
            ' Text left over at the end of an entry is written before the next entry starts.
            If Len(strOut) > 0 Then
                With TextBox
                    .CtlSelect = 0
                    .SelStart = .TextLength
                    .SelFText = TextToRtf(strOut, LastFontSize)
                    strOut = ""
                End With
            End If
            NewEntry = True
        Next

        ' After the last entry, the final span since strLen gets its language tag, in the same way
        ' as inside the loop.
        If Len(Text) > 0 Then
            With TextBox
                .SelLength = 0
                .SelStart = strLen
                .SelLength = .TextLength
                If PrevPronounce Then
                    .NTag = &H50000000 + gDictLanguageTo
                Else
                    .NTag = &H50000000 + gDictLanguageFrom
                End If
            End With
        End If

        ' A trailing line break ends the rendered definition.
        With TextBox
            .CtlSelect = 0
            .SelStart = .TextLength
            .SelText = Space
        End With

        DisplayDefinition = True

Exit_Label:
        Exit Function

ErrorHandler:
        Assert(False, "DisplayDefinition")
        Resume Next
    End Function

    ''' <summary>
    ''' True when the string holds no letter, digit or opening parenthesis; the empty string also
    ''' gives True. Example: "," and "--" give True, while "(" and "1." give False. IsAlpha decides
    ''' what counts as a letter.
    ''' </summary>
    Private Function IsAllPunctuation(ByRef myStr As String) As Boolean
        Dim cnt As Integer, num As Short
        Dim Found As Boolean

        Found = False
        For cnt = 1 To Len(myStr) Step 1
            num = Asc(Mid(myStr, cnt, 1))
            If IsAlpha(num) Or (48 <= num And num <= 57) Or num = 40 Then 'a-z A-Z 0-9 (
                Exit Function
            End If
        Next
        Found = True

        IsAllPunctuation = Found

    End Function

    ''' <summary>
    ''' True only for exactly two characters: a letter followed by a period, such as "n.". Any other
    ''' length, or a first character that isn't a letter, gives False.
    ''' </summary>
    Private Function IsSimpleAbbreviation(ByRef myStr As String) As Boolean
        Dim Num As Short

        IsSimpleAbbreviation = False

        'Return true if its one alpha and one period
        If Len(myStr) <> 2 Then Exit Function
        Num = Asc(Mid(myStr, 1, 1))
        If IsAlpha(Num) Then
            IsSimpleAbbreviation = (Mid(myStr, 2, 1) = ".")
        Else
            Exit Function
        End If

    End Function

    ''' <summary>
    ''' Takes a character code and returns True for marks that close or end text. Opening brackets
    ''' and all other codes give False. Example: 41 (closing parenthesis) gives True, 40 gives
    ''' False.
    ''' </summary>
    Public Function IsPostfixPunctuation(ByVal Key As Short) As Boolean
        IsPostfixPunctuation = False
        If Key = 44 Or Key = 46 Then ', .
            IsPostfixPunctuation = True
        ElseIf Key = 33 Or Key = 63 Then '! ?
            IsPostfixPunctuation = True
        ElseIf Key = 58 Or Key = 59 Then ': ;
            IsPostfixPunctuation = True
        ElseIf Key = 41 Or Key = 62 Or Key = 93 Or Key = 125 Then ') > ] }
            IsPostfixPunctuation = True
        End If

    End Function

    'Strip interpunct, curly quotes from word
    Public Function StripSyllables(ByVal text As String) As String
        Dim charNum, Index As Short, chrVal As Integer
        StripSyllables = ""

        On Error GoTo ErrorHandler

        ' Works one character at a time with AscW, so it compares Unicode codes. Example: "hap·py"
        ' becomes "happy". Empty input returns empty, and an error returns whatever was built so
        ' far.
        Index = Len(text)
        If Index = 0 Then Exit Function

        For charNum = 1 To Index
            chrVal = AscW(Mid(text, charNum, 1))
            'interpunct, open double quotes, close double quotes are stripped
            If chrVal <> 183 And chrVal <> 8220 And chrVal <> 8221 Then
                StripSyllables = StripSyllables & ChrW(chrVal)
            End If
        Next

ErrorHandler:

    End Function


    ''' <summary>
    ''' Handles curly quotes the opposite way to StripSyllables: each curly double quote becomes an
    ''' interpunct (183), and every other character is copied as it is. Empty input returns empty.
    ''' </summary>
    Public Function FixSyllables(ByVal text As String) As String
        Dim charNum, Index As Short
        Dim chrVal As Short
        FixSyllables = ""

        On Error GoTo ErrorHandler

        Index = Len(text)
        If Index = 0 Then Exit Function

        For charNum = 1 To Index
            chrVal = AscW(Mid(text, charNum, 1))
            If chrVal = 8220 Or chrVal = 8221 Then
                chrVal = 183
            End If
            FixSyllables = FixSyllables & ChrW(chrVal)
        Next

ErrorHandler:

    End Function

    ''' <summary>
    ''' Fills the 1-based Pronunciation table and NPronunciations from the AHD object's
    ''' pronunciation list, and returns the syllable form in Syllables. Syllables is preset to 30
    ''' spaces for the call to fill. A positive error code clears Syllables and asserts with its
    ''' text. -1 clears Syllables and leaves the count at 0.
    ''' </summary>
    Public Sub PronunciationLookup(ByVal strWord As String, ByRef Syllables As String)
        Dim pronunciations() As String
        Dim pronRtfOut As String
        Dim pronErrCode As Integer
        Dim ndxPron As Short

        pronRtfOut = ""

        NPronunciations = 0
        Syllables = Space(30)
        ReDim pronunciations(0)

        frmStartupControls1.Dictionary.AHD.LookupPronunciation(strWord, Syllables, pronunciations, pronErrCode, pronRtfOut)

        If pronErrCode > 0 Then
            Syllables = ""
            Assert(False, "PronunciationLookup: " & pronRtfOut)
        Else
            If pronErrCode <> -1 Then
                ' The count is the array's upper bound plus one. Example: two pronunciations at
                ' indexes 0 and 1 become Pronunciation(1) and (2), trimmed, with NPronunciations
                ' 2; index 0 stays unused.
                NPronunciations = UBound(pronunciations) + 1
                ReDim Pronunciation(NPronunciations)
                ProncSize = NPronunciations
                For ndxPron = 1 To NPronunciations
                    Pronunciation(ndxPron) = Trim(pronunciations(ndxPron - 1))
                Next
            Else
                Syllables = ""
            End If
        End If

    End Sub
    ' -------------------------------------------------

    ' -------------------------------------------------
    ' Fills the Pronunciation() table and the Syllables string for the given word
    ' -------------------------------------------------
    Public Sub FillPronunciationTable(ByRef strWord As String, ByRef Syllables As String)
        ' Builds the pronunciation table from the lexControl tokens rather than the AHD object.
        ' First pass: it walks the tokens and collects raw pronunciation text into WordPron, with
        ' a $ marking where the form that matches strWord begins. Second pass: it splits WordPron
        ' into single pronunciations and completes dashed fragments with CombinePron. Syllables
        ' ends as the matching form, or as the first headword if no form matched.
        Dim Entries As Object
        Dim WordPron, OutText As String
        Dim ndxEntry, ndxToken, TokenCount As Short
        Dim UnderEnc As Boolean
        Dim NotWithout As Boolean
        Dim PronunciationFrag As String
        Dim DashPrefix, DashSuffix As Boolean
        Dim NPronBeforeSyllables As Short
        Dim Pronounce As Boolean

        ' NPronunciations is reset first, and an empty word or a word with no entries leaves the
        ' table empty. Any error ends the sub, keeping whatever was built.
        NPronunciations = 0
        If Len(strWord) = 0 Then Exit Sub

        WordPron = ""
        UnderEnc = False

        Dim PrevPronounce As Boolean = True

        On Error GoTo ErrorHandler

        Entries = frmStartupControls1.lexControl.GetDefinition(strWord)

        If Entries.EntryCount = 0 Then
            Exit Sub
        End If


        ' For every meaning of entries of words
        For ndxEntry = 1 To Entries.EntryCount
            OutText = ""
            ' Pronounce starts True when the entry's headword, with interpuncts removed, is the
            ' word itself.
            Pronounce = (strWord = StripSyllables(Entries.Entries(ndxEntry).Tokens(1).text))
            If ndxEntry = 1 Then
                ' Syllables defaults to the first headword, and a matching form found later
                ' replaces it.
                Syllables = Entries.Entries(ndxEntry).Tokens(1).text
            Else
                ' The loop stops at the first headword that differs from the previous one,
                ' ignoring case, as in DisplayDefinition.
                If Entries.Entries(ndxEntry).Tokens(1).text <> Entries.Entries(ndxEntry - 1).Tokens(1).text Then
                    If LCase(Entries.Entries(ndxEntry).Tokens(1).text) <> LCase(Entries.Entries(ndxEntry - 1).Tokens(1).text) Then
                        Exit For
                    End If
                End If
            End If

            TokenCount = Entries.Entries(ndxEntry).TokenCount
            For ndxToken = 1 To TokenCount
                With Entries.Entries(ndxEntry).Tokens(ndxToken)
                    ' Style 3 tokens are gathered into OutText until a token of another style
                    ' arrives. A gathered form with no period in it is treated as a spelled form
                    ' rather than an abbreviation.
                    If .style = 3 Then
                        OutText = OutText & .text
                    Else
                        If Len(OutText) > 0 Then
                            If InStr(OutText, ".") = 0 Then
                                'Pronunciation - not a part of speech
                                Pronounce = (strWord = StripSyllables(OutText))
                                PrevPronounce = Pronounce
                                If Pronounce Then
                                    If UnderEnc = False Then
                                        WordPron = WordPron & "$"
                                        Syllables = OutText
                                        UnderEnc = True
                                    End If
                                End If
                            End If
                            OutText = ""
                        End If


                        ' Style 2 tokens are pronunciation text. They are kept only after a
                        ' matching form, or after a part-of-speech token (style 1), which sets
                        ' PrevPronounce back to True.
                        If .style = 2 Then
                            If PrevPronounce Then
                                WordPron = WordPron & .text
                            End If
                        Else
                            If .style = 1 Then
                                PrevPronounce = True
                            Else
                                ' Any other style that follows pronunciation text, while the
                                ' current form matches, sets UnderEnc, so no $ is added later.
                                If Pronounce And Len(WordPron) > 0 Then
                                    UnderEnc = True
                                End If
                            End If
                        End If
                    End If
                End With 'Entries.Entries(ndxEntry).Tokens(ndxToken)
            Next
        Next

        'So, until this point we have a string WordPron that contains the pronunciation(s) and
        ' a string Syllables that contains some word or part of a word. For every pronunciation
        ' in WordPron, separate it and put it in the Pronunciation() vector.
        NPronBeforeSyllables = 0 'the number of Pronunciations before the syllables
        ' Second pass. Example: for WordPron "(ab-cd, -ef)", the "(", "," and " " are skipped and
        ' ab-cd is added as entry 1. -ef has a leading dash, so CombinePron keeps ab- and replaces
        ' the last syllable, giving ab-ef as entry 2. The final ")" finds no "(" and ends the
        ' loop.
        Do While Len(WordPron) > 0
            Select Case Left(WordPron, 1)
                Case ")"
                    ' A ")" jumps past the next "(". When ")" is followed by $, the count so far
                    ' is recorded as the number of pronunciations to drop, since those belong to
                    ' forms before the match.
                    ndxEntry = InStr(WordPron, "(")
                    If ndxEntry > 0 Then
                        If Mid(WordPron, 2, 1) = "$" Then NPronBeforeSyllables = NPronunciations
                        WordPron = Mid(WordPron, ndxEntry + 1)
                    Else
                        WordPron = ""
                    End If
                Case ",", "(", " "
                    WordPron = Mid(WordPron, 2)
                Case Else
                    ' Scans to the next delimiter; ndxEntry ends as the length of the fragment.
                    For ndxEntry = 1 To Len(WordPron)
                        Select Case Mid(WordPron, ndxEntry, 1)
                            Case ",", "(", ")", " "
                                ndxEntry = ndxEntry - 1
                                Exit For
                        End Select
                    Next ndxEntry
                    If ndxEntry > 0 Then
                        PronunciationFrag = Left(WordPron, ndxEntry)
                        DashPrefix = (Left(PronunciationFrag, 1) = "-")
                        DashSuffix = (Right(PronunciationFrag, 1) = "-")
                        If DashPrefix Or DashSuffix Then
                            PronunciationFrag = CombinePron(PronunciationFrag, DashPrefix, DashSuffix)
                        End If
                        NotWithout = False
                        ' Duplicates are skipped, but they are compared only against
                        ' pronunciations after the recorded cut.
                        For ndxToken = NPronBeforeSyllables + 1 To NPronunciations
                            If Pronunciation(ndxToken) = PronunciationFrag Then
                                NotWithout = True
                            End If
                        Next
                        If Not NotWithout Then
                            NPronunciations = NPronunciations + 1
                            ' The table grows with 3 spare slots and ProncSize is raised to match.
                            ' Example: ProncSize 2 and a third entry give a new upper bound of 6.
                            If NPronunciations > ProncSize Then
                                ProncSize = NPronunciations + 3
                                ReDim Preserve Pronunciation(ProncSize)
                            End If
                            Pronunciation(NPronunciations) = PronunciationFrag
                        End If
                        WordPron = Right(WordPron, Len(WordPron) - ndxEntry)
                    End If
            End Select
        Loop
        ' Drops the NPronBeforeSyllables pronunciations at the front by shifting the later entries
        ' down. Example: 4 entries with a cut of 1 move entries 2 to 4 into slots 1 to 3 and leave
        ' a count of 3.
        If NPronBeforeSyllables > 0 Then 'To remove pronunciation(s) before syllables and the number of pronunciations
            NPronunciations = NPronunciations - NPronBeforeSyllables
            For ndxToken = 1 To NPronunciations
                Pronunciation(ndxToken) = Pronunciation(ndxToken + NPronBeforeSyllables)
            Next
        End If

ErrorHandler:
    End Sub
    ' -------------------------------------------------

    ' -------------------------------------------------
    ' Combines a partial pronunciation (with leading or trailing dash) with the
    ' previous pronunciation, syllable by syllable.
    Private Function CombinePron(ByRef PronFrag As String, ByRef LeftDash As Boolean, ByRef RightDash As Boolean) As String

        ' Up to 5 syllables fit at first, and DividePronunciation enlarges the arrays when more
        ' are needed.
        Const MaxSyllables As Short = 5
        Dim TotSyllables, TotSyllablesBefore, Index, Jndx, PronIndex As Short
        Dim PartsOfPron(MaxSyllables), PartsOfPronBefore(MaxSyllables) As String

        ' The leading dash is removed. A trailing dash is removed and then put back unless the
        ' character before it is a curly quote, so the fragment keeps its hyphen as the end of a
        ' syllable.
        If LeftDash Then PronFrag = Mid(PronFrag, 2)

        If RightDash Then
            PronFrag = Left(PronFrag, Len(PronFrag) - 1)
            'Check to see if the pronunciation should end with a hyphen
            Index = AscW(Right(PronFrag, 1))
            Select Case Index
                Case 8220, 8221
                    'It's an quote ending
                    Exit Select
                Case Else
                    'It ends with a hyphen
                    PronFrag = PronFrag & "-"
            End Select
        End If

        ' With no earlier pronunciation there is nothing to combine with, so the stripped fragment
        ' is returned.
        If NPronunciations < 1 Then
            CombinePron = PronFrag
            Exit Function
        End If

        TotSyllables = DividePronunciation(PronFrag, PartsOfPron)
        TotSyllablesBefore = DividePronunciation(Pronunciation(NPronunciations), PartsOfPronBefore)

        ' Both dashes: the fragment replaces the middle syllables when it has two fewer syllables
        ' than the previous pronunciation. Example: previous ab-cd-ef (3 syllables) and -xy- (1
        ' syllable, xy-) give ab-xy-ef. When no rule applies, TotSyllables becomes 0 and the
        ' previous pronunciation is returned unchanged.
        If LeftDash And RightDash Then
            If TotSyllables = TotSyllablesBefore - 2 Then
                PronIndex = 1
            ElseIf TotSyllablesBefore = 3 Then
                PartsOfPronBefore(TotSyllables + 2) = PartsOfPronBefore(3)
                PronIndex = 1
            Else
                TotSyllables = 0
            End If
        ElseIf LeftDash Then
            ' Leading dash only: the fragment replaces the last syllables. Example: ab-cd-ef and
            ' -gh give ab-cd-gh. If the fragment has as many syllables as the previous
            ' pronunciation or more, the previous first syllable is kept and the fragment follows
            ' it.
            PronIndex = TotSyllablesBefore - TotSyllables
            If PronIndex <= 0 Then
                'It could be possible that the beginning is -age -pre- or -ex, but -ual etc. will
                'not be handled.
                TotSyllablesBefore = TotSyllables + 1
                PronIndex = 1
            End If
        Else
            ' Trailing dash only: the fragment replaces the first syllables. Example: ab-cd-ef and
            ' gh- give gh-cd-ef.
            PronIndex = 0
        End If

        For Jndx = 1 To TotSyllables
            PartsOfPronBefore(Jndx + PronIndex) = PartsOfPron(Jndx)
        Next Jndx

        CombinePron = ""
        ' The result is rebuilt from the previous pronunciation's slots, which now hold the
        ' replaced syllables.
        For Jndx = 1 To TotSyllablesBefore
            CombinePron = CombinePron & PartsOfPronBefore(Jndx)
        Next Jndx

    End Function

    ''Decombine pronunciation sent from a dictionary into strings of syllables.
    Private Function DividePronunciation(ByRef Pron As String, ByRef syllable() As String) As Short

        Dim PtrPronunciation, length As Short
        Dim ProncLetter As String
        Dim Sindx, MinIndex As Short

        ' Splits Pron into syllable(1..n) and returns n. A syllable ends at a hyphen or a curly
        ' quote, which stays in the syllable, or at the last character. Scanning starts at
        ' position 2, so a leading hyphen never forms a syllable of its own, and a one-character
        ' string is one syllable. Example: ab-cd-ef gives ab-, cd- and ef, and returns 3.
        PtrPronunciation = 0
        DividePronunciation = 0 'Initialize function value
        length = Len(Pron)
        If length = 1 Then
            MinIndex = 1
        Else
            MinIndex = 2
        End If

        For Sindx = MinIndex To length
            ProncLetter = AscW(Mid(Pron, Sindx, 1))
            If ProncLetter = 45 Or ProncLetter = 8220 Or ProncLetter = 8221 Or Sindx = length Then
                DividePronunciation += 1
                'Fix the size of the String Matrix
                If DividePronunciation > UBound(syllable) Then ReDim Preserve syllable(DividePronunciation + 4)
                'To take partial function
                syllable(DividePronunciation) = Mid(Pron, PtrPronunciation + 1, Sindx - PtrPronunciation)
                PtrPronunciation = Sindx
            End If
        Next
    End Function
    ' -------------------------------------------------

    ' -------------------------------------------------
    ' SUB:          DisplaySynonyms
    '
    Private Function DisplaySynonyms(ByVal strWord As String, ByRef TextBox As AxATX45) As Boolean
        On Error GoTo ErrorHandler
        Dim Meaning As Object
        Dim Synonym As Object
        Dim synonyms As Object
        Dim msg As String
        Dim indx, Jndx As Short

        'Look up Synonyms
        synonyms = frmStartupControls1.lexControl.GetSynonyms(strWord)

        'Exit if there are no synonyms for the word found
        If (synonyms.MeaningCount = 0) Then
            ' If there are no meanings, the lookup is retried with the first word of the phrase,
            ' prepared without wildcards. A single word, or a second miss, returns False.
            indx = InStr(strWord, " ")
            If indx = 0 Then
                Exit Function
            Else
                strWord = Mid(strWord, 1, indx - 1)
            End If
            'Adding this option to compare 1st word only
            strWord = PrepareForDictionaryLookup(strWord, False)
            synonyms = frmStartupControls1.lexControl.GetSynonyms(strWord)
            If (synonyms.MeaningCount = 0) Then
                Exit Function
            End If
        End If

        'Synonyms exist:  Display them in TextBox
        If synonyms.MeaningCount = 1 Then
            ' The header uses one message for a single meaning and another, with the count, for
            ' several. Str puts a leading space before the number.
            msg = GetMsg(6122) & strWord & "'."
        Else
            msg = GetMsg(6121) & Str(synonyms.MeaningCount) & GetMsg(6100) & strWord & "'."
        End If
        ' Each meaning is a numbered paragraph after a blank line, followed by its synonyms, one
        ' per line, indented eight spaces. The text replaces the whole content of the box in one
        ' assignment.
        For indx = 1 To synonyms.MeaningCount
            Meaning = synonyms.Meanings(indx)
            msg = msg & strNewLine & strNewLine & GetMsg(6107) & Str(indx) & ":  " + Meaning.PrimaryText
            ' loop through the synonyms, adding primary text
            For Jndx = 1 To Meaning.SynonymCount
                Synonym = Meaning.Synonyms(Jndx)
                msg = msg & strNewLine & "        " + Synonym.PrimaryText
            Next
        Next
        ' display text in TextBox
        TextBox.Text = msg
        DisplaySynonyms = True
        Exit Function

ErrorHandler:
        Assert(False, "DisplaySynonyms")
        Resume Next
        Exit Function
    End Function
    ' -------------------------------------------------

    Public Function PrepareForDictionaryLookup(ByVal strWord As String, ByRef allowWildCard As Boolean) As String
        ' Cleans a raw selection into a lookup word. It is cut to 40 characters, nonbreaking
        ' spaces (160) become spaces, leading non-letters are dropped, line breaks are removed,
        ' and a tab ends the word. Trailing characters are then trimmed back to a letter or a
        ' hyphen, or to ? or * when allowWildCard is True. Example: "(hap-" & vbCr & "py)." gives
        ' "happy": the "(" is skipped, the hyphen before the line break is dropped along with the
        ' break, and ")." is trimmed.
        If Len(strWord) > 40 Then
            strWord = Left(strWord, 40)
        End If

        Dim Index As Short
        Index = InStr(strWord, Chr(160), CompareMethod.Text)
        'Weird character conversion
        While (Index > 0)
            ' The Mid statement overwrites the character in place, so the string length doesn't
            ' change.
            Mid(strWord, Index) = " "
            Index = InStr(strWord, Chr(160), CompareMethod.Text)
        End While

        ' ---------------------------
        ' Remove all nonbreaking spaces and hyphens from the varWord.
        ' ---------------------------
        Dim newString As String
        Dim strChar As String
        Dim Ascii As Short
        Dim length As Short
        newString = ""
        Dim checkLetters As Boolean = True
        length = Len(strWord)
        For Index = 1 To length
            strChar = Mid(strWord, Index, 1)
            Ascii = Asc(strChar)
            ' Until the first character is kept, every non-letter is dropped (Ascii 0 marks it).
            ' After that every character is kept except line breaks, and a tab stops the scan.
            If checkLetters Then
                If Not IsAlpha(Ascii) Then
                    Ascii = 0
                End If
            Else
                If Ascii = 9 Then
                    Exit For
                End If
            End If
            ' A hyphen (45) or character 172 is kept unless a line break follows it, so a word
            ' hyphenated across a line joins back up. A hyphen in the last position is kept.
            If ((Ascii = 45 Or Ascii = 172) And (Index < length)) Then
                Ascii = Asc(Mid(strWord, Index + 1, 1))
                If Ascii <> 10 And Ascii <> 13 And Ascii <> 11 Then
                    newString = newString & strChar
                    checkLetters = False
                End If
            ElseIf Ascii <> 0 And Ascii <> 10 And Ascii <> 13 And Ascii <> 11 Then
                newString = newString & strChar
                checkLetters = False
            End If
        Next

        length = Len(newString)
        ' Trims from the end. And binds tighter than Or in the test below, so hyphens always stop
        ' the trim, while ? and * stop it only when allowWildCard is True. If nothing stops the
        ' trim, Index ends at 0 and the result is empty.
        For Index = length To 1 Step -1
            strChar = Mid(newString, Index, 1)
            Ascii = Asc(strChar)
            If IsAlpha(Ascii) Then
                Exit For
            End If

            If ((Ascii = 45) Or (Ascii = 172) Or ((Ascii = 42) Or (Ascii = 63)) And allowWildCard) Then
                Exit For
            End If
        Next

        Return Mid(newString, 1, Index)

    End Function

    ''' <summary>
    ''' Makes control and non-ASCII characters visible. Each character below 32, or at 127 and
    ''' above, gets &amp;H and its hex code in front of it, and the character itself is still kept.
    ''' Example: "a" &amp; vbTab &amp; "b" gives "a&amp;H9" &amp; vbTab &amp; "b".
    ''' </summary>
    Public Function ShowNonASCIIAsHex(ByRef strWord As String) As String
        Dim Index As Short
        Dim length As Short
        Dim strChar As String

        length = Len(strWord)
        ShowNonASCIIAsHex = ""
        For Index = 1 To length
            strChar = Mid(strWord, Index, 1)
            If Asc(strChar) >= 127 Or Asc(strChar) < 32 Then
                ShowNonASCIIAsHex = ShowNonASCIIAsHex & "&H" & Hex(Asc(strChar)) & strChar
            Else
                ShowNonASCIIAsHex = ShowNonASCIIAsHex & strChar
            End If
        Next

    End Function

    ' -------------------------------------------------
    ' FUNCTION:     GetWordDialog
    '
    ' Description:  Displays a dialog window for the user to type in a word to be looked up.
    '                 Function returns the word entered.
    '
    Friend Function GetWordDialog(ByRef Caption As String) As String
        On Error GoTo ErrorHandler

        GetWordDialog = ""

        'Turn off highlighting!
        HighlightDisplayForm.HideMagnifier(False)

        'Display the dialog with the given caption.
        gGetWord = Caption
        ' gGetWord carries the caption into frmGetWord and brings the typed word back out. An
        ' empty value afterwards means the dialog was cancelled.
        frmGetWord.ShowDialog()
        On Error GoTo ErrorHandler
        'If Operation is canceled, exitfunction
        If Len(gGetWord) = 0 Then Exit Function
        ' The typed word is cleaned with wildcards allowed, so ? and * survive for the match list
        ' in newDictionaryLookup.
        GetWordDialog = PrepareForDictionaryLookup(gGetWord, True)

        gGetWord = ""
        ' If nothing usable is left, a message is shown and an empty string is returned. gGetWord
        ' was cleared just before.
        If Len(GetWordDialog) = 0 Then
            DALNELIOBox(GetMsg(6113), "", MB_OK, vbInformation, False, 0)
            Exit Function
        End If

        Exit Function

ErrorHandler:
    End Function
    ' -------------------------------------------------

    Public Sub SpellWordCommand()
        'Called from a Spell Word button or menu item.
        On Error GoTo ErrorHandler

        ' Reading stops first. The wait pointer and the magnifier follow the same pattern as in
        ' GetLexicalCommand, and the active document is reactivated after the modal spelling
        ' dialog closes.
        StopIfReading()

        Dim ptrsAlreadyWaiting As Boolean = CheckAlreadyWaiting()
        If Not ptrsAlreadyWaiting Then
            Call WaitPointers()
        End If

        If bMagnifierLoaded Then
            HighlightDisplayForm.HideMagnifier(False)
        End If

        frmSpelling.ShowDialog()

        If Not ptrsAlreadyWaiting Then
            Call ActivePointers()
        End If

        If Not NoActiveDocument() Then
            Document(ActiveDocumentTag()).Activate()
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "SpellWordCommand")
        Resume Next

    End Sub


    ' -------------------------------------------------
    ' SUB:          SelectDictionary
    '
    ' Description:  Selects the appropriate dictionary and sets the language pair
    '   of the dictionary in use.
    '
    Public Sub SelectDictionary(ByVal DictCode As Short, ByVal nLangID As Short)
        On Error GoTo ErrorHandler

        ' If there are no dictionaries, nothing changes.
        If nDictionaries < 1 Then Exit Sub

        Dim Index As Short
        Dim EngIndex As Short = -1
        Dim boolFromLang As Boolean
        Dim langCode As Short
        Dim EngPos As Short = 0

        ' gATBClick is held True only while the menu check marks are being changed below.
        gATBClick = True 'will keep the dictionary menu item to be calculated or not to be checked

        Dim itemName As String
        ' Checks the menu item whose DictNumber matches DictCode and unchecks all the others.
        ' EngPos records where gDictEnglish sits, for use as the fallback.
        For Index = 0 To nDictionaries - 1 'find index of dictionary in menu
            itemName = "mnuDictChoice" & Index
            If DictNumber(Index) = DictCode Then
                EngIndex = Index
                CheckGeneratedListItem(GeneratedList.Dictionary, itemName, True)
            Else
                CheckGeneratedListItem(GeneratedList.Dictionary, itemName, False)
            End If
            If DictNumber(Index) = gDictEnglish Then
                EngPos = Index
            End If
        Next

        gATBClick = False 'set variable ATB click state

        ' The menu is updated even when the dictionary hasn't changed. In that case everything
        ' else is skipped, including setting the synonym database for nLangID.
        If DictCode = gDictInUse Then Exit Sub 'if nothing has changed, exit function

        ' An unknown code falls back to gDictEnglish at EngPos, which is 0 if English wasn't found
        ' either.
        If EngIndex < 0 Then 'return to English if we didn't find the dictionary in the menu
            DictCode = gDictEnglish
            EngIndex = EngPos
        End If

        gDictInUse = DictCode
        gDictPath = DictFile(EngIndex)
        gDictName = DictName(EngIndex)

        KWSLogDataPoint(Datapoints.ActionIndex.SELECTEDDICTIONARY, gDictName)

        ' A path ending in .exe marks an external dictionary program; the match ignores case. Only
        ' internal dictionaries are assigned to lexControl as the definition database.
        gExternalDict = gDictPath Like "*.exe"

        With frmStartupControls1.lexControl
            If Not gExternalDict Then
                .DefinitionDatabase = gDictPath 'assign dictionaries to control
            End If
            .SynonymDatabase = GetSynonymFileForLang(nLangID)
        End With

        ' Both sides reset to English before the code ranges are mapped.
        gDictLanguageFrom = LANG_ENGLISH
        gDictLanguageTo = LANG_ENGLISH
        boolFromLang = False
        langCode = -1

        ' Codes 10 to 47 come in ranges, one foreign language per range. In the lower part of a
        ' range the foreign language is the source; in the upper part it is the target, and the
        ' other side stays English. Example: 12 gives French to English, and 17 gives English to
        ' French. Codes 50 to 73 set both sides directly. 9 or less keeps English on both sides,
        ' and codes not listed assert.
        Select Case gDictInUse
            Case Is <= 9
                'No lang pair
            Case Is <= 19
                langCode = LANG_FRENCH
                boolFromLang = (gDictInUse < 15)
            Case Is <= 29
                langCode = LANG_SPANISH
                boolFromLang = (gDictInUse < 25)
            Case Is <= 35
                langCode = LANG_DUTCH
                boolFromLang = (gDictInUse < 33)
            Case Is <= 41
                langCode = LANG_GERMAN
                boolFromLang = (gDictInUse < 39)
            Case Is <= 47
                langCode = LANG_ITALIAN
                boolFromLang = (gDictInUse < 45)
            Case 50, 51
                gDictLanguageFrom = LANG_DUTCH
                gDictLanguageTo = LANG_DUTCH
            Case 52
                gDictLanguageFrom = LANG_DUTCH
                gDictLanguageTo = LANG_ENGLISH
            Case 53
                gDictLanguageFrom = LANG_DUTCH
                gDictLanguageTo = LANG_FRENCH
            Case 54
                gDictLanguageFrom = LANG_DUTCH
                gDictLanguageTo = LANG_GERMAN
            Case 55
                gDictLanguageFrom = LANG_ENGLISH
                gDictLanguageTo = LANG_DUTCH
            Case 56
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_DUTCH
            Case 57
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_DUTCH
            Case 58
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_FRENCH
            Case 59
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_GERMAN
            Case 60
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_ENGLISH
            Case 61
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_ITALIAN
            Case 62
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_SPANISH
            Case 63
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_FRENCH
            Case 64
                gDictLanguageFrom = LANG_ENGLISH
                gDictLanguageTo = LANG_FRENCH
            Case 65
                gDictLanguageFrom = LANG_ITALIAN
                gDictLanguageTo = LANG_FRENCH
            Case 66
                gDictLanguageFrom = LANG_SPANISH
                gDictLanguageTo = LANG_FRENCH
            Case 67
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_GERMAN
            Case 68
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_ENGLISH
            Case 69
                gDictLanguageFrom = LANG_ENGLISH
                gDictLanguageTo = LANG_GERMAN
            Case 70
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_FRENCH
            Case 71
                gDictLanguageFrom = LANG_FRENCH
                gDictLanguageTo = LANG_GERMAN
            Case 72
                gDictLanguageFrom = LANG_GERMAN
                gDictLanguageTo = LANG_SPANISH
            Case 73
                gDictLanguageFrom = LANG_SPANISH
                gDictLanguageTo = LANG_GERMAN
            Case Else
                Assert(False, "SelectDictionary: unknown dictionary number")
        End Select
        If langCode <> -1 Then
            If boolFromLang Then
                gDictLanguageFrom = langCode
            Else
                gDictLanguageTo = langCode
            End If
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "SelectDictionary")
        Resume Next

    End Sub

    ''' <summary>
    ''' A linear search of DictNumber over the menu list. Returns the first index with the code, or
    ''' -1 if there is none.
    ''' </summary>
    Public Function DictionaryIndex(ByRef DictCode As Short) As Short
        Dim Index As Short

        For Index = 0 To nDictionaries - 1
            If DictNumber(Index) = DictCode Then
                Return Index
            End If
        Next


        Return -1

    End Function

    ''' <summary>
    ''' Returns the name of gDictInUse from the menu list, or an empty string when it isn't listed.
    ''' </summary>
    Public Function CurrentDictionaryName() As String

        Dim Index As Short

        Index = DictionaryIndex(gDictInUse)
        ' ----------------------------
        ' To avoid an error in case that dictionary doesn't exist
        If Index < 0 Then Return ""
        ' ----------------------------
        CurrentDictionaryName = DictName(Index)

    End Function
    ' -------------------------------------------------

    Public Function CurrentDictionaryFile() As String

        Dim Index As Short

        ' This path is what GetShortDictionaryFileName and the image functions build on.
        Index = DictionaryIndex(gDictInUse)
        ' ----------------------------
        'To avoid an error in case that dictionary doesn't exist
        If Index < 0 Then Return ""
        ' ----------------------------
        CurrentDictionaryFile = DictFile(Index)

    End Function

    ''' <summary>
    ''' Session flag, so InstallPhoneticFont calls AddFontResource only once per run.
    ''' </summary>
    Dim PhoneticFontInstalled As Boolean

    ''' <summary>
    ''' AddFontResource adds a font file to the system font table for the current session.
    ''' </summary>
    Private Declare Function AddFontResource Lib "gdi32.dll" Alias "AddFontResourceA" (ByVal lpFilename As String) As Integer
    Private Declare Function apiGetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function apiGetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
    Private Declare Function GetLastError Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' Adds the phonetic font from the Windows Fonts folder the first time DisplayDefinition needs
    ''' it. The flag is set whatever AddFontResource returns, so the add isn't repeated later in the
    ''' same session.
    ''' </summary>
    Public Sub InstallPhoneticFont()
        On Error GoTo ErrorHandler
        Dim GenericType As Integer
        Dim fontPath As String

        ' Check if font is already installed; install it once per session.
        If Not PhoneticFontInstalled Then
            fontPath = GetWindowsDir() & "\Fonts\insifdr.ttf" ' Gets the Windows directory in GetWindowsDir and then adds the relative font-path
            GenericType = AddFontResource(fontPath) ' Adds the TTF font to the system font table
            PhoneticFontInstalled = True
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "InstallPhoneticFont")
        Resume Next
    End Sub

    ''' <summary>
    ''' Returns the windir environment variable, or Nothing when it isn't set.
    ''' </summary>
    Private Function GetWindowsDir() As String
        ' The windows directory from the "windir" environment variable
        GetWindowsDir = System.Environment.GetEnvironmentVariable("windir")
    End Function

    ''' <summary>
    ''' Opens the active document's selected word in the external reference program, in its
    ''' dictionary or reference view depending on LookupType. The word is cleaned without wildcards,
    ''' and for Dutch dictionary lookups an apostrophe is put in front of it. With no active
    ''' document the word is empty. The lookup is logged for every LookupType, even one that matches
    ''' neither case.
    ''' </summary>
    Public Sub LookupInEncarta(ByVal LookupType As Short, ByVal Lang As Short)
        On Error GoTo ErrorHandler

        Dim strWord As String = ""
        If Not NoActiveDocument() Then
            strWord = Document(ActiveDocumentTag()).GetSelWord(False)
            strWord = PrepareForDictionaryLookup(strWord, False)
            If gEncartaLanguage = LANG_DUTCH And LookupType = ENCARTA_DICTIONARY Then
                strWord = "'" & strWord
            End If
        End If

        Select Case LookupType
            Case ENCARTA_DICTIONARY
                frmInvisibleControls.ReferenceLinker.OpenDefinition(strWord)

            Case ENCARTA_ENCYCLOPEDIA
                frmInvisibleControls.ReferenceLinker.OpenReference(strWord)
        End Select

        UserLog.logUserEvent(g_USEREVENT.ENCARTA_WORD_LOOKUP, strWord, "")
        Call LogServerEvent(g_USEREVENT.ENCARTA_WORD_LOOKUP, strWord)
        KWSLogDataPoint(Datapoints.ActionIndex.LOOKUPINENCARTA, strWord)

        Exit Sub
ErrorHandler:
        Assert(False, "LookupInEncarta")
        Resume Next

    End Sub

    ' --------------------------------------------------------------------------------
    'Returns true if any of the Encarta versions are installed
    Public Function EncartaIsAvailable() As Boolean
        ' Any detected version counts, and the result comes from the cached detection.
        EncartaIsAvailable = (GetInstalledEncartaVersion() <> ENCARTA_NONE)
    End Function

    'Returns the four digit year of the newest encarta version installed, or
    '   Encarta_None if the user doesn't have encarta
    Private EncartaFound As Short = ENCARTA_UNCHECKED
    ''' <summary>
    ''' Detects the installed version once and caches it in EncartaFound, so later calls return the
    ''' cache without reading the registry. The checks run in a fixed order: kids, student, 2007,
    ''' then the years downward, and the first one found wins. If a check raises an error, the cache
    ''' stays unset and the next call detects again.
    ''' </summary>
    Public Function GetInstalledEncartaVersion() As Integer
        On Error GoTo ErrorHandler

        If EncartaFound <> ENCARTA_UNCHECKED Then
            Return EncartaFound
        End If
        GetInstalledEncartaVersion = ENCARTA_NONE
        If Encarta2006KidsIsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2006_KIDS
        ElseIf Encarta2006StudentIsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2006_STUDENT
        ElseIf Encarta2007IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2007
        ElseIf Encarta2006IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2006
        ElseIf Encarta2005IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2005
        ElseIf Encarta2004IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2004
        ElseIf Encarta2003IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2003
        ElseIf Encarta2002IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2002
        ElseIf Encarta2001IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2001
        ElseIf Encarta2000IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_2000
        ElseIf Encarta99IsAvailable() Then
            GetInstalledEncartaVersion = ENCARTA_99
        End If
        EncartaFound = GetInstalledEncartaVersion

ErrorHandler:
    End Function

    ''' <summary>
    ''' Reads the default value of the program's App Paths registry entry. The program counts as
    ''' available when that value names an existing file or folder.
    ''' </summary>
    Public Function Encarta99IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        key = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Enc99.EXE"
        res = GetRegistrySettingQuiet(key, "", "", True, False, False)
        If res <> "" Then
            If FileExists(res) Or DirExists(res) Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' Reads the Path value of the App Paths entry, takes the text before the first semicolon as a
    ''' folder, and checks that the program file exists there.
    ''' </summary>
    Public Function Encarta2000IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False
        Dim Index As Short
        Dim NewDir As String 'varible that will contain new directory similar to "C:\Documents and Settings\All Users\WINNT\profiles\Enc2000.exe

        'check if there is some value in encarta pats list.
        key = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Enc2000.EXE"
        res = GetRegistrySettingQuiet(key, "Path", "", True, False, False)
        If res <> "" Then
            'check if paths is not empty
            Index = InStr(res, ";") 'Create an variable index to set the first position in the variable path
            If Index >= 0 Then
                NewDir = Left(res, Index - 1)
                NewDir = NewDir + "\Enc2000.exe"
                If FileExists(NewDir) Then
                    isAvail = True
                End If
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The same check as Encarta2000IsAvailable, using the 2001 registry entry and file name.
    ''' </summary>
    Public Function Encarta2001IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False
        Dim Index As Short
        Dim NewDir As String 'varible that will contain new directory similar to "C:\Documents and Settings\All Users\WINNT\profiles\Enc2001.exe

        'check if there is some value in encarta pats list.
        key = "SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Enc2001.EXE"
        res = GetRegistrySettingQuiet(key, "Path", "", True, False, False)
        If res <> "" Then
            'check if paths is not empty
            Index = InStr(res, ";") 'Create an variable index to set the first position in the variable path
            If Index >= 0 Then
                NewDir = Left(res, Index - 1)
                NewDir = NewDir + "\Enc2001.exe"
                If FileExists(NewDir) Then
                    isAvail = True
                End If
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' Reads the InstalledTo value of the product's registry entry and checks for the program file
    ''' in that folder. The value is joined to the file name with no separator, so it must end in a
    ''' backslash for the file to be found.
    ''' </summary>
    Public Function Encarta2002IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        key = "SOFTWARE\Microsoft\Microsoft Reference\EE02ASTDC"

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The same InstalledTo check, but with a different registry entry when gEncartaLanguage is
    ''' Dutch.
    ''' </summary>
    Public Function Encarta2003IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        If gEncartaLanguage = LANG_DUTCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\L03NDXRC"
        Else
            key = "SOFTWARE\Microsoft\Microsoft Reference\E03ADXRC"
        End If

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The same InstalledTo check as Encarta2003IsAvailable, using the 2004 entries.
    ''' </summary>
    Public Function Encarta2004IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        If gEncartaLanguage = LANG_DUTCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\L04NDXRC"
        Else
            key = "SOFTWARE\Microsoft\Microsoft Reference\E04ADXRC"
        End If

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The same InstalledTo check as Encarta2003IsAvailable, using the 2005 entries.
    ''' </summary>
    Public Function Encarta2005IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        If gEncartaLanguage = LANG_DUTCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\L05NDXRC"
        Else
            key = "SOFTWARE\Microsoft\Microsoft Reference\E05ADXRC"
        End If

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The same InstalledTo check, using the 2006 entry for Dutch or the one for every other
    ''' language.
    ''' </summary>
    Public Function Encarta2006IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        '2006 Reference Suite
        If gEncartaLanguage = LANG_DUTCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\E06NXLRD"
        Else
            key = "SOFTWARE\Microsoft\Microsoft Reference\E06AKSRC"
        End If

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The InstalledTo check for the student edition, which uses one entry whatever the language.
    ''' </summary>
    Public Function Encarta2006StudentIsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        '2006 Student Edition
        key = "SOFTWARE\Microsoft\Microsoft Reference\L06AXLRD"

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' The InstalledTo check for the kids edition, which uses one entry whatever the language.
    ''' </summary>
    Public Function Encarta2006KidsIsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        '2006 Kids Edition
        key = "SOFTWARE\Microsoft\Microsoft Reference\K06ADXRC"

        'query it
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        End If
        Return isAvail
    End Function

    ''' <summary>
    ''' Dutch, French and all other languages each have their own encyclopedia entry. When that
    ''' entry is missing for Dutch or French, a second entry for their dictionary is tried.
    ''' </summary>
    Public Function Encarta2007IsAvailable() As Boolean
        Dim res As String
        Dim key As String
        Dim isAvail As Boolean = False

        If gEncartaLanguage = LANG_DUTCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\E07NDXRC"
        ElseIf gEncartaLanguage = LANG_FRENCH Then
            key = "SOFTWARE\Microsoft\Microsoft Reference\E07FDXRC"
        Else
            key = "SOFTWARE\Microsoft\Microsoft Reference\E07AKSRC"
        End If

        'query for Encyclopedia
        res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

        If Not (res = "") Then
            If FileExists(res & "encarta.exe") Then
                isAvail = True
            End If
        Else
            If gEncartaLanguage = LANG_FRENCH Or gEncartaLanguage = LANG_DUTCH Then
                If gEncartaLanguage = LANG_DUTCH Then
                    key = "SOFTWARE\Microsoft\Microsoft Reference\E07NXLRD"
                ElseIf gEncartaLanguage = LANG_FRENCH Then
                    key = "SOFTWARE\Microsoft\Microsoft Reference\E07FXLRD"
                End If

                'query for Dictionary
                res = GetRegistrySettingQuiet(key, "InstalledTo", "", True, False, False)

                If Not (res = "") Then
                    If FileExists(res & "encarta.exe") Then
                        isAvail = True
                    End If
                End If
            End If
        End If
        Return isAvail
    End Function


    ''' <summary>
    ''' Turns plain text into an RTF fragment at the given point size, for SelFText inserts. RTF
    ''' sizes are in half-points, so the size is doubled. Curly quotes, single guillemets and the
    ''' ellipsis are mapped to their Windows-1252 codes, CR becomes \par, and characters 128 to 255
    ''' are written as \' hex escapes. Example: size 12 and "é" (233) give "\fs24 \fs26 \'E9\fs24 ".
    ''' </summary>
    Public Function TextToRtf(ByRef strText As String, ByVal FontSize As Short) As String
        Dim Index As Integer
        Dim charVal As Short
        Dim strHeader, Header1, Header2, HeadSwap As String
        Dim foreignChar As Boolean

        'Normal font size
        FontSize = FontSize * 2
        strHeader = "\fs" & CStr(FontSize) & " "
        'Font size +1
        Header1 = "\fs" & CStr(FontSize + 2) & " "
        'Font size +2
        Header2 = "\fs" & CStr(FontSize + 4) & " "

        'Start in normal font mode
        foreignChar = False

        TextToRtf = strHeader
        For Index = 1 To Len(strText)
            charVal = AscW(Mid(strText, Index, 1))
            If charVal > 255 Then
                'Attempt to replace special character with ansi equivalent.
                Select Case charVal
                    Case 8220
                        charVal = 147   'open double quotation mark
                    Case 8221
                        charVal = 148   'close double quotation mark
                    Case 8249
                        charVal = 139   'open single guillemot
                    Case 8250
                        charVal = 155   'close single guillemot
                    Case 8230
                        charVal = 133   'ellipsis
                End Select
            End If

            ' Each escaped character is preceded by a size one point larger, or two points on
            ' every second escape in a row, and is followed by the base size again. Any other
            ' character resets this alternation. Characters above 255 that aren't in the map pass
            ' through unchanged.
            If charVal = 13 Then
                TextToRtf = TextToRtf & "\par "
                foreignChar = False
            ElseIf charVal < 128 Or charVal > 255 Then
                'Normal character, no conversion required
                TextToRtf = TextToRtf & Mid(strText, Index, 1)
                foreignChar = False
            Else
                'character 128-255, rtf conversion required
                If foreignChar Then
                    HeadSwap = Header2
                    foreignChar = False
                Else
                    HeadSwap = Header1
                    foreignChar = True
                End If
                TextToRtf = TextToRtf & HeadSwap & "\'" & Hex(charVal) & strHeader
            End If
        Next Index

    End Function


    ''' <summary>
    ''' Removes every RTF control word by skipping from each backslash up to and including the next
    ''' space, and keeps everything else, braces included. Example: "\fs24 Hi\par there" gives
    ''' "Hithere". An escape with no space after it hides the text up to the next space.
    ''' </summary>
    Public Function RTFToText(ByRef rtf As String) As String
        Dim Index As Integer
        Dim strLen As Integer
        Dim TestPunct As String
        Dim inRTF As Boolean
        strLen = Len(rtf)
        RTFToText = ""
        inRTF = False
        For Index = 1 To strLen
            TestPunct = Mid(rtf, Index, 1)
            If inRTF Then
                If TestPunct = " " Then
                    inRTF = False
                End If
            Else
                If TestPunct = "\" Then
                    inRTF = True
                Else
                    RTFToText = RTFToText & TestPunct
                End If
            End If
        Next Index

    End Function

    ''' <summary>
    ''' Returns myStr from its first letter or digit onward. Example: "(word" gives "word". If there
    ''' is no letter or digit, the result is the last character, and empty input gives an empty
    ''' string.
    ''' </summary>
    Public Function StripPunctLeft(ByVal myStr As String) As String
        Dim strLen As Integer
        Dim index As Integer
        Dim charNum As Short

        StripPunctLeft = ""

        strLen = Len(myStr)
        For index = 1 To strLen
            StripPunctLeft = Mid(myStr, index)
            charNum = Asc(StripPunctLeft)
            If IsAlpha(charNum) Or IsANumber(charNum) Then
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' Returns myStr up to and including its last letter or digit. Example: "word)." gives "word".
    ''' If there is no letter or digit, the result is empty.
    ''' </summary>
    Public Function StripPunctRight(ByVal myStr As String) As String
        Dim strLen As Integer
        Dim index As Integer
        Dim charNum As Short

        StripPunctRight = ""

        strLen = Len(myStr)
        For index = strLen To 1 Step -1
            charNum = Asc(Mid(myStr, index, 1))
            If IsAlpha(charNum) Or IsANumber(charNum) Then
                StripPunctRight = Left(myStr, index)
                Exit For
            End If
        Next

    End Function

    ''' <summary>
    ''' True when the last character is a hyphen or the ¬ sign; an empty string gives False.
    ''' </summary>
    Public Function WordEndsInHyphen(ByRef strWord As String) As Boolean
        Dim lastChar As String

        lastChar = Right(strWord, 1)
        WordEndsInHyphen = (lastChar = "-" Or lastChar = "¬")

    End Function

    ''' <summary>
    ''' For strings of three or more characters, True when the second-to-last character is lowercase
    ''' according to IsLower. Example: "hap-" checks the p and returns True. Two characters or fewer
    ''' return False.
    ''' </summary>
    Public Function HyphenDeservesRemoval(ByRef strWord As String) As Boolean
        Dim charNum, length As Short

        length = Len(strWord)
        If length > 2 Then
            'Return true if its lower case
            charNum = Asc(Mid(strWord, length - 1, 1))
            HyphenDeservesRemoval = IsLower(charNum)
        Else
            'word "yy-" return false
            'a-a should be left alone
            HyphenDeservesRemoval = False
        End If

    End Function

    ''' <summary>
    ''' Replaces only the first occurrence. Example: ("a-b-c", "-", "+") finds the match at 2; Left
    ''' gives "a", Right keeps 5 - 2 = 3 characters, "b-c", and the result is "a+b-c". If there is
    ''' no match, the original is returned.
    ''' </summary>
    Function ReplaceSubString(ByVal OriginalText As String, ByVal replaceText As String, ByVal WithText As String) As String
        Dim Index As Short
        Dim Length As Short
        ReplaceSubString = OriginalText
        Length = Len(OriginalText)
        For Index = 1 To Length
            If Mid(OriginalText, Index, Len(replaceText)) = replaceText Then
                ReplaceSubString = Left(OriginalText, Index - 1) & WithText & Right(OriginalText, Len(OriginalText) - (Len(replaceText) - 1 + Index))
                Exit For
            End If
        Next
    End Function ' ReplaceSubString

    ''=======================================---

    Public Function AllWhiteSpace(ByRef inpString As String) As Boolean
        Dim Index As Integer

        AllWhiteSpace = False
        ' Returns False at the first character whose code is above 32. An empty string, or one
        ' made only of control characters and spaces, gives True.
        For Index = 1 To Len(inpString)
            If Asc(Mid(inpString, Index)) > 32 Then Exit Function
        Next

        AllWhiteSpace = True
    End Function

    ''' <summary>
    ''' Counts carriage returns and adds one, so empty text counts as one line. Example: "a" &amp;
    ''' vbCr &amp; "b" &amp; vbCr gives 3.
    ''' </summary>
    Public Function CountLines(ByRef inpString As String) As Short
        Dim Charnum, NumChars As Short

        CountLines = 1
        NumChars = Len(inpString)
        For Charnum = 1 To NumChars
            If Asc(Mid(inpString, Charnum, 1)) = 13 Then CountLines = CountLines + 1
        Next

    End Function

    ' --------------------------------------
    ' SUB:          VerifyWildChar
    '
    ' Description:  This function checks if the word has a question mark or asterisk
    '                     and sets the boolean variable boolWildChar.
    '
    Private boolWildChar As Boolean
    ''' <summary>
    ''' Sets the module flag boolWildChar, which newDictionaryLookup reads right after this call to
    ''' send words containing ? or * to the match list.
    ''' </summary>
    Private Sub VerifyWildChar(ByVal strWord As String)
        Dim cc1, cc2 As Short

        boolWildChar = False
        cc1 = InStr(strWord, "?")
        cc2 = InStr(strWord, "*")
        If (cc1 <> 0) Or (cc2 <> 0) Then
            boolWildChar = True
        End If
    End Sub
    ' --------------------------------------

    ''=======================================

    '' ----------------------------
    Private Sub GetMatchList(ByVal strWord As String, ByVal DictName As String, ByVal hWnd As Integer)
        Dim noMatch As String
        Dim matchRtfOut As String = ""
        Dim matchErrCode As Integer
        Dim Charnum, numChar As Short
        Dim matchList() As String
        Dim CharName, matchWord As String

        On Error GoTo ErrorHandler

        ' Both flags are reset, then line feeds and carriage returns are removed from the word
        ' before it goes to the dictionary.
        boolMatchFailure = False
        boolMatchCancel = False
        matchWord = ""
        numChar = Len(strWord)
        For Charnum = 1 To numChar
            CharName = Mid(strWord, Charnum, 1)
            If CharName <> Chr(10) And CharName <> Chr(13) Then
                matchWord = matchWord & Mid(strWord, Charnum, 1)
            End If
        Next

        ReDim matchList(0)

        ' DictName is the short dictionary name, or the thesaurus name chosen by
        ' newDictionaryLookup.
        If DictName = "AHD" Then
            frmStartupControls1.Dictionary.AHD.FindMatchList(matchWord, matchList, matchErrCode, matchRtfOut)
        ElseIf DictName = "Roget" Then
            frmStartupControls1.Dictionary.Roget.FindMatchList(matchWord, matchList, matchErrCode, matchRtfOut)
        ElseIf DictName = "Child" Then
            frmStartupControls1.Dictionary.Child.FindMatchList(matchWord, matchList, matchErrCode, matchRtfOut)
        ElseIf DictName = "COD" Then
            frmStartupControls1.Dictionary.COD.FindMatchList(matchWord, matchList, matchErrCode, matchRtfOut)
        ElseIf DictName = "COT" Then
            frmStartupControls1.Dictionary.COT.FindMatchList(matchWord, matchList, matchErrCode, matchRtfOut)
        End If

        ' A positive code is an error and is asserted with its text. -1 means no match. -2 shows
        ' another message asking the user to change the search. Both -1 and -2 show the word in
        ' their message and set boolMatchFailure.
        If (matchErrCode > 0) Then
            Assert(False, "GetMatchList: " & matchRtfOut)
            Exit Sub
        ElseIf matchErrCode = -1 Then
            boolMatchFailure = True
            noMatch = GetMsg(6116) & matchWord & "'."
            DALNELIOBox(noMatch, "", MB_OK, vbInformation, False, hWnd)
            Exit Sub
        ElseIf matchErrCode = -2 Then
            boolMatchFailure = True
            noMatch = GetMsg(6118) & matchWord & "'.Please redefine your search."
            DALNELIOBox(noMatch, "", MB_OK, vbInformation, False, hWnd)
            Exit Sub
        End If


        ' Copies the 0-based list into the 1-based matchArray. Example: 3 results at 0 to 2 become
        ' matchArray(1) to (3), with numMatches 3.
        numMatches = UBound(matchList) + 1
        ReDim matchArray(numMatches)
        For Charnum = 1 To numMatches
            matchArray(Charnum) = matchList(Charnum - 1)
        Next

        frmMatchList.ShowDialog()
        Exit Sub

ErrorHandler:
        Assert(False, "GetMatchList")
        Resume Next
    End Sub
    ' ---------------------------------------

    ' -------------------------------------------------
    ' FUNCTION:     HTMLFont
    '
    Public Function HTMLFont() As String
        Dim SizeValue As String

        ' Builds the opening HTML font tag passed to the dictionary lookups, using gFontName and
        ' an HTML size from 1 to 7 chosen by gFontSize. Example: gFontSize 20 falls in the 18 to
        ' 22 range and gives size=5. Sizes not listed, such as 9, 11 or 13, get size=3.
        HTMLFont = "<font face = """ & gFontName & """ size="
        Select Case gFontSize
            Case 8
                SizeValue = "1>"
            Case 10
                SizeValue = "2>"
            Case 12
                SizeValue = "3>"
            Case 14 To 16
                SizeValue = "4>"
            Case 18 To 22
                SizeValue = "5>"
            Case 24 To 34
                SizeValue = "6>"
            Case 36 To 72
                SizeValue = "7>"
            Case Else
                SizeValue = "3>"
        End Select
        HTMLFont = HTMLFont + SizeValue

    End Function


    ' -------------------------------------------------
    ' Description: verify if the wav files are available or not in order to disable
    '   the pronounciation for AHD issued audio.
    '   This code checks for "....DALNELIO Files\AHD\wav
    Public Function AHDPronWavAvailable() As Boolean
        Dim strPath As String
        ' Only checks that the folder exists, not what it contains.
        strPath = CommonDALNELIOFilesLoc & "\AHD\wav"
        If DirExists(strPath) Then
            Return True
        Else
            Return False
        End If
    End Function

    ' -------------------------------------------------
    ' Description: Plays the pronunciation of the word from the dictionary.
    '
    Public Sub HumanPronunciationLookup(ByVal strWord As String, ByVal hWnd As Integer)

        Dim pronRtfOut As String
        Dim pronErrCode As Integer

        On Error GoTo ErrorHandler
        pronRtfOut = ""

        ' The word is cleaned and stripped as in LexGetDefinition, and an empty result plays
        ' nothing.
        strWord = PrepareForDictionaryLookup(strWord, False)
        strWord = StripSyllables(strWord)

        If Len(strWord) = 0 Then Exit Sub
        frmStartupControls1.Dictionary.AHD.Pronounce(strWord, pronErrCode, pronRtfOut)

        ' A positive code asserts. -1 shows the user a message with the word inserted at the
        ' message's wildcard.
        If pronErrCode > 0 Then
            Assert(False, "PronounceWav: " & pronRtfOut)
        ElseIf pronErrCode = -1 Then
            'Display failure message and don't try wav
            Dim sMessage As String = Online.InsertAtWildCard(GetMsg(6130), strWord)
            DALNELIOBox(sMessage, "", vbOKOnly, vbInformation, False, hWnd)
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "PronounceWav: " & pronRtfOut)
    End Sub
    ' -------------------------------------------------

    ' -------------------------------------------------
    ' Description: Looks up the word in the English dictionary and returns
    '   the first two definitions
    '
    Public Sub EnglishLookupAndParse(ByVal strWord As String, ByRef firstDef As String, ByRef secondDef As String)
        Dim pronErrCode As Integer
        On Error GoTo ErrorHandler
        Dim Definitions As DICTIONARYLib.Definitions
        Dim dictName As String
        Dim errorMsg As String
        Dim numDef, currentDef As Short
        Dim currentDefinition, firstPOS As String
        Dim allowWildCard As Boolean

        ' Fills firstDef and secondDef from the parsed definitions in the current English
        ' dictionary; firstDef is filled only if it arrives empty. Dispatch is on the short
        ' dictionary name, as in newDictionaryLookup.
        If Len(strWord) = 0 Then Exit Sub
        allowWildCard = False
        strWord = PrepareForDictionaryLookup(strWord, allowWildCard)
        strWord = StripSyllables(strWord)

        errorMsg = ""
        Definitions = Nothing

        dictName = GetShortDictionaryFileName()

        If dictName = "AHD" Then
            frmStartupControls1.Dictionary.AHD.LookupAndParse(strWord, Definitions, pronErrCode, errorMsg)
        ElseIf dictName = "Child" Then
            frmStartupControls1.Dictionary.Child.LookupAndParse(strWord, Definitions, pronErrCode, errorMsg)
        ElseIf dictName = "COD" Then
            frmStartupControls1.Dictionary.COD.LookupAndParse(strWord, Definitions, pronErrCode, errorMsg)
        ElseIf dictName = "AHDCollegeWriters" Then
            frmStartupControls1.Dictionary.AHDCollegeWriters.LookupAndParse(strWord, Definitions, pronErrCode, errorMsg)
        Else
            Assert(False, "EnglishLookupAndParse: unknown dictionary " & dictName)
            Exit Sub
        End If

        If pronErrCode = -1 Then
            'Word not found
            Exit Sub
        ElseIf pronErrCode > 0 Then
            Assert(False, "EnglishLookupAndParse: " & errorMsg)
            Exit Sub
        End If

        If Definitions Is Nothing Then Exit Sub
        numDef = Definitions.Count
        If numDef < 1 Then Exit Sub
        currentDef = 1
        currentDefinition = ""
        firstPOS = ""
        Dim useFirstOnly As Boolean = False
        ' Example: for definitions n. A, n. B, v. C, A becomes firstDef with part of speech n. B
        ' has the same part of speech and isn't a verb, so the loop continues. C has a different
        ' part of speech, so secondDef becomes C. A different part of speech of ety is never used
        ' as secondDef, but it still ends the search.
        Do Until currentDef > numDef
            With Definitions(currentDef)
                Dim pos As String = .PartOfSpeech
                currentDefinition = .DefText
                ' The first verb definition is joined with the next one, and with one more when it
                ' mentions "Past tense", as long as enough definitions remain. useFirstOnly limits
                ' this to once. Contains is case-sensitive, unlike the = tests.
                If pos = "V." And Not useFirstOnly And currentDef + 1 < numDef Then
                    ' See about adding intransitive verb definitions
                    Dim addOne As Boolean = False
                    If currentDefinition.Contains("Past tense") Then
                        ' Add one more def
                        addOne = True
                    End If
                    currentDef = currentDef + 1
                    currentDefinition = currentDefinition & vbCr & Definitions(currentDef).DefText
                    If addOne And currentDef + 1 < numDef Then
                        currentDef = currentDef + 1
                        currentDefinition = currentDefinition & vbCr & Definitions(currentDef).DefText
                    End If
                    useFirstOnly = True
                End If
                If firstDef = "" Then
                    firstDef = currentDefinition
                    firstPOS = pos
                Else
                    If pos <> firstPOS Then
                        If pos <> "ety" Then
                            'Don't add the origin of word
                            secondDef = currentDefinition
                        End If
                        Exit Sub
                    Else
                        'Add both verb definitions
                        If pos = "V." And currentDefinition.Contains("verb.  intransitive.") Then
                            ' A later verb definition with the same part of speech becomes
                            ' secondDef only when it is the intransitive sense.
                            secondDef = currentDefinition
                            Exit Sub
                        End If
                    End If
                End If
            End With
            currentDef = currentDef + 1
        Loop
        ' When the loop ends without finding a second part of speech, the last definition read
        ' becomes secondDef, provided there was more than one definition.
        If numDef > 1 Then
            secondDef = currentDefinition
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "EnglishLookupAndParse")
    End Sub


    ''' <summary>
    ''' Fills firstDef and secondDef from the lexControl tokens for the reading language, after
    ''' selecting that language's dictionary. A definition is built from a part-of-speech token
    ''' (style 1, expanded by CompletePartofSpeech) followed by translation tokens (style 33, or
    ''' style 7 right after 33). It is stored when a token of any other style arrives and both parts
    ''' have been seen. The first stored definition goes to firstDef if that was empty and the next
    ''' to secondDef, after which the sub ends.
    ''' </summary>
    Public Sub BilingualLookupAndParse(ByVal strWord As String, ByRef firstDef As String, ByRef secondDef As String)
        Dim PrevStyle As Short
        On Error GoTo ErrorHandler
        Dim Entries As Object
        Dim ndxEntry, ndxToken, totalTokens As Short
        Dim resultDef As String
        Dim firstFound, secondFound As Boolean

        If Len(strWord) = 0 Then Exit Sub
        SelectDictionary(GetDictForLang(gReadingLanguage), gReadingLanguage)
        strWord = PrepareForDictionaryLookup(strWord, False)
        strWord = StripSyllables(strWord)

        ' Uses the same first-word fallback as DisplayDefinition when the whole phrase has no
        ' entry.
        Entries = frmStartupControls1.lexControl.GetDefinition(strWord)
        If Entries.EntryCount = 0 Then
            Dim Index As Short
            'Try just the first word.  This will become a problem when we
            'implement full phrase lookup.
            Index = InStr(strWord, " ") 'find the first empty space
            If Index = 0 Then
                Exit Sub
            Else
                strWord = Mid(strWord, 1, Index - 1) 'first word of the expression
            End If
            'Adding this option to compare 1st word only
            strWord = PrepareForDictionaryLookup(strWord, True)
            Entries = frmStartupControls1.lexControl.GetDefinition(strWord)
            If Entries.EntryCount = 0 Then
                Exit Sub
            End If
        End If

        ndxEntry = 1
        resultDef = ""
        firstFound = False
        secondFound = False
        ' Example: the tokens n. (style 1), x (33), ; (7), y (33), followed by a style 5 token,
        ' give firstDef " noun x ; y".
        Do While ndxEntry <= Entries.entrycount
            ' For every meaning of entries of words
            totalTokens = Entries.Entries(ndxEntry).TokenCount
            'For every token of entry
            For ndxToken = 1 To totalTokens
                With Entries.Entries(ndxEntry).Tokens(ndxToken)
                    If .style = 1 Then
                        'part of speech
                        firstFound = True
                        resultDef = resultDef & " " & CompletePartofSpeech(.text)
                    ' And binds tighter than Or, so a token qualifies when its style is 33, or
                    ' when its style is 7 and the previous token's style was 33. PrevStyle starts
                    ' at 0.
                    ElseIf .style = 33 Or PrevStyle = 33 And .style = 7 Then
                        If firstFound Then
                            'Use seperator space If there was additional Meaning
                            resultDef = resultDef + " " + .text
                            secondFound = True
                        End If
                    Else
                        'Heading has changed
                        'Add Result To last defin If number Not reached
                        If resultDef <> "" And firstFound And secondFound Then
                            If firstDef = "" Then
                                firstDef = resultDef
                                resultDef = ""
                                firstFound = False
                                secondFound = False
                            Else
                                If secondDef = "" Then
                                    secondDef = resultDef
                                    Exit Sub
                                End If
                                Exit Sub
                            End If
                        End If
                    End If

                    PrevStyle = .style
                End With
            Next ndxToken
            ndxEntry = ndxEntry + 1
        Loop

        ' A definition still pending after the last token is stored in the same way.
        If resultDef <> "" And firstFound And secondFound Then
            If firstDef = "" Then
                firstDef = resultDef
            Else
                If secondDef = "" Then
                    secondDef = resultDef
                End If
            End If
        End If

        Exit Sub
ErrorHandler:
        Assert(False, "BilingualLookupAndParse")
    End Sub

    ''' <summary>
    ''' Expands a part-of-speech abbreviation into words and turns NONE into an empty string; any
    ''' other text is returned unchanged. Select Case follows Option Compare Text, so "N." is
    ''' expanded too.
    ''' </summary>
    Private Function CompletePartofSpeech(ByVal TokenText As String) As String
        'Hardcoded values for parts of speech.
        Select Case TokenText
            Case "n."
                TokenText = "noun"
            Case "v."
                TokenText = "verb"
            Case "intr."
                TokenText = "intransitive"
            Case "tr."
                TokenText = "transitive"
            Case "adj."
                TokenText = "adjective"
            Case "adv."
                TokenText = "adverb"
            Case "prep."
                TokenText = "preposition"
            Case "pron."
                TokenText = "pronoun"
            Case "conj."
                TokenText = "conjunction"
            Case "interj."
                TokenText = "interjection"
            Case "abbr."
                TokenText = "abbreviation"
            Case "def.art."
                TokenText = "definite article"
            Case "indef.art."
                TokenText = "indefinite article"
            Case "aux."
                TokenText = "auxiliary"
            Case "pref."
                TokenText = "prefix"
            Case "suff."
                TokenText = "suffix"
            Case "pl.n."
                TokenText = "plural noun"
            Case "NONE"
                TokenText = ""
        End Select
        Return TokenText
    End Function


End Module
