' Sets up the toolbar customization dialog when it opens. It localizes captions and tooltips,
' gathers the numbered per-tab designer controls into arrays indexed by tab, fills the view and
' alignment combos, and builds each tab's active and inactive button lists. frmToolbars_Load fixes
' the order: text first, then the control arrays, then InitViewList, the toggle pictures,
' SizeToScreen and the InitTab routines. The InitTab routines index those arrays by tab number, so
' they must run after the arrays are filled. InitTab0 and InitTab1 share one layout algorithm that
' turns each button's stored toolbar position into an ordered active strip.
Partial Friend Class frmToolbars
	Inherits System.Windows.Forms.Form
	
	
	''' <summary>
	''' Every caption and tooltip comes from GetMsg by message number, and controls of the same kind
	''' on the four tabs reuse the same number. Only tabs 0 and 1 get a size label and a size combo
	''' tooltip, which matches arrComboSize holding just two entries. InjectBoundsIntoWinForm runs
	''' last, after all text has been set.
	''' </summary>
	Private Sub LoadDesignerText()
		cmdHelp.Text = GetMsg( 1002 )
		cmdOK.Text = GetMsg( 1000 )
		cmdApply.Text = GetMsg( 8385 )
		cmdCancel.Text = GetMsg( 1001 )
		cmdSaveButtonSet.Text = GetMsg( 8382 )
		_chkVisible_0.Text = GetMsg( 8466 )
		_chkVisible_1.Text = GetMsg( 8466 )
		_chkVisible_2.Text = GetMsg( 8466 )
		_chkVisible_3.Text = GetMsg( 8466 )
		chkToolbarToggles.Text = GetMsg( 8450 )
		lblToolbarSet.Text = GetMsg( 8465 )
		_fraDetails_0.Text = GetMsg( 8407 )
		_lblSize_0.Text = GetMsg( 8452 )
		_lblName_0.Text = GetMsg( 8429 )
		_fraInactive_0.Text = GetMsg( 8422 )
		_fraActive_0.Text = GetMsg( 8386 )
		_fraDetails_1.Text = GetMsg( 8407 )
		_lblName_1.Text = GetMsg( 8429 )
		_lblSize_1.Text = GetMsg( 8452 )
		_fraInactive_1.Text = GetMsg( 8422 )
		_fraActive_1.Text = GetMsg( 8386 )
		_fraActive_2.Text = GetMsg( 8386 )
		_fraInactive_2.Text = GetMsg( 8422 )
		_fraDetails_2.Text = GetMsg( 8407 )
		_lblName_2.Text = GetMsg( 8429 )
		_fraActive_3.Text = GetMsg( 8386 )
		_fraInactive_3.Text = GetMsg( 8422 )
		_fraDetails_3.Text = GetMsg( 8407 )
		_lblName_3.Text = GetMsg( 8429 )
		lblTBAlign.Text = GetMsg( 8461 )
		Me.Text = GetMsg( 8405 )
		
		ToolTip1.SetToolTip(cmdHelp, GetMsg(1012))
		ToolTip1.SetToolTip(cmdOK, GetMsg(8249))
		ToolTip1.SetToolTip(cmdApply, GetMsg(8248))
		ToolTip1.SetToolTip(cmdCancel, GetMsg(8408))
		ToolTip1.SetToolTip(cmdSaveButtonSet, GetMsg(8473))
		ToolTip1.SetToolTip(_txtToolbarName_0, GetMsg(8474))
		ToolTip1.SetToolTip(_chkVisible_0, GetMsg(8475))
		ToolTip1.SetToolTip(_comboSize_0, GetMsg(8476))
		ToolTip1.SetToolTip(_cmdClear_0, GetMsg(8477))
		ToolTip1.SetToolTip(_cmdDefault_0, GetMsg(8478))
		ToolTip1.SetToolTip(_cmdRemove_0, GetMsg(8479))
		ToolTip1.SetToolTip(_cmdAdd_0, GetMsg(8374))
		ToolTip1.SetToolTip(_comboSize_1, GetMsg(8476))
		ToolTip1.SetToolTip(_chkVisible_1, GetMsg(8475))
		ToolTip1.SetToolTip(_txtToolbarName_1, GetMsg(8474))
		ToolTip1.SetToolTip(_cmdAdd_1, GetMsg(8374))
		ToolTip1.SetToolTip(_cmdRemove_1, GetMsg(8479))
		ToolTip1.SetToolTip(_cmdDefault_1, GetMsg(8478))
		ToolTip1.SetToolTip(_cmdClear_1, GetMsg(8477))
		ToolTip1.SetToolTip(_cmdClear_2, GetMsg(8477))
		ToolTip1.SetToolTip(_cmdDefault_2, GetMsg(8478))
		ToolTip1.SetToolTip(_cmdRemove_2, GetMsg(8479))
		ToolTip1.SetToolTip(_cmdAdd_2, GetMsg(8374))
		ToolTip1.SetToolTip(_txtToolbarName_2, GetMsg(8474))
		ToolTip1.SetToolTip(_chkVisible_2, GetMsg(8475))
		ToolTip1.SetToolTip(_cmdAdd_3, GetMsg(8374))
		ToolTip1.SetToolTip(_cmdRemove_3, GetMsg(8479))
		ToolTip1.SetToolTip(_cmdDefault_3, GetMsg(8478))
		ToolTip1.SetToolTip(_cmdClear_3, GetMsg(8477))
		ToolTip1.SetToolTip(_chkVisible_3, GetMsg(8475))
		ToolTip1.SetToolTip(_txtToolbarName_3, GetMsg(8474))
		ToolTip1.SetToolTip(_cmdRight_0, GetMsg( 3160 ))
		ToolTip1.SetToolTip(_cmdLeft_0, GetMsg( 3161 ))
		ToolTip1.SetToolTip(_cmdRight_1, GetMsg( 3160 ))
		ToolTip1.SetToolTip(_cmdLeft_1, GetMsg( 3161 ))
		ToolTip1.SetToolTip(_cmdRight_2, GetMsg( 3160 ))
		ToolTip1.SetToolTip(_cmdLeft_2, GetMsg( 3161 ))
		ToolTip1.SetToolTip(_cmdRight_3, GetMsg( 3160 ))
		ToolTip1.SetToolTip(_cmdLeft_3, GetMsg( 3161 ))
		InjectBoundsIntoWinForm(Me)
	End Sub
	
	''' <summary>
	''' With On Error GoTo L0 and Resume Next in the handler, a failing step raises an assertion and
	''' the load carries on with the following statement instead of stopping.
	''' </summary>
	Private Sub frmToolbars_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		
		
		On Error GoTo L0
		
		LoadDesignerText()
		
		' These arrays let the rest of the form address a tab's controls by index. Only tabs 0 and
		' 1 have separate large and small active toolbars and a size combo. Tabs 2 and 3 each have
		' a single arrTBActive toolbar.
		arrCmdLeft(0) = _cmdLeft_0
		arrCmdLeft(1) = _cmdLeft_1
		arrCmdLeft(2) = _cmdLeft_2
		arrCmdLeft(3) = _cmdLeft_3
		arrCmdRight(0) = _cmdRight_0
		arrCmdRight(1) = _cmdRight_1
		arrCmdRight(2) = _cmdRight_2
		arrCmdRight(3) = _cmdRight_3
		arrCmdAdd(0) = _cmdAdd_0
		arrCmdAdd(1) = _cmdAdd_1
		arrCmdAdd(2) = _cmdAdd_2
		arrCmdAdd(3) = _cmdAdd_3
		arrCmdRemove(0) = _cmdRemove_0
		arrCmdRemove(1) = _cmdRemove_1
		arrCmdRemove(2) = _cmdRemove_2
		arrCmdRemove(3) = _cmdRemove_3
		arrCmdClear(0) = _cmdClear_0
		arrCmdClear(1) = _cmdClear_1
		arrCmdClear(2) = _cmdClear_2
		arrCmdClear(3) = _cmdClear_3
		arrCmdDefault(0) = _cmdDefault_0
		arrCmdDefault(1) = _cmdDefault_1
		arrCmdDefault(2) = _cmdDefault_2
		arrCmdDefault(3) = _cmdDefault_3
		arrChkVisible(0) = _chkVisible_0
		arrChkVisible(1) = _chkVisible_1
		arrChkVisible(2) = _chkVisible_2
		arrChkVisible(3) = _chkVisible_3
		arrComboSize(0) = _comboSize_0
		arrComboSize(1) = _comboSize_1
		arrFraActive(0) = _fraActive_0
		arrFraActive(1) = _fraActive_1
		arrFraActive(2) = _fraActive_2
		arrFraActive(3) = _fraActive_3
		arrFraDetails(0) = _fraDetails_0
		arrFraDetails(1) = _fraDetails_1
		arrFraDetails(2) = _fraDetails_2
		arrFraDetails(3) = _fraDetails_3
		arrFraInactive(0) = _fraInactive_0
		arrFraInactive(1) = _fraInactive_1
		arrFraInactive(2) = _fraInactive_2
		arrFraInactive(3) = _fraInactive_3
		arrPBDetailControls(0) = _pbDetailControls_0
		arrPBDetailControls(1) = _pbDetailControls_1
		arrPBDetailControls(2) = _pbDetailControls_2
		arrPBDetailControls(3) = _pbDetailControls_3
		arrPBTBAddRemoveControls(0) = _pbTBAddRemoveControls_0
		arrPBTBAddRemoveControls(1) = _pbTBAddRemoveControls_1
		arrPBTBAddRemoveControls(2) = _pbTBAddRemoveControls_2
		arrPBTBAddRemoveControls(3) = _pbTBAddRemoveControls_3
		arrPctTBToggle(0) = _pctTBToggle_0
		arrPctTBToggle(1) = _pctTBToggle_1
		arrPctTBToggle(2) = _pctTBToggle_2
		arrPctTBToggle(3) = _pctTBToggle_3
		arrTxtToolbarName(0) = _txtToolbarName_0
		arrTxtToolbarName(1) = _txtToolbarName_1
		arrTxtToolbarName(2) = _txtToolbarName_2
		arrTxtToolbarName(3) = _txtToolbarName_3
		arrTbActiveLarge(0) = _tbActiveLarge_0
		arrTbActiveLarge(1) = _tbActiveLarge_1
		arrTbActiveSmall(0) = _tbActiveSmall_0
		arrTbActiveSmall(1) = _tbActiveSmall_1
		arrTBActive(2) = _tbActive_2
		arrTBActive(3) = _tbActive_3
		arrTBInactive(0) = _tbInactive_0
		arrTBInactive(1) = _tbInactive_1
		arrTBInactive(2) = _tbInactive_2
		arrTBInactive(3) = _tbInactive_3
		
		' The separator arrays are created only when still Nothing, so an existing array is kept.
		' In both cases, only element 0 is set to the designer's separator picture.
		If arrPBSep0 Is Nothing Then
			ReDim arrPBSep0(0)
		End If
		arrPBSep0(0) = _pbSep0_0

		If arrPBSep1 Is Nothing Then
			ReDim arrPBSep1(0)
		End If
		arrPBSep1(0) = _pbSep1_0
		
		' Both flags are cleared before InitViewList, which raises bInitializingView while it
		' fills the combos and lowers it again.
		bInitializingView = False
		bAlreadyActivated = False
		
		InitViewList()
		
		'Initialize Show Toolbar Toggles checkbox and toggle buttons
		chkToolbarToggles.CheckState = System.Windows.Forms.CheckState.Unchecked
		If gShowToolbarToggles Then chkToolbarToggles.CheckState = System.Windows.Forms.CheckState.Checked
		Dim i As Short
		' The toggle pictures for all four tabs follow the global setting. This relies on
		' arrPctTBToggle having been filled above.
		For i = 0 To 3
			arrPctTBToggle(i).Visible = gShowToolbarToggles
		Next i
		
		' Nothing is selected when the dialog opens, which matches the InitTab routines disabling
		' the move and add/remove buttons.
		SelectedActiveButton = Nothing
		SelectedInactiveButton = Nothing
		
		Call SizeToScreen()
		
		Call InitTab0()
		Call InitTab1()
		Call InitTab2()
		Call InitTab3()
		
		' Keeps a form-level copy of the global value as it stood at load time.
		tempTB1HLChangeMostRecently = varModule.gTB1HLChangeMostRecently
		
		Exit Sub
