' Lays out and maintains the toolbar customisation form, whose four tabs each hold an active
' toolbar and an inactive toolbar; tabs 0 and 1 hold buttons and have both a large and a small
' active toolbar, while tabs 2 and 3 hold controls. CreateButton and DeleteButton add and remove
' items, and on the active toolbars of tabs 0 and 1 they keep every button followed by a hidden
' numbered separator, each paired with a clickable picture box in arrPBSep0 or arrPBSep1. The Left
' and Right handlers pass the selected active button to MoveButton, and ClearSelectedButton resets
' the selection and the move buttons. The remaining handlers read labels aloud through
' SpeakButton.
Option Compare Text
Option Strict Off
Option Explicit On
Partial Friend Class frmToolbars
    Inherits System.Windows.Forms.Form

    Private Sub SizeToScreen()
        ' Each handler in this file asserts and then either resumes at the next statement or
        ' leaves, so a failing step is skipped and the rest of the method still runs.
        On Error GoTo Err_
        ' Centres the form vertically and stretches it across the whole primary screen. For
        ' example, a screen 1080 high and a form 400 high give Top = 540 - 200 = 340.
        Me.Top = ((System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height / 2) - (Me.Height / 2))
        Me.Left = 0
        Me.Width = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        ' Toolbars TabControl
        Me.tabToolbars.Width = (Me.Width - 6)
        ' Toolbars DialogControls Panel
        Me.pbDialogControls.BorderStyle = System.Windows.Forms.BorderStyle.None
        ' Keeps the dialog buttons panel pinned 392 pixels from the right edge of the form.
        Me.pbDialogControls.Left = (Me.Width - 392)
        ' Toolbars Set up Panel
        Me.pbToolbarSet.BorderStyle = System.Windows.Forms.BorderStyle.None
        ' Panels are centred by taking half the tab width minus half their own width; a 1914-wide
        ' tab and a 300-wide panel give Left = 957 - 150 = 807.
        Me.pbToolbarSet.Left = ((Me.tabToolbars.Width / 2) - (Me.pbToolbarSet.Width / 2))
        ' ToolbarsDetails GroupBox
        Dim intIndex As Short
        ' Indexes 0 to 3 match the four tabs, and every per-tab control array must have all four
        ' entries.
        For intIndex = 0 To 3
            Me.arrFraDetails(intIndex).Width = (Me.tabToolbars.Width - 10)
            Me.arrPBDetailControls(intIndex).BorderStyle = BorderStyle.None
            Me.arrPBDetailControls(intIndex).Left = ((Me.tabToolbars.Width / 2) - (Me.arrPBDetailControls(intIndex).Width / 2))
            ' ActiveToolbarButtons Frame
            Me.arrFraActive(intIndex).Width = (Me.tabToolbars.Width - 10)
            ' Only tabs 0 and 1 have separate large and small active toolbars, so only those are
            ' sized here; tabs 2 and 3 use the single arrTBActive toolbar.
            If intIndex = 0 Or intIndex = 1 Then
                Me.arrTbActiveLarge(intIndex).Width = (Me.arrFraActive(intIndex).Width - Me.arrTbActiveLarge(intIndex).Left - 2)
                ' Active toolbars cannot overflow, so every active item stays on the visible
                ' strip. Inactive toolbars can overflow because they may hold more items than fit.
                Me.arrTbActiveLarge(intIndex).CanOverflow = False
                Me.arrTbActiveSmall(intIndex).Width = (Me.arrFraActive(intIndex).Width - Me.arrTbActiveSmall(intIndex).Left - 2)
                Me.arrTbActiveSmall(intIndex).CanOverflow = False
            Else
                Me.arrTBActive(intIndex).Width = (Me.arrFraActive(intIndex).Width - Me.arrTBActive(intIndex).Left - 2)
                Me.arrTBActive(intIndex).CanOverflow = False
            End If
            Me.arrPBTBAddRemoveControls(intIndex).BorderStyle = System.Windows.Forms.BorderStyle.None
            Me.arrPBTBAddRemoveControls(intIndex).Left = ((Me.tabToolbars.Width / 2) - (Me.arrPBTBAddRemoveControls(intIndex).Width / 2))
            ' InactiveToolbarControls Frame
            Me.arrFraInactive(intIndex).Width = (Me.tabToolbars.Width - 10)
            Me.arrTBInactive(intIndex).Width = (Me.arrFraInactive(intIndex).Width - Me.arrTBInactive(intIndex).Left - 2)
            Me.arrTBInactive(intIndex).CanOverflow = True
        Next
        Exit Sub
