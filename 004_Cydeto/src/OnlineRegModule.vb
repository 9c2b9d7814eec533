' Runs online product registration and the serial-number and speech helpers around it. DoOnlineReg
' shows a chain of modal dialogs that share the public strOnlineRegData_* fields and flags. It
' then copies those fields into the registration client on frmReg and submits contact, product and
' registration in that order, stopping at the first step that times out or returns an unexpected
' status. Each submit is bracketed by InitRegServerResponseWait and WaitForRegServerResponse,
' which poll the private response fields that RegClientServerResponse fills in. On success the
' serial is stored with random padding and ActivateProduct reconfigures the application.
Option Compare Text
Option Strict Off
Option Explicit On

Module OnlineRegModule
	
	''' <summary>
	''' Logon types compared against nOnlineRegData_LogonType after the account dialogs close.
	''' </summary>
	Public Const REG_OPT_EXISTING As Short = 0
	Public Const REG_OPT_FORGOT As Short = 1
	Public Const REG_OPT_NEW As Short = 2
	
	''' <summary>
	''' Localized labels read through GetMsg when the module initializes. The _ENGLISH constants
	''' below are the values that DoOnlineReg writes into the purchase-type field.
	''' </summary>
	Public REG_PURCHASE_NEW As String = GetMsg(8962)
	Public REG_PURCHASE_UPGRADE As String = GetMsg(8967)
	
	Public Const REG_PURCHASE_NEW_ENGLISH As String = "New Purchase"
	Public Const REG_PURCHASE_UPGRADE_ENGLISH As String = "Upgrade"
	
	''' <summary>
	''' Timeout in seconds for each WaitForRegServerResponse call.
	''' </summary>
	Private Const MAX_REG_SERVER_WAIT As Short = 60
	
	''' <summary>
	''' Signal flag for one request: InitRegServerResponseWait clears it, RegClientServerResponse
	''' sets it and WaitForRegServerResponse polls it.
	''' </summary>
	Private bRegServerResponded As Boolean

    Private RegServerResponseStatus As RegClient.STATUS
	Private RegServerResponseText As String
	Private RegServerResponseReason As Integer
	
	''' <summary>
	''' DoOnlineReg resets both flags and tests them after each dialog. Nothing in this module sets
	''' them to True.
	''' </summary>
	Public bOnlineRegData_CancelFlag As Boolean
	Public bOnlineRegData_GotAccount As Boolean
	Public nOnlineRegData_LogonType As Short
	''' <summary>
	''' All twenty strings are emptied by ClearOnlineRegInfo. UserName, Password and MachineCode are
	''' never sent to the client by this module.
	''' </summary>
	Public strOnlineRegData_UserName As String
	Public strOnlineRegData_Password As String
	Public strOnlineRegData_FirstName As String
	Public strOnlineRegData_LastName As String
	Public strOnlineRegData_CompanyName As String
	Public strOnlineRegData_Address1 As String
	Public strOnlineRegData_Address2 As String
	Public strOnlineRegData_City As String
	Public strOnlineRegData_State As String
	Public strOnlineRegData_Zip As String
	Public strOnlineRegData_Country As String
	Public strOnlineRegData_HomePhone As String
	Public strOnlineRegData_WorkPhone As String
	Public strOnlineRegData_EMail As String
	Public strOnlineRegData_SerialNumber As String
	Public strOnlineRegData_MachineCode As String
	Public strOnlineRegData_PurchaseMonth As String
	Public strOnlineRegData_PurchaseYear As String
	Public strOnlineRegData_PurchaseType As String
	Public strOnlineRegData_OS As String
	
	''' <summary>
	''' Re-runs the full flow with new-account creation disallowed on the account-type dialog.
	''' </summary>
	Public Sub UpdateExistingOnlineReg()
		
		On Error GoTo ErrHandler
		
		DoOnlineReg(True)
		
		Exit Sub
ErrHandler: 
		Assert(False, "OnlineRegModule::UpdateExistingOnlineReg()")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' The order is fixed: account type, account, optional prefill, two info dialogs, then three
	''' submits. A cancel at any dialog jumps to Abort. A missing account or a forgotten-password
	''' choice exits quietly without a message. A failed submit shows a message and exits after
	''' clearing the cached data.
	''' </summary>
	Public Sub DoOnlineReg(Optional ByVal bNoNewAccounts As Boolean = False)
		
		Dim sText As String
        Dim RegClient As AxRegClient.AxRegistrationClient

		On Error GoTo ErrHandler
		
		InitRegServerLocation()

        bOnlineRegData_CancelFlag = False
		
		bOnlineRegData_GotAccount = False
		
		' Starts from empty fields so the prefill and dialogs never see values from an earlier
		' run.
		ClearOnlineRegInfo()
		
		With New frmRegistrationAccountType
			.SetNoNewAccounts(bNoNewAccounts)
			.ShowDialog()
		End With
		
		If bOnlineRegData_CancelFlag Then
			GoTo Abort
		End If
		
		frmRegistrationAccount.ShowDialog()
		
		If bOnlineRegData_CancelFlag Then
			GoTo Abort
		End If

        ' Unlike a cancel, these two exits show no message before clearing.
        If Not bOnlineRegData_GotAccount Then
            ClearOnlineRegInfo()
            Exit Sub
        End If

        If nOnlineRegData_LogonType = REG_OPT_FORGOT Then
            ClearOnlineRegInfo()
            Exit Sub
        End If

		' If the user has an existing account, preload some of their
		' reg info into the controls.
        If nOnlineRegData_LogonType = REG_OPT_EXISTING Then
            ' Copies only parameters the client returns as non-Nothing. Absent ones keep the empty
            ' string set by ClearOnlineRegInfo, so the info dialogs open blank for those entries.
            With frmReg.RegClient.Contact
                If (CType((.Parameters(ParameterManager.ParmId.paramUserFirstName)), Object)) IsNot Nothing Then strOnlineRegData_FirstName = (CType((.Parameters(ParameterManager.ParmId.paramUserFirstName)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserLastName)), Object)) IsNot Nothing Then strOnlineRegData_LastName = (CType((.Parameters(ParameterManager.ParmId.paramUserLastName)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserCompanyName)), Object)) IsNot Nothing Then strOnlineRegData_CompanyName = (CType((.Parameters(ParameterManager.ParmId.paramUserCompanyName)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserAddress1)), Object)) IsNot Nothing Then strOnlineRegData_Address1 = (CType((.Parameters(ParameterManager.ParmId.paramUserAddress1)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserAddress2)), Object)) IsNot Nothing Then strOnlineRegData_Address2 = (CType((.Parameters(ParameterManager.ParmId.paramUserAddress2)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserCity)), Object)) IsNot Nothing Then strOnlineRegData_City = (CType((.Parameters(ParameterManager.ParmId.paramUserCity)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserState)), Object)) IsNot Nothing Then strOnlineRegData_State = (CType((.Parameters(ParameterManager.ParmId.paramUserState)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserZip)), Object)) IsNot Nothing Then strOnlineRegData_Zip = (CType((.Parameters(ParameterManager.ParmId.paramUserZip)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserCountry)), Object)) IsNot Nothing Then strOnlineRegData_Country = (CType((.Parameters(ParameterManager.ParmId.paramUserCountry)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserHomePhone)), Object)) IsNot Nothing Then strOnlineRegData_HomePhone = (CType((.Parameters(ParameterManager.ParmId.paramUserHomePhone)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserWorkPhone)), Object)) IsNot Nothing Then strOnlineRegData_WorkPhone = (CType((.Parameters(ParameterManager.ParmId.paramUserWorkPhone)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramUserEmailAddress)), Object)) IsNot Nothing Then strOnlineRegData_EMail = (CType((.Parameters(ParameterManager.ParmId.paramUserEmailAddress)), Object).Value)
            End With

            With frmReg.RegClient.Product
                If (CType((.Parameters(ParameterManager.ParmId.paramPurchasedOnMonth)), Object)) IsNot Nothing Then strOnlineRegData_PurchaseMonth = (CType((.Parameters(ParameterManager.ParmId.paramPurchasedOnMonth)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramPurchasedOnYear)), Object)) IsNot Nothing Then strOnlineRegData_PurchaseYear = (CType((.Parameters(ParameterManager.ParmId.paramPurchasedOnYear)), Object).Value)
                If (CType((.Parameters(ParameterManager.ParmId.paramProductPurchaseType)), Object)) IsNot Nothing Then strOnlineRegData_PurchaseType = (CType((.Parameters(ParameterManager.ParmId.paramProductPurchaseType)), Object).Value)

                ' If the 'Type' wasn't set in the DB, decide based on the login type
                If (strOnlineRegData_PurchaseType = "") Then
                    If (nOnlineRegData_LogonType = REG_OPT_NEW) Then
                        strOnlineRegData_PurchaseType = REG_PURCHASE_NEW_ENGLISH
                    Else
                        strOnlineRegData_PurchaseType = REG_PURCHASE_UPGRADE_ENGLISH
                    End If
                End If

                If (CType((.Parameters(ParameterManager.ParmId.paramProductOSInfo)), Object)) IsNot Nothing Then strOnlineRegData_OS = (CType((.Parameters(ParameterManager.ParmId.paramProductOSInfo)), Object).Value)
            End With
        End If

		' Both info dialogs edit the shared fields, and a cancel in either stops the flow before
		' anything is submitted.
		frmRegistrationInfo.ShowDialog()
		
		If bOnlineRegData_CancelFlag Then
			GoTo Abort
		End If

        frmRegistrationInfo2.ShowDialog()

        If bOnlineRegData_CancelFlag Then
            GoTo Abort
        End If

        ' The same client instance on frmReg is used for the prefill read above and for all three
        ' submits.
        RegClient = frmReg.RegClient
		With RegClient
			
			' Assign user info parameters
			.Contact.Parameters(ParameterManager.ParmId.paramUserFirstName).Value = strOnlineRegData_FirstName
			.Contact.Parameters(ParameterManager.ParmId.paramUserLastName).Value = strOnlineRegData_LastName
			.Contact.Parameters(ParameterManager.ParmId.paramUserCompanyName).Value = strOnlineRegData_CompanyName
			.Contact.Parameters(ParameterManager.ParmId.paramUserAddress1).Value = strOnlineRegData_Address1
			.Contact.Parameters(ParameterManager.ParmId.paramUserAddress2).Value = strOnlineRegData_Address2
			.Contact.Parameters(ParameterManager.ParmId.paramUserCity).Value = strOnlineRegData_City
			.Contact.Parameters(ParameterManager.ParmId.paramUserState).Value = strOnlineRegData_State
			.Contact.Parameters(ParameterManager.ParmId.paramUserZip).Value = strOnlineRegData_Zip
			.Contact.Parameters(ParameterManager.ParmId.paramUserCountry).Value = strOnlineRegData_Country
			.Contact.Parameters(ParameterManager.ParmId.paramUserHomePhone).Value = strOnlineRegData_HomePhone
			.Contact.Parameters(ParameterManager.ParmId.paramUserWorkPhone).Value = strOnlineRegData_WorkPhone
			.Contact.Parameters(ParameterManager.ParmId.paramUserEmailAddress).Value = strOnlineRegData_EMail
			
			' Submit user info
			InitRegServerResponseWait()
			' InitRegServerResponseWait must run before each submit. Otherwise bRegServerResponded
			' would still be True from the previous step, and the wait would return at once with
			' the stale status.
			.SubmitContact()
            ' A timeout shows message 8964, while a reply with the wrong status shows 8965. Both
            ' clear the cached data and exit.
            If (Not WaitForRegServerResponse()) Then

                sText = GetMsg(8964)

                DALNELIOBox(sText, "", 0, 64, False, 0)

                ClearOnlineRegInfo()

                Exit Sub
            End If

            ' The contact step counts as accepted only for status 13. The product step needs 15
            ' and the registration step needs 6.
            If (RegServerResponseStatus <> 13) Then

                sText = GetMsg(8965)

                DALNELIOBox(sText, "", 0, 64, False, 0)

                ClearOnlineRegInfo()

                Exit Sub
            End If

			' Assign product info parameters
			.Product.Parameters(ParameterManager.ParmId.paramProductName).Value = "K3000"
			.Product.Parameters(ParameterManager.ParmId.paramProductVersion).Value = "22.0"
			.Product.Parameters(ParameterManager.ParmId.paramProductSerialNum).Value = strOnlineRegData_SerialNumber
			.Product.Parameters(ParameterManager.ParmId.paramPurchasedOnMonth).Value = strOnlineRegData_PurchaseMonth
			.Product.Parameters(ParameterManager.ParmId.paramPurchasedOnYear).Value = strOnlineRegData_PurchaseYear
			.Product.Parameters(ParameterManager.ParmId.paramProductPurchaseType).Value = strOnlineRegData_PurchaseType
			.Product.Parameters(ParameterManager.ParmId.paramProductOSInfo).Value = strOnlineRegData_OS

            ' Submit product info
            InitRegServerResponseWait()
			.SubmitProduct()
            If (Not WaitForRegServerResponse()) Then

                sText = GetMsg(8964)

                DALNELIOBox(sText, "", 0, 64, False, 0)

                ClearOnlineRegInfo()

                Exit Sub
            End If
            If RegServerResponseStatus <> 15 Then

                sText = GetMsg(8965)

                DALNELIOBox(sText, "", 0, 64, False, 0)

                ClearOnlineRegInfo()

                Exit Sub
            End If
            ' Verify the info
            InitRegServerResponseWait()
            .SubmitRegistration()
            If (Not WaitForRegServerResponse()) Then

                sText = GetMsg(8964)

                DALNELIOBox(sText, "", 0, 64, False, 0)

                ClearOnlineRegInfo()

                Exit Sub
            End If

            ' On any other status, message 8969 is shown and control falls through to the common
            ' clear below instead of exiting early.
            If (RegServerResponseStatus = 6) Then

                ' Make sure the serial number is saved before activating
                SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "CustomerServiceCode", ObfuscateSerialNumber(strOnlineRegData_SerialNumber), gCommonSettingsFile)

                ' Runs only after the padded serial has been written to the common settings file.
                ActivateProduct()

            Else

                sText = GetMsg(8969)

                DALNELIOBox(sText, "", 0, 64, False, 0)

            End If

        End With
		
		' cached values no longer needed; clear them for privacy sake
		ClearOnlineRegInfo()
		Exit Sub
		
' Resume Next continues with the statement after the failing one, so an error inside a step does
' not abandon the flow.
ErrHandler: 
		Assert(False, "OnlineRegModule::DoOnlineReg()")
		Resume Next

' Reached only through the GoTo after a cancelled dialog, never by falling through, because Exit
' Sub precedes ErrHandler.
Abort: 
		sText = GetMsg(8968) & GetMsg(8959)
		DALNELIOBox(sText, "", 0, 64, False, 0)
		
		' cached values no longer needed; clear them for privacy sake
		ClearOnlineRegInfo()
		
	End Sub
	
	''' <summary>
	''' Empties the twenty string fields. The cancel flag, account flag and logon type are left as
	''' they are.
	''' </summary>
	Private Sub ClearOnlineRegInfo()
		
		On Error GoTo ErrHandler
		
		strOnlineRegData_UserName = ""
		strOnlineRegData_Password = ""
		strOnlineRegData_FirstName = ""
		strOnlineRegData_LastName = ""
		strOnlineRegData_CompanyName = ""
		strOnlineRegData_Address1 = ""
		strOnlineRegData_Address2 = ""
		strOnlineRegData_City = ""
		strOnlineRegData_State = ""
		strOnlineRegData_Zip = ""
		strOnlineRegData_Country = ""
		strOnlineRegData_HomePhone = ""
		strOnlineRegData_WorkPhone = ""
		strOnlineRegData_EMail = ""
		strOnlineRegData_SerialNumber = ""
		strOnlineRegData_MachineCode = ""
		strOnlineRegData_PurchaseMonth = ""
		strOnlineRegData_PurchaseYear = ""
		strOnlineRegData_PurchaseType = ""
		strOnlineRegData_OS = ""
		
		Exit Sub
ErrHandler: 
		Assert(False, "OnlineRegModule::ClearOnlineRegInfo()")
		Resume Next
		
	End Sub
	
	''' <summary>
	''' Clears the flag and the status, text and reason from any earlier reply.
	''' </summary>
	Public Sub InitRegServerResponseWait()
		
		On Error GoTo ErrHandler
		
		bRegServerResponded = False
        RegServerResponseStatus = 0
		RegServerResponseText = ""
		RegServerResponseReason = 0
		
		Exit Sub
		
