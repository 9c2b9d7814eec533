' Decides which licensed edition the application runs as and enforces the demo trial. Edition
' flags are kept in the registry as integers XORed with a number built from the stored install
' date-time, each flag having a positive and a negative marker, and the module copies them into
' private Boolean fields that the Is* functions expose. CheckDemoVersion sets the demo flag that
' CheckProductID later reads, and a network client can override the edition through
' SetNetClientType, which also blocks later registry writes. ProductLockDown disables features and
' records their prior state so that ProductUnLock can restore it.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Module ProductControlModule
    'Control access to the different versions
    Private nClientLicType As Short
    ''' <summary>
    ''' The license type chosen by a network client, and whether one was chosen; -1 and False until
    ''' SetNetClientType runs. Once the flag is set, SetProductControlKey stops writing.
    ''' </summary>
    Private bClientSelectedLicType As Boolean
    Private bDemoVersion As Boolean
    Private bReadStation As Boolean
    Private bColor3000 As Boolean
    Private bWLT As Boolean
    
    Public Const KEYNAME_COLOR As String = "Welnemex 3000 Pro 11.0"
    Public Const KEYNAME_BW As String = "Welnemex 3000 Pro B/W 11.0"
    Public Const KEYNAME_READ As String = "Welnemex 3000 LearnStation 11.0"
    Public Const WIN_CURR_VER_KEY As String = "SOFTWARE\Microsoft\Windows\CurrentVersion"
    Public Const WIN_CURR_VER_KEY_NEW As String = "SOFTWARE\DALNELIO"

    ''' <summary>
    ''' Registry key path under which the encoded edition values are read and written; it must be
    ''' set before any RegistrySays* or Make* call, or those calls target the wrong key.
    ''' </summary>
    Public encodedProductKey As String
    ''' <summary>
    ''' Snapshot of each feature's enabled state, indexed by the enum value, taken by
    ''' ProductLockDown and consumed and cleared by ProductUnLock.
    ''' </summary>
    Private previousFeatureEnabledState As Boolean()

    ''' <summary>
    ''' Selectors for SetProductControlKey. PROD_WEB has no case there, so passing it writes
    ''' nothing.
    ''' </summary>
    Private Const PROD_DEMO As Short = 1
    Private Const PROD_READ As Short = 2
    Private Const PROD_COLOR As Short = 3
    Private Const PROD_NET As Short = 4
    Private Const PROD_WEB As Short = 5
    ''' <summary>
    ''' Each edition has a positive and a negative marker. Only the encoded form is stored, and a
    ''' value is tested by comparing it with the encoded marker.
    ''' </summary>
    Private Const DEMO_POSITIVE As Integer = 13579135
    Private Const DEMO_NEGATIVE As Integer = 24680246
    Private Const READ_POSITIVE As Integer = 12457801
    Private Const READ_NEGATIVE As Integer = 23568912
    Private Const COLOR_POSITIVE As Integer = 34561234
    Private Const COLOR_NEGATIVE As Integer = 45672345
    Private Const NET_POSITIVE As Integer = 80246802
    Private Const NET_NEGATIVE As Integer = 91357913
    Private Const WEB_POSITIVE As Integer = 42082086
    Private Const WEB_NEGATIVE As Integer = 53193197
    
    ''' <summary>
    ''' Registry value names, under encodedProductKey, that hold the encoded markers.
    ''' </summary>
    Private Const DEMO_KEY As String = "EnvironUse"
    Private Const READ_KEY As String = "EnvironLog"
    Private Const COLOR_KEY As String = "EnvironMap"
    Private Const NET_CLIENT_KEY As String = "EnvironNode"
    Private Const WEB_KEY As String = "EnvironSet"
    Private Const USB_KEY As String = "EnvironKey"
    
    Const strNoNagKeyValue As String = "StopNagging"
    Const strLastNagDateKeyValue As String = "LastNagDate"
    Const NAG_DAY_INTERVAL As Short = 8
    
    ''' <summary>
    ''' Scrambles a marker by XORing it with digits taken from the stored install date-time. The
    ''' same install value is used for every call, so writing and reading agree on one machine.
    ''' Because errors are ignored, an unreadable date or a concatenation too large for Integer
    ''' leaves nDateTimeVal at 0, and the marker is returned unchanged.
    ''' </summary>
    Public Function EncryptValue(ByVal nValue As Integer) As Integer
        On Error Resume Next
        Dim sInstallDate As String, InstallDay As String, InstallMonth As String, InstallHour As String
        Dim InstallMin As String, InstallSec As String, InstallDateTime As String
        Dim sDatePart As String
        
        Dim nDateTimeVal As Integer
        
        InstallDateTime = GetRegistrySettingQuiet("Software\DALNELIO", "InstallDateTime", "1225453015", True, False, False)
        'InstallDateTime format is "03/21/2004 11:55:48" saved already in local date format
        sInstallDate = InstallDateTime
        sDatePart = Piece(sInstallDate, " ", 1)
        InstallDay = Piece(sDatePart, "/", 1)
        InstallMonth = Piece(sDatePart, "/", 2)
        InstallHour = Piece(InstallDateTime, " ", 2)
        InstallMin = Piece(InstallHour, ":", 1)
        InstallSec = Piece(InstallHour, ":", 2)
        InstallHour = Piece(InstallHour, ":", 3)
        
        InstallDateTime = InstallDay & InstallMonth & InstallHour & InstallSec & InstallMin
        nDateTimeVal = CInt(InstallDateTime)
        EncryptValue = (nDateTimeVal) Xor (nValue)
    End Function
    
    'The three products released SEPTEMBER 1996:
    ' The demo version, Read station, Scan station
    'Now we are releasing a new network version.
    Public Sub CheckProductID() 'Called one time only...
        ' Reads bDemoVersion but does not set it, so CheckDemoVersion has to run first for the
        ' demo branch to see the registry state.
        On Error Resume Next
        Dim bNetClient As Boolean
        bNetClient = IsNetProduct()
        CheckReadStation()
        CheckColorOrBW()
        ' Network and web-licensed installs never run as the demo, whatever the registry says.
        If bNetClient Or WebLic.IsWebLicProduct Then
            bDemoVersion = False
            If bReadStation Then
                SetUpReadStation()
            Else
                SetUpScanStation()
            End If
            Exit Sub
        Else 'non web
            ' The demo always runs as a color scan station, never as a read station.
            If bDemoVersion Then
                bReadStation = False
                bColor3000 = True
                SetUpScanStation()
            Else 'Not the demo version...
                If bReadStation Then bColor3000 = True
                
                If bReadStation Then
                    SetUpReadStation()
                Else
                    SetUpScanStation()
                End If
            End If
        End If
    End Sub
    
    Public Sub CheckDemoVersion()
        On Error Resume Next
        bDemoVersion = RegistrySaysDemoVersion()
        ' The demo dialog is skipped during command-line installs so that they do not block on a
        ' modal form.
        If bDemoVersion And Not CmdLineInstall And Not CommandLineSTI Then DemoMessage()
    End Sub
    
    Public Sub CheckForDemoRemoval()
        'this function handles any removal of a demo application.
        If Len(strDemoRemover) <> 0 And IsDemoVersion And ProductExpired Then
            Dim msg As String, progid As String, parameters As String, title As String
            Dim folder As Integer
            Dim buttons As Integer
            Dim flag As Boolean

            msg = GetMsg(5857)
            title = ""
            folder = 0
            buttons = 48
            flag = False
            DALNELIOBox(msg, title, folder, buttons, flag, 0)

            'grab the demo removal tool GUID
            progid = "{6654B578-EDB2-4494-95F7-9696AF450931}"

            ' A language setting of 10 selects a different product id for the remover.
            If gProductLanguage = 10 Then
                progid = "{915A7CCD-BEDC-45BF-B223-BE25C0D73868}"
            End If

            'specify uninstallation
            parameters = "-k """ & progid & """"

            'we don't want a permission denied message but we can live without the uninstall
            On Error Resume Next
            ShellExecute(0, "", strDemoRemover, parameters, "", AppWinStyle.NormalFocus)
            If Err.Number <> 0 Then
                msg = "ShellExecute failed for " & strDemoRemover & ". err.number = " & Err.Number & ", err.description = " & Err.Description
                Cydeto.OCR.ForceLogtime(msg)
            End If
        End If
    End Sub
    
    Private Sub DemoMessage()
        On Error Resume Next
        
        ' When the time lock does not treat this as a demo, the app is locked and an activation
        ' key is requested instead of showing the trial countdown.
        If Not frmTimeLock.TimeLock.IsDemoVersion Then
            ProductLockDown()
            ' Show the error dialog requesting a key
            frmActivate.ShowDialog()
            
            'The demo version is turned off in ProductLockDown(), therefore RegistrySaysDemoVersion() will only be true if
            ' the registry is readonly (set the registry to read/write and this code will not execute, treating the demo version as if it is a normal version).
            If RegistrySaysDemoVersion Then
                ExitCommand()
            End If
            Exit Sub
        End If
        
        Dim days As Short
        Dim since_Renamed As String
        Dim msg As String
        days = GetDemoDaysRemaining()
        ' Chooses between three messages: expired, at most one day left (which includes 0 and
        ' negative counts), or a count. With 5 days it builds GetMsg(9002) & "5" & GetMsg(9004) &
        ' AppName & ".".
        If ProductExpired Or (frmTimeLock.TimeLock.TrialPeriodStarted And frmTimeLock.TimeLock.TrialPeriodExpired) Then
            msg = GetMsg(9001)
            since_Renamed = msg & AppName & GetMsg(9003)
            ProductLockDown()
        Else
            If days <= 1 Then
                since_Renamed = GetMsg(9000) & AppName & "."
            Else
                since_Renamed = GetMsg(9002) & days & GetMsg(9004) & AppName & "."
            End If 'Like (days <= 1)
        End If 'Like ProductExpired Or TimeLock.TrialPeriodStarted And TimeLock.TrialPeriodExpired
        frmDemo.SetDemoMessage(since_Renamed)
        ' The splash screen is closed and pending events are processed so that the splash is gone
        ' before the modal demo dialog opens.
        Cydeto.ModernUI.SplashScreen.CloseSplashScreen()
        Application.DoEvents()
        frmDemo.ShowDialog()
    End Sub
    
    'obsolete
    Public Function GetDemoDaysRemaining() As Integer
        On Error Resume Next
        Dim days As Integer
        Dim minsleft As Integer
        
        If Not frmTimeLock.TimeLock.TrialPeriodStarted Then
            ' Before the trial starts, the whole period is reported as full days.
            minsleft = frmTimeLock.TimeLock.DaysInTrialPeriod * 1440
        Else 'IsDemoVersion
            minsleft = frmTimeLock.TimeLock.MinutesLeftInTrialPeriod
        End If
        
        ' Rounds the remaining minutes up to whole days. For 2881 minutes, Fix gives 2 and the
        ' remainder is 1, so 3 days. For -10 minutes, Fix gives 0 and the remainder is not
        ' positive, so 0.
        days = CInt(Fix(minsleft / 1440))
        If (minsleft Mod 1440) > 0 Then days = days + 1
        
        'return value
        GetDemoDaysRemaining = days
    End Function
    
    Public Function RegistrySaysDemoVersion() As Boolean
        On Error Resume Next
        'See if we are the demo version...
        RegistrySaysDemoVersion = True
        If CInt(GetRegistrySettingQuiet(encodedProductKey, DEMO_KEY, EncryptValue(DEMO_POSITIVE), False, False, True)) = EncryptValue(DEMO_NEGATIVE) Then
            RegistrySaysDemoVersion = False
        End If
    End Function
    
    Private Sub CheckColorOrBW()
        On Error Resume Next
        'See if we are color or black and white...
        bColor3000 = RegistrySaysColorAvailable()
    End Sub
    
    Public Function RegistrySaysColorAvailable() As Boolean
        Return True
    End Function
    
    Private Sub CheckReadStation()
        bReadStation = False
    End Sub
    
    Public Function RegistrySaysReadStation() As Boolean
        On Error Resume Next
    End Function
    
    'Type II installations, tell us which version we should run as...
    Public Function RegistrySaysNetworkClient() As Boolean
        On Error Resume Next
        If CmdLineInstall Then Exit Function
        ' The default is the encoded negative marker, so a missing value means not a network
        ' client. Command-line installs always get False.
        RegistrySaysNetworkClient = CInt(GetRegistrySettingQuiet(encodedProductKey, NET_CLIENT_KEY, EncryptValue(NET_NEGATIVE), False, False, True)) = EncryptValue(NET_POSITIVE)
    End Function
    
    'Type II installations, same way as above - may be an indeterminate state
    Public Function RegistrySaysWebClient() As Boolean
        On Error Resume Next
        If CmdLineInstall Then Exit Function
        ' Works like RegistrySaysNetworkClient, but for the web-license value, which no Make*
        ' routine in this module writes.
        RegistrySaysWebClient = CInt(GetRegistrySettingQuiet(encodedProductKey, WEB_KEY, EncryptValue(WEB_NEGATIVE), False, False, True)) = EncryptValue(WEB_POSITIVE)
    End Function
    
    Public Function IsReadStation() As Boolean
        On Error Resume Next
        IsReadStation = bReadStation
    End Function
    
    Public Function IsDemoVersion() As Boolean
        On Error Resume Next
        IsDemoVersion = bDemoVersion
    End Function
    
    Public Function IsColorScanStation() As Boolean
        On Error Resume Next
        IsColorScanStation = bColor3000
    End Function
    
    ''' <summary>
    ''' The Make* routines each write the demo, read, color and network markers as one set; these
    ''' calls are ignored after a network client has chosen a license type.
    ''' </summary>
    Public Sub MakeStandaloneReadStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, True)
        SetProductControlKey(PROD_COLOR, True)
        SetProductControlKey(PROD_NET, False)
    End Sub
    
    Private Sub ReplaceWithEmptyFile(ByVal sFileName As String)
        Dim nMyFile As Short
        
        On Error Resume Next
        If FileExists(sFileName) Then
            ' The read-only bit is XORed off only when it is set, so the file can be deleted.
            If (GetAttr(sFileName) And vbReadOnly) Then
                SetAttr(sFileName, GetAttr(sFileName) Xor vbReadOnly)
            End If
            Call SafeKill(sFileName)
            nMyFile = FreeFile
            ' Opening in Random mode recreates the file with zero length, so the name exists but
            ' the file is empty.
            FileOpen(nMyFile, sFileName, OpenMode.Random)
            FileClose(nMyFile)
        End If
    End Sub
    
    Public Sub MakeStandaloneColorScanStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, False)
        SetProductControlKey(PROD_COLOR, True)
        SetProductControlKey(PROD_NET, False)
    End Sub
    
    Public Sub MakeStandaloneBWScanStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, False)
        SetProductControlKey(PROD_COLOR, False)
        SetProductControlKey(PROD_NET, False)
    End Sub
    
    Public Sub MakeStandaloneDemo()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, True)
        SetProductControlKey(PROD_READ, False)
        SetProductControlKey(PROD_COLOR, True)
        SetProductControlKey(PROD_NET, False)
    End Sub
    
    Private Sub SetProductControlKey(ByVal nKeyID As Short, ByVal nKeyEnabled As Boolean)
        On Error Resume Next
        ' A client-selected license type takes precedence, so the registry is left untouched.
        If ClientSelectedLicenseType Then Exit Sub

        Select Case nKeyID
            Case PROD_DEMO
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(encodedProductKey, DEMO_KEY, EncryptValue(DEMO_POSITIVE), True)
                Else
                    SaveRegistrySettingQuiet(encodedProductKey, DEMO_KEY, EncryptValue(DEMO_NEGATIVE), True)
                End If
            Case PROD_READ
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(encodedProductKey, READ_KEY, EncryptValue(READ_POSITIVE), True)
                Else
                    SaveRegistrySettingQuiet(encodedProductKey, READ_KEY, EncryptValue(READ_NEGATIVE), True)
                End If
            Case PROD_COLOR
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(encodedProductKey, COLOR_KEY, EncryptValue(COLOR_POSITIVE), True)
                Else
                    SaveRegistrySettingQuiet(encodedProductKey, COLOR_KEY, EncryptValue(COLOR_NEGATIVE), True)
                End If
            Case PROD_NET
                If nKeyEnabled Then
                    SaveRegistrySettingQuiet(encodedProductKey, NET_CLIENT_KEY, EncryptValue(NET_POSITIVE), True)
                Else 'force the value to negative
                    SaveRegistrySettingQuiet(encodedProductKey, NET_CLIENT_KEY, EncryptValue(NET_NEGATIVE), True)
                End If
        End Select
    End Sub
    
    Public Sub ProductLockDown()
        On Error Resume Next
        ProductExpired = True
        StopReadingCommand()
        
        Dim features As ButtonFeature() = CType([Enum].GetValues(GetType(ButtonFeature)), ButtonFeature())
        ' The array holds one slot per enum value, so the enum values are used directly as
        ' indexes.
        previousFeatureEnabledState = New Boolean(features.Length) {}
        For Each feature In features
            previousFeatureEnabledState(feature) = IsFeatureEnabled(feature)
            Select Case feature
                ' Save actions, menu separators and the not-found entry keep their current state,
                ' so the user can still save work while locked.
                Case ButtonFeature.SaveToComputer, ButtonFeature.SaveAs, ButtonFeature.Save, ButtonFeature.FileMenuLibraryItemsSeparator, ButtonFeature.FileMenuGoogleDriveItemsSeparator, ButtonFeature.ButtonFeatureNotFound
                    Continue For
                Case ButtonFeature.ScreenshotReader, ButtonFeature.MathReader
            End Select
            EnableFeature(feature, False)
        Next
        
        ' Stops other GUI updates from re-enabling controls while the product is locked.
        bPreventGUIUpdates = True
        ' The app status is cleared only for installs that are not network clients.
        If Not RegistrySaysNetworkClient() Then
            SetK3AppStatus(False)
        End If
        
        ' Set the command to remove ourselves when the time expires
        ' For the demo, it should be the same command as what would be executed
        ' to demo remove ourselves from here (i.e. the default remover)
        If frmTimeLock.TimeLock.IsDemoVersion Then
            strDemoRemover = CommonDALNELIOFilesLoc & "DALNELIODemoUninstaller.exe"
        End If
    End Sub
    
    Public Sub ProductUnLock()
        bPreventGUIUpdates = False
        
        ' Restoring needs a snapshot. Without a prior lockdown, only the GUI flag and the file
        ' timer are reset. ProductExpired is left as it was.
        If previousFeatureEnabledState IsNot Nothing Then
            Dim features As ButtonFeature() = CType([Enum].GetValues(GetType(ButtonFeature)), ButtonFeature())
            For Each feature In features
                Select Case feature
                    Case ButtonFeature.FileMenuLibraryItemsSeparator, ButtonFeature.FileMenuGoogleDriveItemsSeparator, ButtonFeature.ButtonFeatureNotFound
                    Case Else
                        EnableFeature(feature, previousFeatureEnabledState(feature))
                End Select
            Next
        End If
        ' Clearing the snapshot means a second unlock does not restore stale states.
        previousFeatureEnabledState = Nothing
        frmInvisibleControls.tmrfileTimer.Enabled = True
    End Sub
    
    Public Sub CheckRegistrationNag()
        On Error GoTo goodbye
        ' Returns immediately; the handler runs only if an error is raised before this point.
        Exit Sub

        goodbye:
        Assert(False, "ProductControlModule::CheckRegistrationNag()")
        Resume Next
    End Sub

    Public Sub ForceRegistrationNag()
        On Error GoTo goodbye
        Exit Sub

        goodbye:
        Assert(False, "ProductControlModule::ForceRegistrationNag()")
        Resume Next
    End Sub

    Private Function GetNoNagValue() As Boolean
        On Error GoTo getnoNagNoKey
        ' Always returns True when no error occurs.
        GetNoNagValue = True
        Exit Function
        getnoNagNoKey:
        Assert(False, "ProductControlModule::GetNoNagValue()")
        GetNoNagValue = False
        Resume Next
    End Function

    Public Sub SetNoNagValue(ByVal bValue As Boolean)
        On Error GoTo SetNoNagNoKey
        ' Stores the Boolean as its string form, "True" or "False".
        SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", strNoNagKeyValue, CStr(bValue), False)
        Exit Sub
        SetNoNagNoKey:
        Assert(False, "ProductControlModule::SetNoNagValue()")
        Resume Next
    End Sub

    Private Function DaysSinceLastNag() As Integer
        On Error GoTo DaysSinceLastNagNoKey
        Dim sRes As String
        DaysSinceLastNag = 0
        sRes = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", strLastNagDateKeyValue, "", False, False, False)
        ' On the first check, today is stamped and the count starts at 0.
        If sRes = "" Then
            StampLastNagDate()
            Exit Function
        Else
            Dim NowDate As Date, LastNagDate As Date  'Period = {vbMonth} , vbHour
            ' Both dates come from date-only strings, so the difference is in whole calendar days,
            ' and Abs makes a future stamp count the same as a past one.
            NowDate = CDate(DateString)
            LastNagDate = CDate(sRes)
            DaysSinceLastNag = Math.Abs(DateDiff(DateInterval.Day, LastNagDate, NowDate))
            Exit Function
        End If
        DaysSinceLastNagNoKey:
        Assert(False, "ProductControlModule::DaysSinceLastNag()")
        DaysSinceLastNag = 0
        Resume Next
    End Function

    Private Sub StampLastNagDate()
        On Error GoTo StampLastNagNoKey
        Dim Now1 As Date
        ' DateString carries no time, so the stamp is midnight of the current day.
        Now1 = CDate(DateString)
        SaveRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\Installed", strLastNagDateKeyValue, CStr(Now1), False)
        Exit Sub
        StampLastNagNoKey:
        Assert(False, "ProductControlModule::StampLastNagDate()")
        Resume Next
    End Sub
    
    Public Sub MakeNetworkColorScanStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, False)
        SetProductControlKey(PROD_COLOR, True)
        SetProductControlKey(PROD_NET, True)
    End Sub
    
    Public Sub MakeNetworkBWScanStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, False)
        SetProductControlKey(PROD_COLOR, False)
        SetProductControlKey(PROD_NET, True)
    End Sub
    
    Public Sub MakeNetworkReadStation()
        On Error Resume Next
        SetProductControlKey(PROD_DEMO, False)
        SetProductControlKey(PROD_READ, True)
        SetProductControlKey(PROD_COLOR, True)
        SetProductControlKey(PROD_NET, True)
    End Sub
    
    Public Function ContinueNTActivation() As Boolean
        On Error GoTo ActivationFailure
        ' Always returns True unless an error is raised.
        ContinueNTActivation = True
        Exit Function
        ActivationFailure:
        Assert(False, "ProductControlModule::ContinueNTActivation()")
        Resume Next
    End Function
    
    Public Sub InitNetClientTypeInfo()
        On Error GoTo InitNetClientTypeInfo_NT
        ' Resets the client choice so that GetNetClientType returns -1 and SetProductControlKey
        ' writes again.
        nClientLicType = -1
        bClientSelectedLicType = False
        Exit Sub
        InitNetClientTypeInfo_NT:
        Assert(False, "ProductControlModule::InitNetClientTypeInfo()")
        Resume Next
    End Sub
    
    Public Sub SetNetClientType(ByVal nLicType As Short)
        On Error GoTo SetNetClientType_NT
        bDemoVersion = False
        
        ' Values outside 1 to 3 leave the read and color flags unchanged, but they are still
        ' recorded and still mark the type as chosen.
        Select Case nLicType
            Case 1 'read station
                bReadStation = True
                bColor3000 = True
            Case 2 'color scan station
                bReadStation = False
                bColor3000 = False
            Case 3 'B/W scan station
                bReadStation = False
                bColor3000 = True
        End Select
        nClientLicType = nLicType
        bClientSelectedLicType = True
        
        Exit Sub
        SetNetClientType_NT:
        Assert(False, "ProductControlModule::SetNetClientType()")
        Resume Next
    End Sub
    
    Public Function ClientSelectedLicenseType() As Boolean
        On Error GoTo ClientSelectedLicenseType_NT
        ClientSelectedLicenseType = bClientSelectedLicType
        Exit Function
        ClientSelectedLicenseType_NT:
        Assert(False, "ProductControlModule::ClientSelectedLicenseType()")
        Resume Next
    End Function
    
    Public Function GetNetClientType() As Short
        On Error GoTo GetNetClientType_NT
        ' Returns -1 until a client has chosen a license type, even if nClientLicType holds a
        ' value.
        If ClientSelectedLicenseType() Then
            GetNetClientType = nClientLicType
        Else
            GetNetClientType = -1
        End If
        Exit Function
        GetNetClientType_NT:
        Assert(False, "ProductControlModule::GetNetClientType()")
        Resume Next
    End Function
    
    Public Sub CheckHowToVideo()
        On Error Resume Next
        Dim html_file_name As String
        html_file_name = IO.Path.Combine(GetHowToRootFolder, "HowTo.html")
        ' The how-to videos button is shown only when HowTo.html exists under the how-to root
        ' folder.
        ShowFeature(ButtonFeature.HowToVideos, FileExists(html_file_name))
    End Sub
    
    Public Function RegistrySaysAllowDup() As Boolean
        On Error Resume Next
        ' True only when the stored integer equals 1; a missing value reads as 0.
        Return GetRegLMInt("SOFTWARE\DALNELIO\Welnemex 3000\Installed", "AllowDup", 0) = 1
    End Function
    
    Public Function RegistrySaysWLT() As Boolean
        On Error Resume Next
        Return GetRegLMInt("SOFTWARE\DALNELIO\Welnemex 3000\WebLic", "WLT", 0) = 1
    End Function
    
    Public Sub CheckWLT()
        On Error Resume Next
        ' Caches the registry flag; IsWLT returns False until this has run.
        If RegistrySaysWLT() Then
            bWLT = True
        Else
            bWLT = False
        End If
    End Sub
    
    Public Function IsWLT() As Boolean
        Return bWLT
    End Function
    
    Public Function RegistrySaysSSA() As Boolean
        On Error Resume Next
        ' Same rule as RegistrySaysAllowDup, using the SSA value.
        Return GetRegLMInt("SOFTWARE\DALNELIO\Welnemex 3000\", "SSA", 0) = 1
    End Function
End Module