Err_:
        Assert(False, "frmToolbars::SizeToScreen")
        Resume Next
    End Sub

    ''' <summary>
    ''' Builds one ToolStripButton for ButtonID and appends it to Toolbar. The toolbar's Tag, 0 to
    ''' 3, is its tab index: tags 2 and 3 get control names, and tags 0 and 1 get button names and
    ''' tooltips.
    ''' </summary>
    Private Sub CreateButton(ByVal Toolbar As ToolStrip, ByVal ButtonID As String)
        On Error GoTo Err_
        ' Declare
        Dim ButtonToolTip As String
        Dim ControlListItem As String
        Dim stringForDisplayName As String
        Dim IsControl As Boolean
        ' Initialize
        IsControl = False
        If CShort(Toolbar.Tag) = 2 Or CShort(Toolbar.Tag) = 3 Then IsControl = True
        ' Check if it is a read side, then show only button not control
        If IsReadStation() And Not IsControl Then
            ' On a read station, buttons 5, 37 and 47 are left out of the button toolbars, but
            ' they are still created on the control toolbars.
            If CShort(ButtonID) = 5 Or CShort(ButtonID) = 37 Or CShort(ButtonID) = 47 Then Exit Sub
        End If
        ' Check if it is web version
        If Not WebLic.IsWebLicProduct() Then
            If CShort(ButtonID) = 56 Then Exit Sub
        End If
        ' IDs 58 and 59 always return here, so no button is created for them, even though
        ' GetButtonToolTip has text for both.
        If CShort(ButtonID) = 58 Then
            Exit Sub
        End If
        If CShort(ButtonID) = 59 Then
            Exit Sub
        End If
        ' decides whether to show the short form name of the button
        Dim attachDisplayName As Boolean = False
        ' Text is shown under the image only on the active toolbars of tabs 0 and 1, and only when
        ' that tab's size combo is on its first entry. Otherwise the button is created with empty
        ' text.
        If CShort(Toolbar.Tag) = 0 Or CShort(Toolbar.Tag) = 1 Then
            If Not Toolbar Is Me.arrTBInactive(0) And Not Toolbar Is Me.arrTBInactive(1) Then
                If Me.arrComboSize(CInt(Toolbar.Tag)).SelectedIndex = 0 Then
                    attachDisplayName = True
                End If
            End If
        End If
        stringForDisplayName = ""
        ControlListItem = ""
        ButtonToolTip = ""
        If IsControl Then
            If attachDisplayName Then
                stringForDisplayName = GetControlDisplayName(ButtonID)
            End If
            ControlListItem = GetControlListItem(ButtonID)
            ButtonToolTip = ""
        Else
            If attachDisplayName Then
                stringForDisplayName = GetButtonDisplayName(ButtonID)
            End If
            ControlListItem = GetButtonListItem(ButtonID)
            ButtonToolTip = GetButtonToolTip(CShort(ButtonID))
        End If
        ' Create the button
        Dim NewButton As New System.Windows.Forms.ToolStripButton(stringForDisplayName)
        ' if the list item contains a slash, the image key is the part before it
        If ControlListItem.IndexOf("/") > 0 Then
            ' Only a slash after the first character splits the name, so "open/x" gives the image
            ' key "open". A leading slash, or no slash at all, uses the whole list item as the
            ' key.
            NewButton.ImageKey = ControlListItem.Substring(0, ControlListItem.IndexOf("/"))
        Else
            NewButton.ImageKey = ControlListItem
        End If
        ' The full list item is the name and ButtonID is the tag; DeleteButton later finds the
        ' button by comparing this tag.
        NewButton.Name = ControlListItem
        NewButton.Tag = ButtonID
        NewButton.ToolTipText = ButtonToolTip
        NewButton.ImageScaling = ToolStripItemImageScaling.None
        NewButton.TextImageRelation = TextImageRelation.ImageAboveText
        ' Adding the button to the toolbar.
        Toolbar.Items.Add(NewButton)
        ' On the active toolbars of tabs 0 and 1, every button is followed directly by its own
        ' hidden separator. DeleteButton depends on that pairing when it removes the item after
        ' the button.
        If Toolbar Is Me.arrTbActiveLarge(0) Or Toolbar Is Me.arrTbActiveSmall(0) Or Toolbar Is Me.arrTbActiveLarge(1) Or Toolbar Is Me.arrTbActiveSmall(1) Then
            ' Create a separator button
            Dim SepButton As New System.Windows.Forms.ToolStripSeparator()
            ' The separator number is the count of real buttons including the one just added, so
            ' the first button gets separator 1 and the third gets separator 3.
            Dim NewSepID As Short = GetNumRealButtons(Toolbar)
            Dim NewSepName As String = SEP_ID & NewSepID
            SepButton.Name = NewSepName
            SepButton.Tag = NewSepName
            Toolbar.Items.Add(SepButton)
            SepButton.Visible = False
            If Toolbar Is Me.arrTbActiveLarge(0) Or Toolbar Is Me.arrTbActiveSmall(0) Then
                ' Grows the picture box array when the separator number is past its upper bound,
                ' so that the separator number can be used directly as its index.
                If ((Me.arrPBSep0.Length) - 1 < NewSepID) Then
                    CreatePBSep0(NewSepID)
                End If
                Me.arrPBSep0(NewSepID).Visible = True
            ElseIf Toolbar Is Me.arrTbActiveLarge(1) Or Toolbar Is Me.arrTbActiveSmall(1) Then
                If ((Me.arrPBSep1.Length) - 1 < NewSepID) Then
                    CreatePBSep1(NewSepID)
                End If
                Me.arrPBSep1(NewSepID).Visible = True
            End If
        End If
        ' Runs on every path that gets this far, including the control toolbars and the inactive
        ' toolbars.
        Call RepositionSeparatorToggles(CShort(Toolbar.Tag))
        Exit Sub
Err_:
        Assert(False, "frmToolbars::CreateButton()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Makes another separator toggle for tab 0 by copying the template picture box _pbSep0_0,
    ''' including its location and name, and giving it its own copy of the image. The copy is placed
    ''' in the tab's active frame.
    ''' </summary>
    Private Sub CreatePBSep0(ByVal sepNum As Short)
        ' Create the Separator for PBSep0
        Dim _SepControl As New System.Windows.Forms.PictureBox()
        _SepControl.BackColor = Me._pbSep0_0.BackColor
        _SepControl.ForeColor = Me._pbSep0_0.ForeColor
        _SepControl.Image = CType(Me._pbSep0_0.Image.Clone(), System.Drawing.Image)
        _SepControl.Location = Me._pbSep0_0.Location
        _SepControl.Name = "_pbSep0_0"
        _SepControl.Size = Me._pbSep0_0.Size
        _SepControl.TabStop = False
        Me._fraActive_0.Controls.Add(_SepControl)
        ' sepNum becomes the new upper bound. If it jumps more than one past the old bound, the
        ' slots in between stay Nothing.
        ReDim Preserve Me.arrPBSep0(sepNum)
        Me.arrPBSep0(sepNum) = _SepControl
        AddHandler _SepControl.Click, AddressOf pbSep0_Click
    End Sub

    ''' <summary>
    ''' Same as CreatePBSep0, but for tab 1, using the template _pbSep1_0, the frame _fraActive_1,
    ''' the array arrPBSep1 and the handler pbSep1_Click.
    ''' </summary>
    Private Sub CreatePBSep1(ByVal sepNum As Short)
        ' Create the Separator for PBSep1
        Dim _SepControl As New System.Windows.Forms.PictureBox()
        _SepControl.BackColor = Me._pbSep1_0.BackColor
        _SepControl.ForeColor = Me._pbSep1_0.ForeColor
        _SepControl.Image = CType(Me._pbSep1_0.Image.Clone(), System.Drawing.Image)
        _SepControl.Location = Me._pbSep1_0.Location
        _SepControl.Name = "_pbSep1_0"
        _SepControl.Size = Me._pbSep1_0.Size
        _SepControl.TabStop = False
        Me._fraActive_1.Controls.Add(_SepControl)
        ReDim Preserve Me.arrPBSep1(sepNum)
        Me.arrPBSep1(sepNum) = _SepControl
        AddHandler _SepControl.Click, AddressOf pbSep1_Click
    End Sub

    ''' <summary>
    ''' Removes the first item whose Tag equals ButtonID. The comparison follows Option Compare
    ''' Text, so case is ignored. If nothing matches, the loop stops at the end of the items and
    ''' nothing changes.
    ''' </summary>
    Private Sub DeleteButton(ByVal Toolbar As ToolStrip, ByVal ButtonID As String)
        On Error GoTo Err_
        ' Declare
        Dim ButtonFound As Boolean
        Dim B As Short
        Dim isPrevSeparator As Boolean
        Dim sepIDNum As Short
        ' Initialize
        B = 0
        ButtonFound = False
        isPrevSeparator = False
        ' Find the button and delete it from the toolbar
        Do Until ButtonFound
            If B < Toolbar.Items.Count Then
                ' Checks the items from left to right. B only advances when there is no match, so
                ' after a removal B still points at the position that was removed.
                If Toolbar.Items.Item(B).Tag = ButtonID Then
                    ' Delete the button from this toolbar
                    Toolbar.Items.RemoveAt(B)
                    ' if the toolbar is an active large or active small and left toolbar 1 or 2
                    If Toolbar Is Me.arrTbActiveLarge(0) Or Toolbar Is Me.arrTbActiveSmall(0) Or Toolbar Is Me.arrTbActiveLarge(1) Or Toolbar Is Me.arrTbActiveSmall(1) Then
                        ' Delete its separator
                        Toolbar.Items.RemoveAt(B)
                        ' Keep the separator in order
                        For Z As Short = B To Toolbar.Items.Count - 1
                            ' Every separator after the removed pair moves down one place, so its
                            ' number is read from the tag with Piece using "-" and lowered by one.
                            ' This keeps the separators numbered 1, 2, 3 and so on.
                            If ButtonIsSeparator(Toolbar.Items(Z).Tag) Then
                                ' Get # of separator
                                sepIDNum = CShort(NetworkModule.Piece(Toolbar.Items(Z).Tag, "-", 2)) - 1
                                ' Set the name and Tag with new separator number
                                Toolbar.Items.Item(Z).Name = SEP_ID & sepIDNum
                                Toolbar.Items.Item(Z).Tag = SEP_ID & sepIDNum
                            End If
                        Next Z
                    End If
                    ButtonFound = True
                    ' This is set whenever a match is removed, on any toolbar, but only tabs 0 and
                    ' 1 act on it below.
                    isPrevSeparator = True
                Else
                    B = B + 1
                End If
            Else
                ButtonFound = True
            End If
        Loop
        If isPrevSeparator Then
            ' this the virtual separator position
            Dim vSepPosition As Short = CShort((Toolbar.Items.Count / 2) + 1)
            If Toolbar Is Me.arrTbActiveLarge(0) Or Toolbar Is Me.arrTbActiveSmall(0) Then
                Me.arrPBSep0(vSepPosition).Visible = False
            ElseIf Toolbar Is Me.arrTbActiveLarge(1) Or Toolbar Is Me.arrTbActiveSmall(1) Then
                Me.arrPBSep1(vSepPosition).Visible = False
            End If
        End If
        Exit Sub
Err_:
        Assert(False, "frmToolbars::DeleteButton()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Maps a button ID to its tooltip text. Most IDs use a GetMsg message. IDs 16 to 19 and 41 to
    ''' 44 use highlight names 1 to 8, and IDs 58 and 59 use the app button name strings. Any other
    ''' ID returns an empty string.
    ''' </summary>
    Public Function GetButtonToolTip(ByVal ButtonID As Short) As String
        On Error GoTo Err_
        GetButtonToolTip = ""
        Select Case ButtonID
            Case 1
                GetButtonToolTip = GetMsg(8404)
            Case 2
                GetButtonToolTip = GetMsg(8431)
            Case 3
                GetButtonToolTip = GetMsg(8447)
            Case 4
                GetButtonToolTip = GetMsg(8441)
            Case 5
                GetButtonToolTip = GetMsg(8456)
            Case 6
                GetButtonToolTip = GetMsg(8418)
            Case 7
                GetButtonToolTip = GetMsg(8457)
            Case 8
                GetButtonToolTip = GetMsg(8419)
            Case 9
                GetButtonToolTip = GetMsg(8397)
            Case 10
                GetButtonToolTip = GetMsg(8414)
            Case 11
                GetButtonToolTip = GetMsg(8417)
            Case 12
                GetButtonToolTip = GetMsg(8416)
            Case 13
                GetButtonToolTip = GetMsg(8455)
            Case 14
                GetButtonToolTip = GetMsg(8451)
            Case 27
                GetButtonToolTip = GetMsg(8436)
            Case 28
                GetButtonToolTip = GetMsg(8459)
            Case 29
                GetButtonToolTip = GetMsg(8454)
            Case 30
                GetButtonToolTip = GetMsg(8467)
            Case 15
                GetButtonToolTip = GetMsg(8421)
            Case 16
                GetButtonToolTip = Highlight.getHighlightName(1)
            Case 17
                GetButtonToolTip = Highlight.getHighlightName(2)
            Case 18
                GetButtonToolTip = Highlight.getHighlightName(3)
            Case 19
                GetButtonToolTip = Highlight.getHighlightName(4)
            Case 41
                GetButtonToolTip = Highlight.getHighlightName(5)
            Case 42
                GetButtonToolTip = Highlight.getHighlightName(6)
            Case 43
                GetButtonToolTip = Highlight.getHighlightName(7)
            Case 44
                GetButtonToolTip = Highlight.getHighlightName(8)
            Case 20
                GetButtonToolTip = GetMsg(8388)
            Case 48
                GetButtonToolTip = GetMsg(8432)
            Case 49
                GetButtonToolTip = GetMsg(8434)
            Case 52
                GetButtonToolTip = GetMsg(8470)
            Case 53
                GetButtonToolTip = GetMsg(8471)
            Case 54
                GetButtonToolTip = GetMsg(9166)
            Case 56
                GetButtonToolTip = GetMsg(5881)
            Case 57
                GetButtonToolTip = GetMsg(5340)
            Case 58
                GetButtonToolTip = strNameAppButton1
            Case 59
                GetButtonToolTip = strNameAppButton2
            Case 21
                GetButtonToolTip = GetMsg(8389)
            Case 22
                GetButtonToolTip = GetMsg(8390)
            Case 23
                GetButtonToolTip = GetMsg(8403)
            Case 24
                GetButtonToolTip = GetMsg(8391)
            Case 25
                GetButtonToolTip = GetMsg(8406)
            Case 26
                GetButtonToolTip = GetMsg(8393)
            Case 31
                GetButtonToolTip = GetMsg(8435)
            Case 32
                GetButtonToolTip = GetMsg(8427)
            Case 33
                GetButtonToolTip = GetMsg(8442)
            Case 34
                GetButtonToolTip = GetMsg(8413)
            Case 35
                GetButtonToolTip = GetMsg(8430)
            Case 36
                GetButtonToolTip = GetMsg(8409)
            Case 37
                GetButtonToolTip = GetMsg(8469)
            Case 38
                GetButtonToolTip = GetMsg(8398)
            Case 39
                GetButtonToolTip = GetMsg(8415)
            Case 40
                GetButtonToolTip = GetMsg(8387)
            Case 45
                GetButtonToolTip = GetMsg(8412)
            Case 46
                GetButtonToolTip = GetMsg(8410)
            Case 50
                GetButtonToolTip = GetMsg(8411)
            Case 51
                GetButtonToolTip = GetMsg(8433)
            Case 47
                GetButtonToolTip = GetMsg(8420)
        End Select
        Exit Function