ErrHandler: 
		Assert(False, "OnlineRegModule::InitRegServerResponseWait()")
		Resume Next
	End Sub
	
	''' <summary>
	''' Returns True as soon as the flag is seen. It returns False once 60 whole seconds have
	''' elapsed, measured with DateDiff from the start time. The loop spins continuously rather than
	''' sleeping.
	''' </summary>
	Public Function WaitForRegServerResponse() As Boolean
		
		Dim tStartTime As Date
		
		On Error GoTo ErrHandler
		
		WaitForRegServerResponse = False
		
		tStartTime = Now
		While (DateDiff(Microsoft.VisualBasic.DateInterval.Second, tStartTime, Now) < MAX_REG_SERVER_WAIT)
			' Keeps the UI thread processing messages, so a reply delivered through
			' RegClientServerResponse can arrive during the wait.
			System.Windows.Forms.Application.DoEvents()
			If (bRegServerResponded) Then
				WaitForRegServerResponse = True
				Exit While
			End If
		End While
		
		Exit Function
		
ErrHandler: 
		Assert(False, "OnlineRegModule::WaitForRegServerResponse()")
		Resume Next
		Exit Function
		
	End Function
	
    ''' <summary>
    ''' Stores the reply fields and raises the flag last. A waiting loop therefore finds status,
    ''' text and reason already set once it sees the flag.
    ''' </summary>
    Public Sub RegClientServerResponse(sts As RegClient.STATUS, text As String, lReason As Integer)

        On Error GoTo ErrHandler

        RegServerResponseStatus = sts

        RegServerResponseText = text

        RegServerResponseReason = lReason

        bRegServerResponded = True

        Exit Sub

ErrHandler:
        Assert(False, "OnlineRegModule::RegClientServerResponse()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the status of the most recent reply, or 0 after InitRegServerResponseWait if none
    ''' has arrived.
    ''' </summary>
    Public Function GetRegServerResponseStatus() As RegClient.STATUS

        On Error GoTo ErrHandler

        GetRegServerResponseStatus = RegServerResponseStatus

        Exit Function

ErrHandler:
        Assert(False, "OnlineRegModule::GetRegServerResponseStatus()")
        Resume Next

    End Function

    ''' <summary>
    ''' Returns the text of the most recent reply, or an empty string after a reset.
    ''' </summary>
    Public Function GetRegServerResponseText() As String

        On Error GoTo ErrHandler

        GetRegServerResponseText = RegServerResponseText

        Exit Function

