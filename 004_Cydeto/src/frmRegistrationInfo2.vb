' Collects online-registration details (serial number, purchase month, year and type, plus the
' read-only machine code and operating system) and hands them to OnlineRegModule. Load fills the
' controls from the strOnlineRegData_* fields and varModule/frmReg.RegClient; OK runs VerifyInfo,
' writes the values back to those same fields and closes, while Cancel only raises
' bOnlineRegData_CancelFlag. Optional speech feedback spoken through OnlineRegModule.SpeakRegData
' follows focus, selection and keystrokes while bSpeechEnabled is True. The first Activated event
' switches speech on and puts focus on the month list. Text comparison mode makes the "Upgrade"
' check and the OS Select Case ignore letter case.
Option Compare Text
Option Strict Off
Option Explicit On
Friend Class frmRegistrationInfo2
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' False until the first Activated event has run its one-time setup; chkSpeak_CheckStateChanged
	''' speaks its confirmation only once this is True.
	''' </summary>
	Private bActivated As Boolean
	
	''' <summary>
	''' Mirrors chkSpeak; every Enter, selection and KeyPress handler speaks only while it is True.
	''' </summary>
	Private bSpeechEnabled As Boolean
    ''' <summary>
    ''' While True, the change handlers return at once, so items filled in and selections made
    ''' during setup are not spoken.
    ''' </summary>
    Private IsInitializing As Boolean = True
	
	Private Const MIN_REG_YEAR As Short = 2003
	''' <summary>
	''' Read once when the form instance is created, so the upper year bound is that instance's
	''' current calendar year.
	''' </summary>
	Private MAX_REG_YEAR As Short = Now.Year
	
	
    ''' <summary>
    ''' Any checked state other than Unchecked converts to True. The confirmation is skipped before
    ''' first activation, so the Checked state set in the Activated handler updates the flag without
    ''' speaking.
    ''' </summary>
    Private Sub chkSpeak_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeak.CheckStateChanged
        On Error GoTo chkSpeak_Click_Error
        If IsInitializing = True Then Exit Sub

        bSpeechEnabled = CBool(chkSpeak.CheckState)

        If bActivated = True Then
            If bSpeechEnabled = True Then
                OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(1762)) 'The &Speech-enabled box is cheked.
            End If
        End If

        Exit Sub

' Reports the failure through OCR.Assert and resumes at the following statement, the pattern used
' by every handler here that has a named label.
chkSpeak_Click_Error: 
        OCR.Assert(False, "frmRegistrationInfo::chkSpeak_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Speaks only while speech is on; unchecking the box while it has focus silences later
    ''' prompts.
    ''' </summary>
    Private Sub chkSpeak_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkSpeak.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(1762)) 'The &Speech-enabled box is cheked.
        End If

    End Sub

    ''' <summary>
    ''' Sets the cancel flag and closes; the strOnlineRegData_* fields keep whatever values they had
    ''' before the form opened.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        On Error GoTo cmdCancel_Click_Error

        OnlineRegModule.bOnlineRegData_CancelFlag = True
        Me.Close()

        Exit Sub

cmdCancel_Click_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::cmdCancel_Click()")
        Resume Next
    End Sub

    Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(1022)) 'cancel
        End If

    End Sub

    ''' <summary>
    ''' Nothing is written to OnlineRegModule unless VerifyInfo returns True; on failure the form
    ''' stays open with focus on the offending control.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo cmdOK_Click_Error

        If VerifyInfo() = False Then Exit Sub

        OnlineRegModule.strOnlineRegData_MachineCode = Trim(txtMachine.Text)
        ' Stores the list index, not its text, and Load turns it back into SelectedIndex; choosing
        ' the fourth entry stores "3", and reopening selects index 3. VerifyInfo rejects index 0.
        OnlineRegModule.strOnlineRegData_PurchaseMonth = CStr(comboPurchaseMonth.SelectedIndex)
        OnlineRegModule.strOnlineRegData_PurchaseYear = Trim(txtPurchaseYear.Text)
        ' Stores the visible item text of the purchase-type list.
        OnlineRegModule.strOnlineRegData_PurchaseType = Trim(comboPurchaseType.Text)

        'set the operating System
        Select Case comboOS.SelectedIndex
            ' Index-to-code mapping is the inverse of the one in Load and relies on the item order
            ' added there. If the list has no selection, no case matches and strOnlineRegData_OS
            ' keeps its earlier value.
            Case 0 'win95
                OnlineRegModule.strOnlineRegData_OS = "Win95"
            Case 1 'win98
                OnlineRegModule.strOnlineRegData_OS = "Win98"
            Case 2 'winME
                OnlineRegModule.strOnlineRegData_OS = "WinME"
            Case 3 'winNT
                OnlineRegModule.strOnlineRegData_OS = "WinNT"
            Case 4 'win2k
                OnlineRegModule.strOnlineRegData_OS = "Win2k"
            Case 5 'winXP
                OnlineRegModule.strOnlineRegData_OS = "WinXP"
            Case 6 'win Vista
                OnlineRegModule.strOnlineRegData_OS = "WinVista"
            Case 7 'Win 7
                OnlineRegModule.strOnlineRegData_OS = "Win7"
            Case 8 'win 8
                OnlineRegModule.strOnlineRegData_OS = "Win8"
            Case 9 'win 10
                OnlineRegModule.strOnlineRegData_OS = "Win10"
            Case 10 'win 11
                OnlineRegModule.strOnlineRegData_OS = "Win11"
        End Select

        Me.Close()

        Exit Sub

