Option Compare Text
Option Explicit On

Imports Microsoft.Win32
Imports System.IO
Imports System.Runtime.CompilerServices
Imports ACCESSIBLEIMAGELib
Imports OCRINTERFACELib
Imports KUtils

Partial Module varModule
    ''' <summary>
    ''' Stores whether the export dialog is loaded in the module-level flag bExportDialogLoaded. As
    ''' in the other handlers here, an error raises an Assert, and Resume Next then carries on at
    ''' the statement after the one that failed.
    ''' </summary>
    Public Sub SetExportDialogLoaded(ByVal bLoaded As Boolean)
        On Error GoTo ErrorHandler

        bExportDialogLoaded = bLoaded

        Exit Sub

ErrorHandler:
        Assert(False, "varModule::SetExportDialogLoaded()")

        Resume Next

    End Sub

    ''' <summary>
    ''' Does no work and reports success: the result is True in every case.
    ''' </summary>
    Public Function CleanUpAnonymousUser() As Boolean
        On Error GoTo ErrorHandler

        CleanUpAnonymousUser = True

        Exit Function

ErrorHandler:
        Assert(False, "varModule::CleanUpAnonymousUser()")

        Resume Next
    End Function

    ''' <summary>
    ''' Returns False for every user name, including an empty one, so no caller ever takes an
    ''' anonymous-user path because of this check.
    ''' </summary>
    Public Function IsAnonymousUser(ByVal sUserName As String) As Boolean
        On Error GoTo ErrorHandler

        IsAnonymousUser = False

        Exit Function

