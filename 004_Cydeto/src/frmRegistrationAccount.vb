' Shows a registration logon dialog whose fields depend on the shared logon type: username and
' password, username, password and verification, or serial number only. The Next button checks the
' entries, copies them into the shared strOnlineRegData_* variables and into the registration
' client's login parameters, submits the login and waits for the server's reply. The outcome goes
' back to the caller through the shared bOnlineRegData_GotAccount and bOnlineRegData_CancelFlag
' flags and the form's DialogResult. Focus and key events speak field names and typed characters
' through the text-to-speech module.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Friend Class frmRegistrationAccount
	Inherits System.Windows.Forms.Form
	
	Private bActivated As Boolean
	
	''' <summary>
	''' Clears the got-account flag as well as setting cancel, so a success from an earlier attempt
	''' is not reported after the user cancels.
	''' </summary>
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo ErrHandler
        bOnlineRegData_CancelFlag = True
        bOnlineRegData_GotAccount = False
        Me.Close()

        Exit Sub
ErrHandler:
        Assert(False, "frmRegistrationAccount::cmdCancel_Click()")
        ' Resume Next continues with the statement after the one that failed, so the form still
        ' closes if setting a flag raised an error.
        Resume Next
	End Sub
	
	Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
		On Error Resume Next
        SpeakButton(GetMsg(1022))
	End Sub
	
	''' <summary>
	''' Only a SUCCEEDED server status sets DialogResult to OK and closes the form. Every other path
	''' shows a message and leaves the dialog open for another try.
	''' </summary>
	Private Sub CmdNext_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Click
        On Error GoTo ErrHandler
        ' The character checks run on username and password even in serial mode, where both boxes
        ' are hidden. Empty text passes, so this only matters if they hold text.
        If ValidateCharacters(txtUserName, GetMsg(1020)) = False Then Exit Sub
        If ValidateCharacters(txtPassword, GetMsg(1021)) = False Then Exit Sub
        If txtVerify.Visible = True Then
            If ValidateCharacters(txtVerify, GetMsg(7881)) = False Then Exit Sub
        End If

        ' Serial mode needs only the serial number. The name/password modes need both fields
        ' non-empty before the verify comparison below.
        If nOnlineRegData_LogonType = REG_LOGONTYPE_NAMEPASS_SERIAL Then
            If txtSN.Text = "" Then
                DALNELIOBox(GetMsg(7884)) 'You must enter the serial number.
                txtSN.Focus()
                Exit Sub
            End If
            strOnlineRegData_SerialNumber = VB.Trim(txtSN.Text)
            ' The confirmation echoes the serial as typed, not the trimmed copy saved on the line
            ' above.
            DALNELIOBox(GetMsg(7864) & txtSN.Text & GetMsg(7862))
        Else
            If txtUserName.Text = "" Then
                DALNELIOBox(GetMsg(7885)) 'You must enter your username in the provided space.
                txtUserName.Focus()
                Exit Sub
            End If
            If txtPassword.Text = "" Then
                DALNELIOBox(GetMsg(7886)) 'You must enter your password in the provided space.
                txtPassword.Focus()
                Exit Sub
            End If
        End If

        If nOnlineRegData_LogonType = REG_LOGONTYPE_NAMEPASS_VERIFY Then
            ' An ordinal comparison keeps this check case-sensitive, although Option Compare Text
            ' would make a plain = comparison ignore case.
            If Not String.Equals(txtPassword.Text, txtVerify.Text, StringComparison.Ordinal) Then
                DALNELIOBox(GetMsg(7887)) 'The password and verification fields must match.
                txtVerify.Focus()
                Exit Sub
            End If
        End If

        strOnlineRegData_UserName = VB.Trim(txtUserName.Text)
        strOnlineRegData_Password = VB.Trim(txtPassword.Text)

        ' The LogonType parameter's Options is a pipe-separated list, and the logon type number
        ' indexes it from zero. For example, Options "x|y|z" with type 1 submits "y", so the
        ' option order must match the REG_LOGONTYPE_* values.
        Dim logonTypeParam As Object = frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.LogonType)
        Dim aLogonTypeOption() As String = Split(logonTypeParam.Options, "|")
        logonTypeParam = Nothing


        ' Each branch blanks the fields the other mode uses, so values left from an earlier
        ' attempt in a different mode are not submitted.
        If nOnlineRegData_LogonType = REG_LOGONTYPE_NAMEPASS_SERIAL Then
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.LogonType).Value = aLogonTypeOption(nOnlineRegData_LogonType)
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.Serial).Value = strOnlineRegData_SerialNumber
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.UserName).Value = ""
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.Password).Value = ""
        Else
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.LogonType).Value = aLogonTypeOption(nOnlineRegData_LogonType)
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.Serial).Value = ""
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.UserName).Value = strOnlineRegData_UserName
            frmReg.RegClient.Login.Parameters(ParameterManager.ParmId.Password).Value = strOnlineRegData_Password
        End If

        ' The wait cursor and the response wait are both set up before SubmitLogin.
        ' WaitForRegServerResponse then returns False if no usable reply arrived.
        SetWaitState(True)
        InitRegServerResponseWait()
        'Submit logon request to the registration server	
        frmReg.RegClient.SubmitLogin()
        If WaitForRegServerResponse() = False Then
            'there was an error communicating with the server
            SetWaitState(False)
            DALNELIOBox(GetMsg(7875))
            bOnlineRegData_GotAccount = False
            Exit Sub
        End If
        SetWaitState(False)
        Select Case GetRegServerResponseStatus()
            Case RegClient.STATUS.LOGIN_FAILED
                DALNELIOBox(GetMsg(7877))
                bOnlineRegData_GotAccount = False
                Exit Sub
            Case RegClient.STATUS.NEED_MORE_INFO
                Dim sMessage As String
                sMessage = GetMsg(7874) + vbCrLf
                sMessage = sMessage + GetRegServerResponseText()
                ' NEED_MORE_INFO adds the server's own response text to the message and passes
                ' this form's handle to the message box.
                DALNELIOBox(sMessage, , , , , Me.Handle.ToInt32)
                bOnlineRegData_GotAccount = False
                Exit Sub
            Case RegClient.STATUS.SUCCEEDED
                bOnlineRegData_GotAccount = True
            Case Else
                'there was an error communicating with the server
                DALNELIOBox(GetMsg(7876))
                bOnlineRegData_GotAccount = False
                Exit Sub
        End Select
        ' DialogResult is set to OK before Close, so FormClosing sees OK and does not raise the
        ' cancel flag.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

        Exit Sub
