' Collects a license-to-go code in a modal dialog, checks it, and stores it as a checked-out
' network license. GetCode fills the labels, shows the form and returns whatever strEnteredCode
' holds once the form is hidden. cmdOK_Click hides the form only on success, while Cancel and
' every rejection path clear that field. Before checking, MainValidate blocks the form for a timed
' wait, driven by tmrMain through the shared bValDone and bValPhase fields. The decoded result is
' split into nine °-separated fields that must pass format, machine, version, channel and
' time-window checks before anything is saved. Option Compare Text makes every = and InStr
' comparison here case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Friend Class frmRemoteLTGCode
	Inherits System.Windows.Forms.Form
	
	Private bAlreadyActivated As Boolean
	
	''' <summary>
	''' Set by cmdOK_Click from the text box and read by GetCode after ShowDialog returns. It is
	''' cleared on cancel and on every rejection, so GetCode then returns an empty string.
	''' </summary>
	Private strEnteredCode As String
	
	''' <summary>
	''' Handshake between MainValidate and tmrMain_Tick: MainValidate sets bValPhase to 1 and spins
	''' until the tick handler sets bValDone.
	''' </summary>
	Private bValDone As Boolean
	Private bValPhase As Short
	''' <summary>
	''' Ticks are counted from bValPhase = 1, and the wait ends when bValPhase reaches this value,
	''' so 7 gives six one-second ticks, about six seconds.
	''' </summary>
	Private Const VAL_SECONDS As Short = 7
	
	''' <summary>
	''' Compared against CDbl of the second field, so a version of 10.9 is rejected while 11 or 11.5
	''' passes.
	''' </summary>
	Private Const MIN_CLIENT_VER As Short = 11 ' client MUST be this version or greater
	
	
	''' <summary>
	''' Clearing strEnteredCode before hiding makes GetCode return an empty string. Hiding rather
	''' than closing lets ShowDialog return to GetCode, which then closes the form.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		On Error GoTo ErrHandler
		
		strEnteredCode = ""
		
		Me.Hide()
		
		Exit Sub
		
' Each ErrHandler in this class asserts and then resumes at the statement after the one that
' failed, so a failing step is skipped rather than ending the procedure.
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::cmdCancel_Click()")
		Resume Next
	End Sub
	
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		On Error GoTo ErrHandler
		
		Dim strSystemCode As String
		Dim strProductVerNum As String
		Dim strLicenseCode As String
		Dim iChannels As Short
		Dim strCheckedOutNetLicenseMessage As String
		Dim strLCStartDate As String
		Dim strLCStartTime As String
		Dim strLCEndDate As String
		Dim strLCEndTime As String
		Dim strCompName As String
		
		
		Dim strReturnCode As String
		Dim strSaveLDC As String
		Dim strUserName As String
		
		Dim dTmpDate As Date
		Dim dStartDate As Date
		Dim dEndDate As Date
		
		Dim strTmpDate As String
		
		Dim iStartMsg As Integer
		Dim iEndMsg As Integer
		
		Dim X As Short
		Dim iAscChar As Short
		Dim strThisChar As String
		
		Dim bIsAdmin As Boolean
		
		Dim lrc As String
		
		Dim iMsg As Short
		Dim strMsg As String
		Dim strTitle As String
		Dim lFlags As Integer
		Dim bSecondaryOK As Boolean
		
		' Kept so EndOfOKButton can put this value back after any rejected attempt, leaving it as
		' it was before OK was pressed.
		strSaveLDC = frmReg.Gatekeeper.GetLDC
		strEnteredCode = txtLTGCode.Text
		
		If strEnteredCode = "" Then
			SetNotTopmost()
			iMsg = 8011
			strMsg = GetMsg(iMsg) ' enter code
			iMsg = 1023 ' license-to-go code
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			SetTopmost()
			GoTo EndOfOKButton
		End If
		
		iMsg = 8009
		MainValidate(GetMsg(iMsg)) 'verifying code - please wait...
		
		' An empty result leads straight to the problem message and no field is parsed.
		lrc = frmReg.Gatekeeper.ValidateLTGCode(strEnteredCode)
		
		If lrc = "" Then
			SetNotTopmost()
			
			iMsg = 8006
			strTitle = GetMsg(iMsg) ' there was a problem...
			iMsg = 7998 ' license-to-go
			strMsg = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strTitle), (strMsg), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' Fields are taken by position from the °-separated result: system code, product version,
		' license code, channel count, start date, start time, end date, end time and computer
		' name.
		strSystemCode = Piece(lrc, "°", 1)
		strProductVerNum = Piece(lrc, "°", 2)
		strLicenseCode = Piece(lrc, "°", 3)
		' If the fourth field is not numeric, CShort raises an error and the handler resumes at
		' the next line. iChannels then keeps its default of 0, which the check below rejects.
		iChannels = CShort(Piece(lrc, "°", 4))
		strLCStartDate = Piece(lrc, "°", 5)
		strLCStartTime = Piece(lrc, "°", 6)
		strLCEndDate = Piece(lrc, "°", 7)
		strLCEndTime = Piece(lrc, "°", 8)
		strCompName = Piece(lrc, "°", 9)
		
		
		If strSystemCode = "" Or strProductVerNum = "" Or iChannels = 0 Or strLCStartDate = "" Or strLCStartTime = "" Or strLCEndDate = "" Or strLCEndTime = "" Or strCompName = "" Then
			
			SetNotTopmost()
			
			iMsg = 8007
			strMsg = GetMsg(iMsg) ' code was invalid
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' Together with the character loop, this limits the license code to at most 25 characters,
		' each printable and outside the listed punctuation set.
		If Len(strLicenseCode) > 25 Then
			
			SetNotTopmost()
			
			iMsg = 8005
			strTitle = GetMsg(iMsg) ' the code you entered is malformed
			iMsg = 7998 ' license-to-go
			strMsg = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strTitle), (strMsg), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		For X = 1 To Len(strLicenseCode)
			strThisChar = Mid(strLicenseCode, X, 1)
			iAscChar = Asc(strThisChar)
			' Accepts character codes 32 through 127; control characters and anything above 127
			' are rejected.
			If iAscChar < Asc(" ") Or iAscChar > 127 Then
				
				SetNotTopmost()
				
				iMsg = 8005
				strMsg = GetMsg(iMsg) 'the code you entered is malformed
				iMsg = 7998
				strTitle = GetMsg(iMsg) ' license-to-go
				lFlags = 0
				bSecondaryOK = False
				DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
				
				SetTopmost()
				
				GoTo EndOfOKButton
			End If
			
			' The doubled quote inside the literal adds the quote character itself to the rejected
			' set.
			If InStr("*+,/:;<=>?[\]|""", strThisChar) <> 0 Then
				
				SetNotTopmost()
				
				iMsg = 8005
				strMsg = GetMsg(iMsg) 'the code you entered is malformed
				iMsg = 7998
				strTitle = GetMsg(iMsg) ' license-to-go
				lFlags = 0
				bSecondaryOK = False
				DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
				
				SetTopmost()
				
				GoTo EndOfOKButton
			End If
		Next 
		
		'check for too many pieces, rejects..
		If Piece(lrc, "°", 10) <> "" Then
			
			SetNotTopmost()
			
			iMsg = 8007
			strMsg = GetMsg(iMsg) ' code was invalid
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' MachineCode for K3_LTG is the same value GetCode shows in lblSystemCode, so a code whose
		' first field differs from it fails here.
		If strSystemCode <> frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.K3_LTG) Then
			
			SetNotTopmost()
			
			iMsg = 8001
			strTitle = GetMsg(iMsg) ' the code is invalid...
			
			iMsg = 7998 ' license-to-go
			strMsg = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strTitle), (strMsg), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		'Check for minimum Client version
		If CDbl(strProductVerNum) < MIN_CLIENT_VER Then
			
			SetNotTopmost()
			
			iMsg = 8002
			strMsg = GetMsg(iMsg) ' the client version is lower than than needed
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' Only 1, 2 or 3 channels are accepted.
		If (iChannels <> 1) And (iChannels <> 2) And (iChannels <> 3) Then
			
			SetNotTopmost()
			
			iMsg = 8000
			strTitle = GetMsg(iMsg) ' this is not a valid license-to-go code
			iMsg = 7998 ' license-to-go
			strMsg = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strTitle), (strMsg), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		If strLCStartDate = "" Or strLCStartTime = "" Or strLCEndDate = "" Or strLCEndTime = "" Then
			
			SetNotTopmost()
			
			iMsg = 7999
			strMsg = GetMsg(iMsg) 'license time seems invalid
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' Now is captured once, so both the start and end checks compare against the same instant.
		dTmpDate = Now
		
		If UseAmericanDateFormats = False Then
			' When American formats are off, the first two hyphen-separated parts are swapped
			' before CDate parses them. A date written as a-b-c is parsed as b-a-c, with the time
			' appended after a space.
			strTmpDate = Piece(strLCStartDate, "-", 2) & "-" & Piece(strLCStartDate, "-", 1) & "-" & Piece(strLCStartDate, "-", 3) & " " & strLCStartTime
			dStartDate = CDate(strTmpDate)
		Else
			dStartDate = CDate(strLCStartDate & " " & strLCStartTime)
		End If
		
		' The difference runs from start to now; a result under one second means the window starts
		' now or later, so it has not begun.
		If DateDiff(DateInterval.Second, dStartDate, dTmpDate) < 1 Then
			
			SetNotTopmost()
			
			iMsg = 8003
			strMsg = GetMsg(iMsg) ' license-to-go has not begun, or due to a comp clock problem, has not begun
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		
		If UseAmericanDateFormats = False Then
			strTmpDate = Piece(strLCEndDate, "-", 2) & "-" & Piece(strLCEndDate, "-", 1) & "-" & Piece(strLCEndDate, "-", 3) & " " & strLCEndTime
			dEndDate = CDate(strTmpDate)
		Else
			dEndDate = CDate(strLCEndDate & " " & strLCEndTime)
		End If
		
		' Here the difference runs from now to the end, so less than one remaining second counts
		' as expired.
		If DateDiff(DateInterval.Second, dTmpDate, dEndDate) < 1 Then
			
			SetNotTopmost()
			
			iMsg = 8004
			strMsg = GetMsg(iMsg) ' the license-to-go has ended, or, due to a computer problem, the clock is incorrectly set
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		
		' Rejects windows whose end is not at least one second after their start.
		If DateDiff(DateInterval.Second, dStartDate, dEndDate) < 1 Then
			
			SetNotTopmost()
			
			iMsg = 7999
			strMsg = GetMsg(iMsg) 'license time seems invalid
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		'clear out any other checked out net licenses
		If frmReg.Gatekeeper.GetCheckedOutNetLicense <> "" Then
			' Any existing checked-out license is removed, so the new one replaces it rather than
			' sitting beside it.
			frmReg.Gatekeeper.RemoveCheckedOutNetLicense()
		End If
		
		
		' A return value of 1 means success; any other value goes to the restore path.
		If frmReg.Gatekeeper.SaveCheckedOutNetLicenseEx(strLicenseCode, iChannels, strLCStartDate, strLCStartTime, strLCEndDate, strLCEndTime, strCompName) <> 1 Then
			
			SetNotTopmost()
			
			iMsg = 8008
			strMsg = GetMsg(iMsg) ' couldn't save
			iMsg = 7998 ' license-to-go
			strTitle = GetMsg(iMsg)
			lFlags = 0
			bSecondaryOK = False
			DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
			
			SetTopmost()
			
			GoTo EndOfOKButton
		End If
		
		' After a successful save, the check time is recorded and the last return code is cleared,
		' so the next Load shows no previous-return line. The license code then becomes
		' sMyNetworkUserName.
		SetLastNetLicCheckDate()
		SetLastNetLicenseReturnCode("")
		sMyNetworkUserName = strLicenseCode
		
		SetNotTopmost()
		
		iMsg = 7995
		strMsg = GetMsg(iMsg) ' the license-to-go has been saved to this client run-time
		iMsg = 7998 ' license-to-go
		strTitle = GetMsg(iMsg)
		lFlags = 0
		bSecondaryOK = False
		DALNELIOBox((strMsg), (strTitle), (lFlags), (64), (bSecondaryOK), (Me.Handle.ToInt32))
		
		' strEnteredCode still holds the code here, so GetCode returns it.
		Me.Hide()
		
		Exit Sub
		
' Shared exit for every rejection: restores the LDC, clears strEnteredCode and selects the text
' box contents so the user can retype.
EndOfOKButton:
		frmReg.Gatekeeper.SaveLDC(strSaveLDC)
		
		strEnteredCode = ""
		
		With txtLTGCode
			.Focus()
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		
		Exit Sub
		
ErrHandler:
		Assert(False, "frmRemoteLTGCode::cmdOK_Click()")
		Resume Next
	End Sub
	
	''' <summary>
	''' Fills the system code and version labels, then shows the form modally. The result is read
	''' after ShowDialog returns, once OK has succeeded or the dialog was cancelled, and before
	''' Close runs.
	''' </summary>
	Public Function GetCode() As String
		
		On Error GoTo ErrHandler
		
		Dim tmpLDC As String
		
		tmpLDC = ""
		
		lblSystemCode.Text = GetMsg(1763) & ": " & frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.K3_LTG)
		lblVersion.Text = GetMsg(8010) & "22.0"
		
		strEnteredCode = ""
		
		Me.ShowDialog()
		
		tmpLDC = strEnteredCode
		
		Me.Close()
		
		GetCode = tmpLDC
		
		Exit Function
		