ErrorHandler:
        Assert(False, "varModule::IsAnonymousUser()")

        Resume Next
    End Function

    ''' <summary>
    ''' Maps Environment.OSVersion to one of the OS_STRING_ constants, by major version and then by
    ''' minor version, after writing the raw numbers to the debugger. For example, 6.1 gives
    ''' OS_STRING_7 and 5.1 gives OS_STRING_XP. A pair that is not listed, such as 6.5 or major 7,
    ''' leaves sOS empty, so callers have to handle an empty result.
    ''' </summary>
    Public Function GetOSString() As String

        Dim system_info As OperatingSystem = Environment.OSVersion
        Dim sWork As String = String.Format("K3000:Variables:GetOSString: MajorVer {0}, MinorVer {1} " & vbCrLf, system_info.Version.Major, system_info.Version.Minor)
        OutputDebugString(sWork)

        Dim sOS As String = String.Empty
        If system_info.Version.Major = 3 Then
            sOS = OS_STRING_NT
        ElseIf system_info.Version.Major = 4 Then
            If system_info.Version.Minor = 0 Then
                ' Version 4.0 is shared by two platforms, so the platform ID decides: Win32NT
                ' gives the NT string and any other platform gives the 95 string.
                If system_info.Platform = PlatformID.Win32NT Then
                    sOS = OS_STRING_NT
                Else
                    sOS = OS_STRING_95
                End If
            ElseIf system_info.Version.Minor = 10 Then
                sOS = OS_STRING_98
            Else
                ' Any 4.x minor other than 0 and 10 ends up here, for example 4.90.
                sOS = OS_STRING_ME
            End If
        ElseIf system_info.Version.Major = 5 Then
            If system_info.Version.Minor = 0 Then
                sOS = OS_STRING_2K
            Else
                sOS = OS_STRING_XP
            End If
        ElseIf system_info.Version.Major = 6 Then
            If system_info.Version.Minor = 0 Then
                sOS = OS_STRING_VISTA
            ElseIf system_info.Version.Minor = 1 Then
                sOS = OS_STRING_7
            ElseIf system_info.Version.Minor = 2 Then
                ' Both 6.2 and 6.3 map to the same OS_STRING_8.
                sOS = OS_STRING_8
            ElseIf system_info.Version.Minor = 3 Then
                sOS = OS_STRING_8
            ElseIf system_info.Version.Minor = 4 Then
                sOS = OS_STRING_10
            End If
        ElseIf system_info.Version.Major = 10 Then ' Win11 also reports major version 10; it is told apart by Build 22000+
            'Assume that a bad version number is 10 not 11.
            If system_info.Version.Build >= 22000 Then
                sOS = OS_STRING_11
            Else
                sOS = OS_STRING_10
            End If
        End If
        Return sOS
    End Function

    ''' <summary>
    ''' Searches arrSites(0..idxMax) from the front by site name. Option Compare Text makes the
    ''' match case-insensitive, so "Mail" finds "mail". Returns True only when the found entry has
    ''' both a non-empty user ID and a non-empty password. A found entry with either field blank
    ''' still copies its values out, but returns False. arrSites must hold at least idxMax+1
    ''' elements.
    ''' </summary>
    Public Function GetStoredPassword(ByRef strSiteName As String, ByRef userName As String, ByRef password As String, ByRef arrSites() As SITE_TYPE, ByRef idxMax As Short) As Boolean

        GetStoredPassword = False

        Dim idx As Short
        For idx = 0 To idxMax
            If arrSites(idx).strSiteName = strSiteName Then
                Exit For
            End If
        Next
        ' When the loop finishes without Exit For, idx ends at idxMax+1, so this test separates
        ' found from not found. With idxMax = -1 the loop is skipped, idx is 0, and nothing is
        ' found.
        If idx <= idxMax Then
            userName = arrSites(idx).strUserID
            password = arrSites(idx).strPassword
            If Len(userName) <> 0 And Len(password) <> 0 Then
                GetStoredPassword = True
            End If
        Else
            userName = ""
            password = ""
        End If

    End Function


    ''' <summary>
    ''' Overwrites the credentials of the entry whose name matches strSiteName, using the same
    ''' case-insensitive search as GetStoredPassword. When there is no match, it appends a new
    ''' enabled entry.
    ''' </summary>
    Public Sub SetStoredPassword(ByRef strSiteName As String, ByRef userName As String, ByRef password As String, ByRef arrSites() As SITE_TYPE, ByRef idxMax As Short)

        Dim idx As Short
        For idx = 0 To idxMax
            If arrSites(idx).strSiteName = strSiteName Then
                Exit For
            End If
        Next

        ' Not finding the name leaves idx at idxMax+1, so ReDim Preserve grows the array by one
        ' slot and keeps the existing entries. idxMax itself is not changed here, so the caller
        ' has to raise it before GetStoredPassword can see the new entry.
        If idx > idxMax Then
            ReDim Preserve arrSites(idx)

            arrSites(idx).strSiteName = strSiteName
            arrSites(idx).boolEnabled = True
        End If

        arrSites(idx).strUserID = userName
        arrSites(idx).strPassword = password

    End Sub

    ''' <summary>
    ''' Accepts a name only if the Asc code of every character lies in the allowed set. That set is
    ''' space (32), period (46), digits 48-57, letters 65-90 and 97-122, plus the single codes above
    ''' 127 that the ranges below leave open. For example, "ann.lee 2" passes, "ann-lee" fails on
    ''' the hyphen (45) and "ann_lee" fails on the underscore (95). The first bad character shows
    ''' message 9278 and returns False. An empty name has no characters to test, so it returns True.
    ''' </summary>
    Public Function ValidateNewAccountName(ByVal sAccountName As String) As Boolean
        On Error GoTo ErrorHandler

        Dim idx As Int16
        Dim ch As Int16
        For idx = 1 To Len(sAccountName)
            ch = Asc(Mid(sAccountName, idx, 1))
            If (
                (ch < 32) Or
                ((ch > 32) And (ch < 45)) Or
                 (ch = 45) Or
                ((ch > 46) And (ch < 48)) Or
                ((ch > 57) And (ch < 65)) Or
                ((ch > 90) And (ch < 97)) Or
                ((ch > 122) And (ch < 156)) Or
                ((ch > 156) And (ch < 199)) Or
                ((ch > 199) And (ch < 201)) Or
                ((ch > 201) And (ch < 223)) Or
                ((ch > 224) And (ch < 226)) Or
                ((ch > 226) And (ch < 228)) Or
                ((ch > 228) And (ch < 230)) Or
                ((ch > 236) And (ch < 237)) Or
                ((ch > 239) And (ch < 241)) Or
                ((ch > 242) And (ch < 244)) Or
                ((ch > 244) And (ch < 246)) Or
                ((ch > 246) And (ch < 249)) Or
                ((ch > 249) And (ch < 251)) Or
                 (ch > 252)) Then
                DALNELIOBox(GetMsg(9278), "NADANADA", MB_OK, -1, False, 0)
                ValidateNewAccountName = False
                Exit Function
            End If
        Next
        ValidateNewAccountName = True
        Exit Function

ErrorHandler:
        ' Report the error
        Assert(False, "varModule::ValidateNewAccountName()")

        Resume Next
    End Function

    ''' <summary>
    ''' Reduces the stored registry value to 0 or 1: 0 stays 0, and any other value, such as 5,
    ''' becomes 1.
    ''' </summary>
    Private Function UseWordForConversions() As Short
        Dim val As Short = GetRegCUShort("Software\DALNELIO\Conversions", "UseWord", 1)

        If val = 0 Then
            Return 0
        End If
        Return 1
    End Function

    ''' <summary>
    ''' Fills FeatureLocks.machineEnabled, one entry per feature, from values under
    ''' strRegTestTakingKeyName, converting each value with CBool. Because of Resume Next, a failure
    ''' on one line is asserted and loading goes on with the next feature.
    ''' </summary>
    Public Sub LoadLockSettingsFromMachine()
        On Error GoTo ErrorHandler

        gTTPasswordInUse = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValuePasswordInUse, False, False, False, False))

        ' The password is read only when the in-use flag is set. Otherwise gTTPassword keeps
        ' whatever value it already held.
        If (gTTPasswordInUse) Then
            gTTPassword = GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValuePassword, "", True, False, False)
        End If

        ' Get the machine settings
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Dictionary) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueDictionary, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.SyllablesLookup) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueSyllablesLookup, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Synonyms) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueSynonyms, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Spelling) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueSpellCheck, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.AutoSpelling) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueAutoSpell, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.WordPrediction) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueWordPrediction, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.ZoneEditing) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueZone, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.HeaderFooter) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueHF, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.EditUnderlyingText) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueUnderlyingText, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Customization) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueCustTB, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.UsageLogAccess) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueUsageLogAccess, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.FileEncryption) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueEncryption, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Reading) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueReading, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Online) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueOnline, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Pronunciation) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValuePron, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.WordLists) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueVocabularyLists, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Registration) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueReg, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.BubbleNotes) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueBubbleEdit, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.OpenFromLibrary) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueOpenLib, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.SaveToLibrary) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueSaveLib, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.ConfigureLibrary) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueConfigLib, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Translation) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueTranslation, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.GoogleDrive) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueGoogleDrive, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.LocalDrive) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueLocalDrive, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Brainstorm) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueBrainstorm, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.Outline) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueOutline, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.SpeechToText) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueSpeechToText, True, False, False, False))
        FeatureLocks.machineEnabled(FeatureLocks.Feature.MathReader) = CBool(GetRegistrySettingQuiet(strRegTestTakingKeyName, strRegTestTakingKeyValueMathReader, True, False, False, False))

        Exit Sub

