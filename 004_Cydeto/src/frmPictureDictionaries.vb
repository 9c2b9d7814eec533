' Lets the user edit the list of picture dictionaries on a private working copy, and commits it
' only when OK is pressed. Load copies the global pictDicts array into uipictDicts but lists only
' configurable entries. A list position maps to an array slot by adding nK3PictureFound. A list
' frame and a detail frame sit in the same spot and are swapped by New, Details and the detail
' OK/Cancel buttons, with createNew telling the detail OK button whether to append or edit.
' Changes set dictChanged or optionsChanged, and OKButton_Click saves only what those flags mark.
#Region "Imports statements"

#End Region

Friend Class frmPictureDictionaries
	Inherits System.Windows.Forms.Form
	
	' Dialog box for doing picture dictionary setup
	
	Dim uipictDicts() As tPictDict 
	''' <summary>
	''' Number of used slots in uipictDicts, counting the leading entries the list box does not
	''' show; the array can hold one spare slot past this count.
	''' </summary>
	Dim uinPictDicts As Short 
	''' <summary>
	''' createNew picks append versus edit in cmdDetailsOK_Click; dictChanged and optionsChanged
	''' decide what OKButton_Click saves.
	''' </summary>
	Dim createNew, dictChanged, optionsChanged As Boolean 
	Dim oldDrive As String 
	''' <summary>
	''' True while code sets controls itself, so the selection and radio-button handlers ignore the
	''' events this raises; it starts True so events during construction are ignored too.
	''' </summary>
	Dim init As Boolean = True
	
	''' <summary>
	''' Filled in Load; index 0 is the choice that maps to pictDictShowAllMatches = True and index 1
	''' to False, both when loading and when saving.
	''' </summary>
	Private arrOptShowAll(1) As System.Windows.Forms.RadioButton
	
	
	Private Sub CancelButton_Renamed_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CancelButton_Renamed.Click
	' Closes without saving, so every edit held in uipictDicts is dropped.
	Me.Close()
		
	End Sub
	
	
	Private Sub cmdDetails_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetails.Click
		Dim strDrive As String = ""
		
		' A runtime error shows a message naming the selected entry's path and then resumes at the
		' next statement, so the detail frame still opens.
		On Error GoTo ErrorHandler
		createNew = False
		init = True
		
		
		Dim k, j As Integer
		Dim sTemp As String
		Dim defaultText As String
		Dim driveBad As Boolean
		Dim txtStop, txtSrc As Integer
		
		driveBad = False
		
		If listBoxDict.SelectedIndex = -1 Then Exit Sub
		' List position plus nK3PictureFound gives the array slot; with nK3PictureFound = 2, list
		' item 0 is uipictDicts(2).
		j = listBoxDict.SelectedIndex + nK3PictureFound
		
		k = nK3PictureFound
		If uinPictDicts > k And j < uinPictDicts Then 
			nameTextBox.Text = uipictDicts(j).Name
			' driveIsReady also fills strDrive with the drive letter used in the warning below.
			If Not (driveIsReady(uipictDicts(j).rootPath, strDrive)) Then
				driveBad = True
			End If 
			pathTextBox.Text = uipictDicts(j).rootPath
			If uipictDicts(j).recurse Then
				checkRecursive.CheckState = System.Windows.Forms.CheckState.Checked
			Else
				checkRecursive.CheckState = System.Windows.Forms.CheckState.Unchecked
			End If 
			Me.Text = uipictDicts(j).Name
		Else
			' A selection outside the array range opens an empty detail form with recursion
			' checked.
			nameTextBox.Text = ""
			pathTextBox.Text = ""
			checkRecursive.CheckState = System.Windows.Forms.CheckState.Checked
		End If 
		
		listFrame.Visible = False
		detailFrame.Visible = True
		init = False
		
		' The warning comes after the detail frame is shown, so the user still sees and can edit
		' the entry whose drive is not ready.
		If driveBad Then
			sTemp = GetMsg(7559) & strDrive & GetMsg(7552) &  uipictDicts(j).Name & GetMsg(7550)
			defaultText = "NADANADA"
			txtStop = MB_OK
			txtSrc = -1
			DALNELIOBox(sTemp, defaultText, txtStop, txtSrc, False, 0)
		End If 
		
		Exit Sub 
		
