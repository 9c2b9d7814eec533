Option Strict Off
Option Explicit On
''' <summary>
''' Activation by phone (frmActivate's By Phone): shows this machine's installation code for the
''' user to read to Welnemex Support, and takes the serial number and the activation code given
''' on the phone. Nothing is decided here: the serial number gets the same check as in the online
''' registration, and serial number, installation code and activation code go to the
''' registration server the same way DoOnlineReg sends them. Only the server's confirmation
''' (the status DoOnlineReg accepts) activates the product.
''' </summary>
Friend Class frmActivateByPhone
    Inherits System.Windows.Forms.Form

    ''' <summary>The final status of the registration server that DoOnlineReg accepts.</summary>
    Private Const REG_STATUS_REGISTERED As Integer = 6
    ''' <summary>The status the product step returns in DoOnlineReg.</summary>
    Private Const REG_STATUS_PRODUCT_ACCEPTED As Integer = 15

    Private Sub LoadDesignerText()
        Text = GetMsg(1660) 'Welnemex 3000 Product Registration
        lblDirections.Text = GetMsg(1655)
        lblMachineCode.Text = GetMsg(11512)
        lblSerial.Text = GetMsg(11513)
        lblActivationCode.Text = GetMsg(11514)
        cmdActivate.Text = GetMsg(1703) '&Activate Product
        cmdCancel.Text = GetMsg(1001)
        cmdHelp.Text = GetMsg(1002)
        InjectBoundsIntoWinForm(Me)
    End Sub

    Private Sub frmActivateByPhone_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo ErrHandler
        LoadDesignerText()
        txtMachineCode.Text = ""
        txtMachineCode.Text = frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.Cydeto)
        Me.TopMost = True
        Exit Sub
ErrHandler:
        Assert(False, "frmActivateByPhone::Form_Load()")
        Resume Next
    End Sub

    Private Sub frmActivateByPhone_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error Resume Next
        SpeakButton(lblDirections.Text)
    End Sub

    Private Sub GeneralInfoMessage(ByVal sMessageText As String)
        On Error Resume Next
        ' Without this the form, which is TopMost, could cover the message box.
        Me.TopMost = False
        DALNELIOBox(sMessageText, "", 0, 64, False, Me.Handle.ToInt32())
        Me.TopMost = True
    End Sub

    Private Sub cmdActivate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Click
        On Error GoTo ErrHandler

        Dim serialNumber As String = OnlineRegModule.RemoveLabelFromSerialNumber(Trim(txtSerial.Text))
        If Len(serialNumber) < 1 Then
            GeneralInfoMessage(GetMsg(7985))
            txtSerial.Focus()
            Exit Sub
        End If
        ' The same serial number check as the online registration.
        If frmReg.RegClient.VerifySerialNumberEx(serialNumber, RegClient.PRODUCTCODE.Cydeto, "22.0", RegClient.VERSIONOPERATOR.OP_GREATERTHANOREQUALTO) <> RegClient.VERIFYSERIALRETURN.TRUE_VALID Then
            GeneralInfoMessage(GetMsg(7982) & "22.0" & GetMsg(7956))
            txtSerial.Focus()
            Exit Sub
        End If

        Dim activationCode As String = Trim(txtActivationCode.Text)
        If Len(activationCode) < 1 Then
            GeneralInfoMessage(GetMsg(11515))
            txtActivationCode.Focus()
            Exit Sub
        End If

        cmdActivate.Enabled = False
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim activated As Boolean = SubmitToRegistrationServer(serialNumber, txtMachineCode.Text, activationCode)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        cmdActivate.Enabled = True

        If activated Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
        Exit Sub
ErrHandler:
        Assert(False, "frmActivateByPhone::cmdActivate_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Sends the codes through the registration client, in DoOnlineReg's order (product, then
    ''' registration), and activates only when the server confirms. Returns True when activated.
    ''' </summary>
    Private Function SubmitToRegistrationServer(ByVal serialNumber As String, ByVal machineCode As String, ByVal activationCode As String) As Boolean
        On Error GoTo ErrHandler
        SubmitToRegistrationServer = False

        With frmReg.RegClient
            .Login.Parameters(ParameterManager.ParmId.Serial).Value = serialNumber
            .Login.Parameters(ParameterManager.ParmId.UserName).Value = machineCode
            .Login.Parameters(ParameterManager.ParmId.Password).Value = activationCode

            .Product.Parameters(ParameterManager.ParmId.paramProductName).Value = "K3000"
            .Product.Parameters(ParameterManager.ParmId.paramProductVersion).Value = "22.0"
            .Product.Parameters(ParameterManager.ParmId.paramProductSerialNum).Value = serialNumber

            InitRegServerResponseWait()
            .SubmitProduct()
            If Not WaitForRegServerResponse() Then
                GeneralInfoMessage(GetMsg(8965))
                Exit Function
            End If
            If GetRegServerResponseStatus() <> REG_STATUS_PRODUCT_ACCEPTED Then
                GeneralInfoMessage(GetMsg(8969) & " " & GetRegServerResponseText())
                Exit Function
            End If

            InitRegServerResponseWait()
            .SubmitRegistration()
            If Not WaitForRegServerResponse() Then
                GeneralInfoMessage(GetMsg(8965))
                Exit Function
            End If
            If GetRegServerResponseStatus() <> REG_STATUS_REGISTERED Then
                GeneralInfoMessage(GetMsg(8969) & " " & GetRegServerResponseText())
                Exit Function
            End If
        End With

        ' Confirmed by the server: as DoOnlineReg, keep the serial number and activate.
        SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "CustomerServiceCode", ObfuscateSerialNumber(serialNumber), gCommonSettingsFile)
        ActivateProduct()
        SubmitToRegistrationServer = True
        Exit Function
ErrHandler:
        Assert(False, "frmActivateByPhone::SubmitToRegistrationServer()")
        SubmitToRegistrationServer = False
    End Function

    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/help_menu/db_activate")
    End Sub

    Private Sub cmd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdActivate.Enter, cmdCancel.Enter, cmdHelp.Enter
        On Error Resume Next
        SpeakButton(CType(eventSender, System.Windows.Forms.Button).Text.Replace("&", ""))
    End Sub

    Private Sub txtMachineCode_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMachineCode.Enter
        On Error Resume Next
        SpeakButton(lblMachineCode.Text & " " & MakeRegNumberSpeakable(txtMachineCode.Text))
    End Sub
End Class
