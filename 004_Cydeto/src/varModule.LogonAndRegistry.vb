' Handles startup logon and small registry and path helpers, sharing state through module-level
' globals rather than return values. LogonSplashAndStart first handles an install command line on
' its own; otherwise it calls UserLogon, prepares the user's document folder, logs the start and
' shows the splash. UserLogon tries several routes in turn (web licence, checked-out network
' licence, network server, then local preference file and user-name dialog) and reports the chosen
' user through gUserName, gNewUserName, gDALNELIOLogonName and gUserCancel. The registry helpers
' each open one LocalMachine or CurrentUser key, read or write one value, close it, and fall back
' to a default when key or value is missing. Option Compare Text makes every string = and <> here
' case-insensitive, so user names differing only in case compare equal.
Option Compare Text
Option Strict Off
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports System.Security.Cryptography
Imports System.Security.Permissions
Imports Cydeto.ModernUI
Imports System.ComponentModel

Partial Module varModule


    'command line variables

    'general registry stuff

    'registry common variables

    'globals file paths

    'DALNELIO Message Box

    'version variables

    'new line delimiter

    'global file paths

    'msgbox for zoom

    'set to false to use windows user name for document path


    Public Function LogonSplashAndStart() As Boolean
        ' The result stays False on every path except the normal end, so the error handler's
        ' fall-through to End Function also returns False.
        LogonSplashAndStart = False
        On Error GoTo errorHandler
        Dim msg As String

        ' An install command line runs the pending command-line operation under a fixed user name,
        ' then deletes the preference file found and reinitialises the preference module,
        ' returning False so no logon is reported.
        If CmdLineInstall Then
            gUserName = "DALNELIO INSTALL"
            gDisplayUserName = gUserName
            DoNextCommandLineOperation()
            LogonSplashAndStart = False
            SafeKill(PrefFileModule.FindPrefFile())
            InitPrefFileModule()
            Exit Function
        End If

        msg = "K3000:Variables:Main: LogonSplashAndStart: calling UserLogon" & vbCrLf
        OutputDebugString(msg)


        Dim OldUser As String = ""
        Dim forceLogin As Boolean = False

        ' An empty old user name and no forcing ask UserLogon for a first logon rather than a user
        ' switch; on failure the registration form is closed and the function ends with False.
        If Not UserLogon(OldUser, forceLogin) Then
            msg = "K3000:Variables:Main: LogonSplashAndStart: UserLogon failed!" & vbCrLf
            OutputDebugString(msg)

            frmReg.Close()
            Exit Function
        End If

        ' The folder template is copied only when either shortcut is missing, and the file named
        ' by message 9293 is then deleted from the document path if present.
        If gCopyUserFolderTemplate Then
            If Not FileExists(gDocPath & "\Brainstrom Templates.lnk") Or Not FileExists(gDocPath & "\Draft Templates.lnk") Then
                CopyUserFolderTemplate(gDocPath)
            End If
            Dim StartTemplate As String = gDocPath & GetMsg(9293)
            If FileExists(StartTemplate) Then SafeKill(StartTemplate)
        End If


        msg = "Date: " & Today & " " & gVersionString & " " & gRevisionString & " " & LoggableCommandLine()
        ForceLogtime(msg)


        ' DoEvents lets pending window messages run, so the splash can paint before startup
        ' continues.
        If Not gLocalReadTheWeb Then SplashScreen.ShowSplashScreen()
        Application.DoEvents()
        ' The "-ie" argument is cleared after this point, so later command-line handling sees no
        ' command; the test ignores case under Option Compare Text.
        If (CommandLine = "-ie") Then CommandLine = ""
        Return True