Err_:
        Assert(False, "frmToolbars::GetButtonToolTip()")
        Resume Next
    End Function

    ''' <summary>
    ''' Unchecks and forgets both the active and the inactive selection, then disables Add, Remove,
    ''' Left and Right on all four tabs. Code that makes a new selection must enable the buttons
    ''' that apply.
    ''' </summary>
    Private Sub ClearSelectedButton()
        On Error GoTo Err_
        ' Remove the check from the currently selected button
        If Not Me.SelectedActiveButton Is Nothing Then
            Me.SelectedActiveButton.Checked = False
            Me.SelectedActiveButton = Nothing
        End If
        If Not Me.SelectedInactiveButton Is Nothing Then
            Me.SelectedInactiveButton.Checked = False
            Me.SelectedInactiveButton = Nothing
        End If
        ' Clear Move buttons
        For B As Short = 0 To 3
            Me.arrCmdAdd(B).Enabled = False
            Me.arrCmdRemove(B).Enabled = False
            Me.arrCmdLeft(B).Enabled = False
            Me.arrCmdRight(B).Enabled = False
        Next B
        Exit Sub
Err_:
        Assert(False, "frmToolbars::ClearSelectedButton()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Counts the items that are not separators. On the paired toolbars this equals the number of
    ''' buttons, which CreateButton uses as the next separator number.
    ''' </summary>
    Private Function GetNumRealButtons(ByVal Toolbar As ToolStrip) As Short
        On Error GoTo Err_
        ' Declare
        GetNumRealButtons = 0
        Dim Z As Short
        Dim IsSeparator As Boolean
        Dim ButtonTag As String
        ' Look at all buttons
        For Z = 0 To Toolbar.Items.Count - 1
            ButtonTag = Toolbar.Items.Item(Z).Tag
            ' Check to see if it is a separator
            IsSeparator = ButtonIsSeparator(ButtonTag)
            If Not IsSeparator Then GetNumRealButtons = GetNumRealButtons + 1
        Next Z
        Exit Function
Err_:
        Assert(False, "frmToolbars::GetNumRealButtons()")
        Resume Next
    End Function

    Private Function ButtonIsSeparator(ByVal ButtonTag As String) As Boolean
        On Error GoTo Err_
        ' Separators are recognised only by their tag starting with SEP_ID. Under Option Compare
        ' Text this prefix check ignores case.
        ButtonIsSeparator = (Microsoft.VisualBasic.Left(ButtonTag, Microsoft.VisualBasic.Len(SEP_ID)) = SEP_ID)
        Exit Function
Err_:
        Assert(False, "frmToolbars::ButtonIsSeparator()")
        Resume Next
    End Function

    ''' <summary>
    ''' Sets the cursor on the form's direct child controls. Errors are ignored, so one control that
    ''' fails does not stop the rest.
    ''' </summary>
    Private Sub ChangePointers(ByVal PointerStyle As System.Windows.Forms.Cursor)
        On Error Resume Next
        ' Declare
        Dim Z As Short
        For Z = 0 To Me.Controls.Count - 1
            Me.Controls(Z).Cursor = PointerStyle
        Next Z
    End Sub

    ''' <summary>
    ''' Returns False for the first of the four toolbar names that contains a semicolon. Before
    ''' returning, it shows a message, switches to that tab and selects the whole name for editing.
    ''' It returns True only when none of the four names contains one.
    ''' </summary>
    Private Function ValidateToolbarNames() As Boolean
        On Error GoTo Err_
        ' Declare
        Dim Z As Short
        Dim Msg As String
        Dim Caption As String
        Dim Icon As Integer
        Dim Buttons As Integer
        Dim UseWordWrap As Boolean
        ' Initialize
        ValidateToolbarNames = False
        For Z = 0 To 3
            If InStr(arrTxtToolbarName(Z).Text, ";", CompareMethod.Text) > 0 Then
                Msg = GetMsg(8463)
                Caption = GetMsg(8440)
                Icon = MB_OK
                Buttons = MB_ICONINFORMATION

                UseWordWrap = False
                ' The message box is owned by this form's window handle, so it opens over the
                ' form.
                DALNELIOBox(Msg, Caption, Icon, Buttons, UseWordWrap, Me.Handle.ToInt32)
                ' Set focus on the name
                Me.tabToolbars.SelectedIndex = Z
                With Me.arrTxtToolbarName(Z)
                    .Focus()
                    .SelectionStart = 0
                    .SelectionLength = Len(.Text)
                End With
                Exit Function
            End If
        Next Z
        ValidateToolbarNames = True
        Exit Function
