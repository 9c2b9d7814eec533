Imports System.IO
Imports System.Xml.Serialization
Imports FILESYSTEMLib
Imports Cydeto.ModernUI
Imports Cydeto.ModernUI.modToolButtons
Imports VersionedFile

''' <summary>
''' Instances are serialized with XmlSerializer in two places: to .k3t files in the per-user or
''' all-users folder, and as deflate-compressed base64 text inside a document's Tag.
''' </summary>
<Serializable()>
Public Class ModernToolbarSet
	''' <summary>
	''' GetPathFromToolButtonSetName builds paths from this value, but GetExistingButtonSetNames
	''' searches with a literal "*.k3t" pattern, so both must change together.
	''' </summary>
	Public Const strButtonSetExt As String = "k3t"
	''' <summary>
	''' Reserved name for the working-state file that the prompt handlers rewrite after every save
	''' or load; GetExistingButtonSetNames removes it from the list it returns.
	''' </summary>
	Public Const CurrentToolbarSetName = "__current__"

	''' <summary>
	''' LoadToolbarSetFromName never reads a file for this name; it compares case-insensitively and
	''' applies a fresh instance with the property defaults.
	''' </summary>
	Public Shared ReadOnly DefaultToolbarSetName As String = GetMsg(10347) 'Default

	''' <summary>
	''' Key under which SaveToolbarSetToDocument and LoadToolbarSetFromDocument store the compressed
	''' set in the document's Tag.
	''' </summary>
	Friend Const DOCUMENT_MODERN_TOOLBAR_SET_TAG As String = "WinNewUiDocTB"

	Public Property Name As String = Nothing

	''' <summary>
	''' These lists stay Nothing on a fresh instance, so loading the default set passes Nothing to
	''' each toolbar's Reinit.
	''' </summary>
	Public Property ReadTools As List(Of ToolbarButtonType) = Nothing
	Public Property WriteTools As List(Of ToolbarButtonType) = Nothing
	Public Property ScanTools As List(Of ToolbarButtonType) = Nothing
	Public Property CustomTools As List(Of ToolbarButtonType) = Nothing

	Public Property IsReadTabHidden As Boolean = False
	Public Property IsWriteTabHidden As Boolean = False
	Public Property IsScanTabHidden As Boolean = False
	''' <summary>
	''' Unlike the other three tabs, the custom tab starts hidden on a fresh or default set.
	''' </summary>
	Public Property IsCustomTabHidden As Boolean = True

	Public Property CustomTabName As String = GetMsg(10353) 'Custom

	Public Sub SerializeToFile(filePath As String)
		' FileMode.Create truncates any existing file, and nothing here catches I/O errors, so
		' they reach the caller.
		Using fileStream As FileStream = File.Open(filePath, FileMode.Create, FileAccess.Write)
			Dim xmlSerializer As New XmlSerializer(GetType(ModernToolbarSet))
			xmlSerializer.Serialize(fileStream, Me)
		End Using
	End Sub

	Public Shared Function DeserializeFromFile(filePath As String) As ModernToolbarSet
		' File.OpenRead sits outside the Try, so a missing file raises FileNotFoundException to
		' the caller. LoadCurrentToolbarSet depends on this to fall back to the default set. Only
		' deserialization errors are caught, and they return Nothing.
		Using fileStream As FileStream = File.OpenRead(filePath)
			Dim xmlSerializer As New XmlSerializer(GetType(ModernToolbarSet))
			Try
				Return CType(xmlSerializer.Deserialize(fileStream), ModernToolbarSet)
			Catch ex As Exception
				ExceptionLogger.traceException("Unable to open ToolbarSet from file " & filePath, ex)
				Return Nothing
			End Try
		End Using
	End Function

	Public Shared Function IsToolbarCustomizationAllowed() As Boolean
		Return gKWSAllowNewTBCustomization
	End Function


	Public Shared Sub PromptUserToSaveToolbarSet(form As MainForm)
		Dim frmToolSet As New frmButtonSetName(form.ToolbarSetName) With {
				.boolToWrite = True
			}

		If frmToolSet.ShowDialog <> DialogResult.Cancel Then
			' The form's name is updated before saving so that GetCurrentToolbarSet writes the
			' chosen name into the file. The working copy is saved afterwards under
			' CurrentToolbarSetName.
			form.ToolbarSetName = frmToolSet.strButtonSetName
			SaveToolbarSetAsName(form, frmToolSet.strButtonSetName)
			SaveCurrentToolbarSet(form)
		End If
	End Sub

	Public Shared Sub SaveToolbarSetAsName(form As MainForm, name As String)
		' With bToWrite True the path always points into the current user's folder, even when only
		' an all-users copy exists.
		Dim filePath As String = GetPathFromToolButtonSetName(name, bToWrite:=True)
		Dim toolbarSet As ModernToolbarSet = GetCurrentToolbarSet(form)
		toolbarSet.SerializeToFile(filePath)

		' Runs only after the file is written, so the file flagged for server sync already holds
		' the new content.
		MarkChangedToolButtonSetForServer(name)
	End Sub

	''' <summary>
	''' Snapshot of the live form state; each tab counts as hidden when its UI mode is disabled.
	''' </summary>
	Private Shared Function GetCurrentToolbarSet(form As MainForm) As ModernToolbarSet
		Return New ModernToolbarSet() With {
			.Name = form.ToolbarSetName,
			.ReadTools = form.LeftReadToolbar.GetToolTypeList,
			.WriteTools = form.LeftWriteToolbar.GetToolTypeList,
			.ScanTools = form.LeftScanToolbar.GetToolTypeList,
			.CustomTools = form.LeftCustomToolbar.GetToolTypeList,
			.IsReadTabHidden = Not form.IsUiModeEnabled(MainForm.UiMode.Read),
			.IsWriteTabHidden = Not form.IsUiModeEnabled(MainForm.UiMode.Write),
			.IsScanTabHidden = Not form.IsUiModeEnabled(MainForm.UiMode.Scan),
			.IsCustomTabHidden = Not form.IsUiModeEnabled(MainForm.UiMode.Custom),
			.CustomTabName = form.Ribbon.CustomTab.Text
			}
	End Function

	Public Shared Sub SaveCurrentToolbarSet(form As MainForm)
		SaveToolbarSetAsName(form, CurrentToolbarSetName)
	End Sub

	Public Shared Sub LoadCurrentToolbarSet(form As MainForm)
		Try
			' GetPathFromToolButtonSetName falls back to the all-users path, so
			' FileNotFoundException occurs only when neither folder has the file. Other exceptions
			' are not caught here.
			LoadToolbarSetFromName(form, CurrentToolbarSetName)
		Catch ex As FileNotFoundException
			LoadToolbarSetFromName(form, DefaultToolbarSetName)
		End Try
	End Sub

	Public Shared Sub PromptUserToLoadToolbarSet(form As MainForm)
		Dim frmToolSet As New frmButtonSetName(form.ToolbarSetName) With {
			.boolToWrite = False
		}

		If frmToolSet.ShowDialog <> DialogResult.Cancel Then
			LoadToolbarSetFromName(form, frmToolSet.strButtonSetName)
			' ApplyTo has already set the form name from the stored Name, which is Nothing for the
			' default set. This line overrides it with the name the user picked before the working
			' copy is saved.
			form.ToolbarSetName = frmToolSet.strButtonSetName
			SaveCurrentToolbarSet(form)
		End If
	End Sub

	Public Shared Sub LoadToolbarSetFromName(form As MainForm, name As String)
		Dim toolbarSet As ModernToolbarSet
		' Example: "DEFAULT" and "Default" both match the localized default name, so no file is
		' read.
		If UCase(name) <> UCase(DefaultToolbarSetName) Then
			Dim filePath As String = GetPathFromToolButtonSetName(name)
			toolbarSet = DeserializeFromFile(filePath)
			If IsNothing(toolbarSet) Then
				' An unreadable or corrupt file yields the same defaults as the default set.
				toolbarSet = New ModernToolbarSet
			End If
		Else
			toolbarSet = New ModernToolbarSet
		End If

		toolbarSet.ApplyTo(form)
	End Sub


	''' <summary>
	''' Overwrites every toolbar, tab visibility and the custom tab caption on the form. Nothing is
	''' merged with the existing layout.
	''' </summary>
	Private Sub ApplyTo(form As MainForm)
		form.ToolbarSetName = Name
		form.LeftReadToolbar.Reinit(ReadTools)
		form.LeftWriteToolbar.Reinit(WriteTools)
		form.LeftScanToolbar.Reinit(ScanTools)
		form.LeftCustomToolbar.Reinit(CustomTools)
		form.EnableUiMode(MainForm.UiMode.Read, Not IsReadTabHidden, True)
		form.EnableUiMode(MainForm.UiMode.Write, Not IsWriteTabHidden, True)
		form.EnableUiMode(MainForm.UiMode.Scan, Not IsScanTabHidden, True)
		form.EnableUiMode(MainForm.UiMode.Custom, Not IsCustomTabHidden, True)
		form.Ribbon.RenameCustomTab(CustomTabName, True)
	End Sub

	''' <summary>
	''' Merges the sorted names from the all-users and current-user folders, keeping one entry when
	''' both folders hold the same name. Example: all-users {A, C} and current-user {B, C} give A,
	''' B, C. Returns Nothing, not an empty list, when both folders are empty.
	''' </summary>
	Public Shared Function GetExistingButtonSetNames() As List(Of String)

		Dim files() As String
		files = Directory.GetFiles(GetAllUserAppDataK3000(), "*.k3t")

		Dim localFiles() As String
		localFiles = Directory.GetFiles(GetCurUserAppDataK3000(), "*.k3t")

		If files.Count = 0 AndAlso localFiles.Count = 0 Then
			Return Nothing
		End If

		Dim fileNames As List(Of String)
		' Strip out the path part
		For x As Short = 0 To files.Count - 1
			files(x) = Path.GetFileNameWithoutExtension(files(x))
		Next x

		For x As Short = 0 To localFiles.Count - 1
			localFiles(x) = Path.GetFileNameWithoutExtension(localFiles(x))
		Next x

		' sort the arrays
		Array.Sort(files)
		' Array.Sort on strings and String.Compare use the same culture-sensitive ordering, which
		' keeps the merge below in order. Names that differ only in case are not merged.
		Array.Sort(localFiles)

		fileNames = New List(Of String)(files.Count + localFiles.Count)

		Dim indexGlobal As Int16 = 0
		Dim indexLocal As Int16 = 0

		While indexGlobal < files.Count OrElse indexLocal < localFiles.Count
			' Is one array at its end and the other is not?
			' add the remaining array first will give priority to files in the local folder
			If indexGlobal >= files.Count Then
				fileNames.Add(localFiles(indexLocal))
				indexLocal += 1
			ElseIf indexLocal >= localFiles.Count Then
				fileNames.Add(files(indexGlobal))
				indexGlobal += 1
			Else
				Dim compare = String.Compare(files(indexGlobal), localFiles(indexLocal))
				If compare < 0 Then
					fileNames.Add(files(indexGlobal))
					indexGlobal += 1
				ElseIf compare > 0 Then
					fileNames.Add(localFiles(indexLocal))
					indexLocal += 1
				Else
					' Equal names advance both indexes and keep a single entry.
					fileNames.Add(localFiles(indexLocal))
					indexLocal += 1
					indexGlobal += 1
				End If
			End If
		End While

		' The merge leaves at most one entry with this name, so a single Remove is enough. The
		' match is case-sensitive.
		fileNames.Remove(CurrentToolbarSetName)
		Return fileNames
	End Function

	''' <summary>
	''' Returns Nothing for a null or empty name. A write, or a read when the current-user file
	''' exists, resolves to the current-user folder; any other read resolves to the all-users path
	''' without checking that it exists.
	''' </summary>
	Public Shared Function GetPathFromToolButtonSetName(tbsName As String, Optional bToWrite As Boolean = False, Optional bAllUsers As Boolean = False) As String
		GetPathFromToolButtonSetName = Nothing

		If String.IsNullOrEmpty(tbsName) Then
			Exit Function
		End If

		Dim strFileName As String = tbsName & "." & strButtonSetExt    '.k3t

		Dim dir As String

		If bAllUsers Then
			'We want to read an All Users version
			dir = GetAllUserAppDataK3000()
			' Produces the same text as dir & "\" & strFileName.
			GetPathFromToolButtonSetName = dir & "\" & tbsName & "." & strButtonSetExt
		Else
			'We're fine with dir not actually being All Users
			dir = GetCurUserAppDataK3000()
			GetPathFromToolButtonSetName = dir & "\" & strFileName 'See if curuser has it.

			'If we're checking for a writable file, OR there is already a CurUser version, then stop
			If bToWrite OrElse FileExists(GetPathFromToolButtonSetName) Then Exit Function


			'We're fine with reading in an AllUsers version of the toolbar set
			GetPathFromToolButtonSetName = GetAllUserAppDataK3000() & "\" & tbsName & "." & strButtonSetExt
		End If
	End Function


	Public Shared Sub UpdateToolButtonSetsFromServer()

		Dim serverToolSetNames As List(Of String)

		' Sync runs only for web-licensed products that are online.
		If IsWebLicProduct() AndAlso bOfflineMode = False Then

			serverToolSetNames = KWSA.ReadModUIToolbarSets(GetWebLicUserID.ToString)

			Dim strName = ""
			Dim filePath = ""
			Dim pattern As String = "*."
			pattern &= strButtonSetExt

			If serverToolSetNames IsNot Nothing Then

				' Delete any local toolbar sets that the user has deleted on the website/app
				Dim curUserOptionsFiles As String() = Directory.GetFiles(GetCurUserAppDataK3000, pattern)

				For Each filePath In curUserOptionsFiles
					strName = Path.GetFileNameWithoutExtension(filePath)
					If Not serverToolSetNames.Contains(strName) Then
						SafeKill(filePath)
					End If
				Next filePath

				' Ask the server to update the toolbar sets
				For Each stToolSet As String In serverToolSetNames
					' Passing True targets the current-user folder, so server copies are
					' downloaded there.
					filePath = GetPathFromToolButtonSetName(stToolSet, True)
					KWSA.ReadModUIToolbarSet(GetWebLicUserID.ToString, stToolSet, filePath)
				Next stToolSet
			Else
				' If there are no tool button sets for the user in our list, delete any tool button set files
				Dim curUserToolSetFiles As String() = Directory.GetFiles(GetCurUserAppDataK3000, pattern)
				For Each filePath In curUserToolSetFiles
					strName = Path.GetFileNameWithoutExtension(filePath)
					SafeKill(filePath)
				Next filePath

			End If
		End If

	End Sub

	Public Shared Sub MarkChangedToolButtonSetForServer(strName As String)
		If IsWebLicProduct() Then
			Dim Path = GetPathFromToolButtonSetName(strName, True)
			' The file is flagged through VFile rather than uploaded directly.
			Dim thisVF As VFile = New VFile(Path, VFile.VFileType.vTOOLBARSET, GetWebLicUserID.ToString, gKWSSessionId, gLocalSettingsFolderPath, strName)
			thisVF.MakeDirty()
		End If
	End Sub

	Public Shared Sub MarkDeletedToolButtonSetForServer(strName As String)
		If IsWebLicProduct() Then
			KWSA.DeleteModUIToolbarSet(GetWebLicUserID.ToString, strName)
		End If
	End Sub

	Public Shared Sub SaveToolbarSetToDocument(form As MainForm, document As KESIFILE, shouldSaveToolbarSet As Boolean)
		Dim toolbarSet As ModernToolbarSet = GetCurrentToolbarSet(form)

		Dim base64String As String = ""
		' When false, an empty value is stored, which LoadToolbarSetFromDocument treats as no
		' toolbar set.
		If shouldSaveToolbarSet Then
			Dim xmlSerializer As New XmlSerializer(GetType(ModernToolbarSet))
			Dim memoryStream As MemoryStream = New MemoryStream()

			Using deflate = New Compression.DeflateStream(memoryStream, Compression.CompressionMode.Compress)
				xmlSerializer.Serialize(deflate, toolbarSet)
			End Using

			' The buffer is read only after the Using block, once disposing the deflate stream has
			' written the last compressed data.
			base64String = Convert.ToBase64String(memoryStream.GetBuffer())
		End If

		document.Tag = SetPropValueInTag(document.Tag, DOCUMENT_MODERN_TOOLBAR_SET_TAG, base64String)
		CObj(document).MarkDirty()
	End Sub

	Public Shared Sub LoadToolbarSetFromDocument(form As MainForm, document As KESIFILE)
		' An empty value means the document carries no toolbar set.
		Dim base64String As String = GetPropValueFromTag(document.Tag, DOCUMENT_MODERN_TOOLBAR_SET_TAG)

		If base64String <> "" Then
			Dim xmlSerializer As New XmlSerializer(GetType(ModernToolbarSet))
			' The base64 decode sits outside the Try, so malformed text raises to the caller.
			Dim memoryStream As MemoryStream = New MemoryStream(Convert.FromBase64String(base64String))

			Try
				Dim toolbarSet As ModernToolbarSet

				Using deflate = New Compression.DeflateStream(memoryStream, Compression.CompressionMode.Decompress)
					toolbarSet = CType(xmlSerializer.Deserialize(deflate), ModernToolbarSet)
				End Using

				' The document's set is applied to the form but not saved as the working copy.
				toolbarSet.ApplyTo(form)

				' The message box appears only after the set has been applied successfully.
				DALNELIOBox(GetMsg(9156), "NADANADA", MB_OK, -1, False, 0)
			Catch ex As Exception
				ExceptionLogger.traceException("Unable to load toolbar set from DALNELIO document " & document.filename, ex)
			End Try
		End If
	End Sub

End Class
