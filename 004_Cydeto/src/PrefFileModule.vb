' Reads, writes and deletes preference entries in INI-style settings files. When a network is
' available it tries a network preference store first, and otherwise, or when that fails, it uses
' a per-user file. The typed getters and save helpers all funnel into GetFromNamedPrefFile and
' SaveToNamedPrefFile. FindPrefFile and FindLocalPrefFile build the per-user path, create the file
' from a template when it is missing, and cache the path so that setup only reruns when the path
' changes. A separate local file has its own IniFileIO instance and is never looked up on the
' network. Option Compare Text makes the = and <> path comparisons and InStr case-insensitive, but
' String.Equals stays case-sensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Module PrefFileModule
	''' <summary>
	''' Last path returned by FindPrefFile; while it matches, FindPrefFile skips the versioned-file
	''' and template setup.
	''' </summary>
	Private strPrefFileName As String
	Private strLocalPrefFileName As String
	Private strPrefWriteFileName As String
	''' <summary>
	''' When a local write or delete targets a different file than this one, the read-only attribute
	''' is cleared first; repeated writes to the same file skip that check.
	''' </summary>
	Private strLocalPrefWriteFileName As String

	''' <summary>
	''' Created at most once, only for web-licensed products, and marked dirty after the primary
	''' file changes.
	''' </summary>
	Private VSettingsFile As VersionedFile.VFile

	''' <summary>
	''' Each shared instance is pointed at a file by setting IniFileName before every read, write or
	''' delete, because successive calls may target different files.
	''' </summary>
	Private iniIO As New IniFileIO.IniFileIO
	Private iniLocalIO As New IniFileIO.IniFileIO
	''' <summary>
	''' Passed as the default in the comparison read before a save, so a missing key reads as this
	''' text, differs from the new value and forces the write.
	''' </summary>
	Private BadValue As String = "NOT A VALID PREFERENCE VALUE"

	''' <summary>
	''' Emptying the cached paths makes the next FindPrefFile or FindLocalPrefFile call see a
	''' changed path and redo its setup.
	''' </summary>
	Public Sub InitPrefFileModule()
		strPrefFileName = ""
		strLocalPrefFileName = ""
		strPrefWriteFileName = ""
		strLocalPrefWriteFileName = ""
		VSettingsFile = Nothing
	End Sub

	'===============================================================================
	' <Function>
	'	Name:		GetFromPrefFile
	'
	'	Inputs:	SectionName - name of section of prefs file
	'					KeyName - name of entry key
	'					DefaultValue - value if key does not already exist
	'
	'	Return:	value from prefs file if exists, default passed if not
	'
	'===============================================================================
	Public Function GetFromPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Object) As String
		' An empty file name selects the primary per-user file and allows the network lookup.
		GetFromPrefFile = GetFromNamedPrefFile(SectionName, keyname, DefaultValue, "")
	End Function

	Public Function GetIntFromPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Short) As Short
		Dim strValue As String
		' CShort throws for text that is not numeric or lies outside -32768..32767 (for example
		' "40000" or ""), and the handler then returns DefaultValue.
		On Error GoTo Bad
		strValue = GetFromNamedPrefFile(SectionName, keyname, DefaultValue, "")
		GetIntFromPrefFile = CShort(strValue)
		Exit Function
Bad:
		Assert(False, "GetIntFromPrefFile " & SectionName & " " & keyname & " " & strValue)
		GetIntFromPrefFile = DefaultValue
	End Function

	Public Function GetBoolFromPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Boolean) As Boolean
		Dim strValue As String
		On Error GoTo Bad
		strValue = GetFromNamedPrefFile(SectionName, keyname, DefaultValue, "")
		' CBool accepts "True"/"False" or numeric text, where any nonzero number gives True; other
		' text jumps to Bad and returns DefaultValue.
		GetBoolFromPrefFile = CBool(strValue)
		Exit Function
