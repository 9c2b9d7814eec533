Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports CredentialManagement
Imports KWSClasses

''' <summary>
''' Holds the web-license session state as module-level fields. The login paths (password, SSO,
''' desktop SSO, command line) all end in SetupUser, which marks the session connected and starts
''' the renewal timer. WebLicRenew and WebLicCheckIn then read that connected flag. The offline-mode
''' fields are filled by TestForOfflineMode and CheckLastUser, and OfflineModeCredentialsAreActive
''' reads them.
''' </summary>
Module WebLic
    Private Const PROD_NAME As String = "K3000"
    Private Const PROD_VERSION As String = "11.0"
    ''' <summary>
    ''' Session length in minutes. SetupUser copies it into sDuration, and ResetWebLicTimer turns it
    ''' into a timer interval: 15 becomes 15 * 60 * 1000 = 900000 ms.
    ''' </summary>
    Private Const LIC_DURATION As Int16 = 15
    Private Const ERROR_TOKEN As String = "Error"

    ''' <summary>
    ''' WebLicCheckOut puts this in sWebLicError when the username or password is blank, and then
    ''' makes no server call.
    ''' </summary>
    Public Const ERROR_LOGON As String = "Error: Invalid username or password"

    ''' <summary>
    ''' Possible values of sProdType. WebLicCheckOut maps them to a login license type, and the
    ''' command-line logins map them to a net client type.
    ''' </summary>
    Public Const WEBLIC_PROD_SCAN As String = "scan"
    Public Const WEBLIC_PROD_READ As String = "read"
    Public Const WEBLIC_PROD_BW As String = "bw"

    ''' <summary>
    ''' Section and keys in the local preference file. The TTL-hours value is written and read
    ''' through Crypt. The test TTL in minutes is read as plain text.
    ''' </summary>
    Private Const OFFLINE_MODE_SECTION_KEY As String = "OfflineMode"
    Private Const OFFLINE_MODE_ENABLED_KEY As String = "AllowOfflineMode"
    Private Const OFFLINE_MODE_CREDENTIAL_TTL_KEY As String = "OfflineTimeToLive"
    Private Const OFFLINE_MODE_TEST_TTL_KEY As String = "TestOfflineModeTimeToLiveMinutes"


    Private sSite As String
    Private sProdType As String
    Private sToken As String
    ''' <summary>
    ''' Kept as a string and parsed back with Val each time the timer is reset.
    ''' </summary>
    Private sDuration As String
    Private nChecksum As Integer
    Public sWebLicError As String
    Public strUserAgent As String = ""

    Public sWebLicUsername As String

    Private bWebProdInitialized As Boolean
    ''' <summary>
    ''' Set True only by SetupUser, and only when the server does not demand shutdown. WebLicRenew
    ''' needs it to send keep-alives, and WebLicCheckIn needs it to log out.
    ''' </summary>
    Private bConnectedToWebLicServer As Boolean
    Private bIsWebLicClient As Boolean

    Public bOfflineMode As Boolean = False

    ''' <summary>
    ''' Loaded from the preference file by TestForOfflineMode. A value of zero turns offline mode
    ''' off and makes OfflineModeCredentialsAreActive return False.
    ''' </summary>
    Private offlineCredentialTimeToLiveHours As UInt16 = 0
    Private testOfflineCredentialTimeToLiveMinutes As UInt16 = 0
    ''' <summary>
    ''' Nothing here is DateTime.MinValue. OfflineModeCredentialsAreActive compares against Nothing
    ''' to tell whether a test window was ever started.
    ''' </summary>
    Private testOfflineCredentialTimeToLiveInitialTime As DateTime = Nothing
    ''' <summary>
    ''' Set only by CheckLastUser, from the date stored with the saved credential. It stays at
    ''' MinValue until an offline login is attempted.
    ''' </summary>
    Private lastLoginDate As DateTime = Nothing


#Region "Message Mapping"
    Private msgMapInitialized As Boolean = False
    ''' <summary>
    ''' Maps server error codes to local message IDs. It is filled lazily by InitMessageMap.
    ''' </summary>
    Private msgMap As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)()
    Private Sub InitMessageMap()
        ' Dictionary.Add throws on a duplicate key, so the flag stops a second call from adding
        ' the same codes again.
        If (msgMapInitialized = True) Then Exit Sub
        msgMap.Add(200, 7576)
        msgMap.Add(201, 7577)
        msgMap.Add(202, 7578)
        msgMap.Add(203, 7579)
        msgMap.Add(204, 7580)
        msgMap.Add(215, 7581)

        msgMapInitialized = True
        Return
    End Sub

    ''' <summary>
    ''' Starts from the server's description. It switches to the local message only when the code is
    ''' mapped and GetMsg returns a non-empty string. Code 200 gives GetMsg(7576), while an unmapped
    ''' code such as 999 keeps the description.
    ''' </summary>
    Private Function GetMessageViaMap(code As Integer, description As String) As String
        GetMessageViaMap = description
        If msgMap.ContainsKey(code) Then
            Dim intMsg As Integer = msgMap(code)
            Dim s As String = GetMsg(intMsg)
            If s IsNot Nothing AndAlso s.Length > 0 Then
                GetMessageViaMap = s
            End If
        End If
    End Function

#End Region


    ''' <summary>
    ''' Applies a successful login response to global state. If the response requires shutdown, it
    ''' only marks the session disconnected. Otherwise it locks each feature whose flag is False,
    ''' using the WebLicense cause; it never unlocks anything here. It then sets role flags, session
    ''' and user IDs and names, and the user agent, and restarts the renewal timer.
    ''' </summary>
    Public Sub SetupUser(ByRef K3000LR As KWSLoginResponse)
        ' Placed before the shutdown check, so the server's login message is shown in both
        ' branches.
        If K3000LR.LoginMessage IsNot Nothing Then DALNELIOBox(K3000LR.LoginMessage)
        If K3000LR.RequireShutdown Then
            bConnectedToWebLicServer = False
        Else
            If Not K3000LR.DictionaryEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Dictionary, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.SynonymsEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Synonyms, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.SyllablesEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.SyllablesLookup, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.ReadingEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Reading, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.SpellCheckEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Spelling, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.TranslationEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Translation, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.WordPredictionEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.WordPrediction, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.GoogleDriveEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.GoogleDrive, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.LocalDriveEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.LocalDrive, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.BrainstormEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Brainstorm, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.OutlineEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.Outline, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.EditBubbleNotesEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.BubbleNotes, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.BubbleNotesAudibleReadingEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.BubbleNoteAudibleReading, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.SpeechToTextEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.SpeechToText, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.EditUnderlyingTextEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.EditUnderlyingText, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.ZoneEditingEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.ZoneEditing, FeatureLocks.LockCause.WebLicense)
            End If
            If Not K3000LR.MathReaderEnabled Then
                FeatureLocks.Lock(FeatureLocks.Feature.MathReader, FeatureLocks.LockCause.WebLicense)
            End If

            gKWSUseWebLicFeatureLocks = K3000LR.UserFeatureLocksEnabled ' allow user-specified feature locks to be used with the WebLicense

            ' Teacher clears the student flag and sets guest login. Student sets the student flag
            ' and leaves guest login as the caller reset it, which is False in every login path
            ' here. Any other role sets guest login and leaves the student flag unchanged.
            Select Case CType(K3000LR.User.Role, KWSClasses.KWSRoleType)
                Case KWSClasses.KWSRoleType.Teacher
                    KWSIsStudent = False
                    gKWSGuestLogin = True
                Case KWSClasses.KWSRoleType.Student
                    KWSIsStudent = True
                Case Else
                    gKWSGuestLogin = True
            End Select

            sDuration = LIC_DURATION.ToString()
            bConnectedToWebLicServer = True
            ' Writes the current sProdType to the registry, so callers must set the product type
            ' before SetupUser runs.
            SaveWebLicProdType()
            ' Starts a fresh countdown. With the 15-minute duration, the first renew tick comes
            ' 900000 ms from now.
            ResetWebLicTimer(CInt(Val(sDuration)))
            gKWSSessionId = K3000LR.SessionId
            gKWSUserId = K3000LR.User.UserID
            gUserName = K3000LR.User.Login
            gDisplayUserName = K3000LR.User.DisplayUsername
            KWSUserName = gUserName
            gNewUserName = gUserName
            gDALNELIOLogonName = gUserName

            ' Rebuilt after gKWSUserId is set, so the ID field carries the user's ID instead of
            ' the "0" used before login.
            SetupUserAgentString()
            KWSA.SetProxyUserAgent(strUserAgent)

            gKWSDistrictId = K3000LR.DistrictId

            KWSAllowReporting = True
            KWSAllowUL = K3000LR.ReportingAllowed

            FeatureLocks.UpdateHelpToyLockSetting()
        End If
    End Sub

    ''' <summary>
    ''' Signs in with an externally obtained SSO token for a scan license. On success it applies the
    ''' response through SetupUser. On failure, including a Nothing response, it shows the login
    ''' error box.
    ''' </summary>
    Public Function WebLicCheckOutDesktopSSO(ssoTypeId As Integer, tenantId As String, ssoToken As String, idToken As String) As Boolean
        WebLicCheckOutDesktopSSO = False

        bConnectedToWebLicServer = False
        gKWSGuestLogin = False
        Application.UseWaitCursor = True

        SetNetClientType(ClientType.WebClient)
        SetWebLicType(WEBLIC_PROD_SCAN)

        SetupUserAgentString()
        KWSA.SetProxyUserAgent(strUserAgent)
        KWSA.SetProxyProductVersionNumber(22, 23)

        Dim K3000LR As New KWSLoginResponse
        K3000LR = KWSA.LoginDesktopSSO(KWSLoginRequestLicenseType.Scan, ssoTypeId, tenantId, ssoToken, idToken)
        WebLicCheckOutDesktopSSO = K3000LR IsNot Nothing AndAlso K3000LR.Success()

        ' The wait cursor is cleared before any message box appears.
        Application.UseWaitCursor = False
        If WebLicCheckOutDesktopSSO Then
            ' SetupUser overwrites gNewUserName with the same login value shortly after.
            gNewUserName = K3000LR.User.Login()
            SetupUser(K3000LR)
        Else
            DisplayLoginErrorMessage(K3000LR)
        End If
    End Function

    ''' <summary>
    ''' Starts from a generic failure message. If the first error has code 1, it appends the
    ''' link-account message. For any other first code, it replaces the text with every error's
    ''' mapped message, one per line. A Nothing response or an empty error list leaves only the
    ''' generic message.
    ''' </summary>
    Private Sub DisplayLoginErrorMessage(loginResponse As KWSLoginResponse)
        Dim sMsg As String
        sMsg = GetMsg(7537)
        If loginResponse IsNot Nothing Then
            If loginResponse.Errors IsNot Nothing AndAlso loginResponse.Errors.Count > 0 Then
                If loginResponse.Errors(0).Code = 1 Then 'user needs to link to cloud account after login
                    sMsg = sMsg & ":" & vbCrLf & GetMsg(7575)
                Else
                    sMsg = String.Empty
                    InitMessageMap()
                    For Each errMsg As KWSMessageType In loginResponse.Errors
                        Dim message As String = GetMessageViaMap(errMsg.Code, errMsg.Description)
                        Dim msgCode As String = message & vbCrLf
                        sMsg = sMsg & msgCode
                    Next
                End If
            End If
        End If
        DALNELIOBox(sMsg, "", 0, vbInformation, False)
    End Sub

    ''' <summary>
    ''' Unlike the desktop SSO path, this shows no error on failure, so the caller must report it.
    ''' </summary>
    Public Function WebLicCheckOutSSO() As Boolean
        ' Login via SSO, this triggers authenticator popup

        WebLicCheckOutSSO = False

        bConnectedToWebLicServer = False
        gKWSGuestLogin = False
        Application.UseWaitCursor = True

        SetNetClientType(ClientType.WebClient)
        SetWebLicType(WEBLIC_PROD_SCAN)

        SetupUserAgentString()
        KWSA.SetProxyUserAgent(strUserAgent)
        KWSA.SetProxyProductVersionNumber(22, 23)

        Dim K3000LR As New KWSLoginResponse
        K3000LR = KWSA.LoginSSO(KWSLoginRequestLicenseType.Scan)
        WebLicCheckOutSSO = K3000LR IsNot Nothing AndAlso K3000LR.Success()
        If WebLicCheckOutSSO Then
            SetupUser(K3000LR)
        End If
        Application.UseWaitCursor = False
        Return WebLicCheckOutSSO
    End Function

    ''' <summary>
    ''' Password login. It returns True after a successful online login or a successful offline
    ''' fallback through TestForOfflineMode. On online success it also enables offline mode in the
    ''' preference file, stores the server's offline TTL encoded with Crypt, and saves the
    ''' credentials for CheckLastUser to compare later.
    ''' </summary>
    Public Function WebLicCheckOut(sUsername As String, sPassword As String) As Boolean

        Application.UseWaitCursor = True
        WebLicCheckOut = False

        bConnectedToWebLicServer = False
        gKWSGuestLogin = False

        SetNetClientType(ClientType.WebClient)
        SetWebLicType(WEBLIC_PROD_SCAN)

        ' Or evaluates both sides. Either field blank takes this branch, which returns False
        ' without contacting the server.
        If sUsername = "" Or sPassword = "" Then
            sWebLicError = ERROR_LOGON
        Else
            Dim FailedToConnectToWebserverBroad As Boolean = False
            Dim K3000LR As New KWSLoginResponse
            Try
                Dim LoginType As KWSLoginRequestLicenseType = KWSLoginRequestLicenseType.Read
                Select Case sProdType
                    Case WEBLIC_PROD_SCAN
                        LoginType = KWSLoginRequestLicenseType.Scan
                    Case WEBLIC_PROD_BW
                        LoginType = KWSLoginRequestLicenseType.Braille
                    Case Else
                        LoginType = KWSLoginRequestLicenseType.Read
                End Select
                SetupUserAgentString()
                KWSA.SetProxyUserAgent(strUserAgent)
                KWSA.SetProxyProductVersionNumber(22, 23)
                K3000LR = KWSA.Login(sUsername, sPassword, LoginType)

                If K3000LR IsNot Nothing AndAlso K3000LR.Success Then
                    SetupUser(K3000LR)
                    ' Despite its name, this flag records success. It becomes the return value at
                    ' the end of the Try block.
                    FailedToConnectToWebserverBroad = True
                    SaveToLocalPrefFile(OFFLINE_MODE_SECTION_KEY, OFFLINE_MODE_ENABLED_KEY, True.ToString())
                    SaveToLocalPrefFile(OFFLINE_MODE_SECTION_KEY, OFFLINE_MODE_CREDENTIAL_TTL_KEY, Crypt(CStr(K3000LR.offlineCredentialTimeToLiveHours)))
                    SaveOnMachine(sUsername, sPassword, Date.Now.ToString(), K3000LR.User.UserID, K3000LR.User.Role.ToString())
                Else
                    Application.UseWaitCursor = False
                    ' Offline fallback is tried only when the online login fails. The error box is
                    ' shown only if the fallback also fails, and CheckLastUser shows its own
                    ' messages.
                    FailedToConnectToWebserverBroad = WebLic.TestForOfflineMode(sUsername, sPassword, K3000LR)
                    If Not FailedToConnectToWebserverBroad Then
                        DisplayLoginErrorMessage(K3000LR)
                    End If
                End If
            Catch ex As Exception
                ' An exception leaves the flag at whatever it held before the throw, so a failure
                ' inside SetupUser or the saving steps still returns False.
                DALNELIOBox(ex.Message, If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""))
            End Try
            If FailedToConnectToWebserverBroad Then WebLicCheckOut = True
            Application.UseWaitCursor = False
        End If
    End Function

    ''' <summary>
    ''' Starts the helper executable only when no process with that name is running. It passes a
    ''' fresh temp file name, the session ID, and a fixed flag as space-separated arguments. It
    ''' returns True only when it launched the process here.
    ''' </summary>
    Public Function StartServiceApplication() As Boolean
        StartServiceApplication = False
        Try
            Dim prob As Process() = Process.GetProcessesByName(gstrK3000ServiceApp) ' "K3000ServiceApp"
            ' GetProcessesByName returns an empty array when nothing matches, so the Count test
            ' decides. Or evaluates both sides.
            If prob Is Nothing Or prob.Count = 0 Then

                Dim psi As New Process
                psi.StartInfo.FileName = gstrK3000ServiceApp & ".exe"

                Dim sArgument1 As String = GetUniqueTempFileName("sapqueue", "txt")
                Dim sAll As String = sArgument1 & " " & gKWSSessionId & " " & "ff"

                psi.StartInfo.Arguments = sAll
                psi.StartInfo.UseShellExecute = False
                psi.Start()

                StartServiceApplication = True
            End If
        Catch ex As Exception
            DALNELIOBox("Couldn't start service application", ex.Message & If(ex.InnerException IsNot Nothing, " " & ex.InnerException.Message, ""))
        End Try

    End Function

    ''' <summary>
    ''' Sums the character codes of the first 20 characters. Input shorter than 20 characters throws
    ''' an IndexOutOfRangeException.
    ''' </summary>
    Private Function Checksum(ByVal sIn As String) As Integer
        Checksum = 0
        For i = 0 To 19
            Dim nAsc As Integer = Asc(sIn(i))
            Checksum = Checksum + nAsc
        Next i
    End Function

    ''' <summary>
    ''' Keeps the license alive on each timer tick. Offline, it only checks the cached-credential
    ''' window. Online, it sends a keep-alive and restarts the timer on success. It returns False
    ''' with sWebLicError unchanged when neither offline nor connected.
    ''' </summary>
    Public Function WebLicRenew() As Boolean
        WebLicRenew = False

        If bOfflineMode Then
            If OfflineModeCredentialsAreActive(Date.Now) Then
                WebLicRenew = True
                ResetWebLicTimer(CInt(Val(sDuration)))
            Else
                sWebLicError = GetMsg(10441)
            End If
            ' Offline mode returns here, so KeepSessionAlive is never called even though SetupUser
            ' marked the session connected.
            Return WebLicRenew 'If we are in offline mode, we cannot revalidate re-auth from the license server
        End If

        If bConnectedToWebLicServer Then
            Try
                Dim K3000KAR As New KWSKeepAliveResponse
                K3000KAR = KWSA.KeepSessionAlive()

                If K3000KAR IsNot Nothing Then
                    If K3000KAR.Success Then
                        WebLicRenew = True
                        ResetWebLicTimer(CInt(Val(sDuration)))
                    Else
                        If K3000KAR.Errors IsNot Nothing Then
                            ' Appends to the existing sWebLicError instead of replacing it. Each
                            ' error then adds one "description (code)" line.
                            sWebLicError = sWebLicError & ":" & vbCrLf
                            For Each errMsg As KWSMessageType In K3000KAR.Errors
                                Dim msgCode As String = errMsg.Description & " (" & errMsg.Code.ToString() & ")" & vbCrLf
                                sWebLicError = sWebLicError & msgCode
                            Next
                        End If
                    End If
                Else
                    ' Only a missing response marks the session disconnected. A response with
                    ' Success False keeps the connection flag, so the next tick tries again.
                    bConnectedToWebLicServer = False
                    sWebLicError = "cannot get renew response"
                End If
            Catch ex As Exception
                sWebLicError = ex.Message
            End Try
        End If
    End Function

    ''' <summary>
    ''' Logs out only while connected. The flag clears only when Logout returns a response.
    ''' Exceptions are swallowed and leave the flag True.
    ''' </summary>
    Public Sub WebLicCheckIn()
        If Not bConnectedToWebLicServer Then Exit Sub
        Try
            Dim K3000LGR As New KWSLogoutResponse
            K3000LGR = KWSA.Logout()
            If K3000LGR IsNot Nothing Then
                bConnectedToWebLicServer = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Disabling before changing the interval restarts the countdown. The duration is in minutes:
    ''' 15 gives 900000 ms. Integer arithmetic overflows above about 35791 minutes.
    ''' </summary>
    Private Sub ResetWebLicTimer(duration As Integer)
        frmWebLic.tmrWebLic.Enabled = False
        frmWebLic.tmrWebLic.Interval = duration * 60 * 1000
        frmWebLic.tmrWebLic.Enabled = True
    End Sub

    ''' <summary>
    ''' Reads the registry once and caches the result. Later calls return the cached value even if
    ''' the registry changes. On an error, Resume Next continues after the failing statement, so the
    ''' function still returns the current cached flag.
    ''' </summary>
    Public Function IsWebLicProduct() As Boolean
        On Error GoTo ErrHandler

        If Not bWebProdInitialized Then
            bIsWebLicClient = False
            sSite = ""
            sProdType = ""

            If RegistrySaysWebClient() Then
                sSite = GetWebLicSiteName()
                sProdType = GetWebLicProdType()
                bIsWebLicClient = True
            End If

            bWebProdInitialized = True
        End If

        Return bIsWebLicClient

ErrHandler:
        Assert(False, "WebLic::IsWebLicProduct")
        Resume Next
    End Function

    ''' <summary>
    ''' True only when the registry value is exactly "1". Any other value, a missing value, or an
    ''' exception gives False. The three SSO-option functions below follow the same rule with their
    ''' own value names.
    ''' </summary>
    Public Function ShowSsoOptions() As Boolean
        ShowSsoOptions = False
        Dim showSsoOptionsText As String = ""
        Try
            showSsoOptionsText = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "ShowSsoOptions")
            If showSsoOptionsText.Equals("1") Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    ''' <summary>
    ''' Falls back to 45 when the registry text is not a valid Int32. The "45" passed to the
    ''' registry read serves as its default when the value is missing.
    ''' </summary>
    Public Function GetSsoTimeout() As Integer
        Dim intTimeout As Integer
        Try
            Dim ssoTimeoutText As String = varModule.GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "SsoTimeout", "45", True, False, False)
            intTimeout = Convert.ToInt32(ssoTimeoutText)
        Catch ex As Exception
            Return 45
        End Try
        Return intTimeout
    End Function

    Public Function ShowClassLinkSso() As Boolean
        ShowClassLinkSso = False
        Dim classLinkSso As String = ""
        Try
            classLinkSso = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "ShowClassLinkSso")
            If classLinkSso.Equals("1") Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function ShowGoogleSso() As Boolean
        ShowGoogleSso = False
        Dim googleSso As String = ""
        Try
            googleSso = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "ShowGoogleSso")
            If googleSso.Equals("1") Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function
    Public Function ShowMicrosoftSso() As Boolean
        ShowMicrosoftSso = False
        Dim microsoftSsoText As String = ""
        Try
            microsoftSsoText = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "ShowMicrosoftSso")
            If microsoftSsoText.Equals("1") Then
                Return True
            End If
        Catch ex As Exception

        End Try
        Return False
    End Function

    Public Function GetWebLicSiteName() As String
        On Error GoTo ErrHandler

        GetWebLicSiteName = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "SiteName")

        Exit Function
