' Runs word prediction for the active document. It sets up per-language prediction and
' phonetic-map file paths, copies factory files into the user data folder when they are missing,
' loads them into the prediction engine, and shows suggestions in a floating suggestion form. Key
' and caret events find the partial word before the caret (SecondWord) and the word before that
' (FirstWord). WPWordsChanged then asks the engine for pair suggestions and then single-word
' completions. Choosing a suggestion replaces the span WPStartSel..WPEndSel that WPCaretMoved
' recorded, and training walks text backwards, feeding words and pairs to the engine and setting
' WPDirty so SaveWordPrediction writes the file. The flags bInWPCM, WPUpdatingDatabase and
' _workingOnWordPredictionUIUpdate stop reentry and filter focus events while the form is being
' updated.
Imports ATX45Lib
Imports System.Runtime.InteropServices
Imports DictionaryLib
Imports KWSClasses.Logging
Imports Welnemex.WordPredictionEngine
Imports AxWordPredictionSuggestionControl
Imports WordPredictionSuggestionControl
Imports LexicalLib
Imports txtBoxIf

Module WPModule

    ''' <summary>
    ''' Relative path of the map patcher; UpdateUserWordPredictionFiles joins it to the installed
    ''' program path and skips patching when no file is there.
    ''' </summary>
    Private Const WORD_PREDICTION_USER_MAPS_PATCHER_NAME As String = "ASMS\WordPredictionMapPatcher.exe"

    ''' <summary>
    ''' Set True only at the very end of a successful InitWordPrediction, so a failed load is
    ''' retried on the next call. UnloadWordPrediction and reinitWordPrediction clear it to force a
    ''' fresh load.
    ''' </summary>
    Private PredictionInitialized As Boolean
    ''' <summary>
    ''' Set by AddWord, AddWordPair and WPBuildDatabase. SaveWordPrediction writes the frequency
    ''' file only while both this and PredictionInitialized are True, and clears it after a
    ''' successful save.
    ''' </summary>
    Private WPDirty As Boolean

    ''' <summary>
    ''' User-writable frequency file under gUserAppDataDir, chosen by WPSetupFileNames from the
    ''' product language; the engine loads it and saves it back.
    ''' </summary>
    Private KWPFileName As String
    Private MDBFilename As String
    ''' <summary>
    ''' The three factory files live in the common files location; WPSetupFileNames blanks the
    ''' medium and large names when those files are absent.
    ''' </summary>
    Private KWPFactorySmallName As String ' factory file name for the small package
    Private KWPFactoryMediumName As String ' factory file name for the medium package
    Private KWPFactoryLargeName As String ' factory file name for the large package
    ''' <summary>
    ''' Only the English branch of WPSetupFileNames assigns this, so for other languages it keeps
    ''' whatever value it held before.
    ''' </summary>
    Private KWPPhoneticMapFactoryName As String
    Private KWPPhoneticMapFileName As String

    ''' <summary>
    ''' SecondWord is the (possibly partial) word ending at the caret and FirstWord the word before
    ''' it. WPCaretMoved updates them, WPWordsChanged reads them, and training overwrites them.
    ''' </summary>
    Private FirstWord As String
    Private SecondWord As String
    ''' <summary>
    ''' False once a letter, apostrophe or hyphen is typed; WPKeyPressed only re-reads the words
    ''' around the caret while it is False, and WPCaretMoved sets it back to True.
    ''' </summary>
    Private SWValid As Boolean

    ''' <summary>
    ''' True for the whole of WPBuildDatabase; WPCaretMoved ignores caret moves while it is set, and
    ''' WPTrainInterrupt only accepts a cancel request then.
    ''' </summary>
    Private WPUpdatingDatabase As Boolean
    ''' <summary>
    ''' The note annotation currently being typed into, recorded by the key and caret handlers;
    ''' GetLikelyITB prefers it and WPSetFocusToDoc returns focus to it.
    ''' </summary>
    Private WPNoteAnnotation As ACCESSIBLEIMAGELib.IAnnotation

    ''' <summary>
    ''' WPWord leaves the index of the first character of the word it found in WPStartWord.
    ''' WPCaretMoved turns that into the replace span WPStartSel..WPEndSel used by WPReplaceITB.
    ''' </summary>
    Private WPStartWord As Integer
    Private WPStartSel As Integer
    Private WPEndSel As Integer
    ''' <summary>
    ''' Upper limit on suggestions shown, copied from gWPNumChoices when the suggestion form is
    ''' first created.
    ''' </summary>
    Public nWPChoices As Short
    Public nWPWords As Short
    ''' <summary>
    ''' Set by a Cancel answer in WPIsWordCorrect or by WPTrainInterrupt; it stops the bldWPDatabase
    ''' loop and the OCR page gathering loop.
    ''' </summary>
    Public WPBuildInterrupt As Boolean
    ''' <summary>
    ''' WPKeyPressed swallows one key equal to this code (sets it to 0) and then resets it to 0.
    ''' </summary>
    Private SkipKeyCode As Short
    ''' <summary>
    ''' Caret position just after the space WPReplaceITB appended to an inserted word, or 0. While
    ''' it is non-zero, postfix punctuation typed next is placed before that space by
    ''' WPAddPunctuation.
    ''' </summary>
    Private WPAddedSpace As Short

    ''' <summary>
    ''' Owner window for message boxes raised during training; WPBuildDatabase sets it from its
    ''' argument and resets it to 0 at the end.
    ''' </summary>
    Private parenthWnd As Integer
    ''' <summary>
    ''' Reentrancy guard for WPCaretMoved. WPReplace holds it while replacing so caret moves made by
    ''' the edit do not recompute the words; WPReplaceITB clears it before its own WPCaretMoved
    ''' call.
    ''' </summary>
    Private bInWPCM As Boolean

    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below bind to the form's events when an instance
    ''' is assigned; it is created lazily by InitializeWordPredictionSuggestionControl.
    ''' </summary>
    Private WithEvents _wordPredictionUI As WordPredictionSuggestionControl.WordPredictionSuggestions = Nothing


    ''' <summary>
    ''' Created in InitWordPrediction; every wrapper in this module checks it for Nothing and falls
    ''' back to False or an empty string.
    ''' </summary>
    Public KWordPredictionEngine As IWordPredictionEngine = Nothing

    ''' <summary>
    ''' Win32 calls used by WPWordsChanged to turn the caret's client position into screen
    ''' coordinates for placing the suggestion form.
    ''' </summary>
    Private Declare Function ClientToScreen Lib "User32" (ByVal hWnd As Integer, ByRef pt As System.Drawing.Point) As Boolean
    Private Declare Function GetCaretPos Lib "User32" (ByRef pt As System.Drawing.Point) As Boolean

    ''' <summary>
    ''' Turns word prediction off, releases the engine's data and phonetic map, then unloads the
    ''' vocabulary lists; errors are asserted and execution resumes at the next statement.
    ''' </summary>
    Public Sub UnloadWordPrediction()
        On Error GoTo ERR_LABEL

        ' Must come before PredictionInitialized is cleared: switching off calls
        ' SaveWordPrediction, which only writes while PredictionInitialized is True, so reversing
        ' the order would lose unsaved counts.
        StopWordPrediction()

        If PredictionInitialized Then
            If Not KWordPredictionEngine Is Nothing Then KWordPredictionEngine.UnloadFromMemory()

            PredictionInitialized = False
            WPDirty = False
            WPUnloadPhoneticMap()
        End If

        frmVocabularyLists.VLUnloadAll()

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "UnloadWordPrediction")

        Resume Next
    End Sub

    ''' <summary>
    ''' Only toggles when the mode is on, so calling it while off does nothing.
    ''' </summary>
    Public Sub StopWordPrediction()
        If gWordPredictionMode Then
            ToggleWordPrediction()
        End If
    End Sub

    ''' <summary>
    ''' Flips the global mode. Switching on initialises spell checking, loads the prediction data
    ''' and reactivates the document; switching off clears and hides the form, stores its settings
    ''' if they changed, and saves the frequency data.
    ''' </summary>
    Public Sub ToggleWordPrediction()
        On Error GoTo ERR_LABEL

        gWordPredictionMode = Not gWordPredictionMode
        ' Reset so a flag left over from an interrupted update cannot make
        ' WPBailFromAnnotationsEventProcessingDuringUIUpdateHack keep swallowing annotation
        ' events.
        _workingOnWordPredictionUIUpdate = False

        Trace.TraceInformation("ToggleWordPredictionEntry")

        ' The form is needed by both branches below; the initializer returns without creating it
        ' when no document is active.
        If (_wordPredictionUI Is Nothing) Then
            InitializeWordPredictionSuggestionControl()
        End If

        StateModule.CheckFeature(ButtonFeature.WordPrediction, gWordPredictionMode)

        Dim lMsgNum As Short

        If gWordPredictionMode Then
            'wp is on
            UserLog.logUserEvent(MSG_ID_PREDICTIONENABLED, "", "")
            LogServerEvent(MSG_ID_PREDICTIONENABLED, "")
            KWSLogDataPoint(Datapoints.ActionIndex.WORDPREDICTIONENABLED, GetMsg(8347))

            lMsgNum = -1
            SpellCheckInit(lMsgNum)

            InitWordPrediction()
            ' Brings the active document back to the front so typing continues there after the
            ' toggle.
            Document(ActiveDocumentTag()).Activate()
        Else
            'wp off
            UserLog.logUserEvent(MSG_ID_PREDICTIONDISABLED, "", "")
            LogServerEvent(MSG_ID_PREDICTIONDISABLED, "")
            KWSLogDataPoint(Datapoints.ActionIndex.WORDPREDICTIONENABLED, GetMsg(8326))

            _wordPredictionUI.Clear()
            HideWordPredictionSuggestionControl()
            ' Writes nothing unless the form reports configuration changes.
            SaveWordPredictionSuggestionControlSettings()

            SaveWordPrediction()
        End If

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "ToggleWordPrediction")

        Resume Next
    End Sub

    ''' <summary>
    ''' Net count of focus shifts seen during a form update: LostFocus adds one and GotFocus takes
    ''' one away, so a non-zero value means focus has not yet come back.
    ''' </summary>
    Private _annotationFocusShiftDueToWordPredictionCount As Short
    ''' <summary>
    ''' True while code here is moving focus to or from the suggestion form or rebuilding its list;
    ''' set by WPWordsChanged, KeyDown, WPSetFocusToDoc, WPReplaceITB and the return-to-owner
    ''' handler.
    ''' </summary>
    Private _workingOnWordPredictionUIUpdate As Boolean
    ''' <summary>
    ''' Returns True when an annotation focus event should be ignored. Mode off gives False and an
    ''' active form gives True. Outside an update the counter is reset to 0 and False is returned.
    ''' During an update, LostFocus then GotFocus gives 1 (True) and then 0 (False).
    ''' </summary>
    Public Function WPBailFromAnnotationsEventProcessingDuringUIUpdateHack(ByVal eventName As String) As Boolean
        ' sometimes, when a word prediction list closes, the list is moving the focus of the application
        ' to the owner of the list. See ticket 11951
        ' while we are processing the gotfoucs/lostfocus updates when the word prediction control is taking focus
        ' and before it returns control of focus to the document, ignore any annotation events.

        If Not gWordPredictionMode Then
            Return False
        End If
        If WordPredictionSuggestionControlActive() Then
            Return True
        End If

        If _workingOnWordPredictionUIUpdate Then
            If eventName.Equals("GotFocus") Then
                ' focus is moving to the control but we have not called getWordList yet
                _annotationFocusShiftDueToWordPredictionCount -= 1S
            End If

            If eventName.Equals("LostFocus") Then
                ' focus is leaving the control but we have not yet returned the focus to the document
                _annotationFocusShiftDueToWordPredictionCount += 1S
            End If
        Else
            _annotationFocusShiftDueToWordPredictionCount = 0S
        End If

        Return (_annotationFocusShiftDueToWordPredictionCount <> 0S)
    End Function

    Public Sub HideWordPredictionSuggestionControl()
        If Not (_wordPredictionUI Is Nothing) Then
            _wordPredictionUI.Hide()
        End If
    End Sub

    ''' <summary>
    ''' Wraps whatever the user is typing into as a tbInterface. In picture view that is the last
    ''' annotation seen, or else the selected note; in brainstorm view it is the active rich text
    ''' box or Nothing; otherwise it is the document text box. It returns Nothing when no document
    ''' is active.
    ''' </summary>
    Public Function GetLikelyITB() As tbInterface
        Dim i As Short = ActiveDocumentTag()

        If (i <= 0) Then
            Return Nothing
        End If

        If (Document(i) Is Nothing) Then
            Return Nothing
        End If

        If (Document(i).IsDisplayingPicture()) Then
            If (Not (WPNoteAnnotation Is Nothing)) Then
                ' The annotation recorded by the last key or caret event wins over the selected
                ' note, because focus may already have moved to the suggestion form.
                Return New tbAnnotation(WPNoteAnnotation)
            End If

            Return New tbAnnotation(Document(i).objSelectedNote)
        End If

        If (Document(i).GetDocView() = frmChildDoc.DOCVIEW.brainstorm) Then
            Dim rtb As System.Windows.Forms.RichTextBox = Document(i).Diagram.GetActiveRTB()
            If (rtb Is Nothing) Then Return Nothing Else Return New tbRichTextBox(rtb)
        End If

        Return New tbATX(Document(i).TextBox)
    End Function

    ''' <summary>
    ''' Uses the per-language map path, so WPSetupFileNames must have run first, as
    ''' InitWordPrediction ensures.
    ''' </summary>
    Public Sub WPLoadPhoneticMap()
        If Not KWordPredictionEngine Is Nothing Then
            KWordPredictionEngine.LoadPhoneticMap(KWPPhoneticMapFileName)
        End If
    End Sub

    Public Sub WPUnloadPhoneticMap()
        If Not KWordPredictionEngine Is Nothing Then
            KWordPredictionEngine.UnloadPhoneticMap()
        End If
    End Sub

    ''' <summary>
    ''' Clearing both words makes the next WPCaretMoved that finds any word see a change and rebuild
    ''' the suggestion list.
    ''' </summary>
    Public Sub WPResetWords()
        SecondWord = ""
        FirstWord = ""
    End Sub

    ''' <summary>
    ''' Clears the loaded flag and the vocabulary lists so InitWordPrediction reloads everything
    ''' with file names recomputed for the current product language.
    ''' </summary>
    Public Sub reinitWordPrediction(Optional ByVal isLangChanged As Boolean = False)
        PredictionInitialized = False
        frmVocabularyLists.VLUnloadAll()
        InitWordPrediction()
    End Sub
    ''' <summary>
    ''' Runs the external patcher on the user's frequency file and phonetic map, using the large
    ''' factory file and the phonetic factory map as sources. It skips when the WPAutoUpdateUserMaps
    ''' preference is off or the patcher file is absent, and writes the patcher's output to a log
    ''' when it does not report that no update was needed.
    ''' </summary>
    Private Sub UpdateUserWordPredictionFiles()
        'Update existing user word prediction file/map pairs with new english words.

        If CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPAutoUpdateUserMaps", True)) = False Then
            Exit Sub
        End If

        Dim pathToUserFileUpdatePatcher As String = System.IO.Path.Combine(GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "ProgramPath", String.Empty, True, False, False), WORD_PREDICTION_USER_MAPS_PATCHER_NAME)
        If System.IO.File.Exists(pathToUserFileUpdatePatcher) = False Then
            Exit Sub
        End If

        ' InitWordPrediction calls WPSetupFileNames before reaching this, so this only matters
        ' when called on its own.
        If String.IsNullOrEmpty(KWPFileName) Then
            WPSetupFileNames()
        End If

        'set up the process for execution
        Dim proc As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo()
        proc.FileName = pathToUserFileUpdatePatcher
        ' Each path is quoted so spaces in paths keep each argument whole; a blanked large factory
        ' name is passed as an empty quoted argument.
        proc.Arguments = String.Format("""{0}"" ""{1}"" ""{2}"" ""{3}""", KWPFactoryLargeName, KWPFileName, KWPPhoneticMapFactoryName, KWPPhoneticMapFileName)
        proc.CreateNoWindow = True
        proc.UseShellExecute = False
        proc.RedirectStandardOutput = True

        Dim results As String
        Using process As New System.Diagnostics.Process
            process.StartInfo = proc
            process.Start()
            ' Output is read to the end before waiting for exit, so the child cannot block on a
            ' full redirected output pipe while this process waits for it.
            results = process.StandardOutput.ReadToEnd
            process.WaitForExit()
        End Using

        If results.Contains("No update required") = False Then
            Dim reportPath As Object = System.IO.Path.Combine(GetAllUserAppDataK3000(), "K3WPUpdate.log")
            ' FileMode.Create truncates, so the log holds only the latest patch report.
            Using sw As New System.IO.StreamWriter(System.IO.File.Open(reportPath, System.IO.FileMode.Create))
                ' Format order {1}{0}{2} gives the timestamp line, a newline, then the patcher
                ' output.
                sw.WriteLine(String.Format("{1}{0}{2}", Environment.NewLine, Date.Now.ToString("yyyyMMdd - HH:mm:ss"), results))
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Each call clears the tracked words and the added-space marker and recomputes file names, but
    ''' the engine is loaded only when PredictionInitialized is False. Any failure jumps to
    ''' Init_FAILED, which asserts and unloads the engine, leaving the flag False so the next call
    ''' tries again.
    ''' </summary>
    Public Sub InitWordPrediction(Optional ByVal isLangChanged As Boolean = False)
        Dim Initialized As Boolean
        Dim sOut As String
        Dim msgNum As Short
        Dim NumRecs As Boolean

        On Error GoTo Init_FAILED

        SecondWord = ""
        FirstWord = ""
        WPAddedSpace = 0

        Call WPSetupFileNames()

        If PredictionInitialized = False Then
            parenthWnd = 0
            ' A new user gets a copy of a factory file; an existing user file is offered to the
            ' patcher instead.
            If Not FileExists(KWPFileName) Then
                Call WPCopyDefaultWordMap()
                ' If copying still produced no file there is nothing to load, so initialisation is
                ' abandoned.
                If Not FileExists(KWPFileName) Then GoTo Init_FAILED
            Else
                UpdateUserWordPredictionFiles()
            End If
            ' GetAttr And vbReadOnly is non-zero only when the read-only bit is set, and Xor then
            ' clears just that bit, so the engine can later write the file back.
            If GetAttr(KWPFileName) And vbReadOnly Then
                SetAttr(KWPFileName, GetAttr(KWPFileName) Xor vbReadOnly)
            End If

            KWordPredictionEngine = New WordPredictionEngine
            If Not KWordPredictionEngine Is Nothing Then
                KWordPredictionEngine.UnloadFromMemory()
            End If

            ' Only restores normal pointers below if this call was the one that switched to the
            ' wait pointer, so an outer wait stays in place.
            Initialized = CheckAlreadyWaiting()
            If Not Initialized Then WaitPointers()

            msgNum = 8718
            sOut = GetMsg(msgNum)
            UpdateStatusDisplay(sOut)

            If Not KWordPredictionEngine Is Nothing Then
                NumRecs = KWordPredictionEngine.LoadWordFrequencies(KWPFileName)
            End If

            ' NumRecs stays False when the engine is missing or the load reports failure.
            If NumRecs = False Then GoTo Init_FAILED

            ClearStatusDisplay()
            If Not Initialized Then ActivePointers()

            ' The data just loaded matches the file, so there is nothing to save yet.
            WPDirty = False

            ' The phonetic map is copied even when phonetic spelling is off, so it is ready when
            ' the option is turned on later.
            If Not FileExists(KWPPhoneticMapFileName) Then
                WPCopyPhoneticMap()
            End If

            If gWPPhoneticSpelling Then
                WPLoadPhoneticMap()
            End If

            frmVocabularyLists.VLLoadLists(False)

            InitializeWordPredictionSuggestionControl()

            PredictionInitialized = True
        End If

        Exit Sub
' No Resume here: the sub ends after unloading, with PredictionInitialized still False.
Init_FAILED:
        OCR.Assert(False, "InitWordPrediction")
        If Not KWordPredictionEngine Is Nothing Then
            KWordPredictionEngine.UnloadFromMemory()
        End If

    End Sub

    ''' <summary>
    ''' Builds the suggestion form once, reading each option from the StudySkills preference section
    ''' with the defaults shown. It does nothing when the form already exists or no document is
    ''' active.
    ''' </summary>
    Private Sub InitializeWordPredictionSuggestionControl()
        If NoActiveDocument() Then Exit Sub

        If _wordPredictionUI Is Nothing Then
            ' Copied only when the form is first created, so later changes to gWPNumChoices do not
            ' reach WPWordsChanged through this path.
            nWPChoices = gWPNumChoices

            Dim wp As New WordPredictionSuggestions()

            wp.EscapeClosesFocusedList = CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPEscapeClosesList", True))
            wp.LeftArrowActsLikeEscape = CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPLeftArrowActsLikeEscape", True))
            wp.ShowWordSelectionHotKey = CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPShowWordSelectionHotKey", True))
            wp.UseCtrlDownArrow = CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPUseCtrlDownArrow", False))
            wp.ConfiguredOpacity = CDbl(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPOpacity", 1.0))
            wp.ConfiguredBorder = CBool(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPBorder", True))
            wp.MaxVisibleWords = CInt(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPVisibleSuggestions", 10))
            wp.UnderOrAfterWordPositionOffset = CInt(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPUnderAfterOffset", 40))

            wp.Visible = False
            wp.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent

            ' Assigning the WithEvents field is what connects the Handles methods below to this
            ' instance.
            WPModule._wordPredictionUI = wp

            _wordPredictionUI.Hide()
            _wordPredictionUI.SetFont(gFontName, gFontSize)

            Dim pos As WordPredictionSuggestionControl.ControlPositionSetting
            ' If the stored text is not a valid ControlPositionSetting name, TryParse fails and
            ' the form keeps its own default position setting.
            If [Enum].TryParse(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPPosition", WordPredictionSuggestionControl.ControlPositionSetting.AtInsertionPoint.ToString()), pos) Then
                _wordPredictionUI.PositionSetting = pos
            End If

            ' The fixed-position default is the active document's parent form location, used when
            ' no position has been stored.
            Dim l As Integer = CInt(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowLeft", Document(ActiveDocumentTag()).ParentForm.Location.X))
            Dim t As Integer = CInt(GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowTop", Document(ActiveDocumentTag()).ParentForm.Location.Y))

            _wordPredictionUI.FixedPositionLocation = New System.Drawing.Point(l, t)

            ' The form calls SpeakWord through this delegate when it wants a suggestion read
            ' aloud.
            _wordPredictionUI.SpeakMe = AddressOf SpeakWord
        End If

    End Sub

    ''' <summary>
    ''' Persists the form's options under the same keys the initializer reads, but only when the
    ''' form says something changed.
    ''' </summary>
    Private Sub SaveWordPredictionSuggestionControlSettings()
        If _wordPredictionUI.HasConfigurationChanges Then
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPEscapeClosesList", CStr(_wordPredictionUI.EscapeClosesFocusedList))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPUseCtrlDownArrow", CStr(_wordPredictionUI.UseCtrlDownArrow))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPOpacity", CStr(_wordPredictionUI.ConfiguredOpacity))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPBorder", CStr(_wordPredictionUI.ConfiguredBorder))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPVisibleSuggestions", CStr(_wordPredictionUI.MaxVisibleWords))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPUnderAfterOffset", CStr(_wordPredictionUI.UnderOrAfterWordPositionOffset))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPPosition", _wordPredictionUI.PositionSetting.ToString())
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowLeft", CStr(_wordPredictionUI.FixedPositionLocation.X))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPWindowTop", CStr(_wordPredictionUI.FixedPositionLocation.Y))
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "WPShowWordSelectionHotKey", CStr(_wordPredictionUI.ShowWordSelectionHotKey))
        End If
    End Sub

    ''' <summary>
    ''' No return type is declared, so the Boolean result comes back as Object; the And-chain also
    ''' covers the case where the form has not been created.
    ''' </summary>
    Public Function WordPredictionSuggestionControlActive()
        Return (_wordPredictionUI IsNot Nothing AndAlso _wordPredictionUI.IsActive)
    End Function
    Public Function WPGetWPFileName() As String
        Return KWPFileName
    End Function

    ''' <summary>
    ''' The medium and large names may come back empty when those factory files are absent.
    ''' </summary>
    Public Sub WPGetWPFactoryFileNames(ByRef smallName As String, ByRef mediumName As String, ByRef largeName As String)

        smallName = KWPFactorySmallName
        mediumName = KWPFactoryMediumName
        largeName = KWPFactoryLargeName
    End Sub

    ''' <summary>
    ''' Picks per-language names from gProductLanguage, falling back to English for unrecognised
    ''' languages. For English, the user file is gUserAppDataDir &amp; "\WordPrediction.kwp" and the
    ''' map is "\PhoneticMap.kpm". User files go under gUserAppDataDir and factory files come from
    ''' CommonDALNELIOFilesLoc.
    ''' </summary>
    Private Sub WPSetupFileNames()

        Dim sMDBFilePrefix As String
        Dim lang As Short
        Dim assetsloc As String = CommonDALNELIOFilesLoc

        lang = gProductLanguage
        If LangIsDutch(lang) Then
            sMDBFilePrefix = "\WordPredictionDutch"
            KWPPhoneticMapFileName = gUserAppDataDir & "\PhoneticMapDutch.kpm"

            KWPFactorySmallName = CommonDALNELIOFilesLoc & "PredictionDutch.kwp"
            KWPFactoryMediumName = CommonDALNELIOFilesLoc & "PredictionDutchMedium.kwp"
            KWPFactoryLargeName = CommonDALNELIOFilesLoc & "PredictionDutchLarge.kwp"

        ElseIf LangIsFrench(lang) Then
            sMDBFilePrefix = "\WordPredictionFrench"
            KWPPhoneticMapFileName = gUserAppDataDir & "\PhoneticMapFrench.kpm"

            KWPFactorySmallName = CommonDALNELIOFilesLoc & "PredictionFrench.kwp"
            KWPFactoryMediumName = CommonDALNELIOFilesLoc & "PredictionFrenchMedium.kwp"
            KWPFactoryLargeName = CommonDALNELIOFilesLoc & "PredictionFrenchLarge.kwp"
        ElseIf LangIsGerman(lang) Then
            sMDBFilePrefix = "\WordPredictionGerman"
            KWPPhoneticMapFileName = gUserAppDataDir & "\PhoneticMapGerman.kpm"

            KWPFactorySmallName = CommonDALNELIOFilesLoc & "PredictionGerman.kwp"
            KWPFactoryMediumName = CommonDALNELIOFilesLoc & "PredictionGermanMedium.kwp"
            KWPFactoryLargeName = CommonDALNELIOFilesLoc & "PredictionGermanLarge.kwp"
        Else ' default to English
            sMDBFilePrefix = "\WordPrediction"
            KWPPhoneticMapFileName = gUserAppDataDir & "\PhoneticMap.kpm"

            KWPFactorySmallName = CommonDALNELIOFilesLoc & "PredictionEnglish.kwp"
            KWPFactoryMediumName = CommonDALNELIOFilesLoc & "PredictionEnglishMedium.kwp"
            KWPFactoryLargeName = CommonDALNELIOFilesLoc & "PredictionEnglishLarge.kwp"

            KWPPhoneticMapFactoryName = CommonDALNELIOFilesLoc & "PhoneticMapEnglish.kpm"
        End If

        ' Blanking missing optional factories lets callers tell that a package is not installed by
        ' an empty name.
        If Not FileExists(KWPFactoryMediumName) Then KWPFactoryMediumName = ""
        If Not FileExists(KWPFactoryLargeName) Then KWPFactoryLargeName = ""

        MDBFilename = gUserAppDataDir & sMDBFilePrefix & ".mdb"
        KWPFileName = gUserAppDataDir & sMDBFilePrefix & ".kwp"

    End Sub

    ''' <summary>
    ''' Copies the per-language factory phonetic map to the user map path unless a user map already
    ''' exists. The source name is chosen from gProductLanguage here, and for English it differs
    ''' from the user file name; copy errors are asserted and skipped.
    ''' </summary>
    Private Sub WPCopyPhoneticMap()
        On Error GoTo ERR_LABEL

        Dim destFile As String, srcFile As String

        If FileExists(KWPPhoneticMapFileName) = True Then Exit Sub

        If LangIsDutch(gProductLanguage) Then
            destFile = "PhoneticMapDutch.kpm"
        Else
            If LangIsFrench(gProductLanguage) Then
                destFile = "PhoneticMapFrench.kpm"
            Else
                If LangIsGerman(gProductLanguage) Then
                    destFile = "PhoneticMapGerman.kpm"
                Else
                    destFile = "PhoneticMapEnglish.kpm"
                End If
            End If
        End If

        srcFile = CommonDALNELIOFilesLoc
        srcFile &= destFile
        FileCopy(srcFile, KWPPhoneticMapFileName)

        Exit Sub
ERR_LABEL:
        OCR.Assert(False, "WPCopyPhoneticMap")
        Resume Next
    End Sub

    ''' <summary>
    ''' Creates the user frequency file from a factory file without overwriting an existing one: the
    ''' large package when it exists, otherwise the small one.
    ''' </summary>
    Public Sub WPCopyDefaultWordMap()

        On Error GoTo ERR_LABEL

        ' Recomputing names here lets this be called on its own, not only from InitWordPrediction.
        WPSetupFileNames()
        If FileExists(KWPFileName) = True Then Exit Sub

        If gTransLanguage = "Dutch" Or gTransLanguage = "French" Or gTransLanguage = "German" Then
            If FileExists(KWPFactoryLargeName) Then
                FileCopy(KWPFactoryLargeName, KWPFileName)
                Exit Sub
            End If
        End If

        If FileExists(KWPFactoryLargeName) Then
            FileCopy(KWPFactoryLargeName, KWPFileName)
        Else
            FileCopy(KWPFactorySmallName, KWPFileName)
        End If

        Exit Sub
ERR_LABEL:
        OCR.Assert(False, "WPCopyDB")
        Resume Next
    End Sub

    ''' <summary>
    ''' Writes the engine's frequencies back only when data is loaded and changed. A successful save
    ''' clears WPDirty and returns; a failed save falls through to the assert and leaves WPDirty set
    ''' so a later save tries again.
    ''' </summary>
    Public Sub SaveWordPrediction()
        On Error GoTo Err_Label
        Dim KWPSavedOK As Boolean

        If PredictionInitialized And WPDirty Then
            KWPSavedOK = False
            If Not KWordPredictionEngine Is Nothing Then
                KWPSavedOK = KWordPredictionEngine.SaveWordFrequencies(KWPFileName)
            End If

            If KWPSavedOK = True Then WPDirty = False : Exit Sub

        Else
            Exit Sub
        End If

Err_Label:
        OCR.Assert(False, "SaveWordPrediction")
    End Sub

    ''' <summary>
    ''' With bBumpCount True the word's count always rises. With False it is added only if the
    ''' engine has never seen it (frequency 0), so known words keep their count. Empty words return
    ''' before WPDirty is set.
    ''' </summary>
    Private Sub AddWord(ByRef Word As String, ByRef bBumpCount As Boolean)
        On Error GoTo ERR_LABEL
        If Len(Word) = 0 Then Exit Sub
        If Not (KWordPredictionEngine Is Nothing) Then
            If bBumpCount OrElse KWordPredictionEngine.GetSingleWordFrequency(Word) = 0 Then
                KWordPredictionEngine.IncrementSingleWord(Word)
            End If
        End If
        WPDirty = True

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "AddWord")
        Resume Next
    End Sub

    ''' <summary>
    ''' Strengthens the link from w1 to w2 used for pair suggestions; both words must be non-empty.
    ''' </summary>
    Private Sub AddWordPair(ByRef w1 As String, ByRef w2 As String)
        On Error GoTo ERR_LABEL

        If Len(w1) = 0 OrElse Len(w2) = 0 Then Exit Sub

        If Not (KWordPredictionEngine Is Nothing) Then
            KWordPredictionEngine.IncrementWordPair(w1, w2)
        End If
        WPDirty = True

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "AddWordPair")
        Resume Next
    End Sub

    ''' <summary>
    ''' A vocabulary-list colour index above 0 becomes an OLE colour for the suggestion's
    ''' background; 0 or less gives Nothing, meaning no highlight. The parameter has no type, so it
    ''' is passed as Object.
    ''' </summary>
    Private Function GetWordBackgroundColor(ByVal word) As System.Nullable(Of System.Drawing.Color)
        Dim color As Short = frmVocabularyLists.VLWordPredictionColor(word)

        If color > 0S Then
            Return System.Drawing.ColorTranslator.FromOle(GetColor(color))
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Refills the suggestion list: first pair suggestions following FirstWord (filtered by the
    ''' partial SecondWord), then single-word completions of SecondWord in any remaining slots. The
    ''' form is then placed at the caret and redrawn. i is not changed here and is only passed to
    ''' AddWordSuggestion, so the nWPChoices limit works only through that call.
    ''' </summary>
    Private Sub WPWordsChanged()
        Dim WPPoint As System.Drawing.Point
        If KWordPredictionEngine Is Nothing Then Exit Sub
        On Error GoTo ERR_LABEL

        Dim i As Short = 0
        Dim s As String = String.Empty


        ' Set before any focus or paint activity so annotation focus events raised during the
        ' rebuild are counted and filtered.
        _workingOnWordPredictionUIUpdate = True

        _wordPredictionUI.Clear()

        ' Lets pending messages from clearing the list run now, before new suggestions are added.
        Application.DoEvents()

        If Len(FirstWord) > 0 Then
            s = KWordPredictionEngine.FirstWordPair(FirstWord, SecondWord)
            Do Until (String.IsNullOrEmpty(s) OrElse i >= nWPChoices)
                _wordPredictionUI.AddWordSuggestion(s, GetWordBackgroundColor(s), i)
                s = KWordPredictionEngine.NextWordPair()
            Loop
        End If

        If Len(SecondWord) > 0 Then
            ' Single-word completions are only looked up while slots remain; with nWPChoices 5 and
            ' three pair suggestions, two completions can follow.
            If i < nWPChoices Then
                s = KWordPredictionEngine.FirstSingleWord(SecondWord)
                Do Until (String.IsNullOrEmpty(s) OrElse i >= nWPChoices)
                    _wordPredictionUI.AddWordSuggestion(s, GetWordBackgroundColor(s), i)
                    s = KWordPredictionEngine.NextSingleWord()
                Loop
            End If
        End If

        ' GetCaretPos gives client coordinates; converting them against the active document's
        ' window gives screen coordinates. If either call fails, the form keeps its previous
        ' position.
        If GetCaretPos(WPPoint) Then
            If ClientToScreen(Document(ActiveDocumentTag()).Handle.ToInt32(), WPPoint) Then
                Trace.TraceInformation(String.Format("ptX = {0}, ptY = {1}", WPPoint.X, WPPoint.Y))
                ' The font is reapplied on every refresh so changes to gFontName or gFontSize show
                ' in the list.
                _wordPredictionUI.SetFont(gFontName, gFontSize)
                _wordPredictionUI.PositionSuggestionForm(WPPoint.X, WPPoint.Y, True)
            End If
        End If

        _wordPredictionUI.RefreshSuggestionControl()

        _workingOnWordPredictionUIUpdate = False

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "WPWordsChanged")
        Resume Next

    End Sub

    ''' <summary>
    ''' Asks whether to train on the selection or the whole file, depending on the view, then trains
    ''' without the right-click word-under-caret mode.
    ''' </summary>
    Public Sub TrainWordPredictionOnCurrentDocument()

        Dim answer As Integer
        Dim msg As String, msgNum As Short
        Dim bHavSelection As Object

        bHavSelection = False
        If Document(ActiveDocumentTag()) Is Nothing Then
            Exit Sub
        ElseIf Document(ActiveDocumentTag()).IsDisplayingPicture Then
            bHavSelection = (Document(ActiveDocumentTag()).gSelectLength > 0)
        Else
            bHavSelection = (Document(ActiveDocumentTag()).TextBox.SelLength > 0)
        End If

        If bHavSelection Then
            msgNum = 8694 ' "Do you want to train word prediction and spell check with just the selected words?"
            msg = GetMsg(msgNum)
        Else
            msgNum = 8693 ' "Do you want to train word prediction and spell check with this file?"
            msg = GetMsg(msgNum)
        End If
        msgNum = 8695 ' Word Prediction
        answer = DALNELIOBox(msg, GetMsg(msgNum), MB_YESNO, MB_ICONQUESTION, False, 0)

        If answer = IDYES Then WPBuildDatabase(False, 0)
    End Sub

    ''' <summary>
    ''' Returns focus to the document's text box, image control or note annotation, holding the
    ''' UI-update flag so focus events along the way are filtered.
    ''' </summary>
    Public Sub WPSetFocusToDoc()
        _workingOnWordPredictionUIUpdate = True
        On Error GoTo ERR_LABEL

        If Not NoActiveDocument() Then
            If WPNoteAnnotation Is Nothing Then
                If (Document(ActiveDocumentTag()).TextBox.Visible = True) Then
                    Document(ActiveDocumentTag()).TextBox.Focus()
                Else
                    ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                End If
            Else
                ' The annotation's selection and WPAddedSpace are saved first because focusing the
                ' image control and pumping messages can disturb both, and they are restored
                ' afterwards.
                Dim SaveSel As Object
                Dim SaveChange As Short

                SaveChange = WPAddedSpace
                SaveSel = WPNoteAnnotation.GetProperty("Sel")

                ImgControlSetFocus(Document(ActiveDocumentTag()).ImageControl)
                WPNoteAnnotation.SetFocus()
                WPNoteAnnotation.SetProperty("Sel", SaveSel)
                Application.DoEvents()
                Document(ActiveDocumentTag()).RemoveImageSelection()
                WPAddedSpace = SaveChange
            End If
        End If
        _workingOnWordPredictionUIUpdate = False
        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "WPSetFocusToDoc")
        Resume Next
    End Sub

    ''' <summary>
    ''' Records which annotation, if any, the key came from so later replacement goes to it, then
    ''' returns True when the key opened the suggestion list.
    ''' </summary>
    Public Function WPKeyDown(ByVal iTB As txtBoxIf.tbInterface, ByRef KeyCode As Short, ByRef Shift As Short) As Boolean
        On Error GoTo ERR_LABEL

        If TypeOf iTB Is txtBoxIf.tbAnnotation Then
            WPNoteAnnotation = iTB.UnderlyingObject
        Else
            WPNoteAnnotation = Nothing
        End If

        WPKeyDown = KeyDown(iTB, KeyCode, Shift)

        Exit Function