ErrHandler:
		Assert(False, "frmRemoteLTGCode::GetCode()")
		Resume Next
	End Function
	
	''' <summary>
	''' Builds a date stamp and a time stamp from DateString (MM-dd-yyyy) and TimeString (HH:mm:ss)
	''' and joins them with §. It passes them to SetClientCC and returns True only when that call
	''' returns 1.
	''' </summary>
	Private Function SetLastNetLicCheckDate() As Boolean
		On Error GoTo ErrHandler
		
		SetLastNetLicCheckDate = True
		
		Dim dtDate As String
		Dim dtTime As String
		Dim sCC As String
		Dim sTimeCC As String
		Dim clientCC As Short
		
		dtDate = DateString
		' Date parts are taken in the order month, year, day; each is padded to two characters,
		' and the four-character year passes through unchanged.
		sCC = PadDatePiece(Piece(dtDate, "-", 1)) & PadDatePiece(Piece(dtDate, "-", 3)) & PadDatePiece(Piece(dtDate, "-", 2))
		dtTime = TimeString
		' Time parts are reordered as minutes, seconds, hours, so 09:05:30 gives 053009.
		sTimeCC = PadDatePiece(Piece(dtTime, ":", 2)) & PadDatePiece(Piece(dtTime, ":", 3)) & PadDatePiece(Piece(dtTime, ":", 1))
		
		clientCC = frmReg.Gatekeeper.SetClientCC(sCC & "§" & sTimeCC)
		
		SetLastNetLicCheckDate = (clientCC = 1)
		
		Exit Function
		
ErrHandler:
		Assert(False, "frmRemoteLTGCode::SetLastNetLicCheckDate()")
		Resume Next
	End Function
	
	''' <summary>
	''' Left-pads to two characters: an empty piece becomes 00, 7 becomes 07, and anything two or
	''' more characters long is returned unchanged.
	''' </summary>
	Private Function PadDatePiece(ByVal sPiece As String) As String
		On Error GoTo ErrHandler
		
		PadDatePiece = sPiece
		
		If Len(sPiece) = 0 Then
			PadDatePiece = "00"
		ElseIf Len(sPiece) = 1 Then
			PadDatePiece = "0" & sPiece
		End If
		
		Exit Function
		
ErrHandler:
		Assert(False, "frmRemoteLTGCode::PadDatePiece()")
		Resume Next
	End Function
	
	
	''' <summary>
	''' Shows strMessage as the caption, disables input and sets the wait cursor. It then pumps
	''' messages until tmrMain_Tick sets bValDone, and finally restores the controls, caption and
	''' cursor. cmdOK_Click continues only after the wait, and input stays disabled for the whole of
	''' it.
	''' </summary>
	Private Sub MainValidate(ByVal strMessage As String)
		On Error GoTo ErrHandler
		
		Dim strTmpCap As String
		
		strTmpCap = Me.Text
		
		Me.Text = strMessage
		
		
		txtLTGCode.Enabled = False
		cmdOK.Enabled = False
		cmdCancel.Enabled = False
		
		SetPointers(System.Windows.Forms.Cursors.WaitCursor)
		
		' Both fields are reset before the timer starts, so a finished earlier wait cannot end
		' this one at once.
		bValDone = False
		
		bValPhase = 1
		
		With tmrMain
			.Interval = 1000
			.Enabled = True
		End With
		
		' DoEvents keeps the UI thread processing messages, which is what lets the timer's Tick
		' event run and end this loop.
		Do While bValDone = False
			System.Windows.Forms.Application.DoEvents()
		Loop 
		
		txtLTGCode.Enabled = True
		cmdOK.Enabled = True
		cmdCancel.Enabled = True
		
		
		Me.Text = strTmpCap
		
		SetPointers(System.Windows.Forms.Cursors.Default)
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::MainValidate()")
		Resume Next
	End Sub
	
	
	Private Sub frmRemoteLTGCode_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		On Error GoTo ErrHandler
		
		' Topmost is set only on the first activation. The message paths switch it off and back on
		' around each DALNELIOBox.
		If bAlreadyActivated Then Exit Sub
		
		bAlreadyActivated = True
		
		SetTopmost()
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::Form_Activate()")
		Resume Next
	End Sub
	
	
	
	Private Sub LoadDesignerText()
		Me.Text = GetMsg(7997) ' license-to-go code
		cmdCancel.Text = GetMsg(1001) ' cancel
		cmdOK.Text = GetMsg(1000) ' ok
		lblPrevReturn.Text = GetMsg(8013)
		lblAdministrator.Text = GetMsg(8012)
		lblDirections.Text = GetMsg(7996)
		lblCode.Text = GetMsg(10406)
		
		Call InjectBoundsIntoWinForm(Me)
		
	End Sub
	
	Private Sub frmRemoteLTGCode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error GoTo ErrHandler
		
		Dim strLastCode As String
		
		LoadDesignerText()
		bAlreadyActivated = False
		
		strLastCode = GetLastNetLicenseReturnCode
		
		' 265 is the base height; 290 leaves room for lblPrevReturn when a previous return code
		' exists.
		Me.Height = 265
		If strLastCode <> "" Then
			lblPrevReturn.Text = GetMsg(8013) & strLastCode
			Me.Height = 290
		End If
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::Form_Load()")
		Resume Next
	End Sub
	
	
	''' <summary>
	''' Each one-second tick advances bValPhase. Starting from 1, the sixth tick brings it to 7,
	''' which stops the timer and sets bValDone, ending MainValidate's loop.
	''' </summary>
	Private Sub tmrMain_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrMain.Tick
		On Error GoTo ErrHandler
		
		bValPhase = bValPhase + 1
		If bValPhase < VAL_SECONDS Then Exit Sub
		
		tmrMain.Enabled = False
		bValDone = True
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::tmrMain_Timer()")
		Resume Next
	End Sub
	
	
	''' <summary>
	''' Applies the cursor to each direct child of the form and then to the form itself; On Error
	''' Resume Next lets a failing control be skipped without stopping the rest.
	''' </summary>
	Private Sub SetPointers(ByVal nPointerStyle As System.Windows.Forms.Cursor)
		On Error Resume Next
		
		Dim I As Short
		
		For I = 0 To Me.Controls.Count - 1
			CObj(Me.Controls.Item(I)).Cursor = nPointerStyle
		Next 
		
		Me.Cursor = nPointerStyle
	End Sub
	
	Private Sub SetTopmost()
		On Error GoTo ErrHandler
		
		Me.TopMost = True
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::SetTopmost()")
		Resume Next
	End Sub
	
	Private Sub SetNotTopmost()
		On Error GoTo ErrHandler
		
		Me.TopMost = False
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRemoteLTGCode::SetNotTopmost()")
		Resume Next
	End Sub
End Class
