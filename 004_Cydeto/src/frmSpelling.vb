''' <summary>
''' Lets the user hear a word spelled letter by letter and watch each letter get highlighted. On
''' load it takes the word selected in the active document, rejoins it if it was hyphenated across a
''' line break, and passes it to SpellWord. SpellWord looks up the spoken form, shows it in WordBox,
''' and sends the spelled-out text with bookmarks to the speech engine. Each later SpellingBookmark
''' call highlights one more letter in ATX. LetterNum, LastWord and the shared SpellingWord flag
''' link these calls, and closing the form stops speech and clears the flag.
''' </summary>
Friend Class frmSpelling
	
	Dim LetterNum As Short
	Dim LastWord As String

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        Const HelpKeyword As String = "dboxes/reference_menu/db_spell_word"
        HelpTopic(HelpKeyword)
    End Sub

    Private Sub LoadDesignerText()
        Me.Text = GetMsg(8176)
        cmdHelp.Text = GetMsg(1002)
        DoneButton.Text = GetMsg(1005)
        SpellButton.Text = GetMsg(8175)
        InjectBoundsIntoWinForm(Me)
    End Sub


    Private Sub frmSpelling_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        LoadDesignerText()

        ' The speech language is switched to match the caret's foreign-language setting before the
        ' selected word is read.
        StopIfReading()

        Dim doc As Short, SelWord As String, NoDash As String, dash As Boolean

        'Set the default word to be what the user has selected.
        doc = ActiveDocumentTag()
        If doc > 0 Then
            SwitchSpeakerLanguage(ForeignLangAtCaret(doc), False)
            SelWord = Document(doc).GetSelWord(False)
        Else
            SelWord = ""
        End If

        SelWord = Trim(SelWord)

        ' Characters above 32 are copied. A CR, LF or VT after a trailing "-" or code 172 drops
        ' that mark, so a broken word joins up. For example, "hap-" CR LF "py" gives "happy": at
        ' CR the hyphen is removed and dash is set, so the LF that follows does not stop the loop.
        ' A space, a tab, or a line break with one or no character before it ends the word.
        NoDash = ""
        dash = False
        For i As Short = 1 To Len(SelWord)
            Dim c As String = Mid$(SelWord, i, 1)
            Dim a As Integer = AscW(c)
            If a > 32 Then
                NoDash = NoDash & c
                dash = False
            ElseIf a = 10 Or a = 11 Or a = 13 Then
                If Len(NoDash) > 1 Then
                    a = Asc(Microsoft.VisualBasic.Right(NoDash, 1))
                    If a = 45 Or a = 172 Then ' 45 = "-"
                        'just in case we have a hyphenated word, remove the hyphen
                        NoDash = Microsoft.VisualBasic.Left(NoDash, Len(NoDash) - 1)
                        dash = True
                    ElseIf Not dash Then
                        Exit For
                    End If
                Else
                    Exit For
                End If
            Else
                Exit For
            End If
        Next
        ' LastWord is cleared so the first spelling on this form is always written to the user
        ' log.
        LastWord = ""
        SpellWord(NoDash)
    End Sub


    Public Sub SpellWord(ByRef inWord As String)
        On Error GoTo ErrLabel

        'Speaks a word for the user.

        Dim w As String, Spchstr As String, SpellStr As String, JPP As Boolean, FLSL As Boolean

        w = inWord

        ' The spoken form is the dictionary-ready text with its syllable marks removed. If that
        ' comes out empty, the raw input is used instead, and an empty result aborts before any
        ' speech or logging.
        Spchstr = PrepareForDictionaryLookup(w, False)
        Spchstr = StripSyllables(Spchstr)
        If Len(Spchstr) = 0 Then Spchstr = inWord
        If Len(Spchstr) = 0 Then
            Exit Sub
        End If

        ' Any speech in progress is stopped first, so the new spelling does not overlap it.
        TTSshutup()
        TTSFinishSpeaking()

        LogServerEvent(MSG_ID_SPELLWORD, Spchstr)
        KWSLogDataPoint(Datapoints.ActionIndex.SPELLWORD, Spchstr)

        'log it
        If Spchstr = LastWord Then
            'we just did this. Don't log it twice.
        Else
            LastWord = Spchstr
            logUserEvent(MSG_ID_SPELLWORD, Spchstr, "")
        End If

        SwitchSpeakerLanguage(gReadingLanguage, False)
        WordBox.Text = Spchstr

        SpellStr = TTSSpell(Spchstr)

        JPP = TTSIsDEC()
        FLSL = TTSIsViaVoice()

        ' How the spelled text is wrapped depends on the engine type: a leading period, nothing,
        ' or commas on both sides for an ordinary SAPI 5 voice.
        If JPP Then
            'If the user picks NeoSpeech then spaces do work
            '   PLEASE NOTE: I removed the dashes in JPP and replaced
            '   it with periods to make sure that the cursor wouldn't display between each letter. 
            SpellStr = ". " & SpellStr
        ElseIf FLSL Then
            'don't do anything.
        Else
            'Using an ordinary sapi5 compliant voice
            SpellStr = ", " & SpellStr & ", "
        End If

        With ATX
            .Text = ""
            SetTextBoxBackColor(ATX, gBackColor)
        End With
        ' Every occurrence of one localized message text in the spelled string is replaced by
        ' another before bookmarks are added.
        While InStr(SpellStr, GetMsg(2054))
            Dim i As Short
            i = InStr(SpellStr, GetMsg(2054))
            SpellStr = Mid(SpellStr, 1, i - 1) & GetMsg(2053) & Microsoft.VisualBasic.Right(SpellStr, Len(SpellStr) - i - 21)
        End While


        ' The control returns the spelled text with bookmarks inserted, starting from mark 0, with
        ' a final bookmark at the end.
        With frmInvisibleControls.InsertMarksOCX
            .RepeatLimit = 1000
            .FirstMark = 0
            .FinalBookmark = True
            .Ctltext = SpellStr
            SpellStr = .MarkedText
        End With

        If gSilentReading Then ChangeVolume(gVolume)

        Dim pp As String
        pp = ChangePronunciation(Spchstr, False, False)
        ' LetterNum is reset just before speaking, so the first bookmark highlights the first
        ' letter.
        LetterNum = 0
        SpellingWord = True
        If JPP Then
            TTSspeak(pp & SpellStr & pp)
        ElseIf FLSL Then
            TTSspeak(pp & " \Pau=350\ \mrk=1\ " & SpellStr & " \Pau=350\ " & pp)
        Else
            TTSspeak(pp & " \Pau=350\ " & SpellStr & " \Pau=350\ " & pp)
        End If
        Exit Sub