ERR_LABEL:
        OCR.Assert(False, "WPKeyDown")
        Resume Next
    End Function

    ''' <summary>
    ''' Down arrow opens the list when the Ctrl state matches UseCtrlDownArrow: with it True only
    ''' Ctrl+Down works, and with it False only plain Down works.
    ''' </summary>
    Private Function KeyDown(ByVal iTB As txtBoxIf.tbInterface, ByRef KeyCode As Short, ByRef Shift As Short) As Boolean
        On Error GoTo ERR_LABEL
        Dim bCtrlPushed As Boolean

        bCtrlPushed = ((Shift And vbOldSchoolCtrlMask) > 0)

        KeyDown = False
        'Use ctrl-down to bring up the list
        If KeyCode = Keys.Down AndAlso _wordPredictionUI.UseCtrlDownArrow = bCtrlPushed Then
            _workingOnWordPredictionUIUpdate = True
            ' Stops the image control from also acting on this keystroke while focus moves to the
            ' list.
            gDisableImageControlKeystroke = True
            Application.DoEvents()
            _wordPredictionUI.Activate()
            KeyDown = True
        End If

        Exit Function
' No Resume here, so an error returns False and the key is treated as not handled.
ERR_LABEL:
        OCR.Assert(False, "WPKeyDown")

    End Function

    ''' <summary>
    ''' Inserts the chosen suggestion in place of the partial word, after cutting off any speech.
    ''' Logging happens only when the replacement reports success.
    ''' </summary>
    Private Sub _wordPredictionUI_HandleWordSelected(ByVal sender As Object, ByVal args As WordPredictionSuggestionControl.WordSelectedArgs) Handles _wordPredictionUI.OnWordSelected
        If String.IsNullOrEmpty(args.SelectedWord) Then Exit Sub

        TTSshutupIfSpeaking()
        ' Give the speaking a chance to stop
        System.Windows.Forms.Application.DoEvents()

        Dim b As Boolean = WPReplace(GetLikelyITB(), args.SelectedWord)
        If b Then
            UserLog.logUserEvent(MSG_ID_INSERTFROMWORDPREDICTION, args.SelectedWord, "")
            LogServerEvent(MSG_ID_INSERTFROMWORDPREDICTION, args.SelectedWord)
            KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDPREDICTION, args.SelectedWord)
        End If
    End Sub
    ''' <summary>
    ''' Recomputes the words at the caret before focus goes back, so any replacement or suggestion
    ''' update uses the current text.
    ''' </summary>
    Private Sub _wordPredictionUI_HandleReturnToOwner(ByVal sender As Object, ByVal args As System.EventArgs) Handles _wordPredictionUI.OnReturnToOwner
        _workingOnWordPredictionUIUpdate = True

        ' in the cases of Right Arrow and ESC, the control has issued focus to the underlying control.

        ' make sure the word correction occurs before the focus is set to the current document.
        ' verify if there is a correction to make.

        ' only get the tbInterface once we actually need it.
        WPCaretMoved(GetLikelyITB())

        WPSetFocusToDoc()
    End Sub

    Private Sub _wordPredictionUI_HandleTrainingRequest(ByVal sender As Object, ByVal args As System.EventArgs) Handles _wordPredictionUI.OnTrainingSelected
        TrainWordPredictionOnCurrentDocument()
    End Sub
    ''' <summary>
    ''' Opens the vocabulary list that explains the chosen word and, if the user picks an entry,
    ''' inserts it like a suggestion and hides the form; with no list for the word nothing happens.
    ''' </summary>
    Private Sub _wordPredictionUI_HandleWordListDefintionRequest(ByVal sender As Object, ByVal args As WordPredictionSuggestionControl.WordSelectedArgs) Handles _wordPredictionUI.OnShowWordListDefinition
        If String.IsNullOrEmpty(args.SelectedWord) Then Exit Sub

        Dim listToPresent As String = frmVocabularyLists.VLWordPredictionHelpListName(args.SelectedWord)
        If Len(listToPresent) > 0 Then
            TTSshutup()
            TTSFinishSpeaking()

            Dim selection As String = frmVocabularySearch.wordChoiceDlg(args.SelectedWord, listToPresent, _wordPredictionUI.Top, 22, _wordPredictionUI.Left)
            If (selection.Length > 0) Then
                UserLog.logUserEvent(MSG_ID_INSERTFROMVOCABULARYLIST, selection, listToPresent)
                LogServerEvent(MSG_ID_INSERTFROMVOCABULARYLIST, GetMsg(8692) & listToPresent & GetMsg(8690) & selection)
                ' The list name and selection are joined with "§" into a single data point value.
                KWSLogDataPoint(Datapoints.ActionIndex.WORDINSERTEDFROMWORDLIST, listToPresent & "§" & selection)

                WPReplace(GetLikelyITB(), selection)

                _wordPredictionUI.Hide()
            End If
        End If

    End Sub

    ''' <summary>
    ''' When the character before the caret is a space, replaces it with the punctuation key
    ''' followed by a space and returns True so the caller drops the key. For example, "cat |" plus
    ''' "." gives "cat. |". Otherwise the caret is put back and False is returned; at position 0
    ''' nothing is changed.
    ''' </summary>
    Private Function WPAddPunctuation(ByVal iTB As tbInterface, ByRef Key As Short) As Boolean
        On Error GoTo ERR_LABEL
        Dim s As String

        WPAddPunctuation = False

        With iTB
            ' Screen updates are held off so the temporary one-character selections are not drawn.
            .VisibleChanges = False
            If .SelStart > 0 Then
                .SelStart = .SelStart - 1
                .SelLength = 1
                .CommitSelectionChange()
                If Asc(.SelText) = 32 Then
                    s = Chr(Key)
                    s = s & " "
                    .SelText = s
                    .SelLength = 0
                    ' Moves two past the selection start, which puts the caret after the
                    ' punctuation and the new space when the start is still on the replaced
                    ' character.
                    .SelStart = .SelStart + 2

                    WPAddPunctuation = True
                Else
                    .SelStart = .SelStart + 1
                    .SelLength = 0

                End If
                .CommitSelectionChange()
            End If

            .VisibleChanges = True

        End With
        Exit Function

