' Builds, saves and restores toolbar sets for four toolbars: indexes 0 and 1 are button bars drawn
' on a large or small strip chosen by a size combo, and 2 and 3 are combo bars filled from the
' control list. SaveButtonSet writes each toolbar's visibility, size, name, item positions and
' separator positions to a named pref file. LoadButtonSet reads these back and hands each toolbar
' to LoadButtonsFromSetFile, which checks the saved positions and falls back to LoadDefaults
' through ButtonSetCorrupted when they are out of range, duplicated or gapped. The click handlers
' share SelectedActiveButton and SelectedInactiveButton so that one item at most is selected
' across the active and inactive strips. Option Compare Text makes every string comparison here
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmToolbars
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Prefix of separator item keys in the button bars; separator n has key "sep-n", which is
	''' looked up when separator visibility is restored.
	''' </summary>
	Private Const SEP_ID As String = "sep-"
	
	''' <summary>
	''' Resets one toolbar to its built-in layout: name from message text, size, visibility, then
	''' items. TBnButtonDefaults(item) gives each item's position or -1, and the loop inverts this
	''' into arrButtons(position) = item so items can be appended left to right. Example: defaults
	''' of 1 for item 3 and 2 for item 5 give arrButtons = {0, 3, 5}, so item 3 is added before item
	''' 5.
	''' </summary>
	Private Sub LoadDefaults(ByVal TBID As Short)
		On Error GoTo ErrorHandler
		
		Dim nButton As Short
		Dim nButtonIndex As Short
		' Slot 0 is never read as a position; the array grows with ReDim Preserve to the highest
		' position seen.
		Dim arrButtons(0) As Short
		Dim arrControls(0) As String
		Dim nMaxPosition As Short
		Dim nNextIndex As Short
		
		Select Case TBID
			Case 0 ' ButtonBarOne
				arrTxtToolbarName(TBID).Text = GetMsg(8428)
				arrComboSize(TBID).SelectedIndex = 0
				arrChkVisible(TBID).CheckState = System.Windows.Forms.CheckState.Checked
				For nButton = 1 To GetButtonListCount()
					nButtonIndex = TB0ButtonDefaults(nButton)
					If nButtonIndex <> -1 Then
						On Error Resume Next
						If nButtonIndex > UBound(arrButtons) Then
							ReDim Preserve arrButtons(nButtonIndex)
						End If
						On Error GoTo ErrorHandler
						arrButtons(nButtonIndex) = nButton
					End If
				Next nButton
			Case 1 ' ButtonBarTwo
				arrTxtToolbarName(TBID).Text = GetMsg(8458)
				arrComboSize(TBID).SelectedIndex = 0
				' Bar 1 starts hidden, while bar 0 starts visible.
				arrChkVisible(TBID).CheckState = System.Windows.Forms.CheckState.Unchecked
				For nButton = 1 To GetButtonListCount()
					nButtonIndex = TB1ButtonDefaults(nButton)
					If nButtonIndex <> -1 Then
						On Error Resume Next
						If nButtonIndex > UBound(arrButtons) Then
							ReDim Preserve arrButtons(nButtonIndex)
						End If
						On Error GoTo ErrorHandler
						arrButtons(nButtonIndex) = nButton
					End If
				Next nButton
			' Combo bars iterate the control list instead of the button list and have no size
			' combo to reset.
			Case 2 ' ComboBarOne
				arrTxtToolbarName(TBID).Text = GetMsg(8443)
				arrChkVisible(TBID).CheckState = System.Windows.Forms.CheckState.Checked
				For nButton = 1 To GetControlListCount()
					nButtonIndex = TB2ButtonDefaults(nButton)
					If nButtonIndex <> -1 Then
						On Error Resume Next
						If nButtonIndex > UBound(arrButtons) Then
							ReDim Preserve arrButtons(nButtonIndex)
						End If
						On Error GoTo ErrorHandler
						arrButtons(nButtonIndex) = nButton
					End If
				Next nButton
			Case 3 ' ComboBarTwo
				arrTxtToolbarName(TBID).Text = GetMsg(8468)
				arrChkVisible(TBID).CheckState = System.Windows.Forms.CheckState.Unchecked
				For nButton = 1 To GetControlListCount()
					nButtonIndex = TB3ButtonDefaults(nButton)
					If nButtonIndex <> -1 Then
						On Error Resume Next
						If nButtonIndex > UBound(arrButtons) Then
							ReDim Preserve arrButtons(nButtonIndex)
						End If
						On Error GoTo ErrorHandler
						arrButtons(nButtonIndex) = nButton
					End If
				Next nButton
		End Select
		
		
		' If UBound fails, nMaxPosition stays 0 and the add loop runs zero times, leaving the
		' toolbar empty.
		nMaxPosition = 0
		On Error Resume Next
		nMaxPosition = UBound(arrButtons)
		On Error GoTo ErrorHandler
		
		' The strip is cleared first so AddButton appends into an empty toolbar in position order,
		' starting at position 1.
		RemoveAllButtons(TBID)
		For nNextIndex = 1 To nMaxPosition
			AddButton(TBID, arrButtons(nNextIndex), False)
		Next nNextIndex
		
		Exit Sub
		
' Reports through Assert, then resumes at the statement after the failing one, so the rest of the
' routine still runs; every handler in this class follows the same pattern.
ErrorHandler: 
		Assert(False, "frmToolbars::LoadDefaults()")
		Resume Next
	End Sub
	
	''' <summary>
	''' Builds the set's file path in the settings directory; e.g. set name Work gives
	''' &lt;dir&gt;\ToolbarSet_Work.k3s. The name is used as given.
	''' </summary>
	Private Function GetSetFileName(ByVal sSetName As String) As String
		On Error GoTo ErrorHandler
		
		GetSetFileName = gMasterDALNELIOSettingsDir & "\ToolbarSet_" & sSetName & ".k3s"
		
		Exit Function
		
ErrorHandler: 
		Assert(False, "frmToolbars::GetSetFileName()")
		Resume Next
		
	End Function
	
	''' <summary>
	''' Applies a named set to all four toolbars. The reserved name returned by GetMsg(8401) is
	''' never read from disk: it reloads each toolbar's defaults instead, matching SaveButtonSet,
	''' which refuses to write that name.
	''' </summary>
	Private Sub LoadButtonSet(ByVal sSetName As String)
		On Error GoTo ErrorHandler
		
		Dim sSetFile As String
		Dim nPosition As Short
		Dim bVisible As Boolean
		
		' Under Option Compare Text this test ignores case whatever UCase returns.
		If UCase(sSetName) = GetMsg(8401) Then
			LoadDefaults(0)
			LoadDefaults(1)
            LoadDefaults(2)
            LoadDefaults(3)
			Exit Sub
		End If
		
		sSetFile = GetSetFileName(sSetName)
		
        If IsWebLicProduct() Then
            ' For web-licensed products the set is passed through KWSA before any value is read
            ' from sSetFile.
            KWSA.ReadToolbarSet(GetWebLicUserID.ToString, sSetName, sSetFile)
        End If

		' A missing key defaults to visible; the stored text is CStr of a Boolean written by
		' SaveButtonSet, which CBool converts back.
		bVisible = CBool(GetFromNamedPrefFile("ToolbarSet", "ButtonBarOneVisible", True, sSetFile))
		' Cleared first and checked only when true, so each checkbox ends in one of exactly two
		' states.
		arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Unchecked
		If bVisible Then arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Checked
		
		bVisible = CBool(GetFromNamedPrefFile("ToolbarSet", "ButtonBarTwoVisible", True, sSetFile))
		arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Unchecked
		If bVisible Then arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Checked
		
		bVisible = CBool(GetFromNamedPrefFile("ToolbarSet", "ComboBarOneVisible", True, sSetFile))
		arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Unchecked
		If bVisible Then arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Checked
		
		bVisible = CBool(GetFromNamedPrefFile("ToolbarSet", "ComboBarTwoVisible", True, sSetFile))
        arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Unchecked
		If bVisible Then arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Checked
		
		' Only the two button bars have a size; index 1 selects the small strip and any other
		' index the large one.
		arrComboSize(0).SelectedIndex = GetIntFromNamedPrefFile("ToolbarSet", "ButtonBarOneButtonSize", 0, sSetFile)
		arrComboSize(1).SelectedIndex = GetIntFromNamedPrefFile("ToolbarSet", "ButtonBarTwoButtonSize", 0, sSetFile)
		
        arrTxtToolbarName(0).Text = GetFromNamedPrefFile("ButtonBarOneCustomization", "ToolbarName", GetMsg(8428), sSetFile)
		arrTxtToolbarName(1).Text = GetFromNamedPrefFile("ButtonBarTwoCustomization", "ToolbarName", GetMsg(8458), sSetFile)
        arrTxtToolbarName(2).Text = GetFromNamedPrefFile("ComboBarOneCustomization", "ToolbarName", GetMsg(8443), sSetFile)
        arrTxtToolbarName(3).Text = GetFromNamedPrefFile("ComboBarTwoCustomization", "ToolbarName", GetMsg(8468), sSetFile)

        ' Sizes and names are applied before the items because LoadButtonsFromSetFile picks the
        ' strip from arrComboSize and ButtonSetCorrupted puts the toolbar name in its message.
        LoadButtonsFromSetFile(0, sSetFile)
		LoadButtonsFromSetFile(1, sSetFile)
        LoadButtonsFromSetFile(2, sSetFile)
        LoadButtonsFromSetFile(3, sSetFile)

        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::LoadButtonSet()")
        Resume Next

    End Sub

    ''' <summary>
    ''' Rebuilds one toolbar from a set file and returns True on success, an empty set included. It
    ''' returns False after ButtonSetCorrupted has reset the toolbar to defaults when a saved
    ''' position exceeds the button count, two items share a position, or a filled position follows
    ''' an empty one.
    ''' </summary>
    Private Function LoadButtonsFromSetFile(ByVal nTBID As Short, ByVal sSetFileName As String) As Boolean

        On Error GoTo ErrorHandler


        LoadButtonsFromSetFile = True

        Dim nButtonIndex As Short
        Dim nButtonPosition As Short
        Dim sRegKey As String
        Dim arrPositions() As Short
        Dim arrButtons() As Short
        Dim sSection As String
        Dim nTBControlsOrButtons() As Short

        sSection = ""

        ' nTBControlsOrButtons(item) will hold each item's saved position, or -1 when it has none;
        ' bars 0 and 1 size it from the button list, bars 2 and 3 from the control list.
        If nTBID <= 1 Then
            ReDim nTBControlsOrButtons(GetButtonListCount())
        Else
            ReDim nTBControlsOrButtons(GetControlListCount())
        End If

        ReDim arrButtons(0)

        'ADDED TO AVOID ERROR ON BADLY CORRUPTED RESTORE
        On Error Resume Next
        ' nButtonIndex serves here as the item count that bounds both loops below.
        nButtonIndex = UBound(nTBControlsOrButtons)
        On Error GoTo ErrorHandler


        For nButtonPosition = 1 To nButtonIndex
            nTBControlsOrButtons(nButtonPosition) = -1
            ' An item without a key keeps -1 and is treated as not on the toolbar.
            sRegKey = GetButtonRegKey(nTBID, nButtonPosition)
            If sRegKey <> "" Then
                Select Case nTBID
                    Case 0
                        sSection = "ButtonBarOneCustomization"
                    Case 1
                        sSection = "ButtonBarTwoCustomization"
                    Case 2
                        sSection = "ComboBarOneCustomization"
                    Case 3
                        sSection = "ComboBarTwoCustomization"
                End Select
                nTBControlsOrButtons(nButtonPosition) = GetIntFromNamedPrefFile(sSection, _
                  sRegKey, -1, sSetFileName)
            End If
        Next nButtonPosition

        Dim ButtonSetEmpty As Boolean
        ButtonSetEmpty = True
        ' The For limit is evaluated once on entry, so reusing nButtonIndex for each item's
        ' position inside the loop does not change how many items are checked. This pass inverts
        ' the map into arrButtons(position) = item, as LoadDefaults does.
        For nButtonPosition = 1 To nButtonIndex
            nButtonIndex = nTBControlsOrButtons(nButtonPosition)

            'make a check that index is not to great for the array
            If nButtonIndex > GetButtonListCount() Then
                'Button set is no good
                ButtonSetCorrupted(nTBID)
                'Well we have a bad toolbar set
                LoadButtonsFromSetFile = False
                Exit Function
            End If

            ' Negative values mean the item is not on the toolbar and are skipped.
            If nButtonIndex >= 0 Then
                On Error Resume Next
                If nButtonIndex > UBound(arrButtons) Then
                    ReDim Preserve arrButtons(nButtonIndex)
                End If
                On Error GoTo ErrorHandler
                ' Item numbers start at 1, so a non-zero slot means another item already claimed
                ' this position. Example: items 2 and 6 both saved at position 3 fail here on item
                ' 6.
                If arrButtons(nButtonIndex) > 0 Then
                    'Button set is no good
                    ButtonSetCorrupted(nTBID)
                    'Well we have a bad toolbar set
                    LoadButtonsFromSetFile = False
                    Exit Function
                End If
                arrButtons(nButtonIndex) = nButtonPosition
                'Plus we are definatally not going to be an empty set
                ButtonSetEmpty = False
            End If
        Next nButtonPosition

        Dim nMaxPosition As Short
        Dim Done As Boolean
        Dim Buttons As Short
        nMaxPosition = 0
        On Error Resume Next
        nMaxPosition = UBound(arrButtons)
        On Error GoTo ErrorHandler

        Done = False
        ' Positions must be filled without gaps: after the first empty slot any later item counts
        ' as corruption. Example: positions {1:4, 2:0, 3:7} fail at position 3, while {1:4, 2:9,
        ' 3:0} pass.
        For nButtonPosition = 1 To nMaxPosition
            Buttons = arrButtons(nButtonPosition)
            If Done And Buttons > 0 Then
                Debug.Print("Potential Error:  Buttons ID = " & Buttons)
                'Button set is no good
                ButtonSetCorrupted(nTBID)
                'Well we have a bad toolbar set
                LoadButtonsFromSetFile = False
                Exit Function
            End If
            If Buttons < 1 Then
                Done = True
            End If
        Next nButtonPosition

        'Ok so we made it this far so go ahead and nuke the toolbar

        Dim nNextIndex As Short
        Dim sSeparatorsEnabled As String
        Dim arrSeparatorsVisible(59) As Boolean

        ' The current toolbar is cleared only after every check has passed, so a rejected set
        ' leaves the defaults loaded by ButtonSetCorrupted in place.
        RemoveAllButtons(nTBID)

        'If button set is empty just exit and go with a blank one
        If ButtonSetEmpty Then
            ' An empty set returns True and leaves the toolbar blank.
            Exit Function
        End If

        On Error Resume Next
        nMaxPosition = UBound(arrButtons)
        On Error GoTo ErrorHandler

        Dim tb As ToolStrip
        tb = Nothing

        If nTBID = 0 Or nTBID = 1 Then
            If arrComboSize(nTBID).SelectedIndex <> 1 Then
                tb = arrTbActiveLarge(nTBID)
            Else
                tb = arrTbActiveSmall(nTBID)
            End If
        Else
            tb = arrTBActive(nTBID)
        End If
        

        ' Items are appended in position order from 1 to the highest position.
        For nNextIndex = 1 To nMaxPosition
            AddButton(nTBID, arrButtons(nNextIndex), False)
        Next nNextIndex

        If nTBID = 0 Or nTBID = 1 Then
            If nTBID = 0 Then
                sSection = "ButtonBarOneCustomization"
            Else
                sSection = "ButtonBarTwoCustomization"
            End If
            ' SaveButtonsToSetFile stores separators as "n|" entries; a "|" is prefixed before
            ' parsing so each entry has a delimiter on both sides. Example: "3|7|" becomes
            ' "|3|7|".
            sSeparatorsEnabled = "|" & GetFromNamedPrefFile(sSection, _
              "SeparatorPositions", "", sSetFileName)
            ParseSeparatorStringIntoArray(sSeparatorsEnabled, arrSeparatorsVisible)
            For nNextIndex = 1 To nMaxPosition
                ' Separators are looked up by key in the strip matching the current size; a
                ' position with no such item yields Nothing and is skipped.
                Dim CtlID As String = SEP_ID & CStr(nNextIndex)
                Dim tsi As ToolStripItem
                If arrComboSize(nTBID).SelectedIndex <> 1 Then
                    tsi = arrTbActiveLarge(nTBID).Items(CtlID)
                Else
                    tsi = arrTbActiveSmall(nTBID).Items(CtlID)
                End If
                If tsi IsNot Nothing Then
                    tsi.Visible = arrSeparatorsVisible(nNextIndex)
                End If
            Next nNextIndex
        End If

        Exit Function

