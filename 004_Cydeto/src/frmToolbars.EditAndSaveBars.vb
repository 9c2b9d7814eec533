Option Compare Text
Option Explicit On

''' --------------------------------------------------------------------------------
''' <summary>Represents the "Customize" dialog for Welnemex's toolbars.</summary>
''' --------------------------------------------------------------------------------
Partial Friend Class frmToolbars
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    ' Define Separator Buttons

    ' Keeps track of when the Highlights on TB0/Lg and TB1/Sm have been swapped somewhere within the customize dialog.

    ' Array used to hold the order that buttons are added/removed from toolbars.

#End Region

#Region "Initialization/Saving"

    ''' --------------------------------------------------------------------------------
    '''  <summary>Initializes the "Combo Bar 1" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub InitTab2()

        Dim i As Short
        Dim j As Short
        Dim temp() As Short
        Dim ActiveButtonCount As Short

        On Error GoTo ErrHandler

        arrTBActive(2).Items.Clear()         'first, clear toolbar
        arrTBInactive(2).Items.Clear()

        arrTBActive(2).Top = 16

        ' MoveButton reads this Tag back to tell which toolbar a strip belongs to.
        arrTBActive(2).Tag = CShort(2)       ' store respective toolbar id number in the tag property
        arrTBInactive(2).Tag = CShort(2)

        'set toolbar name in tabs
        tabToolbars.TabPages(2).Text = Toolbars.ToolbarName_2
        arrTxtToolbarName(2).Text = tabToolbars.TabPages(2).Text

        'disable buttons that don't apply
        arrCmdAdd(2).Enabled = False
        arrCmdRemove(2).Enabled = False
        arrCmdLeft(2).Enabled = False
        arrCmdRight(2).Enabled = False

        arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Unchecked
        If gTBVisible_2 Then arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Checked

        ' fill toolbar with images/buttons
        ActiveButtonCount = 0
        ReDim temp(0)
        ' Every id in the control list is looked up. Ids in RemovedButtons go on neither strip.
        For i = 1 To Toolbars.GetControlListCount()
            If Not Toolbars.RemovedButtons.Contains(i) Then
                j = Toolbars.GetTBButtonPos(2, i)
                ' button is visible on active toolbar
                If j > -1 Then
                    If ActiveButtonCount < 1 Then
                        ' The first hit resizes without Preserve. Only index 0 could hold a value
                        ' yet, and it is never read.
                        ReDim temp(j)
                        ActiveButtonCount = j
                    ElseIf ActiveButtonCount < j Then
                        ReDim Preserve temp(j)
                        ActiveButtonCount = j
                    End If
                    temp(j) = i
                    ' button is on inactive toolbar
                Else
                    CreateButton(arrTBInactive(2), CStr(i))
                End If

            End If
        Next i

        ' fill active toolbar with images/buttons
        i = ActiveButtonCount
        ' Buttons are created in position order and empty slots (0) are skipped. Id 7 at position
        ' 1 and id 4 at position 3 give temp = {_, 7, 0, 4}, so the strip shows 7 then 4. A button
        ' at position 0 is never created.
        For j = 1 To i
            If temp(j) > 0 Then
                CreateButton(arrTBActive(2), CStr(temp(j)))
            End If
        Next j

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::InitTab2()")
        ' Resume Next continues after the asserted error, so one failing step does not stop the
        ' rest of the fill.
        Resume Next

    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Initializes the "Combo Bar 2" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub InitTab3()
        Dim i As Short
        Dim j As Short
        Dim temp() As Short
        Dim ActiveButtonCount As Short

        On Error GoTo ErrHandler

        arrTBActive(3).Items.Clear()         'first, clear toolbar
        arrTBInactive(3).Items.Clear()

        arrTBActive(3).Top = 16

        arrTBActive(3).Tag = CShort(3)       ' store respective toolbar id number in the tag property
        arrTBInactive(3).Tag = CShort(3)

        'set toolbar name in tabs
        tabToolbars.TabPages(3).Text = Toolbars.ToolbarName_3
        arrTxtToolbarName(3).Text = tabToolbars.TabPages(3).Text

        'disable buttons that don't apply
        arrCmdAdd(3).Enabled = False
        arrCmdRemove(3).Enabled = False
        arrCmdLeft(3).Enabled = False
        arrCmdRight(3).Enabled = False

        arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        If gTBVisible_3 Then arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Checked

        ' fill toolbar with images/buttons
        ActiveButtonCount = 0
        ReDim temp(0)
        For i = 1 To Toolbars.GetControlListCount()
            If Not Toolbars.RemovedButtons.Contains(i) Then
                j = Toolbars.GetTBButtonPos(3, i)
                ' button is visible on active toolbar
                If j > -1 Then
                    If ActiveButtonCount < 1 Then
                        ReDim temp(j)
                        ActiveButtonCount = j
                    ElseIf ActiveButtonCount < j Then
                        ReDim Preserve temp(j)
                        ActiveButtonCount = j
                    End If
                    temp(j) = i
                    ' button is on inactive toolbar
                Else
                    CreateButton(arrTBInactive(3), CStr(i))
                End If
            End If
        Next i

        ' fill active toolbar with images/buttons
        i = ActiveButtonCount
        For j = 1 To i
            If temp(j) > 0 Then
                CreateButton(arrTBActive(3), CStr(temp(j)))
            End If
        Next j

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::InitTab3()")
        Resume Next
    End Sub

#End Region

#Region "Add/Remove/Move/Save/Visibility"

    ''' --------------------------------------------------------------------------------
    '''  <summary>Populates the toolbar size combo box on the General tab.</summary>
    ''' --------------------------------------------------------------------------------
    ''' <param name="nComboNum">The index of the combo box to populate - 0 for
    ''' toolbar 1 and 1 for toolbar 2.</param>
    Private Sub PopulateSizeCombo(ByVal nComboNum As Short)
        On Error GoTo ErrHandler

        Dim objLocal As System.Windows.Forms.ComboBox
        objLocal = arrComboSize(nComboNum)
        objLocal.Items.Clear()
        ' Item order is the size code: index 1 selects the small strip elsewhere, and SaveTab0 and
        ' SaveTab1 store the index directly.
        objLocal.Items.Add(GetMsg(10476)) 'Standard Size Icons
        objLocal.Items.Add(GetMsg(8453)) 'Compact
        objLocal.Items.Add(GetMsg(10474)) 'Large Icons
        objLocal.SelectedIndex = 0

        objLocal = Nothing

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::PopulateSizeCombo()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Marks when the Highlights have been swapped on TB0/Lg or TB1/Sm</summary>
    ''' --------------------------------------------------------------------------------
    ''' <param name="ToolbarNum">The toolbar id number of the button that was moved.</param>
    ''' <param name="ButtonID">The button id number of the button that was moved.</param>
    Private Sub MarkMostRecentHLChanges(ByVal ToolbarNum As Short, Optional ByVal ButtonID As Short = Nothing)
        Dim ArrPos As Short

        ' We only care about TB0/Lg and TB1/Sm
        If ToolbarNum = 2 Or ToolbarNum = 3 Then
            Return
        End If

        ' If we're dealing with an individual button...
        If ButtonID <> Nothing Then
            ArrPos = Array.IndexOf(hlArray, ButtonID)

            ' If the button is in the array (that is, if the button has a highlight on the other highlights page)
            ' then mark when the most recent change occurred.
            If ArrPos >= 0 Then
                ' If we're adding/removing a button from TB0/Lg, highlights have been swapped "from" TB1/Sm
                If ToolbarNum = 0 Then
                    tempTB1HLChangeMostRecently = False
                Else
                    tempTB1HLChangeMostRecently = True
                End If
            End If
        Else
            ' If we're removing ALL buttons from the toolbar, immediately mark that
            If ToolbarNum = 0 Then
                tempTB1HLChangeMostRecently = False
            Else
                tempTB1HLChangeMostRecently = True
            End If
        End If
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Move button from "Available Buttons" toolbar to "Active Buttons"
    '''  toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="ToolbarNum">The toolbar id number to add the button to.</param>
    '''  <param name="ButtonID">The button id number to add.</param>
    '''  <param name="Selected">Whether or not a button is selected when we add this. This
    '''                         generally occurs when a hotkey is used to add/remove a button.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub AddButton(ByVal ToolbarNum As Short, ByVal ButtonID As Short, ByVal Selected As Boolean)
        On Error GoTo ErrHandler

        Dim i As String
        Dim objFromTB As ToolStrip
        Dim objToTB As ToolStrip

        ' Mark when the highlights are getting swapped on TB0/Lg and TB1/Sm
        MarkMostRecentHLChanges(ToolbarNum, ButtonID)

        ' Set the default from
        objFromTB = arrTBInactive(ToolbarNum)

        ' Find the correct to object.
        If ToolbarNum = 0 Or ToolbarNum = 1 Then
            objToTB = arrTbActiveLarge(ToolbarNum)
            ' The small strip gets the button whenever it is showing. The large strip is the
            ' target only while the small one is hidden.
            If arrTbActiveSmall(ToolbarNum).Visible Then
                objToTB = arrTbActiveSmall(ToolbarNum)
            End If
        Else
            objToTB = arrTBActive(ToolbarNum)
        End If

        DeleteButton(objFromTB, CStr(ButtonID))
        CreateButton(objToTB, CStr(ButtonID))

        ' Get the index of the most recently added button
        Dim i2 As Short : i2 = objToTB.Items.Count - 1

        ' Added for instances where events don't fire (i.e. merging folders)
        Application.DoEvents()


        ' get image to be highlighted
        ' On the large toolbar, the newly created button will also have an associated separator. Account for this.
        '  (We are setting the selected button, so we want it to be highlighted. However, this happens after the
        '   associated separator is created, so the proper index is the newly created button - 1.
        If ToolbarNum = 0 Or ToolbarNum = 1 Then
            ' On toolbars 0 and 1 the new button is followed by its separator, so it is second
            ' from the end: with 6 items it sits at index 4.
            i2 -= 1
            ' Toolbars 0 and 1 map ids through the button list, and toolbars 2 and 3 through the
            ' control list. The resulting string is the key used to look up the item below.
            i = Toolbars.GetButtonListItem(CShort(objToTB.Items(i2).Tag))
        Else
            i = Toolbars.GetControlListItem(CShort(objToTB.Items(i2).Tag))
        End If

        If Selected = True Then
            SelectedActiveButton = CType(objToTB.Items.Item(i), ToolStripButton)
            SelectedActiveButton.Checked = True
        End If

        ' CC-55: Need to have buttons enabled if they are selected
        arrCmdLeft(ToolbarNum).Enabled = Selected
        arrCmdRight(ToolbarNum).Enabled = Selected

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::AddButton()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Moves a button from "Active Buttons" toolbar to the "Available Buttons"
    '''  toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="ToolbarNum">The toolbar id number to remove the button from.</param>
    '''  <param name="ButtonID">The button id number to remove.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub RemoveButton(ByVal ToolbarNum As Short, ByVal ButtonID As String)
        On Error GoTo ErrHandler

        Dim objFromTB As ToolStrip
        Dim objToTB As ToolStrip

        ' Mark when the highlights are getting swapped on TB0/Lg and TB1/Sm
        MarkMostRecentHLChanges(ToolbarNum, CShort(ButtonID))

        If ToolbarNum = 0 Or ToolbarNum = 1 Then
            objFromTB = arrTbActiveLarge(ToolbarNum)
            If arrTbActiveSmall(ToolbarNum).Visible Then
                objFromTB = arrTbActiveSmall(ToolbarNum)
            End If
        Else
            objFromTB = arrTBActive(ToolbarNum)
        End If

        objToTB = arrTBInactive(ToolbarNum)

        DeleteButton(objFromTB, ButtonID)
        CreateButton(objToTB, ButtonID)

        'CC-55: Need to reset enabled state to false since a button was removed
        arrCmdLeft(ToolbarNum).Enabled = False
        arrCmdRight(ToolbarNum).Enabled = False

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::RemoveButton()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    ''' <summary>Returns the key of a button on a toolbar being customized.</summary>
    ''' <param name="nToolbarNum">Toolbar id number that is being customized.</param>
    ''' <param name="nButtonNum">Button id number that is to be returned.</param>
    ''' <returns>The string key of the button on the toolbar being customized.</returns>
    ''' --------------------------------------------------------------------------------
    Private Function GetButtonKey(ByVal nToolbarNum As Short, ByVal nButtonNum As Short) As String
        On Error GoTo ErrHandler

        Dim sListKey As String

        ' The result stays "" if the lookup fails, because the handler resumes past the
        ' assignment.
        GetButtonKey = ""

        ' Get the key of the button in the button list (the control list for the combo bars)
        If (nToolbarNum = 0) Or (nToolbarNum = 1) Then
            sListKey = Toolbars.GetButtonListItem(nButtonNum)
        Else
            sListKey = Toolbars.GetControlListItem(nButtonNum)
        End If

        If (nToolbarNum = 0) Or (nToolbarNum = 1) Then
            ' Toolbars 0 and 1 always look in the large strip, even while the small one is
            ' showing.
            GetButtonKey = arrTbActiveLarge(nToolbarNum).Items.Item(sListKey).Name
        Else
            GetButtonKey = arrTBActive(nToolbarNum).Items.Item(sListKey).Name
        End If

        'If no buttons, this returns ""
        Exit Function