ERR_LABEL:
        OCR.Assert(False, "WPAddPunctuation")
        Resume Next
    End Function

    ''' <summary>
    ''' Key is passed by reference and set to 0 to swallow it. Letters, apostrophes and hyphens only
    ''' mark the words as stale. Other keys may pull punctuation in before an auto-inserted space,
    ''' then refresh the words and optionally train on them.
    ''' </summary>
    Public Sub WPKeyPressed(ByVal iTB As txtBoxIf.tbInterface, ByRef Key As Short)
        On Error GoTo ERR_LABEL

        If TypeOf iTB Is txtBoxIf.tbAnnotation Then
            WPNoteAnnotation = iTB.UnderlyingObject
        Else
            WPNoteAnnotation = Nothing
        End If

        If Key = SkipKeyCode Then
            Key = 0
            SkipKeyCode = 0
            Exit Sub
        End If

        If IsAlpha(Key) Then
            SWValid = False
            Exit Sub
        End If

        ' Apostrophe and hyphen can sit inside a word (WPWord keeps them), so they are treated
        ' like letters here.
        If Key = 39 Or Key = 45 Then ' ' -
            SWValid = False
            Exit Sub
        End If

        ' Only right after WPReplaceITB added a space does punctuation move before it.
        If IsPostfixPunctuation(Key) And WPAddedSpace > 0 Then
            If WPAddPunctuation(iTB, Key) = True Then
                Key = 0
            End If
        End If

        WPAddedSpace = 0

        ' The words are re-read only when a word character was typed since the last read, avoiding
        ' a rescan on every key.
        If Not SWValid Then WPCaretMoved(iTB)
        ' Trains silently (verify 0): words failing the checks are skipped without asking the
        ' user.
        If gWPTrainOnTyping Then WPAddWords(0, FirstWord, SecondWord)
        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "WPKeyPressed")
        Resume Next
    End Sub

    ''' <summary>
    ''' Once the note loses focus, GetLikelyITB falls back to the selected note or the text box.
    ''' </summary>
    Public Sub WPNoteLostFocus()

        WPNoteAnnotation = Nothing
    End Sub

    ''' <summary>
    ''' The verify value selects the checking mode: 0 checks silently, 1 skips checks and 2 asks the
    ''' user about unknown words. A lone word is added with its count raised. With two words, both
    ''' are added only if new and the pair count rises; for "the cat" with both words known, only
    ''' the pair count changes.
    ''' </summary>
    Private Function WPAddWords(ByVal verify As Short, ByVal Wrd1 As String, ByVal Wrd2 As String) As Boolean

        On Error GoTo ERR_LABEL
        WPAddWords = True
        If Len(Wrd1) = 0 Then
            If Len(Wrd2) = 0 Then WPAddWords = False : Exit Function
            If WPIsWordCorrect(Wrd2, verify) Then AddWord(Wrd2, True) Else WPAddWords = False : Exit Function
        Else
            If Len(Wrd2) = 0 Then
                If WPIsWordCorrect(Wrd1, verify) Then AddWord(Wrd1, True) Else WPAddWords = False : Exit Function
            Else
                If WPIsWordCorrect(Wrd2, verify) Then
                    AddWord(Wrd2, False)
                    If WPIsWordCorrect(Wrd1, verify) Then
                        AddWord(Wrd1, False)
                        AddWordPair(Wrd1, Wrd2)
                    Else
                        WPAddWords = False
                        Exit Function
                    End If
                End If
                ' The idea here is that we don't want to add word 1 unless word 2 is correct.
                ' I guess the theory is that with a misspelling, the last word in the set is typically
                ' wrong (as they type ahead before spell check catches up). So we don't want to mark the
                ' first in the set of two wrong but when that gets checked after the second word gets added,
                ' we would, erroneously, mark it bad. So by skipping the entire set if the second word in the
                ' set is wrong, we avoid that.
            End If
        End If

        Exit Function

