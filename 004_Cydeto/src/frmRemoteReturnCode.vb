' Runs a modal dialog that turns the checked-out network license into a return code. GenerateCode
' shows the form. On its first Activated event the form checks the license string, keeps the UI
' busy for a few seconds through MainValidate and tmrMain, then asks the Gatekeeper for the code
' and shows it selected. GenerateCode reads the result flag and the text box after ShowDialog
' returns. Option Compare Text makes the string tests case-insensitive.
Option Compare Text

Friend Class frmRemoteReturnCode
	Inherits System.Windows.Forms.Form
	
	' Globals
    Private bAlreadyActivated As Boolean
	''' <summary>
	''' This flag is set only once a non-empty code is produced, and GenerateCode returns it;
	''' bAlreadyActivated keeps the generation from running twice.
	''' </summary>
	Private bGeneratedValidCode As Boolean
	
	' main validation
	Private bValDone As Boolean
	''' <summary>
	''' Counts ticks from 1; the wait ends when it reaches VAL_SECONDS, so at a 1000 ms interval
	''' that is six ticks, about 6 seconds.
	''' </summary>
	Private bValPhase As Short
	Private Const VAL_SECONDS As Short = 7
	
	Public Function GenerateCode() As Boolean
		
        On Error GoTo EH
		
        ' Both flags are reset so each call generates again, even if this form instance was shown
        ' before.
        bAlreadyActivated = False
        bGeneratedValidCode = False
		Me.ShowDialog()
		GenerateCode = bGeneratedValidCode
		If bGeneratedValidCode = True Then
			' Read after ShowDialog returns; Cancel only hides the form, so its text box is still
			' there to read.
			SetLastNetLicenseReturnCode(txtReturnCode.Text)
		End If
		Me.Close()
		
		Exit Function
EH: 
		Assert(False, "frmRemoteReturnCode::GenerateCode()")
		Resume Next
	End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
        On Error GoTo EH
		
		' Hiding ends ShowDialog in GenerateCode, and the result stays whatever the Activated
		' handler set.
		Me.Hide()
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::cmdCancel_Click()")
		Resume Next
	End Sub
	
	
	Private Sub MainValidate(ByVal strMessage As String)
		
		On Error GoTo EH
		
		Dim nTempWindowMode As String
		
		nTempWindowMode = Me.Text
		Me.Text = strMessage
		txtReturnCode.Enabled = False
		cmdCancel.Enabled = False
		SetPointers(System.Windows.Forms.Cursors.WaitCursor)
		bValDone = False
		bValPhase = 1
		With Me.tmrMain
			.Interval = 1000
			.Enabled = True
		End With
		' Pumps messages so tmrMain can tick and the window repaints; input is held off only by
		' disabling the text box and Cancel.
		While bValDone = False
			System.Windows.Forms.Application.DoEvents()
		End While
		txtReturnCode.Enabled = True
		cmdCancel.Enabled = True
		Me.Text = nTempWindowMode
		SetPointers(System.Windows.Forms.Cursors.Default)
		
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::MainValidate()")
		Resume Next
	End Sub
	
    Private Sub frmRemoteReturnCode_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        
		On Error GoTo EH
		
        Dim strLicense As String
        Dim strCode As String
		
		' Activated fires again whenever the form regains focus, such as after a message box
		' closes, so this guard limits generation to once per GenerateCode call.
		If bAlreadyActivated = True Then Exit Sub
		SetTopmost()
        bAlreadyActivated = True
        bGeneratedValidCode = False
		
		' retrieve the license requested
        strLicense = frmReg.Gatekeeper.GetCheckedOutNetLicense()
		' The license must be non-empty and its first ¦-separated field must be "1"; otherwise an
		' error box is shown and no code is made.
		If strLicense = "" Or Piece(strLicense, "¦", 1) <> "1" Then
			' error
			SetNotTopmost()
			' Topmost is dropped so the message box can appear above this form, then restored.
			DALNELIOBox(GetMsg(8023), GetMsg(1023), 0, 64, 0, Me.Handle.ToInt32)
            SetTopmost()
			Exit Sub
		Else
			MainValidate(GetMsg(8021))
		End If

        ' Fields 3 to 8 of the license, with field 3 converted to Short, go to the Gatekeeper
        ' along with this machine's Cydeto machine code.
        strCode = frmReg.Gatekeeper.GenerateReturnCode(frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.PRODUCT_CYDETO), CStr(""), CShort(Piece(strLicense, "¦", 3)), Piece(strLicense, "¦", 4), Piece(strLicense, "¦", 5), Piece(strLicense, "¦", 6), Piece(strLicense, "¦", 7), Piece(strLicense, "¦", 8))
        If strCode = "" Then
            ' inform the user of the error
            SetNotTopmost()
            DALNELIOBox(GetMsg(8024), GetMsg(1023), 0, 64, 0, Me.Handle.ToInt32)
            SetTopmost()
            Exit Sub
        End If

        ' On success Cancel becomes the way to close, and the code is selected in full for
        ' copying; lblCopy, hidden in Load, now appears.
        cmdCancel.Enabled = True
        ProductLockDown()
        bGeneratedValidCode = True
        With txtReturnCode
            .Text = strCode
            .Focus()
            .SelectionStart = 0
            .SelectionLength = Len(.Text)
        End With
		lblCopy.Visible = True
		
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::Form_Activate()")
		Resume Next
	End Sub
	
	Private Sub LoadDesignerText()
		
		Me.Text = GetMsg(8020)
		cmdCancel.Text = GetMsg(1005)
		lblCopy.Text = GetMsg(8025)
		lblCode.Text = GetMsg(8022)
		
		InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmRemoteReturnCode_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
        On Error GoTo EH
		
		LoadDesignerText()

		lblCopy.Visible = False


		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::Form_Load()")
		Resume Next
	End Sub
	
	Private Sub tmrMain_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrMain.Tick
		
		On Error GoTo EH
		
		' With bValPhase starting at 1, ticks 1 to 5 return early, and tick 6 reaches 7, which
		' stops the timer and releases MainValidate's loop.
		bValPhase = bValPhase + 1
		If bValPhase < VAL_SECONDS Then Exit Sub
		tmrMain.Enabled = False
		bValDone = True
		
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::tmrMain_Timer()")
		Resume Next
	End Sub
	
	
	Private Sub SetPointers(ByVal nPointerStyle As System.Windows.Forms.Cursor)
		
		Dim i As Short
		
		' Errors are ignored so that a control which rejects the late-bound Cursor set does not
		' stop the rest.
		On Error Resume Next
		For i = 0 To Me.Controls.Count - 1
			CObj(Controls.Item(i)).Cursor = nPointerStyle
		Next 
		Me.Cursor = nPointerStyle
	End Sub
	
	Private Sub SetTopmost()
		
		On Error GoTo EH
		
		Me.TopMost = True
		
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::SetTopmost()")
		Resume Next
	End Sub
	
	Private Sub SetNotTopmost()
		
		On Error GoTo EH
		
		Me.TopMost = False
		
		Exit Sub
EH: 
		Assert(False, "frmRemoteReturnCode::SetNotTopmost()")
		Resume Next
	End Sub
End Class