L0: 
		' Lowers bInitializingView so that an error inside InitViewList does not leave the flag
		' raised.
		bInitializingView = False
		Call Assert(False, "frmToolbars::Form_Load()")
		Resume Next
	End Sub
		
	''' <summary>
	''' Fills the alignment combo and the toolbar-set view combo. On Error Resume Next lets the
	''' UBound call below fail without stopping, and Err.Number is then used to detect that.
	''' </summary>
	Private Sub InitViewList()
		
		Dim arrReaderSets() As String
		Dim i, nReaderSets As Short
		On Error Resume Next
		
		With comboTBAlign
			.Items.Clear()
			.Items.Add((GetMsg(8464)))
			.Items.Add((GetMsg(8399)))
			' gTBAlign 1 selects the first entry; any other value selects the second.
			If varModule.gTBAlign = 1 Then
				.SelectedIndex = 0
			Else
				.SelectedIndex = 1
			End If
		End With
		
		bInitializingView = True
		
		Call comboView.Items.Clear()

		' Index 0 is the entry selected at the end of this routine.
		Call comboView.Items.Add(GetMsg(8384)) 'Support only relaunch app
		
		ReDim arrReaderSets(0)

		' GetButtonSetList fills arrReaderSets. Entries from index 1 upward are added as set
		' names, and index 0 is skipped.
		Call Toolbars.GetButtonSetList(arrReaderSets)
		
		' Clears any error left over from GetButtonSetList, so the Err check below reflects only
		' UBound. Both branches add the Current Settings entry, so the combo holds at least two
		' items. For example, a UBound of 3 then adds arrReaderSets(1) through arrReaderSets(3).
		Err.Clear()
		nReaderSets = UBound(arrReaderSets)
		
		If Err.Number Then
			Call comboView.Items.Add(GetMsg(8402)) 'Current Settings
		Else
			Call comboView.Items.Add(GetMsg(8402))
			
			For i = 1 To UBound(arrReaderSets)
				Call comboView.Items.Add(arrReaderSets(i))
			Next i
		End If

        ' For web-licensed products, sets read for the current user ID are appended after the
        ' local sets. A Nothing result adds nothing.
        If WebLic.IsWebLicProduct() Then
            Dim toolbarSets = modKWS.KWSA.ReadToolbarSets(WebLic.GetWebLicUserID().ToString())
            If toolbarSets IsNot Nothing Then
                For i = 0 To toolbarSets.Count - 1
                    comboView.Items.Add(toolbarSets(i))
                Next
            End If
        End If

        ' LastViewIndex starts equal to the selection, at 0.
        comboView.SelectedIndex = 0 'highlight support only relaunch app
		LastViewIndex = comboView.SelectedIndex
		
		bInitializingView = False
		
	End Sub
	
	''' <summary>
	''' Builds tab 0. It clears its three button lists, attaches the MDI image lists, tags each list
	''' with the tab number and names the tab. It then fills the size and visibility controls from
	''' the tab 0 globals and places every button that has not been removed.
	''' </summary>
	Private Sub InitTab0()
		
		Dim i As Short
		Dim arrPos() As Short
		On Error GoTo L0
		
		arrTbActiveLarge(0).Items.Clear()
		arrTbActiveSmall(0).Items.Clear()
		arrTBInactive(0).Items.Clear()
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.LargeImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTbActiveLarge(0).ImageList = frmMDI.LargeImages
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.SmallImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTbActiveSmall(0).ImageList = frmMDI.SmallImages
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.SmallImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTBInactive(0).ImageList = frmMDI.SmallImages
		
		arrTbActiveLarge(0).Top = 16
		arrTbActiveSmall(0).Top = 16
		
		' The tab index is stored as a Short in Tag on each list, so code that receives only the
		' control can tell which tab it belongs to.
		arrTbActiveLarge(0).Tag = CShort(0)
		arrTbActiveSmall(0).Tag = CShort(0)
		arrTBInactive(0).Tag = CShort(0)
		
		tabToolbars.TabPages(0).Text = ToolbarName_0
		arrTxtToolbarName(0).Text = tabToolbars.TabPages(0).Text
		
		arrCmdAdd(0).Enabled = False
		arrCmdRemove(0).Enabled = False
		arrCmdLeft(0).Enabled = False
		arrCmdRight(0).Enabled = False
		
		Call PopulateSizeCombo(0)
		
		arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Unchecked
		If gTBVisible_0 Then arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Checked
		
		' gTBSize_0 is used directly as a combo index. A value of 1 also makes the loop below fill
		' the small active toolbar instead of the large one.
		arrComboSize(0).SelectedIndex = gTBSize_0
		
		' arrPos maps a toolbar position to a button id, and pos holds the highest position seen
		' so far.
		Dim pos As Short = 0
		ReDim arrPos(0)
		
		' A position of -1 means the button is not on this toolbar, so it goes to the inactive
		' list. For example, ids 1, 2 and 3 at positions 2, -1 and 1 give arrPos(2)=1 and
		' arrPos(1)=3, with id 2 inactive. The active strip then shows id 3, then id 1.
		For i = 1 To Toolbars.GetButtonListCount
			If (Not RemovedButtons.Contains(i)) Then
				Dim picPos As Short = Toolbars.GetTBButtonPos(0, i)
				If (picPos > -1) Then
					' While pos is still 0, nothing at positions 1 and up has been stored, so a
					' plain ReDim is used. After that, ReDim Preserve keeps the earlier entries
					' while the array grows.
					If (pos < 1) Then
						ReDim arrPos(picPos)
						pos = picPos
					Else
						If (pos < picPos) Then
							ReDim Preserve arrPos(picPos)
							pos = picPos
						End If
					End If
					arrPos(picPos) = i
				Else
					Call CreateButton(arrTBInactive(0), CStr(i))
				End If
			End If
		Next 
		
		' Positions are walked from 1 in order, and a position holding 0 creates no button. The
		' separator check still runs for every position, with each separator item looked up by the
		' key SEP_ID followed by the position number.
		For i = 1 To pos
			If arrPos(i) > 0 Then
				If gTBSize_0 = 1 Then
					Call CreateButton(arrTbActiveSmall(0), CStr(arrPos(i)))
				Else
					Call CreateButton(arrTbActiveLarge(0), CStr(arrPos(i)))
				End If
			End If
			If GetTBSeparatorEnabled(0, i) Then
				If gTBSize_0 = 1 Then
					arrTbActiveSmall(0).Items(SEP_ID & i).Visible = True
				Else
					arrTbActiveLarge(0).Items(SEP_ID & i).Visible = True
				End If
			End If
		Next 
		
		' Runs after the buttons and separators are in place on the toolbar.
		Call RepositionSeparatorToggles(0)
		
		' Both the large and the small toolbar are wired up, whichever one received the buttons.
		Call WireUpToolBar(arrTbActiveLarge(0))
		Call WireUpToolBar(arrTbActiveSmall(0))
		
		Exit Sub
L0: 
		Call Assert(False, "frmToolbars::InitTab0()")
		Resume Next
	End Sub
	''' <summary>
	''' Same sequence as InitTab0, but for tab 1, using ToolbarName_1, gTBVisible_1 and gTBSize_1.
	''' </summary>
	Private Sub InitTab1()
		
		Dim i As Short
		Dim arrPos() As Short
		On Error GoTo L0
		
		arrTbActiveLarge(1).Items.Clear()
		arrTbActiveSmall(1).Items.Clear()
		arrTBInactive(1).Items.Clear()
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.LargeImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTbActiveLarge(1).ImageList = frmMDI.LargeImages
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.SmallImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTbActiveSmall(1).ImageList = frmMDI.SmallImages
		'UPGRADE_WARNING: Couldn't resolve default property of object frmMDI.SmallImages. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
		arrTBInactive(1).ImageList = frmMDI.SmallImages
		
		arrTbActiveLarge(1).Top = 16
		arrTbActiveSmall(1).Top = 16
		
		arrTbActiveLarge(1).Tag = CShort(1)
		arrTbActiveSmall(1).Tag = CShort(1)
		arrTBInactive(1).Tag = CShort(1)
		
		tabToolbars.TabPages(1).Text = ToolbarName_1
		arrTxtToolbarName(1).Text = tabToolbars.TabPages(1).Text
		
		arrCmdAdd(1).Enabled = False
		arrCmdRemove(1).Enabled = False
		arrCmdLeft(1).Enabled = False
		arrCmdRight(1).Enabled = False
		
		Call PopulateSizeCombo(1)
		
		arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Unchecked
		If gTBVisible_1 Then arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Checked
		
		arrComboSize(1).SelectedIndex = gTBSize_1
		
		Dim pos As Short = 0
		ReDim arrPos(0)
		
		' Same position mapping as tab 0, except that positions come from GetTBButtonPos with
		' toolbar index 1.
		For i = 1 To Toolbars.GetButtonListCount
			If (Not RemovedButtons.Contains(i)) Then
				Dim picPos As Short = Toolbars.GetTBButtonPos(1, i)
				If (picPos > -1) Then
					If (pos < 1) Then
						ReDim arrPos(picPos)
						pos = picPos
					Else
						If (pos < picPos) Then
							ReDim Preserve arrPos(picPos)
							pos = picPos
						End If
					End If
					arrPos(picPos) = i
				Else
					Call CreateButton(arrTBInactive(1), CStr(i))
				End If
			End If
		Next 
		
		For i = 1 To pos
			If arrPos(i) > 0 Then
				If gTBSize_1 = 1 Then
					Call CreateButton(arrTbActiveSmall(1), CStr(arrPos(i)))
				Else
					Call CreateButton(arrTbActiveLarge(1), CStr(arrPos(i)))
				End If
			End If
			If GetTBSeparatorEnabled(1, i) Then
				If gTBSize_1 = 1 Then
					arrTbActiveSmall(1).Items(SEP_ID & i).Visible = True
				Else
					arrTbActiveLarge(1).Items(SEP_ID & i).Visible = True
				End If
			End If
		Next 
		
		Call RepositionSeparatorToggles(1)
		
		Call WireUpToolBar(arrTbActiveLarge(1))
		Call WireUpToolBar(arrTbActiveSmall(1))
		
		Exit Sub
L0: 
		Call Assert(False, "frmToolbars::InitTab1()")
		Resume Next
	End Sub
	
End Class