ErrHandler:
        Assert(False, "OnlineRegModule::GetRegServerResponseStatus()")
        Resume Next

    End Function

    ''' <summary>
    ''' Switches the application to its activated state. It stops the time-lock timer, unlocks if
    ''' expired, and reruns the demo and product-ID checks. It then sets up one of two station
    ''' modes, refreshes the GUI, confirms with a message and records the application status.
    ''' </summary>
    Public Sub ActivateProduct()

        Dim sText As String, sTime As String

        On Error GoTo ErrHandler

        Call MakeStandaloneColorScanStation()

        sTime = GetMsg(9007)

        ' The timer is stopped before ProductExpired is cleared and the product unlocked.
        frmTimeLock.TimeLock.Stop()

        If (ProductExpired) Then
            ProductExpired = False
            Call ProductUnLock()

        End If

        Call CheckDemoVersion()

        Call CheckProductID()

        ' Compares two message strings case-insensitively. When they match, the read-station setup
        ' runs instead of the scan-station setup.
        If (StrComp(sTime, GetMsg(9006), vbTextCompare) = 0) Then

            Call SetUpReadStation()

        Else

            Call SetUpScanStation()

        End If

        Call InitGUIState()

        Call SetFileGUIState(ActiveDocumentTag2, False)

        AllowNeoSpeechInstall()

        ' The confirmation text is message 8963 followed by the string chosen above.
        sText = GetMsg(8963) & sTime & "!  "

        DALNELIOBox(sText, "", 0, 64, False, 0)

        ' refresh k3app status in registry
        SetK3AppStatus(True)

        Exit Sub

ErrHandler:

        Assert(False, "OnlineRegModule::ActivateProduct()")

        Resume Next

    End Sub

    ''' <summary>
    ''' Returns the padded serial from the common settings file. If that is empty, it pads the plain
    ''' registry serial, saves it to the settings file and blanks the registry value. Returns an
    ''' empty string when neither source has a value.
    ''' </summary>
    Function GetObfuscatedSerialNumber() As String

        On Error GoTo ErrHandler

        Dim sSN As String

        GetObfuscatedSerialNumber = ""

        sSN = ""

        sSN = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "CustomerServiceCode", "", gCommonSettingsFile)

        If (sSN = "") Then
            sSN = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "SerialNumber", "", False, False, False)

            If (sSN <> "") Then

                sSN = ObfuscateSerialNumber(sSN)

                SaveToNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "CustomerServiceCode", sSN, gCommonSettingsFile)

                ' Blanking the registry value means a later call reads the settings file and skips
                ' this conversion.
                SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "SerialNumber", "", False)

            End If

        End If

        GetObfuscatedSerialNumber = sSN

        Exit Function

