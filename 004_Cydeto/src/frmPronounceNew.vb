' Runs a dialog that adds a pronunciation entry for the word selected in the active document. Load
' cleans the selected word with PrepareForPronounce and StripSyllables, then shows it with the
' pronunciation ChangePronunciation currently gives it. OK adds a new pair to
' frmInvisibleControls.srPronounce, Test speaks the pair, and Edit passes the word through
' gPronWord to frmPronounce. gTTPronEnabled gates OK and Edit, and gPronounceAutoTest carries the
' auto-test checkbox state from one opening to the next.
Option Strict Off
Option Explicit On
Friend Class frmPronounceNew
	Inherits System.Windows.Forms.Form
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/tools_menu/db_new_pronunciation")
	End Sub
	Private Sub LoadDesignerText()
		'Conversion Source: frmPronounceNew
        Me.Text = GetMsg(7768)
        boxAuto.Text = GetMsg(7772)
        cmdHelp.Text = GetMsg(1002)
        boxCase.Text = GetMsg(1019)
        cmdEdit.Text = GetMsg(5228)
        cmdTest.Text = GetMsg(7728)
        cmdCancel.Text = GetMsg(1001)
        cmdOK.Text = GetMsg(1000)
        lblPron.Text = GetMsg(7727)
        lblWord.Text = GetMsg(7729)
        InjectBoundsIntoWinForm(Me)
		'Conversion Source: frmPronounceNew
	End Sub
	
	Private Sub frmPronounceNew_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		LoadDesignerText()
		
		Try 
			Const blnForEditing As Boolean = False
			' The speaker language is switched first so that TTSLanguage, read on the next line,
			' names the reading language.
			Call SwitchSpeakerLanguage(gReadingLanguage, blnForEditing)
			lblLang.Text = GetMsg(7766) & LanguageDisplayName(TTSLanguage)
			lblProd.Text = GetMsg(7771) & TTSMfgAndProductName
			
			
			Dim intDocId As Short
			intDocId = ActiveDocumentTag
			
			cmdOK.Enabled = gTTPronEnabled
			cmdEdit.Enabled = gTTPronEnabled
			
			
			Dim strWord As String
			strWord = ""
			' A tag of zero or less means there is no active document, so the word stays empty.
			If intDocId > 0 Then
				With Document(intDocId)
					strWord = .GetSelWord(False)
				End With
			End If
			strWord = strWord.TrimStart(" "c)
			' With no word, only the checkbox state is restored: both text boxes stay empty and no
			' auto-test runs.
			If Len(strWord) = 0 Then
				Me.boxAuto.CheckState = gPronounceAutoTest
				Exit Sub
			End If
			strWord = PrepareForPronounce(strWord)
			strWord = StripSyllables(strWord)
			txtWord.Text = strWord
			
			' The same ChangePronunciation call is repeated in cmdOK_Click to detect an unchanged
			' pronunciation.
			txtPron.Text = ChangePronunciation(strWord, False, True)
			
			
			If frmInvisibleControls.srPronounceLocal.Count > 0 Then
				Call DALNELIOBox(GetMsg(7767), "NADA" & "NADA", MB_OK, -1, False, 0)
			End If
			Me.boxAuto.CheckState = gPronounceAutoTest
            ' Auto-test runs only on this path, after both text boxes are filled.
            If Me.boxAuto.CheckState = CheckState.Checked Then
                cmdTest_Click(cmdTest, New System.EventArgs())
            End If
		Catch exL As Exception
			' Any failure above reports the srPronounce file name and closes the dialog.
			DALNELIOBox(InsertAtWildCard(GetMsg(7743), frmInvisibleControls.srPronounce.FileName), "NADA" & "NADA", MB_OK, -1, False, 0)
			Me.Close()
		End Try
	End Sub
	
	
	Private Sub frmPronounceNew_FormClosed(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		' Stored here and read back in the next Load.
		gPronounceAutoTest = CShort(boxAuto.CheckState)
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		If Not gTTPronEnabled Then
			Exit Sub
		End If
		' An empty word closes the dialog only when the pronunciation is also empty; otherwise the
		' dialog stays open.
		If Len(txtWord.Text) <= 0 Then
			If Len(txtPron.Text) <= 0 Then
				Me.Close()
			End If
			Exit Sub
		End If
		If txtPron.Text = ChangePronunciation(txtWord.Text, False, True) Then
			Me.Close()
			Exit Sub
		End If
		
		' A word that MultiFind already finds is reported and not added again.
		If frmInvisibleControls.srPronounce.MultiFind(txtWord.Text) IsNot Nothing Then
			Call DALNELIOBox(GetMsg(7776), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
			Exit Sub
		End If
		
		Dim strPronounce As String
		If Len(txtPron.Text) > 0 Then
			strPronounce = txtPron.Text
		Else
			' A blank pronunciation is stored as one space and needs confirmation; answering No
			' cancels the save.
			strPronounce = " "
		End If
		' This also catches whitespace typed by the user, so "  " asks for confirmation and, on
		' Yes, is stored as typed.
		If Len(Trim(strPronounce)) <= 0 Then
			Dim intAnswer As Short
			intAnswer = DALNELIOBox(GetMsg(7770), GetMsg(7769), MB_YESNO, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
			If intAnswer = IDNO Then
				Exit Sub
			End If
		End If
		
        Dim bCase As Boolean = Me.boxCase.CheckState = CheckState.Checked
        Dim lNewRecID As Integer = frmInvisibleControls.srPronounce.Add(Me.txtWord.Text, strPronounce, bCase)
		' A result of 0 shuts down and re-initialises the list before closing. The codes -1, -2
		' and -3 each show their own message and keep the dialog open. Any other value does
		' nothing.
		If lNewRecID = 0 Then
			Try
				ExitSrPronounce()
				InitSrPronounce(True)
			Catch
				' A failed re-initialisation only asserts, and the dialog still closes.
				OCR.Assert(False, "cmdOK_Click")
			End Try
			Me.Close()
		ElseIf lNewRecID = -1 Then
			Call DALNELIOBox(GetMsg(7774), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
		ElseIf lNewRecID = -2 Then
			Call DALNELIOBox(GetMsg(7773), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
		ElseIf lNewRecID = -3 Then
			Call DALNELIOBox(GetMsg(7775), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32)
		End If
	End Sub
	
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	
	Private Sub cmdTest_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdTest.Click
		'cmdTest_Click
		' txtWord.Text   is the grapheme, the word to pronounce
		' txtPron.Text      is the phoneme, what to pronounce it as
		If Len(txtWord.Text) <= 0 Then
			If Len(txtPron.Text) <= 0 Then
				Beep()
			Else
				TTSspeak((txtPron.Text))
			End If
		Else
			' With word "tomato" and pronunciation "tomahto", this speaks the word, the separator
			' message and then the pronunciation.
			If Len(txtPron.Text) > 0 And txtWord.Text <> txtPron.Text Then
				TTSspeak((txtWord.Text) & GetMsg(7724) & txtPron.Text)
			Else
				TTSspeak((txtWord.Text))
            End If
        End If
    End Sub


    Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit.Click
		If Not gTTPronEnabled Then
			Exit Sub
		End If
		
		' This form closes before frmPronounce opens, and gPronWord is how the word reaches it.
		gPronWord = txtWord.Text
		Me.Close()
		KWSLogDataPoint(Datapoints.ActionIndex.PRONUNCIATIONSDIALOGINVOKED, "")
		frmPronounce.ShowDialog()
	End Sub
	
	''' <summary>
	''' Cuts the word to 40 characters, turns Chr(160) into spaces, drops leading characters that
	''' are neither letters nor digits, drops CR and LF, and stops at the first tab after the word
	''' starts. It then trims trailing characters back to the last letter, digit, hyphen or
	''' Chr(172).
	''' </summary>
	Private Function PrepareForPronounce(ByVal strWord As String) As String
		
		If Len(strWord) > 40 Then
			strWord = Microsoft.VisualBasic.Left(strWord, 40)
		End If
		
		Dim i As Short
		Do 
			i = InStr(strWord, Chr(160))
			If  not (i > 0) Then Exit Do
			Mid(strWord, i) = " "
		Loop 
		
		Dim c As Short
		Dim strChar As String
		Dim intLen As Short
		Dim strTemp As String
		strTemp = ""
		Dim bStart As Boolean = True
		
		intLen = Len(strWord)
		For i = 1 To intLen
			strChar = Mid(strWord, i, 1)
			c = Asc(strChar)
			If bStart Then
				If Not Reading.IsAlpha(c) And Not Reading.IsANumber(c) Then
					c = 0
				End If
			Else
				If c = 9 Then
					Exit For
				End If
			End If
			
			' A hyphen or Chr(172) followed by a line break is dropped along with the break, so
			' "well-" CR LF "known" becomes "wellknown". A leading hyphen already has c = 0 here
			' and is dropped.
			If (c = (Asc("-")) Or c = 172) And i < intLen Then
				c = Asc(Mid(strWord, i + 1, 1))
				If Not (c = 10) And Not (c = 13) Then
					strTemp = strTemp & strChar
					bStart = False
				End If
			ElseIf Not (c = 0) And Not (c = 10) And Not (c = 13) Then 
				strTemp = strTemp & strChar
				bStart = False
			End If
		Next 
		
		' If no letter, digit or hyphen is found, the loop ends with i = 0 and the result is
		' empty; "word." ends with i = 4, giving "word".
		For i = Len(strTemp) To 1 Step -1
			strChar = Mid(strTemp, i, 1)
			c = Asc(strChar)
			If Reading.IsAlpha(c) Or Reading.IsANumber(c) Then
				Exit For
			End If
			If (c = (Asc("-")) Or c = 172) Then
				Exit For
			End If
		Next 
		PrepareForPronounce = Mid(strTemp, 1, i)
	End Function
End Class