Bad:
		Assert(False, "GetBoolFromPrefFile " & SectionName & " " & keyname & " " & strValue)
		GetBoolFromPrefFile = DefaultValue
	End Function

	Public Function GetIntFromNamedPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Short, ByVal PrefFilename As String) As Short
		Dim strValue As String
		On Error GoTo Bad
		' An explicit file equal to gCommonSettingsFile skips the network store inside
		' GetFromNamedPrefFile.
		strValue = GetFromNamedPrefFile(SectionName, keyname, DefaultValue, PrefFilename)
		GetIntFromNamedPrefFile = CShort(strValue)
		Exit Function
Bad:
		Assert(False, "GetIntFromNamedPrefFile " & SectionName & " " & keyname & " " & strValue)
		GetIntFromNamedPrefFile = DefaultValue
	End Function

	Public Function GetBoolFromNamedPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Boolean, ByVal PrefFilename As String) As Boolean
		Dim strValue As String
		On Error GoTo Bad
		strValue = GetFromNamedPrefFile(SectionName, keyname, DefaultValue, PrefFilename)
		GetBoolFromNamedPrefFile = CBool(strValue)
		Exit Function
Bad:
		Assert(False, "GetBoolFromPrefFile " & SectionName & " " & keyname & " " & strValue)
		GetBoolFromNamedPrefFile = DefaultValue
	End Function

	'===============================================================================
	' <Function>
	'	Name:		GetFromNamedPrefFile
	'
	'	Inputs:	SectionName - name of section of prefs file
	'					KeyName - name of entry key
	'					DefaultValue - value if key does not already exist
	'					PrefFilename - leave blank to read from primary prefs file
	'
	'	Return:	value from prefs file if exists, default passed if not
	'
	'===============================================================================
	Public Function GetFromNamedPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Object, ByVal PrefFilename As String) As String
		'returns the current setting for the key in the User settings file
		Dim strKeyValue As String
		Dim strCompletePrefFN As String
		On Error GoTo Bad
		strKeyValue = ""
		' Keeps only the text after the last backslash, so "App\Display" becomes "Display".
		SectionName = StripRegFormatting(SectionName)
		' The common settings file is never looked up on the network. Any other name, including
		' "", is tried there first when the network is up.
		If PrefFilename <> gCommonSettingsFile Then
			If NetworkIsAvailable() = True Then
				'don't try to get pref on server for Common Settings
				strKeyValue = GetNetworkPref(keyname, SectionName, CStr(DefaultValue), StripFilePath(PrefFilename))
				If strKeyValue <> "~" Then	'  "~" is code for value not found in network prefs
					GetFromNamedPrefFile = strKeyValue
					Exit Function
				End If
			End If
		End If
		If PrefFilename = "" Then
			' FindPrefFile may create the primary file from a template before it is read.
			strCompletePrefFN = FindPrefFile()
			PrefFilename = strCompletePrefFN
		Else
			strCompletePrefFN = PrefFilename
		End If
		iniIO.IniFileName = strCompletePrefFN

		strKeyValue = iniIO.GetProfileItemWithDefault(SectionName, keyname, CStr(DefaultValue))
		' Normalised to "" so that callers converting or comparing the result never receive
		' Nothing.
		If strKeyValue Is Nothing Then strKeyValue = ""
		GetFromNamedPrefFile = strKeyValue
		Exit Function
