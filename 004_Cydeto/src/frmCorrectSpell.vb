' Drives a two-mode spell-check dialog. The correction panel shows a flagged word and its
' suggestions and passes Change, Change All, Ignore, Skip All and Add to the SpellCheck module.
' The personal-dictionary panel lists, adds, removes and reads aloud the user's own words. Both
' panels share one position, and switching between them swaps frame visibility and applies the
' width, height and caption stored in Load. bEditDictOnly is set by EditPrivateDictionary before
' ShowDialog; it makes the form open straight into the dictionary panel and close from there,
' instead of returning to correction. On close, the form runs the spelling report unless Done
' already ran it, stores its position in globals and saves the limit-suggestions preference if it
' changed.
Option Strict Off
Option Explicit On

Friend Class frmCorrectSpell
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True only while EditPrivateDictionary's modal ShowDialog is running. Load,
    ''' DictDoneButton_Click and FormClosing branch on it.
    ''' </summary>
    Dim bEditDictOnly As Boolean
    ''' <summary>
    ''' Set by DoneButton_Click so that FormClosed does not run SpellingReport a second time. Load
    ''' resets it to False.
    ''' </summary>
    Dim bSuppressReport As Boolean

    ''' <summary>
    ''' Correction-panel size and caption. The sizes are computed in Load and reapplied whenever the
    ''' form returns from the dictionary panel.
    ''' </summary>
    Dim CorrectWidth As Short
    Dim CorrectHeight As Short
    Dim CorrectCaption As String

    ''' <summary>
    ''' Dictionary-panel size and caption. They are applied by InternalEditPrivateDictionary and by
    ''' Load in dictionary-only mode.
    ''' </summary>
    Dim DictionaryWidth As Short
    Dim DictionaryHeight As Short
    Dim DictionaryCaption As String

    ''' <summary>
    ''' Holds the value of gSpellLimitSuggestions at load or at the last save. FormClosed writes the
    ''' preference only when the two differ.
    ''' </summary>
    Dim limitSuggestionsSaved As Boolean

    ''' <summary>
    ''' The change handlers check this flag and return at once while it is True.
    ''' </summary>
    Dim IsInitializing As Boolean

    Dim bWidenedForVBLM As Boolean

    Private Sub ChangeAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChangeAllButton.Click
        ' Records the original/replacement pair for the error's language before replacing the
        ' current occurrence. The word is recorded even when the replacement is empty.
        SpellCheck.AddWordToChangeAllList(TextReplace.Text, TextOrig.Text, SpellCheck.SpellCheckErrorLang)
        SpellCheck.ContinueFrom(SpellCheck.SpellCheckReplaceWord(TextReplace.Text, (TextOrig.Text), False))
    End Sub
    Private Sub ChangeButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ChangeButton.Click
        ' The result of the replace call goes straight to ContinueFrom, so checking resumes from
        ' wherever the replacement leaves it.
        SpellCheck.ContinueFrom(SpellCheck.SpellCheckReplaceWord(TextReplace.Text, (TextOrig.Text), False))
    End Sub
    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpModule.HelpTopic("dboxes/tools_menu/db_spell_correct")
    End Sub
    Private Sub DictAddButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictAddButton.Click
        On Error GoTo L0
        ' The word is added only if VerifyAddWord accepts it; the form's window handle is passed
        ' along with the word.
        If SpellCheck.VerifyAddWord((DictNewWord.Text), Me.Handle.ToInt32) Then
            ' Updates the visible list and the dictionary separately. Clearing the box afterwards
            ' fires TextChanged, which disables the Add button.
            WordList.Items.Add((DictNewWord.Text))
            SpellCheck.AddWordToDictionaryOnly(DictNewWord.Text)
            DictNewWord.Text = ""
            ' With the new-word box now empty, the Read button depends only on the list selection.
            DictReadButton.Enabled = (WordList.SelectedItems.Count > 0)
        End If
        Exit Sub
L0:
        ' Resume Next continues with the statement after the one that failed, so the remaining
        ' steps still run after the assert.
        OCR.Assert(False, "DictAddButton_Click")
        Resume Next
    End Sub
    Private Sub DictcmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictcmdHelp.Click
        HelpModule.HelpTopic("dboxes/tools_menu/db_private_spell_dict")
    End Sub
    Private Sub DictDoneButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictDoneButton.Click
        ' In dictionary-only mode, Done closes the dialog. FormClosing lets that close proceed
        ' because it exits early for this mode.
        If bEditDictOnly Then
            Me.Close()
            Exit Sub
        End If
        ' Otherwise restores the correction panel's size and caption, then lets SpellCheck carry
        ' on from where the dictionary edit interrupted it.
        Me.DictionaryFrame.Visible = False
        Me.Width = CorrectWidth
        Me.Height = CorrectHeight
        Me.Text = CorrectCaption
        Me.CorrectionFrame.Visible = True
        SpellCheck.ContinueSpellCheckAfterDictionaryEdit()
    End Sub
    Private Sub DictNewWord_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictNewWord.TextChanged
        If IsInitializing Then Exit Sub

        'If have text, enable
        DictAddButton.Enabled = Len(DictNewWord.Text) > 0
        'read button in New Word frame is enabled if we have NewWord Text or if ListWord has something selected in it
        DictReadButton.Enabled = (WordList.SelectedItems.Count > 0) Or Len(DictNewWord.Text) > 0
    End Sub
    Private Sub DictNewWord_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles DictNewWord.MouseDown
        ReadWord((DictNewWord.Text))
    End Sub
    ''' <summary>
    ''' Does nothing for an empty word. Otherwise it stops and finishes any current speech before
    ''' switching the voice to the spell-check language, so the new word is not mixed with earlier
    ''' speech. Callers wrap their argument in parentheses, so ByRef receives a copy and cannot
    ''' change the control's text.
    ''' </summary>
    Private Sub ReadWord(ByRef Word As String)
        If Len(Word) > 0 Then
            ttsModule.TTSshutup() 'Stop any current reading
            ttsModule.TTSFinishSpeaking()
            ttsModule.SwitchSpeakerLanguage(SpellCheck.nSpellCheckLanguage, False)
            ttsModule.TTSspeakCorrected(Word) 'Read selected Item
        End If
    End Sub
    Private Sub DictReadButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictReadButton.Click
        Dim i As Short
        Dim Word As String = ""
        With WordList
            ' Joins every selected item, each with a leading space. For example, selecting "cat"
            ' and "dog" gives " cat dog".
            For i = 0 To .Items.Count - 1
                If .GetSelected(i) Then Word = Word & " " & DirectCast(.Items.Item(i), String)
            Next i
        End With
        ' With nothing selected, falls back to reading the new-word box.
        If Len(Word) <= 0 Then Word = DictNewWord.Text
        ReadWord(Word)
    End Sub
    Private Sub DictRemoveButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictRemoveButton.Click
        On Error GoTo L0
        Dim WordsSelected As Generic.List(Of String) = New Generic.List(Of String)

        With WordList
            ' Asks for confirmation only when more than one word is selected. Message 4000 gets
            ' the count inserted at its wildcard, and any answer other than OK aborts before
            ' anything is removed.
            If .SelectedItems.Count > 1 Then
                If ttsModule.DALNELIOBox(Online.InsertAtWildCard(LocaleModule.GetMsg(4000), CStr(.SelectedItems.Count)), "", tagArgs1.MB_OKCANCEL, -1, False, 0) <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If

            Dim i As Short
            ' Walks backwards so that RemoveAt does not shift items still to be visited. For
            ' example, with items 0 to 4 and items 1 and 3 selected, removing 3 first leaves item
            ' 1 at index 1.
            For i = .Items.Count - 1 To 0 Step -1
                If .GetSelected(i) Then
                    WordsSelected.Add(CStr(.Items.Item(i)))
                    .Items.RemoveAt(i)
                End If
            Next i
            ' The words are collected in reverse list order. The dictionary is called only when at
            ' least one word was removed.
            If WordsSelected.Count > 0 Then
                SpellCheck.DeleteWordsFromPersonalDictionary(WordsSelected)
            End If
        End With
        ' Nothing is selected after removal, so Remove is disabled and Read depends only on the
        ' new-word box.
        DictRemoveButton.Enabled = False
        DictReadButton.Enabled = Len(DictNewWord.Text) > 0
        Exit Sub
L0:
        OCR.Assert(False, "DictRemoveButton_Click")
        Resume Next
    End Sub
    Private Sub DoneButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DoneButton.Click
        ' The flag is set before Close so that FormClosed skips the report; the report then runs
        ' exactly once, after the close.
        bSuppressReport = True
        Me.Close()
        SpellCheck.SpellingReport()
    End Sub
    Private Sub DictionaryButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DictionaryButton.Click
        Call InternalEditPrivateDictionary()
    End Sub
    Private Sub InternalEditPrivateDictionary()
        On Error GoTo L0
        Dim CtWordList As Integer
        Dim i As Integer
        Dim thisWord As String
        ' Rebuilds the list from the module's current word list on every entry. A Nothing list
        ' leaves the list box empty.
        Dim dictWords As Generic.List(Of String) = SpellCheck.GetPersonalDictionaryWordList()

        WordList.Items.Clear()
        'Add Dictionary Words
        If dictWords IsNot Nothing Then
            CtWordList = dictWords.Count
            For i = 0 To CtWordList - 1
                thisWord = dictWords.Item(i)
                WordList.Items.Add((thisWord))
            Next i
        End If
        'Disable Remove Button and show only dictionary
        DictRemoveButton.Enabled = False
        ' Load places both frames at the same top-left point, so swapping visibility and resizing
        ' the form switches panels in place.
        CorrectionFrame.Visible = False
        Me.Width = DictionaryWidth
        Me.Height = DictionaryHeight
        Me.Text = DictionaryCaption
        DictionaryFrame.Visible = True

        'Put up proposed symbol for user to view
        DictNewWord.Text = TextOrig.Text
        Exit Sub
L0:
        OCR.Assert(False, "frmCorrectSpell::InternalEditPrivateDictionary()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Shows the form modally over gMDIParent in dictionary-only mode. TextOrig is cleared first
    ''' because InternalEditPrivateDictionary copies it into the new-word box, which should start
    ''' empty here. The flag is cleared after the dialog returns.
    ''' </summary>
    Public Sub EditPrivateDictionary()
        On Error GoTo L0
        bEditDictOnly = True
        TextOrig.Clear()
        Me.ShowDialog(gMDIParent)
        bEditDictOnly = False
        Exit Sub