ErrorHandler:
        Assert(False, "frmToolbars::LoadButtonsFromSetFile()")
        Resume Next

    End Function

    ''' <summary>
    ''' Tells the user in an error box owned by this form that the toolbar's set is unusable, then
    ''' resets that toolbar with LoadDefaults, so the caller can return straight after.
    ''' </summary>
    Private Sub ButtonSetCorrupted(ByVal nTBID As Short)

        On Error GoTo ErrorHandler

        Dim Title As String
        Dim msg As String
        Dim x As Int32
        Dim y As Int32
        Dim z As Boolean
        ' Built from the toolbar's current name, which is why LoadButtonSet loads names before
        ' items.
        Title = GetMsg(8400) & arrTxtToolbarName(nTBID).Text & GetMsg(8383)
        msg = ""
        x = MB_OK
        y = MB_ICONERROR
        z = False

        DALNELIOBox(Title, msg, x, y, z, Me.Handle.ToInt32)

        LoadDefaults(nTBID)
        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::ButtonSetCorrupted()")
        Resume Next

    End Sub


    ''' <summary>
    ''' Writes all four toolbars into the set's file. The reserved GetMsg(8401) name only shows an
    ''' information box and writes nothing, so loading that name always gives the defaults.
    ''' </summary>
    Private Sub SaveButtonSet(ByVal sSetName As String)


        On Error GoTo ErrorHandler

        Dim sSetFile As String
        Dim bVisible As Boolean
        Dim Title As String
        Dim msg As String
        Dim x As Int32
        Dim y As Int32
        Dim z As Boolean

        If UCase(sSetName) = GetMsg(8401) Then
            Title = GetMsg(8375)
            msg = ""
            x = MB_OK
            y = MB_ICONINFORMATION
            z = False
            DALNELIOBox(Title, msg, x, y, z, Me.Handle.ToInt32)
            Exit Sub
        End If

        sSetFile = GetSetFileName(sSetName)

        bVisible = False
        If arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Checked Then bVisible = True
        ' Stored as CStr of a Boolean, read back with CBool in LoadButtonSet.
        SaveToNamedPrefFile("ToolbarSet", "ButtonBarOneVisible", CStr(bVisible), sSetFile)

        bVisible = False
        If arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Checked Then bVisible = True
        SaveToNamedPrefFile("ToolbarSet", "ButtonBarTwoVisible", CStr(bVisible), sSetFile)

        bVisible = False
        If arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Checked Then bVisible = True
        SaveToNamedPrefFile("ToolbarSet", "ComboBarOneVisible", CStr(bVisible), sSetFile)

        bVisible = False
        If arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Checked Then bVisible = True
        SaveToNamedPrefFile("ToolbarSet", "ComboBarTwoVisible", CStr(bVisible), sSetFile)

        SaveToNamedPrefFile("ToolbarSet", "ButtonBarOneButtonSize", CStr(arrComboSize(0).SelectedIndex), sSetFile)
        SaveToNamedPrefFile("ToolbarSet", "ButtonBarTwoButtonSize", CStr(arrComboSize(1).SelectedIndex), sSetFile)

        SaveToNamedPrefFile("ButtonBarOneCustomization", "ToolbarName", arrTxtToolbarName(0).Text, sSetFile)
        SaveToNamedPrefFile("ButtonBarTwoCustomization", "ToolbarName", arrTxtToolbarName(1).Text, sSetFile)
        SaveToNamedPrefFile("ComboBarOneCustomization", "ToolbarName", arrTxtToolbarName(2).Text, sSetFile)
        SaveToNamedPrefFile("ComboBarTwoCustomization", "ToolbarName", arrTxtToolbarName(3).Text, sSetFile)

        ' Item positions and separators per toolbar, under the same section and key names
        ' LoadButtonsFromSetFile reads.
        SaveButtonsToSetFile(0, sSetFile)
        SaveButtonsToSetFile(1, sSetFile)
        SaveButtonsToSetFile(2, sSetFile)
        SaveButtonsToSetFile(3, sSetFile)

        If IsWebLicProduct() Then
            ' The KWSA call runs last, after the local file holds the complete set.
            KWSA.CreateToolbarSet(GetWebLicUserID.ToString, sSetName, sSetFile)
        End If

        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::SaveButtonSet()")
        Resume Next

    End Sub


    ''' <summary>
    ''' For each item number, writes its current position from GetCustomizedPosition under that
    ''' item's key, the item-to-position layout that LoadButtonsFromSetFile inverts, then writes the
    ''' enabled separator positions as one string.
    ''' </summary>
    Private Sub SaveButtonsToSetFile(ByVal nTBID As Short, ByVal sSetFileName As String)

        On Error GoTo ErrorHandler

        Dim nButtonPosition As Short
        Dim sRegKey As String
        Dim sSection As String
        Dim nMaxButton As Short

        sSection = ""
        nMaxButton = Nothing
        Dim sSeparatorSection As String = ""
        Select Case nTBID
            Case 0
                sSection = "ButtonBarOneCustomization"
                nMaxButton = GetButtonListCount()
                sSeparatorSection = "ButtonBarOneCustomization"
            Case 1
                sSection = "ButtonBarTwoCustomization"
                nMaxButton = GetButtonListCount()
                sSeparatorSection = "ButtonBarTwoCustomization"
            Case 2
                sSection = "ComboBarOneCustomization"
                nMaxButton = GetControlListCount()
                sSeparatorSection = ""
            Case 3
                sSection = "ComboBarTwoCustomization"
                nMaxButton = GetControlListCount()
                sSeparatorSection = ""
        End Select

        Dim nButtonIndex As Short
        Dim sButtonKey As String
        For nButtonPosition = 1 To nMaxButton

            nButtonIndex = GetCustomizedPosition(nTBID, CStr(nButtonPosition))
            sButtonKey = GetButtonRegKey(nTBID, nButtonPosition)

            SaveToNamedPrefFile(sSection, sButtonKey, CStr(nButtonIndex), sSetFileName)

        Next nButtonPosition

        Dim sSeparatorsEnabled As String
        sSeparatorsEnabled = ""
        For nButtonPosition = 1 To nMaxButton
            If GetSeparatorEnabled(nTBID, nButtonPosition) Then
                ' Each enabled position appends "n|"; e.g. separators at 3 and 7 give "3|7|", and
                ' none gives an empty string.
                sSeparatorsEnabled = sSeparatorsEnabled & CStr(nButtonPosition) & "|"
            End If
        Next nButtonPosition
        SaveToNamedPrefFile(sSeparatorSection, "SeparatorPositions", _
          sSeparatorsEnabled, sSetFileName)

        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::SaveButtonsToSetFile()")
        Resume Next

    End Sub


    ''' <summary>
    ''' Clears any selection, announces the new tab's toolbar name, and repositions separator
    ''' toggles only for tabs 0 and 1.
    ''' </summary>
    Private Sub tabToolbars_SelectedIndexChanged(ByVal eventSender As System.Object, _
                                                 ByVal eventArgs As System.EventArgs) _
                                                 Handles tabToolbars.SelectedIndexChanged
        Static ic As Short = tabToolbars.SelectedIndex

        ClearSelectedButton()

        SpeakButton(arrTxtToolbarName(tabToolbars.SelectedIndex).Text & GetMsg(8378))
        If tabToolbars.SelectedIndex = 0 Then
            RepositionSeparatorToggles(0)
        ElseIf tabToolbars.SelectedIndex = 1 Then
            RepositionSeparatorToggles(1)
        End If


        ic = tabToolbars.SelectedIndex
    End Sub

    ''' <summary>
    ''' Announces the current toolbar when focus enters the tab control.
    ''' </summary>
    Private Sub tabToolbars_Enter(ByVal eventSender As System.Object, _
                                        ByVal eventArgs As System.EventArgs) _
                                        Handles tabToolbars.Enter

        SpeakButton(arrTxtToolbarName(tabToolbars.SelectedIndex).Text & _
                    GetMsg(8378))
    End Sub

    ''' <summary>
    ''' Makes checking behave like a radio group within one strip: every other ToolStripButton is
    ''' unchecked and the given one checked, while separators and other item types are left alone.
    ''' </summary>
    Private Sub ButtonClicked(ByVal Toolbar As ToolStrip, ByVal Button As ToolStripButton)

        On Error GoTo ErrorHandler

        Dim tsi As ToolStripItem
        Dim btn As ToolStripButton
        Dim i As Short

        For i = 0 To Toolbar.Items.Count - 1
            tsi = Toolbar.Items(i)
            If TypeOf tsi Is ToolStripButton Then
                btn = CType(tsi, ToolStripButton)
                If btn IsNot Button Then
                    btn.Checked = False
                End If
            End If
        Next

        Button.Checked = True
        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::ButtonClicked()")
        Resume Next
    End Sub
	
	
	''' <summary>
	''' Click on an active combo bar item. A second click on the already selected item removes it
	''' through cmdRemove_Click; otherwise the inactive selection is cleared so only one item is
	''' selected across both strips, and Left, Right and Remove are enabled while Add is disabled.
	''' </summary>
	Private Sub tbActive_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles _tbActive_2.ItemClicked, _tbActive_3.ItemClicked
		Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
		Dim Index As Short = GetObjectIndex(arrTBActive, eventSender)
		
		On Error GoTo ErrorHandler
		
        ' don't allow this click if the button is ToolStripSeparator
        If TypeOf Button Is ToolStripButton Then
            If ReferenceEquals(SelectedActiveButton, Button) Then
                cmdRemove_Click(arrCmdRemove(Index), New System.EventArgs())
            Else
                If Not SelectedInactiveButton Is Nothing Then
                    SelectedInactiveButton.Checked = False
                    SelectedInactiveButton = Nothing
                End If
                ButtonClicked(arrTBActive(Index), CType(Button, ToolStripButton))
                SelectedActiveButton = CType(Button, ToolStripButton)
                arrCmdLeft(Index).Enabled = True
                arrCmdRight(Index).Enabled = True
                arrCmdAdd(Index).Enabled = False
                arrCmdRemove(Index).Enabled = True
            End If

        End If
		Exit Sub
		
ErrorHandler: 
		Assert(False, "frmToolbars::tbActive_ButtonClick()")
		Resume Next
	End Sub
	''' <summary>
	''' Same logic for the large strips of bars 0 and 1; the strip's index also picks that toolbar's
	''' command buttons.
	''' </summary>
	Private Sub tbActiveLarge_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles _tbActiveLarge_0.ItemClicked, _tbActiveLarge_1.ItemClicked
		Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
		Dim Index As Short = GetObjectIndex(arrTbActiveLarge, eventSender)
		
		On Error GoTo ErrorHandler

        ' don't allow this click if the button is ToolStripSeparator
        If TypeOf Button Is ToolStripButton Then
            If ReferenceEquals(SelectedActiveButton, Button) Then
                cmdRemove_Click(arrCmdRemove(Index), New System.EventArgs())
            Else
                If Not SelectedInactiveButton Is Nothing Then
                    SelectedInactiveButton.Checked = False
                    SelectedInactiveButton = Nothing
                End If
                ButtonClicked(arrTbActiveLarge(Index), CType(Button, ToolStripButton))
                SelectedActiveButton = CType(Button, ToolStripButton)
                arrCmdLeft(Index).Enabled = True
                arrCmdRight(Index).Enabled = True
                arrCmdAdd(Index).Enabled = False
                arrCmdRemove(Index).Enabled = True
            End If

        End If
		Exit Sub
		
ErrorHandler: 
		Assert(False, "frmToolbars::tbActiveLarge_ButtonClick()")
		Resume Next
	End Sub
	''' <summary>
	''' Same logic for the small strips; which handler fires depends on the size chosen for the bar.
	''' </summary>
	Private Sub arrTbActiveSmall_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles _tbActiveSmall_0.ItemClicked, _tbActiveSmall_1.ItemClicked
		Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
		Dim Index As Short = GetObjectIndex(arrTbActiveSmall, eventSender)
		
		On Error GoTo ErrorHandler

        ' don't allow this click if the button is ToolStripSeparator
        If TypeOf Button Is ToolStripButton Then
            If ReferenceEquals(SelectedActiveButton, Button) Then
                cmdRemove_Click(arrCmdRemove(Index), New System.EventArgs())
            Else
                If Not SelectedInactiveButton Is Nothing Then
                    SelectedInactiveButton.Checked = False
                    SelectedInactiveButton = Nothing
                End If
                ButtonClicked(arrTbActiveSmall(Index), CType(Button, ToolStripButton))
                SelectedActiveButton = CType(Button, ToolStripButton)
                arrCmdLeft(Index).Enabled = True
                arrCmdRight(Index).Enabled = True
                arrCmdAdd(Index).Enabled = False
                arrCmdRemove(Index).Enabled = True
            End If

        End If
		Exit Sub
		