Bad:
		Assert(False, "GetFromNamedPrefFile " & SectionName & " " & keyname)
		' Resume Next continues after the failing statement, so a failed INI read leaves
		' strKeyValue at "" and that value is returned.
		Resume Next
	End Function
	
	Public Sub SaveToPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String)
		SaveToNamedPrefFile(SectionName, keyname, KeyValue, "")
	End Sub

	Public Sub SaveQstrToPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String)
		' Wraps the value in double quotes, so abc is stored as "abc".
		SaveToNamedPrefFile(SectionName, keyname, """" & KeyValue & """", "")
	End Sub

	Public Sub SaveToNamedPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String, ByVal PrefFilename As String)
		Dim strCompletePrefFN As String
		Dim bBadValue As Boolean
		Dim strBadValue As String
		On Error GoTo Bad
		SectionName = StripRegFormatting(SectionName)
		If (NetworkIsAvailable()) And (PrefFilename <> gCommonSettingsFile) Then
			'don't try to save pref to server for Common Settings
			' A failed network save falls through and writes the local file instead.
			If SaveNetworkPref(keyname, SectionName, KeyValue, StripFilePath(PrefFilename)) Then Exit Sub
		End If
		If PrefFilename = "" Then
			strCompletePrefFN = FindPrefFile()
		Else
			strCompletePrefFN = PrefFilename
		End If
		' Records the last file written through this path.
		If strCompletePrefFN <> strPrefWriteFileName Then
			strPrefWriteFileName = strCompletePrefFN
		End If
		iniIO.IniFileName = strCompletePrefFN
		' The comparison read goes through GetFromNamedPrefFile, which may consult the network
		' store again and resets iniIO.IniFileName to this same path. Because String.Equals is
		' case-sensitive, a change in letter case alone still triggers a write.
		If Not String.Equals(GetFromNamedPrefFile(SectionName, keyname, BadValue, strCompletePrefFN), KeyValue) Then
			' bBadValue is always False here, so any failed INI write raises the assertion.
			If Not iniIO.SetProfileItem(SectionName, keyname, KeyValue) Then
				bBadValue = False
				strBadValue = "SaveToNamedPrefFile: SetValue failed"
				Assert(bBadValue, strBadValue)
			End If
			' Only writes to the primary file (the path FindPrefFile returns) mark the versioned
			' copy dirty; the common settings file and other named files never do.
			If WebLic.IsWebLicProduct AndAlso PrefFilename <> gCommonSettingsFile Then
				If strCompletePrefFN = FindPrefFile Then
					VSettingsFile.MakeDirty()
				End If
			End If
		End If
		Exit Sub
Bad:
		Assert(False, "SaveToNamedPrefFile")
		' Execution resumes at the statement after the one that failed, so later steps still run.
		Resume Next
	End Sub

	Public Sub DelFromPrefFile(ByVal SectionName As String, ByVal keyname As String)
		Dim strCompletePrefFN As String
		On Error GoTo Bad
		SectionName = StripRegFormatting(SectionName)
		' Deletion always targets the primary file and never touches the network store.
		strCompletePrefFN = FindPrefFile()
		If strCompletePrefFN <> strPrefWriteFileName Then
			strPrefWriteFileName = strCompletePrefFN
		End If
		iniIO.IniFileName = strCompletePrefFN
		iniIO.DeleteProfileItem(SectionName, keyname)
		Exit Sub