ErrorHandler:
        Assert(False, "varModule::LoadLockSettingsFromMachine()")

        Resume Next

    End Sub

    ''' <summary>
    ''' Finds the helper window by the class name held in message 9277 and posts msg with its two
    ''' parameters to it. PostMessageA queues the message and returns without waiting for it to be
    ''' handled.
    ''' </summary>
    Private Sub postHelpToy(ByRef msg As Int32, ByRef wParam As Int32, ByRef lParam As Int32, ByRef bForceStart As Boolean)
        On Error GoTo ErrorHandler

        Dim hwnd As Int32

        ' look for window
        hwnd = FindWindowA(GetMsg(9277), "")
        If (hwnd <= 0) Then
            ' if window isn't running, start it running
            If bForceStart Then
                Shell(gStartPath & "\Apps\DALNELIOTaskbar.exe", AppWinStyle.NormalFocus)
                hwnd = FindWindowA(GetMsg(9277), "")
            End If
        End If

        If (hwnd > 0) Then
            PostMessageA(hwnd, msg, wParam, lParam)
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "postHelpToy()")

        Resume Next
    End Sub

    ''' <summary>
    ''' Walks the window tree from the taskbar (Shell_TrayWnd) to its ReBarWindow32 child and then
    ''' to the desk band child. It stops quietly at the first level that is not found. Unlike
    ''' postHelpToy, it uses SendMessageA, which blocks until the band window has processed the
    ''' message.
    ''' </summary>
    Private Sub postDALNELIOBand(ByRef msg As Int32, ByRef wParam As Int32, ByRef lParam As Int32)

        Dim temp1 As IntPtr = IntPtr.Zero
        Dim temp2 As IntPtr = IntPtr.Zero
        Dim hwndsysTray As IntPtr
        Dim hwndReBar As IntPtr
        Dim hwndDALNELIO As IntPtr

        hwndsysTray = FindWindowExA(temp1, temp2, "Shell_TrayWnd", "")
        If (Not (hwndsysTray.Equals(IntPtr.Zero))) Then
            hwndReBar = FindWindowExA(hwndsysTray, IntPtr.Zero, "ReBarWindow32", "")
            If (Not (hwndReBar.Equals(IntPtr.Zero))) Then
                hwndDALNELIO = FindWindowExA(hwndReBar, IntPtr.Zero, "DALNELIODeskBand", "")
                If (Not (hwndDALNELIO.Equals(IntPtr.Zero))) Then
                    SendMessageA(hwndDALNELIO, msg, wParam, lParam)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The message numbers are offsets from WM_USER (&amp;H400): +16 gives &amp;H410 here, and +17
    ''' (&amp;H411) and +18 (&amp;H412) follow in the next two subs. None of these calls asks for
    ''' the helper to be started, so they do nothing if it is not already running.
    ''' </summary>
    Public Sub updateHelpToyLocks()
        Const WM_USER As Int32 = &H400
        Const HT_UPT_LOCKS As Int32 = WM_USER + 16

        postHelpToy(HT_UPT_LOCKS, 0, 0, False)
    End Sub
    Public Sub tellHelpToyK3000GoingDown()
        Const WM_USER As Int32 = &H400
        Const HT_K3000_GOING_DOWN As Int32 = WM_USER + 17

        postHelpToy(HT_K3000_GOING_DOWN, 0, 0, False)
    End Sub

    ''' <summary>
    ''' The lock flags travel in wParam, and lParam is always 0.
    ''' </summary>
    Public Sub updateHelpToyDocLocks(ByRef lockflags As Int16)
        Const WM_USER As Int32 = &H400
        Const HT_UPT_DOC_LOCKS As Int32 = WM_USER + 18

        postHelpToy(HT_UPT_DOC_LOCKS, lockflags, 0, False)
    End Sub
    ''' <summary>
    ''' &amp;H413 is WM_USER + 19, the next number after the helper messages. It goes to the desk
    ''' band window with wParam 1, and the call waits for that window to process it.
    ''' </summary>
    Public Sub tellHelpToyUIChanged()
        Const WM_UPT_UIMODE As Int32 = &H413

        postDALNELIOBand(WM_UPT_UIMODE, 1, 0)
    End Sub
    ''' <summary>
    ''' Always returns an empty string; nothing is read.
    ''' </summary>
    Public Function GetUSBHardwareSN() As String
        On Error GoTo ErrorHandler

        GetUSBHardwareSN = ""

        Exit Function