ErrHandler:

        Assert(False, "OnlineRegModule::GetObfuscatedSerialNumber()")

        Resume Next

    End Function

    ''' <summary>
    ''' Inserts a dash-delimited block of random digits after a random number of leading characters.
    ''' For example, "ABCDEFGHIJ" with random 42 and a split at 4 gives "ABCD-042-EFGHIJ". Assumes
    ''' the serial has at least as many characters as the split position.
    ''' </summary>
    Public Function ObfuscateSerialNumber(sSN As String) As String

        On Error GoTo ErrHandler

        Dim n As Short

        Dim sTemp As String

        ' Seeds from the system timer, so padding the same serial twice normally gives different
        ' results.
        Randomize()

        ' Random integer from 1 to 9999. It is padded only to three digits, so 7 becomes "007" but
        ' 1234 stays "1234".
        n = Int(9999 * Rnd() + 1)
        sTemp = n
        While Len(sTemp) < 3
            sTemp = "0" & sTemp
        End While

        ' Split position from 3 to 8 characters.
        n = Int(6 * Rnd() + 3)

        ObfuscateSerialNumber = Left(sSN, n) & "-" & sTemp & "-" & Right(sSN, Len(sSN) - n)

        Exit Function

ErrHandler:

        Assert(False, "OnlineRegModule::ObfuscateSerialNumber()")

        Resume Next

    End Function

    ''' <summary>
    ''' Removes the text between the first two dashes, including the dashes themselves. For
    ''' "ABCD-042-EFGHIJ", n is 4 and m is 8, giving "ABCD" plus the last 15-8-1 = 6 characters,
    ''' "EFGHIJ". Returns an empty string when fewer than two dashes exist. This relies on the
    ''' serial's leading characters containing no dash.
    ''' </summary>
    Public Function UnObfuscateSerialNumber(SN As String) As String

        Dim n As Integer

        Dim m As Integer

        n = SN.IndexOf("-")

        If (n = -1) Then

            UnObfuscateSerialNumber = ""

            Exit Function

        End If

        m = SN.IndexOf("-", n + 1)

        If (m = -1) Then

            UnObfuscateSerialNumber = ""

            Exit Function

        End If

        UnObfuscateSerialNumber = Left(SN, n) & Right(SN, Len(SN) - m - 1)

    End Function

    ''' <summary>
    ''' Has no work beyond the error scaffold and returns at once.
    ''' </summary>
    Public Sub InitRegServerLocation()

        On Error GoTo ErrHandler
        Exit Sub

