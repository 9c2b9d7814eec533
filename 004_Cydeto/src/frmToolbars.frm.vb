' Event handlers for a dialog that edits up to four toolbars, one per tab, whose per-toolbar
' controls sit in parallel arrays indexed by toolbar number. Each handler maps its sender to that
' number with GetObjectIndex, changes the toolbar, then announces the result through SpeakButton.
' Add and Remove work through the SelectedActiveButton and SelectedInactiveButton fields, and a
' button's ID is read from its Tag. Size changes, loaded defaults and loaded button sets all
' finish by calling RepositionSeparatorToggles, which moves the separator toggles for toolbars 0
' and 1 only. IsInitializing and bInitializingView stop handlers from acting on changes the code
' makes itself.
Option Compare Text
Option Strict Off
Option Explicit On

Partial Friend Class frmToolbars
    Inherits System.Windows.Forms.Form

#Region "Variables"


#End Region

#Region "Events"


    ''' <summary>
    ''' Shows or hides all four toggle panels (indices 0 to 3) together to match the checkbox, then
    ''' speaks the caption with its ampersand stripped plus one of two state messages. The
    ''' IsInitializing check keeps this silent while the form is being set up.
    ''' </summary>
    Private Sub chkToolbarToggles_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkToolbarToggles.CheckStateChanged
        On Error GoTo ErrorHandler
        If IsInitializing Then Exit Sub

        Dim nIndex As Short
        Dim lTBID As Short
        Dim strSpeak As String
        For lTBID = 0 To 3
            arrPctTBToggle(lTBID).Visible = (chkToolbarToggles.CheckState = CheckState.Checked)
        Next

        If chkToolbarToggles.CheckState = CheckState.Checked Then
            strSpeak = StripAmper(chkToolbarToggles.Text) & " " & GetMsg(1031)
        Else
            strSpeak = StripAmper(chkToolbarToggles.Text) & " " & GetMsg(1032)
        End If
        SpeakButton(strSpeak)

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::chkToolbarToggles_Click()")
        Resume Next
    End Sub

    Private Sub chkVisible_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _chkVisible_0.CheckStateChanged, _chkVisible_1.CheckStateChanged, _chkVisible_2.CheckStateChanged, _chkVisible_3.CheckStateChanged
        Dim nIndex As Short = GetObjectIndex(arrChkVisible, sender)

        On Error GoTo ErrorHandler
        ' When the control's toolbar index differs from the selected tab, a Tab keystroke is sent
        ' to move focus on; every per-toolbar Enter handler below repeats this check.
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If

        Dim strSpeak As String
        ' The phrase is a prefix message, the toolbar's name, and then one of two suffix messages
        ' chosen by the new check state.
        If arrChkVisible(nIndex).CheckState = CheckState.Checked Then
            strSpeak = GetMsg(8460) & arrTxtToolbarName(nIndex).Text & GetMsg(8377)
        Else
            strSpeak = GetMsg(8460) & arrTxtToolbarName(nIndex).Text & GetMsg(8376)
        End If
        SpeakButton(strSpeak)

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::chkVisible_CheckStateChanged()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds the same phrase as the check-change handler, so focusing the box and toggling it are
    ''' announced identically.
    ''' </summary>
    Private Sub chkVisible_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _chkVisible_0.Enter, _chkVisible_1.Enter, _chkVisible_2.Enter, _chkVisible_3.Enter
        Dim nIndex As Short = GetObjectIndex(arrChkVisible, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If

        Dim strSpeak As String
        If arrChkVisible(nIndex).CheckState = CheckState.Checked Then
            strSpeak = GetMsg(8460) & arrTxtToolbarName(nIndex).Text & GetMsg(8377)
        Else
            strSpeak = GetMsg(8460) & arrTxtToolbarName(nIndex).Text & GetMsg(8376)
        End If
        SpeakButton(strSpeak)
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::chkVisible_GotFocus()")
        Resume Next
    End Sub


    ''' <summary>
    ''' Moves the selected inactive button onto toolbar nIndex. Any active selection is unchecked
    ''' and dropped first, and the inactive selection is dropped whether or not a button is added.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdAdd_0.Click, _cmdAdd_1.Click, _cmdAdd_2.Click, _cmdAdd_3.Click
        Dim nIndex As Short = GetObjectIndex(arrCmdAdd, eventSender)
        Dim lTBButtonID As Short
        On Error GoTo ErrorHandler
        ' -1 is the "nothing selected" value; only IDs above 0 reach AddButton. For example, a Tag
        ' of "12" gives AddButton(nIndex, 12, True).
        lTBButtonID = -1

        If SelectedActiveButton IsNot Nothing Then
            SelectedActiveButton.Checked = False
            SelectedActiveButton = Nothing
        End If

        If SelectedInactiveButton IsNot Nothing Then
            ' If the Tag does not convert, the error handler resumes at the next line and the ID
            ' stays -1, so nothing is added.
            lTBButtonID = CShort(SelectedInactiveButton.Tag)
        End If
        SelectedInactiveButton = Nothing

        If lTBButtonID > 0 Then
            AddButton(nIndex, lTBButtonID, True)
            ' After the add no inactive button is selected, so Add is disabled while Remove and
            ' the move buttons are enabled.
            arrCmdAdd(nIndex).Enabled = False
            arrCmdRemove(nIndex).Enabled = True
            arrCmdLeft(nIndex).Enabled = True
            arrCmdRight(nIndex).Enabled = True
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdAdd_Click()")
        Resume Next
    End Sub

    Private Sub cmdAdd_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdAdd_0.Enter, _cmdAdd_1.Enter, _cmdAdd_2.Enter, _cmdAdd_3.Enter
        Dim nIndex As Short = GetObjectIndex(arrCmdAdd, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If

        ' The announcement joins a prefix message, the toolbar name and a common suffix message.
        SpeakButton(GetMsg(8392) & arrTxtToolbarName(nIndex).Text & GetMsg(8379))

        Exit Sub
ErrorHandler:
        Assert(False, "cmdAdd_GotFocus()")
    End Sub


    Private Sub cmdApply_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Click
        ' Nothing is saved unless every toolbar name passes validation.
        If ValidateToolbarNames() = False Then Exit Sub
        SaveChanges()
    End Sub

    Private Sub cmdApply_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdApply.Enter
        SpeakButton(GetMsg(8448))
    End Sub


    Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
        ' Closes without saving; OK reuses this after Apply has run.
        Me.Close()
    End Sub

    Private Sub cmdCancel_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Enter
        SpeakButton(GetMsg(8408))
    End Sub

    Private Sub cmdClear_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdClear_0.Click, _cmdClear_1.Click, _cmdClear_2.Click, _cmdClear_3.Click
        Dim nIndex As Short = GetObjectIndex(arrCmdClear, eventSender)
        Dim strMessage0 As String
        Dim strMessage1 As String
        On Error GoTo ErrorHandler
        ' Both confirmation texts take the toolbar name through the {0} placeholder of their
        ' formatted messages.
        strMessage0 = String.Format(GetMsg(10121), arrTxtToolbarName(nIndex).Text)
        strMessage1 = String.Format(GetMsg(10122), arrTxtToolbarName(nIndex).Text)
        ' Answering No cancels the clear and leaves the toolbar unchanged.
        If DALNELIOBox(strMessage0, strMessage1, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then Exit Sub

        ' Because errors resume at the next statement, the cursor is still restored to the default
        ' if a step below fails.
        ChangePointers(Cursors.WaitCursor)

        ' After a clear no button is selected, so all four move buttons are disabled before the
        ' buttons are removed.
        arrCmdAdd(nIndex).Enabled = False
        arrCmdRemove(nIndex).Enabled = False
        arrCmdLeft(nIndex).Enabled = False
        arrCmdRight(nIndex).Enabled = False
        ClearSelectedButton()
        RemoveAllButtons(nIndex)
        ChangePointers(Cursors.Default)

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdClear_Click()")
        Resume Next
    End Sub

    Private Sub cmdClear_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdClear_0.Enter, _cmdClear_1.Enter, _cmdClear_2.Enter, _cmdClear_3.Enter
        Dim nIndex As Short = GetObjectIndex(arrCmdClear, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If

        SpeakButton(GetMsg(8444) & arrTxtToolbarName(nIndex).Text & GetMsg(8379))

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdClear_GotFocus()")
        Resume Next
    End Sub


    Private Sub cmdDefault_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdDefault_0.Click, _cmdDefault_1.Click, _cmdDefault_2.Click, _cmdDefault_3.Click
        Dim nIndex As Short = GetObjectIndex(arrCmdDefault, eventSender)
        Dim strMessage0 As String
        Dim strMessage1 As String
        On Error GoTo ErrorHandler
        strMessage0 = String.Format(GetMsg(10120), arrTxtToolbarName(nIndex).Text)
        strMessage1 = String.Format(GetMsg(10123), arrTxtToolbarName(nIndex).Text)
        ' Answering No keeps the current buttons.
        If DALNELIOBox(strMessage0, strMessage1, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then Exit Sub

        ' The selection is cleared before the defaults load, and the toggles are repositioned
        ' afterwards because the button positions have changed.
        ChangePointers(Cursors.WaitCursor)
        ClearSelectedButton()
        LoadDefaults(nIndex)

        ' This has an effect only for toolbars 0 and 1; for the others the call returns at once.
        RepositionSeparatorToggles(nIndex)

        ChangePointers(Cursors.Default)
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdDefault_Click()")
        Resume Next
    End Sub

    Private Sub cmdDefault_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdDefault_0.Enter, _cmdDefault_1.Enter, _cmdDefault_2.Enter, _cmdDefault_3.Enter
        Dim nIndex As Short = GetObjectIndex(arrCmdDefault, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        ' Unlike the other Enter handlers, this one puts the toolbar name into a single formatted
        ' message.
        SpeakButton(String.Format(GetMsg(10124), arrTxtToolbarName(nIndex).Text))
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdDefault_GotFocus()")
        Resume Next
    End Sub


    Private Sub cmdHelp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHelp.Click
        HelpTopic("dboxes/tools_menu/db_custom_toolbars")
    End Sub


    Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
        On Error GoTo ErrorHandler
        ' Apply must run before Cancel closes the form. Apply validates the names again, so they
        ' are checked twice on this path.
        If ValidateToolbarNames() = False Then Exit Sub
        cmdApply.PerformClick()
        cmdCancel.PerformClick()

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdOK_Click()")
        Resume Next
    End Sub

    Private Sub cmdOK_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Enter
        SpeakButton(GetMsg(8449))
    End Sub


    ''' <summary>
    ''' Removes the selected active button from toolbar nIndex, using the same -1 sentinel and
    ''' Tag-based ID as Add. For example, a Tag of "7" calls RemoveButton(nIndex, "7").
    ''' </summary>
    Private Sub cmdRemove_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdRemove_0.Click, _cmdRemove_1.Click, _cmdRemove_2.Click, _cmdRemove_3.Click
        Dim lTBButtonID As Short
        Dim nIndex As Short = GetObjectIndex(arrCmdRemove, eventSender)
        On Error GoTo ErrorHandler
        lTBButtonID = -1
        If SelectedActiveButton IsNot Nothing Then
            lTBButtonID = CShort(SelectedActiveButton.Tag)
        End If
        SelectedActiveButton = Nothing

        If lTBButtonID > 0 Then
            RemoveButton(nIndex, CStr(lTBButtonID))
            ' Both selections are now empty, so all four move buttons are disabled.
            arrCmdAdd(nIndex).Enabled = False
            arrCmdRemove(nIndex).Enabled = False
            arrCmdLeft(nIndex).Enabled = False
            arrCmdRight(nIndex).Enabled = False
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::cmdRemove_GotFocus()")
        Resume Next
    End Sub

    Private Sub cmdRemove_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _cmdRemove_0.Enter, _cmdRemove_1.Enter, _cmdRemove_2.Enter, _cmdRemove_3.Enter
        Dim nIndex As Short = GetObjectIndex(arrCmdRemove, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        SpeakButton(String.Format(GetMsg(10196), arrTxtToolbarName(nIndex).Text))

        Exit Sub
ErrorHandler:
        Assert(False, "cmdRemove_GotFocus()")
    End Sub


    Private Sub cmdSaveButtonSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveButtonSet.Click
        Dim strName As String
        Dim bVal As Boolean
        Dim nViewCount As Short
        Dim lView As Short
        On Error GoTo ErrorHandler
        ' The shared name is reset before the modal frmButtonSet opens, so an empty result
        ' afterwards means no name was given and nothing is saved.
        SetButtonSetName("")
        frmButtonSet.ShowDialog()
        strName = GetButtonSetName()
        If strName = "" Then Exit Sub

        ' The previous WaitForAsync value is saved, set to True only for the duration of
        ' SaveButtonSet, and then restored.
        bVal = KWSA.WaitForAsync
        KWSA.WaitForAsync = True
        SaveButtonSet(strName)
        KWSA.WaitForAsync = bVal

        InitViewList()
        ' The flag tells comboView_SelectedIndexChanged that this selection comes from code, so
        ' choosing the new set does not prompt the user or reload it.
        bInitializingView = True
        'select the current button set name
        For lView = 1 To comboView.Items.Count - 1
            If CStr(comboView.Items(lView)) = strName Then
                comboView.SelectedIndex = lView
                Exit For
            End If
        Next
        ' The flag is reset here as well because the change event clears it only when it fires. If
        ' the name was not found, or the index did not change, a flag left True would swallow the
        ' user's next choice.
        bInitializingView = False
        BuildToolbarButtonSetMenu()

        Exit Sub
ErrorHandler:
        ' Clears the flag so that an error part-way through does not leave later view choices
        ' ignored.
        bInitializingView = False
        Assert(False, "frmToolbars::cmdSaveButtonSet_Click()")
        Resume Next
    End Sub

    Private Sub cmdSaveButtonSet_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSaveButtonSet.Enter
        SpeakButton(GetMsg(8446))
    End Sub


    ''' <summary>
    ''' Rebuilds both the large and small strips of a toolbar so they hold the same buttons, then
    ''' shows the one the combo selects. Selected index 1 means small and any other index means
    ''' large.
    ''' </summary>
    Private Sub comboSize_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _comboSize_0.SelectedIndexChanged, _comboSize_1.SelectedIndexChanged
        If IsInitializing Then Exit Sub
        Dim nIndex As Short = GetObjectIndex(arrComboSize, eventSender)
        Dim lCount, lCount2 As Short
        Dim lIndex As String
        Dim lNumRealNewButtons As Short
        On Error GoTo ErrorHandler

        ChangePointers(Cursors.WaitCursor)
        ClearSelectedButton()

        lNumRealNewButtons = 0
        'When the buttons change size, convert between buttonLists
        If arrTbActiveLarge(nIndex).Visible Then
            For lCount2 = 1 To GetButtonListCount()
                DeleteButton(arrTbActiveSmall(nIndex), CStr(lCount2))
            Next

            For lCount = 0 To arrTbActiveLarge(nIndex).Items.Count - 1
                lIndex = CStr(arrTbActiveLarge(nIndex).Items.Item(lCount).Tag)
                If ButtonIsSeparator(lIndex) = False Then
                    lNumRealNewButtons = lNumRealNewButtons + 1
                    CreateButton(arrTbActiveSmall(nIndex), lIndex)
                Else
                    ' Separators are not recreated; only their visibility is copied, item by item
                    ' at the same index, so both strips must hold their separators at the same
                    ' positions.
                    arrTbActiveSmall(nIndex).Items.Item(lCount).Visible = arrTbActiveLarge(nIndex).Items.Item(lCount).Visible
                End If
            Next
        End If

        ' This step runs in both cases. When the small strip was already visible, it is the only
        ' source.
        For lCount2 = 1 To GetButtonListCount()
            DeleteButton(arrTbActiveLarge(nIndex), CStr(lCount2))
        Next

        For lCount = 0 To arrTbActiveSmall(nIndex).Items.Count - 1
            lIndex = CStr(arrTbActiveSmall(nIndex).Items.Item(lCount).Tag)
            If ButtonIsSeparator(lIndex) = False Then
                lNumRealNewButtons = lNumRealNewButtons + 1
                CreateButton(arrTbActiveLarge(nIndex), lIndex)
            Else
                arrTbActiveLarge(nIndex).Items.Item(lCount).Visible = arrTbActiveSmall(nIndex).Items.Item(lCount).Visible
            End If
        Next

        ' For example, choosing index 1 hides the large strip, shows the small one and resizes the
        ' toggle panel to the small strip's height.
        If arrComboSize(nIndex).SelectedIndex = 1 Then
            arrTbActiveLarge(nIndex).Visible = False
            arrTbActiveSmall(nIndex).Visible = True
            arrPctTBToggle(nIndex).Height = arrTbActiveSmall(nIndex).Height
        Else
            arrTbActiveSmall(nIndex).Visible = False
            arrTbActiveLarge(nIndex).Visible = True
            arrPctTBToggle(nIndex).Height = arrTbActiveLarge(nIndex).Height
        End If

        RepositionSeparatorToggles(nIndex)

        ChangePointers(Cursors.Default)
        ' Speaks the size text and toolbar name, the same phrase comboSize_Enter uses.
        SpeakButton(arrComboSize(nIndex).Text & " " & _
                    arrTxtToolbarName(nIndex).Text & GetMsg(8379))

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::comboSize_Click()")
        Resume Next
    End Sub

    Private Sub comboSize_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _comboSize_0.Enter, _comboSize_1.Enter
        Dim nIndex As Short = GetObjectIndex(arrComboSize, eventSender)
        On Error GoTo ErrorHandler
        If tabToolbars.SelectedIndex <> nIndex Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If

        SpeakButton(arrComboSize(nIndex).Text & " " & arrTxtToolbarName(nIndex).Text & GetMsg(8379))

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::comboSize_GotFocus()")
        Resume Next
    End Sub

    Private Sub comboView_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles comboView.Enter
        With comboView
            Dim strText As String = .Text
            SpeakButton(strText)
            .Text = strText
        End With
    End Sub
    Private Sub comboView_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles comboView.SelectedIndexChanged
        Dim strMessage0 As String
        Dim strMessage1 As String
        On Error GoTo ErrorHandler
        If IsInitializing Then Exit Sub
        ' Entry 0 and programmatic changes are ignored. The flag is cleared here so that only the
        ' one change made by code is skipped.
        If bInitializingView Or comboView.SelectedIndex = 0 Then
            bInitializingView = False
            Exit Sub
        End If
        strMessage0 = String.Format(GetMsg(10108), comboView.Text)
        strMessage1 = String.Format(GetMsg(10109), comboView.Text)
        ' Answering No leaves the current set in place.
        If DALNELIOBox(strMessage0, strMessage1, MB_YESNO, MB_ICONQUESTION, False, Me.Handle.ToInt32) = IDNO Then
            ' The flag is set while reverting to LastViewIndex so the revert does not prompt
            ' again, and it is cleared afterwards in case no change event fired.
            bInitializingView = True
            comboView.SelectedIndex = LastViewIndex
            bInitializingView = False
            Exit Sub
        End If
        KWSLogDataPoint(Datapoints.ActionIndex.TOOLBARSETAPPLIED, comboView.Text)
        ChangePointers(Cursors.WaitCursor)
        ' LastViewIndex is recorded only after the user confirms, so a later "No" reverts to the
        ' last set that was actually applied.
        LastViewIndex = CShort(comboView.SelectedIndex)

        ClearSelectedButton()
        LoadButtonSet(comboView.Text)

        ' Only the currently selected tab's toggles are repositioned after the set loads.
        RepositionSeparatorToggles(CShort(tabToolbars.SelectedIndex))

        ChangePointers(Cursors.Default)
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::comboView_Click()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Places one separator toggle under each real button of toolbar 0 or 1, on whichever strip is
    ''' visible, preferring the large one. Any other TBID, or both strips hidden, means nothing
    ''' moves.
    ''' </summary>
    Private Sub RepositionSeparatorToggles(ByVal TBID As Short)
        Dim sngRight As Single
        Dim nNumRealButtons As Short
        Dim lCount As Short
        On Error GoTo ErrorHandler
        If TBID <> 0 And TBID <> 1 Then Exit Sub

        Dim tbActive As ToolStrip
        If arrTbActiveLarge(TBID).Visible = True Then
            tbActive = arrTbActiveLarge(TBID)
        Else
            tbActive = arrTbActiveSmall(TBID)
        End If
        If tbActive.Visible = False Then Exit Sub

        ' The loop runs from 1, matching the 1-based indexing of arrPBSep0 and arrPBSep1.
        nNumRealButtons = GetNumRealButtons(tbActive)

        For lCount = 1 To nNumRealButtons
            If TBID = 0 Then
                ' Each toggle sits 4 units below the strip's bottom edge.
                arrPBSep0(lCount).Top = tbActive.Top + tbActive.Height + 4
                ' Each real button is assumed to be followed by one separator, so the Nth button
                ' sits at item index 2N-2. For example, button 1 is item 0 and button 3 is item 4.
                ' The toggle goes at that button's right edge, offset by the strip's left.
                arrPBSep0(lCount).Left = tbActive.Items(lCount * 2 - 2).Bounds.Right + tbActive.Left
            ElseIf TBID = 1 Then
                arrPBSep1(lCount).Top = tbActive.Top + tbActive.Height + 4
                arrPBSep1(lCount).Left = tbActive.Items(lCount * 2 - 2).Bounds.Right + tbActive.Left
            End If
        Next

        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::RepositionSeparatorToggles()")
        Resume Next
    End Sub


    ''' <summary>
    ''' Runs its work only on the first activation of this form instance, guarded by
    ''' bAlreadyActivated. It positions the toggles for both toolbars and sizes their panels.
    ''' </summary>
    Private Sub frmToolbars_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        On Error GoTo ErrorHandler

        If IsInitializing Then Exit Sub

        If bAlreadyActivated Then Exit Sub
        bAlreadyActivated = True

        RepositionSeparatorToggles(0)
        RepositionSeparatorToggles(1)

        ' A saved size of 1 selects the small strip's height, the same mapping the size combo's
        ' index 1 uses; any other value selects the large strip's height.
        If gTBSize_0 = 1 Then
            arrPctTBToggle(0).Height = arrTbActiveSmall(0).Height
        Else
            arrPctTBToggle(0).Height = arrTbActiveLarge(0).Height
        End If
        If gTBSize_1 = 1 Then
            arrPctTBToggle(1).Height = arrTbActiveSmall(1).Height
        Else
            arrPctTBToggle(1).Height = arrTbActiveLarge(1).Height
        End If
        Exit Sub
ErrorHandler:
        Assert(False, "frmToolbars::Form_Activate()")
        Resume Next
    End Sub
#End Region

End Class