ErrorHandler:
        ' Report the error
        Assert(False, "varModule::GetUSBHardwareSN()")

        Resume Next
    End Function

    ''' <summary>
    ''' Returns gUSBLaunchOK as it was last set elsewhere in the module.
    ''' </summary>
    Public Function GetUSBRunCode() As Boolean
        On Error GoTo ErrorHandler

        GetUSBRunCode = gUSBLaunchOK
        Exit Function

ErrorHandler:
        Assert(False, "varModule::GetUSBRunCode()")

        Resume Next
    End Function

    Public Function GetUSBRunCount() As Int32
        On Error GoTo ErrorHandler

        GetUSBRunCount = CInt("")
        ' The count is stored in encoded form. An empty setting exits early. Otherwise the text is
        ' decoded with DecryptUSBValue and converted with CInt, so a stored value that decodes to
        ' "3" gives 3.
        Dim sTemp As String = GetRegistrySettingQuiet(strUSBSectionName, strUSBRunCount, "", True, False, True)
        If sTemp = "" Then
            Exit Function
        End If
        GetUSBRunCount = CInt(DecryptUSBValue(sTemp))
        Exit Function

ErrorHandler:
        Assert(False, "varModule::GetUSBRunCount()")

        Resume Next
    End Function

    ''' <summary>
    ''' Reads the stored software serial and decodes it; a missing or empty setting gives "". This
    ''' is the counterpart of SetUSBSoftwareSN, which stores the value through EncryptUSBValue.
    ''' </summary>
    Public Function GetUSBSoftwareSN() As String
        On Error GoTo ErrorHandler

        GetUSBSoftwareSN = ""
        Dim sTemp As String = GetRegistrySettingQuiet(strUSBSectionName, strUSBSoftwareSN, "", True, False, True)
        If sTemp = "" Then
            Exit Function
        End If
        GetUSBSoftwareSN = DecryptUSBValue(sTemp)
        Exit Function

ErrorHandler:
        Assert(False, "varModule::GetUSBSoftwareSN()")

        Resume Next
    End Function

    Public Sub SetUSBSoftwareSN(ByVal newSN As String)
        On Error GoTo ErrorHandler

        Dim sTemp As String = EncryptUSBValue(newSN)
        SaveRegistrySettingQuiet(strUSBSectionName, strUSBSoftwareSN, sTemp, True)
        Exit Sub

ErrorHandler:
        Assert(False, "varModule::SetUSBSoftwareSN()")

        Resume Next
    End Sub

    ''' <summary>
    ''' Stores the hardware serial with the same EncryptUSBValue encoding under strUSBHardwareSN.
    ''' </summary>
    Public Sub SetUSBHardwareSN(ByVal hwSN As String)
        On Error GoTo ErrorHandler

        Dim sTemp As String = EncryptUSBValue(hwSN)
        SaveRegistrySettingQuiet(strUSBSectionName, strUSBHardwareSN, sTemp, True)
        Exit Sub