cmdOK_Click_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::cmdOK_Click()")
        Resume Next
    End Sub
    ''' <summary>
    ''' Spoken prompt for the OK button when it gains focus.
    ''' </summary>
    Private Sub cmdOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7981)) 'click here to register
        End If

    End Sub
    ''' <summary>
    ''' comboOS is disabled in Load, so this fires mainly when Load sets its selection, which
    ''' IsInitializing can suppress.
    ''' </summary>
    Private Sub comboOS_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOS.SelectedIndexChanged
        On Error Resume Next
        If IsInitializing = True Then Exit Sub
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7973) & comboOS.Text) 'selected item is...

        End If

    End Sub

    Private Sub comboOS_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboOS.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7973) & comboOS.Text) 'selected item is...

        End If

    End Sub
    Private Sub comboPurchaseMonth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboPurchaseMonth.SelectedIndexChanged
        On Error Resume Next
        If IsInitializing = True Then Exit Sub

        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7975) & comboPurchaseMonth.Text) 'selected item is...
        End If
    End Sub

    ''' <summary>
    ''' Delegates to SpeakPurchaseMonth so that the Activated handler can speak the same text when
    ''' the list already holds focus.
    ''' </summary>
    Private Sub comboPurchaseMonth_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboPurchaseMonth.Enter

        On Error Resume Next
        SpeakPurchaseMonth()

    End Sub
    ''' <summary>
    ''' Reads the message prefix followed by the current month text; it has no error handler of its
    ''' own, so its callers' handlers apply.
    ''' </summary>
    Private Sub SpeakPurchaseMonth()
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7975) & comboPurchaseMonth.Text) 'selected item is...
        End If
    End Sub

    Private Sub comboPurchaseType_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboPurchaseType.SelectedIndexChanged
        On Error Resume Next
        If IsInitializing = True Then Exit Sub
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7976) & comboPurchaseType.Text) 'selected item is...

        End If

    End Sub
    Private Sub comboPurchaseType_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboPurchaseType.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(LocaleModule.GetMsg(7976) & comboPurchaseType.Text) 'selected item is...

        End If


    End Sub
    ''' <summary>
    ''' Runs its body only on the first activation. When comboPurchaseMonth already has focus its
    ''' Enter event will not fire again, so the month is spoken directly; otherwise Focus() raises
    ''' Enter, which speaks it.
    ''' </summary>
    Private Sub frmRegistrationInfo2_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        On Error GoTo Form_Activate_Error

        If bActivated = False Then
            chkSpeak.CheckState = CheckState.Checked

            If comboPurchaseMonth.Focused = True Then
                SpeakPurchaseMonth()

            Else
                comboPurchaseMonth.Focus()
            End If

            ' Set after the checkbox change so that the Checked state above does not trigger the
            ' spoken confirmation.
            bActivated = True
        End If

        Exit Sub