ERR_LABEL:
        OCR.Assert(False, "WPAddWords")
        Resume Next
    End Function

    ''' <summary>
    ''' Accepts a word when checks are off, when the engine already has it, when it is "a", "A" or
    ''' "I", or when the spell checker accepts it. Skip-listed words are refused. An unknown word is
    ''' refused silently with verify 0, or the user is asked with verify 2.
    ''' </summary>
    Private Function WPIsWordCorrect(ByRef Word As String, ByRef verify As Short) As Boolean
        On Error GoTo Err_Label
        Dim msgNum As Short
        Dim msg As String, msgTitle As String
        Dim answer As Integer

        WPIsWordCorrect = True
        If verify = 1 Then ' 1=Do not verify words
            Exit Function
        End If

        If IsOnSkipList(Word) = True Then WPIsWordCorrect = False : Exit Function

        Dim foundInPredictionEngine As Boolean = False
        If Not KWordPredictionEngine Is Nothing Then
            foundInPredictionEngine = (KWordPredictionEngine.GetSingleWordFrequency(Word) > 0)
        End If

        If foundInPredictionEngine = True Then Exit Function

        'String found in the prediction engine, meaning it is in one of the loaded wordlists
        'so mark it as correct.

        If Len(Word) = 1 Then
            ' Single letters are not passed to the spell checker; only these three count as words.
            If Word = "a" Or Word = "A" Or Word = "I" Then Exit Function
        Else
            If IsWordCorrect(Word) Then Exit Function
        End If

        If verify = 0 Then
            WPIsWordCorrect = False
        Else
            msgNum = 2157
            msg = GetMsg(msgNum) & Word & GetMsg(2150)
            msgNum = 2155
            msgTitle = GetMsg(msgNum)
            ' Yes keeps the word. Any other answer puts it on the skip list so that it
            ' is not asked again in this build, and Cancel also stops the whole training
            ' run.
            answer = DALNELIOBox(msg, msgTitle, tagArgs1.MB_YESNOCANCEL, MB_ICONQUESTION, False, parenthWnd)
            If answer = IDYES Then

                ' Keeping a word can also add it to the spelling dictionary when gWPAddToSpellDict
                ' is set.
                If gWPAddToSpellDict Then
                    AddWordToDictionaryOnly(Word)
                End If

            Else
                AddWordToSkipList(Word)
                WPIsWordCorrect = False
                If answer = IDCANCEL Then
                    WPBuildInterrupt = True
                End If
            End If
        End If

        Exit Function

Err_Label:
        OCR.Assert(False, "WPIsWordCorrect")
        Resume Next
    End Function

    ''' <summary>
    ''' Words the user refused during the current training run. ClearSkipList only zeroes the count,
    ''' so later adds overwrite the array from index 0; WPBuildDatabase clears it at the start and
    ''' the end.
    ''' </summary>
    Private SkipList() As String
    Private nSkipList As Short

    Private Sub ClearSkipList()
        nSkipList = 0
    End Sub

    ''' <summary>
    ''' Words are trimmed first; empty words and duplicates are ignored. ReDim Preserve grows the
    ''' array by one slot for each new word.
    ''' </summary>
    Private Sub AddWordToSkipList(ByVal Word As String)
        Word = Trim(Word)
        If Len(Word) <= 0 Then Exit Sub ' 8/1/2006 T#36526
        If IsOnSkipList(Word) = True Then Exit Sub

        ReDim Preserve SkipList(0 To nSkipList)
        SkipList(nSkipList) = Word
        nSkipList = nSkipList + 1S
    End Sub

    ''' <summary>
    ''' Linear scan over the first nSkipList entries; with no entries it returns False at once.
    ''' </summary>
    Private Function IsOnSkipList(ByRef Word As String) As Boolean
        On Error GoTo ERR_LABEL
        Dim i As Short

        IsOnSkipList = False

        If nSkipList <= 0 Then
            Exit Function
        End If

        IsOnSkipList = True

        For i = 0 To nSkipList - 1S
            If SkipList(i) = Word Then
                Exit Function
            End If
        Next
        IsOnSkipList = False
        Exit Function

ERR_LABEL:
        OCR.Assert(False, "IsOnSkipList")
        Resume Next
    End Function

    ''' <summary>
    ''' Re-reads the words around the caret. A selection, or a letter just right of the caret,
    ''' leaves both words empty and WPEndSel at 0, which disables replacement. Otherwise it records
    ''' the partial word and the word before it, together with the replace span, restores the caret
    ''' and selection, and refreshes suggestions if either word changed.
    ''' </summary>
    Public Sub WPCaretMoved(ByVal iTB As txtBoxIf.tbInterface)
        On Error GoTo ERR_LABEL

        Dim Wrd1 As String
        Dim Wrd2 As String
        Dim SelLen As Integer
        Dim SelPos As Integer

        If WPUpdatingDatabase Then Exit Sub
        If ActiveDocumentTag() <= 0 Then Exit Sub
        If bInWPCM Then Exit Sub
        If iTB Is Nothing Then Exit Sub

        bInWPCM = True

        If TypeOf iTB Is txtBoxIf.tbAnnotation Then
            WPNoteAnnotation = iTB.UnderlyingObject
        Else
            WPNoteAnnotation = Nothing
        End If

        ' Reset first so every early path through Exit_Rtn leaves no replace span, and WPReplace
        ' then refuses to insert.
        WPEndSel = 0

        Wrd1 = ""
        Wrd2 = ""

        iTB.VisibleChanges = False

        SelLen = iTB.SelLength
        ' The added-space marker survives only while the caret sits exactly where WPReplaceITB
        ' left it.
        If WPAddedSpace > 0 Then
            If WPAddedSpace = iTB.SelStart Then
                'Don't screw with the space they just typed
            Else
                WPAddedSpace = 0
            End If
        End If
        If SelLen > 0 Then

        Else
            SelPos = iTB.SelStart

            'Check for alpha to right of caret which means we are right in the middle or at the start of a word
            If iTB.SelStart < iTB.TextLength Then
                iTB.SelLength = 1
                iTB.CommitSelectionChange()
                If IsAlpha(Asc(iTB.SelText)) Then
                    GoTo Exit_Rtn
                End If
            End If

            ' Worked example: in "the ca" with the caret at 6, Wrd2 is "ca" and WPStartSel is 4.
            ' WPSkip moves to 3, just after "the", and Wrd1 becomes "the".
            WPEndSel = iTB.SelStart
            Wrd2 = WPWord(iTB)
            ' After a space there is no partial word, so the replace span is empty and a chosen
            ' word is inserted at the caret.
            If Len(Wrd2) = 0 Then
                WPStartSel = WPEndSel
            Else
                WPStartSel = WPStartWord
            End If
            ' Steps back over the spaces and punctuation between the two words so WPWord can read
            ' the previous one.
            WPSkip(iTB)
            Wrd1 = WPWord(iTB)

            iTB.SelLength = 0
            iTB.SelStart = SelPos

Exit_Rtn:
            iTB.SelLength = SelLen
            iTB.CommitSelectionChange()
        End If

        ' Rebuilding only on change avoids redrawing the list for caret moves that leave the same
        ' words in place.
        If Wrd2 <> SecondWord Or Wrd1 <> FirstWord Then
            FirstWord = Wrd1
            SecondWord = Wrd2
            WPWordsChanged()
        End If

        SWValid = True
        bInWPCM = False
        iTB.VisibleChanges = True

        Exit Sub

' Resume Next carries on after the failing statement, so the guard and screen updates are still
' reset when the failure came before them.
ERR_LABEL:
        OCR.Assert(False, "WPCaretMoved")
        Resume Next
        bInWPCM = False
    End Sub

    ''' <summary>
    ''' Reads the word ending at the selection start by stepping left one character at a time and
    ''' prepending it. It stops at the start of the text, CR or LF, any code of 32 or below, or a
    ''' non-letter. Codes 39, 45 and 172 are kept only when a letter precedes them, so "don't" is
    ''' one word. WPStartWord ends at the leftmost character taken, and the selection is left on the
    ''' last character examined.
    ''' </summary>
    Private Function WPWord(ByVal iTB As tbInterface) As String
        On Error GoTo ERR_LABEL

        Dim LastChar As String
        Dim CharCode As Short, NextCharCode As Short
        Dim Word As String
        Dim ptr As Integer

        Word = ""

        With iTB
            ptr = .SelStart

            Do Until ptr <= 0

                ptr = ptr - 1
                .SelStart = ptr
                .SelLength = 1
                .CommitSelectionChange()

                LastChar = .SelText
                ' If the control did not place the selection at ptr, scanning stops and the
                ' selection is stepped back one.
                If .SelStart <> ptr Then
                    If ptr > 0 Then
                        .SelStart = ptr - 1
                        .CommitSelectionChange()
                    End If
                    Exit Do
                End If

                If Len(LastChar) <> 1 Or LastChar = vbCr Or LastChar = vbLf Then Exit Do

                CharCode = Asc(LastChar)

                If CharCode <= 32 Then Exit Do

                If IsAlpha(CharCode) = False Then
                    If CharCode <> 39 And CharCode <> 45 And CharCode <> 172 Then Exit Do 'Skip hypen and apostophe
                    ' A joining character at the very start of the text has no letter before it,
                    ' so the word ends there.
                    If ptr <= 0 Then Exit Do

                    .SelLength = 0
                    .SelStart = ptr - 1
                    .SelLength = 1

                    .CommitSelectionChange()
                    NextCharCode = Asc(.SelText)
                    .SelStart = ptr
                    .CommitSelectionChange()
                    If IsAlpha(NextCharCode) = False Then Exit Do
                End If

                Word = LastChar & Word
                WPStartWord = ptr
            Loop

        End With

        WPWord = Word
        Exit Function

