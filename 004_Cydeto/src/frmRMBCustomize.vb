' Presents every right-mouse-button context menu item as a row of a multi-select list, so the user
' can choose which items appear and whether the right-button menu is on at all. Load copies the
' captions of the shared context menus into RMBList, fills the list from it and selects rows from
' the shared RMBVisible flags. OK writes the selections back to RMBVisible and the preference
' file, while Cancel closes without saving. A row's index is also its index in RMBList, RMBVisible
' and strRegRMBKeyValue, so the list and all three arrays must stay in step.
Option Strict Off
Option Explicit On

Friend Class frmRMBCustomize
	Inherits System.Windows.Forms.Form

	' frmRMBCustomize.frm - Display RMB Menu Items in a multi-select list. Allow for user customization. Does not unload Menu Items.

	Dim RMBList(52) As String

	''' <summary>
	''' Starts True so that change events raised while the designer builds the controls are ignored;
	''' Load sets it again while it fills the list itself.
	''' </summary>
	Dim DuringLoad As Boolean = True

	<System.Diagnostics.DebuggerNonUserCode()>
	Public Sub New()
		MyBase.New()
		InitializeComponent()
		' From here on, control changes are treated as user actions until Load sets the flag
		' again.
		DuringLoad = False
	End Sub
	
	Private Sub chkRMBEnabled_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkRMBEnabled.CheckStateChanged
		
		If DuringLoad Then Exit Sub
		' CBool treats Unchecked as False and both Checked and Indeterminate as True, so the list
		' is greyed out only when the box is cleared.
		lstRMB.Enabled = CBool(chkRMBEnabled.CheckState)
		
	End Sub
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
		Me.Close()
		
	End Sub
	
	Private Sub cmdDefaults_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDefaults.Click
		
		On Error Resume Next
		
		Dim i As Short
		
		' Each SetSelected raises SelectedIndexChanged, so the zoom and image fill parent rows are
		' re-synced with their defaulted children as this runs; errors are skipped item by item.
		For i = 0 To UBound(RMBVisible)
			lstRMB.SetSelected(i, RMBIsDefault(i))
		Next 
		
	End Sub
	
	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		
		HelpTopic("dboxes/tools_menu/db_custom_rmb")
		
	End Sub
	
	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		
		' Loop to set RMBVisible values based on list selections
		On Error GoTo Err_Renamed
		
		Dim i As Short
		
		' Row i maps to RMBVisible(i) and the key name strRegRMBKeyValue(i), so those arrays need
		' at least as many entries as RMBList.
		For i = 0 To UBound(RMBList)
			RMBVisible(i) = lstRMB.GetSelected(i)
			SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\RightMouseButton", strRegRMBKeyValue(i), RMBVisible(i))
		Next 
		
		' Stores the check state as the global flag that Load reads to set the box and the list's
		' enabled state next time.
		bRMBEnabled = chkRMBEnabled.CheckState
		SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\User", "RMBEnabled", bRMBEnabled)
		
		Me.Close()
		
		Exit Sub