Form_Activate_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::Form_Activate()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Replaces designer captions with localized messages, then InjectBoundsIntoWinForm runs once
    ''' every caption is in place.
    ''' </summary>
    Private Sub LoadDesignerText()
        Me.Text = LocaleModule.GetMsg(7979)
        chkSpeak.Text = LocaleModule.GetMsg(1762)
        cmdOK.Text = LocaleModule.GetMsg(7957)
        cmdCancel.Text = LocaleModule.GetMsg(1001)
        lblPurchaseType.Text = LocaleModule.GetMsg(7960)
        lblOS.Text = LocaleModule.GetMsg(7958)
        lblPurchaseYear.Text = LocaleModule.GetMsg(10403)
        lblPurchaseMonth.Text = LocaleModule.GetMsg(7959)
        lblSerial.Text = LocaleModule.GetMsg(10404)
        lblMachine.Text = LocaleModule.GetMsg(10405)
        lblDirections.Text = LocaleModule.GetMsg(7916)

        LocaleModule.InjectBoundsIntoWinForm(Me)

    End Sub
    ''' <summary>
    ''' Fills each list, selects defaults from the stored registration data, and fills the machine
    ''' code and any saved serial.
    ''' </summary>
    Private Sub frmRegistrationInfo2_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        On Error GoTo Form_Load_Error

        LoadDesignerText()

        bActivated = False
        With comboPurchaseType
            ' The Count check stops entries from being added twice if Load runs again on a list
            ' that is already filled.
            If .Items.Count = 0 Then
                .Items.Add(OnlineRegModule.REG_PURCHASE_NEW)
                .Items.Add(OnlineRegModule.REG_PURCHASE_UPGRADE)
            End If

            'set default value
            .SelectedIndex = 0
            ' Index 0 is REG_PURCHASE_NEW and index 1 is REG_PURCHASE_UPGRADE, in the order they
            ' were added; any stored type other than "Upgrade" (in any letter case) leaves index
            ' 0.
            If strOnlineRegData_PurchaseType = "Upgrade" Then
                .SelectedIndex = 1
            End If
        End With

        'setup the purchase month
        Dim purchaseMonth As Short = 0
        Dim purchaseYear As String = 0
        ' An empty stored month leaves index 0, the entry VerifyInfo rejects, so the user must
        ' pick a month.
        If OnlineRegModule.strOnlineRegData_PurchaseMonth <> "" Then purchaseMonth = CShort(OnlineRegModule.strOnlineRegData_PurchaseMonth)
        If OnlineRegModule.strOnlineRegData_PurchaseYear <> "" Then purchaseYear = OnlineRegModule.strOnlineRegData_PurchaseYear

        With comboPurchaseMonth
            ' Thirteen entries: index 0 is rejected by VerifyInfo, so a valid choice stores an
            ' index from 1 to 12.
            If .Items.Count = 0 Then
                .Items.Add(LocaleModule.GetMsg(7961))
                .Items.Add(LocaleModule.GetMsg(7966))
                .Items.Add(LocaleModule.GetMsg(7965))
                .Items.Add(LocaleModule.GetMsg(7969))
                .Items.Add(LocaleModule.GetMsg(7962))
                .Items.Add(LocaleModule.GetMsg(7970))
                .Items.Add(LocaleModule.GetMsg(7968))
                .Items.Add(LocaleModule.GetMsg(7967))
                .Items.Add(LocaleModule.GetMsg(7963))
                .Items.Add(LocaleModule.GetMsg(7980))
                .Items.Add(LocaleModule.GetMsg(7972))
                .Items.Add(LocaleModule.GetMsg(7971))
                .Items.Add(LocaleModule.GetMsg(7964))
            End If

            'set default value
            .SelectedIndex = purchaseMonth
        End With

        ' The default "0" is not greater than 0, so the year box keeps its existing text unless a
        ' year was stored.
        If purchaseYear > 0 Then txtPurchaseYear.Text = purchaseYear

        'setup the OS
        Dim theOS As String = varModule.GetOSString()
        ' A stored OS code takes priority over the value from varModule.GetOSString().
        If OnlineRegModule.strOnlineRegData_OS <> "" Then theOS = OnlineRegModule.strOnlineRegData_OS

        'setup the OS combo box
        With comboOS
            If .Items.Count = 0 Then
                .Items.Add("Windows 95")
                .Items.Add("Windows 98")
                .Items.Add("Windows ME")
                .Items.Add("Windows NT")
                .Items.Add("Windows 2000")
                .Items.Add("Windows XP")
                .Items.Add("Windows Vista")
                .Items.Add("Windows 7")
                .Items.Add("Windows 8")
                .Items.Add("Windows 10")
                .Items.Add("Windows 11")
            End If

            ' The codes match those written in cmdOK_Click; a code that matches no case leaves the
            ' selection as it was.
            Select Case theOS
                Case "Win95"
                    .SelectedIndex = 0
                Case "Win98"
                    .SelectedIndex = 1
                Case "WinME"
                    .SelectedIndex = 2
                Case "WinNT"
                    .SelectedIndex = 3
                Case "Win2k"
                    .SelectedIndex = 4
                Case "WinXP"
                    .SelectedIndex = 5
                Case "WinVista"
                    .SelectedIndex = 6
                Case "Win7"
                    .SelectedIndex = 7
                Case "Win8"
                    .SelectedIndex = 8
                Case "Win10"
                    .SelectedIndex = 9
                Case "Win11"
                    .SelectedIndex = 10
            End Select

            ' The OS list is shown but cannot be changed by the user.
            .Enabled = False
        End With

        txtMachine.Text = frmReg.RegClient.MachineCode(RegClient.PRODUCTCODE.Cydeto)

        If OnlineRegModule.strOnlineRegData_SerialNumber <> "" Then txtSerial.Text = OnlineRegModule.strOnlineRegData_SerialNumber

        ' Keeps the form above other windows; GeneralInfoMessage clears this only while its
        ' message is up.
        Me.TopMost = True

        Exit Sub