ERR_LABEL:
        OCR.Assert(False, "WPWord")
        Resume Next
    End Function

    ''' <summary>
    ''' Moves left over non-letters to the nearest letter and places the caret just after it. The
    ''' loop stops once ptr reaches 1, so index 0 is never examined; when no letter is found, the
    ''' selection stays on the last character checked.
    ''' </summary>
    Private Sub WPSkip(ByVal iTB As tbInterface)
        On Error GoTo ERR_LABEL
        Dim CharCode As Short

        With iTB

            Dim ptr As Integer = .SelStart
            Dim ch As String

            Do Until (ptr <= 1)
                ptr = ptr - 1
                .SelStart = ptr
                .SelLength = 1
                .CommitSelectionChange()
                ch = .SelText
                If Len(ch) = 1 Then
                    CharCode = Asc(ch)
                    If IsAlpha(CharCode) Then
                        .SelLength = 0
                        .SelStart = ptr + 1
                        .CommitSelectionChange()
                        Exit Sub
                    End If
                End If
            Loop

        End With

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "WPSkip")
        Resume Next
    End Sub

    ''' <summary>
    ''' Inserts a chosen word, speaking it first when typed words are spoken. It refuses an empty
    ''' word or a missing replace span (WPEndSel 0, as after a selection or mid-word caret), falls
    ''' back to GetLikelyITB for a Nothing box, and marks the document changed.
    ''' </summary>
    Public Function WPReplace(ByVal iTB As tbInterface, ByVal Word As String) As Boolean

        On Error GoTo ERR_LABEL

        WPReplace = False

        ' Held while the text is edited so caret events raised by the edit do not recompute the
        ' words; WPReplaceITB drops it before its own re-read.
        bInWPCM = True

        If Len(Word) < 1 Or WPEndSel <= 0 Then bInWPCM = False : Exit Function

        If gSpeakTypedWords Then
            SwitchSpeakerLanguage(gReadingLanguage, False)
            TTSspeakCorrected(Word)
        End If

        If NoActiveDocument() = True Then
            bInWPCM = False
            Exit Function
        End If

        If iTB Is Nothing Then
            iTB = GetLikelyITB()
        End If

        WPReplace = WPReplaceITB(iTB, Word)

        Document(ActiveDocumentTag()).MarkDirty()

        bInWPCM = False
        Exit Function