Bad:
		Assert(False, "DelFromPrefFile " & SectionName & " " & keyname)
		Resume Next
	End Sub

	Public Function FindPrefFile() As String
		Dim strPrefFN As String
		FindPrefFile = UserPrefFileName(gUserName, False)
		strPrefFN = FindPrefFile
		' Setup runs only when the computed path differs from the cached one, for example on the
		' first call after InitPrefFileModule when the cache is "".
		If strPrefFN <> strPrefFileName Then
			If WebLic.IsWebLicProduct Then
				' Once created, the versioned file object is kept even if the user path later
				' changes.
				If VSettingsFile Is Nothing Then
					Try
						VSettingsFile = New VersionedFile.VFile(
						FindPrefFile,
						VersionedFile.VFile.VFileType._KSettings,
						WebLic.GetWebLicUserID.ToString,
						gKWSSessionId, gLocalSettingsFolderPath)
						' GetLatestVersion runs before the FileExists check below, so a file it
						' leaves at this path is not replaced by the template.
						VSettingsFile.GetLatestVersion()
					Catch ex As Exception
						' Failures are shown in a message box and swallowed; the path is still
						' returned and cached.
						DALNELIOBox(ex.Message & If(ex.InnerException Is Nothing, "", " - " & ex.InnerException.Message), "NADANADA", MB_OK, -1, False, 0)
					End Try
				End If
			End If
			If Not FileExists(strPrefFN) Then
				AddNewSettingsFile(gUserName)
			End If
		End If
		' The cache is updated even if creating the file failed, so setup is not retried until the
		' path changes.
		strPrefFileName = strPrefFN
		Return strPrefFN
	End Function

	''' <summary>
	''' Command-line installs use the temp folder, traditional paths prefix the upper-cased user
	''' name, and otherwise the plain name sits in gSettingsDir. For user "abc" with traditional
	''' paths the result is gSettingsDir\ABCK3000Settings.k3s. useLocal is only read.
	''' </summary>
	Private Function UserPrefFileName(ByVal UserName As String, ByRef useLocal As Boolean) As String
		Dim strBaseName As String
		If useLocal Then
			strBaseName = "K3000LocalSettings.k3s"
		Else
			strBaseName = "K3000Settings.k3s"
		End If
		If CmdLineInstall Then
			UserPrefFileName = gTempPath & "\" & strBaseName
		ElseIf gTraditionalPaths = True Then
			UserPrefFileName = gSettingsDir & "\" & UCase(UserName) & strBaseName
		Else
			UserPrefFileName = gSettingsDir & "\" & strBaseName
		End If
	End Function

	Public Function AddNewSettingsFile(ByVal UserName As String) As Boolean
		Dim strMasterSettingsFN As String
		Dim strSettingsFN As String
		Dim strUserSettingsFN As String
		Dim strMsg As String
		Dim strTitle As String
		Dim iHelpContext As Integer
		Dim iType As Integer
		Dim bDALNELIO As Boolean
		Dim iMsgID As Short

		'closed network license cannot write prefs
		On Error GoTo Bad
		AddNewSettingsFile = True
		' With a network available the function returns True without creating any file.
		If NetworkIsAvailable = True Then
			Exit Function
		End If

		strMasterSettingsFN = gSettingsDir & "\K3000Settings.k3s"

		strUserSettingsFN = UserPrefFileName(UserName, False)
		' Traditional paths copy from the shared file in gSettingsDir. Otherwise a per-user file
		' named with the upper-cased user name is preferred, and the shared master settings folder
		' is the fallback.
		If gTraditionalPaths = True Then
			strSettingsFN = gSettingsDir & "\K3000Settings.k3s"
		Else
			strSettingsFN = gSettingsDir & "\" & UCase(UserName) & "K3000Settings.k3s"
			If FileExists(strSettingsFN) Then
				' If this copy fails, control goes to L0 and retries from the master template.
				On Error GoTo L0
				FileCopy(strSettingsFN, strUserSettingsFN)
				Exit Function
			End If
L0:
			On Error GoTo Bad
			strSettingsFN = gMasterDALNELIOSettingsDir & "\K3000Settings.k3s"
		End If

		' The warning appears at most once while bPrefFileWarned is set. If the template is
		' missing and the warning was already shown, the Else branch tries the copy, which fails
		' into Bad and returns False.
		If Not FileExists(strSettingsFN) And Not bPrefFileWarned Then
			iMsgID = 8995
			strMsg = GetMsg(iMsgID) & strSettingsFN & "'"

			strTitle = ""
			iHelpContext = MB_OK
			iType = MB_ICONERROR
			bDALNELIO = False
			DALNELIOBox(strMsg, strTitle, iHelpContext, iType, bDALNELIO, 0)
			bPrefFileWarned = True
		Else
			If gTraditionalPaths = False Then
				' InitNonTradSettingsDirs runs before the copy so that it completes ahead of the
				' copy into the user path.
				InitNonTradSettingsDirs(UserName)
			End If
			FileCopy(strSettingsFN, strUserSettingsFN)
			' Success is judged by the copied file existing. Only then does the function exit with
			' True.
			If Not FileExists(strUserSettingsFN) And Not bPrefFileWarned Then
				iMsgID = 8996
				strTitle = GetMsg(iMsgID)
				strMsg = ""
				iType = MB_OK
				iHelpContext = MB_ICONERROR
				bDALNELIO = False
				DALNELIOBox(strTitle, strMsg, iType, iHelpContext, bDALNELIO, 0)
				bPrefFileWarned = True
			Else
				Exit Function
			End If
		End If

		AddNewSettingsFile = False
		Exit Function
Bad:
		Assert(False, "AddNewSettingsFile " & UserName)
		AddNewSettingsFile = False
	End Function

	Public Function GetFromLocalPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Object) As String
		GetFromLocalPrefFile = GetFromNamedLocalPrefFile(SectionName, keyname, DefaultValue, "")
	End Function


	Public Function GetFromNamedLocalPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal DefaultValue As Object, ByVal PrefFilename As String) As String
		'returns the current setting for the key in the User settings file
		Dim strKeyValue As String
		Dim strCompletePrefFN As String
		On Error GoTo Bad
		strKeyValue = ""
		SectionName = StripRegFormatting(SectionName)
		If PrefFilename = "" Then
			strCompletePrefFN = FindLocalPrefFile()
			PrefFilename = strCompletePrefFN
		Else
			strCompletePrefFN = PrefFilename
		End If
		iniLocalIO.IniFileName = strCompletePrefFN
		strKeyValue = iniLocalIO.GetProfileItemWithDefault(SectionName, keyname, CStr(DefaultValue))
		' An empty value with a non-empty default is written back, so a missing key read with
		' default "5" returns "5" and is stored for later reads.
		If Len(strKeyValue) = 0 Then
			If CStr(DefaultValue) <> "" Then
				strKeyValue = CStr(DefaultValue)
				SaveToNamedLocalPrefFile(SectionName, keyname, strKeyValue, PrefFilename)
			End If
		End If
		GetFromNamedLocalPrefFile = strKeyValue
		Exit Function
Bad:
		Assert(False, "GetFromNamedLocalPrefFile " & SectionName & " " & keyname)
		Resume Next
	End Function

	Public Sub SaveToLocalPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String)
		SaveToNamedLocalPrefFile(SectionName, keyname, KeyValue, "")
	End Sub

	Public Sub SaveToNamedLocalPrefFile(ByVal SectionName As String, ByVal keyname As String, ByVal KeyValue As String, ByVal PrefFilename As String)
		Dim strCompletePrefFN As String
		On Error GoTo Bad
		SectionName = StripRegFormatting(SectionName)
		If PrefFilename = "" Then
			strCompletePrefFN = FindLocalPrefFile()
		Else
			strCompletePrefFN = PrefFilename
		End If
		If strCompletePrefFN <> strLocalPrefWriteFileName Then
			If FileExists(strCompletePrefFN) Then
				' The read-only bit is cleared so that the INI write or delete that follows can
				' modify the file.
				If CBool(GetAttr(strCompletePrefFN) And FileAttribute.ReadOnly) Then
					SetAttr(strCompletePrefFN, FileAttribute.Normal)
				End If
			End If
			strLocalPrefWriteFileName = strCompletePrefFN
		End If
		iniLocalIO.IniFileName = strCompletePrefFN
		iniLocalIO.SetProfileItem(SectionName, keyname, KeyValue)
		Exit Sub
Bad:
		Assert(False, "SaveToNamedLocalPrefFile " & SectionName & " " & keyname)
		Resume Next
	End Sub

	Public Sub DelFromLocalPrefFile(ByVal SectionName As String, ByVal keyname As String)
		Dim strCompletePrefFN As String
		On Error GoTo Bad
		SectionName = StripRegFormatting(SectionName)
		' Deletion always targets the default local file.
		strCompletePrefFN = FindLocalPrefFile()
		If strCompletePrefFN <> strLocalPrefWriteFileName Then
			If FileExists(strCompletePrefFN) Then
				If CBool(GetAttr(strCompletePrefFN) And FileAttribute.ReadOnly) Then
					SetAttr(strCompletePrefFN, FileAttribute.Normal)
				End If
			End If
			strLocalPrefWriteFileName = strCompletePrefFN
		End If
		iniLocalIO.IniFileName = strCompletePrefFN
		iniLocalIO.DeleteProfileItem(SectionName, keyname)
		Exit Sub
Bad:
		Assert(False, "DelFromLocalPrefFile " & SectionName & " " & keyname)
		Resume Next
	End Sub

	Private Function FindLocalPrefFile() As String
		Dim strLocalPrefFN As String
		' The assertion does not stop execution; an empty user name still produces a path.
		Assert(gUserName <> "", "FindLocalPrefFile: no user name")
		FindLocalPrefFile = UserPrefFileName(gUserName, True)
		strLocalPrefFN = FindLocalPrefFile
		' As in FindPrefFile, template creation is attempted only when the path changes.
		If strLocalPrefFN <> strLocalPrefFileName Then
			If Not FileExists(strLocalPrefFN) Then
				AddNewLocalSettingsFile(gUserName)
			End If
			strLocalPrefFileName = strLocalPrefFN
		End If
	End Function

	Private Function AddNewLocalSettingsFile(ByVal UserName As String) As Boolean
		Dim strMasterSettingsFN As String
		Dim strSettingsFN As String
		Dim strUserSettingsFN As String
		Dim strLocalSettingsFN As String
		Dim strMsg As String
		Dim strTitle As String
		Dim strCap As String
		Dim iHelpContext As Integer
		Dim iType As Integer
		Dim bDALNELIO As Boolean

		'closed network license cannot write changes to license, nor can evaluation versions
		On Error GoTo Bad
		' Unlike AddNewSettingsFile, there is no network check and no warning dialog.
		AddNewLocalSettingsFile = True		'default

		strMasterSettingsFN = gSettingsDir & "\K3000LocalSettings.k3s"

		strUserSettingsFN = UserPrefFileName(UserName, True)
		If gTraditionalPaths = True Then
			strSettingsFN = gSettingsDir & "\K3000LocalSettings.k3s"
		Else
			strSettingsFN = gSettingsDir & "\" & UCase(UserName) & "K3000LocalSettings.k3s"
			If FileExists(strSettingsFN) Then
				On Error GoTo L0
				FileCopy(strSettingsFN, strUserSettingsFN)
				Exit Function
			End If
L0:
			On Error GoTo Bad
			strSettingsFN = gMasterDALNELIOSettingsDir & "\K3000LocalSettings.k3s"
		End If

		' A missing template leaves the empty branch and falls through to lErrorExit, returning
		' False silently.
		If Not FileExists(strSettingsFN) Then
		Else
			If gTraditionalPaths = False Then
				InitNonTradSettingsDirs(UserName)
			End If
			FileCopy(strSettingsFN, strUserSettingsFN)
			If Not FileExists(strUserSettingsFN) Then
				GoTo lErrorExit
			End If
			Exit Function
		End If

lErrorExit:
		AddNewLocalSettingsFile = False
		Exit Function

Bad:
		Assert(False, "AddNewLocalSettingsFile " & UserName)
		AddNewLocalSettingsFile = False
	End Function

	Private Function StripRegFormatting(ByVal FromString As String) As String
		'given a string which is a full path or dotted registry section, this
		'returns the string with any initial path removed

		Dim tempFileName As String
		Dim start As Integer
		Dim dotpos As Integer

		On Error GoTo Bad
		StripRegFormatting = FromString		'  default
		tempFileName = ""
		start = 0
		dotpos = -1
		' The loop leaves dotpos at the 1-based position of the last backslash. For "A\B\C" the
		' backslashes are at 2 and 4, so Right keeps 5-4=1 character, "C". A trailing backslash
		' gives "".
		start = InStr(FromString, "\")
		Do While start <> 0
			dotpos = start
			start = InStr(start + 1, FromString, "\")
		Loop
		If dotpos <> -1 Then
			StripRegFormatting = Right(FromString, Len(FromString) - dotpos)
		End If
		Exit Function
Bad:
		Assert(False, "StripRegFormatting")
		Exit Function
	End Function

	Function StripFilePath(ByVal FullPath As String) As String
		'given a string which is a full path, this
		'returns the string with any initial path removed - just the filename

		Dim tempFileName As String
		Dim prevLoc As Integer
		Dim nextLoc As Integer

		On Error GoTo Bad
		StripFilePath = ""
		prevLoc = 0
		' For "C:\dir\f.k3s" the last backslash is at 7 of 12 characters, so Right keeps 5
		' characters, "f.k3s". A string with no backslash is returned unchanged.
		nextLoc = InStr(prevLoc + 1, FullPath, "\")
		If nextLoc > 0 Then
			While nextLoc > 0
				prevLoc = nextLoc
				nextLoc = InStr(prevLoc + 1, FullPath, "\")
			End While
			If prevLoc > 0 Then
				StripFilePath = Right(FullPath, Len(FullPath) - prevLoc)
			End If
		Else
			StripFilePath = FullPath
		End If
		Exit Function
Bad:
		Assert(False, "StripFilePath")
		Resume Next
	End Function
End Module
