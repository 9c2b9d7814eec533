Option Strict Off
Option Explicit On
Friend Class frmZoneProps
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Starts True so CheckedChanged handlers ignore changes made while the form is built; the
    ''' constructor clears it after InitializeComponent and Load sets it again.
    ''' </summary>
    Private IsInitializing As Boolean = True
    Private bMultipleZones As Boolean

	Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
		HelpModule.HelpTopic("dboxes/tools_menu/db_zone_props")
	End Sub
	
	Private Sub LoadDesignerText()
		Text = GetMsg(8774)
		chkWarn.Text = GetMsg(8770)
		cmdHelp.Text = GetMsg(1002)
		cmdCancel.Text = GetMsg(1001)
		cmdOK.Text = GetMsg(1000)
		Frame1.Text = GetMsg(8775)
		chkOverride.Text = GetMsg(8766)
		chkSecondary.Text = GetMsg(8769)
		chkGraphic.Text = GetMsg(8765)
		chkPrimary.Text = GetMsg(8767)
		OrderLabel.Text = GetMsg(8768)
		chkSilent.Text = GetMsg(10482) 'Silent
		ToolTip1.SetToolTip(cmdCancel, GetMsg(1011))
		ToolTip1.SetToolTip(cmdOK, GetMsg(1010))
		ToolTip1.SetToolTip(chkSecondary, GetMsg(4600))
		ToolTip1.SetToolTip(chkGraphic, GetMsg(8776))
		ToolTip1.SetToolTip(chkPrimary, GetMsg(4600))
		ToolTip1.SetToolTip(tbZoneNumber, GetMsg(8777))
		InjectBoundsIntoWinForm(Me)
	End Sub

    Private Sub frmZoneProps_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        LoadDesignerText()
        IsInitializing = True
        ' A ZoneSelect of 0 means several zones are selected in selectedZones.
        bMultipleZones = (ZoneSelect = 0)

        chkPrimary.Checked = False
        chkSecondary.Checked = False
        chkGraphic.Checked = False
        chkOverride.Checked = False

        If ZoneSelect = 0 Then
            'MULTIPLE ZONES SELECTED - if they are all the same type, check that type
            ' Count the zone types, and check the first type if there are any, then check the second type, etc.
            'AND - If they are all silent or not silent, check that
            Dim bAllOneType As Boolean = True
            Dim iPrimaryCount As Short = 0, iSecondaryCount As Short = 0, iGraphicCount As Short = 0, iOverrideCount As Short = 0
            Dim bAllSilentsTheSame As Boolean = True, lastSilentValue As Boolean
            For i As Short = 0 To selectedZones.Count - 1
                Select Case ZoneType(selectedZones.Item(i))
                    Case 1 ' primary
                        iPrimaryCount += 1
                    Case 2 ' secondary
                        iSecondaryCount += 1
                    Case 3 ' graphic
                        iGraphicCount += 1
                    Case 4 ' override
                        iOverrideCount += 1
                End Select
                lastSilentValue = IsSilentZone(selectedZones.Item(i))
                If i > 0 Then
                    ' Comparing each zone with its predecessor is enough: all are equal exactly
                    ' when every neighbouring pair is.
                    If ZoneType(selectedZones.Item(i - 1)) <> ZoneType(selectedZones.Item(i)) Then bAllOneType = False
                    If IsSilentZone(selectedZones.Item(i - 1)) <> lastSilentValue Then bAllSilentsTheSame = False
                End If
            Next
            If iPrimaryCount = 0 Then
                chkPrimary.Checked = False
            Else
                If bAllOneType Then chkPrimary.Checked = True Else chkPrimary.CheckState = CheckState.Indeterminate
            End If
            If iSecondaryCount = 0 Then
                chkSecondary.Checked = False
            Else
                If bAllOneType Then chkSecondary.Checked = True Else chkSecondary.CheckState = CheckState.Indeterminate
            End If
            If iGraphicCount = 0 Then
                chkGraphic.Checked = False
            Else
                If bAllOneType Then chkGraphic.Checked = True Else chkGraphic.CheckState = CheckState.Indeterminate
            End If
            If iOverrideCount = 0 Then
                chkOverride.Checked = False
            Else
                If bAllOneType Then chkOverride.Checked = True Else chkOverride.CheckState = CheckState.Indeterminate
            End If
            ' When all flags match, this is their common value; with an empty selection it stays
            ' False.
            chkSilent.Checked = lastSilentValue
            If Not bAllSilentsTheSame Then
                chkSilent.CheckState = CheckState.Indeterminate
            End If


            ' Reading order and replacement text can't apply to several zones at once;
            ' CommitChanges uses LastMinorZone or LastMajorZone instead.
            chkOverride.Enabled = False
            tbAltText.Enabled = False
            tbZoneNumber.Enabled = False
            OrderLabel.Enabled = False
        Else
            'ONE ZONE SELECTED...
            ' Get the zone type of the selected zone
            Dim zType As Short = ZoneType(ZoneSelect)
            ' If the zone is of the returned type, check appropriate checkbox
            Select Case zType
                Case 3 ' graphic
                    chkGraphic.Checked = True
                Case 1 ' primary
                    chkPrimary.Checked = True
                Case 2 ' secondary
                    chkSecondary.Checked = True
                Case 4 ' override
                    chkOverride.Checked = True
            End Select
            ' Set the AltText/Override text
            tbAltText.Text = ZoneText(ZoneSelect)
            ' Now we set the Zone Order. If Zone is not primary or secondary, then the values will be blank (0)
            Dim iReadOrder As Short = ReadOrder(ZoneSelect)
            ' Override zones never show a reading order, even when ReadOrder is above 0.
            If (iReadOrder > 0) And (Not (zType = 4)) Then
                tbZoneNumber.Text = CStr(iReadOrder)
                EnableZoneNumberEtc(True)
            Else
                tbZoneNumber.Text = ""
                EnableZoneNumberEtc(False)
            End If

            chkSilent.Checked = IsSilentZone(ZoneSelect)

            ' Only primary and secondary zones can be silent.
            chkSilent.Enabled = zType = 1 Or zType = 2
            chkOverride.Enabled = True
            tbAltText.Enabled = zType = 4
            tbZoneNumber.Enabled = zType = 1 Or zType = 2
            OrderLabel.Enabled = tbZoneNumber.Enabled

        End If

        If bZoneEditorWarningDisabled Then
            chkWarn.CheckState = CheckState.Unchecked
        Else
            chkWarn.CheckState = CheckState.Checked
        End If

        ' Center Form
        Me.Top = CInt((Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))
        Me.Left = CInt((Screen.PrimaryScreen.Bounds.Width / 2) - (Me.Width / 2))
        IsInitializing = False
    End Sub
    Private Sub OKButton_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        ' Commit changes.
        ' Depending on which checkbox(es) are checked, we either change the zone type or put the text from the edit box into the zone record

        If bMultipleZones Then
            ' do multiple zones
            If chkSilent.CheckState <> CheckState.Indeterminate Then
                For i As Short = 0 To selectedZones.Count - 1
                    If chkSilent.Checked <> IsSilentZone(selectedZones.Item(i)) Then SetSilentZone(selectedZones.Item(i), chkSilent.Checked)
                Next
            End If
            ' multiple zones commit, starting with the lowest zone first...
            Dim orderedZones As New List(Of Short)(ZoneEditor.selectedZones)
            ' Sorted ascending so the lowest zone number is committed first.
            orderedZones.Sort()
            Dim failedZone As Short
            For z As Short = 0 To orderedZones.Count - 1
                ' Reset for each zone so a number left from the previous zone is not reused; -1
                ' means the zone kept its number.
                failedZone = -1
                ' Returning here leaves the dialog open and skips DisplayZones, but silent flags
                ' and zones already committed stay changed.
                If Not CommitChanges(orderedZones(z), failedZone, orderedZones, selectedZones) Then Exit Sub 'exit if changes can't be committed for some reason
                ' When the zone was moved, its entry in selectedZones is replaced with its new
                ' number so later commits find it where it now is.
                If Not failedZone = -1 Then
                    ' set ZoneEditor.selectedZones(z) to failedZone - so won't try to keep renumbering zones
                    For j As Short = 0 To selectedZones.Count - 1
                        If selectedZones.Item(j) = orderedZones.Item(z) Then
                            selectedZones.Item(j) = failedZone
                            Exit For
                        End If
                    Next
                End If
            Next
        Else
            ' do single zone
            If chkSilent.CheckState <> CheckState.Indeterminate Then
                If Not IsSilentZone(ZoneSelect) = chkSilent.Checked Then SetSilentZone(ZoneSelect, chkSilent.Checked)
            End If
            ' process ZoneSelect
            Dim failedZone As Short = -1
            If Not CommitChanges(ZoneSelect, failedZone) Then Exit Sub 'exit if changes can't be committed for some reason
            If failedZone <> -1 Then
                ' ZoneSelect follows the zone to its new number.
                ZoneSelect = failedZone
            End If
        End If
        DisplayZones()
        Close()
    End Sub

    ''' <summary>
    ''' The type comes from the first checked box among primary, secondary, override and graphic;
    ''' with none checked the zone keeps its type. Returns False on an unparsable reading order, a
    ''' failed renumber, or when the user declines empty override text.
    ''' </summary>
    Private Function CommitChanges(ByVal zNum As Short, ByRef newZoneNumber As Short, Optional ByRef znList As List(Of Short) = Nothing, Optional ByRef znList2 As List(Of Short) = Nothing) As Boolean
        ' this function adapted from OKButton_Click, so we can reuse some code here.
        ' params:
        '       ByVal zNum As Short
        '       ByRef newZoneNumber As Short
        '       Optional ByRef znList As List(Of Short) - list of selected zone numbers (used only by multiple zones commit)
        '       Optional ByRef znList2 As List(Of Short) - list of selected zone numbers (used only by multiple zones commit)
        'returns true/false depending on ZoneRenumber results

        Dim zType As Short 'zone type
        Dim iReadOrder As Short 'zone number sought
        ' An Indeterminate box (a type only some of the selected zones have) reads as Checked, so
        ' CheckState is tested: only a box the user checked changes the type.
        If chkPrimary.CheckState = CheckState.Checked Or chkSecondary.CheckState = CheckState.Checked Then ' if adding zone to reading order
            If chkPrimary.CheckState = CheckState.Checked Then
                zType = 1 'primary
            ElseIf chkSecondary.Checked Then
                zType = 2 'secondary
            End If
            ZoneTypeChange(zNum, zType) ' make the change.
            ' next, renumber zones
            'What is the zone number in the edit box? 
            ' (intended to be next number - might be invalid?)
            If bMultipleZones Then
                If chkSecondary.CheckState = CheckState.Checked Then
                    iReadOrder = LastMinorZone()
                Else
                    iReadOrder = LastMajorZone()
                End If
            Else
                If Not Integer.TryParse(tbZoneNumber.Text, iReadOrder) Then
                Dim msg As String = GetMsg(8772)
                DALNELIOBox(msg, "", MB_OK, MB_ICONEXCLAMATION, False, Me.Handle.ToInt32())
                Return False
            End If
            End If
            ' renumber zones
            Dim newZone As Short = ZoneFromReadOrder(iReadOrder)
            Dim oldZone As Short = zNum
            ' store requested zone number in case conflict
            If newZone <> oldZone Then
                ' Holds the target number before renumbering and is set back to oldZone on
                ' failure.
                newZoneNumber = newZone
                If Not ZoneRenumber(oldZone, newZone, znList, znList2) Then
                    newZoneNumber = oldZone
                    DALNELIOBox(GetMsg(8771), "", MB_OK, MB_ICONINFORMATION, False, Me.Handle.ToInt32())
                    Return False
                End If
            End If
        ElseIf chkOverride.CheckState = CheckState.Checked Then ' Override
            If Len(tbAltText.Text) = 0 Then
                Dim sMsg As String = GetMsg(8773)
                ' Only OK continues with empty replacement text.
                If DALNELIOBox(sMsg, "", tagArgs1.MB_OKCANCEL, -1, False, 0) <> tagArgs1.IDOK Then Return False
            End If
            ZoneTypeChange(ZoneSelect, Z_OVERRIDE)
            ZoneTextChange(zNum, tbAltText.Text)
        ElseIf chkGraphic.CheckState = CheckState.Checked Then ' Graphic Zone
            ZoneTypeChange(zNum, Z_GRAPHIC)
        End If
        Return True
    End Function
	
	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		
        Close()
		
	End Sub
	
    Private Sub EnableZoneNumberEtc(ByVal Enable As Boolean)
        ' Does nothing for multiple zones, so the fields disabled in Load stay disabled.
        If Not bMultipleZones Then
            tbZoneNumber.Enabled = Enable
            OrderLabel.Enabled = Enable
            tbAltText.Enabled = chkOverride.Checked
            chkSilent.Enabled = chkPrimary.Checked OrElse chkSecondary.Checked
        End If
    End Sub

    Private Sub chkPrimary_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPrimary.CheckedChanged
        If IsInitializing Then Exit Sub
        If sender.Checked Then
            ChangeCheckStates(True, False, False, False)
            EnableZoneNumberEtc(True)
            ' Suggests the last primary reading order as the number for this zone.
            tbZoneNumber.Text = CStr(ZoneEditor.LastMajorZone)
        Else
            ' Unchecking a box checks the next in the cycle primary, secondary, graphic, override,
            ' primary, so one type always stays selected.
            chkSecondary.Checked = True
        End If
    End Sub
    Private Sub chkSecondary_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSecondary.CheckedChanged
        If IsInitializing Then Exit Sub
        If sender.Checked Then
            ChangeCheckStates(False, True, False, False)
            EnableZoneNumberEtc(True)
            tbZoneNumber.Text = CStr(ZoneEditor.LastMinorZone)
        Else
            chkGraphic.Checked = True
        End If
    End Sub

    Private Sub chkGraphic_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkGraphic.CheckedChanged
        If IsInitializing Then Exit Sub
        If sender.Checked Then
            ChangeCheckStates(False, False, True, False)
            EnableZoneNumberEtc(False)
        Else
            chkOverride.Checked = True
        End If
    End Sub

    Private Sub chkOverride_CheckedChanged1(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOverride.CheckedChanged
        If IsInitializing Then Exit Sub
        If sender.Checked Then
            ChangeCheckStates(False, False, False, True)
            EnableZoneNumberEtc(False)
        Else
            chkPrimary.Checked = True
        End If
    End Sub
    Private Sub ChangeCheckStates(ByVal pState As Boolean, ByVal sState As Boolean, ByVal gState As Boolean, ByVal oState As Boolean)
        ' Suppresses the CheckedChanged handlers while the four boxes are set, so they don't
        ' cascade. It always ends False, so it is only called from handlers, never during Load.
        IsInitializing = True
        chkPrimary.Checked = pState
        chkSecondary.Checked = sState
        chkGraphic.Checked = gState
        chkOverride.Checked = oState
        IsInitializing = False
    End Sub

    Private Sub chkWarn_CheckedChanged( _
                ByVal sender As System.Object, _
                ByVal e As System.EventArgs) _
                Handles chkWarn.CheckedChanged

        Dim wasDisabled As Boolean = bZoneEditorWarningDisabled

        ' Only Unchecked disables the warning; Indeterminate counts as enabled.
        bZoneEditorWarningDisabled = (chkWarn.CheckState = CheckState.Unchecked)
        ' Load sets the box from the stored flag, so that change exits here and nothing is saved.
        If wasDisabled = bZoneEditorWarningDisabled Then Exit Sub 'nothing changed

        If bZoneEditorWarningDisabled Then
            Dim sMsg As String
            sMsg = String.Format("{1}{0}{0}{2}", Environment.NewLine, GetMsg(10774), GetMsg(10775))

            ' A No answer returns before the preference is saved.
            If DALNELIOBox(sMsg, String.Empty, MB_YESNO, MB_ICONQUESTION, False, 0) = vbNo Then Exit Sub 'dont change it
        End If
        ' CStr stores the flag as "True" or "False".
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\HiddenSettings", "ZoneEditorWarningDisabled", CStr(bZoneEditorWarningDisabled))

    End Sub
End Class