ERR_LABEL:
        OCR.Assert(False, "WPReplace")
        Resume Next
        bInWPCM = False
    End Function

    ''' <summary>
    ''' Replaces WPStartSel..WPEndSel with the word and leaves the caret after the following space.
    ''' At the end of the text, or before CR/LF, a space is appended and WPAddedSpace records the
    ''' caret. Example: "the ca" plus "cat" gives "the cat ", with the caret at 7 for the re-read
    ''' (words "the" and "cat") and then at 8. When another character follows, spaceOffset 1 steps
    ''' over it instead.
    ''' </summary>
    Public Function WPReplaceITB(ByVal iTB As tbInterface, ByVal Word As String) As Boolean
        On Error GoTo ERR_LABEL
        Dim LenWord As Short
        Dim spaceOffset As Short
        Dim s As String

        _workingOnWordPredictionUIUpdate = True

        WPReplaceITB = False

        With iTB
            .VisibleChanges = False
            .SelLength = 0
            LenWord = Len(Word)
            spaceOffset = 0
            ' spaceOffset 1 means an existing character after the word is stepped over rather than
            ' a new space being added.
            If .SelStart = .TextLength Then
                Word = Word & " "
                LenWord = LenWord + 1S
            Else
                .SelLength = 1
                .CommitSelectionChange()
                s = .SelText
                If Len(s) <> 1 Or s = vbCr Or s = vbLf Then
                    Word = Word & " "
                    LenWord = LenWord + 1S
                Else
                    spaceOffset = 1
                End If
                .SelLength = 0
            End If

            .SelStart = WPStartSel
            .SelLength = WPEndSel - WPStartSel
            .CommitSelectionChange()
            .SelText = Word
            .SelLength = 0
            ' Taking SelStart as the start of the replaced text, this lands just after the word
            ' and before the space, so WPCaretMoved reads the finished word as SecondWord.
            .SelStart = .SelStart + Len(Word) + spaceOffset - 1
            .CommitSelectionChange()

            If TypeOf (iTB) Is txtBoxIf.tbATX Then
                If Document(ActiveDocumentTag()).autoSpellEnabled Then
                    ' The spell marks are rechecked only over the inserted range, from WPStartSel
                    ' to the caret.
                    autoSpellRecheckRange(Document(ActiveDocumentTag()).TextBox, WPStartSel, .SelStart)
                End If

                Document(ActiveDocumentTag()).TextBox.Focus()
            Else
                Document(ActiveDocumentTag()).Focus()
            End If

            .VisibleChanges = True

            ' Cleared so the WPCaretMoved call below is not blocked by the guard WPReplace set.
            bInWPCM = False

            WPCaretMoved(iTB)

            If gWPTrainOnTyping Then WPAddWords(0, FirstWord, SecondWord)

            .SelStart = .SelStart + 1

            ' Only a space added here is remembered, so only that space can be swapped for
            ' punctuation.
            If spaceOffset = 0 Then WPAddedSpace = .SelStart

            .CommitSelectionChange()
            WPReplaceITB = True ' if we get here the replacement has been done, return true
        End With

        _workingOnWordPredictionUIUpdate = False

        Exit Function
ERR_LABEL:
        OCR.Assert(False, "WPReplaceITB")
        Resume Next
    End Function

    ''' <summary>
    ''' Walks the text backwards from the caret down to StartPos. Each step reads the word ending
    ''' there (Wrd2) and the one before it (Wrd1) and trains them, counting failures in ErrCounter.
    ''' For "a big cat" from the end it trains (big, cat), then (a, big), then "a" alone, and
    ''' returns 3. Every 10 words it shows progress and pumps messages so a cancel can arrive.
    ''' </summary>
    Private Function bldWPDatabase(ByRef srcTextBox As AxATX45Lib.AxATX45, ByRef StartPos As Integer, ByRef verify As Short, ByRef ErrCounter As Integer) As Integer
        On Error GoTo ERR_LABEL
        Dim curpos As Integer
        Dim Wrd1 As String
        Dim Wrd2 As String
        Dim num_words As Integer
        Dim msgNum As Short
        Dim msg As String

        num_words = 0
        bldWPDatabase = num_words
        ErrCounter = 0
        WPBuildInterrupt = False
        Dim iTB As txtBoxIf.tbInterface = New txtBoxIf.tbATX(srcTextBox)

        With srcTextBox

            curpos = .SelStart

            Do While .SelStart > StartPos And WPBuildInterrupt = False

                ' Write-protect is reapplied because messages pumped during the walk could
                ' otherwise let the text being read change.
                .WriteProtect = ATX45Lib.enumWriteProtect.atxWPReadOnly

                Wrd2 = WPWord(iTB)
                WPSkip(iTB)

                ' If WPSkip left the position unchanged, step back one anyway so the loop always
                ' moves towards StartPos.
                If curpos = .SelStart Then
                    curpos = .SelStart - 1
                Else
                    curpos = .SelStart
                End If
                If .SelStart >= StartPos Then
                    Wrd1 = WPWord(iTB)
                Else
                    Wrd1 = ""
                End If

                .SelLength = 0
                .SelStart = curpos

                FirstWord = Wrd1
                SecondWord = Wrd2

                If WPAddWords(verify, FirstWord, SecondWord) = False Then ErrCounter = ErrCounter + 1
                num_words = num_words + 1
                bldWPDatabase = num_words
                If (num_words Mod 10 = 0) Then
                    msgNum = 2152
                    msg = GetMsg(msgNum) & num_words
                    UpdateStatusDisplay(msg)
                    Application.DoEvents()
                    .WriteProtect = ATX45Lib.enumWriteProtect.atxWPReadOnly
                End If
            Loop
        End With

        Exit Function
ERR_LABEL:
        OCR.Assert(False, "bldWPDatabase")
        Resume Next
    End Function

    ''' <summary>
    ''' Accepts a cancel request only while training runs, returning whether it was accepted.
    ''' </summary>
    Public Function WPTrainInterrupt() As Boolean

        If WPUpdatingDatabase = True Then
            WPTrainInterrupt = True
            WPBuildInterrupt = True
        Else
            WPTrainInterrupt = False
        End If

    End Function

    ''' <summary>
    ''' In picture view, copies either the selected word or every OCR page of the current section
    ''' into TextBoxPrint and trains on all of it. In text view it trains on the selection, the word
    ''' at the caret (right-click mode) or the whole file, restoring selection and write-protect
    ''' afterwards. The d0 section then reloads the page, saves, clears the flags and reports the
    ''' word count.
    ''' </summary>
    Public Sub WPBuildDatabase(ByRef RMB As Boolean, Optional ByRef parhWnd As Integer = 0)
        On Error GoTo ERR_LABEL

        Dim docTag As Short
        Dim selLen As Integer
        Dim startSel As Integer
        Dim savePos As Integer
        Dim num_words As Integer
        Dim ErrCounter As Integer

        Dim sOut As String
        Dim sMsg As String
        Dim msg As String
        Dim verify As Short
        Dim opi As Object
        Dim result As Integer
        Dim msgNum As Short
        Dim PageToReloadOCR As Boolean

        parenthWnd = parhWnd

        PageToReloadOCR = False
        WPUpdatingDatabase = True
        ClearSkipList()

        ' Prompting mode (2) when the user wants to be asked about spelling, otherwise silent
        ' checking (0); the closing notice about skipped words appears only in silent mode.
        If gWPAskSpell Then verify = 2 Else verify = 0

        num_words = 0
        ErrCounter = 0
        WPBuildInterrupt = False
        docTag = ActiveDocumentTag()

        If docTag = 0 Then Exit Sub

        ' From here on, any error jumps to the cleanup and report section instead of resuming.
        On Error GoTo d0

        InitWordPrediction()

        ' Marked changed up front so the closing SaveWordPrediction writes even if training added
        ' nothing new.
        WPDirty = True

        If Document(docTag).IsDisplayingPicture Then


            With Document(docTag)
                .TextBoxPrint.ClearAll()

                If .gSelectLength > 0 Or RMB Then
                    sMsg = .GetSelWord(False)
                    sMsg = StripPunctLeft(sMsg)
                    sMsg = StripPunctRight(sMsg)
                    With .TextBoxPrint
                        .SelLength = 0
                        .SelStart = 0
                        .SelText = sMsg
                    End With
                Else
                    For Each opi In .CurrentSection.Pages
                        If WPBuildInterrupt = True Then Exit For
                        If opi.ContainsOCRInfo Then
                            ' A loaded OCR page is released before the loop loads others, and
                            ' PageToReloadOCR makes the cleanup load the current page again.
                            If .NumOcrPage Then
                                PageToReloadOCR = True
                                ReleaseOCRPage(docTag)
                            End If

                            LoadDocumentOCRPage(docTag, opi)

                            With .TextBoxPrint
                                .SelLength = 0
                                .SelStart = .TextLength()
                                .SelText = AllTextFromOCRPage(docTag, opi.PageNumber, True, True, True)
                            End With
                            ReleaseOCRPage(docTag)
                        End If
                        Application.DoEvents()
                    Next
                End If
                If Not WPBuildInterrupt Then ' should not build database with partial file text
                    With .TextBoxPrint
                        ' With the caret at the end and startSel 0, the whole gathered buffer is
                        ' walked.
                        .SelLength = 0
                        .SelStart = .TextLength()
                        startSel = 0
                    End With

                    num_words = bldWPDatabase(Document(docTag).TextBoxPrint, startSel, verify, ErrCounter)
                End If
            End With

        Else

            With Document(docTag).TextBox

                savePos = .SelStart
                result = .WriteProtect
                selLen = .SelLength
                .WriteProtect = ATX45Lib.enumWriteProtect.atxWPReadOnly

                If selLen = 0 Then
                    If RMB Then
                        ' CheckForSelectedWord sets the selection to the word at the caret; the
                        ' caret then moves to its end so the walk covers just that word.
                        CheckForSelectedWord(docTag)
                        startSel = .SelStart
                        .SelStart = .SelStart + .SelLength
                    Else
                        ' Crash after import. T#6791 default the rebuild every word, whole file
                        .SelLength = 0 ' must set this first from import page1, sel("old txt")=0, sel(txt.len)= all txt
                        .SelStart = .TextLength
                        ' Else not all words get added to word prediction.
                        startSel = 0
                    End If
                Else
                    startSel = .SelStart
                    .SelLength = 0
                    ' The walk runs from the end of the selection back to its start.
                    .SelStart = .SelStart + selLen
                End If

                num_words = bldWPDatabase(Document(docTag).TextBox, startSel, verify, ErrCounter)

                .SelStart = savePos
                .SelLength = selLen
                .WriteProtect = result

            End With
        End If

d0:

        ' Reload OCR page
        If PageToReloadOCR Then LoadDocumentOCRPage(docTag, Document(docTag).CurrentPage)
        Document(docTag).TextBoxPrint.ClearAll()

        SaveWordPrediction()
        WPUpdatingDatabase = False
        ClearSkipList()
        ' With exactly one word the message names SecondWord, the last word the walk read, which
        ' is the first word of the range.
        If num_words = 0 Then
            msgNum = 2153
            sOut = GetMsg(msgNum)
        ElseIf num_words = 1 Then
            msgNum = 2159
            sOut = GetMsg(msgNum) & SecondWord
        Else
            msgNum = 2158
            sOut = GetMsg(msgNum) & num_words
        End If

        ' Training overwrote FirstWord and SecondWord, so they are re-read from the real caret.
        If gWordPredictionMode Then
            WPCaretMoved(GetLikelyITB())
        End If

        If (WPBuildInterrupt) Then
            msgNum = 2160
            sOut = GetMsg(msgNum) & sOut
        End If

        UpdateStatusDisplay(sOut)
        If ErrCounter > 0 And verify <> 2 Then
            msgNum = 2156
            msg = GetMsg(msgNum)
            DALNELIOBox(msg, "", MB_OK, MB_ICONINFORMATION, False, parenthWnd) ' No else words need checking
        End If

        parenthWnd = 0 ' reset it

        Exit Sub

ERR_LABEL:
        OCR.Assert(False, "WPBuildDatabase")
        Resume Next
    End Sub

    ''' <summary>
    ''' Adds a word as known (no count increase if already present) when gWPAutoDict is on.
    ''' InitWordPrediction loads data only if needed but always clears the tracked words.
    ''' </summary>
    Public Sub WPAddWord(ByVal Word As String)
        If gWPAutoDict Then
            InitWordPrediction()
            Call AddWord(Word, False)
        End If
    End Sub

    ''' <summary>
    ''' Guards SpeakWord against reentry while its wait loop pumps messages.
    ''' </summary>
    Private _speaking As Boolean

    ''' <summary>
    ''' Speaks a suggestion only while the form is active. In normal mode vocabulary help is added:
    ''' help that starts with the word replaces it ("cat: a pet" is spoken as is), but if a letter
    ''' follows the match, as in "catalog", the word comes first, giving "cat, catalog". In wait
    ''' mode only the word is spoken and the call blocks briefly.
    ''' </summary>
    Private Sub SpeakWord(ByVal word As String)
        If (String.IsNullOrEmpty(word)) Then Return
        If (Not _wordPredictionUI.IsActive) Then Return
        If (_speaking) Then Return

        _speaking = True

        Dim wait As Boolean = _wordPredictionUI.WaitOnNextSpeakWordRequest
        TTSshutup()
        TTSFinishSpeaking()

        Dim g As String
        Dim speakMe As String = word
        If (Not wait) Then
            g = frmVocabularyLists.VLWordPredictionHelpString(word)
            If (g.Length > 0 AndAlso gWPReadVocabularyWordHelp) Then
                If g.StartsWith(word, StringComparison.OrdinalIgnoreCase) Then
                    If g.Length > word.Length Then
                        If IsAlpha(Asc(g.Substring(word.Length, 1))) Then
                            speakMe = word & ", " & g
                        Else
                            speakMe = g
                        End If
                    Else
                        speakMe = g
                    End If
                Else
                    speakMe = word & ", " & g
                End If
            End If
        End If

        SwitchSpeakerLanguage(gReadingLanguage, False)
        SpeakingWordPrediction = True
        TTSspeakCorrected(speakMe)
        If (wait) Then
            ' Polls up to 200 times at 10 ms, about two seconds at most, while speech continues.
            For x As Integer = 200 To 1 Step -1
                If (TTSIsSpeaking()) Then
                    Sleep(10)
                    Application.DoEvents()
                Else
                    Exit For
                End If
            Next

            _wordPredictionUI.WaitOnNextSpeakWordRequest = False
        End If

        _speaking = False

    End Sub
    ''' <summary>
    ''' Right-click training: asks for confirmation, initialises spell checking, then trains with
    ''' right-click mode so the word at the caret is used when nothing is selected.
    ''' </summary>
    Public Sub RMBTrain()
        On Error GoTo ERR_LABEL

        Dim msg As String, msgNum As Short
        Dim answer As Integer
        Dim bHavSelection As Boolean

        bHavSelection = False
        If Document(ActiveDocumentTag()).IsDisplayingPicture() Then
            bHavSelection = (Document(ActiveDocumentTag()).gSelectLength > 0)
        Else
            bHavSelection = (Document(ActiveDocumentTag()).TextBox.SelLength > 0)
        End If

        If bHavSelection Then
            msgNum = 8694
            msg = GetMsg(msgNum) '"Do you want to train word prediction and spell check with just the selected words?"
        Else
            msgNum = 2151
            msg = GetMsg(msgNum) '"Do you want to train word prediction and spell check with this file?"
        End If
        msgNum = 2154
        answer = DALNELIOBox(msg, GetMsg(msgNum), MB_YESNO, MB_ICONQUESTION, False, 0)

        If answer = IDYES Then
            Call SpellCheckInit(-1)
            WPBuildDatabase(True, 0)
        End If

        Exit Sub