Err_Renamed: 
		
		Assert(False, "frmRMBCustomize_OK_Click")
		' After the assert, execution continues with the next statement, so a failed save does not
		' stop the remaining items or the close.
		Resume Next
		
	End Sub
	
	Private Sub LoadDesignerText()
		
		' load window caption & control text values from global string table
		' note that '&' is used to indicate shortcut keys and thus must be doubled
		' to be displayed.
		
		Me.Text = GetMsg(8092)
		
		cmdHelp.Text = GetMsg(1002)
		cmdDefaults.Text = GetMsg(8090)
		chkRMBEnabled.Text = GetMsg(8091)
		
		cmdCancel.Text = GetMsg(1001)
		cmdOK.Text = GetMsg(1000)
		
		' Now that static text has been set, including labels, captions, and menu
		' items, we can adjust visual layout to reflect possible changes in the
		' text lengths.
		Call InjectBoundsIntoWinForm(Me)
	End Sub
	
	Private Sub frmRMBCustomize_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

		On Error GoTo Err_Renamed
		Call LoadDesignerText()
		' Set after the captions are loaded so that the selections and check state made below do
		' not fire the handlers' own logic.
		DuringLoad = True

		RMBList(0) = modContextMenus.mnuCutPopup.Text
		RMBList(1) = modContextMenus.mnuCopyPopup.Text
		RMBList(2) = modContextMenus.mnuPastePopup.Text
		RMBList(3) = modContextMenus.mnuEditUnderlyingTextPopup.Text
		RMBList(4) = modContextMenus.mnuRMBEditReplaceWord.Text
		RMBList(5) = modContextMenus.mnuReadPausePopup.Text
		RMBList(6) = modContextMenus.mnuGetDefinitionPopUp.Text
		RMBList(7) = modContextMenus.mnuGetSynonymsPopup.Text
		RMBList(8) = modContextMenus.mnuGetSyllablesPopup.Text
		RMBList(9) = modContextMenus.mnuGetWordPicturePopup.Text
		RMBList(10) = modContextMenus.mnuSpellWordsPopup.Text
		RMBList(11) = modContextMenus.mnuSpellCheckPopup.Text

		RMBList(12) = modContextMenus.mnuRightButtonZoom.Text
		RMBList(13) = modContextMenus.mnuRightButtonZoomIn10.Text
		RMBList(14) = modContextMenus.mnuRightButtonZoomOut10.Text
		RMBList(15) = modContextMenus.mnuRightButtonZoomMyZoom.Text
		RMBList(16) = modContextMenus.mnuRightButtonZoom75.Text
		RMBList(17) = modContextMenus.mnuRightButtonZoom100.Text
		RMBList(18) = modContextMenus.mnuRightButtonZoom200.Text
		RMBList(19) = modContextMenus.mnuRightButtonZoom300.Text
		RMBList(20) = modContextMenus.mnuRightButtonZoom400.Text
		RMBList(21) = modContextMenus.mnuRightButtonZoom500.Text

		RMBList(22) = modContextMenus.mnuRMBNote.Text
		RMBList(23) = modContextMenus.mnuRMBStickyNote.Text
		RMBList(24) = modContextMenus.mnuRMBStickyText.Text
		RMBList(25) = modContextMenus.mnuRMBNoteClose.Text
		RMBList(26) = modContextMenus.mnuRMBSound.Text
		RMBList(27) = modContextMenus.mnuRMBNoteDelete.Text
		RMBList(28) = modContextMenus.mnuRMBWPTrain.Text


		RMBList(29) = modContextMenus.mnuZoneEditorPopup.Text
		RMBList(30) = modContextMenus.mnuImageSelectorPopup.Text
		RMBList(31) = modContextMenus.mnuImageFillPopup.Text
		RMBList(32) = modContextMenus.mnuImageFillWhitePopup.Text
		RMBList(33) = modContextMenus.mnuImageFillBlackPopup.Text
		RMBList(34) = modContextMenus.mnuImageFillGrayPopup.Text
		RMBList(35) = modContextMenus.mnuImageFillBluePopup.Text
		RMBList(36) = modContextMenus.mnuImageFillGreenPopup.Text
		RMBList(37) = modContextMenus.mnuImageFillCyanPopup.Text
		RMBList(38) = modContextMenus.mnuImageFillRedPopup.Text
		RMBList(39) = modContextMenus.mnuImageFillMagentaPopup.Text
		RMBList(40) = modContextMenus.mnuImageFillYellowPopup.Text
		RMBList(41) = modContextMenus.mnuImageFillDarkBluePopup.Text
		RMBList(42) = modContextMenus.mnuImageFillDarkGreenPopup.Text
		RMBList(43) = modContextMenus.mnuImageFillDarkCyanPopup.Text
		RMBList(44) = modContextMenus.mnuImageFillDarkRedPopup.Text
		RMBList(45) = modContextMenus.mnuImageFillDarkMagentaPopup.Text
		RMBList(46) = modContextMenus.mnuImageFillDarkYellowPopup.Text
		RMBList(47) = modContextMenus.mnuImageFillDarkGrayPopup.Text
		RMBList(48) = modContextMenus.mnuImageFillPickPopup.Text
		RMBList(49) = modContextMenus.mnuHFEditorPopup.Text

		RMBList(50) = modContextMenus.mnuRMBHyperlink.Text
		RMBList(51) = modContextMenus.mnuRMBBubbleNote.Text
		RMBList(52) = modContextMenus.mnuRMBBookMarks.Text
		
		' check consistency
		Assert(UBound(RMBList) = UBound(RMBVisible), "RMBCustomize: control and array sizes differ")
		
		Dim i As Short
		Dim str As String
		Dim nPos As Short
		
		'Now load the lstRMB with the menu captions
		lstRMB.Items.Clear()
		
		' The list was just cleared, so the item added on pass i lands at index i and
		' SetSelected(i) targets the matching row.
		For i = 0 To UBound(RMBList) ''Populate the ListBox

			str = RMBList(i)

			'remove the first & character
			nPos = InStr(str, "&")
			If nPos > 0 Then
				' Drops only the first shortcut marker, e.g. "Cu&t": nPos is 3, Left gives "Cu",
				' Right of 4 - 3 = 1 gives "t", result "Cut".
				str = Strings.Left(str, nPos - 1) & Strings.Right(str, Len(str) - nPos)
			End If

			'indent zoom options
			If i >= 13 And i <= 21 Then
				' Rows 13 to 21 are the zoom choices shown under the zoom row 12.
				str = "          " & str
			End If

			'indent image fill options
			If i >= 32 And i <= 48 Then
				' Rows 32 to 48 are the colour choices shown under the image fill row 31.
				str = "          " & str
			End If

			lstRMB.Items.Add(str)
			' Selecting rows may scroll the list, hence the reset of TopIndex afterwards.
			lstRMB.SetSelected(i, RMBVisible(i))
		Next

		lstRMB.TopIndex = 0

		' The list's enabled state is set here directly because CheckStateChanged is silenced
		' while DuringLoad is True.
		If bRMBEnabled Then
			chkRMBEnabled.CheckState = System.Windows.Forms.CheckState.Checked
			lstRMB.Enabled = True
		Else
			chkRMBEnabled.CheckState = System.Windows.Forms.CheckState.Unchecked
			lstRMB.Enabled = False
		End If

		DuringLoad = False

		Exit Sub