ErrorHandler:
        Assert(False, "varModule::SetUSBHardwareSN()")

        Resume Next
    End Sub

    ''' <summary>
    ''' Reverses the string, then adds (position-1) Mod 127 to each character code. Position 1 is
    ''' therefore unchanged, and position 128 goes back to a shift of 0. For example, "abc" reverses
    ''' to "cba", and then c+0, b+1, a+2 gives "ccc". DecryptUSBValue undoes both steps in the
    ''' opposite order.
    ''' </summary>
    Public Function EncryptUSBValue(ByVal sOrigValue As String) As String
        Dim sNewValue As String = ""
        Dim lth As Int32
        Dim idx As Int32

        'reverse string
        lth = Len(sOrigValue)
        Do While lth > 0
            sNewValue = sNewValue & Mid(sOrigValue, lth, 1)
            lth = lth - 1
        Loop
        lth = Len(sNewValue)
        Dim ch As String
        For idx = 1 To lth
            ch = Mid(sNewValue, idx, 1)
            ch = Chr(Asc(ch) + ((idx - 1) Mod 127))
            ' Rebuilds the string around position idx instead of assigning into it. The length
            ' never changes, so later positions keep their indexes.
            sNewValue = Left(sNewValue, idx - 1) & ch & Right(sNewValue, Len(sNewValue) - idx)
        Next

        EncryptUSBValue = sNewValue
    End Function

    ''' <summary>
    ''' Removes the position shift first and reverses afterwards. The shift must come off before
    ''' reversing because it was added after reversing. For example, "ccc" becomes "cba" and then
    ''' "abc".
    ''' </summary>
    Public Function DecryptUSBValue(ByVal sOrigValue As String) As String
        Dim sNewValue As String = ""
        Dim idx As Int32
        Dim ch As String

        For idx = 1 To Len(sOrigValue)
            ch = Mid(sOrigValue, idx, 1)
            ch = Chr(Asc(ch) - ((idx - 1) Mod 127))
            sOrigValue = Left(sOrigValue, idx - 1) & ch & Right(sOrigValue, Len(sOrigValue) - idx)
        Next
        'reverse string
        idx = Len(sOrigValue)
        Do While idx > 0
            sNewValue = sNewValue & Mid(sOrigValue, idx, 1)
            idx = idx - 1
        Loop
        DecryptUSBValue = sNewValue

    End Function

    ''' <summary>
    ''' Builds the two ini paths inside gUSBOrigPath and takes its first two characters as the root,
    ''' so "E:\Tools" gives gUSBRoot "E:".
    ''' </summary>
    Private Sub InitUSBPath()

        gUSBRegFile = gUSBOrigPath & "\Reg.ini"
        gUSBEncryptedRegFile = gUSBOrigPath & "\Reg2.ini"
        gUSBRoot = Mid(gUSBOrigPath, 1, 2)
    End Sub
    ''' <summary>
    ''' Forwards a data point to modKWS only for web-licensed products; for every other product the
    ''' call does nothing.
    ''' </summary>
    Public Sub KWSLogDataPoint(ByVal actionNum As Integer, Optional ByVal argumentStr As String = "")
        If Not IsWebLicProduct() Then
            Exit Sub
        End If
        modKWS.WebLicKWSLogDataPoint(actionNum, argumentStr)
    End Sub

    ''' <summary>
    ''' Decides at startup whether to offer a downloaded patch. bAutoUpdate is cleared first and set
    ''' only after the user, command-line and preference checks pass. There is no error handler
    ''' here, so an exception, for example from parsing the version, propagates to the caller.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining Or MethodImplOptions.NoOptimization)>
    Private Sub AutoUpdateEx()

        bAutoUpdate = False
        If IsWLT() Or bIsRestrictedUser Then
            Exit Sub
        End If

        If CommandLine <> "" Then
            Exit Sub
        End If

        If GetIntFromNamedPrefFile(strRegInstallKeyName, strRegInstallKeyAutoUpdate, 1, gCommonSettingsFile) = 0 Then
            Exit Sub
        End If

        bAutoUpdate = True

        ' A missing patches folder is created and the sub returns, since a new folder has no patch
        ' in it yet.
        Dim sFolder As String = GetAllUserAppDataK3000() & "\Patches\"
        If Not DirExists(sFolder) Then
            CreateDirectory(sFolder)
            Exit Sub
        End If

        Dim sExeFiles() As String = Directory.GetFiles(sFolder, "*.exe", SearchOption.TopDirectoryOnly)
        Dim sFile As String

        ' The patch path runs only when exactly one .exe is present; zero files or several files
        ' leave everything unchanged.
        If sExeFiles.Length = 1 Then
            sFile = sExeFiles(0)

            ' The minor version is read from fixed positions at the end of the path: for
            ' "...\Setup_v12.exe", Right 6 gives "12.exe" and Left 2 gives "12". A name without
            ' two digits just before ".exe" makes Convert.ToInt32 throw.
            Dim sVerMinor As String = Right(sFile, 6)
            sVerMinor = Left(sVerMinor, 2)

            ' A patch whose minor version is not above the running one, such as 12 against 12, is
            ' not offered; CleanUpPatches is called instead.
            If (Convert.ToInt32(sVerMinor) <= Convert.ToInt32(My.Application.Info.Version.Minor)) Then
                CleanUpPatches()
                Exit Sub
            End If

            Dim retVal As DialogResult = frmAutoUpdateQuestion.ShowDialog()
            ' Any answer other than Yes only marks the update as pending.
            If (retVal <> DialogResult.Yes) Then
                bPendingUpdate = True
                Exit Sub
            End If

            ' Sets the registry flag and takes the patch-control mutex before starting the
            ' installer. End then stops this application at once, skipping any further code in the
            ' caller.
            SetRegCuShort("Software\DALNELIO", "autopatch", 1)
            Dim KP As New KPatcher.KPatcher
            KP.GetPatchControlMutex()
            Process.Start(sFile)

            End
        End If

    End Sub
    ''' <summary>
    ''' Compares only the major part of the application version, so 5.9 with vNum 5 gives True and
    ''' 4.9 with vNum 5 gives False.
    ''' </summary>
    Public Function IsAtOrAboveVersion(ByVal vNum As Short) As Boolean
        IsAtOrAboveVersion = False
        If My.Application.Info.Version.Major >= vNum Then
            IsAtOrAboveVersion = True
        End If

    End Function

    ''' <summary>
    ''' Keeps references to the two vocabulary menu items in module fields so that other code in the
    ''' module can reach them.
    ''' </summary>
    Public Sub SetVocabTSItems(ByVal tsVocHL As ToolStripMenuItem, ByVal tsVocFind As ToolStripMenuItem)

        tsVocListHL = tsVocHL
        tsVocListFind = tsVocFind
    End Sub

    ' use this to find the max enum value
    Public Function GetMaxEnumValue(Of T As {IComparable, IConvertible, IFormattable})() As T
        ' T cannot be constrained to Enum, so the check happens at run time and a non-enum T
        ' throws InvalidCastException. Values are cast to Integer before Max, so the enum needs an
        ' Integer underlying type. For example, READUNIT gives ENUMRUNLanguage (7).
        Dim enumType As Object = GetType(T)
        If Not enumType.IsSubclassOf(GetType([Enum])) Then
            Throw New InvalidCastException($"Failed casting {enumType.FullName} to System.Enum")
        End If
        Return [Enum].ToObject(enumType, [Enum].GetValues(enumType).Cast(Of Integer).Max())
    End Function

    ''' <summary>
    ''' Same checks as GetMaxEnumValue, but takes the minimum, so READMODE gives ENUMREADContinuous
    ''' (0).
    ''' </summary>
    Public Function GetMinEnumValue(Of T As {IComparable, IConvertible, IFormattable})() As T
        Dim enumType As Object = GetType(T)
        If Not enumType.IsSubclassOf(GetType([Enum])) Then
            Throw New InvalidCastException($"Failed casting {enumType.FullName} to System.Enum")
        End If
        Return [Enum].ToObject(enumType, [Enum].GetValues(enumType).Cast(Of Integer).Min())
    End Function

    ''' <summary>
    ''' VBFixedArray(4) and VBFixedArray(2) declare upper bounds, which means 5 and 3 elements. The
    ''' arrays stay Nothing until Initialize allocates them with those sizes.
    ''' </summary>
    Public Structure FONTSIGNATURE
        <VBFixedArray(4)> Public fsUsb() As Integer
        <VBFixedArray(2)> Public fsCsb() As Integer

        Public Sub Initialize()
            ReDim fsUsb(4)
            ReDim fsCsb(2)
        End Sub
    End Structure

    Public Structure ImgCoordinates
        Public X As Integer
        Public Y As Integer
    End Structure

    Public Structure MEMORYSTATUS
        Public dwLength As Integer
        Public dwMemoryLoad As Integer
        Public dwTotalPhys As Integer
        Public dwAvailPhys As Integer
        Public dwTotalPageFile As Integer
        Public dwAvailPageFile As Integer
        Public dwTotalVirtual As Integer
        Public dwAvailVirtual As Integer
    End Structure

    ''' <summary>
    ''' Pairs a measured duration with a text label describing it.
    ''' </summary>
    Private Structure MTSTRUCT
        Public elapsedTime As TimeSpan
        Public strDesc As String
    End Structure

    Public Enum READMODE As Integer
        ENUMREADContinuous = 0
        ENUMREADSelfPaced = 1
        ENUMREADWordbyWord = 2
        ENUMREADTestReading = 3
        ENUMREADListenandRead = 4
    End Enum

    Public Enum READUNIT As Integer
        ENUMRUNIWord = 0
        ENUMRUNIPhrase = 1
        ENUMRUNILine = 2
        ENUMRUNISentence = 3
        ENUMRUNIParagraph = 4
        ENUMRUNIHeading = 5
        ENUMRUNIHighlight = 6
        ENUMRUNLanguage = 7
    End Enum

    ''' <summary>
    ''' One stored site login, as searched and appended by GetStoredPassword and SetStoredPassword.
    ''' The site name is the lookup key, and entries added by SetStoredPassword start enabled.
    ''' </summary>
    Public Structure SITE_TYPE
        Public strSiteName As String
        Public boolEnabled As Boolean
        Public strUserID As String
        Public strPassword As String
    End Structure

    Public Structure SYSTEMTIME
        Public wYear As Short
        Public wMonth As Short
        Public wDayOfWeek As Short
        Public wDay As Short
        Public wHour As Short
        Public wMinute As Short
        Public wSecond As Short
        Public wMilliseconds As Short
    End Structure

    Public Structure TEXTMETRICA
        Public tmHeight As Integer
        Public tmAscent As Integer
        Public tmDescent As Integer
        Public tmInternalLeading As Integer
        Public tmExternalLeading As Integer
        Public tmAveCharWidth As Integer
        Public tmMaxCharWidth As Integer
        Public tmWeight As Integer
        Public tmOverhang As Integer
        Public tmDigitizedAspectX As Integer
        Public tmDigitizedAspectY As Integer
        Public tmFirstChar As Byte
        Public tmLastChar As Byte
        Public tmDefaultChar As Byte
        Public tmBreakChar As Byte
        Public tmItalic As Byte
        Public tmUnderlined As Byte
        Public tmStruckOut As Byte
        Public tmPitchAndFamily As Byte
        Public tmCharSet As Byte
    End Structure

    ''' <summary>
    ''' The values start at 1, matching the Windows TOKEN_ELEVATION_TYPE numbering.
    ''' </summary>
    Public Enum TOKEN_ELEVATION_TYPE As Integer
        TokenElevationTypeDefault = 1
        TokenElevationTypeFull = 2
        TokenElevationTypeLimited = 3
    End Enum

End Module