ERR_LABEL:
        OCR.Assert(False, "RMBTrain")
        Resume Next
    End Sub

    ''' <summary>
    ''' These wrappers forward vocabulary-list calls to the engine and return False or an empty
    ''' string when no engine has been created.
    ''' </summary>
    Function WordListIsLoadedInPredictor(ByVal listName As String) As Boolean
        Dim rc As Boolean = False
        If Not KWordPredictionEngine Is Nothing Then
            rc = KWordPredictionEngine.IsWordListLoaded(listName)
        End If
        Return (rc)
    End Function

    Function WordIsInLoadedPredictorList(ByVal listName As String, ByVal word As String) As Boolean
        ' Held as Object and converted to Boolean on return.
        Dim rc As Object = False
        If Not KWordPredictionEngine Is Nothing Then
            rc = KWordPredictionEngine.WordListContainsWord(listName, word)
        End If
        Return (rc)
    End Function

    Function LoadWordListIntoPredictor(ByVal listName As String, ByVal filePath As String, ByVal addToWordPredictor As Boolean) As Boolean
        Dim rc As Boolean = False
        If Not KWordPredictionEngine Is Nothing Then
            rc = KWordPredictionEngine.LoadWordList(listName, filePath, addToWordPredictor, False)
        End If
        Return (rc)
    End Function

    ''' <summary>
    ''' Starts the engine's key-word enumeration for a list; GetNextWordListKeyWordFromPredictor
    ''' continues it and takes no list name, so the position is held by the engine.
    ''' </summary>
    Function GetFirstWordListKeyWordFromPredictor(ByVal listName As String) As String
        Dim rc As String = String.Empty
        If Not KWordPredictionEngine Is Nothing Then
            rc = KWordPredictionEngine.FirstWordListKeyWord(listName)
        End If
        Return (rc)
    End Function

    Function GetNextWordListKeyWordFromPredictor() As String
        Dim rc As String = String.Empty
        If Not KWordPredictionEngine Is Nothing Then
            rc = KWordPredictionEngine.NextWordListKeyWord()
        End If
        Return (rc)
    End Function

    Sub AddEntryToWordListInPredictor(ByVal listName As String, ByVal word As String, ByVal description As String, ByVal relatedWords As String, ByVal addToWordPredictor As Boolean)
        If Not KWordPredictionEngine Is Nothing Then
            KWordPredictionEngine.AddEntryToWordList(listName, word, description, relatedWords, addToWordPredictor)
        End If
    End Sub

End Module
