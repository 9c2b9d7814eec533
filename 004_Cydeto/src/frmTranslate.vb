' Lets the user translate text from the active document into another language, then hear it read
' aloud or open it in a new text window. On load the form builds a translator and picks the source
' text. That text comes from the selection, the e-pub reader, the current text paragraph, or the
' OCR page paragraph around the selected word. It then fills the two language lists. Translation
' runs on a background worker: DoTranslation stores the input in fields, DoWork calls the
' translator with the cached ISO codes, and RunWorkerCompleted shows the outcome back on the UI
' thread. Combo changes update the global codes gSrcLangCode and gToLangCode, and most controls
' speak a prompt on focus unless bInitializing is set.
Option Strict Off
Option Explicit On
Friend Class frmTranslate
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' True while Load sets up controls, so focus prompts and the combo change handlers stay silent
    ''' and leave the global language codes alone.
    ''' </summary>
    Dim bInitializing As Boolean
    ''' <summary>
    ''' Passed to Translate and read after completion to name the detected source language when the
    ''' auto-detect entry is selected.
    ''' </summary>
    Dim strAutoLang As String = ""
    ''' <summary>
    ''' Keeps DoTranslation from starting the worker again while a translation is still running.
    ''' </summary>
    Dim bInProgress As Boolean = False
    ''' <summary>
    ''' Fields shared with the worker thread: m_strInput is set before RunWorkerAsync, and
    ''' m_strResult and m_bSuccess are read in RunWorkerCompleted. On failure m_strResult holds the
    ''' message shown to the user.
    ''' </summary>
    Dim m_strInput As String = ""
    Dim m_strResult As String = ""
    Dim m_bSuccess As Boolean = False
    ''' <summary>
    ''' Set by Done so a translation that finishes after the dialog starts closing does not touch
    ''' its controls.
    ''' </summary>
    Dim m_bCancel As Boolean = False
    ''' <summary>
    ''' Speaker for the reading language, captured at load and restored on close, because Read
    ''' switches to the target language's voice.
    ''' </summary>
    Dim intReadingVoice As Short
    Dim trans As Translator.DALNELIOTranslator
    ''' <summary>
    ''' Makes LoadAvailableLanguagesEx build the lists only once. Later calls just restore the saved
    ''' m_srcIndex and m_toIndex selections.
    ''' </summary>
    Dim m_bLangLoaded As Boolean = False
    Dim m_srcIndex As Short = -1
    Dim m_toIndex As Short = -1
    ''' <summary>
    ''' Count of target entries that have a voice. They are added first, so indices below this value
    ''' are speakable and drawn bold.
    ''' </summary>
    Dim m_numSpeakable As Integer = 0
    Dim m_srcLangISO As String = ""
    Dim m_toLangISO As String = ""
    ''' <summary>
    ''' ISO codes kept in step with the combo entries by index. The source array has one extra slot
    ''' for the auto-detect entry appended last.
    ''' </summary>
    Dim m_cboSrcLangISO() As String
    Dim m_cboToLangISO() As String

    Private Sub frmTranslate_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Undoes the voice change made by cmdRead_Click so later reading uses the document's
        ' language again.
        ttsModule.ChangeSpeaker(intReadingVoice, varModule.gReadingLanguage)
    End Sub

    Private Sub frmTranslate_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim strTextForTranslation As String
        Dim vstrTextForTranslation As Object
        Dim x, y As Integer
        Dim intDoc As Short

        ' Captions are loaded from the locale message table before anything else is set up.
        LoadDesignerText()

        ' From here until the end of Load, index changes made in code do not overwrite the global
        ' language codes or speak.
        bInitializing = True
        ' The user agent string is built only once and then reused. Web-licensed products also
        ' hand the translator a proxy object.
        If WebLic.strUserAgent = "" Then WebLic.SetupUserAgentString()

        If WebLic.IsWebLicProduct = True Then
            Dim vKWS As Object = KWSA.Proxy
            trans = New Translator.DALNELIOTranslator(WebLic.strUserAgent, vKWS)
        Else
            trans = New Translator.DALNELIOTranslator(WebLic.strUserAgent)
        End If

        strTextForTranslation = ""

        'Get the selected text of the active document.
        intDoc = ActiveDocumentTag()
        ' Either a text box selection or a recorded selection length means the selected words are
        ' used as they stand.
        If intDoc > 0 Then 'JAWS needs SelLenght to work properly when OCR
            If captureModule.Document(intDoc).TextBox.SelLength > 0 Or _
              captureModule.Document(intDoc).gSelectLength > 0 Then 'Use selection
                strTextForTranslation = captureModule.Document(intDoc).GetSelWord(True)
            Else 'Find the paragraph orientation around the current start word.
                ' it worked better as a whole rather then piecemeal...
                If captureModule.Document(intDoc).IsDisplayingKePubReaderControl Then
                    strTextForTranslation = captureModule.Document(intDoc).kEpubReader.GetCurrentlySelectedText
                ElseIf captureModule.Document(intDoc).IsDisplayingText = True Then
                    strTextForTranslation = TextBoxModule.GetCurrentParagraph(captureModule.Document(intDoc).TextBox)
                Else
                    If IsFeatureChecked(ButtonFeature.ZoneEdit) Then
                        strTextForTranslation = ""
                    Else
                        ' Otherwise the paragraph around the selected start word is cut from the
                        ' full page string.
                        Dim ReadThePage As Short = intDoc

                        AssureReadingString(ReadThePage, vstrTextForTranslation)

                        x = 0
                        y = 0
                        Dim intWrdPos As Integer = captureModule.Document(intDoc).gSelectStartWord
                        ' A word index past the page's virtual word count places the position just
                        ' beyond the page end. Any other index is converted to a character
                        ' position.
                        If intWrdPos > VirWordCount(gReadDocTag, OcrPage(captureModule.Document(intDoc).NumOcrPage)) Then
                            intWrdPos = FullPageLength + 1
                        Else
                            intWrdPos = CharFromVirWord(intWrdPos)
                        End If
                        x = FindBeginOfParagraph(intWrdPos, False)
                        y = FindEndOfParagraph(intWrdPos)
                        ' Both bounds are clamped to 1 before Mid$. For example, x=10 and y=25
                        ' take 15 characters starting at character 10.
                        If x < 1 Then x = 1
                        If y < 1 Then y = 1
                        strTextForTranslation = Mid$(FullPageStr, x, y - x)
                        ' Line breaks become spaces, so the paragraph reaches the translator as
                        ' one line, and Chr(4) characters are dropped.
                        strTextForTranslation = Replace(strTextForTranslation, vbCrLf, " ")
                        strTextForTranslation = strTextForTranslation.Replace(Chr(4), "")

                    End If
                End If
            End If
        End If

        ' Form-feed and vertical-tab characters are turned into spaces for text from every source,
        ' not just the OCR page.
        strTextForTranslation = Replace(strTextForTranslation, Chr(12), " ")
        strTextForTranslation = Replace(strTextForTranslation, Chr(11), " ")
        txtFrom.Text = strTextForTranslation
        txtTo.Text = ""

        ' Both text boxes use the globally configured font name and size.
        txtFrom.Font = New System.Drawing.Font(gFontName, gFontSize, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        txtTo.Font = New System.Drawing.Font(gFontName, gFontSize, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))

        comboFrom.Enabled = True
        comboTo.Enabled = True
        txtFrom.Enabled = True

        'Load available languages combo boxes.
        comboFrom.SelectedIndex = -1
        comboTo.SelectedIndex = -1
        LoadAvailableLanguagesEx()
        bInProgress = False
        m_bCancel = False
        ' Re-enables the inputs, stops any speech and resets the Read caption. Read and Open
        ' availability comes from SetReadAvailable in the load above.
        SpeechTranslationReset()
        intReadingVoice = Language.GetSpeakerForLanguage(varModule.gReadingLanguage)
        bInitializing = False

    End Sub

    Private Sub LoadDesignerText()
        Text = LocaleModule.GetMsg(2306)
        cmdTranslate.Text = LocaleModule.GetMsg(2307)
        cmdHelp.Text = LocaleModule.GetMsg(1002)
        cmdDone.Text = LocaleModule.GetMsg(1005)
        cmdOpen.Text = LocaleModule.GetMsg(2310)
        cmdRead.Text = LocaleModule.GetMsg(2315)
        lblFrom.Text = LocaleModule.GetMsg(2308)
        lblTo.Text = LocaleModule.GetMsg(2309)

        InjectBoundsIntoWinForm(Me)

    End Sub

    ''' <summary>
    ''' Read, and Open with it, are enabled only when reading is turned on and some voice exists for
    ''' the target language.
    ''' </summary>
    Private Sub SetReadAvailable()
        cmdRead.Enabled = (gTTReadingEnabled _
                           AndAlso Language.SomeVoiceAvailable(gToLangCode))
        cmdOpen.Enabled = cmdRead.Enabled
    End Sub

    ''' <summary>
    ''' Fills both lists from the translator's (name, ISO) pairs. Speakable targets go first, then
    ''' unspeakable ones, and a final auto-detect entry is added to the source list. Each choice is
    ''' cached as both an index and an ISO code.
    ''' </summary>
    Private Sub LoadAvailableLanguagesEx()
        If m_bLangLoaded Then
            comboFrom.SelectedIndex = m_srcIndex
            comboTo.SelectedIndex = m_toIndex
            SetReadAvailable()
            Exit Sub
        End If
        Dim nLangIndex As Short
        Dim sLanguage As String
        Dim nLangID As Short
        comboFrom.Items.Clear()
        comboTo.Items.Clear()
        Dim nIndex As Short
        Dim oList As List(Of Tuple(Of String, String))
        oList = trans.GetAvailableLangIDs()
        Dim sSpeakable As New List(Of String)
        Dim sUnspeakable As New List(Of String)
        Dim sSpkName As New List(Of String)
        Dim sUnspkName As New List(Of String)
        Dim nSpeakableID As New List(Of Short)
        ' Sized so the arrays cover every pair. With 40 pairs, source slots 0..40 leave room for
        ' the auto-detect entry, and target slots run 0..39.
        ReDim m_cboSrcLangISO(oList.Count)
        ReDim m_cboToLangISO(oList.Count - 1)
        Dim sISO As String
        For nLangIndex = 0 To oList.Count - 1

            sLanguage = oList.Item(nLangIndex).Item1
            sISO = oList.Item(nLangIndex).Item2
            ' A code above zero means a speaker language matches this name, and that decides
            ' whether the target entry is speakable.
            nLangID = Language.GetLanguageCodeFromSpeakerLanguageName(sLanguage)

            ' Pairs with an empty name are skipped. That is why the ISO arrays are indexed by the
            ' combo count and not by the pair index.
            If (Len(sLanguage) <> 0) Then
                comboFrom.Items.Add(Language.TranslateLanguageName(sLanguage))
                m_cboSrcLangISO(comboFrom.Items.Count - 1) = sISO
                If (nLangID > 0) Then           'if true then speakable else unspeakable.
                    sSpeakable.Add(sLanguage)
                    nSpeakableID.Add(nLangID)
                    sSpkName.Add(sISO)
                Else
                    sUnspeakable.Add(sLanguage)
                    sUnspkName.Add(sISO)
                End If

                ' Preselects the source entry that matches a positive global source code.
                If (gSrcLangCode > 0) AndAlso (gSrcLangCode = nLangID) Then
                    comboFrom.SelectedIndex = comboFrom.Items.Count - 1
                End If
            End If
        Next
        'load comboTo
        For nIndex = 0 To sSpeakable.Count - 1
            sLanguage = sSpeakable(nIndex)
            comboTo.Items.Add(Language.TranslateLanguageName(sLanguage))
            m_cboToLangISO(comboTo.Items.Count - 1) = sSpkName(nIndex)

            ' An explicit target code wins. If the code is still -1, the entry matching the
            ' primary language of the reading language is chosen.
            If (gToLangCode = nSpeakableID(nIndex)) Then
                comboTo.SelectedIndex = comboTo.Items.Count - 1
            ElseIf ((gToLangCode = -1) _
                   And (Language.GetPrimaryLangFromID(gReadingLanguage) = nSpeakableID(nIndex))) Then

                comboTo.SelectedIndex = comboTo.Items.Count - 1
            End If
        Next
        m_numSpeakable = comboTo.Items.Count
        For nIndex = 0 To sUnspeakable.Count - 1
            sLanguage = sUnspeakable(nIndex)
            comboTo.Items.Add(Language.TranslateLanguageName(sLanguage))
            m_cboToLangISO(comboTo.Items.Count - 1) = sUnspkName(nIndex)
        Next

        ' The last source entry (message 2300) has an empty ISO code. When no source matched, it
        ' is selected and gSrcLangCode becomes 0, which the completion handler treats as
        ' auto-detect.
        comboFrom.Items.Add(LocaleModule.GetMsg(2300))
        m_cboSrcLangISO(comboFrom.Items.Count - 1) = ""
        If (comboFrom.SelectedIndex < 0) Then
            comboFrom.SelectedIndex = comboFrom.Items.Count - 1
            gSrcLangCode = 0
        End If

        ' With no match, the first target is chosen, which is the first speakable language when
        ' any exist.
        If (comboTo.SelectedIndex < 0) Then
            comboTo.SelectedIndex = 0
        End If

        ' Codes still at -1 are resolved from the names now displayed.
        If (gSrcLangCode = -1) Then
            gSrcLangCode = Language.GetLangIDFromName(comboFrom.SelectedItem)
        End If
        If (gToLangCode = -1) Then
            gToLangCode = Language.GetLangIDFromName(comboTo.SelectedItem)
        End If
        m_srcIndex = comboFrom.SelectedIndex
        m_toIndex = comboTo.SelectedIndex
        ' The worker reads these cached ISO codes, not the combo boxes.
        m_srcLangISO = m_cboSrcLangISO(comboFrom.SelectedIndex)
        m_toLangISO = m_cboToLangISO(comboTo.SelectedIndex)
        SetReadAvailable()
        m_bLangLoaded = True
    End Sub

    ''' <summary>
    ''' Variant that fills both lists from the speaker language list, numbered from 1. It keeps no
    ''' ISO arrays and does not call SetReadAvailable.
    ''' </summary>
    Private Sub LoadAvailableLanguages()
        If m_bLangLoaded Then
            comboFrom.SelectedIndex = m_srcIndex
            comboTo.SelectedIndex = m_toIndex
            Exit Sub
        End If
        Dim nLangIndex As Short
        Dim sLanguage As String
        Dim nLangID As Short
        Dim nTotLanguages As Short

        comboFrom.Items.Clear()
        comboTo.Items.Clear()

        nTotLanguages = SpeakerLanguageListCount()


        For nLangIndex = 1 To nTotLanguages
            nLangID = nSpeakerLanguageListItem(nLangIndex)
            sLanguage = sSpeakerLanguageListItem(nLangIndex)

            ' Under Option Strict Off a non-zero length counts as True, so empty names are
            ' skipped.
            If Len(sLanguage) Then

                comboFrom.Items.Add(TranslateLanguageName(sLanguage))
                comboTo.Items.Add(TranslateLanguageName(sLanguage))

                If (gSrcLangCode = nLangID) Then
                    comboFrom.SelectedIndex = nLangIndex - 1
                End If

                If (gToLangCode = nLangID) Then
                    comboTo.SelectedIndex = nLangIndex - 1
                ElseIf ((gToLangCode = -1) _
                       And (Language.GetPrimaryLangFromID(gReadingLanguage) = nLangID)) Then

                    comboTo.SelectedIndex = nLangIndex - 1
                End If
            End If
        Next
        ' Every entry here comes from the speaker list, so the whole target list counts as
        ' speakable.
        m_numSpeakable = comboTo.Items.Count

        comboFrom.Items.Add(LocaleModule.GetMsg(2300))
        If (comboFrom.SelectedIndex < 0) Then
            comboFrom.SelectedIndex = comboFrom.Items.Count - 1
            gSrcLangCode = 0
        End If

        If (comboTo.SelectedIndex < 0) Then
            comboTo.SelectedIndex = 0
        End If

        If (gSrcLangCode = -1) Then
            gSrcLangCode = Language.GetLangIDFromName(comboFrom.SelectedItem)
        End If
        If (gToLangCode = -1) Then
            gToLangCode = Language.GetLangIDFromName(comboTo.SelectedItem)
        End If
        m_srcIndex = comboFrom.SelectedIndex
        m_toIndex = comboTo.SelectedIndex
        m_bLangLoaded = True
    End Sub

    Private Sub comboFrom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboFrom.Enter
        'Speak comboFrom.
        Dim sTmp As String

        If bInitializing Then Exit Sub

        ' Speaks a prefix message followed by the current source language when the list gets
        ' focus.
        sTmp = LocaleModule.GetMsg(2311) & comboFrom.Text
        SpeakButton(sTmp)

    End Sub

    Private Sub comboFrom_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboFrom.SelectedIndexChanged
        On Error GoTo ErrHandler

        Dim sMsg As String

        'Set the value of gSrcLangCode.
        If bInitializing Then Exit Sub

        ' Updates the global source code and the cached index and ISO code together, so the worker
        ' uses the new language.
        gSrcLangCode = GetLangIDFromName(comboFrom.Text)
        m_srcIndex = comboFrom.SelectedIndex
        m_srcLangISO = m_cboSrcLangISO(m_srcIndex)

        'speak the combo box selection
        sMsg = LocaleModule.GetMsg(2301) & comboFrom.Text
        SpeakButton(sMsg)
       
        Exit Sub

' Errors are asserted and execution resumes at the next statement, so the spoken confirmation
' still runs.
ErrHandler:
        Assert(False, "frmTranslate::comboFrom_SelectedIndexchanged()")
        Resume Next
    End Sub

    Private Sub comboTo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTo.Enter
        'speak comboTo.Text.
        Dim sTmp As String
        If bInitializing Then Exit Sub

        sTmp = LocaleModule.GetMsg(2312) & comboTo.Text
        SpeakButton(sTmp)
       
    End Sub

    Private Sub comboTo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles comboTo.KeyDown
        ' Pressing Enter in the target list translates without reaching the Translate button.
        If e.KeyCode = Keys.Enter Then
            DoTranslation()
        End If

    End Sub

    Private Sub comboTo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTo.SelectedIndexChanged
        On Error GoTo ErrHandler

        'Set the value of gToLangCode.
        'Speak this combobox's item.
        Dim sMsg As String

        If bInitializing Then Exit Sub

        ' Besides the code and ISO cache, Read availability is rechecked because voices depend on
        ' the target language.
        gToLangCode = GetLangIDFromName(comboTo.Text)
        m_toIndex = comboTo.SelectedIndex
        m_toLangISO = m_cboToLangISO(m_toIndex)
        SetReadAvailable()

        'speak the combo box selection
        sMsg = LocaleModule.GetMsg(2302) & comboTo.Text
        SpeakButton(sMsg)
       
        Exit Sub

ErrHandler:
        Assert(False, "frmTranslate::comboTo_SelectedIndexchanged()")
        Resume Next
    End Sub

    Private Sub cmdTranslate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTranslate.Click
        'Translate.
        DoTranslation()

    End Sub

    Private Sub DoTranslation()
        Dim strFrom, sMsg As String
        Dim nMsg As Short

        ' Repeat requests are ignored while a translation is running.
        If bInProgress Then Exit Sub

        StopIfReading()

        'Get text in txtFrom.
        strFrom = txtFrom.Text
        'Remove any text in txtTo.
        txtTo.Text = ""
        'Check if strFrom is blank, err msg.
        If Trim$(strFrom) = "" Then
            ' Blank input only posts message 2305 to the status display, and the worker is not
            ' started.
            nMsg = 2305
            sMsg = LocaleModule.GetMsg(nMsg)
            UpdateStatusDisplay(sMsg)
        Else
            'Translate text in strFrom, put the result in txtTo.
            m_strInput = strFrom
            nMsg = 2304
            sMsg = LocaleModule.GetMsg(nMsg)
            UpdateStatusDisplay(sMsg)
            ' The inputs stay disabled until completion so the cached languages and text cannot
            ' change mid-translation.
            comboFrom.Enabled = False
            comboTo.Enabled = False
            txtFrom.Enabled = False
            bInProgress = True
            worker.RunWorkerAsync()
        End If

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so it reads only fields, never controls. The outcome goes through
    ''' m_bSuccess and m_strResult.
    ''' </summary>
    Private Sub worker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles worker.DoWork
        bInProgress = True
        m_bSuccess = trans.Translate(m_strInput, _
                        m_srcLangISO, _
                        m_toLangISO, _
                        m_strResult, _
                        strAutoLang)
    End Sub

    Private Sub worker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles worker.RunWorkerCompleted
        Dim sLanguage, sMsg As String
        Dim bAutoDetect As Boolean
        ' After Done, the handler leaves the controls alone and bInProgress keeps the value Done
        ' gave it.
        If m_bCancel Then Exit Sub
        comboFrom.Enabled = True
        comboTo.Enabled = True
        txtFrom.Enabled = True
        If m_bSuccess Then
            ' HTML line breaks become line feeds. The form with a trailing space is replaced first
            ' so that space is dropped.
            m_strResult = m_strResult.Replace("<br> ", vbLf)
            m_strResult = m_strResult.Replace("<br>", vbLf)
            txtTo.Text = m_strResult
            sLanguage = ""
            ' A source code of 0 means auto-detect was chosen. The detected name is shown
            ' translated, or raw when it has no translation.
            bAutoDetect = (gSrcLangCode = 0)
            If bAutoDetect And strAutoLang <> "" Then
                sLanguage = Language.TranslateLanguageName(strAutoLang)
                If (sLanguage = "") Then
                    sLanguage = strAutoLang
                End If
            Else
                sLanguage = comboFrom.Text
            End If
            sMsg = LocaleModule.GetMsg(2303) & sLanguage
            UpdateStatusDisplay(sMsg)
            txtTo.Focus()
        Else
            ' On failure the result text is the message, shown both in the status area and in a
            ' message box.
            UpdateStatusDisplay(m_strResult)
            DALNELIOBox(m_strResult, "", MB_OK, MB_ICONEXCLAMATION, False, 0)
        End If
        bInProgress = False
    End Sub


    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        'Create new text window with the translation.

        'If there is no translation in txtTo, do nothing.
        'Open a new text window with the translation in it.
        Dim strOpen As String
        Dim srcDocID As Short

        ' With an empty result nothing happens. Otherwise the dialog closes before the new text
        ' window is created.
        strOpen = txtTo.Text
        If strOpen = "" Then Exit Sub
        Close()

        If NewTextFile() > 0 Then
            ' ActiveDocumentTag is read after NewTextFile succeeds, so it names the new window
            ' that receives the translation.
            srcDocID = ActiveDocumentTag()
            autoSpellInitDoc(srcDocID)
            NewTextDocView = frmChildDoc.DOCVIEW.normal
            If (gToLangCode > 0) Then
                ' The text box is tagged with the target code plus &H50000000. For example, code 9
                ' gives &H50000009.
                captureModule.Document(srcDocID).TextBox.NTag = gToLangCode + &H50000000
            End If
            captureModule.Document(srcDocID).TextBox.Text = strOpen
        End If

        ' This also runs when NewTextFile fails, with srcDocID left at 0.
        SetFileGUIState(srcDocID, False)

    End Sub

    Private Sub cmdDone_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDone.Click
        'Close this dialog
        UpdateStatusDisplay("")
        ' DoWork never checks for cancellation, so the translator call runs to its end. m_bCancel
        ' is what stops its completion from updating the form.
        m_bCancel = True
        worker.CancelAsync()
        bInProgress = False
        Me.Close()

    End Sub

    Private Sub cmdHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        'Show help about this dialog.
        HelpTopic("dboxes/online_menu/db_translations")
    End Sub

    Private Sub cmdTranslate_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTranslate.Enter
        'Speak this button's caption.
        Dim sMsg As String

        If bInitializing Then Exit Sub

        ' Each button speaks its own caption on focus, with the access-key ampersand removed.
        sMsg = StripAmper(cmdTranslate.Text)
        SpeakButton(sMsg)

    End Sub

    Private Sub cmdOpen_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Enter
        'Speak this button's caption.
        Dim sMsg As String

        If bInitializing Then Exit Sub

        sMsg = StripAmper(cmdOpen.Text)
        SpeakButton(sMsg)
       
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        'Speak this button's caption.
        Dim sMsg As String

        If bInitializing Then Exit Sub

        sMsg = StripAmper(cmdHelp.Text)
        SpeakButton(sMsg)

    End Sub

    Private Sub cmdDone_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDone.Enter
        'Speak this button's caption.
        Dim sMsg As String

        If bInitializing Then Exit Sub


        sMsg = StripAmper(cmdDone.Text)
        SpeakButton(sMsg)

    End Sub

    Private Sub txtFrom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFrom.Enter
        'speak text from
        Dim sMsg As String

        If bInitializing Then Exit Sub

        ' The text boxes speak fixed locale messages on focus, not their contents.
        sMsg = LocaleModule.GetMsg(2313)
        SpeakButton(sMsg)

    End Sub

    Private Sub txtTo_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTo.Enter
        'speak text to
        Dim sMsg As String

        If bInitializing Then Exit Sub

        sMsg = LocaleModule.GetMsg(2314)
        SpeakButton(sMsg)

       
    End Sub

    Private Sub cmdRead_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.Click
        'read the translation.

        If Trim$(txtTo.Text) = "" Then Exit Sub
        ' Current speech is always stopped first. If translated text was already being read, that
        ' stop is all the click does, so the button acts as Read and Stop Reading in turn.
        ttsModule.TTSshutup()

        If bTestingSpeech Then
            Exit Sub
        End If
        ttsModule.TTSFinishSpeaking()
        ' Switches to the target language's voice. The form's closed handler switches back.
        ChangeSpeaker(GetSpeakerForLanguage(gToLangCode), gToLangCode)
        SpeechTranslationSetup()
        ttsModule.TTSspeakCorrected(txtTo.Text)
        cmdRead.Text = LocaleModule.GetMsg(7239) ' "Stop &Reading"
    End Sub

    ''' <summary>
    ''' Marks speech as active and disables every control except Read and Done while the translation
    ''' is read.
    ''' </summary>
    Sub SpeechTranslationSetup()
        bTestingSpeech = True
        txtFrom.Enabled = False
        comboFrom.Enabled = False
        comboTo.Enabled = False
        cmdHelp.Enabled = False
        cmdOpen.Enabled = False
        cmdTranslate.Enabled = False
   
    End Sub

    ''' <summary>
    ''' Clears the speaking flag, silences speech and restores the Read caption and the controls.
    ''' Open again follows Read.
    ''' </summary>
    Sub SpeechTranslationReset()
        bTestingSpeech = False
        ttsModule.TTSshutup()
        ttsModule.TTSFinishSpeaking()
        cmdRead.Text = LocaleModule.GetMsg(2315) 'Read
        txtFrom.Enabled = True
        comboFrom.Enabled = True
        comboTo.Enabled = True
        cmdHelp.Enabled = True
        cmdOpen.Enabled = cmdRead.Enabled
        cmdTranslate.Enabled = True

    
    End Sub


    Private Sub cmdRead_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRead.Enter
        Dim sMsg As String

        If bInitializing Then Exit Sub

        sMsg = StripAmper(cmdRead.Text)
      
        SpeakButton(sMsg)

    End Sub

    ''' <summary>
    ''' Owner-draws the target list, bolding entries below m_numSpeakable because speakable
    ''' languages were added first.
    ''' </summary>
    Private Sub comboTo_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles comboTo.DrawItem
        Dim g As Drawing.Graphics = e.Graphics
        Dim sText As String = CStr(comboTo.Items.Item(e.Index))
        Dim bSpeakable As Boolean
        If (e.Index < m_numSpeakable) Then
            bSpeakable = True
        Else
            bSpeakable = False
        End If

        e.DrawBackground()
        If (bSpeakable) Then
            ' The bold font is created for each item drawn and disposed as soon as that item has
            ' been drawn.
            Using boldFont As New System.Drawing.Font(comboTo.Font, FontStyle.Bold)
                g.DrawString(sText, _
                             boldFont, _
                             Brushes.Black, _
                             e.Bounds.X, _
                             e.Bounds.Y)
            End Using
        Else
            g.DrawString(sText, _
                         comboTo.Font, _
                         Brushes.Black, _
                         e.Bounds.X, _
                         e.Bounds.Y)
        End If
        e.DrawFocusRectangle()
    End Sub

End Class