' Errors are asserted and execution resumes at the next statement, so a failing step does not stop
' the rest of the spelling.
ErrLabel:
        Assert(False, "SpellWord")
        Resume Next

    End Sub

    ''' <summary>
    ''' Each call moves the highlight one letter further, capped at Len(WordBox.Text)+1. For "cat",
    ''' call 1 shows "c" in the word color. Call 2 shows "ca", with "c" in the section color and "a"
    ''' in the word color. Calls 4 and later stay at 4 and show all of "cat".
    ''' </summary>
    Public Sub SpellingBookmark(ByRef markNum As Integer)
        On Error GoTo ErrorHandler

        Dim l As Short

        l = Len(WordBox.Text)
        LetterNum = LetterNum + 1
        If LetterNum > l + 1 Then LetterNum = l + 1

        With ATX
            ' ATX is unprotected only while its text and formatting are rewritten, and is
            ' protected again at the end.
            .WriteProtect = ATX45Lib.enumWriteProtect.WriteProtected

            .Text = Mid$(WordBox.Text, 1, CInt(LetterNum))

            .SelStart = 0
            .SelLength = .TextLength
            .FontName = "Times New Roman"
            .FontBold = True
            .FontSize = 14

            .SelStart = 0
            .SelLength = LetterNum - 1
            ' gTextHighlightMode 0 colors the text itself; any other value colors the background
            ' instead.
            If gTextHighlightMode = 0 Then .FontColor = ColorTranslator.FromOle(GetColor(gSectionColor)) Else .FontBackColor = ColorTranslator.FromOle(GetColor(gSectionColor))

            .SelStart = LetterNum - 1
            .SelLength = 1
            If gTextHighlightMode = 0 Then .FontColor = ColorTranslator.FromOle(GetColor(gWordColor)) Else .FontBackColor = ColorTranslator.FromOle(GetColor(gWordColor))

            .SelLength = 0
            .WriteProtect = ATX45Lib.enumWriteProtect.WriteUnprotected

        End With
        Exit Sub

ErrorHandler:
        Assert(False, "SpellingBookmark")
        Resume Next
    End Sub

    Private Sub DoneButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DoneButton.Click
        Me.Close()

    End Sub

    Private Sub frmSpelling_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
        TTSshutup()
        ' Clearing the shared flag marks that no spelling is in progress once the form is gone.
        SpellingWord = False
    End Sub
    Private Sub SpellButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SpellButton.Click
        Dim word As String = WordBox.Text
        SpellWord(word)
    End Sub

    Private Sub WordBox_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles WordBox.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        ' Pressing Enter in WordBox spells the typed word, just like clicking the Spell button.
        If KeyAscii = vbKeyReturn Then SpellButton.PerformClick()
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub ATX_KeyDownEvent(ByVal sender As Object, ByVal e As AxATX45Lib._DATX45Events_KeyDownEvent) Handles ATX.KeyDownEvent
        If e.keyCode = System.Windows.Forms.Keys.Tab Then
            ' Tab moves focus out of ATX. Bit 1 of shift sends it back to WordBox, otherwise
            ' forward to SpellButton, and setting keyCode to 0 stops the tab from being inserted.
            If (e.shift And 1) <> 0 Then WordBox.Focus() Else SpellButton.Focus()
            e.keyCode = 0
        End If

    End Sub


End Class