Err_:
        Assert(False, "frmToolbars::ValidateToolbarNames()")
        Resume Next
    End Function

    ''' <summary>
    ''' Moves the selected active button one step, with direction 0 here and 1 in cmdRight_Click. On
    ''' tabs 0 and 1 the target is whichever of the large or small active toolbars is visible.
    ''' </summary>
    Private Sub cmdLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmdLeft_0.Click, _cmdLeft_1.Click, _cmdLeft_2.Click, _cmdLeft_3.Click
        Dim Index As Short = GetObjectIndex(arrCmdLeft, sender)
        Dim Toolbar As System.Windows.Forms.ToolStrip
        On Error GoTo Err_
        If Index = 0 Or Index = 1 Then
            If Me.arrTbActiveLarge(Index).Visible Then
                Toolbar = Me.arrTbActiveLarge(Index)
            Else
                Toolbar = Me.arrTbActiveSmall(Index)
            End If
        Else
            Toolbar = Me.arrTBActive(Index)
        End If
        ' A wait cursor is shown during the move. DoEvents lets the pending repaint run before the
        ' cursor is restored.
        Call ChangePointers(System.Windows.Forms.Cursors.WaitCursor)

        Call MoveButton(Toolbar, Me.SelectedActiveButton, 0)

        Call System.Windows.Forms.Application.DoEvents()
        Call ChangePointers(System.Windows.Forms.Cursors.Default)
        Exit Sub