ErrHandler:
        Assert(False, "frmRegistrationAccount::CmdNext_Click()")
        Resume Next
	End Sub
	
	Private Sub cmdNext_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNext.Enter
		On Error Resume Next
		SpeakButton(GetMsg(7868))
	End Sub
	
    Private Sub frmRegistrationAccount_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Runs on every activation, so the dialog comes back on top each time it regains focus.
        Me.TopMost = True 'ensure the form is topmost for modal
    End Sub
	
    Private Sub frmRegistrationAccount_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim reason As System.Windows.Forms.CloseReason = e.CloseReason
        Select Case reason
            Case CloseReason.UserClosing
                'if the user hits the X to close the form, set our flag
                If Me.DialogResult = DialogResult.Cancel Then
                    bOnlineRegData_CancelFlag = True
                End If
        End Select
    End Sub
	
	''' <summary>
	''' Captions come from the message table. Bounds are applied only after all the text is set.
	''' </summary>
	Private Sub LoadDesignerText()
		Me.Text = GetMsg(7871) 'Registration Account
		cmdCancel.Text = GetMsg(1001) 'Cancel
		cmdNext.Text = GetMsg(7863) 'Next >>
		lblForgot.Text = GetMsg(7867) 'If you have forgotten your username or password...

		lblSN.Text = GetMsg(7872) 'Serial #:
		lblVerify.Text = GetMsg(10386) 'Verify:
		lblPassword.Text = GetMsg(10387) 'Password:
		lblUserName.Text = GetMsg(10388) 'Username:

        InjectBoundsIntoWinForm(Me)
    End Sub
    Private Sub frmRegistrationAccount_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        On Error GoTo ErrorHandler

        LoadDesignerText()

        ' The form stays hidden while controls are moved and shown or hidden, and is made visible
        ' again once the layout matches the logon type.
        Me.Visible = False

        ttsModule.TTSshutup()

        ' The forgot label takes the username row, and the serial label and box take the verify
        ' row. This works because serial mode hides those fields, so the two sets never show at
        ' once.
        lblForgot.Top = lblUserName.Top
        lblSN.Top = lblVerify.Top
        txtSN.Top = txtVerify.Top
        'let's set controls based on existing information
        Select Case nOnlineRegData_LogonType
            Case REG_LOGONTYPE_NAMEPASS_VERIFY
                lblUserName.Visible = True 'show the username, password and verify fields
                txtUserName.Visible = True
                lblPassword.Visible = True
                txtPassword.Visible = True
                lblVerify.Visible = True
                txtVerify.Visible = True

                lblForgot.Visible = False 'hide the serial number and forgot label
                lblSN.Visible = False
                txtSN.Visible = False
            Case REG_LOGONTYPE_NAMEPASS
                lblUserName.Visible = True 'show the username and password fields, hide verify
                txtUserName.Visible = True
                lblPassword.Visible = True
                txtPassword.Visible = True
                lblVerify.Visible = False
                txtVerify.Visible = False

                lblForgot.Visible = False 'hide the serial number and forgot label
                lblSN.Visible = False
                txtSN.Visible = False
            Case REG_LOGONTYPE_NAMEPASS_SERIAL
                lblUserName.Visible = False 'hide the username, password and verify fields
                txtUserName.Visible = False
                lblPassword.Visible = False
                txtPassword.Visible = False
                lblVerify.Visible = False
                txtVerify.Visible = False

                lblForgot.Visible = True 'show the serial number and forgot label
                lblSN.Visible = True
                txtSN.Visible = True
                txtSN.Text = ""
        End Select
        Me.Visible = True
        ' If the box already has focus, its Enter event will not fire again, so its name is spoken
        ' directly. Otherwise Select moves focus and the Enter handler speaks it.
        If txtUserName.Visible Then
            If txtUserName.Focused Then
                SpeakUserName()
            Else
                txtUserName.Select()
            End If
        Else
            If txtSN.Visible Then
                If txtSN.Focused Then
                    SpeakSerialNumber()
                Else
                    txtSN.Select()
                End If
            End If
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "frmRegistrationAccount::Form_Load()")
        Resume Next
	End Sub
	
	''' <summary>
	''' Sets the cursor on the form and on each entry of Me.Controls, its direct children. Controls
	''' nested inside containers are not visited by this loop.
	''' </summary>
	Private Sub SetWaitState(ByVal bWaiting As Boolean)
        On Error Resume Next
        Dim my_cursor As Cursor
        Dim I As Short
        If bWaiting Then
            WaitPointers()
            my_cursor = Cursors.WaitCursor
        Else
            ActivePointers()
            my_cursor = Cursors.Default
        End If
        Me.Cursor = my_cursor
        For I = 0 To Me.Controls.Count - 1
            Me.Controls(I).Cursor = my_cursor
        Next

	End Sub
	
	Private Sub lblVerify_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblVerify.Click
        On Error Resume Next
		SpeakButton(GetMsg(7882))
	End Sub
	
	Private Sub txtPassword_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPassword.Enter
        On Error Resume Next
		SpeakButton(GetMsg(1021))
	End Sub
	
	Private Sub txtSN_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSN.Enter
        SpeakSerialNumber()
    End Sub
	
    ''' <summary>
    ''' Speaks the field label. When the box has text, it appends the connecting message and the
    ''' current value, e.g. label, "is", then the serial typed so far.
    ''' </summary>
    Private Sub SpeakSerialNumber()
        Dim strTextToBeSpoken As String
        strTextToBeSpoken = GetMsg(1761) 'Serial Number:
        If Me.txtSN.Text <> "" Then
            strTextToBeSpoken = strTextToBeSpoken & GetMsg(7860) & Me.txtSN.Text 'is
        End If
        ttsModule.SpeakButton(strTextToBeSpoken)
    End Sub

    Private Sub txtSN_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSN.KeyPress
        ' Each key, including control keys such as backspace, is spoken as its character. KeyChar
        ' is written back unchanged, and the key is marked handled only when its code is 0.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        SpeakButton(Chr(KeyAscii))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	Private Sub txtUserName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtUserName.Enter
        SpeakUserName()
    End Sub
	
    ''' <summary>
    ''' Builds the same label-plus-value announcement as SpeakSerialNumber, using the username box.
    ''' </summary>
    Private Sub SpeakUserName()
        Dim strTextToBeSpoken As String
        strTextToBeSpoken = GetMsg(1020) 'Username:
        If Me.txtUserName.Text <> "" Then
            strTextToBeSpoken = strTextToBeSpoken & GetMsg(7860) & Me.txtUserName.Text 'is
        End If
        ttsModule.SpeakButton(strTextToBeSpoken)
    End Sub

    Private Sub txtUserName_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtUserName.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        SpeakButton(Chr(KeyAscii))
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	''' <summary>
	''' Returns True only when the text has no &lt;, &gt; or double quote and no character whose
	''' code is above 127. On rejection it reports the field description and the offending
	''' character, then focuses the control.
	''' </summary>
	Private Function ValidateCharacters(ByVal txtControl As System.Windows.Forms.TextBox, ByRef sDescription As String) As Boolean
        On Error GoTo ErrHandler
		ValidateCharacters = False
        Dim sTemp1 As String = txtControl.Text
		Dim sTemp2 As String

        'make sure it doesn't have any invalid XML characters in it
        '<, >, "
        sTemp2 = "<"
        ' The text compare mode makes no difference for these punctuation characters.
        If InStr(sTemp1, sTemp2, CompareMethod.Text) > 0 Then GoTo InvalidInput
        sTemp2 = ">"
		If InStr(sTemp1, sTemp2, CompareMethod.Text) > 0 Then GoTo InvalidInput
        sTemp2 = """"
		If InStr(sTemp1, sTemp2, CompareMethod.Text) > 0 Then GoTo InvalidInput

        'make sure it doesn't have any nonASCII characters in it
        Dim I As Short
        ' Empty text skips the loop and is accepted. For "José", the loop stops at é (code 233)
        ' and reports it.
        For I = 1 To Len(sTemp1)
            sTemp2 = Mid(sTemp1, I, 1)
            If AscW(sTemp2) > 127 Then GoTo InvalidInput
        Next
        ValidateCharacters = True
        Exit Function

InvalidInput:
        ' Whichever path jumped here, sTemp2 holds the rejected character at this point.
        DALNELIOBox(GetMsg(7865) & sDescription & GetMsg(7861) & sTemp2, , , , False, Me.Handle.ToInt32)
        txtControl.Focus()
        Exit Function

ErrHandler:
        Assert(False, "frmRegistrationAccount::ValidateCharacters()")
        ' The function was set to False at entry. Resume Next continues after the failing
        ' statement and can still reach the True assignment if later statements succeed.
        Resume Next
	End Function

End Class