' Errors end here with the function value still False, after an assertion and a debug trace.
errorHandler:
        Assert(False, "LogonSplashAndStart")
        OutputDebugString("K3000:Variables:Main: LogonSplashAndStart: error exit" & vbCrLf)
    End Function
    ''' <summary>
    ''' Routes are tried in order: web licence, unexpired checked-out network licence, network
    ''' server, then local users. A non-empty OldUserName means switching away from that user, and
    ''' force makes the chooser appear even when one stored user would do. force is ByRef but is
    ''' never assigned here.
    ''' </summary>
    Public Function UserLogon(ByVal OldUserName As String, ByRef [force] As Boolean) As Boolean
        On Error GoTo errorHandler
        ' Results of an earlier logon are cleared so the routes below start with no chosen new
        ' user or logon name.
        gNewUserName = ""
        gDALNELIOLogonName = ""
        InitNetClientTypeInfo()

        If IsWebLicProduct() Then
            gUserCancel = False
            ' The login UI appears only when forcing or when command-line login fails; a cancel or
            ' any recorded web-licence error ends with False before any UI is shown.
            If [force] OrElse Not WebLicCommandLogin() Then
                If gUserCancel Or sWebLicError <> "" Then Return False

                'K3000-4488 when k3sso is enabled login using K3sso authorizer
                If UseKSsoAuthorizer() Then
                    LoginUsingK3SsoAuthorizer()
                Else
                    Dim loginForm = New WebLicenseLoginForm()
                    loginForm.ShowDialog()
                    If gUserCancel Then Return False
                End If

            End If

            ' UserLogon already holds True before the folder checks, so the later early return
            ' also gives True; gDALNELIOLogonName is set only when switching the document path
            ' succeeds.
            If WebLicServerIsAvailable() Then
                UserLogon = True
                Call SetK3AppStatus(True)
                If Not userPathsExist(gUserName) Then
                    If Not AddNewUserFolder(gUserName, True, 0) Then Return UserLogon
                End If
                If SwitchDocPath(gUserName) Then
                    gDALNELIOLogonName = gUserName
                End If
            Else
                Return False
            End If
            Exit Function
        End If

        ' A checked-out, unexpired network licence supplies the user name directly; an empty name
        ' from the licence is treated as failure.
        If IsNetLicenseCheckedOut() And Not CheckNetLicenseExpired(False) Then
            gUserName = GetNetLicenseUserName()
            gDisplayUserName = gUserName
            If gUserName = "" Then
                UserLogon = False
                Exit Function
            End If
            sMyNetworkUserName = gUserName
            gDALNELIOLogonName = gUserName
            Return True
        Else
            If NetworkIsAvailable() Then
                ' When switching users, the cached network user list is freed and fetched again so
                ' the new choice sees current names.
                If OldUserName <> "" Then
                    Call FreeNetworkUserNames()
                    Call GetNetworkUserList()
                End If

                ' A command-line user must log on to the server first. The old user is signed off
                ' only when the new user's folders exist, and the function returns True even when
                ' those folders are missing or the path switch fails, leaving gUserName unchanged.
                If CommandLineUserName <> "" Then
                    If Not LogOnToServer(CommandLineUserName) Then
                        Return False
                    End If
                    If userPathsExist(CommandLineUserName) Then
                        If OldUserName <> "" Then
                            Call logUserEvent(K3EventID.SignOff, OldUserName, "")
                        End If
                        If SwitchDocPath(CommandLineUserName) Then
                            gUserName = CommandLineUserName
                            gDisplayUserName = gUserName
                            gDALNELIOLogonName = gUserName
                            Return True
                        End If
                    End If
                    UserLogon = True
                    Exit Function
                Else
                    ' When GetNetworkUserName succeeds, gUserName is used as the chosen user. When
                    ' it fails during a switch, True is returned and the current user stays; on a
                    ' first logon the code falls through to the local route.
                    If GetNetworkUserName(OldUserName) Then
                        If Not userPathsExist(gUserName) Then
                            If Not AddNewUserFolder(gUserName, False, 0) Then
                                Return True
                            End If
                        End If
                        If OldUserName <> "" Then
                            Call logUserEvent(K3EventID.SignOff, OldUserName, "")
                        End If
                        If SwitchDocPath(gUserName) Then
                            gDALNELIOLogonName = gUserName
                            Return True
                        End If
                        Return True
                    Else
                        If OldUserName <> "" Then
                            Return True
                        End If
                    End If
                End If
            End If
            ' A network product with no network connection reports the lost connection and fails
            ' instead of trying local users.
            If IsNetProduct() Then
                Call NetConnectionLost()
                Return False
            End If
            Dim msg As String
            Dim signOnUser As String
            Dim firstTimeUser As Boolean
            ' With traditional directories the last sign-on name comes from the common settings
            ' file. Otherwise the stored flag decides: False takes the Windows user name straight
            ' away, skipping the chooser; True leaves gNewUserName empty so the chooser below
            ' runs.
            If bTraditionalDirectories Then
                gNewUserName = ""
                signOnUser = GetFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValuePrompt, "", SpecialFolder.gCommonSettingsFile)
            Else
                firstTimeUser = GetBoolFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyDALNELIOUserUnderneath, False, SpecialFolder.gCommonSettingsFile)
                If (firstTimeUser) Then
                    gNewUserName = ""
                Else
                    gNewUserName = gWindowsUserName
                    gUserName = gWindowsUserName
                    gDisplayUserName = gUserName
                End If
                signOnUser = ""
            End If


            ' Only an empty gNewUserName reaches the chooser. A command-line name wins unless
            ' forced; the dialog appears when the user count isn't 1, when forced, or when no
            ' sign-on name was stored; otherwise the stored name is used. Example: one user,
            ' stored name "Ann", not forced, no command-line name, gives "Ann" with no dialog.
            If gNewUserName = "" Then
                GetUserNameList(Nothing)
                If CommandLineUserName <> "" And [force] = False Then
                    gNewUserName = CommandLineUserName
                    If userPathsExist(gNewUserName) Then
                        If gUserName <> "" Then 'sign off old user
                            Call logUserEvent(K3EventID.SignOff, gUserName, "")
                            LogServerEvent(K3EventID.SignOff, gUserName)
                        End If
                        If SwitchDocPath(gNewUserName) Then
                            gDALNELIOLogonName = gNewUserName
                            gUserName = gDALNELIOLogonName
                            gDisplayUserName = gUserName
                        Else
                            msg = GetMsg(9290)
                            MsgBox(msg)
                            Return False
                        End If
                    Else
                        ' The error message is suppressed under gLocalReadTheWeb, but the logon
                        ' still fails.
                        If Not gLocalReadTheWeb Then
                            msg = GetMsg(9290)
                            MsgBox(msg)
                        End If
                        Return False
                    End If
                ElseIf gNumUsers <> 1 Or [force] Or signOnUser = "" Then
                    frmUserName.ShowDialog()
                    ' A cancelled, empty or unchanged choice fails; choosing the current user
                    ' again counts as no change, so it returns False.
                    If gUserCancel Or gNewUserName = "" Or gNewUserName = gUserName Then
                        gNewUserName = ""
                        Return False
                    End If
                    ' The old user's sign-off is logged locally and on the server before the path
                    ' switch, and only when there is a current user.
                    If gUserName <> "" Then
                        Call logUserEvent(K3EventID.SignOff, gUserName, "")
                        LogServerEvent(K3EventID.SignOff, gUserName)
                    End If
                    If SwitchDocPath(gNewUserName) Then
                        gDALNELIOLogonName = gNewUserName
                        gUserName = gDALNELIOLogonName
                        gDisplayUserName = gUserName
                    Else
                        Return False
                    End If
                Else
                    gNewUserName = signOnUser
                    If userPathsExist(gNewUserName) Then
                        If gUserName <> "" Then 'sign off old user
                            Call logUserEvent(K3EventID.SignOff, gUserName, "")
                            LogServerEvent(K3EventID.SignOff, gUserName)
                        End If
                        If SwitchDocPath(gNewUserName) Then
                            gDALNELIOLogonName = gNewUserName
                            gUserName = gDALNELIOLogonName
                            gDisplayUserName = gUserName
                        Else
                            Return False
                        End If
                    Else
                        ' The stored name has no folders, so the chooser is hidden and the user is
                        ' asked to add it; AskIfAddNewUser takes gNewUserName ByRef and may
                        ' shorten it.
                        frmUserName.Hide()
                        If Not AskIfAddNewUser(gNewUserName) Then
                            Return False
                        End If
                        If AddNewUserFolder(gNewUserName, True, 0) Then
                            If gUserName <> "" Then 'sign off old user
                                Call logUserEvent(K3EventID.SignOff, gUserName, "")
                                LogServerEvent(K3EventID.SignOff, gUserName)
                            End If
                            If SwitchDocPath(gNewUserName) Then
                                gDALNELIOLogonName = gNewUserName
                                gUserName = gDALNELIOLogonName
                                gDisplayUserName = gUserName
                            Else
                                Return False
                            End If
                        Else
                            ' The error text wraps the new user name between messages 9267 and
                            ' 9261.
                            msg = GetMsg(9267) & gNewUserName & GetMsg(9261)
                            DALNELIOBox(msg, "", MB_OK, MB_ICONERROR, False, 0)
                            Return False
                        End If
                    End If
                End If
            End If
        End If
        ' Reaching here counts as success, including the case where the Windows user name was
        ' taken without switching the document path.
        UserLogon = True
        Exit Function

