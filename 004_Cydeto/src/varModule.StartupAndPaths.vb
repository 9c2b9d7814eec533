Option Compare Text
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Newtonsoft.Json
Imports BrainStormer
Imports System.IO
Imports System.Net
Imports Microsoft.Win32
Imports Cydeto.SpfxTools

Partial Module varModule
    ''' <summary>
    ''' 1440 twips per inch over 96 pixels per inch gives 15; this value is fixed and does not
    ''' follow the display's actual DPI.
    ''' </summary>
    Public gTwipsPerPixel As Integer = 15
    Public vbOldSchoolLeftButton As Integer = 1
    Public vbOldSchoolMiddleButton As Integer = 4
    Public vbOldSchoolRightButton As Integer = 2
    Public vbOldSchoolShiftMask As Integer = 1
    Public vbOldSchoolCtrlMask As Integer = 2
    Public vbOldSchoolAltMask As Integer = 4
    Public gNetUniLibPath As String = ""
    Public gNetUniLibRestrictedPath As String = ""
    Public gLocalReadTheWeb As Boolean = False
    Public gRtwSpeechRequest As Boolean = False

    Public gConceptMapCache As New ConceptMap
    Public NewTextDocView As frmChildDoc.DOCVIEW = frmChildDoc.DOCVIEW.normal
    Public gLeftToolbarVisible As Boolean = True
    Public gTopToolbarVisible As Boolean = True
    Public gTopRibbonVisible As Boolean = True
    Public tsVocListHL As ToolStripMenuItem = Nothing
    Public tsVocListFind As ToolStripMenuItem = Nothing

    Public nMsgBoxesOpen As Short = 0 'Number of message boxes that are open for the status monitoring window (used to count their heights)
    Public gFileDialogOpen As Boolean = False

    Public gKWSAllowNewTBCustomization As Boolean = True
    Public gKWSAllowULCopyToMultiple As Boolean = True

    'KWA-like ability is to open a new window weather you are in flat document view or not,
    'and if the New window command comes from a theme click, then open that theme in the results window
    'if the New window command comes from the res toolbar of the results window then open the theme in a new window
    'and make it look like the results window theme calling the new window
    Public gKWSAResponseDocIndex As Integer = -1
    Public gKWSANewResponseDoc As Boolean = False

    Public gKWSAInitialDocIndex As Integer = -1  'Initial size of g_OpenDocs when a response docs are being opened, the initial docs
    Public gKWSAskedAlready As Boolean = False

    Public strModUIOverride As String = "ModUIOverride"
    Public gUSBOrigPath As String = ""
    Public gUSBRoot As String = ""
    Public gUSBRegFile As String = ""
    Public gUSBEncryptedRegFile As String = ""
    Public gUSBInstallDateTime As String = ""
    Public strRegWritingToolsKeyValuePrChklists(9) As String
    Public strRegWritingToolsKeyValuePrChkDscrp(9) As String
    Public strRegSavedWLKeyValueWordLists(3) As String
    Public strRegRMBKeyValue(52) As String
    Public bMainFormActivated As Boolean = False
    Public RMBVisible(52) As Boolean
    Public gNewDocBeingShown As Boolean = False

    Public bCollateAfterRecognitionDone As Boolean = False

    Public gReviewDefauldItems(9) As reviewItem
    Public gReviewItems(9) As reviewItem

    'these next two must stay in synch, so they occur in the same order!
    Public gDefaultWordLists() As String = {"", "", "", ""}
    ''' <summary>
    ''' Upper bound 3 gives four slots, one per entry of gDefaultWordLists, so index N in one array
    ''' matches index N in the other.
    ''' </summary>
    Public gWordLists(3) As String
    Public savedInputWLArr(3) As WTInputList

    Public gOnlineSearchUseAccessTextSearch As Boolean = False

    Public bWLSynchedUp As Boolean = False

    Public gOpeningColumnNotes As Boolean = False
    Public gOpeningBibliographyNotes As Boolean = False
    Public gHyperlinkILTargetLocating As Boolean = False

    Public gSrcLangCode As Short = -1
    Public gToLangCode As Short = -1

    ''' <summary>
    ''' Bounds 0 to 100 give 101 entries; MarkTime stops recording once they are all used.
    ''' </summary>
    Private arrElapsedTime(100) As MTSTRUCT

    Public ReadOnly Property gLocalSettingsFolderPath As String
        Get
            ' Built on first read and cached, so later reads return the same path for the rest of
            ' the run.
            If String.IsNullOrEmpty(mLocalSettingsFolderPath) Then
                Dim localAppData As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                mLocalSettingsFolderPath = localAppData & "\DALNELIO\Welnemex 3000"
            End If
            Return mLocalSettingsFolderPath
        End Get
    End Property

    Public Sub MarkTime(ByVal strDesc As String)
        Dim TimeNow As DateTime

        ' Once every slot is filled, further marks are dropped silently. Each entry holds the time
        ' since the previous mark, so the entries add up to the whole span measured.
        If intElapsedTime >= arrElapsedTime.Length Then
            Return
        End If
        TimeNow = Now

        arrElapsedTime(intElapsedTime).elapsedTime = TimeNow - NextTime
        arrElapsedTime(intElapsedTime).strDesc = strDesc
        intElapsedTime = intElapsedTime + 1
        NextTime = TimeNow
    End Sub

    Public Sub PrintMarkTime()
        Dim I As Integer
        Dim T As TimeSpan
        Dim a As MTSTRUCT
        T = New TimeSpan(0)
        For I = 0 To intElapsedTime - 1
            a = arrElapsedTime(I)
            T = T + a.elapsedTime
        Next
    End Sub

    Public Function InitializeCydeto() As Boolean
        Dim strName As String
        Dim strLocaleSharedPath As String
        Dim strUIBoundsFullFilename As String

        ' These ServicePointManager settings are process-wide and only affect connections opened
        ' afterwards, so they come before any network call in startup.
        System.Net.ServicePointManager.UseNagleAlgorithm = False
        System.Net.ServicePointManager.Expect100Continue = False

        ' Visual styles only apply to windows created after this call, so it must stay ahead of
        ' any form, dialog or message box.
        Application.EnableVisualStyles()

        ' From here on a failing statement is asserted and skipped (see myerror), so startup keeps
        ' going with whatever values the earlier steps left.
        On Error GoTo myerror

        gLogFileName = ""
        gTransLanguage = "English"


        ' MsgName.txt is looked for next to the executable first, then one folder up. Its first
        ' line, trimmed, names the UI language; without the file the language stays English.
        Dim strMsgNameFullPath As String = System.IO.Path.Combine(My.Application.Info.DirectoryPath(), "MsgName.txt")
        If Not FileExists(strMsgNameFullPath) Then
            strMsgNameFullPath = BackUpOneLevel(My.Application.Info.DirectoryPath())
            strMsgNameFullPath = System.IO.Path.Combine(strMsgNameFullPath, "MsgName.txt")
        End If
        If FileExists(strMsgNameFullPath) Then
            Using sr As New System.IO.StreamReader(strMsgNameFullPath)
                gTransLanguage = sr.ReadLine().Trim
                sr.Close()
            End Using
        End If

        ProductExpired = False


        gStartPath = My.Application.Info.DirectoryPath()

        ' The message tables must be loaded before the first GetMsg call below, which is why this
        ' comes ahead of the trial check and the instance check.
        strLocaleSharedPath = GetLocalizedMessageFullFilename
        strUIBoundsFullFilename = GetLocalizedUIBoundsFullFilename()
        Call InitBabelizer(strLocaleSharedPath, strUIBoundsFullFilename)

        gProgramPath = Path.Combine(gStartPath, $"{My.Application.Info.AssemblyName}.exe")

        strVersionNumberMajor = Format$(My.Application.Info.Version.Major)
        ' Minor is padded to two digits, so version 22.3 becomes "22.03" while
        ' strVersionNumberMajor is just "22".
        strVersionNumber = Format$(My.Application.Info.Version.Major, "#0") & "." _
            & Format$(My.Application.Info.Version.Minor, "00")

        gOrigPath = CurDir()
        ' gTempPath is needed early; GetAllUserAppDataK3000 falls back to it when no settings
        ' folder is writable.
        Call SetTempPath()
        AppName = strThisApp
        gSystemLocale = CShort(GetThreadLocale)
        gSystemLanguage = GetPrimaryLangFromID(gSystemLocale)
        ' On Japanese, Korean and Chinese systems the ASCII forms are used instead of the
        ' single-character symbols.
        gSystemAsian = (gSystemLanguage = LANG_JAPANESE Or gSystemLanguage = LANG_KOREAN Or gSystemLanguage = LANG_CHINESE)

        If gSystemAsian Then
            gRegistered = "(R)"
            gCopyright = "(c)"
            gTrademark = "(TM)"
        Else
            gRegistered = Chr(174)
            gCopyright = Chr(169)
            gTrademark = "™"
        End If

        gUSBLaunchOK = False

        OCR.OcrDonePageNumber = -1

        CommandLine = VB.Command()

        ''''''TimeLock 6.5
        frmTimeLock.TimeLock.Product = String.Format("Welnemex 3000 V{0}.0", 22)
        frmTimeLock.TimeLock.DaysInTrialPeriod = 30
        encodedProductKey = "SOFTWARE\DALNELIO\" & frmTimeLock.TimeLock.EncodedProduct
        If encodedProductKey = vbNullString Then
            MsgBox(GetMsg(2200))
            End
        End If

        CommandParser.ParseCommandLine()

        gCommonDocPath = GetCommonDocumentsPath()
        gCommonSettingsFile = System.IO.Path.Combine(gCommonDocPath, "DALNELIO\K3000CommonSettings.k3s")

        ' Duplicate copies are allowed only when all three registry checks agree; any one of them
        ' false turns the single-instance check back on.
        If RegistrySaysAllowDup() AndAlso RegistrySaysNetworkClient() AndAlso RegistrySaysReadStation() Then
            'bypass instance checking
        Else
            ' Another copy of the same executable is running: pending file and image-reader
            ' arguments are handed to it through HKCU, that copy is activated, and this one
            ' returns without setting the result, so it returns False.
            If checkInstance() IsNot Nothing Then
                If Len(CommandLineInFile) > 0 Then
                    ' Set command-line file arg for app start
                    On Error Resume Next
                    Call SetRegCuString("Software\DALNELIO\tempfile", "", CommandLineInFile)
                End If
                If Len(CommandlineImageReader) > 0 Then
                    ' Set command-line image reader arg for app start
                    On Error Resume Next
                    Call SetRegCuString("Software\DALNELIO\ir", "", CommandlineImageReader)
                End If
                strName = My.Application.Info.Title
                Dim tempAppName As String = GetMsg(9276) & AppName
                Dim thisAssembly As System.Reflection.Assembly
                thisAssembly = System.Reflection.Assembly.GetExecutingAssembly()
                thisAssembly.GetName.Name = tempAppName 'Bring the name in non-English
                AppActivate(strName) 'Base the activation on the non-english
                Exit Function
            End If
        End If

        gWindowsUserName = GetWindowsUserName()

        bCPDebug = GetBoolFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValueDebug, False, gCommonSettingsFile)
        Call CheckWLT()

        Call CheckRestrictedUser()

        Call AutoUpdateEx()

        bSuppressUserNameList = GetBoolFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValueSuppressUserNameList, False, gCommonSettingsFile)

        gCopyUserFolderTemplate = GetBoolFromNamedPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValueCopyUserFolderTemplate, True, gCommonSettingsFile)
        gUserFolderTemplate = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueUserFolderTemplate, gStartPath & "\User Folder Template\", False, True, False)
        Call AssureFinalSlash(gUserFolderTemplate)

        ' Must run before SetFixedPaths, since InitMyDocPath picks its registry value and default
        ' folder by gProductLanguage.
        Call GetProductLanguage()

        Call SetFixedPaths()

        ' Depends on gDocumentDirectory, gSettingsDirectory and gMyDocPath from SetFixedPaths.
        ' False means the Which Directory dialog was cancelled, and startup stops.
        If Not SetTraditionalDirectories() Then
            GoTo CancelLogin
        End If

        If bTraditionalDirectories Then
            Call SetupTraditionalPaths()
        Else
            Call SetupNonTraditionalPaths()
        End If
        strVersionToStamp = ""
        Call StampVersion()

        If Not CmdLineInstall Then InitNetwork(False, False)

        If Not bPendingUpdate Then
            CleanUpPatches()
        End If

        FineReaderVirtualStoreCleanup()

        ' With single sign-on the logon dialog is skipped; the splash is also skipped when this
        ' process serves ReadTheWeb locally.
        If KWSLoginSSO() Then
            If Not (gLocalReadTheWeb) Then
                ModernUI.SplashScreen.ShowSplashScreen()
            End If
            Application.DoEvents()
        Else
            If Not LogonSplashAndStart() Then
                GoTo CancelLogin
            End If
        End If

        Dim bmodUIOverride As Boolean
        ' Defaults to True when missing; a stored False is overwritten with True.
        bmodUIOverride = GetFromPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strModUIOverride, True)
        If Not bmodUIOverride Then
            'Writes setting to current user so that all configs will see it
            SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", strModUIOverride, True)
        End If

        InitializeCydeto = True

        Exit Function

myerror:
        Assert(False, "Main")
        ' Resume Next continues at the statement after the failing one, so one failing step never
        ' ends startup on its own.
        Resume Next

' Reached only by GoTo; returns False so the caller does not go on. frmNetwork is left alone for
' web-licensed products.
CancelLogin:
        OutputDebugString("K3000:Variables:Main: came to CancelLogin and quitting" & vbCrLf)

        If Not WebLic.IsWebLicProduct Then
            frmNetwork.Close()
        End If

        InitializeCydeto = False

    End Function

    ''' <summary>
    ''' Returns another running copy of this executable, or Nothing when this is the only process of
    ''' that name, when running as local ReadTheWeb, or when the other process is the active
    ''' ReadTheWeb instance. Processes with the same name but a different executable path are
    ''' ignored; the path comparison ignores case.
    ''' </summary>
    Public Function checkInstance(Optional ByVal bAllowDuplicate As Boolean = False) As Process
        Dim currentProcess As Process = Process.GetCurrentProcess()
        'Return the running process if there is one
        Dim runningProcesses() As Process
        runningProcesses = Process.GetProcessesByName(currentProcess.ProcessName)
        If runningProcesses.Count = 1 Then
            checkInstance = Nothing
        ElseIf gLocalReadTheWeb Then
            checkInstance = Nothing
        Else
            Dim readTheWebId As Integer = ReadTheWebInterfaceModule.GetActiveReadTheWebK3000ProcessId()
            For Each Process As Process In runningProcesses
                If Process.Id <> currentProcess.Id Then
                    If readTheWebId > 0 And Process.Id = readTheWebId Then
                        Return Nothing ' this is likely K3000 being launched from webpage button as a ReadTheWeb process
                    End If
                    If String.Compare(Process.MainModule.FileName, currentProcess.MainModule.FileName, True) = 0 Then
                        If bAllowDuplicate AndAlso Process.SessionId = currentProcess.SessionId Then
                            Return Process
                        Else
                            Return Process
                        End If
                    End If
                End If
            Next Process
            checkInstance = Nothing
        End If
    End Function

    ''' <summary>
    ''' Writes under HKEY_LOCAL_MACHINE, creating the key if needed. Any error, such as missing
    ''' write access, makes it return False instead of raising.
    ''' </summary>
    Public Function SaveRegistrySettingQuiet(KeyLocation As String, keyname As String, KeyValue As String, Optional ByVal USBEncrypt As Boolean = False) As Boolean
        On Error GoTo L0

        SaveRegistrySettingQuiet = True

        Dim SoftwareKey As RegistryKey = Registry.LocalMachine.OpenSubKey(KeyLocation, True)
        If SoftwareKey Is Nothing Then
            SoftwareKey = Registry.LocalMachine.CreateSubKey(KeyLocation)
        End If
        If SoftwareKey IsNot Nothing Then
            SoftwareKey.SetValue(keyname, KeyValue)
            SoftwareKey.Close()
        End If

        Exit Function
L0:
        SaveRegistrySettingQuiet = False
        Resume Next

    End Function


    ''' <summary>
    ''' GetCommonFilesLoc and InitMyDocPath run first. Install registry values can override the
    ''' master and all-users settings folders. Every folder set here ends without a backslash.
    ''' </summary>
    Public Sub SetFixedPaths()

        On Error GoTo CeitError

        GetCommonFilesLoc()
        InitMyDocPath()

        Dim kdm As KUtils.KDirectoryManager = New KUtils.KDirectoryManager()
        gDocumentDirectory = kdm.GetDocumentDirectory
        Call TrimFinalSlash(gDocumentDirectory)
        gSettingsDirectory = kdm.GetSettingsDirectory
        Call TrimFinalSlash(gSettingsDirectory)

        Dim sDefaultPath As String = gStartPath & "\Settings"
        Dim sPath As String = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueSettingsPath, sDefaultPath, False, True, False)
        gMasterDALNELIOSettingsDir = sPath
        Call TrimFinalSlash(gMasterDALNELIOSettingsDir)

        'Set the all user's settings dir
        Dim sAllUsrDataPath As String = kdm.GetCommonSettingsDirectory
        sPath = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueCommonAppDataFolder, sAllUsrDataPath, False, True, False)
        gAllUserAppData = sPath
        Call TrimFinalSlash(gAllUserAppData)

        Exit Sub

CeitError:
        Assert(False, "SetFixedPaths")
        Resume Next

    End Sub
    ''' <summary>
    ''' Takes the first writable folder of: the all-users data folder, gDALNELIOSettingsDir, then
    ''' gTempPath. Only the first one is created if missing.
    ''' </summary>
    Public Function GetAllUserAppDataK3000() As String
        If gAllUserAppData <> "" Then
            GetAllUserAppDataK3000 = gAllUserAppData & "\DALNELIO\Welnemex 3000"
        Else
            GetAllUserAppDataK3000 = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            GetAllUserAppDataK3000 = GetAllUserAppDataK3000 & "\DALNELIO\Welnemex 3000"
        End If
        If Not DirExists(GetAllUserAppDataK3000) Then Call CreateDirectory(GetAllUserAppDataK3000)
        If Not (DirIsWritable(GetAllUserAppDataK3000)) Then
            GetAllUserAppDataK3000 = gDALNELIOSettingsDir
            If Not DirIsWritable(GetAllUserAppDataK3000) Then
                GetAllUserAppDataK3000 = gTempPath
            End If
        End If
    End Function

    ''' <summary>
    ''' Each level of AppData\DALNELIO\Welnemex 3000 is checked and created in turn, so the parents
    ''' exist before the next level is made.
    ''' </summary>
    Public Function GetCurUserAppDataK3000() As String
        If gSettingsDir <> "" Then
            If Not DirExists(gSettingsDir) Then CreateDirectory(gSettingsDir)
            GetCurUserAppDataK3000 = gSettingsDir
        Else
            GetCurUserAppDataK3000 = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            If Not DirExists(GetCurUserAppDataK3000) Then CreateDirectory(GetCurUserAppDataK3000)
            GetCurUserAppDataK3000 = GetCurUserAppDataK3000 & "\DALNELIO"
            If Not DirExists(GetCurUserAppDataK3000) Then CreateDirectory(GetCurUserAppDataK3000)
            GetCurUserAppDataK3000 = GetCurUserAppDataK3000 & "\Welnemex 3000"
            If Not DirExists(GetCurUserAppDataK3000) Then CreateDirectory(GetCurUserAppDataK3000)
        End If
    End Function


    ''' <summary>
    ''' Documents go under gDocumentDirectory\DALNELIO\Welnemex 3000; the template files are copied
    ''' there only when that folder is newly created.
    ''' </summary>
    Public Sub SetupNonTraditionalPaths()
        Dim sPath As String
        On Error GoTo L0
        gTraditionalPaths = False
        sPath = gDocumentDirectory & "\DALNELIO\Welnemex 3000"
        If Not DirExists(sPath) Then
            Call CreateDocsDir(sPath)
        End If
        Call SetDocPath(sPath)
        gDocParentPath = sPath
        gDALNELIOSettingsDir = gSettingsDirectory & "\DALNELIO\Welnemex 3000"
        Call InitNonTradSettingsDirs("")
        Exit Sub

L0:
        Assert(False, "SetupNonTraditionalPaths")
        Resume Next

    End Sub


    '*******************************************************************************
    '
    ' Procedure: InitNonTradSettingsDirs
    '
    ' Purpose: Initializes the settings directories for non-traditional installs.
    '
    '*******************************************************************************
    '
    Public Sub InitNonTradSettingsDirs(ByVal userName As String)
        Dim sPath As String
        '
        '*******************************************************************************
        ' Set the settings directory for this user in either the user's Application
        ' Data or in the DALNELIO\<username> directory.
        '*******************************************************************************
        '
        If userName <> "" And userName <> gWindowsUserName Then
            sPath = gDALNELIOSettingsDir & "\" & userName
        Else
            sPath = gDALNELIOSettingsDir
        End If
        If Not DirExists(sPath) Then CreateDirectory(sPath)
        gSettingsDir = sPath
        gUserAppDataDir = sPath
    End Sub

    Private Sub CreateDocsDir(ByVal DocsDir As String)
        ' The template is copied only when CreateDirectory reports success and
        ' gCopyUserFolderTemplate is set.
        If CreateDirectory(DocsDir) Then If gCopyUserFolderTemplate Then Call CopyUserFolderTemplate(DocsDir)
    End Sub

    Public Sub SetupUserFolder()
        ' gDALNELIOLogonName changes only when the user folder was missing, AddNewUserFolder
        ' succeeded, and SwitchDocPath then finds the folder.
        If Not userPathsExist(gUserName) AndAlso AddNewUserFolder(gUserName, True, 0) Then
            If SwitchDocPath(gUserName) Then

                gDALNELIOLogonName = gUserName
            End If
        End If
    End Sub

    Public Sub SetupUserFolderTemplate()

        If gCopyUserFolderTemplate Then
            ' Missing either shortcut recopies the whole template, overwriting files of the same
            ' name.
            If Not FileExists(gDocPath & "\Brainstrom Templates.lnk") Or Not FileExists(gDocPath & "\Draft Templates.lnk") Then
                CopyUserFolderTemplate(gDocPath)
            End If

            Dim strFile As String = gDocPath & GetMsg(9293)
            If FileExists(strFile) Then SafeKill(strFile)
        End If
    End Sub
    Private Sub CopyUserFolderTemplate(ByVal DestFolder As String)

        On Error GoTo L0

        ' DestFolder is passed ByVal, so adding the slash here leaves the caller's string
        ' unchanged; file names are then appended directly.
        Call AssureFinalSlash(DestFolder)
        If Not Directory.Exists(gUserFolderTemplate) Then
            Exit Sub
        End If

        ' Only top-level files are copied, not subfolders. A failing copy is asserted and the loop
        ' moves on to the next file.
        Dim sourceFiles As String() = Directory.GetFiles(gUserFolderTemplate)
        Dim i As Integer
        Dim fileName As String
        Dim destFile As String

        For i = 0 To sourceFiles.Length - 1
            fileName = sourceFiles(i)
            destFile = Path.GetFileName(fileName)
            destFile = DestFolder + destFile

            File.Copy(fileName, destFile, True)
        Next

        Exit Sub

L0:
        Assert(False, strRegUserKeyValueCopyUserFolderTemplate)
        Resume Next
    End Sub

    Public Sub SetupTraditionalPaths()

        On Error GoTo L0

        gTraditionalPaths = True

        Call AssureMyDocPathExists()
        gDocParentPath = gMyDocPath
        ' Traditional installs pick the per-user folders later, in SwitchDocPath, once a user has
        ' signed on.
        gDocPath = ""	' document path set later when user selected
        gUserAppDataDir = ""   'User app directory depends on which user signs on
        gDownloadPath = ""
        ' The install registry value wins; otherwise the master settings folder from SetFixedPaths
        ' is used, so SetFixedPaths must run first.
        gSettingsDir = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueSettingsPath, gMasterDALNELIOSettingsDir, False, True, False)
        Call TrimFinalSlash(gSettingsDir)

        Exit Sub
L0:
        Assert(False, "SetupTraditionalPaths")
        Resume Next

    End Sub

    Private Sub InitMyDocPath()
        'calls with GetRegistrySettingQuiet because it run prior to UI (before Babelizer is initialized)
        On Error GoTo L0
        ' Lookup order: the value for this product language, then the generic location value, then
        ' a fixed default chosen by language.
        gMyDocPath = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\User", "MyDocumentsLocation|" & CStr(gProductLanguage), "", True, True, False)
        ' if nothing there, look in user key for value
        If gMyDocPath = "" Then
            gMyDocPath = GetRegistrySettingQuiet("SOFTWARE\DALNELIO\Welnemex 3000\User", strRegUserKeyValueLocation, "", True, True, False)
        End If
        ' if nothing there, then look for default paths
        If gMyDocPath = "" Then
            If LangIsDutch(gProductLanguage) Then
                gMyDocPath = "C:\Mijn documenten\Welnemex Educational Systems\Welnemex 3000"
            ElseIf LangIsFrench(gProductLanguage) Then
                gMyDocPath = "C:\Mes documents\Welnemex Educational Systems\Welnemex 3000"
            Else
                gMyDocPath = "C:\My Documents\Welnemex Educational Systems\Welnemex 3000"
            End If
        End If
        TrimFinalSlash(gMyDocPath)
        ' Read by SetTraditionalDirectories and AssureMyDocPathExists; it is not refreshed if the
        ' folder appears or vanishes later.
        gMyDocPathExists = DirExists(gMyDocPath)

        Exit Sub

L0:
        Assert(False, "InitMyDocPath")
        Resume Next

    End Sub

    Private Sub AssureMyDocPathExists()
        If gMyDocPathExists Then Exit Sub
        ' Holds CreateDirectory's result, so a failed creation leaves the flag False and a later
        ' call tries again.
        gMyDocPathExists = CreateDirectory(gMyDocPath)
    End Sub


    Public Sub SetTempPath()

        On Error Resume Next

        ' The buffer is 260 spaces. After the call, Trim drops the padding, Left drops one more
        ' trailing character, and TrimFinalSlash leaves no final backslash. Errors are ignored;
        ' only the existence check below reports a bad result.
        gTempPath = Space(260)
        Call GetTempPath(260, gTempPath)
        gTempPath = Trim(gTempPath)
        gTempPath = Left(gTempPath, Len(gTempPath) - 1)
        TrimFinalSlash(gTempPath)

        Assert(DirExists(gTempPath), "No Temp Path")


    End Sub

    Private Sub GetCommonFilesLoc()
        On Error Resume Next

        ' The registry path is kept only if it names an existing folder; otherwise a default is
        ' derived and written back for later starts.
        CommonDALNELIOFilesLoc = GetRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueCommonFilesPath, "", True, True, False)

        If CommonDALNELIOFilesLoc <> vbNullString Then
            AssureFinalSlash(CommonDALNELIOFilesLoc)
            If DirExists(CommonDALNELIOFilesLoc) Then Exit Sub
        End If

        Assert(False, "GetCommonFilesLoc")

        '' if reg path didn't work, then try various default paths
        CommonDALNELIOFilesLoc = DefaultCommonFilesLoc()
        AssureFinalSlash(CommonDALNELIOFilesLoc)

    End Sub


    Private Function DefaultCommonFilesLoc() As String
        Dim sProgPath As String
        Dim P As Short
        Dim PLast As Short

        On Error Resume Next

        sProgPath = My.Application.Info.DirectoryPath

        PLast = 0
        P = 1
        Do While P > 0
            ' InStr is 1-based, so PLast ends at the last backslash. Example: "C:\Prog\App" gives
            ' PLast 8 and a result of "C:\Prog\Common Files\". With no backslash the result is
            ' just "Common Files\".
            P = InStr(P, sProgPath, "\", CompareMethod.Text)
            If P > 0 Then
                PLast = P
                P = P + 1
            End If
        Loop

        DefaultCommonFilesLoc = Left(sProgPath, PLast) & "Common Files" & "\"
        Call SaveRegistrySettingQuiet(strRegInstallKeyName, strRegInstallKeyValueCommonFilesPath, DefaultCommonFilesLoc)

    End Function


    Public Sub TrimFinalSlash(ByRef DirName As String)

        ' Removes at most one backslash and never empties a one-character string, so "\" stays as
        ' is while "C:\Docs\" becomes "C:\Docs".
        If Len(DirName) > 1 And Right(DirName, 1) = "\" Then
            DirName = Left(DirName, Len(DirName) - 1)
        End If

    End Sub


    Public Sub AssureFinalSlash(ByRef DirName As String)

        ' Adds exactly one backslash when missing; an empty string becomes "\".
        If Len(DirName) = 0 Or Right(DirName, 1) <> "\" Then
            DirName = DirName & "\"
        End If

    End Sub


    '*******************************************************************************
    '
    ' Procedure: SetDocPath
    '
    ' Purpose: Sets the value of the document path.
    '
    '*******************************************************************************
    '
    Public Sub SetDocPath(ByVal strPath As String)
        UnloadWordPrediction()
        gDocPath = strPath
        ' The download folder always lives inside the current doc path, so it moves whenever the
        ' doc path does.
        gDownloadPath = gDocPath & "\" & GetMsg(9275)
    End Sub
    '*******************************************************************************
    '
    ' Procedure: userPathsExist
    '
    ' Purpose: Determines whether the paths for the specified user exist.
    '
    '*******************************************************************************
    '
    Public Function userPathsExist(ByVal userName As String) As Boolean
        Dim sPath As String
        ' Must build the same path as SwitchDocPath: in non-traditional installs the Windows
        ' user's folder is the parent folder itself.
        If gTraditionalPaths Then
            sPath = gDocParentPath & "\" & userName
        Else 'for XP migration check if userName is same as WindowsUserName if yes then don't add User below
            If userName = gWindowsUserName Then
                sPath = gDocParentPath
            Else
                sPath = gDocParentPath & "\" & userName
            End If
        End If
        userPathsExist = DirExists(sPath)
    End Function


    '*******************************************************************************
    '
    ' Procedure: SwitchDocPath
    '
    ' Purpose: Switch the document directory to the specified user.
    '
    ' Returns: True if the doc path exists after switching or false if the doc path
    '          does not exist after switching.
    '
    '*******************************************************************************
    '
    Public Function SwitchDocPath(ByVal userName As String) As Boolean
        Dim sPath As String

        If gTraditionalPaths Then
            sPath = gDocParentPath & "\" & userName
        Else 'for XP migration check if userName is same as WindowsUserName if yes then don't add User below
            If userName = gWindowsUserName Then
                sPath = gDocParentPath
            Else
                sPath = gDocParentPath & "\" & userName
            End If
        End If
        SwitchDocPath = DirExists(sPath)
        If SwitchDocPath Then
            Call SetDocPath(sPath)

            ' Traditional installs keep settings in the user's doc folder; non-traditional ones
            ' use the separate settings tree.
            If gTraditionalPaths Then
                gUserAppDataDir = sPath
            Else
                InitNonTradSettingsDirs(userName)
            End If
        End If
    End Function


    '*******************************************************************************
    '
    ' Procedure: AddNewUserFolder
    '
    ' Purpose: Adds a new user folder to a non-traditional installation.
    '
    ' Returns: True if it was successful or false if it was not.
    '
    '*******************************************************************************
    '
    Public Function AddNewUserFolder(ByRef NewUserName As String, ByVal InitSettings As Boolean, ByVal HDCTest As Integer) As Boolean

        On Error GoTo L0

        Dim sPath As String

        ' This always adds a subfolder, so the Windows user name is expected here only in
        ' traditional installs.
        Assert(gTraditionalPaths Or NewUserName <> gWindowsUserName, "AddNewUserFolder: adding Windows user name")
        sPath = gDocParentPath & "\" & NewUserName
        If Not DirExists(sPath) Then

            Call CreateDocsDir(sPath)

            If Not DirExists(sPath) Then
                AddNewUserFolder = False
                Exit Function
            End If
        End If


        If InitSettings Then
            Assert(gSettingsDir <> "", "AddNewUserFolder: settings path")
            If Not AddNewSettingsFile(NewUserName) Then
                AddNewUserFolder = False
                Exit Function
            End If
        End If

        Call CheckScreenSettings(HDCTest)

        ' Counted only once the folder and, when requested, the settings file both exist. An error
        ' jumps to L0, which returns False because the result was never set to True.
        gNumUsers = gNumUsers + 1

        AddNewUserFolder = True

        Exit Function

L0:
        Assert(False, "AddNewUserFolder")
    End Function


    '*******************************************************************************
    '
    ' Procedure: SetTraditionalDirectories
    '
    ' Purpose: Figures out if this user is using traditional directories.
    '
    ' Returns: True if everything worked ok, false if not.
    '
    '*******************************************************************************
    '
    Public Function SetTraditionalDirectories() As Boolean

        SetTraditionalDirectories = True
        bTraditionalDirectories = False

        On Error GoTo L0
        On Error GoTo 0
        ' A missing Windows user name, settings root or documents root forces traditional
        ' directories; otherwise the choice depends on where gMyDocPath points.
        If gWindowsUserName = "" Then
            ' If we don't know the windows user name then we have to set the
            ' directory for all users.  This can only be done by an administrator.
            bTraditionalDirectories = True
        ElseIf Not DirExists(gSettingsDirectory) Then
            bTraditionalDirectories = True
        Else
            ' Make sure that at least the documents directory exists.

            If Not DirExists(gDocumentDirectory) Then
                Assert(False, "SetTraditionalDirectories: no document directory")
                bTraditionalDirectories = True
            Else

                ' Make sure that we didn't choose to use the windows user name in the
                ' Which Directory dialog box.

                If gMyDocPathExists Then
                    If gMyDocPath = gDocumentDirectory & "\Welnemex Educational Systems\Welnemex 3000" Then
                        ' Use the parent user's directory.
                        bTraditionalDirectories = True
                    Else

                        DALNELIODocDir = gDocumentDirectory & "\DALNELIO\Welnemex 3000"
                        If Not DirExists(DALNELIODocDir) Then
                            ' DALNELIO subdirectory not available; must be using old directory structure.
                            bTraditionalDirectories = True
                        Else
                            ' Using new doc path structure, and DALNELIO paths are available.
                            If StrComp(gMyDocPath, DALNELIODocDir, CompareMethod.Text) = 0 Then
                                ' Using Vista-compliant path. DALNELIO subdirectory has been selected by
                                ' the user.
                                bTraditionalDirectories = False
                            Else
                                ' User has selected an older dir structure, probably far a good reason.
                                ' Pop up the which directory dialog to find out what they want.
                                bfrmWhichDirCancel = False
                                Call frmWhichDir.ShowDialog()
                                If bfrmWhichDirCancel Then
                                    ' The user decided not to let the program finish starting.
                                    SetTraditionalDirectories = False
                                    Exit Function
                                End If
                            End If
                        End If
                    End If
                Else
                    ' If there isn't a current user, then we have to first install
                    ' all of the users and perhaps select a new document path.

                    bTraditionalDirectories = False
                End If
            End If
        End If

        Exit Function

L0:
        Assert(False, "SetTraditionalDirectories")

        SetTraditionalDirectories = False

        MsgBox(GetMsg(2200))

        OutputDebugString("K3000:Variables:SetTraditionalDirectories() caught unexpected exception" & vbCrLf)

    End Function

End Module
