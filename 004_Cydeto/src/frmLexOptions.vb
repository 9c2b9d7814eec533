' A word-lookup dialog: the user types or picks a word in a combo box and sends it to a
' definition, picture, synonym, pronunciation or syllable lookup. GetWord opens the form modally,
' but only after AllowAnotherDoc agrees. Load sets captions and tooltips from message ids, fills
' the combo with earlier typed words, and enables each button from global feature flags. Each
' action button stops reading, refuses an empty word, saves the word, and then runs its lookup.
' Focus entering a control speaks its caption through ttsModule, and closing the form resets the
' active document's file state.
Option Strict Off
Option Explicit On
Friend Class frmLexOptions
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdDefinition_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefinition.Click
		Reading.StopIfReading()
		
        ' An empty word shows a message and returns focus to the combo. The On Error Resume Next
        ' only lets a failed Focus call be ignored.
        If Len(comboWord.Text) = 0 Then
            DALNELIOBox(GetMsg(4907), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            On Error Resume Next
            comboWord.Focus()
        Else
            SaveTypedWords(comboWord.Text)
            ' The form is hidden before the lookup and closed after it returns, so the dialog is
            ' not on screen while the lookup runs.
            Me.Hide()
            LookUpWord(comboWord.Text, "Definition", True, -1, Me.Handle.ToInt32())
            Me.Close()
        End If
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/reference_menu/db_lookup_word")
	End Sub
	
	Private Sub cmdPicture_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPicture.Click
		Reading.StopIfReading()

        If Len(comboWord.Text) = 0 Then
            DALNELIOBox(GetMsg(4907), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            On Error Resume Next
            comboWord.Focus()
        Else
            SaveTypedWords(comboWord.Text)
            Me.Hide()
            LookUpWord(comboWord.Text, "Picture", True, -1, Me.Handle.ToInt32())
            Me.Close()
        End If
	End Sub
	
	Private Sub cmdSyllables_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSyllables.Click

        ' Any error is asserted and then skipped through Resume Next, so one failing step does not
        ' abort the handler.
        On Error GoTo MyError
        Call StopIfReading()

        ' Only syllables and pronunciation check ProductExpired, and they check it before the
        ' empty-word test.
        If ProductExpired Then Exit Sub

        If Len(comboWord.Text) = 0 Then
            DALNELIOBox(GetMsg(4907), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            ' Here a Focus failure goes to MyError instead of being silently ignored.
            comboWord.Focus()
            Exit Sub
        End If

        HighlightDisplayForm.HideMagnifier(False)

        ' gGetWord passes the word to frmSyllables. It is cleared once ShowDialog returns, so it
        ' holds the word only while that dialog is open.
        gGetWord = comboWord.Text
        SaveTypedWords(gGetWord)
        Me.Hide()
        frmSyllables.ShowDialog()
        gGetWord = ""
        Me.Close()
        Exit Sub
MyError:
        Assert(False, "cmdSyllables_Click")
        Resume Next
	End Sub
	
	Private Sub cmdSynonyms_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSynonyms.Click
		Reading.StopIfReading()
		
        If Len(comboWord.Text) = 0 Then
            DALNELIOBox(GetMsg(4907), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            On Error Resume Next
            comboWord.Focus()
        Else
            Me.Hide()
            SaveTypedWords(comboWord.Text)
            LookUpWord(comboWord.Text, "Synonyms", True, -1, Me.Handle.ToInt32())
            Me.Close()
        End If
	End Sub
	
	Public Sub GetWord()
        ' ShowDialog throws on a form that is already visible, so the form is hidden first. The
        ' same hidden state lets the refusal path close it without showing it.
        Me.Visible = False
        If Not AllowAnotherDoc() Then
             DALNELIOBox(GetMsg(4905), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
             Me.Close()
            Exit Sub
        End If
        Me.ShowDialog()
    End Sub

    Private Sub LoadDesignerText()
        cmdPicture.Text = GetMsg(4901)
        cmdHelp.Text = GetMsg(1002)
        cmdSyllables.Text = GetMsg(4906)
        cmdSynonyms.Text = GetMsg(4902)
        cmdDefinition.Text = GetMsg(4900)
        cmdCancel.Text = GetMsg(1001)
        lblWord.Text = GetMsg(4903)
        cmdPron.Text = GetMsg(4908)
        ToolTip1.SetToolTip(cmdPicture, GetMsg(4909))
        ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
        ToolTip1.SetToolTip(cmdSyllables, GetMsg(4910))
        ToolTip1.SetToolTip(cmdSynonyms, GetMsg(4911))
        ToolTip1.SetToolTip(cmdDefinition, GetMsg(4912))
        ToolTip1.SetToolTip(cmdCancel, GetMsg(4677))
        ToolTip1.SetToolTip(cmdPron, GetMsg(4913))

        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmLexOptions_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Call LoadDesignerText()

        Call LoadTypedWords(comboWord)

        'PF stuff
        cmdDefinition.Enabled = gTTDictEnabled
        cmdPicture.Enabled = gTTDictEnabled
        cmdSynonyms.Enabled = gTTSynonymsEnabled
        ' Syllables needs both the lookup flag and bAHDAvailable. Pronunciation needs gDictInUse
        ' to be 0 and the pronunciation audio to be available.
        cmdSyllables.Enabled = gTTSyllablesLookupEnabled And bAHDAvailable
        cmdPron.Enabled = (gDictInUse = 0) And AHDPronWavAvailable()

        Me.Text = GetMsg(4904)
    End Sub
    Private Sub frmLexOptions_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Cleanup errors are ignored so that closing always completes.
        On Error Resume Next
        SetNoFileBit()
        SetFileGUIState(ActiveDocumentTag2(), False)
    End Sub
    Private Sub cmdPron_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPron.Click
        Dim AlreadyWaiting As Boolean

        Reading.StopIfReading()

        If ProductExpired Then Exit Sub

        If Len(comboWord.Text) = 0 Then
            DALNELIOBox(GetMsg(4907), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
            On Error Resume Next
            comboWord.Focus()
        Else
            SaveTypedWords(comboWord.Text)
            ' Errors from the wait check, WaitPointers or LookUpWord jump to MyError. Normal flow
            ' also falls through to that label, so the pointers are restored either way. Unlike
            ' the other lookups, this one leaves the dialog open.
            On Error GoTo MyError
            AlreadyWaiting = CheckAlreadyWaiting()
            ' If a wait state was already active, this handler neither sets nor ends it, so it
            ' cannot cut short a wait begun elsewhere.
            If Not AlreadyWaiting Then Call WaitPointers()
            LookUpWord(comboWord.Text, "Pronunciation", True, -1, Me.Handle.ToInt32())
MyError:
            If Not AlreadyWaiting Then Call ActivePointers()
        End If
    End Sub
    Private Sub cmdCancel_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Enter
        ' The ampersand that marks the access key is stripped before the caption is spoken.
        ttsModule.SpeakButton(StripAmper(cmdCancel.Text))
    End Sub


    Private Sub cmdDefinition_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDefinition.Enter
        ttsModule.SpeakButton(StripAmper(cmdDefinition.Text))
    End Sub

    Private Sub cmdHelp_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHelp.Enter
        ttsModule.SpeakButton(StripAmper(cmdHelp.Text))
    End Sub

    Private Sub cmdPicture_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPicture.Enter
        ttsModule.SpeakButton(StripAmper(cmdPicture.Text))
    End Sub

    Private Sub cmdPron_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPron.Enter
        ttsModule.SpeakButton(StripAmper(cmdPron.Text))
    End Sub

    Private Sub cmdSyllables_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSyllables.Enter
        ttsModule.SpeakButton(StripAmper(cmdSyllables.Text))
    End Sub

    Private Sub cmdSynonyms_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSynonyms.Enter
        ttsModule.SpeakButton(StripAmper(cmdSynonyms.Text))
    End Sub

    Private Sub comboWord_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboWord.Enter

        ' The spoken prompt is message 4914 with the combo's current text inserted by
        ' InsertAtWildCard, so it changes with what has been typed.
        Call ttsModule.SpeakButton(InsertAtWildCard(GetMsg(4914), comboWord.Text))

    End Sub

End Class
