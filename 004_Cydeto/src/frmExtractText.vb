' A dialog that asks which text to extract from the active document: primary, secondary and notes.
' On load it sets the three check boxes from saved preferences. On OK it requires primary or
' secondary to be checked, saves the choices if they changed, and passes them to
' TextBoxModule.ExtractText. It then either shows a message naming the active document or hands
' that document to autoSpell, and closes.
Option Strict On
Option Explicit On
Friend Class frmExtractText
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Set by the check box handlers and read by OKButton_Click to decide whether the three
	''' preferences are written back.
	''' </summary>
	Dim textExtractChanged As Boolean
	''' <summary>
	''' Starts True, and each check box handler exits while it is True, so such a state change does
	''' not set textExtractChanged.
	''' </summary>
	Dim IsInitializing As Boolean = True
	''' <summary>
	''' Closes the dialog without writing preferences and without extracting anything.
	''' </summary>
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
		Close()
	End Sub
	
	
	Private Sub CheckTextIncludeNotes_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckTextIncludeNotes.CheckStateChanged
		If IsInitializing Then Exit Sub
		textExtractChanged = True
	End Sub
	
	Private Sub CheckTextIncludePrimary_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckTextIncludePrimary.CheckStateChanged
		If IsInitializing Then Exit Sub
		textExtractChanged = True
	End Sub
	
	Private Sub CheckTextIncludeSecondary_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckTextIncludeSecondary.CheckStateChanged
		If IsInitializing Then Exit Sub
		textExtractChanged = True
	End Sub
	
	
	''' <summary>
	''' Captions come from LocaleModule by message number. InjectBoundsIntoWinForm runs last, after
	''' every caption has been assigned.
	''' </summary>
	Private Sub LoadDesignerText()
		Me.Text = LocaleModule.GetMsg(4608)
		CheckTextIncludeNotes.Text = LocaleModule.GetMsg(4606)
		CheckTextIncludeSecondary.Text = LocaleModule.GetMsg(4605)
		CheckTextIncludePrimary.Text = LocaleModule.GetMsg(4604)
		HelpButton_Renamed.Text = LocaleModule.GetMsg(1002)
		CancelButton_Renamed.Text = LocaleModule.GetMsg(1001)
		OKButton.Text = LocaleModule.GetMsg(1000)
		Label1.Text = LocaleModule.GetMsg(4607)
		LocaleModule.InjectBoundsIntoWinForm(Me)
	End Sub
	
	
	''' <summary>
	''' The flag is cleared before the check boxes are set from the preference file. Each option is
	''' read with True passed as the third argument.
	''' </summary>
	Private Sub frmExtractText_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		LoadDesignerText()
		textExtractChanged = False
		If PrefFileModule.GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractPrimaryText", True) Then
			CheckTextIncludePrimary.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			CheckTextIncludePrimary.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If PrefFileModule.GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractSecondaryText", True) Then
			CheckTextIncludeSecondary.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			CheckTextIncludeSecondary.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
		If PrefFileModule.GetBoolFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "ExtractNotesText", True) Then
			CheckTextIncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked
		Else
			CheckTextIncludeNotes.CheckState = System.Windows.Forms.CheckState.Unchecked
		End If
	End Sub
	
	
	Private Sub HelpButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HelpButton_Renamed.Click
		HelpModule.HelpTopic("dboxes/file_menu/db_extract_text")
	End Sub
	
	''' <summary>
	''' Checkbox order here is primary, secondary, notes, but ExtractText takes them as notes,
	''' secondary, primary.
	''' </summary>
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		Dim boolIncludeSecondary As Boolean
		Dim boolIncludePrimary As Boolean
		Dim boolIncludeNotes As Boolean
		Dim lngResult As Integer
		Dim strExtraSpeech As String
		Dim strMessage As String
		Dim intMsgType As Integer
		Dim intButtons As Integer
		Dim bSilent As Boolean
		Dim strSection As String
		Dim strKey As String
		
		If CheckTextIncludePrimary.CheckState = System.Windows.Forms.CheckState.Checked Then
			boolIncludePrimary = True
		Else
			boolIncludePrimary = False
		End If
		If CheckTextIncludeSecondary.CheckState = System.Windows.Forms.CheckState.Checked Then
			boolIncludeSecondary = True
		Else
			boolIncludeSecondary = False
		End If
		If CheckTextIncludeNotes.CheckState = System.Windows.Forms.CheckState.Checked Then
			boolIncludeNotes = True
		Else
			boolIncludeNotes = False
		End If
		
		' Notes alone is not enough. With only Notes checked, an error box is shown and the dialog
		' stays open so the user can change the selection.
		If boolIncludePrimary = False And boolIncludeSecondary = False Then
			strMessage = LocaleModule.GetMsg(4600)
			strExtraSpeech = ""
			intButtons = MB_OK
			intMsgType = MB_ICONERROR
			bSilent = False
			ttsModule.DALNELIOBox(strMessage, strExtraSpeech, intButtons, intMsgType, bSilent, Me.Handle.ToInt32)
		Else
			' The form is hidden before saving and extracting, and closed only after the outcome
			' below has been handled.
			Me.Visible = False
			
			' Values are stored as CStr of a Boolean, so "True" or "False", and only when a check
			' box handler has set the flag.
			If textExtractChanged = True Then
				strSection = "SOFTWARE\DALNELIO\Welnemex 3000\StudySkills"
				strKey = "ExtractPrimaryText"
				PrefFileModule.SaveToPrefFile(strSection, strKey, CStr(boolIncludePrimary))
				
				strKey = "ExtractSecondaryText"
				PrefFileModule.SaveToPrefFile(strSection, strKey, CStr(boolIncludeSecondary))
				
				strKey = "ExtractNotesText"
				PrefFileModule.SaveToPrefFile(strSection, strKey, CStr(boolIncludeNotes))
				
			End If
			
			lngResult = TextBoxModule.ExtractText(boolIncludeNotes, boolIncludeSecondary, boolIncludePrimary)
			
			' A result of 0 picks one of three messages by selection: primary and secondary use
			' message 4603, primary alone uses 4601, and the remaining case, secondary alone, uses
			' 4602. Each message has the active document's Text inserted with InsertAtWildCard.
			If lngResult = 0 Then
				If boolIncludePrimary = True And boolIncludeSecondary = True Then
					strMessage = Online.InsertAtWildCard(LocaleModule.GetMsg(4603), captureModule.Document(CInt(fileModule.ActiveDocumentTag())).Text)
					strExtraSpeech = ""
					intButtons = MB_OK
					intMsgType = MB_ICONERROR
					bSilent = False
					ttsModule.DALNELIOBox(strMessage, strExtraSpeech, intButtons, intMsgType, bSilent, Me.Handle.ToInt32)
				ElseIf boolIncludePrimary = True Then 
					strMessage = Online.InsertAtWildCard(LocaleModule.GetMsg(4601), captureModule.Document(CInt(fileModule.ActiveDocumentTag())).Text)
					strExtraSpeech = ""
					intButtons = MB_OK
					intMsgType = MB_ICONERROR
					bSilent = False
					ttsModule.DALNELIOBox(strMessage, strExtraSpeech, intButtons, intMsgType, bSilent, Me.Handle.ToInt32)
				Else
					strMessage = Online.InsertAtWildCard(LocaleModule.GetMsg(4602), captureModule.Document(CInt(fileModule.ActiveDocumentTag())).Text)
					strExtraSpeech = ""
					intButtons = MB_OK
					intMsgType = MB_ICONERROR
					bSilent = False
					ttsModule.DALNELIOBox(strMessage, strExtraSpeech, intButtons, intMsgType, bSilent, Me.Handle.ToInt32)
				End If
			Else
				' Any nonzero result passes the active document's tag to
				' autoSpell.autoSpellInitDoc instead of showing a message.
				autoSpell.autoSpellInitDoc(fileModule.ActiveDocumentTag())
			End If
			
			' Both the zero and nonzero paths end here and close the dialog.
			Close()
		End If
	End Sub
End Class