ErrorHandler: 
		txtSrc = MB_OK
		txtStop = -1
		defaultText = GetMsg(7572) & uipictDicts(j).rootPath & GetMsg(7551)
		sTemp = "NADANADA"
		DALNELIOBox(defaultText, sTemp, txtSrc, txtStop, False, 0)
		Resume Next 
	End Sub
	
	
	Private Sub cmdDetailsCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetailsCancel.Click
		detailFrame.Visible = False
		listFrame.Visible = True
		Me.Text = GetMsg(7567)
	End Sub
	
	Private Sub cmdDetailsHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetailsHelp.Click
		HelpTopic("dboxes/reference_menu/db_pic_dict_props")
	End Sub
	
	
	Private Sub cmdDetailsOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDetailsOK.Click
		Dim txt, path As String
		Dim recurse As Boolean
		Dim k, l As Integer
		Dim rslt As String
		
		' A new entry is appended only when both the trimmed name and path are non-empty;
		' otherwise the frame closes and nothing is added.
		If createNew Then
			txt = Trim(nameTextBox.Text)
			path = Trim(pathTextBox.Text)
			If Len(txt) > 0 And Len(path) > 0 Then
				' Sets the upper bound to the current count, so the new entry takes slot
				' uinPictDicts; the count is raised only after the entry is filled.
				ReDim Preserve uipictDicts(uinPictDicts)
				uipictDicts(uinPictDicts).Name = txt
				uipictDicts(uinPictDicts).rootPath = path
				If checkRecursive.CheckState > 0 Then
					uipictDicts(uinPictDicts).recurse = True
				Else
					uipictDicts(uinPictDicts).recurse = False
				End If 
				uipictDicts(uinPictDicts).effective = True
				uipictDicts(uinPictDicts).showMultiple = True
				uipictDicts(uinPictDicts).alphaDirs = False
				listBoxDict.Items.Add(txt)
				listBoxDict.SetSelected(listBoxDict.Items.Count - 1, True)
				uinPictDicts = uinPictDicts + 1
				cmdRemove.Enabled = True
				cmdDetails.Enabled = True
				dictChanged = True
			End If 
		Else
			k = listBoxDict.SelectedIndex + nK3PictureFound
			l = nK3PictureFound
			If uinPictDicts > l And k < uinPictDicts Then 
				rslt = Trim(nameTextBox.Text)
				' An empty trimmed name or path keeps the old value instead of clearing it, and
				' the list text changes only with the name.
				If rslt <> uipictDicts(k).Name And Len(rslt) > 0 Then 
					uipictDicts(k).Name = rslt
					listBoxDict.Items.Item(listBoxDict.SelectedIndex) = rslt
					dictChanged = True
				End If 
				rslt = Trim(pathTextBox.Text)
				If rslt <> uipictDicts(k).rootPath And Len(rslt) > 0 Then 
					uipictDicts(k).rootPath = rslt
					dictChanged = True
				End If 
				
				' Any CheckState above Unchecked, including Indeterminate, counts as recursive.
				If checkRecursive.CheckState > 0 Then
					recurse = True
				Else
					recurse = False
				End If 
				If recurse <> uipictDicts(k).recurse Then 
					uipictDicts(k).recurse = recurse
					dictChanged = True
				End If 
			End If 
		End If 
		
		detailFrame.Visible = False
		listFrame.Visible = True
		Me.Text = GetMsg(7567)
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpTopic("dboxes/reference_menu/db_pic_dict_setup")
	End Sub
	
	
	Private Sub cmdMoveDown_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoveDown.Click
		Dim temp As tPictDict
		Dim pdIndex As Integer
		Dim j As Integer
		
		pdIndex = nK3PictureFound
		' Swaps the selected entry with the next one in both the array and the list, then moves
		' the selection with it; with nK3PictureFound = 1 and item 0 selected, slots 1 and 2 swap
		' and item 1 becomes selected.
		j = listBoxDict.SelectedIndex + nK3PictureFound
		If uinPictDicts > pdIndex And listBoxDict.SelectedIndex < uinPictDicts - 1 Then 
			If listBoxDict.Items.Count > 1 Then 
				' Stops at the last list item, so j + 1 never reaches past the listed entries.
				If listBoxDict.SelectedIndex < listBoxDict.Items.Count - 1 Then 
					temp = uipictDicts(j + 1)
					uipictDicts(j + 1) = uipictDicts(j)
					uipictDicts(j) = temp
					listBoxDict.Items.Item(listBoxDict.SelectedIndex) = uipictDicts(j).Name
					listBoxDict.Items.Item(listBoxDict.SelectedIndex + 1) = uipictDicts(j + 1).Name
					listBoxDict.SetSelected(listBoxDict.SelectedIndex + 1, True)
					dictChanged = True
				End If 
			End If 
		End If 
	End Sub
	
	
	Private Sub cmdMoveUp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdMoveUp.Click
		Dim temp As tPictDict
		Dim index, pdIndex As Integer
		
		pdIndex = nK3PictureFound
		index = listBoxDict.SelectedIndex + nK3PictureFound
		If uinPictDicts > pdIndex And listBoxDict.SelectedIndex < uinPictDicts Then 
			' index > pdIndex holds only when the selection is not the first list item, so the
			' swap never reaches the unlisted leading slots.
			If index > pdIndex Then 
				temp = uipictDicts(index - 1)
				uipictDicts(index - 1) = uipictDicts(index)
				uipictDicts(index) = temp
				listBoxDict.Items.Item(listBoxDict.SelectedIndex) = uipictDicts(index).Name
				listBoxDict.Items.Item(listBoxDict.SelectedIndex - 1) = uipictDicts(index - 1).Name
				listBoxDict.SetSelected(listBoxDict.SelectedIndex - 1, True)
				dictChanged = True
			End If 
		End If 
		
	End Sub
	
	
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		' Clears the detail fields and sets createNew so the detail OK handler appends rather than
		' edits; init mutes handlers while the fields are reset.
		init = True
		createNew = True
		nameTextBox.Text = ""
		pathTextBox.Text = ""
		checkRecursive.CheckState = System.Windows.Forms.CheckState.Checked
		listFrame.Visible = False
		detailFrame.Visible = True
		Me.Text = GetMsg(7563)
		init = False
	End Sub
	
	
	Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRemove.Click
		Dim index, j As Integer
		Dim pic As Integer
		
		pic = nK3PictureFound
		If uinPictDicts > pic And listBoxDict.SelectedIndex < uinPictDicts Then 
			index = listBoxDict.SelectedIndex
			' Shifts each later entry down one slot; with pic = 1, uinPictDicts = 4 and item 1
			' selected, j runs from 1 to 1, copying slot 3 into slot 2, and the count then drops
			' to 3. The old last slot keeps a stale copy beyond the count.
			For j = index To uinPictDicts - 2 - pic
				uipictDicts(j + pic) = uipictDicts(j + pic + 1)
			Next j
			uinPictDicts = uinPictDicts - 1
			index = listBoxDict.SelectedIndex
			listBoxDict.Items.RemoveAt(index)
			dictChanged = True
			If uinPictDicts > pic Then 
				' Keeps the selection at the same position, or on the new last item when the
				' removed one was last.
				If index >= listBoxDict.Items.Count Then index = listBoxDict.Items.Count - 1
				If index >= 0 Then listBoxDict.SetSelected(index, True)
			Else
				' With no listed entries left, Remove and Details stay disabled until something is
				' added.
				cmdRemove.Enabled = False
				cmdDetails.Enabled = False
			End If 
		End If 
	End Sub
	
	Private Sub cmdSample_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSample.Click
		
		' When we install the sample dictionary, it uses the traditional
		' three-level structure.  One directory per letter, each having up
		' to about 10 themes, each theme having up to 10 subthemes.
		
		Dim samplePath As String
		Dim readMeFile As String
		Dim i, l As Short
		Dim p2 As Short
		Dim k, j As Integer
		
		'   Get start entry #
		samplePath = CommonDALNELIOFilesLoc & GetMsg(7564) & "\"
		
		' Compares each listed entry's rootPath with samplePath as exact strings, so the trailing
		' backslash matters; cmdBrowse produces paths in the same form.
		j = nK3PictureFound
		k = listBoxDict.Items.Count - 1 + nK3PictureFound
		
		For i = j To k 
			If uipictDicts(i).rootPath = samplePath Then
				
				If LangIsEnglish(gProductLanguage) Then 
					DALNELIOBox("The Mayer-Johnson PCS Samples are already installed.", "", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
				Else
					DALNELIOBox(GetMsg(7573), "", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
				End If 
				Exit Sub
			End If 
		Next i
		
		' The sample is added only if its folder exists.
		If Not (DirExists(samplePath)) Then
			If LangIsEnglish(gProductLanguage) Then
				DALNELIOBox("You do not have the Mayer-Johnson PCS Samples loaded. Please see your System Administrator for assistance.", "", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
			Else
				DALNELIOBox(GetMsg(7574), "", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
			End If
			Exit Sub
		End If 
		
		
		' Appended like a new entry, but non-recursive and with showMultiple off.
		ReDim Preserve uipictDicts(uinPictDicts)
		If LangIsEnglish(gProductLanguage) Then 
			uipictDicts(uinPictDicts).Name = "Mayer-Johnson PCS Sample"
		Else
			uipictDicts(uinPictDicts).Name = GetMsg(7568)
		End If 
		
		uipictDicts(uinPictDicts).rootPath = samplePath
		uipictDicts(uinPictDicts).recurse = False
		uipictDicts(uinPictDicts).effective = True
		uipictDicts(uinPictDicts).showMultiple = False
		uipictDicts(uinPictDicts).alphaDirs = False
		listBoxDict.Items.Add(uipictDicts(uinPictDicts).Name)
		listBoxDict.SetSelected(listBoxDict.Items.Count - 1, True)
		uinPictDicts = uinPictDicts + 1
		cmdRemove.Enabled = True
		cmdDetails.Enabled = True
		dictChanged = True
		' Commits the whole list at once through OKButton_Click, which also closes the dialog; the
		' rest of this handler still runs afterwards to show the sample document.
		OKButton_Click(OKButton, New System.EventArgs())
		
		readMeFile = samplePath & GetMsg(7565)
		If Not (FileExists((readMeFile))) Then
			If LangIsEnglish(gProductLanguage) Then
				DALNELIOBox("The Mayer-Johnson PCS Sample document was not found. Please see your System Administrator for assistance.", "", MB_OK, MB_ICONINFORMATION, False, 0)
			Else
				DALNELIOBox(GetMsg(7571), "", MB_OK, MB_ICONINFORMATION, False, 0)
			End If
			Exit Sub
		End If 
		
		
		' Remembers the document that was active before opening so the two can be tiled together;
		' a p2 of 0 skips tiling.
		p2 = ActiveDocumentTag
		gOpeningHelpFile = True
		OpenFile(readMeFile, False, GetMsg(7564), False, False, False, False, False, False, "")
		
		' ActiveDocumentTag is read again after OpenFile to get the newly opened document, which
		' is then made read-only and not editable.
		l = ActiveDocumentTag
		
		Document(l).FileReadOnly = True
		Document(l).DocEditingEnabled = False
		If p2 > 0 Then TileDocs(1, p2, l)
		
		gOpeningHelpFile = False
		SetNoFileBit()
		SetFileGUIState(l, False)
		
	End Sub
	
	
	''' <summary>
	''' Fills the control captions from GetMsg ids; cmdSample and cmdK3Pic get theirs in Load
	''' instead.
	''' </summary>
	Private Sub LoadDesignerText()
		cmdDetailsHelp.Text = GetMsg(1002)
		checkRecursive.Text = GetMsg(7560)
		cmdDetailsCancel.Text = GetMsg(1001)
		cmdDetailsOK.Text = GetMsg(1000)
		Label3.Text = GetMsg(7562)
		Label1.Text = GetMsg(7561)
		cmdHelp.Text = GetMsg(1002)
		_optShowAll_1.Text = GetMsg(7570)
		_optShowAll_0.Text = GetMsg(7569)
		cmdNew.Text = GetMsg(7555)
		cmdDetails.Text = GetMsg(7556)
		CancelButton_Renamed.Text = GetMsg(1001)
		OKButton.Text = GetMsg(1000)
		cmdRemove.Text = GetMsg(7557)
		cmdBrowse.Text = GetMsg(7553)
		Me.Text = GetMsg(7567)
		InjectBoundsIntoWinForm(Me)
	End Sub
	
	
	Private Sub frmPictureDictionaries_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		Dim j As Short
		
		LoadDesignerText()
		
		' Gathers both radio buttons so the show-all option can be set and read by index.
		arrOptShowAll(0) = _optShowAll_0
		arrOptShowAll(1) = _optShowAll_1
		
		init = True
		dictChanged = False
		optionsChanged = False
		uinPictDicts = nPictDicts
		If LangIsEnglish(gProductLanguage) Then 
			cmdSample.Text = "&Activate Mayer-Johnson PCS Samples..."
			
			cmdK3Pic.Text = "Activate &K3000 Picture Dictionary..."
			cmdK3Pic.Visible = False
		Else
			cmdSample.Text = GetMsg(7554)
			cmdK3Pic.Visible = False
		End If 
		
		'disable the K3Pic Dictionary before Beta release
		
		listBoxDict.Items.Clear()
		If uinPictDicts > 0 Then 
			' An upper bound of uinPictDicts leaves one spare slot after the copied entries.
			ReDim uipictDicts(uinPictDicts)
			For j = 0 To uinPictDicts - 1
				uipictDicts(j) = pictDicts(j)
				' Every entry is copied but only configurable ones are listed, so unlisted entries
				' stay in the array later passed to savePictDictArray.
				If uipictDicts(j).configurable Then listBoxDict.Items.Add(uipictDicts(j).Name)
			Next j
			If listBoxDict.Items.Count > 0 Then 
				listBoxDict.SetSelected(0, True)
				cmdRemove.Enabled = True
				cmdDetails.Enabled = True
			Else
				cmdRemove.Enabled = False
				cmdDetails.Enabled = False
				cmdMoveUp.Enabled = False
				cmdMoveDown.Enabled = False
			End If 
		Else
			cmdRemove.Enabled = False
			cmdDetails.Enabled = False
			cmdMoveUp.Enabled = False
			cmdMoveDown.Enabled = False
		End If 
		' Set while init is True, so picking the saved option does not count as a change.
		If pictDictShowAllMatches Then
			arrOptShowAll(0).Checked = True
		Else
			arrOptShowAll(1).Checked = True
		End If
		
		' The detail frame is placed over the list frame, so showing one and hiding the other
		' swaps the view without moving controls.
		detailFrame.Top = listFrame.Top
		detailFrame.Left = listFrame.Left
		detailFrame.Visible = False
		
		' The form is sized to the list frame only, so the detail frame must fit in the same area.
		Me.Height = listFrame.Bottom + 20
		
		init = False
		
	End Sub
	
	
	Private Sub listBoxDict_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles listBoxDict.SelectedIndexChanged
		' Enables Move Up unless the first item is selected and Move Down unless the last is; with
		' one item or none both stay disabled. Errors here are ignored.
		If init Then Exit Sub
		On Error Resume Next
		If listBoxDict.Items.Count > 1 Then
			If listBoxDict.GetSelected(0) Then
				cmdMoveUp.Enabled = False
			Else
				cmdMoveUp.Enabled = True
			End If 
			If listBoxDict.GetSelected(listBoxDict.Items.Count - 1) Then
				cmdMoveDown.Enabled = False
			Else
				cmdMoveDown.Enabled = True
			End If 
		Else
			cmdMoveUp.Enabled = False
			cmdMoveDown.Enabled = False
		End If 
		
	End Sub
	
	
	Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles OKButton.Click
		' Saves the list and reloads the picture dictionaries only if the list changed, then saves
		' the show-all option only if the user picked a radio button.
		If dictChanged Then
			savePictDictArray(uipictDicts, uinPictDicts)
			initPictureDictionary(True)
		End If 
		If optionsChanged Then
			If arrOptShowAll(0).Checked Then
				pictDictSaveShowAll(True)
			Else
				pictDictSaveShowAll(False)
			End If 
		End If 
		Me.Close()
	End Sub
	
	
	Private Sub optShowAll_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _optShowAll_1.CheckedChanged, _optShowAll_0.CheckedChanged
		If init Then Exit Sub
		' Both radio buttons share this handler; the late-bound Checked test makes only the button
		' being turned on count as a change.
		If eventSender.Checked Then
			optionsChanged = True
		End If 
	End Sub
	
	Private Sub Initialize()
	End Sub
	
	'+++++++++
	Private Function driveIsReady(ByRef dr As String, ByRef driveLetter As String) As Boolean
		' Uses a late-bound Scripting.FileSystemObject to find the drive of path dr and pass its
		' letter back through driveLetter; any error returns False.
		On Error GoTo ErrorHandler
		Dim fso As Object 'FileSystemObject
		Dim d As Object 'Drive
		
		driveIsReady = False
		fso = CreateObject("Scripting.FileSystemObject")
		d = fso.GetDrive(fso.GetDriveName(dr))
		driveLetter = d.driveLetter
		If d.IsReady Then driveIsReady = True
		Exit Function
		
ErrorHandler: 
		Exit Function
		
	End Function
	'++++++++
	
	Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
		'---------------------------------------------------------------------------------
		' purpose : Browse for a folder
		'
		'   parameters:
		'    inputs: None
		'---------------------------------------------------------------------------------
		Dim sDir As String
		
		sDir = BrowseForPath(Handle.ToInt32)
		
		' An empty result leaves the path field unchanged.
		If sDir = "" Then Exit Sub
		' Adds a trailing backslash so paths match the form used by the sample and K3000 checks; a
		' folder that does not exist is refused with a message.
		If sDir.Substring(sDir.Length - 1) <> "\" Then sDir = sDir & "\"
		If Not (DirExists(sDir)) Then
			DALNELIOBox(GetMsg(7558),"NADANADA",MB_OK,-1, False, Handle.ToInt32)
		Else
			pathTextBox.Text = sDir
		End If 
		
		Exit Sub
		
	End Sub
	
	
	Private Sub cmdK3Pic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdK3Pic.Click
		
		' When we install the sample dictionary, it uses the traditional
		' three-level structure.  One directory per letter, each having up
		' to about 10 themes, each theme having up to 10 subthemes.
		
		Dim picDictK3Path As String
		Dim k3PicSamples As String
		Dim i As Short
		Dim p2 As Short
		
		' Runs only when the product language is English.
		If Not (LangIsEnglish(gProductLanguage)) Then Exit Sub
		
		picDictK3Path = CommonDALNELIOFilesLoc & "Welnemex 3000 Picture Dictionary" & "\"
		
		' Unlike cmdSample, this loop starts at slot 0 and covers Items.Count slots without the
		' nK3PictureFound offset.
		For i = 0 To listBoxDict.Items.Count - 1
			
			If uipictDicts(i).rootPath = picDictK3Path Then
				DALNELIOBox("The K3000 Picture Dictionary is already installed.","", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
				Exit Sub
			End If 
		Next i
		
		If Not (DirExists(picDictK3Path)) Then
			DALNELIOBox("You do not have the K3000 Picture Dictionary loaded. Please see your System Administrator for assistance.","", MB_OK, MB_ICONINFORMATION, False, Handle.ToInt32)
			Exit Sub
		End If 
		
		' Appended as recursive with showMultiple on, then committed and the dialog closed through
		' OKButton_Click, as in cmdSample.
		ReDim Preserve uipictDicts(uinPictDicts)
		uipictDicts(uinPictDicts).Name = "K3000 Picture Dictionary"
		uipictDicts(uinPictDicts).rootPath = picDictK3Path
		uipictDicts(uinPictDicts).recurse = True
		uipictDicts(uinPictDicts).effective = True
		uipictDicts(uinPictDicts).showMultiple = True
		uipictDicts(uinPictDicts).alphaDirs = False
		listBoxDict.Items.Add(uipictDicts(uinPictDicts).Name)
		listBoxDict.SetSelected(listBoxDict.Items.Count - 1, True)
		uinPictDicts = uinPictDicts + 1
		cmdRemove.Enabled = True
		cmdDetails.Enabled = True
		dictChanged = True
		OKButton_Click(OKButton, New System.EventArgs())
		
		k3PicSamples = picDictK3Path & "K3000 Pic Samples.rtf"
		If Not (FileExists((k3PicSamples))) Then
			DALNELIOBox("The K3000 Picture Dictionary Sample document was not found. Please see your System Administrator for assistance.","", MB_OK, MB_ICONINFORMATION, False, 0)
			Exit Sub
		End If 
		
		' Remembers the previously active document for tiling, then opens the samples file and
		' makes it read-only, as cmdSample does.
		p2 = ActiveDocumentTag
		gOpeningHelpFile = True
		OpenFile(k3PicSamples, False, GetMsg(7564), False, False, False, False, False, False, "")
		
		i = ActiveDocumentTag
		
		Document(i).FileReadOnly = True
		Document(i).DocEditingEnabled = False
		If p2 > 0 Then TileDocs(1, p2, i)
		
		gOpeningHelpFile = False
		SetNoFileBit()
		SetFileGUIState(i, False)
		
	End Sub
End Class