Form_Load_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::Form_Load()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Checks fields in a fixed order and stops at the first failure: it shows a message, focuses
    ''' that control and returns False. The serial is stored only when every check passes.
    ''' </summary>
    Private Function VerifyInfo() As Boolean
        On Error GoTo VerifyInfo_Error

        VerifyInfo = False

        Dim SerialNumber As String = Trim(txtSerial.Text)
        ' The label is stripped before the emptiness check, so a serial made only of its label
        ' counts as empty.
        SerialNumber = OnlineRegModule.RemoveLabelFromSerialNumber(SerialNumber)
        If Len(SerialNumber) < 1 Then
            GeneralInfoMessage(GetMsg(7985))
            txtSerial.Focus()
            Exit Function
        End If

        'check SN legitimacy
        If frmReg.RegClient.VerifySerialNumberEx(SerialNumber, RegClient.PRODUCTCODE.Cydeto, "22.0", RegClient.VERSIONOPERATOR.OP_GREATERTHANOREQUALTO) <> RegClient.VERIFYSERIALRETURN.TRUE_VALID Then
            GeneralInfoMessage(GetMsg(7982) & "22.0" & GetMsg(7956))

            txtSerial.Focus()
            Exit Function
        End If

        If comboPurchaseMonth.SelectedIndex = 0 Then
            GeneralInfoMessage(GetMsg(7983))
            comboPurchaseMonth.Focus()
            Exit Function
        End If

        If Len(txtPurchaseYear.Text) < 1 Then
            GeneralInfoMessage(GetMsg(7984))
            txtPurchaseYear.Focus()
            Exit Function
        End If

        ' IsNumeric runs before the CShort calls below, so typed text such as "abc" gets a message
        ' instead of a conversion error.
        If Not IsNumeric(txtPurchaseYear.Text) Then
            GeneralInfoMessage(GetMsg(7986))
            txtPurchaseYear.Focus()
            Exit Function
        End If

        ' A year of 2001 fails here because it is below 2003; a year after the current one fails
        ' the next check.
        If CShort(txtPurchaseYear.Text) < MIN_REG_YEAR Then
            GeneralInfoMessage(GetMsg(7977) & MIN_REG_YEAR & ".")
            txtPurchaseYear.Focus()
            Exit Function
        End If

        If CShort(txtPurchaseYear.Text) > MAX_REG_YEAR Then
            GeneralInfoMessage(GetMsg(7978) & MAX_REG_YEAR & ".")
            txtPurchaseYear.Focus()
            Exit Function
        End If

        VerifyInfo = True

        'set the SerialNumber
        OnlineRegModule.strOnlineRegData_SerialNumber = SerialNumber

        Exit Function