ErrHandler:
        Assert(False, "WebLic::GetWebLicSiteName()")
        Resume Next
    End Function

    ''' <summary>
    ''' Always returns "scan", so the command-line paths that fill an empty sProdType end up with
    ''' the scan type.
    ''' </summary>
    Private Function GetWebLicProdType() As String
        Return WEBLIC_PROD_SCAN
    End Function

    Private Sub SaveWebLicProdType()
        On Error GoTo ErrHandler

        SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "ClientType", sProdType)

        Exit Sub
ErrHandler:
        Assert(False, "WebLic::SaveWebLicProdType()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Only stores the value. The registry is written later, by SaveWebLicProdType during
    ''' SetupUser.
    ''' </summary>
    Public Sub SetWebLicType(type As String)
        sProdType = type
    End Sub

    Public Function GetWebLicType() As String
        Return sProdType
    End Function

    Public Function WebLicServerIsAvailable() As Boolean
        Return bConnectedToWebLicServer
    End Function

    ''' <summary>
    ''' Shifts each character's code by 128: codes below 128 gain 128, and codes above 128 lose 128.
    ''' Running it twice restores the input, so the same function both encodes and decodes. For
    ''' example, "a" (97) becomes 225 and then 97 again. Code 128 is left unchanged. The Mid$
    ''' statement edits the ByVal copy only.
    ''' </summary>
    Public Function Crypt(ByVal sIn As String) As String
        Dim i As Integer
        For i = 1 To Len(sIn)
            Dim nAsc As Integer = Asc(Mid$(sIn, i, 1))
            If nAsc < 128 Then
                nAsc = nAsc + 128
            ElseIf nAsc > 128 Then
                nAsc = nAsc - 128
            End If
            Mid$(sIn, i, 1) = Chr(nAsc)
        Next i
        Crypt = sIn
    End Function

#Region "Command Line Login"
    Private sMultiLoginFile As String
    ''' <summary>
    ''' Logs in with a username and password read as two Crypt-encoded lines from a shared-documents
    ''' file. It returns False without a login when the file is absent or either line decodes to
    ''' blank.
    ''' </summary>
    Public Function WebLicMultiLogin() As Boolean
        On Error GoTo ErrHandler

        WebLicMultiLogin = False

        sMultiLoginFile = gCommonDocPath & "\DALNELIO\WebLicML.k3l"

        If FileExists(sMultiLoginFile) Then

            Dim sReader As System.IO.StreamReader
            sReader = IO.File.OpenText(sMultiLoginFile)

            ' ReadLine returns Nothing past the end of the file. Crypt passes Nothing through, and
            ' Nothing compares equal to "" below, so a short file exits early.
            Dim sUsername As String = Crypt(sReader.ReadLine())
            Dim sPassword As String = Crypt(sReader.ReadLine())

            sReader.Close()

            If sUsername = "" Or sPassword = "" Then Exit Function

            ' With both command-line input and output files set, the existing product type is kept
            ' or defaulted. Otherwise scan is forced.
            If CommandLineInFile <> "" And CommandLineOutFile <> "" Then
                If sProdType = "" Then
                    sProdType = GetWebLicProdType()
                End If
                Select Case sProdType
                    Case WEBLIC_PROD_READ
                        SetNetClientType(ClientType.WebReader)
                    Case WEBLIC_PROD_BW
                        SetNetClientType(ClientType.WebBraille)
                    Case WEBLIC_PROD_SCAN
                        SetNetClientType(ClientType.WebClient)
                End Select
                SetWebLicType(sProdType)
            Else
                sProdType = WEBLIC_PROD_SCAN
                SetWebLicType(sProdType)
                SetNetClientType(ClientType.WebClient)
            End If

            ' WebLicCheckOut itself sets the product type to scan before choosing the login
            ' license type.
            If WebLicCheckOut(sUsername, sPassword) Then
                sWebLicUsername = sUsername
                gUserName = sWebLicUsername
                gDisplayUserName = gUserName
                WebLicMultiLogin = True
            Else
                DALNELIOBox(sWebLicError)
            End If
        End If

        Exit Function
ErrHandler:
        Assert(False, "WebLic::WebLicMultiLogin()")
        Resume Next
    End Function

    ''' <summary>
    ''' Same flow as WebLicMultiLogin, but the credentials come from the command line. It does
    ''' nothing and returns False unless both are given.
    ''' </summary>
    Public Function WebLicCommandLogin() As Boolean
        On Error GoTo ErrHandler

        WebLicCommandLogin = False

        If CommandLineUserName <> "" And CommandLinePwd <> "" Then
            If CommandLineInFile <> "" And CommandLineOutFile <> "" Then
                If sProdType = "" Then
                    sProdType = GetWebLicProdType()
                End If
                Select Case sProdType
                    Case WEBLIC_PROD_READ
                        SetNetClientType(ClientType.WebReader)
                    Case WEBLIC_PROD_BW
                        SetNetClientType(ClientType.WebBraille)
                    Case WEBLIC_PROD_SCAN
                        SetNetClientType(ClientType.WebClient)
                End Select
                SetWebLicType(sProdType)
            Else
                SetNetClientType(ClientType.WebClient)
                SetWebLicType(WEBLIC_PROD_SCAN)
            End If
            If WebLicCheckOut(CommandLineUserName, CommandLinePwd) Then
                sWebLicUsername = CommandLineUserName
                gUserName = sWebLicUsername
                gDisplayUserName = gUserName
                WebLicCommandLogin = True
            Else
                ' In local read-the-web mode, this fixed text replaces whatever error
                ' WebLicCheckOut left.
                If gLocalReadTheWeb Then
                    sWebLicError = "Local RTW login error"
                End If
                DALNELIOBox(sWebLicError)
            End If
        End If

        Exit Function
ErrHandler:
        Assert(False, "WebLic::WebLicCommandLogin()")
        Resume Next
    End Function
#End Region

#Region "WebLic Login Info"
    Public Function GetWebLicToken() As String
        Return sToken
    End Function

    ''' <summary>
    ''' New Guid throws when the stored ID is empty or not in GUID format. The same applies to the
    ''' campus and district getters below.
    ''' </summary>
    Public Function GetWebLicUserID() As Guid
        GetWebLicUserID = New Guid(gKWSUserId)
    End Function

    Public Function GetWebLicCampusID() As Guid
        GetWebLicCampusID = New Guid(gKWSCampusId)
    End Function

    Public Function GetWebLicDistrictID() As Guid
        GetWebLicDistrictID = New Guid(gKWSDistrictId)
    End Function

    Public Enum UNILIBSTATE As Int16
        NOLIB = 1&
        WEBLIB = 2&
    End Enum

    ''' <summary>
    ''' A missing or empty district ID means no library. Any district ID, valid GUID or not, gives
    ''' WEBLIB.
    ''' </summary>
    Public Function GetUniLibState() As UNILIBSTATE
        If gKWSDistrictId Is Nothing OrElse gKWSDistrictId.Length = 0 Then
            Return UNILIBSTATE.NOLIB
        Else
            Return UNILIBSTATE.WEBLIB
        End If
    End Function
#End Region

#Region "Message Box from DLL"

    Private Const WM_CLOSE As Integer = &H10

    ''' <summary>
    ''' Finds the first window with the standard dialog class "#32770" and an empty caption, then
    ''' posts WM_CLOSE to it. PostMessage does not wait for the dialog to close, and errors are
    ''' ignored.
    ''' </summary>
    Private Sub CloseMessageBox()
        On Error GoTo Ignore
        Dim hwnd As Integer

        hwnd = FindWindowA("#32770", "")

        If hwnd > 0 Then
            PostMessageA(hwnd, WM_CLOSE, 0, 0)
        End If
ignore:
    End Sub

    Private Function WebLicLoginBackDoorExists() As Boolean
        On Error GoTo ErrHandler

        WebLicLoginBackDoorExists = (GetRegLMInt("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "LoginBD", 0) = 2)

        Exit Function
ErrHandler:
        Assert(False, "WebLic::WebLicLoginBackDoorExists()")
        Resume Next
    End Function

#End Region

    ''' <summary>
    ''' Builds the user-agent string in the form "Win|OS|architecture|product tag|version|product
    ''' kind|ID". The first matching check picks the kind: web, trial, network, then standalone. A
    ''' web client before login gets ID "0", as in "Win|...|AMD64|...|web|0".
    ''' </summary>
    Public Sub SetupUserAgentString()

        Dim strProductName As String = ""
        Dim strID As String = ""

        If IsWebLicProduct() Then
            strProductName = "web"
            If gKWSUserId = "" Then
                strID = "0"
            Else
                strID = gKWSUserId
            End If
        ElseIf IsDemoVersion() Then
            strProductName = "trial"
            strID = "trial"
        ElseIf IsNetProduct() Then
            strProductName = "network"
            strID = ServiceGetSN()
        Else
            strProductName = "standalone"
            strID = GetObfuscatedSerialNumber()
            If strID <> "" Then
                strID = UnObfuscateSerialNumber(strID)
            End If
        End If

        strUserAgent = "Win|" & GetOSString() & "|" & Environment.GetEnvironmentVariable("PROCESSOR_ARCHITECTURE") & "|K3000|"
        strUserAgent = strUserAgent & strVersionNumber & "|" & strProductName & "|" & strID

    End Sub

    ''' <summary>
    ''' Decides whether a failed online login may fall back to the saved credentials. It requires
    ''' both credentials, a response whose first error has code 1, and a stored offline TTL that
    ''' parses to a non-zero UInt16. It then hands off to CheckLastUser.
    ''' </summary>
    Private Function TestForOfflineMode(username As String, password As Object, K3000LR As KWSClasses.KWSLoginResponse) As Boolean
        If String.IsNullOrEmpty(username) Or String.IsNullOrEmpty(password) Then Return False
        If K3000LR Is Nothing Then Return False
        If K3000LR.Errors Is Nothing OrElse K3000LR.Errors.Count() = 0 OrElse K3000LR.Errors(0).Code <> 1 Then Return False

        Dim offlineModeEnabled As Boolean = False
        Boolean.TryParse(GetFromLocalPrefFile(OFFLINE_MODE_SECTION_KEY, OFFLINE_MODE_ENABLED_KEY, ""), offlineModeEnabled) 'Load from preferences file, making it safe here to TryParse first before we assign a value
        Dim offlineCredentialTimeOut As String = GetFromLocalPrefFile(OFFLINE_MODE_SECTION_KEY, OFFLINE_MODE_CREDENTIAL_TTL_KEY, "")
        ' This result replaces the enabled flag read on the previous line, so only a parseable TTL
        ' decides. An empty entry fails to parse and leaves the TTL at 0. A stored "24" decodes to
        ' 24 hours.
        offlineModeEnabled = UInt16.TryParse(Crypt(offlineCredentialTimeOut), offlineCredentialTimeToLiveHours)

        'No valid credentials
        If offlineCredentialTimeToLiveHours = 0 Then
            offlineModeEnabled = False
        End If

        If offlineModeEnabled Then
            ' Stored as plain text. A non-zero value starts a test window at the current moment,
            ' and OfflineModeCredentialsAreActive measures that window instead of the TTL hours.
            UInt16.TryParse(GetFromLocalPrefFile(OFFLINE_MODE_SECTION_KEY, OFFLINE_MODE_TEST_TTL_KEY, ""), testOfflineCredentialTimeToLiveMinutes)
            If testOfflineCredentialTimeToLiveMinutes > 0 Then
                testOfflineCredentialTimeToLiveInitialTime = Date.Now
            End If
            Return WebLic.CheckLastUser(username, password, K3000LR)
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Resets offline mode, then requires a saved machine credential with a description. The user
    ''' must confirm offline use before the entered login is compared with the saved one. On a match
    ''' within the TTL window, it builds a local response with reading enabled and the offline
    ''' session ID, applies it through SetupUser, and sets offline mode. It returns the final
    ''' offline-mode flag.
    ''' </summary>
    Public Function CheckLastUser(username As String, password As String, K3000LR As KWSClasses.KWSLoginResponse) As Boolean
        bOfflineMode = False
        Dim sMsg As String = String.Empty
        If K3000LR Is Nothing Then Return False
        If String.IsNullOrEmpty(username) Or String.IsNullOrEmpty(password) Then Return False
        Dim cred As Credential = GetCredentialsFromMachine()
        If cred Is Nothing OrElse String.IsNullOrEmpty(cred.Description) Then
            'No saved value. App is uninstalled or freshly installed.
            Return False
        End If

        ' The user is asked before the credentials are checked, so declining returns False with no
        ' further message.
        If DALNELIOBox(GetMsg(10440), String.Empty, vbYesNo, vbInformation, False) = vbNo Then
            Return False
        End If

        ' And evaluates both sides. The username must match exactly, while the password is
        ' compared with the decoded saved password ignoring letter case.
        If username.Equals(cred.Username) And password.Equals(Crypt(cred.Password), StringComparison.InvariantCultureIgnoreCase) Then 'Login is found in records. Login attempt appears valid.

            ' The description holds backslash-separated Crypt-encoded fields: index 0 is the last
            ' login date, 2 the user ID, and 3 the role name. Index 1 is not read here.
            Dim infoString As String() = cred.Description.Split("\")
            ' Convert.ToDateTime uses the current culture. This value must be set before
            ' OfflineModeCredentialsAreActive, which returns False while it is MinValue.
            lastLoginDate = Convert.ToDateTime(Crypt(infoString(0))) 'Get when was last login on this PC

            If (OfflineModeCredentialsAreActive(Date.Now)) Then

                'Obtain user credential information
                Dim userRole As KWSClasses.KWSRoleType = CType([Enum].Parse(GetType(KWSRoleType), Crypt(infoString(3))), KWSRoleType)
                ' Only reading is switched on. Every other feature flag keeps whatever the failed
                ' server response carried, and SetupUser locks the ones that are False.
                K3000LR.ReadingEnabled = True
                K3000LR.SessionId = VersionedFile.VFile.OfflineModeSessionId
                K3000LR.User = New KWSClasses.KWSUser(Crypt(infoString(2)), cred.Username, userRole)
                WebLic.SetupUser(K3000LR)

                ' When the test window is shorter than the current timer interval, the timer is
                ' set to one minute past it. For example, 5 test minutes is 300000 ms, which is
                ' less than 900000 ms, so the timer becomes 6 minutes and the first renew falls
                ' after the window has closed.
                If testOfflineCredentialTimeToLiveMinutes > 0 Then
                    Dim webLicTimerIntervalInMs As Integer = testOfflineCredentialTimeToLiveMinutes * 60 * 1000

                    ' Despite its name, this is True when the test interval is shorter than the
                    ' timer's current interval.
                    Dim webLicTimerIntervalNotConfigured As Boolean = webLicTimerIntervalInMs < frmWebLic.tmrWebLic.Interval
                    If webLicTimerIntervalNotConfigured Then
                        ResetWebLicTimer(testOfflineCredentialTimeToLiveMinutes + 1)
                    End If
                End If
                KWSLogDataPoint(525, "")
                bOfflineMode = True
            Else
                sMsg = GetMsg(10441)
            End If

        Else
            'Invalid Username or Password.
            sMsg = GetMsg(10442)
        End If
        If Not String.IsNullOrEmpty(sMsg) Then
            DALNELIOBox(sMsg, String.Empty, 0, vbExclamation, False)
        End If

        Return bOfflineMode
    End Function

    ''' <summary>
    ''' Active when the last login is in the past and falls within the TTL hours before currentDate.
    ''' With a TTL of 24 and a last login yesterday at 10:00, a check today at 09:00 passes (cutoff
    ''' is yesterday 09:00), while a check at 11:00 fails.
    ''' </summary>
    Private Function OfflineModeCredentialsAreActive(currentDate As DateTime) As Boolean
        If lastLoginDate = Nothing Then
            Return False 'No cached account
        End If

        ' With a TTL of 0, the cutoff equals currentDate and is never earlier than a past login,
        ' so the result is False.
        Dim cacheEndDate As DateTime = currentDate.AddHours(-offlineCredentialTimeToLiveHours)
        ' In test mode the TTL hours are ignored. The credentials stay active only until the test
        ' start time plus the test minutes.
        If testOfflineCredentialTimeToLiveMinutes > 0 And testOfflineCredentialTimeToLiveInitialTime <> Nothing Then
            'Test parameter is set
            Return (lastLoginDate < currentDate) And (testOfflineCredentialTimeToLiveInitialTime.AddMinutes(testOfflineCredentialTimeToLiveMinutes) > currentDate)
        End If
        Return (lastLoginDate < currentDate) And (cacheEndDate < lastLoginDate)

    End Function
End Module