ErrHandler:
        Assert(False, "frmToolbars::GetButtonKey()")
        Resume Next

    End Function

    ''' --------------------------------------------------------------------------------
    '''  <summary>Event handler for clicking a separator on the first toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="eventSender">The object that invoked the event.</param>
    '''  <param name="eventArgs">The eventArgs associated with the click event.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub pbSep0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _pbSep0_0.Click
        ' Index is taken before On Error is set, so a failure here does not reach ErrHandler.
        Dim Index As Short = GetObjectIndex(arrPBSep0, eventSender)

        On Error GoTo ErrHandler

        ' Large button bar: show/hide separator on the large toolbar and toggle visibility
        If arrTbActiveLarge(0).Visible Then
            ' Separator items are keyed SEP_ID plus the toggle's index, e.g. "sep-3". Only the
            ' strip that is showing is toggled.
            arrTbActiveLarge(0).Items(SEP_ID & CStr(Index)).Visible = Not arrTbActiveLarge(0).Items(SEP_ID & CStr(Index)).Visible
            ' Small button bar: show/hide separator on the small toolbar and toggle visibility
        Else
            arrTbActiveSmall(0).Items(SEP_ID & CStr(Index)).Visible = Not arrTbActiveSmall(0).Items(SEP_ID & CStr(Index)).Visible
        End If

        ' Reposition the toggles to the new button locations
        RepositionSeparatorToggles(0)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::pbSep0_Click()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Event handler for clicking a separator on the second toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="eventSender">The object that invoked the event.</param>
    '''  <param name="eventArgs">The eventArgs associated with the click event.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub pbSep1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles _pbSep1_0.Click
        Dim Index As Short = GetObjectIndex(arrPBSep1, eventSender)

        On Error GoTo ErrHandler

        ' Large button bar: show/hide separator on the large toolbar and toggle visibility
        If arrTbActiveLarge(1).Visible Then
            arrTbActiveLarge(1).Items(SEP_ID & CStr(Index)).Visible = Not arrTbActiveLarge(1).Items(SEP_ID & CStr(Index)).Visible
            ' Small button bar: show/hide separator on the small toolbar and toggle visibility
        Else
            arrTbActiveSmall(1).Items(SEP_ID & CStr(Index)).Visible = Not arrTbActiveSmall(1).Items(SEP_ID & CStr(Index)).Visible
        End If

        ' Reposition the toggles to the new button locations
        RepositionSeparatorToggles(1)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::pbSep1_Click()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Moves a given button on a toolbar being customized.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="Toolbar">The toolbar the button is on.</param>
    '''  <param name="Button">The button to be moved.</param>
    '''  <param name="Direction">Whether to move the button forward or backward.
    '''  <list type="bullet">
    '''      <item>0 signifies backward</item>
    '''      <item>1 signifies forward</item>
    '''  </list></param>
    ''' --------------------------------------------------------------------------------
    Private Sub MoveButton(ByVal Toolbar As ToolStrip, ByVal Button As ToolStripButton, ByVal Direction As Short)
        On Error GoTo ErrHandler

        Dim nPosition As Short          'current position of the original button in toolbar
        Dim lButtonCount As Short       ' number of real buttons currently on the toolbar
        Dim lButtonNum As Short         ' the button id of the button that is moving
        Dim lTBNum As Short             ' the toolbar id number of the toolbar
        Dim lCounter As Short
        Dim lNewPos As Short
        Dim sString As String           ' button key of the button being moved

        Dim ButtonName As Short()       ' Used to preserve the button id of a button being temporarily removed
        Dim ButtonVis As Boolean()      ' Used to preserve the button visibility of the button name
        Dim ButtonCount As Short        ' Used to determine how many different buttons are being removed.

        ' Determine toolbar number and button number
        lButtonNum = CShort(Button.Tag)
        ' The toolbar id is read back from the Tag the init code stores as a Short.
        lTBNum = CShort(Toolbar.Tag)

        ' Mark which toolbar has the highlights on it most recently
        MarkMostRecentHLChanges(lTBNum, lButtonNum)

        ' Get the position of the original button's target location in the toolbar
        nPosition = GetCustomizedPosition(lTBNum, CStr(lButtonNum))

        'Is the target position valid?
        If nPosition = -1 Then Exit Sub

        'Is there enough space to move the button?
        If Direction = 0 And nPosition < 2 Then
            Exit Sub
        ElseIf Direction = 1 And nPosition >= GetNumRealButtons(Toolbar) Then
            Exit Sub
        End If

        ' Initialize our counter
        ButtonCount = 0

        ' Used for traversing this toolbar
        If Direction = 0 Then
            ' Backward moves restart at the button before this one. On toolbars 0 and 1 every
            ' button is followed by its separator, so the previous button is two items back: a
            ' button at index 4 gives lNewPos 2. On toolbars 2 and 3, index 4 gives 3.
            lNewPos = CShort(Button.Owner.Items.IndexOf(Button) - 1)
            ' Large button bar: Action button alters position numbers.
            If (lTBNum = 0) Or (lTBNum = 1) Then
                lNewPos -= 1
            End If
        Else
            ' Forward moves restart at this button's own index. Once it is deleted, the next
            ' button slides into that slot.
            lNewPos = CShort(Button.Owner.Items.IndexOf(Button))
        End If

        ' Remove the moving button from the toolbar
        DeleteButton(Toolbar, CStr(lButtonNum))

        'Collect the remaining buttons from the toolbar
        lButtonCount = GetNumRealButtons(Toolbar)
        ReDim ButtonName(0)
        ReDim ButtonVis(0)

        ' Cycle through all buttons, deleting them from left to right
        '  Save a record of button ids and visibility as you go, so we can re-create the toolbar
        Dim SIndex As String = ""
        ' Every item from lNewPos to the end is deleted and its id recorded, so the toolbar can be
        ' rebuilt in the new order. Separators are never deleted by this loop, so lNewPos has to
        ' index a real button for the item count to drop and the loop to end.
        While Toolbar.Items.Count > lNewPos

            SIndex = CStr(Toolbar.Items.Item(lNewPos).Tag)

            If Not ButtonIsSeparator(SIndex) Then
                ' Track how many items are being removed that aren't this one (add 1 for this one)
                ButtonCount += 1

                If ButtonCount = 1 Then
                    ReDim ButtonName(ButtonCount)
                    ReDim ButtonVis(ButtonCount)
                Else
                    ReDim Preserve ButtonName(ButtonCount)
                    ReDim Preserve ButtonVis(ButtonCount)
                End If

                ButtonName(ButtonCount) = CShort(SIndex)

                ' Don't set visibility unless we're dealing with the big toolbars
                If (lTBNum = 0) Or (lTBNum = 1) Then
                    ' On toolbars 0 and 1 the item after a button is its separator. Its visibility
                    ' is recorded so it can be put back once the button is re-created.
                    ButtonVis(ButtonCount) = Toolbar.Items.Item(lNewPos + 1).Visible
                End If

                DeleteButton(Toolbar, SIndex)
            End If
        End While

        ' If we are moving the button up the toolbar, the next button to exist will be the moved button
        ' Create it in the prescribed new location.
        For lCounter = 1 To ButtonCount

            ' We move the button into the new location, so this case would only happen
            '  when we've removed "lCounter" buttons that could not be moved.

            If lCounter = 1 And Direction = 0 Then CreateButton(Toolbar, CStr(lButtonNum))
            If lCounter = 2 And Direction = 1 Then CreateButton(Toolbar, CStr(lButtonNum))

            CreateButton(Toolbar, CStr(ButtonName(lCounter)))

            ' If you're dealing with TB0 or TB1, shift the visibility to the correct button.

            If (lTBNum = 0) Or (lTBNum = 1) Then
                ' The last item is the separator just created with ButtonName(lCounter), so each
                ' separator keeps the visibility it had before the move.
                Toolbar.Items.Item(Toolbar.Items.Count - 1).Visible = ButtonVis(lCounter)
            End If
        Next lCounter

        ' Need to add the last deleted button back onto the toolbar if moving it down a toolbar
        If (ButtonCount = 1) And (Direction = 1) Then CreateButton(Toolbar, CStr(lButtonNum))

        ' Highlight the moved button
        If (lTBNum = 0) Or (lTBNum = 1) Then
            sString = Toolbars.GetButtonListItem(lButtonNum)
        Else
            sString = Toolbars.GetControlListItem(lButtonNum)
        End If

        CType(Toolbar.Items.Item(sString), ToolStripButton).Checked = True
        SelectedActiveButton = CType(Toolbar.Items.Item(sString), ToolStripButton)

        ' CC-55: Need to have buttons enabled if they are selected
        arrCmdLeft(lTBNum).Enabled = True
        arrCmdRight(lTBNum).Enabled = True

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::MoveButton()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Saves the state of the toolbars on all tabs.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SaveChanges()
        On Error GoTo ErrHandler


        ' Update which highlight changes have been made most recently.
        If tempTB1HLChangeMostRecently <> gTB1HLChangeMostRecently Then
            ' The preference is written only when the flag differs from the global value.
            gTB1HLChangeMostRecently = tempTB1HLChangeMostRecently
            SaveToPrefFile("TB0orTB1HLChangeMostRecently", "TB1HLChangeMostRecently", CStr(gTB1HLChangeMostRecently))
        End If

        ' Save all tabs
        SaveTab0()
        SaveTab1()
        SaveTab2()
        SaveTab3()

        ' Go through and update menu items to new arrangement
        Toolbars.ApplyToolbarNamesToContextMenu()

        ' Update Toolbar Combobox option
        Toolbars.gShowToolbarToggles = (chkToolbarToggles.CheckState = CheckState.Checked)
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ToolbarTogglesVisible", CStr(Toolbars.gShowToolbarToggles))

        'Update Toolbar alignment variable in section reg
        If comboTBAlign.SelectedIndex = 0 Then
            gTBAlign = 1
        Else
            gTBAlign = 2
        End If

        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "ToolbarAlignment", CStr(gTBAlign))

        ' If there's a document present, mark it dirty since the save button enabling depends on the count
        ' being different on non-save-type actions.
        If Not NoActiveDocument() Then

            If Toolbars.DocContainsToolbarInfo(ActiveDocumentTag()) Then
                Document(ActiveDocumentTag()).MarkDirty()
            End If
        End If

        ' The UI refresh comes last, after all globals and preferences are updated.
        UpdateHighlightUI()
        ShowToolbars(True)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::SaveChanges()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Saves the state of the "Button Bar 1" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SaveTab0()
        On Error GoTo ErrHandler

        Dim i As Short
        Dim j As Short

        '------------
        'save toolbar name
        Toolbars.ToolbarName_0 = arrTxtToolbarName(0).Text
        SaveToPrefFile("ButtonBarOneCustomization", "ToolbarName", Toolbars.ToolbarName_0)
        tabToolbars.TabPages(0).Text = Toolbars.ToolbarName_0

        '------------
        'save toolbar visibility
        gTBVisible_0 = True
        ' Only Unchecked hides the toolbar. Checked and Indeterminate both save it as visible.
        If arrChkVisible(0).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gTBVisible_0 = False
        End If

        '------------
        'save toolbar size
        gTBSize_0 = CShort(arrComboSize(0).SelectedIndex)

        '------------
        'remaining buttons on active toolbar: save position on toolbar
        j = Toolbars.GetButtonListCount()
        ' Every id in the button list gets a position. Ids not on the active strip get -1, the
        ' same value the init code tests for to place a button on the available strip.
        For i = 1 To j
            Toolbars.SetTBButtonPos(0, i, GetCustomizedPosition(0, CStr(i)))
            Toolbars.SetTBSeparatorEnabled(0, i, GetSeparatorEnabled(0, i))
        Next i

        'save toolbar to registry
        Toolbars.SaveToolbarToRegistry(0)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::SaveTab0()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Saves the state of the "Button Bar 2" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SaveTab1()
        On Error GoTo ErrHandler

        Dim i As Short
        Dim j As Short

        'save toolbar name
        Toolbars.ToolbarName_1 = arrTxtToolbarName(1).Text
        SaveToPrefFile("ButtonBarTwoCustomization", "ToolbarName", Toolbars.ToolbarName_1)
        tabToolbars.TabPages(1).Text = Toolbars.ToolbarName_1

        '------------
        'save toolbar visibility
        gTBVisible_1 = True
        If arrChkVisible(1).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gTBVisible_1 = False
        End If

        '------------
        'save toolbar size
        gTBSize_1 = CShort(arrComboSize(1).SelectedIndex)

        '------------
        'remaining buttons on active toolbar: save position on toolbar
        j = Toolbars.GetButtonListCount()
        For i = 1 To j
            Toolbars.SetTBButtonPos(1, i, GetCustomizedPosition(1, CStr(i)))
            Toolbars.SetTBSeparatorEnabled(1, i, GetSeparatorEnabled(1, i))
        Next i

        'save toolbar to registry
        Toolbars.SaveToolbarToRegistry(1)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::SaveTab1()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Saves the state of the "Combo Bar 1" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SaveTab2()
        On Error GoTo ErrHandler

        Dim i As Short
        Dim j As Short

        'save toolbar name
        Toolbars.ToolbarName_2 = arrTxtToolbarName(2).Text
        SaveToPrefFile("ComboBarOneCustomization", "ToolbarName", Toolbars.ToolbarName_2)
        tabToolbars.TabPages(2).Text = Toolbars.ToolbarName_2

        '------------
        'save toolbar visibility
        gTBVisible_2 = True
        If arrChkVisible(2).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gTBVisible_2 = False
        End If

        ' CC-99: Removed toolbar size saving since it no longer exists on the customize dialog.

        '------------
        'remaining buttons
        j = Toolbars.GetControlListCount()
        ' Only positions are saved: no size and no separator state. An id not on the active strip
        ' is saved as -1, which InitTab2 reads back as a button for the available strip.
        For i = 1 To j
            Toolbars.SetTBButtonPos(2, i, GetCustomizedPosition(2, CStr(i)))
        Next i

        'save toolbar to registry
        Toolbars.SaveToolbarToRegistry(2)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::SaveTab2()")
        Resume Next
    End Sub

    ''' --------------------------------------------------------------------------------
    '''  <summary>Saves the state of the "Combo Bar 2" toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    Private Sub SaveTab3()
        On Error GoTo ErrHandler

        Dim i As Short
        Dim j As Short

        'save toolbar name
        Toolbars.ToolbarName_3 = arrTxtToolbarName(3).Text
        SaveToPrefFile("ComboBarTwoCustomization", "ToolbarName", Toolbars.ToolbarName_3)
        tabToolbars.TabPages(3).Text = Toolbars.ToolbarName_3

        '------------
        'save toolbar visibility
        gTBVisible_3 = True
        If arrChkVisible(3).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            gTBVisible_3 = False
        End If

        ' CC-99: Removed toolbar size saving since it no longer exists on the customize dialog.

        '------------
        'remaining buttons
        j = Toolbars.GetControlListCount()
        For i = 1 To j
            Toolbars.SetTBButtonPos(3, i, GetCustomizedPosition(3, CStr(i)))
        Next i

        'save toolbar to registry
        Toolbars.SaveToolbarToRegistry(3)

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::SaveTab3()")
        Resume Next
    End Sub

#End Region

#Region "Queries"

    ''' --------------------------------------------------------------------------------
    '''  <summary>Returns the customized position of a given button.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="TBID">The toolbar id of the toolbar that the button is being moved
    '''  on.</param>
    '''  <param name="ButtonID">The id of the button that is being moved.</param>
    ''' --------------------------------------------------------------------------------
    Private Function GetCustomizedPosition(ByVal TBID As Short, ByVal ButtonID As String) As Short
        Dim n As Short
        Dim j As Short
        Dim sString As String
        Dim objToolStrip As ToolStrip = Nothing

        On Error GoTo ErrHandler

        GetCustomizedPosition = -1
        Select Case TBID
            Case 0
                objToolStrip = arrTbActiveLarge(0)
                If arrComboSize(0).SelectedIndex = 1 Then
                    objToolStrip = arrTbActiveSmall(0)
                End If
            Case 1
                objToolStrip = arrTbActiveLarge(1)
                If arrComboSize(1).SelectedIndex = 1 Then
                    objToolStrip = arrTbActiveSmall(1)
                End If
            Case 2
                objToolStrip = arrTBActive(2)
            Case 3
                objToolStrip = arrTBActive(3)
        End Select

        'determine new position of the given button on the toolbar
        n = objToolStrip.Items.Count
        j = 0
        ' Only real buttons are counted, including the match itself: for A, sep, B, sep, C, button
        ' C returns 3. An id that is not found returns -1.
        For i As Short = 0 To n - 1
            sString = CStr(objToolStrip.Items(CInt(i)).Tag)

            'for button searched, return its position (didn't count separators)
            If ButtonIsSeparator(sString) = False Then j += 1
            ' Option Compare Text makes this comparison case-insensitive.
            If ButtonID = sString Then
                GetCustomizedPosition = j
                Exit Function
            End If
        Next i

        Exit Function

