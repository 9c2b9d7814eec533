' Dialog for choosing which of eight highlight kinds to extract into column notes, and which
' column each kind goes to, then running that extraction on the active document. Load fills the
' check boxes and column boxes from the stored highlight settings and then clears two change
' flags. The change handlers set those flags, so OK writes back only the groups the user touched.
' OK refuses to go on while no highlight is checked, then saves any changes, runs the extraction
' and reports the outcome.
Option Strict Off
Option Explicit On
Imports System.ComponentModel

Partial Public Class frmExtractToColNote
	Inherits System.Windows.Forms.Form
	
	'to keep track if the user has made any changes
	Dim IsInitializing As Boolean
	''' <summary>
	''' Set by the change handlers, reset at the end of Load and read by OK to decide which settings
	''' get written back.
	''' </summary>
	Dim highlightOptionsChanged, colNumChanged As Boolean
	
	''' <summary>
	''' Any edit to a column box marks all eight column values for saving, not only the box that
	''' changed.
	''' </summary>
	Private Sub HighlightText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextYellowCol.TextChanged, TextGreenCol.TextChanged, TextCyanCol.TextChanged, TextMagentaCol.TextChanged, TextPeachCol.TextChanged, TextGrayCol.TextChanged, TextRCol.TextChanged, TextBCol.TextChanged
		If IsInitializing Then Exit Sub
		
		colNumChanged = True
	End Sub
	
	Private Sub HighlightChk_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckYellow.CheckStateChanged, CheckGreen.CheckStateChanged, CheckMagenta.CheckStateChanged, CheckCyan.CheckStateChanged, CheckPeach.CheckStateChanged, CheckGray.CheckStateChanged, CheckRedCircle.CheckStateChanged, CheckBlueCircle.CheckStateChanged
		If IsInitializing Then Exit Sub
		
		highlightOptionsChanged = True
	End Sub
	
	''' <summary>
	''' Accepts only a non-blank number greater than 0 and at most 3. For example, "4" and "abc"
	''' both fall through to the message, while "2.5" passes.
	''' </summary>
	Private Sub HighlightText_Validating(ByVal sender As Object, ByVal e As CancelEventArgs) Handles TextYellowCol.Validating, TextGreenCol.Validating, TextCyanCol.Validating, TextMagentaCol.Validating, TextPeachCol.Validating, TextGrayCol.Validating, TextRCol.Validating, TextBCol.Validating
		Dim colText As TextBox = DirectCast(sender, TextBox)
		
		' This branch is left empty so a blank box reaches the message below.
		If colText.Text = "" Then
			'a blank column is not accepted
		ElseIf IsNumeric(colText.Text) AndAlso (CDbl(colText.Text) > 0 And CDbl(colText.Text) <= 3) Then
			'valid input
			Exit Sub
		End If
		MessageBox.Show(GetMsg(4638), GetMsg(4634))
		' Cancelling keeps focus in this box until it holds an accepted value.
		e.Cancel = True
	End Sub
	
	''' <summary>
	''' All eight column labels share one message and all eight column boxes share one tooltip. The
	''' cyan check box text set here is replaced in Load by getHighlightName(3).
	''' </summary>
	Sub LoadDesignerText()
		Label_highlights.Text = GetMsg(4637)
		LabelYCol.Text = GetMsg(4633)
		LabelGCol.Text = GetMsg(4633)
		LabelCCol.Text = GetMsg(4633)
		LabelMCol.Text = GetMsg(4633)
		LabelPCol.Text = GetMsg(4633)
		LabelGrayCol.Text = GetMsg(4633)
		LabelRCol.Text = GetMsg(4633)
		LabelBCol.Text = GetMsg(4633)
		CheckCyan.Text = GetMsg(4632)
		OKButton.Text = GetMsg(1000)
		btnCancel.Text = GetMsg(1001)
		btnHelp.Text = GetMsg(1002)
		Me.Text = GetMsg(4635)
		ToolTip1.SetToolTip(TextYellowCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextGreenCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextCyanCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextMagentaCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextPeachCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextGrayCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextRCol, GetMsg(4640))
		ToolTip1.SetToolTip(TextBCol, GetMsg(4640))
		InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmExtractToColNote_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		LoadDesignerText()
		
		initHighlightExtract()
		
		' Index order 1 to 8 maps to yellow, green, cyan, magenta, peach, gray, red circle and
		' blue circle. OK uses the same order.
		CheckYellow.Text = getHighlightName(1)
		CheckGreen.Text = getHighlightName(2)
		CheckCyan.Text = getHighlightName(3)
		CheckMagenta.Text = getHighlightName(4)
		CheckPeach.Text = getHighlightName(5)
		CheckGray.Text = getHighlightName(6)
		CheckRedCircle.Text = getHighlightName(7)
		CheckBlueCircle.Text = getHighlightName(8)
		
		' With Option Strict Off the stored integer converts straight to a CheckState: 0 is
		' Unchecked, 1 is Checked and 2 is Indeterminate.
		CheckYellow.CheckState = getHighlightEnableInt(1)
		CheckGreen.CheckState = getHighlightEnableInt(2)
		CheckCyan.CheckState = getHighlightEnableInt(3)
		CheckMagenta.CheckState = getHighlightEnableInt(4)
		CheckPeach.CheckState = getHighlightEnableInt(5)
		CheckGray.CheckState = getHighlightEnableInt(6)
		CheckRedCircle.CheckState = getHighlightEnableInt(7)
		CheckBlueCircle.CheckState = getHighlightEnableInt(8)
		
		' The CheckState assignments above raise CheckStateChanged, so the flag is cleared only
		' after them.
		highlightOptionsChanged = False
		
		TextYellowCol.Text = getHighlightCol(1)
		TextGreenCol.Text = getHighlightCol(2)
		TextCyanCol.Text = getHighlightCol(3)
		TextMagentaCol.Text = getHighlightCol(4)
		TextPeachCol.Text = getHighlightCol(5)
		TextGrayCol.Text = getHighlightCol(6)
		TextRCol.Text = getHighlightCol(7)
		TextBCol.Text = getHighlightCol(8)
		
		' Likewise, setting the column texts raised TextChanged, so this reset must come after
		' those assignments.
		colNumChanged = False
	End Sub
	
	' Set the column number as well as the enable for each highlight.
	Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
		
		Dim nRetVal As Integer
		Dim tag As Short = ActiveDocumentTag()
		
		If Document(tag).TextBox IsNot Document(tag).TextBox1 Then
			Document(tag).TextBox = Document(tag).TextBox1
		End If
		
		' In this debug mode, with the shift mask bit set, the dialog closes without doing
		' anything when the image control is hidden and the text is empty.
		If bCPDebug Then
			If (nShiftState And vbOldSchoolShiftMask) <> 0 Then
				If Not GetImageControlVisible(Document(tag).ImageControl) Then
					If Document(tag).TextBox.TextLength = 0 Then
						Me.Close()
						Exit Sub
					End If
				End If
			End If
		End If
		
		' Returning without closing leaves the dialog open so the user can check at least one
		' highlight.
		If CheckYellow.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckGreen.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckCyan.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckMagenta.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckPeach.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckGray.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckRedCircle.CheckState = System.Windows.Forms.CheckState.Unchecked And CheckBlueCircle.CheckState = System.Windows.Forms.CheckState.Unchecked Then
			DALNELIOBox(GetMsg(4639), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32)
			Exit Sub
		End If
		
		initHighlightExtract()
		
		'highlight col numbers only update if changed
		If colNumChanged Then
			' CShort rounds the validated text, so "2.5" is stored as 2.
			setHighlightCol(1, CShort(TextYellowCol.Text))
			setHighlightCol(2, CShort(TextGreenCol.Text))
			setHighlightCol(3, CShort(TextCyanCol.Text))
			setHighlightCol(4, CShort(TextMagentaCol.Text))
			setHighlightCol(5, CShort(TextPeachCol.Text))
			setHighlightCol(6, CShort(TextGrayCol.Text))
			setHighlightCol(7, CShort(TextRCol.Text))
			setHighlightCol(8, CShort(TextBCol.Text))
		End If
		
		If highlightOptionsChanged Then
			' Each check box state is stored as its numeric value: 0, 1 or 2.
			setHighlightEnableInt(1, CShort(CheckYellow.CheckState))
			setHighlightEnableInt(2, CShort(CheckGreen.CheckState))
			setHighlightEnableInt(3, CShort(CheckCyan.CheckState))
			setHighlightEnableInt(4, CShort(CheckMagenta.CheckState))
			setHighlightEnableInt(5, CShort(CheckPeach.CheckState))
			setHighlightEnableInt(6, CShort(CheckGray.CheckState))
			setHighlightEnableInt(7, CShort(CheckRedCircle.CheckState))
			setHighlightEnableInt(8, CShort(CheckBlueCircle.CheckState))
			' CInt of a Boolean gives -1 for True and 0 for False, so a True setting is saved as
			' "-1".
			SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\StudySkills", "HighlightLineBreaksEnable", CStr(CInt(gHilightBlankLinesEnable)))
		End If
		
		
		' With a negative tag the settings are still saved, but no extraction runs and the dialog
		' simply closes.
		If tag >= 0 Then
			Dim sStatus As String = GetMsg(4636)
			UpdateStatusDisplay(sStatus)
			' The lock is held only while ExtractHighlightsToColNotes runs and is released before
			' the status display is cleared.
			bLockStatusText = True
			KWSLogDataPoint(Datapoints.ActionIndex.EXTRACTTOCOLUMNNOTES, "")
			nRetVal = ExtractHighlightsToColNotes()
			bLockStatusText = False
			ClearStatusDisplay()
			If nRetVal = 0 Then
				' Checked counts as 1, so all eight checked sums to 8 and picks the first message.
				' Seven checked sums to 7 and picks the second.
				If CheckYellow.CheckState + CheckGreen.CheckState + CheckCyan.CheckState + CheckMagenta.CheckState + CheckPeach.CheckState + CheckGray.CheckState + CheckRedCircle.CheckState + CheckBlueCircle.CheckState = 8 Then
					DALNELIOBox(InsertAtWildCard(GetMsg(4630), Document(tag).Text), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32)
				Else
					DALNELIOBox(InsertAtWildCard(GetMsg(4631), Document(tag).Text), "", MB_OK, MB_ICONERROR, False, Me.Handle.ToInt32)
				End If
				Document(tag).Activate()
			Else
				' Spell setup uses a freshly read active document tag rather than the tag saved at
				' the start.
				Call autoSpell.autoSpellInitDoc(ActiveDocumentTag())
			End If
		End If
		' Every path that gets past the no-selection check ends by closing the dialog.
		Me.Close()
	End Sub
	
	Private Sub CancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		Me.Close()
	End Sub
	
	Private Sub HelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
		HelpTopic("dboxes/file_menu/db_Extract_to_ColNotes")
	End Sub
End Class