' Resume Next continues with the statement after the one that failed, so an error does not end the
' logon by itself.
errorHandler:
        Assert(False, "UserLogon")
        Resume Next
    End Function


    ''' <summary>
    ''' The name is validated first, and because it is ByRef the caller receives any shortened form.
    ''' </summary>
    Public Function AskIfAddNewUser(ByRef NewUserName As String) As Boolean
        Dim msg As String
        Dim tempname As String
        Dim Reply As Short

        If Not ValidateNewAccountName(NewUserName) Then
            Return False
        End If

        ' A 25-character name becomes its first 20 characters, trimmed. Answering No refuses this,
        ' and any other reply accepts the shorter name.
        If Len(NewUserName) > 20 Then
            tempname = Trim(Left(NewUserName, 20))
            msg = GetMsg(9281) & CStr(20) & GetMsg(9262)
            msg = msg & GetMsg(9283) & tempname & "'?"
            Reply = DALNELIOBox(msg, GetMsg(9285), MB_YESNO, MB_ICONQUESTION, False, 0)
            If Reply = IDNO Then
                Return False
            Else
                NewUserName = tempname
            End If

        End If
        ' Both branches ask Yes/No; the non-traditional prompt fills message 10211 with the new
        ' name, the document parent path and the Windows user name, with a line break after each.
        If gTraditionalPaths Then
            msg = GetMsg(9289) & NewUserName & GetMsg(9264)
            ' Only Yes counts as agreement to create the user.
            Return (DALNELIOBox(msg, GetMsg(9284), MB_YESNO, MB_ICONQUESTION, False, 0) = IDYES)
        Else
            ' Adding a user whose name equals the Windows user name, ignoring case, trips this
            ' assertion.
            Assert(NewUserName <> gWindowsUserName, "AskIfAddNewUser: adding Windows user name")
            msg = String.Format(GetMsg(10211), NewUserName, Environment.NewLine, gDocParentPath, Environment.NewLine, gWindowsUserName, Environment.NewLine)
            Return (DALNELIOBox(msg, GetMsg(9284), MB_YESNO, MB_ICONQUESTION, False, 0) = IDYES)
        End If
    End Function
    ''' <summary>
    ''' The Win32 call fills a 255-character buffer and, on success, returns nonzero and sets
    ''' SizeStr to the characters written including the terminating null, so "Ann" gives 4 and Left
    ''' keeps 3. Any failure or error leaves the empty string.
    ''' </summary>
    Public Function GetWindowsUserName() As String
        On Error Resume Next

        Dim UserName As String = ""
        Dim UserStr As String = Space(255)
        Dim SizeStr As Integer = 255
        Dim NameLen As Integer

        NameLen = GetUserName(UserStr, SizeStr)
        If NameLen <> 0 Then
            UserName = Left(UserStr, SizeStr - 1)
        End If
        GetWindowsUserName = UserName
    End Function


    'This is used to get an INSTALL value from a 32 bit process that also runs on 64 bit
    Public Function GetRegistryValueFallThrough64To32Bit(ByVal keyLocation As String, ByVal keyName As String) As String
        ' The 64-bit view of LocalMachine is opened first, and the 32-bit view only if that
        ' returns Nothing. A missing key or value gives an empty string; both keys are closed
        ' after use.
        Dim returnValue As String = String.Empty

        ' Windows will point to the correct registry if we open up the subkey in the hive.
        ' We don't want wow6432node it will break our backwards compat.
        Dim hkcu As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry64)
        If hkcu Is Nothing Then hkcu = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, RegistryView.Registry32)

        If (hkcu IsNot Nothing) Then
            Dim hkcuDALNELIO As RegistryKey = hkcu.OpenSubKey(keyLocation)
            If (hkcuDALNELIO IsNot Nothing) Then
                Dim value As Object = hkcuDALNELIO.GetValue(keyName)
                If value IsNot Nothing Then returnValue = value.ToString()
                hkcuDALNELIO.Close()
            End If
            hkcu.Close()
        End If
        Return returnValue
    End Function

    ''' <summary>
    ''' Reads a LocalMachine value. When the key or value is missing and a default is given, the
    ''' default is returned and also written back, unless DontSaveDefault or USBVirtual is set.
    ''' InitStrings uses DontSaveDefault so the help path default is never stored.
    ''' </summary>
    Public Function GetRegistrySettingQuiet(ByVal KeyLocation As String, _
                                       ByVal keyname As String, Optional ByVal DefaultValue As Object = Nothing, Optional ByVal DontSaveDefault As Boolean = False, _
                                       Optional ByVal USBVirtual As Boolean = False, Optional ByVal USBEncrypt As Boolean = False) _
                                        As String


        Dim HaveDefault As Boolean = Not (IsNothing(DefaultValue))
        Dim strValue As String = Nothing
        Dim regkey As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyLocation, False)


        If regkey IsNot Nothing Then
            ' Option Strict Off lets the Object from GetValue be assigned to the String without an
            ' explicit cast.
            strValue = regkey.GetValue(keyname)
            regkey.Close()
            regkey = Nothing
        End If
        If strValue Is Nothing Then
            If HaveDefault Then
                strValue = DefaultValue
                If Not DontSaveDefault And Not USBVirtual Then SaveRegistrySettingQuiet(KeyLocation, keyname, strValue, False)
            End If
        End If

        Return strValue

    End Function

    ''' <summary>
    ''' The default is returned both when the key is missing and when the value is missing, since
    ''' GetValue falls back to it. Using closes the key on either Return.
    ''' </summary>
    Public Function GetRegCUShort(ByVal keyLocation As String, ByVal keyName As String, ByVal defaultVal As Short) As Short
        Using hkcu As RegistryKey = Registry.CurrentUser.OpenSubKey(keyLocation, False)
            If (hkcu IsNot Nothing) Then
                Return CType(hkcu.GetValue(keyName, defaultVal), Short)
            Else
                Return (defaultVal)
            End If
        End Using
    End Function


    ''' <summary>
    ''' The key is opened writable and created when missing; the Short is stored as a DWORD, which
    ''' GetRegCUShort converts back.
    ''' </summary>
    Public Sub SetRegCuShort(ByVal KeyLocation As String, ByVal KeyName As String, ByVal KeyValue As Short)

        Dim keyDALNELIO As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyLocation, True)
        If keyDALNELIO Is Nothing Then
            keyDALNELIO = Registry.CurrentUser.CreateSubKey(KeyLocation)
        End If
        If keyDALNELIO IsNot Nothing Then
            keyDALNELIO.SetValue(KeyName, KeyValue, RegistryValueKind.DWord)
            keyDALNELIO.Close()
        End If
    End Sub
    ''' <summary>
    ''' Same open-or-create pattern under LocalMachine; an Integer passed to SetValue is stored as a
    ''' DWORD.
    ''' </summary>
    Public Sub SetRegLMInt(ByVal KeyLocation As String, ByVal KeyName As String, ByVal KeyValue As Integer)

        Dim keyDALNELIO As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyLocation, True)
        If keyDALNELIO Is Nothing Then
            keyDALNELIO = Registry.LocalMachine.CreateSubKey(KeyLocation)
        End If
        If keyDALNELIO IsNot Nothing Then
            keyDALNELIO.SetValue(KeyName, KeyValue)
            keyDALNELIO.Close()
        End If

    End Sub
    ''' <summary>
    ''' A missing key or value gives DefaultVal; any stored value is converted with CStr.
    ''' </summary>
    Public Function GetRegCUString(ByVal KeyLocation As String, ByVal KeyName As String, ByVal DefaultVal As String) As String
        Using keyDALNELIO As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyLocation, False)
            If keyDALNELIO IsNot Nothing Then
                Return CStr(keyDALNELIO.GetValue(KeyName, DefaultVal))
            Else
                Return DefaultVal
            End If
        End Using
    End Function

    Public Function GetRegLMInt(ByVal keyLocation As String, ByVal keyName As String, ByVal defaultVal As Integer) As Integer
        Using hkcu As RegistryKey = Registry.LocalMachine.OpenSubKey(keyLocation, False)
            If (hkcu IsNot Nothing) Then
                Return CType(hkcu.GetValue(keyName, defaultVal), Integer)
            Else
                Return (defaultVal)
            End If
        End Using
    End Function

    ''' <summary>
    ''' Same open-or-create pattern as SetRegCuShort; a String passed to SetValue is stored as a
    ''' string value.
    ''' </summary>
    Public Sub SetRegCuString(ByVal KeyLocation As String, ByVal keyname As String, ByVal strVal As String)
        Dim keyDALNELIO As RegistryKey = Registry.CurrentUser.OpenSubKey(KeyLocation, True)
        If keyDALNELIO Is Nothing Then
            keyDALNELIO = Registry.CurrentUser.CreateSubKey(KeyLocation)
        End If
        If keyDALNELIO IsNot Nothing Then
            keyDALNELIO.SetValue(keyname, strVal)
            keyDALNELIO.Close()
        End If
    End Sub


    ''' <summary>
    ''' Without gNewColors, old colour numbers 1 to 7 move up by 8, so 3 becomes 11; values below 1
    ''' become 0 and values above 7 are unchanged.
    ''' </summary>
    Private Function GetColorSetting(ByVal KeyLocation As String, _
                                   ByVal keyname As String, Optional ByVal DefaultValue As Object = Nothing) As String
        Dim ColorNo As Integer
        ColorNo = GetFromPrefFile(KeyLocation, keyname, DefaultValue)

        If Not gNewColors Then
            If ColorNo < 1 Then
                ColorNo = 0
            ElseIf ColorNo <= 7 Then
                ColorNo = ColorNo + 8
            End If
        End If
        Return CStr(ColorNo)

    End Function

    ''' <summary>
    ''' Schemes outside 0 to 3 leave both image colour globals as they were.
    ''' </summary>
    Public Sub GetImageColors(ByVal ColorScheme As Short)

        Select Case ColorScheme
            Case 0  'Blue over Yellow/Green
                gImageWordColor = 10
                gImageSectionColor = 14
            Case 1  'Blue over Light Blue/Green
                gImageWordColor = 10
                gImageSectionColor = 11
            Case 2  'Magenta over White/Blue
                gImageWordColor = 9
                gImageSectionColor = 13
            Case 3  'Red over White/Magenta
                gImageWordColor = 12
                gImageSectionColor = 13
        End Select
    End Sub

    Public Sub InitStrings()
        'strings that represent registry values
        On Error GoTo errorHandler

        ' The 53 context-menu value names fill indices 0 to 52; code reading strRegRMBKeyValue
        ' depends on these positions.
        strRegRMBKeyValue(0) = "RMBShowCut"
        strRegRMBKeyValue(1) = "RMBShowCopy"
        strRegRMBKeyValue(2) = "RMBShowPaste"
        strRegRMBKeyValue(3) = "RMBShowEditUnderlyingText"
        strRegRMBKeyValue(4) = "RMBShowChangeSpokenWord"
        strRegRMBKeyValue(5) = "RMBShowReadPause"
        strRegRMBKeyValue(6) = "RMBShowGetDefinition"
        strRegRMBKeyValue(7) = "RMBShowGetSyllables"
        strRegRMBKeyValue(8) = "RMBShowGetSynonyms"
        strRegRMBKeyValue(9) = "RMBShowGetPicture"
        strRegRMBKeyValue(10) = "RMBShowSpell"
        strRegRMBKeyValue(11) = "RMBShowSpellCheck"
        strRegRMBKeyValue(12) = "RMBShowZoom"
        strRegRMBKeyValue(13) = "RMBShowZoomIn10"
        strRegRMBKeyValue(14) = "RMBShowZoomOut10"
        strRegRMBKeyValue(15) = "RMBShowZoomToMyZoom"
        strRegRMBKeyValue(16) = "RMBShowZoomTo75"
        strRegRMBKeyValue(17) = "RMBShowZoomTo100"
        strRegRMBKeyValue(18) = "RMBShowZoomTo200"
        strRegRMBKeyValue(19) = "RMBShowZoomTo300"
        strRegRMBKeyValue(20) = "RMBShowZoomTo400"
        strRegRMBKeyValue(21) = "RMBShowZoomTo500"
        strRegRMBKeyValue(22) = "RMBShowNote"
        strRegRMBKeyValue(23) = "RMBShowStickyNote"
        strRegRMBKeyValue(24) = "RMBShowTextNote"
        strRegRMBKeyValue(25) = "RMBShowCloseNote"
        strRegRMBKeyValue(26) = "RMBShowSoundNote"
        strRegRMBKeyValue(27) = "RMBShowDeleteNote"
        strRegRMBKeyValue(28) = "RMBShowWPTrain"
        strRegRMBKeyValue(29) = "RMBShowZoneEditor"
        strRegRMBKeyValue(30) = "RMBShowImageSelector"
        strRegRMBKeyValue(31) = "RMBShowImageFill"
        strRegRMBKeyValue(32) = "RMBShowImageFillWhite"
        strRegRMBKeyValue(33) = "RMBShowImageFillBlack"
        strRegRMBKeyValue(34) = "RMBShowImageFillGray"
        strRegRMBKeyValue(35) = "RMBShowImageFillBlue"
        strRegRMBKeyValue(36) = "RMBShowImageFillGreen"
        strRegRMBKeyValue(37) = "RMBShowImageFillCyan"
        strRegRMBKeyValue(38) = "RMBShowImageFillRed"
        strRegRMBKeyValue(39) = "RMBShowImageFillMagenta"
        strRegRMBKeyValue(40) = "RMBShowImageFillYellow"
        strRegRMBKeyValue(41) = "RMBShowImageFillDarkBlue"
        strRegRMBKeyValue(42) = "RMBShowImageFillDarkGreen"
        strRegRMBKeyValue(43) = "RMBShowImageFillDarkCyan"
        strRegRMBKeyValue(44) = "RMBShowImageFillDarkRed"
        strRegRMBKeyValue(45) = "RMBShowImageFillDarkMagenta"
        strRegRMBKeyValue(46) = "RMBShowImageFillDarkYellow"
        strRegRMBKeyValue(47) = "RMBShowImageFillDarkGray"
        strRegRMBKeyValue(48) = "RMBShowImageFillPick"
        strRegRMBKeyValue(49) = "RMBShowHFEditor"
        strRegRMBKeyValue(50) = "RMBAddEditHyperlink"
        strRegRMBKeyValue(51) = "RMBEditBubblenote"
        strRegRMBKeyValue(52) = "RMBAddGotoBookmarks"

        ' The shared message-box state is reset to empty text and zero buttons, return and type.
        gDALNELIOMessageText = ""
        gDALNELIOMessageSpeech = ""

        gDALNELIOMessageButtons = 0
        gDALNELIOMessageReturn = 0
        gDALNELIOMessageType = 0

        'new line delimiter
        strNewLine = Chr(10)


        ' Str puts a leading space before a positive number, so the text reads "... 2000 ..."
        ' between the two messages; 2000 and 25 are the zoom limits named in these messages.
        strmsgMaxZoomExceed = GetMsg(9280) & Str(2000) & GetMsg(9263)
        strmsgMinZoomExceed = GetMsg(9282) & Str(25) & GetMsg(9263)

        'global file paths
        strGrammar = gStartPath & "\Welnemex 3000.grm"
        gSoundImagePath = gStartPath & "\SoundMarker.bmp"
        gBookmarkImagePath = gStartPath & "\Bookmark.bmp"
        gSelSoundImagePath = gStartPath & "\SelSoundMarker.bmp"

        Dim strhelpPath As String
        strhelpPath = gStartPath & "\WelnemexHelp.exe"
        ' The install key may override the help program path; the default is returned when absent
        ' but not saved.
        gWelnemexHelpPath = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueKHPath, strhelpPath, , True)

        Dim i As Short
        ' Ten checklist item and description names are built from the index, e.g.
        ' "WritingToolsPrChkItem0" to "WritingToolsPrChkItem9".
        For i = 0 To 9
            strRegWritingToolsKeyValuePrChklists(i) = "WritingToolsPrChkItem" & i.ToString
            strRegWritingToolsKeyValuePrChkDscrp(i) = "WritingToolsPrChkDscrp" & i.ToString
        Next

        ' Five default review items, indices 0 to 4, each take text from message resources and
        ' start unchecked.
        Dim K As reviewItem
        K.chkItem = GetMsg(9279)
        K.Description = GetMsg(9286)
        K.chk = False
        gReviewDefauldItems(0) = K
        Dim L As reviewItem
        L.chkItem = GetMsg(9269)
        L.Description = GetMsg(9271)
        L.chk = False
        gReviewDefauldItems(1) = L
        Dim M As reviewItem
        M.chkItem = GetMsg(9268)
        M.Description = GetMsg(9273)
        M.chk = False
        gReviewDefauldItems(2) = M
        Dim N As reviewItem
        N.chkItem = GetMsg(9291)
        N.Description = GetMsg(9272)
        N.chk = False
        gReviewDefauldItems(3) = N
        Dim O As reviewItem
        O.chkItem = GetMsg(9270)
        O.Description = GetMsg(9292)
        O.chk = False
        gReviewDefauldItems(4) = O

        ' Four saved word-list value names, "SavedWordList0" to "SavedWordList3".
        For i = 0 To 3
            strRegSavedWLKeyValueWordLists(i) = "SavedWordList" & i.ToString
        Next

        strRegHLWordsKeyValue = "HLUsedWords"
        strRegSWordKeyValue = "SpeakWord"

        Exit Sub

' Resume Next continues after the failing assignment, so one error doesn't leave the remaining
' strings unset.
errorHandler:
        Assert(False, "InitStrings")
        Resume Next

    End Sub


    ''' <summary>
    ''' Creates each missing ancestor in turn: every prefix ending at a backslash, plus the full
    ''' path at the last character. Example: "C:\A\B" tries "C:\", "C:\A\" and "C:\A\B". The result
    ''' comes from a final existence check, not from the MkDir calls.
    ''' </summary>
    Public Function CreateDirectory(ByVal path As String) As Boolean
        On Error GoTo errorHandler
        Dim ChDirName As String

        Dim MaxLen As Short = Len(path)
        Dim i As Short
        ' The Short counter limits paths to 32767 characters.
        For i = 1 To MaxLen
            If Mid(path, i, 1) = "\" Or i = MaxLen Then
                ChDirName = Left(path, i)
                If Not DirExists(ChDirName) Then
                    MkDir(ChDirName)
                End If
            End If
        Next
        CreateDirectory = DirExists(path)
        Assert(CreateDirectory, "CreateDirectory failed: " & path)
        Exit Function