ErrorHandler: 
		Assert(False, "frmToolbars::arrTbActiveSmall_ButtonClick()")
		Resume Next
	End Sub
	
	''' <summary>
	''' Click on an available item: a second click on the selected one adds it through cmdAdd_Click;
	''' otherwise the active selection is cleared and only Add is enabled, with Left and Right left
	''' as they were.
	''' </summary>
	Private Sub tbInactive_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles _tbInactive_0.ItemClicked, _tbInactive_1.ItemClicked, _tbInactive_2.ItemClicked, _tbInactive_3.ItemClicked
		Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
		Dim Index As Short = GetObjectIndex(arrTBInactive, eventSender)
		
		On Error GoTo ErrorHandler
        ' don't allow this click if the button is ToolStripSeparator
        If TypeOf Button Is ToolStripButton Then
            If ReferenceEquals(SelectedInactiveButton, Button) Then
                cmdAdd_Click(arrCmdAdd(Index), New System.EventArgs())
            Else
                If Not SelectedActiveButton Is Nothing Then
                    SelectedActiveButton.Checked = False
                    SelectedActiveButton = Nothing
                End If
                ButtonClicked(arrTBInactive(Index), CType(Button, ToolStripButton))
                SelectedInactiveButton = CType(Button, ToolStripButton)
                arrCmdRemove(Index).Enabled = False
                arrCmdAdd(Index).Enabled = True
            End If
        End If
        Exit Sub

ErrorHandler:
        Assert(False, "frmToolbars::tbInactive_ButtonClick()")
        Resume Next
    End Sub

	''' <summary>
	''' All four name boxes share this handler. When focus lands on a box that is not on the current
	''' tab, a Tab keystroke moves focus on; otherwise the whole name is selected so typing replaces
	''' it, and it is read aloud.
	''' </summary>
	Private Sub txtToolbarName_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _txtToolbarName_0.Enter, _txtToolbarName_1.Enter, _txtToolbarName_2.Enter, _txtToolbarName_3.Enter
		Dim Index As Short = GetObjectIndex(arrTxtToolbarName, eventSender)
		
		On Error GoTo ErrorHandler
		
		If tabToolbars.SelectedIndex <> Index Then
			System.Windows.Forms.SendKeys.Send("{Tab}")
		End If
		With arrTxtToolbarName(Index)
			.SelectionStart = 0
			.SelectionLength = Len(.Text)
		End With
		SpeakButton(GetMsg(8462) & arrTxtToolbarName(Index).Text)
		Exit Sub
		
ErrorHandler: 
		Assert(False, "frmToolbars::txtToolbarName_GotFocus()")
		Resume Next
	End Sub
End Class
