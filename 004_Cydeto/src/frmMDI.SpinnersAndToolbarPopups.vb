' Handles events on the main MDI form for the reading-speed and zoom spinners, the toolbars and
' their popup menus, the find box, and the page and words-per-minute boxes, and works out how much
' height the toolbars take. Many controls come in two sets, one name with a trailing 2 and one
' without, and both handlers of a pair call the same helper, so shared behavior lives in the
' helper. Mouse events are reduced to small integer button and modifier codes before they reach
' the WPM, zoom and toolbar popup helpers. A repeat timer, steered by RepeatingSpinnerID and
' bSpinRepeatOnHold, clicks the visible spinner of the chosen kind on each tick until an unknown
' ID stops it. Toolbar popup items change the shared gTBVisible_n and gTBSize_n flags and then
' call ShowToolbars, and CalcToolbarHeight reads the same flags.
Option Strict Off
Option Explicit On
Partial Friend Class frmMDI
    Inherits System.Windows.Forms.Form

    Private Sub spnWPMUp_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp.MouseUp
        ' MouseButtons.Left is &H100000, so integer division gives 1 for left, 2 for right
        ' (&H200000) and 4 for middle (&H400000). ModifierKeys divided by &H10000 gives 1 for
        ' Shift, 2 for Control and 4 for Alt, added together when combined, so Ctrl+Shift gives 3.
        ' Every mouse handler below repeats this conversion.
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        WPMUpMouseUp(Button, Shift, X, Y)
    End Sub

    ''' <summary>
    ''' A click on the second-set up spinner raises the speed directly, and its press, drag and
    ''' release events go to the same WPMUp helpers that the first-set spinner's MouseUp uses.
    ''' </summary>
    Private Sub spnWPMUp2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnWPMUp2.Click
        IncreaseReadingSpeed()
    End Sub

    Private Sub spnWPMUp2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp2.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        WPMUpMouseDown(Button, Shift, X, Y)
    End Sub

    Private Sub spnWPMUp2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp2.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        WPMUpMouseMove(Button, Shift, X, Y)
    End Sub

    Private Sub spnWPMUp2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnWPMUp2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        WPMUpMouseUp(Button, Shift, X, Y)
    End Sub

    ''' <summary>
    ''' Each zoom spinner passes the current text of the zoom combo from its own set, so
    ''' ZoomInClicked works from the value shown beside the clicked button.
    ''' </summary>
    Private Sub spnZoomIn_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnZoomIn.Click
        ZoomInClicked(comboZoom.Text)
    End Sub

    ''' <summary>
    ''' Press, move and release on both zoom-in spinners call the same three helpers, so the two
    ''' sets cannot behave differently unless those helpers check which set is visible.
    ''' </summary>
    Private Sub spnZoomIn_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseDown(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomIn_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseMove(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomIn_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseUp(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomIn2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnZoomIn2.Click
        ZoomInClicked(comboZoom2.Text)
    End Sub

    Private Sub spnZoomIn2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn2.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseDown(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomIn2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn2.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseMove(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomIn2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomIn2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomInMouseUp(Button, Shift, X, Y)
    End Sub

    ''' <summary>
    ''' The zoom-out spinners mirror the zoom-in ones, passing comboZoom or comboZoom2 to match
    ''' their own set.
    ''' </summary>
    Private Sub spnZoomOut_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnZoomOut.Click
        ZoomOutClicked(comboZoom.Text)
    End Sub

    Private Sub spnZoomOut_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseDown(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomOut_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseMove(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomOut_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseUp(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomOut2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles spnZoomOut2.Click
        ZoomOutClicked(comboZoom2.Text)
    End Sub

    Private Sub spnZoomOut2_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut2.MouseDown
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseDown(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomOut2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut2.MouseMove
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseMove(Button, Shift, X, Y)
    End Sub

    Private Sub spnZoomOut2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles spnZoomOut2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        Dim Shift As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
        Dim X As Single = eventArgs.X
        Dim Y As Single = eventArgs.Y
        ZoomOutMouseUp(Button, Shift, X, Y)
    End Sub

    ''' <summary>
    ''' ToolbarPopup gets only the converted button code, for example 2 for a right click. The
    ''' pointer position and the modifier keys are dropped.
    ''' </summary>
    Private Sub tlbReading_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbReading.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    Private Sub tlbReading2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbReading2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    ''' <summary>
    ''' ItemClicked reports the clicked item for the whole strip, so this one handler covers every
    ''' button on tlbTB0Large.
    ''' </summary>
    Private Sub tlbTB0Large_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlbTB0Large.ItemClicked
        ToolbarButtonClicked(eventArgs.ClickedItem)
    End Sub

    Private Sub tlbTB0Large_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbTB0Large.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    Private Sub tlbTB0Small_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlbTB0Small.ItemClicked
        Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
        ToolbarButtonClicked(Button)
    End Sub

    ''' <summary>
    ''' These handlers are bound to the Click of single items, so the sender is the item itself.
    ''' Assigning the Object sender to a ToolStripItem relies on Option Strict Off.
    ''' </summary>
    Private Sub tlbReading_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tlbPageThumbnail.Click, tlbThumbnailView.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        ToolbarButtonClicked(Button)
    End Sub

    ''' <summary>
    ''' Second-set items forward to the first-set handler with the item as sender, so both sets end
    ''' in ToolbarButtonClicked with the item that was clicked.
    ''' </summary>
    Private Sub tlbReading2_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tlbPageThumbnail2.Click, tlbThumbnailView2.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        tlbReading_ButtonClick(Button, New System.EventArgs())
    End Sub

    Private Sub tlbTB0Small_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbTB0Small.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    Private Sub tlbTB1Large_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlbTB1Large.ItemClicked
        Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
        ToolbarButtonClicked(Button)
    End Sub

    Private Sub tlbTB1Large_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbTB1Large.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    Private Sub tlbTB1Small_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles tlbTB1Small.ItemClicked
        Dim Button As System.Windows.Forms.ToolStripItem = eventArgs.ClickedItem
        ToolbarButtonClicked(Button)
    End Sub

    Private Sub tlbTB1Small_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbTB1Small.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    ''' <summary>
    ''' The writing items follow the same pattern as the reading items: one Click handler for
    ''' several buttons, with the sender passed on as the item.
    ''' </summary>
    Private Sub tlbWriting_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tlbWordPrediction.Click, tlbFloatingWordlist.Click, tlbSpellCheck.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        ToolbarButtonClicked(Button)
    End Sub

    Private Sub tlbWriting_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbWriting.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    Private Sub tlbWriting2_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tlbWordPrediction2.Click, tlbFloatingWordlist2.Click, tlbSpellCheck2.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        tlbWriting_ButtonClick(Button, New System.EventArgs())
    End Sub

    Private Sub tlbWriting2_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles tlbWriting2.MouseUp
        Dim Button As Short = eventArgs.Button \ &H100000
        ToolbarPopup(Button)
    End Sub

    ''' <summary>
    ''' The font style comes from the Checked state of all three buttons in this set, not from which
    ''' button raised the event. On error the Assert reports it, and Resume Next continues after the
    ''' failing statement, which here reaches Exit Sub.
    ''' </summary>
    Private Sub tlbWritingFontStyle_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tlbBold.Click, tlbItalic.Click, tlbUnderline.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        On Error GoTo ERR_CLEANUP

        SetWritingFontStyle(tlbBold.Checked, tlbItalic.Checked, tlbUnderline.Checked)

        Exit Sub

ERR_CLEANUP:
        Call Assert(False, "frmMDI::tlbWritingFontStyle_ButtonClick()")
        Resume Next
    End Sub

    ''' <summary>
    ''' Only the second set's tsb buttons are read here, so the Checked states of the first set's
    ''' buttons play no part in the style applied from this set.
    ''' </summary>
    Private Sub tlbWritingFontStyle2_ButtonClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tsbBold2.Click, tsbItalic2.Click, tsbUnderline2.Click
        Dim Button As System.Windows.Forms.ToolStripItem = eventSender
        On Error GoTo ERR_CLEANUP

        SetWritingFontStyle(tsbBold2.Checked, tsbItalic2.Checked, tsbUnderline2.Checked)

        Exit Sub

ERR_CLEANUP:
        Call Assert(False, "frmMDI::tlbWritingFontStyle2_ButtonClick()")
        Resume Next
    End Sub

    Private Sub tmrASA_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrASA.Tick

        On Error GoTo ERR_CLEANUP

        ' The timer is stopped first so that it cannot fire again while the form is closing.
        tmrASA.Enabled = False
        ' Close runs the form's closing events, and End then ends the whole process, so no
        ' statement after it runs.
        Me.Close()
        End

        Exit Sub

ERR_CLEANUP:
        Call Assert(False, "frmMDI::tmrASA_Timer()")
        Resume Next
    End Sub


    'Find Next Search Bar
    Private Sub txtFind_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind.Enter
        ' The flag is set here and cleared in txtFind_Leave, so other code can tell whether keys
        ' are going to the find box.
        On Error GoTo ERR_CLEANUP

        gFocusInFindBar = True

        Exit Sub

ERR_CLEANUP:
        Call Assert(False, "frmMDI::txtFind_GotFocus()")
        Resume Next
    End Sub

    Private Sub txtFind_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Dim strTempSearch As String
        On Error GoTo ERR_CLEANUP

        'If Enter key pressed, search for next occurrence
        If KeyAscii = vbKeyReturn Then
            cmdFindNext.PerformClick()
        End If

        ' The search string is copied from the box on every keypress, Enter included.
        strTempSearch = txtFind.Text

        gSearchString = strTempSearch

        ' The normal path jumps over the error block to the code that writes the key back.
        GoTo EVENT_EXIT

' After the Assert, Resume Next goes back to the statement after the failing one, so execution
' still ends at EVENT_EXIT.
ERR_CLEANUP:
        Call Assert(False, "frmMDI::txtFind_KeyPress()")
        Resume Next

EVENT_EXIT:
        ' The key is written back unchanged. Handled is set only when the code is 0, and this
        ' handler never changes KeyAscii itself.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True
    End Sub

    Private Sub txtFind_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtFind.Leave
        On Error GoTo ERR_CLEANUP

        gFocusInFindBar = False

        Exit Sub

ERR_CLEANUP:
        Call Assert(False, "frmMDI::txtFind_LostFocus()")
        Resume Next
    End Sub


    Private Sub txtPage_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPage.Enter
        'Signal that the next integer key handled by ActiveDocument_KeyDown should not be eaten.
        'A better way may be to move the focus to the toolbar before provoking the current text edit.
        bZoneEditDontEatKeystrokes = True
    End Sub

    Private Sub txtPage_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPage.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Enter applies the typed page. Setting KeyAscii to 0 marks the event as Handled, so the
        ' Enter character never reaches the text box.
        If KeyAscii = vbKeyReturn Then
            SetTextPage(txtPage.Text)
            KeyAscii = 0
        End If

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    ''' <summary>
    ''' Leaving the box applies the text as well, so typing a page, pressing Enter and then moving
    ''' focus calls SetTextPage twice with the same text.
    ''' </summary>
    Private Sub txtPage_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPage.Leave
        SetTextPage(txtPage.Text)
    End Sub

    Private Sub txtPage2_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPage2.Enter
        'Signal that the next integer key handled by ActiveDocument_KeyDown should not be eaten.
        'A better way may be to move the focus to the toolbar before provoking the current text edit.
        bZoneEditDontEatKeystrokes = True
    End Sub

    Private Sub txtPage2_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles txtPage2.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        ' Unlike txtPage, KeyAscii is not cleared here, so the Enter character still reaches the
        ' text box after SetTextPage runs.
        If KeyAscii = vbKeyReturn Then SetTextPage(txtPage2.Text)

        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then eventArgs.Handled = True

    End Sub

    Private Sub txtPage2_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPage2.Leave
        SetTextPage(txtPage2.Text)
    End Sub

    Private Sub txtWPM_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM.Enter
        'Signal that the next integer key handled by ActiveDocument_KeyDown should not be eaten.
        'A better way may be to move the focus to the toolbar before provoking the current text edit.
        bZoneEditDontEatKeystrokes = True

        ' Nothing is spoken until bMainFormActivated is set. The message is built from two
        ' message-table strings placed around the current speed text.
        If bMainFormActivated Then SpeakMessage(GetMsg(5609) & txtWPM.Text & GetMsg(5186))
    End Sub

    Private Sub txtWPM_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles txtWPM.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        ' The speed is applied on Enter here and again on Leave, both through
        ' SetReadingSpeedFromString with False.
        If KeyCode = System.Windows.Forms.Keys.Enter Then SetReadingSpeedFromString(txtWPM.Text, False)
    End Sub

    Private Sub txtWPM_Leave(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtWPM.Leave
        SetReadingSpeedFromString(txtWPM.Text, False)
    End Sub


    ''' <summary>
    ''' Each word-spacing menu item calls RemoveMenuGhost, then speaks its label, then changes the
    ''' spacing, so the spoken feedback comes before the change.
    ''' </summary>
    Private Sub mnuIncreaseWordSpacing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIncreaseWordSpacing.Click
        RemoveMenuGhost()
        Call SpeakButton(GetMsg(5511))
        Call IncreaseWordSpacing()
    End Sub

    Private Sub mnuDecreaseWordSpacing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDecreaseWordSpacing.Click
        RemoveMenuGhost()
        Call SpeakButton(GetMsg(5427))
        Call DecreaseWordSpacing()
    End Sub

    ''' <summary>
    ''' Adds up the height above the document area: the visible toolbar hosts, the ruler, the
    ''' caption, the menu bar and one sizing-frame height. On error the affected term is left at 0
    ''' and the sum is still returned.
    ''' </summary>
    Function CalcToolbarHeight() As Integer

        Dim ToolbarHeight As Integer

        On Error GoTo ERR_CLEANUP

        ToolbarHeight = 0 'default

        Dim XPB As Integer
        Dim WBH As Integer
        Dim MMH As Integer
        Dim RH As Integer
        Dim TSH As Integer


        ' The frame and caption heights come from system metrics in pixels and do not depend on
        ' the form's own state.
        XPB = GetSystemMetrics(SM_CYSIZEFRAME)

        WBH = GetSystemMetrics(SM_CYCAPTION)
        ' The menu bar is counted as one caption height. A hidden menu adds nothing.
        If gMainMenuVisible Then
            MMH = WBH
        Else
            MMH = 0
        End If

        ' If the ruler is shown but there is no active document, RH keeps the 0 it started with,
        ' because an Integer local starts at 0.
        If gShowRuler Then
            If Not NoActiveDocument() Then RH = Document(ActiveDocumentTag).pctRuler.Height
        Else
            RH = 0
        End If


        TSH = 0 'Init size of host based child toolbars

        ' Only TBI_SMALL picks the small host. Every other size, TBI_LARGE_NC included, is
        ' measured with the large host's height. A hidden toolbar adds nothing whatever its size.
        If gTBSize_0 = TBI_SMALL Then
            If gTBVisible_0 Then TSH = TSH + pctTB0Small.Height
        Else
            If gTBVisible_0 Then TSH = TSH + pctTB0Large.Height
        End If
        If gTBSize_1 = TBI_SMALL Then
            If gTBVisible_1 Then TSH = TSH + pctTB1Small.Height
        Else
            If gTBVisible_1 Then TSH = TSH + pctTB1Large.Height
        End If
        If gTBVisible_2 Then TSH = TSH + pctTB2.Height
        If gTBVisible_3 Then TSH = TSH + pctTB3.Height
        'Always a TB4: ignored here.

        ToolbarHeight = TSH + RH + WBH + MMH + XPB '2*XPB Bug 12595
        ' For example, frame 4, caption 23, menu shown (23), ruler hidden, TB0 small host 30, TB1
        ' large host 50, and TB2 and TB3 hidden give 30 + 50 + 0 + 23 + 23 + 4 = 130.
        CalcToolbarHeight = ToolbarHeight

        Exit Function


' The failure is reported and Resume Next carries on, so the term being read stays at 0 and the
' remaining terms are still added.
ERR_CLEANUP:
        Call Assert(False, "frmMDI::CalcToolbarHeight()")
        Resume Next

    End Function


    Public Sub LanguageAdjust()

        ' Any adjustment that fails is skipped silently, and the adjustments after it still run.
        On Error Resume Next
        ' For Dutch both read-mode combos become 99 + 13 = 112 wide. For other languages this
        ' method leaves their widths as they are.
        If gUILanguage = LANG_DUTCH Then
            'Fix Bug 8869: translated labels too long
            Dim Offset As Integer = 13

            'TB25
            comboReadMode.Width = 99 + Offset
            comboReadMode2.Width = 99 + Offset
        End If

        ' For Dutch and French, the syllable features, the dictionary selection and the dictionary
        ' menu separator are shown or hidden together according to bAHDAvailable. For other
        ' languages this method does not touch them.
        If gUILanguage = LANG_DUTCH Or gUILanguage = LANG_FRENCH Then
            ShowFeature(ButtonFeature.GetSyllables, bAHDAvailable)
            ShowFeature(ButtonFeature.GetSyllablesRMB, bAHDAvailable)
            ShowFeature(ButtonFeature.SelectDictionary, bAHDAvailable)
            ShowTool(mnuDictSeparator1, bAHDAvailable)
        End If

    End Sub

    Private Sub CheckESLAvailable()

    End Sub

    ''' <summary>
    ''' While on hold, a tick does nothing but the timer keeps running, so repeating picks up again
    ''' as soon as the hold is cleared. IDs 1 to 4 select WPM up, WPM down, zoom in and zoom out.
    ''' The first-set spinner is clicked if it is visible, otherwise the second-set one, and if
    ''' neither is visible the tick passes with no click.
    ''' </summary>
    Private Sub tmrSpinRepeat_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSpinRepeat.Tick
        If bSpinRepeatOnHold Then
            Exit Sub
        End If
        Select Case RepeatingSpinnerID
            Case 1
                If spnWPMUp.Visible Then
                    spnWPMUp.PerformClick()
                ElseIf spnWPMUp2.Visible Then
                    spnWPMUp2.PerformClick()
                End If
            Case 2
                If spnWPMDown.Visible Then
                    spnWPMDown.PerformClick()
                ElseIf spnWPMDown2.Visible Then
                    spnWPMDown2.PerformClick()
                End If
            Case 3
                If spnZoomIn.Visible Then
                    spnZoomIn.PerformClick()
                ElseIf spnZoomIn2.Visible Then
                    spnZoomIn2.PerformClick()
                End If
            Case 4
                If spnZoomOut.Visible Then
                    spnZoomOut.PerformClick()
                ElseIf spnZoomOut2.Visible Then
                    spnZoomOut2.PerformClick()
                End If
            ' Any other ID, such as the -1 set by InitSpinRepeat and DisableSpinRepeat, stops the
            ' timer.
            Case Else
                tmrSpinRepeat.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Resets repeating to stopped, with 500 ms between repeated clicks. This is the only place the
    ''' interval is set.
    ''' </summary>
    Private Sub InitSpinRepeat()
        tmrSpinRepeat.Enabled = False
        tmrSpinRepeat.Interval = 500
        RepeatingSpinnerID = -1
        bSpinRepeatOnHold = False
    End Sub

    ''' <summary>
    ''' Clears any hold before starting so the first tick clicks. Calling it again with another ID
    ''' switches which spinner repeats without restarting anything else.
    ''' </summary>
    Private Sub EnableSpinRepeat(ByVal SpinnerID As Short)
        bSpinRepeatOnHold = False
        RepeatingSpinnerID = SpinnerID
        tmrSpinRepeat.Enabled = True
    End Sub

    ''' <summary>
    ''' Public so other code can stop repeating. The interval is left unchanged.
    ''' </summary>
    Public Sub DisableSpinRepeat()
        bSpinRepeatOnHold = False
        RepeatingSpinnerID = -1
        tmrSpinRepeat.Enabled = False
    End Sub

    ''' <summary>
    ''' Pauses repeating while the pointer is outside the repeating spinner and resumes when it
    ''' comes back, using X and Y in the spinner's own coordinates. It acts only when SpinnerID
    ''' equals RepeatingSpinnerID, so events from any other spinner leave the hold as it is.
    ''' </summary>
    Private Sub CheckSpinRepeatOnHold(ByVal SpinnerID As Short, ByRef X As Single, ByRef Y As Single)
        Dim Height, Width As Integer

        ' Bounds are always taken from the first-set spinner of the kind, so a visible second-set
        ' spinner is tested against the first-set spinner's width and height.
        Select Case RepeatingSpinnerID
            Case 2
                Height = spnWPMDown.Height
                Width = spnWPMDown.Width
            Case 1
                Height = spnWPMUp.Height
                Width = spnWPMUp.Width
            Case 4
                Height = spnZoomOut.Height
                Width = spnZoomOut.Width
            Case 3
                Height = spnZoomIn.Height
                Width = spnZoomIn.Width
            Case Else
                Height = 0
                Width = 0
        End Select

        If RepeatingSpinnerID = SpinnerID Then
            ' For example, with a 16 by 16 spinner, X = 20 sets the hold and X = 8 clears it. The
            ' edges 0 and 16 count as inside, and so do negative values only down to 0.
            If (X < 0 Or Y < 0 Or X > Width Or Y > Height) Then
                bSpinRepeatOnHold = True
            Else
                bSpinRepeatOnHold = False
            End If
        End If
    End Sub

    Private Sub mnuCustomizeToolbars_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCustomizeToolbars.Click, mnuToolbarPopupCustomize.Click
        Dim bWasInWithWordPrediction As Boolean
        ' The state is captured before anything else runs, so the second toggle happens only if
        ' word prediction was on at entry. That brings it back to on after CustomizeToolbars
        ' returns.
        bWasInWithWordPrediction = gWordPredictionMode
        RemoveMenuGhost()
        Call SpeakButton(GetMsg(5681))
        If bWasInWithWordPrediction Then ToggleWordPrediction()
        CustomizeToolbars()
        If bWasInWithWordPrediction Then ToggleWordPrediction()
    End Sub

    Private Sub mnuToolbarPopupTB2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB2.Click
        ' Flips visibility, speaks one of two messages followed by the toolbar name depending on
        ' the new state, and then redraws. Unlike the TB0 and TB1 items, no size is set and
        ' SetTBDirty is not called.
        gTBVisible_2 = Not gTBVisible_2
        If gTBVisible_2 Then
            Call SpeakButton(GetMsg(5669) & ToolbarName_2)
        Else
            Call SpeakButton(GetMsg(5492) & ToolbarName_2)
        End If
        ShowToolbars(True)
    End Sub

    Private Sub mnuToolbarPopupTB3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB3.Click
        gTBVisible_3 = Not gTBVisible_3
        If gTBVisible_3 Then
            Call SpeakButton(GetMsg(5669) & ToolbarName_3)
        Else
            Call SpeakButton(GetMsg(5492) & ToolbarName_3)
        End If
        ShowToolbars(True)
    End Sub

    Public Sub ToggleMainMenu()
        'Bug 8432 - support menu toggle even when the toolbars are not visible.
        If gTBVisible_0 Or gTBVisible_1 Or gTBVisible_2 Or gTBVisible_3 Then
            'ignore the preference for visibility when toolbar is not visible
        Else
            'Do not change preference if toolbars are not visible anywhere.. 
            If gMainMenuVisible Then Exit Sub 'Bug 12788 - don't let the main menu become invisible.
        End If
        SetMainMenu(Not gMainMenuVisible)
    End Sub

    Public Sub SetMainMenu(ByVal bVal As Boolean)
        ' Visible and Enabled are kept equal. The new state is written to the preference store on
        ' every call, as its string form True or False.
        gMainMenuVisible = bVal
        If gMainMenuVisible Then
            mnuStrip.Visible = True
            mnuStrip.Enabled = True
        Else
            mnuStrip.Visible = False
            mnuStrip.Enabled = False
        End If
        SaveToPrefFile("SOFTWARE\DALNELIO\Welnemex 3000\View", "MainMenuVisible", CType(gMainMenuVisible, String))
    End Sub


    'TB2x large
    Private Sub mnuToolbarPopupTB0Large_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB0Large.Click
        ' Each size item makes the toolbar visible, sets its size, marks it dirty and only then
        ' calls ShowToolbars, so the redraw sees the new size. The large and no-caption items
        ' speak the same message.
        Call SpeakButton(GetMsg(5688) & ToolbarName_0)

        gTBVisible_0 = True
        gTBSize_0 = TBI_LARGE
        SetTBDirty(TBI_ID_0)
        ShowToolbars(True)
    End Sub

    'TB2x large (no-caption)
    Private Sub mnuToolbarPopupTB0LargeNC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB0LargeNC.Click
        Call SpeakButton(GetMsg(5688) & ToolbarName_0)

        gTBVisible_0 = True
        gTBSize_0 = TBI_LARGE_NC
        SetTBDirty(TBI_ID_0)
        ShowToolbars(True)
    End Sub


    'TB2x small
    Private Sub mnuToolbarPopupTB0Small_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB0Small.Click
        Call SpeakButton(GetMsg(5701) & ToolbarName_0)

        gTBVisible_0 = True
        gTBSize_0 = TBI_SMALL
        SetTBDirty(TBI_ID_0)
        ShowToolbars(True)
    End Sub

    Private Sub mnuToolbarPopupTB0None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB0None.Click
        ' Hiding leaves gTBSize_0 unchanged and does not call SetTBDirty. The old size stays
        ' recorded, and CalcToolbarHeight ignores it while the toolbar is hidden.
        Call SpeakButton(GetMsg(5492) & ToolbarName_0)
        gTBVisible_0 = False
        ShowToolbars(True)
    End Sub


    'TB1x large
    Private Sub mnuToolbarPopupTB1Large_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB1Large.Click
        ' The TB1 items match the TB0 items step for step, using the _1 flags, ToolbarName_1 and
        ' TBI_ID_1.
        Call SpeakButton(GetMsg(5688) & ToolbarName_1)

        gTBVisible_1 = True
        gTBSize_1 = TBI_LARGE
        SetTBDirty(TBI_ID_1)
        ShowToolbars(True)
    End Sub

    'TB1x large (no-caption)
    Private Sub mnuToolbarPopupTB1LargeNC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB1LargeNC.Click
        Call SpeakButton(GetMsg(5688) & ToolbarName_1)

        gTBVisible_1 = True
        gTBSize_1 = TBI_LARGE_NC
        SetTBDirty(TBI_ID_1)
        ShowToolbars(True)
    End Sub

    'TB1x small
    Private Sub mnuToolbarPopupTB1Small_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB1Small.Click
        Call SpeakButton(GetMsg(5701) & ToolbarName_1)

        gTBVisible_1 = True
        gTBSize_1 = TBI_SMALL
        SetTBDirty(TBI_ID_1)
        ShowToolbars(True)
    End Sub

    Private Sub mnuToolbarPopupTB1None_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuToolbarPopupTB1None.Click
        ' As with TB0, hiding keeps gTBSize_1 and skips SetTBDirty, so only visibility changes
        ' before the redraw.
        Call SpeakButton(GetMsg(5492) & ToolbarName_1)

        gTBVisible_1 = False
        ShowToolbars(True)
    End Sub

End Class