VerifyInfo_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::VerifyInfo()")
        Resume Next
    End Function
    ''' <summary>
    ''' TopMost is cleared while ttsModule.DALNELIOBox runs and restored once it returns, with the
    ''' form handle passed along.
    ''' </summary>
    Private Sub GeneralInfoMessage(ByVal sMessageText As String)
        On Error GoTo GeneralInfoMessage_Error

        Me.TopMost = False
        ttsModule.DALNELIOBox(sMessageText, "", 0, 64, False, Me.Handle.ToInt32())

        Me.TopMost = True

        Exit Sub

GeneralInfoMessage_Error: 
        OCR.Assert(False, "frmRegistrationInfo2::GeneralInfoMessage()")
        Resume Next
    End Sub
    ''' <summary>
    ''' With an empty box only the label message is spoken; otherwise a separator message and
    ''' MakeRegNumberSpeakable's form of the code follow it.
    ''' </summary>
    Private Sub txtMachine_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMachine.Enter
        On Error Resume Next

        If bSpeechEnabled = True Then
            Dim S As String = GetMsg(1763) ' Reg Code:
            If txtMachine.Text <> "" Then
                S = S & GetMsg(7955) & MakeRegNumberSpeakable(txtMachine.Text)
            End If
            OnlineRegModule.SpeakRegData(S)
        End If
    End Sub
    ''' <summary>
    ''' Each typed character is spoken. The character is then written back unchanged, and a NUL
    ''' character is marked Handled so the box does not process it.
    ''' </summary>
    Private Sub txtMachine_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtMachine.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(Chr(KeyAscii))
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If


    End Sub
    ''' <summary>
    ''' Same pattern as txtMachine_Enter: the label alone, or the label plus the year passed through
    ''' MakeRegNumberSpeakable.
    ''' </summary>
    Private Sub txtPurchaseYear_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPurchaseYear.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            Dim S As String = GetMsg(7974) ' Purchase Year:
            If txtPurchaseYear.Text <> "" Then
                S = S & GetMsg(7955) & MakeRegNumberSpeakable(txtPurchaseYear.Text)
            End If
            OnlineRegModule.SpeakRegData(S)
        End If
    End Sub
    ''' <summary>
    ''' Speaks each typed character; no digit filter is applied here, since VerifyInfo checks that
    ''' the year is numeric.
    ''' </summary>
    Private Sub txtPurchaseYear_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPurchaseYear.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(Chr(KeyAscii))

        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
    ''' <summary>
    ''' Unlike the machine and year boxes, the serial text is appended as typed, not passed through
    ''' MakeRegNumberSpeakable.
    ''' </summary>
    Private Sub txtSerial_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSerial.Enter
        On Error Resume Next
        If bSpeechEnabled = True Then
            Dim S As String = GetMsg(1761) ' Serial Number:
            If txtSerial.Text <> "" Then
                S = S & GetMsg(7955) & txtSerial.Text
            End If
            OnlineRegModule.SpeakRegData(S)
        End If
    End Sub

    ''' <summary>
    ''' Same keystroke echo as the other text boxes: speak the character, and mark a NUL character
    ''' as Handled.
    ''' </summary>
    Private Sub txtSerial_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtSerial.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        On Error Resume Next
        If bSpeechEnabled = True Then
            OnlineRegModule.SpeakRegData(Chr(KeyAscii))
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
End Class