ErrHandler:
        Assert(False, "OnlineRegModule::InitRegServerLocation()")
        Resume Next

    End Sub

    ''' <summary>
    ''' True when the App Paths entry's default value is non-empty.
    ''' </summary>
    Private Function K1000IsInstalled() As Boolean

        Dim sK1000Path As String

        On Error GoTo ErrHandler

        sK1000Path = GetRegistrySettingQuiet("SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\Welnemex 1000.exe", "", "", False, False, False)
        K1000IsInstalled = (Not (sK1000Path = ""))
        Exit Function

ErrHandler:
        Assert(False, "OnlineRegModule::K1000IsInstalled()")
        Resume Next

    End Function

    ''' <summary>
    ''' Writes a fixed integer to a machine-wide registry value.
    ''' </summary>
    Public Sub AllowNeoSpeechInstall()

        On Error GoTo ErrHandler

        SetRegLMInt("SOFTWARE\DALNELIO\DALNELIOVoiceText", "pv", 828496122)

        Exit Sub

ErrHandler:
        Assert(False, "OnlineRegModule::AllowNeoSpeechInstall()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Stops any current speech, switches the voice to the UI language and restores gVolume when
    ''' silent reading is on. It then marks speech as started from a button before speaking the
    ''' text.
    ''' </summary>
    Public Sub SpeakRegData(strData As String)
        On Error GoTo ErrHandler

        TTSshutup()

        SwitchSpeakerLanguage(gUILanguage, False)

        If (gSilentReading) Then
            Call ChangeVolume(gVolume)

        End If

        SpeakingButton = True

        Call TTSspeak(strData)

        Exit Sub

ErrHandler:

        Assert(False, "OnlineRegModule::SpeakRegData()")

        Resume Next

    End Sub

    ''' <summary>
    ''' Puts a space after every character so each is spoken separately. For example, "AB12" becomes
    ''' "A B 1 2 ", including a trailing space, and an empty input returns an empty string.
    ''' </summary>
    Public Function MakeRegNumberSpeakable(strData As String) As String

        On Error GoTo ErrHandler

        Dim strLen As Short

        Dim nStrPosIndex As Short

        MakeRegNumberSpeakable = ""

        nStrPosIndex = 1

        strLen = Len(strData)

        While (nStrPosIndex <= strLen)

            MakeRegNumberSpeakable = MakeRegNumberSpeakable & Mid(strData, nStrPosIndex, 1) & " "

            nStrPosIndex = nStrPosIndex + 1

        End While

        Exit Function

ErrHandler:

        Assert(False, "OnlineRegModule::MakeRegNumberSpeakable()")

        Resume Next

    End Function

    ''' <summary>
    ''' Writes one of two fixed integers to the "app" value under encodedProductKey, chosen by
    ''' allow.
    ''' </summary>
    Public Sub SetK3AppStatus(allow As Boolean)

        Dim var As Integer

        On Error GoTo ErrHandler

        If (allow) Then
            var = 828496122
        Else
            var = 536049353
        End If

        SetRegLMInt(encodedProductKey, "app", var)

        Exit Sub

ErrHandler:

        Assert(False, "OnlineRegModule::SetK3AppStatus()")

        Resume Next

    End Sub

    ''' <summary>
    ''' Drops everything before the first numeric character. For example, "SN12345" gives "12345".
    ''' With no digit, the loop ends at Len+1 and Mid returns an empty string.
    ''' </summary>
    Public Function RemoveLabelFromSerialNumber(tempSN As String) As String

        Dim i As Short

        Dim c As String

        For i = 1 To Len(tempSN)
            c = Mid(tempSN, i, 1)
            If (IsNumeric(c)) Then Exit For
        Next

        RemoveLabelFromSerialNumber = Mid(tempSN, i)

    End Function

End Module