ErrHandler:
        Assert(False, "frmToolbars::GetCustomizedPosition()")
        Resume Next

    End Function

    ''' --------------------------------------------------------------------------------
    '''  <summary>Returns whether a separator is visible on a large/small toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="TBID">The id of the toolbar on which the query is conduced.</param>
    '''  <param name="Position">The index of the separator in the toolbar.</param>
    '''  <returns>Whether or not the button is visible.</returns>
    ''' --------------------------------------------------------------------------------
    Private Function GetSeparatorEnabled(ByVal TBID As Short, ByVal Position As Short) As Boolean
        On Error GoTo ErrHandler

        Dim objToolStrip As ToolStrip = Nothing
        Dim lNumButtons As Integer

        GetSeparatorEnabled = False
        ' Combo bars have no separators, so the result is always False for them.
        If Not (TBID = 0 Or TBID = 1) Then Exit Function

        Select Case TBID
            Case 0
                ' The strip is picked by visibility here, while GetCustomizedPosition picks it by
                ' the size combo.
                If arrTbActiveLarge(0).Visible = True Then
                    objToolStrip = arrTbActiveLarge(0)
                Else
                    objToolStrip = arrTbActiveSmall(0)
                End If
            Case 1
                If arrTbActiveLarge(1).Visible = True Then
                    objToolStrip = arrTbActiveLarge(1)
                Else
                    objToolStrip = arrTbActiveSmall(1)
                End If
        End Select

        ' Check whether the toolbar has any buttons
        lNumButtons = GetNumRealButtons(objToolStrip)
        If lNumButtons = 0 Then
            lNumButtons = 0
        Else
            lNumButtons = 1
        End If

        ' Check to make sure the position of the separator being queried
        ' isn't higher than the number of buttons (i.e. there can be a separator
        ' at the next position up that needs to be ignored.)
        If Position > GetNumRealButtons(objToolStrip) Then
            Exit Function
        End If

        ' Get the separator at the given location
        GetSeparatorEnabled = objToolStrip.Items.Item(SEP_ID & CStr(Position)).Visible

        Exit Function

ErrHandler:
        Assert(False, "frmToolbars::GetSeparatorEnabled()")
        Resume Next
    End Function

    ''' --------------------------------------------------------------------------------
    ''' <param name="nTBID">Toolbar ID number to find button ID number. 0 - 3 inclusive.</param>
    ''' <param name="sButtonTag">Button's tag whose ID number is returned.</param>
    ''' <returns>Button ID retrieved from Button Tag on given toolbar ID number,
    ''' or -1 if button not found on toolbar or if given toolbar ID is out of bounds.</returns>
    ''' --------------------------------------------------------------------------------
    Private Function GetButtonID(ByVal nTBID As Short, ByVal sButtonTag As String) As Short
        Dim n As Short
        Dim nListCount As Short

        On Error GoTo ErrHandler

        GetButtonID = -1
        ' Toolbars 0 and 1 search the button list and 2 and 3 the control list. The first match
        ' wins, compared without case under Option Compare Text.
        If (nTBID >= 0) And (nTBID <= 1) Then
            nListCount = Toolbars.GetButtonListCount()
            For n = 1 To nListCount
                If Toolbars.GetButtonListItem(n) = sButtonTag Then
                    GetButtonID = n
                    Exit Function
                End If
            Next n
        ElseIf (nTBID >= 2) And (nTBID <= 3) Then
            nListCount = Toolbars.GetControlListCount()
            For n = 1 To nListCount
                If Toolbars.GetControlListItem(n) = sButtonTag Then
                    GetButtonID = n
                    Exit Function
                End If
            Next n
        End If
        Exit Function

ErrHandler:
        Assert(False, "frmToolbars::GetButtonID()")
        Resume Next
    End Function

    ''' --------------------------------------------------------------------------------
    '''  <summary>Removes all buttons from a toolbar.</summary>
    ''' --------------------------------------------------------------------------------
    '''  <param name="TBID">The id of the toolbar.</param>
    ''' --------------------------------------------------------------------------------
    Private Sub RemoveAllButtons(ByVal TBID As Short)
        Dim i As Short
        Dim nCount As Short
        Dim objToolStrip As ToolStrip
        Dim sButtonKey As String

        On Error GoTo ErrHandler
        ' Called without a button id, so the highlight flag is set for this toolbar even if none
        ' of its buttons were in hlArray.
        MarkMostRecentHLChanges(TBID)

        If TBID = 0 Or TBID = 1 Then
            ' The small/large choice follows the size combo, as in GetCustomizedPosition, not
            ' strip visibility.
            If arrComboSize(TBID).SelectedIndex = 1 Then
                objToolStrip = arrTbActiveSmall(TBID)
            Else
                objToolStrip = arrTbActiveLarge(TBID)
            End If
        Else
            objToolStrip = arrTBActive(TBID)
        End If

        nCount = GetNumRealButtons(objToolStrip)

        ' nCount is fixed before the loop. Each pass works on item 0, and after a removal the next
        ' item moves up to index 0.
        For i = 1 To nCount
            ' Always take the first item on the toolbar
            sButtonKey = CStr(objToolStrip.Items.Item(0).Tag)

            ' Remove it unless it's a separator. (It'll automatically get removed with its associated
            '  real button.)
            If ButtonIsSeparator(sButtonKey) = False Then
                RemoveButton(TBID, CStr(objToolStrip.Items.Item(0).Tag))
            End If
        Next i

        Exit Sub

ErrHandler:
        Assert(False, "frmToolbars::RemoveAllButtons()")
        Resume Next
    End Sub

#End Region

End Class
