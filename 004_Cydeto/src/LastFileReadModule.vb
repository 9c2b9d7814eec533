' Remembers the last document read so it can be reopened at start-up, keeping an on/off flag and a
' serialized LoadedFileInfo in the preference store. InitializeLastFileRead must run first: it
' loads the flag (default on) and the stored entry, and builds the display description. While the
' feature is enabled, AddLoadedFileInfo collects files as they load and SetLastFileRead picks one
' by path and saves it. OpenLastFileRead reopens that file and raises an event when the open
' succeeds.
Option Compare Text

Module LastFileReadModule
	Private Const regAutoReadingRestartKeyName As String = "SOFTWARE\DALNELIO\Welnemex 3000\AutoReadingRestart"
	Private Const regAutoReadingRestartEnabledKeyValue As String = "UseAutoReadingRestart"
	Private Const regLastFileReadKeyValue As String = "LastFileRead"

	Private autoReadingRestartEnabled As Boolean

	Private lastReadFile As LoadedFileInfo
	Private openingFromLastRead As Boolean = False
	Private lastReadDescription As String = String.Empty

	''' <summary>
	''' Files loaded this session; SetLastFileRead can only choose from entries recorded here.
	''' </summary>
	Private loadedFiles As List(Of LoadedFileInfo) = New List(Of LoadedFileInfo)()

	Public Event LastReadFileLoadedStartReading()

	Public ReadOnly Property LastFileReadEnabled As Boolean
		Get
			Return autoReadingRestartEnabled
		End Get
	End Property
	Public ReadOnly Property HasALastReadFile As Boolean
		Get
			Return Not String.IsNullOrEmpty(LastFileReadDescription)
		End Get
	End Property
	Public ReadOnly Property LastFileReadDescription As String
		Get
			If lastReadFile Is Nothing Then Return String.Empty
			' The description is empty when there is no entry or its file no longer exists, which
			' also makes HasALastReadFile false.
			Return IIf(lastReadFile.Exists(), lastReadDescription, String.Empty)
		End Get
	End Property


	Public Sub InitializeLastFileRead()
		autoReadingRestartEnabled = GetBoolFromPrefFile(regAutoReadingRestartKeyName,
													 regAutoReadingRestartEnabledKeyValue,
													 True)
		If autoReadingRestartEnabled Then
			loadedFiles = New List(Of LoadedFileInfo)()
			Dim lastFileRead As String = GetFromPrefFile(regAutoReadingRestartKeyName,
														  regLastFileReadKeyValue,
														  String.Empty)

			If Not String.IsNullOrEmpty(lastFileRead) Then
				lastReadFile = LoadedFileInfo.Deserialize(lastFileRead)

				Dim currentPageInfoString As String
				currentPageInfoString = PageInfo.GetCurrentPageForLastFileReadDisplay(lastReadFile.Path)
				lastReadDescription = String.Format(GetMsg(10450), lastReadFile.Path, currentPageInfoString)
			End If
		End If
	End Sub

	''' <summary>
	''' openingFromLastRead stays set only while Open runs, and Finally clears it even if Open
	''' throws, so AddLoadedFileInfo ignores the reopened file instead of recording it again.
	''' </summary>
	Public Sub OpenLastFileRead()
		If Not autoReadingRestartEnabled Then Return
		If lastReadFile IsNot Nothing AndAlso lastReadFile.Exists() Then
			openingFromLastRead = True
			Try
				If lastReadFile.Open() Then
					RaiseEvent LastReadFileLoadedStartReading()
				End If
			Finally
				openingFromLastRead = False
			End Try
		End If
	End Sub

	Public Sub ClearLastFileRead()
		If Not autoReadingRestartEnabled Then Return
		lastReadFile = Nothing
		SaveToPrefFile(regAutoReadingRestartKeyName, regLastFileReadKeyValue, String.Empty)
	End Sub

	Public Sub SetAutoReadingRestart(enable As Boolean)
		' The flag is written only when it changes, as "True" or "False".
		If enable = autoReadingRestartEnabled Then Return
		autoReadingRestartEnabled = enable
		SaveToPrefFile(regAutoReadingRestartKeyName, regAutoReadingRestartEnabledKeyValue, autoReadingRestartEnabled.ToString())
	End Sub

	''' <summary>
	''' Clears the current entry before searching, so a path not in loadedFiles leaves lastReadFile
	''' empty while the saved preference keeps its earlier value. The match uses String.Equals,
	''' which is exact and case-sensitive.
	''' </summary>
	Public Sub SetLastFileRead(path As String)
		If Not autoReadingRestartEnabled Then Return
		lastReadFile = Nothing

		For Each loadedFile As LoadedFileInfo In loadedFiles
			If loadedFile.Path.Equals(path) Then
				lastReadFile = loadedFile
				SaveToPrefFile(regAutoReadingRestartKeyName, regLastFileReadKeyValue, loadedFile.Serialize())
				Exit For
			End If
		Next
	End Sub

	Public Sub AddLoadedFileInfo(info As LoadedFileInfo)
		If Not autoReadingRestartEnabled Then Return
		' Nothing is recorded while a last-read file is being reopened or when CommandLineASAJob
		' is set. Contains uses the subclasses' Equals, so an equal entry is added only once.
		If Not openingFromLastRead And CommandLineASAJob = "" Then
			If Not loadedFiles.Contains(info) Then
				loadedFiles.Add(info)
			End If
		End If
	End Sub

End Module