' After an error the loop resumes with the next character, and the final existence check still
' decides the result.
errorHandler:
        Assert(False, "CreateDirectory: failed on " & path)
        Resume Next
    End Function

    'splits PathName into a DirName and FileName
    Public Sub SplitPath(ByVal PathName As String, ByRef DirName As String, ByRef FileName As String)
        On Error GoTo errorHandler

        Dim i As Short
        Dim MaxLen As Short = Len(PathName)

        If MaxLen = 0 Or PathName = "\" Then
            DirName = ""
            FileName = ""
            Exit Sub
        End If

        ' Only a trailing backslash is trimmed; a trailing slash stays and yields an empty
        ' FileName.
        If Mid(PathName, MaxLen, 1) = "\" Then
            MaxLen = MaxLen - 1
            PathName = Left(PathName, MaxLen)
        End If
        For i = MaxLen To 1 Step -1
            ' Paths from Mono's dialogs, and names made with the platform's separator, use "/".
            If Mid(PathName, i, 1) = "\" Or Mid(PathName, i, 1) = "/" Then
                DirName = Left(PathName, i - 1)
                FileName = Mid(PathName, i + 1)
                Exit Sub
            End If
        Next i
        DirName = ""
        FileName = PathName
        Exit Sub
' On error the whole input becomes FileName with an empty DirName, the same as a path with no
' separator.
errorHandler:
        Assert(False, "SplitPath")
        DirName = ""
        FileName = PathName
    End Sub

End Module