Err_:
        Assert(False, "frmToolbars::cmdLeft_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Mirror of cmdLeft_Click; it passes direction 1 to MoveButton.
    ''' </summary>
    Private Sub cmdRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmdRight_0.Click, _cmdRight_1.Click, _cmdRight_2.Click, _cmdRight_3.Click
        Dim Index As Short = GetObjectIndex(arrCmdRight, sender)
        Dim Toolbar As System.Windows.Forms.ToolStrip
        On Error GoTo Err_
        If Index = 0 Or Index = 1 Then
            If Me.arrTbActiveLarge(Index).Visible Then
                Toolbar = Me.arrTbActiveLarge(Index)
            Else
                Toolbar = Me.arrTbActiveSmall(Index)
            End If
        Else
            Toolbar = Me.arrTBActive(Index)
        End If
        Call ChangePointers(System.Windows.Forms.Cursors.WaitCursor)

        Call MoveButton(Toolbar, Me.SelectedActiveButton, 1)

        Call System.Windows.Forms.Application.DoEvents()
        Call ChangePointers(System.Windows.Forms.Cursors.Default)
        Exit Sub
Err_:
        Assert(False, "frmToolbars::cmdRight_Click")
        Resume Next
    End Sub

    ''' <summary>
    ''' Announces the checkbox caption without its ampersand, followed by a GetMsg message chosen by
    ''' whether the box is checked.
    ''' </summary>
    Private Sub chkToolbarToggles_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkToolbarToggles.Enter
        Dim TempString As String
        If Me.chkToolbarToggles.CheckState = Windows.Forms.CheckState.Checked Then
            TempString = StripAmper((Me.chkToolbarToggles.Text)) & " " & GetMsg(1031)
        Else
            TempString = StripAmper((Me.chkToolbarToggles.Text)) & " " & GetMsg(1032)
        End If
        Call SpeakButton((TempString))
    End Sub

    ''' <summary>
    ''' Announces a GetMsg prefix followed by the alignment currently shown when the combo gets
    ''' focus.
    ''' </summary>
    Private Sub comboTBAlign_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTBAlign.Enter
        Dim TempString As String
        TempString = GetMsg(8461) & Me.comboTBAlign.Text
        Call SpeakButton((TempString))
    End Sub

    ''' <summary>
    ''' Speaks the newly chosen alignment and then writes the same text back into the combo.
    ''' </summary>
    Private Sub comboTBAlign_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles comboTBAlign.SelectedIndexChanged
        Dim oOption As System.Windows.Forms.ComboBox = Me.comboTBAlign
        Dim sTemp As String
        sTemp = oOption.Text
        SpeakButton((sTemp))
        oOption.Text = sTemp
    End Sub

    ''' <summary>
    ''' Each Left button belongs to one tab. If focus lands on a button whose tab is not the
    ''' selected one, a Tab key is sent so focus moves on. The move hint is spoken either way.
    ''' </summary>
    Private Sub cmdLeft_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmdLeft_0.Enter, _cmdLeft_1.Enter, _cmdLeft_2.Enter, _cmdLeft_3.Enter
        Dim Index As Short = GetObjectIndex(Me.arrCmdLeft, sender)
        On Error GoTo Err_
        If Not Me.tabToolbars.SelectedIndex = Index Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        SpeakButton((GetMsg((3161))))
        Exit Sub
Err_:
        ' Unlike the other handlers, this handler has no Resume Next, so after the assert it
        ' simply ends.
        Assert(False, "cmdLeft_Enter()")
    End Sub

    ''' <summary>
    ''' Mirror of cmdLeft_Enter for the Right buttons; it speaks message 3160 instead of 3161.
    ''' </summary>
    Private Sub cmdRight_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles _cmdRight_0.Enter, _cmdRight_1.Enter, _cmdRight_2.Enter, _cmdRight_3.Enter
        Dim Index As Short = GetObjectIndex(Me.arrCmdRight, sender)
        On Error GoTo Err_
        If Not Me.tabToolbars.SelectedIndex = Index Then
            System.Windows.Forms.SendKeys.Send("{Tab}")
        End If
        SpeakButton((GetMsg((3160))))
        Exit Sub
Err_:
        Assert(False, "cmdRight_Enter()")
    End Sub
End Class
