' Lets the user pick one of three account-type options during online registration and stores the
' choice in shared registration state. DoLoad runs once, from either Load or SetNoNewAccounts,
' whichever comes first. It fills an index array from the designer radio buttons, loads localized
' captions and selects the first option. Next turns the checked option into a logon type and
' closes with OK, while Cancel or a user close sets the shared cancel flag.
Option Strict Off
Option Explicit On

Partial Friend Class frmRegistrationAccountType
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Slots 0 to 2 hold _optAccountType_0 to _optAccountType_2, and a slot's index is the logon
	''' type Next stores for it.
	''' </summary>
	Private arrOptAccountType(2) As System.Windows.Forms.RadioButton
	
	''' <summary>
	''' Keeps DoLoad from running a second time, so the checked option is not reset to 0.
	''' </summary>
	Private bLoaded As Boolean
	
	Public Sub SetNoNewAccounts(ByVal bNoNewAccounts As Boolean)
		
		On Error GoTo ErrHandler
		
		' This can run before the form is loaded, so the array must be filled before slot 2 is
		' used.
		If (bLoaded = False) Then
			DoLoad()
		End If
		
		
		Me.Visible = False
		
		' Passing True disables only option 2, the one Next maps to logon type 2.
		arrOptAccountType(2).Enabled = Not bNoNewAccounts
		
StandardExit: 
		On Error GoTo 0
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRegistrationAccountType::SetNoNewAccounts()")
		Resume Next
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		On Error GoTo ErrHandler
		
		
		bOnlineRegData_CancelFlag = True
		
		Me.Close()
StandardExit: 
		On Error GoTo 0
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRegistrationAccountType::cmdCancel_Click()")
		Resume Next
	End Sub
	
	Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
		
		On Error Resume Next
		
		SpeakButton(GetMsg(1022))
	End Sub
	
	Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
		
		
		On Error GoTo ErrHandler
		
		' Option 2 is tested first, and if neither 2 nor 0 is checked the value falls through to
		' 1.
		If (arrOptAccountType(2).Checked) Then
			nOnlineRegData_LogonType = 2
		Else
			If (arrOptAccountType(0).Checked) Then
				nOnlineRegData_LogonType = 0
			Else
				nOnlineRegData_LogonType = 1
			End If
		End If
		
		Me.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.Close()
StandardExit: 
		On Error GoTo 0
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRegistrationAccountType::cmdOK_Click()")
		Resume Next
	End Sub
	
	Private Sub cmdNext_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Enter
		
		On Error Resume Next
		
		SpeakButton(GetMsg(7868))
	End Sub
	
	
	Private Sub frmRegistrationAccountType_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
		
		Me.TopMost = True
	End Sub
	
	Private Sub frmRegistrationAccountType_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		
		Select Case e.CloseReason
			Case System.Windows.Forms.CloseReason.UserClosing
				' A user close without Next leaves DialogResult as Cancel, so it counts as
				' cancelling; after Next sets OK the flag is left alone.
				If (Me.DialogResult = System.Windows.Forms.DialogResult.Cancel) Then
					bOnlineRegData_CancelFlag = True
				End If
		End Select
	End Sub
	
	
	
	Private Sub LoadDesignerText()
		
		Me.Text = GetMsg(7905)
		cmdCancel.Text = GetMsg(1001)
		cmdNext.Text = GetMsg(7863)
		_optAccountType_1.Text = GetMsg(7903)
		_optAccountType_0.Text = GetMsg(7906)
		_optAccountType_2.Text = GetMsg(7902)
		
		InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmRegistrationAccountType_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		On Error GoTo ErrHandler
		
		If (bLoaded = False) Then
			DoLoad()
		End If
		
StandardExit: 
		On Error GoTo 0
		Exit Sub
		
ErrHandler: 
		Assert(False, "frmRegistrationAccountType::Form_Load()")
		Resume Next
	End Sub
	
	Private Sub DoLoad()
		
		bLoaded = True
		
		arrOptAccountType(0) = _optAccountType_0
		arrOptAccountType(1) = _optAccountType_1
		arrOptAccountType(2) = _optAccountType_2
		
		LoadDesignerText()
		
		' Default selection, which gives logon type 0 if the user presses Next straight away.
		arrOptAccountType(0).Checked = True
	End Sub
	
	Private Sub optAccountType_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optAccountType_1.Enter, _optAccountType_0.Enter, _optAccountType_2.Enter
		
		
		
		' Finds which option raised the event from its position in the array, so the right caption
		' is spoken.
		Dim Index As Short = GetObjectIndex(arrOptAccountType, eventSender)
		
		
		On Error Resume Next
		SpeakButton(arrOptAccountType(Index).Text)
		
	End Sub
End Class