L0:
        OCR.Assert(False, "frmCorrectSpell::EditPrivateDictionary()")
        Resume Next
    End Sub
    Private Sub frmCorrectSpell_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Shows the toggle only when the global allows it. Its text and tooltip follow the current
        ' limit setting, using the same message pairs that moreButton_Click uses.
        If gSpellLimitSuggestionsButton Then
            Me.moreButton.Visible = True
            If gSpellLimitSuggestions Then
                moreButton.Text = LocaleModule.GetMsg(4011)
                ToolTip1.SetToolTip(moreButton, LocaleModule.GetMsg(4017))
            Else
                moreButton.Text = LocaleModule.GetMsg(4010)
                ToolTip1.SetToolTip(moreButton, LocaleModule.GetMsg(4016))
            End If
        Else
            Me.moreButton.Visible = False
        End If
    End Sub
    Private Sub frmCorrectSpell_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        'Keep spelling correction window visible always
        Me.BringToFront()

    End Sub
    ''' <summary>
    ''' In correction mode, a close attempted while the dictionary panel is showing is cancelled and
    ''' turned into a return to the correction panel. Dictionary-only mode, and a close from the
    ''' correction panel, go through unchanged.
    ''' </summary>
    Private Sub frmCorrectSpell_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel is copied out here and written back to eventArgs at the end, which is what
        ' actually stops the close.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        If bEditDictOnly Then Exit Sub
        If Me.DictionaryFrame.Visible Then
            'If someone tries to close they're in the dictionary mode
            'return them to the spelling correction window
            Me.DictionaryFrame.Visible = False
            Me.Width = CorrectWidth
            Me.Height = CorrectHeight
            Me.CorrectionFrame.Visible = True
            Me.Text = CorrectCaption
            Cancel = True
            SpellCheck.ContinueSpellCheckAfterDictionaryEdit()
        End If

        eventArgs.Cancel = Cancel
    End Sub
    Private Sub frmCorrectSpell_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        On Error Resume Next

        ' Errors in the close-time steps are ignored, so each of these steps is attempted.
        If Not bSuppressReport Then SpellCheck.SpellingReport()
        ' The next Load puts the form back at this stored position.
        gFrmSpellTop = Me.Top
        gFrmSpellLeft = Me.Left
        ' The preference is written only if the setting changed since load or the last save.
        If limitSuggestionsSaved <> gSpellLimitSuggestions Then
            PrefFileModule.SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "SpellingLimitSuggestions", CStr(gSpellLimitSuggestions))
            limitSuggestionsSaved = gSpellLimitSuggestions
        End If
    End Sub
    Private Sub IgnoreButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles IgnoreButton.Click
        SpellCheck.SkipIncorrectWord()
    End Sub
    ''' <summary>
    ''' Fills every caption, label and tooltip from the locale message table, so the form text
    ''' follows the UI language.
    ''' </summary>
    Private Sub LoadDesignerText()

        Me.DictionaryFrame.Text = LocaleModule.GetMsg(4012)
        Me.DictAddButton.Text = LocaleModule.GetMsg(1008)
        Me.DictRemoveButton.Text = LocaleModule.GetMsg(1004)
        Me.DictReadButton.Text = LocaleModule.GetMsg(1009)
        Me.DictcmdHelp.Text = LocaleModule.GetMsg(1002)
        Me.DictDoneButton.Text = LocaleModule.GetMsg(1000)
        Me.Label5.Text = LocaleModule.GetMsg(4020)
        Me.Label4.Text = LocaleModule.GetMsg(4007)
        Me.CorrectionFrame.Text = LocaleModule.GetMsg(4018)
        Me.ChangeAllButton.Text = LocaleModule.GetMsg(4009)
        Me.DoneButton.Text = LocaleModule.GetMsg(4004)
        Me.cmdHelp.Text = LocaleModule.GetMsg(1002)
        Me.SkipAllButton.Text = LocaleModule.GetMsg(4014)
        Me.AddButton.Text = LocaleModule.GetMsg(1008)
        Me.ReadButton.Text = LocaleModule.GetMsg(1009)
        Me.ChangeButton.Text = LocaleModule.GetMsg(4002)
        Me.IgnoreButton.Text = LocaleModule.GetMsg(4006)
        Me.DictionaryButton.Text = LocaleModule.GetMsg(4003)
        Me.Label3.Text = LocaleModule.GetMsg(4015)
        Me.Label2.Text = LocaleModule.GetMsg(4008)
        Me.Label1.Text = LocaleModule.GetMsg(1025)

        '*** Tooltips
        ToolTip1.SetToolTip(Me.WordList, LocaleModule.GetMsg(3980))
        ToolTip1.SetToolTip(Me.DictNewWord, LocaleModule.GetMsg(3981))
        ToolTip1.SetToolTip(Me.DictAddButton, LocaleModule.GetMsg(3982))
        ToolTip1.SetToolTip(Me.DictRemoveButton, LocaleModule.GetMsg(3983))
        ToolTip1.SetToolTip(Me.DictReadButton, LocaleModule.GetMsg(3984))
        ToolTip1.SetToolTip(Me.DictcmdHelp, LocaleModule.GetMsg(1012))
        ToolTip1.SetToolTip(Me.DictDoneButton, LocaleModule.GetMsg(3985))
        ToolTip1.SetToolTip(Me.ChangeAllButton, LocaleModule.GetMsg(3986))
        ToolTip1.SetToolTip(Me.DoneButton, LocaleModule.GetMsg(3987))
        ToolTip1.SetToolTip(Me.cmdHelp, LocaleModule.GetMsg(1012))
        ToolTip1.SetToolTip(Me.SkipAllButton, LocaleModule.GetMsg(3988))
        ToolTip1.SetToolTip(Me.AddButton, LocaleModule.GetMsg(3989))
        ToolTip1.SetToolTip(Me.ReadButton, LocaleModule.GetMsg(3990))
        ToolTip1.SetToolTip(Me.ChangeButton, LocaleModule.GetMsg(3991))
        ToolTip1.SetToolTip(Me.IgnoreButton, LocaleModule.GetMsg(3992))
        ToolTip1.SetToolTip(Me.ReplaceList, LocaleModule.GetMsg(3993))
        ToolTip1.SetToolTip(Me.TextReplace, LocaleModule.GetMsg(3994))
        ToolTip1.SetToolTip(Me.TextOrig, LocaleModule.GetMsg(3995))
        ToolTip1.SetToolTip(Me.DictionaryButton, LocaleModule.GetMsg(3996))
        ToolTip1.SetToolTip(Me.moreButton, LocaleModule.GetMsg(4017))
        Call LocaleModule.InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmCorrectSpell_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Dim SpellCheckDoc As frmChildDoc
        Dim SpellCheckDocTag As Short
        ' This call comes before On Error GoTo, so an error inside it is not handled by L0 and
        ' propagates out of Load.
        LoadDesignerText()
        On Error GoTo L0

        ' Puts the dictionary frame over the correction frame so that both modes use the same
        ' area.
        Me.DictionaryFrame.Left = Me.CorrectionFrame.Left
        Me.DictionaryFrame.Top = Me.CorrectionFrame.Top
        Me.DictionaryFrame.Visible = False
        ' Each form size is the frame size plus four fixed-frame border widths across and two menu
        ' heights down. For example, a 400-wide frame with a border metric of 3 gives a width of
        ' 412.
        CorrectWidth = Me.CorrectionFrame.Width + 4 * GetSystemMetrics(SM_CXFIXEDFRAME)
        CorrectHeight = Me.CorrectionFrame.Height + 2 * GetSystemMetrics(SM_CYMENU)
        DictionaryWidth = Me.DictionaryFrame.Width + 4 * GetSystemMetrics(SM_CXFIXEDFRAME)
        DictionaryHeight = Me.DictionaryFrame.Height + 2 * GetSystemMetrics(SM_CYMENU)
        '-- Determine frame height and width based on if in Dictionary Mode.
        If bEditDictOnly Then
            Me.Height = DictionaryHeight
            Me.Width = DictionaryWidth
        Else
            Me.Height = CorrectHeight
            Me.Width = CorrectWidth
        End If
        ' A negative stored top means there is no saved position, so the form is centred on the
        ' primary screen. For example, a screen height of 1080 and a form height of 300 give a top
        ' of 390.
        If gFrmSpellTop < 0 Then
            gFrmSpellTop = CShort(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2 - Me.Height / 2)
            gFrmSpellLeft = CShort(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width / 2 - Me.Width / 2)
        End If
        Me.Top = gFrmSpellTop
        Me.Left = gFrmSpellLeft
        Me.DictionaryFrame.Visible = bEditDictOnly
        Me.CorrectionFrame.Visible = Not bEditDictOnly

        SpellCheckDocTag = SpellCheck.SpellCheckDocTag
        ' A tag above zero means a document is being checked. Change and Change All are then
        ' enabled only for editable documents, and, without the feature lock, only when a control
        ' whose name starts with "TextBox" is active.
        If SpellCheckDocTag > 0 Then
            SpellCheckDoc = captureModule.Document(SpellCheckDocTag)
            If SpellCheckDoc.IsEditable() Then
                If FeatureLocks.gTTUnderlyingTextEditingEnabled Then
                    'ACCESSIBLE IMAGE CONVERSION FEATURE ENABLED
                    'Can always change any "image to text" or "accessible conversion" results
                    ChangeButton.Enabled = True
                Else
                    'ACCESSIBLE IMAGE CONVERSION FEATURE DISABLED
                    'Can only change text results
                    If SpellCheckDoc.ActiveControl IsNot Nothing Then
                        If (SpellCheckDoc.ActiveControl.Name) Like "TextBox*" Then
                            'TextModeWord Document
                            ChangeButton.Enabled = True
                        Else
                            ChangeButton.Enabled = False
                        End If
                    Else
                        ChangeButton.Enabled = False
                    End If
                End If
            Else
                'Document opened from disk, not Scan To Word, and is read-only.
                ChangeButton.Enabled = False
            End If
            ' Change All always follows Change's state.
            ChangeAllButton.Enabled = ChangeButton.Enabled
            SpellCheckDoc = Nothing
        End If

        ' Reset on every load so that a Done from an earlier showing cannot suppress the next
        ' report.
        bSuppressReport = False
        EnableReadButton()
        Call SetCaptionByLang()
        limitSuggestionsSaved = gSpellLimitSuggestions

        ' Runs after SetCaptionByLang, because InternalEditPrivateDictionary uses the
        ' DictionaryCaption that call has just set.
        If bEditDictOnly = True Then
            Call InternalEditPrivateDictionary()
        End If
        Exit Sub
L0:
        OCR.Assert(False, "FrmCorrectSpell:Form_Load")
        Resume Next
    End Sub

    ''' <summary>
    ''' Uses the plain captions when the check language matches the UI language. Otherwise it
    ''' formats messages 10169 and 10170 with the language's display name. The title is then set to
    ''' the correction caption.
    ''' </summary>
    Public Sub SetCaptionByLang()
        If (SpellCheck.nSpellCheckLanguage = gUILanguage) Then
            CorrectCaption = LocaleModule.GetMsg(4018)
            DictionaryCaption = LocaleModule.GetMsg(4013)
        Else
            CorrectCaption = String.Format(LocaleModule.GetMsg(10169), ttsModule.LanguageDisplayName(SpellCheck.nSpellCheckLanguage))
            DictionaryCaption = String.Format(LocaleModule.GetMsg(10170), ttsModule.LanguageDisplayName(SpellCheck.nSpellCheckLanguage))
        End If
        Me.Text = CorrectCaption
    End Sub
    Private Sub moreButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles moreButton.Click
        ' Flips the global setting, updates the button to offer the opposite choice, then asks
        ' SpellCheck to restart at the current error.
        If gSpellLimitSuggestions Then
            gSpellLimitSuggestions = False
            moreButton.Text = LocaleModule.GetMsg(4010) 'More Suggestions"
            ToolTip1.SetToolTip(moreButton, LocaleModule.GetMsg(4016))
        Else
            gSpellLimitSuggestions = True
            moreButton.Text = LocaleModule.GetMsg(4011) 'Fewer Suggestions
            ToolTip1.SetToolTip(moreButton, LocaleModule.GetMsg(4017))
        End If
        SpellCheck.SpellCheckRestartAtError()
    End Sub
    Private Sub ReadButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ReadButton.Click
        ReadReplacement()
    End Sub
    Private Sub ReadReplacement()
        ReadWord((TextReplace.Text))
    End Sub
    Private Sub ReplaceList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ReplaceList.SelectedIndexChanged
        If IsInitializing Then Exit Sub

        ' While corrections are disabled, picking a suggestion neither fills the replacement box
        ' nor reads it aloud.
        If SpellCheck.NoSpellingCorrections Then Exit Sub
        ' Filling the replacement box fires TextChanged, which re-enables Read; the suggestion is
        ' then spoken.
        TextReplace.Text = DirectCast(ReplaceList.Items.Item(ReplaceList.SelectedIndex), String)
        Call ReadReplacement()
    End Sub
    Private Sub ReplaceList_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ReplaceList.DoubleClick
        ' Errors here are ignored, so a failed document lookup simply leaves the double-click with
        ' no effect.
        On Error Resume Next
        'Allow no changes when checking other doc
        If SpellCheck.NoSpellingCorrections Then
            Exit Sub
        End If
        ' A double-click acts as Change only when the document being checked is editable.
        If captureModule.Document(SpellCheck.SpellCheckDocTag).IsEditable() Then
            ChangeButton_Click(ChangeButton, New System.EventArgs())
        End If
    End Sub
    Private Sub AddButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles AddButton.Click
        ' Adds the flagged word, not the replacement, passing the form's handle as with
        ' VerifyAddWord.
        SpellCheck.AddWordToDictionary((TextOrig.Text), Me.Handle.ToInt32)
    End Sub
    Private Sub TextOrig_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextOrig.MouseDown
        ReadWord((TextOrig.Text))
    End Sub
    Private Sub TextReplace_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextReplace.TextChanged
        If IsInitializing Then Exit Sub
        EnableReadButton()
    End Sub

    Private Sub EnableReadButton()
        ' Reading is possible only when there is replacement text.
        ReadButton.Enabled = Len(TextReplace.Text) > 0
    End Sub

    Private Sub SkipAllButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles SkipAllButton.Click
        ' Records the word for its error language first, then skips the current occurrence the
        ' same way Ignore does.
        SpellCheck.AddWordToSkipAllList(TextOrig.Text, SpellCheck.SpellCheckErrorLang)
        SpellCheck.SkipIncorrectWord() 'Skip All
    End Sub

    Private Sub TextReplace_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextReplace.MouseDown
        ReadWord((TextReplace.Text))
    End Sub
    Private Sub WordList_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles WordList.SelectedIndexChanged
        If IsInitializing Then Exit Sub

        ' Remove needs a selection; Read needs either a selection or text in the new-word box.
        DictRemoveButton.Enabled = (WordList.SelectedItems.Count > 0)
        DictReadButton.Enabled = (WordList.SelectedItems.Count > 0) Or Len(DictNewWord.Text) > 0
    End Sub
    Public Sub dontCoverError(ByRef x1 As Integer, ByRef y1 As Integer, ByRef x2 As Integer, ByRef y2 As Integer)

        ' x1,y1,x2,y2 define a rectangle around an error on screen
        ' we don't want to move the spell check window if it covers the error
        '   we would want it to go somewhere so it does not cover the error.

        ' if the spell check window is covering the error box ..
        '   we would like it to be moved so it is around or in front of the error
        '   but should be moved the minimum necessary.

        ' since resolution-dependent, if the spell correct window is fully visible,
        '   but the error is off to the right of the window,
        '   move the spell check window to the right just enough to remove overlap with error

        ' possibilities are that the error is thin and has a small overlap
        '   or that it is tall and has a great overlap

        On Error GoTo L0

        ' A rectangle of all zeros is treated as "no error location" and leaves the window where
        ' it is.
        If x1 = 0 And y1 = 0 And x2 = 0 And y2 = 0 Then Exit Sub

        ' no work to do if spell check frame is to the right of or below the error
        If Me.Left < x2 AndAlso Me.Top < y2 Then

            ' no work if the spell check frame is to the left of or above the error
            If Me.Left + Me.Width > x1 Then
                ' At this point the window rectangle and the error rectangle overlap on both axes.
                If Me.Top + Me.Height > y1 Then

                    ' Tries four moves (right past x2, left before x1, down past y2, up before y1)
                    ' and keeps the smallest one that fits on screen. For example, with the window
                    ' at Left 100, Width 300, Top 100 and Height 200, and the error from 250,150
                    ' to 350,170 on a 1920x1080 area, right gives 250, left and up do not fit, and
                    ' down gives 70, so Top becomes 170.
                    Dim disp As Integer 'amount, if any, to displace
                    Dim where As Short 'orientation of displacement
                    ' Starting from the full working-area width lets the first feasible move win.
                    ' Each later move replaces it only if its size is strictly smaller.
                    disp = My.Computer.Screen.WorkingArea.Width
                    where = 0
                    If (x2 + Me.Width) < My.Computer.Screen.WorkingArea.Width Then
                        ' can we move to the right and avoid overlap ?
                        If (Math.Abs((x2 - Me.Left)) < Math.Abs(disp)) Then
                            where = 1
                            disp = x2 - Me.Left
                        End If
                    End If
                    ' Left is compared with the working-area left edge, while the right-hand check
                    ' compares with the working-area width.
                    If (x1 - Me.Width) > My.Computer.Screen.WorkingArea.Left Then
                        ' can we move the window to the left and avoid overlap ?
                        If (Math.Abs(x1 - (Me.Width) - (Me.Left)) < Math.Abs(disp)) Then
                            where = 1
                            disp = x1 - (Me.Width) - (Me.Left)
                        End If
                    End If
                    If (y2 + Me.Height) < My.Computer.Screen.WorkingArea.Height Then
                        ' can we move down and avoid overlap ?
                        If (Math.Abs(y2 - (Me.Top)) < Math.Abs(disp)) Then
                            where = 2
                            disp = y2 - (Me.Top)
                        End If
                    End If
                    If (y1 - Me.Height) > My.Computer.Screen.WorkingArea.Top Then
                        ' can we move up and avoid overlap ?
                        If (Math.Abs(y1 - (Me.Height) - (Me.Top)) < Math.Abs(disp)) Then
                            where = 2
                            disp = y1 - (Me.Height) - (Me.Top)
                        End If
                    End If

                    ' Only one axis moves; where stays 0 when no move fits, and the window is left
                    ' unchanged.
                    If (where = 1) Then
                        Me.Left = Me.Left + disp
                    ElseIf (where = 2) Then
                        Me.Top = Me.Top + disp

                    End If
                End If
            End If
        End If

        Exit Sub