Err_Renamed: 

		Assert(False, "frmRMBCustomize_Load")
		Resume Next
		
	End Sub


	''' <summary>
	''' Keeps each parent row selected exactly when at least one of its child rows is. For example,
	''' selecting only row 15 also selects row 12, and clearing rows 13 to 21 clears row 12. A
	''' parent row on its own cannot stay selected.
	''' </summary>
	Private Sub lstRMB_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstRMB.SelectedIndexChanged
		
		If DuringLoad Then Exit Sub
		
		Dim i As Short
		Dim sItemSelected As Boolean = False
		
		For i = 13 To 21
			If lstRMB.GetSelected(i) Then
				sItemSelected = True
				Exit For
			End If
		Next 
		
		' The call is skipped when the state already matches, which avoids re-raising this event
		' for no change.
		If lstRMB.GetSelected(12) <> sItemSelected Then
			lstRMB.SetSelected(12, sItemSelected)
		End If

		sItemSelected = False

		' Same rule for the image fill parent row 31 and its colour rows 32 to 48.
		For i = 32 To 48
			If lstRMB.GetSelected(i) Then
				sItemSelected = True
				Exit For
			End If
		Next

		If lstRMB.GetSelected(31) <> sItemSelected Then
			lstRMB.SetSelected(31, sItemSelected)
		End If

	End Sub
End Class