L0:
        OCR.Assert(False, "FrmCorrectSpell:dontCoverError")
        Resume Next
    End Sub
    Private Sub WordList_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles WordList.MouseDown
        ' WordList.Text is the text of the currently selected item.
        ReadWord((WordList.Text))
    End Sub
    Public Function IsInPrivateDictionary(ByVal inputWord As String) As Boolean
        '***********************************************************************
        'Purpose: Determines if a word is in the user's private dictionary.
        'Inputs: Word to check.
        'Outputs: Boolean
        '***********************************************************************
        On Error GoTo L0
        ' Fetches the word list again on each call and scans it in order. It returns True at the
        ' first equal entry and stays False for a Nothing or empty list.
        Dim dictWords As Generic.List(Of String) = SpellCheck.GetPersonalDictionaryWordList()
        Dim CtWordList As Integer
        Dim i As Integer
        Dim thisWord As String

        'Check if the private dictionary has the word
        IsInPrivateDictionary = False
        If dictWords IsNot Nothing Then
            CtWordList = dictWords.Count
            For i = 0 To CtWordList - 1
                thisWord = dictWords.Item(i)
                If thisWord = inputWord Then Return True
            Next i
        End If

        Exit Function
L0:
        OCR.Assert(False, "frmCorrectSpell::IsInPrivateDictionary()")
        Resume Next
    End Function
End Class
